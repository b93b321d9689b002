<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Painel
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
        components = New ComponentModel.Container()
        PNL_Cab = New Panel()
        LBL_Titulo = New Label()
        LBL_Sub = New Label()
        LBL_Hora = New Label()
        LBL_Data = New Label()
        BTN_Config = New Button()
        BTN_Sair = New Button()
        PNL_Rod = New Panel()
        LBL_Rodape = New Label()
        PNL_Grade = New Panel()
        TMR_Relogio = New Timer(components)
        TMR_Atualiza = New Timer(components)
        TMR_Pagina = New Timer(components)
        PNL_Cab.SuspendLayout()
        PNL_Rod.SuspendLayout()
        SuspendLayout()
        ' 
        ' PNL_Cab
        ' 
        PNL_Cab.BackColor = Color.FromArgb(CByte(17), CByte(21), CByte(28))
        PNL_Cab.Controls.Add(LBL_Titulo)
        PNL_Cab.Controls.Add(LBL_Sub)
        PNL_Cab.Controls.Add(LBL_Hora)
        PNL_Cab.Controls.Add(LBL_Data)
        PNL_Cab.Controls.Add(BTN_Config)
        PNL_Cab.Controls.Add(BTN_Sair)
        PNL_Cab.Dock = DockStyle.Top
        PNL_Cab.Location = New Point(0, 0)
        PNL_Cab.Name = "PNL_Cab"
        PNL_Cab.Size = New Size(1920, 120)
        PNL_Cab.TabIndex = 0
        ' 
        ' LBL_Titulo
        ' 
        LBL_Titulo.AutoSize = True
        LBL_Titulo.Font = New Font("Segoe UI", 44F, FontStyle.Bold, GraphicsUnit.Pixel)
        LBL_Titulo.ForeColor = Color.FromArgb(CByte(232), CByte(236), CByte(242))
        LBL_Titulo.Location = New Point(44, 14)
        LBL_Titulo.Name = "LBL_Titulo"
        LBL_Titulo.TabIndex = 0
        LBL_Titulo.Text = "PAINEL"
        ' 
        ' LBL_Sub
        ' 
        LBL_Sub.AutoSize = True
        LBL_Sub.Font = New Font("Segoe UI", 21F, FontStyle.Regular, GraphicsUnit.Pixel)
        LBL_Sub.ForeColor = Color.FromArgb(CByte(154), CByte(164), CByte(178))
        LBL_Sub.Location = New Point(48, 74)
        LBL_Sub.Name = "LBL_Sub"
        LBL_Sub.TabIndex = 1
        LBL_Sub.Text = "EMPRESA"
        ' 
        ' LBL_Hora
        ' 
        LBL_Hora.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        LBL_Hora.Font = New Font("Segoe UI", 52F, FontStyle.Bold, GraphicsUnit.Pixel)
        LBL_Hora.ForeColor = Color.FromArgb(CByte(232), CByte(236), CByte(242))
        LBL_Hora.Location = New Point(1024, 10)
        LBL_Hora.Name = "LBL_Hora"
        LBL_Hora.Size = New Size(400, 66)
        LBL_Hora.TabIndex = 2
        LBL_Hora.Text = "00:00"
        LBL_Hora.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' LBL_Data
        ' 
        LBL_Data.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        LBL_Data.Font = New Font("Segoe UI", 19F, FontStyle.Regular, GraphicsUnit.Pixel)
        LBL_Data.ForeColor = Color.FromArgb(CByte(154), CByte(164), CByte(178))
        LBL_Data.Location = New Point(1024, 76)
        LBL_Data.Name = "LBL_Data"
        LBL_Data.Size = New Size(400, 28)
        LBL_Data.TabIndex = 3
        LBL_Data.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' BTN_Config
        ' 
        BTN_Config.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        BTN_Config.BackColor = Color.FromArgb(CByte(17), CByte(21), CByte(28))
        BTN_Config.Cursor = Cursors.Hand
        BTN_Config.FlatAppearance.BorderColor = Color.FromArgb(CByte(58), CByte(67), CByte(82))
        BTN_Config.FlatAppearance.BorderSize = 2
        BTN_Config.FlatStyle = FlatStyle.Flat
        BTN_Config.Font = New Font("Segoe UI", 19F, FontStyle.Bold, GraphicsUnit.Pixel)
        BTN_Config.ForeColor = Color.FromArgb(CByte(196), CByte(203), CByte(214))
        BTN_Config.Location = New Point(1448, 32)
        BTN_Config.Name = "BTN_Config"
        BTN_Config.Size = New Size(250, 56)
        BTN_Config.TabIndex = 4
        BTN_Config.TabStop = False
        BTN_Config.Text = "CONFIGURAR (F11)"
        BTN_Config.UseVisualStyleBackColor = False
        ' 
        ' BTN_Sair
        ' 
        BTN_Sair.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        BTN_Sair.BackColor = Color.FromArgb(CByte(17), CByte(21), CByte(28))
        BTN_Sair.Cursor = Cursors.Hand
        BTN_Sair.FlatAppearance.BorderColor = Color.FromArgb(CByte(58), CByte(67), CByte(82))
        BTN_Sair.FlatAppearance.BorderSize = 2
        BTN_Sair.FlatStyle = FlatStyle.Flat
        BTN_Sair.Font = New Font("Segoe UI", 19F, FontStyle.Bold, GraphicsUnit.Pixel)
        BTN_Sair.ForeColor = Color.FromArgb(CByte(196), CByte(203), CByte(214))
        BTN_Sair.Location = New Point(1722, 32)
        BTN_Sair.Name = "BTN_Sair"
        BTN_Sair.Size = New Size(150, 56)
        BTN_Sair.TabIndex = 5
        BTN_Sair.TabStop = False
        BTN_Sair.Text = "SAIR (ESC)"
        BTN_Sair.UseVisualStyleBackColor = False
        ' 
        ' PNL_Rod
        ' 
        PNL_Rod.BackColor = Color.FromArgb(CByte(17), CByte(21), CByte(28))
        PNL_Rod.Controls.Add(LBL_Rodape)
        PNL_Rod.Dock = DockStyle.Bottom
        PNL_Rod.Location = New Point(0, 1020)
        PNL_Rod.Name = "PNL_Rod"
        PNL_Rod.Size = New Size(1920, 60)
        PNL_Rod.TabIndex = 2
        ' 
        ' LBL_Rodape
        ' 
        LBL_Rodape.AutoSize = True
        LBL_Rodape.Font = New Font("Segoe UI", 19F, FontStyle.Regular, GraphicsUnit.Pixel)
        LBL_Rodape.ForeColor = Color.FromArgb(CByte(107), CByte(118), CByte(134))
        LBL_Rodape.Location = New Point(48, 17)
        LBL_Rodape.Name = "LBL_Rodape"
        LBL_Rodape.TabIndex = 0
        ' 
        ' PNL_Grade
        ' 
        PNL_Grade.BackColor = Color.FromArgb(CByte(17), CByte(21), CByte(28))
        PNL_Grade.Dock = DockStyle.Fill
        PNL_Grade.Location = New Point(0, 120)
        PNL_Grade.Name = "PNL_Grade"
        PNL_Grade.Size = New Size(1920, 900)
        PNL_Grade.TabIndex = 1
        ' 
        ' TMR_Relogio
        ' 
        TMR_Relogio.Interval = 1000
        ' 
        ' TMR_Atualiza
        ' 
        TMR_Atualiza.Interval = 60000
        ' 
        ' TMR_Pagina
        ' 
        TMR_Pagina.Interval = 15000
        ' 
        ' Frm_Painel
        ' 
        AutoScaleMode = AutoScaleMode.None
        BackColor = Color.FromArgb(CByte(17), CByte(21), CByte(28))
        ClientSize = New Size(1920, 1080)
        Controls.Add(PNL_Grade)
        Controls.Add(PNL_Rod)
        Controls.Add(PNL_Cab)
        FormBorderStyle = FormBorderStyle.None
        KeyPreview = True
        Name = "Frm_Painel"
        ShowInTaskbar = True
        StartPosition = FormStartPosition.Manual
        Text = "Painel: Indicadores e Metas"
        WindowState = FormWindowState.Normal
        PNL_Cab.ResumeLayout(False)
        PNL_Cab.PerformLayout()
        PNL_Rod.ResumeLayout(False)
        PNL_Rod.PerformLayout()
        ResumeLayout(False)
    End Sub

    Friend WithEvents PNL_Cab As Panel
    Friend WithEvents LBL_Titulo As Label
    Friend WithEvents LBL_Sub As Label
    Friend WithEvents LBL_Hora As Label
    Friend WithEvents LBL_Data As Label
    Friend WithEvents BTN_Config As Button
    Friend WithEvents BTN_Sair As Button
    Friend WithEvents PNL_Rod As Panel
    Friend WithEvents LBL_Rodape As Label
    Friend WithEvents PNL_Grade As Panel
    Friend WithEvents TMR_Relogio As Timer
    Friend WithEvents TMR_Atualiza As Timer
    Friend WithEvents TMR_Pagina As Timer
End Class
