' Handles the form's buttons for opening the help file, starting the chosen program, backing up
' template data, and editing the company name and window header. Each path is built by plain
' string concatenation from the startup folder or the strfilepath field, so those prefixes must
' end with a backslash. The company-name and header buttons are two-state toggles. The first click
' enables the text box and relabels the button, and the second click disables it, restores the
' label and writes the text out.
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens Help.chm from the program folder through the shell's file association. A missing file
    ''' or a launch failure is ignored without any message.
    ''' </summary>
    Private Sub HelpFileButton_Click(sender As Object, e As EventArgs) Handles HelpFileButton.Click
        Try
            Dim path_app As String = System.Windows.Forms.Application.StartupPath
            ' StartupPath normally has no trailing separator, so one is added. For example,
            ' "C:\App" becomes "C:\App\", which gives "C:\App\Help.chm".
            If Strings.Right(path_app, 1) <> "\" Then
                path_app = path_app & "\"
            End If
            Dim strPath As String = path_app & "Help.chm"
            System.Diagnostics.Process.Start(strPath)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Starts the AutoCAD version chosen in the list. Form1_Load put its acad.exe in FileList at
    ''' the same index.
    ''' </summary>
    Private Sub qdButton_Click(sender As Object, e As EventArgs) Handles qdButton.Click
        Try
            ' With nothing selected, SelectedIndex is -1, so the indexing throws, the error is
            ' silently caught and nothing starts.
            System.Diagnostics.Process.Start(FileList(cbleixing.SelectedIndex))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Copies the template folders and files from the program folder into a 红苹果模板备份 folder inside a
    ''' folder the user picks. If the dialog is cancelled, nothing is copied.
    ''' </summary>
    Private Sub BackupButton_Click(sender As Object, e As EventArgs) Handles BackupButton.Click
        Dim path_old As String
        Dim result As System.Windows.Forms.DialogResult
        Try
            Dim path_app As String = System.Windows.Forms.Application.StartupPath
            If Strings.Right(path_app, 1) <> "\" Then
                path_app = path_app & "\"
            End If

            result = FolderBrowserDialog1.ShowDialog()
            If result = System.Windows.Forms.DialogResult.OK Then
                path_old = FolderBrowserDialog1.SelectedPath
                If Strings.Right(path_old, 1) <> "\" Then
                    path_old = path_old & "\"
                End If
                ' CreateDirectory does not fail when the folder already exists. CopyDirectory with
                ' overwrite set merges into existing folders, so backing up to the same place
                ' again replaces the older copies.
                My.Computer.FileSystem.CreateDirectory(path_old & "红苹果模板备份")
                My.Computer.FileSystem.CreateDirectory(path_old & "红苹果模板备份\库文件")
                My.Computer.FileSystem.CopyDirectory(path_app & "库文件", path_old & "红苹果模板备份\库文件", True)
                My.Computer.FileSystem.CopyDirectory(path_app & "苹果词库", path_old & "红苹果模板备份\苹果词库", True)
                My.Computer.FileSystem.CopyDirectory(path_app & "图库管理", path_old & "红苹果模板备份\图库管理", True)
                My.Computer.FileSystem.CopyDirectory(path_app & "图框", path_old & "红苹果模板备份\图框", True)
                ' File.Copy throws if a source file is missing. The backup then ends with a
                ' message, and any items listed after it are not copied.
                File.Copy(path_app & "apple-fkfs.ini", path_old & "红苹果模板备份\apple-fkfs.ini", True)
                File.Copy(path_app & "apple.ico", path_old & "红苹果模板备份\apple.ico", True)
                File.Copy(path_app & "模板A.xls", path_old & "红苹果模板备份\模板A.xls", True)
                File.Copy(path_app & "合同模板.doc", path_old & "红苹果模板备份\合同模板.doc", True)
                File.Copy(path_app & "模板B.xls", path_old & "红苹果模板备份\模板B.xls", True)
                File.Copy(path_app & "模板C.xls", path_old & "红苹果模板备份\模板C.xls", True)
                File.Copy(path_app & "模板D.xls", path_old & "红苹果模板备份\模板D.xls", True)
                File.Copy(path_app & "模板E.xls", path_old & "红苹果模板备份\模板E.xls", True)
                File.Copy(path_app & "applekjj.xml", path_old & "红苹果模板备份\applekjj.xml", True)
                File.Copy(path_app & "apple_cal_gcl.xml", path_old & "红苹果模板备份\apple_cal_gcl.xml", True)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub xg_Click(sender As Object, e As EventArgs) Handles xgButton.Click
        If gsmcTextBox.Enabled Then
            ' The label and the text box are reset before any writing, so after a failure the box
            ' stays disabled and another click is needed to edit it again.
            xgButton.Text = "公司名称修改"
            gsmcTextBox.Enabled = False
            Try
                Dim xjsb As NetOffice.ExcelApi.Workbook
                Dim xjsd As NetOffice.ExcelApi.Workbook
                Dim xjsc As NetOffice.ExcelApi.Workbook
                Dim xjsa As NetOffice.ExcelApi.Workbook
                Dim xjse As NetOffice.ExcelApi.Workbook
                ' Excel runs hidden, with alerts and screen updating off, so the five workbooks
                ' are saved without user interaction. Using disposes the application object after
                ' Quit has run.
                Using xlApp As New NetOffice.ExcelApi.Application()
                    xlApp.Visible = False
                    xlApp.DisplayAlerts = False
                    xlApp.ScreenUpdating = False
                    Try
                        xjsa = xlApp.Workbooks.Open(strfilepath & "模板A.xls")
                        xjsb = xlApp.Workbooks.Open(strfilepath & "模板B.xls")
                        xjsc = xlApp.Workbooks.Open(strfilepath & "模板C.xls")
                        xjsd = xlApp.Workbooks.Open(strfilepath & "模板D.xls")
                        xjse = xlApp.Workbooks.Open(strfilepath & "模板E.xls")

                        ' Each template gets the bare name in cell A1 of its 报价 sheet and the
                        ' prefixed name in A21 of its own cover sheet. For example, "ABC" becomes
                        ' "编制单位:ABC".
                        xjsa.Worksheets("报价").Cells(1, 1).Value = gsmcTextBox.Text
                        xjsa.Worksheets("封面A").Cells(21, 1).Value = "编制单位:" & gsmcTextBox.Text
                        xjsb.Worksheets("报价").Cells(1, 1).Value = gsmcTextBox.Text
                        xjsb.Worksheets("封面B").Cells(21, 1).Value = "编制单位:" & gsmcTextBox.Text
                        xjsc.Worksheets("报价").Cells(1, 1).Value = gsmcTextBox.Text
                        xjsc.Worksheets("封面C").Cells(21, 1).Value = "编制单位:" & gsmcTextBox.Text
                        xjsd.Worksheets("报价").Cells(1, 1).Value = gsmcTextBox.Text
                        xjsd.Worksheets("封面D").Cells(21, 1).Value = "编制单位:" & gsmcTextBox.Text
                        xjse.Worksheets("报价").Cells(1, 1).Value = gsmcTextBox.Text
                        xjse.Worksheets("封面E").Cells(21, 1).Value = "编制单位:" & gsmcTextBox.Text

                        xjsa.Save()
                        xjsb.Save()
                        xjsc.Save()
                        xjsd.Save()
                        xjse.Save()

                        ' Close(False) skips the save prompt, and no edits are lost because every
                        ' workbook was saved just above.
                        xjsa.Close(False)
                        xjsa.Dispose()
                        xjsb.Close(False)
                        xjsb.Dispose()
                        xjsc.Close(False)
                        xjsc.Dispose()
                        xjsd.Close(False)
                        xjsd.Dispose()
                        xjse.Close(False)
                        xjse.Dispose()
                    Finally
                        ' Quitting also closes a workbook left open by a failed write.
                        xlApp.Quit()
                    End Try
                End Using
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Else
            xgButton.Text = "保存公司名称"
            gsmcTextBox.Enabled = True
        End If
    End Sub

    Private Sub rjbtxs_Click(sender As Object, e As EventArgs) Handles rjbtxsButton.Click
        Dim xmlApp As ApplePriceList
        ' Works as the same toggle as the company-name button, but the saving branch has no error
        ' handling, so a failure to write applestart.xml is not caught here.
        If rjbtTextBox.Enabled Then
            rjbtxsButton.Text = "软件标头显示"
            rjbtTextBox.Enabled = False
            xmlApp = New ApplePriceList(strfilepath & "applestart.xml")
            xmlApp.SaveXmlElement("applestart", "zjmxx", rjbtTextBox.Text)
            ' The window title becomes the header text plus a fixed suffix, so "Foo" gives
            ' "Foo-启动程序".
            Me.Text = rjbtTextBox.Text & "-启动程序"
        Else
            rjbtxsButton.Text = "保存标头名称"
            rjbtTextBox.Enabled = True
        End If
    End Sub

End Class
