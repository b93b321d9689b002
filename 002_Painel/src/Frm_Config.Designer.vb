<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Config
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
        Me.Menu_Titulo = New System.Windows.Forms.MenuStrip()
        Me.TituloToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GB_Banco = New System.Windows.Forms.GroupBox()
        Me.L_Servidor = New System.Windows.Forms.Label()
        Me.TXT_Servidor = New System.Windows.Forms.TextBox()
        Me.L_Banco = New System.Windows.Forms.Label()
        Me.TXT_Banco = New System.Windows.Forms.TextBox()
        Me.L_Login = New System.Windows.Forms.Label()
        Me.TXT_Login = New System.Windows.Forms.TextBox()
        Me.L_Senha = New System.Windows.Forms.Label()
        Me.TXT_Senha = New System.Windows.Forms.TextBox()
        Me.GB_Painel = New System.Windows.Forms.GroupBox()
        Me.L_Painel = New System.Windows.Forms.Label()
        Me.CB_Painel = New System.Windows.Forms.ComboBox()
        Me.BTN_Listar = New System.Windows.Forms.Button()
        Me.L_Monitor = New System.Windows.Forms.Label()
        Me.NUD_Monitor = New System.Windows.Forms.NumericUpDown()
        Me.CK_Iniciar = New System.Windows.Forms.CheckBox()
        Me.GB_Usuario = New System.Windows.Forms.GroupBox()
        Me.L_Usuario = New System.Windows.Forms.Label()
        Me.TXT_Usuario = New System.Windows.Forms.TextBox()
        Me.L_SenhaPainel = New System.Windows.Forms.Label()
        Me.TXT_SenhaPainel = New System.Windows.Forms.TextBox()
        Me.BTN_Cancelar = New System.Windows.Forms.Button()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.TXT_Status = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Menu_Titulo.SuspendLayout()
        Me.GB_Banco.SuspendLayout()
        Me.GB_Painel.SuspendLayout()
        Me.GB_Usuario.SuspendLayout()
        CType(Me.NUD_Monitor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Menu_Titulo
        '
        Me.Menu_Titulo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TituloToolStripMenuItem})
        Me.Menu_Titulo.Location = New System.Drawing.Point(0, 0)
        Me.Menu_Titulo.Name = "Menu_Titulo"
        Me.Menu_Titulo.Size = New System.Drawing.Size(460, 33)
        Me.Menu_Titulo.AutoSize = False
        Me.Menu_Titulo.Dock = System.Windows.Forms.DockStyle.None
        Me.Menu_Titulo.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(22, Byte), Integer), CType(CType(171, Byte), Integer))
        '
        'TituloToolStripMenuItem
        '
        Me.TituloToolStripMenuItem.Name = "TituloToolStripMenuItem"
        Me.TituloToolStripMenuItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.TituloToolStripMenuItem.ForeColor = System.Drawing.Color.White
        Me.TituloToolStripMenuItem.Text = " Configuração do Painel"
        '
        'GB_Banco
        '
        Me.GB_Banco.Controls.Add(Me.L_Servidor)
        Me.GB_Banco.Controls.Add(Me.TXT_Servidor)
        Me.GB_Banco.Controls.Add(Me.L_Banco)
        Me.GB_Banco.Controls.Add(Me.TXT_Banco)
        Me.GB_Banco.Controls.Add(Me.L_Login)
        Me.GB_Banco.Controls.Add(Me.TXT_Login)
        Me.GB_Banco.Controls.Add(Me.L_Senha)
        Me.GB_Banco.Controls.Add(Me.TXT_Senha)
        Me.GB_Banco.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.GB_Banco.Location = New System.Drawing.Point(6, 42)
        Me.GB_Banco.Name = "GB_Banco"
        Me.GB_Banco.Size = New System.Drawing.Size(448, 150)
        Me.GB_Banco.Text = "Banco de Dados (SQL Server)"
        '
        'L_Servidor
        '
        Me.L_Servidor.AutoSize = True
        Me.L_Servidor.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.L_Servidor.Location = New System.Drawing.Point(12, 27)
        Me.L_Servidor.Name = "L_Servidor"
        Me.L_Servidor.Text = "Servidor"
        '
        'TXT_Servidor
        '
        Me.TXT_Servidor.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.TXT_Servidor.Location = New System.Drawing.Point(110, 24)
        Me.TXT_Servidor.Name = "TXT_Servidor"
        Me.TXT_Servidor.Size = New System.Drawing.Size(320, 23)
        Me.TXT_Servidor.TabIndex = 0
        '
        'L_Banco
        '
        Me.L_Banco.AutoSize = True
        Me.L_Banco.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.L_Banco.Location = New System.Drawing.Point(12, 57)
        Me.L_Banco.Name = "L_Banco"
        Me.L_Banco.Text = "Banco"
        '
        'TXT_Banco
        '
        Me.TXT_Banco.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.TXT_Banco.Location = New System.Drawing.Point(110, 54)
        Me.TXT_Banco.Name = "TXT_Banco"
        Me.TXT_Banco.Size = New System.Drawing.Size(320, 23)
        Me.TXT_Banco.TabIndex = 1
        '
        'L_Login
        '
        Me.L_Login.AutoSize = True
        Me.L_Login.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.L_Login.Location = New System.Drawing.Point(12, 87)
        Me.L_Login.Name = "L_Login"
        Me.L_Login.Text = "Login"
        '
        'TXT_Login
        '
        Me.TXT_Login.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.TXT_Login.Location = New System.Drawing.Point(110, 84)
        Me.TXT_Login.Name = "TXT_Login"
        Me.TXT_Login.Size = New System.Drawing.Size(320, 23)
        Me.TXT_Login.TabIndex = 2
        '
        'L_Senha
        '
        Me.L_Senha.AutoSize = True
        Me.L_Senha.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.L_Senha.Location = New System.Drawing.Point(12, 117)
        Me.L_Senha.Name = "L_Senha"
        Me.L_Senha.Text = "Senha"
        '
        'TXT_Senha
        '
        Me.TXT_Senha.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.TXT_Senha.Location = New System.Drawing.Point(110, 114)
        Me.TXT_Senha.Name = "TXT_Senha"
        Me.TXT_Senha.Size = New System.Drawing.Size(320, 23)
        Me.TXT_Senha.TabIndex = 3
        Me.TXT_Senha.PasswordChar = CChar("*")
        '
        'GB_Painel
        '
        Me.GB_Painel.Controls.Add(Me.L_Painel)
        Me.GB_Painel.Controls.Add(Me.CB_Painel)
        Me.GB_Painel.Controls.Add(Me.BTN_Listar)
        Me.GB_Painel.Controls.Add(Me.L_Monitor)
        Me.GB_Painel.Controls.Add(Me.NUD_Monitor)
        Me.GB_Painel.Controls.Add(Me.CK_Iniciar)
        Me.GB_Painel.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.GB_Painel.Location = New System.Drawing.Point(6, 200)
        Me.GB_Painel.Name = "GB_Painel"
        Me.GB_Painel.Size = New System.Drawing.Size(448, 120)
        Me.GB_Painel.Text = "Painel"
        '
        'L_Painel
        '
        Me.L_Painel.AutoSize = True
        Me.L_Painel.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.L_Painel.Location = New System.Drawing.Point(12, 27)
        Me.L_Painel.Name = "L_Painel"
        Me.L_Painel.Text = "Painel"
        '
        'CB_Painel
        '
        Me.CB_Painel.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.CB_Painel.Location = New System.Drawing.Point(110, 24)
        Me.CB_Painel.Name = "CB_Painel"
        Me.CB_Painel.Size = New System.Drawing.Size(232, 23)
        Me.CB_Painel.TabIndex = 4
        Me.CB_Painel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'BTN_Listar
        '
        Me.BTN_Listar.Location = New System.Drawing.Point(348, 22)
        Me.BTN_Listar.Name = "BTN_Listar"
        Me.BTN_Listar.Size = New System.Drawing.Size(82, 27)
        Me.BTN_Listar.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BTN_Listar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BTN_Listar.TabIndex = 5
        Me.BTN_Listar.Text = "Listar"
        '
        'L_Monitor
        '
        Me.L_Monitor.AutoSize = True
        Me.L_Monitor.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.L_Monitor.Location = New System.Drawing.Point(12, 59)
        Me.L_Monitor.Name = "L_Monitor"
        Me.L_Monitor.Text = "Monitor"
        '
        'NUD_Monitor
        '
        Me.NUD_Monitor.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.NUD_Monitor.Location = New System.Drawing.Point(110, 56)
        Me.NUD_Monitor.Name = "NUD_Monitor"
        Me.NUD_Monitor.Size = New System.Drawing.Size(80, 23)
        Me.NUD_Monitor.TabIndex = 6
        Me.NUD_Monitor.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'CK_Iniciar
        '
        Me.CK_Iniciar.AutoSize = True
        Me.CK_Iniciar.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.CK_Iniciar.Location = New System.Drawing.Point(110, 88)
        Me.CK_Iniciar.Name = "CK_Iniciar"
        Me.CK_Iniciar.TabIndex = 7
        Me.CK_Iniciar.Text = "Iniciar com o Windows"
        '
        'GB_Usuario
        '
        Me.GB_Usuario.Controls.Add(Me.L_Usuario)
        Me.GB_Usuario.Controls.Add(Me.TXT_Usuario)
        Me.GB_Usuario.Controls.Add(Me.L_SenhaPainel)
        Me.GB_Usuario.Controls.Add(Me.TXT_SenhaPainel)
        Me.GB_Usuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.GB_Usuario.Location = New System.Drawing.Point(6, 328)
        Me.GB_Usuario.Name = "GB_Usuario"
        Me.GB_Usuario.Size = New System.Drawing.Size(448, 90)
        Me.GB_Usuario.Text = "Usuário do Painel"
        '
        'L_Usuario
        '
        Me.L_Usuario.AutoSize = True
        Me.L_Usuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.L_Usuario.Location = New System.Drawing.Point(12, 27)
        Me.L_Usuario.Name = "L_Usuario"
        Me.L_Usuario.Text = "Usuário"
        '
        'TXT_Usuario
        '
        Me.TXT_Usuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.TXT_Usuario.Location = New System.Drawing.Point(110, 24)
        Me.TXT_Usuario.Name = "TXT_Usuario"
        Me.TXT_Usuario.Size = New System.Drawing.Size(320, 23)
        Me.TXT_Usuario.TabIndex = 8
        Me.TXT_Usuario.CharacterCasing = CharacterCasing.Upper
        Me.TXT_Usuario.MaxLength = 50
        '
        'L_SenhaPainel
        '
        Me.L_SenhaPainel.AutoSize = True
        Me.L_SenhaPainel.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.L_SenhaPainel.Location = New System.Drawing.Point(12, 59)
        Me.L_SenhaPainel.Name = "L_SenhaPainel"
        Me.L_SenhaPainel.Text = "Senha"
        '
        'TXT_SenhaPainel
        '
        Me.TXT_SenhaPainel.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.TXT_SenhaPainel.Location = New System.Drawing.Point(110, 56)
        Me.TXT_SenhaPainel.Name = "TXT_SenhaPainel"
        Me.TXT_SenhaPainel.Size = New System.Drawing.Size(320, 23)
        Me.TXT_SenhaPainel.TabIndex = 9
        Me.TXT_SenhaPainel.PasswordChar = CChar("*")
        Me.TXT_SenhaPainel.MaxLength = 50
        '
        'BTN_Cancelar
        '
        Me.BTN_Cancelar.Location = New System.Drawing.Point(339, 426)
        Me.BTN_Cancelar.Name = "BTN_Cancelar"
        Me.BTN_Cancelar.Size = New System.Drawing.Size(115, 62)
        Me.BTN_Cancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BTN_Cancelar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BTN_Cancelar.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.BTN_Cancelar.UseVisualStyleBackColor = False
        Me.BTN_Cancelar.TabIndex = 11
        Me.BTN_Cancelar.Text = "Cancelar (ESC)"
        '
        'BTN_OK
        '
        Me.BTN_OK.Location = New System.Drawing.Point(218, 426)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Size = New System.Drawing.Size(115, 62)
        Me.BTN_OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BTN_OK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BTN_OK.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.BTN_OK.UseVisualStyleBackColor = False
        Me.BTN_OK.TabIndex = 10
        Me.BTN_OK.Text = "Gravar (F2)"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TXT_Status})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 496)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(460, 22)
        Me.StatusStrip1.SizingGrip = False
        '
        'TXT_Status
        '
        Me.TXT_Status.Name = "TXT_Status"
        Me.TXT_Status.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.TXT_Status.Spring = True
        Me.TXT_Status.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Frm_Config
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(460, 518)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_Cancelar)
        Me.Controls.Add(Me.GB_Usuario)
        Me.Controls.Add(Me.GB_Painel)
        Me.Controls.Add(Me.GB_Banco)
        Me.Controls.Add(Me.Menu_Titulo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.Menu_Titulo
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Config"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Painel: Configuração"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.NUD_Monitor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GB_Usuario.ResumeLayout(False)
        Me.GB_Usuario.PerformLayout()
        Me.GB_Painel.ResumeLayout(False)
        Me.GB_Painel.PerformLayout()
        Me.GB_Banco.ResumeLayout(False)
        Me.GB_Banco.PerformLayout()
        Me.Menu_Titulo.ResumeLayout(False)
        Me.Menu_Titulo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


    Friend WithEvents Menu_Titulo As MenuStrip
    Friend WithEvents TituloToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GB_Banco As GroupBox
    Friend WithEvents L_Servidor As Label
    Friend WithEvents TXT_Servidor As TextBox
    Friend WithEvents L_Banco As Label
    Friend WithEvents TXT_Banco As TextBox
    Friend WithEvents L_Login As Label
    Friend WithEvents TXT_Login As TextBox
    Friend WithEvents L_Senha As Label
    Friend WithEvents TXT_Senha As TextBox
    Friend WithEvents GB_Painel As GroupBox
    Friend WithEvents L_Painel As Label
    Friend WithEvents CB_Painel As ComboBox
    Friend WithEvents BTN_Listar As Button
    Friend WithEvents L_Monitor As Label
    Friend WithEvents NUD_Monitor As NumericUpDown
    Friend WithEvents CK_Iniciar As CheckBox
    Friend WithEvents GB_Usuario As GroupBox
    Friend WithEvents L_Usuario As Label
    Friend WithEvents TXT_Usuario As TextBox
    Friend WithEvents L_SenhaPainel As Label
    Friend WithEvents TXT_SenhaPainel As TextBox
    Friend WithEvents BTN_Cancelar As Button
    Friend WithEvents BTN_OK As Button
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents TXT_Status As ToolStripStatusLabel
End Class
