' Edits one reminder. The Load handler reads the current user's role flags to decide who the
' reminder may target, fills the company and recipient lists, and, for an existing reminder, loads
' its fields into the controls. Saving and deleting both go through ExecutarProcedure, which sends
' every field to the PGC_Lembrete stored procedure with an action word and treats any returned
' message that does not begin with "ERRO" as success. VR_ID_Lembrete must be set before Load,
' since Load uses it to choose between new and edit mode.
Imports System.ComponentModel
Imports System.Data.SqlClient
Public Class Frm_Lembrete
    ''' <summary>
    ''' Read in Load, so it must be set before the form loads; a value of 0 or less means a new
    ''' reminder, and the same value is sent to the procedure as the reminder id.
    ''' </summary>
    Public VR_ID_Lembrete As Integer
    ''' <summary>
    ''' Codes stored in TP_Repetir, kept in the same order as the CB_Repetir captions, so one index
    ''' maps between caption and code in both directions.
    ''' </summary>
    Private ReadOnly REPETIR() As String = {"NAO", "MENSAL", "ANUAL"}

    ''' <summary>
    ''' Role flags for the current user, filled once in Load; they stay False when no user row is
    ''' found.
    ''' </summary>
    Private VR_IN_Diretoria As Boolean
    Private VR_IN_Gerente As Boolean
    Private VR_IN_Coordenador As Boolean


    ''' <summary>
    ''' Controls are filled in a fixed order: flags, companies, reminder data, then users. Any
    ''' exception stops the rest of the Try block and is shown in TXT_Status, while the date, hour
    ''' and button rules below still run.
    ''' </summary>
    Private Sub Frm_Lembrete_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CB_Repetir.Items.AddRange(New Object() {"NÃO REPETE", "TODO MÊS", "TODO ANO"})
        CB_Repetir.SelectedIndex = 0

        ' Defaults to the next whole hour today, e.g. at 14:35 it gives 15:00.
        Dim VR_DT_Lembrete As DateTime = Date.Today.AddHours(Now.Hour + 1)
        Dim VR_ID_UsuarioDest As Integer = 0
        Dim VR_ID_UsuarioCriacao As Integer = 0

        Try
            ' LÓGICAS DE PERMISSÃO (LINHA 1: DA + GE + CO)
            Using CN As New SqlConnection(VR_GB_DS_ConexaoBD),
                  CM As New SqlCommand("SELECT ISNULL(IN_Diretoria, 0), ISNULL(IN_Gerente, 0), ISNULL(IN_Coordenador, 0) FROM GC_Usuarios WHERE ID_Usuario = " & Val(VR_GB_ID_UserSis), CN)

                CN.Open()
                Using DR As SqlDataReader = CM.ExecuteReader()
                    ' With no row, every flag stays False, so neither sending to another user nor
                    ' sending to all is enabled.
                    If DR.Read() Then
                        ' O nome das variáveis comentadas junto com o índice evita erros de leitura
                        VR_IN_Diretoria = DR(0)      ' Índice 0: Diretoria
                        VR_IN_Gerente = DR(1)        ' Índice 1: Gerente
                        VR_IN_Coordenador = DR(2)    ' Índice 2: Coordenador
                    End If
                End Using
            End Using

            ' REGRAS DE NEGÓCIO (CONTROLE DOS BOTÕES)

            ' Pode enviar para outro usuário se for DA OU GE OU CO
            RB_Usuario.Enabled = (VR_IN_Diretoria Or VR_IN_Gerente Or VR_IN_Coordenador)

            ' Envia para todos apenas DA
            RB_Todos.Enabled = VR_IN_Diretoria

            'CARREGAR EMPRESAS
            Dim TB_Empresa As New DataTable
            ' Lists only companies linked to the current user in GC_AcEmpresas, and shows the
            ' fantasy name unless it is null or empty, in which case DS_Empresa is shown.
            Using DA As New SqlDataAdapter("SELECT E.ID_Empresa, ISNULL(NULLIF(E.NM_Fantasia, ''), E.DS_Empresa) AS NM_Empresa FROM GC_Empresas E WHERE EXISTS " &
            "(SELECT 1 FROM GC_AcEmpresas A WHERE A.ID_Empresa = E.ID_Empresa AND A.ID_Usuario = " & Val(VR_GB_ID_UserSis) & ") ORDER BY 2", VR_GB_DS_ConexaoBD)

                DA.Fill(TB_Empresa)
            End Using
            CB_Empresa.ValueMember = "ID_Empresa"
            CB_Empresa.DisplayMember = "NM_Empresa"
            CB_Empresa.DataSource = TB_Empresa
            ' A single company is preselected; with several, or none, nothing is selected and the
            ' choice is left to the user.
            CB_Empresa.SelectedIndex = If(TB_Empresa.Rows.Count = 1, 0, -1)

            ' CARREGAR DADOS DO LEMBRETE PARA EDIÇÃO
            If VR_ID_Lembrete > 0 Then
                Using CN As New SqlConnection(VR_GB_DS_ConexaoBD),
                    CM As New SqlCommand("SELECT * FROM GC_Lembretes WHERE ID_Lembrete = " & VR_ID_Lembrete, CN)
                    CN.Open()
                    Using DR As SqlDataReader = CM.ExecuteReader()
                        If DR.Read Then
                            TXT_DS_Lembrete.Text = DR("DS_Lembrete").ToString
                            VR_DT_Lembrete = DR("DT_Lembrete")
                            CB_Repetir.SelectedIndex = Math.Max(0, Array.IndexOf(REPETIR, DR("TP_Repetir").ToString))
                            CB_Empresa.SelectedValue = DR("ID_Empresa")
                            VR_ID_UsuarioDest = If(IsDBNull(DR("ID_UsuarioDest")), 0, DR("ID_UsuarioDest"))
                            VR_ID_UsuarioCriacao = CInt(DR("ID_Usuario"))
                            RB_Todos.Checked = DR("IN_Todos")
                            ' The order matters: RB_Todos is set first, so a reminder for all
                            ' never also counts as a reminder for one user, and "for me" is
                            ' checked only when neither of the others is.
                            RB_Usuario.Checked = (Not RB_Todos.Checked) And (VR_ID_UsuarioDest > 0)

                            RB_PraMim.Checked = (Not RB_Todos.Checked And Not RB_Usuario.Checked)
                        End If
                    End Using
                End Using
            End If
            ' CarregarUsuarios resets the selection to -1, so the stored recipient is applied only
            ' after the list is rebuilt.
            CarregarUsuarios()
            If VR_ID_UsuarioDest > 0 Then CB_Usuario.SelectedValue = VR_ID_UsuarioDest
        Catch ex As Exception
            TXT_Status.Text = "ERRO: " & ex.Message
        End Try

        ' Runs outside the Try, so the default next hour still fills the fields when loading
        ' failed.
        MSK_Data.Text = VR_DT_Lembrete.ToString("dd/MM/yyyy")
        MSK_Hora.Text = VR_DT_Lembrete.ToString("HH:mm")

        BTN_Excluir.Enabled = (VR_ID_Lembrete > 0)

        ' A reminder created by someone else can be viewed here but not saved or deleted.
        If VR_ID_Lembrete > 0 AndAlso VR_ID_UsuarioCriacao <> Val(VR_GB_ID_UserSis) Then
            BTN_Gravar.Enabled = False
            BTN_Excluir.Enabled = False
            TXT_Status.Text = "LEMBRETE CRIADO POR OUTRO USUÁRIO: CONCLUA OU ADIE PELO MENU..."
        End If

        ' A status still equal to the control's own name counts as empty, so the hint is shown
        ' only when no error or lock message was set above.
        If TXT_Status.Text = "" Or TXT_Status.Text = "TXT_Status" Then
            TXT_Status.Text = If(VR_ID_Lembrete > 0, "ALTERE E TECLE F2 PARA GRAVAR...", "PREENCHA E TECLE F2 PARA GRAVAR...")
        End If
    End Sub


    ''' <summary>
    ''' Lists active users other than the current user, with upper-cased names, and leaves nothing
    ''' selected.
    ''' </summary>
    Private Sub CarregarUsuarios()
        Dim TB_Usuarios As New DataTable
        Using DA As New SqlDataAdapter("SELECT ID_Usuario, UPPER(NM_Usuario) AS NM_Usuario FROM GC_Usuarios WHERE " &
            "ISNULL(IN_Inativo, 0) = 0 AND ID_Usuario <> " & Val(VR_GB_ID_UserSis) & " ORDER BY 2", VR_GB_DS_ConexaoBD)
            DA.Fill(TB_Usuarios)
        End Using
        CB_Usuario.ValueMember = "ID_Usuario"
        CB_Usuario.DisplayMember = "NM_Usuario"
        CB_Usuario.DataSource = TB_Usuarios
        CB_Usuario.SelectedIndex = -1
    End Sub

    Private Sub RB_Usuario_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Usuario.CheckedChanged
        CB_Usuario.Enabled = RB_Usuario.Checked
        ' The Me.Visible check keeps Load, which sets RB_Usuario.Checked before the form is shown,
        ' from moving focus.
        If RB_Usuario.Checked And Me.Visible Then CB_Usuario.Focus()
    End Sub

    ''' <summary>
    ''' Returns True only when the procedure ran and its message does not start with "ERRO". The
    ''' date and recipient checks apply only to "GRAVAR", so "EXCLUIR" sends a null date.
    ''' </summary>
    Public Function ExecutarProcedure(VR_TP_Acao As String) As Boolean
        ' Filled only by the TryParseExact call below; the text must match day/month/year plus
        ' 24-hour time, so "31/02/…" or "25:00" is rejected.
        Dim VR_DT_Lembrete As Date

        ' VALIDAÇÃO DE DATA E HORA ANTES DE CHAMAR O SQL
        If VR_TP_Acao = "GRAVAR" AndAlso Not DateTime.TryParseExact(MSK_Data.Text & " " & MSK_Hora.Text, "dd/MM/yyyy HH:mm",
                                                                    Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, VR_DT_Lembrete) Then
            TXT_Status.Text = "ERRO: DATA OU HORA INVÁLIDA..."
            MSK_Data.Focus()
            Return False
        End If

        If VR_TP_Acao = "GRAVAR" AndAlso RB_Usuario.Checked AndAlso CB_Usuario.SelectedIndex < 0 Then
            TXT_Status.Text = "ERRO: ESCOLHA O USUÁRIO..."
            CB_Usuario.Focus()
            Return False
        End If

        Dim CN As New SqlConnection(VR_GB_DS_ConexaoBD)
        Dim CM As New SqlCommand("PGC_Lembrete", CN)
        CM.CommandType = CommandType.StoredProcedure
        CM.Parameters.Add(New SqlParameter("@VR_ID_Lembrete", SqlDbType.Int))
        CM.Parameters.Add(New SqlParameter("@VR_DS_Lembrete", SqlDbType.VarChar, 200))
        CM.Parameters.Add(New SqlParameter("@VR_DT_Lembrete", SqlDbType.DateTime))
        CM.Parameters.Add(New SqlParameter("@VR_TP_Repetir", SqlDbType.VarChar, 10))
        CM.Parameters.Add(New SqlParameter("@VR_ID_Empresa", SqlDbType.Int))
        CM.Parameters.Add(New SqlParameter("@VR_IN_Todos", SqlDbType.Bit))
        CM.Parameters.Add(New SqlParameter("@VR_ID_UsuarioDest", SqlDbType.Int))
        CM.Parameters.Add(New SqlParameter("@VR_ID_Usuario", SqlDbType.Int))
        CM.Parameters.Add(New SqlParameter("@VR_TP_Acao", SqlDbType.VarChar, 10))
        CM.Parameters.Add(New SqlParameter("@VR_DS_RETORNO", SqlDbType.VarChar, 500))

        CM.Parameters("@VR_ID_Lembrete").Direction = ParameterDirection.InputOutput
        CM.Parameters("@VR_DS_RETORNO").Direction = ParameterDirection.Output

        CM.Parameters("@VR_ID_Lembrete").Value = VR_ID_Lembrete
        CM.Parameters("@VR_DS_Lembrete").Value = TXT_DS_Lembrete.Text
        CM.Parameters("@VR_DT_Lembrete").Value = If(VR_TP_Acao = "GRAVAR", VR_DT_Lembrete, DBNull.Value)
        ' Math.Max turns an empty selection (-1) into index 0, "NAO".
        CM.Parameters("@VR_TP_Repetir").Value = REPETIR(Math.Max(0, CB_Repetir.SelectedIndex))
        ' When no company is selected, SelectedValue is Nothing and the parameter is sent as a
        ' database null.
        CM.Parameters("@VR_ID_Empresa").Value = If(CB_Empresa.SelectedValue, DBNull.Value)
        CM.Parameters("@VR_IN_Todos").Value = RB_Todos.Checked
        ' A recipient is sent only when "to user" is checked and a user is chosen; otherwise the
        ' value is null.
        CM.Parameters("@VR_ID_UsuarioDest").Value = If(RB_Usuario.Checked AndAlso CB_Usuario.SelectedValue IsNot Nothing, CB_Usuario.SelectedValue, DBNull.Value)
        CM.Parameters("@VR_ID_Usuario").Value = Val(VR_GB_ID_UserSis)
        CM.Parameters("@VR_TP_Acao").Value = VR_TP_Acao

        Try
            CN.Open() : CM.ExecuteNonQuery()
            Dim VR_DS_RETORNO = CM.Parameters("@VR_DS_RETORNO").Value.ToString
            TXT_Status.Text = VR_DS_RETORNO
            ' Success depends only on the message prefix; the procedure's text is shown whether it
            ' reports success or an error.
            Return Not VR_DS_RETORNO.StartsWith("ERRO")
        Catch ex As Exception
            TXT_Status.Text = "ERRO: " & ex.Message
            Return False
        Finally
            ' Closes the connection on success, on error and on early Return alike.
            CN.Close()
        End Try
    End Function

    Private Sub BTN_Gravar_Click(sender As Object, e As EventArgs) Handles BTN_Gravar.Click
        ' Setting DialogResult ends a modal dialog, so the caller can tell that a save happened.
        If ExecutarProcedure("GRAVAR") Then DialogResult = DialogResult.OK
    End Sub

    Private Sub BTN_Excluir_Click(sender As Object, e As EventArgs) Handles BTN_Excluir.Click
        ' OrElse skips the confirmation for a reminder that was never saved.
        If VR_ID_Lembrete = 0 OrElse MsgBox("EXCLUIR ESTE LEMBRETE?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "ATENÇÃO") = vbNo Then Exit Sub
        If ExecutarProcedure("EXCLUIR") Then DialogResult = DialogResult.OK
    End Sub

    Private Sub BTN_Voltar_Click(sender As Object, e As EventArgs) Handles BTN_Voltar.Click
        Me.Close()
    End Sub

    Private Sub Frm_Lembrete_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            ' The shortcuts honour the buttons' Enabled state, so the lock set in Load for other
            ' users' reminders also applies to F2 and F9.
            Case Keys.F2 : If BTN_Gravar.Enabled Then BTN_Gravar.PerformClick()
            Case Keys.F9 : If BTN_Excluir.Enabled Then BTN_Excluir.PerformClick()
            Case Keys.Escape : Me.Close()
        End Select
    End Sub
End Class
