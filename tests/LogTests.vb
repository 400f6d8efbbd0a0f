''' <summary>
''' Checks the log in clsCommonInfo: initLogFile creates the backup folder and names a dated log
''' file there, and WriteLog and WriteLogEmpty append Shift-JIS text that ReadLog decodes.
''' </summary>
Public Class LogTests

    <Fact>
    Public Sub LogFileIsNamedByDateInTheBackupFolder()
        Dim info As New clsCommonInfo()
        info.initLogFile()
        Assert.Equal(Path.Combine(BackupDir, "upLog_" & Now.ToString("yyyyMMdd") & ".log"), info.LogFilePath)
        Assert.True(Directory.Exists(BackupDir))
    End Sub

    <Fact>
    Public Sub ErrorsStandBetweenMarkersAndRunsAreSeparatedOnlyInALogWithText()
        Dim info As New clsCommonInfo()
        info.LogFilePath = Path.GetTempFileName()
        ' On an empty log, the run separator writes nothing.
        info.WriteLogEmpty()
        Assert.Equal("", ReadLog(info.LogFilePath))
        info.WriteLog("通常", False)
        info.WriteLog("障害", True)
        info.WriteLogEmpty()
        ' Only the True call to WriteLog puts markers around its line. The separator written after
        ' text shows up as empty pieces after the end marker.
        Dim lines As String() = ReadLog(info.LogFilePath).Split({vbCrLf, vbLf}, StringSplitOptions.None)
        Assert.EndsWith(" 通常", lines(0))
        Assert.Equal("★★★★★エラー Start★★★★★", lines(1))
        Assert.EndsWith(" 障害", lines(2))
        Assert.Equal("★★★★★エラー End★★★★★", lines(3))
        Assert.Equal({"", "", ""}, lines.Skip(4).ToArray())
    End Sub

End Class
