<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_mediaplayer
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
        Me.cmd_abrir = New System.Windows.Forms.Button()
        Me.cmd_tocar = New System.Windows.Forms.Button()
        Me.cmd_parar = New System.Windows.Forms.Button()
        Me.lbl_arquivo = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmd_abrir
        '
        Me.cmd_abrir.Location = New System.Drawing.Point(12, 12)
        Me.cmd_abrir.Name = "cmd_abrir"
        Me.cmd_abrir.Size = New System.Drawing.Size(276, 28)
        Me.cmd_abrir.TabIndex = 0
        Me.cmd_abrir.Text = "Abrir arquivo..."
        Me.cmd_abrir.UseVisualStyleBackColor = True
        '
        'lbl_arquivo
        '
        Me.lbl_arquivo.AutoEllipsis = True
        Me.lbl_arquivo.Location = New System.Drawing.Point(12, 52)
        Me.lbl_arquivo.Name = "lbl_arquivo"
        Me.lbl_arquivo.Size = New System.Drawing.Size(276, 40)
        Me.lbl_arquivo.TabIndex = 1
        Me.lbl_arquivo.Text = "Nenhum arquivo selecionado"
        '
        'cmd_tocar
        '
        Me.cmd_tocar.Enabled = False
        Me.cmd_tocar.Location = New System.Drawing.Point(12, 104)
        Me.cmd_tocar.Name = "cmd_tocar"
        Me.cmd_tocar.Size = New System.Drawing.Size(132, 28)
        Me.cmd_tocar.TabIndex = 2
        Me.cmd_tocar.Text = "Tocar"
        Me.cmd_tocar.UseVisualStyleBackColor = True
        '
        'cmd_parar
        '
        Me.cmd_parar.Enabled = False
        Me.cmd_parar.Location = New System.Drawing.Point(156, 104)
        Me.cmd_parar.Name = "cmd_parar"
        Me.cmd_parar.Size = New System.Drawing.Size(132, 28)
        Me.cmd_parar.TabIndex = 3
        Me.cmd_parar.Text = "Parar"
        Me.cmd_parar.UseVisualStyleBackColor = True
        '
        'frm_mediaplayer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(300, 144)
        Me.Controls.Add(Me.cmd_abrir)
        Me.Controls.Add(Me.lbl_arquivo)
        Me.Controls.Add(Me.cmd_tocar)
        Me.Controls.Add(Me.cmd_parar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frm_mediaplayer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Mediaplayer"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmd_abrir As System.Windows.Forms.Button
    Friend WithEvents cmd_tocar As System.Windows.Forms.Button
    Friend WithEvents cmd_parar As System.Windows.Forms.Button
    Friend WithEvents lbl_arquivo As System.Windows.Forms.Label
End Class
