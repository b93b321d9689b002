Imports System.Data.SqlClient

''' <summary>
''' Edits the settings that VR_Cfg holds. On load it fills the fields from the saved values, except
''' the panel password, which is stored only as a hash, and it lists the panels from GMI_Painel
''' through the connection typed on screen. On OK, or F2, it builds the eight settings and refuses
''' to save while any of them is empty. Otherwise it hands them to GravarConfig, passes the checkbox
''' to IniciarComWindows and closes.
''' </summary>
Public Class Frm_Config

    Private Sub Frm_Config_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The monitor number can go up only to the count of screens attached now, so a saved value
        ' from a machine with more screens is clamped when it is shown.
        NUD_Monitor.Maximum = Screen.AllScreens.Length
        CK_Iniciar.Checked = IniciaComWindows()
        TXT_Status.Text = "PREENCHA E TECLE F2 PARA GRAVAR..."

        ' Mostra o que já está gravado; a senha do painel fica em branco (só o hash é guardado)
        If VR_Cfg IsNot Nothing Then
            TXT_Servidor.Text = VR_Cfg("Servidor")
            TXT_Banco.Text = VR_Cfg("Banco")
            TXT_Login.Text = VR_Cfg("Login")
            TXT_Senha.Text = VR_Cfg("Senha")
            TXT_Usuario.Text = VR_Cfg("Usuario")
            ' Val reads the saved text as a number. For example, "3" with two screens gives 2, and
            ' text that is not a number gives 0, which becomes 1.
            NUD_Monitor.Value = Math.Max(1, Math.Min(NUD_Monitor.Maximum, Val(VR_Cfg("Monitor"))))
            ListarPaineis()
            ' This has to come after ListarPaineis, because SelectedValue can only match a row
            ' once DataSource is bound.
            CB_Painel.SelectedValue = CInt(Val(VR_Cfg("ID_Painel")))
        End If
    End Sub

    ' Lista os painéis de GMI_Painel pela conexão digitada
    Sub ListarPaineis()
        Try
            Dim VR_Tabela As New DataTable
            Using VR_Adaptador As New SqlDataAdapter("SELECT ID_Painel, DS_Painel FROM GMI_Painel ORDER BY ID_Painel",
                                                     Conexao(TXT_Servidor.Text.Trim(), TXT_Banco.Text.Trim(), TXT_Login.Text.Trim(), TXT_Senha.Text))
                VR_Adaptador.Fill(VR_Tabela)
            End Using
            ' A computed column gives the combo text such as "3 - Recepção" for ID_Painel 3, while
            ' ValueMember keeps the bare id.
            VR_Tabela.Columns.Add("DS_Lista", GetType(String), "Convert(ID_Painel, 'System.String') + ' - ' + DS_Painel")

            CB_Painel.DisplayMember = "DS_Lista"
            CB_Painel.ValueMember = "ID_Painel"
            CB_Painel.DataSource = VR_Tabela
            TXT_Status.Text = VR_Tabela.Rows.Count & " PAINEL(IS) NO BANCO..."
        Catch ex As Exception
            ' With no source, SelectedValue is Nothing. BTN_OK then turns it into "" and stops
            ' with "ERRO: PREENCHA ID_PAINEL...".
            CB_Painel.DataSource = Nothing
            TXT_Status.Text = "ERRO: SEM CONEXÃO COM O BANCO (" & ex.Message & ")..."
        End Try
    End Sub

    Private Sub BTN_Listar_Click(sender As Object, e As EventArgs) Handles BTN_Listar.Click
        ListarPaineis()
    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        ' Senha do painel em branco mantém a que já estava gravada
        Dim VR_SenhaPainel As String = If(TXT_SenhaPainel.Text <> "", Hash(TXT_SenhaPainel.Text), If(VR_Cfg Is Nothing, "", VR_Cfg("SenhaPainel")))

        Dim VR_Nova As New Dictionary(Of String, String) From {
            {"Servidor", TXT_Servidor.Text.Trim()},
            {"Banco", TXT_Banco.Text.Trim()},
            {"Login", TXT_Login.Text.Trim()},
            {"Senha", TXT_Senha.Text},
            {"ID_Painel", If(CB_Painel.SelectedValue, "").ToString()},
            {"Monitor", NUD_Monitor.Value.ToString()},
            {"Usuario", TXT_Usuario.Text.Trim()},
            {"SenhaPainel", VR_SenhaPainel}}

        ' Every value must be non-empty. Senha is not trimmed, so a password of spaces passes.
        For Each VR_Item In VR_Nova
            If VR_Item.Value = "" Then
                TXT_Status.Text = "ERRO: PREENCHA " & VR_Item.Key.ToUpper() & "..."
                Exit Sub
            End If
        Next

        GravarConfig(VR_Nova)
        ' Autostart is set only after the settings are saved, and never when the check above
        ' stopped the save.
        IniciarComWindows(CK_Iniciar.Checked)
        Close()
    End Sub

    Private Sub BTN_Cancelar_Click(sender As Object, e As EventArgs) Handles BTN_Cancelar.Click
        Close()
    End Sub

    Private Sub Frm_Config_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F2 : BTN_OK.PerformClick()
            Case Keys.Escape : BTN_Cancelar.PerformClick()
        End Select
    End Sub

End Class
