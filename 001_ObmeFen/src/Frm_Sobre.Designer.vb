<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Sobre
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Sobre))
    Me.LBL_Versao = New System.Windows.Forms.Label()
    Me.GRP_Licenca = New System.Windows.Forms.GroupBox()
    Me.LBL_Cliente = New System.Windows.Forms.Label()
    Me.LBL_Licenca = New System.Windows.Forms.Label()
    Me.LBL_Validade = New System.Windows.Forms.Label()
    Me.GRP_Sessao = New System.Windows.Forms.GroupBox()
    Me.LBL_Usuario = New System.Windows.Forms.Label()
    Me.LBL_Servidor = New System.Windows.Forms.Label()
    Me.LBL_Banco = New System.Windows.Forms.Label()
    Me.GRP_Instalacao = New System.Windows.Forms.GroupBox()
    Me.LBL_Modulos = New System.Windows.Forms.Label()
    Me.LBL_Instalacao = New System.Windows.Forms.Label()
    Me.BTN_Copiar = New System.Windows.Forms.Button()
    Me.BTN_Fechar = New System.Windows.Forms.Button()
    Me.GRP_Licenca.SuspendLayout()
    Me.GRP_Sessao.SuspendLayout()
    Me.GRP_Instalacao.SuspendLayout()
    Me.SuspendLayout()
    '
    'LBL_Versao
    '
    Me.LBL_Versao.BackColor = System.Drawing.Color.Transparent
    Me.LBL_Versao.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBL_Versao.ForeColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.LBL_Versao.Location = New System.Drawing.Point(28, 385)
    Me.LBL_Versao.Name = "LBL_Versao"
    Me.LBL_Versao.Size = New System.Drawing.Size(285, 22)
    Me.LBL_Versao.TabIndex = 1
    Me.LBL_Versao.Text = "VERSÃO:"
    '
    'GRP_Licenca
    '
    Me.GRP_Licenca.Controls.Add(Me.LBL_Cliente)
    Me.GRP_Licenca.Controls.Add(Me.LBL_Licenca)
    Me.GRP_Licenca.Controls.Add(Me.LBL_Validade)
    Me.GRP_Licenca.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.GRP_Licenca.ForeColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(158, Byte), Integer), CType(CType(107, Byte), Integer))
    Me.GRP_Licenca.Location = New System.Drawing.Point(12, 12)
    Me.GRP_Licenca.Name = "GRP_Licenca"
    Me.GRP_Licenca.Size = New System.Drawing.Size(580, 106)
    Me.GRP_Licenca.TabIndex = 0
    Me.GRP_Licenca.TabStop = False
    Me.GRP_Licenca.Text = "Licença:"
    '
    'LBL_Cliente
    '
    Me.LBL_Cliente.AutoEllipsis = True
    Me.LBL_Cliente.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBL_Cliente.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
    Me.LBL_Cliente.Location = New System.Drawing.Point(16, 26)
    Me.LBL_Cliente.Name = "LBL_Cliente"
    Me.LBL_Cliente.Size = New System.Drawing.Size(548, 22)
    Me.LBL_Cliente.TabIndex = 0
    Me.LBL_Cliente.Text = "CLIENTE:"
    Me.LBL_Cliente.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'LBL_Licenca
    '
    Me.LBL_Licenca.AutoEllipsis = True
    Me.LBL_Licenca.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBL_Licenca.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
    Me.LBL_Licenca.Location = New System.Drawing.Point(16, 50)
    Me.LBL_Licenca.Name = "LBL_Licenca"
    Me.LBL_Licenca.Size = New System.Drawing.Size(548, 22)
    Me.LBL_Licenca.TabIndex = 1
    Me.LBL_Licenca.Text = "LICENÇA:"
    Me.LBL_Licenca.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'LBL_Validade
    '
    Me.LBL_Validade.AutoEllipsis = True
    Me.LBL_Validade.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBL_Validade.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
    Me.LBL_Validade.Location = New System.Drawing.Point(16, 74)
    Me.LBL_Validade.Name = "LBL_Validade"
    Me.LBL_Validade.Size = New System.Drawing.Size(548, 22)
    Me.LBL_Validade.TabIndex = 2
    Me.LBL_Validade.Text = "VALIDADE:"
    Me.LBL_Validade.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'GRP_Sessao
    '
    Me.GRP_Sessao.Controls.Add(Me.LBL_Usuario)
    Me.GRP_Sessao.Controls.Add(Me.LBL_Servidor)
    Me.GRP_Sessao.Controls.Add(Me.LBL_Banco)
    Me.GRP_Sessao.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.GRP_Sessao.ForeColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(158, Byte), Integer), CType(CType(107, Byte), Integer))
    Me.GRP_Sessao.Location = New System.Drawing.Point(12, 124)
    Me.GRP_Sessao.Name = "GRP_Sessao"
    Me.GRP_Sessao.Size = New System.Drawing.Size(580, 106)
    Me.GRP_Sessao.TabIndex = 1
    Me.GRP_Sessao.TabStop = False
    Me.GRP_Sessao.Text = "Sessão e conexão:"
    '
    'LBL_Usuario
    '
    Me.LBL_Usuario.AutoEllipsis = True
    Me.LBL_Usuario.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBL_Usuario.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
    Me.LBL_Usuario.Location = New System.Drawing.Point(16, 26)
    Me.LBL_Usuario.Name = "LBL_Usuario"
    Me.LBL_Usuario.Size = New System.Drawing.Size(548, 22)
    Me.LBL_Usuario.TabIndex = 0
    Me.LBL_Usuario.Text = "USUÁRIO:"
    Me.LBL_Usuario.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'LBL_Servidor
    '
    Me.LBL_Servidor.AutoEllipsis = True
    Me.LBL_Servidor.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBL_Servidor.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
    Me.LBL_Servidor.Location = New System.Drawing.Point(16, 50)
    Me.LBL_Servidor.Name = "LBL_Servidor"
    Me.LBL_Servidor.Size = New System.Drawing.Size(548, 22)
    Me.LBL_Servidor.TabIndex = 1
    Me.LBL_Servidor.Text = "SERVIDOR:"
    Me.LBL_Servidor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'LBL_Banco
    '
    Me.LBL_Banco.AutoEllipsis = True
    Me.LBL_Banco.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBL_Banco.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
    Me.LBL_Banco.Location = New System.Drawing.Point(16, 74)
    Me.LBL_Banco.Name = "LBL_Banco"
    Me.LBL_Banco.Size = New System.Drawing.Size(548, 22)
    Me.LBL_Banco.TabIndex = 2
    Me.LBL_Banco.Text = "BANCO:"
    Me.LBL_Banco.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'GRP_Instalacao
    '
    Me.GRP_Instalacao.Controls.Add(Me.LBL_Modulos)
    Me.GRP_Instalacao.Controls.Add(Me.LBL_Instalacao)
    Me.GRP_Instalacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.GRP_Instalacao.ForeColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(158, Byte), Integer), CType(CType(107, Byte), Integer))
    Me.GRP_Instalacao.Location = New System.Drawing.Point(12, 236)
    Me.GRP_Instalacao.Name = "GRP_Instalacao"
    Me.GRP_Instalacao.Size = New System.Drawing.Size(580, 136)
    Me.GRP_Instalacao.TabIndex = 2
    Me.GRP_Instalacao.TabStop = False
    Me.GRP_Instalacao.Text = "Módulos e instalação:"
    '
    'LBL_Modulos
    '
    Me.LBL_Modulos.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBL_Modulos.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
    Me.LBL_Modulos.Location = New System.Drawing.Point(16, 26)
    Me.LBL_Modulos.Name = "LBL_Modulos"
    Me.LBL_Modulos.Size = New System.Drawing.Size(548, 66)
    Me.LBL_Modulos.TabIndex = 0
    Me.LBL_Modulos.Text = "MÓDULOS:"
    '
    'LBL_Instalacao
    '
    Me.LBL_Instalacao.AutoEllipsis = True
    Me.LBL_Instalacao.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBL_Instalacao.ForeColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(120, Byte), Integer))
    Me.LBL_Instalacao.Location = New System.Drawing.Point(16, 98)
    Me.LBL_Instalacao.Name = "LBL_Instalacao"
    Me.LBL_Instalacao.Size = New System.Drawing.Size(548, 22)
    Me.LBL_Instalacao.TabIndex = 1
    Me.LBL_Instalacao.Text = "INSTALAÇÃO:"
    Me.LBL_Instalacao.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'BTN_Copiar
    '
    Me.BTN_Copiar.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
    Me.BTN_Copiar.Cursor = System.Windows.Forms.Cursors.Hand
    Me.BTN_Copiar.FlatAppearance.BorderSize = 0
    Me.BTN_Copiar.Font = New System.Drawing.Font("Segoe UI", 9.75!)
    Me.BTN_Copiar.ForeColor = System.Drawing.Color.Black
    Me.BTN_Copiar.Location = New System.Drawing.Point(312, 385)
    Me.BTN_Copiar.Name = "BTN_Copiar"
    Me.BTN_Copiar.Size = New System.Drawing.Size(136, 40)
    Me.BTN_Copiar.TabIndex = 3
    Me.BTN_Copiar.Text = "Copiar dados"
    Me.BTN_Copiar.UseVisualStyleBackColor = False
    '
    'BTN_Fechar
    '
    Me.BTN_Fechar.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
    Me.BTN_Fechar.Cursor = System.Windows.Forms.Cursors.Hand
    Me.BTN_Fechar.Font = New System.Drawing.Font("Segoe UI", 9.75!)
    Me.BTN_Fechar.ForeColor = System.Drawing.Color.Black
    Me.BTN_Fechar.Location = New System.Drawing.Point(456, 385)
    Me.BTN_Fechar.Name = "BTN_Fechar"
    Me.BTN_Fechar.Size = New System.Drawing.Size(136, 40)
    Me.BTN_Fechar.TabIndex = 4
    Me.BTN_Fechar.Text = "Fechar"
    Me.BTN_Fechar.UseVisualStyleBackColor = False
    '
    'Frm_Sobre
    '
    Me.AcceptButton = Me.BTN_Fechar
    Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
    Me.CancelButton = Me.BTN_Fechar
    Me.ClientSize = New System.Drawing.Size(600, 435)
    Me.Controls.Add(Me.BTN_Fechar)
    Me.Controls.Add(Me.BTN_Copiar)
    Me.Controls.Add(Me.LBL_Versao)
    Me.Controls.Add(Me.GRP_Instalacao)
    Me.Controls.Add(Me.GRP_Sessao)
    Me.Controls.Add(Me.GRP_Licenca)
    Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "Frm_Sobre"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Sobre o ObmeFen"
    Me.GRP_Licenca.ResumeLayout(False)
    Me.GRP_Sessao.ResumeLayout(False)
    Me.GRP_Instalacao.ResumeLayout(False)
    Me.ResumeLayout(False)

End Sub

    Friend WithEvents LBL_Versao As Label
    Friend WithEvents GRP_Licenca As GroupBox
    Friend WithEvents LBL_Cliente As Label
    Friend WithEvents LBL_Licenca As Label
    Friend WithEvents LBL_Validade As Label
    Friend WithEvents GRP_Sessao As GroupBox
    Friend WithEvents LBL_Usuario As Label
    Friend WithEvents LBL_Servidor As Label
    Friend WithEvents LBL_Banco As Label
    Friend WithEvents GRP_Instalacao As GroupBox
    Friend WithEvents LBL_Modulos As Label
    Friend WithEvents LBL_Instalacao As Label
    Friend WithEvents BTN_Copiar As Button
    Friend WithEvents BTN_Fechar As Button
End Class
