<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Frm_ConfServer
    Inherits System.Windows.Forms.Form

    'Substituições do formulário para limpar a lista de componentes.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_ConfServer))
        GroupBox1 = New GroupBox()
        Label2 = New Label()
        TXT_IP_Server1 = New TextBox()
        Label3 = New Label()
        TXT_NM_Server1 = New TextBox()
        Label10 = New Label()
        TXT_NM_BD1 = New TextBox()
        Label1 = New Label()
        TXT_DS_Login1 = New TextBox()
        Label5 = New Label()
        TXT_DS_Senha1 = New TextBox()
        Lbl_Sit1 = New Label()
        GroupBox2 = New GroupBox()
        Label8 = New Label()
        TXT_IP_Server2 = New TextBox()
        Label7 = New Label()
        TXT_NM_Server2 = New TextBox()
        Label6 = New Label()
        TXT_NM_BD2 = New TextBox()
        Label14 = New Label()
        TXT_DS_Login2 = New TextBox()
        Label17 = New Label()
        TXT_DS_Senha2 = New TextBox()
        Lbl_Sit2 = New Label()
        GroupBox3 = New GroupBox()
        Label13 = New Label()
        TXT_IP_Server3 = New TextBox()
        Label12 = New Label()
        TXT_NM_Server3 = New TextBox()
        Label11 = New Label()
        TXT_NM_BD3 = New TextBox()
        Label15 = New Label()
        TXT_DS_Login3 = New TextBox()
        Label18 = New Label()
        TXT_DS_Senha3 = New TextBox()
        Lbl_Sit3 = New Label()
        Lbl_Registro = New Label()
        TXT_Status_Conf = New TextBox()
        Btn_Gravar = New Button()
        Btn_Limpar = New Button()
        Btn_Voltar = New Button()
        GroupBox1.SuspendLayout()
        GroupBox2.SuspendLayout()
        GroupBox3.SuspendLayout()
        SuspendLayout()
        ' 
        ' GroupBox1
        ' 
        GroupBox1.Controls.Add(Label2)
        GroupBox1.Controls.Add(TXT_IP_Server1)
        GroupBox1.Controls.Add(Label3)
        GroupBox1.Controls.Add(TXT_NM_Server1)
        GroupBox1.Controls.Add(Label10)
        GroupBox1.Controls.Add(TXT_NM_BD1)
        GroupBox1.Controls.Add(Label1)
        GroupBox1.Controls.Add(TXT_DS_Login1)
        GroupBox1.Controls.Add(Label5)
        GroupBox1.Controls.Add(TXT_DS_Senha1)
        GroupBox1.Controls.Add(Lbl_Sit1)
        GroupBox1.Location = New Point(12, 12)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Size = New Size(316, 216)
        GroupBox1.TabIndex = 0
        GroupBox1.TabStop = False
        GroupBox1.Text = "Conexão 1"
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Location = New Point(14, 31)
        Label2.Name = "Label2"
        Label2.Size = New Size(20, 15)
        Label2.TabIndex = 0
        Label2.Text = "IP:"
        ' 
        ' TXT_IP_Server1
        ' 
        TXT_IP_Server1.Location = New Point(80, 28)
        TXT_IP_Server1.MaxLength = 0
        TXT_IP_Server1.Name = "TXT_IP_Server1"
        TXT_IP_Server1.Size = New Size(222, 23)
        TXT_IP_Server1.TabIndex = 1
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Location = New Point(14, 64)
        Label3.Name = "Label3"
        Label3.Size = New Size(43, 15)
        Label3.TabIndex = 2
        Label3.Text = "Nome:"
        ' 
        ' TXT_NM_Server1
        ' 
        TXT_NM_Server1.Location = New Point(80, 61)
        TXT_NM_Server1.MaxLength = 0
        TXT_NM_Server1.Name = "TXT_NM_Server1"
        TXT_NM_Server1.Size = New Size(222, 23)
        TXT_NM_Server1.TabIndex = 3
        ' 
        ' Label10
        ' 
        Label10.AutoSize = True
        Label10.Location = New Point(14, 97)
        Label10.Name = "Label10"
        Label10.Size = New Size(43, 15)
        Label10.TabIndex = 4
        Label10.Text = "Banco:"
        ' 
        ' TXT_NM_BD1
        ' 
        TXT_NM_BD1.Location = New Point(80, 94)
        TXT_NM_BD1.MaxLength = 0
        TXT_NM_BD1.Name = "TXT_NM_BD1"
        TXT_NM_BD1.Size = New Size(222, 23)
        TXT_NM_BD1.TabIndex = 5
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Location = New Point(14, 130)
        Label1.Name = "Label1"
        Label1.Size = New Size(40, 15)
        Label1.TabIndex = 6
        Label1.Text = "Login:"
        ' 
        ' TXT_DS_Login1
        ' 
        TXT_DS_Login1.Location = New Point(80, 127)
        TXT_DS_Login1.MaxLength = 0
        TXT_DS_Login1.Name = "TXT_DS_Login1"
        TXT_DS_Login1.Size = New Size(222, 23)
        TXT_DS_Login1.TabIndex = 7
        ' 
        ' Label5
        ' 
        Label5.AutoSize = True
        Label5.Location = New Point(14, 163)
        Label5.Name = "Label5"
        Label5.Size = New Size(42, 15)
        Label5.TabIndex = 8
        Label5.Text = "Senha:"
        ' 
        ' TXT_DS_Senha1
        ' 
        TXT_DS_Senha1.Location = New Point(80, 160)
        TXT_DS_Senha1.MaxLength = 0
        TXT_DS_Senha1.Name = "TXT_DS_Senha1"
        TXT_DS_Senha1.Size = New Size(222, 23)
        TXT_DS_Senha1.TabIndex = 9
        TXT_DS_Senha1.UseSystemPasswordChar = True
        ' 
        ' Lbl_Sit1
        ' 
        Lbl_Sit1.AutoEllipsis = True
        Lbl_Sit1.ForeColor = SystemColors.GrayText
        Lbl_Sit1.Location = New Point(14, 192)
        Lbl_Sit1.Name = "Lbl_Sit1"
        Lbl_Sit1.Size = New Size(288, 16)
        Lbl_Sit1.TabIndex = 10
        Lbl_Sit1.Text = "Não configurado"
        ' 
        ' GroupBox2
        ' 
        GroupBox2.Controls.Add(Label8)
        GroupBox2.Controls.Add(TXT_IP_Server2)
        GroupBox2.Controls.Add(Label7)
        GroupBox2.Controls.Add(TXT_NM_Server2)
        GroupBox2.Controls.Add(Label6)
        GroupBox2.Controls.Add(TXT_NM_BD2)
        GroupBox2.Controls.Add(Label14)
        GroupBox2.Controls.Add(TXT_DS_Login2)
        GroupBox2.Controls.Add(Label17)
        GroupBox2.Controls.Add(TXT_DS_Senha2)
        GroupBox2.Controls.Add(Lbl_Sit2)
        GroupBox2.Location = New Point(340, 12)
        GroupBox2.Name = "GroupBox2"
        GroupBox2.Size = New Size(316, 216)
        GroupBox2.TabIndex = 1
        GroupBox2.TabStop = False
        GroupBox2.Text = "Conexão 2"
        ' 
        ' Label8
        ' 
        Label8.AutoSize = True
        Label8.Location = New Point(14, 31)
        Label8.Name = "Label8"
        Label8.Size = New Size(20, 15)
        Label8.TabIndex = 0
        Label8.Text = "IP:"
        ' 
        ' TXT_IP_Server2
        ' 
        TXT_IP_Server2.Location = New Point(80, 28)
        TXT_IP_Server2.MaxLength = 0
        TXT_IP_Server2.Name = "TXT_IP_Server2"
        TXT_IP_Server2.Size = New Size(222, 23)
        TXT_IP_Server2.TabIndex = 1
        ' 
        ' Label7
        ' 
        Label7.AutoSize = True
        Label7.Location = New Point(14, 64)
        Label7.Name = "Label7"
        Label7.Size = New Size(43, 15)
        Label7.TabIndex = 2
        Label7.Text = "Nome:"
        ' 
        ' TXT_NM_Server2
        ' 
        TXT_NM_Server2.Location = New Point(80, 61)
        TXT_NM_Server2.MaxLength = 0
        TXT_NM_Server2.Name = "TXT_NM_Server2"
        TXT_NM_Server2.Size = New Size(222, 23)
        TXT_NM_Server2.TabIndex = 3
        ' 
        ' Label6
        ' 
        Label6.AutoSize = True
        Label6.Location = New Point(14, 97)
        Label6.Name = "Label6"
        Label6.Size = New Size(43, 15)
        Label6.TabIndex = 4
        Label6.Text = "Banco:"
        ' 
        ' TXT_NM_BD2
        ' 
        TXT_NM_BD2.Location = New Point(80, 94)
        TXT_NM_BD2.MaxLength = 0
        TXT_NM_BD2.Name = "TXT_NM_BD2"
        TXT_NM_BD2.Size = New Size(222, 23)
        TXT_NM_BD2.TabIndex = 5
        ' 
        ' Label14
        ' 
        Label14.AutoSize = True
        Label14.Location = New Point(14, 130)
        Label14.Name = "Label14"
        Label14.Size = New Size(40, 15)
        Label14.TabIndex = 6
        Label14.Text = "Login:"
        ' 
        ' TXT_DS_Login2
        ' 
        TXT_DS_Login2.Location = New Point(80, 127)
        TXT_DS_Login2.MaxLength = 0
        TXT_DS_Login2.Name = "TXT_DS_Login2"
        TXT_DS_Login2.Size = New Size(222, 23)
        TXT_DS_Login2.TabIndex = 7
        ' 
        ' Label17
        ' 
        Label17.AutoSize = True
        Label17.Location = New Point(14, 163)
        Label17.Name = "Label17"
        Label17.Size = New Size(42, 15)
        Label17.TabIndex = 8
        Label17.Text = "Senha:"
        ' 
        ' TXT_DS_Senha2
        ' 
        TXT_DS_Senha2.Location = New Point(80, 160)
        TXT_DS_Senha2.MaxLength = 0
        TXT_DS_Senha2.Name = "TXT_DS_Senha2"
        TXT_DS_Senha2.Size = New Size(222, 23)
        TXT_DS_Senha2.TabIndex = 9
        TXT_DS_Senha2.UseSystemPasswordChar = True
        ' 
        ' Lbl_Sit2
        ' 
        Lbl_Sit2.AutoEllipsis = True
        Lbl_Sit2.ForeColor = SystemColors.GrayText
        Lbl_Sit2.Location = New Point(14, 192)
        Lbl_Sit2.Name = "Lbl_Sit2"
        Lbl_Sit2.Size = New Size(288, 16)
        Lbl_Sit2.TabIndex = 10
        Lbl_Sit2.Text = "Não configurado"
        ' 
        ' GroupBox3
        ' 
        GroupBox3.Controls.Add(Label13)
        GroupBox3.Controls.Add(TXT_IP_Server3)
        GroupBox3.Controls.Add(Label12)
        GroupBox3.Controls.Add(TXT_NM_Server3)
        GroupBox3.Controls.Add(Label11)
        GroupBox3.Controls.Add(TXT_NM_BD3)
        GroupBox3.Controls.Add(Label15)
        GroupBox3.Controls.Add(TXT_DS_Login3)
        GroupBox3.Controls.Add(Label18)
        GroupBox3.Controls.Add(TXT_DS_Senha3)
        GroupBox3.Controls.Add(Lbl_Sit3)
        GroupBox3.Location = New Point(668, 12)
        GroupBox3.Name = "GroupBox3"
        GroupBox3.Size = New Size(316, 216)
        GroupBox3.TabIndex = 2
        GroupBox3.TabStop = False
        GroupBox3.Text = "Conexão 3"
        ' 
        ' Label13
        ' 
        Label13.AutoSize = True
        Label13.Location = New Point(14, 31)
        Label13.Name = "Label13"
        Label13.Size = New Size(20, 15)
        Label13.TabIndex = 0
        Label13.Text = "IP:"
        ' 
        ' TXT_IP_Server3
        ' 
        TXT_IP_Server3.Location = New Point(80, 28)
        TXT_IP_Server3.MaxLength = 0
        TXT_IP_Server3.Name = "TXT_IP_Server3"
        TXT_IP_Server3.Size = New Size(222, 23)
        TXT_IP_Server3.TabIndex = 1
        ' 
        ' Label12
        ' 
        Label12.AutoSize = True
        Label12.Location = New Point(14, 64)
        Label12.Name = "Label12"
        Label12.Size = New Size(43, 15)
        Label12.TabIndex = 2
        Label12.Text = "Nome:"
        ' 
        ' TXT_NM_Server3
        ' 
        TXT_NM_Server3.Location = New Point(80, 61)
        TXT_NM_Server3.MaxLength = 0
        TXT_NM_Server3.Name = "TXT_NM_Server3"
        TXT_NM_Server3.Size = New Size(222, 23)
        TXT_NM_Server3.TabIndex = 3
        ' 
        ' Label11
        ' 
        Label11.AutoSize = True
        Label11.Location = New Point(14, 97)
        Label11.Name = "Label11"
        Label11.Size = New Size(43, 15)
        Label11.TabIndex = 4
        Label11.Text = "Banco:"
        ' 
        ' TXT_NM_BD3
        ' 
        TXT_NM_BD3.Location = New Point(80, 94)
        TXT_NM_BD3.MaxLength = 0
        TXT_NM_BD3.Name = "TXT_NM_BD3"
        TXT_NM_BD3.Size = New Size(222, 23)
        TXT_NM_BD3.TabIndex = 5
        ' 
        ' Label15
        ' 
        Label15.AutoSize = True
        Label15.Location = New Point(14, 130)
        Label15.Name = "Label15"
        Label15.Size = New Size(40, 15)
        Label15.TabIndex = 6
        Label15.Text = "Login:"
        ' 
        ' TXT_DS_Login3
        ' 
        TXT_DS_Login3.Location = New Point(80, 127)
        TXT_DS_Login3.MaxLength = 0
        TXT_DS_Login3.Name = "TXT_DS_Login3"
        TXT_DS_Login3.Size = New Size(222, 23)
        TXT_DS_Login3.TabIndex = 7
        ' 
        ' Label18
        ' 
        Label18.AutoSize = True
        Label18.Location = New Point(14, 163)
        Label18.Name = "Label18"
        Label18.Size = New Size(42, 15)
        Label18.TabIndex = 8
        Label18.Text = "Senha:"
        ' 
        ' TXT_DS_Senha3
        ' 
        TXT_DS_Senha3.Location = New Point(80, 160)
        TXT_DS_Senha3.MaxLength = 0
        TXT_DS_Senha3.Name = "TXT_DS_Senha3"
        TXT_DS_Senha3.Size = New Size(222, 23)
        TXT_DS_Senha3.TabIndex = 9
        TXT_DS_Senha3.UseSystemPasswordChar = True
        ' 
        ' Lbl_Sit3
        ' 
        Lbl_Sit3.AutoEllipsis = True
        Lbl_Sit3.ForeColor = SystemColors.GrayText
        Lbl_Sit3.Location = New Point(14, 192)
        Lbl_Sit3.Name = "Lbl_Sit3"
        Lbl_Sit3.Size = New Size(288, 16)
        Lbl_Sit3.TabIndex = 10
        Lbl_Sit3.Text = "Não configurado"
        ' 
        ' Lbl_Registro
        ' 
        Lbl_Registro.AutoSize = True
        Lbl_Registro.Location = New Point(12, 240)
        Lbl_Registro.Name = "Lbl_Registro"
        Lbl_Registro.Size = New Size(142, 15)
        Lbl_Registro.TabIndex = 3
        Lbl_Registro.Text = "Registro da configuração:"
        ' 
        ' TXT_Status_Conf
        ' 
        TXT_Status_Conf.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top Or AnchorStyles.Bottom
        TXT_Status_Conf.BackColor = SystemColors.Window
        TXT_Status_Conf.Font = New Font("Consolas", 8.5F)
        TXT_Status_Conf.Location = New Point(12, 260)
        TXT_Status_Conf.Multiline = True
        TXT_Status_Conf.Name = "TXT_Status_Conf"
        TXT_Status_Conf.ReadOnly = True
        TXT_Status_Conf.ScrollBars = ScrollBars.Vertical
        TXT_Status_Conf.Size = New Size(972, 176)
        TXT_Status_Conf.TabIndex = 4
        ' 
        ' Btn_Gravar
        ' 
        Btn_Gravar.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Btn_Gravar.BackColor = Color.WhiteSmoke
        Btn_Gravar.Font = New Font("Microsoft Sans Serif", 9.75F)
        Btn_Gravar.ForeColor = Color.Black
        Btn_Gravar.Location = New Point(592, 442)
        Btn_Gravar.Name = "Btn_Gravar"
        Btn_Gravar.Size = New Size(150, 36)
        Btn_Gravar.TabIndex = 5
        Btn_Gravar.Text = "Gravar e testar (F2)"
        Btn_Gravar.UseVisualStyleBackColor = False
        ' 
        ' Btn_Limpar
        ' 
        Btn_Limpar.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Btn_Limpar.BackColor = Color.WhiteSmoke
        Btn_Limpar.Font = New Font("Microsoft Sans Serif", 9.75F)
        Btn_Limpar.ForeColor = Color.Black
        Btn_Limpar.Location = New Point(748, 442)
        Btn_Limpar.Name = "Btn_Limpar"
        Btn_Limpar.Size = New Size(110, 36)
        Btn_Limpar.TabIndex = 6
        Btn_Limpar.Text = "Limpar (F5)"
        Btn_Limpar.UseVisualStyleBackColor = False
        ' 
        ' Btn_Voltar
        ' 
        Btn_Voltar.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Btn_Voltar.BackColor = Color.WhiteSmoke
        Btn_Voltar.DialogResult = DialogResult.Cancel
        Btn_Voltar.FlatAppearance.BorderSize = 0
        Btn_Voltar.Font = New Font("Microsoft Sans Serif", 9.75F)
        Btn_Voltar.ForeColor = Color.Black
        Btn_Voltar.Location = New Point(864, 442)
        Btn_Voltar.Name = "Btn_Voltar"
        Btn_Voltar.Size = New Size(120, 36)
        Btn_Voltar.TabIndex = 7
        Btn_Voltar.Text = "Voltar"
        Btn_Voltar.UseVisualStyleBackColor = False
        ' 
        ' Frm_ConfServer
        ' 
        AcceptButton = Btn_Gravar
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = Btn_Voltar
        ClientSize = New Size(996, 490)
        Controls.Add(GroupBox1)
        Controls.Add(GroupBox2)
        Controls.Add(GroupBox3)
        Controls.Add(Lbl_Registro)
        Controls.Add(TXT_Status_Conf)
        Controls.Add(Btn_Gravar)
        Controls.Add(Btn_Limpar)
        Controls.Add(Btn_Voltar)
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        KeyPreview = True
        MinimizeBox = False
        MinimumSize = New Size(1012, 529)
        Name = "Frm_ConfServer"
        StartPosition = FormStartPosition.CenterParent
        Text = "ObmeFen — Configuração do Banco de Dados"
        GroupBox1.ResumeLayout(False)
        GroupBox1.PerformLayout()
        GroupBox2.ResumeLayout(False)
        GroupBox2.PerformLayout()
        GroupBox3.ResumeLayout(False)
        GroupBox3.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TXT_IP_Server1 As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents TXT_NM_Server1 As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents TXT_NM_BD1 As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents TXT_DS_Login1 As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents TXT_DS_Senha1 As TextBox
    Friend WithEvents Lbl_Sit1 As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label8 As Label
    Friend WithEvents TXT_IP_Server2 As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents TXT_NM_Server2 As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents TXT_NM_BD2 As TextBox
    Friend WithEvents Label14 As Label
    Friend WithEvents TXT_DS_Login2 As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents TXT_DS_Senha2 As TextBox
    Friend WithEvents Lbl_Sit2 As Label
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Label13 As Label
    Friend WithEvents TXT_IP_Server3 As TextBox
    Friend WithEvents Label12 As Label
    Friend WithEvents TXT_NM_Server3 As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents TXT_NM_BD3 As TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents TXT_DS_Login3 As TextBox
    Friend WithEvents Label18 As Label
    Friend WithEvents TXT_DS_Senha3 As TextBox
    Friend WithEvents Lbl_Sit3 As Label
    Friend WithEvents Lbl_Registro As Label
    Friend WithEvents TXT_Status_Conf As TextBox
    Friend WithEvents Btn_Gravar As Button
    Friend WithEvents Btn_Limpar As Button
    Friend WithEvents Btn_Voltar As Button
End Class
