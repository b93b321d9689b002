<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Frm_ConfigMaq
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_ConfigMaq))
        TXT_DS_Maq = New TextBox()
        TXT_IP_Maq = New TextBox()
        StatusStrip1 = New StatusStrip()
        TSS_Status = New ToolStripStatusLabel()
        Label1 = New Label()
        Label2 = New Label()
        BTN_Ativar = New Button()
        TXT_ID_MAQ = New TextBox()
        BTN_Cancelar = New Button()
        StatusStrip1.SuspendLayout()

        SuspendLayout()
        ' 
        ' TXT_DS_Maq
        ' 
        TXT_DS_Maq.Font = New Font("Segoe UI", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        TXT_DS_Maq.Location = New Point(162, 12)
        TXT_DS_Maq.Name = "TXT_DS_Maq"
        TXT_DS_Maq.Size = New Size(286, 25)
        TXT_DS_Maq.TabIndex = 0
        ' 
        ' TXT_IP_Maq
        ' 
        TXT_IP_Maq.Font = New Font("Segoe UI", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        TXT_IP_Maq.Location = New Point(162, 63)
        TXT_IP_Maq.Name = "TXT_IP_Maq"
        TXT_IP_Maq.Size = New Size(286, 25)
        TXT_IP_Maq.TabIndex = 1
        ' 
        ' StatusStrip1
        ' 
        StatusStrip1.Items.AddRange(New ToolStripItem() {TSS_Status})
        StatusStrip1.Location = New Point(0, 146)
        StatusStrip1.Name = "StatusStrip1"
        StatusStrip1.Size = New Size(455, 22)
        StatusStrip1.TabIndex = 14
        StatusStrip1.Text = "StatusStrip1"
        ' 
        ' TSS_Status
        ' 
        TSS_Status.Name = "TSS_Status"
        TSS_Status.Size = New Size(0, 17)
        TSS_Status.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Font = New Font("Microsoft Sans Serif", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Label1.ForeColor = Color.Black
        Label1.Location = New Point(10, 16)
        Label1.Name = "Label1"
        Label1.Size = New Size(146, 16)
        Label1.TabIndex = 15
        Label1.Text = "Descrição da Máquina:"
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Font = New Font("Microsoft Sans Serif", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Label2.ForeColor = Color.Black
        Label2.Location = New Point(10, 67)
        Label2.Name = "Label2"
        Label2.Size = New Size(96, 16)
        Label2.TabIndex = 16
        Label2.Text = "IP da Máquina:"
        ' 
        ' BTN_Ativar
        ' 
        BTN_Ativar.BackColor = Color.WhiteSmoke
        BTN_Ativar.Cursor = Cursors.Hand
        BTN_Ativar.FlatAppearance.BorderSize = 0
        BTN_Ativar.Font = New Font("Segoe UI", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        BTN_Ativar.ForeColor = Color.Black
        BTN_Ativar.Location = New Point(182, 94)
        BTN_Ativar.Name = "BTN_Ativar"
        BTN_Ativar.Size = New Size(130, 38)
        BTN_Ativar.TabIndex = 17
        BTN_Ativar.Text = "Ativar"
        BTN_Ativar.UseVisualStyleBackColor = False
        ' 
        ' TXT_ID_MAQ
        ' 
        TXT_ID_MAQ.Location = New Point(12, 104)
        TXT_ID_MAQ.Name = "TXT_ID_MAQ"
        TXT_ID_MAQ.Size = New Size(100, 23)
        TXT_ID_MAQ.TabIndex = 18
        TXT_ID_MAQ.Visible = False
        ' 
        ' BTN_Cancelar
        ' 
        BTN_Cancelar.BackColor = Color.WhiteSmoke
        BTN_Cancelar.Cursor = Cursors.Hand
        BTN_Cancelar.FlatAppearance.BorderSize = 0
        BTN_Cancelar.Font = New Font("Segoe UI", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        BTN_Cancelar.ForeColor = Color.Black
        BTN_Cancelar.Location = New Point(318, 94)
        BTN_Cancelar.Name = "BTN_Cancelar"
        BTN_Cancelar.Size = New Size(130, 38)
        BTN_Cancelar.TabIndex = 19
        BTN_Cancelar.Text = "Cancelar"
        BTN_Cancelar.UseVisualStyleBackColor = False
        ' 
        ' Frm_ConfigMaq
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(455, 168)
        Controls.Add(BTN_Cancelar)
        Controls.Add(TXT_ID_MAQ)
        Controls.Add(BTN_Ativar)
        Controls.Add(Label2)
        Controls.Add(Label1)
        Controls.Add(StatusStrip1)
        Controls.Add(TXT_IP_Maq)
        Controls.Add(TXT_DS_Maq)
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        Name = "Frm_ConfigMaq"
        StartPosition = FormStartPosition.CenterScreen
        Text = "Configuração de Máquina"
        StatusStrip1.ResumeLayout(False)
        StatusStrip1.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents TXT_DS_Maq As TextBox
    Friend WithEvents TXT_IP_Maq As TextBox
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents TSS_Status As ToolStripStatusLabel
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents BTN_Ativar As Button
    Friend WithEvents TXT_ID_MAQ As TextBox
    Friend WithEvents BTN_Cancelar As Button
End Class
