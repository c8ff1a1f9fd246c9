Imports System.Net
Imports System.Net.Sockets

' The stand-in update server: python3's static file server on a free local port, serving a folder the tests fill.
Public Class UpdateServer
    Implements IDisposable

    ''' <summary>
    ''' A new GUID-named folder under the temp folder for each fixture; Dispose deletes it with
    ''' everything the tests wrote into it.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "cylator-server-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' FreePort is Shared, so this field initializer can call it before the constructor starts the
    ''' server.
    ''' </summary>
    Public ReadOnly Port As Integer = FreePort()
    Private ReadOnly Server As Process

    Public Sub New()
        Directory.CreateDirectory(Folder)
        Server = Process.Start(New ProcessStartInfo("python3", "-m http.server --bind 127.0.0.1 " & Port & " --directory """ & Folder & """") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        ' Both redirected streams are drained asynchronously; unread, a filled pipe buffer could
        ' block the server's own logging.
        Server.BeginOutputReadLine()
        Server.BeginErrorReadLine()
        ' Polls up to 100 times, 100 ms apart (about 10 s), until a TCP connect succeeds. If none
        ' does, the constructor returns anyway.
        For n = 1 To 100
            Try
                Using New TcpClient("127.0.0.1", Port)
                End Using
                Exit For
            Catch
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    Public Shared Function FreePort() As Integer
        ' Port 0 makes the system choose a free port; stopping the listener releases it for the
        ' caller.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        FreePort = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The server is killed before its folder is deleted.
        Server.Kill()
        Directory.Delete(Folder, True)
    End Sub
End Class

' Each test lays out an update on the server, starts the launcher from the test output folder (its
' install folder, holding SC.exe; no SSVecDraw.exe) and looks at what it left there.
Public Class LauncherTests
    Implements IClassFixture(Of UpdateServer)

    Private ReadOnly Srv As UpdateServer
    Private ReadOnly AppDir As String = AppDomain.CurrentDomain.BaseDirectory
    ''' <summary>
    ''' Everything a launch can leave in the install folder. xUnit builds a new LauncherTests for
    ''' each test, so the constructor deletes these each time and every test starts clean.
    ''' </summary>
    Private ReadOnly Left As String() = {"scu.dat", "cv.dat", "UpdateLog.dat", "SC.log", "new.txt", "notes.txt", "Docs", "Backup", "Empty"}

    ''' <summary>
    ''' The first line gives the version, then "&gt;" and a file to fetch. The following lines are
    ''' commands. Per the tests below, "FILE|manual.txt|Docs" lands in Docs/manual.txt,
    ''' "COPY|new.txt|Backup" puts a copy in Backup/new.txt, MKDIR makes an empty folder, and the
    ''' "#" line is not run.
    ''' </summary>
    Private Const Manifest As String = "1.2>new.txt" & vbLf &
        "# RUN|SC.exe|/commented" & vbLf &
        "MKDIR|Empty" & vbLf &
        "FILE|manual.txt|Docs" & vbLf &
        "FILE|notes.txt" & vbLf &
        "COPY|new.txt|Backup" & vbLf &
        "RUN|SC.exe|/updated" & vbLf

    Public Sub New(ByVal srv As UpdateServer)
        Me.Srv = srv
        For Each name In Left
            Dim p = AppFile(name)
            If Directory.Exists(p) Then Directory.Delete(p, True)
            If File.Exists(p) Then File.Delete(p)
        Next
        For Each name In {"new.txt", "manual.txt", "notes.txt"}
            ' Each served file holds "served <name>", so a test can tell by its content that a
            ' file came from the server.
            File.WriteAllText(Path.Combine(srv.Folder, name), "served " & name)
        Next
    End Sub

    Private Function AppFile(ByVal name As String) As String
        Return Path.Combine(AppDir, name)
    End Function

    Private Sub Serve(ByVal manifest As String)
        ' The launcher fetches cv.dat, the name its log entries use for the check.
        File.WriteAllText(Path.Combine(Srv.Folder, "cv.dat"), manifest)
    End Sub

    ' Runs the launcher against the test server with scu.dat at the given version; args are answers and flags.
    Private Function Launch(ByVal version As String, ParamArray args As String()) As String()
        Return LaunchFrom("http://127.0.0.1:" & Srv.Port & "/", version, args)
    End Function

    Private Function LaunchFrom(ByVal url As String, ByVal version As String, ParamArray args As String()) As String()
        ' scu.dat holds the server URL on its first line and the installed version on its second;
        ' the launcher compares that version with the manifest's.
        File.WriteAllText(AppFile("scu.dat"), url & vbLf & version & vbLf)
        ' Answers and /flags go to the driver as one argument list; the driver separates them by
        ' the leading "/".
        Dim psi As New ProcessStartInfo("mono", """" & AppFile("CylaTor.Tests.exe") & """ " & String.Join(" ", args)) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using p = Process.Start(psi)
            ' After 60 s the process is killed; the missing "CLOSED" line then fails the assert,
            ' with stderr as its message.
            If Not p.WaitForExit(60000) Then p.Kill()
            ' Trim removes any CR left after splitting on LF, so the lines compare exactly.
            Dim lines = p.StandardOutput.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Trim()).ToArray()
            Assert.True(lines.Contains("CLOSED"), p.StandardError.ReadToEnd())
            ' What remains are the DIALOG and CLICK lines, in the order the driver answered them.
            Return lines.Where(Function(l) l <> "CLOSED").ToArray()
        End Using
    End Function

    ' The arguments of each start that SC.exe recorded, waiting for the expected number of starts.
    Private Function ScStarts(ByVal expected As Integer) As String()
        Dim starts As String() = {}
        For n = 1 To 50
            ' Each SC.log line is one start, and its third "|" field holds the arguments. {""}
            ' means a single start without arguments.
            If File.Exists(AppFile("SC.log")) Then starts = File.ReadAllLines(AppFile("SC.log")).Select(Function(l) l.Split("|"c)(2).Trim()).ToArray()
            ' Polls up to 50 times, 100 ms apart (about 5 s): SC.exe can still be writing its log
            ' after the launcher has closed.
            If starts.Length >= expected Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return starts
    End Function

    Private Function UpdateLog() As String
        ' An absent log reads as "", so Assert.Equal("", UpdateLog()) asserts that nothing was
        ' logged.
        Return If(File.Exists(AppFile("UpdateLog.dat")), File.ReadAllText(AppFile("UpdateLog.dat")), "")
    End Function

    ' A process that takes the given name and keeps running until it is ended.
    Private Function StartNamed(ByVal name As String) As Process
        Dim exe = Path.Combine(Srv.Folder, name)
        ' A copy of /bin/sleep under this name gives a process with that name, which lives for 60
        ' seconds unless something ends it.
        File.Copy("/bin/sleep", exe, True)
        Return Process.Start(New ProcessStartInfo(exe, "60") With {.UseShellExecute = False})
    End Function

    <Fact>
    Public Sub UpToDate_StartsCommander()
        Serve("1.1>new.txt" & vbLf & "FILE|notes.txt")
        ' The manifest's 1.1 equals the installed 1.1, so no dialog appears and nothing listed is
        ' fetched.
        Assert.Empty(Launch("1.1"))
        Assert.Equal({""}, ScStarts(1))
        Assert.False(File.Exists(AppFile("new.txt")))
        Assert.False(File.Exists(AppFile("notes.txt")))
        Assert.Equal("", UpdateLog())
    End Sub

    <Fact>
    Public Sub NewVersion_Yes_InstallsThenStartsCommander()
        Serve(Manifest)
        ' 1.2 against the installed 1.1 raises the update dialog; Yes installs every command of
        ' the manifest.
        Assert.Equal({"DIALOG Update Available | Yes"}, Launch("1.1", "Yes"))
        Assert.Equal("served new.txt", File.ReadAllText(AppFile("new.txt")))
        Assert.Equal("served manual.txt", File.ReadAllText(AppFile("Docs/manual.txt")))
        Assert.Equal("served notes.txt", File.ReadAllText(AppFile("notes.txt")))
        Assert.True(Directory.Exists(AppFile("Empty")))
        Assert.Equal("served new.txt", File.ReadAllText(AppFile("Backup/new.txt")))
        ' RUN starts SC.exe with its arguments during the update; the commented line is skipped.
        Assert.Equal({"/updated", ""}, ScStarts(2))
        Assert.Equal("", UpdateLog())
    End Sub

    <Fact>
    Public Sub NewVersion_No_StartsInstalledCommander()
        Serve(Manifest)
        ' With No, nothing is fetched and SC.exe starts once, without arguments.
        Assert.Equal({"DIALOG Update Available | No"}, Launch("1.1", "No"))
        Assert.Equal({""}, ScStarts(1))
        Assert.False(File.Exists(AppFile("new.txt")))
        Assert.False(Directory.Exists(AppFile("Docs")))
    End Sub

    ' Each way the update check fails is logged and told, then the installed Commander starts.
    <Theory>
    <InlineData(Nothing, "cv.dat | download failed")>
    <InlineData("", "cv.dat | file is empty")>
    <InlineData("1.x>new.txt", "cv.dat | invalid content")>
    Public Sub CheckFails_LogsTellsAndStartsCommander(ByVal manifest As String, ByVal logged As String)
        Dim out As String()
        If manifest Is Nothing Then
            ' Nothing stands for a server that is absent: a just-freed port with no listener, so
            ' the download itself fails.
            out = LaunchFrom("http://127.0.0.1:" & UpdateServer.FreePort() & "/", "1.1", "OK")
        Else
            Serve(manifest)
            out = Launch("1.1", "OK")
        End If
        Assert.Equal({"DIALOG SELRODEX Commander | OK"}, out)
        Assert.Contains(logged, UpdateLog())
        Assert.Equal({""}, ScStarts(1))
        Assert.False(File.Exists(AppFile("new.txt")))
    End Sub

    <Fact>
    Public Sub FailedDownload_LogsTellsAndGoesOn()
        ' missing.bin is not in the server folder, so its download gets a 404. new.txt is still
        ' fetched, after the failure has been logged and told.
        Serve("1.2>missing.bin>new.txt")
        Assert.Equal({"DIALOG Update Available | Yes", "DIALOG SELRODEX Commander | OK"}, Launch("1.1", "Yes", "OK"))
        Assert.Contains("missing.bin | ", UpdateLog())
        Assert.Contains("404", UpdateLog())
        Assert.True(File.Exists(AppFile("new.txt")))
        Assert.Equal({""}, ScStarts(1))
    End Sub

    <Fact>
    Public Sub CancelDuringCheck_StartsCommander()
        ' This listener accepts connections but never replies, so the check is still waiting when
        ' the driver presses Cancel, one second in.
        Dim silent As New TcpListener(IPAddress.Loopback, 0)
        silent.Start()
        Try
            Dim out = LaunchFrom("http://127.0.0.1:" & CType(silent.LocalEndpoint, IPEndPoint).Port & "/", "1.1", "Cancel", "OK")
            Assert.Equal({"CLICK Cancel", "DIALOG SELRODEX Commander | OK"}, out)
        Finally
            silent.Stop()
        End Try
        ' A cancelled check is logged the same way as a failed download.
        Assert.Contains("cv.dat | download failed", UpdateLog())
        Assert.Equal({""}, ScStarts(1))
    End Sub

    ' /app=suite starts SSVecDraw.exe, which this folder lacks: the failed start is logged and told.
    <Fact>
    Public Sub SuiteMissing_LogsAndTells()
        ' A version-only manifest that matches 1.1, so no update is offered and /app=suite decides
        ' what starts.
        Serve("1.1")
        Assert.Equal({"DIALOG SELRODEX Design Suite | OK"}, Launch("1.1", "/app=suite", "OK"))
        Assert.Contains("Launch SSVecDraw.exe failed", UpdateLog())
        ' With /app=suite, SC.exe is not started at all.
        Assert.False(File.Exists(AppFile("SC.log")))
    End Sub

    <Fact>
    Public Sub SuiteAlreadyRunning_AsksAndClosesTheOldOne()
        Serve("1.1")
        Using old = StartNamed("SSVecDraw")
            ' Yes on "Already running" ends the old process; OK answers the failed start of the
            ' missing suite.
            Dim out = Launch("1.1", "/app=suite", "Yes", "OK")
            Assert.Equal({"DIALOG Already running | Yes", "DIALOG SELRODEX Design Suite | OK"}, out)
            Assert.True(old.WaitForExit(5000))
        End Using
    End Sub

    ' An SC process with no window but no bridge's command line may be the user's own, minimized
    ' to the tray: the user is asked before it is ended.
    <Fact>
    Public Sub WindowlessCommander_AskedBeforeItIsEnded()
        Serve("1.1")
        ' A process named SC with no window; the launcher asks before ending it, and the installed
        ' SC.exe then starts once.
        Using old = StartNamed("SC")
            Assert.Equal({"DIALOG Already running | Yes"}, Launch("1.1", "Yes"))
            Assert.True(old.WaitForExit(5000))
        End Using
        Assert.Equal({""}, ScStarts(1))
    End Sub
End Class
