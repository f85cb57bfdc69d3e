<Collection("unit folder")>
Public Class TimerTests

    <Fact>
    Public Sub Tick_ShowsLaunches_AndGreysThemOutWhileAProgramRuns()
        NewUnit(True)
        Using form = ShowForm()
            Pump(1.2)
            Assert.True(form.btnRecover.Visible And form.btnRecover.Enabled)
            Assert.Equal("Start Updater", form.btnRunUpdater.Text)
            Assert.Equal(Drawing.Color.SteelBlue, form.btnRunUpdater.BackColor)
            Assert.True(form.btnStartFlowMeter.Enabled And form.btnRunDash.Enabled And form.btnRunUpdater.Enabled)

            form.btnRunDash.PerformClick()
            Pump(1.2)
            Assert.True(Running("DXNDashboard"))
            Assert.False(form.btnStartFlowMeter.Enabled Or form.btnRunDash.Enabled Or form.btnRunUpdater.Enabled)

            While Running("DXNDashboard")
                Pump(0.2)
            End While
            Pump(1.2)
            Assert.True(form.btnStartFlowMeter.Enabled And form.btnRunDash.Enabled And form.btnRunUpdater.Enabled)
        End Using
    End Sub

End Class
