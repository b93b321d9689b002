' Stand-in for SQL Server (see Programa.vb): the TDS 7.4 wire format, as far as the programs' SqlClient
' uses it: packets, the data types of parameters and results, and the response tokens.

''' <summary>A TDS data type as TYPE_INFO describes it.</summary>
Public Class TipoTds
    Public Codigo As Byte
    Public Tamanho As Integer        ' maximum length (bytes); &HFFFF for the (MAX) types
    Public Precisao As Byte
    Public Escala As Byte
    Public Colacao As Byte() = Nothing

    Public Const INTN As Byte = &H26, BITN As Byte = &H68, FLTN As Byte = &H6D, MONEYN As Byte = &H6E
    Public Const DATETIMN As Byte = &H6F, DECIMALN As Byte = &H6A, NUMERICN As Byte = &H6C, GUID As Byte = &H24
    Public Const DATEN As Byte = &H28, TIMEN As Byte = &H29, DATETIME2N As Byte = &H2A, DATETIMEOFFSETN As Byte = &H2B
    Public Const BIGVARCHR As Byte = &HA7, BIGCHAR As Byte = &HAF, NVARCHAR As Byte = &HE7, NCHAR As Byte = &HEF
    Public Const BIGVARBIN As Byte = &HA5, BIGBINARY As Byte = &HAD, TEXTTYPE As Byte = &H23, NTEXT As Byte = &H63, IMAGEM As Byte = &H22

    ' Latin1_General_CI_AS (LCID 1033): the collation announced at login and given to text columns
    Public Shared ReadOnly COLACAO_PADRAO As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Shared Sub New()
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance)
    End Sub

    Public Shared ReadOnly Property Cp1252 As Encoding
        Get
            Return Encoding.GetEncoding(1252)
        End Get
    End Property

    Public ReadOnly Property EhPlp As Boolean
        Get
            Return Tamanho = &HFFFF AndAlso (Codigo = BIGVARCHR OrElse Codigo = BIGCHAR OrElse Codigo = NVARCHAR OrElse Codigo = NCHAR OrElse Codigo = BIGVARBIN OrElse Codigo = BIGBINARY)
        End Get
    End Property

    Public Shared Function Ler(L As Leitor) As TipoTds
        Dim T As New TipoTds With {.Codigo = L.ReadByte()}
        Select Case T.Codigo
            Case INTN, BITN, FLTN, MONEYN, DATETIMN, GUID
                T.Tamanho = L.ReadByte()
            Case DECIMALN, NUMERICN
                T.Tamanho = L.ReadByte() : T.Precisao = L.ReadByte() : T.Escala = L.ReadByte()
            Case DATEN
                T.Tamanho = 3
            Case TIMEN, DATETIME2N, DATETIMEOFFSETN
                T.Escala = L.ReadByte()
            Case BIGVARCHR, BIGCHAR, NVARCHAR, NCHAR
                T.Tamanho = L.ReadUInt16() : T.Colacao = L.ReadBytes(5)
            Case BIGVARBIN, BIGBINARY
                T.Tamanho = L.ReadUInt16()
            Case TEXTTYPE, NTEXT, IMAGEM
                T.Tamanho = L.ReadInt32()
                If T.Codigo <> IMAGEM Then T.Colacao = L.ReadBytes(5)
            Case &H30, &H32 : T.Tamanho = 1     ' INT1, BIT
            Case &H34 : T.Tamanho = 2           ' INT2
            ' Fixed-length SMALLMONEY (&H7A, four bytes in TDS) has no case here or in LerValor,
            ' so a parameter of that type throws in this stub, while SQL Server accepts it.
            Case &H38, &H3A, &H3B : T.Tamanho = 4 ' INT4, DATETIM4, FLT4
            Case &H7F, &H3D, &H3E, &H3C : T.Tamanho = 8 ' INT8, DATETIME, FLT8, MONEY
            Case Else
                Throw New NotSupportedException("TIPO TDS NÃO SUPORTADO: 0x" & T.Codigo.ToString("X2"))
        End Select
        Return T
    End Function

    Public Sub Escrever(E As Escritor)
        E.Byte1(Codigo)
        Select Case Codigo
            Case INTN, BITN, FLTN, MONEYN, DATETIMN, GUID : E.Byte1(CByte(Tamanho))
            Case DECIMALN, NUMERICN : E.Byte1(CByte(Tamanho)) : E.Byte1(Precisao) : E.Byte1(Escala)
            Case DATEN
            Case TIMEN, DATETIME2N, DATETIMEOFFSETN : E.Byte1(Escala)
            Case BIGVARCHR, BIGCHAR, NVARCHAR, NCHAR : E.UInt16(Tamanho) : E.Bytes(If(Colacao, COLACAO_PADRAO))
            Case BIGVARBIN, BIGBINARY : E.UInt16(Tamanho)
            ' Fixed-length types and TEXT, NTEXT and IMAGE are read by Ler, and SQL Server can
            ' send them in COLMETADATA, but this stub throws on them when writing.
            Case Else : Throw New NotSupportedException("TIPO TDS NÃO SUPORTADO: 0x" & Codigo.ToString("X2"))
        End Select
    End Sub

    ''' <summary>Reads a value of this type: a .NET value, or DBNull.</summary>
    Public Function LerValor(L As Leitor) As Object
        Select Case Codigo
            Case INTN, BITN, FLTN, MONEYN, DATETIMN, GUID, DECIMALN, NUMERICN, DATEN, TIMEN, DATETIME2N, DATETIMEOFFSETN
                Dim N As Integer = L.ReadByte()
                If N = 0 Then Return DBNull.Value
                Return Valor(L, N)
            Case &H30, &H32, &H34, &H38, &H3A, &H3B, &H7F, &H3D, &H3E, &H3C
                Return Valor(L, Tamanho)
            Case TEXTTYPE, NTEXT, IMAGEM
                Dim N As Integer = L.ReadInt32()
                If N = -1 Then Return DBNull.Value
                Return Texto(L.ReadBytes(N))
            Case Else
                Dim Dados As Byte()
                If EhPlp Then
                    Dados = L.Plp()
                Else
                    Dim N As Integer = L.ReadUInt16()
                    If N = &HFFFF Then Return DBNull.Value
                    Dados = L.ReadBytes(N)
                End If
                If Dados Is Nothing Then Return DBNull.Value
                Return Texto(Dados)
        End Select
    End Function

    Private Function Texto(Dados As Byte()) As Object
        Select Case Codigo
            Case NVARCHAR, NCHAR, NTEXT : Return Encoding.Unicode.GetString(Dados)
            Case BIGVARCHR, BIGCHAR, TEXTTYPE : Return Cp1252.GetString(Dados)
            Case Else : Return Dados
        End Select
    End Function

    Private Function Valor(L As Leitor, N As Integer) As Object
        Select Case Codigo
            Case INTN, &H30, &H34, &H38, &H7F
                Select Case N
                    Case 1 : Return CInt(L.ReadByte())
                    Case 2 : Return CInt(L.ReadInt16())
                    Case 4 : Return L.ReadInt32()
                    Case Else : Return L.ReadInt64()
                End Select
            Case BITN, &H32 : Return L.ReadByte() <> 0
            Case FLTN, &H3B, &H3E : Return If(N = 4, CDbl(L.ReadSingle()), L.ReadDouble())
            Case MONEYN, &H3C
                If N = 4 Then Return L.ReadInt32() / 10000D
                Dim Alto As Long = L.ReadInt32()
                Return ((Alto << 32) Or CLng(CUInt(L.ReadInt32()))) / 10000D
            Case DATETIMN, &H3D, &H3A
                If N = 4 Then Return #1/1/1900#.AddDays(L.ReadUInt16()).AddMinutes(L.ReadUInt16())
                Dim Dias As Integer = L.ReadInt32()
                Return #1/1/1900#.AddDays(Dias).AddMilliseconds(Math.Round(CUInt(L.ReadInt32()) / 0.3))
            Case GUID : Return New Guid(L.ReadBytes(16))
            Case DECIMALN, NUMERICN
                Dim Positivo As Boolean = L.ReadByte() = 1
                Dim Inteiro As New System.Numerics.BigInteger(L.ReadBytes(N - 1).Concat({CByte(0)}).ToArray())
                Dim D As Decimal = CDec(Inteiro) / CDec(Math.Pow(10, Escala))
                Return If(Positivo, D, -D)
            Case DATEN : Return Data(L.ReadBytes(3))
            Case Else ' TIMEN, DATETIME2N, DATETIMEOFFSETN
                Dim TamHora As Integer = If(Escala <= 2, 3, If(Escala <= 4, 4, 5))
                Dim Hora = L.ReadBytes(TamHora).Concat(New Byte(7 - TamHora) {}).ToArray()
                Dim Tempo = TimeSpan.FromTicks(BitConverter.ToInt64(Hora, 0) * CLng(Math.Pow(10, 7 - Escala)))
                If Codigo = TIMEN Then Return Tempo
                Dim Resultado As Date = Data(L.ReadBytes(3)).Add(Tempo)
                ' The value on the wire is a UTC time plus an offset in minutes. This stub returns
                ' a Date at the offset's local clock time and drops the offset, while SQL Server
                ' keeps a datetimeoffset.
                If Codigo = DATETIMEOFFSETN Then Resultado = Resultado.AddMinutes(L.ReadInt16())
                Return Resultado
        End Select
    End Function

    Private Shared Function Data(B As Byte()) As Date
        Return New Date(1, 1, 1).AddDays(B(0) Or (CInt(B(1)) << 8) Or (CInt(B(2)) << 16))
    End Function

    ''' <summary>Writes a value of this type (DBNull for NULL).</summary>
    Public Sub EscreverValor(E As Escritor, V As Object)
        Dim Nulo As Boolean = V Is Nothing OrElse TypeOf V Is DBNull
        Select Case Codigo
            Case INTN, BITN, FLTN, DATETIMN, GUID, DECIMALN, NUMERICN, DATEN
                If Nulo Then E.Byte1(0) : Return
                E.Byte1(CByte(If(Codigo = DECIMALN OrElse Codigo = NUMERICN, 17, Tamanho)))
                Select Case Codigo
                    Case INTN
                        Select Case Tamanho
                            Case 1 : E.Byte1(CByte(V))
                            Case 2 : E.Int16(CShort(V))
                            Case 4 : E.Int32(CInt(V))
                            Case Else : E.Int64(CLng(V))
                        End Select
                    Case BITN : E.Byte1(If(CBool(V), 1, 0))
                    Case FLTN : If Tamanho = 4 Then E.Single1(CSng(V)) Else E.Double1(CDbl(V))
                    Case DATETIMN
                        Dim D As Date = CDate(V)
                        E.Int32((D.Date - #1/1/1900#).Days)
                        ' A time past the day's last 1/300-second tick is held at tick 25919999 of
                        ' the same day. For example, 23:59:59.999 gives 86399999 × 0.3 =
                        ' 25919999.7, which rounds to 25920000 and is then clamped. SQL Server
                        ' would round such a time up to midnight of the next day.
                        E.Int32(CInt(Math.Min(25919999, Math.Round(D.TimeOfDay.TotalMilliseconds * 0.3))))
                    Case GUID : E.Bytes(CType(V, Guid).ToByteArray())
                    Case DATEN
                        Dim Dias As Integer = (CDate(V).Date - New Date(1, 1, 1)).Days
                        E.Byte1(CByte(Dias And &HFF)) : E.Byte1(CByte((Dias >> 8) And &HFF)) : E.Byte1(CByte((Dias >> 16) And &HFF))
                    Case Else ' DECIMALN
                        Dim D As Decimal = CDec(V)
                        E.Byte1(If(D < 0, 0, 1))
                        Dim Inteiro = System.Numerics.BigInteger.Parse(Math.Abs(D).ToString("F" & Escala, CultureInfo.InvariantCulture).Replace(".", ""))
                        Dim B = Inteiro.ToByteArray()
                        E.Bytes(B.Concat(New Byte(15) {}).Take(16).ToArray())
                End Select
            Case Else
                Dim Dados As Byte() = Nothing
                If Not Nulo Then
                    Select Case Codigo
                        Case NVARCHAR, NCHAR : Dados = Encoding.Unicode.GetBytes(Convert.ToString(V, CultureInfo.InvariantCulture))
                        Case BIGVARCHR, BIGCHAR : Dados = Cp1252.GetBytes(Convert.ToString(V, CultureInfo.InvariantCulture))
                        Case Else : Dados = CType(V, Byte())
                    End Select
                End If
                If EhPlp Then
                    If Dados Is Nothing Then E.Int64(-1) : Return
                    E.Int64(Dados.Length)
                    If Dados.Length > 0 Then E.Int32(Dados.Length) : E.Bytes(Dados)
                    E.Int32(0)
                Else
                    If Dados Is Nothing Then E.UInt16(&HFFFF) : Return
                    E.UInt16(Dados.Length) : E.Bytes(Dados)
                End If
        End Select
    End Sub

    ''' <summary>The TDS type of a PostgreSQL result column, from its .NET type and its values.</summary>
    Public Shared Function DeColuna(NomeTipo As String, TipoNet As Type, Valores As IEnumerable(Of Object)) As TipoTds
        Dim NaoNulos = Valores.Where(Function(V) V IsNot Nothing AndAlso Not TypeOf V Is DBNull).ToList()
        If NomeTipo = "date" Then Return New TipoTds With {.Codigo = DATEN, .Tamanho = 3}
        Select Case Type.GetTypeCode(TipoNet)
            Case TypeCode.Boolean : Return New TipoTds With {.Codigo = BITN, .Tamanho = 1}
            Case TypeCode.Byte : Return New TipoTds With {.Codigo = INTN, .Tamanho = 1}
            Case TypeCode.Int16 : Return New TipoTds With {.Codigo = INTN, .Tamanho = 2}
            Case TypeCode.Int32 : Return New TipoTds With {.Codigo = INTN, .Tamanho = 4}
            Case TypeCode.Int64 : Return New TipoTds With {.Codigo = INTN, .Tamanho = 8}
            Case TypeCode.Single : Return New TipoTds With {.Codigo = FLTN, .Tamanho = 4}
            Case TypeCode.Double : Return New TipoTds With {.Codigo = FLTN, .Tamanho = 8}
            Case TypeCode.DateTime : Return New TipoTds With {.Codigo = DATETIMN, .Tamanho = 8}
            Case TypeCode.Decimal
                Dim Escala As Integer = NaoNulos.Select(Function(V) (Decimal.GetBits(CDec(V))(3) >> 16) And &HFF).DefaultIfEmpty(0).Max()
                Return New TipoTds With {.Codigo = DECIMALN, .Tamanho = 17, .Precisao = 38, .Escala = CByte(Escala)}
        End Select
        If TipoNet Is GetType(Guid) Then Return New TipoTds With {.Codigo = GUID, .Tamanho = 16}
        If TipoNet Is GetType(Byte()) Then
            Return New TipoTds With {.Codigo = BIGVARBIN, .Tamanho = If(NaoNulos.Any(Function(V) CType(V, Byte()).Length > 8000), &HFFFF, 8000)}
        End If
        Return New TipoTds With {.Codigo = NVARCHAR, .Tamanho = If(NaoNulos.Any(Function(V) Convert.ToString(V, CultureInfo.InvariantCulture).Length > 4000), &HFFFF, 8000)}
    End Function

