''' <summary>
''' A confirmation dialog for resetting softphone settings. Pressing and moving the mouse on the
''' header image drags the window, using cursor offsets stored at press. Confirming calls
''' frm_settings.reset_sip_settings and then ends the whole program. Cancel and the exit image only
''' hide the dialog.
''' </summary>
Public Class frm_reset_settings

    Private drag_from As Boolean
    Private mousex_from, mousey_from As Integer

    Protected Overrides ReadOnly Property CreateParams As System.Windows.Forms.CreateParams
        Get
            Dim param As CreateParams
            param = MyBase.CreateParams
            param.ClassStyle = param.ClassStyle Or 131072
            Return param
        End Get
    End Property

    'DRAGGING FORM

    Private Sub img_header_MouseDown(sender As Object, e As MouseEventArgs) Handles img_header.MouseDown

        drag_from = True
        ' The cursor's offset from the form's corner is kept so the form doesn't jump; e.g. cursor
        ' X 500 with Left 420 gives 80, so a later cursor X 600 sets Left to 520.
        mousex_from = Windows.Forms.Cursor.Position.X - Me.Left
        mousey_from = Windows.Forms.Cursor.Position.Y - Me.Top

    End Sub

    Private Sub img_header_MouseMove(sender As Object, e As MouseEventArgs) Handles img_header.MouseMove

        ' Moves happen only between MouseDown and MouseUp on the header.
        If drag_from Then

            Me.Top = Windows.Forms.Cursor.Position.Y - mousey_from
            Me.Left = Windows.Forms.Cursor.Position.X - mousex_from

        End If

    End Sub

    Private Sub img_header_MouseUp(sender As Object, e As MouseEventArgs) Handles img_header.MouseUp

        drag_from = False

    End Sub

    'BOTÕES

    Private Sub img_sair_Click(sender As Object, e As EventArgs) Handles img_sair.Click
        ' Hiding keeps the form instance and its fields for the next time it is shown.
        Me.Hide()
    End Sub

    Private Sub cmd_reset_softphone_Click(sender As Object, e As EventArgs) Handles cmd_reset_softphone.Click
        ' After the reset, End stops the entire application at once.
        frm_settings.reset_sip_settings()
        End
    End Sub

    Private Sub cmd_cancelar_Click(sender As Object, e As EventArgs) Handles cmd_cancelar.Click
        Me.Hide()
    End Sub
End Class
