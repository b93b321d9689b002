' A full-screen KPI dashboard that reads its panel setup and KPI values from SQL Server and shows
' them as pages of cards. Load places the form on the configured monitor, keeps the display awake
' and hides the cursor. CarregaCabecalho must succeed and set VR_IN_Cabecalho before
' CarregaValores fills VR_Tabela from the stored procedure and MostraPagina rebuilds the grid from
' it. TMR_Atualiza reloads the values, TMR_Pagina moves VR_Pagina forward when there is more than
' one page, and TMR_Versao checks for a new version once a day. A user close needs the password
' unless VR_IN_Liberado is already set, and the two public flags tell the caller why the form
' closed.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices

Public Class Frm_Painel
    ' Intenções passadas de volta ao Sub Main
    Public VR_IN_Configurar As Boolean
    ''' <summary>
    ''' True only when the 3 h update in TMR_Versao_Tick reports success, just before the form
    ''' closes itself.
    ''' </summary>
    Public VR_IN_Atualizou As Boolean

    ' Estado
    Private VR_DT_Versao As Date
    ''' <summary>
    ''' With a 60-second interval, at least one tick falls inside the 3 h hour that TMR_Versao_Tick
    ''' waits for.
    ''' </summary>
    Private WithEvents TMR_Versao As New Timer With {.Interval = 60_000}
    Private VR_ID_Painel As Integer
    ''' <summary>
    ''' True only after the header query found this panel's row. CarregaValores retries the header
    ''' until then, so a database outage at startup recovers on a later refresh.
    ''' </summary>
    Private VR_IN_Cabecalho As Boolean
    ''' <summary>
    ''' When true, FormClosing lets the form close without asking for the password.
    ''' </summary>
    Private VR_IN_Liberado As Boolean
    Private VR_Tabela As DataTable
    Private VR_QT_KPITela As Integer = 6
    ''' <summary>
    ''' Zero-based page index. MostraPagina resets it to 0 when it passes the last page, which also
    ''' covers a refresh that returns fewer rows.
    ''' </summary>
    Private VR_Pagina As Integer

    Private ReadOnly COR_FUNDO As Color = Color.FromArgb(26, 32, 43)
    Private ReadOnly COR_TEXTO As Color = Color.FromArgb(232, 236, 242)
    Private ReadOnly COR_CINZA As Color = Color.FromArgb(154, 164, 178)

    <DllImport("kernel32.dll")>
    Private Shared Function SetThreadExecutionState(ByVal esFlags As UInteger) As UInteger
    End Function

    Private Sub Frm_Painel_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Abre no monitor escolhido em Configurar
        VR_ID_Painel = VR_Cfg("ID_Painel")
        ' The form takes the monitor's bounds before it is maximized, so it maximizes on that
        ' screen.
        Dim VR_TI_Monitor As Rectangle = Monitor(Val(VR_Cfg("Monitor"))).Bounds
        Location = VR_TI_Monitor.Location
        Size = VR_TI_Monitor.Size

        WindowState = FormWindowState.Maximized
        ' ES_CONTINUOUS with system- and display-required keeps the machine and screen awake until
        ' FormClosed passes the continuous flag alone.
        SetThreadExecutionState(&H80000001UI Or &H2UI)  ' tela não apaga
        Cursor.Hide()

        CarregaCabecalho()
        TMR_Relogio_Tick(Nothing, Nothing)  ' já mostra a hora certa na abertura
        TMR_Relogio.Start()
        TMR_Atualiza.Start()
        TMR_Versao.Start()
    End Sub

    ''' <summary>
    ''' Card sizes come from PNL_Grade.ClientSize, so building the cards here uses the panel's size
    ''' once it is on screen.
    ''' </summary>
    Private Sub Frm_Painel_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Só aqui, com a tela já no ar, os cards são montados
        CarregaValores()
    End Sub

    Sub CarregaCabecalho()
        Dim VR_IN_FilhoEmp As Boolean
        Dim VR_SQL As String

        ' Checks whether GEmp_Empreendimentos exists. The subtitle query names that table only
        ' when it does, so the same SQL runs on databases without it.
        Try
            Using VR_Conecta As SqlConnection = New SqlConnection(Conexao()),
                  VR_Comando As SqlCommand = New SqlCommand("SELECT CAST(CASE WHEN OBJECT_ID('GEmp_Empreendimentos', 'U') IS NULL THEN 0 ELSE 1 END AS BIT)", VR_Conecta)
                VR_Conecta.Open()
                VR_IN_FilhoEmp = CBool(VR_Comando.ExecuteScalar())
            End Using

        Catch ex As Exception
            ' The header flag stays false, so the next CarregaValores call tries the header again.
            LBL_Rodape.Text = "SEM CONEXÃO COM O BANCO, TENTANDO DE NOVO A CADA 1 MINUTO..."
            Exit Sub
        End Try

        ' The subtitle is the trade name, or the company name when that is empty, followed by the
        ' development. When the panel has no development the subquery gives NULL, the
        ' concatenation becomes NULL, and ISNULL falls back to 'EMPRESA TODA'.
        VR_SQL = "SELECT P.DS_Painel, ISNULL(NULLIF(E.NM_Fantasia, ''), E.DS_Empresa) + ' · ' + " & If(VR_IN_FilhoEmp,
            "ISNULL('EMPREENDIMENTO: ' + (SELECT O.NM_Empreen FROM GEmp_Empreendimentos O WHERE O.ID_Empreen = P.ID_Empreen), 'EMPRESA TODA')",
            "'EMPRESA TODA'") & " AS DS_Sub, ISNULL(P.QT_KPITela, 6) AS QT_KPITela, ISNULL(P.QT_SegTroca, 15) AS QT_SegTroca FROM GMI_Painel P INNER JOIN GC_Empresas E ON E.ID_Empresa = P.ID_Empresa WHERE P.ID_Painel = " & VR_ID_Painel

        Try
            Using VR_Conecta As SqlConnection = New SqlConnection(Conexao()),
                  VR_Comando As SqlCommand = New SqlCommand(VR_SQL, VR_Conecta)
                VR_Conecta.Open()
                Using VR_Resultado As SqlDataReader = VR_Comando.ExecuteReader()
                    If VR_Resultado.Read() Then
                        LBL_Titulo.Text = VR_Resultado("DS_Painel").ToString()
                        LBL_Sub.Text = VR_Resultado("DS_Sub").ToString().ToUpper()
                        VR_QT_KPITela = VR_Resultado("QT_KPITela")
                        ' The interval is in milliseconds, so 15 seconds gives 15000.
                        TMR_Pagina.Interval = CInt(VR_Resultado("QT_SegTroca")) * 1000
                        VR_IN_Cabecalho = True
                    Else
                        ' Without a row the header flag stays false, so no cards are drawn and
                        ' every refresh looks for the panel again.
                        LBL_Titulo.Text = "PAINEL NÃO ENCONTRADO"
                        LBL_Sub.Text = "TECLE F11 E ESCOLHA OUTRO PAINEL NA CONFIGURAÇÃO"
                    End If
                End Using
            End Using
        Catch ex As Exception
            LBL_Rodape.Text = "ERRO: " & ex.Message
        End Try
    End Sub

    Sub CarregaValores()
        If Not VR_IN_Cabecalho Then CarregaCabecalho()
        If Not VR_IN_Cabecalho Then Exit Sub

        Try
            ' Filling a new table and swapping it in only on success keeps the previous data and
            ' cards on screen when the procedure fails.
            Dim VR_NovaTabela As New DataTable
            Using VR_Adaptador As SqlDataAdapter = New SqlDataAdapter("PGMI_PainelValores", Conexao())
                VR_Adaptador.SelectCommand.CommandType = CommandType.StoredProcedure
                ' The rows need VL_KPI, DS_Unidade, VL_Meta, TP_Sentido, DS_KPI, DS_Modulo and
                ' DT_UltAtual, which Card and the footer read.
                VR_Adaptador.SelectCommand.Parameters.AddWithValue("@VR_ID_Painel", VR_ID_Painel)
                VR_Adaptador.Fill(VR_NovaTabela)
            End Using
            VR_Tabela = VR_NovaTabela
            MostraPagina()

        Catch ex As Exception
            LBL_Rodape.Text = "SEM CONEXÃO COM O BANCO, TENTANDO DE NOVO A CADA 1 MINUTO..."
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the grid for VR_Pagina from VR_Tabela. It is called after each successful load and
    ''' on each TMR_Pagina tick.
    ''' </summary>
    Sub MostraPagina()
        PNL_Grade.SuspendLayout()

        ' Disposing a child also removes it from PNL_Grade.Controls, so index 0 always holds the
        ' next remaining card until the panel is empty. The fonts of a card's labels are not
        ' disposed with them, so they are disposed after the card.
        While PNL_Grade.Controls.Count > 0
            Dim VR_Fontes = PNL_Grade.Controls(0).Controls.OfType(Of Label)().Select(Function(VR_LBL) VR_LBL.Font).ToList()
            PNL_Grade.Controls(0).Dispose()
            VR_Fontes.ForEach(Sub(VR_Fonte) VR_Fonte.Dispose())
        End While

        Dim VR_QT_Total As Integer = VR_Tabela.Rows.Count
        ' With no rows the panel shows a message and the page timer stops.
        If VR_QT_Total = 0 Then
            PNL_Grade.Controls.Add(New Label With {
                .Text = "NENHUM INDICADOR NESTE PAINEL. ESCOLHA OS KPI EM PAINEL > CONFIGURAÇÃO DE PAINEL...",
                .AutoSize = True, .Location = New Point(48, 40), .ForeColor = COR_CINZA, .Font = New Font("Segoe UI", 26, FontStyle.Regular, GraphicsUnit.Pixel)})
            PNL_Grade.ResumeLayout()
            LBL_Rodape.Text = ""
            TMR_Pagina.Stop()
            Exit Sub
        End If

        ' For example, 14 KPIs at 6 per screen gives 14/6 = 2.33, rounded up to 3 pages.
        Dim VR_QT_Paginas As Integer = Math.Ceiling(VR_QT_Total / VR_QT_KPITela)
        If VR_Pagina >= VR_QT_Paginas Then VR_Pagina = 0

        ' Grade mais próxima do proporcional às células da tela
        Dim VR_QT_Colunas As Integer
        Dim VR_QT_Linhas As Integer
        ' The counts 1–4, 8, 9 and 12 get a matching grid. Any other count, 6 included, uses 3
        ' columns by 2 rows.
        Select Case VR_QT_KPITela
            Case 1, 2, 3 : VR_QT_Colunas = VR_QT_KPITela : VR_QT_Linhas = 1
            Case 4 : VR_QT_Colunas = 2 : VR_QT_Linhas = 2
            Case 8 : VR_QT_Colunas = 4 : VR_QT_Linhas = 2
            Case 9 : VR_QT_Colunas = 3 : VR_QT_Linhas = 3
            Case 12 : VR_QT_Colunas = 4 : VR_QT_Linhas = 3
            Case Else : VR_QT_Colunas = 3 : VR_QT_Linhas = 2
        End Select

        Const VR_QT_Gap As Integer = 28
        ' The side margins total 96 (48 each) and the top and bottom margins total 64 (32 each).
        ' For a 1920×900 panel with 3×2 cells: (1920−96−56)\3 = 589 wide and (900−64−28)\2 = 404
        ' high.
        Dim VR_LA_Card As Integer = (PNL_Grade.ClientSize.Width - 96 - VR_QT_Gap * (VR_QT_Colunas - 1)) \ VR_QT_Colunas
        Dim VR_AL_Card As Integer = (PNL_Grade.ClientSize.Height - 64 - VR_QT_Gap * (VR_QT_Linhas - 1)) \ VR_QT_Linhas

        For i As Integer = 0 To VR_QT_KPITela - 1
            ' On page 1 at 6 per screen, i = 0 maps to row 6. The loop ends early on the last,
            ' partly filled page.
            Dim VR_Posicao As Integer = VR_Pagina * VR_QT_KPITela + i
            If VR_Posicao >= VR_QT_Total Then Exit For

            Dim VR_Card As Panel = Card(VR_Tabela.Rows(VR_Posicao), VR_LA_Card, VR_AL_Card)
            ' For example, i = 4 in 3 columns falls in column 1, row 1, giving x = 48 + 589 + 28 =
            ' 665.
            VR_Card.Location = New Point(48 + (i Mod VR_QT_Colunas) * (VR_LA_Card + VR_QT_Gap),
                                         32 + (i \ VR_QT_Colunas) * (VR_AL_Card + VR_QT_Gap))
            PNL_Grade.Controls.Add(VR_Card)
        Next

        PNL_Grade.ResumeLayout()

        ' MAX over the column gives DBNull when every DT_UltAtual is null, and the footer then
        ' shows "-".
        Dim VR_DT_Ultima = VR_Tabela.Compute("MAX(DT_UltAtual)", "")
        LBL_Rodape.Text = "ATUALIZADO ÀS " & If(IsDBNull(VR_DT_Ultima), "-", CDate(VR_DT_Ultima).ToString("HH:mm")) & " · ATUALIZA SOZINHO A CADA 1 MINUTO" &
            If(VR_QT_Paginas > 1, " · TELA " & (VR_Pagina + 1) & " DE " & VR_QT_Paginas & " (TROCA A CADA " & (TMR_Pagina.Interval \ 1000) & " s)", "")
        ' The page timer runs only when there are at least two pages.
        TMR_Pagina.Enabled = VR_QT_Paginas > 1
    End Sub

    ' Um card de KPI, ajustado ao tamanho da célula
    Function Card(VR_Linha As DataRow, VR_W As Integer, VR_H As Integer) As Panel
        ' Without a goal the card stays grey and reads "SEM META". With a goal it turns green or
        ' red.
        Dim VR_Valor As Decimal = VR_Linha("VL_KPI")
        Dim VR_DS_Unidade As String = VR_Linha("DS_Unidade").ToString()
        Dim VR_TX_Status As String = "SEM META"
        Dim VR_TX_Meta As String = "SEM META"
        Dim VR_CO_Status As Color = Color.FromArgb(138, 148, 166)
        Dim VR_CO_Valor As Color = Color.FromArgb(196, 203, 214)

        If Not IsDBNull(VR_Linha("VL_Meta")) Then
            Dim VR_Meta As Decimal = VR_Linha("VL_Meta")
            ' "MENOR" means lower is better, so a value of 8 against a goal of 10 is on target.
            ' Any other text means higher is better.
            Dim VR_IN_Sentido As Boolean = VR_Linha("TP_Sentido").ToString() = "MENOR"
            Dim VR_IN_NaMeta As Boolean = If(VR_IN_Sentido, VR_Valor <= VR_Meta, VR_Valor >= VR_Meta)

            VR_TX_Status = If(VR_IN_NaMeta, "NA META", "FORA DA META")
            VR_CO_Status = If(VR_IN_NaMeta, Color.FromArgb(52, 199, 123), Color.FromArgb(240, 82, 82))
            VR_CO_Valor = VR_CO_Status
            ' For example, a goal of 50 with no unit reads "META: 50 OU MAIS".
            VR_TX_Meta = "META: " & If(VR_IN_Sentido, "ATÉ " & FormatarKPI(VR_Meta, VR_DS_Unidade), FormatarKPI(VR_Meta, VR_DS_Unidade) & " OU MAIS")
        End If

        ' Margens, textos e o valor se ajustando ao tamanho da célula
        Dim VR_Zoom As Single = Math.Max(0.45F, Math.Min(VR_W / 590.0F, VR_H / 400.0F))

        ' Zoom scales against a 590×400 reference card, takes the tighter of the two ratios and
        ' never goes below 0.45. A 589×404 cell gives min(0.998, 1.01) ≈ 0.998.
        Dim VR_Ret As New Panel With {.Size = New Size(VR_W, VR_H), .BackColor = COR_FUNDO}
        ' A colour strip docked at the top, about 12 px high at zoom 1.
        VR_Ret.Controls.Add(New Panel With {.Dock = DockStyle.Top, .Height = CInt(10 * VR_Zoom) + 2, .BackColor = VR_CO_Status})

        ' selo do status escrito, para quem é daltônico
        Dim VR_LBL_Status As New Label With {.Text = VR_TX_Status, .AutoSize = True, .ForeColor = VR_CO_Status,
            .Padding = New Padding(6, 3, 6, 3), .Font = New Font("Segoe UI", 18 * VR_Zoom, FontStyle.Bold, GraphicsUnit.Pixel)}
        ' Draws a 2 px border inset by one pixel around the badge in the status colour, with a new
        ' pen on each paint.
        AddHandler VR_LBL_Status.Paint, Sub(s, e)
                                            Using VR_Caneta As New Pen(VR_CO_Status, 2)
                                                e.Graphics.DrawRectangle(VR_Caneta, 1, 1, VR_LBL_Status.Width - 2, VR_LBL_Status.Height - 2)
                                            End Using
                                        End Sub
        VR_Ret.Controls.Add(VR_LBL_Status)
        ' The badge is placed after it is added so that PreferredWidth reflects its font, which
        ' right-aligns it with a 32×zoom margin.
        VR_LBL_Status.Location = New Point(VR_W - CInt(32 * VR_Zoom) - VR_LBL_Status.PreferredWidth, CInt(36 * VR_Zoom))

        Dim VR_Fonte_KPI As New Font("Segoe UI", 32 * VR_Zoom, FontStyle.Bold, GraphicsUnit.Pixel)
        ' The name stops 44×zoom short of the badge and is 2.3 font heights tall, so long names
        ' wrap to two lines and then end in an ellipsis.
        Dim VR_LBL_KPI As New Label With {.Text = VR_Linha("DS_KPI").ToString(), .AutoEllipsis = True, .ForeColor = COR_TEXTO,
            .Font = VR_Fonte_KPI, .Location = New Point(CInt(32 * VR_Zoom), CInt(32 * VR_Zoom)),
            .Size = New Size(VR_LBL_Status.Left - CInt(44 * VR_Zoom), CInt(VR_Fonte_KPI.Height * 2.3))}
        VR_Ret.Controls.Add(VR_LBL_KPI)

        ' The module line starts right at the bottom edge of the name label.
        Dim VR_LBL_Modulo As New Label With {.Text = VR_Linha("DS_Modulo").ToString(), .AutoSize = True, .ForeColor = COR_CINZA,
            .Font = New Font("Segoe UI", 19 * VR_Zoom, FontStyle.Regular, GraphicsUnit.Pixel), .Location = New Point(CInt(32 * VR_Zoom), VR_LBL_KPI.Bottom)}
        VR_Ret.Controls.Add(VR_LBL_Modulo)

        Dim VR_LBL_Meta As New Label With {.Text = VR_TX_Meta, .AutoSize = True, .ForeColor = Color.FromArgb(196, 203, 214),
            .Font = New Font("Segoe UI", 26 * VR_Zoom, FontStyle.Regular, GraphicsUnit.Pixel)}
        VR_Ret.Controls.Add(VR_LBL_Meta)
        ' The goal line sits at the bottom of the card, 28×zoom from the edge.
        VR_LBL_Meta.Location = New Point(CInt(32 * VR_Zoom), VR_H - CInt(28 * VR_Zoom) - VR_LBL_Meta.PreferredHeight)

        ' Valor: fonte do tamanho que couber no espaço sobrando
        Dim VR_TX_Valor As String = FormatarKPI(VR_Valor, VR_DS_Unidade)
        ' The height limit is the gap between the module and goal lines divided by 1.4, capped at
        ' 150×zoom.
        Dim VR_TAM As Single = Math.Min(150 * VR_Zoom, (VR_LBL_Meta.Top - VR_LBL_Modulo.Bottom) / 1.4F)
        ' The width limit assumes each character is about 0.62 of the font size, with a floor of
        ' 12 px. For example, 12 characters in a 589-wide card at zoom 1 give (589−48)/7.44 ≈ 72.7
        ' px.
        VR_TAM = Math.Max(12, Math.Min(VR_TAM, (VR_W - 48 * VR_Zoom) / (VR_TX_Valor.Length * 0.62F)))
        Dim VR_LBL_Valor As New Label With {.Text = VR_TX_Valor, .AutoSize = True, .ForeColor = VR_CO_Valor,
            .Font = New Font("Segoe UI", VR_TAM, FontStyle.Bold, GraphicsUnit.Pixel)}
        VR_Ret.Controls.Add(VR_LBL_Valor)
        ' The value sits directly above the goal line.
        VR_LBL_Valor.Location = New Point(CInt(20 * VR_Zoom), VR_LBL_Meta.Top - VR_LBL_Valor.PreferredHeight)

        Return VR_Ret
    End Function

    ''' <summary>
    ''' Formats with the current culture: "R$" gets a prefix and two decimals, "%" gets one decimal
    ''' and a suffix, and any other unit rounds to a whole number. The unit is trimmed first.
    ''' </summary>
    Function FormatarKPI(VR_Valor As Decimal, VR_DS_Unidade As String) As String
        Select Case VR_DS_Unidade.Trim()
            Case "R$" : Return "R$ " & VR_Valor.ToString("N2")
            Case "%" : Return VR_Valor.ToString("N1") & "%"
            Case Else : Return VR_Valor.ToString("N0")
        End Select
    End Function

    Private Sub TMR_Relogio_Tick(sender As Object, e As EventArgs) Handles TMR_Relogio.Tick
        LBL_Hora.Text = Now.ToString("HH:mm")
        LBL_Data.Text = Now.ToString("dddd, dd/MM/yyyy").ToUpper()
    End Sub

    Private Sub TMR_Atualiza_Tick(sender As Object, e As EventArgs) Handles TMR_Atualiza.Tick
        CarregaValores()
    End Sub

    Private Sub TMR_Pagina_Tick(sender As Object, e As EventArgs) Handles TMR_Pagina.Tick
        ' Only counts up. MostraPagina wraps the index back to the first page.
        VR_Pagina += 1
        MostraPagina()
    End Sub

    Private Sub BTN_Config_Click(sender As Object, e As EventArgs) Handles BTN_Config.Click
        ' Configuração só com senha
        If Not PedirSenha() Then Exit Sub
        VR_IN_Configurar = True
        ' Without this flag, FormClosing would ask for the password a second time.
        VR_IN_Liberado = True    ' a senha já foi pedida acima
        Close()
    End Sub

    Function PedirSenha() As Boolean
        ' The form keeps the cursor hidden, so it is shown for the dialog. Finally hides it again
        ' even when the dialog throws, and Using disposes the dialog before Return completes.
        Cursor.Show()
        Try
            Using VR_Senha As New Frm_Senha()
                Return VR_Senha.ShowDialog(Me) = DialogResult.OK
            End Using
        Finally
            Cursor.Hide()
        End Try
    End Function

    Private Sub Frm_Painel_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Fechamento pelo usuário (ESC, botão, Alt+F4) não sai sem senha
        If Not VR_IN_Liberado AndAlso e.CloseReason = CloseReason.UserClosing Then
            If PedirSenha() Then
                VR_IN_Liberado = True
            Else
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub Frm_Painel_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Passing ES_CONTINUOUS alone clears the keep-awake request made in Load.
        SetThreadExecutionState(&H80000000UI)  ' libera o descanso de tela
        Cursor.Show()
    End Sub

    Private Sub BTN_Sair_Click(sender As Object, e As EventArgs) Handles BTN_Sair.Click
        Close()
    End Sub

    Private Sub Frm_Painel_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' ESC tenta fechar: o FormClosing pede a senha
        Select Case e.KeyCode
            Case Keys.Escape
                Close()
            Case Keys.F11
                BTN_Config.PerformClick()
        End Select
    End Sub

    ' Todo dia às 3h o painel procura versão nova; se atualizou, fecha
    Private Async Sub TMR_Versao_Tick(sender As Object, e As EventArgs) Handles TMR_Versao.Tick
        ' Runs only during the 3 h hour and only once per day.
        If Now.Hour <> 3 OrElse VR_DT_Versao = Date.Today Then Exit Sub
        ' The date is set before the await, so ticks that arrive during the update are ignored,
        ' and a failed attempt is not repeated that day.
        VR_DT_Versao = Date.Today  ' só tenta uma vez por dia

        ' Progress created on the UI thread sends each progress message back to that thread, where
        ' it is written to the footer.
        If Await AtualizarAsync("PAINEL", New Progress(Of String)(Sub(t) LBL_Rodape.Text = t)) Then
            VR_IN_Atualizou = True
            VR_IN_Liberado = True    ' fechamento automático não pede senha
            Close()
        End If
    End Sub

End Class
