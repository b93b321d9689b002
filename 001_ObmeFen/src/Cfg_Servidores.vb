''' <summary>
''' Gerencia até 3 servidores SQL configurados pelo usuário.
''' </summary>
Public Module Cfg_Servidores

    ' Quantidade máxima de servidores suportados
    Public Const QUANTIDADE As Integer = 3

    ''' <summary>
    ''' Lê um servidor pelo seu número (1..3).
    ''' Retorna um DadosServidor (possivelmente vazio se não estiver configurado).
    ''' </summary>
    Public Function Ler(ByVal indice As Integer) As DadosServidor
        ' Always returns a new object with Indice set. The index goes to SecServidor
        ' unchecked, so a value outside 1..QUANTIDADE is not rejected here.
        Dim d As New DadosServidor
        Dim secao = Cfg_Registro.SecServidor(indice)
        d.Indice = indice
        d.ID_Empresa = Cfg_Registro.Ler(secao, "ID_Empresa")
        d.DS_Empresa = Cfg_Registro.Ler(secao, "DS_Empresa")
        d.ID_Server = Cfg_Registro.Ler(secao, "ID_Server")
        d.NM_Server = Cfg_Registro.Ler(secao, "NM_Server")
        d.NM_BDServer = Cfg_Registro.Ler(secao, "NM_BDServer")
        d.DS_Login = Cfg_Registro.Ler(secao, "DS_Login")
        d.DS_Senha = Cfg_Registro.Ler(secao, "DS_Senha")
        Return d
    End Function

    ''' <summary>
    ''' Grava um servidor no slot indicado por d.Indice.
    ''' </summary>
    Public Sub Gravar(ByVal d As DadosServidor)
        ' The target slot comes from d.Indice, so saving an object read from slot 2 overwrites
        ' slot 2 and no other.
        Dim secao = Cfg_Registro.SecServidor(d.Indice)

        Cfg_Registro.Gravar(secao, "ID_Empresa", d.ID_Empresa)
        Cfg_Registro.Gravar(secao, "DS_Empresa", d.DS_Empresa)
        Cfg_Registro.Gravar(secao, "ID_Server", d.ID_Server)
        Cfg_Registro.Gravar(secao, "NM_Server", d.NM_Server)
        Cfg_Registro.Gravar(secao, "NM_BDServer", d.NM_BDServer)
        Cfg_Registro.Gravar(secao, "DS_Login", d.DS_Login)
        Cfg_Registro.Gravar(secao, "DS_Senha", d.DS_Senha)
    End Sub

    ''' <summary>
    ''' Apaga o servidor de um determinado slot.
    ''' </summary>
    Public Sub Limpar(ByVal indice As Integer)
        ' Removes the whole section of the slot instead of writing empty values into it.
        Cfg_Registro.ApagarSecao(Cfg_Registro.SecServidor(indice))
    End Sub

    ''' <summary>
    ''' Apaga todos os servidores configurados.
    ''' </summary>
    Public Sub LimparTodos()
        For i = 1 To QUANTIDADE
            Limpar(i)
        Next
    End Sub

    ''' <summary>
    ''' Retorna a lista de todos os servidores configurados (inclusive vazios).
    ''' </summary>
    Public Function Todos() As List(Of DadosServidor)
        ' Always holds QUANTIDADE entries in slot order, empty ones included, so position i-1
        ' holds slot i.
        Dim lista As New List(Of DadosServidor)
        For i = 1 To QUANTIDADE
            lista.Add(Ler(i))
        Next
        Return lista
    End Function

    ''' <summary>
    ''' Retorna somente os servidores efetivamente configurados.
    ''' </summary>
    Public Function Configurados() As List(Of DadosServidor)
        ' Every call re-reads all slots from storage; nothing is cached.
        Return Todos().Where(Function(d) d.EstaConfigurado).ToList
    End Function

    ''' <summary>
    ''' Verifica se há pelo menos um servidor configurado.
    ''' </summary>
    Public Function AlgumConfigurado() As Boolean
        Return Configurados().Count > 0
    End Function

    ''' <summary>
    ''' Procura um servidor pela descrição (NM_Server).
    ''' Retorna Nothing se não encontrar.
    ''' </summary>
    Public Function PorDescricao(ByVal descricao As String) As DadosServidor
        ' Blank or whitespace input returns Nothing before any slot is read.
        If String.IsNullOrWhiteSpace(descricao) Then Return Nothing
        ' Empty slots are compared too. The match ignores case, and the lowest slot wins when
        ' two share a description.
        Return Todos().FirstOrDefault(Function(d) String.Equals(d.NM_Server,
                                    descricao, StringComparison.OrdinalIgnoreCase))
    End Function

End Module
