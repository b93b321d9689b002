''' <summary>The menu and the screens behind it, against the SQL Server stand-in.</summary>
Public Class TestesMenu
    Inherits Apoio

    Private Shared Function Cards(Menu As Frm_Menu) As IEnumerable(Of String)
        ' Reads each KPI card's caption. A bare Label is an empty-state message; otherwise the
        ' caption is the second Label inside the card's panel.
        Return Menu.FLP_KPI.Controls.Cast(Of Control).Select(Function(C) If(TypeOf C Is Label, C.Text, C.Controls.OfType(Of Label).ElementAt(1).Text))
    End Function

    <Fact>
    Public Sub Menu_IndicadoresDoUsuarioPiscamEAtualizam()
        Preparar()
        Entrar(1, "Ana Diretora")
        Using Menu As New Frm_Menu
            Menu.Show()
            Assert.Equal({"AVANÇO FÍSICO DA OBRA", "LEADS SEM RETORNO", "CONTAS A PAGAR VENCIDAS", "RECEITA DO MÊS"}, Cards(Menu))
            ' VR_Piscar is private and read by reflection. The same list object is kept, so it
            ' reflects later changes made by the timer tick.
            Dim Piscando = CType(GetType(Frm_Menu).GetField("VR_Piscar", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Menu), List(Of Label))
            Assert.Equal(2, Piscando.Count)
            Assert.True(Esperar(Function() Piscando.All(Function(L) L.ForeColor = Color.Red)))

            ' Zeroing KPIs 1 and 4 makes the next tick drop two cards and empty the blink list.
            ' The tick is called directly instead of waiting for the timer.
            Executar("UPDATE GMI_KPIValores SET VL_KPI = 0 WHERE ID_KPI IN (1, 4)")
            Privado(Menu, "TMR_KPI_Tick", Nothing, EventArgs.Empty)
            Assert.Equal({"AVANÇO FÍSICO DA OBRA", "RECEITA DO MÊS"}, Cards(Menu))
            Assert.Empty(Piscando)
        End Using
        ' Restores the two KPI values so later tests find the seeded data.
        Executar("UPDATE GMI_KPIValores SET VL_KPI = 12345.67 WHERE ID_KPI = 1; UPDATE GMI_KPIValores SET VL_KPI = 8 WHERE ID_KPI = 4")

        Entrar(2, "Bruno Gerente")
        Using Menu As New Frm_Menu
            Menu.Show()
            ' The empty-state text depends on the user: user 2 gets a no-notices message and user
            ' 4 a no-indicators message.
            Assert.Equal({"NENHUM AVISO NO MOMENTO..."}, Cards(Menu))
        End Using
        Entrar(4, "Diego Operador")
        Using Menu As New Frm_Menu
            Menu.Show()
            Assert.Equal({"NENHUM INDICADOR LIBERADO PARA ESTE USUÁRIO..."}, Cards(Menu))
        End Using
    End Sub

    <Fact>
    Public Sub Menu_TempoSemUsoVemDaEntradaDoX()
        Preparar()
        Entrar(1, "Ana Diretora")
        Using Menu As New Frm_Menu
            Menu.Show()
            ' Moving the X pointer by one pixel resets the idle time, so MostrarInatividade
            ' reports "Em uso" even though the form itself received no input.
            Rodar("xdotool", "mousemove_relative 1 1")
            Privado(Menu, "MostrarInatividade")
            Assert.Equal("Em uso", Menu.lblInatividade.Text)
        End Using
    End Sub

    ''' <summary>The password that the login's admin button compares as text (th7561) opens the login's and the menu's admin items.</summary>
    <Fact>
    Public Sub SenhaAdministrativa_AbreOsItensEErradaOuCanceladaNega()
        Preparar()
        Entrar(1, "Ana Diretora")
        Using Menu As New Frm_Menu, Login As New Frm_Login, Caixas As New Mensagens
            Menu.Show()
            Dim Digitada As String = "senha errada", Abertos As New List(Of String)
            ' Answers every visible modal form not yet closed. Non-admin forms are recorded by
            ' name and closed. The admin password prompt is cancelled when Digitada is Nothing;
            ' otherwise its single TextBox is filled and accepted.
            Caixas.Tratar = Sub(Aberto)
                                If Not Aberto.Visible OrElse Not Aberto.Modal OrElse Aberto.DialogResult <> DialogResult.None Then Return
                                If Aberto.Text <> "Acesso Administrativo" Then
                                    Abertos.Add(Aberto.Name)
                                    ' What the login's admin screen saves shows in the login's server list.
                                    If Aberto.Owner Is Login Then Cfg_Servidores.LimparTodos()
                                    Aberto.Close()
                                ElseIf Digitada Is Nothing Then
                                    Aberto.CancelButton.PerformClick()
                                Else
                                    Aberto.Controls.OfType(Of TextBox).Single().Text = Digitada
                                    Aberto.AcceptButton.PerformClick()
                                End If
                            End Sub
            ' F6 plus three menu items make four protected actions. With a wrong password each
            ' yields an incorrect-password box followed by an access-denied box, eight texts in
            ' all.
            Dim Itens = Sub()
                            Privado(Menu, "Frm_Menu_KeyDown", Menu, New KeyEventArgs(Keys.F6))
                            For Each Item In {Menu.MI_Atualizacoes, Menu.MI_ConfigArquivo, Menu.MI_ConfigBanco}
                                Item.PerformClick()
                            Next
                        End Sub
            Itens()
            Assert.Equal(Enumerable.Repeat({"SENHA ADMINISTRATIVA INCORRETA.", "ACESSO NEGADO"}, 4).SelectMany(Function(Par) Par), Caixas.Textos)

            Digitada = Nothing
            Caixas.Textos.Clear()
            ' Cancelling the prompt gives only the access-denied box, and no admin form opens.
            Menu.MI_InstalarModulos.PerformClick()
            Assert.Equal({"ACESSO NEGADO"}, Caixas.Textos)
            Assert.Empty(Abertos)

            Digitada = "th7561"
            Caixas.Textos.Clear()
            Itens()
            Login.Show()
            Login.Btn_Servidor.PerformClick()
            ' With the right password the four actions open their forms in order, with F6 first,
            ' and the login's server button opens Frm_ConfServer once more, all without message
            ' boxes.
            Assert.Equal({"Frm_InstalarModulos", "Frm_Atualizacoes", "Frm_ConfigArq", "Frm_ConfServer", "Frm_ConfServer"}, Abertos)
            Assert.Empty(Caixas.Textos)
            ' Tratar cleared all servers for the form owned by the login, so the login's server
            ' list reloads empty with the no-server status.
            Assert.Equal((0, "NENHUM SERVIDOR CONFIGURADO."), (Login.CB_Empresa.Items.Count, Login.TXT_Status.Text))
        End Using
    End Sub

    <Fact>
    Public Sub Lembrete_NovoPeloF3EditaExcluiEDataRuim()
        Preparar()
        Entrar(1, "Ana Diretora")
        Using Menu As New Frm_Menu, Caixas As New Mensagens
            Menu.Show()
            ' Opcoes captures, before any editing, whether both destination radios are enabled and
            ' how many companies the combo offers.
            Dim DataRuim As String = "", Opcoes As (Boolean, Integer)
            Caixas.Tratar = Sub(Aberto)
                                Dim Tela = TryCast(Aberto, Frm_Lembrete)
                                ' Only a visible Frm_Lembrete with blank text is handled. Once the
                                ' text is set, later calls for the same form return at once.
                                If Tela Is Nothing OrElse Not Tela.Visible OrElse Tela.TXT_DS_Lembrete.Text <> "" Then Return
                                Opcoes = (Tela.RB_Todos.Enabled AndAlso Tela.RB_Usuario.Enabled, Tela.CB_Empresa.Items.Count)
                                Tela.TXT_DS_Lembrete.Text = "LIGAR PARA O CLIENTE"
                                Tela.CB_Empresa.SelectedValue = 2
                                ' 31 February is refused with a status message and the form stays
                                ' open, so the same screen is retried with 28 February and a time.
                                Tela.MSK_Data.Text = "31/02/2030"
                                Tela.BTN_Gravar.PerformClick()
                                DataRuim = Tela.TXT_Status.Text

                                Tela.MSK_Data.Text = "28/02/2030"
                                Tela.MSK_Hora.Text = "09:30"
                                Tela.RB_Usuario.Checked = True
                                Tela.CB_Usuario.SelectedValue = 4
                                Tela.BTN_Gravar.PerformClick()
                            End Sub
            ' F3 on the menu opens a new, blank reminder.
            Privado(Menu, "Frm_Menu_KeyDown", Menu, New KeyEventArgs(Keys.F3))
            Assert.Equal((True, 3), Opcoes)
            Assert.Equal("ERRO: DATA OU HORA INVÁLIDA...", DataRuim)
            Assert.Equal("LEMBRETE GRAVADO.", Menu.TXT_Status.Text)
        End Using
        Dim Novo = CInt(Consultar("SELECT MAX(ID_Lembrete) FROM GC_Lembretes"))
        ' The stored date joins MSK_Data and MSK_Hora: "28/02/2030" with "09:30" gives 2030-02-28
        ' 09:30.
        Assert.Equal(#2030-02-28 09:30#, CDate(Consultar("SELECT DT_Lembrete FROM GC_Lembretes WHERE ID_Lembrete = " & Novo)))

        Using Caixas As New Mensagens, Tela As New Frm_Lembrete With {.VR_ID_Lembrete = Novo}
            Tela.Show()
            ' Opening by id reloads the text, company 2 and target user 4, and the status invites
            ' editing with F2.
            Assert.Equal(("LIGAR PARA O CLIENTE", 2, 4, "ALTERE E TECLE F2 PARA GRAVAR..."), (Tela.TXT_DS_Lembrete.Text, CInt(Tela.CB_Empresa.SelectedValue), CInt(Tela.CB_Usuario.SelectedValue), Tela.TXT_Status.Text))
            Tela.TXT_DS_Lembrete.Text = "LIGAR PARA O CLIENTE AMANHÃ"
            Tela.BTN_Gravar.PerformClick()
            Assert.Equal("LIGAR PARA O CLIENTE AMANHÃ", Consultar("SELECT DS_Lembrete FROM GC_Lembretes WHERE ID_Lembrete = " & Novo))
        End Using

        Using Caixas As New Mensagens, Tela As New Frm_Lembrete With {.VR_ID_Lembrete = Novo}
            Tela.Show()
            Tela.BTN_Excluir.PerformClick()
            ' Deleting asks one confirmation, answered through Mensagens, and then removes the
            ' row.
            Assert.Equal(("EXCLUIR ESTE LEMBRETE?", "LEMBRETE EXCLUÍDO."), (Caixas.Textos.Single(), Tela.TXT_Status.Text))
            Assert.Equal(0, CInt(Consultar("SELECT COUNT(*) FROM GC_Lembretes WHERE ID_Lembrete = " & Novo)))
        End Using
    End Sub

    <Fact>
    Public Sub Lembrete_SoOCriadorAlteraEOCargoDecideODestino()
        ' Reminder 1 belongs to another user, so user 4 gets a read-only form with no save, no
        ' delete and no destination choice.
        Entrar(4, "Diego Operador")
        Using Tela As New Frm_Lembrete With {.VR_ID_Lembrete = 1}
            Tela.Show()
            Assert.False(Tela.BTN_Gravar.Enabled OrElse Tela.BTN_Excluir.Enabled)
            Assert.Equal("LEMBRETE CRIADO POR OUTRO USUÁRIO: CONCLUA OU ADIE PELO MENU...", Tela.TXT_Status.Text)
            Assert.False(Tela.RB_Usuario.Enabled OrElse Tela.RB_Todos.Enabled)
        End Using

        Entrar(2, "Bruno Gerente")
        Using Tela As New Frm_Lembrete With {.VR_ID_Lembrete = 0}
            Tela.Show()
            ' User 2 may pick a single user as the destination but not everyone.
            Assert.Equal((True, False), (Tela.RB_Usuario.Enabled, Tela.RB_Todos.Enabled))
            ' A tela não deixa, e o banco também recusa: para todos só a Diretoria
            Tela.TXT_DS_Lembrete.Text = "AVISO GERAL"
            Tela.RB_Todos.Checked = True
            ' Calling ExecutarProcedure directly gets past the disabled radio. The database
            ' refusal then comes back as the status text.
            Assert.False(Tela.ExecutarProcedure("GRAVAR"))
            Assert.Equal("ERRO: SÓ A DIRETORIA ENVIA LEMBRETE PARA TODOS.", Tela.TXT_Status.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Bloqueio_DesbloqueiaTrocaDeUsuarioEEncerraNoTempo()
        Preparar()
        Entrar(2, "Bruno Gerente")
        ' Só o hash, como na fase dois: a cópia antiga da senha fica vazia
        Assert.Equal("", Cls_LoginSeguro.DefinirSenha(CONEXAO, 2, "gerente24"))
        ' With DS_Senha null, the unlock can only succeed through the hash set just above.
        Executar("UPDATE GC_Usuarios SET DS_Senha = NULL WHERE ID_Usuario = 2")
        Using Menu As New Frm_Menu, Caixas As New Mensagens
            Menu.Show()
            Dim Senha As String = "errada"
            ' Types Senha into the lock screen and presses unlock. A reply of "SENHA INVÁLIDA."
            ' switches Senha to the right password, and the retry runs only if the form empties
            ' the field after a failure.
            Caixas.Tratar = Sub(Aberto)
                                Dim Tela = TryCast(Aberto, Frm_Bloqueio)
                                If Tela Is Nothing OrElse Not Tela.Visible OrElse Tela.TXT_Senha.Text <> "" Then Return
                                Tela.TXT_Senha.Text = Senha
                                Tela.BTN_Desbloquear.PerformClick()
                                If Tela.TXT_Status.Text = "SENHA INVÁLIDA." Then Senha = "gerente24"
                            End Sub
            Privado(Menu, "AbrirBloqueio")
            Assert.Equal("gerente24", Senha)
            ' A successful unlock returns to the menu with the ready status and the idle timer
            ' running again.
            Assert.Equal("SISTEMA PRONTO.", Menu.TXT_Status.Text)
            Assert.True(Menu.TMR_Inatividade.Enabled)

            Caixas.Tratar = Sub(Aberto)
                                ' Switching user hides or disposes the menu, shows one login form
                                ' and clears the user id.
                                If TypeOf Aberto Is Frm_Bloqueio AndAlso Aberto.Visible Then CType(Aberto, Frm_Bloqueio).BTN_TrocarUsuario.PerformClick()
                            End Sub
            Privado(Menu, "AbrirBloqueio")
            Assert.True(Menu.IsDisposed OrElse Not Menu.Visible)
            Assert.Single(Application.OpenForms.OfType(Of Frm_Login).Where(Function(F) F.Visible))
            Assert.Equal("", VR_GB_ID_UserSis)
        End Using

        Using Tela As New Frm_Bloqueio
            Tela.Show()
            ' VR_Bloqueio is set five minutes in the past by reflection, so a single tick finds
            ' the lock time expired. The form then sets VR_Sessao and closes with Cancel.
            GetType(Frm_Bloqueio).GetField("VR_Bloqueio", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Tela, Date.Now.AddMinutes(-5))
            Privado(Tela, "TMR_Bloqueio_Tick", Nothing, EventArgs.Empty)
            Assert.Equal((True, DialogResult.Cancel), (Tela.VR_Sessao, Tela.DialogResult))
        End Using
    End Sub

    <Fact>
    Public Sub Sobre_MostraASessaoECopia()
        Preparar("GEMP,GF")
        Entrar(1, "Ana Diretora")
        ' InstalarAntigo puts GEMP on disk at version 2.0.0.0. GF is in the licence but not
        ' installed, and the label shows both states.
        InstalarAntigo(VR_Modulos("GEMP"))
        Using Caixas As New Mensagens, Tela As New Frm_Sobre
            Tela.Show()
            Assert.Equal("MÓDULOS: GEMP 2.0.0.0 | GF (não instalado)", Tela.LBL_Modulos.Text)
            Assert.Equal("CLIENTE: CLIENTE DE TESTE", Tela.LBL_Cliente.Text)
            Assert.Equal("SERVIDOR: 127.0.0.1", Tela.LBL_Servidor.Text)
            Tela.BTN_Copiar.PerformClick()
            Assert.Equal("DADOS COPIADOS.", Caixas.Textos.Single())
            ' Copying puts the session text, including the licence number, on the clipboard and
            ' shows one confirmation box.
            Assert.Contains("LICENÇA: TESTE-0001", Clipboard.GetText())
        End Using
    End Sub

    <Fact>
    Public Sub Vencimentos_DeTodasAsEmpresasOuDeUma()
        Entrar(1, "Ana Diretora")
        ' Company 0 means every company. With this data the results run from overdue to ten days
        ' ahead.
        Dim Buscando = BuscarArquivosVencendoAsync(0)
        Assert.True(Esperar(Function() Buscando.IsCompleted))
        Assert.Equal({"VENCIDO HÁ 3 DIAS", "VENCE HOJE", "VENCE AMANHÃ", "VENCE EM 10 DIAS"}, Buscando.Result.Select(Function(A) A.Situacao))
        ' The overdue item gets one colour, the items due today and tomorrow share a second
        ' colour, and the item due in ten days gets a third.
        Assert.Equal({Color.FromArgb(244, 199, 195), Color.FromArgb(248, 215, 180), Color.FromArgb(248, 215, 180), Color.FromArgb(255, 245, 205)}, Buscando.Result.Select(Function(A) A.Cor))

        Dim DaEmpresa2 = BuscarArquivosVencendoAsync(2)
        Assert.True(Esperar(Function() DaEmpresa2.IsCompleted))
        ' A nonzero id keeps only that company's files.
        Assert.Equal({"LICENÇA AMBIENTAL", "CERTIFICADO DOS BOMBEIROS"}, DaEmpresa2.Result.Select(Function(A) A.NM_Arquivo))
    End Sub

    <Fact>
    Public Sub ConfigArq_GravaAPastaLocal()
        Entrar(1, "Ana Diretora")
        ' CONFIG_INICIAL resets GA_Config, so the form opens with no storage type chosen.
        Executar(CONFIG_INICIAL)
        Using Caixas As New Mensagens, Tela As New Frm_ConfigArq
            Tela.Show()
            Assert.True(Esperar(Function() Tela.TSS_Status.Text = "CONFIGURAÇÕES CARREGADAS."), Tela.TSS_Status.Text)
            Tela.BTN_Gravar.PerformClick()
            ' Saving with neither the local folder nor the API selected is refused with a status
            ' message.
            Assert.Equal("SELECIONE O TIPO DE ARMAZENAMENTO...", Tela.TSS_Status.Text)

            Tela.CK_IN_PastaLocal.Checked = True
            Tela.TXT_DS_PastaLocal.Text = Pasta
            Tela.RB_MoverArquivo.Checked = True
            Tela.BTN_Gravar.PerformClick()
            Assert.True(Esperar(Function() Caixas.Textos.Contains("CONFIGURAÇÕES GRAVADAS COM SUCESSO.")), String.Join("|", Caixas.Textos))
            ' RB_MoverArquivo is saved as IN_MovArquivo = 1, and the local folder is saved as
            ' DS_PastaRaiz.
            Assert.Equal((Pasta, 1), (CStr(Consultar("SELECT DS_PastaRaiz FROM GA_Config")), CInt(Consultar("SELECT IN_MovArquivo FROM GA_Config"))))
        End Using
    End Sub

    ''' <summary>The file API's stand-in (stubs/arquivos-api), as tests/run starts it.</summary>
    Private Const API As String = "http://127.0.0.1:5080"
    ''' <summary>
    ''' The token the test API accepts; the value "errado" used below is refused.
    ''' </summary>
    Private Const TOKEN As String = "token-de-teste"
    ''' <summary>
    ''' Turns off both API and local-folder storage and clears their fields, so each test opens the
    ''' form from no configuration.
    ''' </summary>
    Private Const CONFIG_INICIAL As String = "UPDATE GA_Config SET IN_ConfAPI = 0, DS_URLAPI = NULL, DS_TokenAPI = NULL, IN_ConfPastaLocal = 0, DS_PastaRaiz = '', IN_MovArquivo = 0"

    <Fact>
    Public Sub ConfigArq_TestaAApiGravaELeDeVoltaAPastaRaiz()
        Entrar(1, "Ana Diretora")
        Executar(CONFIG_INICIAL)
        Dim Raiz = Path.Combine(Pasta, "arquivos")
        Directory.CreateDirectory(Raiz)
        Using Caixas As New Mensagens, Tela As New Frm_ConfigArq
            Tela.Show()
            Assert.True(Esperar(Function() Tela.TSS_Status.Text = "CONFIGURAÇÕES CARREGADAS."), Tela.TSS_Status.Text)
            Tela.TabControl1.SelectedTab = Tela.TabPage3
            Tela.CK_IN_API.Checked = True
            Tela.TXT_DS_URL.Text = API
            Tela.TXT_NR_TOKEN.Text = "errado"
            Tela.BTN_Test_API.PerformClick()
            Assert.True(Esperar(Function() Tela.LBL_StatusAPI.Text = "Status: FALHOU"))
            ' The API's own error text is quoted inside the status message.
            Assert.Equal("ERRO AO CONECTAR NA API: ""TOKEN INVÁLIDO OU AUSENTE.""", Tela.TSS_Status.Text)

            Tela.TXT_NR_TOKEN.Text = TOKEN
            Tela.BTN_Test_API.PerformClick()
            Assert.True(Esperar(Function() Tela.LBL_StatusAPI.Text = "Status: CONECTADO"))
            ' The root-folder field appears only after a successful API test.
            Assert.True(Tela.TXT_DS_PastaRaiz.Visible)

            Tela.TXT_DS_PastaRaiz.Text = Path.Combine(Raiz, "nao-existe")
            Tela.BTN_Test_PastaAPI.PerformClick()
            ' A folder that does not exist fails with a message naming the folder. The second
            ' attempt with the created folder then succeeds.
            Assert.True(Esperar(Function() Tela.TSS_Status.Text.StartsWith("ERRO AO TESTAR A PASTA DA API: A PASTA ")))
            Tela.TXT_DS_PastaRaiz.Text = Raiz
            Tela.BTN_Test_PastaAPI.PerformClick()
            Assert.True(Esperar(Function() Tela.TSS_Status.Text = "PASTA DA API TESTADA COM SUCESSO."))

            Tela.BTN_Gravar.PerformClick()
            Assert.True(Esperar(Function() Caixas.Textos.Contains("CONFIGURAÇÕES GRAVADAS COM SUCESSO.")), String.Join("|", Caixas.Textos))
        End Using

        ' Ao abrir de novo, a pasta raiz vem da API
        Using Tela As New Frm_ConfigArq
            Tela.Show()
            Assert.True(Esperar(Function() Tela.TSS_Status.Text = "CONFIGURAÇÕES CARREGADAS."), Tela.TSS_Status.Text)
            ' On reopening, the API flag, the URL and the root folder all come back as saved.
            Assert.Equal((True, API, Raiz), (Tela.CK_IN_API.Checked, Tela.TXT_DS_URL.Text, Tela.TXT_DS_PastaRaiz.Text))
        End Using
    End Sub

End Class
