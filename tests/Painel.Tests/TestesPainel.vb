<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test gets a fresh temporary folder as the current directory and starts with VR_Cfg cleared,
''' because both are process-wide state; the assembly attribute stops tests from running in
''' parallel, so these changes cannot collide.
''' </summary>
Public Class TestesPainel
    Implements IDisposable

    Private ReadOnly Pasta As String = Path.Combine(Path.GetTempPath(), "painel-teste-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' This field is read before the constructor body changes CurrentDirectory, so Dispose can put
    ''' the original directory back.
    ''' </summary>
    Private ReadOnly PastaAnterior As String = Environment.CurrentDirectory

    Public Sub New()
        Directory.CreateDirectory(Pasta)
        Environment.CurrentDirectory = Pasta
        VR_Cfg = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        VR_Cfg = Nothing
        Environment.CurrentDirectory = PastaAnterior
        ' Delete failures are swallowed so cleanup never fails a test, for example when a file is
        ' still held open.
        Try : Directory.Delete(Pasta, True) : Catch : End Try
    End Sub

    ''' <summary>
    ''' Builds a full eight-key settings dictionary. The panel password is stored as its Hash, not
    ''' as plain text. Sem names one key to drop; Remove on a key that isn't there simply returns
    ''' False, so the default "" leaves all eight keys.
    ''' </summary>
    Private Shared Function Config(Optional Sem As String = "") As Dictionary(Of String, String)
        Dim VR_Cfg As New Dictionary(Of String, String) From {
            {"Servidor", "127.0.0.1"}, {"Banco", "a3"}, {"Login", "a3app"}, {"Senha", "a3senha"}, {"ID_Painel", "2"},
            {"Monitor", "1"}, {"Usuario", "TV"}, {"SenhaPainel", Hash("painel123")}}
        VR_Cfg.Remove(Sem)
        Return VR_Cfg
    End Function

    <Fact>
    Public Sub Config_GravadaProtegidaELidaDeVolta()
        GravarConfig(Config())

        ' This is the literal path GravarConfig writes to. Where backslash is not a directory
        ' separator, as under the mono run below, it is a relative file name inside Pasta.
        Dim VR_Arquivo = File.ReadAllBytes(Path.Combine("C:\EvviTro\Painel", "Painel.cfg"))
        ' The server address must not appear as readable UTF-8 text, so the file is not stored as
        ' plain text; the next line checks that it still reads back to an equal dictionary.
        Assert.DoesNotContain("127.0.0.1", Text.Encoding.UTF8.GetString(VR_Arquivo))
        Assert.Equal(Config(), LerConfig())
    End Sub

    <Fact>
    Public Sub Config_SemUmCampoOuSemArquivoDaNothing()
        ' LerConfig gives Nothing both when no file exists yet and when the saved settings lack a
        ' key, here Monitor.
        Assert.Null(LerConfig())
        GravarConfig(Config(Sem:="Monitor"))
        Assert.Null(LerConfig())
    End Sub

    <Fact>
    Public Sub ConfereUsuario_UsuarioSemCaixaESenhaExata()
        ' No login is accepted until VR_Cfg is loaded.
        Assert.False(ConfereUsuario("TV", "painel123"))
        VR_Cfg = Config()
        ' The user name matches after trimming and ignoring case (" tv " equals "TV"), but the
        ' password must match exactly, so "PAINEL123" fails.
        Assert.True(ConfereUsuario(" tv ", "painel123"))
        Assert.False(ConfereUsuario("TV", "PAINEL123"))
        Assert.False(ConfereUsuario("OUTRO", "painel123"))
    End Sub

    <Fact>
    Public Sub Senha_AceitaERecusa()
        VR_Cfg = Config()
        Using VR_Frm As New Frm_Senha
            ' PerformClick only raises Click on a control that can be selected, which requires the
            ' form to be shown.
            VR_Frm.Show()
            VR_Frm.TXT_Usuario.Text = "TV"
            VR_Frm.TXT_Senha.Text = "errada"
            VR_Frm.BTN_OK.PerformClick()
            Assert.Equal("ERRO: USUÁRIO OU SENHA INVÁLIDOS...", VR_Frm.TXT_Status.Text)
            ' A rejected attempt also clears the password box.
            Assert.Equal("", VR_Frm.TXT_Senha.Text)

            VR_Frm.TXT_Senha.Text = "painel123"
            VR_Frm.BTN_OK.PerformClick()
            Assert.Equal(DialogResult.OK, VR_Frm.DialogResult)
        End Using
    End Sub

    <Fact>
    Public Sub ConfigTela_ListaOsPaineisEGravaOQueRecebe()
        Using Tela As New Frm_Config
            Tela.Show()
            Tela.TXT_Servidor.Text = "127.0.0.1" : Tela.TXT_Banco.Text = "a3" : Tela.TXT_Login.Text = "a3app" : Tela.TXT_Senha.Text = "errada"
            Tela.BTN_Listar.PerformClick()
            ' With the wrong database password the list fails; pressing OK with no panel chosen
            ' then reports the missing ID_PAINEL, and nothing is saved.
            Assert.StartsWith("ERRO: SEM CONEXÃO COM O BANCO", Tela.TXT_Status.Text)
            Tela.BTN_OK.PerformClick()
            Assert.Equal("ERRO: PREENCHA ID_PAINEL...", Tela.TXT_Status.Text)
            Assert.Null(LerConfig())

            Tela.TXT_Senha.Text = "a3senha"
            Tela.BTN_Listar.PerformClick()
            ' The combo is bound to rows whose DS_Lista reads "id - name"; setting SelectedValue
            ' to 2 picks the second row.
            Assert.Equal({"1 - PAINEL DA OBRA", "2 - PAINEL FINANCEIRO"}, Tela.CB_Painel.Items.Cast(Of DataRowView).Select(Function(L) L("DS_Lista")))
            Tela.CB_Painel.SelectedValue = 2
            Tela.TXT_Usuario.Text = "TV"
            Tela.TXT_SenhaPainel.Text = "painel123"
            Tela.BTN_OK.PerformClick()
        End Using

        Dim Gravada = LerConfig()
        ' Monitor was never typed, yet it is saved as "1", so the form supplies it.
        Assert.Equal(("127.0.0.1", "a3", "a3app", "a3senha", "2", "1", "TV"), (Gravada("Servidor"), Gravada("Banco"), Gravada("Login"), Gravada("Senha"), Gravada("ID_Painel"), Gravada("Monitor"), Gravada("Usuario")))
        Assert.True(ConfereUsuario("TV", "painel123"))
    End Sub

    Private Shared Function Cartoes(Tela As Frm_Painel) As IEnumerable(Of String)
        ' Flattens each card in the grid into its label texts joined by " | ", in control order,
        ' so a whole card can be compared as one string.
        Return Tela.PNL_Grade.Controls.Cast(Of Control).Select(Function(C) String.Join(" | ", C.Controls.OfType(Of Label).Select(Function(L) L.Text)))
    End Function

    <Fact>
    Public Sub Painel_CabecalhoCartoesPaginasESenhaParaSair()
        VR_Cfg = Config()
        VR_Cfg("ID_Painel") = "1"
        Using Caixas As New Mensagens, Tela As New Frm_Painel
            Dim Senha As String = "errada"
            ' Fills any visible Frm_Senha whose password box is still empty with "TV" and the
            ' current Senha, then presses OK. If OK leaves DialogResult as None, meaning the login
            ' was refused, it cancels the dialog.
            Caixas.Tratar = Sub(Aberto)
                                Dim Dialogo = TryCast(Aberto, Frm_Senha)
                                If Dialogo Is Nothing OrElse Not Dialogo.Visible OrElse Dialogo.TXT_Senha.Text <> "" Then Return
                                Dialogo.TXT_Usuario.Text = "TV" : Dialogo.TXT_Senha.Text = Senha
                                Dialogo.BTN_OK.PerformClick()
                                If Dialogo.DialogResult = DialogResult.None Then Dialogo.BTN_Cancelar.PerformClick()
                            End Sub
            Tela.Show()
            ' Waits until four cards are drawn; the footer text becomes the failure message.
            Assert.True(Esperar(Function() Tela.PNL_Grade.Controls.Count = 4), Tela.LBL_Rodape.Text)
            Assert.Equal(("PAINEL DA OBRA", "CONSTRUTORA EXEMPLO · EMPREENDIMENTO: RESIDENCIAL JARDIM DAS FLORES"), (Tela.LBL_Titulo.Text, Tela.LBL_Sub.Text))
            Assert.Equal({"FORA DA META | AVANÇO FÍSICO DA OBRA | GEMP | META: 60.0% OU MAIS | 47.5%",
                          "FORA DA META | DESVIO DO ORÇAMENTO | GEMP | META: ATÉ 5.0% | 7.3%",
                          "FORA DA META | LEADS SEM RETORNO | GEMP | META: ATÉ 5 | 8",
                          "NA META | PEDIDOS DE COMPRA PENDENTES | GS | META: ATÉ 10 | 3"}, Cartoes(Tela))
            ' Panel 1 has six cards, so the first page shows four and the footer reads "TELA 1 DE
            ' 2".
            Assert.EndsWith("· ATUALIZA SOZINHO A CADA 1 MINUTO · TELA 1 DE 2 (TROCA A CADA 10 s)", Tela.LBL_Rodape.Text)

            Tela.TMR_Pagina.Stop()
            ' The timer is stopped so it cannot change page on its own, and its private Tick
            ' handler is invoked by reflection to move to the second page at once.
            GetType(Frm_Painel).GetMethod("TMR_Pagina_Tick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Tela, {Nothing, EventArgs.Empty})
            Assert.Equal({"SEM META | ITENS ABAIXO DO ESTOQUE MÍNIMO | GS | SEM META | 0",
                          "NA META | RECEITA DO MÊS | GF | META: R$ 150,000.00 OU MAIS | R$ 180,500.00"}, Cartoes(Tela))

            Tela.Close()
            ' The password was wrong, so the dialog was cancelled and the form stays open.
            Assert.False(Tela.IsDisposed)
            Senha = "painel123"
            Tela.BTN_Config.PerformClick()
            Assert.True(Tela.VR_IN_Configurar)
            Assert.True(Tela.IsDisposed)
        End Using

        VR_Cfg("ID_Painel") = "2"
        Using Tela As New Frm_Painel
            Tela.Show()
            Assert.True(Esperar(Function() Tela.PNL_Grade.Controls.Count = 3), Tela.LBL_Rodape.Text)
            Assert.Equal("INCORPORADORA MODELO S.A. · EMPRESA TODA", Tela.LBL_Sub.Text)
            ' Panel 2's three cards fit on one page, so the footer gives no page count.
            Assert.DoesNotContain("TELA", Tela.LBL_Rodape.Text)
            Tela.VR_IN_Atualizou = True
        End Using
    End Sub

    ''' <summary>
    ''' Painel's start with a newer version on the update server: the splash replaces the exe, Reabrir starts
    ''' it again through cmd.exe (stubs/cmd on the PATH), and the new one, up to date, opens Frm_Config.
    ''' </summary>
    <Fact>
    Public Sub Inicio_AtualizaPeloServidorEReabre()
        Dim Instalacao = Path.Combine(Pasta, "app")
        ' The exe and its config are copied into their own folder so the update replaces these
        ' copies, not the build output.
        Directory.CreateDirectory(Instalacao)
        For Each Arquivo In {"Painel.exe", "Painel.exe.config"}
            File.Copy(Path.Combine(AppContext.BaseDirectory, Arquivo), Path.Combine(Instalacao, Arquivo))
        Next
        Dim Exe = Path.Combine(Instalacao, "Painel.exe")
        Try
            Process.Start(New ProcessStartInfo("mono", """" & Exe & """") With {.WorkingDirectory = Pasta, .UseShellExecute = False})
            Assert.True(Esperar(Function() FileVersionInfo.GetVersionInfo(Exe).FileVersion = "1.0.1.0", 60))
            ' The restarted copy must show a window whose title starts with "Painel: Configura",
            ' and no *.old files may remain in the folder.
            Assert.True(Esperar(Function() Rodar("xdotool", "search --name ""^Painel: Configura""") <> "" AndAlso
                                           Not Directory.GetFiles(Instalacao, "*.old").Any(), 60))
        Finally
            ' pkill -f matches the exe path anywhere in the command line, so any instance still
            ' running is stopped even when an assertion fails.
            Rodar("pkill", "-f """ & Exe & """")
        End Try
    End Sub

End Class
