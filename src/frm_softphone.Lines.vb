' Drives the softphone window's call lines: it rejects calls, toggles hold, plays ring and
' ringback tones, slides popups in, and lets the borderless form be dragged by its header. Each
' line's state lives in _CallSessions, read as a string array from wn_get_session() and as a state
' word ("IDLE", "SELECTED", "INCOMMING", "UP", "HOLD") from wn_get_session_state. tmr_session_Tick
' is the heartbeat: on every tick it repaints the six line buttons, brings the right action panel
' to the front for _CurrentlyLine, and ends a conference once fewer than two lines are active.
' Ringing is timer-driven: start_ring_phone and start_ringback_tone only arm tmr_play_ring and
' tmr_play_ringback, and those timers' Tick handlers replay the sound every 5 seconds.
Imports SOFTPHONE.PortSIP
Imports System
Imports NAudio
Imports NAudio.Codecs
Imports NAudio.Utils
Imports NAudio.Wave
Imports NAudio.Wave.SampleProviders
Imports System.Runtime
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Management
Imports System.Xml.Linq
Imports Newtonsoft
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports SOFTPHONE.mdl_updater
Imports MetroFramework 

Partial Public Class frm_softphone
    Inherits System.Windows.Forms.Form


#Region "call_sessions"

#Region "Call_btns_clicks"

    ''' <summary>
    ''' Rejects the incoming call on the current line, logs it as missed in the call history, then
    ''' frees the line and returns the UI to the dialling panel. Setting clean_display lets
    ''' softphone_clean_display clear the display on the next key press.
    ''' </summary>
    Public Sub softphone_rejeitar()
        stop_ring_phone()
        clean_display = True
        ' 486 is the SIP "Busy Here" response sent to the caller.
        _sdkLib.rejectCall(_CallSessions(_CurrentlyLine).getSessionId, 486)

        ' The session fields are read before reset() is called, so the history entry uses the
        ' values the line held for this call.
        Dim line_session = _CallSessions(_CurrentlyLine).wn_get_session()

        ' Field 2 is the display name and field 1 the raw caller URI. clean_caller_id returns the
        ' name when there is one and otherwise the cleaned number.
        Dim caller_name = clean_caller_id(line_session(1), line_session(2))
        Dim caller_number = ""
        ' When a display name exists, the number is taken from the URI alone. Without a name,
        ' caller_name already holds the cleaned number, so it is reused.
        If line_session(2).Trim <> "" Then
            caller_number = clean_caller_id(line_session(1), "")
        Else
            caller_number = caller_name
        End If

        add_call_history("PERDIDA", caller_name, caller_number)

        _CallSessions(_CurrentlyLine).reset()
        hide_frm_popup()
        pnl_chamar.BringToFront()
        img_key_pad.BringToFront()
        add_sip_log("Chamada rejeitada", 0)
    End Sub

    ''' <summary>
    ''' Passes the raw trackbar value straight to the SDK, but only once the SIP stack is
    ''' initialised.
    ''' </summary>
    Private Sub trk_microphone_Scroll_1(sender As Object, e As EventArgs)
        Dim percent = (trk_microphone.Value * 100) / trk_microphone.Maximum
        If Not _SIPInited Then
            Exit Sub
        End If
        _sdkLib.setMicVolume(trk_microphone.Value)

    End Sub

#End Region


#End Region

    ''' <summary>
    ''' Gives the call start as a fixed yyyy-MM-dd date followed by the time in the current
    ''' culture's long time format, so only the date part has a fixed layout.
    ''' </summary>
    Public Function _getCallTimeStart() As String
        Dim _n = Now
        Return _n.ToString("yyyy-MM-dd") & " " & _n.ToLongTimeString
    End Function

    ''' <summary>
    ''' Counts lines that are in use in any way: field 11 is "True", field 12 casts to True, or
    ''' field 19 is "SELECTED". The loop runs from LINE_BASE to MAX_LINES inclusive. Field 12 must
    ''' hold a value that converts to Boolean, or CType throws.
    ''' </summary>
    Function count_open_channels() As Integer
        Dim _count As Integer = 0
        For ccx As Integer = LINE_BASE To MAX_LINES
            Dim line_session = _CallSessions(ccx).wn_get_session()
            If line_session(11) = "True" Or CType(line_session(12), Boolean) = True Or line_session(19) = "SELECTED" Then
                _count += 1
            End If
        Next
        Return _count
    End Function

    ''' <summary>
    ''' Counts only lines whose field 11 is the string "True". The ring, tick and conference logic
    ''' use this count.
    ''' </summary>
    Function count_active_channels() As Integer
        Dim _count As Integer = 0
        For ccx As Integer = LINE_BASE To MAX_LINES
            Dim line_session = _CallSessions(ccx).wn_get_session()
            If line_session(11) = "True" Then
                _count += 1
            End If
        Next
        Return _count
    End Function

    ''' <summary>
    ''' Returns the control's z-order index within its parent, where 0 is the topmost. The tick
    ''' handler uses this to reorder panels only when they are not already near the front.
    ''' </summary>
    Private Function get_object_layer(control As Control) As Integer
        Return control.Parent.Controls.GetChildIndex(control)
    End Function

    ''' <summary>
    ''' Periodic UI refresh. It shows backspace, toggles the blink phases, enforces the idle
    ''' timeout, ends a conference that has dropped below two lines, and repaints every line button.
    ''' </summary>
    Private Sub tmr_session_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmr_session.Tick
        Dim count_keys As Integer = lbl_display.Text.Length
        ' Backspace shows only while no session is active on the current line and the display
        ' holds at least one character.
        If Not _CallSessions(_CurrentlyLine).getSessionState() Then
            If count_keys > 0 Then
                If Not img_backspace.Visible Then
                    img_backspace.Visible = True
                End If
            Else
                If img_backspace.Visible Then
                    img_backspace.Visible = False
                End If
            End If
        Else
            If img_backspace.Visible Then
                img_backspace.Visible = False
            End If
        End If

        ' Flips the incoming blink phase on every tick, so the answer button and ringing line
        ' buttons alternate images once per tick.
        If img_line_blink_state_incoming Then
            img_line_blink_state_incoming = False
            img_atender.Image = img_lib_atender.Image
        Else
            img_line_blink_state_incoming = True
            img_atender.Image = img_lib_atender_over.Image
        End If

        ' tmr_blink_state_hold bounces between 0 and 4. From 0 it counts 1, 2, 3, 4, then reverses
        ' down 3, 2, 1, 0. The pause image and tmr_blink_way_hold, which setLineButtonHold reads,
        ' therefore change every 4 ticks.
        If tmr_blink_state_hold = 4 Then
            tmr_blink_way_hold = False
            img_play.Image = img_lib_pause_on.Image
        End If
        If tmr_blink_state_hold = 0 Then
            tmr_blink_way_hold = True
            img_play.Image = img_lib_pause.Image
        End If

        If tmr_blink_way_hold Then
            tmr_blink_state_hold += 1
        Else
            tmr_blink_state_hold -= 1
        End If

        ' A line left in SELECTED with no activity for more than 30 seconds, counted from
        ' last_change_idle_time, is cleared by softphone_limpar.
        If _CallSessions(_CurrentlyLine).wn_get_session_state = "SELECTED" Then
            Dim time_idle = DateDiff(DateInterval.Second, last_change_idle_time, Now)
            If time_idle > 30 Then
                softphone_limpar()
            End If
        End If

        ' FORCE_UNHOLD is raised when a conference ends, so softphone_espera toggles the hold
        ' state of the newly selected line on the following tick.
        If FORCE_UNHOLD Then
            softphone_espera()
            FORCE_UNHOLD = False
        End If

        Dim count_lines = count_active_channels()

        ' The conference icon shows while more than one line is active, or while a conference is
        ' still flagged.
        If count_lines > 1 Or CALL_CONFERENCE Then
            img_call_conference.Visible = True
        Else
            img_call_conference.Visible = False
        End If

        ' A flagged conference with fewer than two active lines is torn down. An active channel is
        ' then selected, and the unhold is deferred to the next tick through FORCE_UNHOLD.
        If count_lines < 2 And CALL_CONFERENCE Then
            finaliza_conferencia()
            select_ative_channel()

            System.Threading.Thread.Sleep(500)

            FORCE_UNHOLD = True
        End If

        ' The session grid is filled only when the form is wider than 400 pixels. It is cleared
        ' here and rebuilt with one row per line in the loop below.
        If Me.Width > 400 Then
            lbl_test_call_conference.Rows.Clear()
        End If

        For ccx As Integer = LINE_BASE To MAX_LINES
            Dim line_session = _CallSessions(ccx).wn_get_session()

            ' Paints each line button from its state. For the current line, the matching action
            ' panel is brought forward only if its z-index is above 1, so panels that are already
            ' in front are not reordered on every tick.
            Select Case _CallSessions(ccx).wn_get_session_state
                Case "IDLE"
                    setLineButtonIdle(ccx)

                    If ccx = _CurrentlyLine Then
                        If get_object_layer(pnl_chamar) > 1 Then
                            pnl_chamar.BringToFront()
                        End If

                    End If
                Case "SELECTED"
                    setLineButtonBusy(ccx)

                    If ccx = _CurrentlyLine Then
                        If get_object_layer(pnl_chamar) > 1 Then
                            pnl_chamar.BringToFront()
                        End If
                    Else
                        ' Only the current line may stay SELECTED, so any other line found in that
                        ' state drops back to IDLE.
                        _CallSessions(ccx).wn_set_session_state("IDLE")
                        setLineButtonIdle(ccx)
                    End If
                Case "INCOMMING"
                    setLineButtonRinging(ccx)

                    If ccx = _CurrentlyLine Then
                        If get_object_layer(pnl_atender) > 1 Then
                            pnl_atender.BringToFront()
                        End If
                    End If
                Case "UP"
                    setLineButtonBusy(ccx)

                    If ccx = _CurrentlyLine Then
                        If get_object_layer(pnl_desligar) > 1 Then
                            pnl_desligar.BringToFront()
                        End If
                    End If
                Case "HOLD"
                    setLineButtonHold(ccx)

                    If ccx = _CurrentlyLine Then
                        If get_object_layer(pnl_despausar) > 1 Then
                            pnl_despausar.BringToFront()
                        End If
                    End If
                Case Else
            End Select

            If ccx = _CurrentlyLine Then
                updateCallStatus(line_session)
            End If

            ' The keypad image is kept at z-index 0, above whichever action panel was just raised.
            If get_object_layer(img_key_pad) > 0 Then
                img_key_pad.BringToFront()
            End If

            If Me.Width > 400 Then
                lbl_test_call_conference.Rows.Add(line_session)
            End If

        Next
    End Sub

    ''' <summary>
    ''' Fills the call labels for a line whose field 11 or 12 is "True", and blanks the codec and
    ''' timer otherwise.
    ''' </summary>
    Private Sub updateCallStatus(session As String())
        If session(11) = "True" Or session(12) = "True" Then
            Try
                img_key_pad.BringToFront()

                Try
                    ' Field 8 is a "#"-separated codec list, and only the first entry is shown. If
                    ' this block throws, the codec and timer labels keep whatever they showed
                    ' before.
                    Dim _codecs = session(8).Split(New Char() {"#"c})
                    lbl_codec.Text = _codecs(0)

                    Dim _ts = Now
                    ' Elapsed time is now minus the start time in field 4. For example, 75 seconds
                    ' is shown as "00:01:15".
                    Dim _ta = Date.Parse(session(4))
                    Dim _tdiff = DateDiff(DateInterval.Second, _ta, _ts)
                    lbl_calltime.Text = TimeSpan.FromSeconds(_tdiff).ToString
                Catch ex As Exception
                End Try

                ' Outgoing calls show the dialled target from field 3. Other calls show the caller
                ' name, and the bare number goes to lbl_message only when it differs from the
                ' name.
                If session(5) = "outgoing" Then
                    lbl_display.Text = session(3)
                Else
                    lbl_display.Text = clean_caller_id(session(1), session(2))

                    If session(2).Trim <> "" Then
                        Dim msg_ = clean_caller_id(session(1), "")
                        If msg_ <> lbl_display.Text Then
                            lbl_message.Text = msg_
                        End If

                    End If

                End If
            Catch ex As Exception
            End Try
        Else
            lbl_codec.Text = ""
            lbl_calltime.Text = ""
        End If
    End Sub

    Private Sub setLineButtonHold(line As Integer)
        Select Case line
            Case 1
                If tmr_blink_way_hold Then
                    img_linha_1.Image = img_lib_linha_1_idle.Image
                Else
                    img_linha_1.Image = img_lib_linha_1_busy.Image
                End If
            Case 2
                If tmr_blink_way_hold Then
                    img_linha_2.Image = img_lib_linha_2_idle.Image
                Else
                    img_linha_2.Image = img_lib_linha_2_busy.Image
                End If
            Case 3
                If tmr_blink_way_hold Then
                    img_linha_3.Image = img_lib_linha_3_idle.Image
                Else
                    img_linha_3.Image = img_lib_linha_3_busy.Image
                End If
            Case 4
                If tmr_blink_way_hold Then
                    img_linha_4.Image = img_lib_linha_4_idle.Image
                Else
                    img_linha_4.Image = img_lib_linha_4_busy.Image
                End If
            Case 5
                If tmr_blink_way_hold Then
                    img_linha_5.Image = img_lib_linha_5_idle.Image
                Else
                    img_linha_5.Image = img_lib_linha_5_busy.Image
                End If
            Case 6
                If tmr_blink_way_hold Then
                    img_linha_6.Image = img_lib_linha_6_idle.Image
                Else
                    img_linha_6.Image = img_lib_linha_6_busy.Image
                End If
        End Select

    End Sub

    Private Sub setLineButtonRinging(line As Integer)
        Select Case line
            Case 1
                If img_line_blink_state_incoming Then
                    img_linha_1.Image = img_lib_linha_1_idle.Image
                Else
                    img_linha_1.Image = img_lib_linha_1_busy.Image
                End If
            Case 2
                If img_line_blink_state_incoming Then
                    img_linha_2.Image = img_lib_linha_2_idle.Image
                Else
                    img_linha_2.Image = img_lib_linha_2_busy.Image
                End If
            Case 3
                If img_line_blink_state_incoming Then
                    img_linha_3.Image = img_lib_linha_3_idle.Image
                Else
                    img_linha_3.Image = img_lib_linha_3_busy.Image
                End If
            Case 4
                If img_line_blink_state_incoming Then
                    img_linha_4.Image = img_lib_linha_4_idle.Image
                Else
                    img_linha_4.Image = img_lib_linha_4_busy.Image
                End If
            Case 5
                If img_line_blink_state_incoming Then
                    img_linha_5.Image = img_lib_linha_5_idle.Image
                Else
                    img_linha_5.Image = img_lib_linha_5_busy.Image
                End If
            Case 6
                If img_line_blink_state_incoming Then
                    img_linha_6.Image = img_lib_linha_6_idle.Image
                Else
                    img_linha_6.Image = img_lib_linha_6_busy.Image
                End If
        End Select
    End Sub

    Private Sub setLineButtonIdle(line As Integer)
        Select Case line
            Case 1
                img_linha_1.Image = img_lib_linha_1_idle.Image
            Case 2
                img_linha_2.Image = img_lib_linha_2_idle.Image
            Case 3
                img_linha_3.Image = img_lib_linha_3_idle.Image
            Case 4
                img_linha_4.Image = img_lib_linha_4_idle.Image
            Case 5
                img_linha_5.Image = img_lib_linha_5_idle.Image
            Case 6
                img_linha_6.Image = img_lib_linha_6_idle.Image
        End Select
    End Sub

    Private Sub setLineButtonBusy(line As Integer)
        Select Case line
            Case 1
                img_linha_1.Image = img_lib_linha_1_busy.Image
            Case 2
                img_linha_2.Image = img_lib_linha_2_busy.Image
            Case 3
                img_linha_3.Image = img_lib_linha_3_busy.Image
            Case 4
                img_linha_4.Image = img_lib_linha_4_busy.Image
            Case 5
                img_linha_5.Image = img_lib_linha_5_busy.Image
            Case 6
                img_linha_6.Image = img_lib_linha_6_busy.Image
        End Select
    End Sub

    '
    '     Performs a clean in the caller id string
    '
    ' <param name="caller_id">caller id string</param>
    ' <returns>cleaned caller id string</returns>
    Function clean_caller_id(caller_id As String, caller_id_name As String) As String
        ' Every failure returns "". This covers a null caller_id_name or caller_id, and a caller_id
        ' shorter than 4 characters, where Substring(0, 4) throws.
        Try
            ' A non-blank display name wins and is returned untrimmed.
            If caller_id_name.Trim <> "" Then
                Return caller_id_name
            End If

            'Clean string
            caller_id = caller_id.Replace("<", "")
            caller_id = caller_id.Replace(">", "")

            'check for sip string colon at the beginning
            ' Example: "<sip:1001@host>" becomes "1001". A string that starts with "@" is not cut,
            ' since idx must be greater than 0.
            If caller_id.Substring(0, 4) = "sip:" Then
                caller_id = caller_id.Substring(4)
            End If

            Dim idx = caller_id.IndexOf("@")
            If idx > 0 Then
                caller_id = caller_id.Substring(0, idx)
            End If


            ' With multi-tenancy on, everything up to and including the first account separator is
            ' dropped. If the separator is the first character or is missing, the string is kept
            ' whole.
            If multi_tenancy Then
                Dim multi_tenancy_idx = caller_id.IndexOf(multi_tenancy_account_separator)
                If multi_tenancy_idx > 0 Then
                    caller_id = caller_id.Substring(multi_tenancy_idx + 1)
                End If
            End If

            Return caller_id
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Private Sub cmd_hold_Click(sender As Object, e As EventArgs)
        softphone_espera()
    End Sub

    ''' <summary>
    ''' Toggles hold on the current line. It needs the SIP stack initialised, a login when
    ''' registration is configured, and an active session. The SDK returns 0 on success.
    ''' </summary>
    Public Sub softphone_espera()
        If Not _SIPInited Then Exit Sub
        If My.Settings.sip_register Then
            If Not _SIPLogined Then Exit Sub
        End If

        If Not _CallSessions(_CurrentlyLine).getSessionState Then
            Exit Sub
        End If

        If _CallSessions(_CurrentlyLine).getHoldState = False Then
            Dim Result = _
                _sdkLib.hold(_CallSessions(_CurrentlyLine).getSessionId)

            If Result <> 0 Then
                Dim msg As String = "Linha " & _CurrentlyLine.ToString
                msg = msg + ": Falha ao colocar chamada em espera."
                add_sip_log(msg, 0)
            Else
                ' On success the line is marked as held both in the hold flag and in the state
                ' word that tmr_session_Tick paints from, and the resume panel is raised.
                _CallSessions(_CurrentlyLine).setHoldState(True)
                _CallSessions(_CurrentlyLine).wn_set_session_state("HOLD")
                Dim msg As String = "Linha " & _CurrentlyLine.ToString
                msg = msg + ": Em espera"
                add_sip_log(msg, 0)

                pnl_despausar.BringToFront()
                img_key_pad.BringToFront()

            End If
        Else
            Dim Result = _
                _sdkLib.unHold(_CallSessions(_CurrentlyLine).getSessionId)

            ' If resuming fails, the line is kept marked as held, so the UI still offers the
            ' resume panel.
            If Result <> 0 Then
                _CallSessions(_CurrentlyLine).setHoldState(True)
                _CallSessions(_CurrentlyLine).wn_set_session_state("HOLD")
                Dim msg As String = "Linha " & _CurrentlyLine.ToString
                msg = msg + ": Falha ao retornar chamada."
                add_sip_log(msg, 0)
            Else
                _CallSessions(_CurrentlyLine).setHoldState(False)
                _CallSessions(_CurrentlyLine).wn_set_session_state("UP")
                Dim msg As String = "Linha " & _CurrentlyLine.ToString
                msg = msg + ": Retornada"
                add_sip_log(msg, 0)

                pnl_desligar.BringToFront()
                img_key_pad.BringToFront()

            End If
        End If


    End Sub

    ''' <summary>
    ''' Slides the audio-device form in from the bottom-right edge of the primary screen's working
    ''' area.
    ''' </summary>
    Private Sub show_change_hardware_popup()

        frm_change_audio_devices.Visible = False
        frm_change_audio_devices.Show()

        frm_change_audio_devices.Width = 0
        ' The form is placed at width 0 with its bottom edge on the working area.
        ' Application.DoEvents lets each step repaint.
        frm_change_audio_devices.Top = Screen.PrimaryScreen.WorkingArea.Height - frm_change_audio_devices.Height
        frm_change_audio_devices.Left = Screen.PrimaryScreen.WorkingArea.Width - frm_change_audio_devices.Width

        frm_change_audio_devices.Opacity = 0.2
        Application.DoEvents()
        frm_change_audio_devices.Show()
        frm_change_audio_devices.Visible = True

        ' Each pass widens the form by 10 pixels and recomputes Left so the right edge stays on
        ' the screen edge. The last step snaps to FRM_POPUP_WIDTH. For example, a width of 255
        ' takes 25 steps of 10 and then one step to 255.
        Dim _step As Integer = 10
        Dim screen_width = Screen.PrimaryScreen.WorkingArea.Width
        Do While frm_change_audio_devices.Width < FRM_POPUP_WIDTH
            If frm_change_audio_devices.Width + _step >= FRM_POPUP_WIDTH Then
                frm_change_audio_devices.Width = FRM_POPUP_WIDTH
                frm_change_audio_devices.Left = screen_width - frm_change_audio_devices.Width
                Application.DoEvents()
            Else
                frm_change_audio_devices.Width = frm_change_audio_devices.Width + _step
                frm_change_audio_devices.Left = screen_width - frm_change_audio_devices.Width
                Application.DoEvents()
            End If
        Loop

        frm_change_audio_devices.Opacity = 100
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Announces an incoming call. If the main window is hidden, it is shown in "min" mode at the
    ''' bottom-right with the session timer started, and no popup appears. Otherwise the popup is
    ''' filled and slid in like show_change_hardware_popup.
    ''' </summary>
    Friend Sub display_frm_popup(src As String, callerId As String, line As Integer, sessionId As Integer)
        Dim screen_width As Integer
        'show CallerId ID on the display 
        Dim clean_caller = clean_caller_id(src, callerId)

        If Not Me.Visible Then
            frm_set_mode("min")
            Me.Top = Screen.PrimaryScreen.WorkingArea.Height - Me.Height
            Me.Left = Screen.PrimaryScreen.WorkingArea.Width - Me.Width

            tmr_session.Enabled = True
            Me.Visible = True
        Else
            ' The line number and session id are stored as label text on the popup, so the popup
            ' carries them with it.
            frm_popup_call.lbl_sub.Text = clean_caller
            frm_popup_call.lbl_linha.Text = "Linha " & line.ToString
            frm_popup_call.lbl_selected_line.Text = line.ToString
            frm_popup_call.lbl_session_id.Text = sessionId.ToString

            frm_popup_call.Width = 0
            frm_popup_call.Top = Screen.PrimaryScreen.WorkingArea.Height - frm_popup_call.Height
            frm_popup_call.Left = Screen.PrimaryScreen.WorkingArea.Width - frm_popup_call.Width

            frm_popup_call.Opacity = 0.2
            Application.DoEvents()
            frm_popup_call.Show()
            frm_popup_call.Visible = True

            Dim _step As Integer = 10
            screen_width = Screen.PrimaryScreen.WorkingArea.Width
            Do While frm_popup_call.Width < FRM_POPUP_WIDTH
                If frm_popup_call.Width + _step >= FRM_POPUP_WIDTH Then
                    frm_popup_call.Width = FRM_POPUP_WIDTH
                    frm_popup_call.Left = screen_width - frm_popup_call.Width
                    Application.DoEvents()
                Else
                    frm_popup_call.Width = frm_popup_call.Width + _step
                    frm_popup_call.Left = screen_width - frm_popup_call.Width
                    Application.DoEvents()
                End If
            Loop

            frm_popup_call.Opacity = 100
            Application.DoEvents()

        End If
    End Sub

    Friend Sub hide_frm_popup()
        frm_popup_call.Hide()
    End Sub

    Friend Sub SetVideoQuality()
        If Not _SIPInited Then
            Exit Sub
        End If

    End Sub

#Region "Form_header-events"
    ''' <summary>
    ''' Records the cursor's offset from the form's top-left corner, so dragging keeps the same grip
    ''' point.
    ''' </summary>
    Private Sub img_header_MouseDown(sender As Object, e As MouseEventArgs) Handles img_header.MouseDown
        drag_from = True
        mousex_from = (Cursor.Position.X - Me.Left)
        mousey_from = (Cursor.Position.Y - Me.Top)
    End Sub

    ''' <summary>
    ''' While the button is held, the form follows the cursor minus the saved offset.
    ''' </summary>
    Private Sub img_header_MouseMove(sender As Object, e As MouseEventArgs) Handles img_header.MouseMove
        If drag_from Then
            Me.Top = Cursor.Position.Y - mousey_from
            Me.Left = Cursor.Position.X - mousex_from
        End If
    End Sub

    Private Sub img_header_MouseUp(sender As Object, e As MouseEventArgs) Handles img_header.MouseUp
        drag_from = False
    End Sub

