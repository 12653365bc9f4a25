Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ExtraCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents FirstActionButton As System.Windows.Forms.Button
    Friend WithEvents SecondActionButton As System.Windows.Forms.Button
    Friend WithEvents RadioOption3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioOption2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioOption1 As System.Windows.Forms.RadioButton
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
    Friend WithEvents ThirdOptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
