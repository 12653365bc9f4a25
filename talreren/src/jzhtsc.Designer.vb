<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class jzhtsc
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            ' The Excel instance that excelvalue reads through goes with the form, once.
            If disposing AndAlso Not IsDisposed Then
                excelapp.Quit()
                excelapp.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(jzhtsc))
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.htbh = New System.Windows.Forms.TextBox()
        Me.gsmc = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.sx = New System.Windows.Forms.Button()
        Me.bc = New System.Windows.Forms.Button()
        Me.qk1 = New System.Windows.Forms.Button()
        Me.cr1 = New System.Windows.Forms.Button()
        Me.sc1 = New System.Windows.Forms.Button()
        Me.fkjddwg = New System.Windows.Forms.DataGridView()
        Me.m1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.m2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.m3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.m4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.m5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.gqts = New System.Windows.Forms.NumericUpDown()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.dd = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.mm = New System.Windows.Forms.ComboBox()
        Me.yy = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.gzmc = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ysze = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.gcdz = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.khxm = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.htbclj = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.htbc = New System.Windows.Forms.Button()
        Me.yslj = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.xzys = New System.Windows.Forms.Button()
        Me.qd = New System.Windows.Forms.Button()
        Me.qx = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.ym = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.htmbbj = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.fkjddwg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gqts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Crimson
        Me.Label1.Location = New System.Drawing.Point(5, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "合同编号:"
        '
        'htbh
        '
        Me.htbh.Location = New System.Drawing.Point(63, 13)
        Me.htbh.Name = "htbh"
        Me.htbh.Size = New System.Drawing.Size(92, 21)
        Me.htbh.TabIndex = 1
        Me.htbh.Text = "HT0001"
        '
        'gsmc
        '
        Me.gsmc.Location = New System.Drawing.Point(253, 13)
        Me.gsmc.Name = "gsmc"
        Me.gsmc.Size = New System.Drawing.Size(185, 21)
        Me.gsmc.TabIndex = 3
        Me.gsmc.Text = "XXX装饰工程有限公司"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Crimson
        Me.Label2.Location = New System.Drawing.Point(157, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "承包方(公司名):"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.gqts)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.dd)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.mm)
        Me.GroupBox1.Controls.Add(Me.yy)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.gzmc)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.ysze)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.gcdz)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.khxm)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Location = New System.Drawing.Point(2, 103)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(700, 290)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "合同内容修改"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(233, 72)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(17, 12)
        Me.Label6.TabIndex = 229
        Me.Label6.Text = "元"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.sx)
        Me.GroupBox3.Controls.Add(Me.bc)
        Me.GroupBox3.Controls.Add(Me.qk1)
        Me.GroupBox3.Controls.Add(Me.cr1)
        Me.GroupBox3.Controls.Add(Me.sc1)
        Me.GroupBox3.Controls.Add(Me.fkjddwg)
        Me.GroupBox3.Location = New System.Drawing.Point(5, 92)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(693, 195)
        Me.GroupBox3.TabIndex = 228
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "付款方式"
        '
        'sx
        '
        Me.sx.ForeColor = System.Drawing.Color.Black
        Me.sx.Image = CType(resources.GetObject("sx.Image"), System.Drawing.Image)
        Me.sx.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.sx.Location = New System.Drawing.Point(204, 169)
        Me.sx.Name = "sx"
        Me.sx.Size = New System.Drawing.Size(77, 22)
        Me.sx.TabIndex = 289
        Me.sx.Text = "刷新列表"
        Me.sx.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.sx.UseVisualStyleBackColor = True
        '
        'bc
        '
        Me.bc.ForeColor = System.Drawing.Color.Black
        Me.bc.Image = CType(resources.GetObject("bc.Image"), System.Drawing.Image)
        Me.bc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bc.Location = New System.Drawing.Point(575, 169)
        Me.bc.Name = "bc"
        Me.bc.Size = New System.Drawing.Size(113, 22)
        Me.bc.TabIndex = 288
        Me.bc.Text = "保存为默认数据"
        Me.bc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.bc.UseVisualStyleBackColor = True
        '
        'qk1
        '
        Me.qk1.ForeColor = System.Drawing.Color.Black
        Me.qk1.Image = CType(resources.GetObject("qk1.Image"), System.Drawing.Image)
        Me.qk1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.qk1.Location = New System.Drawing.Point(469, 169)
        Me.qk1.Name = "qk1"
        Me.qk1.Size = New System.Drawing.Size(103, 22)
        Me.qk1.TabIndex = 287
        Me.qk1.Text = "清空所有数据"
        Me.qk1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.qk1.UseVisualStyleBackColor = True
        '
        'cr1
        '
        Me.cr1.ForeColor = System.Drawing.Color.Black
        Me.cr1.Image = CType(resources.GetObject("cr1.Image"), System.Drawing.Image)
        Me.cr1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cr1.Location = New System.Drawing.Point(285, 169)
        Me.cr1.Name = "cr1"
        Me.cr1.Size = New System.Drawing.Size(110, 22)
        Me.cr1.TabIndex = 286
        Me.cr1.Text = "行上插入空行"
        Me.cr1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cr1.UseVisualStyleBackColor = True
        '
        'sc1
        '
        Me.sc1.ForeColor = System.Drawing.Color.Black
        Me.sc1.Image = CType(resources.GetObject("sc1.Image"), System.Drawing.Image)
        Me.sc1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.sc1.Location = New System.Drawing.Point(398, 169)
        Me.sc1.Name = "sc1"
        Me.sc1.Size = New System.Drawing.Size(68, 22)
        Me.sc1.TabIndex = 285
        Me.sc1.Text = "删除行"
        Me.sc1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.sc1.UseVisualStyleBackColor = True
        '
        'fkjddwg
        '
        Me.fkjddwg.AllowUserToDeleteRows = False
        Me.fkjddwg.AllowUserToResizeColumns = False
        Me.fkjddwg.AllowUserToResizeRows = False
        Me.fkjddwg.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.fkjddwg.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.fkjddwg.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Sunken
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle9.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.fkjddwg.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.fkjddwg.ColumnHeadersHeight = 20
        Me.fkjddwg.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.m1, Me.m2, Me.m3, Me.m4, Me.m5})
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle12.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.fkjddwg.DefaultCellStyle = DataGridViewCellStyle12
        Me.fkjddwg.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnKeystrokeOrF2
        Me.fkjddwg.EnableHeadersVisualStyles = False
        Me.fkjddwg.GridColor = System.Drawing.SystemColors.ButtonFace
        Me.fkjddwg.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.fkjddwg.Location = New System.Drawing.Point(6, 17)
        Me.fkjddwg.MultiSelect = False
        Me.fkjddwg.Name = "fkjddwg"
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.ActiveCaption
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.fkjddwg.RowHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.fkjddwg.RowHeadersVisible = False
        Me.fkjddwg.RowHeadersWidth = 72
        Me.fkjddwg.RowTemplate.Height = 23
        Me.fkjddwg.Size = New System.Drawing.Size(684, 149)
        Me.fkjddwg.TabIndex = 160
        '
        'm1
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle10.Format = "N0"
        DataGridViewCellStyle10.NullValue = Nothing
        Me.m1.DefaultCellStyle = DataGridViewCellStyle10
        Me.m1.Frozen = True
        Me.m1.HeaderText = "N"
        Me.m1.Name = "m1"
        Me.m1.Width = 20
        '
        'm2
        '
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle11.Format = "N0"
        DataGridViewCellStyle11.NullValue = Nothing
        Me.m2.DefaultCellStyle = DataGridViewCellStyle11
        Me.m2.Frozen = True
        Me.m2.HeaderText = "比例(%)"
        Me.m2.Name = "m2"
        Me.m2.Width = 60
        '
        'm3
        '
        Me.m3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.NullValue = Nothing
        Me.m3.DefaultCellStyle = DataGridViewCellStyle14
        Me.m3.Frozen = True
        Me.m3.HeaderText = "付款节点说明"
        Me.m3.Name = "m3"
        Me.m3.Width = 283
        '
        'm4
        '
        Me.m4.Frozen = True
        Me.m4.HeaderText = "金额(元)"
        Me.m4.Name = "m4"
        Me.m4.Width = 99
        '
        'm5
        '
        Me.m5.HeaderText = "大写金额"
        Me.m5.Name = "m5"
        Me.m5.Width = 220
        '
        'gqts
        '
        Me.gqts.Location = New System.Drawing.Point(346, 68)
        Me.gqts.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.gqts.Name = "gqts"
        Me.gqts.Size = New System.Drawing.Size(61, 21)
        Me.gqts.TabIndex = 227
        Me.gqts.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(686, 72)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(11, 12)
        Me.Label16.TabIndex = 26
        Me.Label16.Text = "}"
        '
        'dd
        '
        Me.dd.FormattingEnabled = True
        Me.dd.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31"})
        Me.dd.Location = New System.Drawing.Point(634, 68)
        Me.dd.Name = "dd"
        Me.dd.Size = New System.Drawing.Size(37, 20)
        Me.dd.TabIndex = 41
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(673, 72)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(17, 12)
        Me.Label22.TabIndex = 40
        Me.Label22.Text = "日"
        '
        'mm
        '
        Me.mm.FormattingEnabled = True
        Me.mm.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12"})
        Me.mm.Location = New System.Drawing.Point(576, 68)
        Me.mm.Name = "mm"
        Me.mm.Size = New System.Drawing.Size(37, 20)
        Me.mm.TabIndex = 39
        '
        'yy
        '
        Me.yy.FormattingEnabled = True
        Me.yy.Items.AddRange(New Object() {"2013", "2014", "2015", "2016", "2017", "2018", "2019", "2020", "2021", "2022", "2023", "2024", "2025", "2026", "2027", "2028", "2029", "2030"})
        Me.yy.Location = New System.Drawing.Point(488, 68)
        Me.yy.Name = "yy"
        Me.yy.Size = New System.Drawing.Size(64, 20)
        Me.yy.TabIndex = 38
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(615, 72)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(17, 12)
        Me.Label21.TabIndex = 37
        Me.Label21.Text = "月"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(557, 72)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(17, 12)
        Me.Label20.TabIndex = 35
        Me.Label20.Text = "年"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(314, 72)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(29, 12)
        Me.Label15.TabIndex = 25
        Me.Label15.Text = "工期"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(410, 72)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(17, 12)
        Me.Label14.TabIndex = 24
        Me.Label14.Text = "天"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(433, 72)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(59, 12)
        Me.Label13.TabIndex = 22
        Me.Label13.Text = "开工日期:"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(253, 72)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(65, 12)
        Me.Label12.TabIndex = 20
        Me.Label12.Text = "施工时间:{"
        '
        'gzmc
        '
        Me.gzmc.Location = New System.Drawing.Point(368, 17)
        Me.gzmc.Name = "gzmc"
        Me.gzmc.Size = New System.Drawing.Size(328, 21)
        Me.gzmc.TabIndex = 19
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(311, 21)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(59, 12)
        Me.Label11.TabIndex = 18
        Me.Label11.Text = "工程名称:"
        '
        'ysze
        '
        Me.ysze.Location = New System.Drawing.Point(124, 68)
        Me.ysze.Name = "ysze"
        Me.ysze.Size = New System.Drawing.Size(105, 21)
        Me.ysze.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Red
        Me.Label5.Location = New System.Drawing.Point(7, 72)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(107, 12)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "预算总额（小写）:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'gcdz
        '
        Me.gcdz.Location = New System.Drawing.Point(63, 42)
        Me.gcdz.Name = "gcdz"
        Me.gcdz.Size = New System.Drawing.Size(633, 21)
        Me.gcdz.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 46)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 12)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "工程地址:"
        '
        'khxm
        '
        Me.khxm.Location = New System.Drawing.Point(63, 17)
        Me.khxm.Name = "khxm"
        Me.khxm.Size = New System.Drawing.Size(244, 21)
        Me.khxm.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 12)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "发包方："
        '
        'htbclj
        '
        Me.htbclj.Location = New System.Drawing.Point(62, 33)
        Me.htbclj.Name = "htbclj"
        Me.htbclj.Size = New System.Drawing.Size(466, 21)
        Me.htbclj.TabIndex = 33
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Location = New System.Drawing.Point(6, 36)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(59, 12)
        Me.Label18.TabIndex = 32
        Me.Label18.Text = "保存地址:"
        '
        'htbc
        '
        Me.htbc.Image = CType(resources.GetObject("htbc.Image"), System.Drawing.Image)
        Me.htbc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.htbc.Location = New System.Drawing.Point(530, 32)
        Me.htbc.Name = "htbc"
        Me.htbc.Size = New System.Drawing.Size(169, 23)
        Me.htbc.TabIndex = 31
        Me.htbc.Text = "选择合同文件保存路径..."
        Me.htbc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.htbc.UseVisualStyleBackColor = True
        '
        'yslj
        '
        Me.yslj.Enabled = False
        Me.yslj.Location = New System.Drawing.Point(61, 5)
        Me.yslj.Name = "yslj"
        Me.yslj.Size = New System.Drawing.Size(467, 21)
        Me.yslj.TabIndex = 30
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Location = New System.Drawing.Point(5, 8)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(59, 12)
        Me.Label17.TabIndex = 29
        Me.Label17.Text = "预算路径:"
        '
        'xzys
        '
        Me.xzys.Image = CType(resources.GetObject("xzys.Image"), System.Drawing.Image)
        Me.xzys.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.xzys.Location = New System.Drawing.Point(529, 4)
        Me.xzys.Name = "xzys"
        Me.xzys.Size = New System.Drawing.Size(169, 23)
        Me.xzys.TabIndex = 28
        Me.xzys.Text = "选择预算文件获取信息..."
        Me.xzys.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.xzys.UseVisualStyleBackColor = True
        '
        'qd
        '
        Me.qd.Location = New System.Drawing.Point(547, 395)
        Me.qd.Name = "qd"
        Me.qd.Size = New System.Drawing.Size(73, 23)
        Me.qd.TabIndex = 5
        Me.qd.Text = "确定"
        Me.qd.UseVisualStyleBackColor = True
        '
        'qx
        '
        Me.qx.Location = New System.Drawing.Point(626, 395)
        Me.qx.Name = "qx"
        Me.qx.Size = New System.Drawing.Size(73, 23)
        Me.qx.TabIndex = 6
        Me.qx.Text = "取消"
        Me.qx.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "预算01"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.ForeColor = System.Drawing.Color.Crimson
        Me.Label19.Location = New System.Drawing.Point(115, 401)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(185, 12)
        Me.Label19.TabIndex = 34
        Me.Label19.Text = "注：预算总额自动计算取整到个位"
        '
        'ym
        '
        Me.ym.Location = New System.Drawing.Point(509, 13)
        Me.ym.Name = "ym"
        Me.ym.Size = New System.Drawing.Size(185, 21)
        Me.ym.TabIndex = 36
        Me.ym.Text = "XXX装饰工程有限公司"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.ForeColor = System.Drawing.Color.Crimson
        Me.Label23.Location = New System.Drawing.Point(442, 17)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(59, 12)
        Me.Label23.TabIndex = 35
        Me.Label23.Text = "页眉内容:"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.htbh)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.ym)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.Label23)
        Me.GroupBox2.Controls.Add(Me.gsmc)
        Me.GroupBox2.Location = New System.Drawing.Point(2, 61)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(700, 38)
        Me.GroupBox2.TabIndex = 37
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "标头定制"
        '
        'htmbbj
        '
        Me.htmbbj.ForeColor = System.Drawing.Color.Red
        Me.htmbbj.Image = CType(resources.GetObject("htmbbj.Image"), System.Drawing.Image)
        Me.htmbbj.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.htmbbj.Location = New System.Drawing.Point(4, 395)
        Me.htmbbj.Name = "htmbbj"
        Me.htmbbj.Size = New System.Drawing.Size(108, 22)
        Me.htmbbj.TabIndex = 289
        Me.htmbbj.Text = "编辑合同模板"
        Me.htmbbj.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.htmbbj.UseVisualStyleBackColor = True
        '
        'jzhtsc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(704, 420)
        Me.Controls.Add(Me.htmbbj)
        Me.Controls.Add(Me.yslj)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.qx)
        Me.Controls.Add(Me.qd)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.xzys)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.htbclj)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.htbc)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "jzhtsc"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "预算系统配套工具-合同生成器 V1.95正式版--官方网站:www.budgettools.example"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.fkjddwg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gqts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents htbh As System.Windows.Forms.TextBox
    Friend WithEvents gsmc As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents gcdz As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents khxm As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ysze As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents gzmc As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents xzys As System.Windows.Forms.Button
    Friend WithEvents qd As System.Windows.Forms.Button
    Friend WithEvents qx As System.Windows.Forms.Button
    Friend WithEvents yslj As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents htbclj As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents htbc As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents dd As System.Windows.Forms.ComboBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents mm As System.Windows.Forms.ComboBox
    Friend WithEvents yy As System.Windows.Forms.ComboBox
    Friend WithEvents ym As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents gqts As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents fkjddwg As System.Windows.Forms.DataGridView
    Friend WithEvents qk1 As System.Windows.Forms.Button
    Friend WithEvents cr1 As System.Windows.Forms.Button
    Friend WithEvents sc1 As System.Windows.Forms.Button
    Friend WithEvents bc As System.Windows.Forms.Button
    Friend WithEvents m1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents m2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents m3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents m4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents m5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents htmbbj As System.Windows.Forms.Button
    Friend WithEvents sx As System.Windows.Forms.Button
End Class
