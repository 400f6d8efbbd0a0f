Imports System.Threading
Imports System.Windows.Forms

Public Class ScreenTests

    ''' <summary>
    ''' The screens take their texts from the loaded pattern, so each test starts from the sample.
    ''' </summary>
    Private Shared Function LoadedInfo() As clsCommonInfo
        Dim info As New clsCommonInfo()
        info.SetXml.initReadXml(info.PatternSetXml)
        Return info
    End Function

    <Fact>
    Public Sub ProgressDialogShowsStepsAndClosesOnlyThroughClose()
        Dim dialog As New ProgressDialog(LoadedInfo())
        dialog.ShowProgress()
        ' ShowProgress opens exactly one frmProc.
        Dim form As frmProc = Application.OpenForms.OfType(Of frmProc)().Single()
        Try
            Assert.Equal("サンプルチェーン向けパターンファイル登録", form.lblMsg1.Text)
            dialog.Message = "設定ファイル登録中"
            dialog.Value = 37
            Assert.Equal("設定ファイル登録中", form.lblProc.Text)
            Assert.Equal("37 ％", form.lblR.Text)
            ' lblMsg3 ends with a dot once 700 ms have passed, so its text keeps changing while
            ' the dialog is shown.
            Thread.Sleep(700)
            Assert.EndsWith("・", form.lblMsg3.Text)
            ' A Close sent to the form itself is refused, and the form stays visible.
            form.Invoke(New MethodInvoker(AddressOf form.Close))
            Assert.True(form.Visible)
        Finally
            dialog.Close()
        End Try
        ' Only dialog.Close ends the form, and it must be disposed within five seconds.
        Assert.True(SpinWait.SpinUntil(Function() form.IsDisposed, 5000))
        dialog.Dispose()
    End Sub

    <Fact>
    Public Sub EndScreenShowsDisplayEndTexts()
        Using form As New FrmEnd(LoadedInfo())
            form.Show()
            Assert.Equal("サンプルチェーン向けパターンファイル登録", form.lblMsg1.Text)
            Assert.Equal("パターンファイルの登録が完了いたしました", form.lblMsg2.Text)
            Assert.Equal("「終了」ボタンをクリックしてください", form.lblMsg3.Text)
        End Using
    End Sub

End Class
