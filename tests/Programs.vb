Imports System.Net
Imports System.Net.Sockets

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Starts the built programs as a user would, under Mono, from the test's folder.</summary>
Friend Module Programs
    ''' <summary>
    ''' MasterTemplate.exe, SqlServer.exe, the scripts and log.txt are all looked for in this
    ''' folder, beside the test assembly.
    ''' </summary>
    Friend ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory
    Friend ReadOnly LogFile As String = Path.Combine(Folder, "log.txt")

    Friend Function Start(exe As String, ParamArray args As String()) As Process
        ' Each argument is wrapped in double quotes, so an argument with spaces, or an empty one,
        ' stays a single argument.
        Dim info As New ProcessStartInfo("mono", String.Join(" ", {exe}.Concat(args).Select(Function(a) """" & a & """")))
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        ' MONO_IOMAP=all lets Mono match paths regardless of letter case and backslashes.
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        info.EnvironmentVariables("PATH") = Path.GetFullPath(Path.Combine(Folder, "../../../../stubs/bin")) & ":" & info.EnvironmentVariables("PATH")
        Return Process.Start(info)
    End Function

    ''' <summary>Runs MasterTemplate.exe to its end and returns its exit code.</summary>
    Friend Function RunProgram(ParamArray args As String()) As Integer
        Using program = Start(Path.Combine(Folder, "MasterTemplate.exe"), args)
            ' Draining standard output before waiting keeps the child from blocking on a full
            ' pipe.
            program.StandardOutput.ReadToEnd()
            If Not program.WaitForExit(60000) Then program.Kill() : Assert.Fail("the program did not end")
            Return program.ExitCode
        End Using
    End Function

    Friend Function LogLength() As Long
        ' Tests compare this value before and after a run to see whether the program appended to
        ' its log; a missing file counts as 0.
        Return If(File.Exists(LogFile), New FileInfo(LogFile).Length, 0)
    End Function

    Friend Function NewFolder() As String
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
    End Function
End Module

''' <summary>The SQL Server stand-in on a free loopback port, with its scripts run in the catalog.</summary>
Friend Class Server
    Implements IDisposable
    Private ReadOnly process As Process
    Friend ReadOnly Instance As String

    Friend Sub New(catalog As String, ParamArray scripts As String())
        ' Port 0 lets the system pick a free port, and the listener is stopped at once so that the
        ' server can bind that port.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port = CType(listener.LocalEndpoint, IPEndPoint).Port.ToString()
        listener.Stop()
        process = Start(Path.Combine(Folder, "SqlServer.exe"), {port, NewFolder(), catalog}.Concat(scripts.Select(Function(s) Path.Combine(Folder, s))).ToArray())
        ' The server prints its Listening line only after running its scripts and starting to
        ' listen, so this read waits until the server is ready.
        process.StandardOutput.ReadLine()
        Instance = "127.0.0.1," & port
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        process.Kill()
        process.Dispose()
    End Sub
End Class
