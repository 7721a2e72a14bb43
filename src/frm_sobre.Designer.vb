<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_sobre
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
        Me.lbl_produto = New System.Windows.Forms.Label()
        Me.lbl_versao = New System.Windows.Forms.Label()
        Me.cmd_fechar = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbl_produto
        '
        Me.lbl_produto.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_produto.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.lbl_produto.Location = New System.Drawing.Point(12, 16)
        Me.lbl_produto.Name = "lbl_produto"
        Me.lbl_produto.Size = New System.Drawing.Size(236, 26)
        Me.lbl_produto.TabIndex = 0
        Me.lbl_produto.Text = "Softphone"
        Me.lbl_produto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_versao
        '
        Me.lbl_versao.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.lbl_versao.Location = New System.Drawing.Point(12, 46)
        Me.lbl_versao.Name = "lbl_versao"
        Me.lbl_versao.Size = New System.Drawing.Size(236, 18)
        Me.lbl_versao.TabIndex = 1
        Me.lbl_versao.Text = "v"
        Me.lbl_versao.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmd_fechar
        '
        Me.cmd_fechar.BackColor = System.Drawing.Color.White
        Me.cmd_fechar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_fechar.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.cmd_fechar.Location = New System.Drawing.Point(90, 78)
        Me.cmd_fechar.Name = "cmd_fechar"
        Me.cmd_fechar.Size = New System.Drawing.Size(80, 26)
        Me.cmd_fechar.TabIndex = 2
        Me.cmd_fechar.Text = "Fechar"
        Me.cmd_fechar.UseVisualStyleBackColor = False
        '
        'frm_sobre
        '
        Me.AcceptButton = Me.cmd_fechar
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(260, 118)
        Me.Controls.Add(Me.lbl_produto)
        Me.Controls.Add(Me.lbl_versao)
        Me.Controls.Add(Me.cmd_fechar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_sobre"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sobre"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbl_produto As System.Windows.Forms.Label
    Friend WithEvents lbl_versao As System.Windows.Forms.Label
    Friend WithEvents cmd_fechar As System.Windows.Forms.Button
End Class
