''' <summary>
''' Representa um servidor SQL cadastrado pelo usuário.
''' </summary>
Public Class DadosServidor

    ' Número do servidor
    Public Property Indice As Integer = 1

    ' Empresa associada
    Public Property ID_Empresa As String = ""
    Public Property DS_Empresa As String = ""

    ' Servidor SQL
    Public Property ID_Server As String = ""      ' Ex: "SERVIDOR\SQLEXPRESS"
    Public Property NM_Server As String = ""      ' Descrição exibida nos menus
    Public Property NM_BDServer As String = ""    ' Nome do banco de dados

    ' Credenciais
    Public Property DS_Login As String = ""
    Public Property DS_Senha As String = ""

    ' Indica se este "slot" tem dados configurados
    Public ReadOnly Property EstaConfigurado As Boolean
        Get
            ' A slot counts as configured only by its description; an address, database or
            ' login without NM_Server still reads as empty.
            Return NM_Server.Trim.Length > 0
        End Get
    End Property

    ' Monta a string de conexão SQL
    Public Function StringDeConexao() As String
        Return "server=" & ID_Server & ";database=" & NM_BDServer _
             & ";Persist Security Info=True;User ID=" & DS_Login _
             & ";Password=" & DS_Senha
    End Function

    ''' <summary>
    ''' Returns the description, so lists and combo boxes showing these objects display
    ''' NM_Server.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return NM_Server
    End Function

End Class
