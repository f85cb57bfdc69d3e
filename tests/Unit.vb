'The unit's drives for a test: a new working folder, laid out by stubs/layout as the start command does.
Module Unit

    Private Declare Function dup Lib "libc" (ByVal fd As Integer) As Integer
    Private Declare Function dup2 Lib "libc" (ByVal fd As Integer, ByVal fd2 As Integer) As Integer

    Private ReadOnly Stubs As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs"))

    'Makes a new working folder, with the unit's files laid out in it or empty
    Sub NewUnit(ByVal bLaidOut As Boolean)
        EndStandIns()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Environment.CurrentDirectory = folder
        If bLaidOut Then Relink()
    End Sub

    'Runs stubs/layout again after a test changed the unit's files
    Sub Relink()
        Dim layout As Process = Process.Start("sh", """" & Path.Combine(Stubs, "layout") & """ """ & Environment.CurrentDirectory & """")
        layout.WaitForExit()
        Assert.Equal(0, layout.ExitCode)
    End Sub

    'Shows the QuickStart form as the program does; what the kernel32 stand-in prints meanwhile goes to printed
    Function ShowForm(Optional ByRef printed As String = Nothing) As Global.QuickStart.QuickStart
        Dim form As New Global.QuickStart.QuickStart
        Dim capture As String = Path.GetTempFileName()
        Dim savedStdout As Integer = dup(1)
        Using file As New FileStream(capture, FileMode.Create)
            dup2(file.SafeFileHandle.DangerousGetHandle().ToInt32(), 1)
            form.Show()
            dup2(savedStdout, 1)
        End Using
        printed = System.IO.File.ReadAllText(capture)
        Return form
    End Function

    'Lets the form's events and its timer run for a while
    Sub Pump(ByVal seconds As Double)
        Dim stopAt As DateTime = DateTime.Now.AddSeconds(seconds)
        While DateTime.Now < stopAt
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    'Records every text that the status line shows
    Function StatusTexts(ByVal form As Global.QuickStart.QuickStart) As List(Of String)
        Dim texts As New List(Of String)
        AddHandler form.lblStatus.TextChanged, Sub() texts.Add(form.lblStatus.Text)
        Return texts
    End Function

    'Answers the next message box with result
    Sub Answer(ByVal result As DialogResult)
        Dim answerer As New Timer With {.Interval = 200, .Enabled = True}
        AddHandler answerer.Tick, Sub()
                                      For Each box As Form In Application.OpenForms
                                          If Not TypeOf box Is Global.QuickStart.QuickStart Then
                                              answerer.Dispose()
                                              box.DialogResult = result
                                              Exit For
                                          End If
                                      Next
                                  End Sub
    End Sub

    Function Running(ByVal name As String) As Boolean
        Return Process.GetProcessesByName(name).Length > 0
    End Function

    'Ends the stand-in programs that a test started
    Sub EndStandIns()
        For Each name As String In {"PortablePCApp", "DXNDashboard", "Flashinator"}
            For Each p As Process In Process.GetProcessesByName(name)
                p.Kill()
                p.WaitForExit()
            Next
        Next
    End Sub

End Module
