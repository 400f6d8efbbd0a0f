' Works out the folders that pattern files are copied from and to, and reads the settings for that
' copy from an XML file. clsCommonInfo builds its source paths from the folder of the calling
' assembly when it is constructed. After the caller sets InstallDirectory and loads the XML
' through SetXml.initReadXml, setFileCopyPath builds destination paths that include the chain
' code. clsCommonInfo also reads an install directory from the local machine registry and appends
' Shift-JIS log lines to a daily file on the temp path's drive. clsPatternSetXml loads the XML
' into a DataSet, checks that the required tables exist, and exposes each setting as a getter.
' Single-record sections are read from their first row and repeating sections from an indexed row.
Imports System.IO
Imports System.Text
Imports System.Reflection
Imports Microsoft

#Region " clsCommonInfo Class "

''' <summary>
''' Holds path and log state shared across the setup steps in public fields that are filled in
''' stages. The constructor sets the source paths. The caller then sets InstallDirectory, for
''' example from GetInstallDirFromReg, and loads SetXml before calling setFileCopyPath for the
''' destination paths. initLogFile must run before WriteLog or WriteLogEmpty can write anything.
''' </summary>
Public Class clsCommonInfo

    ' 汎用設定ファイル
    Public SetXml As clsPatternSetXml

    ' インストール先ディレクトリ
    Public InstallDirectory As String

    ' システムディレクトリパス
    Public RootPath As String

    ' 汎用パターン情報ファイルパス
    Public PatternSetXml As String

    '-------------------------------------------------------------------------------
    ' 参照レジストリサブキー
    '-------------------------------------------------------------------------------
    Private RegistrySubKey As String

    '-------------------------------------------------------------------------------
    ' 定数
    '-------------------------------------------------------------------------------
    ' パターン情報XMLファイル名
    Private Const PatternSetXmlFile As String = "PatternSet.xml"
    ' パターンルートフォルダ
    Private Const patternDir As String = "pattern\"
    ' 設定フォルダ
    Private Const patternConfDir As String = "conf"
    ' 帳票フォルダ
    Private Const patternRptDir As String = "rpt"
    ' スキーマフォルダ
    Private Const patternXsdDir As String = "xsd"
    ' データベースフォルダ
    Private Const patternMdbDir As String = "mdb"
    ' 追加処理フォルダ
    Private Const EtcProgramDir As String = "etc"

    '-------------------------------------------------------------------------------
    ' ファイル移動先パス
    '-------------------------------------------------------------------------------
    ' 設定ファイルパス
    Public FileCopyToConf As String
    ' 帳票ファイルパス
    Public FileCopyToRpt As String
    ' スキーマファイルパス
    Public FileCopyToXsd As String
    ' データベースファイルパス
    Public FileCopyToMdb As String

    '-------------------------------------------------------------------------------
    ' ファイル移動元パス
    '-------------------------------------------------------------------------------
    ' 設定ファイルパス
    Public FileCopyFromConf As String
    ' 帳票ファイルパス
    Public FileCopyFromRpt As String
    ' スキーマファイルパス
    Public FileCopyFromXsd As String
    ' データベースファイルパス
    Public FileCopyFromMdb As String

    '-------------------------------------------------------------------------------
    ' 追加プログラムパス
    '-------------------------------------------------------------------------------
    Public EtcProgram As String
    '-------------------------------------------------------------------------------
    ' ログファイル関連
    '-------------------------------------------------------------------------------

    Public LogFilePath As String
    ' ログファイルフォルダ名
    Public Const UGBK_DIR As String = "iTERAN_Backup"
    ' ログファイル書き込み用StreamWriter
    Public swLog As StreamWriter

    Public upGradeFlag As Boolean = False

    ''' <summary>
    ''' Builds only the source-side paths, all relative to RootPath. Destination paths stay Nothing
    ''' until setFileCopyPath runs.
    ''' </summary>
    Public Sub New()
        Try
            ' 変数初期化
            SetXml = New clsPatternSetXml                               ' 汎用設定ファイルクラス
            ' RootPath is the folder that holds the assembly file, so for an assembly in C:\Setup
            ' it is C:\Setup.
            RootPath = getMyPath()                                      ' 汎用設定ファイル格納パスを取得

            PatternSetXml = Path.Combine(RootPath, PatternSetXmlFile)   ' 汎用設定ファイルパスを設定
            ' patternDir ends in a backslash, so the concatenation gives "pattern\conf" and the
            ' result is RootPath\pattern\conf. The same holds for rpt, xsd and mdb, while
            ' EtcProgram is RootPath\etc with no pattern segment.
            FileCopyFromConf = Path.Combine(RootPath, patternDir + patternConfDir)  ' 設定ファイル移動元パスを設定
            FileCopyFromRpt = Path.Combine(RootPath, patternDir + patternRptDir)    ' 帳票ファイル移動元パスを設定
            FileCopyFromXsd = Path.Combine(RootPath, patternDir + patternXsdDir)    ' スキーマファイル移動元パスを設定
            FileCopyFromMdb = Path.Combine(RootPath, patternDir + patternMdbDir)    ' データベースファイル移動元パスを設定
            EtcProgram = Path.Combine(RootPath, EtcProgramDir)          ' 追加プログラム格納パスを設定

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' GetCallingAssembly returns the assembly of the method that called getMyPath. GetParent of
    ''' its file location yields the containing directory.
    ''' </summary>
    Private Function getMyPath() As String

        Return Directory.GetParent(Reflection.Assembly.GetCallingAssembly.Location).FullName

    End Function

    ''' <summary>
    ''' Needs InstallDirectory set and SetXml already loaded, because getChainCode reads the
    ''' CHAIN_INFO table. Given InstallDirectory D:\App and chain code 123, the results are
    ''' D:\App\conf\123, D:\App\rpt\123 and D:\App\xsd\123. The database destination is just
    ''' D:\App\mdb, with no chain-code folder.
    ''' </summary>
    Public Sub setFileCopyPath()

        Try

            ' In VB string comparison, Nothing equals String.Empty, so an InstallDirectory that
            ' was never assigned also raises this exception.
            If InstallDirectory = String.Empty Then
                ' インストールディレクトリパスが未設定の場合例外とする
                Throw New Exception("インストールディレクトリパス未設定")
            End If

            ' 以下、インストールディレクトリパス、パターンディレクトリパス、チェーンコードを連結しフルパスを生成する

            ' 設定ファイル移動先パス
            FileCopyToConf = Path.Combine(Path.Combine(InstallDirectory, patternConfDir), _
                                          SetXml.getChainCode)
            ' 帳票ファイル移動先パス
            FileCopyToRpt = Path.Combine(Path.Combine(InstallDirectory, patternRptDir), _
                                                  SetXml.getChainCode)
            ' スキーマファイル移動先パス
            FileCopyToXsd = Path.Combine(Path.Combine(InstallDirectory, patternXsdDir), _
                                         SetXml.getChainCode)
            ' データベースファイル移動先パス
            FileCopyToMdb = Path.Combine(InstallDirectory, patternMdbDir)

        Catch ex As Exception
            Throw ex
        End Try


    End Sub

    ''' <summary>
    ''' Places the log in a fixed backup folder at the root of the drive that holds the temp path,
    ''' and creates that folder first so later appends can create the file.
    ''' </summary>
    Public Sub initLogFile()
        ' ログファイルパスの初期化処理

        Try

            ' Mid with a start of 1 and a length of 3 keeps the first three characters of the temp
            ' path. For a temp folder on drive C this is "C:\", giving C:\iTERAN_Backup.
            Dim strBackupPath As String = Path.Combine( _
                                            Mid(Path.GetTempPath, 1, 3), _
                                            UGBK_DIR)

            ' Creating the folder here means WriteLog only has to create the file itself, not the
            ' directory above it.
            If Not Directory.Exists(strBackupPath) Then
                Directory.CreateDirectory(strBackupPath)
            End If

            ' The file name carries the current local date as yyyyMMdd, so every run on the same
            ' day appends to one file. The folder part is rebuilt the same way as strBackupPath.
            LogFilePath = Path.Combine( _
                            Path.Combine(Mid(Path.GetTempPath, 1, 3), UGBK_DIR), _
                             "upLog_" & Format(Now, "yyyyMMdd") & ".log")

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Opens a fresh writer for each call and closes it, so the file is not held open between
    ''' entries. Any failure, including an unset LogFilePath, is swallowed, so logging can never
    ''' stop the caller. With errFlag True, the entry is wrapped in start and end banner lines.
    ''' </summary>
    Public Sub WriteLog(ByVal strLogContents As String, Optional ByVal errFlag As Boolean = False)
        ' ログファイル書込み処理
        ' errFlag=trueでエラー見出し付きで書込み

        Try

            ' The second argument True appends to the file and creates it if missing. Text is
            ' encoded as Shift-JIS, so entries written on any machine share one encoding.
            swLog = New StreamWriter(LogFilePath, True, Encoding.GetEncoding("shift_jis"))

            If errFlag = True Then
                swLog.WriteLine("★★★★★エラー Start★★★★★")
            End If
            ' Each entry is one line prefixed with the current time in the current culture's
            ' default format.
            swLog.WriteLine(Now.ToString & " " & strLogContents)
            If errFlag = True Then
                swLog.WriteLine("★★★★★エラー End★★★★★")
            End If

            swLog.Close()

        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Appends two blank lines as a separator between runs. It skips an empty file so the log never
    ''' starts with blank lines.
    ''' </summary>
    Public Sub WriteLogEmpty()
        ' ログファイル空行書き込み処理

        Try
            ' FileInfo.Length throws when the file does not exist yet. That exception is caught,
            ' so no separator is written before the first WriteLog of the day.
            Dim FLC As New FileInfo(LogFilePath)

            If FLC.Length = 0 Then
                Exit Sub
            End If

            swLog = New StreamWriter(LogFilePath, True, Encoding.GetEncoding("shift_jis"))
            swLog.WriteLine()
            swLog.WriteLine()
            swLog.Close()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reads INSTALL_DIR from a local machine registry subkey opened read-only. It returns an empty
    ''' string instead of throwing when the key or value is absent or unreadable.
    ''' </summary>
    Public Function GetInstallDirFromReg() As String
        ' インストール先ディレクトリ取得メソッド

        ' 戻り値は[インストール先ディレクトリパス]を返却する

        Try

            Const REG_KEY_NAME As String = "SOFTWARE\EVRIFEN\ITERAN"

            ' キーを指定してインストーラで設定されたレジストリ情報を読み込む
            Dim regkey As Win32.RegistryKey = Win32.Registry.LocalMachine.OpenSubKey(REG_KEY_NAME, False)
            ' If the subkey is missing, OpenSubKey returns Nothing and this GetValue call throws,
            ' which ends in the catch and returns an empty string.
            Dim strInstallDir As String = CStr(regkey.GetValue("INSTALL_DIR"))
            regkey.Close()

            ' A missing value makes GetValue return Nothing, which CStr passes through.
            ' Normalizing it to empty gives callers one value to test; assigned to
            ' InstallDirectory, it is then rejected by setFileCopyPath.
            If strInstallDir Is Nothing Then
                strInstallDir = String.Empty
            End If

            Return strInstallDir

        Catch ex As Exception

            Return String.Empty

        End Try


    End Function


End Class

#End Region ' clsCommonInfo Class

#Region " clsPatternSetXml Class "

''' <summary>
''' Wraps a DataSet read from the settings XML. Each repeated element name becomes a table and its
''' child elements become columns.
''' </summary>
Public Class clsPatternSetXml

    ''' <summary>
    ''' Table and column names used to index the DataSet. They must match the element names in the
    ''' XML exactly.
    ''' </summary>
    Private Const c_CHAIN_INFO As String = "CHAIN_INFO"
    Private Const c_CHAIN_NAME As String = "CHAIN_NAME"
    Private Const c_CHAIN_CODE As String = "CHAIN_CODE"
    Private Const c_CHAIN_NAME_KANA As String = "CHAIN_NAME_KANA"
    Private Const c_DISPLAY_START As String = "DISPLAY_START"
    Private Const c_DISPLAY_PROC As String = "DISPLAY_PROC"
    Private Const c_DISPLAY_END As String = "DISPLAY_END"
    Private Const c_MSG_NO01 As String = "MSG_NO01"
    Private Const c_MSG_NO02 As String = "MSG_NO02"
    Private Const c_MSG_NO03 As String = "MSG_NO03"
    Private Const c_MSG_NO04 As String = "MSG_NO04"
    Private Const c_MSG_NO05 As String = "MSG_NO05"
    Private Const c_MSG_NO06 As String = "MSG_NO06"
    Private Const c_MSG_NO07 As String = "MSG_NO07"
    Private Const c_MSG_NO08 As String = "MSG_NO08"
    Private Const c_MSG_NO09 As String = "MSG_NO09"
    Private Const c_MSG_NO10 As String = "MSG_NO10"
    Private Const c_ExpansionProgram As String = "ExpansionProgram"
    Private Const c_PROGRAM_NAME As String = "PROGRAM_NAME"
    Private Const c_WAIT_MODE As String = "WAIT_MODE"
    Private Const c_SETUP_DEFAULT As String = "SETUP_DEFAULT"
    Private Const c_INSTALL_DIR As String = "INSTALL_DIR"
    Private Const c_FIND_FILE As String = "FIND_FILE"
    Private Const c_SETUP_PROGRAM_NAME As String = "SETUP_PROGRAM_NAME"
    Private Const c_SETUP_PROGRAM_VERSION As String = "SETUP_PROGRAM_VERSION"
    Private Const c_VERSION_UP_CHECK As String = "VERSION_UP_CHECK"
    Private Const c_VERSION_CHECK_FILE As String = "VERSION_CHECK_FILE"
    Private Const c_CHECK_PROCESS As String = "CHECK_PROCESS"
    Private Const c_PROCESS_NAME As String = "PROCESS_NAME"
    Private Const c_REGIST_DB As String = "REGIST_DB"
    Private Const c_DB_NAME As String = "DB_NAME"
    '####################################################################################################################
    '####################################################################################################################


    Private psDs As DataSet

    ''' <summary>
    ''' Starts with an empty DataSet, so calls made before initReadXml find no tables. The count
    ''' getters then return 0, and the other getters fail when they index a missing table.
    ''' </summary>
    Public Sub New()
        ' 汎用情報セットデータセット初期化.

        psDs = New DataSet

    End Sub

    ''' <summary>
    ''' Returns False when the file is missing or a required table is absent, and True once all five
    ''' required tables exist. Errors from parsing the XML are passed to the caller.
    ''' </summary>
    Public Function initReadXml(ByVal paraXmlFile As String) As Boolean
        ' 汎用情報セット(XML)ファイル読込処理

        ' パラメータ1：XML設定情報ファイルパス
        ' 戻り値：処理終了コード     Success:True  Failure:False

        Try

            ' 設定情報XMLファイルの存在チェック
            If Not File.Exists(paraXmlFile) Then
                Return False
            End If

            ' XMLファイルの読込
            psDs = New DataSet
            ' A new DataSet replaces the previous one, so data from an earlier successful call is
            ' discarded even if this call then returns False.
            psDs.ReadXml(paraXmlFile)

            ' Only CHAIN_INFO, DISPLAY_START, DISPLAY_PROC, DISPLAY_END and SETUP_DEFAULT are
            ' required. ExpansionProgram, CHECK_PROCESS and REGIST_DB are optional. Only the
            ' presence of each table is checked, so a missing row or column shows up later as an
            ' exception from the matching getter.
            If Not psDs.Tables.Contains(c_CHAIN_INFO) Then
                Return False
            End If
            If Not psDs.Tables.Contains(c_DISPLAY_START) Then
                Return False
            End If
            If Not psDs.Tables.Contains(c_DISPLAY_PROC) Then
                Return False
            End If
            If Not psDs.Tables.Contains(c_DISPLAY_END) Then
                Return False
            End If
            If Not psDs.Tables.Contains(c_SETUP_DEFAULT) Then
                Return False
            End If


            Return True


        Catch ex As Exception
            Throw ex
        End Try

    End Function

    '----------------------------------------------
    '　取得用メソッド（チェーン情報）　
    '----------------------------------------------
    Public Function getChainName() As String
        ' チェーン名を取得
        ' 戻り値：string  チェーン名
        Try
            ' Reads the first CHAIN_INFO row. A missing column makes Item throw, and a DBNull
            ' value makes CStr throw; both are passed to the caller.
            getChainName = CStr(psDs.Tables(c_CHAIN_INFO).Rows(0).Item(c_CHAIN_NAME))

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function getChainCode() As String
        ' チェーンコードを取得
        ' 戻り値：string  チェーンコード
        Try
            ' setFileCopyPath uses this value as the last folder name of the conf, rpt and xsd
            ' destination paths.
            getChainCode = CStr(psDs.Tables(c_CHAIN_INFO).Rows(0).Item(c_CHAIN_CODE))

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function getChainNameKana() As String
        ' チェーンカナを取得
        ' 戻り値：string  チェーンカナ
        Try
            ' Same first-row lookup as the other chain getters, reading the CHAIN_NAME_KANA
            ' column.
            getChainNameKana = CStr(psDs.Tables(c_CHAIN_INFO).Rows(0).Item(c_CHAIN_NAME_KANA))

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '----------------------------------------------
    '　取得用メソッド（メッセージ情報 開始処理分）
    '----------------------------------------------

    Public Function getDispStartMsg01() As String
        ' 開始処理時に表示する文言１を取得
        ' 戻り値：文言１
        Try
            ' The ten start-message getters all read row 0 of DISPLAY_START and differ only in the
            ' column, MSG_NO01 through MSG_NO10.
            getDispStartMsg01 = CStr(psDs.Tables(c_DISPLAY_START).Rows(0).Item(c_MSG_NO01))

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function getDispStartMsg02() As String
        ' 開始処理時に表示する文言２を取得
        ' 戻り値：文言２
        Try
            getDispStartMsg02 = CStr(psDs.Tables(c_DISPLAY_START).Rows(0).Item(c_MSG_NO02))

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function getDispStartMsg03() As String
        ' 開始処理時に表示する文言３を取得
        ' 戻り値：文言３
        Try
            getDispStartMsg03 = CStr(psDs.Tables(c_DISPLAY_START).Rows(0).Item(c_MSG_NO03))

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function getDispStartMsg04() As String
        ' 開始処理時に表示する文言４を取得
        ' 戻り値：文言４
        Try
            getDispStartMsg04 = CStr(psDs.Tables(c_DISPLAY_START).Rows(0).Item(c_MSG_NO04))

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function getDispStartMsg05() As String
        ' 開始処理時に表示する文言５を取得
        ' 戻り値：文言５
        Try
            getDispStartMsg05 = CStr(psDs.Tables(c_DISPLAY_START).Rows(0).Item(c_MSG_NO05))

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function getDispStartMsg06() As String
        ' 開始処理時に表示する文言６を取得
        ' 戻り値：文言６
        Try
            getDispStartMsg06 = CStr(psDs.Tables(c_DISPLAY_START).Rows(0).Item(c_MSG_NO06))

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function getDispStartMsg07() As String
        ' 開始処理時に表示する文言７を取得
        ' 戻り値：文言７
        Try
            getDispStartMsg07 = CStr(psDs.Tables(c_DISPLAY_START).Rows(0).Item(c_MSG_NO07))

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function getDispStartMsg08() As String
        ' 開始処理時に表示する文言８を取得
        ' 戻り値：文言８
        Try
            getDispStartMsg08 = CStr(psDs.Tables(c_DISPLAY_START).Rows(0).Item(c_MSG_NO08))

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function getDispStartMsg09() As String
        ' 開始処理時に表示する文言９を取得
        ' 戻り値：文言９
        Try
            getDispStartMsg09 = CStr(psDs.Tables(c_DISPLAY_START).Rows(0).Item(c_MSG_NO09))

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function getDispStartMsg10() As String
        ' 開始処理時に表示する文言１０を取得
        ' 戻り値：文言１０
        Try
            getDispStartMsg10 = CStr(psDs.Tables(c_DISPLAY_START).Rows(0).Item(c_MSG_NO10))

        Catch ex As Exception
            Throw ex
        End Try
    End Function


    '----------------------------------------------
    '　取得用メソッド（メッセージ情報 処理セット分）
    '----------------------------------------------

    Public Function getDispProcMsg01() As String
        ' 処理時に表示する文言１を取得
        ' 戻り値：文言１
        Try
            ' DISPLAY_PROC has getters for MSG_NO01 through MSG_NO05 only, each read from row 0.
            getDispProcMsg01 = CStr(psDs.Tables(c_DISPLAY_PROC).Rows(0).Item(c_MSG_NO01))

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function getDispProcMsg02() As String
        ' 処理時に表示する文言２を取得
        ' 戻り値：文言２
        Try
            getDispProcMsg02 = CStr(psDs.Tables(c_DISPLAY_PROC).Rows(0).Item(c_MSG_NO02))

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function getDispProcMsg03() As String
        ' 処理時に表示する文言３を取得
        ' 戻り値：文言３
        Try
            getDispProcMsg03 = CStr(psDs.Tables(c_DISPLAY_PROC).Rows(0).Item(c_MSG_NO03))

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function getDispProcMsg04() As String
        ' 処理時に表示する文言４を取得
        ' 戻り値：文言４
        Try
            getDispProcMsg04 = CStr(psDs.Tables(c_DISPLAY_PROC).Rows(0).Item(c_MSG_NO04))

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function getDispProcMsg05() As String
        ' 処理時に表示する文言５を取得
        ' 戻り値：文言５
        Try
            getDispProcMsg05 = CStr(psDs.Tables(c_DISPLAY_PROC).Rows(0).Item(c_MSG_NO05))

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    '----------------------------------------------
    '　取得用メソッド（メッセージ情報 終了処理分）
    '----------------------------------------------

    Public Function getDispEndMsg01() As String
        ' 終了処理時に表示する文言１を取得
        ' 戻り値：文言１
        Try
            ' DISPLAY_END likewise has getters for MSG_NO01 through MSG_NO05, each read from row
            ' 0.
            getDispEndMsg01 = CStr(psDs.Tables(c_DISPLAY_END).Rows(0).Item(c_MSG_NO01))

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function getDispEndMsg02() As String
        ' 終了処理時に表示する文言２を取得
        ' 戻り値：文言２
        Try
            getDispEndMsg02 = CStr(psDs.Tables(c_DISPLAY_END).Rows(0).Item(c_MSG_NO02))

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function getDispEndMsg03() As String
        ' 終了処理時に表示する文言３を取得
        ' 戻り値：文言３
        Try
            getDispEndMsg03 = CStr(psDs.Tables(c_DISPLAY_END).Rows(0).Item(c_MSG_NO03))

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function getDispEndMsg04() As String
        ' 終了処理時に表示する文言４を取得
        ' 戻り値：文言４
        Try
            getDispEndMsg04 = CStr(psDs.Tables(c_DISPLAY_END).Rows(0).Item(c_MSG_NO04))

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function getDispEndMsg05() As String
        ' 終了処理時に表示する文言５を取得
        ' 戻り値：文言５
        Try
            getDispEndMsg05 = CStr(psDs.Tables(c_DISPLAY_END).Rows(0).Item(c_MSG_NO05))

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    '--------------------------------------------------
    '　外部プログラムリクエスト関連取得用メソッド　
    '--------------------------------------------------

    Public Function getExpansionProgramCount() As Integer
        ' 外部プログラムテーブル行数の取得

        Try
            ' ExpansionProgram is optional. Returning 0 when it is absent lets a caller loop over
            ' the rows without checking for the table first.
            If Not psDs.Tables.Contains(c_ExpansionProgram) Then
                Return 0
            End If

            Return psDs.Tables(c_ExpansionProgram).Rows.Count

        Catch ex As Exception
            Throw ex
        End Try


    End Function

    ''' <summary>
    ''' intNo is a zero-based row index into ExpansionProgram. Unlike the count getter, this method
    ''' does not check that the table exists, so calling it when the section is absent throws.
    ''' </summary>
    Public Function getExpansionProgramName(ByVal intNo As Integer) As String
        ' プログラム名の取得
        Try

            ' Only an intNo above the row count returns an empty string. With 3 rows, intNo 4
            ' gives "", while intNo 2 reads the third row.
            If psDs.Tables(c_ExpansionProgram).Rows.Count < intNo Then
                Return ""
            End If

            Return CType(psDs.Tables(c_ExpansionProgram).Rows(intNo).Item(c_PROGRAM_NAME), System.String)

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Returns WAIT_MODE as text without interpreting it, using the same row index and bound rule
    ''' as getExpansionProgramName.
    ''' </summary>
    Public Function getExpansionProgramWaitMode(ByVal intNo As Integer) As String
        ' ウェイトモードの取得
        Try

            If psDs.Tables(c_ExpansionProgram).Rows.Count < intNo Then
                Return ""
            End If

            Return CType(psDs.Tables(c_ExpansionProgram).Rows(intNo).Item(c_WAIT_MODE), System.String)

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    '-------------------------------------------------------------
    '　パターンセットアップ汎用処理関連の取得用処理
    '-------------------------------------------------------------
    Public Function getDefaultInstallDir() As String
        ' デフォルトインストールフォルダの取得

        Try

            ' Every SETUP_DEFAULT getter reads row 0, since initReadXml has confirmed that the
            ' table exists.
            getDefaultInstallDir = CType(psDs.Tables(c_SETUP_DEFAULT).Rows(0).Item(c_INSTALL_DIR), System.String)

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Function getDefaultFindFile() As String
        ' デフォルト検索ファイル名の取得

        Try

            getDefaultFindFile = CType(psDs.Tables(c_SETUP_DEFAULT).Rows(0).Item(c_FIND_FILE), System.String)

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Function getDefaultSetUpProgramName() As String
        ' ＴＭ本体のＳＥＴＵＰプログラム名の取得

        Try

            getDefaultSetUpProgramName = CType(psDs.Tables(c_SETUP_DEFAULT).Rows(0).Item(c_SETUP_PROGRAM_NAME), System.String)

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Function getVersionUpCheck() As Integer
        ' 処理実行前のＴＭＳバージョンチェック要否の取得

        Try

            ' CType converts the XML text to Int32, so "1" becomes 1. Non-numeric text throws
            ' InvalidCastException, which reaches the caller.
            getVersionUpCheck = CType(psDs.Tables(c_SETUP_DEFAULT).Rows(0).Item(c_VERSION_UP_CHECK), System.Int32)

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Function getSetupProgramMustVersion() As String
        ' 処理実行前に必要なＳＥＴＵＰプログラムバージョンの取得

        Try

            ' Returned as text with no parsing, so any comparison with another version string is
            ' left to the caller.
            getSetupProgramMustVersion = CType(psDs.Tables(c_SETUP_DEFAULT).Rows(0).Item(c_SETUP_PROGRAM_VERSION), System.String)

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Function getVersionCheckFile() As String
        ' 処理実行前のバージョンチェック対象ファイル名の取得

        Try

            getVersionCheckFile = CType(psDs.Tables(c_SETUP_DEFAULT).Rows(0).Item(c_VERSION_CHECK_FILE), System.String)

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    '-------------------------------------------------------------
    '　処理実行前の処理関連取得用処理
    '-------------------------------------------------------------
    Public Function getCheckProcessCount() As Integer
        ' 処理実行前のプロセスストップパラメータ数

        Try
            ' CHECK_PROCESS is optional, like ExpansionProgram, and an absent table counts as zero
            ' rows.
            If Not psDs.Tables.Contains(c_CHECK_PROCESS) Then
                Return 0
            End If

            Return psDs.Tables(c_CHECK_PROCESS).Rows.Count


        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Function getCheckProcessName(ByVal intNo As Integer) As String
        ' 処理実行前のプロセス名の取得
        Try

            ' Follows the same zero-based index and bound rule as the expansion-program getters,
            ' with no check that the table exists.
            If psDs.Tables(c_CHECK_PROCESS).Rows.Count < intNo Then
                Return ""
            End If

            Return CType(psDs.Tables(c_CHECK_PROCESS).Rows(intNo).Item(c_PROCESS_NAME), System.String)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function getRegistDBName() As String
        ' 登録対象データベースファイル名の取得

        Try

            ' initReadXml does not require REGIST_DB, so this lookup throws when the XML has no
            ' such section.
            getRegistDBName = CType(psDs.Tables(c_REGIST_DB).Rows(0).Item(c_DB_NAME), System.String)

        Catch ex As Exception
            Throw ex
        End Try

    End Function


End Class

#End Region ' clsPatternSetXml Class
