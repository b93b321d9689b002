''' <summary>
''' Constants for the FTP host, credentials, port, encryption flag and remote paths;
''' AtualizarSistemaAsync reads the host, credentials, port and modules folder.
''' </summary>
Module Modulo_FTP

    Public Const Host As String = "ftp.servidor-atualizacao.example"

    Public Const UsuarioFTP As String = "<USUARIO_FTP>"
    Public Const Senha As String = "<SENHA_FTP>"
    Public Const Porta As Integer = 21
    Public Const SSL As Boolean = True

    Public Const PastaLicencas As String = "/obmefen/licenca"
    Public Const PastaModulosFTP As String = "/obmefen/modulos"
    Public Const ArquivoManifesto As String = "/obmefen/manifesto.txt"

End Module
