Imports System.IO

''' <summary>
''' Asks for the licence number when ObterPastaLicenca()\licenca.lic is missing and downloads that
''' licence from the update server into it. OK only once the file is saved.
''' </summary>
Public Class Frm_Licenca

    Private Async Sub BTN_Confirmar_Click(sender As Object, e As EventArgs) Handles BTN_Confirmar.Click

        If String.IsNullOrWhiteSpace(TXT_NR_Licenca.Text) Then
            TSS_Status.Text = "INFORME O NÚMERO DA LICENÇA."
            TXT_NR_Licenca.Focus()
            Exit Sub
        End If

        BTN_Confirmar.Enabled = False
        Cursor = Cursors.WaitCursor

        Try
            TSS_Status.Text = "PROCURANDO A LICENÇA NO SERVIDOR..."

            If Await Cls_Licenca.BaixarFTP(TXT_NR_Licenca.Text.Trim(), Path.Combine(ObterPastaLicenca(), "licenca.lic")) Then
                DialogResult = DialogResult.OK
            Else
                TSS_Status.Text = "LICENÇA NÃO ENCONTRADA."
                TXT_NR_Licenca.Focus()
            End If

        Catch ex As Exception
            TSS_Status.Text = "ERRO: " & ex.Message
        Finally
            BTN_Confirmar.Enabled = True
            Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub BTN_Cancelar_Click(sender As Object, e As EventArgs) Handles BTN_Cancelar.Click
        DialogResult = DialogResult.Cancel
    End Sub

End Class
