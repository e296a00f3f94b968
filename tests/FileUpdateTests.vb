' Runs WindowsApplication1.exe under Mono as a user starts it, on the X display of the test run,
' and finds and clicks its windows with xdotool.
Public Class FileUpdateTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a fresh random temp folder, since xUnit builds a new instance per test, and
    ''' Dispose deletes the folder with everything in it.
    ''' </summary>
    Private ReadOnly folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    ''' <summary>
    ''' This subfolder is the FTP root, while Backup writes its source file one level up in the test
    ''' folder, so copia.bak as source and copia.bak as upload target are separate files.
    ''' </summary>
    Private ReadOnly served As String = IO.Path.Combine(folder, "servidor")
    Private server, app As Process

    Public Sub New()
        IO.Directory.CreateDirectory(served)
    End Sub

    <Fact>
    Public Sub MissingParametersShowMessageThenCerrarEnds()
        Start("origen", "destino", "usuario")
        Dim ok As String = FindWindow("OK")
        Assert.NotNull(ok)
        Assert.Equal(4, Windows("^Label1$").Length)
        Assert.False(app.HasExited)

        ' Clicks 10,10 inside each window; "Cerrar" is looked up only after OK is clicked, and
        ' FindWindow's --sync waits for it to appear.
        Xdotool("mousemove --window " & ok & " 10 10 click 1")
        Xdotool("mousemove --window " & FindWindow("Cerrar") & " 10 10 click 1")
        Assert.True(app.WaitForExit(30000))
        Assert.Equal(0, app.ExitCode)
    End Sub

    <Fact>
    Public Sub UploadsBackupByteForByteAndEnds()
        Dim data(299999) As Byte
        ' A fixed seed of 7 gives the same 300000 bytes on every run.
        Call New Random(7).NextBytes(data)
        Start(Backup(data), "ftp://127.0.0.1:" & StartServer() & "/copia.bak", "backup", "secreto")
        Assert.True(app.WaitForExit(60000))
        Assert.Equal(0, app.ExitCode)
        Assert.Equal(data, IO.File.ReadAllBytes(IO.Path.Combine(served, "copia.bak")))
    End Sub

    <Fact>
    Public Sub WrongPasswordShowsErrorAndStaysOpen()
        Dim destino As String = "ftp://127.0.0.1:" & StartServer() & "/copia.bak"
        Dim origen As String = Backup({1, 2, 3})
        ' Any password other than "secreto", which StartServer gives the server, makes the FTP
        ' login fail.
        Start(origen, destino, "backup", "incorrecta")
        Assert.NotNull(FindWindow("OK"))
        For Each label As String In {origen, destino, "backup"}
            Assert.NotEmpty(Windows("^" & label & "$"))
        Next
        Assert.False(IO.File.Exists(IO.Path.Combine(served, "copia.bak")))
        Assert.False(app.HasExited)
        ' The server is killed first because ReadToEnd on its stderr returns only once the stream
        ' closes.
        server.Kill()
        Assert.Contains("USER 'backup' failed login.", server.StandardError.ReadToEnd())
    End Sub

    Private Sub Start(ParamArray args() As String)
        Dim program As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WindowsApplication1.exe")
        ' Only the program path is quoted; the arguments are joined with spaces as they are, so
        ' each must be free of spaces.
        app = Process.Start(New ProcessStartInfo("mono", """" & program & """ " & String.Join(" ", args)) With {.UseShellExecute = False})
    End Sub

    Private Function Backup(ByVal data() As Byte) As String
        Dim path As String = IO.Path.Combine(folder, "copia.bak")
        IO.File.WriteAllBytes(path, data)
        Return path
    End Function

    ' A python3-pyftpdlib server on 127.0.0.1 and a free port, serving the folder "servidor".
    Private Function StartServer() As Integer
        ' Port 0 lets the OS pick a free port, and the listener is stopped so pyftpdlib can bind
        ' that port.
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        listener.Stop()
        ' -w gives the user write access; stderr is redirected so a test can read the server's
        ' login log.
        server = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p " & port & " -u backup -P secreto -w -d " & served) With {.UseShellExecute = False, .RedirectStandardError = True})
        ' Tries to connect up to 100 times, 100 ms apart, so about 10 seconds; a refused
        ' connection raises SocketException.
        For i As Integer = 1 To 100
            Try
                Using client As New Net.Sockets.TcpClient("127.0.0.1", port)
                    Return port
                End Using
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Throw New TimeoutException("pyftpdlib no responde")
    End Function

    Private Function FindWindow(ByVal name As String) As String
        ' With --sync, xdotool waits until a match exists; if Xdotool kills it after 30 s, the
        ' output is empty and this returns Nothing.
        Return Windows("^" & name & "$", "--sync ").FirstOrDefault()
    End Function

    Private Function Windows(ByVal pattern As String, Optional ByVal options As String = "") As String()
        ' xdotool prints one window id per line; no match gives an empty array.
        Return Xdotool("search " & options & "--name " & pattern).Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Private Function Xdotool(ByVal args As String) As String
        Using tool As Process = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            ' Output is read asynchronously before waiting, so a full pipe cannot stop xdotool
            ' from exiting.
            Dim output As Threading.Tasks.Task(Of String) = tool.StandardOutput.ReadToEndAsync()
            If Not tool.WaitForExit(30000) Then tool.Kill()
            Return output.Result.Trim()
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Either process may be Nothing, for example the server in the test that starts none.
        For Each p As Process In {app, server}
            If p IsNot Nothing AndAlso Not p.HasExited Then p.Kill()
        Next
        IO.Directory.Delete(folder, True)
    End Sub
End Class
