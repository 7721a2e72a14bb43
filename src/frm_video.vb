Public Class frm_video

    ' The SDK draws into the two panels' window handles, so the window is only hidden and the
    ' handles stay valid for the next call.
    Private Sub frm_video_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

End Class
