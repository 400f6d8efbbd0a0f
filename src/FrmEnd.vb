''' <summary>
''' End-of-run screen: the constructor keeps the shared clsCommonInfo, OnLoad fills the three
''' message labels from its SetXml getters, and the end button writes a log entry and then stops the
''' whole process.
''' </summary>
Public Class FrmEnd
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    Private cInfo As clsCommonInfo

#End Region

    Public Sub New(ByVal paraInfo As clsCommonInfo)

        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        cInfo = paraInfo

    End Sub

    Protected Overloads Overrides Sub OnLoad(ByVal e As System.EventArgs)

        Try

            'メッセージラベル
            lblMsg1.Text = cInfo.SetXml.getChainName() & cInfo.SetXml.getDispEndMsg01()
            lblMsg2.Text = cInfo.SetXml.getDispEndMsg02()
            lblMsg3.Text = cInfo.SetXml.getDispEndMsg03()

        Catch ex As System.Exception

            ' A failure while reading the messages is reported with its stack trace, and the form
            ' closes rather than showing partly filled labels.
            MsgBox("画面ロード処理で予期せぬエラーが発生しました" & _
                    vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, _
                    MsgBoxStyle.Critical, Me.Text)
            Me.Close()

        End Try

    End Sub

    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click

        ' End stops the process at once, so the log entry has to be written before it.
        cInfo.WriteLog("パターンファイル登録ツール起動終了", False)

        End

    End Sub
End Class
