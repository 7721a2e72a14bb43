<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_sip_log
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
        Me.lst_sip_log = New System.Windows.Forms.ListBox()
        Me.cmd_limpar = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lst_sip_log
        '
        Me.lst_sip_log.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lst_sip_log.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lst_sip_log.FormattingEnabled = True
        Me.lst_sip_log.HorizontalScrollbar = True
        Me.lst_sip_log.IntegralHeight = False
        Me.lst_sip_log.Location = New System.Drawing.Point(0, 0)
        Me.lst_sip_log.Name = "lst_sip_log"
        Me.lst_sip_log.Size = New System.Drawing.Size(584, 333)
        Me.lst_sip_log.TabIndex = 0
        '
        'cmd_limpar
        '
        Me.cmd_limpar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.cmd_limpar.Location = New System.Drawing.Point(0, 333)
        Me.cmd_limpar.Name = "cmd_limpar"
        Me.cmd_limpar.Size = New System.Drawing.Size(584, 28)
        Me.cmd_limpar.TabIndex = 1
        Me.cmd_limpar.Text = "Limpar"
        Me.cmd_limpar.UseVisualStyleBackColor = True
        '
        'frm_sip_log
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 361)
        Me.Controls.Add(Me.lst_sip_log)
        Me.Controls.Add(Me.cmd_limpar)
        Me.Name = "frm_sip_log"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Log SIP"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lst_sip_log As System.Windows.Forms.ListBox
    Friend WithEvents cmd_limpar As System.Windows.Forms.Button
End Class
