<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_popup_call
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_popup_call))
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.img_sair = New System.Windows.Forms.PictureBox()
        Me.lbl_linha = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbl_sub = New System.Windows.Forms.Label()
        Me.lbl_selected_line = New System.Windows.Forms.Label()
        Me.lbl_session_id = New System.Windows.Forms.Label()
        Me.img_background = New System.Windows.Forms.PictureBox()
        Me.Panel2.SuspendLayout()
        CType(Me.img_sair, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img_background, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.BackgroundImage = CType(resources.GetObject("Panel2.BackgroundImage"), System.Drawing.Image)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Location = New System.Drawing.Point(532, 9)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(338, 79)
        Me.Panel2.TabIndex = 95
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(341, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(16, 20)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "x"
        '
        'img_sair
        '
        Me.img_sair.Cursor = System.Windows.Forms.Cursors.Hand
        Me.img_sair.Image = CType(resources.GetObject("img_sair.Image"), System.Drawing.Image)
        Me.img_sair.Location = New System.Drawing.Point(338, 8)
        Me.img_sair.Name = "img_sair"
        Me.img_sair.Size = New System.Drawing.Size(14, 14)
        Me.img_sair.TabIndex = 1004
        Me.img_sair.TabStop = False
        '
        'lbl_linha
        '
        Me.lbl_linha.AutoSize = True
        Me.lbl_linha.BackColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.lbl_linha.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_linha.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.lbl_linha.Location = New System.Drawing.Point(257, 6)
        Me.lbl_linha.Name = "lbl_linha"
        Me.lbl_linha.Size = New System.Drawing.Size(50, 16)
        Me.lbl_linha.TabIndex = 7
        Me.lbl_linha.Text = "Linha 2"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(96, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(103, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Nova Chamada"
        '
        'lbl_sub
        '
        Me.lbl_sub.BackColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.lbl_sub.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_sub.ForeColor = System.Drawing.Color.White
        Me.lbl_sub.Location = New System.Drawing.Point(92, 34)
        Me.lbl_sub.Name = "lbl_sub"
        Me.lbl_sub.Size = New System.Drawing.Size(256, 37)
        Me.lbl_sub.TabIndex = 1
        Me.lbl_sub.Text = "11955501234"
        '
        'lbl_selected_line
        '
        Me.lbl_selected_line.AutoSize = True
        Me.lbl_selected_line.ForeColor = System.Drawing.Color.DarkGray
        Me.lbl_selected_line.Location = New System.Drawing.Point(389, 9)
        Me.lbl_selected_line.Name = "lbl_selected_line"
        Me.lbl_selected_line.Size = New System.Drawing.Size(85, 13)
        Me.lbl_selected_line.TabIndex = 64
        Me.lbl_selected_line.Text = "lbl_selected_line"
        '
        'lbl_session_id
        '
        Me.lbl_session_id.AutoSize = True
        Me.lbl_session_id.ForeColor = System.Drawing.Color.DarkGray
        Me.lbl_session_id.Location = New System.Drawing.Point(389, 31)
        Me.lbl_session_id.Name = "lbl_session_id"
        Me.lbl_session_id.Size = New System.Drawing.Size(56, 13)
        Me.lbl_session_id.TabIndex = 96
        Me.lbl_session_id.Text = "session_id"
        '
        'img_background
        '
        Me.img_background.ErrorImage = CType(resources.GetObject("img_background.ErrorImage"), System.Drawing.Image)
        Me.img_background.Image = CType(resources.GetObject("img_background.Image"), System.Drawing.Image)
        Me.img_background.Location = New System.Drawing.Point(0, 0)
        Me.img_background.Name = "img_background"
        Me.img_background.Size = New System.Drawing.Size(362, 82)
        Me.img_background.TabIndex = 97
        Me.img_background.TabStop = False
        '
        'frm_popup_call
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(360, 80)
        Me.ControlBox = False
        Me.Controls.Add(Me.lbl_linha)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbl_sub)
        Me.Controls.Add(Me.img_sair)
        Me.Controls.Add(Me.img_background)
        Me.Controls.Add(Me.lbl_session_id)
        Me.Controls.Add(Me.lbl_selected_line)
        Me.Controls.Add(Me.Panel2)
        Me.ForeColor = System.Drawing.Color.SteelBlue
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_popup_call"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "frm_popup_call"
        Me.TopMost = True
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.img_sair, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img_background, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lbl_linha As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbl_sub As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lbl_selected_line As System.Windows.Forms.Label
    Friend WithEvents img_sair As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_session_id As System.Windows.Forms.Label
    Friend WithEvents img_background As System.Windows.Forms.PictureBox
End Class
