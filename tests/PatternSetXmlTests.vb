''' <summary>
''' Tests clsPatternSetXml.initReadXml. It returns False for a missing file, and for the sample
''' beside the program with any one of its five required tables cut out. It returns True for a
''' minimal body holding just those five tables, and the expansion-program and check-process counts
''' are then zero. WriteXml wraps a body in a PatternSet root inside a fresh temp file.
''' </summary>
Public Class PatternSetXmlTests

    Private Shared Function WriteXml(ByVal body As String) As String
        Dim file As String = Path.GetTempFileName()
        IO.File.WriteAllText(file, "<PatternSet>" & body & "</PatternSet>")
        Return file
    End Function

    <Fact>
    Public Sub MissingFileOrRequiredTableIsRefused()
        Dim xml As New clsPatternSetXml()
        Assert.False(xml.initReadXml(Path.Combine(AppDir, "NoSuchPatternSet.xml")))
        Dim sample As String = IO.File.ReadAllText(Path.Combine(AppDir, "PatternSet.xml"))
        For Each table As String In {"CHAIN_INFO", "DISPLAY_START", "DISPLAY_PROC", "DISPLAY_END", "SETUP_DEFAULT"}
            Dim file As String = Path.GetTempFileName()
            ' The lazy match removes just that table's element with its children and leaves the
            ' rest of the sample as it was.
            IO.File.WriteAllText(file, Text.RegularExpressions.Regex.Replace(sample, "<" & table & ">[\s\S]*?</" & table & ">", ""))
            Assert.False(xml.initReadXml(file), table)
        Next
    End Sub

    <Fact>
    Public Sub AbsentOptionalTablesCountAsZero()
        Dim xml As New clsPatternSetXml()
        Dim file As String = WriteXml("<CHAIN_INFO><CHAIN_CODE>1</CHAIN_CODE></CHAIN_INFO><DISPLAY_START><MSG_NO01>a</MSG_NO01></DISPLAY_START>" &
                                      "<DISPLAY_PROC><MSG_NO01>b</MSG_NO01></DISPLAY_PROC><DISPLAY_END><MSG_NO01>c</MSG_NO01></DISPLAY_END>" &
                                      "<SETUP_DEFAULT><VERSION_UP_CHECK>1</VERSION_UP_CHECK></SETUP_DEFAULT>")
        Assert.True(xml.initReadXml(file))
        Assert.Equal(0, xml.getExpansionProgramCount())
        Assert.Equal(0, xml.getCheckProcessCount())
    End Sub

End Class
