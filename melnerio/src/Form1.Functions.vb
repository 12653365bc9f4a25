' Provides two independent helpers on the form: one reads a single cell from a workbook file
' through Excel's formula evaluator, and one spells a number from 0 to 9999 in Chinese numerals.
' Neither keeps state between calls. Each call to excelvalue starts its own Excel instance, which
' the Using block disposes.
Imports System.Math
Imports NetOffice.ExcelApi
Imports NetOffice.ExcelApi.XlPageBreak
Imports System.IO
Partial Public Class Form1
    Inherits System.Windows.Forms.Form
#Region " Windows 窗体设计器生成的代码 "

    

#Region "一些必须的函数"
Public Function excelvalue(ByVal path As Object, ByVal filename As Object, ByVal apsheet As Object, ByVal h As Object, ByVal l As Object)
        '**************************************************
        '* 功能：
        '*           有无工作簿判断
        '**************************************************
        Dim sqlstr As String
        Using excel As New NetOffice.ExcelApi.Application
            ' Dir returns an empty string when nothing matches, so a missing file yields a message
            ' string instead of a cell value.
            If Dir(path & filename) = "" Then
                excelvalue = "无法找到指定的Excel文件"
            Else
                ' Builds an external R1C1 reference, so path must end with a separator. Example:
                ' "C:\d\", "a.xls", "S1", 2, 3 gives 'C:\d\[a.xls]S1'!R2C3, meaning row 2, column
                ' 3.
                sqlstr = "'" & path & "[" & filename & "]" & apsheet & "'!R" & h & "C" & l
                excelvalue = excel.Evaluate(sqlstr)
            End If
        End Using
    End Function
    Public Function NumberToChinese(ByVal b As String) As String
        Dim QW() As String
        Dim k, b1, c1, d1, e1, f1, b3, c3, d3, e3 As Integer
        Dim arr() As String
        QW = {"零", "一", "二", "三", "四", "五", "六", "七", "八", "九", "十"}
        ' k picks the branch, but each branch reads digits from b by character position, so the
        ' two agree only when b is the plain digit string.
        k = CInt(Val(b))
        If k >= 0 AndAlso k <= 10 Then
            Return QW(k)
        ElseIf k > 10 AndAlso k < 100 Then
            b1 = CInt(Val(Mid(b, 1, 1)))
            If b1 = 1 Then
                ' For 11 to 19 the leading 一 is dropped: "15" gives 十五.
                Return "十" & QW(CInt(Mid(b, 2, 1)))
            Else
                c1 = CInt(Val(Mid(b, 2, 1)))
                If c1 <> 0 Then
                    Return QW(b1) & "十" & QW(c1)
                Else
                    Return QW(b1) & "十"
                End If
            End If
        ElseIf k > 99 AndAlso k < 1000 Then
            d1 = CInt(Val(Mid(b, 1, 1)))
            e1 = CInt(Val(Mid(b, 2, 1)))
            f1 = CInt(Val(Mid(b, 3, 1)))
            If e1 = 0 AndAlso f1 = 0 Then
                Return QW(d1) & "百"
            ElseIf e1 = 0 AndAlso f1 <> 0 Then
                ' QW(e1) is 零 here, so "105" gives 一百零五.
                Return QW(d1) & "百" & QW(e1) & QW(f1)
            ElseIf e1 <> 0 AndAlso f1 = 0 Then
                ' "120" gives 一百二, with no 十.
                Return QW(d1) & "百" & QW(e1)
            Else
                ' "123" gives 一百二十三.
                ReDim arr(4)
                arr(0) = QW(d1)
                arr(1) = "百"
                arr(2) = QW(e1)
                arr(3) = "十"
                arr(4) = QW(f1)
                Return String.Concat(arr)
            End If
        ElseIf k > 999 AndAlso k < 10000 Then
            b3 = CInt(Val(Mid(b, 1, 1)))
            c3 = CInt(Val(Mid(b, 2, 1)))
            d3 = CInt(Val(Mid(b, 3, 1)))
            e3 = CInt(Val(Mid(b, 4, 1)))
            If c3 = 0 AndAlso d3 = 0 AndAlso e3 = 0 Then
                Return QW(b3) & "千"
            ElseIf c3 = 0 AndAlso d3 = 0 AndAlso e3 <> 0 Then
                ' "1005" gives 一千零五, and "1050" on the next branch gives 一千零五十.
                Return QW(b3) & "千零" & QW(e3)
            ElseIf c3 = 0 AndAlso d3 <> 0 AndAlso e3 = 0 Then
                Return QW(b3) & "千零" & QW(d3) & "十"
            ElseIf c3 <> 0 AndAlso d3 = 0 AndAlso e3 = 0 Then
                ' "1200" gives 一千二.
                Return QW(b3) & "千" & QW(c3)
            ElseIf c3 <> 0 AndAlso d3 <> 0 AndAlso e3 = 0 Then
                ReDim arr(5)
                arr(0) = QW(b3)
                arr(1) = "千"
                arr(2) = QW(c3)
                arr(3) = "百"
                arr(4) = QW(d3)
                arr(5) = "十"
                Return String.Concat(arr)
            ElseIf c3 = 0 AndAlso d3 <> 0 AndAlso e3 <> 0 Then
                ' "1035" gives 一千零三十五.
                ReDim arr(4)
                arr(0) = QW(b3)
                arr(1) = "千零"
                arr(2) = QW(d3)
                arr(3) = "十"
                arr(4) = QW(e3)
                Return String.Concat(arr)
            ElseIf c3 <> 0 AndAlso d3 = 0 AndAlso e3 <> 0 Then
                ' "1205" gives 一千二百零五.
                ReDim arr(4)
                arr(0) = QW(b3)
                arr(1) = "千"
                arr(2) = QW(c3)
                arr(3) = "百零"
                arr(4) = QW(e3)
                Return String.Concat(arr)
            Else
                ' Covers all four digits nonzero: "1234" gives 一千二百三十四.
                ReDim arr(6)
                arr(0) = QW(b3)
                arr(1) = "千"
                arr(2) = QW(c3)
                arr(3) = "百"
                arr(4) = QW(d3)
                arr(5) = "十"
                arr(6) = QW(e3)
                Return String.Concat(arr)
            End If
        Else
            ' Negative values and values of 10000 or more both end here.
            Return "一万"
        End If
    End Function
#End Region


#End Region

End Class
