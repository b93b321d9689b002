Imports System.IO.Compression

''' <summary>The update server's jobs, against its stand-in (stubs/ftp).</summary>
Public Class TestesAtualizacao
    Inherits Apoio

    ''' <summary>
    ''' Reaches the form's private ProcessarManifesto through reflection (Privado), so the parsing
    ''' can be fed any text without the update server.
    ''' </summary>
    Private Shared Function Manifesto(Splash As Frm_Splash, Conteudo As String) As Dictionary(Of String, Cls_Modulos)
        Return CType(Privado(Splash, "ProcessarManifesto", Conteudo), Dictionary(Of String, Cls_Modulos))
    End Function

    <Fact>
    Public Sub Manifesto_SoLinhasDeCincoCamposPreenchidosComVersao()
        Using Splash As New Frm_Splash
            ' Only the first line should survive as a new entry. The second has four fields, the
            ' third a blank name and the fourth a version that is not numeric. The last line, in
            ' lower case, must replace the first under the key GEMP. The mixed vbCrLf and vbLf
            ' also require both line endings to split.
            Dim Modulos = Manifesto(Splash, "GEMP|Gestor|2.1.0.0|A3Gerencial.exe|GEMP.zip" & vbCrLf &
                                            "GF|Financeiro|1.0.0.0|A3Financeiro.exe" & vbLf &
                                            "GS| |1.0.0.0|A3Suprimentos.exe|GS.zip" & vbLf &
                                            "GQ|Qualidade|nova|A3Qualidade.exe|GQ.zip" & vbLf &
                                            "gemp|Gestor Novo|2.2.0.0|A3Gerencial.exe|GEMP.zip")
            Assert.Equal({"GEMP"}, Modulos.Keys)
            Assert.Equal(("Gestor Novo", New Version(2, 2, 0, 0)), (Modulos("GEMP").Nome, Modulos("GEMP").Versao))
        End Using
    End Sub

    <Fact>
    Public Sub Splash_ManifestoDoServidorEOsModulosInstalados()
        Dim Modulos = Sessao.Manifesto()
        ' Sessao.Manifesto has already dropped A3EMP, A3PDV and PAINEL. The keys are sorted
        ' because the assertion does not depend on the dictionary's order.
        Assert.Equal({"GEMP", "GF", "GS"}, Modulos.Keys.OrderBy(Function(C) C))
        InstalarAntigo(Modulos("GEMP"))

        Using Splash As New Frm_Splash
            ' The licence names one installed-but-old module (GEMP), one not installed (GF) and
            ' one code the manifest lacks (XYZ). Each of these needs its own status line.
            Privado(Splash, "VerificarModulosInstalados", NovaLicenca("GEMP,GF,XYZ"), Modulos)
            Assert.Contains("Gestor de Empreendimentos - ATUALIZAÇÃO DISPONÍVEL (2.0.0.0 → 2.1.0.0).", Splash.TXT_Status.Text)
            Assert.Contains("Gestor Financeiro - NÃO INSTALADO.", Splash.TXT_Status.Text)
            Assert.Contains("MÓDULO XYZ NÃO LOCALIZADO NO MANIFESTO.", Splash.TXT_Status.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Instalador_RecusaContinuarSemModuloInstalaOEscolhidoEPedeOServidor()
        Preparar("GEMP,GF")
        Dim VistoConfServer As Boolean = False
        Using Caixas As New Mensagens, Tela As New Frm_InstalarModulos
            ' Marks that the server setup dialog appeared and closes it. Without the close, the
            ' later wait and the Continuar click would sit behind the open dialog.
            Caixas.Tratar = Sub(Aberto)
                                If TypeOf Aberto Is Frm_ConfServer Then VistoConfServer = True : Aberto.Close()
                            End Sub
            Tela.Preparar(VR_Licenca, VR_Modulos)
            Tela.Show()
            ' The Apoio constructor starts every test in an empty folder, so both licensed modules
            ' are uninstalled. The rows come in the order GEMP, GF.
            Assert.Equal({"NÃO INSTALADO", "NÃO INSTALADO"}, Tela.DGV_Mod.Rows.Cast(Of DataGridViewRow).Select(Function(L) L.Cells("CL_Situacao").Value))

            Tela.BTN_Continuar.PerformClick()
            ' Esperar pumps messages, which lets the Mensagens timer record and answer the box
            ' that Continuar raised.
            Assert.True(Esperar(Function() Caixas.Textos.Count = 1))
            Assert.Equal("É NECESSÁRIO INSTALAR PELO MENOS UM MÓDULO ANTES DE CONTINUAR.", Caixas.Textos(0))

            Tela.DGV_Mod.Rows(0).Cells("CL_Selecionar").Value = False   ' só o GF
            Tela.BTN_Instalar.PerformClick()
            Assert.True(Esperar(Function() Tela.TSS_Status.Text = "INSTALAÇÃO DOS MÓDULOS CONCLUÍDA."), Tela.TSS_Status.Text)
            Assert.Equal(New Version(1, 4, 0, 0), ObterVersaoExe(ObterCaminhoExeModulo(VR_Modulos("GF"))))
            Assert.False(File.Exists(ObterCaminhoExeModulo(VR_Modulos("GEMP"))))
            Assert.Equal("ATUALIZADO", Tela.DGV_Mod.Rows(1).Cells("CL_Situacao").Value)

            Tela.BTN_Continuar.PerformClick()
            ' With a module installed but no server configured, Continuar opens Frm_ConfServer and
            ' leaves the form's DialogResult at None.
            Assert.True(Esperar(Function() VistoConfServer))
            Assert.Equal(DialogResult.None, Tela.DialogResult)

            ' Writes server slot 1 and a logged-in user, which is enough for the second Continuar
            ' to close the form with OK.
            Entrar(1, "Ana Diretora")
            Tela.BTN_Continuar.PerformClick()
            Assert.Equal(DialogResult.OK, Tela.DialogResult)
        End Using
    End Sub

    <Fact>
    Public Sub Atualizacoes_TabelaDeVersoesEAtualizarTodosPulaOAberto()
        Preparar("GEMP,GF,GS")
        InstalarAntigo(VR_Modulos("GEMP"))
        InstalarAntigo(VR_Modulos("GF"))

        Dim Pendentes As Integer
        ' GEMP and GF have old builds and GS has none. Pendentes is 2, so it counts the updates
        ' and not the missing install.
        Dim Tabela = Frm_Atualizacoes.TabelaVersoes(Pendentes)
        Assert.Equal(2, Pendentes)
        Assert.Equal({"ATUALIZAÇÃO DISPONÍVEL", "ATUALIZAÇÃO DISPONÍVEL", "NÃO INSTALADO"}, Tabela.Rows.Cast(Of DataRow).Select(Function(L) L("Situação")))

        ' O GF fica aberto: a atualização de todos passa por ele
        Process.Start(New ProcessStartInfo(Path.GetFullPath(ObterCaminhoExeModulo(VR_Modulos("GF")))) With {.UseShellExecute = True})
        ' GF is started through the shell so it is a separate running process named A3Financeiro
        ' when the update runs.
        Assert.True(Esperar(Function() Process.GetProcessesByName("A3Financeiro").Length > 0))

        Dim Mensagens As New List(Of String)
        Dim Atualizando = AtualizarTodosModulosAsync(VR_Modulos, New Progress(Of String)(AddressOf Mensagens.Add))
        Assert.True(Esperar(Function() Atualizando.IsCompleted, 60))
        Assert.Equal(1, Atualizando.Result)
        Assert.Equal(New Version(2, 1, 0, 0), ObterVersaoInstalada(VR_Modulos("GEMP")))
        Assert.Equal(New Version(1, 3, 0, 0), ObterVersaoInstalada(VR_Modulos("GF")))
        Assert.Contains("Gestor Financeiro ESTÁ ABERTO. FECHE O MÓDULO PARA ATUALIZAR.", Mensagens)
    End Sub

    <Fact>
    Public Sub AbrirModulo_AtualizaAntesDeAbrir()
        Preparar("GEMP")
        InstalarAntigo(VR_Modulos("GEMP"))

        Dim Abrindo = AbrirModuloAsync("GEMP", VR_Modulos)
        Assert.True(Esperar(Function() Abrindo.IsCompleted, 60))
        ' Checks that the task did not fault before checking the installed version and the
        ' launched A3Gerencial process.
        Assert.Null(Abrindo.Exception)
        Assert.Equal(New Version(2, 1, 0, 0), ObterVersaoInstalada(VR_Modulos("GEMP")))
        Assert.True(Esperar(Function() Process.GetProcessesByName("A3Gerencial").Length > 0))
    End Sub

    <Fact>
    Public Sub Menu_CardsEMenusDosModulosInstaladosEAbertos()
        Preparar("GS,GEMP,GF")
        InstalarAntigo(VR_Modulos("GEMP"))
        ' GS comes straight from the server's zip, so it is current. GEMP is old and GF is
        ' missing. The expected cards are therefore GS and GEMP, in the order the codes were given
        ' to Preparar, and one update is pending.
        ExtrairDoServidor("GS")
        Entrar(1, "Ana Diretora")

        Using Menu As New Frm_Menu
            Menu.Show()
            Assert.Equal({"GS", "GEMP"}, Menu.FLP_Modulos.Controls.Cast(Of Control).Select(Function(C) CType(C.Tag, Cls_Modulos).Codigo))
            Assert.Equal({"GS: Gestor de Suprimentos", "GEMP: Gestor de Empreendimentos"},
                         Menu.MódulosToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem).Select(Function(I) I.Text))
            Assert.Contains("1 módulo(s) com atualização", Menu.lblAtualiza.Text)

            Menu.JanelaToolStripMenuItem.ShowDropDown()
            Assert.Equal({"(nenhum módulo aberto)"}, Menu.JanelaToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem).Select(Function(I) I.Text))
            Menu.JanelaToolStripMenuItem.HideDropDown()

            ' o atalho 1 abre o primeiro card
            Menu.Focus()
            ' Calls the private KeyDown handler directly with the key 1, which opens the first
            ' card (GS) as the A3Suprimentos process.
            Privado(Menu, "Frm_Menu_KeyDown", Menu, New KeyEventArgs(Keys.D1))
            Assert.True(Esperar(Function() Process.GetProcessesByName("A3Suprimentos").Length > 0))
            Menu.JanelaToolStripMenuItem.ShowDropDown()
            ' The Janela menu lists the modules that are open when it drops down, so it now holds
            ' GS instead of the placeholder.
            Assert.Equal({"GS: Gestor de Suprimentos"}, Menu.JanelaToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem).Select(Function(I) I.Text))
            Menu.JanelaToolStripMenuItem.HideDropDown()
        End Using
    End Sub

    Private Shared Sub ExtrairDoServidor(Codigo As String)
        ZipFile.ExtractToDirectory(Path.Combine(Raiz, "stubs", "ftp", ".servido", "obmefen", "modulos", Codigo & ".zip"), ObterPastaModulo(VR_Modulos(Codigo)))
    End Sub

    <Fact>
    Public Sub AutoAtualizacao_EmDiaOuDesfazQuandoOZipNaoTrazAVersao()
        Dim Mensagens As New List(Of String)
        Dim Progresso = New Progress(Of String)(AddressOf Mensagens.Add)
        Dim Atual = VersaoAtual()

        ' A manifest entry at the running version gives False: there is nothing to update.
        Dim EmDia = AtualizarSistemaAsync(New Cls_Modulos With {.Codigo = "A3EMP", .Versao = Atual, .Zip = "A3EMP.zip"}, Progresso)
        Assert.True(Esperar(Function() EmDia.IsCompleted))
        Assert.False(EmDia.Result)

        ' Sob o testhost a versão lida é a dele, e o ObmeFen do zip não a alcança: volta tudo atrás.
        Dim Programa = Path.Combine(AppContext.BaseDirectory, "ObmeFen.exe")
        Dim Antes = File.ReadAllBytes(Programa)
        ' One major version above the current build is a version the zip cannot supply. The update
        ' must be undone, leaving the program's bytes unchanged and no *.old files behind.
        Dim Acima = New Version(Atual.Major + 1, 0, 0, 0)
        Dim Desfeita = AtualizarSistemaAsync(New Cls_Modulos With {.Codigo = "A3EMP", .Versao = Acima, .Zip = "A3EMP.zip"}, Progresso)
        Assert.True(Esperar(Function() Desfeita.IsCompleted, 60))
        Assert.False(Desfeita.Result)
        Assert.Contains(Mensagens, Function(M) M.StartsWith("ERRO: NÃO FOI POSSÍVEL ATUALIZAR O OBMEFEN (O ZIP ESTÁ COM A VERSÃO"))
        Assert.Equal(Antes, File.ReadAllBytes(Programa))
        Assert.Empty(Directory.GetFiles(AppContext.BaseDirectory, "*.old"))

        ' A leftover *.old file placed next to the program must be removed by LimparAntigos.
        File.WriteAllText(Path.Combine(AppContext.BaseDirectory, "resto.dll.old"), "")
        LimparAntigos()
        Assert.Empty(Directory.GetFiles(AppContext.BaseDirectory, "*.old"))
    End Sub

End Class
