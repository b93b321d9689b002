' Lets a user pick a configured server, type a CPF and password, and reach the main menu. Entrar,
' or Enter in the password box, looks up the chosen server, builds the shared connection string
' VR_GB_DS_ConexaoBD, and then calls IdentificarUsuario, which checks the input locally and
' authenticates through Cls_LoginSeguro. On success, FinalizarLogin checks the loaded license,
' reads the machine ID from the current user's registry and confirms it in GC_Maquinas. If that
' check fails it opens Frm_ConfigMaq; once the machine is confirmed it marks it active, records
' the session, opens Frm_Menu and hides this form. The connection string must be built before any
' machine query, and server editing is gated by an administrative password compared as a SHA-256
' hex digest.
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.Text

Imports System.Security.Cryptography

Public Class Frm_Login

    ' ===================== PALETA DIRECT UI (VISUAL STUDIO 2026) =====================
    Private Shared ReadOnly VS_Control As Color = Color.FromArgb(240, 240, 240)     ' painel (BackgroundControl)
    Private Shared ReadOnly VS_Window As Color = Color.FromArgb(255, 255, 255)     ' quadro de entrada (BackgroundWindow)
    Private Shared ReadOnly VS_ToolWindow As Color = Color.FromArgb(245, 245, 245)    ' menus/toolbar
    Private Shared ReadOnly VS_Border As Color = Color.FromArgb(204, 206, 219)   ' borda padrão dos controles
    Private Shared ReadOnly VS_Accent As Color = Color.FromArgb(37, 22, 171)    ' Windows Accent (#2516ab): borda de foco, links
    Private Shared ReadOnly VS_AccentTint As Color = Color.FromArgb(230, 229, 247)     ' hover da ComboBox (accent claro)
    Private Shared ReadOnly VS_AccentTintDown As Color = Color.FromArgb(213, 210, 241)     ' clique da ComboBox
    Private Shared ReadOnly VS_Text As Color = Color.FromArgb(30, 30, 30)      ' foreground
    Private Shared ReadOnly VS_TextMuted As Color = Color.FromArgb(109, 109, 109)     ' foreground secundário (#6d6d6d)
    Private Shared ReadOnly VS_Danger As Color = Color.FromArgb(209, 67, 67)      ' destructive-foreground (erros)
    Private Shared ReadOnly VS_DangerTint As Color = Color.FromArgb(248, 233, 233)     ' fundo suave de erro
    Private Shared ReadOnly VS_FontFamily As String = "Segoe UI"                        ' UI do Windows
    Private Shared ReadOnly VS_Marca As Color = Color.FromArgb(56, 61, 74)             ' #383D4A (fundo do painel)
    Private Shared ReadOnly VS_MarcaTexto As Color = Color.FromArgb(216, 218, 224)        ' #D8DAE0 (botão Servidor)

    ' ===================== LAYOUT (valores compartilhados com o designer) =====================
    Private Const PAINEL_W As Integer = 320, CARD_X As Integer = 336, CARD_Y As Integer = 24
    Private Const CARD_W As Integer = 456, CARD_H As Integer = 392, COL_X As Integer = 360, COL_W As Integer = 408
    ''' <summary>
    ''' Friend Shared so the layout numbers can be reused outside the class; with CARD_X 336, CARD_Y
    ''' 24, CARD_W 456 and CARD_H 392 the card spans x 336 to 792 and y 24 to 416.
    ''' </summary>
    Friend Shared ReadOnly CardRect As New Rectangle(CARD_X, CARD_Y, CARD_W, CARD_H)

    ''' <summary>
    ''' Filled once at construction from the registry; the Integer result is stored as text, so a
    ''' missing key gives "0". FinalizarLogin reads the registry again rather than using this field.
    ''' </summary>
    Private VR_ID_MAQ As String = ObterIDMaquina()

    Public Sub New()
        ' Inicializa os componentes do formulário
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' Returns 0 when the key is absent, when ID_Maq is absent (GetValue falls back to 0), or when
    ''' any read or conversion throws. FinalizarLogin treats 0 as "machine not configured".
    ''' </summary>
    Private Function ObterIDMaquina() As Integer
        Try
            Using regKey = Registry.CurrentUser.OpenSubKey("Software\EvviTro\ObmeFen\Maquina")
                If regKey Is Nothing Then Return 0
                Return Convert.ToInt32(regKey.GetValue("ID_Maq", 0))
            End Using
        Catch
            Return 0
        End Try
    End Function
    Private Function MaquinaExiste(IDMaquina As Integer) As Boolean
        Try
            ' Needs VR_GB_DS_ConexaoBD, which is only built after a server is chosen in
            ' Btn_Entrar_Click.
            Using DS_conexao As New SqlConnection(VR_GB_DS_ConexaoBD)
                ' COUNT(*) avoids reading columns; any row with that ID counts as existing.
                Using DS_comando As New SqlCommand("SELECT COUNT(*) FROM GC_Maquinas WHERE ID_Maq = @ID_Maq", DS_conexao)
                    DS_comando.Parameters.Add("@ID_Maq", SqlDbType.Int).Value = IDMaquina
                    DS_conexao.Open()
                    Return Convert.ToInt32(DS_comando.ExecuteScalar()) > 0
                End Using
            End Using
        Catch ex As Exception
            ' Every failure, including an unreachable server, ends as False, so the caller cannot
            ' tell a connection error from a missing machine and opens the configuration dialog in
            ' both cases.
            Status("ERRO AO VERIFICAR A MÁQUINA: " & ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Has no Try, so SQL errors reach the caller; on the login path that is IdentificarUsuario's
    ''' Catch, which shows "ERRO: ...". An ID with no row updates nothing without error, which is
    ''' why FinalizarLogin confirms existence first.
    ''' </summary>
    Private Sub AtualizarMaquinaAtiva(IDMaquina As Integer, Ativo As Boolean)
        Using DS_conexao As New SqlConnection(VR_GB_DS_ConexaoBD)
            Dim DS_string_sql = "UPDATE GC_Maquinas " &
                                "SET IN_Ativo = @IN_Ativo " &
                                "WHERE ID_Maq = @ID_Maq"
            Using DS_comando As New SqlCommand(DS_string_sql, DS_conexao)
                DS_comando.Parameters.Add("@IN_Ativo", SqlDbType.Bit).Value = Ativo
                DS_comando.Parameters.Add("@ID_Maq", SqlDbType.Int).Value = IDMaquina
                DS_conexao.Open()
                DS_comando.ExecuteNonQuery()
            End Using
        End Using
    End Sub


    ' Entrada
    Private Sub Frm_Login_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Se não há servidor configurado, deixa o campo do servidor vazio e orienta.
        If CB_Empresa.Items.Count = 0 Then
            ' Shown runs after Load, so this repeats the message CarregarEmpresas already set when
            ' the list came back empty.
            TXT_Status.Text = "NENHUM SERVIDOR CONFIGURADO."
            TXT_Status.ForeColor = Color.Red
        Else
            ' Activated may move focus again to the password box when the CPF already holds 11
            ' digits.
            TXT_CPF.Focus()
        End If
    End Sub



    ' Gravar login/senha ao clicar
    Private Sub Btn_Entrar_Click(sender As Object, e As EventArgs) Handles Btn_Entrar.Click
        ' Checks the combo's Text rather than SelectedIndex, so text typed into the combo also
        ' goes to the lookup below.
        If String.IsNullOrWhiteSpace(CB_Empresa.Text) Then
            Status("Selecione um servidor para conexão.")
            Exit Sub
        End If

        ' Matches against the text shown in the combo, which CarregarEmpresas fills from
        ' NM_Server.
        Dim Server = Cfg_Servidores.PorDescricao(CB_Empresa.Text)
        If Server Is Nothing Then
            Status("Servidor não encontrado na configuração.")
            Exit Sub
        End If

        ' These shared values stay set after login, and FinalizarLogin looks up the same server
        ' again from the combo text.
        VR_ID_Server = Server.ID_Server
        VR_DS_Login = Server.DS_Login
        VR_DS_Senha = Server.DS_Senha
        VR_NM_BDSERVER = Server.NM_BDServer

        Dim oConexao As New SETABD()
        ' Must happen before IdentificarUsuario, because Entrar and every machine query connect
        ' with this string.
        VR_GB_DS_ConexaoBD = oConexao.RetornaStr_Conexao(VR_ID_Server, VR_DS_Login, VR_DS_Senha, VR_NM_BDSERVER)

        IdentificarUsuario()
    End Sub

    ''' <summary>
    ''' Only digits are counted, so both "123.456.789-09" and "12345678909" pass the length check,
    ''' while a password made only of spaces passes the empty check and is sent to Entrar.
    ''' </summary>
    Private Sub IdentificarUsuario()

        ' Valida sem consultar o banco (não verifica se é ativo — isso é do login genérico)
        If Cls_LoginSeguro.SoDigitos(TXT_CPF.Text).Length <> 11 Then
            Status("DIGITE O CPF COMPLETO (11 DÍGITOS)...")
            TXT_CPF.Focus()
            Exit Sub
        End If
        If TXT_DS_Senha.Text = "" Then
            Status("DIGITE A SENHA...")
            TXT_DS_Senha.Focus()
            Exit Sub
        End If

        Cursor = Cursors.WaitCursor
        Try
            ' Cleared before each attempt so a failed login never leaves the previous user's
            ' identity in place.
            VR_GB_ID_UserSis = ""
            VR_GB_NM_Usuario = ""

            ' Aviso visual durante o login independente
            Status("CONFERINDO CPF E SENHA...")
            ' Receives the CPF text as typed, mask included.
            Dim R = Cls_LoginSeguro.Entrar(VR_GB_DS_ConexaoBD, TXT_CPF.Text, TXT_DS_Senha.Text)
            If Not R.Ok Then
                Status(R.Erro)
                ' Only the password is cleared on failure, so the user retypes just that.
                TXT_DS_Senha.Clear()
                TXT_DS_Senha.Focus()
                Exit Sub
            End If

            ' The numeric user ID is kept as a string in the shared variable and passed in that
            ' form to Cfg_Sessao.Gravar.
            VR_GB_ID_UserSis = R.ID_Usuario.ToString()
            VR_GB_NM_Usuario = R.NM_Usuario
            Status("OLÁ, " & VR_GB_NM_Usuario.ToUpper() & "...")

            ' Runs inside this Try, so exceptions from the machine update or session writing are
            ' shown here. When FinalizarLogin returns early, the user fields stay filled and the
            ' form stays visible.
            FinalizarLogin()
        Catch ex As Exception
            Status("ERRO: " & ex.Message)
            TXT_DS_Senha.Focus()
        Finally
            ' Runs on every path, including the Exit Sub after a failed authentication.
            Cursor = Cursors.Default
        End Try

    End Sub

    ' Resetar a tela de login
    Private Sub VoltarParaCPF()
        ' Clears the identity and re-enables the inputs but keeps the CPF text, so a complete CPF
        ' sends focus straight to the password.
        VR_GB_ID_UserSis = ""
        VR_GB_NM_Usuario = ""

        CB_Empresa.Enabled = True
        TXT_CPF.Enabled = True
        TXT_DS_Senha.Enabled = True

        TXT_DS_Senha.Clear()
        If Cls_LoginSeguro.SoDigitos(TXT_CPF.Text).Length = 11 Then
            TXT_DS_Senha.Focus()
        Else
            TXT_CPF.SelectAll()
            TXT_CPF.Focus()
        End If
        Status("DIGITE O CPF E A SENHA...")
    End Sub

    ' Liberação sistema venda
    Public Sub FinalizarLogin()
        ' The checks run in order: license present, license not expired, machine configured. The
        ' first failure stops the login with the form still open.
        If VR_Licenca Is Nothing Then
            MessageBox.Show(
            "A licença do sistema não foi carregada pelo Splash." & vbCrLf & vbCrLf &
            "Feche o sistema e abra novamente.",
            "ObmeFen",
            MessageBoxButtons.OK,
            MessageBoxIcon.Error)

            Status("LICENÇA NÃO CARREGADA.")
            Exit Sub
        End If

        ' Compares dates only, so a license is valid through its expiry day: VR_DT_Val equal to
        ' today passes, yesterday fails.
        If VR_Licenca.VR_DT_Val.Date < Date.Today Then
            MessageBox.Show(
            "A licença está vencida." & vbCrLf &
            "Validade: " & VR_Licenca.VR_DT_Val.ToString("dd/MM/yyyy"),
            "ObmeFen",
            MessageBoxButtons.OK,
            MessageBoxIcon.Error)

            Status("LICENÇA VENCIDA.")
            Exit Sub
        End If


        ' Reads the registry again so an ID written during this session is seen.
        Dim VL_ID_Maq = ObterIDMaquina()

        ' Se não existe, abre a tela de configuração da máquina
        If VL_ID_Maq = 0 OrElse Not MaquinaExiste(VL_ID_Maq) Then
            Status("MÁQUINA NÃO CONFIGURADA.")

            ' The dialog result is ignored; only the registry value read afterwards decides
            ' whether login continues.
            Using TelaMaquina As New Frm_ConfigMaq()
                TelaMaquina.ShowDialog(Me)
            End Using

            VL_ID_Maq = ObterIDMaquina()

            ' Se continuar inválido, cancela
            If VL_ID_Maq = 0 OrElse Not MaquinaExiste(VL_ID_Maq) Then
                ' Leaves quietly with "MÁQUINA NÃO CONFIGURADA." shown, unless MaquinaExiste
                ' replaced it with an error.
                Exit Sub
            End If
        End If


        ' Ativa a máquina no banco de dados
        AtualizarMaquinaAtiva(VL_ID_Maq, True)

        VR_GB_LimpaTela = True

        ' Grava sessão local oficial
        Cfg_Sessao.Gravar(VR_GB_ID_UserSis, VR_GB_DS_ConexaoBD, Nothing)
        ' Repeats the lookup from Btn_Entrar_Click using the same combo text.
        VR_SERVER_SELECT = Cfg_Servidores.PorDescricao(CB_Empresa.Text)

        Status("CARREGANDO O MENU...")

        ' Abre o menu principal
        Dim VT_MenuPrincipal As New Frm_Menu With {
            .VR_ID_MAQ = VL_ID_Maq
        }
        ' Show rather than ShowDialog; this form is hidden, not closed, so PrepararParaNovoLogin
        ' can bring it back.
        VT_MenuPrincipal.Show()

        ' Esconde o tela login
        Me.Hide()
    End Sub

    ''' <summary>
    ''' CarregarEmpresas runs before VoltarParaCPF, so the status line ends as the CPF prompt even
    ''' when servers were found.
    ''' </summary>
    Private Sub Frm_Login_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Habilita KeyPreview
        Me.KeyPreview = True
        ' Preenche o combo de empresas
        CarregarEmpresas()

        ' Toda nova abertura do login começa sem sessão logada.
        Cfg_Sessao.Limpar()

        ' Define o caractere de senha
        TXT_DS_Senha.PasswordChar = "*"
        ' Fourteen characters is exactly the masked form 000.000.000-00 that TXT_CPF_Formatar
        ' writes.
        TXT_CPF.MaxLength = 14

        ' Inicializa a tela no CPF
        VoltarParaCPF()
    End Sub

    ''' <summary>
    ''' Public so another form can return the user here; its status message replaces the one
    ''' VoltarParaCPF writes.
    ''' </summary>
    Public Sub PrepararParaNovoLogin()
        Cfg_Sessao.Limpar()
        VoltarParaCPF()
        Status("Sessão encerrada por inatividade.")
        Me.Show()
        Me.BringToFront()
    End Sub

    Private Sub BTN_Sair_Click(sender As Object, e As EventArgs) Handles Btn_Sair.Click

        ' Escape on the form also comes here through PerformClick, so both paths ask first.
        Dim result As DialogResult = MessageBox.Show("Deseja sair do programa?", "Sair", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If result = DialogResult.Yes Then
            ' Limpa a sessão local antes de sair.
            Cfg_Sessao.Limpar()

            Application.Exit()
        End If
    End Sub


    ' Enter no CPF pula pra senha
    Private Sub TXT_CPF_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT_CPF.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Suppressing the key stops the Enter from also reaching the text box after focus
            ' moves.
            e.SuppressKeyPress = True
            TXT_DS_Senha.Focus()
        End If
    End Sub

    ' Formata o CPF no padrão 000.000.000-00 ao sair do campo
    Private Sub TXT_CPF_Formatar(sender As Object, e As EventArgs) _
            Handles TXT_CPF.Leave
        ' For "12345678909" this writes "123.456.789-09"; any other digit count leaves the text as
        ' typed.
        Dim d = Cls_LoginSeguro.SoDigitos(TXT_CPF.Text)
        If d.Length = 11 Then _
            TXT_CPF.Text = d.Substring(0, 3) & "." & d.Substring(3, 3) & "." &
                           d.Substring(6, 3) & "-" & d.Substring(9, 2)
    End Sub

    ' Enter na senha CONFERE E ENTRA
    Private Sub TXT_DS_Senha_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT_DS_Senha.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            ' Goes through the click handler so the server is looked up and the connection string
            ' rebuilt on each attempt.
            Btn_Entrar.PerformClick()
        End If
    End Sub
    ' Enter na Servidor pula pra cpf
    Private Sub CB_Empresa_KeyDown(sender As Object, e As KeyEventArgs) Handles CB_Empresa.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            TXT_CPF.Focus()
        End If
    End Sub
    ' esc fecha o sistema
    Private Sub Frm_Login_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Reaches the form because Load sets KeyPreview, which routes keys to the form before the
        ' focused control.
        If e.KeyCode = Keys.Escape Then
            e.SuppressKeyPress = True
            Btn_Sair.PerformClick()
        End If
    End Sub

    ' Ao receber foco devolve no ponto certo
    Private Sub Frm_Login_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' The same 11-digit rule as VoltarParaCPF, so returning to the window resumes at the first
        ' incomplete field.
        If Cls_LoginSeguro.SoDigitos(TXT_CPF.Text).Length = 11 Then
            TXT_DS_Senha.Focus()
        Else
            TXT_CPF.Focus()
        End If
    End Sub

    ' Alterar mostrar senha
    Private Sub Ck_MostrarSenha_CheckedChanged(sender As Object, e As EventArgs) Handles Ck_MostrarSenha.CheckedChanged
        If Ck_MostrarSenha.Checked = True Then
            TXT_DS_Senha.PasswordChar = "" 'mostrar senha
        ElseIf Ck_MostrarSenha.Checked = False Then
            TXT_DS_Senha.PasswordChar = "*" 'ocultar senha
        End If
    End Sub


    ' Uppercase hex of a SHA-256 of the administrative password, checked by both password prompts. The
    ' comparison is case-sensitive and BitConverter produces uppercase, so this literal must stay uppercase.
    Private Const senhaCorreta As String = "B48BDEB20EDDCFC9ED56F732BB330B8E56D9F6D2265DCE38C8B3AB7CB6724235"

    ' --- ABRIR ACESSO COM SENHA ---
    Private Sub BTN_Acionado_Click(sender As Object, e As EventArgs)

        Dim senha As String = InputBox("Digite a senha para acesso", "Senha")

        ' Compares uppercase hex to uppercase hex with ordinary string equality.
        If GerarHashSenha(senha) = senhaCorreta Then

            Using frm As New Frm_ConfServer()
                frm.ShowDialog(Me)
            End Using
            ' Reloads so servers added or edited in the dialog appear at once.
            CarregarEmpresas()
        Else
            MessageBox.Show("Senha inválida.", "ObmeFen", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End If
    End Sub
    ' Carrega o combo com os servidores configurados.
    Private Sub CarregarEmpresas()
        ' Cleared first so repeated calls after Frm_ConfServer do not duplicate entries.
        CB_Empresa.Items.Clear()
        Dim Servidores = Cfg_Servidores.Configurados()
        If Servidores Is Nothing OrElse Servidores.Count = 0 Then
            ' Setting Text raises TextChanged, which paints it black; the red set next is what
            ' remains.
            TXT_Status.Text = "NENHUM SERVIDOR CONFIGURADO."
            TXT_Status.ForeColor = Color.Red
            Exit Sub
        End If

        For Each Server In Servidores
            CB_Empresa.Items.Add(Server.NM_Server)
        Next
        ' Preselects the first server so Entrar can run without touching the combo.
        CB_Empresa.SelectedIndex = 0

        ' Restaura a mensagem/cor padrão após carregar servidores.
        TXT_Status.Text = "SELECIONE O SERVIDOR E INFORME CPF E SENHA."
        TXT_Status.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' Only sets the text; TXT_Status_TextChanged picks the color.
    ''' </summary>
    Private Sub Status(texto As String)
        TXT_Status.Text = texto
    End Sub


    Private Sub TXT_Status_TextChanged(sender As Object, e As EventArgs) Handles TXT_Status.TextChanged
        ' "  erro: timeout" turns red because leading spaces are trimmed and case is ignored;
        ' "Servidor não encontrado na configuração." stays black.
        If TXT_Status.Text.TrimStart().StartsWith("ERRO", StringComparison.OrdinalIgnoreCase) Then
            TXT_Status.ForeColor = Color.Red
        Else
            TXT_Status.ForeColor = Color.Black
        End If
    End Sub

    ' ===================== ACESSO E SERVIDOR =====================
    Private Sub Campo_Enter(sender As Object, e As EventArgs) _
            Handles TXT_CPF.Enter, TXT_DS_Senha.Enter, CB_Empresa.Enter
    End Sub

    Private Sub Campo_Leave(sender As Object, e As EventArgs) _
            Handles TXT_CPF.Leave, TXT_DS_Senha.Leave, CB_Empresa.Leave
    End Sub

    Private Sub TXT_DS_Senha_TextChanged(sender As Object, e As EventArgs) Handles TXT_DS_Senha.TextChanged

    End Sub

    Private Sub Btn_Servidor_Click(sender As Object, e As EventArgs) Handles Btn_Servidor.Click

        ' Same gate as BTN_Acionado_Click, but uses the masked dialog below instead of InputBox.
        If ValidarSenhaAdministrativa() = True Then

            'SE USUÁRIO RESETAR A SENHA DEIXA AABRIR
            Using frm As New Frm_ConfServer()
                frm.ShowDialog(Me)
            End Using
            CarregarEmpresas()

        Else
            MessageBox.Show("ACESSO NEGADO")
        End If

    End Sub


    ''' <summary>
    ''' Builds the dialog in code. AcceptButton and CancelButton make Enter and Escape close it with
    ''' OK or Cancel, and any result other than OK returns False without hashing.
    ''' </summary>
    Private Function ValidarSenhaAdministrativa() As Boolean

        Using senhaForm As New Form()
            senhaForm.Text = "Acesso Administrativo"
            senhaForm.StartPosition = FormStartPosition.CenterParent
            senhaForm.FormBorderStyle = FormBorderStyle.FixedDialog
            senhaForm.MaximizeBox = False
            senhaForm.MinimizeBox = False
            senhaForm.ShowInTaskbar = False
            senhaForm.Width = 360
            senhaForm.Height = 180

            Dim lbl As New Label With {
                .Text = "Digite a senha administrativa:",
                .Left = 20,
                .Top = 20,
                .Width = 300
            }

            Dim txtSenha As New TextBox With {
                .Left = 20,
                .Top = 50,
                .Width = 300,
                .UseSystemPasswordChar = True
            }

            Dim btnOk As New Button With {
                .Text = "ENTRAR",
                .Left = 165,
                .Top = 90,
                .Width = 75,
                .DialogResult = DialogResult.OK
            }

            Dim btnCancelar As New Button With {
                .Text = "CANCELAR",
                .Left = 245,
                .Top = 90,
                .Width = 75,
                .DialogResult = DialogResult.Cancel
            }

            senhaForm.Controls.Add(lbl)
            senhaForm.Controls.Add(txtSenha)
            senhaForm.Controls.Add(btnOk)
            senhaForm.Controls.Add(btnCancelar)

            senhaForm.AcceptButton = btnOk
            senhaForm.CancelButton = btnCancelar

            If senhaForm.ShowDialog(Me) <> DialogResult.OK Then
                Return False
            End If

            ' Read while still inside Using, before the form and its text box are disposed.
            Dim senhaDigitada As String = txtSenha.Text

            If GerarHashSenha(senhaDigitada) = senhaCorreta Then
                Return True
            End If

            ' Shown only for a wrong password; the caller then shows its own "ACESSO NEGADO" as
            ' well.
            MessageBox.Show(
            "SENHA ADMINISTRATIVA INCORRETA.",
            "Acesso Administrativo",
            MessageBoxButtons.OK,
            MessageBoxIcon.Warning
        )

            Return False
        End Using

    End Function

    ''' <summary>
    ''' UTF-8 bytes go through SHA-256, whose 32 bytes BitConverter writes as "0A-FF-..."; removing
    ''' the dashes leaves 64 uppercase hex characters, e.g. bytes 0x0A, 0xFF become "0AFF".
    ''' </summary>
    Private Function GerarHashSenha(Senha As String) As String

        Using sha As SHA256 = SHA256.Create()
            Dim bytes = Encoding.UTF8.GetBytes(Senha)
            Dim hash = sha.ComputeHash(bytes)
            Return BitConverter.ToString(hash).Replace("-", "")
        End Using

    End Function


End Class
