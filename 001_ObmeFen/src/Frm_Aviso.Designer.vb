<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Frm_Aviso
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Aviso))
        Me.PNL_Rodape = New System.Windows.Forms.Panel()
        Me.BTN_CienteTodos = New System.Windows.Forms.Button()
        Me.PNL_Cartao = New System.Windows.Forms.Panel()
        Me.LBL_Contador = New System.Windows.Forms.Label()
        Me.BTN_Ciente = New System.Windows.Forms.Button()
        Me.LBL_Info = New System.Windows.Forms.Label()
        Me.LBL_Aviso = New System.Windows.Forms.Label()
        Me.PNL_Faixa = New System.Windows.Forms.Panel()
        Me.PNL_Corpo = New System.Windows.Forms.Panel()
        Me.PNL_Rodape.SuspendLayout()
        Me.PNL_Cartao.SuspendLayout()
        Me.PNL_Corpo.SuspendLayout()
        Me.SuspendLayout()
        '
        'PNL_Rodape
        '
        Me.PNL_Rodape.BackColor = System.Drawing.Color.White
        Me.PNL_Rodape.Controls.Add(Me.BTN_CienteTodos)
        Me.PNL_Rodape.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PNL_Rodape.Location = New System.Drawing.Point(1, 154)
        Me.PNL_Rodape.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PNL_Rodape.Name = "PNL_Rodape"
        Me.PNL_Rodape.Size = New System.Drawing.Size(472, 46)
        Me.PNL_Rodape.TabIndex = 2
        '
        'BTN_CienteTodos
        '
        Me.BTN_CienteTodos.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_CienteTodos.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.BTN_CienteTodos.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BTN_CienteTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_CienteTodos.Location = New System.Drawing.Point(9, 6)
        Me.BTN_CienteTodos.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.BTN_CienteTodos.Name = "BTN_CienteTodos"
        Me.BTN_CienteTodos.Size = New System.Drawing.Size(455, 32)
        Me.BTN_CienteTodos.TabIndex = 0
        Me.BTN_CienteTodos.Text = "Ciente em Todos"
        Me.BTN_CienteTodos.UseVisualStyleBackColor = False
        '
        'PNL_Cartao
        '
        Me.PNL_Cartao.BackColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.PNL_Cartao.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PNL_Cartao.Controls.Add(Me.LBL_Contador)
        Me.PNL_Cartao.Controls.Add(Me.BTN_Ciente)
        Me.PNL_Cartao.Controls.Add(Me.LBL_Info)
        Me.PNL_Cartao.Controls.Add(Me.LBL_Aviso)
        Me.PNL_Cartao.Controls.Add(Me.PNL_Faixa)
        Me.PNL_Cartao.Location = New System.Drawing.Point(9, 9)
        Me.PNL_Cartao.Margin = New System.Windows.Forms.Padding(0)
        Me.PNL_Cartao.Name = "PNL_Cartao"
        Me.PNL_Cartao.Size = New System.Drawing.Size(455, 135)
        Me.PNL_Cartao.TabIndex = 0
        '
        'LBL_Contador
        '
        Me.LBL_Contador.AutoSize = True
        Me.LBL_Contador.BackColor = System.Drawing.Color.Transparent
        Me.LBL_Contador.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_Contador.ForeColor = System.Drawing.Color.Gray
        Me.LBL_Contador.Location = New System.Drawing.Point(16, 96)
        Me.LBL_Contador.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LBL_Contador.Name = "LBL_Contador"
        Me.LBL_Contador.Size = New System.Drawing.Size(74, 15)
        Me.LBL_Contador.TabIndex = 4
        Me.LBL_Contador.Text = "AVISO 1 DE 1"
        '
        'BTN_Ciente
        '
        Me.BTN_Ciente.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.BTN_Ciente.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BTN_Ciente.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_Ciente.Location = New System.Drawing.Point(358, 87)
        Me.BTN_Ciente.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.BTN_Ciente.Name = "BTN_Ciente"
        Me.BTN_Ciente.Size = New System.Drawing.Size(82, 32)
        Me.BTN_Ciente.TabIndex = 3
        Me.BTN_Ciente.Text = "Ciente"
        Me.BTN_Ciente.UseVisualStyleBackColor = False
        '
        'LBL_Info
        '
        Me.LBL_Info.AutoEllipsis = True
        Me.LBL_Info.BackColor = System.Drawing.Color.Transparent
        Me.LBL_Info.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_Info.ForeColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(22, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.LBL_Info.Location = New System.Drawing.Point(16, 37)
        Me.LBL_Info.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LBL_Info.Name = "LBL_Info"
        Me.LBL_Info.Size = New System.Drawing.Size(306, 21)
        Me.LBL_Info.TabIndex = 2
        Me.LBL_Info.Text = "0 REGISTRO(S)  •  MAIS ANTIGO: 01/01/2026"
        '
        'LBL_Aviso
        '
        Me.LBL_Aviso.AutoEllipsis = True
        Me.LBL_Aviso.BackColor = System.Drawing.Color.Transparent
        Me.LBL_Aviso.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_Aviso.ForeColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.LBL_Aviso.Location = New System.Drawing.Point(16, 9)
        Me.LBL_Aviso.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LBL_Aviso.Name = "LBL_Aviso"
        Me.LBL_Aviso.Size = New System.Drawing.Size(306, 23)
        Me.LBL_Aviso.TabIndex = 1
        Me.LBL_Aviso.Text = "MÓDULO - TEXTO DO AVISO"
        '
        'PNL_Faixa
        '
        Me.PNL_Faixa.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(22, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.PNL_Faixa.Dock = System.Windows.Forms.DockStyle.Left
        Me.PNL_Faixa.Location = New System.Drawing.Point(0, 0)
        Me.PNL_Faixa.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PNL_Faixa.Name = "PNL_Faixa"
        Me.PNL_Faixa.Size = New System.Drawing.Size(6, 133)
        Me.PNL_Faixa.TabIndex = 0
        '
        'PNL_Corpo
        '
        Me.PNL_Corpo.BackColor = System.Drawing.Color.White
        Me.PNL_Corpo.Controls.Add(Me.PNL_Cartao)
        Me.PNL_Corpo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PNL_Corpo.Location = New System.Drawing.Point(1, 1)
        Me.PNL_Corpo.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PNL_Corpo.Name = "PNL_Corpo"
        Me.PNL_Corpo.Size = New System.Drawing.Size(472, 153)
        Me.PNL_Corpo.TabIndex = 1
        '
        'Frm_Aviso
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(474, 201)
        Me.Controls.Add(Me.PNL_Corpo)
        Me.Controls.Add(Me.PNL_Rodape)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Name = "Frm_Aviso"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "ObmeFen"
        Me.TopMost = True
        Me.PNL_Rodape.ResumeLayout(False)
        Me.PNL_Cartao.ResumeLayout(False)
        Me.PNL_Cartao.PerformLayout()
        Me.PNL_Corpo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PNL_Rodape As Panel
    Friend WithEvents BTN_CienteTodos As Button
    Friend WithEvents PNL_Corpo As Panel
    Friend WithEvents PNL_Cartao As Panel
    Friend WithEvents PNL_Faixa As Panel
    Friend WithEvents LBL_Aviso As Label
    Friend WithEvents LBL_Info As Label
    Friend WithEvents LBL_Contador As Label
    Friend WithEvents BTN_Ciente As Button
End Class
