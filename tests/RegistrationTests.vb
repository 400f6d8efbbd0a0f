Imports Mono.Data.Sqlite

Public Class RegistrationTests

    ''' <summary>
    ''' The registry key and the conf, rpt and xsd folders that registration fills are all named
    ''' after this chain code.
    ''' </summary>
    Private Const ChainCode As String = "0000012345"
    Private Const ChainKey As String = "SOFTWARE\EVRIFEN\iTERAN\" & ChainCode
    ''' <summary>
    ''' Moving this package aside changes an upgrade case into result 8.
    ''' </summary>
    Private ReadOnly Installer As String = Path.Combine(AppDir, "etc", "iTERAN_AE_Setup.msi")

    Private Shared Function ChainValue(ByVal name As String) As Object
        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(ChainKey)
            Return key.GetValue(name)
        End Using
    End Function

    <Fact>
    Public Sub HostSituationChoosesTheRegistrationPath()
        Dim form As frmStart = OpenStart()
        Try
            ' With no host registered, the situation check answers 9.
            InstallHost(Nothing)
            Assert.Equal(9, form.iTERANSituation())
            ' Version 2.0.9 is below what gives 0, so the answer is 1 while the installer package
            ' exists and 8 without it.
            Dim dir As String = InstallHost("2.0.9")
            Assert.Equal(1, form.iTERANSituation())
            File.Move(Installer, Installer & ".bak")
            Try
                Assert.Equal(8, form.iTERANSituation())
            Finally
                File.Move(Installer & ".bak", Installer)
            End Try
            ' Neither 1 nor 8 sets the copy targets.
            Assert.Null(InfoOf(form).FileCopyToConf)
            WriteVersion(dir, "2.1.0")
            ' At 2.1.0 the answer is 0, and the copy targets become conf under the chain code and
            ' mdb, both under the registry's INSTALL_DIR.
            Assert.Equal(0, form.iTERANSituation())
            Assert.Equal(Path.Combine(dir, "conf", ChainCode), InfoOf(form).FileCopyToConf)
            Assert.Equal(Path.Combine(dir, "mdb"), InfoOf(form).FileCopyToMdb)
            ' A part with more digits than the required one is still newer.
            WriteVersion(dir, "10.0.0")
            ' Parts compare as numbers: as text, "10" would sort before "2".
            Assert.Equal(0, form.iTERANSituation())
        Finally
            CloseStart(form)
        End Try
    End Sub

    <Fact>
    Public Sub RegistrationCopiesThePatternAndWritesTheChainIntoDatabaseAndRegistry()
        Dim dir As String = InstallHost("2.1.0")
        ' Without the chain key this is a first registration, so INITDATE gets written fresh.
        Registry.LocalMachine.DeleteSubKeyTree(ChainKey, False)
        Dim form As frmStart = OpenStart()
        Try
            Assert.Equal(0, form.iTERANSituation())
            ' Release 393295 is .NET Framework 4.6 itself.
            SetValue("SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full", "Release", 393295)
            ' The framework check reads the Release value set just above and has to accept it.
            Assert.True(New clsRegistMainProc(InfoOf(form)).checkFrameWork4Reg())
            Assert.True(New clsRegistMainProc(InfoOf(form)).ProcPatternRegist())

            For Each copied As String In {"conf/0000012345/ChainSetting.xml", "rpt/0000012345/Order.rpt",
                                          "xsd/0000012345/ChainSetting.xsd", "mdb/iTERAN.mdb"}
                Assert.True(File.Exists(Path.Combine(dir, copied)), copied)
            Next
            ' The copied .mdb is opened as an SQLite file to read back the chain row.
            Using conn As New SqliteConnection("Data Source=" & Path.Combine(dir, "mdb", "iTERAN.mdb"))
                conn.Open()
                Using cmd As New SqliteCommand("SELECT BST_BST_CD, BST_BST_NM, BST_KANA_NM FROM ITMBST WHERE BST_SYA_CD = @code", conn)
                    cmd.Parameters.AddWithValue("@code", ChainCode)
                    Using row As SqliteDataReader = cmd.ExecuteReader()
                        ' Exactly one ITMBST row exists for the chain code, holding the sample's
                        ' name and kana name.
                        Assert.True(row.Read())
                        Assert.Equal({ChainCode, "サンプルチェーン", "ｻﾝﾌﾟﾙﾁｪｰﾝ"}, {row.GetString(0), row.GetString(1), row.GetString(2)})
                        Assert.False(row.Read())
                    End Using
                End Using
            End Using
            ' INITDATE is today's yyyyMMdd read as a number, written in hex and reversed; for
            ' example, 12345678 is BC614E in hex, stored as "E416CB".
            Assert.Equal(StrReverse(CLng(Now.ToString("yyyyMMdd")).ToString("X")), ChainValue("INITDATE"))
            Assert.Equal("", ChainValue("PASSWORD"))
            Assert.Contains("外部プログラム起動終了", TodayLog())
        Finally
            CloseStart(form)
        End Try
    End Sub

    <Fact>
    Public Sub RerunKeepsTheFirstDateAndRunsEachExpansionProgram()
        InstallHost("2.1.0")
        ' An INITDATE that already exists marks a rerun, and registration must keep it unchanged.
        SetValue(ChainKey, "INITDATE", "1ABCDEF")
        Dim marker As String = Path.Combine(AppDir, "etc", "expansion.ran")
        Dim script As String = Path.Combine(AppDir, "etc", "expansion.sh")
        File.Delete(marker)
        ' The script only creates a marker file, so it shows whether the expansion program ran.
        ' chmod makes the script executable.
        File.WriteAllText(script, "#!/bin/sh" & vbLf & "touch '" & marker & "'" & vbLf)
        Process.Start("chmod", "+x " & script).WaitForExit()
        Dim xml As String = Path.GetTempFileName()
        ' Adds one ExpansionProgram entry naming the script, with WAIT_MODE 1, to a copy of the
        ' sample.
        File.WriteAllText(xml, File.ReadAllText(Path.Combine(AppDir, "PatternSet.xml")).Replace("</PatternSet>",
                          "<ExpansionProgram><PROGRAM_NAME>expansion.sh</PROGRAM_NAME><WAIT_MODE>1</WAIT_MODE></ExpansionProgram></PatternSet>"))
        Dim form As frmStart = OpenStart()
        Try
            ' The loaded copy replaces the sample in the form's shared info, which registration
            ' reads.
            Assert.True(InfoOf(form).SetXml.initReadXml(xml))
            Assert.Equal(0, form.iTERANSituation())
            Assert.True(New clsRegistMainProc(InfoOf(form)).ProcPatternRegist())
            Assert.Equal("1ABCDEF", ChainValue("INITDATE"))
            ' The marker is checked straight after registration returns.
            Assert.True(File.Exists(marker))
        Finally
            CloseStart(form)
            File.Delete(script)
        End Try
    End Sub

    <Fact>
    Public Sub UpgradeRunsTheHostInstallerThenRegistersIntoTheRegistryFolder()
        Dim dir As String = InstallHost("2.0.9")
        Dim form As frmStart = OpenStart()
        Try
            Assert.Equal(1, form.iTERANSituation())
            ' As Button1_Click does when the upgrade question is answered Yes.
            InfoOf(form).upGradeFlag = True
            ' With upGradeFlag set, registration first runs the host installer. That rewrites the
            ' version file, which is then read back as 2.1.0.
            Assert.True(New clsRegistMainProc(InfoOf(form)).ProcPatternRegist())
            Assert.Equal("2.1.0", form.GetVersion(Path.Combine(dir, "iTERANVer.xml")))
            ' After the upgrade, the copy targets still come from the registry's INSTALL_DIR.
            Assert.Equal(Path.Combine(dir, "conf", ChainCode), InfoOf(form).FileCopyToConf)
            Assert.True(File.Exists(Path.Combine(dir, "conf", ChainCode, "ChainSetting.xml")))
        Finally
            CloseStart(form)
        End Try
    End Sub

End Class
