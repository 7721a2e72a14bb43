Public Class frm_sip_log

    Private Sub cmd_limpar_Click(sender As Object, e As EventArgs) Handles cmd_limpar.Click
        clean_sip_log()
    End Sub

    ' mdl_commons keeps writing to lst_sip_log through the default instance, so closing only hides
    ' the window and the lines already logged stay.
    Private Sub frm_sip_log_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

End Class
