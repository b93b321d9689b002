Imports System.IO
Imports System.Diagnostics

Public Module Modulo_Caminhos

    'MODULO COM AS PASTAS OFICIAIS DO ECOSSISTEMA A3.
    'UMA UNICA FUNÇAO "OBTER PASTA_XXXX" REPLICADA POR TODO O CÓDIGO.

    Public Function ObterPastaA3() As String

        Return "C:\EvviTro"

    End Function

    Public Function ObterPastaLicenca() As String

        Return Path.Combine(ObterPastaA3(),  "Licença")

    End Function

    Public Function ObterPastaModulos() As String

        Return Path.Combine(ObterPastaA3(), "ObmeFen", "Modulos") 'C:\EvviTro\ObmeFen\Modulos

    End Function

    Public Function ObterPastaModulo(Modulo As Cls_Modulos) As String

        Return Path.Combine(ObterPastaModulos(), Modulo.Codigo) 'C:\EvviTro\ObmeFen\Modulos\GEMP

    End Function

    Public Function ObterCaminhoExeModulo(Modulo As Cls_Modulos) As String

        Return Path.Combine(ObterPastaModulo(Modulo), Modulo.Exe) 'C:\EvviTro\ObmeFen\Modulos\GEMP\A3Gerencial.exe ou A3PDV.exe

    End Function

    Public Function ObterPastaTemporaria() As String

        Return Path.Combine(ObterPastaA3(), "ObmeFen", "Temp")
    End Function

    ''' <summary>
    ''' RETORNA A VERSÃO REAL LIDA DENTRO DO EXE (OU NOTHING SE NÃO EXISTIR/NÃO CONSEGUIR LER).
    ''' </summary>
    Public Function ObterVersaoExe(CaminhoExe As String) As Version

        If Not File.Exists(CaminhoExe) Then Return Nothing

        Try

            Dim VR_Info = FileVersionInfo.GetVersionInfo(CaminhoExe)

            If String.IsNullOrWhiteSpace(VR_Info.FileVersion) Then Return Nothing

            Return New Version(VR_Info.FileVersion)

        Catch

            Return Nothing

        End Try

    End Function


End Module
