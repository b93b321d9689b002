Imports Microsoft.Win32

''' <summary>Servers, login and workstations, against the SQL Server stand-in (stubs/sqlserver).</summary>
Public Class TestesLogin
    Inherits Apoio

    Public Sub New()
        ' Each test starts with no workstation rows, so machine ids and the licence machine limit
        ' count only what the test itself creates.
        Executar("DELETE FROM GC_Maquinas")
    End Sub

    ''' <summary>
    ''' Fills one server row of Frm_ConfServer from five values, in the order IP, server name,
    ''' database, login and password.
    ''' </summary>
    Private Shared Sub Preencher(Tela As Frm_ConfServer, Ip As TextBox, Nome As TextBox, Banco As TextBox, Login As TextBox, Senha As TextBox, Valores As String())
        Ip.Text = Valores(0) : Nome.Text = Valores(1) : Banco.Text = Valores(2) : Login.Text = Valores(3) : Senha.Text = Valores(4)
    End Sub

    <Fact>
    Public Sub ConfServer_GravaSoOQueConectaELimpaTudo()
        Using Caixas As New Mensagens, Tela As New Frm_ConfServer
            Tela.Show()
            ' Row 1 has credentials that connect, and row 2 has a wrong password. Only row 1 is
            ' expected to be saved, and row 2's failure to be reported.
            Preencher(Tela, Tela.TXT_IP_Server1, Tela.TXT_NM_Server1, Tela.TXT_NM_BD1, Tela.TXT_DS_Login1, Tela.TXT_DS_Senha1, {"127.0.0.1", "Matriz", "a3", "a3app", "a3senha"})
            Preencher(Tela, Tela.TXT_IP_Server2, Tela.TXT_NM_Server2, Tela.TXT_NM_BD2, Tela.TXT_DS_Login2, Tela.TXT_DS_Senha2, {"127.0.0.1", "Filial", "a3", "a3app", "errada"})
            Tela.Btn_Gravar.PerformClick()

            Assert.Equal(DialogResult.OK, Tela.DialogResult)
            Assert.StartsWith("Configuração gravada.", Caixas.Textos.Single())
            Assert.Equal({"Matriz"}, Cfg_Servidores.Configurados().Select(Function(D) D.NM_Server))
            ' DS_Empresa is never typed into the form, so it is filled in after the working
            ' connection is made.
            Assert.Equal("CONSTRUTORA EXEMPLO LTDA", Cfg_Servidores.Ler(1).DS_Empresa)
            ' Only one message box appears, so the failing row's server error is shown in the
            ' status box instead.
            Assert.Contains("Login failed for user 'a3app'.", Tela.TXT_Status_Conf.Text)
        End Using

        Using Caixas As New Mensagens, Tela As New Frm_ConfServer
            Tela.Show()
            ' Reopening the form reloads slot 1 with a "Gravado:" label and leaves slot 2 blank.
            Assert.Equal(("127.0.0.1", "Gravado: Matriz", ""), (Tela.TXT_IP_Server1.Text, Tela.Lbl_Sit1.Text, Tela.TXT_IP_Server2.Text))
            Tela.Btn_Limpar.PerformClick()
            Assert.False(Cfg_Servidores.AlgumConfigurado())
            Assert.Equal("", Tela.TXT_IP_Server1.Text)
        End Using
    End Sub

    ''' <summary>From the splash's screen on: CPF and legacy password, workstation, menu; leaving marks it inactive.</summary>
    <Fact>
    Public Sub Login_PedeAMaquinaAbreOMenuEAoSairDesativa()
        Executar("DELETE FROM GC_UsuarioSenha WHERE ID_Usuario = 1")   ' só a senha antiga
        Preparar()
        Entrar(0, "")
        ' With the session reset and no connection string cached, the login form starts from a
        ' clean logged-out state.
        VR_GB_DS_ConexaoBD = Nothing
        ' Every message box answers No, so the quit prompt below leaves the program open. Tratar
        ' presses Ativar on the workstation dialog that the login opens, which registers the
        ' machine without user input.
        Using Caixas As New Mensagens With {.Resposta = DialogResult.No}, Tela As New Frm_Login
            Caixas.Tratar = Sub(Aberto)
                                Dim Dialogo = TryCast(Aberto, Frm_ConfigMaq)
                                If Dialogo IsNot Nothing AndAlso Dialogo.Visible Then Dialogo.BTN_Ativar.PerformClick()
                            End Sub
            Tela.Show()
            Assert.Equal({"SERVIDOR DE TESTE"}, Tela.CB_Empresa.Items.Cast(Of String))

            ' The private key handler is invoked by reflection through Privado. Escape asks
            ' whether to quit, and the No answer keeps the form visible.
            Privado(Tela, "Frm_Login_KeyDown", Tela, New KeyEventArgs(Keys.Escape))
            Assert.Equal("Deseja sair do programa?", Caixas.Textos.Single())
            Assert.True(Tela.Visible)

            Tela.TXT_CPF.Text = "111.444.777-35"
            Tela.TXT_DS_Senha.Text = "senha123"
            ' This login uses the legacy password. The PBKDF2 prefix checked below shows that a
            ' successful login writes a new hash row.
            Tela.Btn_Entrar.PerformClick()

            Dim Menu = Application.OpenForms.OfType(Of Frm_Menu).SingleOrDefault()
            Assert.NotNull(Menu)
            Assert.False(Tela.Visible)
            Assert.Equal("1", VR_GB_ID_UserSis)
            Assert.StartsWith("PBKDF2$SHA256$", CStr(Consultar("SELECT DS_Hash FROM GC_UsuarioSenha WHERE ID_Usuario = 1")))
            ' The id picked by Frm_ConfigMaq is saved in the registry. It must match the menu's
            ' VR_ID_MAQ and an active GC_Maquinas row.
            Dim Maquina As Integer = CInt(Registry.CurrentUser.OpenSubKey("Software\EvviTro\ObmeFen\Maquina").GetValue("ID_Maq"))
            Assert.Equal(Maquina, Menu.VR_ID_MAQ)
            Assert.Equal(1, CInt(Consultar("SELECT IN_Ativo FROM GC_Maquinas WHERE ID_Maq = " & Maquina)))

            ' Closing the menu sets the machine's IN_Ativo back to 0 and clears the stored session
            ' user.
            Menu.Close()
            Assert.Equal(0, CInt(Consultar("SELECT IN_Ativo FROM GC_Maquinas WHERE ID_Maq = " & Maquina)))
            Assert.Equal("", Cfg_Sessao.Usuario)
        End Using
    End Sub

    <Fact>
    Public Sub Entrar_CpfSenhaErradaInativoEBloqueioPorTentativas()
        Executar("DELETE FROM GC_UsuarioSenha WHERE ID_Usuario = 4")   ' só a senha antiga
        ' Nine digits fail the length check before any password is compared.
        Assert.Equal("DIGITE O CPF COMPLETO (11 DÍGITOS)...", Cls_LoginSeguro.Entrar(CONEXAO, "987.654.321", "operador1").Erro)
        ' An inactive account gets the same message as a wrong password, so the reply does not
        ' tell the two apart.
        Assert.Equal(Cls_LoginSeguro.MSG_NAO_CONFERE, Cls_LoginSeguro.Entrar(CONEXAO, "123.456.789-09", "inativa1").Erro)

        ' Four wrong passwords give the plain mismatch message. The fifth blocks the CPF, and
        ' while it is blocked even the right password gets the blocked message.
        For Tentativa As Integer = 1 To 4
            Assert.Equal(Cls_LoginSeguro.MSG_NAO_CONFERE, Cls_LoginSeguro.Entrar(CONEXAO, "98765432100", "errada").Erro)
        Next
        Dim Quinta = Cls_LoginSeguro.Entrar(CONEXAO, "98765432100", "errada").Erro
        Assert.StartsWith("ERROU DEMAIS: CPF BLOQUEADO ATÉ ", Quinta)
        Assert.StartsWith("CPF BLOQUEADO POR TENTATIVAS ERRADAS ATÉ ", Cls_LoginSeguro.Entrar(CONEXAO, "98765432100", "operador1").Erro)

        Cls_LoginSeguro.LiberarBloqueio(CONEXAO, 4)
        ' After LiberarBloqueio the block is gone, and the upper-case form of the stored legacy
        ' password is accepted.
        Dim Certo = Cls_LoginSeguro.Entrar(CONEXAO, "98765432100", "OPERADOR1")
        Assert.True(Certo.Ok, Certo.Erro)
        Assert.Equal("Diego Operador", Certo.NM_Usuario)
        ' A senha guardada continua valendo depois que a variação de maiúsculas migrou a conta
        Assert.True(Cls_LoginSeguro.Entrar(CONEXAO, "98765432100", "operador1").Ok)
    End Sub

    <Theory>
    <InlineData("curta1", False, "A SENHA NOVA PRECISA TER PELO MENOS 8 CARACTERES...")>
    <InlineData("longademais1", False, "A SENHA NOVA PODE TER ATÉ 10 CARACTERES ENQUANTO O OBMEFEN ANTIGO ESTIVER EM USO...")>
    <InlineData(" comespaco", False, "A SENHA NOVA NÃO PODE COMEÇAR NEM TERMINAR COM ESPAÇO...")>
    <InlineData("aaaabbbb", True, "A SENHA NOVA É FÁCIL DEMAIS (USE PELO MENOS 3 CARACTERES DIFERENTES)...")>
    <InlineData("44477735", True, "A SENHA NOVA NÃO PODE SER PARTE DO CPF...")>
    <InlineData("atual123", True, "A SENHA NOVA É IGUAL À ATUAL...")>
    <InlineData("comprida-na-fase-dois", True, "")>
    Public Sub RegraNova_RecusaOQueEFacilOuCasual(Nova As String, FaseDois As Boolean, Mensagem As String)
        ' Every case is checked against the current password "atual123" and the CPF 11144477735.
        ' An empty result means accepted. FaseDois lifts the 10-character cap that "longademais1"
        ' hits. "44477735" is refused because those eight digits appear inside the CPF.
        Assert.Equal(Mensagem, Cls_LoginSeguro.RegraNova(Nova, "atual123", "11144477735", FaseDois))
    End Sub

    <Fact>
    Public Sub DefinirETrocarSenha()
        ' DefinirSenha, like TrocarSenha and RegraNova, returns an empty string on success and a
        ' message otherwise.
        Assert.Equal("", Cls_LoginSeguro.DefinirSenha(CONEXAO, 2, "inicial12"))
        Assert.True(Cls_LoginSeguro.Entrar(CONEXAO, "52998224725", "inicial12").Ok)

        Assert.Equal("A SENHA ATUAL NÃO CONFERE...", Cls_LoginSeguro.TrocarSenha(CONEXAO, 2, "errada", "novinha1"))
        ' The current password is checked before the new one's rules, as the first call with a
        ' wrong current password fails on that check alone.
        Assert.Equal("A SENHA NOVA PRECISA TER PELO MENOS 8 CARACTERES...", Cls_LoginSeguro.TrocarSenha(CONEXAO, 2, "inicial12", "curta"))
        Assert.Equal("", Cls_LoginSeguro.TrocarSenha(CONEXAO, 2, "inicial12", "novinha1"))
        ' Outside phase two the legacy DS_Senha column is also rewritten, here holding the new
        ' password as given.
        Assert.Equal("novinha1", Consultar("SELECT DS_Senha FROM GC_Usuarios WHERE ID_Usuario = 2"))
        Assert.True(Cls_LoginSeguro.Entrar(CONEXAO, "52998224725", "novinha1").Ok)
    End Sub

    <Fact>
    Public Sub ConfigMaq_NovaAteOLimiteEIdGuardadoQueNaoExisteMais()
        Entrar(1, "Ana Diretora")
        ' A licence for one machine makes the second registration below reach the limit.
        VR_Licenca = NovaLicenca(Maquinas:=1)
        Using Caixas As New Mensagens, Tela As New Frm_ConfigMaq
            Tela.Show()
            Assert.Equal("NOVO", Tela.TXT_ID_MAQ.Text)
            Assert.NotEqual("", Tela.TXT_IP_Maq.Text)
            Tela.TXT_DS_Maq.Text = "CAIXA 1"
            Tela.BTN_Ativar.PerformClick()
            Assert.Equal(DialogResult.OK, Tela.DialogResult)
        End Using

        ' Marking every machine active and deleting the local registry tree makes the next form
        ' act as a new workstation, counted against the one-machine limit.
        Executar("UPDATE GC_Maquinas SET IN_Ativo = 1")
        Registry.CurrentUser.DeleteSubKeyTree("Software\EvviTro", False)
        Using Caixas As New Mensagens, Tela As New Frm_ConfigMaq
            Tela.Show()
            Tela.TXT_DS_Maq.Text = "CAIXA 2"
            Tela.BTN_Ativar.PerformClick()
            Assert.Equal("LIMITE DE 1 MÁQUINA(S) DA LICENÇA ATINGIDO.", Caixas.Textos.Single())
            Assert.Equal(DialogResult.None, Tela.DialogResult)
        End Using

        ' A saved id with no matching row makes the form remove the registry key and start over as
        ' NOVO.
        Registry.CurrentUser.CreateSubKey("Software\EvviTro\ObmeFen\Maquina").SetValue("ID_Maq", 999, RegistryValueKind.DWord)
        Using Tela As New Frm_ConfigMaq
            Tela.Show()
            Assert.Equal("A MÁQUINA NÃO FOI LOCALIZADA NO BANCO. A CONFIGURAÇÃO LOCAL FOI REMOVIDA.", Tela.TSS_Status.Text)
            Assert.Equal("NOVO", Tela.TXT_ID_MAQ.Text)
            Assert.Null(Registry.CurrentUser.OpenSubKey("Software\EvviTro\ObmeFen\Maquina"))
        End Using
    End Sub

End Class
