''' <summary>
''' Asks for a user and password, closes with OK only when ConfereUsuario accepts them, otherwise
''' shows an error and lets the user retry; Enter and Escape act as the two buttons.
''' </summary>
Public Class Frm_Senha

    Private Sub Frm_Senha_Load(sender As Object, e As EventArgs) Handles Me.Load
        TXT_Status.Text = "DIGITE O USUÁRIO E A SENHA DO PAINEL..."
    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        If ConfereUsuario(TXT_Usuario.Text, TXT_Senha.Text) Then
            ' Assigning DialogResult closes a modally shown form and returns OK to the caller.
            DialogResult = DialogResult.OK
        Else
            TXT_Status.Text = "ERRO: USUÁRIO OU SENHA INVÁLIDOS..."
            ' Only the password is cleared, so the user name stays for the retry.
            TXT_Senha.Clear()
            TXT_Senha.Focus()
        End If
    End Sub

    Private Sub BTN_Cancelar_Click(sender As Object, e As EventArgs) Handles BTN_Cancelar.Click
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub Frm_Senha_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Keeps the Enter keystroke from also reaching the focused control.
                e.SuppressKeyPress = True
                BTN_OK.PerformClick()
            Case Keys.Escape
                BTN_Cancelar.PerformClick()
        End Select
    End Sub

End Class
