' Runs the main menu window of a desktop application. It shows one clickable card per licensed and
' installed module, a panel of indicator cards from a stored procedure that reloads every three
' minutes, a status strip, a clock and an idle counter. Cards, the Módulos menu and the number
' keys 1 to 9 all lead to CardModulo_Click, which reports progress through Status; from
' PrepararApresentacao on, status text is copied into the log box. Exit, user change and the idle
' lock all pass through PodeFecharMenu or ObterModulosAbertos, which check for module processes
' running in the same Windows session. Administrative items open only after a password prompt
' whose SHA-256 digest must match a stored value.
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.Json
Imports Microsoft.Win32

''' <summary>
''' The fields below hold screen state that the handlers share. ModulosNaTela fixes the card order
''' used for numbering and shortcuts, CardsDesatualizados and CardAtivo drive card painting, and
''' VR_Bloqueio keeps the idle lock from running twice.
''' </summary>
Public Class Frm_Menu

    '=========================================================
    '  CONFIGURACOES DE SESSAO / INATIVIDADE
    '=========================================================
    Dim Licenca = VR_Licenca
    ''' <summary>
    ''' Manifest dictionary keyed by module code: CarregarModulos looks licensed codes up in it, and
    ''' the open and update calls receive it. Like Licenca above, it takes whatever the global holds
    ''' when the form is constructed.
    ''' </summary>
    Dim Modulos = VR_Modulos
    ''' <summary>
    ''' Idle minutes are measured from the last input reported by GetLastInputInfo, not from input
    ''' to this window. At 10 the next TMR_Inatividade tick opens the lock dialog, and
    ''' MostrarInatividade counts down toward this value.
    ''' </summary>
    Private Const MINUTOS_PARA_BLOQUEAR As Integer = 10
    Private Const MINUTOS_APOS_BLOQUEIO As Integer = 5

    ''' <summary>
    ''' Set while a lock is in progress. The inactivity tick, AbrirBloqueio and BloquearSistema all
    ''' return early while it is True, so one idle period cannot open two lock dialogs, and
    ''' MostrarInatividade shows the locked text in the meantime.
    ''' </summary>
    Dim VR_Bloqueio As Boolean = False
    Dim VR_DT_Bloqueio As Date

    ' Indica que o menu ja validou o "pode fechar?" - evita perguntar duas vezes
    Private VR_Saindo As Boolean = False

    ''' <summary>
    ''' Backing field for VR_ID_MAQ. Zero means there is no machine row, so FormClosing skips the
    ''' GC_Maquinas update.
    ''' </summary>
    Dim _VR_ID_MAQ As Integer = 0

    ''' <summary>
    ''' Win32 call that fills dwTime with the tick count of the last input event;
    ''' ObterTempoInatividade sets cbSize before calling it.
    ''' </summary>
    Private Declare Function GetLastInputInfo Lib "user32.dll" (ByRef plii As LASTINPUTINFO) As Boolean

    ''' <summary>
    ''' Same layout as the Win32 LASTINPUTINFO structure: an unsigned 32-bit size followed by an
    ''' unsigned 32-bit tick count.
    ''' </summary>
    Private Structure LASTINPUTINFO
        Public cbSize As UInteger
        Public dwTime As UInteger
    End Structure

    ''' <summary>
    ''' Set from outside this form and read only in FormClosing, where a nonzero value marks that
    ''' machine row inactive.
    ''' </summary>
    Public Property VR_ID_MAQ As Integer
        Get
            Return _VR_ID_MAQ
        End Get
        Set(value As Integer)
            _VR_ID_MAQ = value
        End Set
    End Property

    '=========================================================
    '  CORES DO MENU
    '=========================================================
    Private Shared ReadOnly COR_BORDA As Color = Color.FromArgb(&HCC, &HCE, &HDB)
    ''' <summary>
    ''' Accent colour for the top band of up-to-date cards, the indicator values and the background
    ''' of generated default icons.
    ''' </summary>
    Private Shared ReadOnly COR_DESTAQUE As Color = Color.FromArgb(&H25, &H16, &HAB)
    Private Shared ReadOnly COR_CARD As Color = Color.White
    Private Shared ReadOnly COR_CARD_HOVER As Color = Color.FromArgb(&HF2, &HF3, &HFA)
    Private Shared ReadOnly COR_TEXTO As Color = Color.FromArgb(&H1E, &H1E, &H1E)
    Private Shared ReadOnly COR_TEXTO_FRACO As Color = Color.FromArgb(&H6E, &H6E, &H78)

    Private Shared ReadOnly COR_PROD As Color = Color.FromArgb(&H46, &H4C, &H5C)
    Private Shared ReadOnly COR_PROD_HOVER As Color = Color.FromArgb(&H58, &H60, &H74)

    Private Shared ReadOnly COR_PAINEL_TEXTO As Color = Color.WhiteSmoke
    Private Shared ReadOnly COR_PAINEL_FRACO As Color = Color.FromArgb(&HA8, &HB0, &HC0)

    ''' <summary>
    ''' Status colours. BOM and ERRO choose the licence dot in the status strip, and ATENCAO marks
    ''' pending updates, the last minutes before a lock and the locked state.
    ''' </summary>
    Private Shared ReadOnly COR_AVISO_BOM As Color = Color.FromArgb(&HF, &H82, &H5A)
    Private Shared ReadOnly COR_AVISO_ATENCAO As Color = Color.FromArgb(&HC8, &H8C, &H14)
    Private Shared ReadOnly COR_AVISO_ERRO As Color = Color.FromArgb(&HBE, &H37, &H37)

    ''' <summary>
    ''' Shared by every menu instance: Bolinha draws one 12x12 dot per colour on first request and
    ''' reuses it after that.
    ''' </summary>
    Private Shared ReadOnly CacheBolinhas As New Dictionary(Of Color, Image)

    ' Indicadores que piscam no painel de pendencias
    Private ReadOnly VR_Piscar As New List(Of Label)

    '=========================================================
    '  CARDS DE MODULO E ESTADO DA TELA
    '=========================================================
    Private Const CARD_W As Integer = 300
    ''' <summary>
    ''' Module card size. The label column inside CriarCardModulo is sized from CARD_W, for example
    ''' 300 - 76 - 20 = 204 pixels wide.
    ''' </summary>
    Private Const CARD_H As Integer = 100
    ''' <summary>
    ''' Product card size. PROD_H (76) is also used as the left offset of the text labels in module
    ''' cards, just right of the 48-pixel icon placed at x 16.
    ''' </summary>
    Private Const PROD_W As Integer = 233
    Private Const PROD_H As Integer = 76

    ''' <summary>
    ''' Digits appended to the WhatsApp link in AbrirWhatsAppSuporte. TELEFONE_SUPORTE is the
    ''' readable form shown when that link cannot be opened.
    ''' </summary>
    Private Const WHATSAPP_SUPORTE As String = "551155550100"
    Private Const TELEFONE_SUPORTE As String = "(11) 5555-0100"

    ''' <summary>
    ''' Win32 WM_COPYDATA message number, for use with the SendMessage overload and COPYDATASTRUCT
    ''' declared below.
    ''' </summary>
    Private Const WM_COPYDATA As Integer = 74

    '-- relogio --
    Private UltimoMinutoDesenhado As Integer = -1
    ''' <summary>
    ''' Last VR_ID_Server value recorded by TMR_Relogio_Tick. It starts as Nothing, so the first
    ''' tick stores the current server.
    ''' </summary>
    Private UltimoServidorDesenhado As String = Nothing

    ''' <summary>
    ''' Last text written by EscreveProgresso; an identical text that follows it immediately is not
    ''' logged again.
    ''' </summary>
    Private UltimaLinhaDoLog As String = ""

    ''' <summary>
    ''' Separate tooltip for status-strip items, shown by hand above the strip in
    ''' ItemDaBarra_MouseEnter. Its AutoPopDelay matches the 20000 ms passed to Show there.
    ''' </summary>
    Private ReadOnly dicaStatus As New ToolTip() With {
        .AutoPopDelay = 20000,
        .InitialDelay = 400,
        .ReshowDelay = 100
    }

    ''' <summary>
    ''' Guard flags so the extra Arquivo and Ajuda menu items are inserted only once, even if their
    ''' builders are called again.
    ''' </summary>
    Private MenuArquivoMontado As Boolean = False
    Private MenuProdutosMontado As Boolean = False
    Private MenuAjudaMontado As Boolean = False

    ''' <summary>
    ''' Win32 ShowWindow command that restores a minimized window before TrazerParaFrente brings it
    ''' to the front.
    ''' </summary>
    Private Const SW_RESTORE As Integer = 9

    '=========================================================
    '  MODULOS FLUTUANTES - ESTADO
    ' =========================================================
    Private ReadOnly ModulosNaTela As New List(Of Cls_Modulos)

    ''' <summary>
    ''' Card currently under the mouse. Card_Paint draws it with a thicker band and a coloured
    ''' border; it is reset when the cards are rebuilt.
    ''' </summary>
    Private CardAtivo As Panel = Nothing

    ''' <summary>
    ''' True while CardModulo_Click awaits a module opening; Frm_Menu_KeyDown ignores every shortcut
    ''' while it is set.
    ''' </summary>
    Private VR_AbrindoModulo As Boolean = False

    ''' <summary>
    ''' Icon cache keyed by module code, ignoring case. ResolverIcone fills it, including generated
    ''' fallback icons, so each code is searched and drawn only once per form.
    ''' </summary>
    Private ReadOnly CacheIcones As New Dictionary(Of String, Image)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' SendMessage overload that passes COPYDATASTRUCT by reference, because WM_COPYDATA expects a
    ''' pointer to that structure in lParam.
    ''' </summary>
    Private Declare Function SendMessage Lib "user32.dll" (hWnd As IntPtr, Msg As Integer, wParam As IntPtr, ByRef lParam As COPYDATASTRUCT) As IntPtr

    Private Declare Function SetForegroundWindow Lib "user32.dll" (hWnd As IntPtr) As Boolean

    Private Declare Function ShowWindow Lib "user32.dll" (hWnd As IntPtr, nCmdShow As Integer) As Boolean

    ''' <summary>
    ''' Same layout as the Win32 COPYDATASTRUCT: a pointer-sized tag, a byte count and a pointer to
    ''' the data.
    ''' </summary>
    Private Structure COPYDATASTRUCT
        Dim dwData As IntPtr
        Dim cbData As Integer
        Dim lpData As IntPtr
    End Structure

    ''' <summary>
    ''' Hidden label used as the sender when a number key opens a module. CardModulo_Click then
    ''' finds the module in its Tag through the same Control branch a card click uses.
    ''' </summary>
    Dim RemetenteDoAtalho As New Label

    ''' <summary>
    ''' 180000 ms is 3 minutes between indicator reloads. Frm_Menu_Shown starts the timer, and each
    ''' tick calls CarregarKPI.
    ''' </summary>
    Private WithEvents TMR_KPI As New Timer() With {.Interval = 180000}

#Region "LINKS DOS SITES"

    Private Const SITE_A3 As String = "https://www.fornecedor.example"
    Private Const SITE_A3COMERCIAL As String = "https://vendas.fornecedor.example/"
    Private Const SITE_A3OBRAS As String = "https://construcao.fornecedor.example/"

