<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class call_history
    Inherits System.Windows.Forms.UserControl

    'O UserControl substitui o Dispose para limpar a lista de componentes.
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
        Me.img_sentido = New System.Windows.Forms.PictureBox()
        Me.lbl_titulo = New System.Windows.Forms.Label()
        Me.lbl_subtitulo = New System.Windows.Forms.Label()
        Me.lbl_duracao = New System.Windows.Forms.Label()
        CType(Me.img_sentido, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'img_sentido
        '
        Me.img_sentido.Location = New System.Drawing.Point(6, 7)
        Me.img_sentido.Name = "img_sentido"
        Me.img_sentido.Size = New System.Drawing.Size(24, 24)
        Me.img_sentido.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.img_sentido.TabIndex = 0
        Me.img_sentido.TabStop = False
        '
        'lbl_titulo
        '
        Me.lbl_titulo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_titulo.AutoEllipsis = True
        Me.lbl_titulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_titulo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.lbl_titulo.Location = New System.Drawing.Point(36, 3)
        Me.lbl_titulo.Name = "lbl_titulo"
        Me.lbl_titulo.Size = New System.Drawing.Size(170, 16)
        Me.lbl_titulo.TabIndex = 1
        '
        'lbl_subtitulo
        '
        Me.lbl_subtitulo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_subtitulo.AutoEllipsis = True
        Me.lbl_subtitulo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.lbl_subtitulo.Location = New System.Drawing.Point(36, 19)
        Me.lbl_subtitulo.Name = "lbl_subtitulo"
        Me.lbl_subtitulo.Size = New System.Drawing.Size(170, 16)
        Me.lbl_subtitulo.TabIndex = 2
        '
        'lbl_duracao
        '
        Me.lbl_duracao.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_duracao.ForeColor = System.Drawing.Color.Gray
        Me.lbl_duracao.Location = New System.Drawing.Point(208, 11)
        Me.lbl_duracao.Name = "lbl_duracao"
        Me.lbl_duracao.Size = New System.Drawing.Size(72, 16)
        Me.lbl_duracao.TabIndex = 3
        Me.lbl_duracao.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'call_history
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.img_sentido)
        Me.Controls.Add(Me.lbl_titulo)
        Me.Controls.Add(Me.lbl_subtitulo)
        Me.Controls.Add(Me.lbl_duracao)
        Me.Name = "call_history"
        Me.Size = New System.Drawing.Size(283, 38)
        CType(Me.img_sentido, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents img_sentido As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_titulo As System.Windows.Forms.Label
    Friend WithEvents lbl_subtitulo As System.Windows.Forms.Label
    Friend WithEvents lbl_duracao As System.Windows.Forms.Label
End Class
