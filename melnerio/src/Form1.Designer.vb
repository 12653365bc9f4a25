Partial Class Form1
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbleixing = New System.Windows.Forms.ComboBox()
        Me.qdButton = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dekComboBox = New System.Windows.Forms.ComboBox()
        Me.LibraryFolderButton = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lbcadx = New System.Windows.Forms.Label()
        Me.cbfxButton = New System.Windows.Forms.Button()
        Me.BackupButton = New System.Windows.Forms.Button()
        Me.HelpFileButton = New System.Windows.Forms.Button()
        Me.qddCheckBox = New System.Windows.Forms.CheckBox()
        Me.zcflCheckBox = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.gsmcTextBox = New System.Windows.Forms.TextBox()
        Me.xgButton = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.rjbtTextBox = New System.Windows.Forms.TextBox()
        Me.rjbtxsButton = New System.Windows.Forms.Button()
        Me.exlzkGroupBox = New System.Windows.Forms.GroupBox()
        Me.ekTextBox = New System.Windows.Forms.TextBox()
        Me.bt2Button = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.kmc = New System.Windows.Forms.TextBox()
        Me.cbglzh = New System.Windows.Forms.CheckBox()
        Me.exlzkButton = New System.Windows.Forms.Button()
        Me.kzexlGroupBox = New System.Windows.Forms.GroupBox()
        Me.keTextBox = New System.Windows.Forms.TextBox()
        Me.bt1Button = New System.Windows.Forms.Button()
        Me.OriginalPriceRadioButton = New System.Windows.Forms.RadioButton()
        Me.cblrl = New System.Windows.Forms.RadioButton()
        Me.xslrl = New System.Windows.Forms.RadioButton()
        Me.kzexlButton = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.exlzkGroupBox.SuspendLayout()
        Me.kzexlGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cbleixing)
        Me.GroupBox1.Controls.Add(Me.qdButton)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.dekComboBox)
        Me.GroupBox1.Controls.Add(Me.LibraryFolderButton)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.lbcadx)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(584, 116)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "启动AutoCAD"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "AutoCAD版本:"
        '
        'cbleixing
        '
        Me.cbleixing.Location = New System.Drawing.Point(100, 20)
        Me.cbleixing.Name = "cbleixing"
        Me.cbleixing.Size = New System.Drawing.Size(340, 20)
        Me.cbleixing.TabIndex = 2
        Me.cbleixing.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbleixing.FormattingEnabled = True
        '
        'qdButton
        '
        Me.qdButton.Location = New System.Drawing.Point(450, 18)
        Me.qdButton.Name = "qdButton"
        Me.qdButton.Size = New System.Drawing.Size(120, 26)
        Me.qdButton.TabIndex = 3
        Me.qdButton.Text = "启动"
        Me.qdButton.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 12)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "单价库:"
        '
        'dekComboBox
        '
        Me.dekComboBox.Location = New System.Drawing.Point(100, 52)
        Me.dekComboBox.Name = "dekComboBox"
        Me.dekComboBox.Size = New System.Drawing.Size(340, 20)
        Me.dekComboBox.TabIndex = 5
        Me.dekComboBox.FormattingEnabled = True
        '
        'LibraryFolderButton
        '
        Me.LibraryFolderButton.Location = New System.Drawing.Point(450, 50)
        Me.LibraryFolderButton.Name = "LibraryFolderButton"
        Me.LibraryFolderButton.Size = New System.Drawing.Size(120, 26)
        Me.LibraryFolderButton.TabIndex = 6
        Me.LibraryFolderButton.Text = "打开库文件夹"
        Me.LibraryFolderButton.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(47, 12)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "库名称:"
        '
        'lbcadx
        '
        Me.lbcadx.AutoSize = True
        Me.lbcadx.Location = New System.Drawing.Point(100, 88)
        Me.lbcadx.Name = "lbcadx"
        Me.lbcadx.Size = New System.Drawing.Size(0, 12)
        Me.lbcadx.TabIndex = 8
        Me.lbcadx.Text = ""
        '
        'cbfxButton
        '
        Me.cbfxButton.Location = New System.Drawing.Point(8, 130)
        Me.cbfxButton.Name = "cbfxButton"
        Me.cbfxButton.Size = New System.Drawing.Size(200, 28)
        Me.cbfxButton.TabIndex = 9
        Me.cbfxButton.Text = "导出EXCEL成本分析表--->"
        Me.cbfxButton.UseVisualStyleBackColor = True
        '
        'BackupButton
        '
        Me.BackupButton.Location = New System.Drawing.Point(216, 130)
        Me.BackupButton.Name = "BackupButton"
        Me.BackupButton.Size = New System.Drawing.Size(100, 28)
        Me.BackupButton.TabIndex = 10
        Me.BackupButton.Text = "模板备份"
        Me.BackupButton.UseVisualStyleBackColor = True
        '
        'HelpFileButton
        '
        Me.HelpFileButton.Location = New System.Drawing.Point(324, 130)
        Me.HelpFileButton.Name = "HelpFileButton"
        Me.HelpFileButton.Size = New System.Drawing.Size(80, 28)
        Me.HelpFileButton.TabIndex = 11
        Me.HelpFileButton.Text = "帮助"
        Me.HelpFileButton.UseVisualStyleBackColor = True
        '
        'qddCheckBox
        '
        Me.qddCheckBox.AutoSize = True
        Me.qddCheckBox.Location = New System.Drawing.Point(416, 136)
        Me.qddCheckBox.Name = "qddCheckBox"
        Me.qddCheckBox.Size = New System.Drawing.Size(42, 16)
        Me.qddCheckBox.TabIndex = 12
        Me.qddCheckBox.Text = "qdd"
        Me.qddCheckBox.UseVisualStyleBackColor = True
        '
        'zcflCheckBox
        '
        Me.zcflCheckBox.AutoSize = True
        Me.zcflCheckBox.Location = New System.Drawing.Point(496, 136)
        Me.zcflCheckBox.Name = "zcflCheckBox"
        Me.zcflCheckBox.Size = New System.Drawing.Size(48, 16)
        Me.zcflCheckBox.TabIndex = 13
        Me.zcflCheckBox.Text = "zcfl"
        Me.zcflCheckBox.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.gsmcTextBox)
        Me.GroupBox2.Controls.Add(Me.xgButton)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 166)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(584, 52)
        Me.GroupBox2.TabIndex = 14
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "公司名称"
        '
        'gsmcTextBox
        '
        Me.gsmcTextBox.Location = New System.Drawing.Point(12, 20)
        Me.gsmcTextBox.Name = "gsmcTextBox"
        Me.gsmcTextBox.Size = New System.Drawing.Size(430, 21)
        Me.gsmcTextBox.TabIndex = 15
        Me.gsmcTextBox.Enabled = False
        '
        'xgButton
        '
        Me.xgButton.Location = New System.Drawing.Point(450, 18)
        Me.xgButton.Name = "xgButton"
        Me.xgButton.Size = New System.Drawing.Size(120, 26)
        Me.xgButton.TabIndex = 16
        Me.xgButton.Text = "公司名称修改"
        Me.xgButton.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.rjbtTextBox)
        Me.GroupBox5.Controls.Add(Me.rjbtxsButton)
        Me.GroupBox5.Location = New System.Drawing.Point(8, 224)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(584, 52)
        Me.GroupBox5.TabIndex = 17
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "软件标头"
        '
        'rjbtTextBox
        '
        Me.rjbtTextBox.Location = New System.Drawing.Point(12, 20)
        Me.rjbtTextBox.Name = "rjbtTextBox"
        Me.rjbtTextBox.Size = New System.Drawing.Size(430, 21)
        Me.rjbtTextBox.TabIndex = 18
        Me.rjbtTextBox.Enabled = False
        '
        'rjbtxsButton
        '
        Me.rjbtxsButton.Location = New System.Drawing.Point(450, 18)
        Me.rjbtxsButton.Name = "rjbtxsButton"
        Me.rjbtxsButton.Size = New System.Drawing.Size(120, 26)
        Me.rjbtxsButton.TabIndex = 19
        Me.rjbtxsButton.Text = "软件标头显示"
        Me.rjbtxsButton.UseVisualStyleBackColor = True
        '
        'exlzkGroupBox
        '
        Me.exlzkGroupBox.Controls.Add(Me.ekTextBox)
        Me.exlzkGroupBox.Controls.Add(Me.bt2Button)
        Me.exlzkGroupBox.Controls.Add(Me.Label8)
        Me.exlzkGroupBox.Controls.Add(Me.kmc)
        Me.exlzkGroupBox.Controls.Add(Me.cbglzh)
        Me.exlzkGroupBox.Controls.Add(Me.exlzkButton)
        Me.exlzkGroupBox.Location = New System.Drawing.Point(8, 282)
        Me.exlzkGroupBox.Name = "exlzkGroupBox"
        Me.exlzkGroupBox.Size = New System.Drawing.Size(584, 80)
        Me.exlzkGroupBox.TabIndex = 20
        Me.exlzkGroupBox.TabStop = False
        Me.exlzkGroupBox.Text = "EXCEL单价库表转苹果rpk库"
        '
        'ekTextBox
        '
        Me.ekTextBox.Location = New System.Drawing.Point(12, 20)
        Me.ekTextBox.Name = "ekTextBox"
        Me.ekTextBox.Size = New System.Drawing.Size(430, 21)
        Me.ekTextBox.TabIndex = 21
        '
        'bt2Button
        '
        Me.bt2Button.Location = New System.Drawing.Point(450, 18)
        Me.bt2Button.Name = "bt2Button"
        Me.bt2Button.Size = New System.Drawing.Size(120, 26)
        Me.bt2Button.TabIndex = 22
        Me.bt2Button.Text = "浏览..."
        Me.bt2Button.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 52)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(47, 12)
        Me.Label8.TabIndex = 23
        Me.Label8.Text = "库名称:"
        '
        'kmc
        '
        Me.kmc.Location = New System.Drawing.Point(70, 48)
        Me.kmc.Name = "kmc"
        Me.kmc.Size = New System.Drawing.Size(200, 21)
        Me.kmc.TabIndex = 24
        '
        'cbglzh
        '
        Me.cbglzh.AutoSize = True
        Me.cbglzh.Location = New System.Drawing.Point(290, 50)
        Me.cbglzh.Name = "cbglzh"
        Me.cbglzh.Size = New System.Drawing.Size(96, 16)
        Me.cbglzh.TabIndex = 25
        Me.cbglzh.Text = "成本全部为0"
        Me.cbglzh.UseVisualStyleBackColor = True
        '
        'exlzkButton
        '
        Me.exlzkButton.Location = New System.Drawing.Point(450, 46)
        Me.exlzkButton.Name = "exlzkButton"
        Me.exlzkButton.Size = New System.Drawing.Size(120, 26)
        Me.exlzkButton.TabIndex = 26
        Me.exlzkButton.Text = "转换"
        Me.exlzkButton.UseVisualStyleBackColor = True
        '
        'kzexlGroupBox
        '
        Me.kzexlGroupBox.Controls.Add(Me.keTextBox)
        Me.kzexlGroupBox.Controls.Add(Me.bt1Button)
        Me.kzexlGroupBox.Controls.Add(Me.OriginalPriceRadioButton)
        Me.kzexlGroupBox.Controls.Add(Me.cblrl)
        Me.kzexlGroupBox.Controls.Add(Me.xslrl)
        Me.kzexlGroupBox.Controls.Add(Me.kzexlButton)
        Me.kzexlGroupBox.Location = New System.Drawing.Point(8, 368)
        Me.kzexlGroupBox.Name = "kzexlGroupBox"
        Me.kzexlGroupBox.Size = New System.Drawing.Size(584, 80)
        Me.kzexlGroupBox.TabIndex = 27
        Me.kzexlGroupBox.TabStop = False
        Me.kzexlGroupBox.Text = "红苹果单价库（.rpk）转化为EXCEL单价库表"
        '
        'keTextBox
        '
        Me.keTextBox.Location = New System.Drawing.Point(12, 20)
        Me.keTextBox.Name = "keTextBox"
        Me.keTextBox.Size = New System.Drawing.Size(430, 21)
        Me.keTextBox.TabIndex = 28
        '
        'bt1Button
        '
        Me.bt1Button.Location = New System.Drawing.Point(450, 18)
        Me.bt1Button.Name = "bt1Button"
        Me.bt1Button.Size = New System.Drawing.Size(120, 26)
        Me.bt1Button.TabIndex = 29
        Me.bt1Button.Text = "浏览..."
        Me.bt1Button.UseVisualStyleBackColor = True
        '
        'OriginalPriceRadioButton
        '
        Me.OriginalPriceRadioButton.AutoSize = True
        Me.OriginalPriceRadioButton.Location = New System.Drawing.Point(12, 50)
        Me.OriginalPriceRadioButton.Name = "OriginalPriceRadioButton"
        Me.OriginalPriceRadioButton.Size = New System.Drawing.Size(47, 16)
        Me.OriginalPriceRadioButton.TabIndex = 30
        Me.OriginalPriceRadioButton.Text = "原价"
        Me.OriginalPriceRadioButton.Checked = True
        Me.OriginalPriceRadioButton.UseVisualStyleBackColor = True
        '
        'cblrl
        '
        Me.cblrl.AutoSize = True
        Me.cblrl.Location = New System.Drawing.Point(100, 50)
        Me.cblrl.Name = "cblrl"
        Me.cblrl.Size = New System.Drawing.Size(83, 16)
        Me.cblrl.TabIndex = 31
        Me.cblrl.Text = "成本加利润"
        Me.cblrl.UseVisualStyleBackColor = True
        '
        'xslrl
        '
        Me.xslrl.AutoSize = True
        Me.xslrl.Location = New System.Drawing.Point(220, 50)
        Me.xslrl.Name = "xslrl"
        Me.xslrl.Size = New System.Drawing.Size(83, 16)
        Me.xslrl.TabIndex = 32
        Me.xslrl.Text = "销售利润率"
        Me.xslrl.UseVisualStyleBackColor = True
        '
        'kzexlButton
        '
        Me.kzexlButton.Location = New System.Drawing.Point(450, 46)
        Me.kzexlButton.Name = "kzexlButton"
        Me.kzexlButton.Size = New System.Drawing.Size(120, 26)
        Me.kzexlButton.TabIndex = 33
        Me.kzexlButton.Text = "转换"
        Me.kzexlButton.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(600, 456)
        Me.Controls.Add(Me.kzexlGroupBox)
        Me.Controls.Add(Me.exlzkGroupBox)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.zcflCheckBox)
        Me.Controls.Add(Me.qddCheckBox)
        Me.Controls.Add(Me.HelpFileButton)
        Me.Controls.Add(Me.BackupButton)
        Me.Controls.Add(Me.cbfxButton)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "启动程序"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.exlzkGroupBox.ResumeLayout(False)
        Me.exlzkGroupBox.PerformLayout()
        Me.kzexlGroupBox.ResumeLayout(False)
        Me.kzexlGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cbleixing As System.Windows.Forms.ComboBox
    Friend WithEvents dekComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents lbcadx As System.Windows.Forms.Label
    Friend WithEvents kmc As System.Windows.Forms.TextBox
    Friend WithEvents cbglzh As System.Windows.Forms.CheckBox
    Friend WithEvents cblrl As System.Windows.Forms.RadioButton
    Friend WithEvents xslrl As System.Windows.Forms.RadioButton

    Friend WithEvents BackupButton As System.Windows.Forms.Button
    Friend WithEvents ExtraCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents LibraryFolderButton As System.Windows.Forms.Button
    Friend WithEvents SecondActionButton As System.Windows.Forms.Button
    Friend WithEvents RadioOption3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioOption2 As System.Windows.Forms.RadioButton
    Friend WithEvents OriginalPriceRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ValueTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ThirdActionButton As System.Windows.Forms.Button
    Friend WithEvents KeyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FourthActionButton As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents KeyCodeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FifthActionButton As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioOption5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioOption4 As System.Windows.Forms.RadioButton
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents OptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents SecondOptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents SixthActionButton As System.Windows.Forms.Button
    Friend WithEvents SecondTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SeventhActionButton As System.Windows.Forms.Button
    Friend WithEvents MainGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents zcflCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
