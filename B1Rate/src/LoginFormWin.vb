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

End Class
