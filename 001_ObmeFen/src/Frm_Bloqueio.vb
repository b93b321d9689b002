Imports System.Data.SqlClient

Public Class Frm_Bloqueio

    '================================================================================
    'OBJETIVO: BLOQUEIO DE SESSÃO
    'CONTROLA A RE-VALIDAÇÃO DA SENHA DO OPERADOR LOGADO APÓS INATIVIDADE OU
    'BLOQUEIO MANUAL. PERMITE DESBLOQUEAR DIGITANDO A SENHA, TROCAR DE USUÁRIO
    'OU AGUARDAR O TIMEOUT AUTOMÁTICO QUE ENCERRA A SESSÃO.
    '================================================================================
    'NOME FORMULÁRIO:   Frm_Bloqueio
    'NOME TABELA(S):    GC_UsuarioSenha (LEITURA)
    '================================================================================

#Region "Declarações p/ Uso Na Classe"

    '==========================================================
    '== TIMEOUT DE BLOQUEIO — MINUTOS ATÉ ENCERRAR A SESSÃO
    '==========================================================

    Private Const MINUTOS_LIMITE As Integer = 5

    '==========================================================
    '== HORÁRIO EM QUE O BLOQUEIO COMEÇOU
    '==========================================================

    Private VR_Bloqueio As DateTime

#End Region

#Region "Propriedades"

    '==========================================================
    '== RESULTADO: TRUE QUANDO A SESSÃO DEVE SER ENCERRADA
    '==========================================================

    Private _VR_Sessao As Boolean = False
    Public Property VR_Sessao() As Boolean
        Get
            Return _VR_Sessao
        End Get
        Set(ByVal value As Boolean)
            _VR_Sessao = value
        End Set
    End Property

#End Region

    '================================================================================
    'OBJETIVO: EVENTO DE CARREGAMENTO DO FORMULÁRIO — SEM DESIGN_TIME
    Private Sub Frm_Bloqueio_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        VR_Bloqueio = DateTime.Now

        LBL_Usuario.Text = "USUÁRIO: " & Modulo_MenuPrincipal.VR_GB_NM_Usuario

        TXT_Senha.Clear()
        TXT_Status.Text = "SISTEMA BLOQUEADO POR INATIVIDADE."
        TXT_Senha.Focus()

    End Sub

    Private Sub BTN_Desbloquear_Click(sender As Object, e As EventArgs) Handles BTN_Desbloquear.Click
        ValidarSenha()
    End Sub

    Private Sub TXT_Senha_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT_Senha.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            ValidarSenha()
        End If
    End Sub

#Region "Funções Locais"

    '================================================================================
    'OBJETIVO: VALIDA A SENHA DIGITADA CONTRA O HASH DA TABELA GC_USUARIOSENHA.
    'SÓ LIBERA O FORMULÁRIO SE O USUÁRIO E A SENHA BATEREM.
    Private Sub ValidarSenha()

        If String.IsNullOrWhiteSpace(TXT_Senha.Text) Then
            Status("DIGITE SUA SENHA.")
            TXT_Senha.Focus()
            Exit Sub
        End If

        Try

            Using ade_Conexao As New SqlConnection(Modulo_MenuPrincipal.VR_GB_DS_ConexaoBD)

                Using SqlCmd As New SqlCommand("SELECT DS_Hash FROM dbo.GC_UsuarioSenha" & " " &
                                       "WHERE ID_Usuario = @VR_Usuario", ade_Conexao)

                    SqlCmd.Parameters.Add("@VR_Usuario", SqlDbType.Int).Value = Convert.ToInt32(Modulo_MenuPrincipal.VR_GB_ID_UserSis)

                    ade_Conexao.Open()

                    Dim VR_Hash As String = Convert.ToString(SqlCmd.ExecuteScalar())

                    If Not Cls_LoginSeguro.Confere(TXT_Senha.Text, VR_Hash) Then
                        Status("SENHA INVÁLIDA.")
                        TXT_Senha.Clear()
                        TXT_Senha.Focus()
                        Exit Sub
                    End If

                End Using

            End Using

            '== SENHA CORRETA: LIMPA TIMER E FECHA
            TMR_Bloqueio.Stop()
            VR_Sessao = False
            DialogResult = DialogResult.OK
            Close()

        Catch ex As Exception
            Status("ERRO: " & ex.Message)
        End Try

    End Sub

    '================================================================================
    'OBJETIVO: TROCA DE USUÁRIO — ENCERRA A SESSÃO ATUAL
    Private Sub BTN_TrocarUsuario_Click(sender As Object, e As EventArgs) Handles BTN_TrocarUsuario.Click
        TMR_Bloqueio.Stop()
        VR_Sessao = True
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    '================================================================================
    'OBJETIVO: EXIBE A CONTAGEM REGRESSIVA E FECHA A SESSÃO AO CHEGAR À ZERO.
    Private Sub TMR_Bloqueio_Tick(sender As Object, e As EventArgs) Handles TMR_Bloqueio.Tick

        Dim VR_Decorrido As TimeSpan = DateTime.Now - VR_Bloqueio
        Dim VR_MinutosRestantes As Integer = CInt(Math.Ceiling(MINUTOS_LIMITE - VR_Decorrido.TotalMinutes))

        If VR_MinutosRestantes <= 0 Then
            TMR_Bloqueio.Stop()
            VR_Sessao = True
            DialogResult = DialogResult.Cancel
            Close()
            Exit Sub
        End If

        TXT_Status.Text = "SISTEMA BLOQUEADO. A SESSÃO SERÁ ENCERRADA EM " & VR_MinutosRestantes.ToString & " MINUTO(S)."

    End Sub

    '================================================================================
    'OBJETIVO: APRESENTA INFORMAÇÃO E ATUALIZA UI
    Private Sub Status(ByVal texto As String)
        TXT_Status.Text = texto
        TXT_Status.Refresh()
    End Sub

    '================================================================================
    'OBJETIVO: PREVINE O USUÁRIO DE FECHAR O FORMULÁRIO MANUALMENTE NO ESTADO
    'PRINCIPAL DO FLUXO DE DESBLOQUEIO.
    Private Sub Frm_Bloqueio_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not DialogResult = DialogResult.OK AndAlso Not VR_Sessao Then
            e.Cancel = True
        End If
    End Sub

#End Region

End Class
