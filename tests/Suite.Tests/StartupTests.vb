Imports melnerio

''' <summary>The start-up window's jobs apart from the workbook ones (WorkbookTests), its public calls, and their rules.</summary>
Public Class StartupTests
    ''' <summary>
    ''' Full path of the general library under the install folder, compared with both the combo box
    ''' text and the kxz setting.
    ''' </summary>
    Private Shared ReadOnly Library As String = Folder & "\库文件\红苹果通用库.rpk"

    ''' <summary>
    ''' Reads one element's text from applestart.xml in the install folder, where saved settings are
    ''' checked.
    ''' </summary>
    Private Shared Function Setting(ByVal name As String) As String
        Return XDocument.Load(Path.Combine(Folder, "applestart.xml")).Root.Element(name).Value
    End Function

    <Fact>
    Public Sub Start_fills_the_window_from_the_settings_and_lists_the_registered_version()
        If Elsewhere(Me) Then Return
        ' Elsewhere gives each child process a new, empty Mono registry, so a version is found
        ' only after this registration; the warning test below leaves it out.
        RegisterAcad()
        Dim form = Shown(New Form1())
        Assert.Equal("装修预算-启动程序", form.Text)
        Assert.Equal({"装修预算", "XXX装饰工程有限公司", Library}, {form.rjbtTextBox.Text, form.gsmcTextBox.Text, form.dekComboBox.Text})
        Assert.Equal({True, False}, {form.qddCheckBox.Checked, form.zcflCheckBox.Checked})
        Assert.Equal({"AutoCAD 2020-中文版(Simplified Chinese)"}, form.cbleixing.Items.Cast(Of String)())
        Assert.Equal(0, form.cbleixing.SelectedIndex)
        Assert.Equal(Path.Combine(Folder, "acad") & "\acad.exe", form.FileList(0))
    End Sub

    <Fact>
    Public Sub Start_without_autocad_warns_and_closes()
        If Elsewhere(Me) Then Return
        Dim form As Form1 = Nothing
        ' The warning comes while the form is being shown, so Shown runs inside Answered and form
        ' is set through the closure.
        Assert.Equal({"没有检测到Autocad2013~2022版本，请检查机器是否安装该软件！"}, Answered(Sub() form = Shown(New Form1())))
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub Library_falls_back_to_the_general_one_writes_it_back_and_is_named_at_the_next_start()
        If Elsewhere(Me) Then Return
        RegisterAcad()
        Dim first = Shown(New Form1())
        ' On the first start kxz is written back as the general library's path while lbcadx stays
        ' empty; only the next start names the library.
        Assert.Equal({Library, ""}, {Setting("kxz"), first.lbcadx.Text})
        Dim again = Shown(New Form1())
        Assert.Equal({Library, "通用库"}, {again.dekComboBox.Text, again.lbcadx.Text})
        File.Delete(Path.Combine(Folder, "库文件", "红苹果通用库.rpk"))
        ' With the library file gone the combo box stays empty rather than holding a path that no
        ' longer exists.
        Assert.Equal("", Shown(New Form1()).dekComboBox.Text)
    End Sub

    <Fact>
    Public Sub Launch_starts_the_chosen_version()
        If Elsewhere(Me) Then Return
        RegisterAcad()
        Dim log = Path.Combine(Folder, "acad", "acad.log")
        Click(Shown(New Form1()).qdButton)
        ' The launch is not waited on, so the test polls up to 100 times at 100 ms, about ten
        ' seconds, for the log file to appear.
        For wait = 1 To 100
            If File.Exists(log) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Contains("acad.exe started", File.ReadAllText(log))
    End Sub

    <Fact>
    Public Sub Backup_copies_the_libraries_and_templates_into_the_chosen_folder()
        If Elsewhere(Me) Then Return
        RegisterAcad()
        Dim chosen = NewFolder()
        ' The copies are expected in a 红苹果模板备份 subfolder of the chosen folder, keeping the install
        ' folder's layout, the library's subfolder included.
        Click(Shown(New Form1()).BackupButton, chosen)
        Dim backup = Path.Combine(chosen, "红苹果模板备份")
        For Each copied In {"苹果词库", "图库管理", "图框"}
            Assert.True(Directory.Exists(Path.Combine(backup, copied)), copied)
        Next
        For Each copied In {"库文件/红苹果通用库.rpk", "apple-fkfs.ini", "apple.ico", "合同模板.doc",
                            "模板A.xls", "模板B.xls", "模板C.xls", "模板D.xls", "模板E.xls", "applekjj.xml", "apple_cal_gcl.xml"}
            ' Each copy must match its source byte for byte.
            Assert.Equal(File.ReadAllBytes(Path.Combine(Folder, copied)), File.ReadAllBytes(Path.Combine(backup, copied)))
        Next
        ' A file missing from the install folder stops the backup with a message.
        File.Delete(Path.Combine(Folder, "applekjj.xml"))
        ' A fresh window and a fresh folder, so the single message can only come from the deleted
        ' file.
        Assert.Single(Click(Shown(New Form1()).BackupButton, NewFolder()))
    End Sub

    <Fact>
    Public Sub Company_name_goes_into_the_five_templates_and_comes_back_at_the_next_start()
        If Elsewhere(Me) Then Return
        RegisterAcad()
        Dim form = Shown(New Form1())
        ' The first click unlocks the name box and relabels the button; the second saves the name
        ' and locks the box again.
        Click(form.xgButton)
        Assert.Equal({"True", "保存公司名称"}, {CStr(form.gsmcTextBox.Enabled), form.xgButton.Text})
        form.gsmcTextBox.Text = "明远装饰有限公司"
        Click(form.xgButton)
        Assert.Equal({"False", "公司名称修改"}, {CStr(form.gsmcTextBox.Enabled), form.xgButton.Text})
        For Each letter In "ABCDE"
            Dim book = ReadBook(Path.Combine(Folder, "模板" & letter & ".xls"))
            ' GetRow(20) is zero-based, so this is cell A21 of each cover sheet, which gets the
            ' name behind the 编制单位: prefix, while A1 of 报价 gets the bare name.
            Assert.Equal("明远装饰有限公司", book.GetSheet("报价").GetRow(0).GetCell(0).StringCellValue)
            Assert.Equal("编制单位:明远装饰有限公司", book.GetSheet("封面" & letter).GetRow(20).GetCell(0).StringCellValue)
        Next
        Assert.Equal("明远装饰有限公司", Shown(New Form1()).gsmcTextBox.Text)
        ' A template missing from the install folder stops the save with a message.
        File.Delete(Path.Combine(Folder, "模板C.xls"))
        ' This form is locked after its earlier save, so one click unlocks it and the next save
        ' runs into the missing 模板C.xls.
        Click(form.xgButton)
        Assert.Single(Click(form.xgButton))
    End Sub

    <Fact>
    Public Sub Title_is_saved_in_the_settings_and_shown_in_the_window()
        If Elsewhere(Me) Then Return
        RegisterAcad()
        Dim form = Shown(New Form1())
        Click(form.rjbtxsButton)
        form.rjbtTextBox.Text = "明远预算"
        Click(form.rjbtxsButton)
        ' The new title also goes into zjmxx and the box is locked again; a new window reads it
        ' back.
        Assert.Equal({"明远预算-启动程序", "明远预算", "False"}, {form.Text, Setting("zjmxx"), CStr(form.rjbtTextBox.Enabled)})
        Assert.Equal("明远预算-启动程序", Shown(New Form1()).Text)
    End Sub

    <Fact>
    Public Sub Launcher_window_shows_its_region_tree_and_an_empty_file_grid()
        If Elsewhere(Me) Then Return
        Dim form = Shown(New LauncherForm())
        ' 32 top-level nodes, with the first and the last checked by their text.
        Assert.Equal(32, form.NavTree.Nodes.Count)
        Assert.Equal({"北京市", "其它"}, {form.NavTree.Nodes(0).Text, form.NavTree.Nodes(31).Text})
        Assert.Equal(3, form.IconList.Images.Count)
        ' Every row is the new-row placeholder, so the grid holds no files.
        Assert.True(form.dwt.Rows.Cast(Of DataGridViewRow)().All(Function(row) row.IsNewRow))
    End Sub

    <Fact>
    Public Sub Numbers_become_chinese_numerals()
        Using form As New Form1()
            Dim numerals = {"10", "15", "20", "25", "105", "150", "200", "1200", "1005", "1050", "1234", "10000"}.Select(AddressOf form.NumberToChinese)
            ' A leading 一 before 十 is dropped (10, 15) and trailing zeros are dropped (150, 1200),
            ' but a zero between digits leaves one 零 (105, 1005, 1050).
            Assert.Equal({"十", "十五", "二十", "二十五", "一百零五", "一百五", "二百", "一千二", "一千零五", "一千零五十", "一千二百三十四", "一万"}, numerals)
        End Using
    End Sub

    <Fact>
    Public Sub Cell_of_a_closed_workbook_reads_through_its_external_reference()
        Dim folder = NewFolder()
        Workbook(Path.Combine(folder, "模板A.xls"), {"封面A", "A21", "编制单位:明远装饰有限公司", "B2", 3.5})
        Using form As New Form1()
            ' Row then column, 1-based, as strings or numbers; the empty C3 reads as 0.0 and the
            ' missing 模板B.xls yields a message rather than an exception.
            Assert.Equal("编制单位:明远装饰有限公司", form.excelvalue(folder & "\", "模板A.xls", "封面A", "21", "1"))
            Assert.Equal(3.5, form.excelvalue(folder & "\", "模板A.xls", "封面A", 2, 2))
            Assert.Equal(0.0, form.excelvalue(folder & "\", "模板A.xls", "封面A", 3, 3))
            Assert.Equal("无法找到指定的Excel文件", form.excelvalue(folder & "\", "模板B.xls", "封面B", 21, 1))
        End Using
    End Sub

    <Fact>
    Public Sub Price_list_file_is_made_filled_loaded_and_changed()
        Dim file = Path.Combine(NewFolder(), "list.xml")
        Dim list As New ApplePriceList
        list.app_xmlfile_add(file, "appleku")
        ' Each entry splits at its space into an element name and its value.
        list.app_xmlelm_nodadd(file, "appleku", {"mc 墙面", "dw m2"})
        Dim loaded As New Xml.XmlDocument
        list.lodx(loaded, file)
        Assert.Equal("墙面", loaded.SelectSingleNode("appleku/mc").InnerText)
        ' Opened on an existing file, SaveXmlElement replaces the value of dw there on disk.
        Dim opened As New ApplePriceList(file)
        opened.SaveXmlElement("appleku", "dw", "m3")
        Assert.Equal("m3", XDocument.Load(file).Root.Element("dw").Value)
        ' A failure reaches the caller: an entry without a value, a folder that isn't there.
        Assert.Throws(Of IndexOutOfRangeException)(Sub() list.app_xmlelm_nodadd(file, "appleku", {"sh"}))
        Assert.Throws(Of DirectoryNotFoundException)(Sub() list.app_xmlfile_add(Path.Combine(file, "none", "list.xml"), "appleku"))
    End Sub
End Class
