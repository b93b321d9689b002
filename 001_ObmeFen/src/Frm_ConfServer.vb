' Edits and tests the connection settings for three database servers, each matched to a fixed
' company slot numbered 1 to 3. On load, each slot is read through Cfg_Servidores.Ler and shown
' with its saved status. Saving copies the text boxes into the shared VR_ variables and passes
' each slot to Retorn_Empresa. That method builds a connection string with SETABD, looks up the
' slot's company in GC_Empresas, and writes the slot through Cfg_Servidores.Gravar only when that
' lookup finds a row. Escreve adds timestamped lines to the status log throughout, and the form
' closes with OK once at least one server succeeds.
Imports System.Data.SqlClient

Public Class Frm_ConfServer
    ''' <summary>
    ''' Set only by Retorn_Empresa, which resets it at the start of each call, so it reflects only
    ''' the latest lookup.
    ''' </summary>
    Dim VR_IN_ACHOU As Boolean = False

    Private ReadOnly VR_SetaBD As New SETABD
    Private Sub Frm_ConfServer_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim s1 As DadosServidor = Cfg_Servidores.Ler(1)
        TXT_IP_Server1.Text = s1.ID_Server
        TXT_NM_Server1.Text = s1.NM_Server
        TXT_NM_BD1.Text = s1.NM_BDServer
        TXT_DS_Login1.Text = s1.DS_Login
        TXT_DS_Senha1.Text = s1.DS_Senha

        Dim s2 As DadosServidor = Cfg_Servidores.Ler(2)
        TXT_IP_Server2.Text = s2.ID_Server
        TXT_NM_Server2.Text = s2.NM_Server
        TXT_NM_BD2.Text = s2.NM_BDServer
        TXT_DS_Login2.Text = s2.DS_Login
        TXT_DS_Senha2.Text = s2.DS_Senha

        Dim s3 As DadosServidor = Cfg_Servidores.Ler(3)
        TXT_IP_Server3.Text = s3.ID_Server
        TXT_NM_Server3.Text = s3.NM_Server
        TXT_NM_BD3.Text = s3.NM_BDServer
        TXT_DS_Login3.Text = s3.DS_Login
        TXT_DS_Senha3.Text = s3.DS_Senha

        MostrarSituacao(Lbl_Sit1, s1)
        MostrarSituacao(Lbl_Sit2, s2)
        MostrarSituacao(Lbl_Sit3, s3)

        ' Runs once per load. A second call would attach Campo_KeyDown again and make each Enter
        ' move focus twice.
        LigarEnterEntreCampos()

        TXT_IP_Server1.Focus()
    End Sub

    Private Sub LigarEnterEntreCampos()
        ' Only text boxes placed directly inside the three group boxes get the Enter handling;
        ' boxes nested deeper are not visited.
        For Each caixa As GroupBox In {GroupBox1, GroupBox2, GroupBox3}
            For Each Ctl As Control In caixa.Controls
                If TypeOf Ctl Is TextBox Then
                    AddHandler Ctl.KeyDown, AddressOf Campo_KeyDown
                End If
            Next
        Next
    End Sub

    Private Sub Campo_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode <> Keys.Enter Then Exit Sub

        ' Stops the Enter key from reaching the text box, which would otherwise beep or insert the
        ' key.
        e.SuppressKeyPress = True

        ' The last field of the third server ends the sequence, so Enter there saves instead of
        ' moving on.
        If sender Is TXT_DS_Senha3 Then
            Btn_Gravar.PerformClick()
        Else
            ' Moves forward through tab-stop controls, including nested ones, and wraps past the
            ' last control.
            SelectNextControl(DirectCast(sender, Control), True, True, True, True)
        End If
    End Sub

    ''' <summary>
    ''' Has two modes. When testadaAgora is set, only deuCerto matters and d is ignored; otherwise
    ''' the label shows whether d holds saved settings.
    ''' </summary>
    Private Shared Sub MostrarSituacao(alvo As Label, d As DadosServidor,
                                       Optional testadaAgora As Boolean = False,
                                       Optional deuCerto As Boolean = False)
        If testadaAgora Then
            If deuCerto Then
                alvo.ForeColor = Color.FromArgb(15, 130, 90)
                alvo.Text = "Conexão testada: OK"
            Else
                alvo.ForeColor = Color.FromArgb(190, 55, 55)
                alvo.Text = "Não foi possível conectar"
            End If
            Exit Sub
        End If

        If d Is Nothing OrElse Not d.EstaConfigurado Then
            alvo.ForeColor = SystemColors.GrayText
            alvo.Text = "Não configurado"
        Else
            alvo.ForeColor = SystemColors.GrayText
            alvo.Text = "Gravado: " & d.NM_Server
        End If
    End Sub

    Private Sub Btn_Gravar_Click(sender As Object, e As EventArgs) Handles Btn_Gravar.Click
        TXT_Status_Conf.Text = ""

        ' Each check blocks saving only when the field is blank in all three slots. A slot with
        ' partial data still passes and is rejected later by Retorn_Empresa or by the connection
        ' attempt.
        If TXT_IP_Server1.Text = "" And TXT_IP_Server2.Text = "" And TXT_IP_Server3.Text = "" Then
            MsgBox("IP do servidor em branco.", MsgBoxStyle.Information, "Atenção!")
            TXT_IP_Server1.Focus()
            Exit Sub
        End If

        If TXT_NM_Server1.Text = "" And TXT_NM_Server2.Text = "" And TXT_NM_Server3.Text = "" Then
            MsgBox("Descrição do servidor em branco.", MsgBoxStyle.Information, "Atenção!")
            TXT_NM_Server1.Focus()
            Exit Sub
        End If

        If TXT_NM_BD1.Text = "" And TXT_NM_BD2.Text = "" And TXT_NM_BD3.Text = "" Then
            MsgBox("Nome do banco de dados em branco.", MsgBoxStyle.Information, "Atenção!")
            TXT_NM_BD1.Focus()
            Exit Sub
        End If

        If TXT_DS_Login1.Text = "" And TXT_DS_Login2.Text = "" And TXT_DS_Login3.Text = "" Then
            MsgBox("Login do servidor em branco.", MsgBoxStyle.Information, "Atenção!")
            TXT_DS_Login1.Focus()
            Exit Sub
        End If

        If TXT_DS_Senha1.Text = "" And TXT_DS_Senha2.Text = "" And TXT_DS_Senha3.Text = "" Then
            MsgBox("Senha para conexão do servidor em branco.", MsgBoxStyle.Information, "Atenção!")
            TXT_DS_Senha1.Focus()
            Exit Sub
        End If

        ' Copies each field into the VR_ variables declared outside this class, so other code can
        ' see the values that were tested.
        VR_ID_Server1 = TXT_IP_Server1.Text
        VR_NM_Server1 = TXT_NM_Server1.Text
        VR_NM_BD1 = TXT_NM_BD1.Text
        VR_DS_Login1 = TXT_DS_Login1.Text
        VR_DS_Senha1 = TXT_DS_Senha1.Text

        VR_ID_Server2 = TXT_IP_Server2.Text
        VR_NM_Server2 = TXT_NM_Server2.Text
        VR_NM_BD2 = TXT_NM_BD2.Text
        VR_DS_Login2 = TXT_DS_Login2.Text
        VR_DS_Senha2 = TXT_DS_Senha2.Text

        VR_ID_Server3 = TXT_IP_Server3.Text
        VR_NM_Server3 = TXT_NM_Server3.Text
        VR_NM_BD3 = TXT_NM_BD3.Text
        VR_DS_Login3 = TXT_DS_Login3.Text
        VR_DS_Senha3 = TXT_DS_Senha3.Text

        Me.Cursor = Cursors.WaitCursor
        Btn_Gravar.Enabled = False

        Dim VR_ConectouPeloMenos As Boolean = False
        Try
            Escreve("ACESSANDO CONEXÃO DO PRIMEIRO SERVIDOR.")
            ' Server 1 is always attempted. Servers 2 and 3 are attempted only when their
            ' description is filled, even if their IP is blank.
            Dim deu1 As Boolean = Retorn_Empresa("1", VR_ID_Server1, VR_NM_Server1, VR_DS_Login1, VR_DS_Senha1, VR_NM_BD1)
            MostrarSituacao(Lbl_Sit1, Nothing, True, deu1)
            Escreve(If(deu1, "CONFIGURADO REGISTRO PARA PRIMEIRO SERVIDOR.", "NÃO FOI POSSÍVEL CONFIGURAR PRIMEIRO SERVIDOR."))
            ' Collects the results with Or. For example, deu1 False and deu2 True gives True,
            ' which is enough to close the form as saved.
            VR_ConectouPeloMenos = VR_ConectouPeloMenos Or deu1

            If VR_NM_Server2 <> "" Then
                Escreve("ACESSANDO CONEXÃO DO SEGUNDO SERVIDOR.")
                Dim deu2 As Boolean = Retorn_Empresa("2", VR_ID_Server2, VR_NM_Server2, VR_DS_Login2, VR_DS_Senha2, VR_NM_BD2)
                MostrarSituacao(Lbl_Sit2, Nothing, True, deu2)
                Escreve(If(deu2, "CONFIGURADO REGISTRO PARA SEGUNDO SERVIDOR.", "NÃO FOI POSSÍVEL CONFIGURAR SEGUNDO SERVIDOR."))
                VR_ConectouPeloMenos = VR_ConectouPeloMenos Or deu2
            End If

            If VR_NM_Server3 <> "" Then
                Escreve("ACESSANDO CONEXÃO DO TERCEIRO SERVIDOR.")
                Dim deu3 As Boolean = Retorn_Empresa("3", VR_ID_Server3, VR_NM_Server3, VR_DS_Login3, VR_DS_Senha3, VR_NM_BD3)
                MostrarSituacao(Lbl_Sit3, Nothing, True, deu3)
                Escreve(If(deu3, "CONFIGURADO REGISTRO PARA TERCEIRO SERVIDOR.", "NÃO FOI POSSÍVEL CONFIGURAR TERCEIRO SERVIDOR."))
                VR_ConectouPeloMenos = VR_ConectouPeloMenos Or deu3
            End If
        Finally
            ' Runs even if an exception escapes, so the button and cursor are always restored.
            Btn_Gravar.Enabled = True
            Me.Cursor = Cursors.Default
        End Try

        If VR_ConectouPeloMenos Then
            MessageBox.Show("Configuração gravada." & Environment.NewLine & Environment.NewLine &
                            "A conexão nova vale a partir do próximo login.",
                            "Configuração", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Returning OK lets the caller tell a successful save from a cancel through
            ' Btn_Voltar.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Else
            MessageBox.Show("Nenhuma conexão pôde ser estabelecida." & Environment.NewLine &
                            "Confira os dados e o registro abaixo.",
                            "Configuração", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    Function Retorn_Empresa(VR_ID_Empresa As String, VR_ID_Server As String, VR_NM_Server As String,
                            VR_DS_Login As String, VR_DS_Senha As String, VR_NM_BD As String) As Boolean

        ' Reset here because the field outlives each call.
        VR_IN_ACHOU = False

        ' A blank IP fails at once, before the shared connection string is touched.
        If VR_ID_Server = "" Then
            Escreve("Parâmetros do servidor em branco.")
            Return False
        End If

        ' Overwrites the shared connection string on every attempt. After a save it holds the last
        ' server tried, even if that server failed.
        VR_GB_DS_ConexaoBD = VR_SetaBD.RetornaStr_Conexao(VR_ID_Server, VR_DS_Login, VR_DS_Senha, VR_NM_BD)

        Try
            Escreve("CONECTANDO NO BANCO DE DADOS.")

            Using cnx As New SqlConnection(VR_GB_DS_ConexaoBD)
                Using cmd As New SqlCommand("SELECT ID_Empresa, DS_Empresa FROM GC_Empresas WHERE ID_Empresa = @id", cnx)
                    ' The slot number, "1" to "3", is used as the company id, so each server's
                    ' database must contain that company.
                    cmd.Parameters.AddWithValue("@id", VR_ID_Empresa)
                    cnx.Open()

                    Using Dr1 As SqlDataReader = cmd.ExecuteReader()
                        ' If several rows match, the last DS_Empresa read wins. It is uppercased
                        ' before use.
                        While Dr1.Read
                            VR_DS_Empresa = Dr1("DS_Empresa").ToString.ToUpper
                            VR_IN_ACHOU = True
                            Escreve("CONEXÃO INICIADA: " & VR_DS_Empresa)
                        End While
                    End Using
                End Using
            End Using

        Catch ex As Exception
            ' Any failure to open the connection or run the query, such as a bad login, an
            ' unreachable host or a missing table, lands here. The slot's stored settings stay as
            ' they were.
            Escreve("ERRO: " & ex.Message)
            Return False
        End Try

        If Not VR_IN_ACHOU Then
            ' The connection worked, but nothing is stored because the company row is missing.
            Escreve("Conectou, mas não achou a empresa " & VR_ID_Empresa & " em GC_Empresas.")
            Return False
        End If

        ' Indice is the slot number, for example CInt("2") = 2, so the record matches the index
        ' that Cfg_Servidores.Ler uses when the form loads.
        Cfg_Servidores.Gravar(New DadosServidor With {
            .Indice = CInt(VR_ID_Empresa),
            .ID_Empresa = VR_ID_Empresa,
            .DS_Empresa = VR_DS_Empresa,
            .ID_Server = VR_ID_Server,
            .NM_Server = VR_NM_Server,
            .NM_BDServer = VR_NM_BD,
            .DS_Login = VR_DS_Login,
            .DS_Senha = VR_DS_Senha
        })

        Escreve("CONEXÃO REALIZADA E GRAVADA.")
        Return True
    End Function

    Private Sub Btn_Limpar_Click(sender As Object, e As EventArgs) Handles Btn_Limpar.Click
        ' Any answer other than Yes, including closing the box, leaves the stored settings
        ' unchanged.
        If MessageBox.Show("Apagar a configuração dos três servidores?" & Environment.NewLine &
                           "Sem ela ninguém consegue entrar no sistema.",
                           "Atenção!", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes Then
            Exit Sub
        End If

        ' Clears the stored settings first, then the screen, so the screen never shows values that
        ' are no longer stored.
        Cfg_Servidores.LimparTodos()

        For Each caixa As GroupBox In {GroupBox1, GroupBox2, GroupBox3}
            For Each Ctl As Control In caixa.Controls
                If TypeOf Ctl Is TextBox Then
                    Ctl.Text = ""
                End If
            Next
        Next

        ' Passing Nothing without the test flags shows "Não configurado".
        MostrarSituacao(Lbl_Sit1, Nothing)
        MostrarSituacao(Lbl_Sit2, Nothing)
        MostrarSituacao(Lbl_Sit3, Nothing)

        Escreve("CONFIGURAÇÃO APAGADA.")
        TXT_IP_Server1.Focus()
    End Sub

    Private Sub Btn_Voltar_Click(sender As Object, e As EventArgs) Handles Btn_Voltar.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' While a child control has focus, these keys reach this handler only if the form's KeyPreview
    ''' is on.
    ''' </summary>
    Private Sub Frm_ConfServer_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F2 Then
            Btn_Gravar.PerformClick()
        ElseIf e.KeyCode = Keys.F5 Then
            Btn_Limpar.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Empty messages are skipped so the log gets no timestamp-only lines.
    ''' </summary>
    Private Sub Escreve(texto As String)
        If String.IsNullOrEmpty(texto) Then Exit Sub
        ' Puts the newest line first, for example "05/03/2024 14:07:09  CONECTANDO NO BANCO DE
        ' DADOS." on top of the older text.
        TXT_Status_Conf.Text = DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss") & "  " & texto & Environment.NewLine & TXT_Status_Conf.Text
        ' Forces a repaint because saving runs on the UI thread, and without it the log would
        ' update only after all servers were tried.
        TXT_Status_Conf.Refresh()
    End Sub
End Class
