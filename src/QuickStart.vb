Imports System.IO
Imports System.Threading
Imports System.ComponentModel


''' <summary>
''' Launcher form. On load it prepares the state folder and decides whether to stay on top. A timer
''' keeps the buttons in step with files on E:, F: and the running processes. The click handlers
''' start the app, the dashboard, the updater or the recovery script.
''' </summary>
Public Class QuickStart

    Public bDebugMode As Boolean
    ''' <summary>
    ''' Set by btnRecover_Click when the recovery script starts. It is cleared by Timer1_Tick once
    ''' the process exits, or by the start-failure path. While it is True, each tick shows the tail
    ''' of the captured output in lblStatus.
    ''' </summary>
    Dim bDoShowStatusRecover As Boolean = False
    Dim bDoShowHORMEnabled As Boolean = False
    ''' <summary>
    ''' Assigned in Load. Timer1_Tick builds fresh FileInfo objects from these paths, and
    ''' btnRecover_Click calls Refresh, because a FileInfo caches Exists after its first query.
    ''' </summary>
    Dim RecoverE As System.IO.FileInfo
    Dim RecoverF As System.IO.FileInfo
    ''' <summary>
    ''' Each removable item is looked for on both E: and F:. The click handlers prefer E: when both
    ''' are present.
    ''' </summary>
    Dim FindUpdatesE As System.IO.FileInfo
    Dim FindUpdatesF As System.IO.FileInfo
    Private WithEvents bwBackupLiveDataOnDisk As New System.ComponentModel.BackgroundWorker
    Dim DetectDebug As System.IO.FileInfo

    ''' <summary>
    ''' Runs before any timer tick uses the E:/F: fields. In the same non-debug case it sets TopMost
    ''' and calls UnlockD on a new clsDevIOCtrl.
    ''' </summary>
    Private Sub StandardStart_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        RecoverE = New System.IO.FileInfo("E:\Program Files\PortableFlowmeter\recovery\recovery.bat")
        RecoverF = New System.IO.FileInfo("F:\Program Files\PortableFlowmeter\recovery\recovery.bat")
        FindUpdatesE = New System.IO.FileInfo("E:\PortableFlowmeter\updater\Flashinator.exe")
        FindUpdatesF = New System.IO.FileInfo("F:\PortableFlowmeter\updater\Flashinator.exe")

        'Make DebugMode directory if it doesn't exist
        Dim dinfo As New System.IO.DirectoryInfo("D:\Program Files\PortableFlowmeter\state\")
        If Not (dinfo.Exists) Then
            ' A creation failure is swallowed, so an unwritable D: does not stop the form from
            ' loading; the Exists checks below then report False.
            Try
                dinfo.Create()
            Catch
            End Try
        End If

        'Check for debug mode
        Dim DetectDebug As System.IO.FileInfo
        DetectDebug = New System.IO.FileInfo("D:\Program Files\PortableFlowmeter\state\DebugMode.inf")
        ' Only the presence of the marker file selects debug mode; its contents are never read.
        Dim bInDebugMode As Boolean = DetectDebug.Exists()

        If Not (bInDebugMode) Then
            ' TopMost lasts only until the first Timer1_Tick, which clears it and sends the form
            ' back.
            Me.TopMost = True
        End If

        'Touch D-drive to have D-drive unlocked if files did not exist already
        Dim dirInformation As New System.IO.DirectoryInfo("d:")
        If (Not DetectDebug.Exists()) Then
            Dim DevIOCtrl As New clsDevIOCtrl
            DevIOCtrl.UnlockD()
        End If

    End Sub

    ''' <summary>
    ''' Recursively copies the files into destDirName, creating it if needed. forcecopy is CopyTo's
    ''' overwrite flag. Because the method is Shared, status goes to the default QuickStart
    ''' instance's lblStatus.
    ''' </summary>
    Private Shared Sub DirectoryCopy(ByVal sourceDirName As String, ByVal destDirName As String, ByVal copySubDirs As Boolean, ByVal forcecopy As Boolean)
        Dim dir As DirectoryInfo = New DirectoryInfo(sourceDirName)
        Dim dirs() As DirectoryInfo
        ' If the source directory does not exist, show an error.
        If (Not dir.Exists) Then
            ' A missing source only updates the label; nothing is created at the destination.
            My.Forms.QuickStart.lblStatus.Text = "Error.. Src Dir Doesnt Exist"
            Return
        End If
        ' Get the subdirectories for the specified directory.
        dirs = dir.GetDirectories
        ' If the destination directory does not exist, create it.
        If (Not Directory.Exists(destDirName)) Then
            My.Forms.QuickStart.lblStatus.Text = "Create Dst Directory"
            ' CreateDirectory also creates any missing parent folders.
            Directory.CreateDirectory(destDirName)
        End If


        ' Get the files in the directory and copy them to the new location.
        Dim files() As FileInfo = dir.GetFiles()
        For Each file As FileInfo In files
            Dim temppath As String = Path.Combine(destDirName, file.Name)
            Try
                ' With forcecopy False, an existing target raises IOException, which is caught per
                ' file so the loop moves on. Other exception types from CopyTo leave the method.
                file.CopyTo(temppath, forcecopy)
            Catch ex As IOException
                My.Forms.QuickStart.lblStatus.Text = "Show EWF Status Fail"
            End Try

        Next
        ' If copying subdirectories, copy them and their contents to new location.
        If copySubDirs Then
            For Each subdir As DirectoryInfo In dirs
                Dim temppath As String = Path.Combine(destDirName, subdir.Name)
                ' Both flags are passed unchanged, so the whole tree is copied to any depth, each
                ' subfolder into a same-named folder.
                DirectoryCopy(subdir.FullName, temppath, copySubDirs, forcecopy)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Polls on each tick: recover button visibility, recovery output, whether launching is
    ''' allowed, and updater button styling.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Dim bCanLaunch As Boolean

        'Determine if we should show the Recover button
        Dim TEMPrecoverE As System.IO.FileInfo
        Dim TEMPrecoverF As System.IO.FileInfo
        ' New FileInfo objects are built on each tick so Exists reflects the drives now, not the
        ' state cached in RecoverE/RecoverF.
        TEMPrecoverE = New System.IO.FileInfo(RecoverE.FullName)
        TEMPrecoverF = New System.IO.FileInfo(RecoverF.FullName)

        If TEMPrecoverE.Exists Or TEMPrecoverF.Exists Then
            btnRecover.Enabled = True
            btnRecover.Visible = True
        Else
            btnRecover.Enabled = False
            btnRecover.Visible = False
        End If

        'Determine if updates are there
        Dim TEMPupdaterE As System.IO.FileInfo
        Dim TEMPupdaterF As System.IO.FileInfo
        TEMPupdaterE = New System.IO.FileInfo(FindUpdatesE.FullName)
        TEMPupdaterF = New System.IO.FileInfo(FindUpdatesF.FullName)

        'Show Recover Status
        If (bDoShowStatusRecover) Then
            Dim strFix As String
            ' strRecoverOutput is appended by the OutputDataReceived handler attached in
            ' btnRecover_Click.
            strFix = strRecoverOutput
            If strFix.Length > 20 Then
                ' Shows only the last 20 characters. For a 35-character buffer, Substring(15)
                ' shows characters 16 to 35. Each captured line ends in vbCrLf, so the last two of
                ' these are a line break.
                lblStatus.Text = strFix.Substring(strFix.Length - 20)
            Else
                lblStatus.Text = strFix
            End If
            ' Once the process has exited, releasing it and setting it to Nothing lets
            ' btnRecover_Click start another run, since it only starts when processRecover is
            ' Nothing.
            If (processRecover.HasExited) Then
                lblStatus.Text = "Recovery Finished"
                bDoShowStatusRecover = False
                processRecover.Dispose()
                processRecover = Nothing
            End If
        End If

        'Determine Running Processes
        Dim RunningAPP() As Diagnostics.Process = System.Diagnostics.Process.GetProcessesByName("PortablePCApp")
        Dim RunningDash() As Diagnostics.Process = System.Diagnostics.Process.GetProcessesByName("DXNDashboard")
        Dim RunningUpdater() As Diagnostics.Process = System.Diagnostics.Process.GetProcessesByName("Flashinator")
        ' GetProcessesByName returns an empty array when nothing matches, so the length tests
        ' decide. One running dashboard alone disables all three launch buttons.
        If Not (RunningAPP Is Nothing) And Not (RunningDash Is Nothing) And Not (RunningUpdater Is Nothing) And (0 < RunningAPP.Length Or 0 < RunningDash.Length Or 0 < RunningUpdater.Length) Then
            btnStartFlowMeter.Enabled = False
            btnRunDash.Enabled = False
            btnRunUpdater.Enabled = False
            bCanLaunch = False
        Else
            btnStartFlowMeter.Enabled = True
            btnRunDash.Enabled = True
            btnRunUpdater.Enabled = True
            bCanLaunch = True
        End If

        '--------- Updater
        If TEMPupdaterE.Exists Or TEMPupdaterF.Exists Then
            btnRunUpdater.Text = "Start Updater"
            btnRunUpdater.BackColor = Color.SteelBlue
            btnRunUpdater.ForeColor = Color.White
            btnRunUpdater.Visible = True
        Else
            btnRunUpdater.Text = "Insert USB Update Drive"
            btnRunUpdater.BackColor = Color.DimGray
            btnRunUpdater.ForeColor = Color.Silver
            btnRunUpdater.Enabled = False
            btnRunUpdater.Visible = True
        End If

        ' Applied on every tick, which ends the TopMost set in Load.
        Me.TopMost = False
        Me.SendToBack()

    End Sub

    ''' <summary>
    ''' LaunchApp(True) is reached only when EMBMode.inf exists and DebugMode.inf does not. Every
    ''' other combination takes the D: launch.
    ''' </summary>
    Private Sub btnStartFlowMeter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartFlowMeter.Click
        'Code to determine if we start debug mode
        ' Launch Unit normal start
        Dim DetectDebug As System.IO.FileInfo
        DetectDebug = New System.IO.FileInfo("D:\Program Files\PortableFlowmeter\state\DebugMode.inf")

        Dim DetectEMBMode As New System.IO.FileInfo("D:\Program Files\PortableFlowmeter\state\EMBMode.inf")
        If Not (DetectEMBMode.Exists) Then
            lblStatus.Text = "D: Mode Launch"
            LaunchApp(False)
            Return
        End If

        If DetectDebug.Exists() Then
            lblStatus.Text = "D: Mode Launch"
            LaunchApp(False)
            Return
        End If

        LaunchApp(True)
        'Note: there's a timer for displaying status.
    End Sub

    ''' <summary>
    ''' When bLaunchDirect is True, it tries the C: batch file (minimized) and then the C:
    ''' executable (default window). When False, it only tries the D: batch file. Errors from
    ''' Process.Start are not caught here.
    ''' </summary>
    Private Sub LaunchApp(ByVal bLaunchDirect As Boolean)
        Dim AppStartup As System.IO.FileInfo
        Dim AppStartupLaunchArgs As ProcessStartInfo
        Dim AppStartupC As System.IO.FileInfo
        Dim AppStartupLaunchArgsC As ProcessStartInfo
        AppStartupC = New System.IO.FileInfo("C:\Program Files\PortableFlowmeter\app\AppStartup.bat")
        Dim AppC As System.IO.FileInfo
        AppC = New System.IO.FileInfo("C:\Program Files\PortableFlowmeter\app\PortablePCApp.exe")

        AppStartup = New System.IO.FileInfo("D:\Program Files\PortableFlowmeter\app\AppStartup.bat")

        AppStartupLaunchArgsC = New ProcessStartInfo(AppStartupC.FullName)
        AppStartupLaunchArgs = New ProcessStartInfo(AppStartup.FullName)
        AppStartupLaunchArgsC.WindowStyle = ProcessWindowStyle.Minimized
        AppStartupLaunchArgs.WindowStyle = ProcessWindowStyle.Minimized

        If (bLaunchDirect) Then
            'Attempt launch of C-mode
            If (AppStartupC.Exists) Then
                If (bDebugMode) Then
                End If
                lblStatus.Text = "Normal Start APP"
                System.Diagnostics.Process.Start(AppStartupLaunchArgsC)
            ElseIf (AppC.Exists) Then
                If (bDebugMode) Then
                End If
                lblStatus.Text = "Normal Start APP"
                System.Diagnostics.Process.Start(AppC.FullName)
            Else
                lblStatus.Text = "Error: No APP Files A"
            End If

        Else
            'Check if D-mode is active
            If (AppStartup.Exists) Then
                If (bDebugMode) Then
                End If
                lblStatus.Text = "Launch D Mode"
                System.Diagnostics.Process.Start(AppStartupLaunchArgs)
            Else
                lblStatus.Text = "Error: No APP Debug"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Nothing means no recovery run is tracked. It is set in btnRecover_Click and released by
    ''' Timer1_Tick after exit.
    ''' </summary>
    Public processRecover As System.Diagnostics.Process
    ''' <summary>
    ''' The output handler appends to this from a thread-pool thread, while the timer reads it on
    ''' the UI thread.
    ''' </summary>
    Dim strRecoverOutput As String = ""
    Public processEnHORM As System.Diagnostics.Process
    Private Sub btnRecover_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecover.Click

        Dim RecoverFile As System.IO.FileInfo
        ' Refresh is needed because FileInfo caches Exists from its first query.
        RecoverE.Refresh()
        RecoverF.Refresh()

        If RecoverE.Exists Then
            RecoverFile = RecoverE
        ElseIf RecoverF.Exists Then
            RecoverFile = RecoverF
        Else
            Return
        End If

        If (DialogResult.Yes = MessageBox.Show("Are you sure you want to Attempt Update/Recover?", "!! WARNING !!", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)) Then
            Try
                If (IsNothing(processRecover)) Then
                    bDoShowStatusRecover = True     'Start Show recover status
                    lblStatus.Text = ""
                    Dim recoverCMD As System.Diagnostics.ProcessStartInfo
                    recoverCMD = New System.Diagnostics.ProcessStartInfo()
                    With recoverCMD
                        .FileName = RecoverFile.FullName
                        .Arguments = ""
                        .RedirectStandardOutput = True
                        .RedirectStandardInput = True
                        ' UseShellExecute must be False for stream redirection; CreateNoWindow
                        ' hides the console.
                        .UseShellExecute = False
                        .CreateNoWindow = True
                    End With
                    processRecover = Process.Start(recoverCMD)
                    strRecoverOutput = ""
                    ' The handler is attached before BeginOutputReadLine, which is what starts
                    ' raising OutputDataReceived. The end-of-stream event carries Nothing as Data
                    ' and still appends a bare vbCrLf.
                    AddHandler processRecover.OutputDataReceived, Sub(s, ev) strRecoverOutput &= ev.Data & vbCrLf
                    processRecover.BeginOutputReadLine()
                    ' Closing standard input gives the script end-of-stream, so a command that
                    ' reads input does not wait.
                    processRecover.StandardInput.Close()
                End If
            Catch ex As Win32Exception
                bDoShowStatusRecover = False
                lblStatus.Text = "Update/Recovery Fail"
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Prefers the C: batch file, started minimized, then the executable with default window
    ''' settings.
    ''' </summary>
    Private Sub btnRunDash_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRunDash.Click
        Dim DashStartup As System.IO.FileInfo
        DashStartup = New System.IO.FileInfo("C:\Program Files\PortableFlowmeter\dash\DashStartup.bat")
        Dim DashC As System.IO.FileInfo
        DashC = New System.IO.FileInfo("C:\Program Files\PortableFlowmeter\dash\DXNDashboard.exe")
        Dim DashStartupLaunchArgs As ProcessStartInfo
        DashStartupLaunchArgs = New ProcessStartInfo(DashStartup.FullName)
        Dim DashLaunchArgsC As ProcessStartInfo
        DashLaunchArgsC = New ProcessStartInfo(DashC.FullName)
        DashStartupLaunchArgs.WindowStyle = ProcessWindowStyle.Minimized

        If DashStartup.Exists Then
            If (bDebugMode) Then
            End If
            lblStatus.Text = "Normal Launch Dashboard"
            System.Diagnostics.Process.Start(DashStartupLaunchArgs)

        ElseIf DashC.Exists Then
            If (bDebugMode) Then
            End If
            lblStatus.Text = "Normal Launch Dashboard"
            System.Diagnostics.Process.Start(DashC.FullName)
        Else
            'Write to screen "No Dash Found"
            lblStatus.Text = "Error! No Dashboard Files"
        End If
    End Sub

    ''' <summary>
    ''' Refresh re-checks at click time, E: before F:. SendToBack moves this form behind the
    ''' updater's window.
    ''' </summary>
    Private Sub btnRunUpdater_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRunUpdater.Click

        FindUpdatesE.Refresh()
        FindUpdatesF.Refresh()
        If FindUpdatesE.Exists Then
            lblStatus.Text = "Launch Updater"
            Process.Start(FindUpdatesE.FullName)
            Me.SendToBack()
        ElseIf FindUpdatesF.Exists Then
            lblStatus.Text = "Launch Updater"
            Process.Start(FindUpdatesF.FullName)
            Me.SendToBack()
        Else
            lblStatus.Text = "Error! Invalid Update Files"
        End If

    End Sub

End Class


''' <summary>
''' Exists reports that the file was found and Success that parsing finished. Only fDate is filled
''' in by the constructor.
''' </summary>
Public Class VersionFromFile
    Public Exists As Boolean = False
    Public Success As Boolean = False

    Public Rev As String = ""
    Public Version As String = ""
    Public strDate As String = ""
    Public iDate As Integer = 0
    Public fDate As Double = 0
    Private ScannedLines() As String


    Public Sub New(ByVal file As System.IO.FileInfo)

        ' Refresh makes Exists reflect the disk now, even if the caller queried this FileInfo
        ' earlier.
        file.Refresh()
        If Not file.Exists Then
            Success = False
            Return
        Else
            Exists = True
        End If

        Try
            ' Any read error leaves Exists True but Success False.
            ScannedLines = System.IO.File.ReadAllLines(file.FullName)
        Catch ex As Exception
            Success = False
            Return
        End Try

        If IsNothing(ScannedLines) Then
            Success = False
            Return
        End If
        ' Exactly three lines are required; a fourth line, even a blank one, fails.
        If ScannedLines.Length <> 3 Then
            Success = False
            Return
        End If

        ' LastIndexOf must return 0, so the third line must start with "Date = " and contain no
        ' later "Date = ". For example, "Date = 20.5" passes but " Date = 20.5" fails.
        Dim bJibbish As Boolean = ScannedLines(2).LastIndexOf("Date = ") <> 0
        Dim index As Integer = ScannedLines(2).LastIndexOf("=")
        ' For "Date = 20.5", index is 5. Mid is 1-based, so position 7 starts at the space after
        ' "=", giving " 20.5".
        Dim s As String = Mid(ScannedLines(2), index + 2)

        If (-1 = index) Or bJibbish Then
            Success = False
            Return
        Else
            ' Val skips leading spaces and returns 0 when no number starts the text, so a
            ' non-numeric date still ends with Success True and fDate 0.
            fDate = Val(s)
        End If

        Success = True

    End Sub
End Class
