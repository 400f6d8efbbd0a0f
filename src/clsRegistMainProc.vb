' Runs a one-shot setup sequence behind a progress dialog. It checks the OS and the .NET Framework
' 3.5 and 4.6 prerequisites through helper executables and the registry, and runs an upgrade
' helper when an upgrade is in progress. It then copies settings, report, schema and database
' files into their target folders, inserts a chain record into the database, writes registry
' values and runs the external programs listed in the settings. ProcPatternRegist calls the steps
' in that fixed order, and each private step writes to the progress dialog it created. A blocking
' condition shows a message box and returns False, which stops the sequence. Unexpected errors are
' rethrown with the method name, message and stack trace, so an error raised deep down carries one
' such layer for each method it passes through.
Imports IT2DBctl
Imports Microsoft.Win32
Imports System.IO
Imports System.Threading
''' <summary>
''' Holds the shared state of one registration run: cInfo supplies paths, settings and logging to
''' every step, frmPrg exists only while ProcPatternRegist runs, and db is set only while
''' setMDBChainCode has the database open.
''' </summary>
Public Class clsRegistMainProc

#Region "メンバー"
    ''' <summary>共通情報クラス</summary>
    Private cInfo As clsCommonInfo
    ''' <summary>DB制御クラス</summary>
    Private db As clsdbctl
    ''' <summary>終了フラグ </summary>
    Private CloseFlg As Boolean = False
    ''' <summary>進行状況ダイアログ</summary>
    Private frmPrg As ProgressDialog
#End Region

#Region "コンストラクタ"
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="paraInfo"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal paraInfo As clsCommonInfo)
        Try
            '共通情報クラス
            cInfo = paraInfo
        Catch ex As Exception
            '例外スロー
            Throw ex
        End Try
    End Sub
#End Region

#Region "パブリックメソッド"
    ''' <summary>
    ''' パターンファイル登録処理
    ''' </summary>
    ''' <returns>成否</returns>
    ''' <remarks></remarks>
    Public Function ProcPatternRegist() As Boolean

        ' Set by InstallTool, which sets it to 0 whenever it returns True; the upgrade check below
        ' is reached only after such a return.
        Dim returncode As Integer

        Try
            returncode = 0

            'ログ出力
            cInfo.WriteLog("登録処理開始", False)

            '進行状況ダイアログ表示
            frmPrg = New ProgressDialog(cInfo)
            ' The bar runs from 0 to 100. On a full success InstallTool adds 25, the upgrade step
            ' or the else branch adds 20, FileCopy 20, setMDBChainCode 10, Registry 10,
            ' StartOutProgram 10 and the final step 5, giving exactly 100.
            frmPrg.Minimum = 0
            frmPrg.Maximum = 100
            frmPrg.Value = 0
            frmPrg.ShowProgress()
            cInfo.WriteLog("進行状況ダイアログ表示", False)

            'ツール類インストール処理（令和対応）
            If Not InstallTool(returncode) Then
                ' Returning here still runs the Finally block, so the dialog is closed, and no
                ' files, database rows or registry values have been touched yet.
                Return False
            End If

            ' On an upgrade the helper runs before the copy steps, because it rebuilds the copy
            ' paths that FileCopy and setMDBChainCode read.
            If cInfo.upGradeFlag Then
                'アップグレード中の場合
                If returncode = 0 Then
                    'パターンファイル最新化処理
                    If Not PatternFileVersionUp() Then
                        Return False
                    End If
                End If
            Else
                ' Adds the same 20 points the upgrade step adds, so both branches reach 45 before
                ' file copying starts.
                frmPrg.Value += 20

            End If

            '設定ファイル登録処理
            FileCopy()

            'データベースへ情報登録
            setMDBChainCode()

            'レジストリ登録処理
            Registry()

            '他ツール制御
            StartOutProgram()

            frmPrg.Value += 5

            '終了
            Return True
        Catch ex As Exception
            ' The inner message and stack trace are folded into the new message, so the caller
            ' sees every wrapped layer as text rather than as an InnerException.
            Throw New Exception("パターンファイル登録処理エラー: ProcPatternRegist" & vbCrLf & _
                                ex.Message.ToString & vbCrLf & _
                                ex.StackTrace.ToString)
        Finally
            ' The dialog is closed on every exit, including the early False returns and
            ' exceptions, and the field is cleared so that a later call starts with a new dialog.
            If Not IsNothing(frmPrg) Then
                'ログ出力
                cInfo.WriteLog("進行状況ダイアログ終了", False)

                frmPrg.Close()
                frmPrg = Nothing
            End If
        End Try
    End Function
#End Region

