Imports System.IO
Imports System.Text
Imports FluentFTP

''' <summary>
''' Dados da licença do cliente, lidos do arquivo licenca.lic (linhas NOME=VALOR em UTF-8).
''' A linha ASSINATURA= é conferida por Cls_ValidadorLicenca e não é lida aqui.
''' </summary>
Public Class Cls_Licenca

    Public Property VR_ID_Cliente As Integer
    Public Property VR_DS_Cliente As String = ""
    Public Property VR_NR_Licenca As String = ""
    Public Property VR_DT_Val As Date
    Public Property VR_QT_Maquinas As Integer
    Public Property VR_DS_Modulos As New List(Of String)

    ''' <summary>
    ''' LÊ O ARQUIVO DE LICENÇA. RETORNA NOTHING SE O ARQUIVO NÃO EXISTIR OU NÃO PUDER SER LIDO.
    ''' </summary>
    Public Shared Function CarregarArquivo(Caminho As String) As Cls_Licenca

        Try

            If Not File.Exists(Caminho) Then Return Nothing

            Dim Licenca As New Cls_Licenca

            For Each Linha In File.ReadAllLines(Caminho, Encoding.UTF8)

                Dim Igual As Integer = Linha.IndexOf("="c)
                If Igual <= 0 Then Continue For

                Dim Valor As String = Linha.Substring(Igual + 1).Trim()

                Select Case Linha.Substring(0, Igual).Trim().ToUpperInvariant()
                    Case "ID_CLIENTE" : Licenca.VR_ID_Cliente = Integer.Parse(Valor)
                    Case "DS_CLIENTE" : Licenca.VR_DS_Cliente = Valor
                    Case "NR_LICENCA" : Licenca.VR_NR_Licenca = Valor
                    Case "DT_VAL" : Licenca.VR_DT_Val = Date.ParseExact(Valor, "dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
                    Case "QT_MAQUINAS" : Licenca.VR_QT_Maquinas = Integer.Parse(Valor)
                    Case "DS_MODULOS"
                        Licenca.VR_DS_Modulos = Valor.Split(","c).Select(Function(Codigo) Codigo.Trim()).Where(Function(Codigo) Codigo <> "").ToList()
                End Select

            Next

            Return Licenca

        Catch

            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' BAIXA A LICENÇA DO SERVIDOR DE ATUALIZAÇÕES. FALSE SE O SERVIDOR NÃO TEM ESTA LICENÇA.
    ''' ERROS DE CONEXÃO VÃO PARA QUEM CHAMOU.
    ''' </summary>
    Public Shared Async Function BaixarFTP(Numero As String, CaminhoLocal As String) As Task(Of Boolean)

        Dim CaminhoRemoto As String = PastaLicencas & "/" & Numero & ".lic"

        Using Ftp As New AsyncFtpClient(Host, UsuarioFTP, Senha, Porta)

            Ftp.Config.EncryptionMode = If(SSL, FtpEncryptionMode.Explicit, FtpEncryptionMode.None)

            Await Ftp.Connect()

            If Not Await Ftp.FileExists(CaminhoRemoto) Then Return False

            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(CaminhoLocal)))

            Return Await Ftp.DownloadFile(CaminhoLocal, CaminhoRemoto, FtpLocalExists.Overwrite) = FtpStatus.Success

        End Using

    End Function

End Class
