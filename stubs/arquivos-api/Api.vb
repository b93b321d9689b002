' Stand-in for the file API that Frm_ConfigArq talks to, which cannot be had here: an HTTP service on
' 127.0.0.1 that keeps the root folder of the files. Not part of the programs.
' Arguments: port, token. Every request needs "Authorization: Bearer <token>".
'   GET  /api/arquivos/status         200 when the API answers
'   GET  /api/config/pasta-raiz       the root folder kept: {"VR_DS_PASTA_RAIZ": "..."}
'   POST /api/config/pasta-raiz       keeps the root folder sent in the same JSON
'   POST /api/config/testar-pasta     200 when that folder exists and a file can be written in it
Module Api

    Private PastaRaiz As String = ""
    ' Accented messages as they are, not as \u escapes
    Private ReadOnly Opcoes As New JsonSerializerOptions With {.Encoder = Encodings.Web.JavaScriptEncoder.UnsafeRelaxedJsonEscaping}

    Sub Main(Args() As String)
        Dim Porta As String = Args(0)
        Dim Token As String = Args(1)
        Dim Ouvinte As New HttpListener
        Ouvinte.Prefixes.Add("http://127.0.0.1:" & Porta & "/")
        Ouvinte.Start()
        Console.WriteLine("File API stand-in on http://127.0.0.1:" & Porta & "/")
        Do
            Dim Contexto = Ouvinte.GetContext()
            Dim Situacao As Integer
            Dim Resposta As String
            Try
                Situacao = Atender(Contexto.Request, Token, Resposta)
            Catch Ex As Exception
                Situacao = 400
                Resposta = JsonSerializer.Serialize("PEDIDO INVÁLIDO: " & Ex.Message, Opcoes)
            End Try
            Dim Corpo = Encoding.UTF8.GetBytes(Resposta)
            Contexto.Response.StatusCode = Situacao
            Contexto.Response.ContentType = "application/json; charset=utf-8"
            Contexto.Response.OutputStream.Write(Corpo, 0, Corpo.Length)
            Contexto.Response.Close()
        Loop
    End Sub

    Private Function Atender(Pedido As HttpListenerRequest, Token As String, ByRef Resposta As String) As Integer
        If Pedido.Headers("Authorization") <> "Bearer " & Token Then
            Resposta = JsonSerializer.Serialize("TOKEN INVÁLIDO OU AUSENTE.", Opcoes)
            Return 401
        End If

        Dim Rota As String = Pedido.HttpMethod & " " & Pedido.Url.AbsolutePath.TrimEnd("/"c)
        Select Case Rota
            Case "GET /api/arquivos/status"
                Resposta = JsonSerializer.Serialize(New With {.status = "OK"}, Opcoes)
                Return 200
            Case "GET /api/config/pasta-raiz"
                Resposta = Pasta()
                Return 200
            Case "POST /api/config/pasta-raiz"
                PastaRaiz = Enviada(Pedido)
                Resposta = Pasta()
                Return 200
            Case "POST /api/config/testar-pasta"
                Dim Caminho As String = Enviada(Pedido)
                If Not Directory.Exists(Caminho) Then
                    Resposta = JsonSerializer.Serialize("A PASTA " & Caminho & " NÃO EXISTE.", Opcoes)
                    Return 404
                End If
                Try
                    Dim Teste = Path.Combine(Caminho, ".teste-api-" & Guid.NewGuid().ToString("N"))
                    File.WriteAllText(Teste, "teste")
                    File.Delete(Teste)
                Catch Ex As Exception
                    Resposta = JsonSerializer.Serialize("NÃO FOI POSSÍVEL GRAVAR NA PASTA " & Caminho & ": " & Ex.Message, Opcoes)
                    Return 403
                End Try
                Resposta = JsonSerializer.Serialize(New With {.VR_DS_PASTA_RAIZ = Caminho, .status = "OK"}, Opcoes)
                Return 200
        End Select
        Resposta = JsonSerializer.Serialize("ROTA NÃO ENCONTRADA: " & Rota, Opcoes)
        Return 404
    End Function

    Private Function Pasta() As String
        Return JsonSerializer.Serialize(New Dictionary(Of String, String) From {{"VR_DS_PASTA_RAIZ", PastaRaiz}}, Opcoes)
    End Function

    ''' <summary>The VR_DS_PASTA_RAIZ of the JSON body.</summary>
    Private Function Enviada(Pedido As HttpListenerRequest) As String
        Using Leitor As New StreamReader(Pedido.InputStream, Encoding.UTF8)
            Return JsonDocument.Parse(Leitor.ReadToEnd()).RootElement.GetProperty("VR_DS_PASTA_RAIZ").GetString()
        End Using
    End Function

End Module
