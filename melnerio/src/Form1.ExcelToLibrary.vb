' Turns an Excel price workbook into an XML .rpk library through hidden Excel automation. The
' click handler checks the path and has ApplePriceList create the .rpk file. It then reloads that
' file, opens the workbook and walks its sheets in workbook order. Each item sheet becomes one
' element with one child per row, and the 综合取费 sheet fills a separate element. The shared row
' cursor y2 starts every sheet at row 2, and the document is saved only after every sheet has been
' read.
Imports NetOffice.ExcelApi
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Converts the workbook named in ek into a .rpk library beside it, with one element per item
    ''' sheet and one for the 综合取费 sheet. Any exception is shown in a message and the label is
    ''' reset.
    ''' </summary>
    Private Sub exlzk_Click(sender As Object, e As EventArgs) Handles exlzkButton.Click
        Try
            Dim daima As String
            daima = ekTextBox.Text
            ' Anything other than an existing .xls or .xlsx file is skipped without a message, and
            ' only the outer Finally resets the label.
            If System.IO.File.Exists(daima) = True And (System.IO.Path.GetExtension(daima) = ".xls" OrElse System.IO.Path.GetExtension(daima) = ".xlsx") Then
                Dim mulu As String
                mulu = System.IO.Path.GetDirectoryName(daima)
                If Microsoft.VisualBasic.Right(mulu, 1) <> "\" Then mulu = mulu & "\" '判断路径是不是\结尾的，如果不是则加上\
                Dim xe As New ApplePriceList
                Dim xdd As System.Xml.XmlNode
                ' The .rpk keeps the workbook's folder and base name with the extension swapped.
                ' The file is loaded back right after this call and its appleku root is looked up,
                ' so this call must leave that root in the file.
                Call xe.app_xmlfile_add(mulu & System.IO.Path.GetFileNameWithoutExtension(daima) & ".rpk", "appleku")
                Dim xd As New System.Xml.XmlDocument
                ' With no resolver, loading never fetches external resources that the file refers
                ' to.
                xd.XmlResolver = Nothing
                xd.Load(mulu & System.IO.Path.GetFileNameWithoutExtension(daima) & ".rpk")
                Dim xe0 As System.Xml.XmlElement = xd.SelectSingleNode("appleku")
                xe0.SetAttribute("name", kmc.Text)
                xdd = xd.SelectSingleNode("appleku")
                ' This element is built only once, and it is attached to the root only if a sheet
                ' named exactly 综合取费 is found.
                Dim xe1 As System.Xml.XmlElement = xd.CreateElement("综合取费")
                Using ApplicationEx As New NetOffice.ExcelApi.Application
                    With ApplicationEx
                        .Visible = False
                        .DisplayAlerts = False
                        .ScreenUpdating = False
                        Try
                            Dim workbook As Workbook
                            Dim worksheet As Worksheet
                            Dim sheet As Worksheet
                            Dim y2, si, sj As Integer
                            workbook = ApplicationEx.Workbooks.Open(daima)
                            ' Row 1 of every sheet is treated as a header, so data rows start at
                            ' 2.
                            y2 = 2
                            si = 0
                            exlzkGroupBox.Text = "EXCEL转苹果库     " & CStr(si) & "%"
                            ' Progress step per item sheet, leaving one sheet for 综合取费. For example, 5
                            ' sheets give Fix(98 / 4) = 24 per sheet, and a single sheet 98. 100% is set
                            ' only after saving.
                            sj = CInt(Fix(98 / Math.Max(workbook.Worksheets.Count - 1, 1)))
                            For Each sheet In workbook.Worksheets
                                Dim xel As System.Xml.XmlElement
                                Dim xitem As System.Xml.XmlElement
                                If StrComp(sheet.Name, "综合取费", CompareMethod.Binary) <> 0 Then
                                    worksheet = workbook.Sheets(sheet.Name)
                                    ' A sheet name that is not a valid XML name makes CreateElement
                                    ' throw, and the catch ends the run with a message before Save.
                                    xel = xd.CreateElement(Trim(sheet.Name))
                                    ' Reading continues while column A holds a value or its cell
                                    ' belongs to a merge taller than one row. The first row whose
                                    ' column A is empty and not merged ends the sheet.
                                    Do While worksheet.Cells(y2, 1).Value <> Nothing OrElse worksheet.Cells(y2, 1).MergeArea.Rows.Count <> 1
                                        ' A merged block in column A yields one item per row it
                                        ' covers, and y2 advances each time, so the next test
                                        ' lands just below the block. For example, with A2:A4
                                        ' merged, rows 2, 3 and 4 become items and y2 ends at 5.
                                        For it As Integer = 1 To worksheet.Cells(y2, 1).MergeArea.Rows.Count
                                            Dim rg As String
                                            Dim cl As String
                                            Dim fl As String
                                            Dim rgg() As String
                                            Dim cll() As String
                                            Dim fll() As String
                                            Dim rgcb As String
                                            Dim clcb As String
                                            Dim flcb As String
                                            Dim rgcbh() As String
                                            Dim clcbh() As String
                                            Dim flcbh() As String

                                            ' Column B names the item element. An empty column B
                                            ' makes ToString fail, and the outer catch shows the
                                            ' message without saving.
                                            xitem = xd.CreateElement(Trim(worksheet.Cells(y2, 2).Value.ToString()))
                                            xitem.SetAttribute("mc", worksheet.Cells(y2, 3).Value)
                                            xitem.SetAttribute("dw", worksheet.Cells(y2, 4).Value)
                                            xitem.SetAttribute("sh", worksheet.Cells(y2, 5).Value)
                                            rg = worksheet.Cells(y2, 6).Value
                                            cl = worksheet.Cells(y2, 7).Value
                                            fl = worksheet.Cells(y2, 8).Value
                                            rgg = Split(rg, ".")
                                            cll = Split(cl, ".")
                                            fll = Split(fl, ".")
                                            ' Values are reformatted only when their text has more
                                            ' than two decimals, so "3.14159" becomes "3.14",
                                            ' while "5" and "5.1" are written unchanged.
                                            If rgg.Length = 2 AndAlso rgg(1).Length > 2 Then rg = Format(Val(rg), "0.00")
                                            If cll.Length = 2 AndAlso cll(1).Length > 2 Then cl = Format(Val(cl), "0.00")
                                            If fll.Length = 2 AndAlso fll(1).Length > 2 Then fl = Format(Val(fl), "0.00")
                                            xitem.SetAttribute("rg", rg)
                                            xitem.SetAttribute("cl", cl)
                                            xitem.SetAttribute("fl", fl)
                                            xitem.SetAttribute("lrl", worksheet.Cells(y2, 9).Value)
                                            ' When the box is ticked, all three cost attributes
                                            ' are written as "0" and columns 10 to 12 are ignored.
                                            If cbglzh.Checked Then
                                                xitem.SetAttribute("rgcb", "0")
                                                xitem.SetAttribute("clcb", "0")
                                                xitem.SetAttribute("flcb", "0")
                                            Else
                                                rgcb = worksheet.Cells(y2, 10).Value
                                                clcb = worksheet.Cells(y2, 11).Value
                                                flcb = worksheet.Cells(y2, 12).Value
                                                ' The decimal count here comes from the parsed
                                                ' number, not the cell text. So "1.2000" parses to
                                                ' 1.2 and is kept as written, while "2.71828"
                                                ' becomes "2.72".
                                                rgcbh = Split(CStr(Val(rgcb)), ".")
                                                clcbh = Split(CStr(Val(clcb)), ".")
                                                flcbh = Split(CStr(Val(flcb)), ".")
                                                If rgcbh.Length = 2 AndAlso rgcbh(1).Length > 2 Then rgcb = Format(Val(rgcb), "0.00")
                                                If clcbh.Length = 2 AndAlso clcbh(1).Length > 2 Then clcb = Format(Val(clcb), "0.00")
                                                If flcbh.Length = 2 AndAlso flcbh(1).Length > 2 Then flcb = Format(Val(flcb), "0.00")
                                                xitem.SetAttribute("rgcb", rgcb)
                                                xitem.SetAttribute("clcb", clcb)
                                                xitem.SetAttribute("flcb", flcb)
                                            End If
                                            ' Column 14 is stored as an attribute and column 13 as
                                            ' the element's text.
                                            xitem.SetAttribute("gdgs", worksheet.Cells(y2, 14).Value)
                                            xitem.InnerText = worksheet.Cells(y2, 13).Value
                                            ' Only the first row of a merged block carries mlm,
                                            ' taken from column A with slashes turned into dots,
                                            ' so "1/2/3" becomes "1.2.3".
                                            If it = 1 And worksheet.Cells(y2, 1).Value <> Nothing Then
                                                xitem.SetAttribute("mlm", Replace(worksheet.Cells(y2, 1).Value, "/", "."))
                                            End If
                                            xel.AppendChild(xitem)
                                            y2 = y2 + 1
                                        Next
                                    Loop
                                    ' The cursor is reset so the next sheet starts again at row 2.
                                    y2 = 2
                                    si = si + sj
                                    exlzkGroupBox.Text = "EXCEL转苹果库     " & CStr(si) & "%"
                                    ' The sheet element joins the root only after all its rows are
                                    ' added.
                                    xdd.AppendChild(xel)
                                Else
                                    worksheet = workbook.Sheets("综合取费")
                                    y2 = 2
                                    ' Only the rows covered by the merge at A2 are read: one row
                                    ' if A2 is not merged, or rows 2 to 6 if A2:A6 is merged. Here
                                    ' columns 2 to 6 hold the name, mc, gs, lrbfb and the text.
                                    For it1 As Integer = 1 To worksheet.Cells(y2, 1).MergeArea.Rows.Count
                                        xitem = xd.CreateElement(Trim(worksheet.Cells(y2, 2).Value))
                                        xitem.SetAttribute("mc", worksheet.Cells(y2, 3).Value)
                                        xitem.SetAttribute("gs", worksheet.Cells(y2, 4).Value)
                                        xitem.SetAttribute("lrbfb", worksheet.Cells(y2, 5).Value)
                                        xitem.InnerText = worksheet.Cells(y2, 6).Value
                                        If it1 = 1 And worksheet.Cells(y2, 1).Value <> Nothing Then
                                            xitem.SetAttribute("mlm", Replace(worksheet.Cells(y2, 1).Value, "/", "."))
                                        End If
                                        xe1.AppendChild(xitem)
                                        y2 = y2 + 1
                                    Next
                                    y2 = 2
                                    ' The fee element is attached when its sheet is reached, so
                                    ' its place among the root's children follows the workbook's
                                    ' sheet order.
                                    xdd.AppendChild(xe1)
                                End If
                            Next
                            ' Saving overwrites the file created at the start with the fully built
                            ' document.
                            xd.Save(mulu & System.IO.Path.GetFileNameWithoutExtension(daima) & ".rpk")
                            exlzkGroupBox.Text = "EXCEL转苹果库     " & "100%"
                            exlzkGroupBox.Text = "EXCEL转苹果库"
                            ' The workbook is closed and released here, before the inner Finally
                            ' quits Excel.
                            workbook.Close()
                            workbook.Dispose()
                        Finally
                            ' Quitting also closes the workbook when the conversion fails.
                            ApplicationEx.Quit()
                        End Try
                    End With
                End Using
            End If
        Catch ex As Exception
            ' Any failure in the path, the XML or the Excel automation ends up here as a message
            ' box.
            MsgBox(ex.Message)
        Finally
            ' Whether the run succeeds, fails or is skipped, the group box caption returns to its
            ' idle text.
            exlzkGroupBox.Text = "EXCEL单价库表转苹果rpk库"
        End Try
    End Sub
End Class
