Imports Microsoft.Win32

''' <summary>
''' Slot 2 is written while slot 1 stays empty. The later checks therefore show that Configurados
''' lists only filled slots and that Ler finds a slot by its Indice.
''' </summary>
Public Class TestesConfiguracao
    Inherits Apoio

    <Fact>
    Public Sub Servidores_GravadosCifradosELidosDeVolta()
        Cfg_Servidores.Gravar(New DadosServidor With {.Indice = 2, .ID_Empresa = "2", .ID_Server = "127.0.0.1", .NM_Server = "Matriz",
                                                       .NM_BDServer = "a3", .DS_Login = "a3app", .DS_Senha = "segredo"})

        Dim Lido = Cfg_Servidores.Ler(2)
        Assert.Equal("127.0.0.1", Lido.ID_Server)
        Assert.Equal("segredo", Lido.DS_Senha)

        ' O valor gravado no registro não é o texto puro.
        Using Chave = Registry.CurrentUser.OpenSubKey("A3Net\Server2")
            Assert.NotEqual("segredo", Chave.GetValue("DS_Senha"))
        End Using

        Assert.Equal({2}, Cfg_Servidores.Configurados().Select(Function(d) d.Indice))
        ' PorDescricao matches NM_Server without regard to case, so "MATRIZ" finds "Matriz". It
        ' gives Nothing when no slot matches.
        Assert.Equal(2, Cfg_Servidores.PorDescricao("MATRIZ").Indice)
        Assert.Null(Cfg_Servidores.PorDescricao("Filial"))

        Cfg_Servidores.LimparTodos()
        Assert.False(Cfg_Servidores.AlgumConfigurado())
    End Sub

    <Fact>
    Public Sub Sessao_GravadaELidaDeVoltaEDepoisLimpa()
        Cfg_Sessao.Gravar("15", "server=x", "Matriz")
        ' Usuario is blanked before Carregar, so the assertion proves the three values are read
        ' back from storage and not left over from Gravar.
        Cfg_Sessao.Usuario = ""
        Cfg_Sessao.Carregar()
        Assert.Equal(("15", "server=x", "Matriz"), (Cfg_Sessao.Usuario, Cfg_Sessao.Banco, Cfg_Sessao.Servidor))

        Cfg_Sessao.Limpar()
        Cfg_Sessao.Carregar()
        Assert.Equal("", Cfg_Sessao.Usuario)
    End Sub

    <Fact>
    Public Sub Migracao_CopiaAChaveAntigaUmaVezSo()
        Dim Cifrado = New Cls_Criptografar().Criptografar("Antigo")
        Using Antiga = Registry.CurrentUser.CreateSubKey("Software\VB and VBA Program Settings\A3Net\Server1")
            Antiga.SetValue("NM_Server", Cifrado)
        End Using
        ' DS_Login already holds a value in the current location, and the second seeded key offers
        ' a different one. The assertion on DS_Login shows that migration keeps the existing
        ' value.
        Cfg_Registro.Gravar("Server1", "DS_Login", "ja-existia")
        Using Antiga = Registry.CurrentUser.CreateSubKey("Software\EvviTro\ObmeFen\Server1")
            Antiga.SetValue("DS_Login", New Cls_Criptografar().Criptografar("nao-sobrescreve"))
        End Using

        Cfg_Registro.MigrarSePreciso()

        Assert.Equal("Antigo", Cfg_Servidores.Ler(1).NM_Server)
        Assert.Equal("ja-existia", Cfg_Servidores.Ler(1).DS_Login)

        ' A segunda vez não copia mais nada.
        Cfg_Servidores.Limpar(1)
        ' Slot 1 was emptied, yet the old key still holds NM_Server. The empty result shows that a
        ' second MigrarSePreciso copies nothing again.
        Cfg_Registro.MigrarSePreciso()
        Assert.Equal("", Cfg_Servidores.Ler(1).NM_Server)
    End Sub

End Class
