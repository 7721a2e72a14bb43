Public Class frm_email_setting

    ' Three steps on stacked panels: e-mail (pnl_email), code (pnl_codigo) and result (pnl_final).
    ' lbl_mensagem sits above the panels, so the answer to the e-mail stays visible during the code
    ' step.

    ' email_setup_sf writes lbl_mensagem and, when the e-mail is accepted, brings pnl_codigo to the
    ' front and enables cmd_msg_proximo.
    Private Sub cmd_enviar_email_Click(sender As Object, e As EventArgs) Handles cmd_enviar_email.Click
        If campo_vazio(txt_email) Then Return

        email_setup_sf(txt_email.Text)
    End Sub

    Private Sub cmd_msg_proximo_Click(sender As Object, e As EventArgs) Handles cmd_msg_proximo.Click
        pnl_codigo.BringToFront()
    End Sub

    ' email_setup_sf_code writes lbl_mensagem_final; on success it saves the account, opens
    ' frm_softphone and hides this window.
    Private Sub cmd_enviar_codigo_Click(sender As Object, e As EventArgs) Handles cmd_enviar_codigo.Click
        If campo_vazio(txt_codigo) Then Return

        email_setup_sf_code(txt_email.Text, txt_codigo.Text)
        pnl_final.BringToFront()
    End Sub

    Private Sub cmd_msg_final_voltar_Click(sender As Object, e As EventArgs) Handles cmd_msg_final_voltar.Click
        pnl_email.BringToFront()
    End Sub

    Private Sub cmd_finalizar_Click(sender As Object, e As EventArgs) Handles cmd_finalizar.Click
        Me.Close()
    End Sub

End Class
