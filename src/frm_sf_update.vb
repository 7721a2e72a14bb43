Public Class frm_sf_update

    Private Sub cmd_sair_Click(sender As Object, e As EventArgs) Handles cmd_sair.Click
        Me.Close()
    End Sub

End Class
