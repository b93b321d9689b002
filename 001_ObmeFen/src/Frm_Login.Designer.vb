<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Frm_Login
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Login))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Btn_Servidor = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CB_Empresa = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_CPF = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_DS_Senha = New System.Windows.Forms.TextBox()
        Me.Ck_MostrarSenha = New System.Windows.Forms.CheckBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.TXT_Status = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Btn_Sair = New System.Windows.Forms.Button()
        Me.Btn_Entrar = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(56, Byte), Integer), CType(CType(61, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.Panel1.Controls.Add(Me.Btn_Servidor)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(336, 313)
        Me.Panel1.TabIndex = 100
        '
        'Btn_Servidor
        '
        Me.Btn_Servidor.FlatAppearance.BorderSize = 0
        Me.Btn_Servidor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Servidor.Location = New System.Drawing.Point(3, 3)
        Me.Btn_Servidor.Name = "Btn_Servidor"
        Me.Btn_Servidor.Size = New System.Drawing.Size(75, 44)
        Me.Btn_Servidor.TabIndex = 4
        Me.Btn_Servidor.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(60, 168)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(210, 17)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "O Sistema Gerencial da EvviTro"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 90)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(317, 75)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label6.Location = New System.Drawing.Point(356, 26)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(61, 16)
        Me.Label6.TabIndex = 103
        Me.Label6.Text = "&Servidor:"
        '
        'CB_Empresa
        '
        Me.CB_Empresa.BackColor = System.Drawing.Color.White
        Me.CB_Empresa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_Empresa.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CB_Empresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CB_Empresa.FormattingEnabled = True
        Me.CB_Empresa.Location = New System.Drawing.Point(356, 48)
        Me.CB_Empresa.Name = "CB_Empresa"
        Me.CB_Empresa.Size = New System.Drawing.Size(319, 24)
        Me.CB_Empresa.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label7.Location = New System.Drawing.Point(356, 84)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(37, 16)
        Me.Label7.TabIndex = 104
        Me.Label7.Text = "C&PF:"
        '
        'TXT_CPF
        '
        Me.TXT_CPF.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_CPF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TXT_CPF.Location = New System.Drawing.Point(356, 104)
        Me.TXT_CPF.MaxLength = 14
        Me.TXT_CPF.Name = "TXT_CPF"
        Me.TXT_CPF.Size = New System.Drawing.Size(319, 22)
        Me.TXT_CPF.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label4.Location = New System.Drawing.Point(356, 136)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 16)
        Me.Label4.TabIndex = 105
        Me.Label4.Text = "&Senha:"
        '
        'TXT_DS_Senha
        '
        Me.TXT_DS_Senha.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_DS_Senha.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TXT_DS_Senha.Location = New System.Drawing.Point(356, 156)
        Me.TXT_DS_Senha.Name = "TXT_DS_Senha"
        Me.TXT_DS_Senha.Size = New System.Drawing.Size(319, 22)
        Me.TXT_DS_Senha.TabIndex = 3
        '
        'Ck_MostrarSenha
        '
        Me.Ck_MostrarSenha.AutoSize = True
        Me.Ck_MostrarSenha.BackColor = System.Drawing.Color.Transparent
        Me.Ck_MostrarSenha.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Ck_MostrarSenha.Location = New System.Drawing.Point(356, 188)
        Me.Ck_MostrarSenha.Name = "Ck_MostrarSenha"
        Me.Ck_MostrarSenha.Size = New System.Drawing.Size(111, 20)
        Me.Ck_MostrarSenha.TabIndex = 4
        Me.Ck_MostrarSenha.Text = "Mostrar senha"
        Me.Ck_MostrarSenha.UseVisualStyleBackColor = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.StatusStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TXT_Status})
        Me.StatusStrip1.Location = New System.Drawing.Point(336, 291)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(356, 22)
        Me.StatusStrip1.TabIndex = 110
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'TXT_Status
        '
        Me.TXT_Status.Name = "TXT_Status"
        Me.TXT_Status.Size = New System.Drawing.Size(77, 17)
        Me.TXT_Status.Text = "TXT_Status"
        '
        'Btn_Sair
        '
        Me.Btn_Sair.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.Btn_Sair.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Btn_Sair.Image = CType(resources.GetObject("Btn_Sair.Image"), System.Drawing.Image)
        Me.Btn_Sair.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_Sair.Location = New System.Drawing.Point(519, 218)
        Me.Btn_Sair.Name = "Btn_Sair"
        Me.Btn_Sair.Size = New System.Drawing.Size(156, 64)
        Me.Btn_Sair.TabIndex = 112
        Me.Btn_Sair.Text = "Sair (ESC)"
        Me.Btn_Sair.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_Sair.UseVisualStyleBackColor = False
        '
        'Btn_Entrar
        '
        Me.Btn_Entrar.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.Btn_Entrar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Btn_Entrar.Image = CType(resources.GetObject("Btn_Entrar.Image"), System.Drawing.Image)
        Me.Btn_Entrar.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_Entrar.Location = New System.Drawing.Point(356, 218)
        Me.Btn_Entrar.Name = "Btn_Entrar"
        Me.Btn_Entrar.Size = New System.Drawing.Size(156, 64)
        Me.Btn_Entrar.TabIndex = 111
        Me.Btn_Entrar.Text = "Entrar (Enter)"
        Me.Btn_Entrar.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_Entrar.UseVisualStyleBackColor = False
        '
        'Frm_Login
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ClientSize = New System.Drawing.Size(692, 313)
        Me.Controls.Add(Me.Btn_Sair)
        Me.Controls.Add(Me.Btn_Entrar)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.CB_Empresa)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TXT_CPF)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TXT_DS_Senha)
        Me.Controls.Add(Me.Ck_MostrarSenha)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "Frm_Login"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ObmeFen"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label6 As Label
    Friend WithEvents Ck_MostrarSenha As CheckBox
    Friend WithEvents Label7 As Label
    Friend WithEvents TXT_CPF As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents TXT_DS_Senha As TextBox
    Friend WithEvents CB_Empresa As ComboBox
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label5 As Label
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents TXT_Status As ToolStripStatusLabel
    Friend WithEvents Btn_Servidor As Button
    Friend WithEvents Btn_Sair As Button
    Friend WithEvents Btn_Entrar As Button
End Class
