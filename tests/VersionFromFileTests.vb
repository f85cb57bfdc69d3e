''' <summary>
''' Checks VersionFromFile against files written by Read into a fresh temp file. A three-line file
''' whose Date line holds a number succeeds and gives that number as fDate. A missing file, a
''' two-line file, or a third line with no date fails, while Exists stays True for any file that is
''' present.
''' </summary>
Public Class VersionFromFileTests

    Private Shared Function Read(ByVal ParamArray lines() As String) As VersionFromFile
        Dim file As String = Path.GetTempFileName()
        System.IO.File.WriteAllLines(file, lines)
        Return New VersionFromFile(New FileInfo(file))
    End Function

    <Fact>
    Public Sub ThreeLinesWithADate_GiveTheDate()
        Dim version As VersionFromFile = Read("Rev = 7", "Version = 2.1", "Date = 20161201.5")
        Assert.True(version.Exists)
        Assert.True(version.Success)
        Assert.Equal(20161201.5, version.fDate)
    End Sub

    <Fact>
    Public Sub MissingFile_OtherLineCount_OrNoDate_Fail()
        Dim missing As New VersionFromFile(New FileInfo(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())))
        Assert.False(missing.Exists)
        Assert.False(missing.Success)
        Dim twoLines As VersionFromFile = Read("Rev = 7", "Date = 20161201")
        Assert.True(twoLines.Exists)
        Assert.False(twoLines.Success)
        Assert.False(Read("Rev = 7", "Version = 2.1", "no date").Success)
    End Sub

End Class
