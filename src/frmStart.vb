''' <summary>
''' Start form of a pattern file registration tool. On load it checks for administrator rights,
''' opens the log and fills its labels from the settings XML. The start button then decides whether
''' the installed iTERAN must be upgraded, refuses to go on while a configured process runs, asks
''' for confirmations and hands the shared cInfo to clsRegistMainProc. The version decision comes
''' from iTERANSituation, which counts uninstall registry entries, reads the installed version
''' through GetVersion, compares it with IsOlderVersion and returns a code that Button1_Click
''' branches on. A leftover upgrade status file found by confirmUpGradeReRun is checked first and
''' forces upgrade mode without any version check.
''' </summary>
Public Class frmStart
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    ''' <summary>
    ''' Shared state created in OnLoad and passed on to clsRegistMainProc and FrmEnd; it carries the
    ''' settings reader SetXml, the log writer, the install and copy paths, and the upGradeFlag that
    ''' Button1_Click sets before registration starts.
    ''' </summary>
    Private cInfo As clsCommonInfo

#End Region

    ''' <summary>
    ''' Set to True before each close made by the code itself, so OnClosing only logs; while it is
    ''' False, a close asks the user to confirm abandoning registration.
    ''' </summary>
    Private CloseFlg As Boolean = False

#Region " Main処理 "
    ''' <summary>
    ''' Runs the default instance of this form, so OnLoad has created cInfo before any button can be
    ''' pressed.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        Application.Run(My.Forms.frmStart)
    End Sub
#End Region

