Public Class call_history

    ' Background while the mouse is away and while it is over the entry; frm_softphone's designer
    ' sets both.
    Public Property color_idle As System.Drawing.Color = System.Drawing.Color.White
    Public Property color_over As System.Drawing.Color = System.Drawing.Color.WhiteSmoke

    ' Moving from the control onto a child raises MouseLeave on the control and MouseEnter on the
    ' child, so every part has to set the hover colour again.
    Private Sub entrada_mouse(sender As Object, e As EventArgs) Handles Me.MouseEnter, lbl_titulo.MouseEnter, lbl_subtitulo.MouseEnter, lbl_duracao.MouseEnter, img_sentido.MouseEnter
        Me.BackColor = color_over
    End Sub

    Private Sub saida_mouse(sender As Object, e As EventArgs) Handles Me.MouseLeave, lbl_titulo.MouseLeave, lbl_subtitulo.MouseLeave, lbl_duracao.MouseLeave, img_sentido.MouseLeave
        Me.BackColor = color_idle
    End Sub

    ' frm_softphone handles the control's own DoubleClick to redial, and the children cover almost
    ' all of its surface.
    Private Sub duplo_clique_filho(sender As Object, e As EventArgs) Handles lbl_titulo.DoubleClick, lbl_subtitulo.DoubleClick, lbl_duracao.DoubleClick, img_sentido.DoubleClick
        Me.OnDoubleClick(e)
    End Sub

End Class
