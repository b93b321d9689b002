''' <summary>
''' Shows each module listed in the session license with its installed version, the server version
''' and a status, then hands the user's choice back to the caller. TabelaVersoes is shared, so it
''' can also be called without opening the form; it reads Modulo_Sessao and Modulo_Atualizacao and
''' returns the updatable count through its ByRef argument. Load binds that table and writes the
''' summary, and CellFormatting colours the status column. The buttons and F5/F6 set VR_TP_Acao and
''' DialogResult OK, so the caller reads VR_TP_Acao after the dialog closes.
''' </summary>
Public Class Frm_Atualizacoes

    'Tela de gestão de atualizações dos módulos do cliente
    '- mostra cada módulo, a versão instalada, a do servidor e a situação
    Public VR_TP_Acao As String = ""

    'Monta a tabela com as versões
    Public Shared Function TabelaVersoes(ByRef VR_QT_Atualizar As Integer) As DataTable

        Dim VR_Tabela As New DataTable()
        VR_Tabela.Columns.Add("Módulo")
        VR_Tabela.Columns.Add("Instalada")
        VR_Tabela.Columns.Add("Servidor")
        VR_Tabela.Columns.Add("Situação")
        ' Reset so the caller's variable holds only this call's count; only installed modules
        ' behind the server add to it, so one missing module plus one at 2 against server 3 gives
        ' 1.
        VR_QT_Atualizar = 0

        Dim VR_Licenca = Modulo_Sessao.VR_Licenca
        Dim VR_Modulos = Modulo_Sessao.VR_Modulos
        ' Even with no session data the four columns exist, so Load can still find them by name.
        If VR_Licenca Is Nothing OrElse VR_Modulos Is Nothing OrElse VR_Licenca.VR_DS_Modulos Is Nothing Then Return VR_Tabela

        For Each VR_Codigo In VR_Licenca.VR_DS_Modulos
            Dim VR_Modulo As Cls_Modulos = Nothing
            ' Codes are trimmed before lookup, and licensed codes missing from the catalog are
            ' skipped silently.
            If VR_Modulos.TryGetValue(VR_Codigo.Trim(), VR_Modulo) = False Then Continue For

            Dim VR_Instalado = Modulo_Atualizacao.ModuloInstalado(VR_Modulo)
            Dim VR_Versao = Modulo_Atualizacao.ObterVersaoInstalada(VR_Modulo)
            Dim VR_SIT = "EM DIA"
            If VR_Instalado = False Then
                VR_SIT = "NÃO INSTALADO"
            ElseIf VR_Versao < VR_Modulo.Versao Then
                VR_SIT = "ATUALIZAÇÃO DISPONÍVEL"
                VR_QT_Atualizar = VR_QT_Atualizar + 1
            End If

            VR_Tabela.Rows.Add(VR_Modulo.Codigo & " - " & VR_Modulo.Nome,
                               If(VR_Instalado, VR_Versao.ToString(), "-"),
                               VR_Modulo.Versao.ToString(),
                               VR_SIT)
        Next

        Return VR_Tabela

    End Function

    Private Sub Frm_Atualizacoes_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        If Me.Owner IsNot Nothing Then Me.Icon = Me.Owner.Icon
        Dim VR_QT_Atualizar As Integer
        DGV_Versoes.DataSource = TabelaVersoes(VR_QT_Atualizar)
        ' These names must match the columns added in TabelaVersoes.
        DGV_Versoes.Columns("Módulo").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DGV_Versoes.Columns("Instalada").Width = 110
        DGV_Versoes.Columns("Servidor").Width = 110
        DGV_Versoes.Columns("Situação").Width = 200
        DGV_Versoes.ClearSelection()

        LBL_Versao.Text = "OBMEFEN " & FileVersionInfo.GetVersionInfo(Application.ExecutablePath).FileVersion &
                          "   ·   VERIFICADO ÀS " & Now().ToString("HH:mm")

        TXT_Status.Text = If(VR_QT_Atualizar = 0, "TODOS OS MÓDULOS ESTÃO EM DIA...", VR_QT_Atualizar & " MÓDULO(S) COM ATUALIZAÇÃO. TECLE F5 PARA ATUALIZAR...")

    End Sub

    'Fonte da situação, criada uma vez só para todas as pinturas
    Private VR_FonteNegrito As Font

    'Pinta a célula de situação conforme o status
    Private Sub DGV_Versoes_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DGV_Versoes.CellFormatting
        If e.RowIndex < 0 OrElse DGV_Versoes.Columns(e.ColumnIndex).Name <> "Situação" Then Exit Sub
        Dim VR_VL = e.Value?.ToString()
        ' The texts must match those set in TabelaVersoes exactly; "NÃO INSTALADO" and any other
        ' value fall to grey.
        Select Case VR_VL
            Case "EM DIA" : e.CellStyle.ForeColor = Color.FromArgb(15, 130, 90)
            Case "ATUALIZAÇÃO DISPONÍVEL" : e.CellStyle.ForeColor = Color.FromArgb(200, 140, 20)
            Case Else : e.CellStyle.ForeColor = Color.FromArgb(110, 110, 120)
        End Select
        ' Created on first use from the grid's font and reused for every cell.
        If VR_FonteNegrito Is Nothing Then VR_FonteNegrito = New Font(DGV_Versoes.Font, FontStyle.Bold)
        e.CellStyle.Font = VR_FonteNegrito
    End Sub

    Private Sub BTN_AtualizarTodos_Click(sender As Object, e As EventArgs) Handles BTN_AtualizarTodos.Click
        VR_TP_Acao = "ATUALIZAR"
        ' On a modal form, setting DialogResult closes it.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub BTN_Instalar_Click(sender As Object, e As EventArgs) Handles BTN_Instalar.Click
        VR_TP_Acao = "INSTALAR"
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub BTN_Fechar_Click(sender As Object, e As EventArgs) Handles BTN_Fechar.Click
        Me.Close()
    End Sub

    Private Sub Frm_Atualizacoes_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            ' PerformClick runs the same handlers as the buttons.
            Case Keys.F5 : BTN_AtualizarTodos.PerformClick()
            Case Keys.F6 : BTN_Instalar.PerformClick()
            Case Keys.Escape : Me.Close()
        End Select
    End Sub

End Class
