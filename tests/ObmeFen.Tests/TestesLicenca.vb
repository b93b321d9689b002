''' <summary>
''' Checks licence handling: a validator that refuses malformed licence or key files, a loader that
''' turns key=value lines into typed fields, a download that reports failure without leaving a file,
''' and the licence screen both alone and as the first thing the whole program shows. Every file is
''' written by Escrever into the Pasta folder inherited from Apoio, and asynchronous results are
''' polled with Esperar. The last test launches ObmeFen.exe under mono with Pasta as its working
''' directory and drives its window with xdotool, so it needs a running X display.
''' </summary>
Public Class TestesLicenca
    Inherits Apoio

    Private Function Escrever(Nome As String, ParamArray Linhas() As String) As String
        Dim Caminho = Path.Combine(Pasta, Nome)
        ' Each argument becomes one line, and the UTF-8 encoding matters for accented values such
        ' as client names.
        File.WriteAllLines(Caminho, Linhas, Text.Encoding.UTF8)
        Return Caminho
    End Function

    <Theory>
    <InlineData("sem-chave", "CHAVE PÚBLICA NÃO LOCALIZADA.")>
    <InlineData("sem-assinatura", "A LICENÇA NÃO POSSUI ASSINATURA DIGITAL.")>
    <InlineData("assinatura-nao-base64", "A ASSINATURA DA LICENÇA POSSUI FORMATO INVÁLIDO.")>
    Public Sub ValidarArquivo_RecusaSemPrecisarDeChave(Caso As String, Mensagem As String)
        ' The licence body is the same in every case, and only the ASSINATURA line varies. It is
        ' empty for sem-assinatura, so the expected message shows which refusal is raised.
        Dim Licenca = Escrever("licenca.lic", "ID_Cliente=7", If(Caso = "sem-assinatura", "", If(Caso = "assinatura-nao-base64", "ASSINATURA=@@nao base64@@", "ASSINATURA=AAAA")))
        ' This PEM has only its header and footer. The two signature cases are refused with their
        ' own messages, not a key error, so they fail before the key body is needed.
        Dim Chave = If(Caso = "sem-chave", Path.Combine(Pasta, "nao-existe.pem"), Escrever("chave.pem", "-----BEGIN PUBLIC KEY-----", "-----END PUBLIC KEY-----"))

        Dim Erro = Assert.ThrowsAny(Of Exception)(Function() Cls_ValidadorLicenca.ValidarArquivo(Licenca, Chave))
        Assert.Equal(Mensagem, Erro.Message)
    End Sub

    <Fact>
    Public Sub ValidarArquivo_ChaveQueNaoEPemRecusa()
        ' 256 zero bytes give a well-formed base64 signature, so the signature format passes and
        ' the non-PEM key text is what is left to be refused.
        Dim Licenca = Escrever("licenca.lic", "ID_Cliente=7", "ASSINATURA=" & Convert.ToBase64String(New Byte(255) {}))
        Dim Chave = Escrever("chave.pem", "isto não é uma chave")

        Assert.ThrowsAny(Of Exception)(Function() Cls_ValidadorLicenca.ValidarArquivo(Licenca, Chave))
    End Sub

    <Fact>
    Public Sub CarregarArquivo_LeOsCamposEIgnoraAAssinatura()
        Dim Caminho = Escrever("licenca.lic", "ID_Cliente=42", "DS_Cliente=Construtora Exemplo", "NR_Licenca=ABC-123",
                               "DT_Val=31/12/2030", "QT_Maquinas=3", "DS_Modulos=GEMP, GF,GS", "ASSINATURA=AAAA")

        Dim Licenca = Cls_Licenca.CarregarArquivo(Caminho)

        Assert.Equal(42, Licenca.VR_ID_Cliente)
        Assert.Equal("Construtora Exemplo", Licenca.VR_DS_Cliente)
        Assert.Equal("ABC-123", Licenca.VR_NR_Licenca)
        ' DT_Val is read as day/month/year: "31/12/2030" gives 31 December 2030.
        Assert.Equal(New Date(2030, 12, 31), Licenca.VR_DT_Val)
        Assert.Equal(3, Licenca.VR_QT_Maquinas)
        ' DS_Modulos is split on commas and each code is trimmed, so "GEMP, GF,GS" gives three
        ' codes with no spaces.
        Assert.Equal({"GEMP", "GF", "GS"}, Licenca.VR_DS_Modulos)
    End Sub

    <Fact>
    Public Sub CarregarArquivo_AusenteOuIlegivelDaNothing()
        Assert.Null(Cls_Licenca.CarregarArquivo(Path.Combine(Pasta, "nao-existe.lic")))
        ' A date written year-month-day makes the whole load return Nothing instead of a partly
        ' filled licence.
        Assert.Null(Cls_Licenca.CarregarArquivo(Escrever("ruim.lic", "ID_Cliente=7", "DT_Val=2030-12-31")))
    End Sub

    <Fact>
    Public Sub BaixarFTP_OServidorDeLicencasRecusaQualquerNumero()
        Dim Baixando = Cls_Licenca.BaixarFTP("12345", Path.Combine(Pasta, "licenca.lic"))
        ' The download runs as a task, so it is polled until complete. Its result is False, and
        ' nothing is left at the target path.
        Assert.True(Esperar(Function() Baixando.IsCompleted))
        Assert.False(Baixando.Result)
        Assert.False(File.Exists(Path.Combine(Pasta, "licenca.lic")))
    End Sub

    <Fact>
    Public Sub FrmLicenca_PedeONumeroFicaSemLicencaECancela()
        Using Tela As New Frm_Licenca
            Tela.Show()
            Tela.BTN_Confirmar.PerformClick()
            Assert.Equal("INFORME O NÚMERO DA LICENÇA.", Tela.TSS_Status.Text)

            Tela.TXT_NR_Licenca.Text = "ABC-999"
            Tela.BTN_Confirmar.PerformClick()
            ' The lookup finishes asynchronously, so the status is polled. After an unknown number
            ' the form stays open with DialogResult None.
            Assert.True(Esperar(Function() Tela.TSS_Status.Text = "LICENÇA NÃO ENCONTRADA."), Tela.TSS_Status.Text)
            Assert.Equal(DialogResult.None, Tela.DialogResult)

            Tela.BTN_Cancelar.PerformClick()
            Assert.Equal(DialogResult.Cancel, Tela.DialogResult)
        End Using
    End Sub

    ''' <summary>The program's start: the splash finds no licence, opens Frm_Licenca, and Cancel ends it.</summary>
    <Fact>
    Public Sub Inicio_SemLicencaAbreFrmLicencaECancelarEncerra()
        Dim Programa = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppContext.BaseDirectory, "ObmeFen.exe") & """") With {
                                     .WorkingDirectory = Pasta, .UseShellExecute = False})
        Try
            Dim Janela As String = ""
            ' Polls for up to 60 seconds until xdotool finds a window whose title matches the
            ' licence screen, and keeps its window id for the click.
            Assert.True(Esperar(Function()
                                    Janela = Rodar("xdotool", "search --name ""^Licen.+a do ObmeFen$""")
                                    Return Janela <> ""
                                End Function, 60))
            ' The lambda never returns True, so this is a fixed two-second pause before clicking.
            Esperar(Function() False, 2)
            ' Clicks at a fixed offset inside the found window. The test then requires the program
            ' to exit within 20 seconds.
            Rodar("xdotool", "mousemove --window " & Janela & " 383 71 click 1")
            Assert.True(Programa.WaitForExit(20000))
        Finally
            ' Kills the launched program if it is still running, so a failed assertion does not
            ' leave a process behind.
            If Not Programa.HasExited Then Programa.Kill()
        End Try
    End Sub

End Class
