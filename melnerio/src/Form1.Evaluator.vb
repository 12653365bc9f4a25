Imports System.Xml.XPath
Imports System.CodeDom.Compiler
Imports System.Reflection
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Partial Public Class Evaluator
        ''' <summary>
        ''' Late-binds to the compiled class's Eval, which runs the text through JScript eval and
        ''' returns it typed as String, so Eval("1+2*3") gives "7" boxed as Object.
        ''' </summary>
        Public Shared Function Eval(ByVal statement As String) As Object
            Return _evaluatorType.InvokeMember("Eval", BindingFlags.InvokeMethod, Nothing, _evaluator, New Object() {statement})
        End Function

        ''' <summary>
        ''' Runs once, before the first call to Eval, so the JScript compile happens only on first
        ''' use.
        ''' </summary>
        Shared Sub New()
            Dim cp As CompilerParameters
            Dim results As CompilerResults
            Dim provider As CodeDomProvider
            Dim asm As Assembly

            provider = CodeDomProvider.CreateProvider("JScript")

            cp = New CompilerParameters()
            cp.GenerateInMemory = True

            ' GenerateInMemory keeps the compiled assembly off disk, and CompiledAssembly is read
            ' straight from these results.
            results = provider.CompileAssemblyFromSource(cp, _jscriptSource)

            asm = results.CompiledAssembly

            ' "Evaluator" is the class name declared in the JScript source, with no namespace.
            _evaluatorType = asm.GetType("Evaluator")

            ' The JScript class declares no constructor, so its default parameterless one serves
            ' CreateInstance.
            _evaluator = Activator.CreateInstance(_evaluatorType)
        End Sub

        Private Shared _evaluator As Object = Nothing
        Private Shared _evaluatorType As Type = Nothing

        Private Shared ReadOnly _jscriptSource As String = "class Evaluator" & vbCrLf & "              {" & vbCrLf & "                  public function Eval(expr : String) : String " & vbCrLf & "                  { " & vbCrLf & "                     return eval(expr); " & vbCrLf & "                  }" & vbCrLf & "              }"
    End Class
End Class