#End Region

#Region "sounds"

    ''' <summary>
    ''' The first tick comes 10 ms after start_ring_phone arms the timer, and the interval is then
    ''' raised to 5000 ms. Each tick rewinds ring_file and re-initialises the player, so the
    ''' ringtone restarts every 5 seconds. Errors are swallowed.
    ''' </summary>
    Private Sub tmr_play_ring_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmr_play_ring.Tick
        Try
            tmr_play_ring.Interval = 5000
            ring_sound.Stop()
            ring_file.Position = 0 'fix
            ' The ring volume setting is divided by 10, so a setting of 7 gives 0.7.
            ring_sound.Volume = My.Settings.audio_device_ring_volume / 10
            ring_sound.DeviceNumber = My.Settings.audio_device_ring
            ring_sound.Init(ring_file)
            ring_sound.Play()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Replays the ringback every 5 seconds. A device number of -1 falls back to the system player.
    ''' Any other device uses the NAudio player at a fixed volume of 0.5.
    ''' </summary>
    Private Sub tmr_play_ringback_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmr_play_ringback.Tick
        Try
            tmr_play_ringback.Interval = 5000

            Dim device_number = get_device_to_play()

            If device_number = -1 Then
                My.Computer.Audio.Play(ringback_file_path, AudioPlayMode.Background)
            Else
                ringback_sound.Stop()
                ringback_file.Position = 0 'fix
                ringback_sound.Volume = 0.5
                ringback_sound.DeviceNumber = device_number
                ringback_sound.Init(ringback_file)
                ringback_sound.Play()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The speaker settings are 1-based, so 1 is subtracted. Headset mode reads
    ''' audio_device_speaker, and any other mode reads audio_device_speaker_speaker. A stored 0
    ''' gives -1, which the ringback treats as the default device.
    ''' </summary>
    Function get_device_to_play() As Integer
        Dim _device As Integer = 0

        If APP_AUDIO_MODE = "Headset" Then
            _device = My.Settings.audio_device_speaker - 1
        Else
            _device = My.Settings.audio_device_speaker_speaker - 1
        End If

        Return _device
    End Function

    ''' <summary>
    ''' With a call already active, a looping Beep.wav replaces the ringtone. Otherwise
    ''' SF_IS_RINGING stops repeated calls from re-arming the timer, and the 10 ms interval makes
    ''' the first ring almost immediate.
    ''' </summary>
    Sub start_ring_phone()
        If count_active_channels() > 0 Then
            My.Computer.Audio.Play(AppDomain.CurrentDomain.BaseDirectory + "Beep.wav", AudioPlayMode.BackgroundLoop)
        Else
            If Not SF_IS_RINGING Then
                SF_IS_RINGING = True
                tmr_play_ring.Interval = 10
                tmr_play_ring.Enabled = True
                My.Computer.Audio.Stop()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stops the system player on every call. The ring timer and NAudio player are stopped only if
    ''' a ring was started.
    ''' </summary>
    Sub stop_ring_phone()
        My.Computer.Audio.Stop()

        If SF_IS_RINGING Then
            SF_IS_RINGING = False
            tmr_play_ring.Enabled = False
            ring_sound.Stop()
        End If
    End Sub

    ''' <summary>
    ''' Guarded by the timer's Enabled flag, so calling this again during ringback does not restart
    ''' the tone. Other sounds are stopped first.
    ''' </summary>
    Sub start_ringback_tone()
        If Not tmr_play_ringback.Enabled Then
            My.Computer.Audio.Stop()
            ringback_sound.Stop()
            tmr_play_ringback.Interval = 10
            tmr_play_ringback.Enabled = True
        End If
    End Sub

    Sub stop_ringback_tone()
        tmr_play_ringback.Enabled = False
        ringback_sound.Stop()
        My.Computer.Audio.Stop()
    End Sub

    ''' <summary>
    ''' Plays Line.wav once, in the background, only when the current line is SELECTED. Errors are
    ''' swallowed.
    ''' </summary>
    Sub start_dial_tone()
        Try
            If _CallSessions(_CurrentlyLine).wn_get_session_state = "SELECTED" Then
                My.Computer.Audio.Play(AppDomain.CurrentDomain.BaseDirectory + "Line.wav")
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "keybuttoms"
    ''' <summary>
    ''' Line buttons 1 to 6 pass the indexes 0 to 5 to softphone_seleciona_linha.
    ''' </summary>
    Private Sub btn_line_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_line_1.Click
        softphone_seleciona_linha(0, True)
    End Sub

    Private Sub btn_line_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_line_2.Click
        softphone_seleciona_linha(1, True)
    End Sub

    Private Sub btn_line_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_line_3.Click
        softphone_seleciona_linha(2, True)
    End Sub

    Private Sub btn_line_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_line_4.Click
        softphone_seleciona_linha(3, True)
    End Sub

    Private Sub btn_line_5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_line_5.Click
        softphone_seleciona_linha(4, True)
    End Sub

    Private Sub btn_line_6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_line_6.Click
        softphone_seleciona_linha(5, True)
    End Sub

    ''' <summary>
    ''' Each keypad button sends its one character to keypad().
    ''' </summary>
    Private Sub btn_key_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_key_1.Click
        keypad("1")
    End Sub

    Private Sub btn_key_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_key_2.Click
        keypad("2")
    End Sub

    Private Sub btn_key_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_key_3.Click
        keypad("3")
    End Sub

    Private Sub btn_key_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_key_4.Click
        keypad("4")
    End Sub

    Private Sub btn_key_5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_key_5.Click
        keypad("5")
    End Sub

    Private Sub btn_key_6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_key_6.Click
        keypad("6")
    End Sub

    Private Sub btn_key_7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_key_7.Click
        keypad("7")
    End Sub

    Private Sub btn_key_8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_key_8.Click
        keypad("8")
    End Sub

    Private Sub btn_key_9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_key_9.Click
        keypad("9")
    End Sub

    Private Sub btn_key_ast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_key_ast.Click
        keypad("*")
    End Sub

    Private Sub btn_key_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_key_0.Click
        keypad("0")
    End Sub

    Private Sub btn_key_sharp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_key_sharp.Click
        keypad("#")
    End Sub

    ''' <summary>
    ''' Clears the display only while clean_display is set, as it is after softphone_rejeitar.
    ''' </summary>
    Private Sub softphone_clean_display()
        If clean_display = True Then
            softphone_limpar()
        End If
    End Sub
#End Region

End Class
