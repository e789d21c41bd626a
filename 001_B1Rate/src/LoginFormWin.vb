Public Class LoginFormWin
    'The Windows account the scheduled task runs as.

    Public ReadOnly Property UserName As String
        Get
            Return UsernameTextBox.Text
        End Get
    End Property

    Public ReadOnly Property Pwd As String
        Get
            Return PasswordTextBox.Text
        End Get
    End Property

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Click(sender As Object, e As EventArgs) Handles Cancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
