' Stand-in for SQL Server (see Programa.vb): rewrites only the T-SQL forms that the programs send and
' PostgreSQL cannot take as they are. The rest (ISNULL, GETDATE, DATEDIFF, DATEADD, OBJECT_ID, + on text,
' the dbo schema) is given to the database by compat.sql.
Public Module Traducao

    ' Text inside quotes is left alone: string literals, "quoted" and [bracketed] names.
    Private ReadOnly PEDACOS As New Regex("('(?:[^']|'')*'|""[^""]*""|\[[^\]]*\])", RegexOptions.Compiled)
    Private ReadOnly TOP As New Regex("\bTOP\s*(\(\s*(?<n>\d+)\s*\)|(?<n>\d+)\b)", RegexOptions.IgnoreCase Or RegexOptions.Compiled)
    Private ReadOnly PARTE_DATA As New Regex("\b(?<f>DATEDIFF|DATEADD)\s*\(\s*(?<p>DAY|DD|D)\s*,", RegexOptions.IgnoreCase Or RegexOptions.Compiled)
    Private ReadOnly PARAMETRO As New Regex("(?<![@\w])@(?<nome>\w+)", RegexOptions.Compiled)

    ''' <summary>
    ''' T-SQL to PostgreSQL: TOP n and TOP (n) become LIMIT n at the end, the DAY of DATEDIFF and DATEADD a
    ''' literal, and each @name the position of that parameter ($1, $2…) in Nomes.
    ''' </summary>
    Public Function ParaPostgres(Sql As String, Optional Nomes As IList(Of String) = Nothing) As String
        Dim Limite As String = Nothing
        Dim Partes = PEDACOS.Split(Sql)
        Dim Saida As New StringBuilder

        ' Split with one capturing group alternates plain text and quoted pieces
        Dim I As Integer = 0
        While I < Partes.Length
            Dim Texto As String = Partes(I)
            Texto = TOP.Replace(Texto, Function(M)
                                           Limite = M.Groups("n").Value
                                           Return ""
                                       End Function)
            Texto = PARTE_DATA.Replace(Texto, "${f}('DAY',")
            If Nomes IsNot Nothing Then
                Texto = PARAMETRO.Replace(Texto, Function(M)
                                                     Dim K = Nomes.IndexOf(M.Groups("nome").Value.ToLowerInvariant())
                                                     If K < 0 Then Throw New ErroSql(137, "Must declare the scalar variable ""@" & M.Groups("nome").Value & """.")
                                                     Return "$" & (K + 1)
                                                 End Function)
            End If
            Saida.Append(Texto)
            If I + 1 < Partes.Length Then Saida.Append(Partes(I + 1))
            I += 2
        End While

        Dim Resultado As String = Saida.ToString().TrimEnd().TrimEnd(";"c)
        If Limite IsNot Nothing Then Resultado &= " LIMIT " & Limite
        Return Resultado
    End Function

    ''' <summary>
    ''' PostgreSQL folds unquoted names to lower case; the result columns get back the spelling that the
    ''' SQL (or the procedure's source) gives them.
    ''' </summary>
    Public Function Grafia(Nome As String, Fonte As String) As String
        If Nome <> Nome.ToLowerInvariant() OrElse Fonte Is Nothing Then Return Nome
        Dim Achado = Regex.Match(Fonte, "(?<![\w@])" & Regex.Escape(Nome) & "(?!\w)", RegexOptions.IgnoreCase)
        Return If(Achado.Success, Achado.Value, Nome)
    End Function

End Module

''' <summary>An error that goes back to the client as an ERROR token with SQL Server's number.</summary>
Public Class ErroSql
    Inherits Exception

    Public ReadOnly Numero As Integer
    Public ReadOnly Classe As Byte

    Public Sub New(Numero As Integer, Mensagem As String, Optional Classe As Byte = 16)
        MyBase.New(Mensagem)
        Me.Numero = Numero
        Me.Classe = Classe
    End Sub
End Class
