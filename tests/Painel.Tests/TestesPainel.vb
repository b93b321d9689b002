<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class TestesPainel
    Implements IDisposable

    Private ReadOnly Pasta As String = Path.Combine(Path.GetTempPath(), "painel-teste-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly PastaAnterior As String = Environment.CurrentDirectory

    Public Sub New()
        Directory.CreateDirectory(Pasta)
        Environment.CurrentDirectory = Pasta
        VR_Cfg = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        VR_Cfg = Nothing
        Environment.CurrentDirectory = PastaAnterior
        Try : Directory.Delete(Pasta, True) : Catch : End Try
    End Sub

    Private Shared Function Config(Optional Sem As String = "") As Dictionary(Of String, String)
        Dim VR_Cfg As New Dictionary(Of String, String) From {
            {"Servidor", "127.0.0.1"}, {"Banco", "a3"}, {"Login", "a3app"}, {"Senha", "s=e;n\ha"}, {"ID_Painel", "2"},
            {"Monitor", "1"}, {"Usuario", "TV"}, {"SenhaPainel", Hash("painel123")}}
        VR_Cfg.Remove(Sem)
        Return VR_Cfg
    End Function

    <Fact>
    Public Sub Config_GravadaProtegidaELidaDeVolta()
        GravarConfig(Config())

        Dim VR_Arquivo = File.ReadAllBytes(Path.Combine("C:\EvviTro\Painel", "Painel.cfg"))
        Assert.DoesNotContain("127.0.0.1", Text.Encoding.UTF8.GetString(VR_Arquivo))
        Assert.Equal(Config(), LerConfig())
    End Sub

    <Fact>
    Public Sub Config_SemUmCampoOuSemArquivoDaNothing()
        Assert.Null(LerConfig())
        GravarConfig(Config(Sem:="Monitor"))
        Assert.Null(LerConfig())
    End Sub

    <Fact>
    Public Sub ConfereUsuario_UsuarioSemCaixaESenhaExata()
        Assert.False(ConfereUsuario("TV", "painel123"))
        VR_Cfg = Config()
        Assert.True(ConfereUsuario(" tv ", "painel123"))
        Assert.False(ConfereUsuario("TV", "PAINEL123"))
        Assert.False(ConfereUsuario("OUTRO", "painel123"))
    End Sub

    <Fact>
    Public Sub Senha_AceitaERecusa()
        VR_Cfg = Config()
        Using VR_Frm As New Frm_Senha
            VR_Frm.Show()
            VR_Frm.TXT_Usuario.Text = "TV"
            VR_Frm.TXT_Senha.Text = "errada"
            VR_Frm.BTN_OK.PerformClick()
            Assert.Equal("ERRO: USUÁRIO OU SENHA INVÁLIDOS...", VR_Frm.TXT_Status.Text)
            Assert.Equal("", VR_Frm.TXT_Senha.Text)

            VR_Frm.TXT_Senha.Text = "painel123"
            VR_Frm.BTN_OK.PerformClick()
            Assert.Equal(DialogResult.OK, VR_Frm.DialogResult)
        End Using
    End Sub

End Class
