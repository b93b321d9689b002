<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Frm_ConfigArq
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_ConfigArq))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.CK_IN_PastaLocal = New System.Windows.Forms.CheckBox()
        Me.LBL_PastaLocal = New System.Windows.Forms.Label()
        Me.TXT_DS_PastaLocal = New System.Windows.Forms.TextBox()
        Me.BTN_SelectPasta = New System.Windows.Forms.Button()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.BTN_Test_PastaAPI = New System.Windows.Forms.Button()
        Me.TXT_DS_PastaRaiz = New System.Windows.Forms.TextBox()
        Me.LBL_PASTA = New System.Windows.Forms.Label()
        Me.BTN_Test_API = New System.Windows.Forms.Button()
        Me.LBL_StatusAPI = New System.Windows.Forms.Label()
        Me.TXT_NR_TOKEN = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TXT_DS_URL = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CK_IN_API = New System.Windows.Forms.CheckBox()
        Me.RB_CopiarArquivo = New System.Windows.Forms.RadioButton()
        Me.RB_MoverArquivo = New System.Windows.Forms.RadioButton()
        Me.BTN_Gravar = New System.Windows.Forms.Button()
        Me.BTN_Voltar = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.TSS_Status = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(460, 319)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.CK_IN_PastaLocal)
        Me.TabPage2.Controls.Add(Me.LBL_PastaLocal)
        Me.TabPage2.Controls.Add(Me.TXT_DS_PastaLocal)
        Me.TabPage2.Controls.Add(Me.BTN_SelectPasta)
        Me.TabPage2.Location = New System.Drawing.Point(4, 26)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(452, 289)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Pasta Local"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'CK_IN_PastaLocal
        '
        Me.CK_IN_PastaLocal.AutoSize = True
        Me.CK_IN_PastaLocal.Location = New System.Drawing.Point(12, 12)
        Me.CK_IN_PastaLocal.Name = "CK_IN_PastaLocal"
        Me.CK_IN_PastaLocal.Size = New System.Drawing.Size(157, 23)
        Me.CK_IN_PastaLocal.TabIndex = 0
        Me.CK_IN_PastaLocal.Text = "Ativar por pasta local"
        Me.CK_IN_PastaLocal.UseVisualStyleBackColor = True
        '
        'LBL_PastaLocal
        '
        Me.LBL_PastaLocal.AutoSize = True
        Me.LBL_PastaLocal.Location = New System.Drawing.Point(12, 48)
        Me.LBL_PastaLocal.Name = "LBL_PastaLocal"
        Me.LBL_PastaLocal.Size = New System.Drawing.Size(73, 19)
        Me.LBL_PastaLocal.TabIndex = 1
        Me.LBL_PastaLocal.Text = "Pasta Raiz:"
        '
        'TXT_DS_PastaLocal
        '
        Me.TXT_DS_PastaLocal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TXT_DS_PastaLocal.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DS_PastaLocal.Location = New System.Drawing.Point(94, 45)
        Me.TXT_DS_PastaLocal.Name = "TXT_DS_PastaLocal"
        Me.TXT_DS_PastaLocal.ReadOnly = True
        Me.TXT_DS_PastaLocal.Size = New System.Drawing.Size(352, 25)
        Me.TXT_DS_PastaLocal.TabIndex = 2
        '
        'BTN_SelectPasta
        '
        Me.BTN_SelectPasta.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_SelectPasta.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BTN_SelectPasta.Location = New System.Drawing.Point(312, 76)
        Me.BTN_SelectPasta.Name = "BTN_SelectPasta"
        Me.BTN_SelectPasta.Size = New System.Drawing.Size(134, 30)
        Me.BTN_SelectPasta.TabIndex = 3
        Me.BTN_SelectPasta.Text = "Selecionar Pasta"
        Me.BTN_SelectPasta.UseVisualStyleBackColor = False
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.BTN_Test_PastaAPI)
        Me.TabPage3.Controls.Add(Me.TXT_DS_PastaRaiz)
        Me.TabPage3.Controls.Add(Me.LBL_PASTA)
        Me.TabPage3.Controls.Add(Me.BTN_Test_API)
        Me.TabPage3.Controls.Add(Me.LBL_StatusAPI)
        Me.TabPage3.Controls.Add(Me.TXT_NR_TOKEN)
        Me.TabPage3.Controls.Add(Me.Label20)
        Me.TabPage3.Controls.Add(Me.TXT_DS_URL)
        Me.TabPage3.Controls.Add(Me.Label4)
        Me.TabPage3.Controls.Add(Me.CK_IN_API)
        Me.TabPage3.Location = New System.Drawing.Point(4, 26)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(452, 289)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Configuração da API"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'BTN_Test_PastaAPI
        '
        Me.BTN_Test_PastaAPI.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BTN_Test_PastaAPI.Location = New System.Drawing.Point(298, 209)
        Me.BTN_Test_PastaAPI.Name = "BTN_Test_PastaAPI"
        Me.BTN_Test_PastaAPI.Size = New System.Drawing.Size(140, 30)
        Me.BTN_Test_PastaAPI.TabIndex = 9
        Me.BTN_Test_PastaAPI.Text = "Testar Pasta"
        Me.BTN_Test_PastaAPI.UseVisualStyleBackColor = False
        '
        'TXT_DS_PastaRaiz
        '
        Me.TXT_DS_PastaRaiz.Location = New System.Drawing.Point(110, 178)
        Me.TXT_DS_PastaRaiz.Name = "TXT_DS_PastaRaiz"
        Me.TXT_DS_PastaRaiz.Size = New System.Drawing.Size(328, 25)
        Me.TXT_DS_PastaRaiz.TabIndex = 8
        '
        'LBL_PASTA
        '
        Me.LBL_PASTA.AutoSize = True
        Me.LBL_PASTA.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.LBL_PASTA.Location = New System.Drawing.Point(12, 181)
        Me.LBL_PASTA.Name = "LBL_PASTA"
        Me.LBL_PASTA.Size = New System.Drawing.Size(73, 19)
        Me.LBL_PASTA.TabIndex = 7
        Me.LBL_PASTA.Text = "Pasta Raiz:"
        '
        'BTN_Test_API
        '
        Me.BTN_Test_API.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BTN_Test_API.Location = New System.Drawing.Point(298, 127)
        Me.BTN_Test_API.Name = "BTN_Test_API"
        Me.BTN_Test_API.Size = New System.Drawing.Size(140, 30)
        Me.BTN_Test_API.TabIndex = 6
        Me.BTN_Test_API.Text = "Testar API"
        Me.BTN_Test_API.UseVisualStyleBackColor = False
        '
        'LBL_StatusAPI
        '
        Me.LBL_StatusAPI.AutoSize = True
        Me.LBL_StatusAPI.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.LBL_StatusAPI.Location = New System.Drawing.Point(12, 134)
        Me.LBL_StatusAPI.Name = "LBL_StatusAPI"
        Me.LBL_StatusAPI.Size = New System.Drawing.Size(50, 19)
        Me.LBL_StatusAPI.TabIndex = 5
        Me.LBL_StatusAPI.Text = "Status:"
        '
        'TXT_NR_TOKEN
        '
        Me.TXT_NR_TOKEN.Location = New System.Drawing.Point(110, 91)
        Me.TXT_NR_TOKEN.Name = "TXT_NR_TOKEN"
        Me.TXT_NR_TOKEN.Size = New System.Drawing.Size(328, 25)
        Me.TXT_NR_TOKEN.TabIndex = 4
        Me.TXT_NR_TOKEN.UseSystemPasswordChar = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Label20.Location = New System.Drawing.Point(12, 94)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(92, 19)
        Me.Label20.TabIndex = 3
        Me.Label20.Text = "Token da API:"
        '
        'TXT_DS_URL
        '
        Me.TXT_DS_URL.Location = New System.Drawing.Point(110, 51)
        Me.TXT_DS_URL.Name = "TXT_DS_URL"
        Me.TXT_DS_URL.Size = New System.Drawing.Size(328, 25)
        Me.TXT_DS_URL.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Label4.Location = New System.Drawing.Point(12, 54)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(81, 19)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "URL da API:"
        '
        'CK_IN_API
        '
        Me.CK_IN_API.AutoSize = True
        Me.CK_IN_API.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.CK_IN_API.Location = New System.Drawing.Point(15, 13)
        Me.CK_IN_API.Name = "CK_IN_API"
        Me.CK_IN_API.Size = New System.Drawing.Size(89, 23)
        Me.CK_IN_API.TabIndex = 0
        Me.CK_IN_API.Text = "Ativar API"
        Me.CK_IN_API.UseVisualStyleBackColor = True
        '
        'RB_CopiarArquivo
        '
        Me.RB_CopiarArquivo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.RB_CopiarArquivo.AutoSize = True
        Me.RB_CopiarArquivo.Checked = True
        Me.RB_CopiarArquivo.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.RB_CopiarArquivo.Location = New System.Drawing.Point(6, 24)
        Me.RB_CopiarArquivo.Name = "RB_CopiarArquivo"
        Me.RB_CopiarArquivo.Size = New System.Drawing.Size(260, 23)
        Me.RB_CopiarArquivo.TabIndex = 2
        Me.RB_CopiarArquivo.TabStop = True
        Me.RB_CopiarArquivo.Text = "COPIAR — mantém o arquivo original"
        Me.RB_CopiarArquivo.UseVisualStyleBackColor = True
        '
        'RB_MoverArquivo
        '
        Me.RB_MoverArquivo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.RB_MoverArquivo.AutoSize = True
        Me.RB_MoverArquivo.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.RB_MoverArquivo.Location = New System.Drawing.Point(6, 48)
        Me.RB_MoverArquivo.Name = "RB_MoverArquivo"
        Me.RB_MoverArquivo.Size = New System.Drawing.Size(357, 23)
        Me.RB_MoverArquivo.TabIndex = 3
        Me.RB_MoverArquivo.Text = "MOVER — remove o original após salvar com sucesso"
        Me.RB_MoverArquivo.UseVisualStyleBackColor = True
        '
        'BTN_Gravar
        '
        Me.BTN_Gravar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_Gravar.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BTN_Gravar.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.BTN_Gravar.Location = New System.Drawing.Point(241, 337)
        Me.BTN_Gravar.Name = "BTN_Gravar"
        Me.BTN_Gravar.Size = New System.Drawing.Size(110, 30)
        Me.BTN_Gravar.TabIndex = 4
        Me.BTN_Gravar.Text = "Gravar"
        Me.BTN_Gravar.UseVisualStyleBackColor = False
        '
        'BTN_Voltar
        '
        Me.BTN_Voltar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_Voltar.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BTN_Voltar.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.BTN_Voltar.Location = New System.Drawing.Point(358, 337)
        Me.BTN_Voltar.Name = "BTN_Voltar"
        Me.BTN_Voltar.Size = New System.Drawing.Size(110, 30)
        Me.BTN_Voltar.TabIndex = 5
        Me.BTN_Voltar.Text = "Voltar"
        Me.BTN_Voltar.UseVisualStyleBackColor = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSS_Status, Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 456)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(484, 22)
        Me.StatusStrip1.TabIndex = 6
        '
        'TSS_Status
        '
        Me.TSS_Status.Name = "TSS_Status"
        Me.TSS_Status.Size = New System.Drawing.Size(0, 17)
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RB_CopiarArquivo)
        Me.GroupBox1.Controls.Add(Me.RB_MoverArquivo)
        Me.GroupBox1.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 373)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(370, 75)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Salvar Arquivo como:"
        '
        'Frm_ConfigArq
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTN_Voltar
        Me.ClientSize = New System.Drawing.Size(484, 478)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.BTN_Gravar)
        Me.Controls.Add(Me.BTN_Voltar)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 400)
        Me.Name = "Frm_ConfigArq"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ObmeFen — Configuração de Arquivo"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents CK_IN_PastaLocal As CheckBox
    Friend WithEvents LBL_PastaLocal As Label
    Friend WithEvents TXT_DS_PastaLocal As TextBox
    Friend WithEvents BTN_SelectPasta As Button
    Friend WithEvents RB_CopiarArquivo As RadioButton
    Friend WithEvents RB_MoverArquivo As RadioButton
    Friend WithEvents BTN_Gravar As Button
    Friend WithEvents BTN_Voltar As Button
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents TSS_Status As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents CK_IN_API As CheckBox
    Friend WithEvents TXT_DS_URL As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents LBL_StatusAPI As Label
    Friend WithEvents TXT_NR_TOKEN As TextBox
    Friend WithEvents Label20 As Label
    Friend WithEvents BTN_Test_API As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents TXT_DS_PastaRaiz As TextBox
    Friend WithEvents LBL_PASTA As Label
    Friend WithEvents BTN_Test_PastaAPI As Button
End Class
