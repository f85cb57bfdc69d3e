<Collection("unit folder")>
Public Class StartTests

    Private Const StateFolder As String = "D:\Program Files\PortableFlowmeter\state\"

    <Fact>
    Public Sub Load_MakesStateFolder_StaysOnTop_AndUnlocksD()
        NewUnit(False)
        Dim printed As String = Nothing
        Using form = ShowForm(printed)
            Assert.True(New DirectoryInfo(StateFolder).Exists)
            Assert.True(form.TopMost)
            ' These printed calls show that UnlockD opened the D: volume and sent the unlock
            ' control code.
            Assert.Contains("CreateFileW \\.\D:", printed)
            Assert.Contains("DeviceIoControl 0x0009001C", printed)
        End Using
    End Sub

    <Fact>
    Public Sub Load_InDebugMode_IsNotOnTop_AndLeavesDLocked()
        NewUnit(True)
        System.IO.File.WriteAllText("D:/Program Files/PortableFlowmeter/state/DebugMode.inf", "")
        Relink()
        Dim printed As String = Nothing
        Using form = ShowForm(printed)
            Assert.False(form.TopMost)
            ' No CreateFileW line means UnlockD was never reached in debug mode.
            Assert.DoesNotContain("CreateFileW", printed)
        End Using
    End Sub

End Class
