Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One try of the program as a user runs it: a sample install made by stubs/SampleInstall in a
''' registry of its own, and a copy of the program with the sample service pack beside it.
''' </summary>
Public Class Machine
    Implements IDisposable
    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "etdstest" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Install As String = Path.Combine(Root, "install")
    Public ReadOnly Registry As String = Path.Combine(Root, "registry")
    Public ReadOnly App As String = Path.Combine(Root, "app")
    Public ReadOnly Debug As String = Path.Combine(Install, "bin", "Debug")
    Public ExitCode As Integer
    Public Output As String

    Public Sub New()
        Dim built As String = AppDomain.CurrentDomain.BaseDirectory
        Directory.CreateDirectory(App)
        For Each file In Directory.GetFiles(built)
            IO.File.Copy(file, Path.Combine(App, Path.GetFileName(file)))
        Next
        My.Computer.FileSystem.CopyDirectory(Path.Combine(built, "Updates"), Path.Combine(App, "Updates"))
        Start(Path.Combine(built, "SampleInstall.exe"), Install)
        ' The sample service pack makes its folders (MDir) under /tmp/Valrelix.
        If Directory.Exists("/tmp/Valrelix") Then Directory.Delete("/tmp/Valrelix", True)
    End Sub

    ''' <summary>Runs the program under the driver, with the argument if one is given.</summary>
    Public Sub Run(ByVal steps As String, Optional ByVal argument As String = "")
        Start(Path.Combine(App, "eTDSServicePack.Tests.exe"), argument, steps)
    End Sub

    Private Sub Start(ByVal exe As String, ByVal argument As String, Optional ByVal steps As String = "")
        Dim info As New ProcessStartInfo("mono", """" & exe & """ " & If(argument = "", "", """" & argument & """"))
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        info.EnvironmentVariables("MONO_REGISTRY_PATH") = Registry
        info.EnvironmentVariables("DRIVER_STEPS") = steps
        Using process = Diagnostics.Process.Start(info)
            Dim reading = process.StandardOutput.ReadToEndAsync()
            If Not process.WaitForExit(60000) Then process.Kill()
            Output = reading.Result
            ExitCode = process.ExitCode
        End Using
    End Sub

    ''' <summary>Runs SQL with "?" values on the sample database; returns the rows as "a|b;c|d".</summary>
    Public Function Sql(ByVal text As String, ParamArray values() As Object) As String
        Using conn As New SqliteConnection("Data Source=" & Path.Combine(Debug, "ValrelixeData", "eTDS2012.mdb"))
            conn.Open()
            Dim command As New SqliteCommand(text, conn)
            For Each value In values
                command.Parameters.Add(New SqliteParameter() With {.Value = value})
            Next
            Dim rows As New List(Of String)
            Using reader = command.ExecuteReader()
                While reader.Read()
                    rows.Add(String.Join("|", Enumerable.Range(0, reader.FieldCount).Select(Function(i) CStr(reader(i)))))
                End While
            End Using
            Return String.Join(";", rows)
        End Using
    End Function

    ''' <summary>Starts a process named eTDS2012, as the running main application.</summary>
    Public Function StartMainApplication() As Process
        IO.File.Copy("/bin/sleep", Path.Combine(Root, "eTDS2012"))
        Return Diagnostics.Process.Start(Path.Combine(Root, "eTDS2012"), "60")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Root, True)
    End Sub
End Class
