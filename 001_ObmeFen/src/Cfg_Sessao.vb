''' <summary>
''' Informações da última sessão (usuário logado, banco e servidor).
''' </summary>
Public Module Cfg_Sessao

    ''' <summary>
    ''' Module-level state shared by the whole process; Carregar overwrites all three values and
    ''' every Gravar writes all three.
    ''' </summary>
    Public Property Usuario As String = ""   ' Login do usuário
    Public Property Banco As String = ""     ' Nome do banco de dados
    Public Property Servidor As String = ""  ' Servidor escolhido

    ''' <summary>
    ''' Carrega os dados gravados do último login (seção Login).
    ''' </summary>
    Public Sub Carregar()
        Usuario = Cfg_Registro.Ler("Login", "Usuario")
        Banco = Cfg_Registro.Ler("Login", "Banco")
        Servidor = Cfg_Registro.Ler("Login", "Servidor")
    End Sub

    ''' <summary>
    ''' Grava os dados do login na seção Login.
    ''' </summary>
    Public Sub Gravar()
        Cfg_Registro.Gravar("Login", "Usuario", Usuario)
        Cfg_Registro.Gravar("Login", "Banco", Banco)
        Cfg_Registro.Gravar("Login", "Servidor", Servidor)
    End Sub

    ''' <summary>
    ''' Atalho: grava usuário, banco e servidor de uma só vez.
    ''' </summary>
    Public Sub Gravar(ByVal usuarioLogado As String, ByVal conexao As String,
                     ByVal tipoDeAcesso As String)
        ' Nothing becomes "", so storage receives empty text. Note that conexao is stored as
        ' Banco and tipoDeAcesso as Servidor.
        Usuario = If(usuarioLogado, "")
        Banco = If(conexao, "")
        Servidor = If(tipoDeAcesso, "")
        Gravar()
    End Sub

    ''' <summary>
    ''' Limpa os dados do último login.
    ''' </summary>
    Public Sub Limpar()
        ' Writes empty values rather than removing the Login section.
        Usuario = ""
        Banco = ""
        Servidor = ""
        Gravar()
    End Sub

End Module
