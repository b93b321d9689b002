' Turns strings into Base64 ciphertext and back with Rijndael, taking its key and IV from a fixed
' password and salt through Rfc2898DeriveBytes. Criptografar encodes the text as UTF-16, pulls it
' through an encrypting CryptoStream into memory and Base64-encodes the bytes, and Descriptografar
' undoes each step in reverse. Both use MoveBytes to drain a read-mode CryptoStream.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Public Class Cls_Criptografar

    Private VR_SAL() As Byte = {&H11, &H22, &H33, &H44, &H55, &H66, &H77, &H88}
    Private VR_Senha As String = "SENHA_CRIPTOGRAFIA_AQUI"
    Public Function Criptografar(VR_Texto As String) As String

        Dim VR_TextoCriptografado() As Byte

        Dim VR_Objeto_Rfc2898_1 As New Rfc2898DeriveBytes(VR_Senha, VR_SAL)
        Dim VR_Objeto_Algoritmo As New RijndaelManaged
        ' The key and the IV are two consecutive 16-byte reads from one derivation object, so
        ' their order matters, and Descriptografar repeats it to get the same pair.
        VR_Objeto_Algoritmo.Key = VR_Objeto_Rfc2898_1.GetBytes(16)
        VR_Objeto_Algoritmo.IV = VR_Objeto_Rfc2898_1.GetBytes(16)

        ' Each character becomes 2 bytes, so with the default PKCS7 padding "abc" gives 6 bytes,
        ' fills one 16-byte block and comes out as 24 Base64 characters.
        Dim VR_Textodescriptografadobytes() As Byte = New UnicodeEncoding().GetBytes(VR_Texto)

        Using VR_Objeto_StreamDescriptografado As New MemoryStream(VR_Textodescriptografadobytes)

            Using VR_Objeto_StreamCriptografado As New MemoryStream

                Using VR_Objeto_CryptoStream As New CryptoStream(VR_Objeto_StreamDescriptografado,
                VR_Objeto_Algoritmo.CreateEncryptor, CryptoStreamMode.Read)

                    MoveBytes(VR_Objeto_CryptoStream, VR_Objeto_StreamCriptografado)
                    VR_TextoCriptografado = VR_Objeto_StreamCriptografado.ToArray

                End Using

            End Using

        End Using

        Return Convert.ToBase64String(VR_TextoCriptografado)

    End Function

    Private Sub MoveBytes(ByVal Fonte As Stream, ByVal Destino As Stream)

        Dim VR_Buffer(2048) As Byte
        Dim VR_TamLido As Int32
        ' Each pass reads at most 2048 bytes, and the loop ends when Read returns 0 at the end of
        ' the stream.
        VR_TamLido = Fonte.Read(VR_Buffer, 0, VR_Buffer.Length - 1)
        Do Until VR_TamLido = 0
            Destino.Write(VR_Buffer, 0, VR_TamLido)
            VR_TamLido = Fonte.Read(VR_Buffer, 0, VR_Buffer.Length - 1)
        Loop

    End Sub

    Public Function Descriptografar(VR_TextoCriptografado As String) As String
        ' Nothing or an empty string returns "" without touching the cipher, and input that is not
        ' valid Base64 makes FromBase64String throw.
        If VR_TextoCriptografado Is Nothing Or VR_TextoCriptografado = "" Then Return ""

        Dim VR_TextoOriginal As String = ""

        Dim VR_Objeto_Rfc2898_1 As New Rfc2898DeriveBytes(VR_Senha, VR_SAL)
        Dim VR_Objeto_Algoritmo As New RijndaelManaged

        VR_Objeto_Algoritmo.Key = VR_Objeto_Rfc2898_1.GetBytes(16)
        VR_Objeto_Algoritmo.IV = VR_Objeto_Rfc2898_1.GetBytes(16)

        Using StreamCriptografado As New MemoryStream(Convert.FromBase64String(VR_TextoCriptografado))

            Using StreamDescriptografado As New MemoryStream

                Using CryptoStream As New CryptoStream(StreamCriptografado, VR_Objeto_Algoritmo.CreateDecryptor,
                                                                          CryptoStreamMode.Read)

                    MoveBytes(CryptoStream, StreamDescriptografado)
                    Dim VR_Textodescriptografadobytes As Byte() = StreamDescriptografado.ToArray

                    VR_TextoOriginal = New UnicodeEncoding().GetString(VR_Textodescriptografadobytes)

                End Using

            End Using

        End Using

        Return VR_TextoOriginal

    End Function

End Class
