' Converts a .rpk library into an Excel workbook by driving Excel through NetOffice, alongside
' three small handlers that pick files or open a folder. bt1_Click writes the chosen .rpk path
' into keTextBox, and kzexl_Click reads it from there. kzexl_Click copies the template workbook
' next to the .rpk, has ApplePriceList load the .rpk into an XmlDocument, and writes each child of
' the appleku root to a worksheet. strfilepath is shared by the template copy and the folder
' button and is joined without a separator, so it must already end in one.
Imports System.IO
Imports System.Xml

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub kzexl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kzexlButton.Click
        Try
            Dim f As String = keTextBox.Text
            ' Anything other than a non-empty path ending in ".rpk" does nothing; the Finally
            ' below still resets the caption.
            If f <> "" And Path.GetExtension(f) = ".rpk" Then
                Dim sfilibpath As String = Path.GetDirectoryName(f)
                ' GetDirectoryName returns no trailing backslash except at a drive root, so one is
                ' added. For example "C:\lib" becomes "C:\lib\", and the output for C:\lib\a.rpk
                ' is C:\lib\a.xls.
                If Microsoft.VisualBasic.Right(sfilibpath, 1) <> "\" Then sfilibpath += "\"
                ' Overwrite is True, so an existing .xls with the same name is replaced by a fresh
                ' copy of the template.
                System.IO.File.Copy(strfilepath & "库模板.xls", sfilibpath & Path.GetFileNameWithoutExtension(f) & ".xls", True)
                '直接读取应用KU表
                Dim xtab As New ApplePriceList
                Dim mappkuDoc As New XmlDocument
                ' Everything below reads mappkuDoc, so it relies on this call having loaded the
                ' .rpk into it.
                xtab.lodx(mappkuDoc, f)
                Dim nu As Integer = 0
                kzexlGroupBox.Text = "苹果库转EXCEL     " & nu.ToString & "%"
                ' When Excel cannot be started, this line throws before the inner Try, and the
                ' outer Catch shows the message.
                Dim exApp As New NetOffice.ExcelApi.Application
                Try
                    exApp.Visible = True
                    ' With alerts off, the Delete of the template sheet and the Save run without
                    ' Excel prompting.
                    exApp.DisplayAlerts = False
                    exApp.ScreenUpdating = False
                    With exApp.Workbooks.Open(sfilibpath & Path.GetFileNameWithoutExtension(f) & ".xls")
                        Dim row As Integer = 2
                        Dim fxml As XmlElement, fxmlNodes As XmlNodeList, i As XmlNode
                        ' Loops over the children of the appleku element. Each child becomes one
                        ' worksheet, except 综合取费, which fills the existing sheet of that name.
                        For Each fxml In mappkuDoc.DocumentElement.SelectSingleNode("//appleku")
                            i = mappkuDoc.SelectSingleNode("appleku/" & fxml.Name)
                            If fxml.Name <> "综合取费" Then
                                Dim xligbp As NetOffice.ExcelApi.Worksheet = .Sheets("分类")
                                ' The template sheet 分类 is copied as the layout for every new
                                ' sheet, so it may only be deleted after the loop.
                                Dim xligbpi As NetOffice.ExcelApi.Worksheet = .Worksheets.Add()
                                xligbpi.Name = fxml.Name
                                xligbp.Range("A1", "N15000").Copy()
                                xligbpi.UsedRange.PasteSpecial()
                                xligbpi.Range("A1", "A15000").ColumnWidth = 13.8
                                xligbpi.Range("B1", "B15000").ColumnWidth = 9.5
                                xligbpi.Range("C1", "C15000").ColumnWidth = 20
                                xligbpi.Range("D1", "D15000").ColumnWidth = 6.3
                                xligbpi.Range("E1", "E15000").ColumnWidth = 4.8
                                xligbpi.Range("F1", "F15000").ColumnWidth = 20
                                xligbpi.Range("G1", "G15000").ColumnWidth = 9
                                xligbpi.Range("H1", "H15000").ColumnWidth = 9
                                xligbpi.Range("I1", "I15000").ColumnWidth = 9
                                xligbpi.Range("J1", "J15000").ColumnWidth = 9
                                xligbpi.Range("K1", "K15000").ColumnWidth = 9
                                xligbpi.Range("L1", "L15000").ColumnWidth = 9
                                xligbpi.Range("M1", "M15000").ColumnWidth = 44
                                xligbpi.Range("N1", "N15000").ColumnWidth = 16.8
                                ' Data rows start at 2 because row 1 holds the header copied from
                                ' the template.
                                row = 2
                                fxmlNodes = i.ChildNodes
                                Dim k As New Collection
                                For Each n As XmlElement In fxmlNodes
                                    If n.Attributes("mlm") IsNot Nothing Then
                                        ' Records the row where each item carrying mlm starts. The
                                        ' following items share that cell in column A once the
                                        ' merge below runs.
                                        k.Add(row)
                                        xligbpi.Cells(row, 1).Value = n.Attributes("mlm").Value
                                    End If
                                    xligbpi.Cells(row, 2).Value = n.Name
                                    ' Every item must carry mc, dw, sh, lrl, rgcb, clcb, flcb
                                    ' and gdgs. A missing one throws, and the outer Catch ends
                                    ' the conversion with a message.
                                    xligbpi.Cells(row, 3).Value = n.Attributes("mc").Value
                                    xligbpi.Cells(row, 4).Value = n.Attributes("dw").Value
                                    xligbpi.Cells(row, 5).Value = n.Attributes("sh").Value
                                    xligbpi.Cells(row, 9).Value = n.Attributes("lrl").Value
                                    xligbpi.Cells(row, 10).Value = n.Attributes("rgcb").Value
                                    xligbpi.Cells(row, 11).Value = n.Attributes("clcb").Value
                                    xligbpi.Cells(row, 12).Value = n.Attributes("flcb").Value
                                    ' The two check boxes choose how columns F–H are filled. cblrl
                                    ' marks up cost: J=100, I=0.1 gives 110. xslrl divides by one
                                    ' minus the rate: J=100, I=0.1 gives about 111.11. With
                                    ' neither checked, the stored rg, cl and fl values are written
                                    ' instead.
                                    If cblrl.Checked Then
                                        xligbpi.Cells(row, 6).Value = "=J" & row & "*(1+I" & row & ")"
                                        xligbpi.Cells(row, 7).Value = "=K" & row & "*(1+I" & row & ")"
                                        xligbpi.Cells(row, 8).Value = "=L" & row & "*(1+I" & row & ")"
                                    ElseIf xslrl.Checked Then
                                        xligbpi.Cells(row, 6).Value = "=J" & row & "/(1-I" & row & ")"
                                        xligbpi.Cells(row, 7).Value = "=K" & row & "/(1-I" & row & ")"
                                        xligbpi.Cells(row, 8).Value = "=L" & row & "/(1-I" & row & ")"
                                    Else
                                        xligbpi.Cells(row, 6).Value = n.Attributes("rg").Value
                                        xligbpi.Cells(row, 7).Value = n.Attributes("cl").Value
                                        xligbpi.Cells(row, 8).Value = n.Attributes("fl").Value
                                    End If
                                    xligbpi.Cells(row, 13).Value = n.InnerText
                                    xligbpi.Cells(row, 14).Value = n.Attributes("gdgs").Value
                                    row += 1
                                Next
                                ' Merges column A from each mlm row down to the row before the
                                ' next one. The last group runs to the final written row. For
                                ' example, k={2,5} with row ending at 9 merges A2:A4 and A5:A8.
                                For r As Integer = 1 To k.Count
                                    If r = k.Count Then
                                        xligbpi.Cells.Range("A" & k.Item(r) & ":A" & (row - 1)).MergeCells = True
                                    Else
                                        xligbpi.Cells.Range("A" & k.Item(r) & ":A" & (k.Item(r + 1) - 1)).MergeCells = True
                                    End If
                                Next

                                ' Progress grows by 7 for each category sheet written.
                                nu += 7
                                kzexlGroupBox.Text = "苹果库转EXCEL     " & nu.ToString & "%"
                            Else
                                ' 综合取费 writes into the template's existing sheet rather than into
                                ' a copy of 分类, and uses its own attributes gs and lrbfb.
                                Dim xligbp As NetOffice.ExcelApi.Worksheet = .Sheets("综合取费")
                                fxmlNodes = i.ChildNodes
                                row = 2
                                Dim nodeCount As Integer = fxmlNodes.Count
                                Dim n As XmlElement
                                For Each n In fxmlNodes
                                    If n.Attributes("mlm") IsNot Nothing Then
                                        xligbp.Cells(row, 1).Value = n.Attributes("mlm").Value
                                    End If
                                    xligbp.Cells(row, 2).Value = n.Name
                                    xligbp.Cells(row, 3).Value = n.Attributes("mc").Value
                                    xligbp.Cells(row, 4).Value = n.Attributes("gs").Value
                                    xligbp.Cells(row, 5).Value = n.Attributes("lrbfb").Value
                                    xligbp.Cells(row, 6).Value = n.InnerText
                                    row += 1
                                Next
                                ' All rows of this sheet share one merged A cell. For example, 4
                                ' items merge A2:A5.
                                xligbp.Cells.Range("A" & 2 & ":A" & (nodeCount + 1)).MergeCells = True
                            End If
                        Next
                        kzexlGroupBox.Text = "苹果库转EXCEL     " & "100%"
                        kzexlGroupBox.Text = "苹果库转EXCEL"
                        ' Deleted after every category sheet has copied it, so the saved workbook
                        ' keeps only the generated sheets and 综合取费.
                        .Worksheets("分类").Delete()
                        .Save()
                    End With
                Finally
                    ' Runs even when writing fails, so the visible Excel is left updating its
                    ' screen and the NetOffice proxy is always disposed.
                    If Not exApp Is Nothing Then
                        exApp.ScreenUpdating = True
                        exApp.Dispose()
                    End If
                End Try
            End If
        Catch ex As Exception
            ' Any failure, such as a missing attribute or Excel not starting, ends the conversion
            ' here. Sheets written before the failure are not saved, because Save was never
            ' reached.
            MsgBox(ex.Message)
        Finally
            ' Restores the idle caption whether the conversion finished, failed or was skipped.
            kzexlGroupBox.Text = "红苹果单价库（.rpk）转化为EXCEL单价库表"
        End Try
    End Sub
    ''' <summary>
    ''' Fills keTextBox, which kzexl_Click reads as its input. Dialog errors are swallowed silently.
    ''' </summary>
    Private Sub bt1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt1Button.Click
        Try
            OpenFileDialog1.InitialDirectory = "D:\"
            OpenFileDialog1.Filter = "rpk files (*.rpk)|*.rpk"
            OpenFileDialog1.FilterIndex = 1
            OpenFileDialog1.Multiselect = True
            OpenFileDialog1.FileName = ""
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Even though Multiselect is on, FileName holds only the first selected file, so
                ' only one path is passed on.
                keTextBox.Text = OpenFileDialog1.FileName
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same dialog setup as bt1_Click, but filtered to .xls and .xlsx. The chosen path goes into
    ''' ekTextBox.
    ''' </summary>
    Private Sub bt2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt2Button.Click
        Try
            OpenFileDialog1.InitialDirectory = "D:\"
            OpenFileDialog1.Filter = "Excel files (*.xls;*.xlsx)|*.xls;*.xlsx"
            OpenFileDialog1.FilterIndex = 1
            OpenFileDialog1.Multiselect = True
            OpenFileDialog1.FileName = ""
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ekTextBox.Text = OpenFileDialog1.FileName
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub LibraryFolderButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LibraryFolderButton.Click
        Try
            ' Opens the 库文件 folder through the shell. If that fails, for example because the
            ' folder is missing, nothing is reported.
            System.Diagnostics.Process.Start(strfilepath & "库文件")
        Catch ex As Exception
        End Try
    End Sub
End Class
