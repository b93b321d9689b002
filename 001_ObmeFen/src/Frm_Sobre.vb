' Fills an about window's labels from global license, user, server and installation state when the
' form loads, and lets the user copy that text to the clipboard. The load step reads the license
' and module dictionary once and passes them to the module-text builder, so every label comes from
' the same snapshot. The copy button reads the labels back rather than recomputing them, so it
' copies exactly what the load displayed.
Imports System.Text

Public Class Frm_Sobre

    Private Sub Frm_Sobre_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CarregarInformacoes()
    End Sub

    Private Sub CarregarInformacoes()
        ' The globals are read once into locals so the module text below uses the same objects as
        ' the license labels.
        Dim Licenca = VR_Licenca
        Dim Modulos = VR_Modulos
        LBL_Versao.Text = "VERSÃO: " & My.Application.Info.Version.ToString

        ' With no license loaded, all three license labels show placeholders instead of failing on
        ' a null member.
        If Licenca Is Nothing Then
            LBL_Cliente.Text = "CLIENTE: NÃO IDENTIFICADO"
            LBL_Licenca.Text = "LICENÇA: NÃO CARREGADA"
            LBL_Validade.Text = "VALIDADE: —"
        Else
            LBL_Cliente.Text = "CLIENTE: " & Licenca.VR_DS_Cliente
            LBL_Licenca.Text = "LICENÇA: " & Licenca.VR_NR_Licenca
            LBL_Validade.Text = "VALIDADE: " & Licenca.VR_DT_Val.ToString("dd/MM/yyyy")
        End If

        If String.IsNullOrWhiteSpace(VR_GB_NM_Usuario) Then
            LBL_Usuario.Text = "USUÁRIO: NÃO IDENTIFICADO"
        Else
            LBL_Usuario.Text = "USUÁRIO: " & VR_GB_NM_Usuario
        End If

        ' Blank or whitespace-only server and database names are shown as a dash.
        LBL_Servidor.Text = "SERVIDOR: " & If(String.IsNullOrWhiteSpace(VR_ID_Server), "—", VR_ID_Server)
        LBL_Banco.Text = "BANCO: " & If(String.IsNullOrWhiteSpace(VR_NM_BDSERVER), "—", VR_NM_BDSERVER)

        LBL_Instalacao.Text = "INSTALAÇÃO: " & PastaModulos
        LBL_Modulos.Text = "MÓDULOS: " & ObterTextoModulos(Licenca, Modulos)
    End Sub

    ''' <summary>
    ''' Returns a dash when there is no license and NENHUM when it lists no usable codes. Otherwise
    ''' each trimmed code is looked up: codes {" A", "", "B"}, with A found and installed and B
    ''' absent, give "A" plus its installed version, then " | B".
    ''' </summary>
    Private Function ObterTextoModulos(Licenca As Cls_Licenca, Modulos As Dictionary(Of String, Cls_Modulos)) As String

        If Licenca Is Nothing Then
            Return "—"
        End If

        If Licenca.VR_DS_Modulos Is Nothing OrElse Licenca.VR_DS_Modulos.Count = 0 Then
            Return "NENHUM"
        End If

        If Modulos Is Nothing Then
            ' Without a module dictionary, only the trimmed non-empty codes are listed, joined by
            ' commas.
            Dim VL_Codigos = Licenca.VR_DS_Modulos.Select(Function(VL_Codigo) VL_Codigo.Trim).Where(Function(VL_Codigo) VL_Codigo <> "")
            Return If(VL_Codigos.Any(), String.Join(", ", VL_Codigos), "NENHUM")
        End If

        Dim Resultado As New List(Of String)

        For Each VL_Codigo As String In Licenca.VR_DS_Modulos
            VL_Codigo = VL_Codigo.Trim
            If VL_Codigo = "" Then Continue For

            Dim CLS_Modulo As Cls_Modulos = Nothing
            ' Codes missing from the dictionary still appear, as the bare code.
            If Not Modulos.TryGetValue(VL_Codigo, CLS_Modulo) Then
                Resultado.Add(VL_Codigo)
                Continue For
            End If

            If ModuloInstalado(CLS_Modulo) Then
                Dim Versao = ObterVersaoInstalada(CLS_Modulo)
                Resultado.Add(CLS_Modulo.Codigo & " " & Versao.ToString())
            Else
                Resultado.Add(CLS_Modulo.Codigo & " (não instalado)")
            End If
        Next

        ' Reached when every listed code was blank.
        If Resultado.Count = 0 Then
            Return "NENHUM"
        Else
            Return String.Join(" | ", Resultado)
        End If

    End Function

    Private Sub BTN_Copiar_Click(sender As Object, e As EventArgs) Handles BTN_Copiar.Click
        Dim Texto As New StringBuilder()

        ' Blank lines split the copied text into groups: version, license and user, server and
        ' database, then modules and installation.
        Texto.AppendLine("OBMEFEN")
        Texto.AppendLine(LBL_Versao.Text)
        Texto.AppendLine()
        Texto.AppendLine(LBL_Cliente.Text)
        Texto.AppendLine(LBL_Licenca.Text)
        Texto.AppendLine(LBL_Validade.Text)
        Texto.AppendLine(LBL_Usuario.Text)
        Texto.AppendLine()
        Texto.AppendLine(LBL_Servidor.Text)
        Texto.AppendLine(LBL_Banco.Text)
        Texto.AppendLine()
        Texto.AppendLine(LBL_Modulos.Text)
        Texto.AppendLine(LBL_Instalacao.Text)

        ' A clipboard failure is reported in a message box instead of being raised from the click
        ' handler.
        Try
            Clipboard.SetText(Texto.ToString())
            MessageBox.Show("DADOS COPIADOS.", "ObmeFen", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show("ERRO AO COPIAR OS DADOS." & vbCrLf & vbCrLf & ex.Message, "ObmeFen", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub BTN_Fechar_Click(sender As Object, e As EventArgs) Handles BTN_Fechar.Click
        Me.Close()
    End Sub
End Class
