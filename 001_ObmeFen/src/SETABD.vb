''' <summary>
''' Carries three numbered sets of server, company, login and password fields, and builds a
''' connection string by concatenating server, database, user and password into key=value pairs with
''' Persist Security Info set true; Nothing arguments concatenate as empty text.
''' </summary>
Public Class SETABD

    Public VR_ID_Server1 As String
    Public VR_ID_Empresa1 As String
    Public VR_NM_Server1 As String
    Public VR_DS_Login1 As String
    Public VR_DS_Senha1 As String
    Public VR_ID_Server2 As String
    Public VR_ID_Empresa2 As String
    Public VR_NM_Server2 As String
    Public VR_DS_Login2 As String
    Public VR_DS_Senha2 As String
    Public VR_ID_Server3 As String
    Public VR_ID_Empresa3 As String
    Public VR_NM_Server3 As String
    Public VR_DS_Login3 As String
    Public VR_DS_Senha3 As String

    Public Function RetornaStr_Conexao(ByVal VR_NM_Server As String, ByVal VR_DS_Login As String, ByVal VR_DS_Senha As String, ByVal VR_NM_BD As String) As String

        Return "server=" + VR_NM_Server + ";database=" + VR_NM_BD + ";Persist Security Info=True;User ID=" + VR_DS_Login + ";Password=" + VR_DS_Senha

    End Function

End Class
