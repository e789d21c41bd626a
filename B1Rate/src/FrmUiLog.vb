Public Class FrmUiLog
    'Shows the log of a test run, given through Text.

    Private Sub FrmUiLog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtLog.Text = Me.Text
        Me.Text = "Test rate update log"
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
