' Identifies this computer by the first IPv4 address of an active adapter and by a machine ID
' stored under the current user's registry. It checks that ID against the GC_Maquinas table and
' lets the user register or update the machine through the PGC_Maquinas stored procedure. Load
' fills the IP, ID and license-count fields that ExecutarProcedure later sends. A missing or
' unknown ID puts the form in new-machine mode. A successful save writes the returned ID back to
' the registry, while Cancel deactivates the row and ends the application.
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.Net.NetworkInformation
Imports System.Net.Sockets

Public Class Frm_ConfigMaq
    ''' <summary>
    ''' Set in Load and read by ExecutarProcedure. A VR_ID_MAQ of 0 means no registered machine, and
    ''' that 0 is sent to the procedure as is.
    ''' </summary>
    Private VR_IP_MAQ As String = ""
    Private VR_ID_MAQ As Integer = 0
    Private VR_QT_MAQ As Integer = 0

    ''' <summary>
    ''' Lives under HKEY_CURRENT_USER, so the stored ID is per Windows user rather than per
    ''' computer. Saving, reading and deleting all use this one path.
    ''' </summary>
    Private Const CAMINHO_REGISTRO As String = "Software\EvviTro\ObmeFen\Maquina"

    ''' <summary>
    ''' Steps run in a fixed order: clear the form, read the IP, ID and license count, then stop if
    ''' there is no IP. For example, if the registry holds 7 but no row 7 exists, the key is
    ''' deleted, VR_ID_MAQ becomes 0 and the ID box shows NOVO.
    ''' </summary>
    Private Sub Frm_ConfigMaq_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Try
            LimpaForm()

            VR_IP_MAQ = ObterIPMaquina()
            VR_ID_MAQ = ObterIDMaquina()
            VR_QT_MAQ = VR_Licenca.VR_QT_Maquinas

            ' Throwing here skips the rest of Load. The catch only reports the error, so VR_ID_MAQ
            ' keeps whatever value was read from the registry.
            If String.IsNullOrWhiteSpace(VR_IP_MAQ) Then
                Throw New Exception("NÃO FOI POSSÍVEL IDENTIFICAR ESTA MÁQUINA.")
            End If

            TXT_IP_Maq.Text = VR_IP_MAQ

            If VR_ID_MAQ <= 0 Then
                PrepararNovaMaquina()
                Exit Sub
            End If

            TSS_Status.Text = "VERIFICANDO MÁQUINA NO BANCO DE DADOS..."

            If Not CarregarMaquinaBanco(VR_ID_MAQ) Then
                LimparIDMaquina()
                VR_ID_MAQ = 0

                PrepararNovaMaquina()

                TSS_Status.Text = "A MÁQUINA NÃO FOI LOCALIZADA NO BANCO. A CONFIGURAÇÃO LOCAL FOI REMOVIDA."
                Exit Sub
            End If

            TXT_ID_MAQ.Text = VR_ID_MAQ.ToString()
            TSS_Status.Text = "MÁQUINA LOCALIZADA."

        Catch ex As Exception
            TSS_Status.Text = "ERRO: " & ex.Message
            MessageBox.Show(ex.Message, "ObmeFen", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' "NOVO" is only display text. The procedure receives VR_ID_MAQ, which callers reset to 0
    ''' before calling this.
    ''' </summary>
    Private Sub PrepararNovaMaquina()
        TXT_ID_MAQ.Text = "NOVO"
        TXT_DS_Maq.Text = Environment.MachineName
        TXT_IP_Maq.Text = VR_IP_MAQ
    End Sub

    Private Sub LimpaForm()
        TXT_ID_MAQ.Text = ""
        TXT_DS_Maq.Text = ""
        TXT_IP_Maq.Text = ""
        TSS_Status.Text = ""
    End Sub
    ''' <summary>
    ''' Writes the parameter, not the field of the same name. CreateSubKey opens the key, or creates
    ''' it when it is missing, and the value is stored as a DWord.
    ''' </summary>
    Private Sub SalvarIDMaquina(ByVal VR_ID_MAQ As Integer)
        Using Chave As RegistryKey = Registry.CurrentUser.CreateSubKey(CAMINHO_REGISTRO)
            Chave.SetValue("ID_Maq", VR_ID_MAQ, RegistryValueKind.DWord)
        End Using
    End Sub

    ''' <summary>
    ''' The first IPv4 address of an interface that is up and is not the loopback; "" when there is
    ''' none.
    ''' </summary>
    Private Function ObterIPMaquina() As String
        ' With several active adapters, the result depends on the order GetAllNetworkInterfaces
        ' returns them in. IPv6 addresses are skipped.
        For Each Placa As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
            If Placa.OperationalStatus <> OperationalStatus.Up OrElse Placa.NetworkInterfaceType = NetworkInterfaceType.Loopback Then Continue For

            For Each Endereco In Placa.GetIPProperties().UnicastAddresses
                If Endereco.Address.AddressFamily = AddressFamily.InterNetwork AndAlso Not Net.IPAddress.IsLoopback(Endereco.Address) Then
                    Return Endereco.Address.ToString()
                End If
            Next
        Next

        Return ""
    End Function

    ''' <summary>
    ''' Returns 0 when the key or value is missing, or when reading or converting throws. Callers
    ''' therefore treat any 0 as "not configured".
    ''' </summary>
    Private Function ObterIDMaquina() As Integer
        Try
            Using Chave As RegistryKey = Registry.CurrentUser.OpenSubKey(CAMINHO_REGISTRO)
                If Chave Is Nothing Then Return 0

                Return Convert.ToInt32(Chave.GetValue("ID_Maq", 0))
            End Using
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Passing False means a missing key raises no error. Any other failure is swallowed, so the
    ''' caller continues as if the key were gone.
    ''' </summary>
    Private Sub LimparIDMaquina()
        Try
            Registry.CurrentUser.DeleteSubKeyTree(CAMINHO_REGISTRO, False)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Returns True whenever a row with that ID exists, whatever its IN_Ativo value, and fills only
    ''' the description box. Connection or query exceptions reach the caller, which in Load is its
    ''' catch.
    ''' </summary>
    Private Function CarregarMaquinaBanco(ByVal VR_ID_MAQ_PESQUISA As Integer) As Boolean
        Using VR_Con As New SqlConnection(VR_GB_DS_ConexaoBD)
            Dim vr_cmd As String =
                "SELECT TOP 1 " &
                "ID_Maq, " &
                "DS_Maq, " &
                "IP_Maq, " &
                "IN_Ativo " &
                "FROM GC_Maquinas " &
                "WHERE ID_Maq = @ID_Maq"

            Using VR_Sql As New SqlCommand(vr_cmd, VR_Con)
                VR_Sql.Parameters.Add("@ID_Maq", SqlDbType.Int).Value = VR_ID_MAQ_PESQUISA

                VR_Con.Open()

                Using DR_Maquina As SqlDataReader = VR_Sql.ExecuteReader()
                    If Not DR_Maquina.Read Then Return False

                    TXT_DS_Maq.Text = If(IsDBNull(DR_Maquina("DS_Maq")), "", DR_Maquina("DS_Maq").ToString().Trim())
                    Return True
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Checks run in order and stop at the first failure. The IP comes from the field read at Load
    ''' rather than from the text box, and the license count must be positive.
    ''' </summary>
    Private Function ValidarDados() As Boolean


        If String.IsNullOrWhiteSpace(VR_IP_MAQ) Then
            MessageBox.Show("NÃO FOI POSSÍVEL IDENTIFICAR ESTA MÁQUINA.", "ObmeFen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        If String.IsNullOrWhiteSpace(TXT_DS_Maq.Text) Then
            MessageBox.Show("INFORME O NOME DA MÁQUINA.", "ObmeFen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            TXT_DS_Maq.Focus()
            Return False
        End If

        If VR_QT_MAQ <= 0 Then
            MessageBox.Show("O LIMITE DE MÁQUINAS DA LICENÇA É INVÁLIDO.", "ObmeFen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Sends the form's current state, with ID 0 for a new machine. It reads back a message and an
    ''' ID, and only the text "OK" together with a positive ID counts as success.
    ''' </summary>
    Private Function ExecutarProcedure() As Boolean
        If Not ValidarDados() Then Return False

        Using VR_Con As New SqlConnection(VR_GB_DS_ConexaoBD)
            Using VR_Sql As New SqlCommand("PGC_Maquinas", VR_Con)
                VR_Sql.CommandType = CommandType.StoredProcedure

                VR_Sql.Parameters.Add("@VR_ID_MAQ", SqlDbType.Int).Value = VR_ID_MAQ
                VR_Sql.Parameters.Add("@VR_IP_MAQ", SqlDbType.VarChar, 45).Value = VR_IP_MAQ
                VR_Sql.Parameters.Add("@VR_DS_MAQ", SqlDbType.VarChar, 100).Value = TXT_DS_Maq.Text.Trim
                ' These parameters are always sent with fixed values: no access date, no FTP date,
                ' and false flags.
                VR_Sql.Parameters.Add("@VR_DT_ULT_ACES", SqlDbType.DateTime).Value = DBNull.Value
                ' BUGFIX: NÃO PODE DEIXAR SEM INFORMAR O SQL, VAI DAR PROBLEMAS COM OUTRAS INFORMAÇÕES DEPOIS!
                VR_Sql.Parameters.Add("@VR_IN_CONN_FTP", SqlDbType.Bit).Value = False
                VR_Sql.Parameters.Add("@VR_DT_CONN_FTP", SqlDbType.DateTime).Value = DBNull.Value
                VR_Sql.Parameters.Add("@VR_IN_EXTERT", SqlDbType.Bit).Value = False
                'BUGFIX: NÃO PODE DEIXAR SEM INFORMAR O SQL, VAI DAR PROBLEMAS COM OUTRAS INFORMAÇÕES DEPOIS!
                VR_Sql.Parameters.Add("@VR_QT_MAQUINAS", SqlDbType.Int).Value = VR_QT_MAQ

                Dim PM_ID_MAQ_RETORNO = VR_Sql.Parameters.Add("@VR_ID_MAQ_RETORNO", SqlDbType.Int)
                PM_ID_MAQ_RETORNO.Direction = ParameterDirection.Output

                Dim PM_DS_RETORNO = VR_Sql.Parameters.Add("@VR_DS_RETORNO", SqlDbType.VarChar, 500)
                PM_DS_RETORNO.Direction = ParameterDirection.Output

                Try
                    Cursor.Current = Cursors.WaitCursor
                    TSS_Status.Text = "ABRINDO CONEXÃO COM O BANCO DE DADOS..."
                    VR_Con.Open()

                    TSS_Status.Text = "VERIFICANDO MÁQUINA..."
                    VR_Sql.ExecuteNonQuery()

                    Dim VR_RETORNO As String = ""

                    If PM_DS_RETORNO.Value IsNot DBNull.Value Then
                        VR_RETORNO = PM_DS_RETORNO.Value.ToString().Trim()
                    End If

                    ' This is an exact text match, so the procedure's message must equal this
                    ' literal, accents and final period included. Any other text falls to the
                    ' generic branch below, and the registry keeps the old ID.
                    If VR_RETORNO = "MÁQUINA NÃO LOCALIZADA." Then
                        LimparIDMaquina()
                        VR_ID_MAQ = 0

                        PrepararNovaMaquina()

                        TSS_Status.Text = "MÁQUINA NÃO LOCALIZADA. A CONFIGURAÇÃO LOCAL FOI REMOVIDA."
                        MessageBox.Show("ESTA MÁQUINA NÃO EXISTE MAIS NO BANCO DE DADOS." & vbCrLf & vbCrLf & "A CONFIGURAÇÃO LOCAL FOI REMOVIDA. CLIQUE NOVAMENTE EM ATIVAR PARA CADASTRAR ESTA MÁQUINA.",
                                        "ObmeFen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return False
                    End If

                    If VR_RETORNO <> "OK" Then
                        TSS_Status.Text = VR_RETORNO
                        MessageBox.Show(VR_RETORNO, "ObmeFen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return False
                    End If

                    ' Even after "OK", a null or non-positive ID returns False and leaves both the
                    ' field and the registry unchanged.
                    If PM_ID_MAQ_RETORNO.Value Is DBNull.Value Then
                        TSS_Status.Text = "ERRO: ID DA MÁQUINA NÃO RETORNADO."
                        Return False
                    End If

                    Dim VR_ID_MAQ_GRAVADO As Integer = Convert.ToInt32(PM_ID_MAQ_RETORNO.Value)

                    If VR_ID_MAQ_GRAVADO <= 0 Then
                        TSS_Status.Text = "ERRO: ID DA MÁQUINA INVÁLIDO."
                        Return False
                    End If

                    ' The field is updated along with the registry. A later Ativar click then
                    ' sends this ID, and the procedure gets an existing ID instead of 0.
                    VR_ID_MAQ = VR_ID_MAQ_GRAVADO
                    SalvarIDMaquina(VR_ID_MAQ)

                    TXT_ID_MAQ.Text = VR_ID_MAQ.ToString()

                    TSS_Status.Text = "MÁQUINA GRAVADA COM SUCESSO!"

                    ' Only a successful save closes the dialog; the login that opened it then
                    ' reads the new ID and completes the login.
                    DialogResult = DialogResult.OK

                    Return True

                Catch ex As SqlException
                    ' SQL Server raises 2601 for a duplicate key in a unique index and 2627 for a
                    ' violated primary key or unique constraint. Both get the same message.
                    If ex.Number = 2601 OrElse ex.Number = 2627 Then
                        TSS_Status.Text = "JÁ EXISTE UMA MÁQUINA CADASTRADA COM ESTE IDENTIFICADOR."
                        MessageBox.Show("JÁ EXISTE UMA MÁQUINA CADASTRADA COM ESTE IDENTIFICADOR.", "ObmeFen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return False
                    End If

                    TSS_Status.Text = "ERRO: " & ex.Message
                    MessageBox.Show("ERRO AO GRAVAR A MÁQUINA:" & vbCrLf & vbCrLf & ex.Message, "ObmeFen", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False

                Catch ex As Exception
                    TSS_Status.Text = "ERRO: " & ex.Message
                    MessageBox.Show("ERRO AO GRAVAR A MÁQUINA:" & vbCrLf & vbCrLf & ex.Message, "ObmeFen", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False

                Finally
                    ' Runs on every exit path, early returns included, so the wait cursor is
                    ' always reset.
                    Cursor.Current = Cursors.Default
                End Try
            End Using
        End Using

    End Function

    ''' <summary>
    ''' The result is ignored. On failure the form stays open, so the user can correct the
    ''' description and click again.
    ''' </summary>
    Private Sub BTN_Ativar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_Ativar.Click
        ExecutarProcedure()
    End Sub


    ''' <summary>
    ''' The UPDATE runs only when the form holds a positive ID, so a machine still marked NOVO skips
    ''' it. The update sets IN_Ativo to 0 and stamps DT_UltAces with the server's time.
    ''' </summary>
    Private Sub BTN_Cancelar_Click(sender As Object, e As EventArgs) Handles BTN_Cancelar.Click
        Try
            If VR_ID_MAQ > 0 Then
                Using VR_Con As New SqlConnection(VR_GB_DS_ConexaoBD)
                    Dim vr_cmd As String =
                        "UPDATE GC_Maquinas SET " &
                        "IN_Ativo = 0, " &
                        "DT_UltAces = GETDATE() " &
                        "WHERE ID_Maq = @ID_Maq"

                    Using VR_Sql As New SqlCommand(vr_cmd, VR_Con)
                        VR_Sql.Parameters.Add("@ID_Maq", SqlDbType.Int).Value = VR_ID_MAQ

                        VR_Con.Open()
                        VR_Sql.ExecuteNonQuery()
                    End Using
                End Using
            End If

            ' The End statement after this stops the whole application at once, so the form never
            ' returns a DialogResult. If the update or Limpar throws, the catch shows the error
            ' and the application keeps running with the form open.
            Cfg_Sessao.Limpar()

            End

        Catch ex As Exception
            MessageBox.Show("ERRO AO FINALIZAR A SESSÃO:" & vbCrLf & vbCrLf & ex.Message, "ObmeFen", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
