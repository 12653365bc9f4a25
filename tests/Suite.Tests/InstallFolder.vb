Imports System.Reflection
Imports System.Runtime.CompilerServices

' Tests share the install folder, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The programs read their data files beside the executable (Application.StartupPath), and under
''' the test host that is the SDK's folder. So a test that drives a window runs again in a process
''' started on this assembly in the test output folder, where the programs and their data files
''' lie, with the working directory its "run" subfolder (Form1 reads the parent of the working
''' directory too) and a Mono registry of its own. Afterwards the folder is put back as it was.
''' </summary>
Public Module InstallFolder
    ''' <summary>Where this assembly was built (xunit runs a shadow copy of it).</summary>
    Private ReadOnly Built As String = New Uri(GetType(InstallFolder).Assembly.CodeBase).LocalPath
    Public ReadOnly Folder As String = Path.GetDirectoryName(Built)
    Private ReadOnly DataFiles As String() = {".xml", ".ini", ".xls", ".doc", ".rpk"}

    ''' <summary>In the test host: runs the calling test in the install folder and returns True. There: False.</summary>
    Public Function Elsewhere(ByVal test As Object, <CallerMemberName> Optional ByVal name As String = Nothing) As Boolean
        If Application.StartupPath = Folder Then Return False
        Directory.CreateDirectory(Path.Combine(Folder, "run"))
        Dim entries = Directory.GetFileSystemEntries(Folder, "*", SearchOption.AllDirectories)
        Dim saved = entries.Where(Function(f) DataFiles.Contains(Path.GetExtension(f))).ToDictionary(Function(f) f, Function(f) File.ReadAllBytes(f))
        Dim start As New ProcessStartInfo("mono", """" & Built & """ " & test.GetType().FullName & " " & name) With {
            .WorkingDirectory = Path.Combine(Folder, "run"), .UseShellExecute = False, .RedirectStandardError = True}
        start.EnvironmentVariables("MONO_REGISTRY_PATH") = NewFolder()
        Try
            Using run = Process.Start(start)
                Dim errors = run.StandardError.ReadToEnd()
                run.WaitForExit()
                If run.ExitCode <> 0 Then Throw New Xunit.Sdk.XunitException(errors)
            End Using
        Finally
            Directory.Delete(start.EnvironmentVariables("MONO_REGISTRY_PATH"), True)
            For Each added In Directory.GetFileSystemEntries(Folder, "*", SearchOption.AllDirectories).Except(entries)
                If Directory.Exists(added) Then Directory.Delete(added, True) Else File.Delete(added)
            Next
            For Each file In saved
                IO.File.WriteAllBytes(file.Key, file.Value)
            Next
        End Try
        Return True
    End Function

    ''' <summary>Registers the AutoCAD stand-in as its README says, in this test's own registry.</summary>
    Public Sub RegisterAcad()
        Process.Start("sh", """" & Path.Combine(Folder, "acad", "register.sh") & """").WaitForExit()
    End Sub

    ''' <summary>Runs one test method, named by its class and name, in this process.</summary>
    <STAThread>
    Public Function Main(ByVal args As String()) As Integer
        Dim test = Activator.CreateInstance(GetType(InstallFolder).Assembly.GetType(args(0)))
        Try
            test.GetType().GetMethod(args(1)).Invoke(test, Nothing)
            Return 0
        Catch e As TargetInvocationException
            Console.Error.WriteLine(e.InnerException.ToString())
            Return 1
        End Try
    End Function
End Module
