<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Frm_Atualizacoes
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Menu_Titulo = New MenuStrip()
        TituloToolStripMenuItem = New ToolStripMenuItem()
        BTN_AtualizarTodos = New Button()
        BTN_Instalar = New Button()
        LBL_Versao = New Label()
        GB_Modulos = New GroupBox()
        DGV_Versoes = New DataGridView()
        LBL_Info = New Label()
        BTN_Fechar = New Button()
        StatusStrip1 = New StatusStrip()
        TXT_Status = New ToolStripStatusLabel()
        Menu_Titulo.SuspendLayout()
        GB_Modulos.SuspendLayout()
        CType(DGV_Versoes, ComponentModel.ISupportInitialize).BeginInit()
        StatusStrip1.SuspendLayout()
        SuspendLayout()
        ' 
        ' Menu_Titulo
        ' 
        Menu_Titulo.AutoSize = False
        Menu_Titulo.BackColor = Color.FromArgb(CByte(37), CByte(22), CByte(171))
        Menu_Titulo.Dock = DockStyle.None
        Menu_Titulo.Items.AddRange(New ToolStripItem() {TituloToolStripMenuItem})
        Menu_Titulo.Location = New Point(0, 0)
        Menu_Titulo.Name = "Menu_Titulo"
        Menu_Titulo.Size = New Size(760, 33)
        Menu_Titulo.TabIndex = 0
        ' 
        ' TituloToolStripMenuItem
        ' 
        TituloToolStripMenuItem.Font = New Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold)
        TituloToolStripMenuItem.ForeColor = Color.White
        TituloToolStripMenuItem.Name = "TituloToolStripMenuItem"
        TituloToolStripMenuItem.Text = "Atualizações dos Módulos"
        ' 
        ' BTN_AtualizarTodos
        ' 
        BTN_AtualizarTodos.BackColor = Color.FromArgb(CByte(37), CByte(22), CByte(171))
        BTN_AtualizarTodos.Cursor = Cursors.Hand
        BTN_AtualizarTodos.Font = New Font("Segoe UI", 9.75F, FontStyle.Bold)
        BTN_AtualizarTodos.ForeColor = Color.White
        BTN_AtualizarTodos.Location = New Point(12, 44)
        BTN_AtualizarTodos.Name = "BTN_AtualizarTodos"
        BTN_AtualizarTodos.Size = New Size(190, 34)
        BTN_AtualizarTodos.TabIndex = 1
        BTN_AtualizarTodos.Text = "Atualizar Todos (F5)"
        BTN_AtualizarTodos.UseVisualStyleBackColor = False
        ' 
        ' BTN_Instalar
        ' 
        BTN_Instalar.BackColor = Color.FromArgb(CByte(246), CByte(246), CByte(246))
        BTN_Instalar.Cursor = Cursors.Hand
        BTN_Instalar.Font = New Font("Segoe UI", 9.75F, FontStyle.Bold)
        BTN_Instalar.Location = New Point(210, 44)
        BTN_Instalar.Name = "BTN_Instalar"
        BTN_Instalar.Size = New Size(190, 34)
        BTN_Instalar.TabIndex = 2
        BTN_Instalar.Text = "Instalar Módulos (F6)"
        BTN_Instalar.UseVisualStyleBackColor = False
        ' 
        ' LBL_Versao
        ' 
        LBL_Versao.Font = New Font("Segoe UI", 8.25F)
        LBL_Versao.ForeColor = Color.DimGray
        LBL_Versao.Location = New Point(408, 52)
        LBL_Versao.Name = "LBL_Versao"
        LBL_Versao.Size = New Size(340, 18)
        LBL_Versao.TabIndex = 3
        LBL_Versao.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' GB_Modulos
        ' 
        GB_Modulos.Controls.Add(DGV_Versoes)
        GB_Modulos.Font = New Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold)
        GB_Modulos.Location = New Point(12, 86)
        GB_Modulos.Name = "GB_Modulos"
        GB_Modulos.Padding = New Padding(8)
        GB_Modulos.Size = New Size(736, 316)
        GB_Modulos.TabIndex = 4
        GB_Modulos.TabStop = False
        GB_Modulos.Text = "Módulos da licença"
        ' 
        ' DGV_Versoes
        ' 
        DGV_Versoes.AllowUserToAddRows = False
        DGV_Versoes.AllowUserToDeleteRows = False
        DGV_Versoes.AllowUserToResizeRows = False
        DGV_Versoes.BackgroundColor = Color.White
        DGV_Versoes.BorderStyle = BorderStyle.None
        DGV_Versoes.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DGV_Versoes.Dock = DockStyle.Fill
        DGV_Versoes.Font = New Font("Segoe UI", 9.75F, FontStyle.Regular)
        DGV_Versoes.MultiSelect = False
        DGV_Versoes.Name = "DGV_Versoes"
        DGV_Versoes.ReadOnly = True
        DGV_Versoes.RowHeadersVisible = False
        DGV_Versoes.RowTemplate.Height = 28
        DGV_Versoes.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        DGV_Versoes.TabIndex = 0
        DGV_Versoes.TabStop = False
        ' 
        ' LBL_Info
        ' 
        LBL_Info.AutoSize = True
        LBL_Info.Font = New Font("Segoe UI", 9F)
        LBL_Info.ForeColor = Color.DimGray
        LBL_Info.Location = New Point(12, 424)
        LBL_Info.Name = "LBL_Info"
        LBL_Info.TabIndex = 5
        LBL_Info.Text = "O andamento aparece no Registro do menu."
        ' 
        ' BTN_Fechar
        ' 
        BTN_Fechar.BackColor = Color.FromArgb(CByte(246), CByte(246), CByte(246))
        BTN_Fechar.Cursor = Cursors.Hand
        BTN_Fechar.Font = New Font("Microsoft Sans Serif", 10F)
        BTN_Fechar.Location = New Point(633, 412)
        BTN_Fechar.Name = "BTN_Fechar"
        BTN_Fechar.Size = New Size(115, 42)
        BTN_Fechar.TabIndex = 6
        BTN_Fechar.Text = "Fechar (ESC)"
        BTN_Fechar.UseVisualStyleBackColor = False
        ' 
        ' StatusStrip1
        ' 
        StatusStrip1.Items.AddRange(New ToolStripItem() {TXT_Status})
        StatusStrip1.Location = New Point(0, 464)
        StatusStrip1.Name = "StatusStrip1"
        StatusStrip1.Size = New Size(760, 22)
        StatusStrip1.SizingGrip = False
        StatusStrip1.TabIndex = 7
        ' 
        ' TXT_Status
        ' 
        TXT_Status.Font = New Font("Microsoft Sans Serif", 10F)
        TXT_Status.Name = "TXT_Status"
        TXT_Status.Spring = True
        TXT_Status.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Frm_Atualizacoes
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(760, 486)
        Controls.Add(StatusStrip1)
        Controls.Add(BTN_Fechar)
        Controls.Add(LBL_Info)
        Controls.Add(GB_Modulos)
        Controls.Add(LBL_Versao)
        Controls.Add(BTN_Instalar)
        Controls.Add(BTN_AtualizarTodos)
        Controls.Add(Menu_Titulo)
        FormBorderStyle = FormBorderStyle.FixedSingle
        KeyPreview = True
        MainMenuStrip = Menu_Titulo
        MaximizeBox = False
        MinimizeBox = False
        Name = "Frm_Atualizacoes"
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        Text = "ObmeFen - O Sistema Gerencial da EvviTro: www.evvitro.example"
        Menu_Titulo.ResumeLayout(False)
        Menu_Titulo.PerformLayout()
        GB_Modulos.ResumeLayout(False)
        CType(DGV_Versoes, ComponentModel.ISupportInitialize).EndInit()
        StatusStrip1.ResumeLayout(False)
        StatusStrip1.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents Menu_Titulo As MenuStrip
    Friend WithEvents TituloToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents BTN_AtualizarTodos As Button
    Friend WithEvents BTN_Instalar As Button
    Friend WithEvents LBL_Versao As Label
    Friend WithEvents GB_Modulos As GroupBox
    Friend WithEvents DGV_Versoes As DataGridView
    Friend WithEvents LBL_Info As Label
    Friend WithEvents BTN_Fechar As Button
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents TXT_Status As ToolStripStatusLabel
End Class
