Imports System.IO
Public Class Frm_Splash
    ''' <summary>
    ''' Holds the license returned by GarantirLicenca once IniciarSistema has it; ValidarLicenca,
    ''' ExisteModuloLicenciadoInstalado and VerificarModulosInstalados each take a parameter with
    ''' the same name, which hides this field inside them.
    ''' </summary>
    Private Licenca As Cls_Licenca
    Private ValidadorLicenca As Cls_ValidadorLicenca
    ''' <summary>
    ''' Manifest modules keyed by code, compared without regard to case; IniciarSistema removes
    ''' A3EMP, A3PDV and PAINEL from it before storing it in Modulo_Sessao.
    ''' </summary>
    Private ModulosServidor As Dictionary(Of String, Cls_Modulos)

    ' ============================================================
    ' INDICADORES DE PROGRESSO, STATUS E CANCELAMENTO
    ' ============================================================
    Private Sub AbrirLogin()
        ' The splash is hidden rather than closed, because closing it raises FormClosing, whose
        ' handler calls End and would end the process along with the login form just shown.
        Try
            Dim FormLogin As New Frm_Login
            FormLogin.Show()
            Me.Hide()
        Catch ex As Exception
            MessageBox.Show(
                $"ERRO AO ABRIR O LOGIN DO SISTEMA.{vbCrLf}{vbCrLf}{ex.Message}",
                "ObmeFen",
                MessageBoxButtons.OK,
                MessageBoxIcon.Error)
            ' Closing here runs the FormClosing handler, so the whole application exits after the
            ' error message is dismissed.
            Me.Close()
        End Try
    End Sub


    ' ADICIONA UMA LINHA AO LOG DE STATUS
    Private Sub AdicionarStatus(ByVal Mensagem As String)
        ' Each entry gets a time prefix, so a line reads like "[14:05:09] LICENÇA VÁLIDA.".
        Dim TextoLinha As String = "[" & Date.Now.ToString("HH:mm:ss") & "] " & Mensagem

        ' A line break goes in only before the second and later entries, so the log never starts
        ' with an empty line.
        If TXT_Status.Text <> "" Then
            TXT_Status.AppendText(Environment.NewLine)
        End If

        TXT_Status.AppendText(TextoLinha)
        ' Moving the caret to the end and scrolling to it keeps the newest entry visible as the
        ' log grows.
        TXT_Status.SelectionStart = TXT_Status.Text.Length
        TXT_Status.ScrollToCaret()
    End Sub


    ' ATUALIZA A BARRA DE PROGRESSO E O PERCENTUAL EXIBIDO
    Private Sub AtualizarProgresso(ByVal Valor As Integer)
        ' Clamps to 0–100, so 130 shows as 100% and -5 as 0%; ProgressBar.Value raises an
        ' exception for values outside its Minimum..Maximum range.
        If Valor < 0 Then Valor = 0
        If Valor > 100 Then Valor = 100

        PB_Prog.Value = Valor
        LBL_Prog.Text = Valor.ToString() & "%"
    End Sub


    ' ============================================================
    ' LICENCIAMENTO
    ' ============================================================


    ' VERIFICA SE A LICENÇA EXISTE LOCALMENTE
    Private Function ExisteLicencaLocal() As Boolean
        ' Uses the same location as GarantirLicenca: licenca.lic inside the folder from
        ' ObterPastaLicenca.
        Return File.Exists(Path.Combine(ObterPastaLicenca(), "licenca.lic"))
    End Function


    ' CARREGA A LICENÇA LOCAL SEM VALIDAR AINDA
    Private Function CarregarLicencaLocal() As Cls_Licenca
        Return Cls_Licenca.CarregarArquivo(Path.Combine(ObterPastaLicenca(), "licenca.lic"))
    End Function


    ' VALIDA A LICENÇA
    Private Function ValidarLicenca(ByVal Licenca As Cls_Licenca) As Boolean
        ' The checks run in order; the first that fails logs its reason and returns False, and
        ' IniciarSistema then resets the progress to 0 and stops startup.
        If Licenca Is Nothing Then
            AdicionarStatus("ERRO: LICENÇA NÃO PÔDE SER CARREGADA.")
            Return False
        End If

        If Licenca.VR_ID_Cliente <= 0 Then
            AdicionarStatus("ERRO: IDENTIFICAÇÃO DO CLIENTE INVÁLIDA.")
            Return False
        End If

        If String.IsNullOrWhiteSpace(Licenca.VR_DS_Cliente) Then
            AdicionarStatus("ERRO: CLIENTE NÃO INFORMADO NA LICENÇA.")
            Return False
        End If

        If String.IsNullOrWhiteSpace(Licenca.VR_NR_Licenca) Then
            AdicionarStatus("ERRO: CÓDIGO DA LICENÇA NÃO INFORMADO.")
            Return False
        End If

        ' Only the date parts are compared, so a license whose validity ends today still passes
        ' and one that ended yesterday fails.
        If Licenca.VR_DT_Val.Date < Date.Today Then
            AdicionarStatus("ERRO: LICENÇA EXPIRADA EM " & Licenca.VR_DT_Val.ToString("dd/MM/yyyy") & ".")
            Return False
        End If

        If Licenca.VR_DS_Modulos Is Nothing OrElse Licenca.VR_DS_Modulos.Count = 0 Then
            AdicionarStatus("ERRO: NENHUM MÓDULO LIBERADO PARA ESTA LICENÇA.")
            Return False
        End If

        Return True
    End Function


    ' VERIFICA SE EXISTE PELO MENOS UM MÓDULO LICENCIADO INSTALADO
    Private Function ExisteModuloLicenciadoInstalado(ByVal Licenca As Cls_Licenca,
                                                     ByVal ModulosServidor As Dictionary(Of String, Cls_Modulos)) As Boolean
        ' Returns True at the first licensed code whose executable exists, so only that module is
        ' logged; it returns False when nothing matches or any input is Nothing.
        If Licenca Is Nothing Then Return False
        If Licenca.VR_DS_Modulos Is Nothing Then Return False
        If ModulosServidor Is Nothing Then Return False

        For Each CodigoModulo As String In Licenca.VR_DS_Modulos
            ' Trimming lets a code with stray spaces match, and the dictionary from
            ' ProcessarManifesto ignores case, so " abc " finds the key "ABC".
            CodigoModulo = CodigoModulo.Trim()

            If ModulosServidor.ContainsKey(CodigoModulo) Then
                Dim Modulo As Cls_Modulos = ModulosServidor(CodigoModulo)

                If File.Exists(ObterCaminhoExeModulo(Modulo)) Then
                    AdicionarStatus("MÓDULO INSTALADO: " & Modulo.Codigo)
                    Return True
                End If
            End If
        Next

        Return False
    End Function


    ' ============================================================
    ' MANIFESTO
    ' ============================================================


    ' PROCESSA O CONTEÚDO DO MANIFESTO
    Private Function ProcessarManifesto(ByVal Conteudo As String) As Dictionary(Of String, Cls_Modulos)
        ' OrdinalIgnoreCase makes both the license-code lookups and the later Remove calls for
        ' A3EMP, A3PDV and PAINEL independent of letter case.
        Dim ColecaoModulos As New Dictionary(Of String, Cls_Modulos)(StringComparer.OrdinalIgnoreCase)

        ' Splitting on both CRLF and LF accepts files with either line ending; blank lines are
        ' dropped by RemoveEmptyEntries.
        Dim Linhas() As String = Conteudo.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)

        For Each Linha As String In Linhas
            Dim Campos() As String = Linha.Split("|"c)

            If Campos.Length = 5 Then
                Dim Codigo As String = Campos(0).Trim()
                Dim Nome As String = Campos(1).Trim()
                Dim VersaoTexto As String = Campos(2).Trim()
                Dim Exe As String = Campos(3).Trim()
                Dim Zip As String = Campos(4).Trim()

                Dim Versao As Version = Nothing

                ' Every text field must be non-blank and the version must parse with
                ' Version.TryParse, which needs two to four numeric parts: "1.2" parses, "1" and
                ' "1.2b" do not.
                If Not String.IsNullOrWhiteSpace(Codigo) AndAlso
                   Not String.IsNullOrWhiteSpace(Nome) AndAlso
                   Not String.IsNullOrWhiteSpace(Exe) AndAlso
                   Not String.IsNullOrWhiteSpace(Zip) AndAlso
                   Version.TryParse(VersaoTexto, Versao) Then

                    Dim ModuloServidor As New Cls_Modulos With {
                        .Codigo = Codigo,
                        .Nome = Nome,
                        .Versao = Versao,
                        .Exe = Exe,
                        .Zip = Zip
                    }

                    ' Assignment through the indexer means a repeated code does not raise an
                    ' error; the later line replaces the earlier one.
                    ColecaoModulos(Codigo) = ModuloServidor
                End If
            End If
        Next

        Return ColecaoModulos
    End Function


    ' OBTÉM A VERSÃO DE UM EXECUTÁVEL
    Private Function ObterVersaoExe(ByVal CaminhoExe As String) As Version
        ' Returns Nothing when the file is missing, has no FileVersion, or its version text cannot
        ' be read; VerificarModulosInstalados reports all of these as an unknown version.
        If Not File.Exists(CaminhoExe) Then Return Nothing

        Try
            Dim Info As FileVersionInfo = FileVersionInfo.GetVersionInfo(CaminhoExe)

            If String.IsNullOrWhiteSpace(Info.FileVersion) Then
                Return Nothing
            End If

            ' New Version throws on text that is not two to four dot-separated numbers, and the
            ' Catch below turns that into Nothing.
            Return New Version(Info.FileVersion)
        Catch
            Return Nothing
        End Try
    End Function


    ' COMPARA OS MÓDULOS LICENCIADOS COM OS INSTALADOS E O MANIFESTO
    Private Sub VerificarModulosInstalados(ByVal Licenca As Cls_Licenca,
                                           ByVal ModulosServidor As Dictionary(Of String, Cls_Modulos))
        ' Only writes to the status log; it changes no state, and the decision about installing
        ' modules is taken afterwards by ExisteModuloLicenciadoInstalado.
        If Licenca Is Nothing OrElse Licenca.VR_DS_Modulos Is Nothing OrElse ModulosServidor Is Nothing Then Exit Sub

        For Each CodigoModulo As String In Licenca.VR_DS_Modulos
            CodigoModulo = CodigoModulo.Trim()

            If Not ModulosServidor.ContainsKey(CodigoModulo) Then
                AdicionarStatus("MÓDULO " & CodigoModulo & " NÃO LOCALIZADO NO MANIFESTO.")
                Continue For
            End If

            Dim Modulo As Cls_Modulos = ModulosServidor(CodigoModulo)
            Dim CaminhoExe As String = ObterCaminhoExeModulo(Modulo)

            If Not File.Exists(CaminhoExe) Then
                AdicionarStatus(Modulo.Nome & " - NÃO INSTALADO.")
                Continue For
            End If

            Dim VersaoInstalada As Version = ObterVersaoExe(CaminhoExe)

            If VersaoInstalada Is Nothing Then
                AdicionarStatus(Modulo.Nome & " - NÃO FOI POSSÍVEL IDENTIFICAR A VERSÃO.")
            ElseIf VersaoInstalada < Modulo.Versao Then
                AdicionarStatus(Modulo.Nome & " - ATUALIZAÇÃO DISPONÍVEL (" &
                                VersaoInstalada.ToString() & " → " &
                                Modulo.Versao.ToString() & ").")
            ElseIf VersaoInstalada = Modulo.Versao Then
                AdicionarStatus(Modulo.Nome & " - ATUALIZADO (" & VersaoInstalada.ToString() & ").")
            Else
                AdicionarStatus(Modulo.Nome & " - VERSÃO INSTALADA " &
                                VersaoInstalada.ToString() &
                                " É SUPERIOR À VERSÃO DO SERVIDOR " &
                                Modulo.Versao.ToString() & ".")
            End If
        Next
    End Sub


    ' ============================================================
    ' TRATAMENTO DE ERROS
    ' ============================================================

    Private Function ObterMensagemErro(ByVal ex As Exception) As String
        ' Joins the message of the exception and of each nested InnerException, outermost first,
        ' one per line; Nothing gives an empty string.
        If ex Is Nothing Then Return ""

        Dim Texto As String = ex.Message
        Dim Interno As Exception = ex.InnerException

        While Interno IsNot Nothing
            Texto &= vbCrLf & Interno.Message
            Interno = Interno.InnerException
        End While

        Return Texto
    End Function


    ' ============================================================
    ' CONTROLE DE CANCELAMENTO
    ' ============================================================
    Private Sub BTN_Cancelar_Click(sender As Object, e As EventArgs) Handles BTN_Cancelar.Click
        End
    End Sub


    ''' <summary>
    ''' End stops the process as soon as the form starts closing, so every path that closes the
    ''' splash ends the application: the window's close button, or Me.Close in AbrirLogin.
    ''' </summary>
    Private Sub Frm_Splash_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        End
    End Sub


    Private Sub Frm_Splash_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        End
    End Sub


    ' ============================================================
    ' INICIALIZAÇÃO DO SISTEMA
    ' ============================================================
    Private Async Sub Frm_Splash_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Load is an Async Sub, so awaiting lets the form paint and the log update while startup
        ' runs; IniciarSistema catches its own exceptions.
        TXT_Status.Clear()
        AtualizarProgresso(0)
        Await IniciarSistema()
    End Sub


    ''' <summary>
    ''' Runs the steps in a fixed order: registry migration, license, manifest, self-update,
    ''' installed modules, database configuration, then login. A failing step logs its reason and
    ''' exits, which leaves the splash open with the log visible.
    ''' </summary>
    Private Async Function IniciarSistema() As Task
        Try
            AdicionarStatus("INICIANDO OBMEFEN...")
            AtualizarProgresso(5)

            ' TRAZ AS CONFIGURAÇÕES ANTIGAS PARA HKCU\A3Net
            Cfg_Registro.MigrarSePreciso()

            ' LIMPANDO ZIPS ANTIGOS
            LimparAntigos()
            ' Task.Delay pauses 300 ms without blocking the UI thread.
            Await Task.Delay(300)

            ' VERIFICAR LICENÇA
            AdicionarStatus("VERIFICANDO LICENÇA...")
            AtualizarProgresso(10)

            ' GarantirLicenca may open the license-entry dialog first and ends the application if
            ' that dialog is cancelled; it returns Nothing on a bad signature, an unreadable file
            ' or an expired date.
            Licenca = Await GarantirLicenca()

            If Licenca Is Nothing Then
                AdicionarStatus("NÃO FOI POSSÍVEL VALIDAR A LICENÇA.")
                AtualizarProgresso(0)
                Exit Function
            End If

            ' This second check covers what GarantirLicenca does not: client id, client name,
            ' license code and the module list.
            If Not ValidarLicenca(Licenca) Then
                AtualizarProgresso(0)
                Exit Function
            End If

            ' The license reaches the session this early and is stored again just before login.
            Modulo_Sessao.VR_Licenca = Licenca

            AdicionarStatus("LICENÇA VÁLIDA.")
            AdicionarStatus("CLIENTE: " & Licenca.VR_DS_Cliente)
            AdicionarStatus("VALIDADE: " & Licenca.VR_DT_Val.ToString("dd/MM/yyyy"))
            AdicionarStatus("MÓDULOS LIBERADOS: " & String.Join(", ", Licenca.VR_DS_Modulos))
            AtualizarProgresso(30)

            ' MANIFESTO
            AdicionarStatus("VERIFICANDO SERVIDOR DE ATUALIZAÇÕES...")
            ' CarregarManifestoServidor returns Nothing on any connection or download error, which
            ' the blank-content check below also catches.
            Dim ConteudoManifesto As String = Await CarregarManifestoServidor()

            If String.IsNullOrWhiteSpace(ConteudoManifesto) Then
                AdicionarStatus("NÃO FOI POSSÍVEL OBTER O MANIFESTO DO SISTEMA.")
                MessageBox.Show("NÃO FOI POSSÍVEL VERIFICAR OS MÓDULOS DO SISTEMA." & vbCrLf & vbCrLf & "VERIFIQUE SUA CONEXÃO COM A INTERNET.",
                            "ObmeFen",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
                Exit Function
            End If

            ' PROCESSANDO O MANIFESTO
            AdicionarStatus("PROCESSANDO MANIFESTO DE MÓDULOS...")
            ModulosServidor = ProcessarManifesto(ConteudoManifesto)

            ' RETIRANDO O OBMEFEN, O A3PDV E O PAINEL DA LISTA DE MÓDULOS
            Dim ModuloA3EMP As Cls_Modulos = Nothing

            ' The A3EMP entry is set aside before removal because it drives the self-update below;
            ' Remove on an absent key such as A3PDV just returns False.
            If ModulosServidor.TryGetValue("A3EMP", ModuloA3EMP) Then
                ModulosServidor.Remove("A3EMP")
            End If

            ModulosServidor.Remove("A3PDV")
            ModulosServidor.Remove("PAINEL")

            ' The count is taken after the removals, so a manifest holding only A3EMP, A3PDV and
            ' PAINEL leaves zero modules and stops startup here.
            If ModulosServidor.Count = 0 Then
                AdicionarStatus("ERRO: O MANIFESTO NÃO POSSUI MÓDULOS VÁLIDOS.")
                Exit Function
            End If

            ' ATUALIZAÇÃO DO OBMEFEN
            If ModuloA3EMP IsNot Nothing Then
                AdicionarStatus("VERIFICANDO VERSÃO DO OBMEFEN...")

                ' A Progress(Of String) created on the UI thread posts each report back to that
                ' thread, so AdicionarStatus can touch TXT_Status safely while the update runs.
                Dim SistemaAtualizado As Boolean =
                Await AtualizarSistemaAsync(
                    ModuloA3EMP,
                    New Progress(Of String)(AddressOf AdicionarStatus))

                ' SE HOUVE ATUALIZAÇÃO, REINICIA O SISTEMA
                If SistemaAtualizado Then
                    AdicionarStatus("REABRINDO O OBMEFEN...")
                    Await Task.Delay(800)
                    ' Starts a new instance of this same executable through the shell, then End
                    ' terminates the current process so only the updated copy goes on.
                    Dim startInfo As New ProcessStartInfo(Application.ExecutablePath)
                    startInfo.UseShellExecute = True
                    Process.Start(startInfo)
                    End
                End If
            End If

            ' DISPONIBILIZAÇÃO DO MANIFESTO
            Modulo_Sessao.VR_Modulos = ModulosServidor

            AdicionarStatus("MANIFESTO PROCESSADO: " & ModulosServidor.Count.ToString() & " MÓDULO(S) LOCALIZADO(S).")
            AtualizarProgresso(50)

            ' VERIFICAR MÓDULOS INSTALADOS
            AdicionarStatus("VERIFICANDO MÓDULOS INSTALADOS...")
            AtualizarProgresso(55)

            ' Logs the version state of each licensed module; whether the installer is needed is
            ' decided by the next check.
            VerificarModulosInstalados(Licenca, ModulosServidor)
            AtualizarProgresso(65)

            If Not ExisteModuloLicenciadoInstalado(Licenca, ModulosServidor) Then
                AdicionarStatus("NENHUM MÓDULO LICENCIADO ESTÁ INSTALADO.")
                AdicionarStatus("ABRINDO INSTALADOR DE MÓDULOS...")
                AtualizarProgresso(70)

                ' Using disposes the dialog afterwards; a form shown with ShowDialog is not
                ' disposed when it closes.
                Using FormInstaladorModulos As New Frm_InstalarModulos()
                    FormInstaladorModulos.Preparar(Licenca, ModulosServidor)

                    Dim ResultadoInstalacao As DialogResult = FormInstaladorModulos.ShowDialog(Me)

                    If ResultadoInstalacao <> DialogResult.OK Then
                        AdicionarStatus("INSTALAÇÃO DE MÓDULOS NÃO CONCLUÍDA.")
                        Exit Function
                    End If
                End Using

                ' An OK result alone does not prove an executable exists, so the check is repeated
                ' before going on.
                If Not ExisteModuloLicenciadoInstalado(Licenca, ModulosServidor) Then
                    AdicionarStatus("NENHUM MÓDULO FOI INSTALADO.")
                    Exit Function
                End If
            Else
                AdicionarStatus("MÓDULO LICENCIADO INSTALADO LOCALIZADO.")
            End If

            ' CONFIGURAÇÃO DO SERVIDOR
            AdicionarStatus("VERIFICANDO CONFIGURAÇÃO DO BANCO...")
            AtualizarProgresso(80)

            ' With no configured server, the configuration dialog must end with OK and leave at
            ' least one server configured, or startup stops.
            If Not Cfg_Servidores.AlgumConfigurado() Then
                AdicionarStatus("CONFIGURAÇÃO DO BANCO NÃO LOCALIZADA.")
                AdicionarStatus("ABRINDO CONFIGURAÇÃO DO BANCO...")

                Using ConfigSrv As New Frm_ConfServer
                    If ConfigSrv.ShowDialog(Me) <> DialogResult.OK Then
                        AdicionarStatus("CONFIGURAÇÃO DO BANCO NÃO CONCLUÍDA.")
                        Exit Function
                    End If
                End Using

                If Not Cfg_Servidores.AlgumConfigurado() Then
                    AdicionarStatus("NENHUM SERVIDOR FOI CONFIGURADO.")
                    Exit Function
                End If
            End If

            AdicionarStatus("CONFIGURAÇÃO DO BANCO LOCALIZADA.")
            AtualizarProgresso(95)

            ' ARMAZENANDO LICENÇA E MÓDULOS NA SESSÃO
            Modulo_Sessao.VR_Licenca = Licenca
            Modulo_Sessao.VR_Modulos = ModulosServidor
            ' Progress reaches 100 only on this path, after every check has passed.
            AtualizarProgresso(100)
            AdicionarStatus("INICIALIZAÇÃO CONCLUÍDA.")
            AdicionarStatus("ABRINDO LOGIN...")
            Await Task.Delay(500)

            ' ABRINDO A TELA DE LOGIN
            AbrirLogin()
        Catch ex As Exception
            ' Any exception from the steps above ends up here: progress resets, the message is
            ' logged and shown, and the splash stays open.
            AtualizarProgresso(0)
            AdicionarStatus("ERRO NA INICIALIZAÇÃO DO SISTEMA.")
            AdicionarStatus(ex.Message)
            MessageBox.Show(ex.Message,
                            "ObmeFen",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
        End Try
    End Function


    ' GARANTE QUE A LICENÇA EXISTA E FOI VALIDADA
    Private Async Function GarantirLicenca() As Task(Of Cls_Licenca)
        ' Steps run in order: make sure the file exists, try to refresh it from the server, verify
        ' its signature, load it, then check its date; each failure returns Nothing.
        Dim PathLicenca As String = Path.Combine(ObterPastaLicenca(), "licenca.lic")

        ' SE NÃO EXISTIR ARQUIVO DE LICENÇA LOCAL ABRE O FORMULÁRIO DE INSERÇÃO DE LICENÇA
        If Not File.Exists(PathLicenca) Then
            AdicionarStatus("LICENÇA NÃO LOCALIZADA. INFORME A CHAVE DA LICENÇA...")

            Using FormLicenca As New Frm_Licenca
                ' Cancelling license entry calls End, which ends the application instead of
                ' returning Nothing.
                Dim ResultadoLicenca As DialogResult = FormLicenca.ShowDialog(Me)

                If ResultadoLicenca <> DialogResult.OK Then
                    End
                End If
            End Using

            AdicionarStatus("LICENÇA ATIVADA.")
        End If

        ' ATUALIZA A LICENÇA SE POSSÍVEL
        Await AtualizarLicenca(PathLicenca)

        ' VALIDA ASSINATURA DA LICENÇA
        AdicionarStatus("VERIFICANDO AUTENTICIDADE DA LICENÇA...")
        ValidadorLicenca = New Cls_ValidadorLicenca()

        ' The signature is verified after the refresh, so it also covers a file that
        ' AtualizarLicenca may just have replaced.
        If Not Cls_ValidadorLicenca.ValidarArquivo(PathLicenca, Cls_ValidadorLicenca.ObterCaminhoChavePublica()) Then
            AdicionarStatus("ERRO: ASSINATURA DA LICENÇA INVÁLIDA...")
            MessageBox.Show("A LICENÇA INSTALADA NÃO É AUTÊNTICA OU FOI ALTERADA...",
                            "ObmeFen",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
            Return Nothing
        End If

        AdicionarStatus("AUTENTICIDADE DA LICENÇA CONFIRMADA.")

        ' CARREGA A LICENÇA
        Dim LicencaAtual As Cls_Licenca = Cls_Licenca.CarregarArquivo(PathLicenca)

        If LicencaAtual Is Nothing Then
            AdicionarStatus("ERRO: NÃO FOI POSSÍVEL CARREGAR A LICENÇA...")
            Return Nothing
        End If

        ' VALIDA A DATA DA LICENÇA
        If LicencaAtual.VR_DT_Val.Date < Date.Today Then
            AdicionarStatus("ERRO: LICENÇA VENCIDA EM " & LicencaAtual.VR_DT_Val.ToString("dd/MM/yyyy") & "...")
            MessageBox.Show("A LICENÇA DO OBMEFEN ESTÁ VENCIDA..." & vbCrLf & vbCrLf & "VALIDADE: " & LicencaAtual.VR_DT_Val.ToString("dd/MM/yyyy"),
                            "ObmeFen",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
            Return Nothing
        End If

        AdicionarStatus("LICENÇA CARREGADA.")
        AdicionarStatus("CLIENTE: " & LicencaAtual.VR_DS_Cliente)
        AdicionarStatus("VALIDADE: " & LicencaAtual.VR_DT_Val.ToString("dd/MM/yyyy"))
        AdicionarStatus("MÓDULOS: " & String.Join(", ", LicencaAtual.VR_DS_Modulos))

        Return LicencaAtual
    End Function


    ' ATUALIZANDO A LICENÇA
    Private Async Function AtualizarLicenca(ByVal CaminhoLicenca As String) As Task
        ' Starting empty lets the Finally block tell whether a temporary path was ever built.
        Dim PathTempLicenca As String = ""

        Try
            Dim Licenca As Cls_Licenca = Cls_Licenca.CarregarArquivo(CaminhoLicenca)

            ' Without a readable license or a license code there is nothing to ask the server for,
            ' so the local file stays as it is.
            If Licenca Is Nothing OrElse String.IsNullOrWhiteSpace(Licenca.VR_NR_Licenca) Then Exit Function

            AdicionarStatus("PROCURANDO ATUALIZAÇÃO DA LICENÇA...")

            If Not Directory.Exists(ObterPastaTemporaria()) Then
                Directory.CreateDirectory(ObterPastaTemporaria())
            End If

            ' The downloaded copy is named after the license code, for example ABC123.lic in the
            ' temporary folder.
            PathTempLicenca = Path.Combine(ObterPastaTemporaria(), Licenca.VR_NR_Licenca & ".lic")

            Dim Baixou As Boolean = Await Cls_Licenca.BaixarFTP(Licenca.VR_NR_Licenca, PathTempLicenca)

            If Not Baixou Then
                AdicionarStatus("LICENÇA NÃO ENCONTRADA NO SERVIDOR. MANTIDA A LOCAL.")
                Exit Function
            End If

            ' Each rejection below keeps the local license untouched: a failed download, a bad
            ' signature, or a different client id.
            If Not Cls_ValidadorLicenca.ValidarArquivo(PathTempLicenca, Cls_ValidadorLicenca.ObterCaminhoChavePublica()) Then
                AdicionarStatus("LICENÇA DO SERVIDOR COM ASSINATURA INVÁLIDA. MANTIDA A LOCAL.")
                Exit Function
            End If

            Dim LicencaServidor As Cls_Licenca = Cls_Licenca.CarregarArquivo(PathTempLicenca)

            If LicencaServidor Is Nothing OrElse LicencaServidor.VR_ID_Cliente <> Licenca.VR_ID_Cliente Then
                AdicionarStatus("LICENÇA DO SERVIDOR É DE OUTRO CLIENTE. MANTIDA A LOCAL.")
                Exit Function
            End If

            ' Compares the full text of both files; identical content means there is nothing to
            ' copy.
            If File.ReadAllText(PathTempLicenca) = File.ReadAllText(CaminhoLicenca) Then
                AdicionarStatus("LICENÇA EM DIA COM O SERVIDOR.")
                Exit Function
            End If

            ' Overwrites the local license only after the server copy has passed the signature
            ' check, belongs to the same client and differs from it.
            File.Copy(PathTempLicenca, CaminhoLicenca, True)
            AdicionarStatus("LICENÇA ATUALIZADA. VALIDADE: " & LicencaServidor.VR_DT_Val.ToString("dd/MM/yyyy") & ".")
        Catch
            AdicionarStatus("SEM ACESSO AO SERVIDOR DE LICENÇAS. MANTIDA A LOCAL.")
        Finally
            ' The temporary copy is deleted in every outcome; errors while deleting are swallowed
            ' so they cannot replace the result of the refresh.
            Try
                If PathTempLicenca <> "" AndAlso File.Exists(PathTempLicenca) Then
                    File.Delete(PathTempLicenca)
                End If
            Catch
            End Try
        End Try
    End Function


    ' BAIXA O MANIFESTO DO SERVIDOR DE ATUALIZAÇÕES
    Private Async Function CarregarManifestoServidor() As Task(Of String)
        ' Using disposes the FTP client when the function returns, on success or error alike.
        Using Cliente As New FluentFTP.AsyncFtpClient(
        Host,
        UsuarioFTP,
        Senha,
        Porta,
        Nothing,
        Nothing)

            ' Explicit mode connects in plain text and upgrades to TLS with AUTH TLS before
            ' logging in.
            Cliente.Config.EncryptionMode = FluentFTP.FtpEncryptionMode.Explicit

            Try
                AdicionarStatus("CONECTANDO AO SERVIDOR A3...")
                Await Cliente.Connect()
                AdicionarStatus("CONEXÃO COM O SERVIDOR A3 REALIZADA.")

                ' Checking existence first gives a specific log message when the manifest is
                ' missing, instead of a generic download error.
                Dim Existe As Boolean =
                    Await Cliente.FileExists(ArquivoManifesto)

                If Not Existe Then
                    AdicionarStatus("ERRO: MANIFESTO DE MÓDULOS NÃO LOCALIZADO.")
                    Return Nothing
                End If

                AdicionarStatus("CARREGANDO MANIFESTO DE MÓDULOS...")

                Dim BytesArquivo As Byte() =
                    Await Cliente.DownloadBytes(
                        ArquivoManifesto,
                        Threading.CancellationToken.None)

                ' The bytes are decoded as UTF-8 before ProcessarManifesto splits them into lines.
                Dim ConteudoManifesto As String =
                    System.Text.Encoding.UTF8.GetString(BytesArquivo)

                AdicionarStatus("MANIFESTO DE MÓDULOS CARREGADO.")

                Return ConteudoManifesto
            Catch ex As Exception
                ' Any connection, listing or download error returns Nothing, and IniciarSistema
                ' then shows the check-your-connection message.
                AdicionarStatus("ERRO AO ACESSAR O SERVIDOR A3: " & ex.Message)
                Return Nothing
            End Try
        End Using
    End Function

End Class
