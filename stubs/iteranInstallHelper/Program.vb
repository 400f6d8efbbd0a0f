' Stand-in for the helper programs and installers that the registration runs from etc\, which
' cannot be had here. One program serves every name; it acts by the name it was started under:
'   iteranInstallHelper.exe -C 4    answers a code for this OS (never 0 or 999)
'   iteranInstallHelper.exe -C 2    answers 0 when the registry records .NET Framework 3.5, else 1
'   iteranInstallHelper.exe -S 102  records .NET Framework 3.5 as installed and answers 0
'   NDP46-KB3045560-Web.exe         records a .NET Framework 4.6 Release value and answers 0
'   iteranInstallHelperVB.exe 1 [folder]
'       installs or upgrades the stand-in host from iTERAN_AE_Setup.msi beside it: the version
'       file that the package carries goes into the host's install folder (the registry's
'       INSTALL_DIR, else the folder given), with an empty mdb folder and the host's registry
'       entries. Answers 2 when the package is missing, 3 when there is no install folder.
Imports System.IO
Imports Microsoft.Win32

Module Program

    Private Const NDP35Key As String = "SOFTWARE\Microsoft\NET Framework Setup\NDP\v3.5"
    Private Const NDP4Key As String = "SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full"
    Private Const HostKey As String = "SOFTWARE\EVRIFEN\ITERAN"
    Private Const HostUninstallKey As String = "Software\Microsoft\Windows\CurrentVersion\Uninstall\iTERAN_AE"
    Private Const HostName As String = "iTERAN／AE"
    Private Const HostVersionFile As String = "iTERANVer.xml"
    Private Const SetupPackage As String = "iTERAN_AE_Setup.msi"

    Function Main(ByVal args As String()) As Integer
        Dim exePath As String = Reflection.Assembly.GetExecutingAssembly().Location
        Dim cmd As String = String.Join(" ", args)
        Select Case Path.GetFileNameWithoutExtension(exePath).ToLowerInvariant()
            Case "iteraninstallhelper"
                Select Case cmd
                    Case "-C 4"
                        Dim v As Version = Environment.OSVersion.Version
                        Return Math.Max(1, (v.Major * 10 + v.Minor) Mod 256)
                    Case "-C 2"
                        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(NDP35Key)
                            Return If(key IsNot Nothing AndAlso CInt(key.GetValue("Install", 0)) = 1, 0, 1)
                        End Using
                    Case "-S 102"
                        SetValues(NDP35Key, "Install", 1)
                        Return 0
                End Select
                Return 1
            Case "ndp46-kb3045560-web"
                SetValues(NDP4Key, "Release", 393297)
                Return 0
            Case "iteraninstallhelpervb"
                If args.Length = 0 OrElse args(0) <> "1" Then Return 1
                Dim package As String = Path.Combine(Path.GetDirectoryName(exePath), SetupPackage)
                If Not File.Exists(package) Then Return 2
                Dim installDir As String = Nothing
                Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(HostKey)
                    If key IsNot Nothing Then installDir = CStr(key.GetValue("INSTALL_DIR"))
                End Using
                If String.IsNullOrEmpty(installDir) AndAlso args.Length > 1 Then installDir = Path.GetFullPath(args(1))
                If String.IsNullOrEmpty(installDir) Then Return 3
                Directory.CreateDirectory(Path.Combine(installDir, "mdb"))
                File.Copy(package, Path.Combine(installDir, HostVersionFile), True)
                SetValues(HostKey, "INSTALL_DIR", installDir)
                SetValues(HostUninstallKey, "DisplayName", HostName)
                Return 0
        End Select
        Return 1
    End Function

    Private Sub SetValues(ByVal keyName As String, ByVal name As String, ByVal value As Object)
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(keyName)
            key.SetValue(name, value)
        End Using
    End Sub

End Module
