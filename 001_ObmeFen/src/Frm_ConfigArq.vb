' Windows Forms screen that chooses where the program's files are kept, either a remote HTTP API
' or a local folder, and saves that choice to the database. On load it reads the single GA_Config
' row into the controls. VR_IN_CARREGANDO is set during the load so the checkbox handlers do not
' react, and when the API option is on it also fetches the API's root folder. The two checkbox
' handlers keep the options mutually exclusive, and AtualizarControlesAPI and
' AtualizarControlesLocal derive enabled and visible states from them. Saving validates the form,
' posts the root folder to the API first when that option is on, then calls the PGA_Config stored
' procedure.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Net
Imports System.Net.Http
Imports System.Text


Public Class Frm_ConfigArq

    ''' <summary>
    ''' True while LimparForm and the database load assign the checkboxes, so the CheckedChanged
    ''' handlers exit early and neither show their switch message nor uncheck the other box.
    ''' </summary>
    Private VR_IN_CARREGANDO As Boolean = False

    ''' <summary>
    ''' Resets the controls to the initial state: no storage type chosen, API fields disabled, local
    ''' folder controls hidden and copy rather than move selected. Called at the start of the load
    ''' with VR_IN_CARREGANDO already True, so the Checked assignments here trigger no handler work.
    ''' </summary>
    Private Sub LimparForm()

        Me.CK_IN_API.Checked = False
        Me.TXT_DS_URL.Text = ""
        Me.TXT_NR_TOKEN.Text = ""
        Me.LBL_StatusAPI.Text = "Status: NÃO TESTADO"

        Me.CK_IN_PastaLocal.Checked = False
        Me.TXT_DS_PastaLocal.Text = ""
        Me.LBL_PastaLocal.Visible = False
        Me.TXT_DS_PastaLocal.Visible = False
        Me.BTN_SelectPasta.Visible = False

        ' Recoloca tudo desabilitado (estado inicial)
        Me.TXT_DS_URL.Enabled = False
        Me.TXT_NR_TOKEN.Enabled = False
        Me.BTN_Test_API.Enabled = False

        Me.RB_CopiarArquivo.Checked = True
        Me.RB_MoverArquivo.Checked = False
        Me.TSS_Status.Text = "SISTEMA PRONTO."
    End Sub

    ''' <summary>
    ''' Keeps API and local folder mutually exclusive. Checking the API box while the local box is
    ''' checked unchecks the local box, which re-enters CK_IN_PastaLocal_CheckedChanged. That nested
    ''' call finds its own box unchecked, so it only refreshes the controls and no second message
    ''' appears.
    ''' </summary>
    Private Sub CK_IN_API_CheckedChanged(sender As Object, e As EventArgs) Handles CK_IN_API.CheckedChanged

        ' Skipped during LimparForm and the load, because CarregarConfiguracao refreshes the
        ' controls itself once every value is read.
        If VR_IN_CARREGANDO Then Exit Sub

        If Me.CK_IN_API.Checked AndAlso Me.CK_IN_PastaLocal.Checked Then
            Me.CK_IN_PastaLocal.Checked = False
            MessageBox.Show("A CONFIGURAÇÃO DE ARQUIVOS FOI ALTERADA PARA API.", "ObmeFen",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        ' Both refreshes run because a change here may also have changed the other checkbox.
        AtualizarControlesAPI()
        AtualizarControlesLocal()

    End Sub

    ''' <summary>
    ''' Mirror of CK_IN_API_CheckedChanged for the local folder option. Unchecking the API box here
    ''' also resets LBL_StatusAPI through AtualizarControlesAPI.
    ''' </summary>
    Private Sub CK_IN_PastaLocal_CheckedChanged(sender As Object, e As EventArgs) Handles CK_IN_PastaLocal.CheckedChanged

        If VR_IN_CARREGANDO Then Exit Sub

        If Me.CK_IN_PastaLocal.Checked AndAlso Me.CK_IN_API.Checked Then
            Me.CK_IN_API.Checked = False
            MessageBox.Show("A CONFIGURAÇÃO DE ARQUIVOS FOI ALTERADA PARA PASTA LOCAL.", "ObmeFen",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        AtualizarControlesAPI()
        AtualizarControlesLocal()

    End Sub

    ''' <summary>Habilita ou desabilita todos os controles da API de acordo com CK_IN_API.</summary>
    Private Sub AtualizarControlesAPI()

        ' Controles da API
        Me.TXT_DS_URL.Enabled = Me.CK_IN_API.Checked
        Me.TXT_NR_TOKEN.Enabled = Me.CK_IN_API.Checked
        Me.BTN_Test_API.Enabled = Me.CK_IN_API.Checked

        ' The API root folder field and its test button follow the API box as well. The load hides
        ' them, and only a successful status test in BTN_Test_API_Click shows them again.
        Me.TXT_DS_PastaRaiz.Enabled = Me.CK_IN_API.Checked
        Me.BTN_Test_PastaAPI.Enabled = Me.CK_IN_API.Checked

        ' Unchecking the API discards the earlier test result. Checking it again does not restore
        ' it, so the label reads not tested until the test button is used again.
        If Not Me.CK_IN_API.Checked Then Me.LBL_StatusAPI.Text = "Status: NÃO TESTADO"

    End Sub

    ''' <summary>
    ''' Shows or hides, rather than enables, the local folder label, text box and picker button
    ''' according to CK_IN_PastaLocal.
    ''' </summary>
    Private Sub AtualizarControlesLocal()

        ' Controles da Pasta Local
        Me.LBL_PastaLocal.Visible = Me.CK_IN_PastaLocal.Checked
        Me.TXT_DS_PastaLocal.Visible = Me.CK_IN_PastaLocal.Checked
        Me.BTN_SelectPasta.Visible = Me.CK_IN_PastaLocal.Checked

    End Sub

    ''' <summary>
    ''' Only a confirmed dialog changes TXT_DS_PastaLocal; cancelling keeps the previous path.
    ''' </summary>
    Private Sub BTN_SelectPasta_Click(sender As Object, e As EventArgs) Handles BTN_SelectPasta.Click

        Using vl_fbd As New FolderBrowserDialog()
            vl_fbd.Description = "Selecione a pasta raiz dos arquivos"
            If vl_fbd.ShowDialog() = DialogResult.OK Then
                Me.TXT_DS_PastaLocal.Text = vl_fbd.SelectedPath
            End If
        End Using

    End Sub

    ''' <summary>
    ''' Checks the form in a fixed order and stops at the first failure, writing the reason to
    ''' TSS_Status and focusing the control to correct. Returns True only when exactly one storage
    ''' type is chosen and its required value is usable.
    ''' </summary>
    Private Function ValidarDados() As Boolean

        ' Precisa ao menos um tipo selecionado
        If Not Me.CK_IN_API.Checked AndAlso Not Me.CK_IN_PastaLocal.Checked Then
            Me.TSS_Status.Text = "SELECIONE O TIPO DE ARMAZENAMENTO..."
            Return False
        End If

        ' Não pode selecionar os dois ao mesmo tempo
        If Me.CK_IN_API.Checked AndAlso Me.CK_IN_PastaLocal.Checked Then
            Me.TSS_Status.Text = "SELECIONE APENAS UM TIPO DE ARMAZENAMENTO..."
            Return False
        End If

        ' Se marcado API, URL é obrigatória
        If Me.CK_IN_API.Checked AndAlso String.IsNullOrWhiteSpace(Me.TXT_DS_URL.Text) Then
            Me.TSS_Status.Text = "INFORME A URL DA API..."
            Me.TXT_DS_URL.Focus()
            Return False
        End If

        If Me.CK_IN_API.Checked Then
            Dim vl_uri As Uri = Nothing
            If Not Uri.TryCreate(Me.TXT_DS_URL.Text.Trim(), UriKind.Absolute, vl_uri) Then
                Me.TSS_Status.Text = "DIGITE CORRETAMENTE A URL DA API..."
                Me.TXT_DS_URL.Focus()
                Return False
            End If

            If vl_uri.Scheme <> Uri.UriSchemeHttp AndAlso vl_uri.Scheme <> Uri.UriSchemeHttps Then
                Me.TSS_Status.Text = "A URL DA API DEVE UTILIZAR HTTP OU HTTPS..."
                Me.TXT_DS_URL.Focus()
                Return False
            End If
        End If

        ' Se marcado Pasta Local, pasta deve ser informada e existir
        If Me.CK_IN_PastaLocal.Checked AndAlso String.IsNullOrWhiteSpace(Me.TXT_DS_PastaLocal.Text) Then
            Me.TSS_Status.Text = "SELECIONE A PASTA LOCAL..."
            Me.BTN_SelectPasta.Focus()
            Return False
        End If

        ' The path is trimmed before the existence check, matching the trimmed text that
        ' ExecutarProcedure stores.
        If Me.CK_IN_PastaLocal.Checked AndAlso Not IO.Directory.Exists(Me.TXT_DS_PastaLocal.Text.Trim()) Then
            Me.TSS_Status.Text = "A PASTA LOCAL INFORMADA NÃO EXISTE..."
            Me.BTN_SelectPasta.Focus()
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Writes the form to the database through the PGA_Config stored procedure and shows the
    ''' procedure's output message in TSS_Status. Database errors propagate to the caller,
    ''' BTN_Gravar_Click, which displays them.
    ''' </summary>
    Private Sub ExecutarProcedure()

        If Not ValidarDados() Then Exit Sub

        Using sqlConn As New SqlConnection(VR_GB_DS_ConexaoBD)

            Dim sqlCmd As New SqlCommand("PGA_Config", sqlConn)
            sqlCmd.CommandType = CommandType.StoredProcedure

            sqlCmd.Parameters.Add("@VR_IN_CONFIG_API", SqlDbType.Bit).Value =
                Me.CK_IN_API.Checked

            ' A blank URL or token is sent as SQL NULL rather than an empty string. Both are sent
            ' whenever their boxes hold text, even when the API option is unchecked.
            sqlCmd.Parameters.Add("@VR_DS_URL_API", SqlDbType.VarChar, 500).Value =
                If(String.IsNullOrWhiteSpace(Me.TXT_DS_URL.Text), CType(DBNull.Value, Object), Me.TXT_DS_URL.Text.Trim())

            sqlCmd.Parameters.Add("@VR_DS_TOKEN_API", SqlDbType.VarChar, -1).Value =
                If(String.IsNullOrWhiteSpace(Me.TXT_NR_TOKEN.Text), CType(DBNull.Value, Object), Me.TXT_NR_TOKEN.Text.Trim())

            sqlCmd.Parameters.Add("@VR_IN_CONFIG_PASTA_LOCAL", SqlDbType.Bit).Value =
                Me.CK_IN_PastaLocal.Checked

            ' The folder, by contrast, becomes an empty string, not NULL, whenever the local
            ' option is off, whatever the text box holds.
            sqlCmd.Parameters.Add("@VR_DS_PASTA_RAIZ", SqlDbType.VarChar, -1).Value =
                If(Me.CK_IN_PastaLocal.Checked, Me.TXT_DS_PastaLocal.Text.Trim(), "")

            ' Only the move option is stored; False means copy.
            sqlCmd.Parameters.Add("@VR_IN_MOV_ARQUIVO", SqlDbType.Bit).Value =
                Me.RB_MoverArquivo.Checked

            ' The procedure fills this output parameter with a result message of up to 500
            ' characters.
            Dim paramRetorno As SqlParameter = sqlCmd.Parameters.Add("@VR_DS_RETORNO", SqlDbType.VarChar, 500)
            paramRetorno.Direction = ParameterDirection.Output

            Try
                Me.TSS_Status.Text = "ABRINDO CONEXÃO COM O BANCO DE DADOS..."
                sqlConn.Open()

                Me.TSS_Status.Text = "GRAVANDO CONFIGURAÇÕES..."
                sqlCmd.ExecuteNonQuery()

                Dim vl_ds_retorno As String = ""
                ' A NULL output becomes an empty status text.
                If paramRetorno.Value IsNot DBNull.Value Then
                    vl_ds_retorno = paramRetorno.Value.ToString()
                End If

                Me.TSS_Status.Text = vl_ds_retorno

                ' Only the exact text 'OK' is turned into the success message.
                If vl_ds_retorno = "OK" Then
                    Me.TSS_Status.Text = "GRAVADO COM SUCESSO!"
                End If
            Catch ex As Exception
                Throw
            End Try

        End Using

    End Sub

    Private Sub BTN_Voltar_Click(sender As Object, e As EventArgs) Handles BTN_Voltar.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' JSON shape exchanged with the API's pasta-raiz and testar-pasta endpoints. System.Text.Json
    ''' writes the property under its own name, VR_DS_PASTA_RAIZ, and reading matches it
    ''' case-insensitively.
    ''' </summary>
    Private Class ConfigAPI
        Public Property VR_DS_PASTA_RAIZ As String = ""
    End Class

    ''' <summary>Carrega a configuração salva no banco e preenche o formulário ao abrir.</summary>
    Private Async Sub Frm_ConfigArq_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Set before LimparForm so that its Checked assignments, and those made while loading, do
        ' not trigger the mutual-exclusion messages.
        Me.VR_IN_CARREGANDO = True
        Me.LimparForm()

        Try
            ' An error from the database or from the API call during the load lands in the Catch.
            ' Values already read stay in the controls.
            Await Me.CarregarConfiguracao()

            ' Cleared only after the awaited load completes. The Catch clears it too, so the
            ' checkboxes respond after a failed load.
            Me.VR_IN_CARREGANDO = False

            Me.LBL_PASTA.Visible = False
            Me.TXT_DS_PastaRaiz.Visible = False
            Me.BTN_Test_PastaAPI.Visible = False
        Catch ex As Exception
            Me.VR_IN_CARREGANDO = False
            Me.TSS_Status.Text = "ERRO AO CARREGAR AS CONFIGURAÇÕES: " & ex.Message
            MessageBox.Show("ERRO AO CARREGAR AS CONFIGURAÇÕES:" & vbCrLf & vbCrLf & ex.Message,
                            "ObmeFen", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the first row of GA_Config into the controls, treating NULL flags as False and NULL
    ''' texts as empty. If the table has no row, it returns early with the form still cleared and
    ''' skips the final control refresh.
    ''' </summary>
    Private Async Function CarregarConfiguracao() As Task

        Using sqlConn As New SqlClient.SqlConnection(VR_GB_DS_ConexaoBD)

            Dim vl_ds_sql As String = "SELECT TOP 1 IN_ConfAPI, DS_URLAPI, DS_TokenAPI, IN_ConfPastaLocal, DS_PastaRaiz, IN_MovArquivo FROM GA_Config"

            Using sqlCmd As New SqlClient.SqlCommand(vl_ds_sql, sqlConn)

                sqlConn.Open()

                Using sqlReader As SqlClient.SqlDataReader = sqlCmd.ExecuteReader()

                    If Not sqlReader.Read() Then
                        Me.TSS_Status.Text = "CONFIGURAÇÃO DE ARQUIVOS NÃO LOCALIZADA."
                        Exit Function
                    End If

                    Me.CK_IN_API.Checked = (Not IsDBNull(sqlReader("IN_ConfAPI")) AndAlso CBool(sqlReader("IN_ConfAPI")))

                    ' — Itens arquivo API
                    Me.TXT_DS_URL.Text = If(IsDBNull(sqlReader("DS_URLAPI")), "", sqlReader("DS_URLAPI").ToString())
                    Me.TXT_NR_TOKEN.Text = If(IsDBNull(sqlReader("DS_TokenAPI")), "", sqlReader("DS_TokenAPI").ToString())

                    ' The API root folder is fetched while the reader and connection are still
                    ' open. It runs after the URL and token are in the text boxes because
                    ' CarregarPastaAPI reads them from there. Any error it raises aborts the rest
                    ' of the load.
                    If Me.CK_IN_API.Checked AndAlso Not String.IsNullOrWhiteSpace(Me.TXT_DS_URL.Text) Then
                        Await Me.CarregarPastaAPI()
                    End If

                    ' — Itens pasta local
                    Me.CK_IN_PastaLocal.Checked = (Not IsDBNull(sqlReader("IN_ConfPastaLocal")) AndAlso CBool(sqlReader("IN_ConfPastaLocal")))

                    ' — Itens tratamento do arquivo
                    Me.TXT_DS_PastaLocal.Text = If(IsDBNull(sqlReader("DS_PastaRaiz")), "", sqlReader("DS_PastaRaiz").ToString())

                    ' A single stored flag sets exactly one radio button; NULL means copy.
                    Dim vl_in_mover As Boolean = (Not IsDBNull(sqlReader("IN_MovArquivo")) AndAlso CBool(sqlReader("IN_MovArquivo")))
                    Me.RB_MoverArquivo.Checked = vl_in_mover
                    Me.RB_CopiarArquivo.Checked = Not vl_in_mover

                End Using

            End Using

        End Using

        ' Needed because the checkbox handlers were suppressed while the values were assigned.
        Me.AtualizarControlesAPI()
        Me.AtualizarControlesLocal()

        Me.TSS_Status.Text = "CONFIGURAÇÕES CARREGADAS."

    End Function

    Private Async Sub BTN_Test_API_Click(sender As Object, e As EventArgs) Handles BTN_Test_API.Click

        If String.IsNullOrWhiteSpace(Me.TXT_DS_URL.Text) Then
            Me.TSS_Status.Text = "INFORME A URL DA API..."
            Me.TXT_DS_URL.Focus()
            Exit Sub
        End If

        Me.BTN_Test_API.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        Try

            Me.LBL_StatusAPI.Text = "Status: TESTANDO..."
            Me.TSS_Status.Text = "TESTANDO CONEXÃO COM A API..."
            Dim vl_ds_url_status As String = Me.TXT_DS_URL.Text.Trim().TrimEnd("/"c) & "/api/arquivos/status"

            Using vl_http As New HttpClient()

                ' Ten seconds; a timeout surfaces as an exception in the Catch below.
                vl_http.Timeout = TimeSpan.FromSeconds(10)

                If Not String.IsNullOrWhiteSpace(Me.TXT_NR_TOKEN.Text) Then
                    vl_http.DefaultRequestHeaders.Authorization =
                    New Headers.AuthenticationHeaderValue("Bearer", Me.TXT_NR_TOKEN.Text.Trim())
                End If

                Using respStatus As HttpResponseMessage = Await vl_http.GetAsync(vl_ds_url_status)

                    ' The body is read in both cases so that a failure can show the server's text.
                    Dim vl_ds_body As String = Await respStatus.Content.ReadAsStringAsync()

                    If respStatus.IsSuccessStatusCode Then
                        Me.LBL_StatusAPI.Text = "Status: CONECTADO"
                        Me.LBL_StatusAPI.ForeColor = System.Drawing.Color.Green

                        Me.TSS_Status.Text = "CONEXÃO COM A API REALIZADA COM SUCESSO."

                        Me.LBL_PASTA.Visible = True
                        Me.TXT_DS_PastaRaiz.Visible = True
                        Me.BTN_Test_PastaAPI.Visible = True
                    Else
                        Me.LBL_StatusAPI.Text = "Status: FALHOU"
                        Me.LBL_StatusAPI.ForeColor = System.Drawing.Color.Red

                        Me.TSS_Status.Text = "ERRO AO CONECTAR NA API: " & vl_ds_body
                    End If

                End Using

            End Using

        Catch ex As Exception
            Me.LBL_StatusAPI.Text = "Status: FALHOU"
            Me.LBL_StatusAPI.ForeColor = System.Drawing.Color.Red
            Me.TSS_Status.Text = "ERRO AO CONECTAR NA API: " & ex.Message
            MessageBox.Show("NÃO FOI POSSÍVEL CONECTAR NA API:" & vbCrLf & vbCrLf & ex.Message,
                            "ObmeFen", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Re-enabled only if the API option is still checked, since the box may have been
            ' unchecked during the await.
            Me.BTN_Test_API.Enabled = Me.CK_IN_API.Checked
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Reads the API's configured root folder with a GET to the URL plus /api/config/pasta-raiz and
    ''' puts it in TXT_DS_PastaRaiz. A non-success status raises an exception whose message is the
    ''' body without surrounding double quotes, so a body of "Not found" in quotes becomes Not
    ''' found.
    ''' </summary>
    Private Async Function CarregarPastaAPI() As Task

        If String.IsNullOrWhiteSpace(Me.TXT_DS_URL.Text) Then Exit Function

        Dim vl_ds_url_pasta As String = Me.TXT_DS_URL.Text.Trim().TrimEnd("/"c) & "/api/config/pasta-raiz"

        Using vl_http As New HttpClient()

            vl_http.Timeout = TimeSpan.FromSeconds(10)

            If Not String.IsNullOrWhiteSpace(Me.TXT_NR_TOKEN.Text) Then
                vl_http.DefaultRequestHeaders.Authorization =
                    New Headers.AuthenticationHeaderValue("Bearer", Me.TXT_NR_TOKEN.Text.Trim())
            End If

            Using response As HttpResponseMessage = Await vl_http.GetAsync(vl_ds_url_pasta)

                Dim vl_ds_body As String = Await response.Content.ReadAsStringAsync()

                If Not response.IsSuccessStatusCode Then
                    Throw New Exception(vl_ds_body.Trim(""""c))
                End If

                Dim opcoes As New System.Text.Json.JsonSerializerOptions With {.PropertyNameCaseInsensitive = True}
                ' Case-insensitive matching lets a camel-cased property name in the response fill
                ' VR_DS_PASTA_RAIZ. A literal JSON null yields Nothing and leaves the text box
                ' unchanged.
                Dim vl_obj_config As ConfigAPI = System.Text.Json.JsonSerializer.Deserialize(Of ConfigAPI)(vl_ds_body, opcoes)

                If vl_obj_config IsNot Nothing Then
                    Me.TXT_DS_PastaRaiz.Text = vl_obj_config.VR_DS_PASTA_RAIZ
                End If

            End Using

        End Using

    End Function

    ''' <summary>
    ''' Saves in two stages. When the API option is on, the root folder is posted to the API first,
    ''' and the database procedure runs only if that succeeds. A failure in either stage skips the
    ''' success message and shows the error instead.
    ''' </summary>
    Private Async Sub BTN_Gravar_Click(sender As Object, e As EventArgs) Handles BTN_Gravar.Click

        If Not ValidarDados() Then Exit Sub

        Me.BTN_Gravar.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        Try

            If Me.CK_IN_API.Checked Then
                Me.TSS_Status.Text = "GRAVANDO CONFIGURAÇÃO DA API..."
                Await Me.GravarPastaAPI()
            End If

            Me.TSS_Status.Text = "GRAVANDO CONFIGURAÇÃO NO BANCO DE DADOS..."
            ' ExecutarProcedure is synchronous and runs ValidarDados again before writing.
            Me.ExecutarProcedure()

            Me.TSS_Status.Text = "CONFIGURAÇÕES GRAVADAS COM SUCESSO."
            MessageBox.Show("CONFIGURAÇÕES GRAVADAS COM SUCESSO.", "ObmeFen",
                        MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            Me.TSS_Status.Text = "ERRO: " & ex.Message
            MessageBox.Show("ERRO AO GRAVAR AS CONFIGURAÇÕES:" & vbCrLf & vbCrLf & ex.Message,
                            "ObmeFen", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.BTN_Gravar.Enabled = True
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Posts the trimmed root folder as JSON, for example {"VR_DS_PASTA_RAIZ":"/dados"}, to the URL
    ''' plus /api/config/pasta-raiz. Missing inputs and non-success responses become exceptions for
    ''' BTN_Gravar_Click to display.
    ''' </summary>
    Private Async Function GravarPastaAPI() As Task

        If String.IsNullOrWhiteSpace(Me.TXT_DS_URL.Text) Then Throw New Exception("INFORME A URL DA API.")
        ' The root folder box may be hidden when this runs, so a blank value is reported through
        ' the exception message rather than by focusing the box.
        If String.IsNullOrWhiteSpace(Me.TXT_DS_PastaRaiz.Text) Then Throw New Exception("INFORME A PASTA RAIZ DA API.")

        Dim vl_ds_url_pasta As String = Me.TXT_DS_URL.Text.Trim().TrimEnd("/"c) & "/api/config/pasta-raiz"
        Dim vl_ds_body As String = System.Text.Json.JsonSerializer.Serialize(New ConfigAPI With {.VR_DS_PASTA_RAIZ = Me.TXT_DS_PastaRaiz.Text.Trim()})

        Using vl_http As New HttpClient()

            vl_http.Timeout = TimeSpan.FromSeconds(10)

            If Not String.IsNullOrWhiteSpace(Me.TXT_NR_TOKEN.Text) Then
                vl_http.DefaultRequestHeaders.Authorization = New Headers.AuthenticationHeaderValue("Bearer", Me.TXT_NR_TOKEN.Text.Trim())
            End If

            Using vl_content As New StringContent(vl_ds_body, Encoding.UTF8, "application/json")

                Using response As HttpResponseMessage = Await vl_http.PostAsync(vl_ds_url_pasta, vl_content)

                    Dim vl_ds_body_resp As String = Await response.Content.ReadAsStringAsync()

                    If Not response.IsSuccessStatusCode Then
                        Throw New Exception(vl_ds_body_resp.Trim(""""c))
                    End If

                End Using

            End Using

        End Using

    End Function

    ''' <summary>
    ''' Asks the API to test a root folder, without saving it, by posting it to the URL plus
    ''' /api/config/testar-pasta. The success message appears only for a success status code;
    ''' otherwise the trimmed response body is shown as the error.
    ''' </summary>
    Private Async Sub BTN_Test_PastaAPI_Click(sender As Object, e As EventArgs) Handles BTN_Test_PastaAPI.Click
        If String.IsNullOrWhiteSpace(Me.TXT_DS_URL.Text) Then
            Me.TSS_Status.Text = "INFORME A URL DA API..."
            Exit Sub
        End If

        If String.IsNullOrWhiteSpace(Me.TXT_DS_PastaRaiz.Text) Then
            Me.TSS_Status.Text = "INFORME A PASTA RAIZ DA API..."
            Me.TXT_DS_PastaRaiz.Focus()
            Exit Sub
        End If

        Me.BTN_Test_PastaAPI.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        Try

            Dim vl_ds_url_test As String = Me.TXT_DS_URL.Text.Trim().TrimEnd("/"c) & "/api/config/testar-pasta"
            Dim vl_ds_body As String = System.Text.Json.JsonSerializer.Serialize(New ConfigAPI With {.VR_DS_PASTA_RAIZ = Me.TXT_DS_PastaRaiz.Text.Trim()})

            Using vl_http As New HttpClient()

                vl_http.Timeout = TimeSpan.FromSeconds(10)

                If Not String.IsNullOrWhiteSpace(Me.TXT_NR_TOKEN.Text) Then
                    vl_http.DefaultRequestHeaders.Authorization = New Headers.AuthenticationHeaderValue("Bearer", Me.TXT_NR_TOKEN.Text.Trim())
                End If

                Using vl_content As New StringContent(vl_ds_body, Encoding.UTF8, "application/json")

                    Using response As HttpResponseMessage = Await vl_http.PostAsync(vl_ds_url_test, vl_content)

                        Dim vl_ds_body_resp As String = Await response.Content.ReadAsStringAsync()

                        If Not response.IsSuccessStatusCode Then
                            Throw New Exception(vl_ds_body_resp.Trim(""""c))
                        End If

                        Me.TSS_Status.Text = "PASTA DA API TESTADA COM SUCESSO."
                        MessageBox.Show("A PASTA FOI ACESSADA E TESTADA COM SUCESSO.", "ObmeFen",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)

                    End Using

                End Using

            End Using

        Catch ex As Exception
            Me.TSS_Status.Text = "ERRO AO TESTAR A PASTA DA API: " & ex.Message
            MessageBox.Show("ERRO AO TESTAR A PASTA DA API:" & vbCrLf & vbCrLf & ex.Message,
                            "ObmeFen", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Unlike the API test button, this button is re-enabled regardless of the checkbox
            ' state.
            Me.BTN_Test_PastaAPI.Enabled = True
            Cursor.Current = Cursors.Default
        End Try

    End Sub

End Class
