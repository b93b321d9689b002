Module Modulo_FTP

    ' Informações de Acesso
    Public Const Host As String = "ftp.painel.example"
    Public Const UsuarioFTP As String = "USUARIO_FTP"
    Public Const Senha As String = "SENHA_FTP"
    Public Const Porta As Int32 = 21
    Public Const SSL As Boolean = True

    ' Caminhos no Servidor
    Public Const PastaLicencas As String = "/obmefen/licenca"
    Public Const PastaModulosFTP As String = "/obmefen/modulos"

    ' Arquivo de controle de versões (linhas: CODIGO|...|VERSAO|...|ARQUIVO.zip)
    Public Const ArquivoManifesto As String = "/obmefen/manifesto.txt"

End Module
