<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Splash
    Inherits System.Windows.Forms.Form

    'descartar substituições de formulário para limpar a lista de componentes.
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
        LBL_Titulo = New Label()
        LBL_Versao = New Label()
        PB_Prog = New ProgressBar()
        LBL_Status = New Label()
        SuspendLayout()
        ' 
        ' LBL_Titulo
        ' 
        LBL_Titulo.AutoSize = True
        LBL_Titulo.Font = New Font("Segoe UI", 20.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        LBL_Titulo.ForeColor = Color.FromArgb(CByte(232), CByte(236), CByte(242))
        LBL_Titulo.Location = New Point(28, 26)
        LBL_Titulo.Name = "LBL_Titulo"
        LBL_Titulo.TabIndex = 0
        LBL_Titulo.Text = "Painel · EvviTro"
        ' 
        ' LBL_Versao
        ' 
        LBL_Versao.AutoSize = True
        LBL_Versao.Font = New Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        LBL_Versao.ForeColor = Color.FromArgb(CByte(154), CByte(164), CByte(178))
        LBL_Versao.Location = New Point(32, 72)
        LBL_Versao.Name = "LBL_Versao"
        LBL_Versao.TabIndex = 1
        LBL_Versao.Text = "VERSÃO"
        ' 
        ' PB_Prog
        ' 
        PB_Prog.Location = New Point(32, 112)
        PB_Prog.MarqueeAnimationSpeed = 30
        PB_Prog.Name = "PB_Prog"
        PB_Prog.Size = New Size(496, 10)
        PB_Prog.Style = ProgressBarStyle.Marquee
        PB_Prog.TabIndex = 2
        ' 
        ' LBL_Status
        ' 
        LBL_Status.Font = New Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        LBL_Status.ForeColor = Color.FromArgb(CByte(232), CByte(236), CByte(242))
        LBL_Status.Location = New Point(32, 134)
        LBL_Status.Name = "LBL_Status"
        LBL_Status.Size = New Size(496, 54)
        LBL_Status.TabIndex = 3
        LBL_Status.Text = "INICIANDO..."
        ' 
        ' Frm_Splash
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = Color.FromArgb(CByte(26), CByte(32), CByte(43))
        ClientSize = New Size(560, 210)
        Controls.Add(LBL_Status)
        Controls.Add(PB_Prog)
        Controls.Add(LBL_Versao)
        Controls.Add(LBL_Titulo)
        FormBorderStyle = FormBorderStyle.None
        Name = "Frm_Splash"
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        Text = "Painel"
        TopMost = True
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents LBL_Titulo As Label
    Friend WithEvents LBL_Versao As Label
    Friend WithEvents PB_Prog As ProgressBar
    Friend WithEvents LBL_Status As Label
End Class
