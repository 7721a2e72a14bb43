' Handles the softphone form's keypad, audio and recording work: it sends DTMF on the current
' line, picks audio devices and volume, and polls device counts so the device lists in other forms
' stay current. It also pastes and copies the dial display, records calls into folders named by
' date, and runs timers for registration checks and the contact refresh. The call-related methods
' index _CallSessions by _CurrentlyLine, so they always act on whichever line is current. Closing
' the window is always cancelled and a confirmation dialog is shown instead.
Imports System.ComponentModel
Imports System.Text

Partial Public Class frm_softphone
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Maps a keypad character to a DTMF event code, sent as RFC 2833 on the current line's
    ''' session. Digits send their own value, "*" sends 10 and "#" sends 11, each with 160 and True
    ''' as the last arguments. Any other string, including an empty one, sends nothing.
    ''' </summary>
    Public Sub send_dtmf(codigo As String)
        Select Case codigo
            Case "1"
                _sdkLib.sendDtmf(_CallSessions(_CurrentlyLine).getSessionId(), PortSIP.DTMF_METHOD.DTMF_RFC2833, 1, 160, True)
            Case "2"
                _sdkLib.sendDtmf(_CallSessions(_CurrentlyLine).getSessionId(), PortSIP.DTMF_METHOD.DTMF_RFC2833, 2, 160, True)
            Case "3"
                _sdkLib.sendDtmf(_CallSessions(_CurrentlyLine).getSessionId(), PortSIP.DTMF_METHOD.DTMF_RFC2833, 3, 160, True)
            Case "4"
                _sdkLib.sendDtmf(_CallSessions(_CurrentlyLine).getSessionId(), PortSIP.DTMF_METHOD.DTMF_RFC2833, 4, 160, True)
            Case "5"
                _sdkLib.sendDtmf(_CallSessions(_CurrentlyLine).getSessionId(), PortSIP.DTMF_METHOD.DTMF_RFC2833, 5, 160, True)
            Case "6"
                _sdkLib.sendDtmf(_CallSessions(_CurrentlyLine).getSessionId(), PortSIP.DTMF_METHOD.DTMF_RFC2833, 6, 160, True)
            Case "7"
                _sdkLib.sendDtmf(_CallSessions(_CurrentlyLine).getSessionId(), PortSIP.DTMF_METHOD.DTMF_RFC2833, 7, 160, True)
            Case "8"
                _sdkLib.sendDtmf(_CallSessions(_CurrentlyLine).getSessionId(), PortSIP.DTMF_METHOD.DTMF_RFC2833, 8, 160, True)
            Case "9"
                _sdkLib.sendDtmf(_CallSessions(_CurrentlyLine).getSessionId(), PortSIP.DTMF_METHOD.DTMF_RFC2833, 9, 160, True)
            Case "0"
                _sdkLib.sendDtmf(_CallSessions(_CurrentlyLine).getSessionId(), PortSIP.DTMF_METHOD.DTMF_RFC2833, 0, 160, True)
            Case "*"
                _sdkLib.sendDtmf(_CallSessions(_CurrentlyLine).getSessionId(), PortSIP.DTMF_METHOD.DTMF_RFC2833, 10, 160, True)
            Case "#"
                _sdkLib.sendDtmf(_CallSessions(_CurrentlyLine).getSessionId(), PortSIP.DTMF_METHOD.DTMF_RFC2833, 11, 160, True)
        End Select
    End Sub

    ''' <summary>
    ''' Sets the target height: at exactly the minimum height it targets the maximum, and at any
    ''' other height, even mid-resize, it targets the minimum. The resizing itself is left to
    ''' tmr_form_rezise, which this only enables.
    ''' </summary>
    Private Sub img_header_DoubleClick(sender As Object, e As EventArgs) Handles img_header.DoubleClick
        If Me.Height = FRM_MIN_HEIGH Then
            FRM_SET_HEIGH = FRM_MAX_HEIGH
        Else
            FRM_SET_HEIGH = FRM_MIN_HEIGH
        End If
        tmr_form_rezise.Enabled = True
    End Sub
    ''' <summary>
    ''' "Headset" selects the headset mic/speaker pair and any other mode selects the speakerphone
    ''' pair. Each stored setting is reduced by one before use, so a stored 1 selects device id 0.
    ''' </summary>
    Public Sub set_audio_mode()
        If APP_AUDIO_MODE = "Headset" Then
            _sdkLib.setAudioDeviceId(My.Settings.audio_device_mic - 1, My.Settings.audio_device_speaker - 1)
        Else
            _sdkLib.setAudioDeviceId(My.Settings.audio_device_speaker_mic - 1, My.Settings.audio_device_speaker_speaker - 1)
        End If
        ' Mic and speaker volume both come from the same trackbar, trk_speaker2.
        _sdkLib.setMicVolume(trk_speaker2.Value)
        _sdkLib.setSpeakerVolume(trk_speaker2.Value)
    End Sub


    Private Sub img_audio_mode_MouseUp(sender As Object, e As MouseEventArgs) Handles img_audio_mode.MouseUp
        mod_systray.audioModeMenu.Show(img_audio_mode, e.Location)
    End Sub
    ''' <summary>
    ''' Playout devices are counted first, and recording devices are only counted when the playout
    ''' count is unchanged. On a change, the interval goes to 5000 ms and the popup flag is set. The
    ''' next tick then hides frm_change_audio_devices and goes back to 1000 ms, so the popup stays
    ''' up for about five seconds.
    ''' </summary>
    Private Sub tmr_hardware_monitor_Tick(sender As Object, e As EventArgs) Handles tmr_hardware_monitor.Tick
        If show_change_hardware_form Then
            tmr_hardware_monitor.Interval = 1000
            show_change_hardware_form = False
            frm_change_audio_devices.Hide()
        Else
            Dim num_of_pd As Integer = _sdkLib.getNumOfPlayoutDevices()
            If Not num_of_pd = total_speaker_devices Then
                tmr_hardware_monitor.Interval = 5000
                update_device_list()
                show_change_hardware_form = True
                frm_audio_mode.update_audio_devices()
                frm_settings.update_audio_devices()
                frm_basic_settings.update_audio_devices()
                show_change_hardware_popup()
            Else
                Dim num_of_rec As Integer = _sdkLib.getNumOfRecordingDevices()
                If Not num_of_rec = total_mic_devices Then
                    tmr_hardware_monitor.Interval = 5000
                    update_device_list()
                    show_change_hardware_form = True
                    ' Here the popup is shown before the other forms refresh their lists, the
                    ' reverse of the playout branch.
                    show_change_hardware_popup()
                    frm_audio_mode.update_audio_devices()
                    frm_settings.update_audio_devices()
                    frm_basic_settings.update_audio_devices()
                End If
            End If
        End If
    End Sub

    Private Sub frm_softphone_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Ctrl+V keeps only the numeric characters of the clipboard text and appends them after
        ' softphone_clean_display runs. Ctrl+C copies the display only when it is not empty,
        ' because Clipboard.SetText rejects an empty string.
        If (e.Modifiers = Keys.Control) AndAlso (e.KeyCode = Keys.V) Then
            Dim value As String = limpa_string_clip_board(Clipboard.GetText())
            softphone_clean_display()
            lbl_display.Text = lbl_display.Text & value

        ElseIf (e.Modifiers = Keys.Control) AndAlso (e.KeyCode = Keys.C) Then
            Dim value As String = lbl_display.Text
            If value <> "" Then Clipboard.SetText(value)
        End If
    End Sub


    ''' <summary>
    ''' Keeps each character for which IsNumeric is true, so "(11) 98-76" becomes "119876" and an
    ''' empty input gives an empty result.
    ''' </summary>
    Public Function limpa_string_clip_board(value As String) As String
        Dim result As New StringBuilder()

        For i As Integer = 0 To value.Length - 1
            If IsNumeric(value.Chars(i)) Then
                result.Append(value.Chars(i))
            End If
        Next

        Return result.ToString()
    End Function

    Private Sub img_backspace_Click(sender As Object, e As EventArgs) Handles img_backspace.Click
        ' The display is only edited while the current line's session state is False. The last
        ' character is removed, and an empty display is left unchanged.
        If _CallSessions(_CurrentlyLine).getSessionState = False Then
            Dim current_number As String = lbl_display.Text
            If current_number.Length > 0 Then
                current_number = current_number.Substring(0, current_number.Length - 1)
                lbl_display.Text = current_number
            End If
        End If
    End Sub

    ''' <summary>
    ''' A move while maximized restores the window to Normal, so the form does not stay maximized.
    ''' </summary>
    Private Sub frm_softphone_Move(sender As Object, e As EventArgs) Handles Me.Move
        If WindowState = FormWindowState.Maximized Then
            WindowState = FormWindowState.Normal
        End If
    End Sub

    ''' <summary>
    ''' True starts recording and False stops it. A call that matches is_recording_call is ignored,
    ''' so repeated calls do nothing. When record_call is off, only the flag is reset and no stop is
    ''' sent.
    ''' </summary>
    Public Sub start_stop_recording_call(comando As Boolean)
        If Not My.Settings.record_call Then
            is_recording_call = False
        Else
            If Not comando = is_recording_call Then
                If comando Then
                    Dim audio_record_path As String
                    If My.Settings.record_call_path.Trim = "" Then
                        audio_record_path = get_audio_record_path()
                    Else
                        audio_record_path = My.Settings.record_call_path
                    End If
                    ' Appends year, month and day folders to the base path. The file name is the
                    ' time plus the SIP username, so a call at 14:03:09 by user 200 becomes
                    ' "14-03-09-200".
                    audio_record_path = audio_record_path & "\" & DateTime.Now.ToString("yyyy") & "\" & DateTime.Now.ToString("MM") & "\" & DateTime.Now.ToString("dd")
                    create_record_path(audio_record_path)
                    Dim filename As String = DateTime.Now.ToString("HH-mm-ss") & "-" & My.Settings.sip_username
                    Dim file_format As PortSIP.AUDIO_RECORDING_FILEFORMAT = PortSIP.AUDIO_RECORDING_FILEFORMAT.FILEFORMAT_WAVE

                    Dim ret As Integer = _sdkLib.startRecord(_CallSessions(_CurrentlyLine).getSessionId(), audio_record_path, filename, True _
                                               , file_format, PortSIP.RECORD_MODE.RECORD_BOTH, PortSIP.VIDEOCODEC_TYPE.VIDEO_CODEC_H264, PortSIP.RECORD_MODE.RECORD_RECV)

                    ' A non-zero return is only logged, at level 3. is_recording_call is still set
                    ' afterwards.
                    If Not ret = 0 Then
                        add_sip_log("Erro ao iniciar gravação", 3)
                    End If
                Else
                    _sdkLib.stopRecord(_CallSessions(_CurrentlyLine).getSessionId())
                End If
                is_recording_call = comando
            End If
        End If
    End Sub
    ''' <summary>
    ''' Each tick runs the registration-attempt check first, then the failover check.
    ''' </summary>
    Private Sub Tmr_register_track_Tick(sender As Object, e As EventArgs) Handles tmr_register_track.Tick
        checa_tentativa_registro()
        checa_fail_over()
    End Sub
    Private Sub Img_atender_video_Click(sender As Object, e As EventArgs) Handles img_atender_video.Click
        softphone_atender(True)
    End Sub

    ''' <summary>
    ''' Shows or hides the two video form buttons and the video answer button together, and enables
    ''' or disables them to match.
    ''' </summary>
    Public Sub video_form_settigns(enable As Boolean)
        img_video_form.Visible = enable
        img_video_form.Enabled = enable

        img_video_form2.Visible = enable
        img_video_form2.Enabled = enable

        img_atender_video.Visible = enable
        img_atender_video.Enabled = enable
    End Sub

    Private Sub Img_contacts_Click(sender As Object, e As EventArgs) Handles img_contacts.Click
        frm_contatos.Show()
    End Sub

    Private Sub Tmr_update_contatos_Tick(sender As Object, e As EventArgs) Handles tmr_update_contatos.Tick
        ' The counter only advances while the centralized agenda is on. When it reads 10, the
        ' timer is disabled and sf_check_conatos runs through Invoke, so the check fires once.
        If My.Settings.agenda_centralizada Then
            If delay_sf_update_contatos = 10 Then
                tmr_update_contatos.Enabled = False
                Invoke(New MethodInvoker(Sub() sf_check_conatos()))
            End If
            delay_sf_update_contatos = delay_sf_update_contatos + 1
        End If
    End Sub

    Private Sub frm_softphone_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' The focus call only runs after the modal dialog closes. Because e.Cancel is always set,
        ' the form itself never closes here.
        frm_confirmacao.ShowDialog()
        frm_confirmacao.cmd_minimizar.Focus()
        e.Cancel = True
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Container components are released only on an explicit dispose. The base Dispose runs
            ' in Finally, so it runs even if that step throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
