<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_contatos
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
        Me.lst_contatos = New System.Windows.Forms.ListView()
        Me.col_nome = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.col_numero = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SuspendLayout()
        '
        'lst_contatos
        '
        Me.lst_contatos.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.col_nome, Me.col_numero})
        Me.lst_contatos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lst_contatos.FullRowSelect = True
        Me.lst_contatos.HideSelection = False
        Me.lst_contatos.Location = New System.Drawing.Point(0, 0)
        Me.lst_contatos.Name = "lst_contatos"
        Me.lst_contatos.Size = New System.Drawing.Size(320, 400)
        Me.lst_contatos.TabIndex = 0
        Me.lst_contatos.UseCompatibleStateImageBehavior = False
        Me.lst_contatos.View = System.Windows.Forms.View.Details
        '
        'col_nome
        '
        Me.col_nome.Text = "Nome"
        Me.col_nome.Width = 180
        '
        'col_numero
        '
        Me.col_numero.Text = "Número"
        Me.col_numero.Width = 120
        '
        'frm_contatos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(320, 400)
        Me.Controls.Add(Me.lst_contatos)
        Me.Name = "frm_contatos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Contatos"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lst_contatos As System.Windows.Forms.ListView
    Friend WithEvents col_nome As System.Windows.Forms.ColumnHeader
    Friend WithEvents col_numero As System.Windows.Forms.ColumnHeader
End Class
