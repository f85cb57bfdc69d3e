<Collection("unit folder")>
Public Class LaunchTests

    <Fact>
    Public Sub StartFlowmeter_InDModeOrDebugMode_StartsTheDAppOnce()
        NewUnit(True)
        For Each bDebug As Boolean In {False, True}
            If bDebug Then
                EndStandIns()
                System.IO.File.WriteAllText("D:/Program Files/PortableFlowmeter/state/EMBMode.inf", "")
                System.IO.File.WriteAllText("D:/Program Files/PortableFlowmeter/state/DebugMode.inf", "")
                Relink()
            End If
            Using form = ShowForm()
                ' The handler is attached before the click so every status text is recorded in
                ' order, not only the last one.
                Dim texts As List(Of String) = StatusTexts(form)
                form.btnStartFlowMeter.PerformClick()
                Assert.Equal({"D: Mode Launch", "Launch D Mode"}, texts)
                Pump(0.5)
                Assert.Equal(1, Process.GetProcessesByName("PortablePCApp").Length)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub StartFlowmeter_InEMBMode_StartsTheCAppWithoutItsScript()
        NewUnit(True)
        System.IO.File.WriteAllText("D:/Program Files/PortableFlowmeter/state/EMBMode.inf", "")
        ' With EMBMode.inf present and AppStartup.bat removed, the app must start without its
        ' script while still showing "Normal Start APP".
        System.IO.File.Delete("C:/Program Files/PortableFlowmeter/app/AppStartup.bat")
        Relink()
        Using form = ShowForm()
            Dim texts As List(Of String) = StatusTexts(form)
            form.btnStartFlowMeter.PerformClick()
            Assert.Equal({"Normal Start APP"}, texts)
            Pump(0.5)
            Assert.True(Running("PortablePCApp"))
        End Using
    End Sub

    <Fact>
    Public Sub AdministrationTools_StartTheDashboard_ByScriptElseDirectly()
        NewUnit(True)
        Using form = ShowForm()
            form.btnRunDash.PerformClick()
            Assert.Equal("Normal Launch Dashboard", form.lblStatus.Text)
            Pump(0.5)
            Assert.True(Running("DXNDashboard"))

            ' The dashboard is ended first, so the next Running check proves that the direct start
            ' worked rather than finding the earlier process.
            EndStandIns()
            System.IO.File.Delete("C:/Program Files/PortableFlowmeter/dash/DashStartup.bat")
            Relink()
            ' Clearing the label makes the next assertion depend on the second click setting the
            ' text again.
            form.lblStatus.Text = ""
            form.btnRunDash.PerformClick()
            Assert.Equal("Normal Launch Dashboard", form.lblStatus.Text)
            Pump(0.5)
            Assert.True(Running("DXNDashboard"))
        End Using
    End Sub

    <Fact>
    Public Sub Updater_StartsFromE_ElseFromF_AfterTheDriveChanged()
        NewUnit(True)
        Using form = ShowForm()
            For Each drive As String In {"E:", "F:"}
                If drive = "F:" Then
                    EndStandIns()
                    ' Moving the folder from E: to F: and pumping afterwards gives the form's
                    ' timer time to notice the new drive before the click.
                    Directory.CreateDirectory("F:")
                    Directory.Move("E:/PortableFlowmeter", "F:/PortableFlowmeter")
                    Relink()
                    Pump(1.2)
                End If
                form.lblStatus.Text = ""
                form.btnRunUpdater.PerformClick()
                Assert.Equal("Launch Updater", form.lblStatus.Text)
                Pump(0.5)
                ' The drive name is the assertion message, so a failure shows which pass failed.
                Assert.True(Running("Flashinator"), drive)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Recovery_RunsAfterYes_ShowingItsProgress_AndNotAfterNo()
        NewUnit(True)
        Using form = ShowForm()
            Pump(1.2)
            Dim texts As List(Of String) = StatusTexts(form)
            ' Answering No must leave processRecover unset and show no status text at all.
            Answer(DialogResult.No)
            form.btnRecover.PerformClick()
            Assert.Null(form.processRecover)
            Assert.Empty(texts)

            For Each drive As String In {"E:", "F:"}
                If drive = "F:" Then
                    'The script is now on F: and ends by reading an answer
                    Directory.CreateDirectory("F:/Program Files")
                    Directory.Move("E:/Program Files/PortableFlowmeter", "F:/Program Files/PortableFlowmeter")
                    System.IO.File.AppendAllText("F:/Program Files/PortableFlowmeter/recovery/recovery.bat", "read answer" & vbLf)
                    Relink()
                End If
                Answer(DialogResult.Yes)
                form.btnRecover.PerformClick()
                Assert.NotNull(form.processRecover)
                Pump(1.5)
                ' After 1.5 s the label shows a progress text containing "step" from the running
                ' script.
                Assert.Contains("step", form.lblStatus.Text)
                ' Polls for up to 10 s until the finished text appears; after that, processRecover
                ' must have been cleared.
                Dim stopAt As DateTime = DateTime.Now.AddSeconds(10)
                While form.lblStatus.Text <> "Recovery Finished" And DateTime.Now < stopAt
                    Pump(0.2)
                End While
                Assert.Equal("Recovery Finished", form.lblStatus.Text)
                Assert.Null(form.processRecover)
            Next
        End Using
    End Sub

End Class
