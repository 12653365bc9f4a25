Imports melnerio
Imports NPOI.SS.UserModel

''' <summary>The start-up window's workbook jobs and the rules they rest on.</summary>
Public Class WorkbookTests
    ''' <summary>A price workbook as a user keeps one: item sheets with each group merged down column A, then the fee sheet, or that first.</summary>
    Private Shared Function PriceWorkbook(Optional ByVal cost As Double = 9, Optional ByVal feesFirst As Boolean = False) As String
        ' Builds the workbook in a new folder so each test gets its own copy. The layout is a
        ' sheet name followed by address and value pairs, where a range such as A2:A3 paired with
        ' Nothing groups the rows beneath the group named in A2. The tests expect A001 and A002 to
        ' share that group.
        Dim file = Path.Combine(NewFolder(), "明远单价.xls")
        ' F2 holds 12.3456 so that the library shows its rounding ("12.35"). J2 takes the cost
        ' argument, so 9.876 comes back as "9.88".
        Dim items As Object() = {"基础工程", "A2", "墙面/乳胶漆", "A2:A3", Nothing, "B2", "A001", "C2", "墙面乳胶漆", "D2", "m2", "E2", 0, "F2", 12.3456, "G2", 15, "H2", 3, "I2", 0.25,
                  "J2", cost, "K2", 11.5, "L2", 2, "M2", "一底两面", "B3", "A002", "C3", "墙面贴砖", "D3", "m2", "E3", 0.05, "F3", 35, "G3", 8, "H3", 6, "I3", 0.2,
                  "J3", 28, "K3", 6, "L3", 5, "A4", "顶面", "B4", "B001", "C4", "石膏板吊顶", "D4", "m2", "E4", 0, "F4", 40, "G4", 55, "H4", 10, "I4", 0.3, "J4", 30, "K4", 38, "L4", 7}
        ' The fee rows keep a formula in D and a ratio in E. The library reads these back as gs
        ' and lrbfb, 0.5 for F001 and 0 for F002.
        Dim fees As Object() = {"综合取费", "A2", "取费", "A2:A3", Nothing, "B2", "F001", "C2", "管理费", "D2", "一*0.05", "E2", 0.5, "F2", "直接费的5%",
                  "B3", "F002", "C3", "税金", "D3", "(一+二+三)*0.0341", "E3", 0}
        ' Swapping the sheet order lets a test check that a fee sheet placed first does not shift
        ' where the item sheets are read from.
        If feesFirst Then Workbook(file, fees, items) Else Workbook(file, items, fees)
        Return file
    End Function

    ''' <summary>The general library, copied to a folder of its own.</summary>
    Private Shared Function GeneralLibrary() As String
        Dim library = Path.Combine(NewFolder(), "通用库.rpk")
        ' The tests write an .xls beside this copy and save over it, so the copy keeps the shared
        ' library file under Folder unchanged.
        File.Copy(Path.Combine(Folder, "库文件", "红苹果通用库.rpk"), library)
        Return library
    End Function

    Private Shared Function Attributes(ByVal item As XElement, ByVal ParamArray names As String()) As String()
        ' The null-conditional yields Nothing for a missing attribute, which lets asserts expect
        ' Nothing where the library left an attribute out.
        Return names.Select(Function(name) item.Attribute(name)?.Value).ToArray()
    End Function

    <Fact>
    Public Sub Profit_analysis_of_a_budget_file_is_written_beside_it()
        If Elsewhere(Me) Then Return
        RegisterAcad()
        Dim budget = Path.Combine(NewFolder(), "滨江花园.rap")
        ' Builds one budget row whose three prices fill z6 to z8 and whose key names the library
        ' path that the export matches on.
        Dim item = Function(z1 As String, z2 As String, z4 As String, z5 As String, prices As Double(), key As String) _
            <x z1=<%= z1 %> z2=<%= z2 %> z3="m2" z4=<%= z4 %> z5=<%= z5 %> z6=<%= prices(0) %> z7=<%= prices(1) %> z8=<%= prices(2) %> z10=<%= key %>>说明</x>
        Dim rap = <applefile><ysmc>滨江花园装修工程</ysmc><gcdz>滨江路8号</gcdz><appleys>
                      <d1 rapxh="0">
                          <rapdm><%= item("1", "墙面乳胶漆", "10", "0.05", {12, 15, 3}, "基础工程/A001") %><%= item("0", "不列", "5", "0", {1, 1, 1}, "基础工程/A001") %></rapdm>
                          <rapqm><%= item("1", "墙面乳胶漆", "4", "0", {12, 15, 3}, "基础工程/A001") %><%= item("1", "抛光砖", "20", "0", {0, 120, 0}, "主材/C001") %></rapqm>
                          <raptm><%= item("1", "墙面贴砖", "2", "0", {35, 8, 6}, "基础工程/A002") %><%= item("1", "拆除", "1", "0", {100, 0, 0}, "?") %></raptm>
                      </d1>
                      <f1 rapxh="1"><%= item("1", "垃圾清运", "1", "0", {50, 0, 0}, "") %></f1>
                      <p综合取费 rapxh="1" fjmj="100">
                          <x z2="管理费" z3="一*0.05" z4="综合取费/F001"/><x z2="税金" z3="(一+二+三)*0.0341" z4="综合取费/F002"/><x z2="其他费" z3="CR*2" z4="综合取费/F001"/>
                      </p综合取费></appleys></applefile>
        rap.Save(budget)
        Dim form = Shown(New Form1())
        Dim captions As New List(Of String)
        ' Every caption change is recorded, so the assert sees each progress step in order and not
        ' just the last caption.
        AddHandler form.cbfxButton.TextChanged, Sub() captions.Add(form.cbfxButton.Text)
        ' The open-file dialog raised by the button is answered with the budget path.
        Click(form.cbfxButton, budget)
        Assert.Equal({"导EXCEL   0%", "导EXCEL   30%", "导EXCEL   65%", "导EXCEL   90%", "导出EXCEL成本分析表--->"}, captions)

        ' The analysis is written beside the budget and named from the budget's base name.
        Dim book = ReadBook(Path.Combine(Path.GetDirectoryName(budget), "滨江花园-利润分析表.xls"))
        Dim evaluator = book.GetCreationHelper().CreateFormulaEvaluator()
        ' The asserts use 1-based rows and columns, as Excel shows them, while NPOI indexes from
        ' zero.
        Dim cell = Function(sheet As String, row As Integer, column As Integer) book.GetSheet(sheet).GetRow(row - 1).GetCell(column - 1)
        ' Formulas are evaluated and rounded to six places so that the sums compare exactly
        ' against the literals.
        Dim number = Function(sheet As String, row As Integer, column As Integer) Math.Round(evaluator.Evaluate(cell(sheet, row, column)).NumberValue, 6)
        Dim text = Function(sheet As String, row As Integer, column As Integer) cell(sheet, row, column).StringCellValue
        Dim colour = Function(sheet As String, row As Integer, column As Integer) cell(sheet, row, column).CellStyle.FillForegroundColor - 7

        ' Matched rows of one library key are one row with the quantities merged; unmatched rows are flagged.
        Assert.Equal({"墙面乳胶漆", "墙面贴砖", "拆除", "垃圾清运", "合计(元):"}, Enumerable.Range(7, 5).Select(Function(row) text("基础分析", row, 2)))
        ' The two matched rows merge into one: 10 grown by its 0.05 gives 10.5, and the second row
        ' adds 4. The row marked "0" does not appear among the listed rows.
        Assert.Equal("10.5+4", cell("基础分析", 7, 3).CellFormula)
        Assert.Equal({116.0, 36, 0, 0, 152}, Enumerable.Range(7, 5).Select(Function(row) number("基础分析", row, 11)))
        Assert.Equal({319.0, 62, 100, 50, 531}, Enumerable.Range(7, 5).Select(Function(row) number("基础分析", row, 12)))
        Assert.Equal({7, 3, 4, 4}, Enumerable.Range(7, 4).Select(Function(row) colour("基础分析", row, 13)))
        Assert.Equal({"水泥砂浆粘贴，不含主材", "注意，此行成本模板里不包含，生成的数据无法确定成本，请手工输入数据!"}, {text("基础分析", 8, 14), text("基础分析", 9, 14)})
        Assert.Equal({3, 6}, {colour("基础分析", 9, 14), colour("基础分析", 11, 1)})
        Assert.Equal({"基础工程/A002", "?"}, {text("基础分析", 8, 15), text("基础分析", 9, 15)})
        ' Keys holding 主材 go to their own sheet.
        Assert.Equal({"抛光砖", "合计(元):"}, {text("主材分析", 7, 2), text("主材分析", 8, 2)})
        Assert.Equal({20.0, 400, 2000, 400, 2000}, {number("主材分析", 7, 3), number("主材分析", 7, 11), number("主材分析", 7, 12), number("主材分析", 8, 11), number("主材分析", 8, 12)})
        Assert.Equal(33, colour("主材分析", 7, 13))
        ' The summary: the two sheet totals, a row a fee split by the library's lrbfb, and the closing row.
        Assert.Equal({"滨江花园利润分析表", "滨江路8号", "滨江花园装修工程"}, {text("综合分析", 1, 1), text("综合分析", 2, 2), text("综合分析", 3, 2)})
        Assert.Equal({"三", "管理费", "四", "税金", "五", "其他费", "报价综合分析:"}, {text("综合分析", 9, 1), text("综合分析", 9, 2), text("综合分析", 10, 1), text("综合分析", 10, 2), text("综合分析", 11, 1), text("综合分析", 11, 2), text("综合分析", 12, 1)})
        ' The closing row adds up the rows above it: 531 + 2000 + 17.075 + 106.294815 + 100 =
        ' 2754.369815.
        Assert.Equal({531.0, 2000, 17.075, 106.294815, 100, 2754.369815}, Enumerable.Range(7, 6).Select(Function(row) number("综合分析", row, 3)))
        ' Here the closing row is 152 + 400 + 17.075 + 0 + 100 = 669.075.
        Assert.Equal({152.0, 400, 17.075, 0, 100, 669.075}, Enumerable.Range(7, 6).Select(Function(row) number("综合分析", row, 4)))
        ' The closing ratio is column 4's total over the sum of both totals: 669.075 /
        ' (2754.369815 + 669.075).
        Assert.Equal({100.0, 0.5, 0, 0.5, Math.Round(669.075 / 3423.444815, 6)}, {number("综合分析", 3, 5), number("综合分析", 9, 5), number("综合分析", 10, 5), number("综合分析", 11, 5), number("综合分析", 12, 5)})
        ' The closing label is the sheet's first merged region and spans columns A and B.
        Assert.Equal("A12:B12", book.GetSheet("综合分析").GetMergedRegion(0).FormatAsString())
        ' A fee whose library path is missing stops the export with a message.
        rap.<appleys>.<p综合取费>.<x>.Last().SetAttributeValue("z4", "综合取费/F999")
        rap.Save(budget)
        ' Exactly one message box must open and be closed while the export runs.
        Assert.Single(Click(form.cbfxButton, budget))
    End Sub

    <Fact>
    Public Sub Price_workbook_becomes_a_library_beside_it()
        If Elsewhere(Me) Then Return
        RegisterAcad()
        Dim file = PriceWorkbook()
        Dim form = Shown(New Form1())
        ' The file dialog is answered with the workbook path, and the form shows that path in
        ' ekTextBox.
        Click(form.bt2Button, file)
        Assert.Equal(file, form.ekTextBox.Text)
        ' The name typed here becomes the library's name attribute.
        form.kmc.Text = "明远库"
        ' No answer is given, so any file dialog that opens would be cancelled.
        Click(form.exlzkButton)
        Assert.Equal("EXCEL单价库表转苹果rpk库", form.exlzkGroupBox.Text)
        ' The library is written beside the workbook, with the same name and the extension .rpk.
        Dim library = XElement.Load(Path.ChangeExtension(file, ".rpk"))
        Assert.Equal("明远库", library.@name)
        Assert.Equal({"基础工程", "综合取费"}, library.Elements().Select(Function(sheet) sheet.Name.LocalName))
        Assert.Equal({"A001", "A002", "B001"}, library.<基础工程>.Elements().Select(Function(item) item.Name.LocalName))
        Dim first = library.<基础工程>.<A001>.Single()
        ' The attributes follow the columns C to L and then A: 12.3456 is rounded to "12.35", and
        ' the group "墙面/乳胶漆" is written with a dot in place of the slash.
        Assert.Equal({"墙面乳胶漆", "m2", "0", "12.35", "15", "3", "0.25", "9", "11.5", "2", "墙面.乳胶漆"}, Attributes(first, "mc", "dw", "sh", "rg", "cl", "fl", "lrl", "rgcb", "clcb", "flcb", "mlm"))
        Assert.Equal("一底两面", first.Value)
        ' Only the first row of a merged group carries the group.
        Assert.Equal({Nothing, "顶面"}, {library.<基础工程>.<A002>.@mlm, library.<基础工程>.<B001>.@mlm})
        ' A fee row maps C, D, E and A to mc, gs, lrbfb and mlm. F003 is absent because the sheet
        ' has only two fee rows.
        Assert.Equal({"管理费", "一*0.05", "0.5", "取费"}, Attributes(library.<综合取费>.<F001>.Single(), "mc", "gs", "lrbfb", "mlm"))
        Assert.Equal({"税金", "(一+二+三)*0.0341", "0", Nothing}, Attributes(library.<综合取费>.<F002>.Single(), "mc", "gs", "lrbfb", "mlm"))
        ' A fee sheet before the item sheets leaves them read from row 2 all the same.
        form.ekTextBox.Text = PriceWorkbook(feesFirst:=True)
        Click(form.exlzkButton)
        library = XElement.Load(Path.ChangeExtension(form.ekTextBox.Text, ".rpk"))
        Assert.Equal({"综合取费", "基础工程"}, library.Elements().Select(Function(sheet) sheet.Name.LocalName))
        Assert.Equal({"A001", "A002", "B001"}, library.<基础工程>.Elements().Select(Function(item) item.Name.LocalName))
        ' A workbook of one item sheet converts too; an item without its code stops it with a message.
        form.ekTextBox.Text = Path.Combine(NewFolder(), "单表.xls")
        ' This workbook has a single sheet and no fee sheet.
        Workbook(form.ekTextBox.Text, {"基础工程", "A2", "墙面", "B2", "A001", "C2", "墙面乳胶漆"})
        ' A workbook that converts cleanly raises no message box.
        Assert.Empty(Click(form.exlzkButton))
        Assert.Equal("墙面乳胶漆", XElement.Load(Path.ChangeExtension(form.ekTextBox.Text, ".rpk")).<基础工程>.<A001>.@mc)
        ' Leaving out B2 leaves the item without a code, which must stop the conversion with one
        ' message.
        Workbook(form.ekTextBox.Text, {"基础工程", "A2", "墙面", "C2", "墙面乳胶漆"})
        Assert.Single(Click(form.exlzkButton))
    End Sub

    <Fact>
    Public Sub Library_costs_are_rounded_to_two_places_or_written_zero_when_chosen()
        If Elsewhere(Me) Then Return
        RegisterAcad()
        ' A cost of 9.876 in J2 should come back as the rgcb value "9.88".
        Dim file = PriceWorkbook(9.876)
        Dim form = Shown(New Form1())
        form.ekTextBox.Text = file
        Click(form.exlzkButton)
        Assert.Equal({"9.88", "11.5"}, Attributes(XElement.Load(Path.ChangeExtension(file, ".rpk")).<基础工程>.<A001>.Single(), "rgcb", "clcb"))
        ' With cbglzh checked, every cost attribute is written as "0", whatever the sheet holds.
        form.cbglzh.Checked = True
        Click(form.exlzkButton)
        Assert.Equal({"0", "0", "0"}, Attributes(XElement.Load(Path.ChangeExtension(file, ".rpk")).<基础工程>.<A001>.Single(), "rgcb", "clcb", "flcb"))
    End Sub

    <Fact>
    Public Sub Library_becomes_a_workbook_beside_it_from_the_template()
        If Elsewhere(Me) Then Return
        RegisterAcad()
        Dim library = GeneralLibrary()
        Dim form = Shown(New Form1())
        ' The dialog is answered with the library path, and the form shows it in keTextBox.
        Click(form.bt1Button, library)
        Assert.Equal(library, form.keTextBox.Text)
        Click(form.kzexlButton)
        Assert.Equal("红苹果单价库（.rpk）转化为EXCEL单价库表", form.kzexlGroupBox.Text)
        ' The workbook is written beside the library, with the same name and the extension .xls.
        Dim book = ReadBook(Path.ChangeExtension(library, ".xls"))
        ' Each new sheet goes before the one added last, as in Excel, and the fee sheet stays last.
        Assert.Equal({"主材", "基础工程", "综合取费"}, Enumerable.Range(0, book.NumberOfSheets).Select(Function(i) book.GetSheetName(i)))
        Dim items = book.GetSheet("基础工程")
        Assert.Equal("编号", items.GetRow(0).GetCell(1).StringCellValue)
        Assert.True(items.GetRow(0).GetCell(1).CellStyle.GetFont(book).IsBold)
        Assert.Equal({"墙面工程", "A001", "墙面乳胶漆", "m2"}, Enumerable.Range(0, 4).Select(Function(column) items.GetRow(1).GetCell(column).StringCellValue))
        ' Columns E to L carry the loss, the three prices, the margin and the three costs. I2 =
        ' 0.25 and J2 = 9 feed the formulas tested below.
        Assert.Equal({0.0, 12, 15, 3, 0.25, 9, 11, 2}, Enumerable.Range(4, 8).Select(Function(column) items.GetRow(1).GetCell(column).NumericCellValue))
        Assert.Equal({"顶面工程", "B001"}, {items.GetRow(3).GetCell(0).StringCellValue, items.GetRow(3).GetCell(1).StringCellValue})
        ' Only the two-item group makes a merged region; a group with a single row stays unmerged.
        Assert.Equal({"A2:A3"}, Enumerable.Range(0, items.NumMergedRegions).Select(Function(i) items.GetMergedRegion(i).FormatAsString()))
        ' NPOI measures column widths in 1/256 of a character, so this is 44 characters.
        Assert.Equal(44 * 256, items.GetColumnWidth(12))
        Dim fees = book.GetSheet("综合取费")
        Assert.Equal({"取费", "F001", "管理费", "一*0.05"}, Enumerable.Range(0, 4).Select(Function(column) fees.GetRow(1).GetCell(column).StringCellValue))
        Assert.Equal({0.5, 0}, {fees.GetRow(1).GetCell(4).NumericCellValue, fees.GetRow(2).GetCell(4).NumericCellValue})
        Assert.Equal("A2:A3", fees.GetMergedRegion(0).FormatAsString())
        ' Converted back, the workbook gives the library again, whole.
        Dim prices = Function(rpk As XElement) rpk.Elements().OrderBy(Function(category) category.Name.LocalName).SelectMany(
            Function(category) category.Elements().Select(Function(item) String.Join(" ", {category.Name.LocalName, item.Name.LocalName, item.@mc, item.@rg, item.@cl, item.@fl}))).ToArray()
        Dim before = prices(XElement.Load(library))
        form.ekTextBox.Text = Path.ChangeExtension(library, ".xls")
        ' Converting the .xls back writes to the library's own path, so the two reads compare the
        ' same file.
        Click(form.exlzkButton)
        Assert.Equal(before, prices(XElement.Load(library)))
        ' An item without its unit stops the conversion with a message.
        Dim broken = XElement.Load(library)
        ' Removing dw from the first item of the first category leaves an item with no unit.
        broken.Elements().First().Elements().First().SetAttributeValue("dw", Nothing)
        broken.Save(library)
        Assert.Single(Click(form.kzexlButton))
    End Sub

    <Fact>
    Public Sub Library_prices_become_cost_plus_or_sales_margin_formulas_when_chosen()
        If Elsewhere(Me) Then Return
        RegisterAcad()
        Dim library = GeneralLibrary()
        Dim form = Shown(New Form1())
        form.keTextBox.Text = library
        ' Each call reruns the export and reads F2, the price cell of the first item, from the
        ' fresh workbook.
        Dim price = Function() As ICell
                        Click(form.kzexlButton)
                        Return ReadBook(Path.ChangeExtension(library, ".xls")).GetSheet("基础工程").GetRow(1).GetCell(5)
                    End Function
        form.cblrl.Checked = True
        Dim costPlus = price()
        ' Cost plus margin: J2*(1+I2) = 9 × 1.25 = 11.25.
        Assert.Equal({"J2*(1+I2)", "11.25"}, {costPlus.CellFormula, CStr(costPlus.NumericCellValue)})
        form.xslrl.Checked = True
        Dim salesMargin = price()
        ' Sales margin: J2/(1-I2) = 9 / 0.75 = 12.
        Assert.Equal({"J2/(1-I2)", "12"}, {salesMargin.CellFormula, CStr(salesMargin.NumericCellValue)})
    End Sub

    <Fact>
    Public Sub Price_workbook_to_library_and_back_keeps_codes_names_and_prices()
        If Elsewhere(Me) Then Return
        RegisterAcad()
        Dim file = PriceWorkbook()
        Dim form = Shown(New Form1())
        form.ekTextBox.Text = file
        Click(form.exlzkButton)
        form.keTextBox.Text = Path.ChangeExtension(file, ".rpk")
        ' The .xls made from the .rpk takes the workbook's own path, so the original workbook is
        ' overwritten and read back.
        Click(form.kzexlButton)
        Dim items = ReadBook(file).GetSheet("基础工程")
        ' Reads the code, the name and the three prices from columns B, C, F, G and H of a 0-based
        ' row.
        Dim row = Function(i As Integer) {items.GetRow(i).GetCell(1).StringCellValue, items.GetRow(i).GetCell(2).StringCellValue, CStr(items.GetRow(i).GetCell(5).NumericCellValue), CStr(items.GetRow(i).GetCell(6).NumericCellValue), CStr(items.GetRow(i).GetCell(7).NumericCellValue)}
        ' The round trip keeps the rounded 12.35, not 12.3456.
        Assert.Equal({"A001", "墙面乳胶漆", "12.35", "15", "3"}, row(1))
        Assert.Equal({"A002", "墙面贴砖", "35", "8", "6"}, row(2))
        Assert.Equal({"B001", "石膏板吊顶", "40", "55", "10"}, row(3))
    End Sub
End Class
