<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_video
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
        Me.localVideoPanel = New System.Windows.Forms.Panel()
        Me.remoteVideoPanel = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'localVideoPanel
        '
        Me.localVideoPanel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.localVideoPanel.BackColor = System.Drawing.Color.DimGray
        Me.localVideoPanel.Location = New System.Drawing.Point(466, 348)
        Me.localVideoPanel.Name = "localVideoPanel"
        Me.localVideoPanel.Size = New System.Drawing.Size(160, 120)
        Me.localVideoPanel.TabIndex = 0
        '
        'remoteVideoPanel
        '
        Me.remoteVideoPanel.BackColor = System.Drawing.Color.Black
        Me.remoteVideoPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.remoteVideoPanel.Location = New System.Drawing.Point(0, 0)
        Me.remoteVideoPanel.Name = "remoteVideoPanel"
        Me.remoteVideoPanel.Size = New System.Drawing.Size(640, 480)
        Me.remoteVideoPanel.TabIndex = 1
        '
        'frm_video
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(640, 480)
        Me.Controls.Add(Me.localVideoPanel)
        Me.Controls.Add(Me.remoteVideoPanel)
        Me.Name = "frm_video"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Vídeo"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents localVideoPanel As System.Windows.Forms.Panel
    Friend WithEvents remoteVideoPanel As System.Windows.Forms.Panel
End Class
