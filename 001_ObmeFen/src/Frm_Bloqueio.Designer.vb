<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Frm_Bloqueio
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Bloqueio))
        Me.PNL_Cartao = New System.Windows.Forms.Panel()
        Me.LBL_Titulo = New System.Windows.Forms.Label()
        Me.LBL_Motivo = New System.Windows.Forms.Label()
        Me.LBL_Usuario = New System.Windows.Forms.Label()
        Me.TXT_Senha = New System.Windows.Forms.TextBox()
        Me.BTN_Desbloquear = New System.Windows.Forms.Button()
        Me.BTN_TrocarUsuario = New System.Windows.Forms.Button()
        Me.TXT_Status = New System.Windows.Forms.TextBox()
        Me.TMR_Bloqueio = New System.Windows.Forms.Timer(Me.components)
        Me.PNL_Cartao.SuspendLayout()
        Me.SuspendLayout()
        '
        'PNL_Cartao
        '
        Me.PNL_Cartao.BackColor = System.Drawing.Color.White
        Me.PNL_Cartao.Controls.Add(Me.LBL_Titulo)
        Me.PNL_Cartao.Controls.Add(Me.LBL_Motivo)
        Me.PNL_Cartao.Controls.Add(Me.LBL_Usuario)
        Me.PNL_Cartao.Controls.Add(Me.TXT_Senha)
        Me.PNL_Cartao.Controls.Add(Me.BTN_Desbloquear)
        Me.PNL_Cartao.Controls.Add(Me.BTN_TrocarUsuario)
        Me.PNL_Cartao.Controls.Add(Me.TXT_Status)
        Me.PNL_Cartao.Location = New System.Drawing.Point(760, 316)
        Me.PNL_Cartao.Name = "PNL_Cartao"
        Me.PNL_Cartao.Size = New System.Drawing.Size(460, 340)
        Me.PNL_Cartao.TabIndex = 0
        '
        'LBL_Titulo
        '
        Me.LBL_Titulo.Font = New System.Drawing.Font("Segoe UI", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_Titulo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.LBL_Titulo.Location = New System.Drawing.Point(20, 72)
        Me.LBL_Titulo.Name = "LBL_Titulo"
        Me.LBL_Titulo.Size = New System.Drawing.Size(420, 30)
        Me.LBL_Titulo.TabIndex = 5
        Me.LBL_Titulo.Text = "Sistema bloqueado"
        Me.LBL_Titulo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBL_Motivo
        '
        Me.LBL_Motivo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_Motivo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LBL_Motivo.Location = New System.Drawing.Point(20, 104)
        Me.LBL_Motivo.Name = "LBL_Motivo"
        Me.LBL_Motivo.Size = New System.Drawing.Size(420, 20)
        Me.LBL_Motivo.TabIndex = 6
        Me.LBL_Motivo.Text = "Informe sua senha para voltar ao sistema."
        Me.LBL_Motivo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBL_Usuario
        '
        Me.LBL_Usuario.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_Usuario.ForeColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(22, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.LBL_Usuario.Location = New System.Drawing.Point(20, 130)
        Me.LBL_Usuario.Name = "LBL_Usuario"
        Me.LBL_Usuario.Size = New System.Drawing.Size(420, 20)
        Me.LBL_Usuario.TabIndex = 0
        Me.LBL_Usuario.Text = "USUÁRIO:"
        Me.LBL_Usuario.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TXT_Senha
        '
        Me.TXT_Senha.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_Senha.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_Senha.Location = New System.Drawing.Point(75, 158)
        Me.TXT_Senha.Name = "TXT_Senha"
        Me.TXT_Senha.Size = New System.Drawing.Size(310, 27)
        Me.TXT_Senha.TabIndex = 1
        Me.TXT_Senha.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TXT_Senha.UseSystemPasswordChar = True
        '
        'BTN_Desbloquear
        '
        Me.BTN_Desbloquear.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(22, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.BTN_Desbloquear.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BTN_Desbloquear.FlatAppearance.BorderSize = 0
        Me.BTN_Desbloquear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BTN_Desbloquear.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_Desbloquear.ForeColor = System.Drawing.Color.White
        Me.BTN_Desbloquear.Location = New System.Drawing.Point(75, 200)
        Me.BTN_Desbloquear.Name = "BTN_Desbloquear"
        Me.BTN_Desbloquear.Size = New System.Drawing.Size(150, 38)
        Me.BTN_Desbloquear.TabIndex = 2
        Me.BTN_Desbloquear.Text = "Desbloquear"
        Me.BTN_Desbloquear.UseVisualStyleBackColor = False
        '
        'BTN_TrocarUsuario
        '
        Me.BTN_TrocarUsuario.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BTN_TrocarUsuario.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_TrocarUsuario.Location = New System.Drawing.Point(235, 200)
        Me.BTN_TrocarUsuario.Name = "BTN_TrocarUsuario"
        Me.BTN_TrocarUsuario.Size = New System.Drawing.Size(150, 38)
        Me.BTN_TrocarUsuario.TabIndex = 3
        Me.BTN_TrocarUsuario.Text = "Trocar de usuário"
        Me.BTN_TrocarUsuario.UseVisualStyleBackColor = True
        '
        'TXT_Status
        '
        Me.TXT_Status.BackColor = System.Drawing.Color.White
        Me.TXT_Status.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TXT_Status.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_Status.ForeColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(20, Byte), Integer))
        Me.TXT_Status.Location = New System.Drawing.Point(30, 254)
        Me.TXT_Status.Multiline = True
        Me.TXT_Status.Name = "TXT_Status"
        Me.TXT_Status.ReadOnly = True
        Me.TXT_Status.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TXT_Status.Size = New System.Drawing.Size(400, 60)
        Me.TXT_Status.TabIndex = 4
        Me.TXT_Status.TabStop = False
        Me.TXT_Status.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TMR_Bloqueio
        '
        Me.TMR_Bloqueio.Enabled = True
        Me.TMR_Bloqueio.Interval = 1000
        '
        'Frm_Bloqueio
        '
        Me.AcceptButton = Me.BTN_Desbloquear
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(56, Byte), Integer), CType(CType(61, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1920, 1080)
        Me.ControlBox = False
        Me.Controls.Add(Me.PNL_Cartao)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Bloqueio"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ObmeFen — Bloqueado"
        Me.TopMost = True
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.PNL_Cartao.ResumeLayout(False)
        Me.PNL_Cartao.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PNL_Cartao As Panel
    Friend WithEvents LBL_Titulo As Label
    Friend WithEvents LBL_Motivo As Label
    Friend WithEvents LBL_Usuario As Label
    Friend WithEvents TXT_Senha As TextBox
    Friend WithEvents BTN_Desbloquear As Button
    Friend WithEvents BTN_TrocarUsuario As Button
    Friend WithEvents TXT_Status As TextBox
    Friend WithEvents TMR_Bloqueio As Timer
End Class
