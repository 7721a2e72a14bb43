''' <summary>
''' Edits the saved application settings in a tabbed dialog that is hidden rather than closed. Each
''' time the dialog becomes visible, load_settings copies My.Settings into the controls. On OK, the
''' three numeric SIP fields are checked first; save_settings then writes every control back and
''' saves, and the softphone deregisters and restarts to apply the values. update_audio_devices
''' refills the three device lists through frm_basic_settings, and frm_softphone also calls it when
''' the device counts change. reset_sip_settings writes fixed SIP defaults and saves them without
''' touching the controls.
''' </summary>
Public Class frm_settings

    ' The form is reused through its default instance and only hidden, so the saved values are
    ' loaded each time it is shown, not only on the first Load.
    Private Sub frm_settings_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then load_settings()
    End Sub

    ' frm_softphone calls it whenever the device lists change.
    Public Sub update_audio_devices()
        ' Only the ring list has its saved index restored here; the mic and speaker selections
        ' stay as preenche_dispositivos_audio leaves them.
        frm_basic_settings.preenche_dispositivos_audio(cbx_audio_mic, cbx_audio_speaker, cbx_audio_ring)

        Try
            ' If the saved index is past the end of the refilled list, for example 3 when only two
            ' devices exist, ComboBox throws ArgumentOutOfRangeException. The empty Catch swallows
            ' it, and the ring list keeps its current selection.
            cbx_audio_ring.SelectedIndex = My.Settings.audio_device_ring
        Catch ex As Exception

        End Try
    End Sub

    ' Called by frm_reset_settings just before End, so the defaults are saved at once.
    Public Sub reset_sip_settings()
        ' Only the SIP, keep-alive and STUN values are reset; codec, audio, video, CTI and
        ' recording settings keep their saved values.
        My.Settings.sip_server = ""
        My.Settings.sip_server2 = ""
        My.Settings.sip_username = ""
        My.Settings.sip_password = ""
        My.Settings.sip_auth_name = ""
        My.Settings.sip_display_name = ""
        My.Settings.sip_domain = ""
        ' Non-empty defaults are port 5060, UDP, registration on, SRTP "None" and keep-alive 30;
        ' the STUN port becomes 0.
        My.Settings.sip_port = 5060
        My.Settings.sip_transport_type = "UDP"
        My.Settings.sip_register = True
        My.Settings.sip_srtp = "None"
        My.Settings.keep_alive = 30
        My.Settings.stun_server = ""
        My.Settings.stun_port = 0
        ' The controls are not refreshed here; VisibleChanged reloads them from My.Settings the
        ' next time the form is shown.
        My.Settings.Save()
    End Sub

    ' A saved value the list does not hold selects the value the code falls back to.
    Private Sub seleciona(cbx As ComboBox, valor As String, padrao As String)
        ' IndexOf compares the list items with Equals, so with string items only an exact,
        ' case-sensitive match selects; "udp" would not match "UDP".
        cbx.SelectedIndex = cbx.Items.IndexOf(valor)
        ' If the fallback is also missing, SelectedIndex stays -1 and the box shows no selection;
        ' save_settings then stores the box's Text as it stands.
        If cbx.SelectedIndex = -1 Then cbx.SelectedIndex = cbx.Items.IndexOf(padrao)
    End Sub

    ''' <summary>
    ''' Copies each saved value into its control and saves nothing, so edits abandoned by Cancel are
    ''' overwritten on the next show.
    ''' </summary>
    Private Sub load_settings()
        ' Geral
        chk_geral_debug.Checked = My.Settings.geral_debug
        chk_habilitar_mediaplayer.Checked = My.Settings.habilitar_mediaplayer
        chk_agenda_centralizada.Checked = My.Settings.agenda_centralizada
        chk_require_cbx_admin.Checked = My.Settings.require_cbx_admin
        chk_permissoes_ramal_mivetro.Checked = My.Settings.permissoes_ramal_mivetro
        chk_forcar_auto_atendimento.Checked = My.Settings.forcar_auto_atendimento

        ' SIP
        txt_sip_domain.Text = My.Settings.sip_domain
        txt_sip_server2.Text = My.Settings.sip_server2
        seleciona(cbx_sip_transport_type, My.Settings.sip_transport_type, "UDP")
        ' Numbers are shown with ToString and parsed back with CInt in save_settings, after
        ' numero_invalido has checked them.
        txt_sip_port.Text = My.Settings.sip_port.ToString()
        chk_sip_register.Checked = My.Settings.sip_register
        seleciona(cbx_sip_srtp, My.Settings.sip_srtp, "None")
        txt_keep_alive.Text = My.Settings.keep_alive.ToString()
        txt_stun_server.Text = My.Settings.stun_server
        txt_stun_port.Text = My.Settings.stun_port.ToString()
        ' Clears any Gainsboro shading left from a failed check before the form was last hidden.
        txt_sip_port.BackColor = Color.White
        txt_keep_alive.BackColor = Color.White
        txt_stun_port.BackColor = Color.White

        ' Áudio
        update_audio_devices()
        chk_audiocodec_pcmu.Checked = My.Settings.audiocodec_pcmu
        chk_audiocodec_pcma.Checked = My.Settings.audiocodec_pcma
        chk_audiocodec_g729.Checked = My.Settings.audiocodec_g729
        chk_audiocodec_g722.Checked = My.Settings.audiocodec_g722
        chk_audiocodec_g7221.Checked = My.Settings.audiocodec_g7221
        chk_audiocodec_gsm.Checked = My.Settings.audiocodec_gsm
        chk_audiocodec_ilbc.Checked = My.Settings.audiocodec_ilbc
        chk_audiocodec_amr.Checked = My.Settings.audiocodec_amr
        chk_audiocodec_speex.Checked = My.Settings.audiocodec_speex
        chk_audiocodec_opus.Checked = My.Settings.audiocodec_opus
        chk_audio_aec.Checked = My.Settings.audio_aec
        chk_audio_agc.Checked = My.Settings.audio_agc
        chk_audio_ans.Checked = My.Settings.audio_ans
        chk_audio_vad.Checked = My.Settings.audio_vad
        chk_audio_cgn.Checked = My.Settings.audio_cgn
        chk_disable_dsp.Checked = My.Settings.disable_dsp

        ' Vídeo (SetVideoResolution takes an unknown resolution as QVGA)
        chk_enable_video_calls.Checked = My.Settings.enable_video_calls
        chk_auto_answer_video.Checked = My.Settings.auto_answer_video
        seleciona(cbx_video_resolution, My.Settings.video_resolution, "QVGA")
        chk_videocodec_h263.Checked = My.Settings.videocodec_h263
        chk_videocodec_h2631998.Checked = My.Settings.videocodec_h2631998
        chk_videocodec_h264.Checked = My.Settings.videocodec_h264
        chk_videocodec_vp8.Checked = My.Settings.videocodec_vp8

        ' CTI (open_cti_url makes an HTTP request for "Background" and opens the browser otherwise)
        chk_cti_softphone.Checked = My.Settings.cti_softphone
        seleciona(cbx_cti_tipo, My.Settings.cti_tipo, "Navegador")
        chk_cti_receber.Checked = My.Settings.cti_receber
        chk_cti_atender.Checked = My.Settings.cti_atender
        chk_cti_efetuar.Checked = My.Settings.cti_efetuar
        chk_cti_desligar.Checked = My.Settings.cti_desligar
        chk_cti_perdida.Checked = My.Settings.cti_perdida
        txt_cti_url_receber.Text = My.Settings.cti_url_receber
        txt_cti_url_atender.Text = My.Settings.cti_url_atender
        txt_cti_url_efetuar.Text = My.Settings.cti_url_efetuar
        txt_cti_url_desligar.Text = My.Settings.cti_url_desligar
        txt_cti_url_perdida.Text = My.Settings.cti_url_perdida

        ' Gravação
        chk_record_call.Checked = My.Settings.record_call
        txt_record_call_path.Text = My.Settings.record_call_path
        txt_record_screen_path.Text = My.Settings.record_screen_path
    End Sub

    ''' <summary>
    ''' Writes every control back to My.Settings, and one Save at the end persists them all. cmd_ok
    ''' calls this only after numero_invalido accepts the three numeric fields, so the CInt
    ''' conversions below get text that Integer.TryParse already accepted.
    ''' </summary>
    Private Sub save_settings()
        My.Settings.geral_debug = chk_geral_debug.Checked
        My.Settings.habilitar_mediaplayer = chk_habilitar_mediaplayer.Checked
        My.Settings.agenda_centralizada = chk_agenda_centralizada.Checked
        My.Settings.require_cbx_admin = chk_require_cbx_admin.Checked
        My.Settings.permissoes_ramal_mivetro = chk_permissoes_ramal_mivetro.Checked
        My.Settings.forcar_auto_atendimento = chk_forcar_auto_atendimento.Checked

        ' Free-text fields are trimmed before saving, while the combo boxes store their Text
        ' untrimmed.
        My.Settings.sip_domain = txt_sip_domain.Text.Trim()
        My.Settings.sip_server2 = txt_sip_server2.Text.Trim()
        My.Settings.sip_transport_type = cbx_sip_transport_type.Text
        My.Settings.sip_port = CInt(txt_sip_port.Text)
        My.Settings.sip_register = chk_sip_register.Checked
        My.Settings.sip_srtp = cbx_sip_srtp.Text
        My.Settings.keep_alive = CInt(txt_keep_alive.Text)
        My.Settings.stun_server = txt_stun_server.Text.Trim()
        My.Settings.stun_port = CInt(txt_stun_port.Text)

        ' As frm_basic_settings, but an empty list leaves the saved device alone.
        If cbx_audio_mic.SelectedIndex >= 0 Then My.Settings.audio_device_mic = cbx_audio_mic.SelectedIndex
        If cbx_audio_speaker.SelectedIndex >= 0 Then My.Settings.audio_device_speaker = cbx_audio_speaker.SelectedIndex
        If cbx_audio_ring.SelectedIndex >= 0 Then My.Settings.audio_device_ring = cbx_audio_ring.SelectedIndex
        My.Settings.audiocodec_pcmu = chk_audiocodec_pcmu.Checked
        My.Settings.audiocodec_pcma = chk_audiocodec_pcma.Checked
        My.Settings.audiocodec_g729 = chk_audiocodec_g729.Checked
        My.Settings.audiocodec_g722 = chk_audiocodec_g722.Checked
        My.Settings.audiocodec_g7221 = chk_audiocodec_g7221.Checked
        My.Settings.audiocodec_gsm = chk_audiocodec_gsm.Checked
        My.Settings.audiocodec_ilbc = chk_audiocodec_ilbc.Checked
        My.Settings.audiocodec_amr = chk_audiocodec_amr.Checked
        My.Settings.audiocodec_speex = chk_audiocodec_speex.Checked
        My.Settings.audiocodec_opus = chk_audiocodec_opus.Checked
        My.Settings.audio_aec = chk_audio_aec.Checked
        My.Settings.audio_agc = chk_audio_agc.Checked
        My.Settings.audio_ans = chk_audio_ans.Checked
        My.Settings.audio_vad = chk_audio_vad.Checked
        My.Settings.audio_cgn = chk_audio_cgn.Checked
        My.Settings.disable_dsp = chk_disable_dsp.Checked

        My.Settings.enable_video_calls = chk_enable_video_calls.Checked
        My.Settings.auto_answer_video = chk_auto_answer_video.Checked
        ' The combo's Text is stored, so a box with no selection saves whatever text it shows.
        My.Settings.video_resolution = cbx_video_resolution.Text
        My.Settings.videocodec_h263 = chk_videocodec_h263.Checked
        My.Settings.videocodec_h2631998 = chk_videocodec_h2631998.Checked
        My.Settings.videocodec_h264 = chk_videocodec_h264.Checked
        My.Settings.videocodec_vp8 = chk_videocodec_vp8.Checked

        My.Settings.cti_softphone = chk_cti_softphone.Checked
        My.Settings.cti_tipo = cbx_cti_tipo.Text
        My.Settings.cti_receber = chk_cti_receber.Checked
        My.Settings.cti_atender = chk_cti_atender.Checked
        My.Settings.cti_efetuar = chk_cti_efetuar.Checked
        My.Settings.cti_desligar = chk_cti_desligar.Checked
        My.Settings.cti_perdida = chk_cti_perdida.Checked
        My.Settings.cti_url_receber = txt_cti_url_receber.Text.Trim()
        My.Settings.cti_url_atender = txt_cti_url_atender.Text.Trim()
        My.Settings.cti_url_efetuar = txt_cti_url_efetuar.Text.Trim()
        My.Settings.cti_url_desligar = txt_cti_url_desligar.Text.Trim()
        My.Settings.cti_url_perdida = txt_cti_url_perdida.Text.Trim()

        My.Settings.record_call = chk_record_call.Checked
        My.Settings.record_call_path = txt_record_call_path.Text.Trim()
        My.Settings.record_screen_path = txt_record_screen_path.Text.Trim()

        ' Save raises SettingsSaving, where MySettings assigns every property to itself before the
        ' values are written.
        My.Settings.Save()
    End Sub

    ' A field that is not a whole number from minimo to maximo is shaded and focused on its page.
    Private Function numero_invalido(txt As TextBox, minimo As Integer, maximo As Integer) As Boolean
        Dim valor As Integer
        ' For example, "5060" passes for the range 1 to 65535, while "0", "70000" or "50a" fails.
        ' The keep-alive field accepts any non-negative Int32.
        If Integer.TryParse(txt.Text, valor) AndAlso valor >= minimo AndAlso valor <= maximo Then
            txt.BackColor = Color.White
            Return False
        End If
        txt.BackColor = Color.Gainsboro
        ' All three checked fields are on tab_config_sip, so a failure always switches to that
        ' tab.
        TabControl1.SelectedTab = tab_config_sip
        txt.Focus()
        Return True
    End Function

    Private Sub cmd_ok_Click(sender As Object, e As EventArgs) Handles cmd_ok.Click
        ' Fields are checked in order; the first bad one is shaded and focused and nothing is
        ' saved.
        If numero_invalido(txt_sip_port, 1, 65535) Then Return
        If numero_invalido(txt_keep_alive, 0, Integer.MaxValue) Then Return
        If numero_invalido(txt_stun_port, 0, 65535) Then Return

        ' Saving comes before the hide and the restart, so My.Settings already holds the new
        ' values when the softphone restarts.
        save_settings()
        Me.Hide()

        ' Applied as frm_basic_settings does: the SDK is started again with the new settings.
        frm_softphone.deRegisterFromServer()
        ' This runs even when nothing changed, so every OK triggers a deregister and a restart.
        frm_softphone.restartFromServer()
    End Sub

    Private Sub cmd_cancelar_Click(sender As Object, e As EventArgs) Handles cmd_cancelar.Click
        ' Cancel only hides the form; edited controls keep their text until VisibleChanged reloads
        ' the saved values on the next show.
        Me.Hide()
    End Sub

    ' frm_softphone_Load removes tab_config_video from this instance once; closing only hides, so a
    ' new instance does not bring the tab back.
    Private Sub frm_settings_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Other close reasons, such as application exit or Windows shutdown, let the form close
        ' normally.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

End Class
