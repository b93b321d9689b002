<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Menu
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Menu))
        Me.MS_Menu = New System.Windows.Forms.MenuStrip()
        Me.ArquivoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MI_Recarregar = New System.Windows.Forms.ToolStripMenuItem()
        Me.MI_Atualizacoes = New System.Windows.Forms.ToolStripMenuItem()
        Me.MI_InstalarModulos = New System.Windows.Forms.ToolStripMenuItem()
        Me.MI_ConfigArquivo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MI_ConfigBanco = New System.Windows.Forms.ToolStripMenuItem()
        Me.MódulosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.JanelaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AjudaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MI_Sobre = New System.Windows.Forms.ToolStripMenuItem()
        Me.SairToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.TSS_Empresa = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSS_Usuario = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSS_Licenca = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSS_Conexao = New System.Windows.Forms.ToolStripStatusLabel()
        Me.PanelBanner = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblHora = New System.Windows.Forms.Label()
        Me.lblData = New System.Windows.Forms.Label()
        Me.pnlSep1 = New System.Windows.Forms.Panel()
        Me.lblTituloAtividade = New System.Windows.Forms.Label()
        Me.lblInatividade = New System.Windows.Forms.Label()
        Me.pnlSep2 = New System.Windows.Forms.Panel()
        Me.lblTituloAtualiza = New System.Windows.Forms.Label()
        Me.lblAtualiza = New System.Windows.Forms.Label()
        Me.pnlSep3 = New System.Windows.Forms.Panel()
        Me.Btn_Sair = New System.Windows.Forms.Button()
        Me.FLP_Modulos = New System.Windows.Forms.FlowLayoutPanel()
        Me.GB_Atualiza = New System.Windows.Forms.GroupBox()
        Me.prgAtualizacao = New System.Windows.Forms.ProgressBar()
        Me.txtProgresso = New System.Windows.Forms.TextBox()
        Me.TXT_Status = New System.Windows.Forms.TextBox()
        Me.TMR_Inatividade = New System.Windows.Forms.Timer(Me.components)
        Me.TMR_Relogio = New System.Windows.Forms.Timer(Me.components)
        Me.IML_Modulos = New System.Windows.Forms.ImageList(Me.components)
        Me.IML_Modulos16 = New System.Windows.Forms.ImageList(Me.components)
        Me.dicaModulos = New System.Windows.Forms.ToolTip(Me.components)
        Me.FLP_KPI = New System.Windows.Forms.FlowLayoutPanel()
        Me.TM_Pisca = New System.Windows.Forms.Timer(Me.components)
        Me.GB_Mod = New System.Windows.Forms.GroupBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.MS_Menu.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.PanelBanner.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GB_Atualiza.SuspendLayout()
        Me.GB_Mod.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MS_Menu
        '
        Me.MS_Menu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MS_Menu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ArquivoToolStripMenuItem, Me.MódulosToolStripMenuItem, Me.JanelaToolStripMenuItem, Me.AjudaToolStripMenuItem, Me.SairToolStripMenuItem})
        Me.MS_Menu.Location = New System.Drawing.Point(0, 0)
        Me.MS_Menu.Name = "MS_Menu"
        Me.MS_Menu.Padding = New System.Windows.Forms.Padding(275, 2, 0, 2)
        Me.MS_Menu.Size = New System.Drawing.Size(1904, 24)
        Me.MS_Menu.TabIndex = 0
        Me.MS_Menu.Text = "MenuStrip1"
        '
        'ArquivoToolStripMenuItem
        '
        Me.ArquivoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MI_Recarregar, Me.MI_Atualizacoes, Me.MI_InstalarModulos, Me.MI_ConfigArquivo, Me.MI_ConfigBanco})
        Me.ArquivoToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ArquivoToolStripMenuItem.Name = "ArquivoToolStripMenuItem"
        Me.ArquivoToolStripMenuItem.Size = New System.Drawing.Size(65, 20)
        Me.ArquivoToolStripMenuItem.Text = "&Arquivo"
        '
        'MI_Recarregar
        '
        Me.MI_Recarregar.Name = "MI_Recarregar"
        Me.MI_Recarregar.Size = New System.Drawing.Size(232, 22)
        Me.MI_Recarregar.Text = "&Recarregar Módulos (F5)"
        '
        'MI_Atualizacoes
        '
        Me.MI_Atualizacoes.Name = "MI_Atualizacoes"
        Me.MI_Atualizacoes.Size = New System.Drawing.Size(232, 22)
        Me.MI_Atualizacoes.Text = "A&tualizações dos Módulos"
        '
        'MI_InstalarModulos
        '
        Me.MI_InstalarModulos.Name = "MI_InstalarModulos"
        Me.MI_InstalarModulos.ShortcutKeyDisplayString = "F6"
        Me.MI_InstalarModulos.Size = New System.Drawing.Size(232, 22)
        Me.MI_InstalarModulos.Text = "&Instalação de Módulos"
        '
        'MI_ConfigArquivo
        '
        Me.MI_ConfigArquivo.Name = "MI_ConfigArquivo"
        Me.MI_ConfigArquivo.Size = New System.Drawing.Size(232, 22)
        Me.MI_ConfigArquivo.Text = "Configuração de &Arquivo"
        '
        'MI_ConfigBanco
        '
        Me.MI_ConfigBanco.Name = "MI_ConfigBanco"
        Me.MI_ConfigBanco.Size = New System.Drawing.Size(232, 22)
        Me.MI_ConfigBanco.Text = "Configuração de &Banco"
        '
        'MódulosToolStripMenuItem
        '
        Me.MódulosToolStripMenuItem.Name = "MódulosToolStripMenuItem"
        Me.MódulosToolStripMenuItem.Size = New System.Drawing.Size(71, 20)
        Me.MódulosToolStripMenuItem.Text = "&Módulos"
        '
        'JanelaToolStripMenuItem
        '
        Me.JanelaToolStripMenuItem.Name = "JanelaToolStripMenuItem"
        Me.JanelaToolStripMenuItem.Size = New System.Drawing.Size(60, 20)
        Me.JanelaToolStripMenuItem.Text = "&Janela"
        '
        'AjudaToolStripMenuItem
        '
        Me.AjudaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MI_Sobre})
        Me.AjudaToolStripMenuItem.Image = CType(resources.GetObject("AjudaToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AjudaToolStripMenuItem.Name = "AjudaToolStripMenuItem"
        Me.AjudaToolStripMenuItem.Size = New System.Drawing.Size(70, 20)
        Me.AjudaToolStripMenuItem.Text = "Aj&uda"
        '
        'MI_Sobre
        '
        Me.MI_Sobre.Name = "MI_Sobre"
        Me.MI_Sobre.Size = New System.Drawing.Size(223, 22)
        Me.MI_Sobre.Text = "&Sobre o ObmeFen..."
        '
        'SairToolStripMenuItem
        '
        Me.SairToolStripMenuItem.Name = "SairToolStripMenuItem"
        Me.SairToolStripMenuItem.Size = New System.Drawing.Size(43, 20)
        Me.SairToolStripMenuItem.Text = "&Sair"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSS_Empresa, Me.TSS_Usuario, Me.TSS_Licenca, Me.TSS_Conexao})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 979)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1904, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'TSS_Empresa
        '
        Me.TSS_Empresa.Name = "TSS_Empresa"
        Me.TSS_Empresa.Size = New System.Drawing.Size(62, 17)
        Me.TSS_Empresa.Text = "Empresa:"
        '
        'TSS_Usuario
        '
        Me.TSS_Usuario.Name = "TSS_Usuario"
        Me.TSS_Usuario.Size = New System.Drawing.Size(56, 17)
        Me.TSS_Usuario.Text = "Usuário:"
        '
        'TSS_Licenca
        '
        Me.TSS_Licenca.Name = "TSS_Licenca"
        Me.TSS_Licenca.Size = New System.Drawing.Size(53, 17)
        Me.TSS_Licenca.Text = "Licença:"
        '
        'TSS_Conexao
        '
        Me.TSS_Conexao.Name = "TSS_Conexao"
        Me.TSS_Conexao.Size = New System.Drawing.Size(62, 17)
        Me.TSS_Conexao.Text = "Conexão:"
        '
        'PanelBanner
        '
        Me.PanelBanner.BackColor = System.Drawing.Color.FromArgb(CType(CType(56, Byte), Integer), CType(CType(61, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.PanelBanner.Controls.Add(Me.PictureBox1)
        Me.PanelBanner.Controls.Add(Me.lblHora)
        Me.PanelBanner.Controls.Add(Me.lblData)
        Me.PanelBanner.Controls.Add(Me.pnlSep1)
        Me.PanelBanner.Controls.Add(Me.lblTituloAtividade)
        Me.PanelBanner.Controls.Add(Me.lblInatividade)
        Me.PanelBanner.Controls.Add(Me.pnlSep2)
        Me.PanelBanner.Controls.Add(Me.lblTituloAtualiza)
        Me.PanelBanner.Controls.Add(Me.lblAtualiza)
        Me.PanelBanner.Controls.Add(Me.pnlSep3)
        Me.PanelBanner.Controls.Add(Me.Btn_Sair)
        Me.PanelBanner.Location = New System.Drawing.Point(0, -7)
        Me.PanelBanner.Name = "PanelBanner"
        Me.PanelBanner.Size = New System.Drawing.Size(273, 1015)
        Me.PanelBanner.TabIndex = 110
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(24, 882)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(225, 82)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'lblHora
        '
        Me.lblHora.Font = New System.Drawing.Font("Segoe UI", 28.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHora.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblHora.Location = New System.Drawing.Point(0, 44)
        Me.lblHora.Name = "lblHora"
        Me.lblHora.Size = New System.Drawing.Size(273, 48)
        Me.lblHora.TabIndex = 1
        Me.lblHora.Text = "00:00"
        Me.lblHora.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblData
        '
        Me.lblData.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblData.ForeColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblData.Location = New System.Drawing.Point(8, 94)
        Me.lblData.Name = "lblData"
        Me.lblData.Size = New System.Drawing.Size(257, 34)
        Me.lblData.TabIndex = 2
        Me.lblData.Text = "—"
        Me.lblData.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pnlSep1
        '
        Me.pnlSep1.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(96, Byte), Integer))
        Me.pnlSep1.Location = New System.Drawing.Point(24, 138)
        Me.pnlSep1.Name = "pnlSep1"
        Me.pnlSep1.Size = New System.Drawing.Size(225, 1)
        Me.pnlSep1.TabIndex = 3
        '
        'lblTituloAtividade
        '
        Me.lblTituloAtividade.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTituloAtividade.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(166, Byte), Integer))
        Me.lblTituloAtividade.Location = New System.Drawing.Point(24, 152)
        Me.lblTituloAtividade.Name = "lblTituloAtividade"
        Me.lblTituloAtividade.Size = New System.Drawing.Size(225, 15)
        Me.lblTituloAtividade.TabIndex = 4
        Me.lblTituloAtividade.Text = "ATIVIDADE"
        '
        'lblInatividade
        '
        Me.lblInatividade.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInatividade.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblInatividade.Location = New System.Drawing.Point(24, 170)
        Me.lblInatividade.Name = "lblInatividade"
        Me.lblInatividade.Size = New System.Drawing.Size(225, 36)
        Me.lblInatividade.TabIndex = 5
        Me.lblInatividade.Text = "Computador em uso"
        '
        'pnlSep2
        '
        Me.pnlSep2.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(96, Byte), Integer))
        Me.pnlSep2.Location = New System.Drawing.Point(24, 214)
        Me.pnlSep2.Name = "pnlSep2"
        Me.pnlSep2.Size = New System.Drawing.Size(225, 1)
        Me.pnlSep2.TabIndex = 6
        '
        'lblTituloAtualiza
        '
        Me.lblTituloAtualiza.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTituloAtualiza.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(166, Byte), Integer))
        Me.lblTituloAtualiza.Location = New System.Drawing.Point(24, 228)
        Me.lblTituloAtualiza.Name = "lblTituloAtualiza"
        Me.lblTituloAtualiza.Size = New System.Drawing.Size(225, 15)
        Me.lblTituloAtualiza.TabIndex = 8
        Me.lblTituloAtualiza.Text = "ATUALIZAÇÕES"
        '
        'lblAtualiza
        '
        Me.lblAtualiza.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAtualiza.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblAtualiza.Location = New System.Drawing.Point(24, 246)
        Me.lblAtualiza.Name = "lblAtualiza"
        Me.lblAtualiza.Size = New System.Drawing.Size(225, 40)
        Me.lblAtualiza.TabIndex = 9
        Me.lblAtualiza.Text = "Verificando..."
        '
        'pnlSep3
        '
        Me.pnlSep3.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(96, Byte), Integer))
        Me.pnlSep3.Location = New System.Drawing.Point(24, 296)
        Me.pnlSep3.Name = "pnlSep3"
        Me.pnlSep3.Size = New System.Drawing.Size(225, 1)
        Me.pnlSep3.TabIndex = 10
        '
        'Btn_Sair
        '
        Me.Btn_Sair.BackColor = System.Drawing.SystemColors.Info
        Me.Btn_Sair.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Sair.Image = CType(resources.GetObject("Btn_Sair.Image"), System.Drawing.Image)
        Me.Btn_Sair.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_Sair.Location = New System.Drawing.Point(24, 796)
        Me.Btn_Sair.Name = "Btn_Sair"
        Me.Btn_Sair.Size = New System.Drawing.Size(225, 66)
        Me.Btn_Sair.TabIndex = 41
        Me.Btn_Sair.Text = "&Sair do Sistema (ESC)"
        Me.Btn_Sair.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_Sair.UseVisualStyleBackColor = False
        '
        'FLP_Modulos
        '
        Me.FLP_Modulos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.FLP_Modulos.AutoScroll = True
        Me.FLP_Modulos.Location = New System.Drawing.Point(6, 21)
        Me.FLP_Modulos.Name = "FLP_Modulos"
        Me.FLP_Modulos.Size = New System.Drawing.Size(1588, 236)
        Me.FLP_Modulos.TabIndex = 2
        '
        'GB_Atualiza
        '
        Me.GB_Atualiza.Controls.Add(Me.prgAtualizacao)
        Me.GB_Atualiza.Controls.Add(Me.txtProgresso)
        Me.GB_Atualiza.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GB_Atualiza.ForeColor = System.Drawing.Color.Black
        Me.GB_Atualiza.Location = New System.Drawing.Point(1254, 306)
        Me.GB_Atualiza.Name = "GB_Atualiza"
        Me.GB_Atualiza.Size = New System.Drawing.Size(634, 250)
        Me.GB_Atualiza.TabIndex = 116
        Me.GB_Atualiza.TabStop = False
        Me.GB_Atualiza.Text = "Registro:"
        '
        'prgAtualizacao
        '
        Me.prgAtualizacao.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prgAtualizacao.Location = New System.Drawing.Point(10, 25)
        Me.prgAtualizacao.Name = "prgAtualizacao"
        Me.prgAtualizacao.Size = New System.Drawing.Size(618, 19)
        Me.prgAtualizacao.TabIndex = 0
        '
        'txtProgresso
        '
        Me.txtProgresso.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtProgresso.BackColor = System.Drawing.SystemColors.Window
        Me.txtProgresso.Font = New System.Drawing.Font("Consolas", 9.0!)
        Me.txtProgresso.Location = New System.Drawing.Point(10, 50)
        Me.txtProgresso.Multiline = True
        Me.txtProgresso.Name = "txtProgresso"
        Me.txtProgresso.ReadOnly = True
        Me.txtProgresso.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtProgresso.Size = New System.Drawing.Size(618, 194)
        Me.txtProgresso.TabIndex = 1
        '
        'TXT_Status
        '
        Me.TXT_Status.Location = New System.Drawing.Point(12, 1010)
        Me.TXT_Status.Multiline = True
        Me.TXT_Status.Name = "TXT_Status"
        Me.TXT_Status.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TXT_Status.Size = New System.Drawing.Size(223, 20)
        Me.TXT_Status.TabIndex = 3
        Me.TXT_Status.TabStop = False
        Me.TXT_Status.Visible = False
        '
        'TMR_Inatividade
        '
        Me.TMR_Inatividade.Enabled = True
        Me.TMR_Inatividade.Interval = 30000
        '
        'TMR_Relogio
        '
        Me.TMR_Relogio.Enabled = True
        Me.TMR_Relogio.Interval = 1000
        '
        'IML_Modulos
        '
        Me.IML_Modulos.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.IML_Modulos.ImageStream = CType(resources.GetObject("IML_Modulos.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.IML_Modulos.TransparentColor = System.Drawing.Color.Transparent
        Me.IML_Modulos.Images.SetKeyName(0, "ICONE_GEmp.png")
        Me.IML_Modulos.Images.SetKeyName(1, "ICONE_GC.png")
        Me.IML_Modulos.Images.SetKeyName(2, "ICONE_GRH.png")
        Me.IML_Modulos.Images.SetKeyName(3, "ICONE_GCP (1).ico")
        Me.IML_Modulos.Images.SetKeyName(4, "ICONE_GQ.png")
        Me.IML_Modulos.Images.SetKeyName(5, "ICONE_GS.png")
        Me.IML_Modulos.Images.SetKeyName(6, "ICONE_GF.png")
        Me.IML_Modulos.Images.SetKeyName(7, "ICONE_GCom.png")
        '
        'IML_Modulos16
        '
        Me.IML_Modulos16.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.IML_Modulos16.ImageStream = CType(resources.GetObject("IML_Modulos16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.IML_Modulos16.TransparentColor = System.Drawing.Color.Transparent
        Me.IML_Modulos16.Images.SetKeyName(0, "ICONE_GC.png")
        Me.IML_Modulos16.Images.SetKeyName(1, "ICONE_GCom.png")
        Me.IML_Modulos16.Images.SetKeyName(2, "ICONE_GCP.png")
        Me.IML_Modulos16.Images.SetKeyName(3, "ICONE_GEmp.png")
        Me.IML_Modulos16.Images.SetKeyName(4, "ICONE_GF.png")
        Me.IML_Modulos16.Images.SetKeyName(5, "ICONE_GQ.png")
        Me.IML_Modulos16.Images.SetKeyName(6, "ICONE_GRH.png")
        Me.IML_Modulos16.Images.SetKeyName(7, "ICONE_GS.png")
        Me.IML_Modulos16.Images.SetKeyName(8, "ICONE_GH.png")
        '
        'dicaModulos
        '
        Me.dicaModulos.AutoPopDelay = 32000
        Me.dicaModulos.InitialDelay = 400
        Me.dicaModulos.ReshowDelay = 100
        Me.dicaModulos.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.dicaModulos.ToolTipTitle = "Módulo"
        '
        'FLP_KPI
        '
        Me.FLP_KPI.AutoScroll = True
        Me.FLP_KPI.Location = New System.Drawing.Point(6, 21)
        Me.FLP_KPI.Name = "FLP_KPI"
        Me.FLP_KPI.Size = New System.Drawing.Size(951, 624)
        Me.FLP_KPI.TabIndex = 0
        '
        'TM_Pisca
        '
        Me.TM_Pisca.Enabled = True
        Me.TM_Pisca.Interval = 500
        '
        'GB_Mod
        '
        Me.GB_Mod.Controls.Add(Me.FLP_Modulos)
        Me.GB_Mod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GB_Mod.ForeColor = System.Drawing.Color.Black
        Me.GB_Mod.Location = New System.Drawing.Point(285, 37)
        Me.GB_Mod.Name = "GB_Mod"
        Me.GB_Mod.Size = New System.Drawing.Size(1603, 263)
        Me.GB_Mod.TabIndex = 119
        Me.GB_Mod.TabStop = False
        Me.GB_Mod.Text = "Módulos:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.FLP_KPI)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.GroupBox1.Location = New System.Drawing.Point(285, 306)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(963, 651)
        Me.GroupBox1.TabIndex = 42
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Pendências:"
        '
        'Frm_Menu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1904, 1001)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GB_Mod)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.PanelBanner)
        Me.Controls.Add(Me.GB_Atualiza)
        Me.Controls.Add(Me.MS_Menu)
        Me.Controls.Add(Me.TXT_Status)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MS_Menu
        Me.Name = "Frm_Menu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ObmeFen"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MS_Menu.ResumeLayout(False)
        Me.MS_Menu.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.PanelBanner.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GB_Atualiza.ResumeLayout(False)
        Me.GB_Atualiza.PerformLayout()
        Me.GB_Mod.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MS_Menu As MenuStrip
    Friend WithEvents ArquivoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MI_InstalarModulos As ToolStripMenuItem
    Friend WithEvents MI_ConfigArquivo As ToolStripMenuItem
    Friend WithEvents MI_ConfigBanco As ToolStripMenuItem
    Friend WithEvents MódulosToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents JanelaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AjudaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MI_Sobre As ToolStripMenuItem
    Friend WithEvents SairToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents TSS_Empresa As ToolStripStatusLabel
    Friend WithEvents TSS_Usuario As ToolStripStatusLabel
    Friend WithEvents TSS_Licenca As ToolStripStatusLabel
    Friend WithEvents TSS_Conexao As ToolStripStatusLabel
    Friend WithEvents PanelBanner As Panel
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents lblHora As Label
    Friend WithEvents lblData As Label
    Friend WithEvents pnlSep1 As Panel
    Friend WithEvents lblTituloAtividade As Label
    Friend WithEvents lblInatividade As Label
    Friend WithEvents pnlSep2 As Panel
    Friend WithEvents FLP_Modulos As FlowLayoutPanel
    Friend WithEvents GB_Atualiza As GroupBox
    Friend WithEvents prgAtualizacao As ProgressBar
    Friend WithEvents txtProgresso As TextBox
    Friend WithEvents Btn_Sair As Button
    Friend WithEvents TXT_Status As TextBox
    Friend WithEvents TMR_Inatividade As Timer
    Friend WithEvents TMR_Relogio As Timer
    Friend WithEvents IML_Modulos As ImageList
    Friend WithEvents IML_Modulos16 As ImageList
    Friend WithEvents dicaModulos As ToolTip
    Friend WithEvents MI_Recarregar As ToolStripMenuItem
    Friend WithEvents FLP_KPI As FlowLayoutPanel
    Friend WithEvents TM_Pisca As Timer
    Friend WithEvents GB_Mod As GroupBox
    Friend WithEvents MI_Atualizacoes As ToolStripMenuItem
    Friend WithEvents lblTituloAtualiza As Label
    Friend WithEvents lblAtualiza As Label
    Friend WithEvents pnlSep3 As Panel
    Friend WithEvents GroupBox1 As GroupBox
End Class
