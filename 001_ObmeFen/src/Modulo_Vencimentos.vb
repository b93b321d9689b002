' Loads the files whose validity date has passed or falls inside their file type's warning window,
' for one company or for all of them. The server works out the days remaining, and each row
' becomes an ArquivoVencendo whose Dias drives its status text and colour.
Imports System.Data.Common
Imports System.Data.SqlClient

Public Module Modulo_Vencimentos

    Public Async Function BuscarArquivosVencendoAsync(IDEmpresa As Integer) As Task(Of List(Of ArquivoVencendo))
        Dim lista As New List(Of ArquivoVencendo)

        Using conn As New SqlConnection(VR_GB_DS_ConexaoBD)
            ' A file with no type row, or with a null QT_DiasAviso, gets a 30-day window. Adding 1
            ' before the strict < keeps the whole last day: with 30, a date on day 30 at any hour
            ' is included and day 31 is not, while past dates always pass.
            Using cmd As New SqlCommand("SELECT A.ID_Arquivo, A.NM_Arquivo, A.DT_Val, " &
                                        " DATEDIFF(DAY, CAST(GETDATE() AS date), CAST(A.DT_Val AS date)) AS NR_Dias, " &
                                        " ISNULL(T.QT_DiasAviso, 30) AS QT_DiasAviso " &
                                        "FROM dbo.GA_Arquivos A " &
                                        "LEFT JOIN dbo.GC_TpArq T ON T.ID_TpArq = A.ID_TpArquivo " &
                                        "WHERE A.DT_Val IS NOT NULL " &
                                        "  AND A.DT_Val < DATEADD(DAY, ISNULL(T.QT_DiasAviso, 30) + 1, CAST(GETDATE() AS date)) " &
                                        "  AND (@Empresa = 0 OR A.ID_Empresa = @Empresa) " &
                                        "ORDER BY A.DT_Val", conn)

                ' A value of 0 turns off the company filter.
                cmd.Parameters.Add("@Empresa", SqlDbType.Int).Value = IDEmpresa

                Await conn.OpenAsync()
                Using rd As SqlDataReader = Await cmd.ExecuteReaderAsync()
                    Do While Await rd.ReadAsync()
                        ' The reader ordinals follow the column order of the SELECT, so the two
                        ' must change together.
                        lista.Add(New ArquivoVencendo With {
                            .ID_Arquivo = rd.GetInt32(0),
                            .NM_Arquivo = rd.GetString(1),
                            .DT_Val = rd.GetDateTime(2),
                            .Dias = rd.GetInt32(3),
                            .QT_DiasAviso = rd.GetInt32(4)
                        })
                    Loop
                End Using
            End Using
        End Using

        Return lista
    End Function

End Module
