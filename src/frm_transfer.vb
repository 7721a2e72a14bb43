Public Class frm_transfer

    ' The dialog is reused through the default instance, so each opening starts with an empty
    ' field.
    Private Sub frm_transfer_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            txt_numero.Text = ""
            txt_numero.BackColor = Color.White
            Me.ActiveControl = txt_numero
        End If
    End Sub

    ' lbl_acao holds "Transferir" (set by softphone_start_transfer) or "Desvio" (set by the tray
    ' menu); an empty number is shaded and the dialog stays open.
    Private Sub cmd_ok_Click(sender As Object, e As EventArgs) Handles cmd_ok.Click
        Dim numero As String = txt_numero.Text.Trim

        If numero = "" Then
            txt_numero.BackColor = Color.Gainsboro
            txt_numero.Focus()
            Return
        End If
        txt_numero.BackColor = Color.White

        If lbl_acao.Text = "Transferir" Then
            frm_softphone.softphone_transferir(numero)
        ElseIf lbl_acao.Text = "Desvio" Then
            ativar_desvio(numero)
        End If

        Me.Close()
    End Sub

    Private Sub cmd_cancelar_Click(sender As Object, e As EventArgs) Handles cmd_cancelar.Click
        Me.Close()
    End Sub

    ' Mirror of mod_systray.mnucfw_Click, which turns forwarding off: a non-empty APP_CFW is what
    ' the tray menu reads as "forwarding on".
    Sub ativar_desvio(numero As String)
        frm_softphone.APP_CFW = numero
        mnucfw.Image = frm_softphone.img_lib_menu_item_on.Image
        frm_softphone._sdkLib.enableCallForward(False, numero)

        frm_softphone.lbl_cfw.Text = ">> " & numero
        frm_softphone.lbl_cfw.Visible = True
        add_sip_log("Desvio ativado", 0)
    End Sub

End Class
