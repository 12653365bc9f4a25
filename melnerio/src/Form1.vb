' Declares the designer-built window: its buttons, text boxes, list, group boxes, labels, check
' box and file and folder dialogs, plus two public fields the constructor fills once the controls
' exist. Dispose releases the designer's component container before the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are declared WithEvents, any handler tied to them with a Handles clause
    ''' follows whichever control object the field currently holds.
    ''' </summary>
    Friend WithEvents qdButton As System.Windows.Forms.Button
    Friend WithEvents qxButton As System.Windows.Forms.Button
    Friend WithEvents lstList As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents htscButton As System.Windows.Forms.Button
    Friend WithEvents cbfxButton As System.Windows.Forms.Button
    Friend WithEvents HelpFileButton As System.Windows.Forms.Button
    Friend WithEvents ysxgButton As System.Windows.Forms.Button
    Friend WithEvents gsmcTextBox As System.Windows.Forms.TextBox
    Friend WithEvents xgButton As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents rjbtxsButton As System.Windows.Forms.Button
    Friend WithEvents rjbtTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents exlzkButton As System.Windows.Forms.Button
    Friend WithEvents kzexlButton As System.Windows.Forms.Button
    Friend WithEvents exlzkGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents kzexlGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents keTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ekTextBox As System.Windows.Forms.TextBox
    Friend WithEvents bt2Button As System.Windows.Forms.Button
    Friend WithEvents bt1Button As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents qddCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label

    ''' <summary>
    ''' Starts as nine entries, each "1".
    ''' </summary>
    Public FileList As String()

    Public strfilepath As String


    Public Sub New()

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        FileList = {"1", "1", "1", "1", "1", "1", "1", "1", "1"}
        ' Takes the parent of the working directory and appends a backslash, e.g. C:\app\bin gives
        ' "C:\app\". At a drive root GetDirectoryName returns Nothing, and VB concatenation then
        ' yields just "\".
        strfilepath = System.IO.Path.GetDirectoryName(IO.Directory.GetCurrentDirectory) + "\"
    End Sub

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False, the call comes from finalization and managed components are
            ' left alone. The container is Nothing when the designer created nothing needing it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Being in Finally, base disposal still runs if disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
