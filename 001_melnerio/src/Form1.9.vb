Imports System.Xml.XPath

Imports System.CodeDom.Compiler

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Partial Public Class Evaluator

    End Class

End Class