End Class

''' <summary>Reads the little-endian fields of a TDS message (BinaryReader), and its texts and PLP values.</summary>
Public Class Leitor
    Inherits BinaryReader

    Public Sub New(Dados As Byte())
        MyBase.New(New MemoryStream(Dados))
    End Sub

    Public Property Posicao As Integer
        Get
            Return CInt(BaseStream.Position)
        End Get
        Set(Valor As Integer)
            BaseStream.Position = Valor
        End Set
    End Property

    Public ReadOnly Property Fim As Boolean
        Get
            Return BaseStream.Position >= BaseStream.Length
        End Get
    End Property

    Public Function Resto() As Byte()
        Return ReadBytes(CInt(BaseStream.Length - BaseStream.Position))
    End Function

    ''' <summary>UTF-16 text of N characters.</summary>
    Public Function Texto(N As Integer) As String
        Return Encoding.Unicode.GetString(ReadBytes(N * 2))
    End Function

    ''' <summary>A PLP value: total length, then chunks up to a zero chunk; Nothing for NULL.</summary>
    Public Function Plp() As Byte()
        If ReadInt64() = -1 Then Return Nothing
        Dim Saida As New MemoryStream
        Do
            Dim N As Integer = ReadInt32()
            If N = 0 Then Exit Do
            Saida.Write(ReadBytes(N), 0, N)
        Loop
        Return Saida.ToArray()
    End Function
End Class

''' <summary>Writes the little-endian fields and the tokens of a TDS response.</summary>
Public Class Escritor
    Private ReadOnly Saida As New MemoryStream

    Public Function Conteudo() As Byte()
        Return Saida.ToArray()
    End Function

    Public Sub Byte1(B As Integer)
        Saida.WriteByte(CByte(B))
    End Sub

    Public Sub Bytes(B As Byte())
        Saida.Write(B, 0, B.Length)
    End Sub

    Public Sub UInt16(V As Integer)
        Bytes(BitConverter.GetBytes(CUShort(V)))
    End Sub

    Public Sub Int16(V As Short)
        Bytes(BitConverter.GetBytes(V))
    End Sub

    Public Sub Int32(V As Integer)
        Bytes(BitConverter.GetBytes(V))
    End Sub

    Public Sub Int64(V As Long)
        Bytes(BitConverter.GetBytes(V))
    End Sub

    Public Sub Single1(V As Single)
        Bytes(BitConverter.GetBytes(V))
    End Sub

    Public Sub Double1(V As Double)
        Bytes(BitConverter.GetBytes(V))
    End Sub

    ''' <summary>B_VARCHAR: length in characters (one byte), then UTF-16.</summary>
    Public Sub BVarchar(T As String)
        Byte1(T.Length) : Bytes(Encoding.Unicode.GetBytes(T))
    End Sub

    ''' <summary>US_VARCHAR: length in characters (two bytes), then UTF-16.</summary>
    Public Sub UsVarchar(T As String)
        UInt16(T.Length) : Bytes(Encoding.Unicode.GetBytes(T))
    End Sub

    ''' <summary>A token that starts with its own length (two bytes): ENVCHANGE, LOGINACK, ERROR.</summary>
    Public Sub ComTamanho(Token As Byte, Corpo As Escritor)
        Byte1(Token)
        Dim B = Corpo.Conteudo()
        UInt16(B.Length) : Bytes(B)
    End Sub

    Public Sub EnvChange(Tipo As Byte, Novo As String, Antigo As String)
        Dim C As New Escritor
        C.Byte1(Tipo) : C.BVarchar(Novo) : C.BVarchar(Antigo)
        ComTamanho(&HE3, C)
    End Sub

    Public Sub Erro(Numero As Integer, Classe As Byte, Mensagem As String)
        Dim C As New Escritor
        C.Int32(Numero) : C.Byte1(1) : C.Byte1(Classe)
        ' This stub always sends state 1, line number 1 and the fixed server name. SQL Server
        ' sends the real state, its own name and the line of the batch that failed.
        C.UsVarchar(Mensagem) : C.BVarchar("A3SQL") : C.BVarchar("") : C.Int32(1)
        ComTamanho(&HAA, C)
    End Sub

    ''' <summary>DONE (&HFD), DONEPROC (&HFE) or DONEINPROC (&HFF).</summary>
    Public Sub Done(Token As Byte, Estado As Integer, Comando As Integer, Linhas As Long)
        Byte1(Token) : UInt16(Estado) : UInt16(Comando) : Int64(Linhas)
    End Sub

    ''' <summary>COLMETADATA and one ROW per line of a result set.</summary>
    Public Sub Resultado(Nomes As IList(Of String), Tipos As IList(Of TipoTds), Linhas As IEnumerable(Of Object()))
        Byte1(&H81) : UInt16(Nomes.Count)
        For I As Integer = 0 To Nomes.Count - 1
            Int32(0) : UInt16(1)   ' user type; flags: nullable
            Tipos(I).Escrever(Me)
            BVarchar(Nomes(I))
        Next
        For Each Linha In Linhas
            Byte1(&HD1)
            For I As Integer = 0 To Linha.Length - 1
                Tipos(I).EscreverValor(Me, Linha(I))
            Next
        Next
    End Sub
End Class
