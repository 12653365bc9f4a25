Imports System.Reflection

''' <summary>Shows windows and clicks their buttons as a user does, answering the dialogs that open.</summary>
Public Module Ui
    ''' <summary>Shows the window, which runs its Load.</summary>
    Public Function Shown(Of T As Form)(ByVal form As T) As T
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>
    ''' Clicks the button. While its handler runs, a file or folder dialog is answered with the
    ''' path (cancelled when it is Nothing) and every message box is closed; their texts are returned.
    ''' </summary>
    Public Function Click(ByVal button As Button, Optional ByVal answer As String = Nothing) As List(Of String)
        Return Answered(AddressOf button.PerformClick, answer)
    End Function

    ''' <summary>Does what a user does, such as typing into a box, answering as Click does.</summary>
    Public Function Answered(ByVal action As Action, Optional ByVal answer As String = Nothing) As List(Of String)
        Dim messages As New List(Of String)
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub() Reply(messages, answer)
            timer.Start()
            action()
        End Using
        Application.DoEvents()
        Return messages
    End Function

    Private Sub Reply(ByVal messages As List(Of String), ByVal answer As String)
        For Each form In Application.OpenForms.Cast(Of Form)().ToList()
            Dim dialog = TryCast(Field(form, "owner"), CommonDialog)
            If form.GetType().Name = "MessageBoxForm" Then
                messages.Add(CStr(Field(form, "msgbox_text")))
                form.DialogResult = DialogResult.OK
            ElseIf dialog Is Nothing OrElse Not form.Visible Then
                Continue For
            ElseIf answer Is Nothing Then
                form.DialogResult = DialogResult.Cancel
            ElseIf TypeOf dialog Is FolderBrowserDialog Then
                CType(dialog, FolderBrowserDialog).SelectedPath = answer
                form.DialogResult = DialogResult.OK
            Else
                CType(Field(dialog, "fileNameComboBox"), ComboBox).Text = answer
                CType(Field(dialog, "openSaveButton"), Button).PerformClick()
            End If
        Next
    End Sub

    ''' <summary>A private field of the object, declared on its class or a base class.</summary>
    Private Function Field(ByVal target As Object, ByVal name As String) As Object
        Dim type = target.GetType()
        Do Until type Is Nothing
            Dim found = type.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
            If found IsNot Nothing Then Return found.GetValue(target)
            type = type.BaseType
        Loop
        Return Nothing
    End Function
End Module
