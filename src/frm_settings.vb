Public Class frm_settings

    Private Sub frm_settings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        update_audio_devices()
    End Sub

    ' Same filling as frm_basic_settings.update_audio_devices; frm_softphone calls it whenever the
    ' device lists change.
    Public Sub update_audio_devices()
        cbx_audio_mic.Items.Clear()
        cbx_audio_speaker.Items.Clear()
        cbx_audio_ring.Items.Clear()

        For Each device As String In frm_softphone.list_mic_devices
            cbx_audio_mic.Items.Add(device)
        Next

        For Each device As String In frm_softphone.list_speaker_devices
            cbx_audio_speaker.Items.Add(device)
        Next

        For Each device As String In frm_softphone.list_ring_device
            cbx_audio_ring.Items.Add(device)
        Next

        ' An index outside the list throws and is ignored, leaving no selection.
        Try
            cbx_audio_speaker.SelectedIndex = My.Settings.audio_device_speaker
        Catch ex As Exception

        End Try

        Try
            cbx_audio_mic.SelectedIndex = My.Settings.audio_device_mic
        Catch ex As Exception

        End Try
    End Sub

    ' Called by frm_reset_settings just before End, so the defaults are saved at once.
    Public Sub reset_sip_settings()
        My.Settings.sip_server = ""
        My.Settings.sip_server2 = ""
        My.Settings.sip_username = ""
        My.Settings.sip_password = ""
        My.Settings.sip_auth_name = ""
        My.Settings.sip_display_name = ""
        My.Settings.sip_domain = ""
        My.Settings.sip_port = 5060
        My.Settings.sip_transport_type = "UDP"
        My.Settings.Save()
    End Sub

    Private Sub cmd_ok_Click(sender As Object, e As EventArgs) Handles cmd_ok.Click
        Me.Hide()
    End Sub

    Private Sub cmd_cancelar_Click(sender As Object, e As EventArgs) Handles cmd_cancelar.Click
        Me.Hide()
    End Sub

    ' frm_softphone_Load removes tab_config_video from this instance once; closing only hides, so a
    ' new instance does not bring the tab back.
    Private Sub frm_settings_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

End Class
