' Stand-in for SQL Server, which cannot be had here: a TDS server on 127.0.0.1:1433 for the programs'
' SqlClient (Mono's managed one). It checks each login against PostgreSQL (the same database, user and
' password) and hands every statement to PostgreSQL: SQL batches, sp_executesql with its parameters and
' stored procedures by name (PostgreSQL functions) with named parameters, sending OUTPUT values back.
' Not part of the programs; stubs/sqlserver/start starts it with PostgreSQL.
' Arguments: [port] [Npgsql connection string without user, password and database].
Module Programa

    Sub Main(Args() As String)
        Dim Porta As Integer = If(Args.Length > 0, CInt(Args(0)), 1433)
        Dim BasePg As String = If(Args.Length > 1, Args(1), "Host=127.0.0.1;Port=5432")
        Dim Ouvinte As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, Porta)
        Ouvinte.Start()
        Console.WriteLine("SQL Server stand-in on 127.0.0.1:" & Porta & ", PostgreSQL at " & BasePg)
        Do
            Dim Cliente = Ouvinte.AcceptTcpClient()
            Dim Atendimento As New Threading.Thread(Sub() Call New Sessao(Cliente, BasePg).Atender()) With {.IsBackground = True}
            Atendimento.Start()
        Loop
    End Sub

End Module

