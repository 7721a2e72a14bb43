' Handles the SIP library's callback events and runs call control for the softphone form's phone
' lines. Most callbacks map the SDK session id to a line with findSession and pass a log line to
' add_sip_log or add_debug_log through Me.Invoke, which runs it on the form's UI thread and blocks
' until it finishes. Per-line state lives in _CallSessions, indexed by a 1-based line number held
' in _CurrentlyLine; ComboBoxLines uses that number minus one. Next to the SDK session id, each
' line carries a state string (IDLE, SELECTED, INCOMMING, UP, HOLD) that the dial, answer,
' hang-up, transfer and line-selection routines read and set. The registration callbacks set
' _SIPLogined and _SIPInited, and each of those routines checks the flags before it acts.
Imports System.Data.SQLite
Imports SOFTPHONE.PortSIP

Partial Public Class frm_softphone
    Inherits System.Windows.Forms.Form
    Implements PortSIP.SIPCallbackEvents
    'MODULES NEEDED FOR SIP FUNCTION AND SIP EVENTS

#Region "INIT AND WINDOWS CONTROL"


#End Region

#Region "MAIN OBJECT VARS"
#End Region

#Region "CALLBACKS"
    'Events and call back events of our phone
    '_CallbackPlayAudioFileFinished
    Public Function onPlayAudioFileFinished(ByVal callbackIndex As Integer, ByVal callbackObject As Integer, ByVal sessionId As Integer, ByVal fileName As String) As Integer Implements PortSIP.SIPCallbackEvents.onPlayAudioFileFinished
        ' findSession returns -1 when no line owns this SDK session id, and the event is then
        ' dropped with a 0 result.
        Dim idx = findSession(sessionId)
        If idx = -1 Then
            Return 0
        End If

        Dim print_line As String
        print_line = "Play audio file - "
        print_line = print_line + fileName
        print_line = print_line + " end on line: "
        print_line = print_line + idx.ToString()
        ' Invoke is synchronous, so add_sip_log has already run with this text when the callback
        ' returns.
        Me.Invoke(New MethodInvoker(Sub() add_sip_log(print_line, 0)))

        Return 0
    End Function

    '_CallbackPlayVideoFileFinished
    Public Function onPlayVideoFileFinished(ByVal callbackIndex As Integer, ByVal callbackObject As Integer, ByVal sessionId As Integer) As Integer Implements PortSIP.SIPCallbackEvents.onPlayVideoFileFinished
        ' An unknown session is ignored here the same way as in the audio-file callback above.
        Dim idx = findSession(sessionId)
        If idx = -1 Then
            Return 0
        End If

        Dim print_line As String
        print_line = "Play video file end on line: "
        print_line = print_line + idx.ToString()
        Me.Invoke(New MethodInvoker(Sub() add_sip_log(print_line, 0)))

        Return 0
    End Function

