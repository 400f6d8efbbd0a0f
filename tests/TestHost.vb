Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Lays out the stand-in host in the tests' own registry and opens the program's screens as the
''' program joins them.
''' </summary>
Friend Module TestHost

    Friend ReadOnly AppDir As String = Path.GetDirectoryName(GetType(frmStart).Assembly.Location)
    Friend ReadOnly BackupDir As String = Path.Combine(Mid(Path.GetTempPath, 1, 3), clsCommonInfo.UGBK_DIR)
    Private Const HostKey As String = "SOFTWARE\EVRIFEN\ITERAN"
    Private Const UninstallKey As String = "Software\Microsoft\Windows\CurrentVersion\Uninstall\iTERAN_AE"

    ''' <summary>Installs a stand-in host of the given version in a new folder; Nothing removes it.</summary>
    Friend Function InstallHost(ByVal version As String) As String
        Registry.LocalMachine.DeleteSubKeyTree(UninstallKey, False)
        Registry.LocalMachine.DeleteSubKeyTree(HostKey, False)
        If version Is Nothing Then Return Nothing
        Dim dir As String = Path.Combine(Path.GetTempPath(), "it2host_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(dir, "mdb"))
        WriteVersion(dir, version)
        SetValue(UninstallKey, "DisplayName", "iTERAN／AE")
        SetValue(HostKey, "INSTALL_DIR", dir)
        Return dir
    End Function

    Friend Sub WriteVersion(ByVal dir As String, ByVal version As String)
        File.WriteAllText(Path.Combine(dir, "iTERANVer.xml"), "<iTeranVer><iTeranConf><Kubun>VERSION</Kubun><Value>" &
                          version & "</Value></iTeranConf></iTeranVer>")
    End Sub

    Friend Sub SetValue(ByVal keyName As String, ByVal name As String, ByVal value As Object)
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(keyName)
            key.SetValue(name, value)
            key.Flush()
        End Using
    End Sub

    ''' <summary>Opens the start screen as Main does; its OnLoad reads PatternSet.xml.</summary>
    Friend Function OpenStart() As frmStart
        Dim form As New frmStart()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Friend Function InfoOf(ByVal form As frmStart) As clsCommonInfo
        Return CType(GetType(frmStart).GetField("cInfo", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), clsCommonInfo)
    End Function

    ''' <summary>Closes the start screen the way the program's own exit paths do, with no question.</summary>
    Friend Sub CloseStart(ByVal form As frmStart)
        GetType(frmStart).GetField("CloseFlg", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(form, True)
        form.Close()
    End Sub

    ''' <summary>Presses the named button on the next message box that opens on this thread.</summary>
    Friend Sub AnswerNextMessage(ByVal button As String)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each box As Form In Application.OpenForms
                    For Each c As Control In box.Controls
                        If TypeOf c Is Button AndAlso c.Text = button AndAlso box.Modal Then
                            timer.Dispose()
                            CType(c, Button).PerformClick()
                            Return
                        End If
                    Next
                Next
            End Sub
        timer.Start()
    End Sub

    Friend Function ReadLog(ByVal file As String) As String
        Return IO.File.ReadAllText(file, Text.Encoding.GetEncoding("shift_jis"))
    End Function

    Friend Function TodayLog() As String
        Return ReadLog(Path.Combine(BackupDir, "upLog_" & Now.ToString("yyyyMMdd") & ".log"))
    End Function

End Module