''' <summary>One client connection: its TDS messages and its PostgreSQL connection.</summary>
Public Class Sessao
    Private ReadOnly Cliente As Net.Sockets.TcpClient
    Private ReadOnly Rede As Stream
    Private ReadOnly BasePg As String
    Private TamanhoPacote As Integer = 4096
    Private Pg As NpgsqlConnection

    Private Const SP_EXECUTESQL As Integer = 10

    Public Sub New(Cliente As Net.Sockets.TcpClient, BasePg As String)
        Me.Cliente = Cliente
        Me.Rede = Cliente.GetStream()
        Me.BasePg = BasePg
    End Sub

    Public Sub Atender()
        Try
            Do
                Dim Tipo As Byte
                Dim Mensagem = LerMensagem(Tipo)
                If Mensagem Is Nothing Then Exit Do
                Select Case Tipo
                    Case &H12 : PreLogin()
                    Case &H10 : If Not Login(New Leitor(Mensagem)) Then Exit Do
                    Case &H1 : Lote(New Leitor(Mensagem))
                    Case &H3 : Rpc(New Leitor(Mensagem))
                    Case &H6 ' attention: the request is over
                        Dim E As New Escritor
                        ' Each request is answered in full before the next message is read, so an
                        ' attention here cancels nothing and only gets a DONE with the attention
                        ' flag. SQL Server instead cancels the request that is still running.
                        E.Done(&HFD, &H20, 0, 0)
                        Enviar(E)
                    Case Else
                        Dim E As New Escritor
                        ' Any other message type gets error 40000 here, such as a transaction
                        ' manager request (0x0E), which SQL Server serves.
                        E.Erro(40000, 16, "TDS MESSAGE TYPE 0x" & Tipo.ToString("X2") & " IS NOT SUPPORTED BY THE STAND-IN.")
                        E.Done(&HFD, &H2, 0, 0)
                        Enviar(E)
                End Select
            Loop
        Catch Ex As IOException
        Catch Ex As Exception
            Console.Error.WriteLine(Ex)
        Finally
            Pg?.Dispose()
            Cliente.Dispose()
        End Try
    End Sub

    ' ===== PACKETS ====================================================================

    Private Function LerExato(N As Integer) As Byte()
        Dim B(N - 1) As Byte
        Dim Lidos As Integer = 0
        While Lidos < N
            Dim Agora = Rede.Read(B, Lidos, N - Lidos)
            If Agora = 0 Then Return Nothing
            Lidos += Agora
        End While
        Return B
    End Function

    ''' <summary>One message: the packets up to the one marked end of message.</summary>
    Private Function LerMensagem(ByRef Tipo As Byte) As Byte()
        Dim Corpo As New MemoryStream
        Do
            Dim Cabecalho = LerExato(8)
            If Cabecalho Is Nothing Then Return Nothing
            Tipo = Cabecalho(0)
            Dim Tamanho As Integer = (CInt(Cabecalho(2)) << 8) Or Cabecalho(3)
            Dim Dados = LerExato(Tamanho - 8)
            If Dados Is Nothing Then Return Nothing
            Corpo.Write(Dados, 0, Dados.Length)
            If (Cabecalho(1) And 1) = 1 Then Return Corpo.ToArray()
        Loop
    End Function

    ''' <summary>A tabular response, split into packets of the negotiated size.</summary>
    Private Sub Enviar(E As Escritor, Optional Tipo As Byte = &H4)
        Dim Dados = E.Conteudo()
        Dim Carga As Integer = TamanhoPacote - 8
        Dim Posicao As Integer = 0
        Dim Numero As Integer = 1
        Do
            Dim N As Integer = Math.Min(Carga, Dados.Length - Posicao)
            Dim Ultimo As Boolean = Posicao + N >= Dados.Length
            Dim Pacote(N + 7) As Byte
            Pacote(0) = Tipo
            Pacote(1) = If(Ultimo, CByte(1), CByte(0))
            Pacote(2) = CByte((N + 8) >> 8) : Pacote(3) = CByte((N + 8) And &HFF)
            Pacote(6) = CByte(Numero And &HFF)
            Array.Copy(Dados, Posicao, Pacote, 8, N)
            Rede.Write(Pacote, 0, Pacote.Length)
            Posicao += N : Numero += 1
            If Ultimo Then Exit Do
        Loop
        Rede.Flush()
    End Sub

    ' ===== PRELOGIN AND LOGIN =========================================================

    ''' <summary>VERSION, ENCRYPTION (not supported: nothing is encrypted), INSTOPT, THREADID, MARS.</summary>
    Private Sub PreLogin()
        Dim E As New Escritor
        Dim Opcoes = {(0, 6), (1, 1), (2, 1), (3, 0), (4, 1)}
        Dim Posicao As Integer = Opcoes.Length * 5 + 1
        For Each Opcao In Opcoes
            E.Byte1(Opcao.Item1)
            E.Byte1(Posicao >> 8) : E.Byte1(Posicao And &HFF)
            E.Byte1(0) : E.Byte1(Opcao.Item2)
            Posicao += Opcao.Item2
        Next
        E.Byte1(&HFF)
        E.Bytes({15, 0, 7, 208, 0, 0})  ' 15.0.2000
        E.Byte1(2)                      ' ENCRYPT_NOT_SUP
        E.Byte1(0)
        E.Byte1(0)
        Enviar(E)
    End Sub

    Private Shared Function Campo(Dados As Leitor, Posicao As Integer, Optional Senha As Boolean = False) As String
        Dados.Posicao = Posicao
        Dim Inicio As Integer = Dados.ReadUInt16()
        Dim N As Integer = Dados.ReadUInt16()
        Dados.Posicao = Inicio
        Dim B = Dados.ReadBytes(N * 2)
        If Senha Then
            For I As Integer = 0 To B.Length - 1
                Dim X As Integer = B(I) Xor &HA5
                B(I) = CByte(((X << 4) Or (X >> 4)) And &HFF)
            Next
        End If
        Return Encoding.Unicode.GetString(B)
    End Function

    ''' <summary>LOGIN7: the user, password and database must open a PostgreSQL connection.</summary>
    Private Function Login(L As Leitor) As Boolean
        L.Posicao = 8
        Dim Pacote As Integer = L.ReadInt32()
        Dim PacoteAceito As Boolean = Pacote >= 512 AndAlso Pacote <= 32767
        Dim Usuario = Campo(L, 40), Senha = Campo(L, 44, True), Banco = Campo(L, 68)

        Dim E As New Escritor
        Try
            Dim Cs As New NpgsqlConnectionStringBuilder(BasePg) With {.Username = Usuario, .Password = Senha, .Database = Banco, .Pooling = False}
            Pg = New NpgsqlConnection(Cs.ConnectionString)
            Pg.Open()
        Catch Ex As Exception
            Dim Estado As String = If(TryCast(Ex, PostgresException)?.SqlState, "")
            ' Only a missing database (PostgreSQL state 3D000) gets SQL Server's error 4060. Every
            ' other failure is reported as login error 18456, including a PostgreSQL server that
            ' cannot be reached.
            If Estado = "3D000" Then
                E.Erro(4060, 11, "Cannot open database """ & Banco & """ requested by the login. The login failed.")
            Else
                E.Erro(18456, 14, "Login failed for user '" & Usuario & "'.")
            End If
            E.Done(&HFD, &H2, 0, 0)
            Enviar(E)
            Return False
        End Try

        E.EnvChange(1, Banco, "master")
        Dim Colacao As New Escritor
        Colacao.Byte1(7) : Colacao.Byte1(5) : Colacao.Bytes(TipoTds.COLACAO_PADRAO) : Colacao.Byte1(0)
        E.ComTamanho(&HE3, Colacao)
        E.EnvChange(2, "us_english", "")

        Dim Ack As New Escritor
        Ack.Byte1(1) : Ack.Bytes({&H74, 0, 0, 4}) : Ack.BVarchar("Microsoft SQL Server") : Ack.Bytes({15, 0, 7, 208})
        E.ComTamanho(&HAD, Ack)

        If PacoteAceito Then E.EnvChange(4, Pacote.ToString(), TamanhoPacote.ToString())
        E.Done(&HFD, 0, 0, 0)
        ' The reply still goes out in packets of the old size
        Enviar(E)
        If PacoteAceito Then TamanhoPacote = Pacote
        Return True
    End Function

    ' ===== REQUESTS ===================================================================

    Private Shared Sub PularCabecalhos(L As Leitor)
        Dim Total As Integer = L.ReadInt32()
        L.Posicao = Total
    End Sub

    ''' <summary>SQL batch: the text after the headers, with no parameters.</summary>
    Private Sub Lote(L As Leitor)
        PularCabecalhos(L)
        Dim Sql As String = Encoding.Unicode.GetString(L.Resto())
        Dim E As New Escritor
        Try
            Executar(ParaPostgres(Sql), Sql, New List(Of Object), E, &HFD)
        Catch Ex As Exception
            E = New Escritor
            Falha(E, Ex)
            E.Done(&HFD, &H2, 0, 0)
        End Try
        Enviar(E)
    End Sub

    ''' <summary>A parameter of an RPC request.</summary>
    Private Class Parametro
        Public Nome As String
        Public Saida As Boolean
        Public Tipo As TipoTds
        Public Valor As Object
    End Class

    ''' <summary>RPC: sp_executesql (procedure 10) or a stored procedure by name.</summary>
    Private Sub Rpc(L As Leitor)
        PularCabecalhos(L)
        Dim TamanhoNome As Integer = L.ReadUInt16()
        Dim Procedimento As String = ""
        Dim Id As Integer = 0
        If TamanhoNome = &HFFFF Then Id = L.ReadUInt16() Else Procedimento = L.Texto(TamanhoNome)
        L.ReadUInt16() ' option flags

        Dim Parametros As New List(Of Parametro)
        While Not L.Fim
            Dim P As New Parametro With {.Nome = L.Texto(L.ReadByte())}
            P.Saida = (L.ReadByte() And 1) = 1
            P.Tipo = TipoTds.Ler(L)
            P.Valor = P.Tipo.LerValor(L)
            Parametros.Add(P)
        End While

        Dim E As New Escritor
        Try
            If Id = SP_EXECUTESQL OrElse Procedimento.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
                Dim Sql As String = CStr(Parametros(0).Valor)
                ' Parameter 1 holds the declarations, and it is skipped. Each value therefore goes
                ' untyped instead of with its declared type, as SQL Server would use.
                Dim Valores = Parametros.Skip(2).ToList()
                Dim Nomes = Valores.Select(Function(P) P.Nome.TrimStart("@"c).ToLowerInvariant()).ToList()
                Executar(ParaPostgres(Sql, Nomes), Sql, Valores.Select(Function(P) P.Valor).ToList(), E, &HFF)
            Else
                ChamarProcedimento(Procedimento, Parametros, E)
            End If
            ' RETURNSTATUS is always 0, whatever the function did. SQL Server sends the
            ' procedure's RETURN value here.
            E.Byte1(&H79) : E.Int32(0) ' RETURNSTATUS
            E.Done(&HFE, 0, &HE0, 0)
        Catch Ex As Exception
            E = New Escritor
            Falha(E, Ex)
            E.Done(&HFE, &H2, &HE0, 0)
        End Try
        Enviar(E)
    End Sub

    ''' <summary>
    ''' A procedure is a PostgreSQL function of the same name, called with named parameters. Its table
    ''' columns come back as a result set; its OUT and INOUT parameters as the client's OUTPUT values.
    ''' </summary>
    Private Sub ChamarProcedimento(Nome As String, Parametros As List(Of Parametro), E As Escritor)
        Dim NomeCurto As String = Nome.Split("."c).Last().Trim("["c, "]"c)
        Dim Esquema As String = Nothing, Fonte As String = Nothing
        Dim Argumentos As String() = {}, Modos As String() = {}
        Using Busca As New NpgsqlCommand("SELECT n.nspname, p.prosrc, COALESCE(array_to_string(p.proargnames, ','), ''), " &
                                         "COALESCE(array_to_string(p.proargmodes::text[], ','), '') FROM pg_proc p " &
                                         "JOIN pg_namespace n ON n.oid = p.pronamespace WHERE n.nspname IN ('dbo', 'public') " &
                                         "AND lower(p.proname) = lower($1) ORDER BY n.nspname LIMIT 1", Pg)
            Busca.Parameters.Add(New NpgsqlParameter With {.Value = NomeCurto})
            Using R = Busca.ExecuteReader()
                If Not R.Read() Then Throw New ErroSql(2812, "Could not find stored procedure '" & Nome & "'.")
                Esquema = R.GetString(0) : Fonte = R.GetString(1)
                Argumentos = R.GetString(2).Split(","c)
                Modos = R.GetString(3).Split(","c)
            End Using
        End Using

        Dim Chamada As New List(Of String)
        Dim Valores As New List(Of Object)
        For Each P In Parametros
            Dim Indice = Array.IndexOf(Argumentos, P.Nome.TrimStart("@"c).ToLowerInvariant())
            If Indice < 0 Then Throw New ErroSql(8145, P.Nome & " is not a parameter for procedure " & NomeCurto & ".")
            Dim Modo As String = If(Modos.Length > Indice AndAlso Modos(Indice) <> "", Modos(Indice), "i")
            If Modo = "o" OrElse Modo = "t" Then Continue For
            Valores.Add(P.Valor)
            Chamada.Add(Argumentos(Indice) & " => $" & Valores.Count)
        Next
        Dim Sql As String = "SELECT * FROM " & Esquema & "." & NomeCurto.ToLowerInvariant() & "(" & String.Join(", ", Chamada) & ")"

        ' When the function returns a table, or (below) has no OUT or INOUT argument, no
        ' RETURNVALUE token goes out, even for parameters the client marked OUTPUT. SQL Server
        ' sends a value for each of them.
        If Modos.Contains("t") Then
            Executar(Sql, Fonte, Valores, E, &HFF)
            Return
        End If

        Using Cmd = Comando(Sql, Valores)
            Using R = Cmd.ExecuteReader()
                If Not (Modos.Contains("o") OrElse Modos.Contains("b")) OrElse Not R.Read() Then Return
                For I As Integer = 0 To Parametros.Count - 1
                    Dim P = Parametros(I)
                    If Not P.Saida Then Continue For
                    Dim NomeParametro As String = P.Nome.TrimStart("@"c)
                    Dim Coluna = Enumerable.Range(0, R.FieldCount).Where(Function(C) R.GetName(C).Equals(NomeParametro, StringComparison.OrdinalIgnoreCase)).DefaultIfEmpty(-1).First()
                    Dim Valor As Object = If(Coluna < 0, DBNull.Value, R.GetValue(Coluna))
                    E.Byte1(&HAC) : E.UInt16(I) : E.BVarchar(P.Nome) : E.Byte1(1) : E.Int32(0) : E.UInt16(0)
                    P.Tipo.Escrever(E)
                    P.Tipo.EscreverValor(E, Valor)
                Next
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Runs the statement; each result set goes out with its rows and a DONE token, marked "more" but for
    ''' the last DONE of a batch (a procedure's results end with its DONEPROC).
    ''' </summary>
    Private Sub Executar(Sql As String, Fonte As String, Valores As List(Of Object), E As Escritor, TokenDone As Byte)
        Using Cmd = Comando(Sql, Valores)
            Using R = Cmd.ExecuteReader()
                Dim Conjuntos As Integer = 0
                Dim Mais As Boolean = True
                While Mais
                    Dim Linhas As List(Of Object()) = Nothing
                    If R.FieldCount > 0 Then
                        Linhas = New List(Of Object())
                        While R.Read()
                            Dim Linha(R.FieldCount - 1) As Object
                            For C As Integer = 0 To R.FieldCount - 1
                                Linha(C) = If(R.IsDBNull(C), DBNull.Value, R.GetValue(C))
                                If TypeOf Linha(C) Is DateOnly Then Linha(C) = CType(Linha(C), DateOnly).ToDateTime(TimeOnly.MinValue)
                            Next
                            Linhas.Add(Linha)
                        End While
                        Dim Nomes As New List(Of String), Tipos As New List(Of TipoTds)
                        For C As Integer = 0 To R.FieldCount - 1
                            Dim Coluna As Integer = C
                            Nomes.Add(Grafia(R.GetName(C), Fonte))
                            Tipos.Add(TipoTds.DeColuna(R.GetDataTypeName(C), R.GetFieldType(C), Linhas.Select(Function(Linha) Linha(Coluna))))
                        Next
                        E.Resultado(Nomes, Tipos, Linhas)
                        Conjuntos += 1
                    End If
                    Mais = R.NextResult()
                    If Linhas IsNot Nothing Then E.Done(TokenDone, &H10 Or If(Mais OrElse TokenDone <> &HFD, 1, 0), &HC1, Linhas.Count)
                End While
                If Conjuntos = 0 Then E.Done(TokenDone, &H10 Or If(TokenDone <> &HFD, 1, 0), 0, Math.Max(0, R.RecordsAffected))
            End Using
        End Using
    End Sub

    ''' <summary>Values go untyped, as text, so PostgreSQL converts them as SQL Server would.</summary>
    Private Function Comando(Sql As String, Valores As List(Of Object)) As NpgsqlCommand
        Dim Cmd As New NpgsqlCommand(Sql, Pg)
        For Each V In Valores
            Dim Texto As Object
            If V Is Nothing OrElse TypeOf V Is DBNull Then
                Texto = DBNull.Value
            ElseIf TypeOf V Is Boolean Then
                Texto = If(CBool(V), "1", "0")
            ElseIf TypeOf V Is Date Then
                Texto = CDate(V).ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
            ElseIf TypeOf V Is Byte() Then
                Cmd.Parameters.Add(New NpgsqlParameter With {.Value = V, .NpgsqlDbType = NpgsqlDbType.Bytea})
                Continue For
            Else
                Texto = Convert.ToString(V, CultureInfo.InvariantCulture)
            End If
            Cmd.Parameters.Add(New NpgsqlParameter With {.Value = Texto, .NpgsqlDbType = NpgsqlDbType.Unknown})
        Next
        Return Cmd
    End Function

    ''' <summary>An error as SQL Server reports it; a duplicate key keeps SQL Server's number 2627.</summary>
    Private Shared Sub Falha(E As Escritor, Ex As Exception)
        Dim DoPg = TryCast(Ex, PostgresException)
        Dim DoSql = TryCast(Ex, ErroSql)
        If DoSql IsNot Nothing Then
            E.Erro(DoSql.Numero, DoSql.Classe, DoSql.Message)
        ElseIf DoPg IsNot Nothing AndAlso DoPg.SqlState = "23505" Then
            E.Erro(2627, 14, "Violation of UNIQUE KEY constraint '" & DoPg.ConstraintName & "'. Cannot insert duplicate key. " & DoPg.MessageText)
        ElseIf DoPg IsNot Nothing Then
            ' Every PostgreSQL error other than a duplicate key becomes number 50000, class 16,
            ' with PostgreSQL's own text. SQL Server would give its own number instead, such as
            ' 208 for a missing table.
            E.Erro(50000, 16, DoPg.MessageText)
        Else
            E.Erro(50000, 16, Ex.Message)
        End If
    End Sub

End Class
