' Exports a cost and profit analysis of a chosen .rap project file to an Excel workbook. The click
' handler first flattens the project's priced items into a scratch XML list of cb elements. Each
' element takes cost rates from the quota library chosen in dekComboBox when its z10 code resolves
' there. It then drains that list into a copy of the 利润分析表.xls template: one row per unmatched
' item, or one row per shared library code, split between a base sheet and a main-material sheet.
' Last it writes sheet totals and the fee lines of the p综合取费 section to the summary sheet and
' saves the workbook.
Imports System.IO
Imports System.Xml
Imports NetOffice.ExcelApi
Imports NetOffice.ExcelApi.Enums

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs in three stages that hand state to each other: build the scratch list, drain it into
    ''' the sheets, then write the summary rows. Progress shows in the button caption at 0, 30, 65
    ''' and 90%. Any exception not caught inside, such as a missing attribute, node or worksheet,
    ''' ends the run with a message box.
    ''' </summary>
    Private Sub cbfx_Click(sender As Object, e As EventArgs) Handles cbfxButton.Click '成本分析

        Try
            Dim fc, fu, f As String
            Dim fas As XmlElement
            Dim sheetdm, sheetdmm, i As Integer
            Dim wb As Workbook
            Dim fe As String
            Dim ws, wsc, ws_jc, ws_zc As Worksheet
            Dim ea As XmlNodeList
            Dim bdgc As XmlElement
            Dim hg As String
            Dim bl As String
            Dim xmythfz As XmlNode
            Dim zre As String
            Dim mys As Double
            Dim ek() As String
            Dim zx As String
            Dim xn As XmlNode
            Dim xdm, xqm, xtm As XmlNode
            Dim y As Integer
            Dim syf As String
            Dim dxzb() As String
            Dim dxnb() As String
            Dim dxy, gfy As String
            Dim dcj As XmlElement
            Dim te, n As Integer
            Dim fl As String
            Dim zhdj As String

            ' fc is the startup folder with a trailing backslash, and the scratch XML and the
            ' template are read from it. After the export loop fc is reused as formula text, so no
            ' path use of fc may come after that point.
            fc = System.Windows.Forms.Application.StartupPath
            If Strings.Right(fc, 1) <> "\" Then fc = fc & "\"
            '从此文档中汇总人工费、材料费、机械费
            Me.OpenFileDialog1.InitialDirectory = "D:\"
            Me.OpenFileDialog1.Filter = "rap files (*.rap)|*.rap"
            Me.OpenFileDialog1.FilterIndex = 1
            Me.OpenFileDialog1.RestoreDirectory = True
            Me.OpenFileDialog1.FileName = ""
            ' Cancelling leaves f empty, and the whole export below is skipped.
            If Me.OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                f = Me.OpenFileDialog1.FileName
            Else
                f = ""
            End If

            If f <> "" Then
                Dim a As Integer = 0
                Me.cbfxButton.Text = "导EXCEL   " & a & "%"
                ' fu is the folder of the .rap file, where the output workbook is written. Like
                ' fc, it is later overwritten with a SUM formula.
                fu = Path.GetDirectoryName(f)
                If Strings.Right(fu, 1) <> "\" Then fu = fu & "\"
                Dim mbr0 As XmlDocument = New XmlDocument
                mbr0.Load(f)
                ' appleys holds the project's sections. ysmc and gcdz are written to cells B3 and
                ' B2 of the summary sheet.
                Dim mbr00 As XmlNode = mbr0.SelectSingleNode("applefile/appleys")
                Dim gcys As String = mbr0.SelectSingleNode("applefile/ysmc").InnerText
                Dim xmysmc As String = mbr0.SelectSingleNode("applefile/gcdz").InnerText
                Dim appst2 As XmlDocument = New XmlDocument '定额库
                ' The library path comes straight from the combo box text. Codes from the project
                ' (z10, and z4 of fee lines) are then used as XPath expressions relative to its
                ' appleku root.
                appst2.Load(Me.dekComboBox.Text)

                Dim appst0 As XmlNode = appst2.SelectSingleNode("appleku")

                Dim xmlcbfxls As ApplePriceList = New ApplePriceList
                ' The scratch file is prepared by ApplePriceList and then reloaded. Elements named
                ' cb0, cb1, ... are appended to its applecb root.
                xmlcbfxls.app_xmlfile_add(fc & "apple_cbfx_ls.xml", "applecb")

                Dim xmlcb As XmlDocument = New XmlDocument
                xmlcb.Load(fc & "apple_cbfx_ls.xml")
                Dim appcb As XmlNode = xmlcb.SelectSingleNode("applecb")

                ' mbrn only grows, by one per copied item, so every scratch element gets a
                ' distinct name.
                Dim mbrn As Integer = 0
                For Each xnc As XmlElement In mbr00
                    ' Sections with rapxh 0 keep their items in three sub-lists (rapdm, rapqm,
                    ' raptm), and only items flagged z1 = 1 are copied from them. Other sections
                    ' are copied item by item without that flag test, except p综合取费, which is
                    ' written at the end as fee lines.
                    If xnc.Attributes("rapxh").InnerText = "0" Then
                        xdm = xnc.SelectSingleNode("rapdm")
                        xqm = xnc.SelectSingleNode("rapqm")
                        xtm = xnc.SelectSingleNode("raptm")
                        For y = 0 To 2
                            If y = 0 Then
                                xn = xdm
                            ElseIf y = 1 Then
                                xn = xqm
                            Else
                                xn = xtm
                            End If
                            For Each fas In xn
                                If fas.Attributes("z1").InnerText = "1" Then
                                    ' z4 is the item's quantity. A number is used as is; otherwise
                                    ' every '=' is stripped and the rest evaluated as an
                                    ' expression. A failed evaluation gives 0 instead of stopping
                                    ' the run.
                                    If IsNumeric(fas.Attributes("z4").InnerText) Then
                                        zx = fas.Attributes("z4").InnerText

                                    Else
                                        Try
                                            zx = Evaluator.Eval(Replace(fas.Attributes("z4").InnerText, "=", ""))
                                        Catch ex As Exception
                                            zx = "0.0"
                                        End Try
                                    End If

                                    ' The quantity is scaled by 1 + z5: z4 = 10 and z5 = 0.05 give
                                    ' b2 = 10.5. Late binding converts the attribute strings to
                                    ' numbers here.
                                    zx = zx * (1 + fas.Attributes("z5").InnerText)
                                    bdgc = xmlcb.CreateElement("cb" & mbrn)
                                    syf = fas.Attributes("z10").InnerText
                                    ' An item whose z10 code exists in the library gets b7-b9 from
                                    ' the library's rgcb, clcb and flcb attributes and takes the
                                    ' library text as its description. b10 keeps the code so that
                                    ' items with equal codes can be merged into one row later.
                                    If syf <> "?" AndAlso syf.Trim <> "" AndAlso appst0.SelectSingleNode(syf) IsNot Nothing Then
                                        bdgc.SetAttribute("b1", fas.Attributes("z2").InnerText)
                                        bdgc.SetAttribute("b2", zx)
                                        bdgc.SetAttribute("b3", fas.Attributes("z3").InnerText)
                                        bdgc.SetAttribute("b4", fas.Attributes("z6").InnerText)
                                        bdgc.SetAttribute("b5", fas.Attributes("z7").InnerText)
                                        bdgc.SetAttribute("b6", fas.Attributes("z8").InnerText)
                                        bdgc.SetAttribute("b7", appst0.SelectSingleNode(syf).Attributes("rgcb").InnerText)
                                        bdgc.SetAttribute("b8", appst0.SelectSingleNode(syf).Attributes("clcb").InnerText)
                                        bdgc.SetAttribute("b9", appst0.SelectSingleNode(syf).Attributes("flcb").InnerText)
                                        bdgc.SetAttribute("b10", syf)

                                        bdgc.InnerText = appst0.SelectSingleNode(syf).InnerText
                                        appcb.AppendChild(bdgc)
                                        mbrn = mbrn + 1
                                    Else
                                        ' Without a usable library entry, b7-b9 repeat the item's
                                        ' own b4-b6. That pairs each E/G/I column with an equal
                                        ' F/H/J, so the row's margin comes out 0 until edited. b10
                                        ' = '?' marks the item for a single warning row.
                                        bdgc.SetAttribute("b1", fas.Attributes("z2").InnerText)
                                        bdgc.SetAttribute("b2", zx)
                                        bdgc.SetAttribute("b3", fas.Attributes("z3").InnerText)
                                        bdgc.SetAttribute("b4", fas.Attributes("z6").InnerText)
                                        bdgc.SetAttribute("b5", fas.Attributes("z7").InnerText)
                                        bdgc.SetAttribute("b6", fas.Attributes("z8").InnerText)
                                        bdgc.SetAttribute("b7", fas.Attributes("z6").InnerText)
                                        bdgc.SetAttribute("b8", fas.Attributes("z7").InnerText)
                                        bdgc.SetAttribute("b9", fas.Attributes("z8").InnerText)
                                        bdgc.SetAttribute("b10", "?")
                                        bdgc.InnerText = fas.InnerText
                                        appcb.AppendChild(bdgc)
                                        mbrn = mbrn + 1
                                    End If
                                End If
                            Next

                        Next
                    Else
                        If xnc.Name <> "p综合取费" Then
                            '一般取费
                            For Each fas In xnc
                                If IsNumeric(fas.Attributes("z4").InnerText) Then
                                    zx = fas.Attributes("z4").InnerText

                                Else
                                    Try
                                        zx = Evaluator.Eval(Replace(fas.Attributes("z4").InnerText, "=", ""))
                                    Catch ex As Exception
                                        zx = "0.0"
                                    End Try
                                End If

                                ' Same quantity handling and library lookup as the z1 branch
                                ' above. Both blocks must keep the same b1-b10 layout, because the
                                ' export loop reads both alike.
                                zx = zx * (1 + fas.Attributes("z5").InnerText)

                                syf = fas.Attributes("z10").InnerText
                                bdgc = xmlcb.CreateElement("cb" & mbrn)
                                If syf.Trim <> "" AndAlso syf <> "?" AndAlso appst0.SelectSingleNode(syf) IsNot Nothing Then

                                    bdgc.SetAttribute("b1", fas.Attributes("z2").InnerText)
                                    bdgc.SetAttribute("b2", zx)
                                    bdgc.SetAttribute("b3", fas.Attributes("z3").InnerText)
                                    bdgc.SetAttribute("b4", fas.Attributes("z6").InnerText)
                                    bdgc.SetAttribute("b5", fas.Attributes("z7").InnerText)
                                    bdgc.SetAttribute("b6", fas.Attributes("z8").InnerText)
                                    bdgc.SetAttribute("b7", appst0.SelectSingleNode(syf).Attributes("rgcb").InnerText)
                                    bdgc.SetAttribute("b8", appst0.SelectSingleNode(syf).Attributes("clcb").InnerText)
                                    bdgc.SetAttribute("b9", appst0.SelectSingleNode(syf).Attributes("flcb").InnerText)
                                    bdgc.SetAttribute("b10", syf)
                                    bdgc.InnerText = appst0.SelectSingleNode(syf).InnerText
                                    appcb.AppendChild(bdgc)
                                    mbrn = mbrn + 1
                                Else
                                    bdgc.SetAttribute("b1", fas.Attributes("z2").InnerText)
                                    bdgc.SetAttribute("b2", zx)
                                    bdgc.SetAttribute("b3", fas.Attributes("z3").InnerText)
                                    bdgc.SetAttribute("b4", fas.Attributes("z6").InnerText)
                                    bdgc.SetAttribute("b5", fas.Attributes("z7").InnerText)
                                    bdgc.SetAttribute("b6", fas.Attributes("z8").InnerText)
                                    bdgc.SetAttribute("b7", fas.Attributes("z6").InnerText)
                                    bdgc.SetAttribute("b8", fas.Attributes("z7").InnerText)
                                    bdgc.SetAttribute("b9", fas.Attributes("z8").InnerText)
                                    bdgc.SetAttribute("b10", "?")
                                    bdgc.InnerText = fas.InnerText
                                    appcb.AppendChild(bdgc)
                                    mbrn = mbrn + 1
                                End If
                            Next
                        End If

                    End If 'end 定额
                Next
                a = 30
                Me.cbfxButton.Text = "导EXCEL   " & a & "%"
                Using excelApp As NetOffice.ExcelApi.Application = New NetOffice.ExcelApi.Application()

                    ' The template is copied over any earlier output of the same name, so
                    ' re-running on one .rap file replaces the previous workbook.
                    fe = fu & Path.GetFileNameWithoutExtension(f) & "-利润分析表.xls"
                    File.Copy(fc & "利润分析表.xls", fe, True)
                    wb = excelApp.Workbooks.Open(fe)

                    excelApp.Visible = True '设置EXCEL可见
                    excelApp.DisplayAlerts = False
                    ' Excel is shown but locked against input while cells are written, and
                    ' unlocked when the export ends, however it ends. DisplayAlerts is off so no
                    ' prompt stops the run.
                    excelApp.Interactive = False '屏蔽Excel操作
                    Try
                        excelApp.ActiveWindow.WindowState = XlWindowState.xlMaximized
                        ' The template must contain these three sheets. A missing name throws, and
                        ' the outer Catch reports it.
                        ws = wb.Worksheets("综合分析")
                        ws_jc = wb.Worksheets("基础分析")
                        ws_zc = wb.Worksheets("主材分析")
                        ' sheetdm and sheetdmm count the rows written to the base and
                        ' main-material sheets. Data rows start at row 7, so a row's number is its
                        ' counter + 6.
                        sheetdm = 0
                        sheetdmm = 0
                        ' Each pass takes the first cb element still carrying b10. After writing
                        ' it, the pass strips that element's attributes with RemoveAll, and in the
                        ' matched branch also those of every element sharing its code. The element
                        ' then drops out of the re-query at the end of the pass. Without each
                        ' RemoveAll the loop would never empty.
                        ea = appcb.SelectNodes("*[@b10]")
                        Do While ea.Count > 0
                            bdgc = ea(0)
                            syf = bdgc.Attributes("b10").InnerText
                            ' Unmatched items get one row each, with the quantity written as a
                            ' plain value.
                            If syf = "?" OrElse syf.Trim = "" Then
                                wsc = ws_jc
                                sheetdm = sheetdm + 1
                                wsc.Cells(sheetdm + 6, 1).Value = sheetdm
                                wsc.Cells(sheetdm + 6, 2).Value = bdgc.Attributes("b1").InnerText
                                wsc.Cells(sheetdm + 6, 3).Value = bdgc.Attributes("b2").InnerText
                                wsc.Cells(sheetdm + 6, 4).Value = bdgc.Attributes("b3").InnerText
                                wsc.Cells(sheetdm + 6, 5).Value = bdgc.Attributes("b4").InnerText
                                wsc.Cells(sheetdm + 6, 6).Value = bdgc.Attributes("b7").InnerText
                                wsc.Cells(sheetdm + 6, 7).Value = bdgc.Attributes("b5").InnerText
                                wsc.Cells(sheetdm + 6, 8).Value = bdgc.Attributes("b8").InnerText
                                wsc.Cells(sheetdm + 6, 9).Value = bdgc.Attributes("b6").InnerText
                                wsc.Cells(sheetdm + 6, 10).Value = bdgc.Attributes("b9").InnerText
                                ' K is C × (E+G+I − F−H−J), L is C × (F+H+J), and M is that
                                ' difference divided by E+G+I. For example, C = 2, E/G/I =
                                ' 50/30/20 and F/H/J = 40/25/15 give K = 40, L = 160 and M = 0.2.
                                wsc.Cells(sheetdm + 6, 11).Value = "=C" & sheetdm + 6 & "*(E" & sheetdm + 6 & "+G" & sheetdm + 6 & "+I" & sheetdm + 6 & "-F" & sheetdm + 6 & "-H" & sheetdm + 6 & "-J" & sheetdm + 6 & ")"
                                wsc.Cells(sheetdm + 6, 12).Value = "=C" & sheetdm + 6 & "*(F" & sheetdm + 6 & "+H" & sheetdm + 6 & "+J" & sheetdm + 6 & ")"
                                wsc.Cells(sheetdm + 6, 13).Value = "=(E" & sheetdm + 6 & "+G" & sheetdm + 6 & "+I" & sheetdm + 6 &
                                "-F" & sheetdm + 6 & "-H" & sheetdm + 6 & "-J" & sheetdm + 6 & ")/(E" & sheetdm + 6 & "+G" & sheetdm + 6 & "+I" & sheetdm + 6 & ")"
                                ' M is read back after Excel computes it and banded by color: 0.3
                                ' and above gets ColorIndex 3, 0.2 up to 0.3 gets 7, 0.1 up to 0.2
                                ' gets 33, and below 0.1 gets 4. The example's 0.2 gets 7.
                                hg = wsc.Cells(sheetdm + 6, 13).Value

                                If hg >= 0.3 Then
                                    wsc.Cells(sheetdm + 6, 13).Interior.ColorIndex = 3
                                ElseIf hg < 0.3 And hg >= 0.2 Then
                                    wsc.Cells(sheetdm + 6, 13).Interior.ColorIndex = 7
                                ElseIf hg < 0.2 And hg >= 0.1 Then
                                    wsc.Cells(sheetdm + 6, 13).Interior.ColorIndex = 33
                                ElseIf hg < 0.1 Then
                                    wsc.Cells(sheetdm + 6, 13).Interior.ColorIndex = 4
                                End If
                                ' Only the last assignment to N stays, so unmatched rows end with
                                ' the warning text on a red fill.
                                wsc.Cells(sheetdm + 6, 14).Value = "正常数据!"
                                wsc.Cells(sheetdm + 6, 15).Value = syf
                                wsc.Cells(sheetdm + 6, 14).Value = "注意，此行成本模板里不包含，生成的数据无法确定成本，请手工输入数据!"
                                wsc.Cells(sheetdm + 6, 14).Interior.ColorIndex = 3
                                wsc.Cells(sheetdm + 6, 15).Value = bdgc.Attributes("b10").InnerText
                                bdgc.Attributes.RemoveAll()

                            Else

                                ' Matched codes containing 主材 go to the main-material sheet with
                                ' their own counter; all other codes go to the base sheet.
                                If InStr(syf, "主材") = 0 Then
                                    wsc = ws_jc
                                    sheetdm = sheetdm + 1
                                    wsc.Cells(sheetdm + 6, 1).Value = sheetdm
                                    wsc.Cells(sheetdm + 6, 2).Value = bdgc.Attributes("b1").InnerText
                                    ' C starts as a zero formula and is replaced once the
                                    ' quantities of all items sharing this code have been
                                    ' collected below.
                                    wsc.Cells(sheetdm + 6, 3).Value = "=0"
                                    wsc.Cells(sheetdm + 6, 4).Value = bdgc.Attributes("b3").InnerText
                                    wsc.Cells(sheetdm + 6, 5).Value = bdgc.Attributes("b4").InnerText
                                    wsc.Cells(sheetdm + 6, 6).Value = bdgc.Attributes("b7").InnerText
                                    wsc.Cells(sheetdm + 6, 7).Value = bdgc.Attributes("b5").InnerText
                                    wsc.Cells(sheetdm + 6, 8).Value = bdgc.Attributes("b8").InnerText
                                    wsc.Cells(sheetdm + 6, 9).Value = bdgc.Attributes("b6").InnerText
                                    wsc.Cells(sheetdm + 6, 10).Value = bdgc.Attributes("b9").InnerText
                                    wsc.Cells(sheetdm + 6, 11).Value = "=C" & sheetdm + 6 & "*(E" & sheetdm + 6 & "+G" & sheetdm + 6 & "+I" & sheetdm + 6 & "-F" & sheetdm + 6 & "-H" & sheetdm + 6 & "-J" & sheetdm + 6 & ")"
                                    wsc.Cells(sheetdm + 6, 12).Value = "=C" & sheetdm + 6 & "*(F" & sheetdm + 6 & "+H" & sheetdm + 6 & "+J" & sheetdm + 6 & ")"
                                    wsc.Cells(sheetdm + 6, 13).Value = "=(E" & sheetdm + 6 & "+G" & sheetdm + 6 & "+I" & sheetdm + 6 &
                                    "-F" & sheetdm + 6 & "-H" & sheetdm + 6 & "-J" & sheetdm + 6 & ")/(E" & sheetdm + 6 & "+G" & sheetdm + 6 & "+I" & sheetdm + 6 & ")"
                                    hg = wsc.Cells(sheetdm + 6, 13).Value
                                    If hg >= 0.3 Then
                                        wsc.Cells(sheetdm + 6, 13).Interior.ColorIndex = 3
                                    ElseIf hg < 0.3 And hg >= 0.2 Then
                                        wsc.Cells(sheetdm + 6, 13).Interior.ColorIndex = 7
                                    ElseIf hg < 0.2 And hg >= 0.1 Then
                                        wsc.Cells(sheetdm + 6, 13).Interior.ColorIndex = 33
                                    ElseIf hg < 0.1 Then
                                        wsc.Cells(sheetdm + 6, 13).Interior.ColorIndex = 4
                                    End If

                                    ' N gets the library description and O the code.
                                    wsc.Cells(sheetdm + 6, 14).Value = bdgc.InnerText
                                    wsc.Cells(sheetdm + 6, 15).Value = syf
                                    ' Every scratch element with this code, the current one
                                    ' included, is merged into this row. Their b2 quantities are
                                    ' joined with '+', and each is stripped so it is not visited
                                    ' again. Three items with 2, 3.5 and 1 give C = '=2+3.5+1',
                                    ' while the other columns come from the first of them.
                                    ea = appcb.SelectNodes("*[@b10='" & syf & "']")
                                    zre = ""
                                    For Each xmythfz In ea

                                        If zre <> "" Then
                                            mys = xmythfz.Attributes("b2").InnerText
                                            zre = zre & "+" & mys.ToString
                                        Else
                                            mys = xmythfz.Attributes("b2").InnerText
                                            zre = mys.ToString
                                        End If
                                        xmythfz.Attributes.RemoveAll()
                                    Next

                                    ' M does not use C, so reading it above, before C was set,
                                    ' gives the same band.
                                    wsc.Cells(sheetdm + 6, 3).Value = "=" & zre
                                Else '主材分析

                                    ' Same row layout, colour banding and merging as the
                                    ' base-sheet branch, written to ws_zc with its own counter.
                                    wsc = ws_zc
                                    sheetdmm = sheetdmm + 1
                                    wsc.Cells(sheetdmm + 6, 1).Value = sheetdmm
                                    wsc.Cells(sheetdmm + 6, 2).Value = bdgc.Attributes("b1").InnerText
                                    wsc.Cells(sheetdmm + 6, 3).Value = "=0"
                                    wsc.Cells(sheetdmm + 6, 4).Value = bdgc.Attributes("b3").InnerText
                                    wsc.Cells(sheetdmm + 6, 5).Value = bdgc.Attributes("b4").InnerText
                                    wsc.Cells(sheetdmm + 6, 6).Value = bdgc.Attributes("b7").InnerText
                                    wsc.Cells(sheetdmm + 6, 7).Value = bdgc.Attributes("b5").InnerText
                                    wsc.Cells(sheetdmm + 6, 8).Value = bdgc.Attributes("b8").InnerText
                                    wsc.Cells(sheetdmm + 6, 9).Value = bdgc.Attributes("b6").InnerText
                                    wsc.Cells(sheetdmm + 6, 10).Value = bdgc.Attributes("b9").InnerText
                                    wsc.Cells(sheetdmm + 6, 11).Value = "=C" & sheetdmm + 6 & "*(E" & sheetdmm + 6 & "+G" & sheetdmm + 6 & "+I" & sheetdmm + 6 & "-F" & sheetdmm + 6 & "-H" & sheetdmm + 6 & "-J" & sheetdmm + 6 & ")"
                                    wsc.Cells(sheetdmm + 6, 12).Value = "=C" & sheetdmm + 6 & "*(F" & sheetdmm + 6 & "+H" & sheetdmm + 6 & "+J" & sheetdmm + 6 & ")"
                                    wsc.Cells(sheetdmm + 6, 13).Value = "=(E" & sheetdmm + 6 & "+G" & sheetdmm + 6 & "+I" & sheetdmm + 6 &
                                    "-F" & sheetdmm + 6 & "-H" & sheetdmm + 6 & "-J" & sheetdmm + 6 & ")/(E" & sheetdmm + 6 & "+G" & sheetdmm + 6 & "+I" & sheetdmm + 6 & ")"
                                    hg = wsc.Cells(sheetdmm + 6, 13).Value
                                    If hg >= 0.3 Then
                                        wsc.Cells(sheetdmm + 6, 13).Interior.ColorIndex = 3
                                    ElseIf hg < 0.3 And hg >= 0.2 Then
                                        wsc.Cells(sheetdmm + 6, 13).Interior.ColorIndex = 7
                                    ElseIf hg < 0.2 And hg >= 0.1 Then
                                        wsc.Cells(sheetdmm + 6, 13).Interior.ColorIndex = 33
                                    ElseIf hg < 0.1 Then
                                        wsc.Cells(sheetdmm + 6, 13).Interior.ColorIndex = 4
                                    End If

                                    wsc.Cells(sheetdmm + 6, 14).Value = bdgc.InnerText

                                    wsc.Cells(sheetdmm + 6, 15).Value = syf
                                    ea = appcb.SelectNodes("*[@b10='" & syf & "']")
                                    zre = ""
                                    For Each xmythfz In ea

                                        If zre <> "" Then
                                            mys = xmythfz.Attributes("b2").InnerText
                                            zre = zre & "+" & mys.ToString
                                        Else
                                            mys = xmythfz.Attributes("b2").InnerText
                                            zre = mys.ToString
                                        End If
                                        xmythfz.Attributes.RemoveAll()
                                    Next

                                    wsc.Cells(sheetdmm + 6, 3).Value = "=" & zre

                                End If
                            End If ' 主材 单价材料
                            ' The merge query above overwrote ea, so this re-query must run on
                            ' every path to see only elements still carrying b10.
                            ea = appcb.SelectNodes("*[@b10]")

                        Loop
                        ' The scratch file is saved with every cb element stripped of its
                        ' attributes.
                        xmlcb.Save(fc & "apple_cbfx_ls.xml")
                        a = 65
                        Me.cbfxButton.Text = "导EXCEL   " & a & "%"
                        ws.Cells(3, 2).Value = gcys
                        ws.Cells(2, 2).Value = xmysmc

                        ' The totals row comes right after the last data row. With four rows
                        ' (7-10), sheetdm becomes 5, the total goes on row 11, and it sums K7:K10
                        ' and L7:L10. fc and fu hold that formula text here.
                        If sheetdm > 0 Then
                            sheetdm = sheetdm + 1
                            fc = "=SUM(K7:K" & sheetdm + 5 & ")"
                            fu = "=SUM(L7:L" & sheetdm + 5 & ")"

                            ws_jc.Cells(sheetdm + 6, 2).Value = "合计(元):"
                            ws_jc.Cells(sheetdm + 6, 2).Font.Bold = True
                            ws_jc.Cells(sheetdm + 6, 3).Font.Bold = True
                            ws_jc.Cells.Range("A" & sheetdm + 6 & ":N" & sheetdm + 6).Interior.ColorIndex = 6
                            ws_jc.Cells(sheetdm + 6, 11).Value = fc
                            ws_jc.Cells(sheetdm + 6, 12).Value = fu
                            ws_jc.Cells(sheetdm + 6, 11).Font.Bold = True
                            ws_jc.Cells(sheetdm + 6, 12).Font.Bold = True
                            ' Summary row 7 takes the base sheet's cost total (L) into C and its
                            ' profit total (K) into D. Reading .Value copies the computed numbers
                            ' instead of linking the cells.
                            ws.Cells(7, 3).Value = ws_jc.Cells(sheetdm + 6, 12).Value
                            ws.Cells(7, 4).Value = ws_jc.Cells(sheetdm + 6, 11).Value
                        End If
                        If sheetdmm > 0 Then
                            sheetdmm = sheetdmm + 1
                            fc = "=SUM(K7:K" & sheetdmm + 5 & ")"
                            fu = "=SUM(L7:L" & sheetdmm + 5 & ")"

                            ws_zc.Cells(sheetdmm + 6, 2).Value = "合计(元):"
                            ws_zc.Cells(sheetdmm + 6, 2).Font.Bold = True
                            ws_zc.Cells(sheetdmm + 6, 3).Font.Bold = True
                            ws_zc.Cells.Range("A" & sheetdmm + 6 & ":N" & sheetdmm + 6).Interior.ColorIndex = 6
                            ws_zc.Cells(sheetdmm + 6, 11).Value = fc
                            ws_zc.Cells(sheetdmm + 6, 12).Value = fu
                            ws_zc.Cells(sheetdmm + 6, 11).Font.Bold = True
                            ws_zc.Cells(sheetdmm + 6, 12).Font.Bold = True
                            ' Row 8 does the same for the main-material sheet.
                            ws.Cells(8, 3).Value = ws_zc.Cells(sheetdmm + 6, 12).Value
                            ws.Cells(8, 4).Value = ws_zc.Cells(sheetdmm + 6, 11).Value
                        End If

                        ' i tracks the last summary row written. Fee lines start at row 9, and the
                        ' closing summary row follows whichever row is last.
                        i = 8
                        If mbr00.SelectSingleNode("p综合取费") IsNot Nothing Then

                            Dim pgzf As XmlNode = mbr00.SelectSingleNode("p综合取费")
                            Dim pksfmj As String = pgzf.Attributes("fjmj").InnerText
                            ws.Cells(3, 5).Value = pksfmj

                            ' Row labels for fee lines. Row i uses dxzb(i - 9), so at most ten fee
                            ' lines fit in this table.
                            dxzb = New String(9) {"三", "四", "五", "六", "七", "八", "九", "十", "十一", "十二"}

                            ' gfy and dxy are the cost plus profit of summary rows 7 and 8.
                            gfy = "(C7 + D7)"
                            dxy = "(C8 + D8)"

                            te = 0
                            ' Substitution table for each fee's z3 expression: 一 becomes the row-7
                            ' total, 二 the row-8 total, and CR the cell E3 that holds fjmj. After
                            ' each fee, its own label and expanded expression are appended, so
                            ' later fees can refer to earlier ones by label.
                            dxnb = New String(2) {"一", "二", "CR"}
                            ek = New String(2) {gfy, dxy, "E3"}
                            For Each dcj In pgzf
                                i = i + 1
                                ws.Cells(i, 1).Value = dxzb(i - 9)
                                ws.Cells(i, 2).Value = dcj.Attributes("z2").InnerText

                                fl = dcj.Attributes("z4").InnerText
                                ' z4 is an XPath into the quota library, and a missing node
                                ' throws. lrbfb is the share of the fee written as profit in
                                ' column D.
                                bl = appst0.SelectSingleNode(fl).Attributes("lrbfb").InnerText
                                zhdj = dcj.Attributes("z3").InnerText
                                ' Replacements run on the raw text in table order. For example, z3
                                ' '一+二' becomes '(C7 + D7)+(C8 + D8)'.
                                For n = 0 To dxnb.Length - 1
                                    zhdj = Replace(zhdj, dxnb(n), ek(n))
                                Next
                                ' te counts the fees handled. Entry te + 3 maps this fee's label
                                ' dxzb(te), the same label just written in column A, to its
                                ' expanded expression.
                                ReDim Preserve dxnb(te + 3)
                                dxnb(te + 3) = dxzb(te)
                                ReDim Preserve ek(te + 3)
                                ek(te + 3) = zhdj

                                te = te + 1

                                ' C holds the cost share and D the profit share: bl = 0.2 with an
                                ' expression worth 1000 gives C = 800 and D = 200. E shows bl
                                ' itself.
                                ws.Cells(i, 3).Value = "=(" & zhdj & ")*" & (1 - CDbl(bl))
                                ws.Cells(i, 4).Value = "=(" & zhdj & ")*" & bl
                                ws.Cells(i, 5).Value = bl
                            Next

                        End If
                        a = 90
                        Me.cbfxButton.Text = "导EXCEL   " & a & "%"
                        ' The closing row sums C and D over rows 7 to i - 1, and E gives the
                        ' overall profit share D/(C+D).
                        i = i + 1
                        ws.Cells.Range("A" & i & ":B" & i).Merge(True)
                        ws.Cells(i, 1).Value = "报价综合分析:"
                        ws.Cells(i, 1).Font.Bold = True

                        ws.Cells(i, 1).HorizontalAlignment = XlHAlign.xlHAlignCenter
                        ws.Cells(i, 1).VerticalAlignment = XlHAlign.xlHAlignCenter
                        ws.Cells.Range("A" & i & ":E" & i).Interior.ColorIndex = 8
                        ws.Cells(i, 3).Value = "=Sum(C7:C" & i - 1 & ")"
                        ws.Cells(i, 4).Value = "=Sum(D7:D" & i - 1 & ")"
                        ws.Cells(i, 5).Value = "=D" & i & "/(C" & i & "+D" & i & ")"
                        ws.Cells(i, 3).Font.Bold = True
                        ws.Cells(i, 4).Font.Bold = True
                        ws.Cells(i, 5).Font.Bold = True
                        ' A1 gets a title built from the .rap file name. Save writes to the copy
                        ' at fe and is reached only when every step above succeeded.
                        ws.Cells(1, 1).Value = Path.GetFileNameWithoutExtension(f) & "利润分析表"
                        wb.Save()
                    Finally
                        excelApp.Interactive = True
                    End Try
                End Using
            End If
        Catch ex As Exception
            ' On any failure after the template copy, the output file stays on disk with only the
            ' template's contents.
            MsgBox(ex.Message)
        Finally
            ' The caption is reset whether the run finished, failed or was cancelled.
            Me.cbfxButton.Text = "导出EXCEL成本分析表--->"
        End Try

    End Sub

End Class
