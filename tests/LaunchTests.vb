<Collection("unit folder")>
Public Class LaunchTests

    <Fact>
    Public Sub StartFlowmeter_InDMode_StartsDThenCApp()
        NewUnit(True)
        Using form = ShowForm()
            Dim texts As List(Of String) = StatusTexts(form)
            form.btnStartFlowMeter.PerformClick()
            Assert.Equal({"D: Mode Launch", "Launch D Mode", "Normal Start APP"}, texts)
            Pump(0.5)
            Assert.True(Running("PortablePCApp"))
        End Using
    End Sub

    <Fact>
    Public Sub StartFlowmeter_InEMBMode_StartsTheCAppWithoutItsScript()
        NewUnit(True)
        System.IO.File.WriteAllText("D:/Program Files/PortableFlowmeter/state/EMBMode.inf", "")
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

            EndStandIns()
            System.IO.File.Delete("C:/Program Files/PortableFlowmeter/dash/DashStartup.bat")
            Relink()
            form.lblStatus.Text = ""
            form.btnRunDash.PerformClick()
            Assert.Equal("Normal Launch Dashboard", form.lblStatus.Text)
            Pump(0.5)
            Assert.True(Running("DXNDashboard"))
        End Using
    End Sub

    <Fact>
    Public Sub Updater_StartsFromE_ElseFromF()
        NewUnit(True)
        For Each drive As String In {"E:", "F:"}
            If drive = "F:" Then
                EndStandIns()
                Directory.CreateDirectory("F:")
                Directory.Move("E:/PortableFlowmeter", "F:/PortableFlowmeter")
                Relink()
            End If
            Using form = ShowForm()
                form.btnRunUpdater.PerformClick()
                Assert.Equal("Launch Updater", form.lblStatus.Text)
                Pump(0.5)
                Assert.True(Running("Flashinator"), drive)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub Recovery_RunsAfterYes_ShowingItsOutput_AndNotAfterNo()
        NewUnit(True)
        Using form = ShowForm()
            Pump(1.2)
            Dim texts As List(Of String) = StatusTexts(form)
            Answer(DialogResult.No)
            form.btnRecover.PerformClick()
            Assert.Null(form.processRecover)
            Assert.Empty(texts)

            Answer(DialogResult.Yes)
            form.btnRecover.PerformClick()
            Assert.NotNull(form.processRecover)
            Dim stopAt As DateTime = DateTime.Now.AddSeconds(10)
            While form.lblStatus.Text <> "Recovery Finished" And DateTime.Now < stopAt
                Pump(0.2)
            End While
            Assert.Equal("Recovery Finished", form.lblStatus.Text)
            Assert.Contains(texts, Function(text) text.Contains("Recovery complete"))
            Assert.Null(form.processRecover)
        End Using
    End Sub

End Class
