<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Frm_Lembrete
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
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(Frm_Lembrete))
        L_DS = New Label()
        TXT_DS_Lembrete = New TextBox()
        L_Data = New Label()
        MSK_Data = New MaskedTextBox()
        L_Hora = New Label()
        MSK_Hora = New MaskedTextBox()
        L_Repetir = New Label()
        CB_Repetir = New ComboBox()
        L_Empresa = New Label()
        CB_Empresa = New ComboBox()
        RB_PraMim = New RadioButton()
        RB_Usuario = New RadioButton()
        CB_Usuario = New ComboBox()
        RB_Todos = New RadioButton()
        BTN_Voltar = New Button()
        BTN_Excluir = New Button()
        BTN_Gravar = New Button()
        StatusStrip1 = New StatusStrip()
        TXT_Status = New ToolStripStatusLabel()
        GroupBox1 = New GroupBox()
        StatusStrip1.SuspendLayout()
        GroupBox1.SuspendLayout()
        SuspendLayout()
        ' 
        ' L_DS
        ' 
        L_DS.AutoSize = True
        L_DS.Font = New Font("Microsoft Sans Serif", 10F)
        L_DS.Location = New Point(16, 22)
        L_DS.Margin = New Padding(4, 0, 4, 0)
        L_DS.Name = "L_DS"
        L_DS.Size = New Size(71, 17)
        L_DS.TabIndex = 0
        L_DS.Text = "Descrição"
        ' 
        ' TXT_DS_Lembrete
        ' 
        TXT_DS_Lembrete.CharacterCasing = CharacterCasing.Upper
        TXT_DS_Lembrete.Font = New Font("Microsoft Sans Serif", 10F)
        TXT_DS_Lembrete.Location = New Point(95, 19)
        TXT_DS_Lembrete.Margin = New Padding(4, 3, 4, 3)
        TXT_DS_Lembrete.MaxLength = 200
        TXT_DS_Lembrete.Name = "TXT_DS_Lembrete"
        TXT_DS_Lembrete.Size = New Size(486, 23)
        TXT_DS_Lembrete.TabIndex = 0
        ' 
        ' L_Data
        ' 
        L_Data.AutoSize = True
        L_Data.Font = New Font("Microsoft Sans Serif", 10F)
        L_Data.Location = New Point(16, 58)
        L_Data.Margin = New Padding(4, 0, 4, 0)
        L_Data.Name = "L_Data"
        L_Data.Size = New Size(38, 17)
        L_Data.TabIndex = 1
        L_Data.Text = "Data"
        ' 
        ' MSK_Data
        ' 
        MSK_Data.Font = New Font("Microsoft Sans Serif", 10F)
        MSK_Data.Location = New Point(95, 55)
        MSK_Data.Margin = New Padding(4, 3, 4, 3)
        MSK_Data.Mask = "00/00/0000"
        MSK_Data.Name = "MSK_Data"
        MSK_Data.Size = New Size(116, 23)
        MSK_Data.TabIndex = 1
        MSK_Data.ValidatingType = GetType(Date)
        ' 
        ' L_Hora
        ' 
        L_Hora.AutoSize = True
        L_Hora.Font = New Font("Microsoft Sans Serif", 10F)
        L_Hora.Location = New Point(220, 58)
        L_Hora.Margin = New Padding(4, 0, 4, 0)
        L_Hora.Name = "L_Hora"
        L_Hora.Size = New Size(39, 17)
        L_Hora.TabIndex = 2
        L_Hora.Text = "Hora"
        ' 
        ' MSK_Hora
        ' 
        MSK_Hora.Font = New Font("Microsoft Sans Serif", 10F)
        MSK_Hora.Location = New Point(267, 55)
        MSK_Hora.Margin = New Padding(4, 3, 4, 3)
        MSK_Hora.Mask = "00:00"
        MSK_Hora.Name = "MSK_Hora"
        MSK_Hora.Size = New Size(81, 23)
        MSK_Hora.TabIndex = 2
        ' 
        ' L_Repetir
        ' 
        L_Repetir.AutoSize = True
        L_Repetir.Font = New Font("Microsoft Sans Serif", 10F)
        L_Repetir.Location = New Point(356, 58)
        L_Repetir.Margin = New Padding(4, 0, 4, 0)
        L_Repetir.Name = "L_Repetir"
        L_Repetir.Size = New Size(54, 17)
        L_Repetir.TabIndex = 3
        L_Repetir.Text = "Repetir"
        ' 
        ' CB_Repetir
        ' 
        CB_Repetir.DropDownStyle = ComboBoxStyle.DropDownList
        CB_Repetir.Font = New Font("Microsoft Sans Serif", 10F)
        CB_Repetir.FormattingEnabled = True
        CB_Repetir.Location = New Point(418, 55)
        CB_Repetir.Margin = New Padding(4, 3, 4, 3)
        CB_Repetir.Name = "CB_Repetir"
        CB_Repetir.Size = New Size(163, 24)
        CB_Repetir.TabIndex = 3
        ' 
        ' L_Empresa
        ' 
        L_Empresa.AutoSize = True
        L_Empresa.Font = New Font("Microsoft Sans Serif", 10F)
        L_Empresa.Location = New Point(16, 96)
        L_Empresa.Margin = New Padding(4, 0, 4, 0)
        L_Empresa.Name = "L_Empresa"
        L_Empresa.Size = New Size(64, 17)
        L_Empresa.TabIndex = 4
        L_Empresa.Text = "Empresa"
        ' 
        ' CB_Empresa
        ' 
        CB_Empresa.DropDownStyle = ComboBoxStyle.DropDownList
        CB_Empresa.Font = New Font("Microsoft Sans Serif", 10F)
        CB_Empresa.FormattingEnabled = True
        CB_Empresa.Location = New Point(95, 93)
        CB_Empresa.Margin = New Padding(4, 3, 4, 3)
        CB_Empresa.Name = "CB_Empresa"
        CB_Empresa.Size = New Size(486, 24)
        CB_Empresa.TabIndex = 4
        ' 
        ' RB_PraMim
        ' 
        RB_PraMim.AutoSize = True
        RB_PraMim.Checked = True
        RB_PraMim.Font = New Font("Microsoft Sans Serif", 10F)
        RB_PraMim.Location = New Point(8, 31)
        RB_PraMim.Margin = New Padding(4, 3, 4, 3)
        RB_PraMim.Name = "RB_PraMim"
        RB_PraMim.Size = New Size(77, 21)
        RB_PraMim.TabIndex = 5
        RB_PraMim.TabStop = True
        RB_PraMim.Text = "Pra Mim"
        RB_PraMim.UseVisualStyleBackColor = True
        ' 
        ' RB_Usuario
        ' 
        RB_Usuario.AutoSize = True
        RB_Usuario.Font = New Font("Microsoft Sans Serif", 10F)
        RB_Usuario.Location = New Point(93, 31)
        RB_Usuario.Margin = New Padding(4, 3, 4, 3)
        RB_Usuario.Name = "RB_Usuario"
        RB_Usuario.Size = New Size(121, 21)
        RB_Usuario.TabIndex = 6
        RB_Usuario.Text = "Para o Usuário"
        RB_Usuario.UseVisualStyleBackColor = True
        ' 
        ' CB_Usuario
        ' 
        CB_Usuario.DropDownStyle = ComboBoxStyle.DropDownList
        CB_Usuario.Enabled = False
        CB_Usuario.Font = New Font("Microsoft Sans Serif", 10F)
        CB_Usuario.FormattingEnabled = True
        CB_Usuario.Location = New Point(87, 58)
        CB_Usuario.Margin = New Padding(4, 3, 4, 3)
        CB_Usuario.Name = "CB_Usuario"
        CB_Usuario.Size = New Size(479, 24)
        CB_Usuario.TabIndex = 7
        ' 
        ' RB_Todos
        ' 
        RB_Todos.AutoSize = True
        RB_Todos.Font = New Font("Microsoft Sans Serif", 10F)
        RB_Todos.Location = New Point(222, 31)
        RB_Todos.Margin = New Padding(4, 3, 4, 3)
        RB_Todos.Name = "RB_Todos"
        RB_Todos.Size = New Size(222, 21)
        RB_Todos.TabIndex = 8
        RB_Todos.Text = "Enviar para Todos os Usuários"
        RB_Todos.UseVisualStyleBackColor = True
        ' 
        ' BTN_Voltar
        ' 
        BTN_Voltar.BackColor = Color.FromArgb(CByte(246), CByte(246), CByte(246))
        BTN_Voltar.Cursor = Cursors.Hand
        BTN_Voltar.Font = New Font("Microsoft Sans Serif", 10F)
        BTN_Voltar.Image = CType(resources.GetObject("BTN_Voltar.Image"), Image)
        BTN_Voltar.ImageAlign = ContentAlignment.TopCenter
        BTN_Voltar.Location = New Point(447, 234)
        BTN_Voltar.Margin = New Padding(4, 3, 4, 3)
        BTN_Voltar.Name = "BTN_Voltar"
        BTN_Voltar.Size = New Size(134, 67)
        BTN_Voltar.TabIndex = 11
        BTN_Voltar.Text = "Sair (ESC)"
        BTN_Voltar.TextAlign = ContentAlignment.BottomCenter
        BTN_Voltar.UseVisualStyleBackColor = False
        ' 
        ' BTN_Excluir
        ' 
        BTN_Excluir.BackColor = Color.FromArgb(CByte(246), CByte(246), CByte(246))
        BTN_Excluir.Cursor = Cursors.Hand
        BTN_Excluir.Font = New Font("Microsoft Sans Serif", 10F)
        BTN_Excluir.Image = CType(resources.GetObject("BTN_Excluir.Image"), Image)
        BTN_Excluir.ImageAlign = ContentAlignment.TopCenter
        BTN_Excluir.Location = New Point(305, 234)
        BTN_Excluir.Margin = New Padding(4, 3, 4, 3)
        BTN_Excluir.Name = "BTN_Excluir"
        BTN_Excluir.Size = New Size(134, 67)
        BTN_Excluir.TabIndex = 10
        BTN_Excluir.Text = "Excluir (F9)"
        BTN_Excluir.TextAlign = ContentAlignment.BottomCenter
        BTN_Excluir.UseVisualStyleBackColor = False
        ' 
        ' BTN_Gravar
        ' 
        BTN_Gravar.BackColor = SystemColors.Info
        BTN_Gravar.Cursor = Cursors.Hand
        BTN_Gravar.Font = New Font("Microsoft Sans Serif", 10F)
        BTN_Gravar.Image = CType(resources.GetObject("BTN_Gravar.Image"), Image)
        BTN_Gravar.ImageAlign = ContentAlignment.TopCenter
        BTN_Gravar.Location = New Point(163, 234)
        BTN_Gravar.Margin = New Padding(4, 3, 4, 3)
        BTN_Gravar.Name = "BTN_Gravar"
        BTN_Gravar.Size = New Size(134, 67)
        BTN_Gravar.TabIndex = 9
        BTN_Gravar.Text = "Gravar (F2)"
        BTN_Gravar.TextAlign = ContentAlignment.BottomCenter
        BTN_Gravar.UseVisualStyleBackColor = False
        ' 
        ' StatusStrip1
        ' 
        StatusStrip1.Items.AddRange(New ToolStripItem() {TXT_Status})
        StatusStrip1.Location = New Point(0, 312)
        StatusStrip1.Name = "StatusStrip1"
        StatusStrip1.Padding = New Padding(1, 0, 16, 0)
        StatusStrip1.Size = New Size(596, 22)
        StatusStrip1.SizingGrip = False
        StatusStrip1.TabIndex = 0
        ' 
        ' TXT_Status
        ' 
        TXT_Status.Font = New Font("Microsoft Sans Serif", 10F)
        TXT_Status.Name = "TXT_Status"
        TXT_Status.Size = New Size(579, 17)
        TXT_Status.Spring = True
        TXT_Status.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' GroupBox1
        ' 
        GroupBox1.Controls.Add(RB_PraMim)
        GroupBox1.Controls.Add(RB_Usuario)
        GroupBox1.Controls.Add(CB_Usuario)
        GroupBox1.Controls.Add(RB_Todos)
        GroupBox1.Font = New Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        GroupBox1.Location = New Point(8, 134)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Size = New Size(573, 94)
        GroupBox1.TabIndex = 12
        GroupBox1.TabStop = False
        GroupBox1.Text = "Avisar:"
        ' 
        ' Frm_Lembrete
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(596, 334)
        Controls.Add(GroupBox1)
        Controls.Add(L_DS)
        Controls.Add(StatusStrip1)
        Controls.Add(TXT_DS_Lembrete)
        Controls.Add(BTN_Gravar)
        Controls.Add(L_Data)
        Controls.Add(BTN_Excluir)
        Controls.Add(MSK_Data)
        Controls.Add(BTN_Voltar)
        Controls.Add(L_Hora)
        Controls.Add(MSK_Hora)
        Controls.Add(L_Repetir)
        Controls.Add(L_Empresa)
        Controls.Add(CB_Repetir)
        Controls.Add(CB_Empresa)
        FormBorderStyle = FormBorderStyle.FixedSingle
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        KeyPreview = True
        Margin = New Padding(4, 3, 4, 3)
        MaximizeBox = False
        Name = "Frm_Lembrete"
        StartPosition = FormStartPosition.CenterScreen
        Text = "Cadastro de Lembrete"
        StatusStrip1.ResumeLayout(False)
        StatusStrip1.PerformLayout()
        GroupBox1.ResumeLayout(False)
        GroupBox1.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents L_DS As Label
    Friend WithEvents TXT_DS_Lembrete As TextBox
    Friend WithEvents L_Data As Label
    Friend WithEvents MSK_Data As MaskedTextBox
    Friend WithEvents L_Hora As Label
    Friend WithEvents MSK_Hora As MaskedTextBox
    Friend WithEvents L_Repetir As Label
    Friend WithEvents CB_Repetir As ComboBox
    Friend WithEvents L_Empresa As Label
    Friend WithEvents CB_Empresa As ComboBox
    Friend WithEvents RB_PraMim As RadioButton
    Friend WithEvents RB_Usuario As RadioButton
    Friend WithEvents CB_Usuario As ComboBox
    Friend WithEvents RB_Todos As RadioButton
    Friend WithEvents BTN_Voltar As Button
    Friend WithEvents BTN_Excluir As Button
    Friend WithEvents BTN_Gravar As Button
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents TXT_Status As ToolStripStatusLabel
    Friend WithEvents GroupBox1 As GroupBox
End Class
