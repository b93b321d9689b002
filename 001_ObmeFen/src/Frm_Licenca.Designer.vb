<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Frm_Licenca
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
        TXT_NR_Licenca = New TextBox()
        StatusStrip1 = New StatusStrip()
        TSS_Status = New ToolStripStatusLabel()
        Label1 = New Label()
        BTN_Confirmar = New Button()
        BTN_Cancelar = New Button()
        StatusStrip1.SuspendLayout()

        SuspendLayout()
        ' 
        ' TXT_NR_Licenca
        ' 
        TXT_NR_Licenca.Font = New Font("Segoe UI", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        TXT_NR_Licenca.Location = New Point(162, 12)
        TXT_NR_Licenca.Name = "TXT_NR_Licenca"
        TXT_NR_Licenca.Size = New Size(286, 25)
        TXT_NR_Licenca.TabIndex = 0
        ' 
        ' StatusStrip1
        ' 
        StatusStrip1.Items.AddRange(New ToolStripItem() {TSS_Status})
        StatusStrip1.Location = New Point(0, 102)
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
        Label1.Text = "Número da Licença:"
        ' 
        ' BTN_Confirmar
        ' 
        BTN_Confirmar.BackColor = Color.WhiteSmoke
        BTN_Confirmar.Cursor = Cursors.Hand
        BTN_Confirmar.FlatAppearance.BorderSize = 0
        BTN_Confirmar.Font = New Font("Segoe UI", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        BTN_Confirmar.ForeColor = Color.Black
        BTN_Confirmar.Location = New Point(182, 52)
        BTN_Confirmar.Name = "BTN_Confirmar"
        BTN_Confirmar.Size = New Size(130, 38)
        BTN_Confirmar.TabIndex = 1
        BTN_Confirmar.Text = "Confirmar"
        BTN_Confirmar.UseVisualStyleBackColor = False
        ' 
        ' BTN_Cancelar
        ' 
        BTN_Cancelar.BackColor = Color.WhiteSmoke
        BTN_Cancelar.Cursor = Cursors.Hand
        BTN_Cancelar.FlatAppearance.BorderSize = 0
        BTN_Cancelar.Font = New Font("Segoe UI", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        BTN_Cancelar.ForeColor = Color.Black
        BTN_Cancelar.Location = New Point(318, 52)
        BTN_Cancelar.Name = "BTN_Cancelar"
        BTN_Cancelar.Size = New Size(130, 38)
        BTN_Cancelar.TabIndex = 2
        BTN_Cancelar.Text = "Cancelar"
        BTN_Cancelar.UseVisualStyleBackColor = False
        ' 
        ' Frm_Licenca
        ' 
        AcceptButton = BTN_Confirmar
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = BTN_Cancelar
        ClientSize = New Size(455, 124)
        Controls.Add(BTN_Cancelar)
        Controls.Add(BTN_Confirmar)
        Controls.Add(Label1)
        Controls.Add(StatusStrip1)
        Controls.Add(TXT_NR_Licenca)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        Name = "Frm_Licenca"
        StartPosition = FormStartPosition.CenterScreen
        Text = "Licença do ObmeFen"
        StatusStrip1.ResumeLayout(False)
        StatusStrip1.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents TXT_NR_Licenca As TextBox
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents TSS_Status As ToolStripStatusLabel
    Friend WithEvents Label1 As Label
    Friend WithEvents BTN_Confirmar As Button
    Friend WithEvents BTN_Cancelar As Button
End Class
