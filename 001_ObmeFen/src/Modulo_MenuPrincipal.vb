Imports System.Text.RegularExpressions

Module Modulo_MenuPrincipal

#Region "VARIAVEIS GLOBAIS"

    ''' <summary>
    ''' Module fields are process-wide, so any code in the project reads and writes the same values.
    ''' </summary>
    Public VR_ID_Empresa As String
    Public VR_ID_Server As String
    Public VR_DS_Empresa As String
    Public VR_DS_PDV As String
    Public VR_NM_Server As String
    Public VR_DS_Login As String
    Public VR_DS_Senha As String
    Public VR_NM_BDSERVER As String
    Public VR_GB_DS_ConexaoBD As String
    Public VR_DS_BDLocal As String

    Public NM_BDServer As String

    Public VR_Hora_Atualizar As DateTime

    Public VR_GB_DT_Licenca As System.Nullable(Of Date)

    ''' <summary>
    ''' These are three numbered sets of server, company, login, password and database fields,
    ''' matching the numbered fields on SETABD.
    ''' </summary>
    Public VR_ID_Server1 As String
    Public VR_ID_Empresa1 As String
    Public VR_DS_Empresa1 As String
    Public VR_NM_Server1 As String
    Public VR_DS_Login1 As String
    Public VR_DS_Senha1 As String
    Public VR_NM_BD1 As String
    Public VR_ID_Server2 As String
    Public VR_ID_Empresa2 As String
    Public VR_DS_Empresa2 As String
    Public VR_NM_Server2 As String
    Public VR_DS_Login2 As String
    Public VR_DS_Senha2 As String
    Public VR_NM_BD2 As String
    Public VR_ID_Server3 As String
    Public VR_ID_Empresa3 As String
    Public VR_DS_Empresa3 As String
    Public VR_NM_Server3 As String
    Public VR_DS_Login3 As String
    Public VR_DS_Senha3 As String
    Public VR_NM_BD3 As String
    Public VR_GB_DS_TPTelaPesq As String
    Public VR_GB_DS_StsPesq As String

    Public VR_GB_LimpaTela As Boolean
    Public VR_GB_ID_UserSis As String
    Public VR_GB_NM_Usuario As String
    Public VR_GB_Desc As String
    Public VR_GB_TP_Item As String
    Public VR_GB_Grupo As Integer
    Public VR_IN_SimNacional As Boolean
    Public VR_GB_TP_Cadastro As String
    Public VR_GB_Quantidade As String

    Public VR_SERVER_SELECT As DadosServidor

    Public VR_GB_VincModGEmp As Boolean

    ''' <summary>
    ''' This keeps only the digits, so "123.456-78" becomes "12345678". Nothing gives an empty
    ''' string.
    ''' </summary>
    Public Function RemoverMascara(str As String) As String

        If str Is Nothing Then Return String.Empty

        Return Regex.Replace(str, "\D", "")

    End Function

    ''' <summary>
    ''' This copies characters until the first " (", so "Salvar (F2)" becomes "Salvar". With no " ("
    ''' the whole text comes back. At the last character Mid returns a single character, so the loop
    ''' never reads past the end. The argument must not be Nothing.
    ''' </summary>
    Public Function LIMPA_TEXTO_BOTAO(VR_DS_TEXTO As String) As String

        Dim VR_DS_TEXTOSAIDA As String = ""

        For j As Integer = 1 To VR_DS_TEXTO.Length
            If Mid(VR_DS_TEXTO, j, 2) = " (" Then
                Return VR_DS_TEXTOSAIDA
            Else
                VR_DS_TEXTOSAIDA = VR_DS_TEXTOSAIDA + Mid(VR_DS_TEXTO, j, 1)
            End If
        Next
        Return VR_DS_TEXTOSAIDA

    End Function

    ''' <summary>
    ''' The dot becomes a comma before conversion, so the string is read under a comma-decimal
    ''' culture. For example, "2.5" becomes "2,5", and CInt rounds half to even, giving 2. The
    ''' result is returned as Object.
    ''' </summary>
    Public Function ConverterParaInteger(ByVal numero As String)

        Dim novoNumero As String = Replace(numero, ".", ",")

        Return CInt(novoNumero)

    End Function

    ''' <summary>
    ''' This uses the same dot-to-comma step as ConverterParaInteger, so "10.75" becomes "10,75",
    ''' which a comma-decimal culture reads as 10.75.
    ''' </summary>
    Public Function ConverterParaDecimal(ByVal numero As String)

        Dim novoNumero As String = Replace(numero, ".", ",")

        Return CDec(novoNumero)

    End Function


#End Region


    ''' <summary>
    ''' Utilidades.RemoverMascara does the same digit stripping as the module-level RemoverMascara,
    ''' called through the class name.
    ''' </summary>
    Public Class Utilidades

        Public Shared Function RemoverMascara(str As String) As String

            If str Is Nothing Then Return String.Empty

            Return Regex.Replace(str, "\D", "")

        End Function

    End Class


End Module
