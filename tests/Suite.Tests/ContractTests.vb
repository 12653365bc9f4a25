Imports talreren

''' <summary>The contract generator's jobs and the rules they rest on.</summary>
Public Class ContractTests
    ''' <summary>
    ''' Exact text of the one message the tests expect whenever the shares in the grid add up to
    ''' anything other than 100.
    ''' </summary>
    Private Const Warning = "付款比例总和不为100%，请确认数据的正确性!"

    ''' <summary>One column of the stage grid, every row but the new-row placeholder.</summary>
    Private Shared Function Column(ByVal form As jzhtsc, ByVal name As String) As String()
        ' Rows.Count - 1 leaves out the last row, the placeholder for a new row, so a grid holding
        ' only that row gives an empty array; Convert.ToString turns an empty (Nothing) cell into
        ' "", which is how an inserted blank row shows up.
        Return Enumerable.Range(0, form.fkjddwg.Rows.Count - 1).Select(Function(i) Convert.ToString(form.fkjddwg.Item(name, i).Value)).ToArray()
    End Function

    <Fact>
    Public Sub Start_fills_title_date_number_and_stages()
        ' In the test host, Elsewhere reruns this same test in a child process started in the
        ' install folder, then returns True so the host copy stops here; in the child it returns
        ' False and the body runs against the real data files, which are restored afterwards.
        If Elsewhere(Me) Then Return
        Dim form = Shown(New jzhtsc())
        Assert.Equal("装修预算-合同生成工具", form.Text)
        Assert.Equal({CStr(Today.Year), CStr(Today.Month), CStr(Today.Day)}, {form.yy.Text, form.mm.Text, form.dd.Text})
        ' The number is "HT", the two-digit year, the two-digit month, then the day with no
        ' padding, so a day below 10 gives a number one character shorter.
        Assert.Equal("HT" & Today.ToString("yy") & Today.ToString("MM") & Today.Day, form.htbh.Text)
        ' The four default shares sum to 100, so a fresh form raises no warning.
        Assert.Equal({"30", "30", "35", "5"}, Column(form, "m2"))
        Assert.Equal("签订合同当日，发包方支付首期工程款", Column(form, "m3")(0))
    End Sub

    <Fact>
    Public Sub Budget_workbook_fills_fields_amounts_and_save_path()
        If Elsewhere(Me) Then Return
        Dim folder = NewFolder()
        ' The cover sheet holds the company line at A21 with its "编制单位:" prefix; the summary sheet
        ' holds the address at B2, the title at B3 and the total at C11.
        Workbook(Path.Combine(folder, "预算01.xls"), {"封面A", "A21", "编制单位:明远装饰有限公司"},
                 {"汇总表", "B2", "滨江路8号", "B3", "滨江花园装修工程预算书", "B9", "一、基础工程", "B10", "二、主材", "B11", "工程总计：", "C11", 12345.67})
        Dim form = Shown(New jzhtsc())
        Assert.Empty(Click(form.xzys, Path.Combine(folder, "预算01.xls")))
        ' The project name is the B3 title without its trailing "预算书", and 12345.67 is expected as
        ' the whole number 12345.
        Assert.Equal({"明远装饰有限公司", "明远装饰有限公司", "滨江路8号", "滨江花园装修工程", "12345"}, {form.gsmc.Text, form.ym.Text, form.gcdz.Text, form.gzmc.Text, form.ysze.Text})
        ' Worked from 12345: 30% is 3703.5 and 35% is 4320.75, both cut down, and the last stage
        ' takes the rest, 12345 − 3703 − 3703 − 4320 = 619, so the four sum to the total.
        Assert.Equal({"3703", "3703", "4320", "619"}, Column(form, "m4"))
        Assert.Equal("叁仟柒佰零叁", Column(form, "m5")(0))
        ' Expected as the workbook's folder joined with the project name and "合同.doc".
        Assert.Equal(folder & "\滨江花园装修工程合同.doc", form.htbclj.Text)
    End Sub

    <Fact>
    Public Sub Typed_total_gives_the_rest_to_the_last_stage_and_refresh_warns_off_a_hundred()
        If Elsewhere(Me) Then Return
        Dim form = Shown(New jzhtsc())
        ' Setting the total's text is enough to recompute the stages; nothing is clicked.
        Assert.Empty(Answered(Sub() form.ysze.Text = "10001"))
        ' 10001 at 30/30/35 gives 3000.3, 3000.3 and 3500.35, truncated to 3000, 3000 and 3500, so
        ' the last stage gets 10001 − 9500 = 501 rather than 5%.
        Assert.Equal({"3000", "3000", "3500", "501"}, Column(form, "m4"))
        Assert.Equal({"叁仟", "叁仟", "叁仟伍佰", "伍佰零壹"}, Column(form, "m5"))
        form.fkjddwg.Item("m2", 0).Value = "20"
        ' Shares 20+30+35+5 = 90 give one warning, yet the stages are still recomputed: 2000 first
        ' and 10001 − 8500 = 1501 last.
        Assert.Equal({Warning}, Click(form.sx))
        Assert.Equal({"2000", "3000", "3500", "1501"}, Column(form, "m4"))
    End Sub

    <Fact>
    Public Sub Capitals_drop_zeros_and_empty_groups_and_refuse_decimals()
        If Elsewhere(Me) Then Return
        Dim form = Shown(New jzhtsc())
        ' After clearing, a single 100% row makes row 0 follow each total set below.
        Click(form.qk1)
        form.fkjddwg.Rows.Add(1, "100", "全款")
        Dim capital = Function(total As String) As String
                          Answered(Sub() form.ysze.Text = total)
                          Return CStr(form.fkjddwg.Item("m5", 0).Value)
                      End Function
        ' 10500 keeps one 零 for the empty thousands; 100000000 drops the empty 万 group entirely;
        ' 100050000 puts one 零 for the zeros between 亿 and 伍万.
        Assert.Equal("壹万零伍佰", capital("10500"))
        Assert.Equal("壹亿", capital("100000000"))
        Assert.Equal("壹亿零伍万", capital("100050000"))
        Assert.Equal("零", capital("0"))
        ' A decimal total gives one message and empties the cell rather than keeping the previous
        ' capital.
        Assert.Equal({"无效的数字"}, Answered(Sub() form.ysze.Text = "12.5"))
        Assert.Equal("", CStr(form.fkjddwg.Item("m5", 0).Value))
    End Sub

    <Fact>
    Public Sub Saved_stages_up_to_a_blank_and_the_number_come_back_at_the_next_start()
        If Elsewhere(Me) Then Return
        Dim form = Shown(New jzhtsc())
        ' With the current cell at row 3 the insert puts a blank before the 5, leaving 36, 30, 35,
        ' blank, 5, which sums to 106 and so warns on save.
        form.fkjddwg.Item("m2", 0).Value = "36"
        form.fkjddwg.CurrentCell = form.fkjddwg.Item(1, 3)
        Click(form.cr1)
        form.htbh.Text = "HT-2026-8"
        Assert.Equal({Warning}, Click(form.bc))
        Assert.Equal("HT-2026-8", File.ReadAllText(Path.Combine(Folder, "apple-htbh.ini")).Trim())
        ' A fresh form loads the saved stages only up to the blank row, so the 5 after it is not
        ' restored.
        Assert.Equal({"36", "30", "35"}, Column(Shown(New jzhtsc()), "m2"))
    End Sub

    <Fact>
    Public Sub Row_buttons_delete_insert_and_clear()
        If Elsewhere(Me) Then Return
        Dim form = Shown(New jzhtsc())
        ' Item(1, 1) is column 1 of the second row, so the delete removes the second 30.
        form.fkjddwg.CurrentCell = form.fkjddwg.Item(1, 1)
        Click(form.sc1)
        Assert.Equal({"30", "35", "5"}, Column(form, "m2"))
        form.fkjddwg.CurrentCell = form.fkjddwg.Item(1, 1)
        Click(form.cr1)
        Assert.Equal({"30", "", "35", "5"}, Column(form, "m2"))
        Click(form.qk1)
        ' Only the placeholder row is left, which Column skips.
        Assert.Empty(Column(form, "m2"))
    End Sub

    <Fact>
    Public Sub Save_dialog_sets_the_save_path()
        If Elsewhere(Me) Then Return
        Dim form = Shown(New jzhtsc())
        Dim file = Path.Combine(NewFolder(), "滨江花园合同.doc")
        Click(form.htbc, file)
        Assert.Equal(file, form.htbclj.Text)
    End Sub

    <Fact>
    Public Sub Ok_fills_every_marker_of_the_template_and_saves_at_the_save_path()
        If Elsewhere(Me) Then Return
        Dim form = Shown(New jzhtsc())
        form.gsmc.Text = "明远装饰有限公司"
        form.ym.Text = "明远装饰 设计中心"
        form.gzmc.Text = "滨江花园装修工程"
        form.khxm.Text = "王先生"
        form.gcdz.Text = "滨江路8号"
        form.ysze.Text = "10001"
        form.gqts.Value = 20
        form.yy.Text = "2026"
        form.mm.Text = "1"
        form.dd.Text = "20"
        form.htbclj.Text = Path.Combine(NewFolder(), "合同.doc")
        ' An empty result means no message came up; the contract is then read back line by line
        ' from the save path.
        Assert.Empty(Click(form.qd))
        Dim contract = File.ReadAllLines(form.htbclj.Text)
        Assert.Equal("明远装饰 设计中心", contract(0))
        Assert.Contains("合同编号：" & form.htbh.Text, contract)
        Assert.Contains("发包方（甲方）：王先生", contract)
        Assert.Contains("承包方（乙方）：明远装饰有限公司", contract)
        Assert.Contains("一、工程名称：滨江花园装修工程", contract)
        Assert.Contains("二、工程地址：滨江路8号", contract)
        ' 10001 becomes 壹万零壹, one 零 standing for the run of empty places.
        Assert.Contains("三、工程造价：人民币壹万零壹圆整(￥10001)", contract)
        Assert.Contains("四、付款方式：签订合同当日，发包方支付首期工程款3000元（叁仟圆整）；水电工程验收合格后，发包方支付第二期工程款3000元（叁仟圆整）；" &
                        "木工及油漆工程完工后，发包方支付第三期工程款3500元（叁仟伍佰圆整）；竣工验收合格后，发包方支付尾款501元（伍佰零壹圆整）；", contract)
        ' The end date is the start date plus the 20 days set in gqts, carrying into the next
        ' month.
        Assert.Contains("五、工期：20天，自2026年1月20日开工，至2026年2月9日竣工。", contract)
        ' A start date that doesn't exist stops it with a message and saves nothing.
        form.mm.Text = "2"
        form.dd.Text = "31"
        form.htbclj.Text = Path.Combine(NewFolder(), "合同.doc")
        ' February has no 31st, so exactly one message comes back and no file is written.
        Assert.Single(Click(form.qd))
        Assert.False(File.Exists(form.htbclj.Text))
    End Sub

    <Fact>
    Public Sub Ok_without_a_template_warns_and_saves_nothing()
        If Elsewhere(Me) Then Return
        Dim template = Path.Combine(Folder, "合同模板.doc")
        ' Elsewhere writes the saved .doc bytes back after the child process ends, so other tests
        ' still find the template.
        File.Delete(template)
        Dim form = Shown(New jzhtsc())
        form.htbclj.Text = Path.Combine(NewFolder(), "合同.doc")
        Assert.Equal({"合同模板不存在，导致程序无法正确运行！"}, Click(form.qd))
        Assert.False(File.Exists(form.htbclj.Text))
        Assert.False(File.Exists(template))
    End Sub

    <Fact>
    Public Sub Cancel_closes_the_window()
        If Elsewhere(Me) Then Return
        Dim form = Shown(New jzhtsc())
        Click(form.qx)
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub Header_follows_the_company_name()
        If Elsewhere(Me) Then Return
        Dim form = Shown(New jzhtsc())
        form.gsmc.Text = "明远装饰有限公司"
        Assert.Equal("明远装饰有限公司", form.ym.Text)
    End Sub

    <Fact>
    Public Sub Cell_of_a_closed_workbook_reads_through_its_external_reference()
        ' No Elsewhere call: the folder, file and sheet are passed in, so the install folder plays
        ' no part.
        Dim folder = NewFolder()
        Workbook(Path.Combine(folder, "预算01.xls"), {"汇总表", "B2", "滨江路8号", "C11", 12345.67})
        Using form As New jzhtsc()
            ' Row and column are 1-based as in "B2" and are accepted as strings or numbers; the
            ' empty B9 reads as 0.0 and a missing file yields a message string instead of an
            ' exception.
            Assert.Equal("滨江路8号", form.excelvalue(folder & "\", "预算01.xls", "汇总表", "2", "2"))
            Assert.Equal(12345.67, form.excelvalue(folder & "\", "预算01.xls", "汇总表", 11, 3))
            Assert.Equal(0.0, form.excelvalue(folder & "\", "预算01.xls", "汇总表", 9, 2))
            Assert.Equal("无法找到指定的Excel文件", form.excelvalue(folder & "\", "预算02.xls", "汇总表", 2, 2))
        End Using
    End Sub
End Class