#Region "メイン処理"

    ''' <summary>
    ''' Each early exit below restores the cursor, logs the end of the button handling and leaves
    ''' the form open for another try, since CloseFlg stays False.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Try

            Me.Cursor = Cursors.WaitCursor

            cInfo.WriteLog("ユーザ任意処理：登録開始ボタン押下", False)

            cInfo.WriteLog("登録開始ボタン処理開始", False)

            'iTERAN状況判定

            'アップグレード再実行対応
            If confirmUpGradeReRun() = True Then

                ' An upgrade status file from an earlier run exists, so upgrade mode is set
                ' directly and the version check is skipped entirely.
                cInfo.upGradeFlag = True

                cInfo.WriteLog("アップグレードリラン設定ファイル有", False)

            Else

                cInfo.WriteLog("インストールプログラムバージョンチェック開始", False)

                Dim iTERANSituation As Integer = 0

                ' Codes returned: 0 installed version is new enough, 1 older but the bundled
                ' installer is present, 8 older without that installer, 9 no matching uninstall
                ' entry; any other value falls to the final Else, handled like 8.
                iTERANSituation = Me.iTERANSituation()

                If iTERANSituation = 1 Then

                    cInfo.upGradeFlag = True

                    'iTERANバージョン[○.○.○]にアップグレードしパターンファイルの登録を行います
                    If MsgBox("このパターンファイルをご利用になるためには" & cInfo.SetXml.getSetupProgramMustVersion & "以降のバージョンである必要があります。" & vbNewLine & _
                          "iTERAN／AEバージョン [" & cInfo.SetXml.getSetupProgramMustVersion & "]にアップグレードしパターンファイルの登録を行います" & vbNewLine & _
                          "よろしいですか？" & vbNewLine & _
                          "※ 処理に時間がかかる場合があります" & vbNewLine & _
                          "    処理の途中でパソコンをシャットダウンする等で中断した場合" & vbNewLine & _
                          "    データが破損し戻らない恐れがあります", MsgBoxStyle.YesNo, Me.Text) <> MsgBoxResult.Yes Then

                        ' Declining the upgrade ends the whole application with End rather than
                        ' Me.Close, which is why the tool exit message is logged here directly.
                        cInfo.WriteLog("ユーザ任意処理：アップグレード承認メッセージ[いいえ]ボタン押下", False)

                        cInfo.WriteLog("登録開始ボタン処理終了", False)

                        cInfo.WriteLog("パターンファイル登録ツール起動終了", False)

                        Me.Cursor = Cursors.Default

                        End

                    Else

                        cInfo.WriteLog("ユーザ任意処理：アップグレード承認メッセージ[はい]ボタン押下", False)

                    End If

                ElseIf iTERANSituation = 0 Then

                    ' Version is sufficient; iTERANSituation has already stored the install
                    ' directory in cInfo and set the file copy paths.
                    cInfo.upGradeFlag = False

                ElseIf iTERANSituation = 9 Then

                    'iTERANがインストールされていません
                    MsgBox("iTERANがインストールされていません", MsgBoxStyle.Exclamation, Me.Text)

                    cInfo.WriteLog("エラー：iTERANがインストールされていない", False)

                    cInfo.WriteLog("登録開始ボタン処理終了", False)

                    Me.Cursor = Cursors.Default

                    Exit Sub

                Else

                    'このパターンファイルをご利用になるためには{iTERANの必要なバージョン}以降のバージョンである必要があります。

                    'バージョンアップを行ってからパターンファイルの登録を再度行ってください。

                    MsgBox("このパターンファイルをご利用になるためには" & cInfo.SetXml.getSetupProgramMustVersion & _
                    "以降のバージョンである必要があります。" & vbNewLine & _
                    "バージョンアップを行ってからパターンファイルの登録を再度行ってください。", _
                    MsgBoxStyle.Exclamation, Me.Text)

                    ' Upgrade is needed but no installer is bundled, so the user is told to
                    ' upgrade first and the form stays open.
                    cInfo.WriteLog("アップグレード／バージョンアップが必要だがWEB配布版のため処理を行わない", False)

                    cInfo.WriteLog("登録開始ボタン処理終了", False)

                    Me.Cursor = Cursors.Default

                    Exit Sub

                End If

                cInfo.WriteLog("インストールプログラムバージョンチェック終了", False)

            End If

            'iTERAN起動チェック

            cInfo.WriteLog("起動プロセスチェック開始", False)

            ' False means at least one configured process name is running; registration is refused
            ' until it is closed.
            If checkSetUpProgramProcess() = False Then

                'iTERANが起動しています
                'iTERANを終了してください
                MsgBox(cInfo.SetXml.getDefaultSetUpProgramName & "が起動しています" + vbNewLine + cInfo.SetXml.getDefaultSetUpProgramName & "を終了してください", MsgBoxStyle.Exclamation, Me.Text)

                cInfo.WriteLog("エラー：" & cInfo.SetXml.getDefaultSetUpProgramName & "起動中", False)

                cInfo.WriteLog("登録開始ボタン処理終了", False)

                Me.Cursor = Cursors.Default

                Exit Sub

            End If

            cInfo.WriteLog("起動プロセスチェック終了", False)

            ' In upgrade mode the upgrade message already served as confirmation, so this start
            ' prompt is only shown when no upgrade happens.
            If cInfo.upGradeFlag = False Then

                cInfo.WriteLog("登録処理開始メッセージ表示", False)

                '登録処理を開始します。よろしいですか？
                If MsgBox("登録処理を開始します。よろしいですか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, _
                      Me.Text) <> MsgBoxResult.Yes Then

                    cInfo.WriteLog("ユーザ任意処理：登録処理開始メッセージ[いいえ]ボタン押下", False)

                    cInfo.WriteLog("登録開始ボタン処理終了", False)

                    Me.Cursor = Cursors.Default

                    Exit Sub

                End If

                cInfo.WriteLog("ユーザ任意処理：登録処理開始メッセージ[はい]ボタン押下", False)

            End If

            '既にパターンファイルが存在します
            cInfo.WriteLog("パターンファイル存在確認開始", False)
            ' FileCopyToConf is checked as a directory; if it exists, registration would overwrite
            ' it, so the user must agree first.
            If System.IO.Directory.Exists(cInfo.FileCopyToConf) = True Then
                cInfo.WriteLog("パターンファイル上書確認メッセージ表示", False)

                If MsgBox("既にパターンファイルが存在します。上書きしますがよろしいですか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Me.Text) <> _
                                                                                      MsgBoxResult.Yes Then

                    Me.Cursor = Cursors.Default
                    cInfo.WriteLog("ユーザ任意処理：パターンファイル上書[いいえ]ボタン押下", False)
                    cInfo.WriteLog("登録開始ボタン処理終了", False)
                    Exit Sub
                Else
                    cInfo.WriteLog("ユーザ任意処理：パターンファイル上書[はい]ボタン押下", False)
                End If

            End If
            cInfo.WriteLog("パターンファイル存在確認終了", False)

            'パターン登録処理（登録処理クラス）
            Me.Hide()

            ' The form is hidden while clsRegistMainProc runs on this thread; the end dialog
            ' appears only when it reports success, and both outcomes then close the form with
            ' CloseFlg set so no confirmation appears.
            Me.Cursor = Cursors.Default
            Dim cRegistMainProc As New clsRegistMainProc(cInfo)

            If cRegistMainProc.ProcPatternRegist() = True Then
                '終了処理
                cInfo.WriteLog("登録処理終了", False)

                Dim fEnd As New FrmEnd(cInfo)
                fEnd.ShowDialog()
            Else
                cInfo.WriteLog("登録処理エラー終了", False)
            End If

            CloseFlg = True

            Me.Close()

        Catch ex As Exception

            '処理開始時に予期せぬエラーが発生しました
            MsgBox("処理開始時に予期せぬエラーが発生しました" & vbNewLine & _
                   ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, Me.Text)

            'ログ書出し：実行中処理名 クラス名 エラーメッセージ
            cInfo.WriteLog("登録開始ボタン処理: Button1_Click" & vbNewLine & _
                           "Exception：" & vbNewLine & _
                           ex.Message.ToString & vbNewLine & _
                           ex.StackTrace.ToString, True)

            ' Exceptions rethrown by the helpers, such as iTERANSituation or confirmUpGradeReRun,
            ' end up here with their wrapped details, are logged as errors and close the form
            ' without the confirmation prompt.
            cInfo.WriteLog("登録開始ボタン処理エラー終了", False)

            Me.Cursor = Cursors.Default

            CloseFlg = True

            Me.Close()

        End Try

    End Sub

    ''' <summary>
    ''' The getVersionUpCheck setting selects the mode: 0 and 2 pass without checking, 1 compares
    ''' the version file under the folder typed in txtInstallDir; any other value leaves the Select
    ''' without a Return, so the Boolean default False is returned.
    ''' </summary>
    Private Function checkVersionCheck() As Boolean

        Try

            Dim flg As Integer = cInfo.SetXml.getVersionUpCheck()

            Select Case flg

                Case 0

                    Return True

                Case 1
                    Dim DsRegistInfo As New DataSet

                    Dim xml As String

                    'verファイル
                    xml = cInfo.SetXml.getVersionCheckFile
                    xml = System.IO.Path.Combine(Me.txtInstallDir.Text, xml)

                    If Not System.IO.File.Exists(xml) Then

                        ' Thrown here and rewrapped by the catch below with this method's name.
                        Throw New Exception("プログラムのバージョン定義ファイルが存在しません。" & vbNewLine & xml)

                    End If

                    Dim NeedVersion As String = cInfo.SetXml.getSetupProgramMustVersion

                    ' Reading the file here throws on malformed XML, whereas GetVersion alone
                    ' would swallow that error and return "0".
                    DsRegistInfo.ReadXml(xml)
                    Dim InstallVersion As String = Me.GetVersion(xml)

                    cInfo.WriteLog("インストールされているiTERANバージョン[" & InstallVersion & "]", False)

                    ' Example: installed "2.10.0" against needed "2.9" is not older, so True is
                    ' returned.
                    If IsOlderVersion(InstallVersion, NeedVersion) Then
                        Return False
                    Else
                        Return True
                    End If

                Case 2

                    Return True
            End Select

        Catch ex As Exception

            Throw New Exception("バージョンチェック処理: checkVersionCheck" & vbNewLine & ex.Message.ToString & vbNewLine & ex.StackTrace.ToString)

        End Try

    End Function

    ''' <summary>
    ''' バージョンを取得
    ''' </summary>
    ''' <returns>バージョン</returns>
    ''' <remarks></remarks>
    Function GetVersion(ByVal strFilePath As String) As String
        ' The first iTeranConf row whose Kubun column is VERSION supplies the Value column as the
        ' version string.
        Try

            'xmlタグ名
            Dim tableName As String = "iTeranConf"


            '初期化
            Dim version As String = "0"

            'XMLファイル読込み
            Dim Ds As New DataSet
            ' Any failure gives "0", including a missing file, a missing iTeranConf table or a
            ' missing Value column. A "0" is older than any required version above 0, so an
            ' unreadable file is treated as too old.
            Ds.ReadXml(strFilePath)

            'データ取得
            Dim Dr() As DataRow = Ds.Tables(tableName).Select("Kubun='VERSION'")

            'データ無し
            If Dr.Length = 0 Then

                ' No VERSION row: the initial "0" is returned, which IsOlderVersion treats as
                ' older than any required version above 0.
                Return version
            End If

            'データ取得
            version = Dr(0)("Value").ToString
            Ds.Dispose()

            Return version

        Catch ex As Exception

            Return "0"

        End Try

    End Function

    ''' <summary>
    ''' インストールバージョンが必要バージョンより古いか判定（ドット区切りの各部を数値で比較）
    ''' </summary>
    Private Function IsOlderVersion(ByVal InstallVersion As String, ByVal NeedVersion As String) As Boolean

        ' Each dot-separated part is compared numerically from left to right with Val; a missing
        ' part counts as 0, so "2.1" equals "2.1.0", and a non-numeric part such as "beta" counts
        ' as 0.
        Dim installPart() As String = InstallVersion.Split("."c)
        Dim needPart() As String = NeedVersion.Split("."c)

        For i As Integer = 0 To Math.Max(installPart.Length, needPart.Length) - 1
            Dim install As Double = If(i < installPart.Length, Val(installPart(i)), 0)
            Dim need As Double = If(i < needPart.Length, Val(needPart(i)), 0)
            ' Example: "2.10" against "2.9": part 0 is 2 on both sides, then 10 differs from 9, so
            ' 10 < 9 gives False; the first differing part decides.
            If install <> need Then Return install < need
        Next

        ' All parts equal means the installed version is not older, so an exact match passes.
        Return False

    End Function

    ''' <summary>
    ''' True only when the configured find file exists directly inside the folder typed in
    ''' txtInstallDir; any error, such as an invalid path, gives False instead of throwing.
    ''' </summary>
    Private Function checkInstallDir() As Boolean

        Try

            Dim FileName As String = System.IO.Path.Combine(Me.txtInstallDir.Text, cInfo.SetXml.getDefaultFindFile())

            If Not System.IO.File.Exists(FileName) Then
                Return False
            End If

            Return True

        Catch ex As Exception

            Return False

        End Try

    End Function

    Private Function checkSetUpProgramProcess() As Boolean

        Try

            ' Names are read by index from 0 to count - 1; a count of 0 leaves the loop empty and
            ' returns True.
            Dim cnt As Integer = cInfo.SetXml.getCheckProcessCount() - 1
            Dim aryName As String

            Dim i As Integer

            For i = 0 To cnt
                aryName = cInfo.SetXml.getCheckProcessName(i)
                ' Returns False at the first configured name with at least one running process.
                If System.Diagnostics.Process.GetProcessesByName(aryName).Length >= 1 Then
                    Return False
                End If
            Next

            Return True

        Catch ex As Exception

            ' When the process list cannot be read, the user chooses between continuing (True) and
            ' ending the application at once.
            cInfo.WriteLog("起動プロセス取得 " & "[" & ex.Message & "]", True)

            If MsgBox("起動プロセスが正常に取得できませんでした" + vbNewLine + "処理を続行しますか？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Me.Text) _
                          = MsgBoxResult.Yes Then

                Return True

            Else

                End

            End If

        End Try

    End Function

#End Region

#Region "フォームイベント処理"
    'フォームロード
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        Try

            ' Created first so the logging below has a target; the catch tests IsNothing because
            ' construction itself may fail.
            cInfo = New clsCommonInfo

            ' Requires membership in the built-in Administrators role; LoginAuthority throws when
            ' it cannot decide, and the catch below reports that.
            If Not LoginAuthority() Then
                MsgBox("パターンファイル登録には管理者の権限を持つログインユーザーが必要です" & vbNewLine & _
                       "管理者権限を持つログインユーザーでログインしてパターンファイル登録を実行してください", _
                       MsgBoxStyle.Exclamation, _
                       "ユーザーログイン権限")

                CloseFlg = True
                Me.Close()
            End If

            ''ログファイル初期化　パス + 日付(yyyyMMdd)
            cInfo.initLogFile()

            cInfo.WriteLogEmpty()

            cInfo.WriteLog("パターンファイル登録ツール起動", False)

            ' The settings XML must load before any Set value is read; on failure the form closes
            ' with CloseFlg set, so no confirmation is asked.
            If cInfo.SetXml.initReadXml(cInfo.PatternSetXml) = False Then

                MsgBox("設定制御情報が正しくありません", MsgBoxStyle.Exclamation, Me.Text)

                cInfo.WriteLog("エラー：設定制御情報取得", False)

                CloseFlg = True
                Me.Close()
                Exit Sub
            End If

            'LBLの設定情報取得、設定
            Me.lblMsg1.Text = cInfo.SetXml.getChainName() & cInfo.SetXml.getDispStartMsg01
            Me.lblMsg2.Text = cInfo.SetXml.getDispStartMsg02
            Me.lblMsg3.Text = cInfo.SetXml.getDispStartMsg03
            Me.lblMsg4.Text = cInfo.SetXml.getDispStartMsg04
            Me.lblMsg5.Text = cInfo.SetXml.getDispStartMsg05
            Me.lblMsg6.Text = cInfo.SetXml.getDispStartMsg06
            Me.lblMsg7.Text = cInfo.SetXml.getDispStartMsg07
            Me.lblMsg8.Text = cInfo.SetXml.getDispStartMsg08
            Me.lblMsg9.Text = cInfo.SetXml.getDispStartMsg09

            ' When message 5 to 8 is blank, its paired label is cleared too (lblMsg5 with Label2,
            ' 6 with Label3, 7 with Label4, 8 with Label1), so no caption is left beside empty
            ' text.
            If Me.lblMsg5.Text.Trim() = String.Empty Then
                Me.Label2.Text = ""
            End If

            If Me.lblMsg6.Text.Trim() = String.Empty Then
                Me.Label3.Text = ""
            End If

            If Me.lblMsg7.Text.Trim() = String.Empty Then
                Me.Label4.Text = ""
            End If

            If Me.lblMsg8.Text.Trim() = String.Empty Then
                Me.Label1.Text = ""
            End If

        Catch ex As Exception

            '画面ロード処理で予期せぬエラーが発生しました
            MsgBox("画面ロード処理で予期せぬエラーが発生しました" & vbNewLine & ex.Message & vbNewLine _
                   & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, Me.Text)

            If IsNothing(cInfo) = False Then
                'ログ書出し：実行中処理名 エラーメッセージ
                cInfo.WriteLog("エラー：画面ロード処理 " & "[" & ex.Message & "]", True)
            End If

            CloseFlg = True
            Me.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Closes made by the code (CloseFlg True) are only logged; a user close asks for confirmation,
    ''' and No sets e.Cancel so the form stays open.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)

        If CloseFlg Then

            cInfo.WriteLog("パターンファイル登録ツール終了", False) 'PatternRegist.exe

        Else

            If MsgBox("登録が完了していません" + vbNewLine + "終了してもよろしいですか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Me.Text) _
                          = MsgBoxResult.Yes Then
                cInfo.WriteLog("パターンファイル登録ツール終了", False)
            Else
                cInfo.WriteLog("ユーザ任意処理：終了処理キャンセル", False)
                e.Cancel = True
                Return
            End If

        End If

    End Sub

#End Region

#Region "コントロールイベント処理"
    ''' <summary>
    ''' CloseFlg is left False here, so this close always goes through the confirmation in
    ''' OnClosing.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Try

            cInfo.WriteLog("ユーザ任意処理：閉じるボタン押下処理", False)
            Me.Close()

        Catch ex As Exception

            cInfo.WriteLog("閉じるボタン押下処理 " & "[" & ex.Message & "]", True)

            Me.Close()

        End Try

    End Sub

    'インストールディレクトリセット処理
    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

        Try

            cInfo.WriteLog("ユーザ任意処理：参照ボタン押下処理開始", False)

            ' Browsing starts at the typed folder when it exists, otherwise at C:\.
            If Me.txtInstallDir.Text = String.Empty Then
                Me.FolderBrowserDialog1.SelectedPath = "C:\"
            ElseIf System.IO.Directory.Exists(Me.txtInstallDir.Text) = True Then
                Me.FolderBrowserDialog1.SelectedPath = Me.txtInstallDir.Text
            Else
                Me.FolderBrowserDialog1.SelectedPath = "C:\"
            End If

            Me.FolderBrowserDialog1.ShowNewFolderButton = False
            Me.FolderBrowserDialog1.ShowDialog()

            ' SelectedPath is copied back whichever button closed the dialog; after Cancel it
            ' still holds the starting folder set above.
            If Me.FolderBrowserDialog1.SelectedPath <> String.Empty Then

                Me.txtInstallDir.Text = Me.FolderBrowserDialog1.SelectedPath

            End If

            cInfo.WriteLog("ユーザ任意処理：参照ボタン押下処理終了", False)

        Catch ex As Exception

            'エラーメッセージ表示：画面処理で予期せぬエラーが発生しました
            MsgBox("画面処理で予期せぬエラーが発生しました" & vbNewLine & ex.Message & vbNewLine _
                   & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, Me.Text)

            'ログ書出し：実行中処理名 クラス名 エラーメッセージ
            cInfo.WriteLog("参照ボタン押下処理開始 " & "[" & ex.Message & "]", True)

            CloseFlg = True
            Me.Close()

        End Try

    End Sub

#End Region

#Region "共通処理"

    'ログインユーザーの権限を確認
    Private Function LoginAuthority() As Boolean

        'ログインユーザーの権限処理
        Try
            'ログインユーザーの権限を取得
            System.AppDomain.CurrentDomain.SetPrincipalPolicy(System.Security.Principal.PrincipalPolicy.WindowsPrincipal)
            ' SetPrincipalPolicy makes Thread.CurrentPrincipal a WindowsPrincipal for the process
            ' user, which the cast relies on; under UAC a non-elevated administrator token usually
            ' fails the role check.
            Dim currentPrincipal As System.Security.Principal.WindowsPrincipal = _
                CType(System.Threading.Thread.CurrentPrincipal, System.Security.Principal.WindowsPrincipal)

            'ロールを確認
            Return currentPrincipal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator)

        Catch ex As Exception

            Throw New Exception("管理者権限確認エラー: LoginAuthority" & vbNewLine & ex.Message.ToString & _
                                vbNewLine & ex.StackTrace.ToString)

        End Try

    End Function

    ''' <summary>
    ''' Counts the HKLM Uninstall subkeys whose DisplayName equals exactly "iTERAN" or "iTERAN／AE";
    ''' any error gives 0, which iTERANSituation reports as not installed (9).
    ''' </summary>
    Public Function GetiTERANInstallCount() As Integer

        Try

            'レジストリコンピュータキー固定パス
            Dim strRegistry As String = "Software\Microsoft\Windows\CurrentVersion\Uninstall"

            Dim rkComputer As Microsoft.Win32.RegistryKey
            rkComputer = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strRegistry, False)

            Dim subKey As String
            Dim keyCount As Integer = 0

            Dim iTERANName As String = "iTERAN"
            Dim iTERAN_AEName As String = "iTERAN／AE"

            '当該レジストリ内のフォルダを検索
            For Each subKey In rkComputer.GetSubKeyNames()

                'サブキーを開く(読み取り専用)
                Dim rk As Microsoft.Win32.RegistryKey _
                    = Microsoft.Win32.Registry.LocalMachine.OpenSubKey( _
                    strRegistry & System.IO.Path.DirectorySeparatorChar & subKey, False)

                ' Keys without a DisplayName value give Nothing and are skipped by the check
                ' below.
                Dim DisplayName As String _
                = CStr(rk.GetValue("DisplayName"))
                rk.Close()

                If Not DisplayName Is Nothing Then

                    '該当するアプリケーション名が登録されている場合 Count+1
                    If DisplayName = iTERANName OrElse DisplayName = iTERAN_AEName Then
                        keyCount = keyCount + 1
                    End If

                End If
            Next

            rkComputer.Close()

            Return keyCount

        Catch ex As Exception

            Return 0

        End Try

    End Function

    Public Function iTERANSituation() As Integer

        Try

            Dim installCnt As Integer = 0

            Dim strInstallFldPath As String = String.Empty
            Dim verFile As String = String.Empty
            Dim verRegist As String = String.Empty
            Dim verInstall As String = String.Empty

            'verファイル
            verFile = cInfo.SetXml.getVersionCheckFile
            'verレジスト
            verRegist = cInfo.SetXml.getSetupProgramMustVersion

            installCnt = Me.GetiTERANInstallCount()

            If installCnt = 0 Then

                'iTERANインストーラがインストールされていません
                Return 9

            End If

            'インストールパス
            strInstallFldPath = cInfo.GetInstallDirFromReg()

            cInfo.WriteLog("レジストリからインストールフォルダ取得：" & strInstallFldPath, False)

            ' The version file is read when the registry yields an install folder, or when two
            ' matching entries exist; otherwise the version cannot be located and the upgrade path
            ' is taken.
            If strInstallFldPath <> String.Empty OrElse installCnt = 2 Then

                ' With an empty folder, Path.Combine returns the file name alone, so it is looked
                ' up relative to the working directory.
                verFile = System.IO.Path.Combine(strInstallFldPath, verFile)

                verInstall = Me.GetVersion(verFile)

                cInfo.WriteLog("必要バージョン：" & verRegist, False)
                cInfo.WriteLog("インストールバージョン：" & verInstall, False)
                ' Example: needed "3.1", installed "3.0.5": part 1 gives 0 < 1, so it is older and
                ' the result is 1 or 8 depending on the bundled installer.
                If IsOlderVersion(verInstall, verRegist) Then

                    '上書インストーラフォルダ存在確認True：False
                    If Me.iTERANInstallerExist() Then
                        'iTERANの上書き
                        Return 1
                    Else
                        '上書きが必要だがWEB配布版のため処理を行わない
                        Return 8
                    End If

                Else

                    'iTERAN使用可能
                    cInfo.InstallDirectory = strInstallFldPath
                    ' Install directory and copy paths are stored in cInfo only on this code-0
                    ' path; Button1_Click relies on them when the version is sufficient.
                    cInfo.setFileCopyPath()
                    Return 0

                End If

            Else

                '上書インストーラフォルダ存在確認True：False
                If Me.iTERANInstallerExist() Then
                    'iTERANの上書き
                    Return 1
                Else
                    '上書きが必要だがWEB配布版のため処理を行わない
                    Return 8
                End If

            End If

        Catch ex As Exception

            Throw New Exception("iTERAN状況確認エラー: iTERANSituation" & vbNewLine & ex.Message.ToString & _
                                vbNewLine & ex.StackTrace.ToString)

        End Try

    End Function

    ''' <summary>
    ''' The installer is looked for in the etc folder under cInfo.RootPath; its presence alone
    ''' decides between code 1 and code 8.
    ''' </summary>
    Private Function iTERANInstallerExist() As Boolean

        Try

            Dim strInstaller As String = "iTERAN_AE_Setup.msi"

            If System.IO.File.Exists(System.IO.Path.Combine( _
                  System.IO.Path.Combine(cInfo.RootPath, "etc"), strInstaller)) = False Then

                Return False

            End If

            Return True

        Catch ex As Exception

            Throw New Exception("iTERANインストーラ存在確認エラー: iTERANInstallerExist" & vbNewLine & ex.Message.ToString & _
            vbNewLine & ex.StackTrace.ToString)

        End Try

    End Function

    Public Function confirmUpGradeReRun() As Boolean
        Dim tempPath As String
        Dim checkFile As String
        Dim filelist As String()

        Try
            ' The first three characters of the temp path are its drive root, such as "C:\", so
            ' the UGBK_DIR backup directory is looked for at the root of the temp drive.
            tempPath = IO.Path.Combine(Mid(IO.Path.GetTempPath, 1, 3), clsCommonInfo.UGBK_DIR)

            'ファイル名
            checkFile = ""

            'ディレクトリ存在チェック
            If IO.Directory.Exists(tempPath) = True Then

                'バックアップディレクトリのファイル一覧取得
                filelist = IO.Directory.GetFiles(tempPath)

                ' アップグレード状態ファイル存在チェック
                For Each fileName As String In filelist
                    ' Like "upStatus_*" matches file names starting with upStatus_; one match is
                    ' enough, so the loop stops there.
                    If IO.Path.GetFileName(fileName) Like "upStatus_*" Then
                        checkFile = fileName
                        Exit For
                    End If
                Next

            Else

                ' No backup directory means no interrupted upgrade to resume.
                Return False

            End If

            If checkFile = "" Then

                'アップグレード状態ファイル存在しない

                Return False

            End If

            'アップグレード状態ファイル存在有

            Return True


        Catch ex As Exception
            ' Errors are rethrown with this method's name and reach the catch in Button1_Click.
            Throw New Exception("状態ファイル確認エラー: confirmUpGradeReRun" & vbNewLine & ex.Message.ToString & _
                                                               vbNewLine & ex.StackTrace.ToString)

        End Try

    End Function

#End Region

End Class
