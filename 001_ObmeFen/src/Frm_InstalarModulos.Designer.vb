<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Frm_InstalarModulos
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
		Me.components = New System.ComponentModel.Container()
		Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_InstalarModulos))
		Me.GRP_Modulos = New System.Windows.Forms.GroupBox()
		Me.DGV_Mod = New System.Windows.Forms.DataGridView()
		Me.PB_Prog = New System.Windows.Forms.ProgressBar()
		Me.BTN_Instalar = New System.Windows.Forms.Button()
		Me.BTN_Continuar = New System.Windows.Forms.Button()
		Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
		Me.TSS_Status = New System.Windows.Forms.ToolStripStatusLabel()
		Me.dicaInstalar = New System.Windows.Forms.ToolTip(Me.components)
		Me.GRP_Modulos.SuspendLayout()
		CType(Me.DGV_Mod, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.StatusStrip1.SuspendLayout()
		Me.SuspendLayout()
		'
		'GRP_Modulos
		'
		Me.GRP_Modulos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.GRP_Modulos.Controls.Add(Me.DGV_Mod)
		Me.GRP_Modulos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GRP_Modulos.ForeColor = System.Drawing.Color.Black
		Me.GRP_Modulos.Location = New System.Drawing.Point(12, 12)
		Me.GRP_Modulos.Name = "GRP_Modulos"
		Me.GRP_Modulos.Size = New System.Drawing.Size(938, 426)
		Me.GRP_Modulos.TabIndex = 0
		Me.GRP_Modulos.TabStop = False
		Me.GRP_Modulos.Text = "Módulos:"
		'
		'DGV_Mod
		'
		Me.DGV_Mod.AllowUserToResizeRows = False
		DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
		Me.DGV_Mod.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
		Me.DGV_Mod.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.DGV_Mod.BackgroundColor = System.Drawing.Color.White
		Me.DGV_Mod.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.DGV_Mod.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
		Me.DGV_Mod.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
		DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(56, Byte), Integer), CType(CType(61, Byte), Integer), CType(CType(74, Byte), Integer))
		DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		DataGridViewCellStyle2.ForeColor = System.Drawing.Color.WhiteSmoke
		DataGridViewCellStyle2.Padding = New System.Windows.Forms.Padding(6, 0, 0, 0)
		DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(56, Byte), Integer), CType(CType(61, Byte), Integer), CType(CType(74, Byte), Integer))
		DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.WhiteSmoke
		DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
		Me.DGV_Mod.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
		Me.DGV_Mod.ColumnHeadersHeight = 34
		Me.DGV_Mod.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
		DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
		DataGridViewCellStyle3.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black
		DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(6, 0, 0, 0)
		DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(250, Byte), Integer))
		DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(22, Byte), Integer), CType(CType(171, Byte), Integer))
		DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
		Me.DGV_Mod.DefaultCellStyle = DataGridViewCellStyle3
		Me.DGV_Mod.EnableHeadersVisualStyles = False
		Me.DGV_Mod.GridColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(206, Byte), Integer), CType(CType(219, Byte), Integer))
		Me.DGV_Mod.Location = New System.Drawing.Point(12, 26)
		Me.DGV_Mod.Name = "DGV_Mod"
		Me.DGV_Mod.RowHeadersVisible = False
		Me.DGV_Mod.RowTemplate.Height = 32
		Me.DGV_Mod.Size = New System.Drawing.Size(914, 386)
		Me.DGV_Mod.TabIndex = 0
		'
		'PB_Prog
		'
		Me.PB_Prog.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.PB_Prog.Location = New System.Drawing.Point(12, 444)
		Me.PB_Prog.Name = "PB_Prog"
		Me.PB_Prog.Size = New System.Drawing.Size(666, 23)
		Me.PB_Prog.Style = System.Windows.Forms.ProgressBarStyle.Continuous
		Me.PB_Prog.TabIndex = 0
		Me.PB_Prog.TabStop = False
		'
		'BTN_Instalar
		'
		Me.BTN_Instalar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.BTN_Instalar.BackColor = System.Drawing.Color.WhiteSmoke
		Me.BTN_Instalar.Cursor = System.Windows.Forms.Cursors.Hand
		Me.BTN_Instalar.FlatAppearance.BorderSize = 0
		Me.BTN_Instalar.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.BTN_Instalar.ForeColor = System.Drawing.Color.Black
		Me.BTN_Instalar.Location = New System.Drawing.Point(684, 444)
		Me.BTN_Instalar.Name = "BTN_Instalar"
		Me.BTN_Instalar.Size = New System.Drawing.Size(130, 40)
		Me.BTN_Instalar.TabIndex = 2
		Me.BTN_Instalar.Text = "Instalar"
		Me.BTN_Instalar.UseVisualStyleBackColor = False
		'
		'BTN_Continuar
		'
		Me.BTN_Continuar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.BTN_Continuar.BackColor = System.Drawing.Color.WhiteSmoke
		Me.BTN_Continuar.Cursor = System.Windows.Forms.Cursors.Hand
		Me.BTN_Continuar.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.BTN_Continuar.Location = New System.Drawing.Point(820, 444)
		Me.BTN_Continuar.Name = "BTN_Continuar"
		Me.BTN_Continuar.Size = New System.Drawing.Size(130, 40)
		Me.BTN_Continuar.TabIndex = 3
		Me.BTN_Continuar.Text = "Continuar"
		Me.BTN_Continuar.UseVisualStyleBackColor = False
		'
		'StatusStrip1
		'
		Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSS_Status})
		Me.StatusStrip1.Location = New System.Drawing.Point(0, 499)
		Me.StatusStrip1.Name = "StatusStrip1"
		Me.StatusStrip1.Size = New System.Drawing.Size(962, 22)
		Me.StatusStrip1.TabIndex = 4
		Me.StatusStrip1.Text = "StatusStrip1"
		'
		'TSS_Status
		'
		Me.TSS_Status.Name = "TSS_Status"
		Me.TSS_Status.Size = New System.Drawing.Size(0, 17)
		'
		'dicaInstalar
		'
		Me.dicaInstalar.AutoPopDelay = 20000
		Me.dicaInstalar.InitialDelay = 400
		Me.dicaInstalar.ReshowDelay = 100
		Me.dicaInstalar.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
		Me.dicaInstalar.ToolTipTitle = "Instalação de módulos"
		'
		'Frm_InstalarModulos
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
		Me.ClientSize = New System.Drawing.Size(962, 521)
		Me.Controls.Add(Me.PB_Prog)
		Me.Controls.Add(Me.StatusStrip1)
		Me.Controls.Add(Me.BTN_Continuar)
		Me.Controls.Add(Me.BTN_Instalar)
		Me.Controls.Add(Me.GRP_Modulos)
		Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.MinimumSize = New System.Drawing.Size(860, 560)
		Me.Name = "Frm_InstalarModulos"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "ObmeFen"
		Me.GRP_Modulos.ResumeLayout(False)
		CType(Me.DGV_Mod, System.ComponentModel.ISupportInitialize).EndInit()
		Me.StatusStrip1.ResumeLayout(False)
		Me.StatusStrip1.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

	Friend WithEvents GRP_Modulos As GroupBox
	Friend WithEvents DGV_Mod As DataGridView
	Friend WithEvents PB_Prog As ProgressBar
	Friend WithEvents BTN_Instalar As Button
	Friend WithEvents BTN_Continuar As Button
	Friend WithEvents StatusStrip1 As StatusStrip
	Friend WithEvents TSS_Status As ToolStripStatusLabel
	Friend WithEvents dicaInstalar As ToolTip
End Class
