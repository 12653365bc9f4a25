' Stand-in for NetOffice's Word API. Word is a host program that can't run here; this plain stand-in
' treats a document as UTF-8 text, finds and replaces in it through the selection, and writes it
' out. Only the members that the contract generator calls are here.
Imports System.IO
Imports System.Text
Imports NetOffice.WordApi.Enums

Namespace NetOffice.WordApi

    Public Class Application
        Public Property Visible As Boolean
        Public ReadOnly Property Documents As New Documents(Me)
        Public ReadOnly Property ActiveWindow As New Window
        Public Property Selection As Selection

        Public Shared Operator =(ByVal a As Application, ByVal b As Application) As Boolean
            Return a Is b
        End Operator

        Public Shared Operator <>(ByVal a As Application, ByVal b As Application) As Boolean
            Return a IsNot b
        End Operator
    End Class

    Public Class Documents
        Private ReadOnly app As Application

        Friend Sub New(ByVal app As Application)
            Me.app = app
        End Sub

        ''' <summary>Reads the document and puts the selection at its start.</summary>
        Public Function Open(ByVal FileName As String) As Document
            Dim document As New Document With {.Text = File.ReadAllText(FileName, Encoding.UTF8)}
            app.Selection = New Selection(document)
            Return document
        End Function
    End Class

    Public Class Document
        Friend Text As String

        Public Sub SaveAs(ByVal FileName As Object)
            File.WriteAllText(CStr(FileName), Text, Encoding.UTF8)
        End Sub
    End Class

    Public Class Window
        Public Property WindowState As WdWindowState
        Public ReadOnly Property ActivePane As New Pane
    End Class

    Public Class Pane
        Public ReadOnly Property View As New View
    End Class

    Public Class View
        Public Property SeekView As WdSeekView
    End Class

    Public Class Selection
        Friend ReadOnly Document As Document
        Friend Start, Length As Integer

        Friend Sub New(ByVal document As Document)
            Me.Document = document
            Find = New Find(Me)
        End Sub

        Public ReadOnly Property Find As Find

        ''' <summary>Setting the text replaces what is selected; the selection then covers the new text.</summary>
        Public Property Text As String
            Get
                Return Document.Text.Substring(Start, Length)
            End Get
            Set(ByVal value As String)
                Document.Text = Document.Text.Remove(Start, Length).Insert(Start, value)
                Length = value.Length
            End Set
        End Property
    End Class

    Public Class Find
        Private ReadOnly selection As Selection

        Friend Sub New(ByVal selection As Selection)
            Me.selection = selection
        End Sub

        Public Property MatchWholeWord As Boolean
        Public Property MatchCase As Boolean
        Public Property Wrap As WdFindWrap

        Public Sub ClearFormatting()
        End Sub

        ''' <summary>
        ''' Selects the next match after the selection, going round to the start with
        ''' wdFindContinue. Nothing found leaves the selection as it was.
        ''' </summary>
        Public Function Execute(ByVal FindText As Object) As Boolean
            Dim text = selection.Document.Text
            Dim found = text.IndexOf(CStr(FindText), selection.Start + selection.Length, StringComparison.Ordinal)
            If found < 0 AndAlso Wrap = WdFindWrap.wdFindContinue Then found = text.IndexOf(CStr(FindText), StringComparison.Ordinal)
            If found < 0 Then Return False
            selection.Start = found
            selection.Length = CStr(FindText).Length
            Return True
        End Function
    End Class
End Namespace

Namespace NetOffice.WordApi.Enums
    Public Enum WdWindowState
        wdWindowStateMaximize = 1
    End Enum

    Public Enum WdFindWrap
        wdFindContinue = 1
    End Enum

    Public Enum WdSeekView
        wdSeekMainDocument = 0
        wdSeekCurrentPageHeader = 9
    End Enum
End Namespace
