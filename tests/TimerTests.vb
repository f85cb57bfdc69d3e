''' <summary>
''' Checks what the form's timer does to the buttons, pumping 1.2 s wherever at least one tick must
''' have run. With the unit laid out, the recovery and updater buttons are shown ready, and the
''' launch buttons are disabled while a program runs. Without the unit's files, each button reports
''' its own error, and the timer hides recovery and greys the updater.
''' </summary>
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

            ' Flashinator is started outside the form to show that the timer greys the buttons for
            ' a program it did not launch itself.
            Process.Start(Path.GetFullPath("E:/PortableFlowmeter/updater/Flashinator.exe"))
            Pump(1.2)
            Assert.False(form.btnStartFlowMeter.Enabled Or form.btnRunDash.Enabled Or form.btnRunUpdater.Enabled)

            While Running("Flashinator")
                Pump(0.2)
            End While
            Pump(1.2)
            Assert.True(form.btnStartFlowMeter.Enabled And form.btnRunDash.Enabled And form.btnRunUpdater.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub WithoutTheUnitsFiles_EachButtonShowsItsError()
        NewUnit(False)
        Using form = ShowForm()
            Dim texts As List(Of String) = StatusTexts(form)
            form.btnStartFlowMeter.PerformClick()
            ' With no files, the D-mode path runs first and fails with "Error: No APP Debug".
            Assert.Equal({"D: Mode Launch", "Error: No APP Debug"}, texts)
            ' The state folder already exists because loading created it, so this write succeeds
            ' and moves the next click onto the EMB path.
            System.IO.File.WriteAllText("D:\Program Files\PortableFlowmeter\state\EMBMode.inf", "")
            form.btnStartFlowMeter.PerformClick()
            Assert.Equal("Error: No APP Files A", form.lblStatus.Text)
            form.btnRunDash.PerformClick()
            Assert.Equal("Error! No Dashboard Files", form.lblStatus.Text)
            form.btnRunUpdater.PerformClick()
            Assert.Equal("Error! Invalid Update Files", form.lblStatus.Text)

            ' After a tick with no update drive present, recovery is hidden and the updater button
            ' turns grey and disabled.
            Pump(1.2)
            Assert.False(form.btnRecover.Visible Or form.btnRecover.Enabled)
            Assert.Equal("Insert USB Update Drive", form.btnRunUpdater.Text)
            Assert.Equal(Drawing.Color.DimGray, form.btnRunUpdater.BackColor)
            Assert.False(form.btnRunUpdater.Enabled)
        End Using
    End Sub

End Class
