Imports System.Windows.Forms

Public Class StartScreenTests

    <Fact>
    Public Sub StartScreenShowsPatternSetTextsAndBlanksBulletsOfEmptyItems()
        ' OpenStart pumps messages, so OnLoad has already read PatternSet.xml.
        Dim form As frmStart = OpenStart()
        Try
            Assert.Equal("サンプルチェーン向けパターンファイル登録", form.lblMsg1.Text)
            Assert.Equal("iTERANバージョンチェック", form.lblMsg5.Text)
            ' A bullet shows its mark only when its item has text.
            Assert.Equal("●", form.Label2.Text)
            Assert.Equal("●", form.Label3.Text)
            ' MSG_NO07 and MSG_NO08 are empty in the sample.
            Assert.Equal("", form.Label4.Text)
            Assert.Equal("", form.Label1.Text)
            Assert.Contains("パターンファイル登録ツール起動", TodayLog())
        Finally
            CloseStart(form)
        End Try
    End Sub

    <Fact>
    Public Sub MissingPatternSetShowsSettingsErrorAndClosesTheForm()
        Dim xml As String = Path.Combine(AppDir, "PatternSet.xml")
        ' Moving the sample aside makes reading the settings fail during load.
        File.Move(xml, xml & ".bak")
        Try
            ' The error box is modal, so it is answered with OK ahead of time to let Show return.
            AnswerNextMessage("OK")
            Dim form As New frmStart()
            form.Show()
            Application.DoEvents()
            ' Load stops at the first failure: the form ends up hidden, and only the settings
            ' error is logged, not a later load-step error.
            Assert.False(form.Visible)
            Assert.Contains("エラー：設定制御情報取得", TodayLog())
            Assert.DoesNotContain("エラー：画面ロード処理", TodayLog())
        Finally
            File.Move(xml & ".bak", xml)
        End Try
    End Sub

    <Fact>
    Public Sub CloseButtonAsksAndNoKeepsTheForm()
        Dim form As frmStart = OpenStart()
        Try
            ' The close button asks first, and No keeps the form open.
            AnswerNextMessage("No")
            form.Button3.PerformClick()
            Assert.True(form.Visible)
            AnswerNextMessage("Yes")
            form.Button3.PerformClick()
            Assert.False(form.Visible)
            ' Answering No is logged.
            Assert.Contains("ユーザ任意処理：終了処理キャンセル", TodayLog())
        Finally
            ' The Yes answer may already have disposed the form.
            If Not form.IsDisposed Then CloseStart(form)
        End Try
    End Sub

    <Fact>
    Public Sub UpStatusFileTurnsOnTheUpgradeRerun()
        Dim form As New frmStart()
        Dim status As String = Path.Combine(BackupDir, "upStatus_test")
        Directory.CreateDirectory(BackupDir)
        ' With no upStatus file in the backup folder, no rerun is flagged. A file named
        ' upStatus_test there turns the rerun on.
        Assert.False(form.confirmUpGradeReRun())
        File.WriteAllText(status, "")
        Try
            Assert.True(form.confirmUpGradeReRun())
        Finally
            File.Delete(status)
        End Try
    End Sub

End Class
