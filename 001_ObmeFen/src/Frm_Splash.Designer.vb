<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Splash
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Splash))
        Me.LBL_TituloEtapa = New System.Windows.Forms.Label()
        Me.LBL_Prog = New System.Windows.Forms.Label()
        Me.PB_Prog = New System.Windows.Forms.ProgressBar()
        Me.TXT_Status = New System.Windows.Forms.TextBox()
        Me.pnlRodape = New System.Windows.Forms.Panel()
        Me.LBL_Rodape = New System.Windows.Forms.Label()
        Me.BTN_Cancelar = New System.Windows.Forms.Button()
        Me.pnlRodape.SuspendLayout()
        Me.SuspendLayout()
        '
        'LBL_TituloEtapa
        '
        Me.LBL_TituloEtapa.AutoSize = True
        Me.LBL_TituloEtapa.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_TituloEtapa.ForeColor = System.Drawing.Color.Black
        Me.LBL_TituloEtapa.Location = New System.Drawing.Point(9, 16)
        Me.LBL_TituloEtapa.Name = "LBL_TituloEtapa"
        Me.LBL_TituloEtapa.Size = New System.Drawing.Size(87, 13)
        Me.LBL_TituloEtapa.TabIndex = 1
        Me.LBL_TituloEtapa.Text = "INICIALIZAÇÃO"
        '
        'LBL_Prog
        '
        Me.LBL_Prog.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_Prog.ForeColor = System.Drawing.Color.Black
        Me.LBL_Prog.Location = New System.Drawing.Point(337, 13)
        Me.LBL_Prog.Name = "LBL_Prog"
        Me.LBL_Prog.Size = New System.Drawing.Size(100, 18)
        Me.LBL_Prog.TabIndex = 3
        Me.LBL_Prog.Text = "0%"
        Me.LBL_Prog.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PB_Prog
        '
        Me.PB_Prog.Location = New System.Drawing.Point(9, 32)
        Me.PB_Prog.Name = "PB_Prog"
        Me.PB_Prog.Size = New System.Drawing.Size(428, 22)
        Me.PB_Prog.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.PB_Prog.TabIndex = 2
        '
        'TXT_Status
        '
        Me.TXT_Status.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Status.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_Status.Font = New System.Drawing.Font("Consolas", 9.0!)
        Me.TXT_Status.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.TXT_Status.Location = New System.Drawing.Point(9, 60)
        Me.TXT_Status.Multiline = True
        Me.TXT_Status.Name = "TXT_Status"
        Me.TXT_Status.ReadOnly = True
        Me.TXT_Status.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TXT_Status.Size = New System.Drawing.Size(428, 104)
        Me.TXT_Status.TabIndex = 1
        Me.TXT_Status.TabStop = False
        '
        'pnlRodape
        '
        Me.pnlRodape.BackColor = System.Drawing.Color.FromArgb(CType(CType(56, Byte), Integer), CType(CType(61, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.pnlRodape.Controls.Add(Me.LBL_Rodape)
        Me.pnlRodape.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlRodape.Location = New System.Drawing.Point(0, 203)
        Me.pnlRodape.Name = "pnlRodape"
        Me.pnlRodape.Size = New System.Drawing.Size(449, 26)
        Me.pnlRodape.TabIndex = 5
        '
        'LBL_Rodape
        '
        Me.LBL_Rodape.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.LBL_Rodape.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBL_Rodape.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_Rodape.ForeColor = System.Drawing.Color.Black
        Me.LBL_Rodape.Location = New System.Drawing.Point(0, 0)
        Me.LBL_Rodape.Name = "LBL_Rodape"
        Me.LBL_Rodape.Size = New System.Drawing.Size(449, 26)
        Me.LBL_Rodape.TabIndex = 0
        Me.LBL_Rodape.Text = "    CARREGANDO O AMBIENTE, AGUARDE..."
        Me.LBL_Rodape.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BTN_Cancelar
        '
        Me.BTN_Cancelar.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BTN_Cancelar.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.BTN_Cancelar.Location = New System.Drawing.Point(362, 170)
        Me.BTN_Cancelar.Name = "BTN_Cancelar"
        Me.BTN_Cancelar.Size = New System.Drawing.Size(75, 30)
        Me.BTN_Cancelar.TabIndex = 6
        Me.BTN_Cancelar.Text = "Cancelar"
        Me.BTN_Cancelar.UseVisualStyleBackColor = False
        '
        'Frm_Splash
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(449, 229)
        Me.Controls.Add(Me.BTN_Cancelar)
        Me.Controls.Add(Me.TXT_Status)
        Me.Controls.Add(Me.PB_Prog)
        Me.Controls.Add(Me.LBL_Prog)
        Me.Controls.Add(Me.LBL_TituloEtapa)
        Me.Controls.Add(Me.pnlRodape)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Splash"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ObmeFen"
        Me.pnlRodape.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LBL_TituloEtapa As Label
    Friend WithEvents LBL_Prog As Label
    Friend WithEvents PB_Prog As ProgressBar
    Friend WithEvents TXT_Status As TextBox
    Friend WithEvents pnlRodape As Panel
    Friend WithEvents LBL_Rodape As Label
    Friend WithEvents BTN_Cancelar As Button
End Class
