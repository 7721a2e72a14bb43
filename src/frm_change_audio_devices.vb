''' <summary>
''' Keeps the form at its designed size: Load caps the maximum size at the starting width and
''' height, and Resize turns any maximize back into the normal window state.
''' </summary>
Public Class frm_change_audio_devices

    Private Sub frm_change_audio_devices_Load(sender As Object, e As EventArgs) Handles Me.Load
        MaximumSize = New Size(Width, Height)
    End Sub

    Private Sub frm_change_audio_devices_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If Me.WindowState = FormWindowState.Maximized Then Me.WindowState = FormWindowState.Normal
    End Sub

    Private Sub img_sair_Click(sender As Object, e As EventArgs)
        Me.Hide()
    End Sub

End Class
