Imports NPOI.HSSF.UserModel
Imports NPOI.SS.Util

''' <summary>Files that a user would make, written for the tests.</summary>
Public Module Files
    ''' <summary>A new empty folder for one test's files.</summary>
    Public Function NewFolder() As String
        Dim folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>Writes an .xls; each sheet is its name, then pairs of an address and a value (a block such as "A2:A3" is merged).</summary>
    Public Sub Workbook(ByVal file As String, ByVal ParamArray sheets As Object()())
        Dim book As New HSSFWorkbook
        For Each sheet In sheets
            Dim written = book.CreateSheet(CStr(sheet(0)))
            For i = 1 To sheet.Length - 1 Step 2
                If CStr(sheet(i)).Contains(":") Then
                    written.AddMergedRegion(CellRangeAddress.ValueOf(CStr(sheet(i))))
                    Continue For
                End If
                Dim address As New CellReference(CStr(sheet(i)))
                Dim cell = CellUtil.GetCell(CellUtil.GetRow(address.Row, written), address.Col)
                If TypeOf sheet(i + 1) Is String Then cell.SetCellValue(CStr(sheet(i + 1))) Else cell.SetCellValue(CDbl(sheet(i + 1)))
            Next
        Next
        Using stream = IO.File.Create(file)
            book.Write(stream)
        End Using
    End Sub

    ''' <summary>A workbook as written, opened for reading.</summary>
    Public Function ReadBook(ByVal file As String) As HSSFWorkbook
        Using stream = IO.File.OpenRead(file)
            Return New HSSFWorkbook(stream)
        End Using
    End Function
End Module
