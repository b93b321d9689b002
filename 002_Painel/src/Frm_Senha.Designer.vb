<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Senha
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Senha))
        Me.Menu_Titulo = New System.Windows.Forms.MenuStrip()
        Me.QuadroDeAvisosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GB_Senha = New System.Windows.Forms.GroupBox()
        Me.L_Usuario = New System.Windows.Forms.Label()
        Me.TXT_Usuario = New System.Windows.Forms.TextBox()
        Me.L_Senha = New System.Windows.Forms.Label()
        Me.TXT_Senha = New System.Windows.Forms.TextBox()
        Me.BTN_Cancelar = New System.Windows.Forms.Button()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.TXT_Status = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Menu_Titulo.SuspendLayout()
        Me.GB_Senha.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Menu_Titulo
        '
        Me.Menu_Titulo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.QuadroDeAvisosToolStripMenuItem})
        Me.Menu_Titulo.Location = New System.Drawing.Point(0, 0)
        Me.Menu_Titulo.Name = "Menu_Titulo"
        Me.Menu_Titulo.Size = New System.Drawing.Size(440, 33)
        Me.Menu_Titulo.AutoSize = False
        Me.Menu_Titulo.Dock = System.Windows.Forms.DockStyle.None
        Me.Menu_Titulo.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(22, Byte), Integer), CType(CType(171, Byte), Integer))
        '
        'QuadroDeAvisosToolStripMenuItem
        '
        Me.QuadroDeAvisosToolStripMenuItem.Name = "QuadroDeAvisosToolStripMenuItem"
        Me.QuadroDeAvisosToolStripMenuItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.QuadroDeAvisosToolStripMenuItem.Image = CType(resources.GetObject("QuadroDeAvisosToolStripMenuItem.Image"), System.Drawing.Image)
        Me.QuadroDeAvisosToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.QuadroDeAvisosToolStripMenuItem.ForeColor = System.Drawing.Color.White
        Me.QuadroDeAvisosToolStripMenuItem.Text = " Painel Bloqueado"
        '
        'GB_Senha
        '
        Me.GB_Senha.Controls.Add(Me.L_Usuario)
        Me.GB_Senha.Controls.Add(Me.TXT_Usuario)
        Me.GB_Senha.Controls.Add(Me.L_Senha)
        Me.GB_Senha.Controls.Add(Me.TXT_Senha)
        Me.GB_Senha.Location = New System.Drawing.Point(6, 42)
        Me.GB_Senha.Name = "GB_Senha"
        Me.GB_Senha.Size = New System.Drawing.Size(428, 98)
        Me.GB_Senha.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.GB_Senha.Text = "Usuário do Painel"
        '
        'L_Usuario
        '
        Me.L_Usuario.Location = New System.Drawing.Point(12, 27)
        Me.L_Usuario.Name = "L_Usuario"
        Me.L_Usuario.AutoSize = True
        Me.L_Usuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.L_Usuario.Text = "Usuário"
        '
        'TXT_Usuario
        '
        Me.TXT_Usuario.Location = New System.Drawing.Point(92, 24)
        Me.TXT_Usuario.Name = "TXT_Usuario"
        Me.TXT_Usuario.Size = New System.Drawing.Size(260, 23)
        Me.TXT_Usuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.TXT_Usuario.CharacterCasing = CharacterCasing.Upper
        Me.TXT_Usuario.MaxLength = 50
        Me.TXT_Usuario.TabIndex = 0
        '
        'L_Senha
        '
        Me.L_Senha.Location = New System.Drawing.Point(12, 64)
        Me.L_Senha.Name = "L_Senha"
        Me.L_Senha.AutoSize = True
        Me.L_Senha.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.L_Senha.Text = "Senha"
        '
        'TXT_Senha
        '
        Me.TXT_Senha.Location = New System.Drawing.Point(92, 61)
        Me.TXT_Senha.Name = "TXT_Senha"
        Me.TXT_Senha.Size = New System.Drawing.Size(260, 23)
        Me.TXT_Senha.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.TXT_Senha.PasswordChar = CChar("*")
        Me.TXT_Senha.MaxLength = 50
        Me.TXT_Senha.TabIndex = 1
        '
        'BTN_Cancelar
        '
        Me.BTN_Cancelar.Location = New System.Drawing.Point(319, 148)
        Me.BTN_Cancelar.Name = "BTN_Cancelar"
        Me.BTN_Cancelar.Size = New System.Drawing.Size(115, 62)
        Me.BTN_Cancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BTN_Cancelar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BTN_Cancelar.Image = CType(resources.GetObject("BTN_Cancelar.Image"), System.Drawing.Image)
        Me.BTN_Cancelar.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.BTN_Cancelar.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BTN_Cancelar.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BTN_Cancelar.UseVisualStyleBackColor = False
        Me.BTN_Cancelar.TabIndex = 2
        Me.BTN_Cancelar.Text = "Cancelar (ESC)"
        '
        'BTN_OK
        '
        Me.BTN_OK.Location = New System.Drawing.Point(198, 148)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Size = New System.Drawing.Size(115, 62)
        Me.BTN_OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BTN_OK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BTN_OK.Image = CType(resources.GetObject("BTN_OK.Image"), System.Drawing.Image)
        Me.BTN_OK.BackColor = System.Drawing.SystemColors.Info
        Me.BTN_OK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BTN_OK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BTN_OK.UseVisualStyleBackColor = False
        Me.BTN_OK.TabIndex = 3
        Me.BTN_OK.Text = "OK (ENTER)"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TXT_Status})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 216)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(440, 22)
        Me.StatusStrip1.SizingGrip = False
        '
        'TXT_Status
        '
        Me.TXT_Status.Name = "TXT_Status"
        Me.TXT_Status.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.TXT_Status.Spring = True
        Me.TXT_Status.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Frm_Senha
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(440, 238)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_Cancelar)
        Me.Controls.Add(Me.GB_Senha)
        Me.Controls.Add(Me.Menu_Titulo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.Menu_Titulo
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.TopMost = True
        Me.Name = "Frm_Senha"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Painel: Indicadores e Metas"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.GB_Senha.ResumeLayout(False)
        Me.GB_Senha.PerformLayout()
        Me.Menu_Titulo.ResumeLayout(False)
        Me.Menu_Titulo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


    Friend WithEvents Menu_Titulo As MenuStrip
    Friend WithEvents QuadroDeAvisosToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GB_Senha As GroupBox
    Friend WithEvents L_Usuario As Label
    Friend WithEvents TXT_Usuario As TextBox
    Friend WithEvents L_Senha As Label
    Friend WithEvents TXT_Senha As TextBox
    Friend WithEvents BTN_Cancelar As Button
    Friend WithEvents BTN_OK As Button
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents TXT_Status As ToolStripStatusLabel
End Class