#End Region

    Private Sub Frm_Menu_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The order matters. CarregarModulos runs before PrepararApresentacao attaches the
        ' status-to-log handler, so its messages are not logged as they happen;
        ' PrepararApresentacao copies the last one across.
        ConfigurarCabecalho()

        ' CarregarModulos is an Async Sub with no Await, so it runs to completion before
        ' CarregarKPI starts.
        CarregarModulos()

        CarregarKPI()

        PrepararApresentacao()

        MontarBotoesA3()


        ' Shown only after everything above has filled the screen.
        GB_Atualiza.Visible = True

    End Sub


    Private Sub CarregarKPI()

        ' SuspendLayout stops the flow panel from re-laying out after each control is removed or
        ' added. Finally resumes it on every path, including the early Return when there are no
        ' rows.
        FLP_KPI.SuspendLayout()

        '-- [RECARREGA] limpa tudo antes de repopular (Auto-Refresh da TMR_KPI cai aqui)
        While FLP_KPI.Controls.Count > 0
            ' Disposing a control also removes it from its parent, so index 0 always points at the
            ' next remaining control until the panel is empty. Clearing VR_Piscar next stops
            ' TM_Pisca from toggling labels that were just disposed.
            FLP_KPI.Controls(0).Dispose()
        End While
        VR_Piscar.Clear()

        Dim TB_KPI As DataTable

        Try
            TB_KPI = New DataTable()

            ' PGMI_KPIUsuario is called with the logged user's id and @VR_IN_SoAvisos set to
            ' False. The loop reads ID_KPI, VL_KPI, DS_Modulo, DS_KPI, DS_Onde, DS_Unidade and
            ' TP_Sentido from the result.
            Using DA = New SqlDataAdapter("PGMI_KPIUsuario", VR_GB_DS_ConexaoBD)
                DA.SelectCommand.CommandType = CommandType.StoredProcedure

                DA.SelectCommand.Parameters.AddWithValue("@VR_ID_Usuario", VR_GB_ID_UserSis)

                DA.SelectCommand.Parameters.AddWithValue("@VR_IN_SoAvisos", False)

                DA.Fill(TB_KPI)
            End Using

            ' No rows means no indicator is enabled for this user. Rows that all have non-positive
            ' values get a different message further down.
            If TB_KPI.Rows.Count = 0 Then
                FLP_KPI.Controls.Add(NovoLabel("NENHUM INDICADOR LIBERADO PARA ESTE USUÁRIO...", 10, FontStyle.Regular, Color.Gray, 0, 0))

                Return

            End If

            For Each VR_Row As DataRow In TB_KPI.Rows

                ' A null VL_KPI becomes 0, so the next check drops it just like an explicit zero
                ' or a negative value.
                Dim VR_Valor As Decimal = If(IsDBNull(VR_Row("VL_KPI")), 0D, CDec(VR_Row("VL_KPI")))

                '-- [VALOR ZERO OU AUSENTE] nao vira card e tambem significa que nao pisca
                If VR_Valor <= 0D Then Continue For

                ' Tag keeps the indicator id on the card.
                Dim KCard = New Panel() With {
                    .Size = New Size(CARD_W, CARD_H),
                    .BackColor = Color.White,
                    .BorderStyle = BorderStyle.FixedSingle,
                    .Margin = New Padding(8),
                    .Tag = VR_Row("ID_KPI")
                }

                ' Docked 3-pixel strip in the accent colour across the card's top edge.
                KCard.Controls.Add(New Panel() With {
                    .Dock = DockStyle.Top,
                    .Height = 3,
                    .BackColor = COR_DESTAQUE
                })

                ' Module name at x 245, in the top-right corner of the 300-pixel card.
                KCard.Controls.Add(NovoLabel(VR_Row("DS_Modulo").ToString(), 8, FontStyle.Bold, Color.Gray, 245, 8))

                '-- [TEXTO INTEIRO] o nome do aviso vai inteiro; se nao couber, corta com reticencias
                Dim LBL_Titulo = NovoLabel(VR_Row("DS_KPI").ToString(), 10, FontStyle.Bold, Color.Black, 12, 12)
                ' AutoSize is switched off so the fixed 198x20 box applies and AutoEllipsis can
                ' shorten long titles; the tooltip set below holds the full text.
                LBL_Titulo.AutoSize = False
                LBL_Titulo.AutoEllipsis = True
                LBL_Titulo.Size = New Size(198, 20)

                dicaModulos.SetToolTip(LBL_Titulo, VR_Row("DS_KPI").ToString())
                KCard.Controls.Add(LBL_Titulo)

                '-- [ONDE RESOLVER] uma linha discreta; se nao couber, corta com reticencias
                Dim VR_DS_Onde As String = VR_Row("DS_Onde").ToString()
                ' An empty DS_Onde, including DBNull, whose ToString gives an empty string, adds
                ' no line.
                If VR_DS_Onde <> "" Then
                    Dim LBL_Onde = NovoLabel("Resolver em: " & VR_DS_Onde, 8, FontStyle.Regular, Color.FromArgb(31, 41, 75), 12, 72)
                    LBL_Onde.AutoSize = False
                    LBL_Onde.AutoEllipsis = True
                    LBL_Onde.Size = New Size(236, 16)

                    dicaModulos.SetToolTip(LBL_Onde, "Resolver em: " & VR_DS_Onde)
                    KCard.Controls.Add(LBL_Onde)
                End If

                '-- o indicador, formatado pela Unidade
                Dim VR_LBL_KPI = NovoLabel(FormatarKPI(VR_Valor, VR_Row("DS_Unidade").ToString()), 20, FontStyle.Bold, COR_DESTAQUE, 10, 32)

                ' The value sits at y 32 in 20pt type, between the title at y 12 and the location
                ' line at y 72.
                KCard.Controls.Add(VR_LBL_KPI)

                '-- [SEMAFORO] so entra na lista de piscar se a regra for MENOR e o valor for positivo
                If VR_Row("TP_Sentido").ToString() = "MENOR" AndAlso VR_Valor > 0 Then
                    ' TM_Pisca_Tick toggles only the labels in this list. Non-positive values were
                    ' already skipped, so every card that gets here has a positive value and the
                    ' MENOR rule alone decides.
                    VR_Piscar.Add(VR_LBL_KPI)
                End If

                FLP_KPI.Controls.Add(KCard)
            Next

            ' Rows came back but every one was skipped for a non-positive value, so a quieter
            ' message fills the empty panel.
            If FLP_KPI.Controls.Count = 0 Then

                FLP_KPI.Controls.Add(NovoLabel("NENHUM AVISO NO MOMENTO...", 10, FontStyle.Regular, Color.Gray, 0, 0))

            End If

        Catch ex As Exception

            ' Any failure, even one after some cards were added, appends an error label and logs
            ' the message.
            FLP_KPI.Controls.Add(NovoLabel("ERRO: NÃO FOI POSSÍVEL CARREGAR OS INDICADORES...", 10, FontStyle.Regular, Color.Red, 0, 0))

            EscreveProgresso("ERRO: INDICADORES: " & ex.Message)

        Finally

            FLP_KPI.ResumeLayout()

        End Try

    End Sub

    Private Function FormatarKPI(VR_Valor As Decimal, VR_DS_Unidade As String) As String

        '-- moeda vai na frente do valor, % vai depois; o resto sai como numero inteiro
        Select Case VR_DS_Unidade.Trim()
            ' The N formats use the current culture's separators. In a comma-decimal culture,
            ' 1234.5 with "R$" gives "R$ 1.234,50", 12.34 with "%" gives "12,3%", and any other
            ' unit rounds, so 7.6 gives "8". Trim lets " % " match.
            Case "R$"
                Return "R$ " & VR_Valor.ToString("N2")
            Case "%"
                Return VR_Valor.ToString("N1") & "%"
            Case Else
                Return VR_Valor.ToString("N0")
        End Select

    End Function

    Private Function NovoLabel(VR_Texto As String, VR_Tam As Single, VR_Estilo As FontStyle, VR_Cor As Color, VR_X As Integer, VR_Y As Integer) As Label
        ' Each call creates a new Segoe UI font at the given size. AutoSize is on, so callers that
        ' need truncation switch it off and set Size themselves.
        Return New Label() With {
            .Text = VR_Texto,
            .Font = New Font("Segoe UI", VR_Tam, VR_Estilo),
            .ForeColor = VR_Cor,
            .Location = New Point(VR_X, VR_Y),
            .AutoSize = True
        }
    End Function

    Private Sub TM_Pisca_Tick(sender As Object, e As EventArgs) Handles TM_Pisca.Tick
        '-- [PISCAR] alterna a cor dos indicadores entre vermelho e preto

        For Each VR_Label As Control In VR_Piscar

            ' Any colour other than red becomes red. A value label that starts in the accent
            ' colour therefore turns red on the first tick, then alternates between black and red.
            VR_Label.ForeColor = If(VR_Label.ForeColor = Color.Red, Color.Black, Color.Red)

        Next

    End Sub

    Private Sub ConfigurarCabecalho()

        ' Without a licence the strip shows placeholder texts instead of client and licence
        ' number.
        If Licenca IsNot Nothing Then
            TSS_Empresa.Text = "EMPRESA: " & Licenca.VR_DS_Cliente
            TSS_Licenca.Text = "LICENÇA: " & Licenca.VR_NR_Licenca
        Else
            TSS_Empresa.Text = "EMPRESA NÃO IDENTIFICADA"
            TSS_Licenca.Text = "LICENÇA NÃO CARREGADA"
        End If

        ' A blank or whitespace-only name counts as an unidentified user.
        If String.IsNullOrWhiteSpace(VR_GB_NM_Usuario) Then
            TSS_Usuario.Text = "USUÁRIO NÃO IDENTIFICADO"
        Else
            TSS_Usuario.Text = "USUÁRIO: " & VR_GB_NM_Usuario
        End If

    End Sub

    '=========================================================
    '  CRIACAO DE UM CARD DE MODULO
    '=========================================================
    Private Sub CriarCardModulo(modulo As Cls_Modulos)

        ' The module is added before the count is read, so numero is this card's 1-based position.
        ' The first card gets 1, which matches index 0 used by the number keys and by the Módulos
        ' menu shortcut text.
        ModulosNaTela.Add(modulo)
        Dim numero As Integer = ModulosNaTela.Count

        '-- Se ja estiver instalado mas existir versao nova no servidor, o card
        '   ganha uma faixa colorida e o status explicita a atualizacao disponivel.
        Dim desatualizado As Boolean = False
        ' If the version check throws, the card is treated as up to date.
        Try
            desatualizado = Modulo_Atualizacao.PrecisaAtualizar(modulo)
        Catch ex As Exception
        End Try

        '-- Card propriamente dito
        Dim card As New Panel With {
            .Width = CARD_W,
            .Height = CARD_H,
            .Margin = New Padding(8),
            .BackColor = COR_CARD,
            .Cursor = Cursors.Hand,
            .Tag = modulo
        }
        ' Stored per panel so Card_Paint can pick the band colour without repeating the version
        ' check on every repaint.
        CardsDesatualizados(card) = desatualizado

        ' Paint draws the band and border on top of the panel background on every repaint, so
        ' RealcarCard only needs to change BackColor and call Invalidate.
        AddHandler card.Paint, AddressOf Card_Paint

        Dim img As New PictureBox With {
            .Left = 16,
            .Top = 26,
            .Width = 48,
            .Height = 48,
            .SizeMode = PictureBoxSizeMode.Zoom,
            .BackColor = Color.Transparent,
            .Tag = modulo
        }

        ' The first attempt is an exact key in IML_Modulos. ResolverIcone then searches both lists
        ' by normalised key and finally generates a monogram, so any non-blank code ends with an
        ' image.
        img.Image = ObterIconeModulo(modulo.Codigo)

        If img.Image Is Nothing Then
            img.Image = ResolverIcone(modulo.Codigo)

        End If

        ' Every child carries the module in Tag because CardModulo_Click reads the Tag of the
        ' control that was clicked, not the Tag of its parent card.
        Dim Nome As New Label With {
            .AutoSize = False,
            .Left = PROD_H,
            .Top = 20,
            .Width = CARD_W - PROD_H - 20,
            .Height = 26,
            .Text = modulo.Nome,
            .Font = New Font("Segoe UI", 10.5F, FontStyle.Bold),
            .ForeColor = COR_TEXTO,
            .BackColor = Color.Transparent,
            .TextAlign = ContentAlignment.MiddleLeft,
            .Tag = modulo
        }

        Dim Cod As New Label With {
            .AutoSize = False,
            .Left = PROD_H,
            .Top = 46,
            .Width = CARD_W - PROD_H - 20,
            .Height = 18,
            .Text = modulo.Codigo,
            .Font = New Font("Segoe UI", 8.5F),
            .ForeColor = COR_TEXTO_FRACO,
            .BackColor = Color.Transparent,
            .Tag = modulo
        }

        ' Turned into text with ToString for the Vers label, which switches to the warning colour
        ' when an update is pending.
        Dim versaoInstalada = Modulo_Atualizacao.ObterVersaoInstalada(modulo)
        Dim Vers As New Label With {
            .AutoSize = False,
            .Left = PROD_H,
            .Top = 64,
            .Width = CARD_W - PROD_H - 20,
            .Height = 18,
            .Text = "Versão " & versaoInstalada.ToString(),
            .Font = New Font("Segoe UI", 8.5F),
            .ForeColor = If(desatualizado, COR_AVISO_ATENCAO, COR_TEXTO_FRACO),
            .BackColor = Color.Transparent,
            .Tag = modulo
        }

        ' Number in the top-right corner: 1 to 9 are shown, and it stays blank from the tenth card
        ' on, since only keys 1 to 9 map to cards.
        Dim Num As New Label With {
            .AutoSize = False,
            .Left = CARD_W - 34,
            .Top = 8,
            .Width = 24,
            .Height = 16,
            .Font = New Font("Segoe UI", 8.25F, FontStyle.Bold),
            .ForeColor = COR_TEXTO_FRACO,
            .BackColor = Color.Transparent,
            .TextAlign = ContentAlignment.MiddleRight,
            .Text = If(numero <= 9, numero.ToString(), ""),
            .Tag = modulo
        }

        ' A click on a child control does not reach the panel, so the same handler is attached to
        ' the panel and to each child.
        AddHandler card.Click, AddressOf CardModulo_Click
        AddHandler img.Click, AddressOf CardModulo_Click
        AddHandler Nome.Click, AddressOf CardModulo_Click
        AddHandler Cod.Click, AddressOf CardModulo_Click
        AddHandler Vers.Click, AddressOf CardModulo_Click
        AddHandler Num.Click, AddressOf CardModulo_Click

        card.Controls.Add(img)
        card.Controls.Add(Nome)
        card.Controls.Add(Cod)
        card.Controls.Add(Vers)
        card.Controls.Add(Num)

        ' The summary is built once per card and set on the card and all its children, so hovering
        ' anywhere shows it; dicaModulos_Popup adds the title.
        Dim resumo As String = ResumoDoModulo(modulo, versaoInstalada, desatualizado)
        For Each controle As Control In New Control() {card, img, Nome, Cod, Vers, Num}
            ' Moving from the panel onto a child raises MouseLeave on the panel. Card_MouseLeave
            ' checks whether the cursor is still inside the card before removing the highlight.
            AddHandler controle.MouseEnter, AddressOf Card_MouseEnter
            AddHandler controle.MouseLeave, AddressOf Card_MouseLeave
            dicaModulos.SetToolTip(controle, resumo)
        Next

        ' Added to the flow panel last, once all children and handlers are in place.
        FLP_Modulos.Controls.Add(card)
    End Sub

    '=========================================================
    '  ICONE DO MODULO (nome interno = Codigo do modulo)
    '=========================================================
    Private Function ObterIconeModulo(codigo As String) As Image

        '-- Icone da lista IML_Modulos, pela chave. Sem imagem = sem icone.
        Return If(IML_Modulos Is Nothing OrElse String.IsNullOrWhiteSpace(codigo),
                  Nothing,
                  If(IML_Modulos.Images.ContainsKey(codigo), IML_Modulos.Images(codigo), Nothing))

    End Function

    Private Sub Status(texto As String)

        '-- Quem altera TXT_Status dispara automaticamente o espelho do log.
        TXT_Status.Text = texto
        ' Refresh repaints the box at once, so a message set just before a long synchronous step
        ' is visible while that step runs.
        TXT_Status.Refresh()

    End Sub

    'Chama instalador de modulo
    Private Sub MI_InstalarModulos_Click(sender As Object, e As EventArgs) Handles MI_InstalarModulos.Click

        ' A wrong password shows two messages, the one from ValidarSenhaAdministrativa and this
        ' one; a cancelled prompt shows only this one.
        If ValidarSenhaAdministrativa() = True Then

            AbrirInstalador()

        Else

            MessageBox.Show("ACESSO NEGADO")

        End If

    End Sub

    Private Sub AbrirInstalador()
        Try

            ' Reads licence and manifest from Modulo_Sessao at the moment of the click, not from
            ' this form's Licenca and Modulos fields.
            Dim licencaAtual = Modulo_Sessao.VR_Licenca
            Dim modulosSistema = Modulo_Sessao.VR_Modulos

            If licencaAtual Is Nothing Then

                MessageBox.Show(
                    "A licença não está carregada.",
                    "ObmeFen",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Warning
                )

                Exit Sub

            End If

            If modulosSistema Is Nothing Then

                MessageBox.Show(
                    "O manifesto de módulos não está carregado.",
                    "ObmeFen",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Warning
                )

                Exit Sub

            End If

            Using instalador As New Frm_InstalarModulos()   'Cria UMA instância do form de instalação de módulos

                instalador.Preparar(licencaAtual, modulosSistema)  ' Prepara o form com a LICENCA e MANIFESTO

                instalador.ShowDialog(Me)   'Abre em modo modal

            End Using

            '-- Recarrega o menu depois da instalacao, para refletir os novos modulos.

            CarregarModulos()

        Catch ex As Exception

            ' Any exception from the checks, the installer dialog or the card rebuild ends here.
            MessageBox.Show(
                "ERRO AO ABRIR O INSTALADOR DE MÓDULOS." & vbCrLf & vbCrLf & ex.Message,
                "TORREZO Empresarial",
                MessageBoxButtons.OK,
                MessageBoxIcon.Error
            )

        End Try
    End Sub

    Private Sub MI_Atualizacoes_Click(sender As Object, e As EventArgs) Handles MI_Atualizacoes.Click

        ' Acesso restrito, como a Instalacao de Modulos
        If Not ValidarSenhaAdministrativa() Then
            MessageBox.Show("ACESSO NEGADO")
            Exit Sub
        End If

        ' Stays empty unless the dialog closes with OK, so cancelling runs neither follow-up
        ' action.
        Dim acao As String = ""

        Using telaAtualizacoes As New Frm_Atualizacoes()

            If telaAtualizacoes.ShowDialog(Me) = DialogResult.OK Then
                acao = telaAtualizacoes.VR_TP_Acao

            End If

        End Using

        ' Atualizar = recarrega tudo que precisar de versao - mesmo caminho do F5
        If acao = "ATUALIZAR" Then
            ' The same handler as F5 and the menu item; it ends by rebuilding the cards.
            MI_Recarregar_Click(sender, e)

        End If

        ' Instalar = leva direto para a instalacao de modulos
        If acao = "INSTALAR" Then
            AbrirInstalador()

        End If

    End Sub

    ''' <summary>
    ''' Not bound with Handles. F3 in Frm_Menu_KeyDown calls it, and the 0 passed on asks for a new
    ''' reminder.
    ''' </summary>
    Private Sub MI_Lembrete_Click(sender As Object, e As EventArgs)

        AbrirLembrete(0)

    End Sub

    Private Sub MI_ConfigArquivo_Click(sender As Object, e As EventArgs) Handles MI_ConfigArquivo.Click

        ' Same password gate as the installer. Using disposes the configuration dialog once its
        ' modal run ends.
        If ValidarSenhaAdministrativa() = True Then

            Using VR_FRM = New Frm_ConfigArq()

                VR_FRM.ShowDialog(Me)

            End Using

        Else

            MessageBox.Show("ACESSO NEGADO")

        End If


    End Sub

    Private Sub MI_ConfigBanco_Click(sender As Object, e As EventArgs) Handles MI_ConfigBanco.Click

        ' Same gate and disposal pattern, for the server configuration dialog.
        If ValidarSenhaAdministrativa() = True Then

            Using VR_FRM = New Frm_ConfServer()

                VR_FRM.ShowDialog(Me)

            End Using

        Else

            MessageBox.Show("ACESSO NEGADO")

        End If


    End Sub

    '=========================================================
    '  FECHAMENTO DO MENU / SAIR
    '=========================================================
    Private Sub Frm_Menu_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Fechamento disparado pelo Windows (logoff, desligar) nao e escolha do
        ' usuario - passa direto.
        If e.CloseReason <> CloseReason.WindowsShutDown AndAlso Not PodeFecharMenu() Then
            ' Cancelling keeps the menu open; PodeFecharMenu has already listed the open modules.
            e.Cancel = True
            Return
        End If

        Try
            ' With a machine id, that row is marked inactive and stamped with the server time
            ' before the session data is cleared.
            Dim MAQ_ID As Integer = VR_ID_MAQ

            If MAQ_ID <> 0 Then

                Using CONN = New SqlConnection(VR_GB_DS_ConexaoBD)

                    Dim SQL As String = "UPDATE GC_Maquinas " &
                                    "SET IN_Ativo = 0, DT_UltAces = GETDATE() " &
                                    "WHERE ID_Maq = @ID_Maq"

                    Using CMD = New SqlCommand(SQL, CONN)

                        CMD.Parameters.Add("@ID_Maq", SqlDbType.Int).Value = MAQ_ID

                        CONN.Open()
                        CMD.ExecuteNonQuery()

                    End Using

                End Using

            End If

            '-- [SESSAO] limpa os identificadores da sessao gravados
            Cfg_Sessao.Limpar()

        Catch ex As Exception

            ' If the UPDATE throws, Cfg_Sessao.Limpar is skipped and the error is shown. The form
            ' still closes because e.Cancel stays False.
            MessageBox.Show("ERRO AO FINALIZAR A SESSÃO:" & vbCrLf & vbCrLf & ex.Message,
                            "ObmeFen", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    Private Sub SairToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SairToolStripMenuItem.Click

        SairSistema()

    End Sub

    Private Sub Btn_Sair_Click(sender As Object, e As EventArgs) Handles Btn_Sair.Click

        SairSistema()

    End Sub

    Private Sub SairSistema()

        '-- [PODE FECHAR] sem modulo aberto sai direto; com modulo aberto avisa e fica
        If Not PodeFecharMenu() Then
            Return
        End If

        ' Exit asks for confirmation only when no module is open.
        If MessageBox.Show("Deseja sair do ObmeFen?", "Sair",
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

            VR_Saindo = True

            ' Application.Exit raises FormClosing on open forms, so PodeFecharMenu runs again
            ' there and the machine row is updated.
            Application.Exit()

        End If

    End Sub

    '=========================================================
    '  MODULOS ABERTOS - AVISO AO FECHAR O MENU
    '=========================================================

    '-- [ABERTO] modulos da tela cujo processo esta rodando nesta sessao
    Private Function ObterModulosAbertos() As List(Of Cls_Modulos)

        ' Each call enumerates processes once per card, so the result reflects what is running at
        ' that moment.
        Return ModulosNaTela.
                Where(Function(m) ModuloEstaAberto(m)).
                ToList()

    End Function

    Private Function PodeFecharMenu() As Boolean

        ' Shared guard for Exit, user change and FormClosing: True when nothing is open, otherwise
        ' it shows the list and returns False.
        Dim abertos = ObterModulosAbertos()

        If abertos.Count = 0 Then Return True

        ' One bulleted line per open module, for example "• name" for each process found.
        Dim lista = String.Join(vbCrLf, abertos.Select(Function(m) "• " & m.Nome))

        MessageBox.Show("NÃO É POSSÍVEL FECHAR O OBMEFEN ENQUANTO EXISTIREM MÓDULOS ABERTOS..." & vbCrLf & vbCrLf &
                        "FECHE OS SEGUINTES MÓDULOS:" & vbCrLf & vbCrLf & lista,
                        "ObmeFen", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        Return False

    End Function

    '=========================================================
    '  TROCAR USUARIO
    '=========================================================
    Private Sub TSS_Usuario_Click(sender As Object, e As EventArgs) Handles TSS_Usuario.Click

        ' The check comes before the confirmation, so a user with open modules is not asked a
        ' question whose answer cannot be honoured.
        If Not PodeFecharMenu() Then Exit Sub

        If MessageBox.Show("Deseja encerrar a sessão atual?",
                           "Trocar Usuário",
                           MessageBoxButtons.YesNo,
                           MessageBoxIcon.Question) <> DialogResult.Yes Then

            Exit Sub

        End If

        ' The user globals are cleared before the login form is created so it starts without the
        ' previous user. VR_GB_LimpaTela is set on this path only.
        Cfg_Sessao.Limpar()
        VR_GB_ID_UserSis = ""
        VR_GB_NM_Usuario = ""
        VR_GB_LimpaTela = True

        Dim VR_FRM_LOGIN As Frm_Login = New Frm_Login()

        ' The login form is shown before Close, so another form is already up when the menu goes
        ' away. Close then runs FormClosing, which checks modules again and marks the machine
        ' inactive.
        VR_FRM_LOGIN.Show()

        Me.Close()


    End Sub

    Private Function ObterMensagemErro(ex As Exception) As String

        ' Joins the outer message and every inner exception's message, outermost first, with a
        ' blank line between them; MI_Recarregar_Click uses it for its error box.
        Dim msg As String = ex.Message

        Dim inner = ex.InnerException

        While inner IsNot Nothing

            msg &= vbCrLf & vbCrLf & inner.Message

            inner = inner.InnerException

        End While

        Return msg

    End Function

    '=========================================================
    '  INATIVIDADE / BLOQUEIO
    '=========================================================
    Private Sub TMR_Inatividade_Tick(sender As Object, e As EventArgs) Handles TMR_Inatividade.Tick

        ' While a lock is in progress, ticks do nothing.
        If VR_Bloqueio Then Exit Sub

        Dim VR_TEMPO_INATIVO As TimeSpan = ObterTempoInatividade()

        ' Example: with 9.5 idle minutes the tick returns; once idle time reaches 10.0 it opens
        ' the lock dialog.
        If VR_TEMPO_INATIVO.TotalMinutes >= MINUTOS_PARA_BLOQUEAR Then

            AbrirBloqueio()

        End If

    End Sub

    Private Function ObterTempoInatividade() As TimeSpan

        Dim info As New LASTINPUTINFO()

        ' cbSize must hold the structure size, 8 bytes for two 32-bit fields, before the call, as
        ' the Win32 function requires.
        info.cbSize = Marshal.SizeOf(info)

        ' On failure idle time counts as zero, so no lock happens and the idle label reads "Em
        ' uso".
        If Not GetLastInputInfo(info) Then Return TimeSpan.Zero

        ' dwTime e um contador de 32 bits que volta a zero a cada ~49 dias;
        ' a diferenca e feita modulo 2^32 para atravessar a virada
        Dim agora As ULong = CULng(CLng(Environment.TickCount) And &HFFFFFFFFL)
        ' Widened to unsigned 64 bits so the sum below cannot overflow before the mask.
        Dim ultimaEntrada As ULong = info.dwTime

        ' Example across the wrap: now 16 and last input 4294967280 give 16 + 4294967296 -
        ' 4294967280 = 32 ms. Environment.TickCount turns negative after about 24.9 days, and the
        ' mask above maps -1 to 4294967295, the same bits the Win32 tick count has.
        Return TimeSpan.FromMilliseconds((agora + &H100000000UL - ultimaEntrada) And &HFFFFFFFFUL)

    End Function

    Private Sub BloquearSistema()

        ' This lock disables the whole form behind a plain message box. Unlike AbrirBloqueio it
        ' neither stops TMR_Inatividade nor asks for credentials, and it clears the flag after OK.
        If VR_Bloqueio Then Exit Sub

        VR_Bloqueio = True
        VR_DT_Bloqueio = Date.Now

        Status("SISTEMA BLOQUEADO POR INATIVIDADE.")

        Me.Enabled = False

        MessageBox.Show(
            "O ObmeFen foi bloqueado por inatividade." & vbCrLf & vbCrLf &
            "Clique em OK para desbloquear.",
            "TORREZO Empresarial",
            MessageBoxButtons.OK,
            MessageBoxIcon.Information
        )

        Me.Enabled = True

        VR_Bloqueio = False

        Status("SISTEMA PRONTO.")

    End Sub

    Private Sub VoltarParaLogin()

        ' The inactivity timer is stopped first so no lock can start while the session is cleared
        ' and the form closes.
        TMR_Inatividade.Stop()

        Cfg_Sessao.Limpar()

        VR_GB_ID_UserSis = ""
        VR_GB_NM_Usuario = ""
        Dim VR_FRM_LOGIN As Frm_Login = New Frm_Login()

        VR_FRM_LOGIN.Show()

        Me.Close()

    End Sub

    Private Sub AbrirBloqueio()

        ' The flag is set before any UI so that inactivity ticks arriving during the dialog return
        ' at once.
        If VR_Bloqueio Then Exit Sub

        VR_Bloqueio = True

        ' TMR_Inatividade stops, while TMR_Relogio keeps running and shows the locked state
        ' through MostrarInatividade.
        TMR_Inatividade.Stop()
        Status("SISTEMA BLOQUEADO POR INATIVIDADE.")

        Using VR_Frm = New Frm_Bloqueio()

            ' Only OK with VR_Sessao False resumes the session. Any other result, such as cancel,
            ' closing the dialog or VR_Sessao True, ends the session.
            If VR_Frm.ShowDialog(Me) = DialogResult.OK AndAlso Not VR_Frm.VR_Sessao Then

                Status("SISTEMA PRONTO.")


            Else

                EncerrarSessaoPorInatividade()

                ' Exits before the reset lines. EncerrarSessaoPorInatividade either clears the
                ' flag and restarts the timer itself or closes the menu.
                Exit Sub

            End If

        End Using

        ' After an unlock the flag is cleared and idle counting starts again from the user's
        ' latest input.
        VR_Bloqueio = False
        TMR_Inatividade.Start()

    End Sub

    Private Sub EncerrarSessaoPorInatividade()

        '-- [MODULO ABERTO] com modulo aberto a sessao nao e encerrada
        If ObterModulosAbertos().Count > 0 Then

            ' With modules open nothing closes. Idle time keeps counting from the last input, so
            ' the next tick reopens the lock unless there has been input.
            VR_Bloqueio = False
            TMR_Inatividade.Start()

            Exit Sub

        End If

        ' Same teardown as VoltarParaLogin. Closing the form then runs FormClosing, which marks
        ' the machine inactive.
        TMR_Inatividade.Stop()

        Cfg_Sessao.Limpar()

        VR_GB_ID_UserSis = ""
        VR_GB_NM_Usuario = ""
        Dim VR_FRM_LOGIN As Frm_Login = New Frm_Login()

        VR_FRM_LOGIN.Show()

        Me.Close()

    End Sub

    Private Sub MI_Sobre_Click(sender As Object, e As EventArgs) Handles MI_Sobre.Click

        ' Using disposes the About dialog after its modal run.
        Using VR_Frm = New Frm_Sobre()

            VR_Frm.ShowDialog(Me)

        End Using

    End Sub

    '=========================================================
    '  APRESENTACAO (chamado uma vez so no Load do menu)
    '=========================================================
    Private Sub PrepararApresentacao()

        ' KeyPreview lets Frm_Menu_KeyDown see keys even when a card or text box has focus.
        Me.KeyPreview = True

        '-- Cards de modulo lado a lado horizontalmente, quebrando linha,
        '   com rolagem caso nao caibam.
        FLP_Modulos.FlowDirection = FlowDirection.LeftToRight
        FLP_Modulos.WrapContents = True
        FLP_Modulos.AutoScroll = True

        ' Attached here, after CarregarModulos has already set statuses. From now on every change
        ' of TXT_Status.Text is written to the log.
        AddHandler TXT_Status.TextChanged, AddressOf Status_Espelhado

        PrepararDicasDaBarra()
        MontarMenuAjuda()
        MontarMenuArquivo()
        PrepararMenuJanela()

        ' Draws the clock and idle label once now instead of waiting for the first TMR_Relogio
        ' tick.
        AtualizarRelogio()
        MostrarInatividade()

        ' A timestamped separator line starts this run's log.
        EscreveProgresso("--- " & Date.Now.ToString("dd/MM/yyyy HH:mm:ss") & " ---")

        ' Copies the status that CarregarModulos left before the mirror handler existed.
        If TXT_Status.Text.Length > 0 Then
            EscreveProgresso(TXT_Status.Text)
        End If

    End Sub

    Private Sub DepoisDeCarregarModulos()

        '-- com os cards na tela, monta o menu Modulos e confere se ha versao nova
        MontarMenuModulos()
        ' Runs after the cards exist so the update summary covers the current set.
        AtualizarResumoVersoes()
        ' Reset because the panels it could point to were just removed.
        CardAtivo = Nothing

    End Sub

    Private Sub AbrindoModulo(ligado As Boolean)

        ' While True, Frm_Menu_KeyDown ignores every shortcut.
        VR_AbrindoModulo = ligado
        Me.Cursor = If(ligado, Cursors.WaitCursor, Cursors.Default)

        ' Barra em modo marquee enquanto o modulo abre; ao terminar volta a zero

        prgAtualizacao.Style = If(ligado, ProgressBarStyle.Marquee, ProgressBarStyle.Continuous)

        ' Setting Value to 0 leaves the continuous bar empty after the marquee stops.
        If Not ligado Then
            prgAtualizacao.Value = 0
        End If

    End Sub

    '=========================================================
    '  DESENHO MANUAL DOS CARDS
    '=========================================================
    Private ReadOnly CardsDesatualizados As New Dictionary(Of Panel, Boolean)

    Private Sub Card_Paint(sender As Object, e As PaintEventArgs)

        ' Works for any control, though it is attached only to module card panels.
        Dim card As Control = DirectCast(sender, Control)
        Dim ativo As Boolean = card Is CardAtivo
        Dim desatualizado As Boolean = False

        If TypeOf card Is Panel Then
            ' A panel missing from the dictionary keeps desatualizado False.
            CardsDesatualizados.TryGetValue(DirectCast(card, Panel), desatualizado)
        End If

        '-- [ATUALIZACAO PENDENTE] a faixa do topo muda para a cor de aviso
        Dim corTopo As Color = If(desatualizado, COR_AVISO_ATENCAO, COR_DESTAQUE)

        Using pincel As New SolidBrush(corTopo)
            ' The active card gets a 4-pixel band and the others 2 pixels, both in corTopo.
            e.Graphics.FillRectangle(pincel, 0, 0, card.Width, If(ativo, 4, 2))
        End Using

        Using caneta As New Pen(If(ativo, corTopo, COR_BORDA))
            ' Width - 1 and Height - 1 because DrawRectangle draws one pixel beyond the size it is
            ' given.
            e.Graphics.DrawRectangle(caneta, 0, 0, card.Width - 1, card.Height - 1)
        End Using

    End Sub

    Private Shared Function CardDe(remetente As Object) As Panel
        Dim ctrl As Control = TryCast(remetente, Control)
        ' Walks from the control up through its parents to the first Panel whose Tag is a
        ' Cls_Modulos. For a child label that is its card; for anything outside a card it returns
        ' Nothing.
        While ctrl IsNot Nothing
            If TypeOf ctrl Is Panel AndAlso TypeOf ctrl.Tag Is Cls_Modulos Then
                Return CType(ctrl, Panel)
            End If
            ctrl = ctrl.Parent
        End While
        Return Nothing
    End Function

    Private Sub Card_MouseEnter(sender As Object, e As EventArgs)

        Dim card As Panel = CardDe(sender)

        If card Is Nothing Then Return

        ' Clears the previous card when the mouse reaches another one without a MouseLeave on the
        ' first.
        If CardAtivo IsNot Nothing AndAlso CardAtivo IsNot card Then RealcarCard(CardAtivo, False)
        CardAtivo = card
        RealcarCard(card, True)

    End Sub

    Private Sub Card_MouseLeave(sender As Object, e As EventArgs)

        Dim card As Panel = CardDe(sender)

        If card Is Nothing Then Return

        ' A cursor still inside the card means it moved onto a child, so the highlight stays.
        If card.ClientRectangle.Contains(card.PointToClient(Cursor.Position)) Then Return

        RealcarCard(card, False)
        If CardAtivo Is card Then CardAtivo = Nothing

    End Sub

    Private Shared Sub RealcarCard(card As Panel, ativo As Boolean)
        ' Invalidate forces a repaint so Card_Paint also redraws the band thickness for CardAtivo.
        card.BackColor = If(ativo, COR_CARD_HOVER, COR_CARD)
        card.Invalidate()
    End Sub

    '=========================================================
    '  MODULOS FLUTUANTES - CATALOGO NOMEADO DO MODULO
    '=========================================================

    Private Shared Function ResumoDoModulo(modulo As Cls_Modulos, versao As Version, desatualizado As Boolean) As String
        ' Builds the tooltip: a wrapped description, an optional bullet list, then code, installed
        ' version and update situation, ending with the click hint.
        Dim sb As New StringBuilder()

        '-- [TABELADO] descricao e funcionalidades vem do catalogo nomeado, chaveado
        '   pelo codigo do modulo; sem descricao tabelada, o nome cadastrado entra
        '   no lugar.
        Dim descricao As String = Nothing
        Dim funcionalidades As String() = Nothing
        DescricaoDoCatalogo(modulo.Codigo, descricao, funcionalidades)

        If Not String.IsNullOrWhiteSpace(descricao) Then
            ' Wrapped at 62 characters so the tooltip stays narrow.
            sb.AppendLine(Quebrar(descricao, 62))
        Else
            sb.AppendLine(Quebrar(modulo.Nome, 62))
        End If

        If funcionalidades IsNot Nothing AndAlso funcionalidades.Length > 0 Then
            sb.AppendLine()
            sb.AppendLine("O que ele faz:")
            For Each item In funcionalidades
                sb.AppendLine("   • " & item)
            Next
        End If

        sb.AppendLine()
        sb.AppendLine("Código: " & modulo.Codigo)
        ' Nothing is shown as "desconhecida".
        sb.AppendLine("Versão instalada: " & If(versao Is Nothing, "desconhecida", versao.ToString()))
        sb.AppendLine(If(desatualizado, "Situação: há uma versão mais nova no servidor.", "Situação: atualizado."))
        sb.Append(vbCrLf & "Clique no card para abrir.")

        ' Trim removes leading and trailing whitespace and line breaks from the final text.
        Return sb.ToString().Trim()
    End Function

    Private Shared Sub DescricaoDoCatalogo(codigo As String,
                                           ByRef descricao As String,
                                           ByRef funcionalidades As String())
        ' Both outputs are reset first, so an unknown, blank or Nothing code leaves them empty and
        ' callers fall back to the module name.
        descricao = Nothing
        funcionalidades = Nothing

        ' Trim and invariant upper case let " gf " match "GF"; Nothing is treated as an empty
        ' code.
        Select Case (If(codigo, "")).Trim().ToUpperInvariant()
            Case "GC"
                descricao = "Centralize e gerencie todas as informações cadastrais do sistema, incluindo clientes, empresas, fornecedores e usuários, garantindo organização e integridade dos dados."
                funcionalidades = {
                    "Cadastro de clientes (PF/PJ)",
                    "Gestão de empresas",
                    "Controle de fornecedores",
                    "Cadastro e gestão de usuários",
                    "Definição de permissões de acesso",
                    "Emissão de relatórios cadastrais"
                }
            Case "GEMP"
                descricao = "Gerencie todas as etapas dos empreendimentos, desde a prospecção (lead) até a execução, controle operacional e acompanhamento de serviços."
                funcionalidades = {
                    "Gestão de leads e oportunidades",
                    "Controle comercial",
                    "Planejamento (Orçamento, PLS, Cronograma)",
                    "Controle de equipamentos",
                    "Controle de projetos",
                    "Gestão de resíduos",
                    "Controle Tecnológico",
                    "Acompanhamento de serviços"
                }
            Case "GF"
                descricao = "Gerencie o fluxo financeiro da empresa com controle completo de contas a pagar, receber e movimentações de caixa."
                funcionalidades = {
                    "Contas a pagar",
                    "Contas a receber",
                    "Controle de vencimentos",
                    "Gestão de fluxo de caixa",
                    "Movimentações financeiras",
                    "Configurações financeiras"
                }
            Case "GS"
                descricao = "Controle completo de materiais, produtos e pedidos, garantindo organização do estoque e eficiência na gestão de compras e insumos."
                funcionalidades = {
                    "Cadastro de produtos",
                    "Controle de matéria-prima",
                    "Gestão de estoque",
                    "Movimentação de entrada e saída",
                    "Controle de serviços vinculados",
                    "Gestão de pedidos de compra"
                }
            ' These codes set only a description, so their tooltip has no "O que ele faz" list.
            Case "GCOM"
                descricao = "Gestor Comercial — módulo em desenvolvimento."
            Case "GCP"
                descricao = "Gestor de Cartão de Ponto — módulo em desenvolvimento."
            Case "GRH"
                descricao = "Gestor de Recursos Humanos — módulo em desenvolvimento."
            Case "GQ"
                descricao = "Gestor de Qualidade — módulo em desenvolvimento."
            Case "GH"
                descricao = "Gestor de Hotelaria — módulo em desenvolvimento."
        End Select
    End Sub

    '== uma quebra comum  baseada em palavras ==
    Private Shared Function Quebrar(texto As String, largura As Integer) As String
        ' Greedy word wrap. With width 10, "abc defg hij" gives "abc defg" (8 characters), because
        ' adding " hij" would make 12, and "hij" starts a new line.
        If String.IsNullOrEmpty(texto) Then Return ""

        Dim linhas As New List(Of String)
        Dim linha As New StringBuilder()

        For Each palavra In texto.Split(" "c)
            ' A word longer than the width still goes whole onto its own line, since an empty line
            ' always accepts the next word.
            If linha.Length > 0 AndAlso linha.Length + 1 + palavra.Length > largura Then
                linhas.Add(linha.ToString())
                linha.Clear()
            End If
            If linha.Length > 0 Then linha.Append(" "c)
            linha.Append(palavra)
        Next

        If linha.Length > 0 Then linhas.Add(linha.ToString())

        ' Lines are joined with Environment.NewLine.
        Return String.Join(Environment.NewLine, linhas)
    End Function

    '== titulo da dica conforme o card (modulo ou produto)
    Private Sub dicaModulos_Popup(sender As Object, e As PopupEventArgs) Handles dicaModulos.Popup
        ' The tooltip title depends on Tag: a module gives "code: name", a product gives its name,
        ' and anything else, such as the indicator labels, gets the generic title.
        Dim modulo As Cls_Modulos = TryCast(e.AssociatedControl.Tag, Cls_Modulos)
        If modulo IsNot Nothing Then
            dicaModulos.ToolTipTitle = modulo.Codigo & ": " & modulo.Nome
        Else
            Dim prod As ProdutoExterno = TryCast(e.AssociatedControl.Tag, ProdutoExterno)
            dicaModulos.ToolTipTitle = If(prod Is Nothing, "Módulo", prod.Nome)
        End If
    End Sub

    '=========================================================
    '  MODULOS FLUTUANTES - ORIGEM DO ICONE DO MODULO
    '=========================================================
    Private Function ResolverIcone(codigo As String) As Image
        ' A blank code returns Nothing and is not cached.
        If String.IsNullOrWhiteSpace(codigo) Then Return Nothing

        Dim cache As Image = Nothing
        ' A hit returns the cached image, including a generated fallback.
        If CacheIcones.TryGetValue(codigo, cache) Then Return cache

        Dim encontrado As Image = Nothing
        Try
            ' IML_Modulos is searched before IML_Modulos16, and the first matching key wins.
            For Each lista In New ImageList() {IML_Modulos, IML_Modulos16}
                If lista Is Nothing OrElse lista.Images.Count = 0 Then Continue For
                For indice As Integer = 0 To lista.Images.Keys.Count - 1
                    ' Keys are normalised before comparing, so a key such as "ICONE_GF
                    ' Financeiro.png" matches the code "GF".
                    If String.Equals(NormalizarChave(lista.Images.Keys(indice)), codigo, StringComparison.OrdinalIgnoreCase) Then
                        encontrado = lista.Images(indice)
                        Exit For
                    End If
                Next
                If encontrado IsNot Nothing Then Exit For
            Next
        Catch ex As Exception
        End Try

        ' With no match a monogram is drawn. A match narrower than 32 pixels is enlarged to 48, so
        ' a 16-pixel icon becomes 3x3 blocks per pixel.
        If encontrado Is Nothing Then
            encontrado = IconePadrao(codigo)
        ElseIf encontrado.Width < 32 Then
            encontrado = Ampliar(encontrado, 48)
        End If

        ' Cached under the code as given; the dictionary ignores case.
        CacheIcones(codigo) = encontrado
        Return encontrado
    End Function

    'Redimensiona uma imagem pequena
    Private Shared Function Ampliar(origem As Image, lado As Integer) As Image
        Try
            Dim destino As New Bitmap(lado, lado)
            Using g As Graphics = Graphics.FromImage(destino)
                ' Nearest neighbour keeps enlarged pixels as sharp blocks instead of blurring
                ' them. PixelOffsetMode.Half stops the edge rows and columns from shifting by half
                ' a pixel.
                g.InterpolationMode = InterpolationMode.NearestNeighbor
                g.PixelOffsetMode = PixelOffsetMode.Half
                g.SmoothingMode = SmoothingMode.None
                g.Clear(Color.Transparent)
                g.DrawImage(origem, New Rectangle(0, 0, lado, lado))
            End Using
            Return destino
        Catch ex As Exception
            ' If drawing fails, the original small image is used as it is.
            Return origem
        End Try
    End Function

    Private Shared Function NormalizarChave(chave As String) As String
        If String.IsNullOrEmpty(chave) Then Return ""
        ' Example: "ICONE_GF Financeiro.png" gives "ICONE_GF Financeiro", then "GF Financeiro"
        ' once the prefix is removed, then "GF" after the cut at the first space.
        Dim codigo As String = Path.GetFileNameWithoutExtension(chave).Trim()
        If codigo.StartsWith("ICONE_", StringComparison.OrdinalIgnoreCase) Then
            codigo = codigo.Substring(6)
        End If
        Dim espaco As Integer = codigo.IndexOf(" "c)
        ' espaco > 0 cuts at the first inner space; the string was already trimmed.
        If espaco > 0 Then codigo = codigo.Substring(0, espaco)
        Return codigo.Trim()
    End Function

    'Desenha as iniciais do codigo sobre um fundo na cor de destaque caso nao exista icone.
    Private Shared Function IconePadrao(codigo As String) As Image
        Dim bmp As New Bitmap(48, 48)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
            Using fundo As New SolidBrush(COR_DESTAQUE)
                g.FillRectangle(fundo, 0, 0, 48, 48)
            End Using
            ' Up to three characters in upper case: "GEMP" gives "GEM", "GF" stays "GF", and an
            ' empty code gives "?".
            Dim sigla As String = If(String.IsNullOrEmpty(codigo), "?", codigo.Substring(0, Math.Min(3, codigo.Length)).ToUpper())
            ' Three-letter text uses 12pt so it fits the 48-pixel square; shorter text uses 15pt.
            Using fonte As New Font("Segoe UI", If(sigla.Length >= 3, 12F, 15F), FontStyle.Bold)
                Dim alinhamento As New StringFormat() With {
                    .Alignment = StringAlignment.Center,
                    .LineAlignment = StringAlignment.Center
                }
                g.DrawString(sigla, fonte, Brushes.White, New RectangleF(0, 0, 48, 48), alinhamento)
            End Using
        End Using
        Return bmp
    End Function

    '=========================================================
    '  TIMER PRINCIPAL (relogio + status + inatividade)
    '=========================================================
    Private Sub TMR_Relogio_Tick(sender As Object, e As EventArgs) Handles TMR_Relogio.Tick

        ' Both helpers have their own early exits, so calling them every tick is cheap.
        AtualizarRelogio()
        MostrarInatividade()

        '-- [TROCA DE ID_Server] guarda o ultimo servidor exibido
        If Not String.Equals(UltimoServidorDesenhado, VR_ID_Server) Then
            ' Only recorded here; nothing on screen is redrawn.
            UltimoServidorDesenhado = VR_ID_Server
        End If

    End Sub

    '=========================================================
    '  RELOGIO E DATA (so redesenha quando o minuto muda)
    '=========================================================
    Private Sub AtualizarRelogio()

        ' Returns early if the label is absent.
        If lblHora Is Nothing Then Return

        Dim agora As Date = Date.Now

        ' TMR_Relogio ticks every second, but the labels are rewritten only when the minute changes.
        ' The initial -1 forces the first draw.
        If agora.Minute = UltimoMinutoDesenhado Then Exit Sub
        UltimoMinutoDesenhado = agora.Minute

        lblHora.Text = agora.ToString("HH:mm")

        ' Day and month names come from the current culture; the first letter is upper-cased
        ' because some cultures return these names in lower case.
        Dim data As String = agora.ToString("dddd, dd 'de' MMMM 'de' yyyy")
        If data.Length > 0 Then data = Char.ToUpper(data(0)) & data.Substring(1)
        lblData.Text = data

    End Sub

    '=========================================================
    '  INDICADOR DE INATIVIDADE
    '=========================================================
    Private Sub MostrarInatividade()

        If lblInatividade Is Nothing Then Return

        ' TMR_Relogio keeps ticking while the lock dialog is open, and this branch shows the locked
        ' state instead of the idle count.
        If VR_Bloqueio Then
            lblInatividade.ForeColor = COR_AVISO_ATENCAO
            lblInatividade.Text = "Sistema bloqueado"
            Exit Sub
        End If

        Dim ociosoMinutos As Integer
        Try
            ' Floor counts whole minutes, so 9.9 idle minutes show as 9.
            ociosoMinutos = CInt(Math.Floor(ObterTempoInatividade().TotalMinutes))
        Catch ex As Exception
            Exit Sub
        End Try

        ' Example: 8 idle minutes give 2, the warning branch. 11 minutes give -1, which Math.Max
        ' shows as 0.
        Dim bloqueiaEm As Integer = MINUTOS_PARA_BLOQUEAR - ociosoMinutos

        ' Under one minute the label reads "Em uso" in the normal panel colour.
        If ociosoMinutos < 1 Then
            lblInatividade.ForeColor = COR_PAINEL_TEXTO
            lblInatividade.Text = "Em uso"
        ElseIf bloqueiaEm <= 2 Then
            lblInatividade.ForeColor = COR_AVISO_ATENCAO
            lblInatividade.Text = "Sem uso há " & ociosoMinutos & " min" & vbCrLf & "Bloqueia em " & Math.Max(0, bloqueiaEm) & " min"
        Else
            lblInatividade.ForeColor = COR_PAINEL_FRACO
            lblInatividade.Text = "Sem uso há " & ociosoMinutos & " min" & vbCrLf & "Bloqueia em " & bloqueiaEm & " min"
        End If

    End Sub

    '=========================================================
    '  PRODUTOS EXTERNOS
    '=========================================================
    Private Function ProdutosAtivos() As List(Of ProdutoExterno)

        ' Returns a new list on every call. Each entry holds name, address and colour for
        ' CriarCardProduto.
        Return New List(Of ProdutoExterno) From {
            New ProdutoExterno("A3Comercial",
                               "https://app.vendas.example/",
                               Color.FromArgb(40, 100, 190)),
        New ProdutoExterno("A3Treinamentos",
                               "https://cursos.fornecedor.example/",
                               Color.FromArgb(242, 166, 30))
            }

    End Function

    Private Function CriarCardProduto(produto As ProdutoExterno) As Panel

        ' The card's Tag holds the product; hover and click handlers read it back through
        ' CardDoProduto.
        Dim card = New Panel() With {
            .Width = PROD_W,
            .Height = PROD_H,
            .Margin = New Padding(0, 0, 0, 10),
            .BackColor = COR_PROD,
            .Cursor = Cursors.Hand,
            .Tag = produto
        }

        Dim monograma = New Panel() With {
            .Width = 40, .Height = 40, .Left = 14, .Top = 18,
            .BackColor = Color.Transparent,
            .Tag = produto
        }

        ' The monogram is drawn in Paint in the product colour instead of coming from an image.
        AddHandler monograma.Paint, AddressOf Monograma_Paint

        Dim nome = New Label() With {
            .AutoSize = False,
            .Left = 66, .Top = 16, .Width = 155, .Height = 44,
            .Font = New Font("Segoe UI", 10, FontStyle.Bold),
            .ForeColor = COR_PAINEL_TEXTO,
            .BackColor = Color.Transparent,
            .TextAlign = ContentAlignment.MiddleLeft,
            .Text = produto.Nome,
            .Tag = produto
        }

        card.Controls.AddRange(New Control() {monograma, nome})

        Dim controlesDoProduto() As Control = {card, monograma, nome}

        ' Card and children share handlers and tooltip. CardDoProduto maps whichever control
        ' raised the event back to the card.
        For Each ctrl In controlesDoProduto
            AddHandler ctrl.MouseEnter, AddressOf Produto_MouseEnter
            AddHandler ctrl.MouseLeave, AddressOf Produto_MouseLeave
            AddHandler ctrl.Click, AddressOf Produto_Click
            dicaModulos.SetToolTip(ctrl, "Abrir " & produto.Nome & " no navegador")
        Next

        Return card

    End Function

    Private Sub Monograma_Paint(sender As Object, e As PaintEventArgs)
        Dim painel As Control = DirectCast(sender, Control)
        Dim produto As ProdutoExterno = TryCast(painel.Tag, ProdutoExterno)
        If produto Is Nothing Then Exit Sub

        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias

        Using pincel As New SolidBrush(produto.Cor)
            e.Graphics.FillRectangle(pincel, 0, 0, painel.Width, painel.Height)
        End Using

        Using fonte As New Font("Segoe UI", 13, FontStyle.Bold)
            Using pincelTexto As New SolidBrush(Color.White)
                Using alinhamento As New StringFormat() With {
                .Alignment = StringAlignment.Center,
                .LineAlignment = StringAlignment.Center
            }
                    ' Every product shows the same text; only the fill colour differs.
                    e.Graphics.DrawString("a3", fonte, pincelTexto, New RectangleF(0, 0, painel.Width, painel.Height), alinhamento)
                End Using
            End Using
        End Using
    End Sub

    Private Shared Function CardDoProduto(remetente As Object) As Panel
        Dim ctrl As Control = TryCast(remetente, Control)
        If ctrl Is Nothing Then Return Nothing
        ' The card is recognised by three tests. The monogram is also a Panel tagged with the
        ' product, but its parent is the card, not a FlowLayoutPanel, so it falls to the parent
        ' branch below.
        If TypeOf ctrl Is Panel AndAlso TypeOf ctrl.Tag Is ProdutoExterno AndAlso TypeOf ctrl.Parent Is FlowLayoutPanel Then
            Return CType(ctrl, Panel)
        End If
        ' For the name label or the monogram, the parent is the card.
        Return TryCast(ctrl.Parent, Panel)
    End Function

    Private Sub Produto_MouseEnter(sender As Object, e As EventArgs)
        Dim card As Panel = CardDoProduto(sender)
        If card IsNot Nothing Then card.BackColor = COR_PROD_HOVER
    End Sub

    Private Sub Produto_MouseLeave(sender As Object, e As EventArgs)
        Dim card As Panel = CardDoProduto(sender)
        ' The hover colour stays while the cursor is over a child inside the card.
        If card IsNot Nothing AndAlso Not card.ClientRectangle.Contains(card.PointToClient(Cursor.Position)) Then
            card.BackColor = COR_PROD
        End If
    End Sub

    Private Sub Produto_Click(sender As Object, e As EventArgs)
        Dim card As Panel = CardDoProduto(sender)
        If card IsNot Nothing Then AbrirProduto(TryCast(card.Tag, ProdutoExterno))
    End Sub

    Private Sub AbrirProduto(produto As ProdutoExterno)
        If produto Is Nothing Then Exit Sub

        Try
            ' UseShellExecute lets the shell open the address in the default browser instead of
            ' trying to run it as a program.
            Process.Start(New ProcessStartInfo(produto.Endereco) With {.UseShellExecute = True})
        Catch ex As Exception
            MessageBox.Show("Não foi possível abrir " & produto.Nome & "." & Environment.NewLine & ex.Message,
                            "Produtos", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    '=========================================================
    '  STATUS -> LOG (TextBox espelhado automaticamente)
    '=========================================================
    Private Sub Status_Espelhado(sender As Object, e As EventArgs)
        ' Runs on every TextChanged of TXT_Status once PrepararApresentacao has attached it.
        EscreveProgresso(TXT_Status.Text)
    End Sub

    Private Sub EscreveProgresso(texto As String)
        ' Empty text is skipped, as is a missing log box.
        If String.IsNullOrEmpty(texto) OrElse txtProgresso Is Nothing Then Exit Sub
        ' Consecutive repeats are dropped: two "SISTEMA PRONTO." messages in a row give one log
        ' line.
        If texto = UltimaLinhaDoLog Then Exit Sub
        UltimaLinhaDoLog = texto
        txtProgresso.AppendText(DateTime.Now.ToString("HH:mm:ss") & "  " & texto & Environment.NewLine)
        ' Moves the caret to the end and scrolls so the newest line is visible.
        txtProgresso.SelectionStart = txtProgresso.TextLength
        txtProgresso.ScrollToCaret()
    End Sub

    '=========================================================
    '  DICAS DA BARRA DE STATUS
    '=========================================================

    Private Sub PrepararDicasDaBarra()

        ' Built-in item tooltips are switched off; ItemDaBarra_MouseEnter shows the same texts
        ' through dicaStatus so they open above the strip.
        StatusStrip1.ShowItemToolTips = False

        TSS_Empresa.ToolTipText =
            If(Licenca Is Nothing,
               "Nenhuma licença carregada nesta máquina.",
               "Cliente: " & Licenca.VR_DS_Cliente)

        ' SeVazio shows a dash when the user code is blank.
        TSS_Usuario.ToolTipText = "Código do usuário: " & SeVazio(VR_GB_ID_UserSis) & Environment.NewLine &
                                  "Clique para trocar de usuário."

        TSS_Licenca.ToolTipText =
            If(Licenca Is Nothing, "Licença não carregada.",
               "Licença nº " & Licenca.VR_NR_Licenca)

        TSS_Conexao.Text = "CONEXÃO: " & NomeDoServidor()
        TSS_Conexao.ToolTipText = DicaDaConexao()

        ' A green dot for a loaded licence, a red one otherwise. ImageScaling None keeps it at
        ' 12x12.
        TSS_Licenca.Image = Bolinha(If(Licenca Is Nothing, COR_AVISO_ERRO, COR_AVISO_BOM))
        TSS_Licenca.ImageAlign = ContentAlignment.MiddleLeft
        TSS_Licenca.ImageScaling = ToolStripItemImageScaling.None
        TSS_Licenca.TextImageRelation = TextImageRelation.ImageBeforeText

        ' Items that are Nothing are skipped.
        For Each item In New ToolStripItem() {TSS_Empresa, TSS_Usuario, TSS_Licenca, TSS_Conexao}
            If item Is Nothing Then Continue For
            AddHandler item.MouseEnter, AddressOf ItemDaBarra_MouseEnter
            AddHandler item.MouseLeave, AddressOf ItemDaBarra_MouseLeave
        Next

    End Sub

    '=========================================================
    '  NOME DO SERVIDOR CONECTADO
    '=========================================================
    Private Function NomeDoServidor() As String

        ' The selected server's display name is used when one is set.
        If VR_SERVER_SELECT IsNot Nothing Then
            Return VR_SERVER_SELECT.NM_Server
        End If

        Try
            ' Otherwise the connection string is parsed and a configured server is matched on
            ' address and database, ignoring case. Any failure on the way ends at "NÃO CONECTADO".
            Dim CS = New SqlConnectionStringBuilder(VR_GB_DS_ConexaoBD)
            Dim servidor = Cfg_Servidores.Configurados().
                FirstOrDefault(Function(s) s.ID_Server.Equals(CS.DataSource, StringComparison.OrdinalIgnoreCase) AndAlso
                                          s.NM_BDServer.Equals(CS.InitialCatalog, StringComparison.OrdinalIgnoreCase))
            If servidor IsNot Nothing Then Return servidor.NM_Server
        Catch
        End Try

        Return "NÃO CONECTADO"

    End Function

    '=========================================================
    '  BARRA DE STATUS - DICA QUE ABRE ACIMA DO ITEM
    '=========================================================
    Private Function DicaDaConexao() As String

        ' No server id means no address line is built.
        If String.IsNullOrWhiteSpace(VR_ID_Server) Then Return "Nenhum servidor conectado nesta sessão."

        Dim dica As New StringBuilder()
        dica.AppendLine("Endereço: " & VR_ID_Server.Trim())
        If Not String.IsNullOrWhiteSpace(VR_NM_BDSERVER) Then
            dica.AppendLine("Banco: " & VR_NM_BDSERVER.Trim())
        End If
        ' TrimEnd removes the final line break left by AppendLine.
        Return dica.ToString().TrimEnd()

    End Function

    Private Sub ItemDaBarra_MouseEnter(sender As Object, e As EventArgs)

        Dim item As ToolStripItem = TryCast(sender, ToolStripItem)
        If item Is Nothing Then Exit Sub

        Dim texto As String = item.ToolTipText
        If String.IsNullOrWhiteSpace(texto) Then Exit Sub

        '-- Quantas linhas a dica ira ter, para desenha-la acima do item
        Dim linhas As Integer = texto.Split(ControlChars.Lf).Length
        ' Example: two lines give 24 + 2 x 16 = 56, so the tooltip opens 56 pixels above the strip
        ' at the item's left edge. Lines are counted on LF, so CRLF text also counts correctly.
        Dim altura As Integer = 24 + (linhas * 16)

        '-- A dica abre acima deste item
        dicaStatus.Show(texto, StatusStrip1, item.Bounds.Left, -altura, 20000)
    End Sub

    Private Sub ItemDaBarra_MouseLeave(sender As Object, e As EventArgs)
        ' Hide is tied to the same strip the tooltip was shown on.
        dicaStatus.Hide(StatusStrip1)
    End Sub

    '=====================================================
    ' Bolinha
    '=====================================================
    Private Shared Function Bolinha(cor As Color) As Image
        Dim imagem As Image = Nothing
        ' Returns the shared image for this colour when one exists.
        If CacheBolinhas.TryGetValue(cor, imagem) Then Return imagem

        Dim bmp As New Bitmap(12, 12)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.Clear(Color.Transparent)
            Using pincel As New SolidBrush(cor)
                ' A 9x9 circle inset by 1 pixel inside the 12x12 bitmap, with a black outline at
                ' alpha 70.
                g.FillEllipse(pincel, 1, 1, 9, 9)
            End Using
            Using caneta As New Pen(Color.FromArgb(70, 0, 0, 0))
                g.DrawEllipse(caneta, 1, 1, 9, 9)
            End Using
        End Using

        CacheBolinhas(cor) = bmp
        Return bmp
    End Function

    Private Shared Function SeVazio(texto As String) As String
        ' A blank value becomes a dash; anything else is trimmed.
        Return If(String.IsNullOrWhiteSpace(texto), "—", texto.Trim())
    End Function

    Private Sub MontarMenuArquivo()
        ' Runs only once.
        If MenuArquivoMontado Then Exit Sub
        MenuArquivoMontado = True

        ' Both items are inserted at 0, so MI_Recarregar ends up first, then the separator, then
        ' the existing items.
        ArquivoToolStripMenuItem.DropDownItems.Insert(0, New ToolStripSeparator())

        ArquivoToolStripMenuItem.DropDownItems.Insert(0, MI_Recarregar)
    End Sub

    Private Sub MontarMenuModulos()

        ' Rebuilt on every card reload so its entries follow ModulosNaTela order.
        If MódulosToolStripMenuItem Is Nothing Then Exit Sub
        MódulosToolStripMenuItem.DropDownItems.Clear()

        ' With no cards, one disabled placeholder item is added.
        If ModulosNaTela.Count = 0 Then
            MódulosToolStripMenuItem.DropDownItems.Add(New ToolStripMenuItem("(nenhum módulo instalado)") With {.Enabled = False})
            Exit Sub
        End If

        Dim contador As Integer = 0

        For Each modulo In ModulosNaTela
            ' contador follows the same order as the card numbers. The shortcut text set below
            ' only displays the key; Frm_Menu_KeyDown handles the actual key.
            contador += 1

            Dim descricao As String = Nothing
            Dim funcionalidades As String() = Nothing
            DescricaoDoCatalogo(modulo.Codigo, descricao, funcionalidades)

            Dim item As New ToolStripMenuItem(modulo.Codigo & ": " & modulo.Nome) With {
            .Tag = modulo,
            .Image = ResolverIcone(modulo.Codigo),
            .ToolTipText = If(String.IsNullOrWhiteSpace(descricao), modulo.Nome, Quebrar(descricao, 62))
        }

            '-- Tecla de acesso rapido exibida no menu (1 a 9)
            If contador <= 9 Then item.ShortcutKeyDisplayString = contador.ToString()

            ' A menu item is a ToolStripItem, not a Control, so CardModulo_Click takes its
            ' itemMenu branch.
            AddHandler item.Click, AddressOf CardModulo_Click

            MódulosToolStripMenuItem.DropDownItems.Add(item)
        Next

    End Sub

    Private Sub MontarMenuAjuda()
        If MenuAjudaMontado Then Exit Sub
        MenuAjudaMontado = True

        AjudaToolStripMenuItem.ToolTipText = "Suporte A3Systems - (11) 5555-0100"

        Dim suporte As New ToolStripMenuItem("Falar com o &suporte  (11) 5555-0100")
        ' The lambda ignores the event arguments and only opens the support link.
        AddHandler suporte.Click, Sub(s, ev) AbrirWhatsAppSuporte()

        AjudaToolStripMenuItem.DropDownItems.Insert(0, New ToolStripSeparator())
        ' Same double insert at 0: the support item comes first, followed by the separator.
        AjudaToolStripMenuItem.DropDownItems.Insert(0, suporte)
    End Sub

    Private Sub AbrirWhatsAppSuporte()
        Try
            Process.Start(New ProcessStartInfo("https://wa.me/" & WHATSAPP_SUPORTE) With {.UseShellExecute = True})
        Catch ex As Exception
            ' If the link cannot be opened, the phone number is shown instead.
            MessageBox.Show("Não consegui abrir o WhatsApp." & Environment.NewLine &
                            "Suporte A3Systems: " & TELEFONE_SUPORTE,
                            "Ajuda", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    '=========================================================
    '  JANELAS DOS MODULOS ABERTOS
    '=========================================================
    Private Sub PrepararMenuJanela()
        ' Attached once; the list is rebuilt each time the menu drops down.
        AddHandler JanelaToolStripMenuItem.DropDownOpening, AddressOf MenuJanela_Abrindo
    End Sub

    Private Sub MenuJanela_Abrindo(sender As Object, e As EventArgs)
        ' Cleared on every opening so the list shows the modules running right now.
        JanelaToolStripMenuItem.DropDownItems.Clear()

        Dim abertos As List(Of Cls_Modulos) = ModulosNaTela.Where(Function(m) ModuloEstaAberto(m)).ToList()

        If abertos.Count = 0 Then
            JanelaToolStripMenuItem.DropDownItems.Add(New ToolStripMenuItem("(nenhum módulo aberto)") With {.Enabled = False})
            Exit Sub
        End If

        For Each modulo In abertos
            Dim item As New ToolStripMenuItem(modulo.Codigo & ": " & modulo.Nome) With {
                .Tag = modulo,
                .Image = ResolverIcone(modulo.Codigo),
                .ToolTipText = "Trazer esta janela para a frente"
            }
            AddHandler item.Click,
                Sub(s, ev)
                    ' The module is read back from the Tag of the clicked item.
                    Dim modulo2 As Cls_Modulos = TryCast(DirectCast(s, ToolStripMenuItem).Tag, Cls_Modulos)
                    If modulo2 IsNot Nothing Then TrazerParaFrente(modulo2)
                End Sub
            JanelaToolStripMenuItem.DropDownItems.Add(item)
        Next
    End Sub

    '== modulo esta aberto se o executavel roda nesta sessao ===
    Private Function ModuloEstaAberto(modulo As Cls_Modulos) As Boolean
        ' A module with no executable counts as closed. The process name is the file name without
        ' extension, so "C:\Apps\Modulo.exe" looks for "Modulo".
        If modulo Is Nothing OrElse String.IsNullOrWhiteSpace(modulo.Exe) Then Return False
        Try
            Dim minhaSessao As Integer = Process.GetCurrentProcess().SessionId
            ' Only processes in this Windows session count, so the same module run by another user
            ' on the machine does not block closing.
            Return Process.GetProcessesByName(Path.GetFileNameWithoutExtension(modulo.Exe)).
                Any(Function(p) p.SessionId = minhaSessao)
        Catch ex As Exception
            ' Errors while listing processes count as not open.
            Return False
        End Try
    End Function

    Private Sub TrazerParaFrente(modulo As Cls_Modulos)
        Try
            Dim minhaSessao As Integer = Process.GetCurrentProcess().SessionId
            For Each processo In Process.GetProcessesByName(Path.GetFileNameWithoutExtension(modulo.Exe))
                ' The first process in this session with a main window is used; MainWindowHandle
                ' is zero when a process has no visible main window.
                If processo.SessionId = minhaSessao AndAlso processo.MainWindowHandle <> IntPtr.Zero Then
                    ' Restoring first brings a minimized window back before it is raised.
                    ShowWindow(processo.MainWindowHandle, SW_RESTORE)
                    SetForegroundWindow(processo.MainWindowHandle)
                    Exit Sub
                End If
            Next
            ' Reached when no matching process in this session has a main window, which includes a
            ' module that exited after the Janela menu was built. Errors are ignored without a
            ' message.
            MessageBox.Show(modulo.Nome & " está em execução, mas não tem janela visível.",
                            "Janela", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Frm_Menu_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        ' Every shortcut is ignored while a module is opening.
        If VR_AbrindoModulo Then Exit Sub

        If e.KeyCode = Keys.Escape Then
            ' Escape takes the same path as the Exit button, with its checks and confirmation.
            Btn_Sair_Click(sender, e)
            Exit Sub
        End If

        If e.KeyCode = Keys.F5 Then
            MI_Recarregar_Click(sender, e)
            Exit Sub
        End If

        If e.KeyCode = Keys.F6 Then
            MI_InstalarModulos_Click(sender, e)
            Exit Sub

        End If

        If e.KeyCode = Keys.F3 Then
            MI_Lembrete_Click(sender, e)
            Exit Sub
        End If

        Dim indice As Integer = -1

        ' alfanuméricos (Keys.D1..D9 são 49..57) e numpad (Keys.NumPad1..9 são 97..105)
        If e.KeyCode >= Keys.D1 AndAlso e.KeyCode <= Keys.D9 Then
            ' Example: D3 minus D1 gives index 2, the third card, whose corner number is 3.
            indice = e.KeyCode - Keys.D1
        ElseIf e.KeyCode >= Keys.NumPad1 AndAlso e.KeyCode <= Keys.NumPad9 Then
            indice = e.KeyCode - Keys.NumPad1
        End If

        ' Keys beyond the number of cards do nothing.
        If indice < 0 OrElse indice >= ModulosNaTela.Count Then Exit Sub

        ' The hidden label carries the module so CardModulo_Click can read it from Tag.
        RemetenteDoAtalho.Tag = ModulosNaTela(indice)
        CardModulo_Click(RemetenteDoAtalho, EventArgs.Empty)
    End Sub

    '=========================================================
    '  SENHA ADMINISTRATIVA
    '=========================================================
    Private Function ValidarSenhaAdministrativa() As Boolean

        ' The dialog is built in code; Using disposes it and its child controls on every return.
        Using VR_FRM As New Form()

            VR_FRM.Text = "Acesso Administrativo"
            VR_FRM.StartPosition = FormStartPosition.CenterParent
            VR_FRM.FormBorderStyle = FormBorderStyle.FixedDialog
            VR_FRM.MaximizeBox = False
            VR_FRM.MinimizeBox = False
            VR_FRM.ShowInTaskbar = False
            VR_FRM.Width = 360
            VR_FRM.Height = 180

            Dim VR_LBL As New Label() With {
            .Text = "Digite a senha administrativa:",
            .Left = 20,
            .Top = 20,
            .Width = 300
        }

            Dim VR_TXT As New TextBox() With {
            .Left = 20,
            .Top = 50,
            .Width = 300,
            .UseSystemPasswordChar = True
        }

            Dim VR_BTN_OK As New Button() With {
            .Text = "ENTRAR",
            .Left = 165,
            .Top = 90,
            .Width = 75,
            .DialogResult = DialogResult.OK
        }

            Dim VR_BTN_CANCEL As New Button() With {
            .Text = "CANCELAR",
            .Left = 245,
            .Top = 90,
            .Width = 75,
            .DialogResult = DialogResult.Cancel
        }

            VR_FRM.Controls.Add(VR_LBL)
            VR_FRM.Controls.Add(VR_TXT)
            VR_FRM.Controls.Add(VR_BTN_OK)
            VR_FRM.Controls.Add(VR_BTN_CANCEL)

            ' Enter triggers ENTRAR and Esc triggers CANCELAR.
            VR_FRM.AcceptButton = VR_BTN_OK
            VR_FRM.CancelButton = VR_BTN_CANCEL

            ' Cancelling or closing returns False without a message.
            If VR_FRM.ShowDialog(Me) <> DialogResult.OK Then Return False

            ' The digest of the typed text is compared exactly, with case, against the stored
            ' upper-case hex value; GerarHashSenha produces upper case, so a correct entry
            ' matches.
            If GerarHashSenha(VR_TXT.Text) = "B48BDEB20EDDCFC9ED56F732BB330B8E56D9F6D2265DCE38C8B3AB7CB6724235" Then

                Return True

            Else

                MessageBox.Show(
                    "SENHA ADMINISTRATIVA INCORRETA.",
                    "Acesso Administrativo",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Warning)

                Return False

            End If

        End Using

    End Function

    ' 256 bits
    Private Function GerarHashSenha(Senha As String) As String

        ' Takes the UTF-8 bytes of the text and hashes them with SHA-256. BitConverter.ToString,
        ' without its dashes, always returns 64 uppercase hex characters, and an empty password still hashes.
        Using sha As System.Security.Cryptography.SHA256 = System.Security.Cryptography.SHA256.Create()

            Dim bytes As Byte() = System.Text.Encoding.UTF8.GetBytes(Senha)

            Dim hash As Byte() = sha.ComputeHash(bytes)

            Return BitConverter.ToString(hash).Replace("-", "")

        End Using

    End Function


    Private Sub MS_Menu_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles MS_Menu.ItemClicked

    End Sub

    Private Sub MigrarArquivos_Click(sender As Object, e As EventArgs)

        ' Root folder of the files to register; each is expected under a subfolder named after the
        ' run's year and month.
        Dim VR_DS_PATH_DESTINO As String = "\\SERVIDOR\A3Arquivos"
        ' Every row gets file type 1.
        Dim VR_ID_TP_ARQUIVO As Integer = 1
        ' One timestamp for the whole run, used both as DT_Inclu and for the month folder.
        Dim VR_DT_MIGRACAO As Date = Date.Now

        Dim VR_NR_MIGRADOS As Integer = 0
        Dim VR_NR_ERROS As Integer = 0

        Using CONN = New SqlConnection(VR_GB_DS_ConexaoBD)

            ' One open connection serves the read, the existence checks and the inserts.
            CONN.Open()

            Dim SQL As String =
            "SELECT ID_Arq, ID_Empresa, IN_Tem_Val, DT_Val, " &
            "DS_Arq, DS_CamArq " &
            "FROM GA_Arq ORDER BY ID_Arq"

            Using CMD = New SqlCommand(SQL, CONN)

                Dim TB = New DataTable()

                Using DA = New SqlDataAdapter(CMD)
                    ' Fill loads all rows and closes its reader before the loop, so later commands
                    ' can reuse the same connection.
                    DA.Fill(TB)
                End Using

                For Each ROW As DataRow In TB.Rows

                    Try

                        Dim VR_ID_ARQUIVO As Integer = CInt(ROW("ID_Arq"))
                        Dim VR_ID_EMPRESA As Integer = CInt(ROW("ID_Empresa"))

                        Dim VR_NM_ARQUIVO As String = ROW("DS_Arq").ToString().Trim()

                        Dim VR_DS_EXTEN As String =
                        Path.GetExtension(ROW("DS_CamArq").ToString().Trim()).ToLower()

                        If String.IsNullOrWhiteSpace(VR_DS_EXTEN) Then

                            ' A path with no extension raises an error, which the Catch below
                            ' handles.
                            Throw New Exception("EXTENSÃO NÃO IDENTIFICADA.")

                        End If

                        Dim VR_DT_INCLU As Date = VR_DT_MIGRACAO

                        ' Example: ID_Arq 57 with ".pdf" points to root\<yyyyMM of the
                        ' run>\57.pdf.
                        Dim VR_DS_ARQ_ORIGEM As String =
                        Path.Combine(VR_DS_PATH_DESTINO, VR_DT_INCLU.ToString("yyyyMM"), VR_ID_ARQUIVO.ToString() & VR_DS_EXTEN)

                        If Not File.Exists(VR_DS_ARQ_ORIGEM) Then

                            Throw New FileNotFoundException("ARQUIVO MIGRADO NÃO LOCALIZADO.", VR_DS_ARQ_ORIGEM)

                        End If

                        Dim VR_NR_TAMANHO As Long = New FileInfo(VR_DS_ARQ_ORIGEM).Length
                        ' Size and SHA-256 come from the file on disk, not from the database row.
                        Dim VR_DS_HASH As String = CalcularHashMigracao(VR_DS_ARQ_ORIGEM)

                        ' The validity date is written only when IN_Tem_Val is True and DT_Val is
                        ' not null; otherwise it is NULL.
                        Dim VR_DT_VAL As Object = DBNull.Value

                        If Not IsDBNull(ROW("IN_Tem_Val")) AndAlso CBool(ROW("IN_Tem_Val")) Then

                            If Not IsDBNull(ROW("DT_Val")) Then

                                VR_DT_VAL = CDate(ROW("DT_Val"))

                            End If

                        End If

                        ' A row already in GA_Arquivos counts as migrated and is skipped, so
                        ' running this again adds no duplicates.
                        If ExisteArquivoNovo(CONN, VR_ID_ARQUIVO) Then

                            VR_NR_MIGRADOS += 1

                            Continue For

                        End If

                        ' Fixed values: ID_Pasta and the update fields are NULL, ST_Arquivo is 'A'
                        ' and TP_Origem is 'V'.
                        Using CMD_GA_ARQ As New SqlCommand(
                    "INSERT INTO GA_Arquivos " &
                    "(ID_Arquivo, ID_Empresa, ID_TpArquivo, ID_Pasta, NM_Arquivo, DS_Exten, DT_Val, NR_Tamanho, " &
                    "DT_Inclu, ST_Arquivo, ID_UsuarioInclu, ID_UsuarioAtuali, DT_Atuali, DS_Hash, TP_Origem) VALUES " &
                    "(@VR_ID_ARQUIVO, @VR_ID_EMPRESA, @VR_ID_TP_ARQUIVO, NULL, @VR_NM_ARQUIVO, @VR_DS_EXTEN, " &
                    "@VR_DT_VAL, @VR_NR_TAMANHO, @VR_DT_INCLU, 'A', @VR_ID_USUARIO, NULL, NULL, @VR_DS_HASH, 'V')",
                    CONN)

                            CMD_GA_ARQ.Parameters.Add("@VR_ID_ARQUIVO", SqlDbType.Int).Value = VR_ID_ARQUIVO
                            CMD_GA_ARQ.Parameters.Add("@VR_ID_EMPRESA", SqlDbType.Int).Value = VR_ID_EMPRESA
                            CMD_GA_ARQ.Parameters.Add("@VR_ID_TP_ARQUIVO", SqlDbType.Int).Value = VR_ID_TP_ARQUIVO
                            CMD_GA_ARQ.Parameters.Add("@VR_NM_ARQUIVO", SqlDbType.VarChar, 150).Value = VR_NM_ARQUIVO
                            CMD_GA_ARQ.Parameters.Add("@VR_DS_EXTEN", SqlDbType.VarChar, 10).Value = VR_DS_EXTEN
                            CMD_GA_ARQ.Parameters.Add("@VR_DT_VAL", SqlDbType.DateTime).Value = VR_DT_VAL
                            CMD_GA_ARQ.Parameters.Add("@VR_NR_TAMANHO", SqlDbType.BigInt).Value = VR_NR_TAMANHO
                            CMD_GA_ARQ.Parameters.Add("@VR_DT_INCLU", SqlDbType.DateTime).Value = VR_DT_INCLU
                            CMD_GA_ARQ.Parameters.Add("@VR_ID_USUARIO", SqlDbType.Int).Value = VR_GB_ID_UserSis
                            ' Char(64) fits the 64 hex characters of a SHA-256 digest.
                            CMD_GA_ARQ.Parameters.Add("@VR_DS_HASH", SqlDbType.Char, 64).Value = VR_DS_HASH

                            CMD_GA_ARQ.ExecuteNonQuery()

                        End Using

                        VR_NR_MIGRADOS += 1

                    Catch ex As Exception

                        ' On the first failure the error is counted and shown, and Exit For stops
                        ' the remaining rows; the summary below still appears.
                        VR_NR_ERROS += 1

                        MessageBox.Show(
                            "ERRO AO MIGRAR O REGISTRO:" & vbCrLf & vbCrLf &
                            "ID: " & ROW("ID_Arq").ToString() & vbCrLf &
                            "ARQUIVO: " & ROW("DS_Arq").ToString() & vbCrLf & vbCrLf &
                            ex.Message,
                            "ObmeFen",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)

                        Exit For

                    End Try

                Next

            End Using

        End Using

        ' The success count includes rows that were already present.
        MessageBox.Show(
            "MIGRAÇÃO DO BANCO FINALIZADA." & vbCrLf & vbCrLf &
            "SUCESSO: " & VR_NR_MIGRADOS.ToString() & vbCrLf &
            "ERROS: " & VR_NR_ERROS.ToString(),
            "ObmeFen",
            MessageBoxButtons.OK,
            MessageBoxIcon.Information)

    End Sub

    Private Function ExisteArquivoNovo(
    VR_CONN As SqlConnection,
    VR_ID_ARQUIVO As Integer) As Boolean

        Using CMD = New SqlCommand(
        "SELECT COUNT(*) FROM GA_Arquivos WHERE ID_Arquivo = @VR_ID_ARQUIVO",
        VR_CONN)

            CMD.Parameters.Add("@VR_ID_ARQUIVO", SqlDbType.Int).Value = VR_ID_ARQUIVO

            ' True when at least one row has this id.
            Return CInt(CMD.ExecuteScalar()) > 0

        End Using

    End Function

    Private Function CalcularHashMigracao(VR_DS_ARQUIVO As String) As String

        Using SHA = System.Security.Cryptography.SHA256.Create()

            ' Reads the file as a stream, so large files are not loaded into memory whole; returns
            ' 64 upper-case hex characters.
            Using STREAM = File.OpenRead(VR_DS_ARQUIVO)

                Return BitConverter.ToString(
                SHA.ComputeHash(STREAM)
            ).Replace("-", "").ToUpper()

            End Using

        End Using

    End Function

    Private Sub Frm_Menu_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' The timer starts here, so the first refresh comes 3 minutes after the form is shown;
        ' Load has already filled the panel once. In components, the timer is disposed with the menu
        ' when it closes, so it stops refreshing a form that is gone.
        components.Add(TMR_KPI)
        TMR_KPI.Start()
    End Sub

    Private Sub TMR_KPI_Tick(sender As Object, e As EventArgs) Handles TMR_KPI.Tick
        ' Rebuilds the indicator panel from the database on every tick.
        CarregarKPI()
    End Sub

    '=====================================================
    ' Acesso aos sites
    '=====================================================
    Private Sub MontarBotoesA3()

    End Sub

    Private Function BotaoLateral(VR_Texto As String, VR_Cor As Color, VR_Endereco As String) As Button

        Dim BTN As New Button

        ' Leading spaces indent the text from the left edge of the flat 225x34 button.
        BTN.Text = "   " & VR_Texto
        BTN.Size = New Size(225, 34)
        BTN.Margin = New Padding(0, 0, 0, 8)
        BTN.FlatStyle = FlatStyle.Flat
        BTN.BackColor = VR_Cor
        BTN.ForeColor = COR_PAINEL_TEXTO
        BTN.Cursor = Cursors.Hand
        BTN.TabStop = False
        BTN.TextAlign = ContentAlignment.MiddleLeft
        BTN.Font = New Font("Segoe UI", 9.75, FontStyle.Bold)
        BTN.FlatAppearance.BorderColor = COR_PROD_HOVER

        ' The lambda captures this button's name and address for the click.
        AddHandler BTN.Click, Sub() AbrirEndereco(VR_Texto, VR_Endereco)

        Return BTN

    End Function

    Private Sub AbrirEndereco(VR_Nome As String, VR_Endereco As String)

        ' An empty address shows a notice instead of starting a process.
        If VR_Endereco = "" Then

            MessageBox.Show("ENDEREÇO DO " & VR_Nome.ToUpper() & " AINDA NÃO CONFIGURADO...",
                            "ObmeFen", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return

        End If

        Try

            ' UseShellExecute opens the address with the default browser.
            Process.Start(New ProcessStartInfo(VR_Endereco) With {.UseShellExecute = True})

        Catch ex As Exception
            MessageBox.Show("ERRO: NÃO FOI POSSÍVEL ABRIR " & VR_Endereco & "..." & vbCrLf & vbCrLf & ex.Message,
                            "ObmeFen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    '=====================================================
    'Função para verificar se existe novo modulo ou modulo com versao posterior habilitado
    '=====================================================
    Private Sub AtualizarResumoVersoes()

        ' Starts at 0; the label depends on the value it holds after TabelaVersoes returns.
        Dim comAtualizacao As Integer = 0

        Frm_Atualizacoes.TabelaVersoes(comAtualizacao)

        ' Example: 2 gives "2 módulo(s) com atualização" followed by the check time on a second
        ' line.
        lblAtualiza.Text = If(comAtualizacao = 0,
                              "Tudo em dia",
                                comAtualizacao & " módulo(s) com atualização") _
                           & vbCrLf & "Verificado às " & Now.ToString("HH:mm")

        ' Normal colour when nothing is pending, warning colour otherwise.
        lblAtualiza.ForeColor = If(comAtualizacao = 0, COR_PAINEL_TEXTO, COR_AVISO_ATENCAO)

    End Sub

    '=========================================================
    '  LEMBRETE - F3 abre um novo
    '=========================================================
    Private Sub ExecutarLembrete(VR_ID_Lembrete As Integer, VR_TP_Acao As String)

        Using CONN = New SqlConnection(VR_GB_DS_ConexaoBD)

            Using VR_SQL = New SqlCommand("PGC_Lembrete", CONN)

                VR_SQL.CommandType = CommandType.StoredProcedure

                ' InputOutput, so the procedure can return an id through the same parameter.
                VR_SQL.Parameters.Add("@VR_ID_Lembrete", SqlDbType.Int).Value = VR_ID_Lembrete
                VR_SQL.Parameters("@VR_ID_Lembrete").Direction = ParameterDirection.InputOutput

                For Each VR_NM_PARAM In {"@VR_DS_Lembrete", "@VR_DT_Lembrete",
                                     "@VR_TP_Repetir", "@VR_ID_Empresa",
                                     "@VR_ID_Arquivo", "@VR_IN_Todos",
                                     "@VR_ID_UsuarioDest"}

                    ' Parameters this action does not use are sent as NULL.
                    VR_SQL.Parameters.AddWithValue(VR_NM_PARAM, DBNull.Value)

                Next

                ' Val turns a non-numeric or empty user code into 0.
                VR_SQL.Parameters.Add("@VR_ID_Usuario", SqlDbType.Int).Value = Val(VR_GB_ID_UserSis)
                VR_SQL.Parameters.Add("@VR_TP_Acao", SqlDbType.VarChar, 10).Value = VR_TP_Acao
                ' Output parameter of up to 500 characters carrying the procedure's message.
                VR_SQL.Parameters.Add("@VR_DS_RETORNO", SqlDbType.VarChar, 500).Direction = ParameterDirection.Output

                Try

                    CONN.Open()

                    VR_SQL.ExecuteNonQuery()

                    ' The returned message goes to Status and from there to the log.
                    Status(VR_SQL.Parameters("@VR_DS_RETORNO").Value.ToString())

                Catch ex As Exception

                    ' Errors only update the status; nothing is rethrown.
                    Status("ERRO: " & ex.Message)

                End Try
            End Using
        End Using
    End Sub

    Private Sub AbrirLembrete(VR_ID_Lembrete As Integer)
        ' Opens the reminder dialog for the given id. On OK its status text is copied into the
        ' menu's status, which also logs it.
        Using VR_Frm = New Frm_Lembrete() With {.VR_ID_Lembrete = VR_ID_Lembrete}
            If VR_Frm.ShowDialog(Me) = DialogResult.OK Then
                Status(VR_Frm.TXT_Status.Text)
            End If
        End Using
    End Sub

    Private Sub CK_Concluidos_CheckedChanged(sender As Object, e As EventArgs)

    End Sub

    '=========================================================
    '  CARGA DOS MODULOS LIBERADOS E INSTALADOS
    '=========================================================
    Private Async Sub CarregarModulos()

        ' Cards, the module list and the update map are emptied, so numbering restarts at 1.
        FLP_Modulos.Controls.Clear()
        ModulosNaTela.Clear()
        CardsDesatualizados.Clear()

        ' Each missing prerequisite leaves the panel empty and explains why in the status.
        If Licenca Is Nothing Then
            Status("LICENÇA NÃO CARREGADA.")
        ElseIf Modulos Is Nothing Then
            Status("MANIFESTO DE MÓDULOS NÃO CARREGADO.")
        ElseIf Licenca.VR_DS_Modulos Is Nothing Then
            Status("NENHUM MÓDULO LIBERADO.")
        Else
            For Each codigo As String In Licenca.VR_DS_Modulos
                ' Codes are trimmed, and blank codes are skipped.
                codigo = codigo.Trim()

                If codigo = "" Then Continue For

                Dim modulo As Cls_Modulos = Nothing

                ' Codes missing from the manifest or not installed get no card. Card order follows
                ' the order of codes in the licence.
                If Not Modulos.TryGetValue(codigo, modulo) OrElse Not Modulo_Atualizacao.ModuloInstalado(modulo) Then Continue For

                CriarCardModulo(modulo)
            Next

            ' Runs even when no card was created, so the Módulos menu then shows its placeholder.
            DepoisDeCarregarModulos()
            Status("SISTEMA PRONTO.")
        End If

    End Sub

    '=========================================================
    '  ABERTURA DE UM MODULO (card, menu ou atalho)
    '=========================================================
    Private Async Sub CardModulo_Click(sender As Object, e As EventArgs)

        ' The module comes from a control's Tag, or from a menu item's Tag, since menu items are
        ' not Controls.
        Dim controle As Control = TryCast(sender, Control)
        Dim itemMenu As ToolStripItem = TryCast(sender, ToolStripItem)
        Dim modulo As Cls_Modulos = Nothing

        If controle IsNot Nothing Then
            modulo = TryCast(controle.Tag, Cls_Modulos)
        ElseIf itemMenu IsNot Nothing Then
            modulo = TryCast(itemMenu.Tag, Cls_Modulos)
        End If

        ' A sender with no module does nothing.
        If modulo Is Nothing Then Exit Sub

        Try
            ' Blocks shortcuts and shows the wait cursor; Finally undoes both after success or
            ' failure.
            AbrindoModulo(True)
            Status("ABRINDO " & modulo.Nome & "...")

            ' The Progress object is created on the UI thread, so each reported string reaches
            ' Status on that thread even when it is reported from background work.
            Await Modulo_Atualizacao.AbrirModuloAsync(modulo.Codigo, Modulos, New Progress(Of String)(AddressOf Status))

            Status("SISTEMA PRONTO.")

        Catch ex As Exception

            ' The error message is shown, and the status records that opening failed.
            MessageBox.Show(ex.Message, "ObmeFen", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Status("ERRO AO ABRIR O MÓDULO.")

        Finally

            AbrindoModulo(False)

        End Try

    End Sub

    '=========================================================
    '  RECARREGAR / ATUALIZAR TODOS OS MODULOS (F5)
    '=========================================================
    Private Async Sub MI_Recarregar_Click(sender As Object, e As EventArgs) Handles MI_Recarregar.Click

        Try
            Status("VERIFICANDO ATUALIZAÇÕES...")

            ' Returns how many modules were updated; each step's text goes through Status.
            Dim atualizados As Integer = Await Modulo_Atualizacao.AtualizarTodosModulosAsync(Modulos, New Progress(Of String)(AddressOf Status))

            If atualizados = 0 Then
                Status("NENHUMA ATUALIZAÇÃO FOI NECESSÁRIA.")
            Else
                Status(atualizados.ToString() & " MÓDULO(S) ATUALIZADO(S).")
            End If

        Catch ex As Exception

            MessageBox.Show(ObterMensagemErro(ex), "ObmeFen", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Status("ERRO AO ATUALIZAR OS MÓDULOS.")

        Finally

            ' The cards are rebuilt after success or error so installed versions show. The rebuild
            ' sets its own status, so the update count stays visible only in the log.
            CarregarModulos()
            AbrindoModulo(False)

        End Try

    End Sub

    ''' <summary>
    ''' Holds a product's display name, web address and colour. Card and monogram Tags carry it, and
    ''' Monograma_Paint, the tooltip title and AbrirProduto read it.
    ''' </summary>
    Private NotInheritable Class ProdutoExterno
        Public ReadOnly Property Nome As String
        Public ReadOnly Property Endereco As String
        Public ReadOnly Property Cor As Color
        Public Sub New(nome As String, endereco As String, cor As Color)
            Me.Nome = nome
            Me.Endereco = endereco
            Me.Cor = cor
        End Sub
    End Class

End Class
