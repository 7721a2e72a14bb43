' Startup and teardown for the softphone form's SIP stack. startup_softphone builds the PortSIP
' library, initializes it, applies the user account and the media settings, and optionally
' registers. unregister_sip and deRegisterFromServer undo those steps in reverse order. The
' _SIPInited and _SIPLogined flags are the state shared by these paths: most helpers return early
' unless _SIPInited is set, so startup must set it before it calls them. Call slots live in
' _CallSessions and are scanned from LINE_BASE to MAX_LINES by the session lookup and by both
' teardown routines.
Imports System.Text
Imports SOFTPHONE.PortSIP
Partial Public Class frm_softphone
    Inherits System.Windows.Forms.Form
    Implements SIPCallbackEvents

    ''' <summary>
    ''' A VB array bound is the upper index, so this holds MAX_LINES + 1 slots (0..MAX_LINES); the
    ''' loops in this class only visit LINE_BASE through MAX_LINES.
    ''' </summary>
    Friend _CallSessions(MAX_LINES) As Session

    Private SESSION_COUNTER As Double = 0

    Public SF_IS_RINGING As Boolean = False
    Public SF_DIAL_TONE As Boolean = False
    Public FORCE_UNHOLD As Boolean = False
    ''' <summary>
    ''' Set only after a successful initialize and cleared on every teardown path; helpers below
    ''' test it before touching _sdkLib.
    ''' </summary>
    Friend _SIPInited As Boolean = False
    ''' <summary>
    ''' Cleared when the server is unregistered; the teardown routines call unRegisterServer only
    ''' when it is True.
    ''' </summary>
    Friend _SIPLogined As Boolean = False
    ''' <summary>
    ''' Kept in step with ComboBoxLines: both teardown routines reset this to 1 together with
    ''' SelectedIndex 0.
    ''' </summary>
    Friend _CurrentlyLine As Integer = 1

    Public show_log_form As Boolean = My.Settings.geral_debug

    Private tmr_blink_state_hold As Integer = 0
    Private tmr_blink_way_hold As Boolean = True

    Private multi_tenancy As Boolean = False
    Private multi_tenancy_account_separator As String = "$"
    Private img_line_blink_state_incoming As Boolean = False
    Public main_panel_mode As String = "keypad"


    Private FRM_MAX_HEIGH As Integer = 394
    Private FRM_MIN_HEIGH As Integer = 170
    Private FRM_MAX_WIDTH As Integer = 300
    Private FRM_SET_HEIGH As Integer = FRM_MAX_HEIGH
    Private FRM_POPUP_HEIGH As Integer = frm_popup_call.Height
    Private FRM_POPUP_WIDTH As Integer = frm_popup_call.Width

    Private clean_display = False
    Private CALL_CONFERENCE As Boolean = False

    Public list_speaker_devices As New List(Of String) From {}
    Public list_mic_devices As New List(Of String) From {}

    Public list_camera_devices As New List(Of String) From {}
    Public list_ring_device As New List(Of String) From {}
    Public total_speaker_devices As Integer = 0
    Public total_mic_devices As Integer = 0
    Public show_change_hardware_form As Boolean = False
    Public is_recording_call As Boolean = False

    Public APP_NAME As String = "CytaRa"
    Public APP_SIP_UA As String = "MIVETRO-SF V1.0"
    Public APP_DND As Boolean = False
    Public APP_AUTO_ANSWER As Boolean = False
    Public APP_CFW As String = ""

    Private APP_ANSWER_VIDEO As Boolean = True
    Private APP_VIDEO_CALL As Boolean = True

    Private APP_MUTE_MIC As Boolean = False

    Private callCounter As Double = 0

    Public ring_file_path As String = AppDomain.CurrentDomain.BaseDirectory + "Ring.wav"
    Public ringback_file_path As String = AppDomain.CurrentDomain.BaseDirectory + "Ringback_tone.wav"

    ''' <summary>
    ''' The WaveFileReader constructors open these files while the form is being constructed, so
    ''' Ring.wav and Ringback_tone.wav must exist in the application base directory or the form
    ''' cannot be created.
    ''' </summary>
    Public ring_file As New NAudio.Wave.WaveFileReader(ring_file_path)
    Public ringback_file As New NAudio.Wave.WaveFileReader(ringback_file_path)

    Public ring_sound As New NAudio.Wave.WaveOut
    Public ringback_sound As New NAudio.Wave.WaveOut

    Public delay_sf_update_contatos As Integer = 0

    Public APP_AUDIO_MODE As String = "Headset"
    Public UA_expected As String = "MivetroPBX"
    Public UA_error As Integer = 0

    Public status_agente As Integer = 0
    Public last_update_status_agente As Date = Date.Now
    Public motivo_pausa As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim result As CreateParams
            result = MyBase.CreateParams
            ' OR-ing in the Win32 window-class style 0x20000 (CS_DROPSHADOW) adds a drop shadow to
            ' the form while keeping every style the base class already set.
            result.ClassStyle = result.ClassStyle Or &H20000
            Return result
        End Get
    End Property

    ''' <summary>
    ''' The line that holds the session id, or -1 when no line holds it.
    ''' </summary>
    Private Function findSession(ByVal sessionId As Integer) As Integer
        ' Linear scan that stops at the first slot whose id matches; slots below LINE_BASE are
        ' never checked.
        Dim index As Integer = -1
        For i As Integer = LINE_BASE To MAX_LINES
            If _CallSessions(i).getSessionId() = sessionId Then
                index = i
                Exit For
            End If
        Next
        Return index
    End Function

    Private Sub InitDefaultAudioCodecs()
        If Not _SIPInited Then Return
        ' The codec list is cleared first so that repeated calls replace the list instead of
        ' adding to it.
        _sdkLib.clearAudioCodec()
        _sdkLib.addAudioCodec(AUDIOCODEC_TYPE.AUDIOCODEC_PCMU)
        _sdkLib.addAudioCodec(AUDIOCODEC_TYPE.AUDIOCODEC_PCMA)
        _sdkLib.addAudioCodec(AUDIOCODEC_TYPE.AUDIOCODEC_G729)
        ' DTMF is registered like a codec so key tones can be sent alongside the voice codecs
        ' above.
        _sdkLib.addAudioCodec(AUDIOCODEC_TYPE.AUDIOCODEC_DTMF)
    End Sub

    Friend Sub SetVideoResolution()
        If Not _SIPInited Then Return
        ' These defaults are overwritten by every branch, so an unknown or empty setting ends at
        ' Case Else (320x240), not at 352x288.
        Dim width As Integer = 352
        Dim height As Integer = 288
        Select Case My.Settings.video_resolution
            Case "QCIF"
                width = 176
                height = 144
            Case "CIF"
                width = 352
                height = 288
            Case "VGA"
                width = 640
                height = 480
            Case "SVGA"
                width = 800
                height = 600
            Case "XVGA"
                width = 1024
                height = 768
            Case "720P"
                width = 1280
                height = 720
            Case "QVGA"
                width = 320
                height = 240
            Case Else
                width = 320
                height = 240
        End Select
        _sdkLib.setVideoResolution(width, height)
    End Sub

    Private Sub SetSRTPType()
        If Not _SIPInited Then Return
        ' Any value other than "Prefer" or "Force" leaves SRTP off.
        Dim srtpPolicy As SRTP_POLICY = SRTP_POLICY.SRTP_POLICY_NONE
        Select Case My.Settings.sip_srtp
            Case "None"
                srtpPolicy = SRTP_POLICY.SRTP_POLICY_NONE
            Case "Prefer"
                srtpPolicy = SRTP_POLICY.SRTP_POLICY_PREFER
            Case "Force"
                srtpPolicy = SRTP_POLICY.SRTP_POLICY_FORCE
            Case Else
                srtpPolicy = SRTP_POLICY.SRTP_POLICY_NONE
        End Select
        _sdkLib.setSrtpPolicy(srtpPolicy, True)
    End Sub

    Private Function getLocalIP() As String
        Dim localIP As New StringBuilder()
        ' Setting Length pads the builder with 64 null characters, giving the SDK a writable
        ' 64-character buffer.
        localIP.Length = 64
        Dim nics As Integer = _sdkLib.getNICNums()
        For i As Integer = 0 To nics - 1
            _sdkLib.getLocalIpAddress(i, localIP, 64)
            ' An address without ':' is taken to be IPv4, so the first such NIC wins; if every
            ' address has a colon, the last one read is returned, and with zero NICs the padded
            ' buffer comes back unchanged.
            If localIP.ToString().IndexOf(":") = -1 Then
                Exit For
            End If
        Next
        Return localIP.ToString()
    End Function

    Private Function joinConference(ByVal index As Integer) As Integer
        If Not _SIPInited Then Return 0
        ' Does nothing unless conference mode has been switched on through CALL_CONFERENCE.
        If Not CALL_CONFERENCE Then Return 0
        _sdkLib.joinToConference(_CallSessions(index).getSessionId())
        ' A session that is up may be on hold, so after it joins the conference it is taken off
        ' hold and its hold flag and displayed state are updated to match.
        If _CallSessions(index).getSessionState() Then
            _sdkLib.unHold(_CallSessions(index).getSessionId())
            _CallSessions(index).setHoldState(False)
            _CallSessions(index).wn_set_session_state("UP")
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Clears the flags and the line selection, then runs the full startup again, which builds a
    ''' new library instance; it does not unregister or uninitialize, which is what
    ''' deRegisterFromServer does.
    ''' </summary>
    Friend Sub restartFromServer()
        _SIPInited = False
        _SIPLogined = False
        _CurrentlyLine = 1
        ComboBoxLines.SelectedIndex = 0
        startup_softphone()
    End Sub

    Friend Sub deRegisterFromServer()
        If Not _SIPInited Then Return
        For i As Integer = LINE_BASE To MAX_LINES
            ' Calls still ringing in are refused with SIP 486 (Busy Here); established calls are
            ' hung up; every slot is then reset, whatever its state.
            If _CallSessions(i).getRecvCallState() Then
                _sdkLib.rejectCall(_CallSessions(i).getSessionId(), 486)
            ElseIf _CallSessions(i).getSessionState() Then
                _sdkLib.hangUp(_CallSessions(i).getSessionId())
            End If
            _CallSessions(i).reset()
        Next
        ' Calls are ended before unregistering, and unregistering comes before unInitialize,
        ' because once the library is uninitialized nothing more can be sent.
        If _SIPLogined Then
            _sdkLib.unRegisterServer()
            _SIPLogined = False
        End If
        If _SIPInited Then
            _sdkLib.unInitialize()
            _sdkLib.releaseCallbackHandlers()
            _SIPInited = False
        End If
        ComboBoxLines.SelectedIndex = 0
        _CurrentlyLine = 1
    End Sub

    Public Sub update_device_list()
        list_camera_devices.Clear()
        list_mic_devices.Clear()
        list_speaker_devices.Clear()
        list_ring_device.Clear()

        ' Index 0 is the system-default entry, so when every name lookup succeeds, list index =
        ' SDK device index + 1 (SDK device 0 is list item 1).
        list_speaker_devices.Add("Padrão do sistema")
        Dim num As Integer = _sdkLib.getNumOfPlayoutDevices()
        ' Holds the SDK's device count, which can exceed the list length minus one because a
        ' device whose name lookup returns nonzero is skipped.
        total_speaker_devices = num
        Dim caps As Object
        Dim i As Integer
        Dim deviceName As StringBuilder
        For i = 0 To num - 1
            deviceName = New StringBuilder()
            deviceName.Length = 256
            If _sdkLib.getPlayoutDeviceName(i, deviceName, 256) = 0 Then list_speaker_devices.Add(deviceName.ToString())
            deviceName = Nothing
            GC.Collect()
        Next

        list_mic_devices.Add("Padrão do sistema")
        num = _sdkLib.getNumOfRecordingDevices()
        total_mic_devices = num
        Dim j As Integer
        Dim micName As StringBuilder
        For j = 0 To num - 1
            micName = New StringBuilder()
            micName.Length = 256
            If _sdkLib.getRecordingDeviceName(j, micName, 256) = 0 Then list_mic_devices.Add(micName.ToString())
            micName = Nothing
            GC.Collect()
        Next

        ' Cameras get no default entry, so list index equals SDK index only while every lookup
        ' succeeds.
        num = _sdkLib.getNumOfVideoCaptureDevices()
        Dim k As Integer
        Dim uniqueId, cameraName As StringBuilder
        For k = 0 To num - 1
            uniqueId = New StringBuilder()
            uniqueId.Length = 256
            cameraName = New StringBuilder()
            cameraName.Length = 256
            If _sdkLib.getVideoCaptureDeviceName(k, uniqueId, 256, cameraName, 256) = 0 Then list_camera_devices.Add(cameraName.ToString())
            uniqueId = Nothing
            cameraName = Nothing
            GC.Collect()
        Next

        ' Ring devices come from NAudio's WaveOut enumeration, not the SIP SDK, so their order and
        ' count can differ from the speaker list; caps is an Object, so ProductName is resolved
        ' late-bound.
        For n As Integer = 0 To NAudio.Wave.WaveOut.DeviceCount - 1
            caps = NAudio.Wave.WaveOut.GetCapabilities(n)
            list_ring_device.Add(CStr(caps.ProductName))
        Next

        ' The settings and audio-mode forms rebuild their device pickers from the lists filled
        ' above, so the lists must be complete before these calls.
        frm_basic_settings.update_audio_devices()
        frm_settings.update_audio_devices()
        frm_audio_mode.update_audio_devices()
    End Sub

    Private Sub loadDevices()
        If Not _SIPInited Then Return
        update_device_list()
        ' Device enumeration requires an initialized library, which the guard above ensures, and
        ' only then is the hardware monitor timer started.
        tmr_hardware_monitor.Enabled = True

        Dim volume As Integer = _sdkLib.getSpeakerVolume()
        trk_speaker2.Minimum = 0
        trk_speaker2.Maximum = 255
        ' TrackBar.Value throws when outside Minimum..Maximum, so this relies on the SDK reporting
        ' a volume between 0 and 255.
        trk_speaker2.Value = volume
        ' The value just read is written back, so the slider and the SDK start from the same
        ' level.
        _sdkLib.setSpeakerVolume(volume)
        Dim speakerPercent As Double = (trk_speaker2.Value * 100) / trk_speaker2.Maximum

        volume = _sdkLib.getMicVolume()
        trk_microphone.Minimum = 0
        trk_microphone.Maximum = 255
        trk_microphone.Value = volume
        trk_microphone.Value = volume
        Dim micPercent As Double = (trk_microphone.Value * 100) / trk_microphone.Maximum
    End Sub

    Private Sub UpdateAudioCodecs()
        If Not _SIPInited Then Return
        _sdkLib.clearAudioCodec()
        ' Only codecs enabled in settings are added, in the fixed order written here.
        If My.Settings.audiocodec_pcmu Then _sdkLib.addAudioCodec(AUDIOCODEC_TYPE.AUDIOCODEC_PCMU)
        If My.Settings.audiocodec_pcma Then _sdkLib.addAudioCodec(AUDIOCODEC_TYPE.AUDIOCODEC_PCMA)
        If My.Settings.audiocodec_g729 Then _sdkLib.addAudioCodec(AUDIOCODEC_TYPE.AUDIOCODEC_G729)
        If My.Settings.audiocodec_ilbc Then _sdkLib.addAudioCodec(AUDIOCODEC_TYPE.AUDIOCODEC_ILBC)
        If My.Settings.audiocodec_gsm Then _sdkLib.addAudioCodec(AUDIOCODEC_TYPE.AUDIOCODEC_GSM)
        If My.Settings.audiocodec_amr Then _sdkLib.addAudioCodec(AUDIOCODEC_TYPE.AUDIOCODEC_AMR)
        If My.Settings.audiocodec_g722 Then _sdkLib.addAudioCodec(AUDIOCODEC_TYPE.AUDIOCODEC_G722)
        If My.Settings.audiocodec_speex Then _sdkLib.addAudioCodec(AUDIOCODEC_TYPE.AUDIOCODEC_SPEEX)
        If My.Settings.audiocodec_g7221 Then _sdkLib.addAudioCodec(AUDIOCODEC_TYPE.AUDIOCODEC_G7221)
        If My.Settings.audiocodec_opus Then _sdkLib.addAudioCodec(AUDIOCODEC_TYPE.AUDIOCODEC_OPUS)
        ' DTMF is added whatever the settings say, so key tones stay available even when no voice
        ' codec is ticked.
        _sdkLib.addAudioCodec(AUDIOCODEC_TYPE.AUDIOCODEC_DTMF)
    End Sub

    Private Sub UpdateVideoCodecs()
        If Not _SIPInited Then Return
        _sdkLib.clearVideoCodec()
        If My.Settings.videocodec_h263 Then _sdkLib.addVideoCodec(VIDEOCODEC_TYPE.VIDEO_CODEC_H263)
        If My.Settings.videocodec_h2631998 Then _sdkLib.addVideoCodec(VIDEOCODEC_TYPE.VIDEO_CODEC_H263_1998)
        If My.Settings.videocodec_h264 Then _sdkLib.addVideoCodec(VIDEOCODEC_TYPE.VIDEO_CODEC_H264)
        If My.Settings.videocodec_vp8 Then _sdkLib.addVideoCodec(VIDEOCODEC_TYPE.VIDEO_CODEC_VP8)
    End Sub

    Public Function check_init_settings() As Boolean
        ' Any one empty field, or port 0, makes startup open the basic settings dialog instead of
        ' registering; the domain, display name and STUN fields are not required.
        If My.Settings.sip_auth_name = "" Then Return False
        If My.Settings.sip_password = "" Then Return False
        If My.Settings.sip_port = 0 Then Return False
        If My.Settings.sip_server = "" Then Return False
        If My.Settings.sip_username = "" Then Return False
        If My.Settings.sip_transport_type = "" Then Return False
        Return True
    End Function

    Public Sub call_settings()
        If Not _SIPInited Then Return
        ' Each audio-processing setting maps to the SDK's default mode when True and to its off
        ' mode when False; CNG is driven by the setting named audio_cgn.
        If My.Settings.audio_aec Then
            _sdkLib.enableAEC(EC_MODES.EC_DEFAULT)
        Else
            _sdkLib.enableAEC(EC_MODES.EC_NONE)
        End If
        If My.Settings.audio_vad Then
            _sdkLib.enableVAD(True)
        Else
            _sdkLib.enableVAD(False)
        End If
        If My.Settings.audio_cgn Then
            _sdkLib.enableCNG(True)
        Else
            _sdkLib.enableCNG(False)
        End If
        If My.Settings.audio_agc Then
            _sdkLib.enableAGC(AGC_MODES.AGC_DEFAULT)
        Else
            _sdkLib.enableAGC(AGC_MODES.AGC_NONE)
        End If
        If My.Settings.audio_ans Then
            _sdkLib.enableANS(NS_MODES.NS_DEFAULT)
        Else
            _sdkLib.enableANS(NS_MODES.NS_NONE)
        End If
        ' Do-not-disturb comes from the in-memory APP_DND flag, not from a setting.
        _sdkLib.setDoNotDisturb(APP_DND)
    End Sub

    ''' <summary>
    ''' Same teardown as deRegisterFromServer, but the line selection and _CurrentlyLine are left
    ''' unchanged.
    ''' </summary>
    Public Sub unregister_sip()
        If Not _SIPInited Then Return
        For i As Integer = LINE_BASE To MAX_LINES
            If _CallSessions(i).getRecvCallState() Then
                _sdkLib.rejectCall(_CallSessions(i).getSessionId(), 486)
            ElseIf _CallSessions(i).getSessionState() Then
                _sdkLib.hangUp(_CallSessions(i).getSessionId())
            End If
            _CallSessions(i).reset()
        Next
        If _SIPLogined Then
            _sdkLib.unRegisterServer()
            _SIPLogined = False
        End If
        If _SIPInited Then
            _sdkLib.unInitialize()
            _sdkLib.releaseCallbackHandlers()
            _SIPInited = False
        End If
    End Sub

    Public Sub startup_softphone()
        Dim rnd As New Random()
        ' Next(1000, 5000) returns 1000..4999, so the local SIP port falls in 5000..8999; for
        ' example a draw of 1234 binds port 5234.
        Dim localPort As Integer = rnd.Next(1000, 5000) + 4000
        Dim transport As TRANSPORT_TYPE = TRANSPORT_TYPE.TRANSPORT_UDP
        Dim logPath As String
        Dim rt As Integer
        Dim licenseKey As String
        Dim settingsOk As Boolean

        ' Any value other than the four names listed falls back to UDP.
        Select Case My.Settings.sip_transport_type
            Case "UDP"
                transport = TRANSPORT_TYPE.TRANSPORT_UDP
            Case "TLS"
                transport = TRANSPORT_TYPE.TRANSPORT_TLS
            Case "TCP"
                transport = TRANSPORT_TYPE.TRANSPORT_TCP
            Case "PERS"
                transport = TRANSPORT_TYPE.TRANSPORT_PERS
            Case Else
                transport = TRANSPORT_TYPE.TRANSPORT_UDP
        End Select

        APP_ANSWER_VIDEO = My.Settings.auto_answer_video
        APP_VIDEO_CALL = My.Settings.enable_video_calls

        ' The four video buttons are shown and enabled together, or hidden and disabled together,
        ' according to enable_video_calls.
        If Not APP_VIDEO_CALL Then
            img_chamar_video.Visible = False
            img_chamar_video.Enabled = False
            img_video_form.Visible = False
            img_video_form.Enabled = False
            img_video_form2.Visible = False
            img_video_form2.Enabled = False
            img_atender_video.Visible = False
            img_atender_video.Enabled = False
        Else
            img_chamar_video.Visible = True
            img_chamar_video.Enabled = True
            img_video_form.Visible = True
            img_video_form.Enabled = True
            img_video_form2.Visible = True
            img_video_form2.Enabled = True
            img_atender_video.Visible = True
            img_atender_video.Enabled = True
        End If

        ' A new library instance is built on every startup, with this form passed in to receive
        ' the SIPCallbackEvents callbacks.
        _sdkLib = New PortSIPLib(0, 0, Me)
        _sdkLib.createCallbackHandlers()

        logPath = mdl_commons.get_log_path()

        ' The library is sized for MAX_LINES sessions, matching the _CallSessions slots; a nonzero
        ' return means failure, and the callback handlers are then released.
        rt = _sdkLib.initialize(transport, "0.0.0.0", localPort, PORTSIP_LOG_LEVEL.PORTSIP_LOG_NONE, logPath, MAX_LINES, APP_SIP_UA, 0, 0, "\", "", False)

        If rt <> 0 Then
            _sdkLib.releaseCallbackHandlers()
            MessageBox.Show("Erro de inicialização.", "Atenção", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            ' Must be set before loadDevices and the configuration helpers below, since each of
            ' them returns early while this flag is False.
            _SIPInited = True
            mdl_commons.add_sip_log("Inicializado.", 0)

            loadDevices()

            licenseKey = "<ENCRYPTED_PORTSIP_LICENSE_KEY>"
            rt = _sdkLib.setLicenseKey(mdl_commons._a_decode(CStr(mdl_commons._b_decode(licenseKey)), mdl_commons._a_k, mdl_commons._a_iK))

            settingsOk = check_init_settings()

            ' With incomplete settings the dialog is shown modally and startup ends there; no user
            ' is set and nothing is registered.
            If Not settingsOk Then
                frm_basic_settings.ShowDialog()
            Else
                ' The registration-control module decides which server to use; a value of 1 in
                ' servidor_sip_registrar selects sip_server, and any other value selects
                ' sip_server2.
                mdl_controle_registro.checa_servidores_sip()
                mdl_controle_registro.atualiza_tentativa_registro()
                mdl_controle_registro.atualiza_check_sip_failover()
                tmr_register_track.Enabled = True

                Dim sipServer As String
                If mdl_controle_registro.servidor_sip_registrar = 1 Then
                    sipServer = My.Settings.sip_server
                Else
                    sipServer = My.Settings.sip_server2
                End If

                Dim userName As String = My.Settings.sip_username
                Dim password As String = My.Settings.sip_password
                Dim userDomain As String = My.Settings.sip_domain
                Dim displayName As String = My.Settings.sip_display_name
                Dim authName As String = My.Settings.sip_auth_name
                Dim sipPort As Integer = My.Settings.sip_port
                Dim stunPort As Integer = My.Settings.stun_port
                Dim stunServer As String = My.Settings.stun_server
                Dim outboundServerPort As Integer = 0
                Dim outboundServer As String = ""
                Dim localIP As String = getLocalIP()

                rnd = Nothing
                GC.Collect()

                ' A nonzero return means the account could not be applied; the library is then
                ' uninitialized, its handlers released and the SIP log cleared.
                rt = _sdkLib.setUser(userName, displayName, authName, password, "", sipServer, sipPort, stunServer, stunPort, outboundServer, outboundServerPort)

                If rt <> 0 Then
                    _sdkLib.unInitialize()
                    _sdkLib.releaseCallbackHandlers()
                    _SIPInited = False
                    mdl_commons.clean_sip_log()
                    MessageBox.Show("Erro ao configurar usuario.", "Atenção", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    ' Declares which INFO and NOTIFY body types the stack will accept.
                    _sdkLib.addSupportedMimeType("INFO", "text", "plain")
                    _sdkLib.addSupportedMimeType("NOTIFY", "application", "media_control+xml")

                    mdl_commons.add_sip_log("Succeeded set user information.", 0)

                    SetSRTPType()

                    rt = _sdkLib.setKeepAliveTime(My.Settings.keep_alive)

                    ' The local camera preview is drawn into the panel on frm_video, so that
                    ' form's panel handle must exist at this point.
                    _sdkLib.setLocalVideoWindow(frm_video.localVideoPanel.Handle)

                    ' Microphone and speaker start unmuted on every startup.
                    softphone_mute(False, False)

                    SetVideoResolution()
                    SetVideoQuality()

                    ' The codec lists from settings replace any list set earlier, since each
                    ' update clears before adding.
                    UpdateAudioCodecs()
                    UpdateVideoCodecs()

                    call_settings()

                    ' Registration is optional; without it the stack stays initialized but not
                    ' registered.
                    If My.Settings.sip_register Then
                        rt = _sdkLib.registerServer(120, 0)
                        ' On a nonzero return the stack is torn down as in the other failure
                        ' paths, with _SIPInited cleared before unInitialize.
                        If rt <> 0 Then
                            _SIPInited = False
                            _SIPLogined = False
                            _sdkLib.unInitialize()
                            _sdkLib.releaseCallbackHandlers()
                            mdl_commons.clean_sip_log()
                            MessageBox.Show("Erro ao registrar ramal.", "Atenção", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                        mdl_commons.add_sip_log("Registrando...", 0)
                    End If

                    ' Starts the session timer once the user has been applied, whether or not
                    ' registration was requested.
                    tmr_session.Enabled = True
                End If
            End If
        End If
    End Sub

End Class
