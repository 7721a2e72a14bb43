' Handles the softphone window's keyboard input and startup, and reacts to the PortSIP SDK's call
' callbacks by updating the per-line Session objects in _CallSessions and the form's labels and
' panels. The Load handler creates one Session for each line from LINE_BASE to MAX_LINES.
' Callbacks find the line for an SDK session id through findSession and ignore ids that map to -1.
' A call moves through state strings kept on its Session, such as "INCOMMING", "UP" and "HOLD".
' The Escape key and the close handler read these states to choose between rejecting, hanging up,
' clearing the display or logging a missed call. Control updates from callbacks go through
' Me.Invoke, which runs each delegate on the form's owning thread and waits for it to finish.
Imports SOFTPHONE.PortSIP

Partial Public Class frm_softphone
    Inherits System.Windows.Forms.Form
    Implements SIPCallbackEvents

#Region "VARIAVEIS PRIVADAS"


#End Region

    ''' <summary>
    ''' Empties and refocuses txt_keep_focus before dispatching the character, so focus returns to
    ''' that box after every key and any text it gathered is discarded; Backspace below edits
    ''' lbl_display instead.
    ''' </summary>
    Private Sub frm_softphone_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        txt_keep_focus.Text = ""
        txt_keep_focus.Focus()

        ' Enter dials only when the current line has no session in progress (getSessionState is
        ' False); during a call the key is left unhandled.
        If e.KeyChar = Chr(Keys.Enter) Then

            If Not _CallSessions(_CurrentlyLine).getSessionState Then

                'Ligação DISCAR
                softphone_chamar(False)

                e.Handled = True
            End If

        ElseIf e.KeyChar = Chr(Keys.Back) Then

            ' Backspace removes the last character of the display only while the current line is
            ' idle, so "1234" becomes "123"; an empty display is left alone and the key stays
            ' unhandled.
            If Not _CallSessions(_CurrentlyLine).getSessionState Then

                Dim disp_val = lbl_display.Text

                If disp_val.Length > 0 Then
                    disp_val = disp_val.Substring(0, disp_val.Length - 1)
                    lbl_display.Text = disp_val
                    e.Handled = True
                End If

            End If

        ElseIf e.KeyChar = Chr(Keys.Escape) Then

            ' Escape chooses its action from the current line's state string: idle, selected and
            ' any unlisted state clear the display, a ringing incoming call is rejected, and an
            ' answered or held call is hung up. The key is marked handled after every branch.
            Select Case _CallSessions(_CurrentlyLine).wn_get_session_state()

                Case "IDLE"
                    softphone_limpar()
                Case "SELECTED"
                    softphone_limpar()
                Case "INCOMMING"
                    softphone_rejeitar()
                Case "UP"
                    'Ligação DESLIGAR
                    softphone_desligar()
                Case "HOLD"
                    'Ligação DESLIGAR
                    softphone_desligar()
                Case Else
                    softphone_limpar()

            End Select

            e.Handled = True

        Else

            ' Other characters are matched by their text. Digits, "*" and "#" go to keypad, and
            ' every character reaching this branch is marked handled whether or not a case
            ' matched.
            Select Case e.KeyChar.ToString()
                Case "\n"
                    'Ligação DISCAR
                    If findSession(_CurrentlyLine) = -1 Then
                        softphone_chamar(False)
                    End If
                Case "Escape"
                    'Ligação DESLIGAR
                    If findSession(_CurrentlyLine) <> -1 Then
                        softphone_desligar()
                    Else
                        softphone_limpar()
                    End If

                Case "0" 'KEYPAD
                    keypad("0")
                Case "1" 'KEYPAD
                    keypad("1")
                Case "2" 'KEYPAD
                    keypad("2")
                Case "3" 'KEYPAD
                    keypad("3")
                Case "4" 'KEYPAD
                    keypad("4")
                Case "5" 'KEYPAD
                    keypad("5")
                Case "6" 'KEYPAD
                    keypad("6")
                Case "7" 'KEYPAD
                    keypad("7")
                Case "8" 'KEYPAD
                    keypad("8")
                Case "9" 'KEYPAD
                    keypad("9")
                Case "*" 'KEYPAD
                    keypad("*")
                Case "#" 'KEYPAD
                    keypad("#")

            End Select

            e.Handled = True


        End If

    End Sub


    ''' <summary>
    ''' CARREGA DADOS REFERENTES AOS ROBOS DO SOFTPHONE
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frm_softphone_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The About form's version label joins three parts with dots; for example, parts 2, 5 and
        ' 10 give "v 2.5.10".
        frm_sobre.lbl_versao.Text = "v " & up_sfv & "." & up_sfs & "." & up_sfp

        ' When video is disabled at application level, both user video options are forced off and
        ' saved before the video tab is removed from the settings form, so the stored settings
        ' agree with the hidden tab.
        If My.Settings.app_enable_video = False Then
            My.Settings.enable_video_calls = False
            My.Settings.auto_answer_video = False
            My.Settings.Save()
            frm_settings.TabControl1.TabPages.Remove(frm_settings.tab_config_video)
        End If


        Me.Text = APP_NAME  'SET SOFTPHONE TITLE
        Me.tray.Text = APP_NAME 'SET SOFTPHONE TITLE IN TRAY

        'SET NAME USER IN PANEL VOICE OVER IP
        set_name_label()

        'CONFIGURA LIMITES DE MOVIMENTAÇÃO DO SOFTPHONE
        set_moviment_limits()

        Call update_callhistory_display()

        'LOAD SETTINGS IN POSITION OF THE FORM AND OBJECTS, DETECT VIDEO AND ETC
        Call change_main_panel_mode(True)

        lbl_display.Text = ""
        lbl_message.Text = ""
        lbl_calltime.Text = ""
        lbl_codec.Text = ""

        ' The answer, hang-up and resume panels are stacked on the dial panel's position, so
        ' z-order alone decides which one the user sees. The dial panel and keypad image are then
        ' brought to the front for the idle layout.
        pnl_atender.Top = pnl_chamar.Top
        pnl_atender.Left = pnl_chamar.Left
        pnl_desligar.Top = pnl_chamar.Top
        pnl_desligar.Left = pnl_chamar.Left
        pnl_despausar.Top = pnl_chamar.Top
        pnl_despausar.Left = pnl_chamar.Left

        pnl_chamar.BringToFront()
        img_key_pad.BringToFront()

        ' Caps the window size at the form's FRM_MAX_WIDTH and FRM_MAX_HEIGH values.
        Dim _maxsize As System.Drawing.Size
        _maxsize.Width = Me.FRM_MAX_WIDTH
        _maxsize.Height = Me.FRM_MAX_HEIGH

        Me.MaximumSize = _maxsize

        For i As Integer = LINE_BASE To MAX_LINES
            Me._CallSessions(i) = New Session

            Call Me._CallSessions(i).reset()

            Dim _s_comboboxitem As String = "Linha " & i

            setLineButtonIdle(i)

            Me.ComboBoxLines.Items.Add(_s_comboboxitem)

        Next

        ' The SIP init and login flags start false, and startup_softphone runs only after them,
        ' near the end of Load.
        Me._SIPInited = False
        Me._SIPLogined = False

        'SET SELECTED ITEM IN Me.COMBOBOX
        Me._CurrentlyLine = 1

        Me.ComboBoxLines.SelectedIndex = 0

        Call systemTray()
        Call aways_on_top(My.Settings.app_aways_on_top)
        Call startup_softphone()
        Call AtivarContatos()

        'checa permissões do ramal
        sf_checa_permissoes_ramal()

    End Sub

#Region "PORTSIP CALLBACK FUNCTIONS"

#Region "FAILOVER"
    ''' <summary>
    ''' Parses raw SIP header text line by line and copies selected values onto the Session whose
    ''' SDK id is sessionId. Lines are split on carriage returns; with CRLF endings, the leftover
    ''' line feed starts the next line and the Trim on the name removes it. Each line is split on
    ''' colons, and only the text between the first and second colon is used as the value, so
    ''' "P-Auto-answer: normal" gives the name "P-Auto-answer" and the value "normal". Every line is
    ''' passed to add_debug_log with 4 as its second argument, matched or not.
    ''' </summary>
    Public Sub get_session_headers(signal As String, tipo As String, sessionId As Integer)
        atualiza_check_sip_failover()

        Dim sessionIndex As Integer = -1

        For Each line In signal.Split(vbCr)

            ' The target line is looked up again for each header, and only when tipo is "invite".
            ' For any other tipo, sessionIndex stays -1 and the auto-answer and CTI headers change
            ' nothing.
            sessionIndex = -1

            Dim h = line.Split(":"c)
            h(0) = h(0).Trim()
            Select Case h(0)

                ' Either a P-Auto-answer value of "normal" or a Call-Info value of exactly
                ' "answer-after=0" after trimming flags the session for auto-answer;
                ' onInviteIncoming reads that flag. Other values of these headers are ignored.
                Case "P-Auto-answer", "Call-Info"
                    If h(0) = "P-Auto-answer" And h(1).Trim = "normal" Then
                        If tipo = "invite" Then
                            sessionIndex = findSession(sessionId)
                        End If

                        If sessionIndex <> -1 Then
                            _CallSessions(sessionIndex).wn_set_auto_answer(True)
                        End If
                    End If

                    If h(0) = "Call-Info" And h(1).Trim = "answer-after=0" Then
                        If tipo = "invite" Then
                            sessionIndex = findSession(sessionId)
                        End If

                        If sessionIndex <> -1 Then
                            _CallSessions(sessionIndex).wn_set_auto_answer(True)
                        End If
                    End If

                ' CBX_UID is stored on the currently selected line, not on the line found for
                ' sessionId. It is stored for any tipo, and the value is not trimmed.
                Case "CBX_UID"
                    _CallSessions(_CurrentlyLine).setSessionUid(h(1))

                Case "cti_id"
                    If tipo = "invite" Then
                        sessionIndex = findSession(sessionId)
                    End If

                    If sessionIndex <> -1 Then
                        _CallSessions(sessionIndex).wn_set_cti_id(h(1).Trim())
                    End If

                Case "cti_agente_id"
                    If tipo = "invite" Then
                        sessionIndex = findSession(sessionId)
                    End If

                    If sessionIndex <> -1 Then
                        _CallSessions(sessionIndex).wn_set_cti_agent_id(h(1).Trim())
                    End If

            End Select

            add_debug_log("protocol --> [" & tipo.ToUpper & "] " & line, 4)

        Next

    End Sub
#End Region

    ''' <summary>
    ''' Joins the monitored URI, dialog state, dialog id and direction into one status sentence and
    ''' returns 0.
    ''' </summary>
    Public Function onDialogStateUpdated(callbackIndex As Integer, callbackObject As Integer, BLFMonitoredUri As String, BLFDialogState As String, BLFDialogId As String, BLFDialogDirection As String) As Integer Implements SIPCallbackEvents.onDialogStateUpdated

        Dim state_msg = "The user "
        state_msg &= BLFMonitoredUri
        state_msg &= " dialog state is updated: "
        state_msg &= BLFDialogState
        state_msg &= ", dialog id: "
        state_msg &= BLFDialogId
        state_msg &= ", direction: "
        state_msg &= BLFDialogDirection

        Return 0

    End Function

    ''' <summary>
    ''' This callback and the two subscription callbacks below acknowledge the event by returning 0
    ''' without touching any state.
    ''' </summary>
    Public Function onRecvNotifyOfSubscription(callbackIndex As Integer, callbackObject As Integer, subscribeId As Integer, notifyMsg As System.Text.StringBuilder, contentData() As Byte, contentLenght As Integer) As Integer Implements SIPCallbackEvents.onRecvNotifyOfSubscription
        Return 0
    End Function

    Public Function onSubscriptionFailure(callbackIndex As Integer, callbackObject As Integer, subscribeId As Integer, statusCode As Integer) As Integer Implements SIPCallbackEvents.onSubscriptionFailure
        Return 0
    End Function

    Public Function onSubscriptionTerminated(callbackIndex As Integer, callbackObject As Integer, subscribeId As Integer) As Integer Implements SIPCallbackEvents.onSubscriptionTerminated
        Return 0
    End Function


    Public Function onACTVTransferFailure(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, reason As String, code As Integer) As Integer Implements SIPCallbackEvents.onACTVTransferFailure

        ' Unknown session ids return 0 at once, the same guard used by most callbacks below.
        Dim sessionIndex As Integer = findSession(sessionId)

        If (sessionIndex = -1) Then
            Return 0
        End If

        ' A failed transfer only reports the error on the display; the session itself is left as
        ' it was.
        Me.Invoke(New MethodInvoker(Sub()

                                        Me.lbl_display.Text = "Erro ao tranferir"

                                    End Sub))

        Return 0

    End Function

    Public Function onACTVTransferSuccess(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer) As Integer Implements SIPCallbackEvents.onACTVTransferSuccess

        Dim sessionIndex As Integer = findSession(sessionId)

        If (sessionIndex = -1) Then
            Return 0
        End If

        ' After a successful transfer, the local leg is hung up through the SDK and its line's
        ' Session is reset.
        _sdkLib.hangUp(_CallSessions(sessionIndex).getSessionId())
        _CallSessions(sessionIndex).reset()

        Me.Invoke(New MethodInvoker(Sub()

                                        Me.lbl_display.Text = "Chamada transferida."

                                    End Sub))
        Return 0
    End Function

    ''' <summary>
    ''' Every stream mode, including unlisted ones, reaches the return of 0 without reading the
    ''' data.
    ''' </summary>
    Public Function onAudioRawCallback(callbackObject As IntPtr, sessionId As Integer, callbackType As Integer, data() As Byte, dataLength As Integer, samplingFreqHz As Integer) As Integer Implements SIPCallbackEvents.onAudioRawCallback
        Select Case CType(callbackType, AUDIOSTREAM_CALLBACK_MODE)
            Case AUDIOSTREAM_CALLBACK_MODE.AUDIOSTREAM_LOCAL_MIX : Exit Select
            Case AUDIOSTREAM_CALLBACK_MODE.AUDIOSTREAM_LOCAL_PER_CHANNEL : Exit Select
            Case AUDIOSTREAM_CALLBACK_MODE.AUDIOSTREAM_REMOTE_MIX : Exit Select
            Case AUDIOSTREAM_CALLBACK_MODE.AUDIOSTREAM_REMOTE_PER_CHANNEL : Exit Select
            Case Else : Exit Select
        End Select

        Return 0
    End Function

    Public Function onInviteAnswered(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, callerDisplayName As String, caller As String, calleeDisplayName As String, callee As String, audioCodecNames As String, videoCodecNames As String, existsAudio As Boolean, existsVideo As Boolean, sipMessage As System.Text.StringBuilder) As Integer Implements SIPCallbackEvents.onInviteAnswered

        ' Answers for sessions this form does not track are ignored.
        Dim sessionIndex As Integer = findSession(sessionId)

        If sessionIndex = -1 Then
            Return 0
        End If

        ' The video flag is only set here, never cleared. A session marked for video earlier, for
        ' example by onInviteIncoming, still starts video sending even if this answer carries no
        ' video.
        If existsVideo Then
            Me._CallSessions(sessionIndex).setSessionVideo(True)
        End If

        If Me._CallSessions(sessionIndex).getSessionVideo = True Then

            'MONTAR A CHAMADA COM VIDEO CONFERENCIA.

            Me.Invoke(New MethodInvoker(Sub()

                                            softphone_enviar_video()


                                        End Sub))

        End If

        If existsAudio Then
        End If

        ' Marks the session active and "UP" and stores its start time from _getCallTimeStart. The
        ' Escape handler reads the "UP" state, and the free-line search in onInviteIncoming reads
        ' the active flag.
        Me._CallSessions(sessionIndex).setSessionState(True)
        Me._CallSessions(sessionIndex).wn_set_session_state("UP")
        Me._CallSessions(sessionIndex).wn_set_sessionCallStart(_getCallTimeStart)

        Me._CallSessions(sessionIndex).wn_set_sessionAudioCodec(audioCodecNames)
        Me._CallSessions(sessionIndex).wn_set_sessionVideoCodec(videoCodecNames)

        Me.Invoke(New MethodInvoker(Sub()

                                        Me.lbl_display.Text = "Chamada ativa..."

                                    End Sub))

        ' The answered layout is applied before the ringback tone stops; both run synchronously on
        ' the UI thread through Invoke.
        Me.Invoke(New MethodInvoker(AddressOf outgoing_answer))

        Me.Invoke(New MethodInvoker(AddressOf stop_ringback_tone))

        'disable share session provided Me.PortSIP createReferSession.Because during the share session both sessions are invite session
        If _CallSessions(sessionIndex).isReferCall = True Then
            ' Clears the refer marker once the call is answered, so a later failure on this
            ' session is not treated as a failed refer and does not try to resume the origin call.
            _CallSessions(sessionIndex).setReferCall(False, 0)
        End If

        Return 0

    End Function

    Public Function onInviteBeginingForward(callbackIndex As Integer, callbackObject As Integer, forwardTo As String) As Integer Implements SIPCallbackEvents.onInviteBeginingForward
        Return 0
    End Function

    Public Function onInviteClosed(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer) As Integer Implements SIPCallbackEvents.onInviteClosed

        Dim sessionIndex As Integer = findSession(sessionId)

        If (sessionIndex = -1) Then
            Return 0
        End If

        ' The session's details are read as an array before the reset further down, so the branch
        ' below sees the state the call ended in.
        Dim s = Me._CallSessions(sessionIndex).wn_get_session 'As array

        ' Index 19 holds the state string. A session still "INCOMMING" when closed was never
        ' answered and is logged as a missed call; every other state takes the normal hang-up
        ' path.
        Select Case s(19) 'current status by index

            Case "INCOMMING"

                ' The full caller id combines fields 1 and 2. When field 2 is non-blank, a second
                ' id is built from field 1 alone; otherwise both ids are the same.
                Dim caller_id_full = clean_caller_id(s(1), s(2))
                Dim caller_id As String

                If s(2).Trim <> "" Then
                    caller_id = clean_caller_id(s(1), "")
                Else
                    caller_id = caller_id_full
                End If

                Me.Invoke(New MethodInvoker(Sub()
                                                Call missedCall(caller_id_full, caller_id)
                                            End Sub))

                Me.Invoke(New MethodInvoker(AddressOf incoming_missed))

            Case Else

                Me.Invoke(New MethodInvoker(AddressOf stop_ringback_tone))
                Me.Invoke(New MethodInvoker(AddressOf on_hangup))

        End Select


        _CallSessions(sessionIndex).reset()

        Dim display_msg As String = "Chamada finalizada..."
        clean_display = True

        ' When APP_MUTE_MIC is set, the microphone is unmuted only once count_active_channels
        ' reports no remaining channel, so closing one line leaves another live call muted.
        If APP_MUTE_MIC = True Then
            'get active channels
            If count_active_channels() < 1 Then
                Me.Invoke(New MethodInvoker(Sub()
                                                Call softphone_mute(False, False)
                                            End Sub))
            End If
        End If

        ' Afterwards the display shows the end message, ringing and video stop, panel 1 is brought
        ' to the front and the popup is hidden. The ringback tone is stopped once more at the end,
        ' whichever branch ran.
        Me.Invoke(New MethodInvoker(Sub()

                                        Me.lbl_display.Text = display_msg

                                    End Sub))

        Me.Invoke(New MethodInvoker(AddressOf stop_ring_phone))

        Me.Invoke(New MethodInvoker(AddressOf softphone_parar_video))


        Me.Invoke(New MethodInvoker(Sub()

                                                Call bringPanelToFront(1)

                                            End Sub))

        Me.Invoke(New MethodInvoker(AddressOf hide_frm_popup))

        Me.Invoke(New MethodInvoker(AddressOf stop_ringback_tone))


        Return 0

    End Function

    Public Function onInviteConnected(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer) As Integer Implements SIPCallbackEvents.onInviteConnected

        Dim sessionIndex As Integer = findSession(sessionId)

        If (sessionIndex = -1) Then
            Return 0
        End If

        ' Shows the call as active and runs connect_call on the UI thread; the session's stored
        ' state is not changed here.
        Me.Invoke(New MethodInvoker(Sub()
                                        Me.lbl_display.Text = "Chamada ativa..."
                                    End Sub))

        Me.Invoke(New MethodInvoker(AddressOf connect_call))
        Return 0
    End Function

    Public Function onInviteFailure(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, reason As String, code As Integer, sipMessage As System.Text.StringBuilder) As Integer Implements SIPCallbackEvents.onInviteFailure

        Dim sessionIndex As Integer = findSession(sessionId)

        If (sessionIndex = -1) Then
            Return 0
        End If

        ' Builds the failure text from the SDK's reason and status code; for example, reason "Busy
        ' Here" with code 486 gives "Falha na chamada, Busy Here, 486".
        Dim strReason As String = "Falha na chamada, "

        strReason &= reason
        strReason &= ", "
        strReason &= code.ToString()

        Me.Invoke(New MethodInvoker(Sub()

                                        Me.lbl_display.Text() = strReason

                                    End Sub))

        If (_CallSessions(sessionIndex).isReferCall()) Then
            'REFER CALL FAILED, RECOVER THE ORIGIN CALL
            Dim originCallLineNumber As Integer = -1

            ' For a failed refer call, the lines are searched in order for the one holding the
            ' origin session id. The first match wins, and if none matches nothing is resumed.
            For i As Integer = LINE_BASE To MAX_LINES

                If _CallSessions(i).getSessionId() = _CallSessions(sessionIndex).getOriginCallSessionId() Then
                    originCallLineNumber = i
                    Exit For
                End If
            Next


            'severe current call session and recover the origin call session
            'Suppose, if the call is in call list view, then you can select it,
            'otherwise,you need to active these call on another new line.
            If originCallLineNumber <> -1 Then

                Me._sdkLib.unHold(_CallSessions(sessionIndex).getOriginCallSessionId())

                Me._CallSessions(originCallLineNumber).setHoldState(False)

                Me._CurrentlyLine = originCallLineNumber

                Me.Invoke(New MethodInvoker(Sub()
                                                Me.ComboBoxLines.SelectedIndex = Me._CurrentlyLine - 1
                                                Me.lbl_display.Text() = "Linha selecionada: " & Me._CurrentlyLine.ToString()
                                            End Sub))

            End If

        End If

        Dim s = Me._CallSessions(sessionIndex).wn_get_session 'As array

        ' Field 5 holds the call direction; the ringback tone is stopped only when it is
        ' "outgoing".
        Select Case s(5)

            Case "outgoing"
                Me.Invoke(New MethodInvoker(AddressOf stop_ringback_tone))

        End Select


        ' Reset comes last because the refer lookup and the direction check above both read this
        ' session.
        _CallSessions(sessionIndex).reset()

        Return 0

    End Function


    Public Function onInviteIncoming(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, callerDisplayName As String, caller As String, calleeDisplayName As String, callee As String, audioCodecNames As String, videoCodecNames As String, existsAudio As Boolean, existsVideo As Boolean, sipMessage As System.Text.StringBuilder) As Integer Implements SIPCallbackEvents.onInviteIncoming

        Me.Invoke(New MethodInvoker(Sub()


        End Sub))

        If count_active_channels() = 0 Then _CurrentlyLine = 1

        Dim sessionIndex As Integer = -1

        ' Takes the first line from LINE_BASE upward that has no active call, is not already
        ' receiving one and is not in the "SELECTED" state. The line is claimed at once with the
        ' receive flag and the "INCOMMING" state, so a second invite skips it.
        For index As Integer = LINE_BASE To MAX_LINES

            If _CallSessions(index).getSessionState() = False AndAlso _CallSessions(index).getRecvCallState() = False AndAlso _CallSessions(index).wn_get_session_state() <> "SELECTED" Then

                sessionIndex = index
                _CallSessions(index).setRecvCallState(True)
                _CallSessions(index).wn_set_session_state("INCOMMING")
                Exit For

            End If

        Next

        ' With no free line, the invite is rejected with SIP code 486 (Busy Here) and no Session
        ' is touched.
        If sessionIndex = -1 Then

            ' We can't hold more lines, so we reject the call.
            ' Don't worry about that, 486 rejected code just tell Server this
            ' user is busy, and please play busy sounds to the caller.
            _sdkLib.rejectCall(sessionId, 486)

            Return 0

        End If

        ' The video form settings follow whether this invite offers video; the session's video
        ' flag is set only when it does.
        If existsVideo Then
            _CallSessions(sessionIndex).setSessionVideo(True)
            Me.Invoke(New MethodInvoker(Sub()
                                            video_form_settigns(True)
                                        End Sub))
        Else
            Me.Invoke(New MethodInvoker(Sub()
                                            video_form_settigns(False)
                                        End Sub))
        End If

        If existsAudio Then
        End If

        ' The SDK id is stored before the headers are parsed, because get_session_headers locates
        ' the line by passing this same id to findSession.
        _CallSessions(sessionIndex).setSessionId(sessionId)
        Me.Invoke(New MethodInvoker(Sub() get_session_headers(sipMessage.ToString(), "invite", sessionId)))

        _CallSessions(sessionIndex).wn_set_sessionAudioCodec(audioCodecNames)
        _CallSessions(sessionIndex).wn_set_sessionVideoCodec(videoCodecNames)

        Dim callerText As String = String.Empty

        Dim has_active_call As Boolean = False
        Dim x As Integer = 0

        ' Checks whether any line already has an active call. The new line was claimed through its
        ' receive flag and the "INCOMMING" state, not through setSessionState.
        For x = LINE_BASE To MAX_LINES
            If _CallSessions(x).getSessionState() Then
                has_active_call = True
                Exit For
            End If
        Next

        Dim auto_answer As Boolean = Me.APP_AUTO_ANSWER
        Dim answer_video As Boolean = Me.APP_ANSWER_VIDEO

        'Update call details

        _CallSessions(sessionIndex).wn_set_sessionWay("incoming")
        ' Records the direction, line number, caller and caller name on the session before the
        ' line is switched on screen and ringing starts.
        _CallSessions(sessionIndex).wn_set_sessionLine(sessionIndex)
        _CallSessions(sessionIndex).wn_set_sessionCallerId(caller)
        _CallSessions(sessionIndex).wn_set_sessionCallerIdName(callerDisplayName)
        _CallSessions(sessionIndex).wn_set_sessionAudioCodec(audioCodecNames)
        _CallSessions(sessionIndex).wn_set_sessionVideoCodec(videoCodecNames)

        Me.Invoke(New MethodInvoker(Sub()
                                        Me.change_main_line(sessionIndex)
                                    End Sub))

        Me.Invoke(New MethodInvoker(Sub()
                                        start_ring_phone()
                                    End Sub))


        'LIGAÇÃO ATIVA, JÁ ESTA SENDO VISUALIZADA PELO USUARIO.
        If sessionIndex = _CurrentlyLine Then

            ' The caller text, answer panel and auto-answer checks apply only when the new call is
            ' on the current line; on any other line the call only rings. The text takes the form
            ' display name followed by the caller in angle brackets.
            callerText = callerDisplayName

            callerText &= "<"
            callerText &= caller
            callerText &= ">"

            Me.Invoke(New MethodInvoker(Sub()

                                            lbl_message.Text = "Chamada de: " & callerText


                                        End Sub))

            Me.Invoke(New MethodInvoker(AddressOf incoming_start_ring))

            pnl_atender.Invoke(New MethodInvoker(Sub()

                                                     pnl_atender.BringToFront()

                                                 End Sub))

            img_key_pad.Invoke(New MethodInvoker(Sub()

                                                     img_key_pad.BringToFront()

                                                 End Sub))

            'SE ENCONTRAR QUALQUER SESSÃO ATIVAMENTE EM CHAMADA, DESTE DIRECIONAMENTO O COMANDO DE RECUSAR CHAMADA.

            If My.Settings.forcar_auto_atendimento = True Then
                ' Auto-answer precedence: the forced setting answers regardless of other calls;
                ' next, the application auto-answer answers only when no other line is in a call;
                ' last, the header-driven flag set by get_session_headers answers. Each branch
                ' returns right after answering.
                Me.Invoke(New MethodInvoker(Sub()
                                                Call softphone_atender(False)
                                            End Sub))
                Return 0
            End If

            If has_active_call = False AndAlso auto_answer = True Then

                Me.Invoke(New MethodInvoker(Sub()
                                                Call softphone_atender(False)
                                            End Sub))

                Return 0

            End If


            If Me._CallSessions(sessionIndex).wn_get_auto_answer = True Then
                Me.Invoke(New MethodInvoker(Sub()
                                                Call softphone_atender(False)
                                            End Sub))

                Return 0

            End If

        End If

        Return 0
    End Function

    Public Function onInviteRinging(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, statusText As String, statusCode As Integer, sipMessage As System.Text.StringBuilder) As Integer Implements SIPCallbackEvents.onInviteRinging

        Dim sessionIndex As Integer = findSession(sessionId)

        If (sessionIndex = -1) Then
            Return 0
        End If

        If (Not _CallSessions(sessionIndex).hasEarlyMedia()) Then
        End If

        ' Ringing from the far end shows the calling text, starts the local ringback tone and
        ' applies the outgoing ringing layout.
        Me.Invoke(New MethodInvoker(Sub()

                                        'MOSTRAR CHAMANDO PARA O USUÁRIO
                                        Me.lbl_display.Text = "Chamando..."

                                    End Sub))

        Me.Invoke(New MethodInvoker(AddressOf start_ringback_tone))
        Me.Invoke(New MethodInvoker(AddressOf outgoing_start_ring))

        Return 0

    End Function

    Public Function onInviteSessionProgress(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, audioCodecNames As String, videoCodecNames As String, existsEarlyMedia As Boolean, existsAudio As Boolean, existsVideo As Boolean, sipMessage As System.Text.StringBuilder) As Integer Implements SIPCallbackEvents.onInviteSessionProgress

        Dim sessionIndex As Integer = findSession(sessionId)

        If sessionIndex = -1 Then
            Return 0
        End If

        If existsVideo Then
        End If

        If existsAudio Then
        End If


        ' A progress response already marks the session active and "UP" with its negotiated codecs
        ' and stops the local ringback. The early-media flag is stored last; onInviteRinging reads
        ' it.
        _CallSessions(sessionIndex).setSessionState(True)
        _CallSessions(sessionIndex).wn_set_session_state("UP")
        _CallSessions(sessionIndex).wn_set_sessionAudioCodec(audioCodecNames)
        _CallSessions(sessionIndex).wn_set_sessionVideoCodec(videoCodecNames)

        Me.Invoke(New MethodInvoker(Sub()
                                        Me.lbl_display.Text = "Sessão em andamento..."

                                    End Sub))

        Me.Invoke(New MethodInvoker(AddressOf session_progress))
        Me.Invoke(New MethodInvoker(AddressOf stop_ringback_tone))

        _CallSessions(sessionIndex).setEarlyMedia(existsEarlyMedia)


        Return 0
    End Function

    Public Function onInviteTrying(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer) As Integer Implements SIPCallbackEvents.onInviteTrying

        Dim sessionIndex As Integer = findSession(sessionId)

        If sessionIndex = -1 Then
            Return 0
        End If

        ' The first provisional response applies the outgoing layout and starts ringback; a later
        ' progress callback stops it.
        Me.Invoke(New MethodInvoker(Sub()
                                        Me.lbl_display.Text = "Chamando..."
                                    End Sub))

        Me.Invoke(New MethodInvoker(AddressOf outgoing_start))
        Me.Invoke(New MethodInvoker(AddressOf start_ringback_tone))

        Return 0
    End Function

    Public Function onInviteUpdated(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, audioCodecNames As String, videoCodecNames As String, existsAudio As Boolean, existsVideo As Boolean, sipMessage As System.Text.StringBuilder) As Integer Implements SIPCallbackEvents.onInviteUpdated

        Dim sessionIndex As Integer = findSession(sessionId)

        If (sessionIndex = -1) Then

            Return 0

        End If

        If existsVideo Then
        End If

        If existsAudio Then
        End If

        ' A renegotiated session only refreshes the display text and the stored audio and video
        ' codec names; its state and video flag are left unchanged.
        Me.Invoke(New MethodInvoker(Sub()


            Me.lbl_display.Text = "Chamada Atualziada"

        End Sub))

        _CallSessions(sessionIndex).wn_set_sessionAudioCodec(audioCodecNames)
        _CallSessions(sessionIndex).wn_set_sessionVideoCodec(videoCodecNames)

        Return 0
    End Function


#End Region

End Class