#Region "プライベートメソッド"
    ''' <summary>
    ''' 設定ファイル登録処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FileCopy()
        ' Copies four groups of files, each from its source folder in cInfo to its target folder:
        ' *.xml settings, *.rpt report definitions, *.xsd schemas and *.mdb databases. The bar
        ' gains 5 per group. Existing files are overwritten, and a failed copy aborts all
        ' remaining groups.
        Try
            '設定ファイル登録処理
            'ログ出力
            cInfo.WriteLog("設定ファイル登録開始", False)

            frmPrg.Message = "設定ファイル登録中"

            'コピー先フォルダ無い時作成する
            If (Directory.Exists(cInfo.FileCopyToConf) = False) Then
                ' Creating the folder first lets File.Copy succeed on a fresh install, where the
                ' target does not exist yet.
                Directory.CreateDirectory(cInfo.FileCopyToConf)
            End If

            ' GetFiles lists only files directly in the source folder; subfolders are not
            ' searched, and an empty folder gives an empty array and no copies.
            Dim tgtpass() As String = Directory.GetFiles(cInfo.FileCopyFromConf, "*.xml")
            Dim copyto As String

            Dim strch As Integer
            For strch = 0 To tgtpass.Length - 1

                copyto = Path.GetFileName(tgtpass(strch))

                copyto = Path.Combine(cInfo.FileCopyToConf, copyto)

                File.Copy(tgtpass(strch), copyto, True)
                ' File.Copy keeps the source attributes, so a read-only flag from the source is
                ' cleared here; otherwise the next run's overwrite of this file would fail.
                File.SetAttributes(copyto, FileAttributes.Normal)
            Next


            'ログ出力
            cInfo.WriteLog("設定ファイル登録終了", False)
            frmPrg.Value += 5

            '帳票定義ファイル登録処理
            'ログ出力
            cInfo.WriteLog("帳票定義ファイル登録開始", False)

            frmPrg.Message = "帳票定義ファイル登録中"

            'コピー先フォルダ無い時作成する
            If (Directory.Exists(cInfo.FileCopyToRpt) = False) Then
                Directory.CreateDirectory(cInfo.FileCopyToRpt)
            End If

            tgtpass = Directory.GetFiles(cInfo.FileCopyFromRpt, "*.rpt")

            For strch = 0 To tgtpass.Length - 1

                copyto = Path.GetFileName(tgtpass(strch))

                copyto = Path.Combine(cInfo.FileCopyToRpt, copyto)

                File.Copy(tgtpass(strch), copyto, True)
                File.SetAttributes(copyto, FileAttributes.Normal)
            Next


            'ログ出力
            cInfo.WriteLog("帳票定義ファイル登録終了", False)
            frmPrg.Value += 5

            'スキーマファイル登録処理
            'ログ出力
            cInfo.WriteLog("スキーマファイル登録開始", False)

            frmPrg.Message = "スキーマファイル登録中"

            'コピー先フォルダ無い時作成する
            If (Directory.Exists(cInfo.FileCopyToXsd) = False) Then
                Directory.CreateDirectory(cInfo.FileCopyToXsd)
            End If

            tgtpass = Directory.GetFiles(cInfo.FileCopyFromXsd, "*.xsd")

            For strch = 0 To tgtpass.Length - 1

                copyto = Path.GetFileName(tgtpass(strch))

                copyto = Path.Combine(cInfo.FileCopyToXsd, copyto)

                File.Copy(tgtpass(strch), copyto, True)
                File.SetAttributes(copyto, FileAttributes.Normal)
            Next


            'ログ出力
            cInfo.WriteLog("スキーマファイル登録終了", False)
            frmPrg.Value += 5

            'データファイル登録処理
            'ログ出力
            cInfo.WriteLog("データファイル登録開始", False)

            frmPrg.Message = "データファイル登録中"

            ' Unlike the other three groups, no target folder is created for the database files,
            ' so FileCopyToMdb must already exist or File.Copy throws.
            tgtpass = Directory.GetFiles(cInfo.FileCopyFromMdb, "*.mdb")

            For strch = 0 To tgtpass.Length - 1

                copyto = Path.GetFileName(tgtpass(strch))

                copyto = Path.Combine(cInfo.FileCopyToMdb, copyto)

                ' Overwriting replaces any existing database file with the source copy, so the row
                ' added later by setMDBChainCode goes into this freshly copied file.
                File.Copy(tgtpass(strch), copyto, True)
                File.SetAttributes(copyto, FileAttributes.Normal)
            Next


            'ログ出力
            cInfo.WriteLog("データファイル登録終了", False)
            frmPrg.Value += 5


        Catch ex As Exception
            Throw New Exception("設定ファイル登録処理エラー: FileCopy" & vbCrLf & _
                                ex.Message.ToString & vbCrLf & _
                                ex.StackTrace.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' 外部プログラム起動
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub StartOutProgram()
        ' Runs each program named in the settings, resolved against cInfo.EtcProgram, one after
        ' another. Shell with Wait set to True blocks until each program exits, so the programs
        ' never overlap. With a count of 0 the loop does nothing, and only the log lines and the
        ' 10-point step remain.
        Try

            '外部プログラム起動
            cInfo.WriteLog("外部プログラム起動開始", False)

            frmPrg.Message = "外部プログラム起動中"

            Dim strch As Integer
            For strch = 0 To cInfo.SetXml.getExpansionProgramCount - 1
                cInfo.WriteLog("起動外部プログラムパス：" & Path.Combine(cInfo.EtcProgram, cInfo.SetXml.getExpansionProgramName(strch)), False)
                cInfo.WriteLog("外部プログラム開始：" & cInfo.SetXml.getExpansionProgramName(strch), False)

                ' The window is hidden and the program's exit code is not read; only a failure to
                ' start it raises an exception here.
                Shell(Path.Combine(cInfo.EtcProgram, cInfo.SetXml.getExpansionProgramName(strch)), AppWinStyle.Hide, True)

                cInfo.WriteLog("外部プログラム終了：" & cInfo.SetXml.getExpansionProgramName(strch), False)
            Next


            'ログ出力
            cInfo.WriteLog("外部プログラム起動終了", False)
            frmPrg.Value += 10


        Catch ex As Exception
            Throw New Exception("その他登録ツール起動エラー: StartOutProgram" & vbCrLf & _
                                ex.Message.ToString & vbCrLf & _
                                ex.StackTrace.ToString)

        End Try


    End Sub



    ''' <summary>
    ''' データベースへ情報登録
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub setMDBChainCode()
        ' Opens the registration database named in the settings inside FileCopyToMdb, inserts one
        ' ITMBST row built from the chain settings, and closes the connection. It must run after
        ' FileCopy, which places the database file there.
        Try
            'ログ出力
            cInfo.WriteLog("データベースへ情報登録開始", False)

            frmPrg.Message = "データベースへ情報登録中"
            Dim str As String

            frmPrg.Value += 5
            ' The two 300 ms pauses around the database work add about 0.6 seconds to each run.
            Thread.Sleep(300)
            db = New clsdbctl(Path.Combine(cInfo.FileCopyToMdb, cInfo.SetXml.getRegistDBName))

            'データベース接続
            db.DBOpen()

            ' The chain code fills both BST_SYA_CD and BST_BST_CD, BST_TRI_CD is a fixed run of
            ' thirteen zeros, and the numeric columns get 0, 2 and 1. Every text value passes
            ' through SqlText, so a quote inside a name cannot end its literal early.
            str = "INSERT INTO ITMBST ( BST_DATA_KBN , BST_SYA_CD , BST_TRI_CD, " + _
                        "BST_BST_CD, BST_BST_NM , BST_KANA_NM , BST_FIL_NUM2 , BST_UPD_KBN ) " _
                        + "VALUES ( 0 , '" + SqlText(cInfo.SetXml.getChainCode) + "' , '0000000000000','" + SqlText(cInfo.SetXml.getChainCode) + "','" + SqlText(cInfo.SetXml.getChainName) + "','" + SqlText(cInfo.SetXml.getChainNameKana) + "',2,1)"


            'チェーン情報登録
            If db.Execute(str) >= 2 Then
                '例外スロー
                Throw New Exception(db.ERR_MSG)
            End If


            'データベース切断
            db.DBClose()
            ' Clearing db after a successful close keeps the Finally block from closing it a
            ' second time; on an error db is still set, so Finally closes it.
            db = Nothing
            frmPrg.Value += 5
            Thread.Sleep(300)
            cInfo.WriteLog("データベースへ情報登録終了", False)



        Catch ex As Exception
            Throw New Exception("データベースへ情報登録処理エラー: setMDBChainCode" & vbCrLf _
                                & ex.Message.ToString & vbCrLf _
                                & ex.StackTrace.ToString)
        Finally
            'エラー時もデータベース切断
            If Not IsNothing(db) Then db.DBClose()
        End Try


    End Sub

    ''' <summary>
    ''' SQL文字列リテラル用に単一引用符をエスケープする
    ''' </summary>
    ''' <param name="value">値</param>
    ''' <returns>エスケープ後の値</returns>
    ''' <remarks></remarks>
    Private Function SqlText(ByVal value As String) As String
        ' Doubles each single quote so the value can sit inside a quoted SQL literal: O'Neil
        ' becomes O''Neil. Nothing is returned as an empty string.
        If value Is Nothing Then
            Return String.Empty
        End If
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' レジストリ登録処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Registry()
        ' Makes sure a key for this setup program and chain code exists under HKEY_LOCAL_MACHINE,
        ' then writes INITDATE and PASSWORD only when they are absent or empty. A rerun for the
        ' same chain therefore keeps the first date. Writing under HKEY_LOCAL_MACHINE needs
        ' administrator rights; without them the open or create call throws and the run fails.
        Try
            'ログ出力
            cInfo.WriteLog("レジストリ登録開始", False)

            frmPrg.Message = "レジストリ登録中"

            Dim regkey As RegistryKey

            'レジストリ登録処理
            Dim keyINITDATE As String = "INITDATE"
            Dim keyPASSWORD As String = "PASSWORD"
            Dim PASSWORD As String = ""
            Dim Keymei As String

            ' Each chain code gets its own subkey, so registering a second chain adds a sibling
            ' key instead of overwriting the first.
            Keymei = "SOFTWARE\EVRIFEN\" & cInfo.SetXml.getDefaultSetUpProgramName & "\" & cInfo.SetXml.getChainCode
            regkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(Keymei, True)

            If IsNothing(regkey) Then
                Try
                    regkey.Close()
                Catch ex As Exception
                End Try

                ' CreateSubKey also creates any missing parent keys along the path, so this works
                ' on a machine where none of the path exists yet.
                regkey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(Keymei)

                If IsNothing(regkey) Then
                    'ログ出力
                    cInfo.WriteLog("エラー：レジストリ登録失敗", False)
                    Throw New Exception("レジストリ登録失敗")
                End If
            End If

            frmPrg.Value += 5

            ' GetValue returns Nothing for a missing value, and VB compares Nothing as equal to an
            ' empty string, so a missing value is treated like an empty one and gets written.
            If regkey.GetValue(keyINITDATE) = String.Empty Then

                regkey.SetValue(keyINITDATE, EncodeDate())

            End If

            If regkey.GetValue(keyPASSWORD) = String.Empty Then

                regkey.SetValue(keyPASSWORD, PASSWORD)

            End If

            regkey.Close()

            frmPrg.Value += 5

            'ログ出力
            cInfo.WriteLog("レジストリ登録終了", False)
        Catch ex As Exception
            Throw New Exception("レジストリ登録処理エラー: Registry" & vbCrLf & _
                                ex.Message.ToString & vbCrLf & _
                                ex.StackTrace.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' 今日の日付をエンコードする
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function EncodeDate() As String

        ' Turns today's date, read once through Now as the number yyyyMMdd, into uppercase
        ' hexadecimal and reverses the characters. For example, an 8-digit value such as 12345678
        ' becomes BC614E and is stored as E416CB.
        Dim datebuf() As Char = CType(Hex(CLng(Format(Now, "yyyyMMdd"))), Char())

        Array.Reverse(datebuf)

        Return New String(datebuf)

    End Function

    ''' <summary>
    ''' ツールインストール処理
    ''' </summary>
    ''' <param name="returncode">リターンコード</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function InstallTool(ByRef returncode As Integer) As Boolean

        ' Checks prerequisites in order: the OS code from the helper, then .NET Framework 3.5
        ' through the helper, then .NET Framework 4.6 through the registry. A missing framework is
        ' installed when its installer is present under RootPath. Blocking cases return False and,
        ' except the missing-network case, set returncode to 1; success sets returncode to 0.
        Dim ProgramPath As String
        Dim InstallPath As String
        Dim helperReturnCode As Integer = 0
        ' These installer paths are relative to cInfo.RootPath and are only tested for existence
        ' here; the 3.5 installation itself is started through the helper.
        Dim NET35InstallPath As String = "etc\dotnetfx35.exe"
        Dim NET35LangPackInstallPath As String = "etc\dotnetfx35langpack_x86ja.exe"
        Dim existNet35Installer As Boolean
        Dim existNet35LangPackInstaller As Boolean

        Try
            'iteranInstallHelperパス
            ProgramPath = "etc\iteranInstallHelper.exe"
            ' The path is wrapped in quotes so that a RootPath containing spaces stays one file
            ' name. exeCmd strips these quotes before its File.Exists check and Process.Start.
            InstallPath = """" & Path.Combine(cInfo.RootPath, ProgramPath) & """"
            helperReturnCode = 0

            'ログ出力
            cInfo.WriteLog("ツールインストール処理開始", False)

            'OS情報取得処理
            'ログ出力
            cInfo.WriteLog("OS情報取得処理開始[iteranInstallHelper.exe]", False)

            Dim OSInfo As Integer = GetOSInfo(InstallPath)

            'ログ出力
            cInfo.WriteLog("OS情報取得処理終了[iteranInstallHelper.exe]", False)

            ' GetOSInfo has already shown the message; 45 points are added before returning.
            If OSInfo = 999 Then
                returncode = 1
                frmPrg.Value += 45
                'ログ出力
                cInfo.WriteLog("ツールインストール処理終了", False)
                Return False
            End If

            'インストーラの存在確認
            'ログ出力
            cInfo.WriteLog("インストーラの存在確認処理開始", False)

            existNet35Installer = False
            existNet35LangPackInstaller = False

            '.NET Framework 3.5インストーラ存在確認
            If File.Exists(Path.Combine(cInfo.RootPath, NET35InstallPath)) = True Then
                existNet35Installer = True
            End If

            '.NET Framework 3.5 Language Packインストーラ存在確認
            If File.Exists(Path.Combine(cInfo.RootPath, NET35LangPackInstallPath)) = True Then
                existNet35LangPackInstaller = True
            End If

            'ログ出力
            cInfo.WriteLog("インストーラの存在確認処理終了", False)


            ''.NET Framework 3.5インストール確認処理
            'ログ出力
            cInfo.WriteLog(".NET Framework 3.5 インストール確認開始[iteranInstallHelper.exe]", False)

            frmPrg.Message = ".NET Framework 3.5 インストール確認中"

            ' -C 2 asks the helper about 3.5. An exit code of 0 counts as installed; any other
            ' value, including 9000 when the helper file is missing, leads to the install branch.
            helperReturnCode = exeCmd(InstallPath, "-C 2")

            'ログ出力
            cInfo.WriteLog(".NET Framework 3.5 インストール確認終了：iteranInstallHelper.exeリターンコード[" & helperReturnCode & "]", False)

            frmPrg.Value += 5

            If helperReturnCode = 0 Then
                '.NET Framework 3.5インストール済み時
                cInfo.WriteLog(".NET Framework 3.5 インストール済", False)
            Else
                '.NET Framework 3.5未インストール時

                If existNet35Installer = True Then

                    ' The install is attempted only when both the 3.5 installer and its language
                    ' pack installer are present; otherwise the user is told to install 3.5
                    ' manually.
                    If existNet35LangPackInstaller = True Then

                        'ログ出力
                        cInfo.WriteLog(".NET Framework 3.5 インストール処理開始[iteranInstallHelper.exe]", False)

                        frmPrg.Message = ".NET Framework 3.5 インストール中"

                        '.NET Framework 3.5インストール
                        helperReturnCode = exeCmd(InstallPath, "-S 102")

                        'ログ出力
                        cInfo.WriteLog(".NET Framework 3.5 インストール処理終了：iteranInstallHelper.exeリターンコード[" & helperReturnCode & "]", False)

                        'ログ出力
                        If helperReturnCode = 0 Then
                            'インストール済み
                            cInfo.WriteLog(".NET Framework 3.5 インストール処理終了", False)
                        ElseIf helperReturnCode = 3010 Then
                            'OK（要再起動） ※再起動前なので
                            cInfo.WriteLog(".NET Framework 3.5 インストール処理終了(再起動要求無視)", False)
                        Else
                            ' Exit codes other than 0 and 3010 are shown to the user and logged
                            ' with the second WriteLog argument set to True.
                            MsgBox(".NET Framework 3.5インストール中にエラーが発生しました。[" & helperReturnCode & "]", MsgBoxStyle.Exclamation, frmPrg.Message)
                            cInfo.WriteLog("エラー：.NET Framework 3.5インストール：iteranInstallHelper.exeリターンコード[" & helperReturnCode & "]", True)
                            returncode = 1
                            frmPrg.Value += 10
                            Return False
                        End If

                    Else

                        MsgBox(".NET Framework 3.5がインストールされていません。" & vbCrLf & _
                               ".NET Framework 3.5をインストールしてから再度実行してください", MsgBoxStyle.Exclamation, frmPrg.Message)

                        If existNet35Installer = False Then
                            cInfo.WriteLog(".NET Framework 3.5 インストーラが存在しません[" & NET35InstallPath & "]", False)
                        End If

                        If existNet35LangPackInstaller = False Then
                            cInfo.WriteLog(".NET Framework 3.5 Language Pack インストーラが存在しません[" & NET35LangPackInstallPath & "]", False)
                        End If

                        'ログ出力
                        cInfo.WriteLog("ツールインストール処理終了", False)

                        returncode = 1
                        frmPrg.Value += 10
                        Return False

                    End If

                Else

                    MsgBox(".NET Framework 3.5がインストールされていません。" & vbCrLf & _
                           ".NET Framework 3.5をインストールしてから再度実行してください", MsgBoxStyle.Exclamation, frmPrg.Message)

                    If existNet35Installer = False Then
                        cInfo.WriteLog(".NET Framework 3.5 インストーラが存在しません[" & NET35InstallPath & "]", False)
                    End If

                    If existNet35LangPackInstaller = False Then
                        cInfo.WriteLog(".NET Framework 3.5 Language Pack インストーラが存在しません[" & NET35LangPackInstallPath & "]", False)
                    End If

                    'ログ出力
                    cInfo.WriteLog("ツールインストール処理終了", False)

                    returncode = 1
                    frmPrg.Value += 10
                    Return False

                End If

            End If

            frmPrg.Value += 10

            '----------------------------------------------------------------------------
            '.NET Framework 4.6インストール確認処理
            '----------------------------------------------------------------------------

            Dim NET46InstallerPath As String = "etc\NDP46-KB3045560-Web.exe"

            'ログ出力
            cInfo.WriteLog(".NET Framework 4.6 インストール確認開始", False)

            frmPrg.Message = ".NET Framework 4.6 インストール確認中"

            ' This check reads the Release value directly instead of going through the helper, and
            ' it also returns False when the registry read fails.
            If checkFrameWork4Reg() = False Then

                frmPrg.Value += 5

                ' The web installer runs only when the file exists and GetIsNetworkAvailable
                ' reports a connection. That call checks for any working network interface, not
                ' for actual internet access.
                If File.Exists(Path.Combine(cInfo.RootPath, NET46InstallerPath)) = True Then

                    'インターネット接続確認
                    If System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable() = True Then
                        'ログ出力
                        cInfo.WriteLog("ネットワークに接続されている", False)
                    Else
                        'ログ出力
                        cInfo.WriteLog("ネットワークに接続されていない", False)

                        MsgBox(".NET Framework 4.6をインストールするためには、インターネット接続が必要です。" & vbCrLf & _
                               "インターネットに接続されていることを確認し、再度パターンファイル登録を実行してください。", _
                               MsgBoxStyle.Exclamation, _
                               "インターネット接続確認")

                        ' This exit leaves returncode at the value the caller passed in and adds
                        ' no progress.
                        Return False
                    End If

                    'ログ出力
                    cInfo.WriteLog(".NET Framework 4.6 インストール処理開始", False)

                    frmPrg.Message = ".NET Framework 4.6 インストール中"

                    'framework4.6のインストール
                    If Framework4Install() = True Then
                        '無事にインストール
                        'ログ出力
                        cInfo.WriteLog(".NET Framework 4.6 インストール処理終了", False)

                    Else
                        'ログ出力
                        cInfo.WriteLog(".NET Framework 4.6 インストールエラー発生", False)
                        'インストールに失敗している場合

                        returncode = 1
                        frmPrg.Value += 5
                        Return False
                    End If

                Else

                    MsgBox(".NET Framework 4.6がインストールされていません。" & vbCrLf & _
                                 ".NET Framework 4.6をインストールしてから再度実行してください", MsgBoxStyle.Exclamation, frmPrg.Message)

                    cInfo.WriteLog(".NET Framework 4.6 インストーラが存在しません[" & NET46InstallerPath & "]", False)
                    cInfo.WriteLog("ツールインストール処理終了", False)

                    returncode = 1
                    frmPrg.Value += 5
                    Return False

                End If

            Else
                'バージョンが目的のバージョン以降だった場合
                frmPrg.Value += 5
                cInfo.WriteLog(".NET Framework 4.6以上 インストール済", False)
            End If


            'ログ出力
            cInfo.WriteLog("ツールインストール処理終了", False)

            frmPrg.Value += 5

            returncode = 0
            Return True

        Catch ex As Exception
            Throw New Exception("ツールインストール処理エラー: InstallTool" & vbCrLf & _
                                ex.Message.ToString & vbCrLf & _
                                ex.StackTrace.ToString)
        End Try

    End Function

    ''' <summary>
    ''' パターンファイル最新化処理
    ''' </summary>
    ''' <returns>成否</returns>
    ''' <remarks></remarks>
    Private Function PatternFileVersionUp() As Boolean

        ' Runs the upgrade helper with argument 1. Any nonzero exit code, including 9000 for a
        ' missing helper file, is shown to the user and makes this method return False.
        Dim ProgramPath As String
        Dim InstallPath As String
        Dim helperReturnCode As Integer

        Try
            'iteranInstallHelper(VB)パス
            ProgramPath = "etc\iteranInstallHelperVB.exe"
            InstallPath = """" & Path.Combine(cInfo.RootPath, ProgramPath) & """"

            'ログ出力
            cInfo.WriteLog("iTERANアップグレード処理開始", False)

            frmPrg.Message = "iTERANアップグレード処理中"

            'ログ出力
            cInfo.WriteLog("iTERANアップグレード処理開始[iteranInstallHelperVB.exe]", False)

            'iteranInstallHelper(VB)実行
            helperReturnCode = exeCmd(InstallPath, "1")

            'ログ出力
            cInfo.WriteLog("iTERANアップグレード処理終了：iteranInstallHelperVB.exeリターンコード[" & helperReturnCode & "]", False)

            If helperReturnCode <> 0 Then
                '更新処理に失敗
                MsgBox("iTERANアップグレード処理中にエラーが発生しました。[" & helperReturnCode & "]", MsgBoxStyle.Exclamation, frmPrg.Message)
                cInfo.WriteLog("エラー：iTERANアップグレード処理：iteranInstallHelperVB.exeリターンコード[" & helperReturnCode & "]", True)
                Return False
            End If

            frmPrg.Value += 20

            'インストールDir取得
            ' After the upgrade the install folder is read again from the registry and the copy
            ' paths are rebuilt, so FileCopy and setMDBChainCode, which run later, use the
            ' upgraded location.
            cInfo.InstallDirectory = cInfo.GetInstallDirFromReg()

            cInfo.setFileCopyPath()

            'ログ出力
            cInfo.WriteLog("iTERANアップグレード処理終了", False)

            '正常終了
            Return True

        Catch ex As Exception
            Throw New Exception("パターンファイル最新化処理エラー: PatternFileVersionUp" & vbCrLf & _
                                ex.Message.ToString & vbCrLf & _
                                ex.StackTrace.ToString)
        End Try

    End Function

    ''' <summary>
    ''' コマンド実行処理
    ''' </summary>
    ''' <param name="strCommand">コマンド文字列</param>
    ''' <param name="strArgs">パラメータ</param>
    ''' <returns>リターン値</returns>
    ''' <remarks></remarks>
    Private Function exeCmd(ByVal strCommand As String, _
                            ByVal strArgs As String) As Integer

        ' Runs the executable synchronously with no window and returns its exit code, or 9000
        ' without starting anything when the file does not exist. Callers may pass the path
        ' wrapped in quotes.
        Dim myProcess As Process = Nothing

        Try
            '実行ファイルが存在しない場合はエラーを返す
            If File.Exists(strCommand.Replace("""", "")) = False Then
                '適当なエラーコードを返す(9000～)
                Return 9000
            End If

            'プロセス実行
            Dim psi As New ProcessStartInfo()
            psi.CreateNoWindow = True
            psi.FileName = strCommand.Replace("""", "")
            psi.Arguments = strArgs
            psi.WindowStyle = ProcessWindowStyle.Hidden
            myProcess = Process.Start(psi)
            Try
                myProcess.PriorityClass = ProcessPriorityClass.Normal
            Catch ex As InvalidOperationException
                ' 既に終了したプロセスには優先度を設定できない
            End Try

            '終了まで待機する
            myProcess.WaitForExit()

            ' ExitCode is read before Close, because Close releases the process handle the value
            ' comes from.
            Dim returncode As Integer = myProcess.ExitCode

            'プロセス解放
            myProcess.Close()

            Return returncode

        Catch ex As Exception
            'エラー時もプロセス解放
            If Not IsNothing(myProcess) Then myProcess.Close()
            Throw New Exception("コマンド実行処理エラー: exeCmd" & vbCrLf & _
                                ex.Message.ToString & vbCrLf & _
                                ex.StackTrace.ToString)
        End Try

    End Function

    ''' <summary>
    ''' OS情報取得処理
    ''' </summary>
    ''' <param name="ProgramPath">プログラムパス</param>
    ''' <returns>OS情報</returns>
    ''' <remarks></remarks>
    Private Function GetOSInfo(ByVal ProgramPath As String) As Integer

        ' Asks the helper for an OS code with -C 4. A code of 0 (unsupported OS) or 999
        ' (unsupported service pack) shows a message and returns 999, which is the value
        ' InstallTool stops on. Any other code, including 9000 from a missing helper, is returned
        ' unchanged.
        Dim OSInfo As Integer = 0

        Try
            OSInfo = exeCmd(ProgramPath, "-C 4")

            '戻り値は特定番号でOS判定
            'OSチェック　サポート外
            If OSInfo = 0 Then
                MsgBox("本OSはサポートしておりません" & vbCrLf & "処理を中止します", MsgBoxStyle.Critical, "OSチェック")
                'ログ出力
                cInfo.WriteLog("サポート外OS利用：iteranInstallHelper.exeリターンコード[" & OSInfo & "]", False)
                Return 999
            End If

            If OSInfo = 999 Then
                MsgBox("本OSのサービスパックはサポートしておりません" & vbCrLf & "処理を中止します", MsgBoxStyle.Critical, "OSチェック")
                'ログ出力
                cInfo.WriteLog("サポート外OSサービスパック利用：iteranInstallHelper.exeリターンコード[" & OSInfo & "]", False)
                Return 999
            End If

            Return OSInfo

        Catch ex As Exception
            Throw New Exception("OS情報取得処理エラー: GetOSInfo" & vbCrLf & _
                                ex.Message.ToString & vbCrLf & _
                                ex.StackTrace.ToString)
        End Try

    End Function

    ''' <summary>
    ''' .NET Frameworkチェック
    ''' </summary>
    ''' <returns>成否</returns>
    ''' <remarks></remarks>
    Public Function checkFrameWork4Reg() As Boolean

        ' Opens the v4 Full setup key read-only and compares its Release value with the 4.6
        ' threshold. A missing key, a lower Release or any exception returns False, and each case
        ' is logged. Unlike most methods here, errors are not rethrown.
        Try

            '.NET Framework 4レジストリチェック
            Dim Keymei As String

            'v4以上はRelease値で検査
            Dim NetFrame4Regist As Decimal = 0
            Const NetFrame4_6Release As Decimal = 393295  '.NET Framework 4.6

            Keymei = "SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full"
            Dim regkey As RegistryKey = Microsoft.Win32.Registry.LocalMachine
            regkey = regkey.OpenSubKey(Keymei, False)

            If IsNothing(regkey) Then
                cInfo.WriteLog(".NET Framework 4系インストールなし", False)
                cInfo.WriteLog(".NET Framework 4.6インストール必要", False)
                Return False
            Else
                ' Release is normally stored as a DWORD, so GetValue gives a boxed Integer, which
                ' GetDecimalItem turns into a number.
                NetFrame4Regist = GetDecimalItem(regkey.GetValue("Release"))
                regkey.Close()
            End If

            cInfo.WriteLog(".NET Framework インストールReleaseバージョン：" & NetFrame4Regist, False)
            cInfo.WriteLog(".NET Framework 必要Releaseバージョン：" & NetFrame4_6Release, False)

            ' A Release value of 393295 or more counts as installed. A missing or non-numeric
            ' value becomes 0 and returns False.
            If NetFrame4Regist < NetFrame4_6Release Then
                cInfo.WriteLog(".NET Framework 4.6インストール必要", False)
                Return False
            End If

            cInfo.WriteLog(".NET Framework 4.6インストール不要", False)
            Return True

        Catch ex As Exception
            cInfo.WriteLog(".NET Framework 4系インストールなし（取得時異常）", False)
            cInfo.WriteLog(".NET Framework 4.6インストール必要", False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' 取得したObject型を数値型に変換してdecimal型で返却
    ''' </summary>
    ''' <param name="obj">取得したレジストリの値のObject型</param>
    ''' <returns>decimal型の数値</returns>
    ''' <remarks></remarks>
    Private Function GetDecimalItem(ByVal obj As Object) As Decimal

        ' Converts through CStr and Decimal.TryParse: an Integer 393295 gives 393295, while
        ' Nothing becomes an empty string that fails to parse and gives 0, as does text such as
        ' abc. DBNull and any conversion exception also return 0, so callers never get an error
        ' from here.
        Try

            Dim intValue As Decimal = 0

            If IsDBNull(obj) = True Then
                Return 0
            End If

            If Decimal.TryParse(CStr(obj), intValue) = True Then
                Return intValue
            End If

            Return 0

        Catch ex As Exception
            '例外発生
            Return 0
        End Try

    End Function


    ''' <summary>
    ''' 令和１NET46対応
    ''' .NET Framework 4.6 インストール
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Framework4Install() As Boolean

        Try
            ' Runs the web installer quietly without a restart, with its path quoted so spaces in
            ' RootPath stay in one file name, and waits for it to exit. Its exit code is not read,
            ' so success is judged only by the registry check that follows.
            Shell("""" & Path.Combine(cInfo.RootPath, "etc\NDP46-KB3045560-Web.exe") & """" & " /q /norestart", AppWinStyle.Hide, True)

            'レジストリチェック
            cInfo.WriteLog(".NET Framework 4.6インストール後検査", False)
            ' A False result here is reported to the user as a pending restart, and
            ' ProcPatternRegist then stops, so registration is run again after the restart.
            If checkFrameWork4Reg() = False Then
                cInfo.WriteLog(".NET Framework 4.6インストール失敗", False)
                MsgBox(".NET Framework 4.6をインストールしたため、ＰＣの再起動が必要になります。" & vbCrLf & _
                        "ネットワークに接続されていることを確認した上で再度パターンファイル登録を実行してください。" & vbCrLf & _
                         vbCrLf & _
                         "ただし、このメッセージが繰り返し表示される場合は、" & _
                         ".NET Framework 4.6のインストールが正常に行えていない可能性があります。" & vbCrLf & _
                         "問合せ窓口へお問合せください。" _
                         , MsgBoxStyle.Information, "ご確認ください")
                Return False
            End If

            cInfo.WriteLog(".NET Framework 4.6インストール成功", False)

            Return True

        Catch ex As Exception

            ' Unlike the other methods, only the inner message is kept here, not the stack trace.
            Throw New Exception(".NET Framework 4.6 インストールエラー" & vbCrLf & _
                                       ex.Message)

        End Try

    End Function

#End Region

End Class
