<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_sf_update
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
        Me.lbl_versao = New System.Windows.Forms.Label()
        Me.cmd_atualizar = New System.Windows.Forms.Button()
        Me.cmd_sair = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbl_versao
        '
        Me.lbl_versao.Location = New System.Drawing.Point(12, 14)
        Me.lbl_versao.Name = "lbl_versao"
        Me.lbl_versao.Size = New System.Drawing.Size(266, 40)
        Me.lbl_versao.TabIndex = 2
        Me.lbl_versao.Text = "Nova versão disponível"
        Me.lbl_versao.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmd_atualizar
        '
        Me.cmd_atualizar.BackColor = System.Drawing.Color.White
        Me.cmd_atualizar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_atualizar.Location = New System.Drawing.Point(128, 64)
        Me.cmd_atualizar.Name = "cmd_atualizar"
        Me.cmd_atualizar.Size = New System.Drawing.Size(150, 26)
        Me.cmd_atualizar.TabIndex = 0
        Me.cmd_atualizar.Text = "Baixar atualização"
        Me.cmd_atualizar.UseVisualStyleBackColor = False
        '
        'cmd_sair
        '
        Me.cmd_sair.BackColor = System.Drawing.Color.White
        Me.cmd_sair.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_sair.Location = New System.Drawing.Point(42, 64)
        Me.cmd_sair.Name = "cmd_sair"
        Me.cmd_sair.Size = New System.Drawing.Size(80, 26)
        Me.cmd_sair.TabIndex = 1
        Me.cmd_sair.Text = "Sair"
        Me.cmd_sair.UseVisualStyleBackColor = False
        '
        'frm_sf_update
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(290, 102)
        Me.Controls.Add(Me.lbl_versao)
        Me.Controls.Add(Me.cmd_atualizar)
        Me.Controls.Add(Me.cmd_sair)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_sf_update"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Atualização"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbl_versao As System.Windows.Forms.Label
    Friend WithEvents cmd_atualizar As System.Windows.Forms.Button
    Friend WithEvents cmd_sair As System.Windows.Forms.Button
End Class
