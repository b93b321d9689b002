''' <summary>
''' Shows the running version, awaits the update check while each progress message goes to the
''' status label, stores in VR_IN_Atualizou whether files were replaced, then closes after 1.2
''' seconds.
''' </summary>
Public Class Frm_Splash

    Public VR_IN_Atualizou As Boolean

    Private Async Sub Frm_Splash_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        LBL_Versao.Text = "VERSÃO " + VersaoAtual().ToString()
        LBL_Status.Text = "VERIFICANDO ATUALIZAÇÃO..."

        VR_IN_Atualizou = Await AtualizarAsync("PAINEL", New Progress(Of String)(Sub(VR_T) LBL_Status.Text = VR_T))

        If VR_IN_Atualizou Then LBL_Status.Text = "PAINEL ATUALIZADO. REABRINDO..."

        Await Task.Delay(1200)

        Close()

    End Sub

End Class
