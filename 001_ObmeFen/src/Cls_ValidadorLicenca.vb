Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports Org.BouncyCastle.Crypto.Parameters
Imports Org.BouncyCastle.OpenSsl
Imports Org.BouncyCastle.Security

''' <summary>
''' Checks a license text file against an RSA public key stored as a PEM file.
''' </summary>
Public Class Cls_ValidadorLicenca
    ''' <summary>
    ''' Returns True only when the signature matches the license lines under SHA-256 with PKCS#1
    ''' v1.5 padding, and False on a mismatch; missing paths, missing files, empty data and
    ''' unreadable signatures throw instead.
    ''' </summary>
    Public Shared Function ValidarArquivo(
        CaminhoLicenca As String,
        CaminhoChavePublica As String
    ) As Boolean

        If String.IsNullOrWhiteSpace(CaminhoLicenca) Then
            Throw New Exception("CAMINHO DA LICENÇA NÃO INFORMADO.")
        End If

        If String.IsNullOrWhiteSpace(CaminhoChavePublica) Then
            Throw New Exception("CAMINHO DA CHAVE PÚBLICA NÃO INFORMADO.")
        End If

        If Not File.Exists(CaminhoLicenca) Then
            Throw New Exception("ARQUIVO DE LICENÇA NÃO LOCALIZADO.")
        End If

        If Not File.Exists(CaminhoChavePublica) Then
            Throw New Exception("CHAVE PÚBLICA NÃO LOCALIZADA.")
        End If

        Dim Linhas = File.ReadAllLines(CaminhoLicenca, Encoding.UTF8)

        Dim LicencaDados As New List(Of String)
        Dim AssinaturaBase64 As String = ""

        ' A later ASSINATURA= line overwrites an earlier one, so the last one wins; every other
        ' line, blank ones included, is kept in file order as signed data.
        For Each Linha In Linhas
            If Linha.StartsWith("ASSINATURA=", StringComparison.OrdinalIgnoreCase) Then
                AssinaturaBase64 = Linha.Substring("ASSINATURA=".Length).Trim()
            Else
                LicencaDados.Add(Linha)
            End If
        Next

        If LicencaDados.Count = 0 Then
            Throw New Exception("A LICENÇA NÃO POSSUI DADOS.")
        End If

        If String.IsNullOrWhiteSpace(AssinaturaBase64) Then
            Throw New Exception("A LICENÇA NÃO POSSUI ASSINATURA DIGITAL.")
        End If

        ' ReadAllLines drops CR characters, so CRLF and LF files give the same text: lines "A=1"
        ' and "B=2" become "A=1\nB=2" with no trailing newline, and the signer must sign exactly
        ' that form.
        Dim LicencaTexto = String.Join(vbLf, LicencaDados)
        Dim ChavePublicaPem = File.ReadAllText(CaminhoChavePublica, Encoding.UTF8)

        Dim AssinaturaBytes As Byte()

        Try
            AssinaturaBytes = Convert.FromBase64String(AssinaturaBase64)
        Catch
            Throw New Exception("A ASSINATURA DA LICENÇA POSSUI FORMATO INVÁLIDO.")
        End Try

        Try
            Using RsaLicenca As RSA = RSA.Create()

                ' The PEM must decode to an RSA public key object for this cast to succeed.
                Dim ChavePublica = CType(New PemReader(New StringReader(ChavePublicaPem)).ReadObject(), RsaKeyParameters)
                RsaLicenca.ImportParameters(DotNetUtilities.ToRSAParameters(ChavePublica))

                Dim DadosBytes = Encoding.UTF8.GetBytes(LicencaTexto)

                Return RsaLicenca.VerifyData(
                    DadosBytes,
                    AssinaturaBytes,
                    HashAlgorithmName.SHA256,
                    RSASignaturePadding.Pkcs1
                )
            End Using

        Catch Ex As CryptographicException
            ' Only cryptographic failures are rewrapped here, keeping the original message and the
            ' inner exception.
            Throw New Exception(
                "NÃO FOI POSSÍVEL VALIDAR A ASSINATURA DIGITAL DA LICENÇA." & vbCrLf & vbCrLf &
                Ex.Message,
                Ex
            )
        End Try
    End Function

    Public Shared Function ObterCaminhoChavePublica() As String
        ' The key is found in the Seguranca folder under the application's base directory, not
        ' under the working directory.
        Return Path.Combine(AppContext.BaseDirectory, "Seguranca", "ChavePublica.pem")
    End Function
End Class
