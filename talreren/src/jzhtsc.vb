' Builds a contract Word document from a budget workbook and a payment schedule held in the grid
' fkjddwg, whose columns m1 to m5 hold sequence number, percentage, description, amount and amount
' in Chinese capital numerals. On load the grid is filled from apple-fkfs.ini in the startup
' folder. Choosing a workbook (xzys_Click) reads the company name, address, project name and total
' through excelvalue. Setting the total re-splits it across the grid rows. qd_Click then replaces
' marker strings in the template 合同模板.doc with the form's values and saves the result to the path
' in htbclj, while bc_Click writes the schedule back to disk.
Imports NetOffice.ExcelApi
Imports NetOffice.WordApi
Imports NetOffice.WordApi.Enums
Public Class jzhtsc
    ''' <summary>
    ''' This one Excel instance is used only by excelvalue.
    ''' </summary>
    Dim excelapp As New NetOffice.ExcelApi.Application
    ''' <summary>
    ''' Turns a non-negative integer string into Chinese capital numerals by walking the digits left
    ''' to right; p = Leng - L + 1 is each digit's place counted from the right. Example: "10005"
    ''' gives 壹万, two zeros dropped, 零 kept before the 5, then 伍, so the result is 壹万零伍.
    ''' </summary>
    Private Function CChinese(ByVal StrEng As String) As String
        Dim L As Integer
        Dim Leng As Integer
        Dim StrHan As String
        Dim Str As String
        Dim NumHan As String = "零壹贰叁肆伍陆柒捌玖"
        Dim DanWei As String = " 拾佰仟 拾佰仟 拾佰仟 拾佰仟"
        Dim Ten_thousand As String = " 万亿兆"
        ' Decimals and negatives are rejected as well as non-numbers, and an empty result is
        ' returned. Blank input returns empty without the message box.
        If Not IsNumeric(StrEng) Or StrEng Like "*.*" Or StrEng Like "*-*" Then
            If Trim(StrEng) <> "" Then MsgBox("无效的数字")
            Return ""
        End If
        ' The round trip through Decimal normalises the text before its length is taken, for
        ' example dropping leading zeros, so that Leng matches the digits actually converted.
        StrEng = CDec(StrEng)
        Leng = Len(StrEng)
        Str = ""
        For L = 1 To Leng  '转换数字到汉字
            StrHan = Mid(NumHan, Val(Mid(StrEng, L, 1)) + 1, 1)
            ' A zero is dropped when the next digit is also zero or when it ends a four-digit
            ' group, so a run of zeros collapses to one 零. A lone "0" falls to the Else branch and
            ' stays 零.
            If StrHan = "零" And Leng <> 1 Then '零处理
                If Mid(StrEng, L + 1, 1) = "0" Or (Leng - L + 1) Mod 4 = 1 Then
                    StrHan = ""
                End If
            Else
                ' Non-zero digits take the unit at place p in DanWei (拾, 佰, 仟 repeating). The
                ' blank at places 1, 5, 9 and 13 trims away to nothing.
                StrHan = StrHan & Trim(Mid(DanWei, Leng - L + 1, 1))
            End If
            ' At each group boundary (p = 1, 5, 9, 13) the marker at p \ 4 + 1 in Ten_thousand is
            ' appended: blank, 万, 亿 or 兆.
            If (Leng - L + 1) Mod 4 = 1 Then '万和亿、兆的处理
                StrHan = StrHan & Mid(Ten_thousand, (Leng - L + 1) \ 4 + 1, 1)
                If L > 3 Then
                    ' If the four digits ending here are all zero, the group marker just added is
                    ' removed. For "100000000", at L = 5 digits 2 to 5 are "0000", so no 万 appears
                    ' and the result is 壹亿.
                    If Mid(StrEng, L - 3, 4) = "0000" Then '全为零
                        StrHan = Microsoft.VisualBasic.Left(StrHan, Len(StrHan) - 1)
                    End If
                End If
            End If
            ' Trim removes the blank marker added at place 1, so results never end in a space.
            Str = Str & Trim(StrHan)
        Next L
        Return Str
    End Function
    ''' <summary>
    ''' Reads one cell (row h, column l of sheet apsheet) from a workbook on disk through the shared
    ''' excelapp. The result is returned as an untyped value. Callers compare it with "0" to detect
    ''' an empty cell.
    ''' </summary>
    Public Function excelvalue(ByVal path, ByVal filename, ByVal apsheet, ByVal h, ByVal l)
        Dim value
        ' A missing file yields this message text instead of a cell value, so callers receive it
        ' as if it were the cell's content.
        If Dir(path & filename) = "" Then
            value = "无法找到指定的Excel文件"
            Return value
        End If
        Dim chye = "'" & path & "[" & filename & "]" & apsheet & "'" & "!" & "R" & h & "C" & l
        value = excelapp.ExecuteExcel4Macro(chye)
        Return value
    End Function

    ''' <summary>
    ''' Loads the header fields and the total from the chosen workbook. Any exception is swallowed,
    ''' so the fields can be left partly filled.
    ''' </summary>
    Private Sub xzys_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xzys.Click
        Dim filename As String = "", paths As String, filenames As String
        Dim gszh As String, gcmc As String
        Dim ysms As String = ""

        Try
            OpenFileDialog1.Filter = "Excel97-03 documents(*.xls)|*.xls|Excel documents07+(*.xlsx)|*.xlsx"
            Dim rs As DialogResult = OpenFileDialog1.ShowDialog
            If rs = DialogResult.OK Then
                paths = OpenFileDialog1.FileName '通过该属性获得所选文件的详细路径

                paths = System.IO.Path.GetDirectoryName(paths)
                filenames = System.IO.Path.GetFileName(OpenFileDialog1.FileName)

                If Microsoft.VisualBasic.Right(paths, 1) <> "\" Then
                    paths = paths & "\"
                End If

                Dim gsmcs As String
                ' Row 21, column 1 is read on five alternative cover sheets.
                Dim gsfm1 As String = excelvalue(paths, filenames, "封面A", "21", "1")
                Dim gsfm2 As String = excelvalue(paths, filenames, "封面B", "21", "1")
                Dim gsfm3 As String = excelvalue(paths, filenames, "封面C", "21", "1")
                Dim gsfm4 As String = excelvalue(paths, filenames, "封面D", "21", "1")
                Dim gsfm5 As String = excelvalue(paths, filenames, "封面E", "21", "1")
                ' The first non-numeric cover value wins, so an empty cell returning 0 is skipped.
                ' If the first four are all numeric, the fifth is used whatever it holds.
                If Not IsNumeric(gsfm1) Then
                    gsmcs = gsfm1
                ElseIf Not IsNumeric(gsfm2) Then
                    gsmcs = gsfm2
                ElseIf Not IsNumeric(gsfm3) Then
                    gsmcs = gsfm3
                ElseIf Not IsNumeric(gsfm4) Then
                    gsmcs = gsfm4
                Else
                    gsmcs = gsfm5
                End If
                gsmc.Text = Replace(gsmcs, "编制单位:", "")
                yslj.Enabled = True
                yslj.Text = OpenFileDialog1.FileName
                khxm.Text = ""
                gcdz.Text = excelvalue(paths, filenames, "汇总表", "2", "2")
                gcmc = excelvalue(paths, filenames, "汇总表", "3", "2")
                ' The project name falls back to the fixed placeholder when the cell is empty
                ' ("0") or lacks 预算书. Otherwise that word is stripped.
                If StrComp(gcmc, "0") <> 0 Then
                    If InStr(gcmc, "预算书") <> 0 Then
                        gzmc.Text = Replace(gcmc, "预算书", "")
                    Else
                        gzmc.Text = "XXXX装修工程"
                    End If
                Else
                    gzmc.Text = "XXXX装修工程"
                End If

                gszh = excelvalue(paths, filenames, "汇总表", "9", "2")

                Dim i1 As Object = 9
                ' Scans column B of 汇总表 downward from row 9 for the label 工程总计： and takes column C
                ' of that row. The scan stops at the first empty cell. If the label is never
                ' found, ysms stays "" and the total becomes 0.
                Do While (StrComp(gszh, "0") <> 0)

                    If gszh = "工程总计：" Then

                        ysms = excelvalue(paths, filenames, "汇总表", i1, "3")
                        Exit Do
                    End If
                    i1 = i1 + 1
                    gszh = excelvalue(paths, filenames, "汇总表", i1, "2")
                Loop

                ' Fix drops any fraction (12345.67 becomes 12345). Assigning ysze.Text raises
                ' ysze_TextChanged, which recomputes every row amount.
                ysze.Text = Fix(Val(ysms))
                ' The default output path is the workbook's folder plus the project name and
                ' 合同.doc. htbc_Click can replace it.
                htbclj.Text = paths & gzmc.Text & "合同.doc"


            End If

        Catch

        End Try
    End Sub

    Private Sub qx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles qx.Click
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' All steps share one Try, so a failure such as a missing applestart.xml skips everything
    ''' after it, including the dates and the grid.
    ''' </summary>
    Private Sub jzhtsc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Dim path As String, ysms, sYear, sMonth, sDay As String
            path = System.Windows.Forms.Application.StartupPath
            If Microsoft.VisualBasic.Right(path, 1) <> "\" Then
                path = path & "\"
            End If

            Dim xmlstart2 As Xml.XmlDocument
            xmlstart2 = New Xml.XmlDocument '创度XML文档

            xmlstart2.Load(path & "applestart.xml") '加载XML文件

            Try
                Icon = New System.Drawing.Icon(path & "apple.ico")

            Catch

            End Try

            ' The title prefix comes from the text of node applestart/zjmxx.
            Me.Text = xmlstart2.SelectSingleNode("applestart/zjmxx").InnerText & "-合同生成工具"

            sYear = Today.Year
            yy.Text = sYear

            sMonth = Today.Month
            mm.Text = sMonth
            sDay = Today.Day
            dd.Text = sDay

            If Not System.IO.File.Exists(path & "appleys.ini") Then
                System.IO.File.Create(path & "appleys.ini").Close()
            End If


            ysms = My.Computer.FileSystem.ReadAllText(path & "appleys.ini", System.Text.Encoding.Default)


            ' Only the month is padded. With month 3 and day 7, htbh gets the last two year digits
            ' followed by "037". mm.Text was set before padding and shows "3".
            If Len(sMonth) < 2 Then
                sMonth = "0" & sMonth
            End If

            htbh.Text = "HT" & Microsoft.VisualBasic.Right(sYear, 2) & sMonth & sDay

            ' bc_Click writes this file as big-endian UTF-16. This StreamReader constructor
            ' detects a byte-order mark, so that encoding overrides Encoding.Default.
            Using sr As New IO.StreamReader(path & "apple-fkfs.ini", System.Text.Encoding.Default)
                '一次读一行
                Dim bb As String = sr.ReadLine()
                Dim sd As Integer = 1
                Dim nd As String()
                Dim e1 As Integer
                ' Reading ends at the first blank line or at end of file. StrComp treats the
                ' Nothing from ReadLine as "".
                Do While StrComp(bb, "") <> 0 '循环标志

                    e1 = fkjddwg.Rows.Add
                    ' Each line is percentage#description. A line without "#" throws at nd(1), and
                    ' the outer Catch leaves the remaining lines unloaded.
                    nd = Split(bb, "#")

                    fkjddwg.Item("m1", e1).Value = sd
                    fkjddwg.Item("m2", e1).Value = nd(0)
                    fkjddwg.Item("m3", e1).Value = nd(1)
                    bb = sr.ReadLine()
                    sd = sd + 1
                Loop
                fkjddwg.ClearSelection()
            End Using

            ym.Text = gsmc.Text

        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Persists the schedule and htbh.Text into the startup folder in big-endian UTF-16.
    ''' </summary>
    Private Sub bc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bc.Click
        Dim path As String = System.Windows.Forms.Application.StartupPath
        If Microsoft.VisualBasic.Right(path, 1) <> "\" Then
            path = path & "\"
        End If


        Try
            Dim i = 0
            Dim fkbl As String
            Dim a As Decimal = 0

            ' False overwrites the file, so only rows up to the first one with an empty percentage
            ' survive.
            Using cf As New IO.StreamWriter(path & "apple-fkfs.ini", False, System.Text.Encoding.BigEndianUnicode)
                fkbl = fkjddwg.Item("m2", i).Value

                Do While StrComp(fkbl, "") <> 0
                    cf.WriteLine(fkbl & "#" & fkjddwg.Item("m3", i).Value)
                    a = a + Val(fkbl)
                    i = i + 1
                    fkbl = fkjddwg.Item("m2", i).Value
                Loop
                ' The sum check only warns. The file has already been written in full.
                If a <> 100 Then
                    MsgBox("付款比例总和不为100%，请确认数据的正确性!")
                End If
                cf.Close()
            End Using

            Using cf1 As New IO.StreamWriter(path & "apple-htbh.ini", False, System.Text.Encoding.BigEndianUnicode)
                cf1.WriteLine(htbh.Text)
                cf1.Close()
            End Using
            fkjddwg.ClearSelection()


        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Redistributes the total over the grid whenever it changes. Val means non-numeric text counts
    ''' as 0.
    ''' </summary>
    Private Sub ysze_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ysze.TextChanged
        Try
            ' With a zero total, each row up to the first empty percentage gets amount "0" and 零
            ' as its Chinese form.
            If Val(ysze.Text) = 0 Then
                Dim i3 As Integer = 0, fkbl As String
                fkbl = fkjddwg.Item("m2", i3).Value
                Do While StrComp(fkbl, "") <> 0
                    fkjddwg.Item("m4", i3).Value = "0"
                    fkjddwg.Item("m5", i3).Value = CChinese(fkjddwg.Item("m4", i3).Value.ToString)
                    i3 = i3 + 1
                    fkbl = fkjddwg.Item("m2", i3).Value
                Loop
            Else
                Dim a As Decimal = 0, b As Integer = 0, c As Integer = 0, fkbl As String
                Dim i2 As Integer
                ' Every row except the grid's last is processed and renumbered from 1.
                For i2 = 0 To fkjddwg.Rows.Count - 2
                    fkbl = fkjddwg.Item("m2", i2).Value
                    a = a + Val(fkbl)
                    fkjddwg.Item("m1", i2).Value = i2 + 1
                    If i2 = fkjddwg.Rows.Count - 2 Then
                        ' The final processed row receives the total minus the amounts already
                        ' assigned, so the amounts add up exactly. Total 1001 at 30/30/40 gives
                        ' Fix(300.3) = 300, then 300, then 1001 - 600 = 401.
                        fkjddwg.Item("m4", i2).Value = Val(ysze.Text) - b
                        fkjddwg.Item("m5", i2).Value = CChinese(fkjddwg.Item("m4", i2).Value.ToString)
                    Else
                        fkjddwg.Item("m4", i2).Value = Fix(Val(ysze.Text) * Val(fkjddwg.Item("m2", i2).Value) * 0.01)
                        fkjddwg.Item("m5", i2).Value = CChinese(fkjddwg.Item("m4", i2).Value.ToString)
                    End If

                    ' c and b are Integer, so amounts beyond Integer range throw here and the
                    ' empty Catch stops the update silently.
                    c = fkjddwg.Item("m4", i2).Value
                    b = b + Val(c)
                Next i2
                If a <> 100 Then
                    MsgBox("付款比例总和不为100%，请确认数据的正确性!")
                End If
            End If
            fkjddwg.ClearSelection()
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Only lets the user choose the output path; nothing is saved here.
    ''' </summary>
    Private Sub htbc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles htbc.Click

        SaveFileDialog1.Filter = "Word documents(*.doc)|*.doc"
        Try


            Dim rs As DialogResult = SaveFileDialog1.ShowDialog
            If rs = DialogResult.OK Then
                htbclj.Text = SaveFileDialog1.FileName '通过该属性获得所选文件的详细路径
            End If
        Catch

        End Try
    End Sub
    ''' <summary>
    ''' Returns True whenever the file cannot be opened for reading, including when it is missing or
    ''' access is denied. qd_Click checks existence first.
    ''' </summary>
    Private Function isopen(ByVal path_string As String) As Boolean
        Try
            ' This constructor shares the file for reading only, so opening fails while another
            ' process holds it for writing, for example Word editing the template.
            Dim fs As New System.IO.FileStream(path_string, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            fs.Dispose()
            Return False

        Catch ex As Exception
            Return True
        End Try
    End Function
    ''' <summary>
    ''' Fills the template's markers in a fixed order and saves the result under htbclj.Text. Word
    ''' is not closed here, so the saved document stays open in the visible window.
    ''' </summary>
    Private Sub qd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles qd.Click

        Dim proarr As String
        Dim isp As Boolean
        Dim path As String = System.Windows.Forms.Application.StartupPath
        If Microsoft.VisualBasic.Right(path, 1) <> "\" Then
            path = path & "\"
        End If

        Try
            ' AndAlso keeps isopen from running on a missing file. A missing template therefore
            ' reaches the existence check below with isp False.
            isp = System.IO.File.Exists(path & "合同模板.doc") AndAlso isopen(path & "合同模板.doc")
            If isp = False Then

                If System.IO.File.Exists(path & "合同模板.doc") = False Then
                    MsgBox("合同模板不存在，导致程序无法正确运行！", MsgBoxStyle.OkOnly, "警告")
                    Exit Sub
                End If
                Dim wordapp As New NetOffice.WordApi.Application  '定义应用变量
                If wordapp = Nothing Then
                    MsgBox("没有EXCEL被安装，请安装EXCEL程序！", MsgBoxStyle.OkOnly, "警告")
                    Exit Sub
                End If
                wordapp.Visible = True


                Dim WordDoc As Document = wordapp.Documents.Open(path & "合同模板.doc")
                wordapp.ActiveWindow.WindowState = NetOffice.WordApi.Enums.WdWindowState.wdWindowStateMaximize


                ' These find settings persist on Selection.Find for every Execute below.
                With wordapp.Selection.Find
                    .ClearFormatting()
                    .MatchWholeWord = True
                    .MatchCase = False
                End With

                ' Each Execute selects the next match of a marker, wrapping past the end, and the
                ' following assignment replaces the selection. The result is not checked: when a
                ' marker is absent, the selection stays where it was and the assignment overwrites
                ' whatever it covers.
                wordapp.Selection.Find.Wrap = NetOffice.WordApi.Enums.WdFindWrap.wdFindContinue
                wordapp.Selection.Find.Execute("!#$%@@@#$!@##$$$$$")
                wordapp.Selection.Text = gsmc.Text
                wordapp.Selection.Find.Wrap = NetOffice.WordApi.Enums.WdFindWrap.wdFindContinue
                wordapp.Selection.Find.Execute("####$%$$#!#@@!!!%$!@#$$")
                wordapp.Selection.Text = gzmc.Text
                wordapp.Selection.Find.Wrap = NetOffice.WordApi.Enums.WdFindWrap.wdFindContinue
                wordapp.Selection.Find.Execute("%%%$$$#@!@%%")
                wordapp.Selection.Text = khxm.Text
                wordapp.Selection.Find.Wrap = NetOffice.WordApi.Enums.WdFindWrap.wdFindContinue
                wordapp.Selection.Find.Execute("#$!@#$!@@@@%%%")
                wordapp.Selection.Text = gcdz.Text
                wordapp.Selection.Find.Wrap = NetOffice.WordApi.Enums.WdFindWrap.wdFindContinue
                wordapp.Selection.Find.Execute("@#$%!!@#$%%!!$@#$%!@#")
                ' A total of "10005" becomes 壹万零伍圆整(￥10005).
                wordapp.Selection.Text = CChinese(ysze.Text) & "圆整(￥" & ysze.Text & ")"
                wordapp.Selection.Find.Wrap = NetOffice.WordApi.Enums.WdFindWrap.wdFindContinue
                wordapp.Selection.Find.Execute("%$$$##!")
                Dim i3 As Integer = 0, fkbl As String
                proarr = ""
                fkbl = fkjddwg.Item("m2", i3).Value '百分比
                Do While StrComp(fkbl, "") <> 0
                    ' Concatenates every row up to the first empty percentage as description,
                    ' amount, 元（, Chinese amount, 圆整）；. Rows inserted blank by cr1_Click end the
                    ' list early.
                    proarr = proarr & fkjddwg.Item("m3", i3).Value & fkjddwg.Item("m4", i3).Value & "元（" & fkjddwg.Item("m5", i3).Value & "圆整）；"

                    i3 = i3 + 1

                    fkbl = fkjddwg.Item("m2", i3).Value
                Loop
                wordapp.Selection.Text = proarr

                wordapp.Selection.Find.Wrap = NetOffice.WordApi.Enums.WdFindWrap.wdFindContinue
                wordapp.Selection.Find.Execute("!!!@!!#")
                wordapp.Selection.Text = htbh.Text

                wordapp.Selection.Find.Wrap = NetOffice.WordApi.Enums.WdFindWrap.wdFindContinue
                wordapp.Selection.Find.Execute("#$%!")
                ' gqts holds the number of days added to the start date below.
                wordapp.Selection.Text = gqts.Value.ToString
                wordapp.Selection.Find.Wrap = NetOffice.WordApi.Enums.WdFindWrap.wdFindContinue
                wordapp.Selection.Find.Execute("!$$+")
                wordapp.Selection.Text = yy.Text
                wordapp.Selection.Find.Wrap = NetOffice.WordApi.Enums.WdFindWrap.wdFindContinue
                wordapp.Selection.Find.Execute("!%$")
                wordapp.Selection.Text = mm.Text
                wordapp.Selection.Find.Wrap = NetOffice.WordApi.Enums.WdFindWrap.wdFindContinue
                wordapp.Selection.Find.Execute("$$%")
                wordapp.Selection.Text = dd.Text
                Dim startDate As System.DateTime
                Dim endDate As System.DateTime
                Dim sDate As String = yy.Text & "/" & mm.Text & "/" & dd.Text
                ' The date is parsed with the current culture. An impossible day, such as 31 in
                ' month 2, throws here and leaves the document filled up to this point and
                ' unsaved, with a message.
                startDate = sDate
                '返回一个日期，该日期是在给定的 startDate 上添加指定的日期(gqts.Value)间隔偏移量后得到的
                endDate = startDate.AddDays(Val(gqts.Value))


                wordapp.Selection.Find.Wrap = NetOffice.WordApi.Enums.WdFindWrap.wdFindContinue
                wordapp.Selection.Find.Execute("!@+$")
                ' The end date parts are written unpadded.
                wordapp.Selection.Text = endDate.Year.ToString
                wordapp.Selection.Find.Wrap = NetOffice.WordApi.Enums.WdFindWrap.wdFindContinue
                wordapp.Selection.Find.Execute("@+-")
                wordapp.Selection.Text = endDate.Month.ToString
                wordapp.Selection.Find.Wrap = NetOffice.WordApi.Enums.WdFindWrap.wdFindContinue
                wordapp.Selection.Find.Execute("%%/")
                wordapp.Selection.Text = endDate.Day.ToString
                wordapp.Selection.Find.Wrap = NetOffice.WordApi.Enums.WdFindWrap.wdFindContinue

                ' The company text in the header is replaced by ym.Text. The view is then switched
                ' back to the main document before saving.
                wordapp.ActiveWindow.ActivePane.View.SeekView =
                       NetOffice.WordApi.Enums.WdSeekView.wdSeekCurrentPageHeader
                wordapp.Selection.Find.Execute("XXXXX装饰设计有限公司")
                wordapp.Selection.Text = ym.Text
                wordapp.ActiveWindow.ActivePane.View.SeekView =
                       NetOffice.WordApi.Enums.WdSeekView.wdSeekMainDocument

                WordDoc.SaveAs(htbclj.Text)

            Else

                MsgBox("合同模板文件被打开，程序无法写入内容，请关闭文件后再点确定生成合同！")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MsgBox(System.Windows.Forms.Application.StartupPath)
    End Sub

    ''' <summary>
    ''' Keeps the header company name in step with gsmc. Any later edit to gsmc overwrites a manual
    ''' change to ym.
    ''' </summary>
    Private Sub gsmc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gsmc.TextChanged
        ym.Text = gsmc.Text
    End Sub

    ''' <summary>
    ''' The grid's last row is never removed. If there is no current row the exception is swallowed.
    ''' Amounts are not recomputed until sx_Click or a total change.
    ''' </summary>
    Private Sub sc1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sc1.Click
        Try
            If fkjddwg.CurrentRow.Index <> fkjddwg.Rows.Count - 1 Then
                '删除所在行
                fkjddwg.Rows.Remove(fkjddwg.CurrentRow)
            End If
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Inserts an empty row above the current one. Its empty percentage ends the loops in bc_Click,
    ''' qd_Click and the zero-total branch at that row.
    ''' </summary>
    Private Sub cr1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cr1.Click
        Try
            fkjddwg.Rows.Insert(fkjddwg.CurrentRow.Index, New DataGridViewRow())
        Catch

        End Try
    End Sub

    Private Sub qk1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles qk1.Click
        fkjddwg.Rows.Clear()
    End Sub

    ''' <summary>
    ''' Opens the template with the shell's default handler for .doc files. Failures are ignored.
    ''' </summary>
    Private Sub htmbbj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles htmbbj.Click
        Try
            Dim path = System.Windows.Forms.Application.StartupPath
            If Microsoft.VisualBasic.Right(path, 1) <> "\" Then
                path = path & "\"
            End If
            System.Diagnostics.Process.Start(path & "合同模板.doc")
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Reruns the same split as the non-zero branch of ysze_TextChanged, for use after rows or
    ''' percentages are edited.
    ''' </summary>
    Private Sub sx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sx.Click
        Try

            Dim a As Decimal = 0, b As Integer = 0, c As Integer = 0, fkbl As String
            Dim i2 As Integer
            For i2 = 0 To fkjddwg.Rows.Count - 2
                fkbl = fkjddwg.Item("m2", i2).Value
                a = a + Val(fkbl)
                fkjddwg.Item("m1", i2).Value = i2 + 1
                If i2 = fkjddwg.Rows.Count - 2 Then
                    fkjddwg.Item("m4", i2).Value = Val(ysze.Text) - b
                    fkjddwg.Item("m5", i2).Value = CChinese(fkjddwg.Item("m4", i2).Value.ToString)
                Else
                    fkjddwg.Item("m4", i2).Value = Fix(Val(ysze.Text) * Val(fkjddwg.Item("m2", i2).Value) * 0.01)
                    fkjddwg.Item("m5", i2).Value = CChinese(fkjddwg.Item("m4", i2).Value.ToString)
                End If

                c = fkjddwg.Item("m4", i2).Value
                b = b + Val(c)
            Next i2
            If a <> 100 Then
                MsgBox("付款比例总和不为100%，请确认数据的正确性!")
            End If


            fkjddwg.ClearSelection()


        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Shows the Chinese numeral form of the current total. Decimal input brings up CChinese's
    ''' invalid-number message instead.
    ''' </summary>
    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MsgBox(CChinese(ysze.Text))
    End Sub
End Class
