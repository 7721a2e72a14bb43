<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_confirmacao
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_confirmacao))
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmd_sair = New System.Windows.Forms.Button()
        Me.cmd_minimizar = New System.Windows.Forms.Button()
        Me.img_header = New System.Windows.Forms.PictureBox()
        Me.img_sair = New System.Windows.Forms.PictureBox()
        Me.cmd_cancelar = New System.Windows.Forms.Button()
        CType(Me.img_header, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img_sair, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(18, 55)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(253, 20)
        Me.Label5.TabIndex = 91
        Me.Label5.Text = "Voce deseja finalizar o softphone?"
        '
        'cmd_sair
        '
        Me.cmd_sair.BackColor = System.Drawing.Color.White
        Me.cmd_sair.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.cmd_sair.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_sair.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_sair.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.cmd_sair.Location = New System.Drawing.Point(27, 105)
        Me.cmd_sair.Name = "cmd_sair"
        Me.cmd_sair.Size = New System.Drawing.Size(107, 29)
        Me.cmd_sair.TabIndex = 999
        Me.cmd_sair.TabStop = False
        Me.cmd_sair.Text = "Finalizar"
        Me.cmd_sair.UseVisualStyleBackColor = False
        '
        'cmd_minimizar
        '
        Me.cmd_minimizar.BackColor = System.Drawing.Color.White
        Me.cmd_minimizar.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.cmd_minimizar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_minimizar.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_minimizar.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.cmd_minimizar.Location = New System.Drawing.Point(163, 105)
        Me.cmd_minimizar.Name = "cmd_minimizar"
        Me.cmd_minimizar.Size = New System.Drawing.Size(107, 29)
        Me.cmd_minimizar.TabIndex = 1
        Me.cmd_minimizar.Text = "Minimizar"
        Me.cmd_minimizar.UseVisualStyleBackColor = False
        '
        'img_header
        '
        Me.img_header.Image = CType(resources.GetObject("img_header.Image"), System.Drawing.Image)
        Me.img_header.Location = New System.Drawing.Point(0, 0)
        Me.img_header.Margin = New System.Windows.Forms.Padding(0)
        Me.img_header.Name = "img_header"
        Me.img_header.Size = New System.Drawing.Size(305, 40)
        Me.img_header.TabIndex = 92
        Me.img_header.TabStop = False
        '
        'img_sair
        '
        Me.img_sair.Cursor = System.Windows.Forms.Cursors.Hand
        Me.img_sair.Image = CType(resources.GetObject("img_sair.Image"), System.Drawing.Image)
        Me.img_sair.Location = New System.Drawing.Point(274, 7)
        Me.img_sair.Name = "img_sair"
        Me.img_sair.Size = New System.Drawing.Size(12, 11)
        Me.img_sair.TabIndex = 93
        Me.img_sair.TabStop = False
        '
        'cmd_cancelar
        '
        Me.cmd_cancelar.BackColor = System.Drawing.Color.White
        Me.cmd_cancelar.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.cmd_cancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_cancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_cancelar.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmd_cancelar.Location = New System.Drawing.Point(344, 97)
        Me.cmd_cancelar.Name = "cmd_cancelar"
        Me.cmd_cancelar.Size = New System.Drawing.Size(75, 24)
        Me.cmd_cancelar.TabIndex = 94
        Me.cmd_cancelar.Text = "Cancelar"
        Me.cmd_cancelar.UseVisualStyleBackColor = False
        '
        'frm_confirmacao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(291, 149)
        Me.Controls.Add(Me.cmd_cancelar)
        Me.Controls.Add(Me.img_sair)
        Me.Controls.Add(Me.img_header)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmd_sair)
        Me.Controls.Add(Me.cmd_minimizar)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_confirmacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frm_confirmacao"
        CType(Me.img_header, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img_sair, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmd_sair As System.Windows.Forms.Button
    Friend WithEvents cmd_minimizar As System.Windows.Forms.Button
    Friend WithEvents img_header As System.Windows.Forms.PictureBox
    Friend WithEvents img_sair As System.Windows.Forms.PictureBox
    Friend WithEvents cmd_cancelar As System.Windows.Forms.Button
End Class