#Region "PRESENCE"
    ''' <summary>
    ''' The presence events in this region return 0 and take no other action.
    ''' </summary>
    Public Function onPresenceOffline(ByVal callbackIndex As Integer, ByVal callbackObject As Integer, ByVal fromDisplayName As String, ByVal from As String) As Integer Implements PortSIP.SIPCallbackEvents.onPresenceOffline
        Return 0
    End Function

    '_CallbackPresenceOnline
    Public Function onPresenceOnline(ByVal callbackIndex As Integer, ByVal callbackObject As Integer, ByVal fromDisplayName As String, ByVal from As String, ByVal stateText As String) As Integer Implements PortSIP.SIPCallbackEvents.onPresenceOnline
        Return 0
    End Function

    '_CallbackPresenceRecvSubscribe
    Public Function onPresenceRecvSubscribe(ByVal callbackIndex As Integer, ByVal callbackObject As Integer, ByVal subscribeId As Integer, ByVal fromDisplayName As String, ByVal from As String, ByVal subject As String) As Integer Implements PortSIP.SIPCallbackEvents.onPresenceRecvSubscribe
        Return 0
    End Function
#End Region

    '_CallbackReceivedRefer
    Public Function onReceivedRefer(ByVal callbackIndex As Integer, ByVal callbackObject As Integer, ByVal sessionId As Integer, ByVal referId As Integer, ByVal [to] As String, ByVal from As String, ByVal referSipMessage As System.Text.StringBuilder) As Integer Implements PortSIP.SIPCallbackEvents.onReceivedRefer
        ' With no matching line there is no slot for the transferred call, so the REFER is refused
        ' before anything is logged.
        Dim idx = findSession(sessionId)
        If idx = -1 Then
            'Send 481 status code back.
            _sdkLib.rejectRefer(referId)
            Return 0
        End If

        Dim print_line As String
        print_line = "Received REFER on line "
        print_line = print_line & idx.ToString()
        print_line = print_line + ", refer to "
        print_line = print_line + [to]
        ' Because Invoke waits for the lambda to finish, print_line can be reassigned below
        ' without changing the text already logged.
        Me.Invoke(New MethodInvoker(Sub() add_sip_log(print_line, 0)))

        ' acceptRefer is given the raw REFER message text and returns the new session id; zero or
        ' a negative value means failure, and the existing call on the line is then left as it
        ' was.
        Dim newSessionId As Integer = _sdkLib.acceptRefer(referId, referSipMessage.ToString())

        If newSessionId <= 0 Then
            ' Refer Failure
            print_line = "Failed to accept REFER on line"
            Me.Invoke(New MethodInvoker(Sub() add_sip_log(print_line, 0)))

        Else
            ' Hangup the call
            _sdkLib.hangUp(_CallSessions(idx).getSessionId())
            _CallSessions(idx).reset()

            _CallSessions(idx).setSessionId(newSessionId)
            _CallSessions(idx).setSessionState(True)
            _CallSessions(idx).wn_set_session_state("UP")

            print_line = "Accepted the REFER."
            Me.Invoke(New MethodInvoker(Sub() add_sip_log(print_line, 0)))
        End If

        Return 0
    End Function

    '_CallbackReceivedRtpPacket
    Public Function onReceivedRtpPacket(ByVal callbackObject As IntPtr, ByVal sessionId As Integer, ByVal isAudio As Boolean,
        ByVal RTPPacket() As Byte, ByVal packetSize As Integer) As Integer Implements PortSIP.SIPCallbackEvents.onReceivedRtpPacket
        ' RTP packets are acknowledged with 0 and left untouched.
        Return 0
    End Function

    '_CallbackReceivedSignaling 
    Public Function onReceivedSignaling(ByVal callbackIndex As Integer, ByVal callbackObject As Integer, ByVal sessionId As Integer, ByVal signaling As System.Text.StringBuilder) As Integer Implements PortSIP.SIPCallbackEvents.onReceivedSignaling

        ' Every incoming SIP message is written to the debug log with its SDK session id, whether
        ' or not a line owns that session.
        Me.Invoke(New MethodInvoker(Sub()
                                        add_debug_log("SIP MESSAGE RECEIVED: " + signaling.ToString + " SESSIONID: " + sessionId.ToString)
                                    End Sub
        ))

        Return 0
    End Function

    '_CallbackRecvDtmfTone
    Public Function onRecvDtmfTone(ByVal callbackIndex As Integer, ByVal callbackObject As Integer, ByVal sessionId As Integer, ByVal tone As Integer) As Integer Implements PortSIP.SIPCallbackEvents.onRecvDtmfTone
        ' DTMF from a session that no line owns is not logged.
        Dim idx = findSession(sessionId)
        If idx = -1 Then
            Return 0
        End If

        Dim print_line As String
        Dim key As String = tone.ToString()
        ' Tones 0 to 9 keep their number through ToString, and 10 to 16 map to symbols: tone 11
        ' logs "#", tone 16 logs "FLASH". Any other value is logged as its number.
        Select Case tone
            Case 10
                key = "*"
            Case 11
                key = "#"
            Case 12
                key = "A"
            Case 13
                key = "B"
            Case 14
                key = "C"
            Case 15
                key = "D"
            Case 16
                key = "FLASH"
        End Select
        print_line = "Tom DTMF: "
        print_line = print_line + key
        Me.Invoke(New MethodInvoker(Sub() add_sip_log(print_line, 0)))

        Return 0
    End Function

    '_CallbackRecvInfo
    Public Function onRecvInfo(ByVal callbackIndex As Integer, ByVal callbackObject As Integer, ByVal infoMessage As System.Text.StringBuilder) As Integer Implements PortSIP.SIPCallbackEvents.onRecvInfo

        ' INFO messages are logged in full to the debug log and carry no session id.
        Me.Invoke(New MethodInvoker(Sub()
                                        add_debug_log("SIP MESSAGE RECEIVED: " + infoMessage.ToString)
                                    End Sub
        ))

        Return 0
    End Function

    '_CallbackRecvMessage
    Public Function onRecvMessage(ByVal callbackIndex As Integer, ByVal callbackObject As Integer, ByVal sessionId As Integer, ByVal mimeType As String, ByVal subMimeType As String, ByVal messageData() As Byte, ByVal messageDataLength As Integer) As Integer Implements PortSIP.SIPCallbackEvents.onRecvMessage
        Return 0
    End Function

    '_CallbackRecvOptions
    Public Function onRecvOptions(ByVal callbackIndex As Integer, ByVal callbackObject As Integer, ByVal optionsMessage As System.Text.StringBuilder) As Integer Implements PortSIP.SIPCallbackEvents.onRecvOptions

        ' OPTIONS messages are logged in full to the debug log, with no line lookup.
        Me.Invoke(New MethodInvoker(Sub()
                                        add_debug_log("OPTIONS Message:" + optionsMessage.ToString)
                                    End Sub
        ))

        Return 0
    End Function

    '_CallbackRecvOutOfDialogMessage
    Public Function onRecvOutOfDialogMessage(ByVal callbackIndex As Integer, ByVal callbackObject As Integer, ByVal fromDisplayName As String, ByVal from As String, ByVal toDisplayName As String, ByVal [to] As String, ByVal mimeType As String, ByVal subMimeType As String, ByVal messageData() As Byte, ByVal messageDataLength As Integer) As Integer Implements PortSIP.SIPCallbackEvents.onRecvOutOfDialogMessage
        Return 0
    End Function

    '_CallbackReferAccepted
    Public Function onReferAccepted(ByVal callbackIndex As Integer, ByVal callbackObject As Integer, ByVal sessionId As Integer) As Integer Implements PortSIP.SIPCallbackEvents.onReferAccepted
        ' A REFER this phone sent is only logged, with the line index, once the far end accepts
        ' it; the line state is not changed here.
        Dim idx = findSession(sessionId)
        If idx = -1 Then
            Return 0
        End If

        Dim print_line As String
        print_line = "Linha "
        print_line = print_line & idx.ToString()
        print_line = print_line + ", the REFER was accepted"
        Me.Invoke(New MethodInvoker(Sub() add_sip_log(print_line, 0)))


        Return 0
    End Function

    '_CallbackReferRejected
    Public Function onReferRejected(ByVal callbackIndex As Integer, ByVal callbackObject As Integer, ByVal sessionId As Integer, ByVal reason As String, ByVal code As Integer) As Integer Implements PortSIP.SIPCallbackEvents.onReferRejected
        ' A rejection is logged with the line index only; the reason text and status code are not
        ' included in the log.
        Dim idx = findSession(sessionId)
        If idx = -1 Then
            Return 0
        End If

        Dim print_line As String
        print_line = "Linha "
        print_line = print_line & idx.ToString()
        print_line = print_line + ", the REFER was rejected"
        Me.Invoke(New MethodInvoker(Sub() add_sip_log(print_line, 0)))

        Return 0
    End Function

    '_CallbackRegisterFailure
    Public Function onRegisterFailure(ByVal callbackIndex As Integer, ByVal callbackObject As Integer, ByVal statusText As String, ByVal statusCode As Integer, ByVal sipMessage As System.Text.StringBuilder) As Integer Implements PortSIP.SIPCallbackEvents.onRegisterFailure


        ' The status text and code are not shown; only a fixed message is logged.
        Me.Invoke(New MethodInvoker(Sub()
                                        add_sip_log("Erro de registro", 0)
                                    End Sub
        ))

        ' Clearing both flags makes every call-control routine below return at its guard until
        ' initialisation and registration succeed again.
        _SIPLogined = False
        _SIPInited = False
        Return 0
    End Function

    '_CallbackRegisterSuccess
    Public Function onRegisterSuccess(ByVal callbackIndex As Integer, ByVal callbackObject As Integer, ByVal statusText As String, ByVal statusCode As Integer, ByVal sipMessage As System.Text.StringBuilder) As Integer Implements PortSIP.SIPCallbackEvents.onRegisterSuccess

        Me.Invoke(New MethodInvoker(Sub()
                                        ' The log names the extension from
                                        ' My.Settings.sip_username, not from the server's reply.
                                        add_sip_log("Ramal " + My.Settings.sip_username + " registrado", 0)
                                    End Sub))

        ' Update the Register Status.
        Me.Invoke(New MethodInvoker(Sub()
                                        ' after_register runs on the UI thread, and _SIPLogined is
                                        ' set only after both Invoke calls have returned.
                                        after_register()

                                    End Sub
        ))

        _SIPLogined = True

        Return 0
    End Function

    '_CallbackRemoteHold
    Public Function onRemoteHold(ByVal callbackIndex As Integer, ByVal callbackObject As Integer, ByVal sessionId As Integer) As Integer Implements PortSIP.SIPCallbackEvents.onRemoteHold
        Return 0
    End Function

    '_CallbackRemoteUnHold
    Public Function onRemoteUnHold(ByVal callbackIndex As Integer, ByVal callbackObject As Integer, ByVal sessionId As Integer, ByVal audioCodecNames As String, ByVal videoCodecNames As String, ByVal existsAudio As Boolean, ByVal existsVideo As Boolean) As Integer Implements PortSIP.SIPCallbackEvents.onRemoteUnHold
        Return 0
    End Function

    '_CallbackSendingRtpPacket 
    Public Function onSendingRtpPacket(ByVal callbackObject As IntPtr, ByVal sessionId As Integer, ByVal isAudio As Boolean,
        ByVal RTPPacket() As Byte, ByVal packetSize As Integer) As Integer Implements PortSIP.SIPCallbackEvents.onSendingRtpPacket
        Return 0
    End Function

    '_CallbackSendingSignaling
    Public Function onSendingSignaling(ByVal callbackIndex As Integer, ByVal callbackObject As Integer, ByVal sessionId As Integer, ByVal signaling As System.Text.StringBuilder) As Integer Implements PortSIP.SIPCallbackEvents.onSendingSignaling
        Return 0
    End Function

    '_CallbackSendMessageFailure
    Public Function onSendMessageFailure(ByVal callbackIndex As Integer, ByVal callbackObject As Integer, ByVal sessionId As Integer, ByVal messageId As Integer, ByVal reason As String, ByVal code As Integer) As Integer Implements PortSIP.SIPCallbackEvents.onSendMessageFailure
        Return 0
    End Function

    '_CallbackSendMessageSuccess
    Public Function onSendMessageSuccess(ByVal callbackIndex As Integer, ByVal callbackObject As Integer, ByVal sessionId As Integer, ByVal messageId As Integer) As Integer Implements PortSIP.SIPCallbackEvents.onSendMessageSuccess
        Return 0
    End Function

    '_CallbackSendOutOfDialogMessageFailure
    Public Function onSendOutOfDialogMessageFailure(ByVal callbackIndex As Integer, ByVal callbackObject As Integer, ByVal messageId As Integer, ByVal fromDisplayName As String, ByVal from As String, ByVal toDisplayName As String, ByVal [to] As String, ByVal reason As String, ByVal code As Integer) As Integer Implements PortSIP.SIPCallbackEvents.onSendOutOfDialogMessageFailure
        Return 0
    End Function

    '_CallbackSendOutOfDialogMessageSuccess
    Public Function onSendOutOfDialogMessageSuccess(ByVal callbackIndex As Integer, ByVal callbackObject As Integer, ByVal messageId As Integer, ByVal fromDisplayName As String, ByVal from As String, ByVal toDisplayName As String, ByVal [to] As String) As Integer Implements PortSIP.SIPCallbackEvents.onSendOutOfDialogMessageSuccess
        Return 0
    End Function

    '_CallbackTransferRinging
    Public Function onTransferRinging(ByVal callbackIndex As Integer, ByVal callbackObject As Integer, ByVal sessionId As Integer) As Integer Implements PortSIP.SIPCallbackEvents.onTransferRinging

        ' The line lookup only filters out unknown sessions; the log text does not name the line.
        Dim idx = findSession(sessionId)
        If idx = -1 Then
            Return 0
        End If

        Dim print_line As String
        print_line = "Transfer Ringing"
        Me.Invoke(New MethodInvoker(Sub() add_sip_log(print_line, 0)))


        Return 0
    End Function

    '_CallbackTransferTrying
    Public Function onTransferTrying(ByVal callbackIndex As Integer, ByVal callbackObject As Integer, ByVal sessionId As Integer) As Integer Implements PortSIP.SIPCallbackEvents.onTransferTrying
        Dim idx = findSession(sessionId)
        If idx = -1 Then
            Return 0
        End If

        Dim print_line As String
        print_line = "Transfer Trying"
        Me.Invoke(New MethodInvoker(Sub() add_sip_log(print_line, 0)))

        Return 0
    End Function

    '_CallbackVideoRawCallback
    Public Function onVideoRawCallback(ByVal callbackObject As IntPtr, ByVal sessionId As Integer, ByVal callbackType As Integer, ByVal width As Integer, ByVal height As Integer, ByVal data() As Byte, ByVal dataLength As Integer) As Integer Implements PortSIP.SIPCallbackEvents.onVideoRawCallback
        ' Neither video mode acts on the frame data; the callback returns 0 in both cases.
        Select Case callbackType

            Case VIDEOSTREAM_CALLBACK_MODE.VIDEOSTREAM_LOCAL
                ' NOTE: Here callback the local video raw data(before encoding), for the type, please see the "VIDEOSTREAM_CALLBACK_MODE".


            Case VIDEOSTREAM_CALLBACK_MODE.VIDEOSTREAM_REMOTE
                ' NOTE: Here callback the remote video raw data(after decode), for the type, please see the "VIDEOSTREAM_CALLBACK_MODE"
        End Select

        Return 0
    End Function

    '_CallbackWaitingFaxMessage 
    Public Function onWaitingFaxMessage(ByVal callbackIndex As Integer, ByVal callbackObject As Integer, ByVal messageAccount As String, ByVal urgentNewMessageCount As Integer, ByVal urgentOldMessageCount As Integer, ByVal newMessageCount As Integer, ByVal oldMessageCount As Integer) As Integer Implements PortSIP.SIPCallbackEvents.onWaitingFaxMessage

        ' Only the account name is logged; the message counts are not shown.
        Dim print_line As String
        print_line = messageAccount
        print_line = print_line + " has FAX message."
        Me.Invoke(New MethodInvoker(Sub() add_sip_log(print_line, 0)))

        Return 0
    End Function

    '_CallbackWaitingVoiceMessage
    Public Function onWaitingVoiceMessage(ByVal callbackIndex As Integer, ByVal callbackObject As Integer, ByVal messageAccount As String, ByVal urgentNewMessageCount As Integer, ByVal urgentOldMessageCount As Integer, ByVal newMessageCount As Integer, ByVal oldMessageCount As Integer) As Integer Implements PortSIP.SIPCallbackEvents.onWaitingVoiceMessage


        ' Like the fax callback, this logs the account name without the counts.
        Dim print_line = messageAccount
        print_line = print_line + " has voice message."
        Me.Invoke(New MethodInvoker(Sub() add_sip_log(print_line, 0)))

        Return 0
    End Function

#End Region


#Region "LINES CONTROL"
    ''' <summary>
    ''' Runs whenever the selected line changes, by the user or from code such as
    ''' softphone_seleciona_linha: it holds the line being left and resumes the line being entered.
    ''' </summary>
    Private Sub ComboBoxLines_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxLines.SelectedIndexChanged

        txt_log.Text = "selected index " + Me.ComboBoxLines.SelectedIndex.ToString()

        lbl_message.Text = "Linha" & (Me.ComboBoxLines.SelectedIndex + 1).ToString()
        lbl_display.Text = ""
        ' Setting SelectedIndex to 0 raises this handler again when the index actually changes;
        ' that second pass meets the same guard and stops, because the index is already 0.
        If Not _SIPInited OrElse (My.Settings.sip_register AndAlso Not _SIPLogined) Then
            ComboBoxLines.SelectedIndex = 0
            Return
        End If
        If _CurrentlyLine = (Me.ComboBoxLines.SelectedIndex + 1) Then
            Return
        End If

        ' In conference mode only the current line number moves, so no line is put on hold or
        ' resumed.
        If CALL_CONFERENCE = True Then
            _CurrentlyLine = Me.ComboBoxLines.SelectedIndex + 1
            Return
        End If

        ' The line being left is held only if it has an active session that is not already held,
        ' and its remote video window is detached by passing IntPtr.Zero.
        If (_CallSessions(_CurrentlyLine).getSessionState() AndAlso Not _CallSessions(_CurrentlyLine).getHoldState()) Then
            _sdkLib.hold(_CallSessions(_CurrentlyLine).getSessionId())
            _sdkLib.setRemoteVideoWindow(_CallSessions(_CurrentlyLine).getSessionId(), IntPtr.Zero)
            _CallSessions(_CurrentlyLine).setHoldState(True)
            _CallSessions(_CurrentlyLine).wn_set_session_state("HOLD")

            add_sip_log("Linha " + _CurrentlyLine.ToString + ": Em espera", 0)

        End If
        ' From here on _CurrentlyLine is the newly chosen line, so the steps below act on it.
        _CurrentlyLine = Me.ComboBoxLines.SelectedIndex + 1
        ' A held active session on the new line is resumed and its remote video is drawn on
        ' frm_video's panel again.
        If (_CallSessions(_CurrentlyLine).getSessionState() AndAlso _CallSessions(_CurrentlyLine).getHoldState()) Then
            _sdkLib.unHold(_CallSessions(_CurrentlyLine).getSessionId())
            _sdkLib.setRemoteVideoWindow(_CallSessions(_CurrentlyLine).getSessionId(), frm_video.remoteVideoPanel.Handle)
            _CallSessions(_CurrentlyLine).setHoldState(False)
            _CallSessions(_CurrentlyLine).wn_set_session_state("UP")

            add_sip_log("Linha " + _CurrentlyLine.ToString + ": Chamada atendida", 0)
        End If
        ' Moving to a ringing line answers it at once, without video, after hiding the
        ' incoming-call popup.
        If _CallSessions(_CurrentlyLine).wn_get_session_state() = "INCOMMING" Then
            frm_popup_call.Hide()
            softphone_atender(False)
        End If
        ' An IDLE line becomes SELECTED; a SELECTED line keeps that state, and lines in any other
        ' state are not changed.
        If (_CallSessions(_CurrentlyLine).wn_get_session_state() = "IDLE") Or (_CallSessions(_CurrentlyLine).wn_get_session_state() = "SELECTED") Then
            _CallSessions(_CurrentlyLine).wn_set_session_state("SELECTED")
        End If
    End Sub
#End Region

#Region "TOP KEY PAD FUNCTION (SOFTPHONE LOGICS) SOFTPHONE!!!!"
    Private Sub cmd_clean_Click(sender As Object, e As EventArgs)
        softphone_limpar()
    End Sub

    Private Sub btn_dial_Click(sender As Object, e As EventArgs)
        softphone_chamar(False)
    End Sub

    'this function select free lines when calling
    Public Sub seleciona_linha_livre()
        ' If the current line is already SELECTED it is kept, and no other line is searched for.
        If _CallSessions(_CurrentlyLine).wn_get_session_state() = "SELECTED" Then
            Return
        End If

        Dim loopn As Integer
        ' Picks the first line from LINE_BASE to MAX_LINES with no active session, no incoming
        ' call and no SELECTED mark. The loop index minus one is passed because
        ' softphone_seleciona_linha takes a combo index; if no line qualifies, nothing changes.
        For loopn = LINE_BASE To MAX_LINES

            If (Not _CallSessions(loopn).getSessionState()) AndAlso (Not _CallSessions(loopn).getRecvCallState()) Then

                If _CallSessions(loopn).wn_get_session_state() <> "SELECTED" Then
                    softphone_seleciona_linha(loopn - 1, False)
                    Exit For
                End If

            End If
        Next
    End Sub
    Public Sub softphone_limpar()

        ' Stopping My.Computer.Audio silences any tone or ring played through it before the
        ' display is reset.
        My.Computer.Audio.Stop()
        clean_display = False
        Me.lbl_display.Text = ""
        Me.lbl_message.Text = ""

        ' The message label goes back to showing the extension from settings, cleaned by
        ' clean_caller_id with an empty second argument.
        Me.lbl_message.Text = "Ramal " & clean_caller_id(My.Settings.sip_username, "")

        ' Only the display state is reset; the SDK session and the line's call flags are left
        ' untouched.
        _CallSessions(_CurrentlyLine).wn_set_session_state("IDLE")


    End Sub
    Sub softphone_start_transfer()
        ' Change the frm_transfer label according to the pressed button
        frm_transfer.lbl_acao.Text = "Transferir"

        ' ShowDialog blocks until frm_transfer closes, with its label already set for a transfer.
        frm_transfer.ShowDialog()
    End Sub
    Sub softphone_transferir(referTo As String)
        ' clean_display is set before the guards, so even an early return marks the display for
        ' clearing.
        clean_display = True
        If Not _SIPInited OrElse (My.Settings.sip_register AndAlso Not _SIPLogined) Then
            Return
        End If

        If Not _CallSessions(_CurrentlyLine).getSessionState() Then
            Return
        End If
        ' Local video is stopped before the refer, whatever the refer's outcome.
        _sdkLib.displayLocalVideo(False) 'STOP SEND VIDEO
        frm_video.localVideoPanel.Refresh() 'CLEAN LOCAL VIDEO (JUST A PRECAUTION)

        ' refer returns 0 on success; on success the dial panel comes back to the front while the
        ' SDK carries out the transfer, and the callbacks above report its progress.
        Dim ret As Integer = _sdkLib.refer(_CallSessions(_CurrentlyLine).getSessionId(), referTo)
        If ret <> 0 Then
            Dim print_line = "Linha " & _CurrentlyLine.ToString()
            print_line = print_line + ": Erro ao transferir"
            add_sip_log(print_line, 0)
        Else
            pnl_chamar.BringToFront()
            img_key_pad.BringToFront()
            Dim print_line = "Linha " & _CurrentlyLine.ToString()
            print_line = print_line + ": Transferindo"
            add_sip_log(print_line, 0)
        End If
    End Sub
    Public Sub softphone_mute(auto As Boolean, mute As Boolean)

        ' With auto set, the mute argument is ignored and the current state is toggled: if
        ' APP_MUTE_MIC is True the microphone is unmuted, otherwise it is muted.
        If auto = True Then
            If APP_MUTE_MIC = True Then
                mute = False
            Else
                mute = True
            End If
        End If
        add_debug_log("MUTE : " & mute.ToString(), 1)
        ' APP_MUTE_MIC, the SDK microphone and the status icon are all set from the same value, so
        ' they stay in step.
        APP_MUTE_MIC = mute
        _sdkLib.muteMicrophone(mute)
        If mute = True Then
            img_mic_status.Image = img_lib_mic_mute.Image
        Else

            img_mic_status.Image = img_lib_mic.Image
        End If


    End Sub
    Public Sub softphone_chamar(video_chamada As Boolean)
        My.Computer.Audio.Stop()

        ' Every dial attempt first unmutes the microphone, because mute is passed as False with
        ' auto off.
        softphone_mute(False, False)

        ' These display codes are checked before the registration guard, so they work while
        ' unregistered. Each returns without placing a call, and the third keeps the typed code on
        ' the display.
        Select Case lbl_display.Text

            Case "#9#73887##"

                lbl_display.Text = ""
                frm_reset_settings.ShowDialog()
                Return
            Case "#9#33284##"
                show_log_form = True
                lbl_display.Text = ""
                frm_sip_log.Show()

                Return
            Case "#9#84336##" ' SUPER KEY TO ENABLE VIDEO SENDDING POWERFULL
                My.Settings.app_enable_video = True
                My.Settings.Save()
                Return

        End Select

        ' Dialing needs initialisation, and also a successful login when sip_register is enabled.
        If Not _SIPInited OrElse (My.Settings.sip_register AndAlso Not _SIPLogined) Then
            add_sip_log("O ramal não encontra-se registrado", 0)
            Return
        End If

        If Not lbl_display.Text.Length > 0 Then
            add_sip_log("Informe o número", 0)
            Return
        End If
        ' When the last message reports an ended or rejected call and the history has a number,
        ' the first press only copies that number to the display and clears the message; the next
        ' press dials it. Both capitalizations of each message are matched.
        If lbl_message.Text = "Chamada Finalizada" Then
            If Not Call_history1.lbl_subtitulo.Text = "" Then
                lbl_display.Text = Call_history1.lbl_subtitulo.Text
                lbl_message.Text = ""
                Return
            End If
        End If
        If lbl_message.Text = "Chamada finalizada" Then
            If Not Call_history1.lbl_subtitulo.Text = "" Then
                lbl_display.Text = Call_history1.lbl_subtitulo.Text
                lbl_message.Text = ""
                Return
            End If
        End If
        'Chamada Rejeitada
        If lbl_message.Text = "Chamada Rejeitada" Then
            If Not Call_history1.lbl_subtitulo.Text = "" Then
                lbl_display.Text = Call_history1.lbl_subtitulo.Text
                lbl_message.Text = ""
                Return
            End If
        End If
        If lbl_message.Text = "Chamada rejeitada" Then
            If Not Call_history1.lbl_subtitulo.Text = "" Then
                lbl_display.Text = Call_history1.lbl_subtitulo.Text
                lbl_message.Text = ""
                Return
            End If
        End If

        'test is is a number

        Dim digits As String = lbl_display.Text
        ' Star and hash are stripped only for the numeric test, and the dialed string keeps them:
        ' "*123#" is tested as "123" and dialed as "*123#", while "##" leaves an empty string that
        ' fails the test and clears the display.
        digits = digits.Replace("*", "")
        digits = digits.Replace("#", "")
        If Not IsNumeric(digits) Then
            Me.lbl_display.Text = ""
            add_sip_log("Informe o número", 0)
            Return
        End If

        ' not call your self
        If lbl_display.Text = My.Settings.sip_username Then
            ' Dialing the user's own extension returns silently, with no log entry.
            Return
        End If

        ' Line is buzy
        Dim idx = _CurrentlyLine
        ' Any exception from the line lookup is caught and dialing carries on.
        Try
            If _CallSessions(idx).getSessionState() OrElse _CallSessions(idx).getRecvCallState() Then
                add_sip_log("Linha ocupada", 0)
                Return
            End If
        Catch ex As Exception

        End Try

        Dim dst = lbl_display.Text
        ' The history entry is added before the SDK call, so a call that then fails still appears
        ' as made.
        add_call_history("EFETUADA", dst, dst)

        UpdateAudioCodecs()
        UpdateVideoCodecs()

        ' If codec setup left no audio codec enabled, the defaults are loaded so the call can
        ' offer at least one.
        If _sdkLib.isAudioCodecEmpty() Then
            InitDefaultAudioCodecs()
        End If
        ' bDSPUsed is simply the inverse of the disable_dsp setting.
        Dim bDSPUsed As Boolean = True
        If My.Settings.disable_dsp = True Then
            bDSPUsed = False
        End If
        set_audio_mode()
        ' The video flag is forced off whenever video calling is disabled, so video_form_settigns
        ' and the SDK get the same value.
        If APP_VIDEO_CALL = False Then
            video_chamada = False
        End If
        video_form_settigns(video_chamada) 'hIDE OR NOT the destination video
        ' call returns the new SDK session id; zero or a negative value leaves the line unchanged
        ' and only logs an error.
        Dim local_session_id As Integer = _sdkLib.call(dst, bDSPUsed, video_chamada)
        If local_session_id <= 0 Then
            add_sip_log("Erro", 0)
            Return
        End If

        ' The line is marked active and UP only after the SDK accepts the call, with its
        ' destination, outgoing direction and start time recorded.
        _CallSessions(_CurrentlyLine).setSessionId(local_session_id)
        _CallSessions(_CurrentlyLine).setSessionState(True)
        _CallSessions(_CurrentlyLine).wn_set_session_state("UP")
        _CallSessions(_CurrentlyLine).wn_set_sessionCallDST(dst)
        _CallSessions(_CurrentlyLine).wn_set_sessionWay("outgoing")
        _CallSessions(_CurrentlyLine).wn_set_sessionCallStart(_getCallTimeStart())

        Dim print_line As String
        print_line = "Chamando..."
        add_sip_log(print_line, 0)
        print_line = "Chamando " & dst
        add_debug_log(print_line, 0)
        'start to play sound
        pnl_desligar.BringToFront()
        img_key_pad.BringToFront()
        ' The hang-up panel is brought forward and the ringback tone plays until the call changes
        ' state elsewhere.
        start_ringback_tone()

    End Sub
    Public Sub softphone_enviar_video()
        Try
            ' Nothing happens unless video calling is enabled and the current line has either an
            ' active session or an incoming call.
            If APP_VIDEO_CALL = True Then
                If (Not _CallSessions(_CurrentlyLine).getSessionState()) And (Not _CallSessions(_CurrentlyLine).getRecvCallState()) Then
                    Return
                End If
                frm_video.Show()
                ' DoEvents lets the newly shown form handle pending messages before its panel
                ' handle is passed to the SDK as the remote video window.
                Application.DoEvents()
                _sdkLib.setRemoteVideoWindow(_CallSessions(_CurrentlyLine).getSessionId(), frm_video.remoteVideoPanel.Handle)
                _sdkLib.displayLocalVideo(True)
                Dim ret As Integer = _sdkLib.sendVideo(_CallSessions(_CurrentlyLine).getSessionId(), True)
                ' sendVideo returns 0 on success; any other value hides the video form again, and
                ' any exception in this block is caught without a log entry.
                If ret <> 0 Then
                    add_sip_log("Falha ao enviar video", 0)
                    frm_video.Hide()
                    Return
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    Private Sub cmd_hangup_Click(sender As Object, e As EventArgs)
        softphone_desligar()
    End Sub
    Public Sub softphone_parar_video()
        'HIDE Video first
        Try
            ' Each step has its own Try, so a failure in stopping the send still lets local
            ' preview stop and the form hide.
            _sdkLib.sendVideo(_CallSessions(_CurrentlyLine).getSessionId(), False)
        Catch ex As Exception

        End Try

        Try
            _sdkLib.displayLocalVideo(False)
            frm_video.localVideoPanel.Refresh()
        Catch ex As Exception

        End Try

        Try
            frm_video.Hide()
        Catch ex As Exception

        End Try


    End Sub
    Public Sub softphone_desligar()

        ' The video form is hidden first, even when the guards below end the call early.
        frm_video.Hide()

        clean_display = True
        If Not _SIPInited OrElse (My.Settings.sip_register AndAlso Not _SIPLogined) Then
            Return
        End If

        ' A ringing line is refused with SIP status 486, and its slot is reset; the hang-up branch
        ' below is not reached.
        If _CallSessions(_CurrentlyLine).getRecvCallState() Then
            _sdkLib.rejectCall(_CallSessions(_CurrentlyLine).getSessionId(), 486)
            _CallSessions(_CurrentlyLine).reset()
            add_sip_log("Chamada Rejeitada", 0)
            hide_frm_popup()
            Return
        End If
        If _CallSessions(_CurrentlyLine).getSessionState() Then
            _sdkLib.hangUp(_CallSessions(_CurrentlyLine).getSessionId())
            'ON_HANGUP
            add_sip_log("Chamada Finalizada", 0)
            ' on_hangup runs before reset, while the line still holds its session data.
            on_hangup()
            _CallSessions(_CurrentlyLine).reset()
            softphone_parar_video()
            hide_frm_popup()
            stop_ringback_tone()
            ' A muted microphone is unmuted only once no other channel is active, so hanging up
            ' one line does not unmute another call.
            If APP_MUTE_MIC = True Then
                If count_active_channels() < 1 Then
                    softphone_mute(False, False)
                End If
            End If
        End If
        ' The dial panel is restored even when the line had no call at all.
        pnl_chamar.BringToFront()
        img_key_pad.BringToFront()
        clean_display = True
        hide_frm_popup()
    End Sub

    Public Sub softphone_idle_time_update()

        ' The idle timestamp moves forward only while the current line is IDLE or SELECTED; during
        ' a call it keeps its last value.
        If _CallSessions(_CurrentlyLine).wn_get_session_state() = "IDLE" Or _CallSessions(_CurrentlyLine).wn_get_session_state() = "SELECTED" Then
            last_change_idle_time = System.DateTime.Now
        End If

    End Sub
    ''' <summary>
    ''' linha is a 0-based combo index and ton asks for a dial tone.
    ''' </summary>
    Public Sub softphone_seleciona_linha(linha As Integer, ton As Boolean)
        softphone_idle_time_update()
        Dim print_line As String
        Dim linha_anterior As Integer = _CurrentlyLine
        ' Setting SelectedIndex runs ComboBoxLines_SelectedIndexChanged synchronously, but only
        ' when the index changes; that handler may hold, resume or answer lines and move
        ' _CurrentlyLine, or force the index to 0 when unregistered.
        Me.ComboBoxLines.SelectedIndex = linha
        print_line = "Linha: " & (linha + 1).ToString() + " selecionada "
        add_debug_log(print_line, 0)
        Application.DoEvents()

        ' Acts on the line that is current after the change. The current SELECTED line goes back to
        ' IDLE through softphone_limpar, so selecting it twice toggles it; a line that the change
        ' itself made SELECTED gets the dial tone.
        Select Case _CallSessions(_CurrentlyLine).wn_get_session_state()

            ' Reached when the handler did not answer first, for example when the ringing line was
            ' already the current one and the index did not change.
            Case "INCOMMING"

                softphone_atender(False)
            Case "SELECTED"

                If _CurrentlyLine = linha_anterior Then
                    softphone_limpar()
                ElseIf ton = True Then
                    start_dial_tone()
                End If
            Case "IDLE"

                _CallSessions(_CurrentlyLine).wn_set_session_state("SELECTED")
                If ton = True Then
                    start_dial_tone()
                End If
            Case Else
        End Select

    End Sub
    Private Sub cmd_answer_Click(sender As Object, e As EventArgs)
        softphone_atender(False)
    End Sub
    Public Sub softphone_atender(video_chamadas As Boolean)

        If Not _SIPInited OrElse (My.Settings.sip_register AndAlso Not _SIPLogined) Then
            Return
        End If
        If Not _CallSessions(_CurrentlyLine).getRecvCallState() Then
            ' This line has not Call Income
            add_sip_log("Não há chamada tocando na linha atual", 0)
            Return
        End If

        ' Video is answered only if the incoming session offered video, whatever the caller asks
        ' for.
        Dim r_has_video As Boolean = _CallSessions(_CurrentlyLine).getSessionVideo()

        If r_has_video = False Then
            video_chamadas = False
        End If
        video_form_settigns(video_chamadas) 'hIDE OR NOT the destination video

        ' The line is marked active and UP before answerCall, and the start time is recorded
        ' before it too; the failure branch below resets all of this.
        _CallSessions(_CurrentlyLine).setRecvCallState(False)
        _CallSessions(_CurrentlyLine).setSessionState(True)
        _CallSessions(_CurrentlyLine).wn_set_session_state("UP")
        _sdkLib.setRemoteVideoWindow(_CallSessions(_CurrentlyLine).getSessionId(), frm_video.remoteVideoPanel.Handle)
        set_audio_mode()


        _CallSessions(_CurrentlyLine).wn_set_sessionCallStart(_getCallTimeStart())


        ' answerCall returns 0 on success; the double DoEvents lets the form repaint the panel
        ' switch at once.
        Dim nret As Integer = _sdkLib.answerCall(_CallSessions(_CurrentlyLine).getSessionId(),
            video_chamadas)
        If nret = 0 Then
            add_sip_log("Chamada Atendida", 0)
            pnl_desligar.BringToFront()
            img_key_pad.BringToFront()
            Application.DoEvents()
            Application.DoEvents()
        Else
            ' A nonzero result resets the line, logs the text from display_error_message and ends
            ' here: the popup and the ring go, and the call is not logged as answered.
            _CallSessions(_CurrentlyLine).reset()

            add_sip_log(display_error_message(nret), 0)
            hide_frm_popup()
            stop_ring_phone()
            Return
        End If
        Application.DoEvents()

        ' Video is sent only when video calling is enabled, the call offered video and the answer
        ' asked for it.
        If APP_VIDEO_CALL = True And r_has_video = True And video_chamadas = True Then
            softphone_enviar_video()

        End If

        Dim line_session = _CallSessions(_CurrentlyLine).wn_get_session()
        ' caller_name is built from the first and second caller fields of the line's session data
        ' through clean_caller_id.
        Dim caller_name As String = clean_caller_id(line_session(1), line_session(2))
        Dim caller_number As String
        ' When the second caller field is not blank, caller_number is built from the first field
        ' alone; otherwise it equals caller_name.
        If Not line_session(2).Trim = "" Then
            caller_number = clean_caller_id(line_session(1), "")
        Else
            caller_number = caller_name
        End If

        'ADD CALL HISTORY

        add_call_history("ATENDIDA", caller_name, caller_number)

        'HIDE THE INCOMING CALL POPUP
        hide_frm_popup()
        ' The popup and ring stop only after the history entry is written, and incoming_answer
        ' runs last, once the call is up.
        stop_ring_phone()


        incoming_answer()

    End Sub
    Private Sub cmd_reject_Click(sender As Object, e As EventArgs)
        ' Rejecting from this button goes through softphone_rejeitar.
        softphone_rejeitar()
    End Sub
#End Region

End Class
