Imports System.IO
Imports System.Net
Imports System.Threading

Public Class frmMain

    Dim LaunchExe As String = "SC.exe"
    Dim LaunchProcName As String = "SC"
    Dim AppDisplayName As String = "SELRODEX Commander"
    Public URL As String
    Public SCCurrVer As Double
    Public SCNewVer As Double
    Public AppPath As String
    Public WithEvents HTTP As New codeconcepts.http_downloader
    Dim DLUpdateFile = True
    Dim UpdateFiles As New List(Of String)
    ' Extended commands parsed from cv.dat after the version line.
    ' Each entry is the pipe-split array, e.g. {"RUN","SC.exe"} or {"MKDIR","Commander"}.
    Dim ExtendedCommands As New List(Of String())
    Public FoundDevice As Boolean = False
    Public OpenPortList As New List(Of String)
    Public EULAOK As Boolean = False
    Public Homeval As Boolean = False

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Allow TLS 1.0 through TLS 1.3 for the update server.
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12 Or SecurityProtocolType.Tls13

        ' Pick launch target based on the passed /app= flag. Defaults to
        ' Commander SC.exe.
        Try
            For Each arg In Environment.GetCommandLineArgs()
                If String.Equals(arg, "/app=suite", StringComparison.OrdinalIgnoreCase) Then
                    LaunchExe = "SSVecDraw.exe"
                    LaunchProcName = "SSVecDraw"
                    AppDisplayName = "SELRODEX Design Suite"
                End If
            Next
        Catch
        End Try
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.Show()

        ' SC.exe instances started with "--mcp-stdio" are background bridges,
        ' not the user-facing app, so they do not count as "already running".
        Dim appInstances As New List(Of Process)
        Try
            For Each prc In Process.GetProcessesByName("SC")
                If IsMcpBridgeProcess(prc) Then
                    ' Silently clean up stray bridges.
                    Try
                        prc.Kill()
                        prc.WaitForExit(3000)
                    Catch
                    End Try
                    Continue For
                End If
                appInstances.Add(prc)
            Next
        Catch
        End Try

        If appInstances.Count > 0 Then
            If (MsgBox("You already have SELRODEX Commander running in the background. Do you want to close the old version?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Already running")) = vbYes Then
                For Each prc In appInstances
                    Try
                        prc.Kill()
                    Catch
                    End Try
                Next
            Else
                Application.Exit()
                Exit Sub
            End If
        End If

        ' For other launch targets, wait briefly for a previous instance to exit
        If LaunchProcName <> "SC" Then
            For n As Integer = 1 To 30
                If isProcessRunning(LaunchProcName) Then
                    Thread.Sleep(100)
                    Application.DoEvents()
                Else
                    Exit For
                End If
            Next
            If isProcessRunning(LaunchProcName) = True Then
                If (MsgBox("You already have " & AppDisplayName & " running in the background. Do you want to close the old version?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Already running")) = vbYes Then
                    For Each prc In Process.GetProcessesByName(LaunchProcName)
                        prc.Kill()
                    Next
                Else
                    Application.Exit()
                    Exit Sub
                End If
            End If
        End If

        AppPath = Path.GetDirectoryName(Application.ExecutablePath) & Path.DirectorySeparatorChar

        Application.DoEvents()

        LoadSettings()

    End Sub

    'Check to see if our program is already running
    Private Function isProcessRunning(ByVal processname) As Boolean
        If Process.GetProcessesByName(processname).Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ' Returns True if this SC.exe instance is a background bridge process
    ' rather than a user-launched Commander.
    Private Function IsMcpBridgeProcess(p As Process) As Boolean
        ' 1. Primary: read the command line via WMI. If "--mcp-stdio" is
        '    present, treat as a bridge.
        Try
            Using searcher As New System.Management.ManagementObjectSearcher("SELECT CommandLine FROM Win32_Process WHERE ProcessId = " & p.Id.ToString())
                For Each obj As System.Management.ManagementObject In searcher.Get()
                    Dim cmd = TryCast(obj("CommandLine"), String)
                    If cmd IsNot Nothing Then
                        Return cmd.IndexOf("--mcp-stdio", StringComparison.OrdinalIgnoreCase) >= 0
                    End If
                Next
            End Using
        Catch
        End Try

        ' 2. Fallback: without the command line a missing main window proves
        '    nothing (the user's app minimized to the tray has none either), so
        '    the process is not treated as a bridge and the user is asked first.
        Return False
    End Function

    'Read the settings from local flat DB
    Private Sub LoadSettings()
        Try
            Dim newsettings As StreamReader = New StreamReader(AppPath & "scu.dat")
            Dim fileContents As String = newsettings.ReadToEnd()
            newsettings.Dispose()
            Dim Splits = fileContents.Split(New String() {vbCrLf, vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries)
            URL = Splits(0).Trim
            SCCurrVer = Splits(1).Trim
        Catch
        End Try

        CheckForUpdates()
    End Sub


    'Connect and check for updates to the software
    Private Sub CheckForUpdates()
        DLUpdateFile = True
        tmrTimeout.Enabled = True

        ' Fetch the manifest (cv.dat) from the update server. Failures are
        ' logged and the installed version is started.
        Try
            HTTP.DownloadURLitems.Add(URL & "cv.dat")
            If Not HTTP.Download() Then
                UpdateCheckFailed("cv.dat | download failed")
                Return
            End If
        Catch ex As Exception
            UpdateCheckFailed("cv.dat | " & ex.Message)
            Return
        End Try
        HTTP.DownloadURLitems.Clear()

        ' cv.dat line 1 is version + legacy Windows file list, split with '>'.
        ' Lines 2+ are extended commands (e.g. MKDIR, FILE, COPY, RUN).
        Dim GetUpdates As String() = Nothing
        Try
            Dim cvLines = File.ReadAllText(AppPath & "cv.dat").Split(New String() {vbCrLf, vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries)
            If cvLines.Length = 0 Then
                UpdateCheckFailed("cv.dat | file is empty")
                Return
            End If
            GetUpdates = Split(cvLines(0), ">")
            SCNewVer = GetUpdates(0)

            ExtendedCommands.Clear()
            For n As Integer = 1 To cvLines.Length - 1
                Dim cmd = cvLines(n).Trim()
                If cmd.Length > 0 AndAlso Not cmd.StartsWith("#") Then
                    ExtendedCommands.Add(cmd.Split("|"c))
                End If
            Next
        Catch ex As Exception
            UpdateCheckFailed("cv.dat | invalid content: " & ex.Message)
            Return
        End Try

        Application.DoEvents()

        'New update, download?
        If SCNewVer = SCCurrVer Then
            lblResponse.Text = "Software up to date, loading..."
            cmdCancel.Visible = False
        Else

            For n As Integer = 1 To GetUpdates.Count - 1
                Dim fname = GetUpdates(n).Trim()
                If fname.Length > 0 Then
                    UpdateFiles.Add(fname)
                End If
            Next n

            tmrTimeout.Enabled = False

            If (MsgBox("A new software update is available, do you wish to install this update now?", vbQuestion + vbYesNo, "Update Available")) = vbYes Then
                DLUpdateFile = False
                cmdCancel.Visible = False
                PB.Visible = True
                lblResponse.Text = "Downloading Updates..."
                ProcessMkdirCommands()
                DownloadUpdates()
                DownloadExtendedFiles()
                ProcessPostDownloadCommands()
                lblResponse.Text = "Update successful!"
            End If

        End If

        lblResponse.Text = "Loading " & AppDisplayName & "..."
        tmrSplash.Enabled = True
    End Sub

    ' Abort update check cleanly: reset HTTP state, log the failure into
    ' UpdateLog.dat (appended), and proceed to launch the installed version.
    Private Sub UpdateCheckFailed(ByVal logDetail As String)
        tmrTimeout.Enabled = False
        HTTP.DownloadURLitems.Clear()
        LogUpdateError(logDetail)
        lblResponse.Text = "Unable to check for updates, Loading..."
        MsgBox("Unable to reach the SELRODEX update server to check for updates." & vbCrLf & vbCrLf & "Please check your internet connection. " & AppDisplayName & " will now start.", vbInformation, AppDisplayName)
        tmrSplash.Enabled = True
    End Sub


    'Download the new updates and save in program dir
    Private Sub DownloadUpdates()
        HTTP.ProgressBar = PB
        For n As Integer = 0 To UpdateFiles.Count - 1
            'Downloading from web server
            HTTP.DownloadURLitems.Add(URL & UpdateFiles(n))
        Next n

        If HTTP.Download = True Then
            lblResponse.Text = "Successfully downloaded Updates!"
        Else
            lblResponse.Text = "Error downloading updates."
        End If
        HTTP.DownloadURLitems.Clear()
    End Sub

    ' Ensure every MKDIR|folder command from cv.dat is satisfied so subsequent
    ' FILE and COPY commands find a valid destination.
    Private Sub ProcessMkdirCommands()
        For Each cmd In ExtendedCommands
            If cmd(0).Trim().ToUpper() = "MKDIR" AndAlso cmd.Length > 1 Then
                Try
                    Dim targetPath = Path.Combine(AppPath, cmd(1).Trim())
                    If Not Directory.Exists(targetPath) Then
                        Directory.CreateDirectory(targetPath)
                    End If
                Catch ex As Exception
                    ' Skip folders that cannot be created and continue.
                End Try
            End If
        Next
    End Sub

    ' Download all FILE|url[|destfolder] entries queued from cv.dat.
    ' URL is prefixed with the manifest's base URL.
    Private Sub DownloadExtendedFiles()
        HTTP.ProgressBar = PB
        For Each cmd In ExtendedCommands
            If cmd(0).Trim().ToUpper() = "FILE" AndAlso cmd.Length >= 2 Then
                Dim fileUrl As String = cmd(1).Trim()
                If cmd.Length >= 3 AndAlso cmd(2).Trim().Length > 0 Then
                    HTTP.DownloadURLitems.Add(URL & fileUrl, cmd(2).Trim())
                Else
                    HTTP.DownloadURLitems.Add(URL & fileUrl)
                End If
            End If
        Next

        If HTTP.DownloadURLitems.Count > 0 Then
            If HTTP.Download() Then
                lblResponse.Text = "Extended files downloaded."
            End If
            HTTP.DownloadURLitems.Clear()
        End If
    End Sub

    ' Execute COPY and RUN commands from cv.dat. Errors are skipped
    ' so a single bad entry doesn't prevent the app from launching.
    Private Sub ProcessPostDownloadCommands()
        For Each cmd In ExtendedCommands
            Try
                Select Case cmd(0).Trim().ToUpper()
                    Case "COPY"
                        If cmd.Length >= 3 Then
                            Dim src = Path.Combine(AppPath, cmd(1).Trim())
                            Dim dstDir = Path.Combine(AppPath, cmd(2).Trim())
                            If Not Directory.Exists(dstDir) Then
                                Directory.CreateDirectory(dstDir)
                            End If
                            Dim dstFile = Path.Combine(dstDir, Path.GetFileName(cmd(1).Trim()))
                            If File.Exists(src) Then
                                File.Copy(src, dstFile, True)
                            End If
                        End If
                    Case "RUN"
                        If cmd.Length >= 2 Then
                            Dim exeName = cmd(1).Trim()
                            Dim cmdArgs = If(cmd.Length >= 3, cmd(2).Trim(), "")
                            Dim psi As New ProcessStartInfo() With {
                                .FileName = Path.Combine(AppPath, exeName),
                                .Arguments = cmdArgs,
                                .WorkingDirectory = AppPath
                            }
                            Process.Start(psi)
                        End If
                End Select
            Catch ex As Exception
                ' Skip broken entries but keep going.
            End Try
        Next
    End Sub

    'Http download failure
    Private Sub HTTP_DownloadFailed(ByVal DownloadURLItem As codeconcepts.http_downloaderItem, ByVal DownloadError As String) Handles HTTP.DownloadFailed
        ' Extract filename from URL
        Dim failedFilename As String = ""
        Try
            failedFilename = DownloadURLItem.DownloadURL
            Dim lastSlash = failedFilename.LastIndexOf("/")
            If lastSlash >= 0 Then
                failedFilename = failedFilename.Substring(lastSlash + 1)
            End If
        Catch
        End Try

        ' Log to local update log
        LogUpdateError(failedFilename & " | " & DownloadError)

        If DLUpdateFile = True Then
            lblResponse.Text = "Unable to check for updates"
            Exit Sub
        End If
        lblResponse.Text = "Error downloading: " & failedFilename
        MsgBox("Failed to download: " & failedFilename & vbCrLf & vbCrLf & DownloadError, MsgBoxStyle.Exclamation, "SELRODEX Commander")
    End Sub

    ' Append a failed-update note to UpdateLog.dat in AppPath.
    Private Sub LogUpdateError(ByVal msg As String)
        Try
            File.AppendAllText(Path.Combine(AppPath, "UpdateLog.dat"), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " | " & msg & vbCrLf)
        Catch
            ' Never let logging kill the launcher.
        End Try
    End Sub

    'Splash screen
    Private Sub tmrSplash_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrSplash.Tick
        tmrSplash.Enabled = False

        'Start program
        Try
            Process.Start(AppPath & LaunchExe)
        Catch ex As Exception
            Dim failMsg = ex.Message
            LogUpdateError("Launch " & LaunchExe & " failed | " & failMsg)
            MsgBox(AppDisplayName & " could not be started." & vbCrLf & vbCrLf _
                & "Reason: " & failMsg & vbCrLf & vbCrLf _
                & "This usually means your antivirus software has blocked or quarantined part of the SELRODEX software." _
                & " This is a false positive - every SELRODEX release is digitally signed by SELRODEX PTY LTD and submitted" _
                & " to antivirus vendors for review." & vbCrLf & vbCrLf _
                & "To fix it:" & vbCrLf _
                & "  1. Open Windows Security > Virus and threat protection > Protection history" & vbCrLf _
                & "  2. Restore any quarantined SELRODEX files (especially " & LaunchExe & ")" & vbCrLf _
                & "  3. Add the SELRODEX Commander folder to your antivirus exclusions" & vbCrLf _
                & "  4. If it still will not start, reinstall from https://www.vendor.example" & vbCrLf & vbCrLf _
                & "Need a hand? Contact us through vendor.example and we will get you going.",
                vbExclamation, AppDisplayName)
        End Try

        Application.DoEvents()
        Me.Close()

    End Sub

    'Cancel download
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        On Error Resume Next
        lblResponse.Text = "Cancelled, Loading " & AppDisplayName & "..."
        HTTP.Cancel()
        tmrSplash.Enabled = True
    End Sub

    'Detect timeout on updates
    Private Sub tmrTimeout_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrTimeout.Tick
        lblResponse.Text = "Failed to get updates, Loading..."
        tmrTimeout.Enabled = False
        tmrSplash.Enabled = True
    End Sub

    'Http sub file downloaded
    Private Sub HTTP_BytesReceived(ByVal DownloadURLItem As codeconcepts.http_downloaderItem, ByVal Bytes As Integer, ByVal TotalBytes As Integer) Handles HTTP.BytesReceived
    End Sub


End Class
