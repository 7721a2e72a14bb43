' Wires the softphone window's controls to call actions, window sizing and display behaviour,
' mostly by handing clicks to softphone_* routines and _sdkLib calls. Keypad presses either send
' an in-call DTMF digit on the current line or add the digit to lbl_display for dialling.
' set_moviment_limits fills FRM_MIN_HEIGH and FRM_MAX_HEIGH from the layout; img_key_pad_Click
' picks one as FRM_SET_HEIGH, and tmr_form_rezise then animates the height toward it and saves the
' result. The conference routines walk every line from LINE_BASE to MAX_LINES in _CallSessions and
' keep CALL_CONFERENCE and the conference button image in step. Hover handlers swap each button's
' image for a copy taken from a hidden img_lib_* picture box.
Partial Public Class frm_softphone
    Inherits Form
    Implements PortSIP.SIPCallbackEvents

#Region "keyboard"

    ''' <summary>
    ''' Plays the local tone for 0-9, * and #, loaded from the Sounds folder under the application
    ''' base directory. Any other key, such as A-D or FLASH, returns before a path is built, so
    ''' nothing is played. Playback runs in the background, so the caller does not wait for the
    ''' sound.
    ''' </summary>
    Private Sub play_local_dtmf(ByVal key As String)

        Dim file As String = ""
        Select Case key
            Case "0"
                file = "dtmf-0.wav"
            Case "1"
                file = "dtmf-1.wav"
            Case "2"
                file = "dtmf-2.wav"
            Case "3"
                file = "dtmf-3.wav"
            Case "4"
                file = "dtmf-4.wav"
            Case "5"
                file = "dtmf-5.wav"
            Case "6"
                file = "dtmf-6.wav"
            Case "7"
                file = "dtmf-7.wav"
            Case "8"
                file = "dtmf-8.wav"
            Case "9"
                file = "dtmf-9.wav"
            Case "*"
                file = "dtmf-asterisco.wav"
            Case "#"
                file = "dtmf-tralha.wav"
            Case Else
                Exit Sub
        End Select
        Dim path As String = System.AppDomain.CurrentDomain.BaseDirectory + "Sounds\" + file
        My.Computer.Audio.Play(path, AudioPlayMode.Background)
    End Sub

    ''' <summary>
    ''' Handles one keypad key in one of two ways, chosen by whether a call is up on the current
    ''' line. During an active call the key is sent as a DTMF code; otherwise it is typed into the
    ''' dial display.
    ''' </summary>
    Private Sub keypad(ByVal key As String)


        ' Codes follow the key: digits map to themselves, * to 10, # to 11, A-D to 12-15 and FLASH
        ' to 16. A key not listed keeps the default 0, so it is sent as digit 0.
        Dim digital As Integer = 0

        Select Case key
            Case "0"
                digital = 0
            Case "1"
                digital = 1
            Case "2"
                digital = 2
            Case "3"
                digital = 3
            Case "4"
                digital = 4
            Case "5"
                digital = 5
            Case "6"
                digital = 6
            Case "7"
                digital = 7
            Case "8"
                digital = 8
            Case "9"
                digital = 9
            Case "*"
                digital = 10
            Case "#"
                digital = 11
            Case "A"
                digital = 12
            Case "B"
                digital = 13
            Case "C"
                digital = 14
            Case "D"
                digital = 15
            Case "FLASH"
                digital = 16
        End Select

        Try
            ' AndAlso skips the _CallSessions lookup while the SDK is not initialised. In that
            ' case, or when the current line has no session, the key goes to the display instead.
            If _SIPInited AndAlso _CallSessions(_CurrentlyLine).getSessionState Then
                ' The digit goes out by the RFC 2833 method on the current line's session, using
                ' the fixed arguments 160 and False. play_local_dtmf then plays the matching tone
                ' locally.
                _sdkLib.sendDtmf(_CallSessions(_CurrentlyLine).getSessionId(), PortSIP.DTMF_METHOD.DTMF_RFC2833, digital, 160, False)
                play_local_dtmf(key)
            Else
                ' Before the key is added, the display is reset and a free line is selected, and
                ' the idle timer is then refreshed. Appending the key also raises
                ' lbl_display_TextChanged, which resizes the font.
                Call softphone_clean_display()
                Call seleciona_linha_livre()
                lbl_display.Text = lbl_display.Text & key
                Call softphone_idle_time_update()
            End If
        Catch ex As Exception
            ' Any exception, such as an out-of-range line index, is only logged, so a failed key
            ' press does not end the program.
            writeExeption(ex.Message)
        End Try

    End Sub

#End Region

#Region "form"

    Private Sub img_sair_Click(sender As Object, e As EventArgs) Handles img_sair.Click
        frm_confirmacao.ShowDialog()
        frm_confirmacao.cmd_minimizar.Focus()

    End Sub


    ''' <summary>
    ''' Switches the window at once, with no animation. "min" hides main_pannel and uses
    ''' FRM_MIN_HEIGH; any other value shows the panel and uses FRM_MAX_HEIGH. Afterwards the footer
    ''' panel is moved to the new bottom edge.
    ''' </summary>
    Private Sub frm_set_mode(ByVal mode As String)

        If mode = "min" Then
            main_pannel.Visible = False
            Me.Height = FRM_MIN_HEIGH
        Else
            main_pannel.Visible = True
            Me.Height = FRM_MAX_HEIGH
        End If

        pnl_rodape.Top = Me.Height - pnl_rodape.Height

    End Sub

    ''' <summary>
    ''' Each tick moves the height 20 pixels toward FRM_SET_HEIGH and snaps to it once the gap is 20
    ''' or less. Example: from 400 toward 250 it passes 380, 360 ... 260; the gap is then 10, so the
    ''' height is set to 250. At that point the timer stops, the height is saved to app_sf_size and
    ''' it is shown in lbl_from_size.
    ''' </summary>
    Private Sub tmr_form_rezise_Tick(sender As Object, e As EventArgs) Handles tmr_form_rezise.Tick


        Dim resize_step As Integer = 20
        Dim diference As Integer

        ' If the height already equals the target, the tick returns without moving the footer,
        ' although the timer keeps running.
        If Me.Height = FRM_SET_HEIGH Then
            Return
        End If

        If Me.Height > FRM_SET_HEIGH Then 'verificando se o area atual e maior que a setada
            ' When shrinking, the main panel is hidden on the first tick, so it does not show
            ' while the window collapses.
            main_pannel.Visible = False

            diference = Me.Height - FRM_SET_HEIGH



            If diference <= resize_step Then
                Me.Height = FRM_SET_HEIGH
                tmr_form_rezise.Enabled = False

                My.Settings.app_sf_size = Me.Height
                My.Settings.Save()

                lbl_from_size.Text = Me.Height.ToString
            Else
                Me.Height = Me.Height - resize_step
            End If

        ElseIf Me.Height < FRM_SET_HEIGH Then
            ' When growing, the main panel is shown straight away, and the window then opens over
            ' it step by step.
            main_pannel.Visible = True

            diference = FRM_SET_HEIGH - Me.Height

            If diference <= resize_step Then
                Me.Height = FRM_SET_HEIGH
                tmr_form_rezise.Enabled = False
                lbl_from_size.Text = Me.Height.ToString

                My.Settings.app_sf_size = Me.Height
                My.Settings.Save()

            Else
                Me.Height = Me.Height + resize_step
            End If

        End If

        ' The footer is pinned to the bottom edge on every tick, so it follows the moving height.
        ' The offset here is +2, while set_moviment_limits uses +1 and frm_set_mode uses none.
        pnl_rodape.Top = Me.Height - pnl_rodape.Height + 2

    End Sub
    ''' <summary>
    ''' Sets lbl_name to initials built from the SIP display name. One word gives its first letter;
    ''' several words give the first letters of the first and last words. Example: "alpha beta
    ''' gamma" gives "AG".
    ''' </summary>
    Public Sub set_name_label()

        Dim sip_name As String = My.Settings.sip_display_name
        Dim output_name As String = ""

        ' An empty or whitespace-only name shows "L5" and returns before splitting. This avoids
        ' taking Substring of an empty result.
        If sip_name.Trim = "" Then
            output_name = "L5"
            lbl_name.Text = output_name
            Return
        End If

        ' RemoveEmptyEntries drops the empty pieces that repeated spaces would create, so each
        ' entry has at least one character for Substring(0, 1).
        Dim arr_name As String() = sip_name.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim tam_arr_name As Integer = arr_name.Length


        If tam_arr_name = 1 Then
            output_name = arr_name(0).Substring(0, 1).ToUpper
        Else

            output_name = arr_name(0).Substring(0, 1).ToUpper + arr_name(tam_arr_name - 1).Substring(0, 1).ToUpper
        End If

        lbl_name.Text = output_name

    End Sub

    ''' <summary>
    ''' FRM_MAX_HEIGH is computed first, because it depends on the designed pnl_rodape.Top, and the
    ''' next lines move the footer. Both limits must be set before frm_set_mode or img_key_pad_Click
    ''' use them. Compact mode is restored only when the saved app_sf_size equals FRM_MIN_HEIGH
    ''' exactly.
    ''' </summary>
    Private Sub set_moviment_limits()

        Me.Width = 300
        FRM_MAX_HEIGH = pnl_rodape.Top + pnl_rodape.Height - 1
        FRM_MIN_HEIGH = img_botton_display.Top + pnl_rodape.Height - 3
        pnl_rodape.Top = Me.Height - pnl_rodape.Height + 1
        If My.Settings.app_sf_size = FRM_MIN_HEIGH Then
            frm_set_mode("min")
        Else
            frm_set_mode("max")
        End If

    End Sub

    ''' <summary>
    ''' Toggles the target height and starts the resize animation. Only a window exactly at
    ''' FRM_MIN_HEIGH expands; at any other height, including part-way through an animation, it
    ''' collapses.
    ''' </summary>
    Private Sub img_key_pad_Click(sender As Object, e As EventArgs) Handles img_key_pad.Click

        If Me.Height = FRM_MIN_HEIGH Then
            FRM_SET_HEIGH = FRM_MAX_HEIGH
        Else
            FRM_SET_HEIGH = FRM_MIN_HEIGH
        End If

        tmr_form_rezise.Enabled = True


    End Sub
    Private Sub img_chamar_video_Click(sender As Object, e As EventArgs) Handles img_chamar_video.Click
        Call softphone_chamar(True)

    End Sub

    Private Sub img_menu_MouseUp(sender As Object, e As MouseEventArgs) Handles img_menu.MouseUp

        ' The menu opens at the mouse-up point, taken relative to img_menu.
        mod_systray.MainMenu.Show(img_menu, e.Location)

    End Sub

    Private Sub img_minimizar_Click(sender As Object, e As EventArgs) Handles img_minimizar.Click
        Me.WindowState = FormWindowState.Minimized

    End Sub
#End Region


#Region "speaker"

    ''' <summary>
    ''' Slider changes are dropped until the SIP stack is initialised. Because the slider is not
    ''' re-applied later, the next scroll is the one that takes effect.
    ''' </summary>
    Private Sub trk_microphone_Scroll(sender As Object, e As ScrollEventArgs) Handles trk_microphone.Scroll
        If Not _SIPInited Then
            Exit Sub
        End If

        _sdkLib.setMicVolume(Me.trk_microphone.Value)
    End Sub

    Private Sub trk_speaker_Scroll(sender As Object, e As ScrollEventArgs) Handles trk_speaker.Scroll
        If Not _SIPInited Then
            Exit Sub
        End If
        ' Moving the speaker slider also sends the microphone slider's current value again.
        _sdkLib.setSpeakerVolume(Me.trk_speaker.Value)
        _sdkLib.setMicVolume(Me.trk_microphone.Value)
    End Sub
#End Region

#Region "img_controls"
    'MUDANÇAS DE IMAGES
    Private Sub img_chamar_Click(sender As Object, e As EventArgs) Handles img_chamar.Click
        Call softphone_chamar(False)
    End Sub

    Private Sub img_atender_Click(sender As Object, e As EventArgs) Handles img_atender.Click
        Call softphone_atender(False)
    End Sub

    Private Sub img_rejeitar_Click(sender As Object, e As EventArgs) Handles img_rejeitar.Click
        Call softphone_rejeitar()

    End Sub

    Private Sub img_desligar_Click(sender As Object, e As EventArgs) Handles img_desligar.Click
        Call softphone_desligar()
    End Sub

    Private Sub img_pausa_Click(sender As Object, e As EventArgs) Handles img_pausa.Click
        Call softphone_espera()
    End Sub

    Private Sub img_video_form_Click(sender As Object, e As EventArgs) Handles img_video_form.Click
        ' The video form is shown before video sending starts.
        frm_video.Show()
        Call softphone_enviar_video()
    End Sub

    Private Sub img_transfer_Click(sender As Object, e As EventArgs) Handles img_transfer.Click
        softphone_start_transfer()

    End Sub

    Private Sub img_video_form2_Click(sender As Object, e As EventArgs) Handles img_video_form2.Click
        frm_video.Show()
        Call softphone_enviar_video()
    End Sub

    Private Sub img_transfer2_Click(sender As Object, e As EventArgs) Handles img_transfer2.Click
        softphone_start_transfer()

    End Sub

    Private Sub img_play_Click(sender As Object, e As EventArgs) Handles img_play.Click
        Call softphone_espera()
    End Sub

    Private Sub img_desligar2_Click(sender As Object, e As EventArgs) Handles img_desligar2.Click
        Call softphone_desligar()

    End Sub


#Region "Efeito pasando do mouse por cima"

    Private Sub img_key_pad_MouseLeave(sender As Object, e As EventArgs) Handles img_key_pad.MouseLeave
        img_key_pad.Image = img_lib_keypad.Image
    End Sub

    Private Sub img_chamar_video_MouseLeave(sender As Object, e As EventArgs) Handles img_chamar_video.MouseLeave
        img_chamar_video.Image = img_lib_camera.Image
    End Sub

    Private Sub img_chamar_MouseLeave(sender As Object, e As EventArgs) Handles img_chamar.MouseLeave
        img_chamar.Image = img_lib_atender.Image
    End Sub

    Private Sub img_rejeitar_MouseLeave(sender As Object, e As EventArgs) Handles img_rejeitar.MouseLeave
        img_rejeitar.Image = img_lib_desligar.Image
    End Sub

    ''' <summary>
    ''' Left empty, so img_atender keeps the same image on hover.
    ''' </summary>
    Private Sub img_atender_MouseLeave(sender As Object, e As EventArgs) Handles img_atender.MouseLeave

    End Sub

    Private Sub img_desligar_MouseEnter(sender As Object, e As EventArgs) Handles img_desligar.MouseEnter
        img_desligar.Image = img_lib_desligar_over.Image
    End Sub

    Private Sub img_desligar_MouseLeave(sender As Object, e As EventArgs) Handles img_desligar.MouseLeave
        img_desligar.Image = img_lib_desligar.Image
    End Sub

    Private Sub img_key_pad_MouseEnter(sender As Object, e As EventArgs) Handles img_key_pad.MouseEnter
        img_key_pad.Image = img_lib_keypad_over.Image
    End Sub

    Private Sub img_chamar_video_MouseEnter(sender As Object, e As EventArgs) Handles img_chamar_video.MouseEnter
        img_chamar_video.Image = img_lib_camera_over.Image
    End Sub

    Private Sub img_chamar_MouseEnter(sender As Object, e As EventArgs) Handles img_chamar.MouseEnter
        img_chamar.Image = img_lib_atender_over.Image
    End Sub

    Private Sub img_rejeitar_MouseEnter(sender As Object, e As EventArgs) Handles img_rejeitar.MouseEnter
        img_rejeitar.Image = img_lib_desligar_over.Image
    End Sub

    Private Sub img_atender_MouseEnter(sender As Object, e As EventArgs) Handles img_atender.MouseEnter

    End Sub

    Private Sub img_video_form_MouseEnter(sender As Object, e As EventArgs) Handles img_video_form.MouseEnter
        img_video_form.Image = img_lib_camera_over.Image
    End Sub

    Private Sub img_video_form_MouseLeave(sender As Object, e As EventArgs) Handles img_video_form.MouseLeave
        img_video_form.Image = img_lib_camera.Image
    End Sub

    Private Sub img_transfer_MouseEnter(sender As Object, e As EventArgs) Handles img_transfer.MouseEnter
        img_transfer.Image = img_lib_transfer_over.Image
    End Sub

    Private Sub img_transfer_MouseLeave(sender As Object, e As EventArgs) Handles img_transfer.MouseLeave
        img_transfer.Image = img_lib_transfer.Image
    End Sub

    Private Sub img_pausa_MouseEnter(sender As Object, e As EventArgs) Handles img_pausa.MouseEnter
        img_pausa.Image = img_lib_pause_over.Image

    End Sub

    Private Sub img_pausa_MouseLeave(sender As Object, e As EventArgs) Handles img_pausa.MouseLeave
        img_pausa.Image = img_lib_pause.Image


    End Sub

    Private Sub img_desligar2_MouseEnter(sender As Object, e As EventArgs) Handles img_desligar2.MouseEnter
        img_desligar2.Image = img_lib_desligar_over.Image
    End Sub

    Private Sub img_desligar2_MouseLeave(sender As Object, e As EventArgs) Handles img_desligar2.MouseLeave
        img_desligar2.Image = img_lib_desligar.Image
    End Sub

    Private Sub img_video_form2_MouseEnter(sender As Object, e As EventArgs) Handles img_video_form2.MouseEnter
        img_video_form2.Image = img_lib_camera_over.Image
    End Sub

    Private Sub img_video_form2_MouseLeave(sender As Object, e As EventArgs) Handles img_video_form2.MouseLeave
        img_video_form2.Image = img_lib_camera.Image
    End Sub

    Private Sub img_transfer2_MouseEnter(sender As Object, e As EventArgs) Handles img_transfer2.MouseEnter
        img_transfer2.Image = img_lib_transfer_over.Image
    End Sub

    Private Sub img_transfer2_MouseLeave(sender As Object, e As EventArgs) Handles img_transfer2.MouseLeave
        img_transfer2.Image = img_lib_transfer.Image
    End Sub

    Private Sub img_play_MouseEnter(sender As Object, e As EventArgs) Handles img_play.MouseEnter

    End Sub

    Private Sub img_play_MouseLeave(sender As Object, e As EventArgs) Handles img_play.MouseLeave

    End Sub

#End Region

#End Region

#Region "display"
    ''' <summary>
    ''' Picks a font size from the length of the display text: up to 19 characters gives 18 bold, 20
    ''' to 25 gives 13 regular, and longer text gives 9 regular. Example: a 22-character number gets
    ''' 13.
    ''' </summary>
    Public Sub update_display_font_size()
        Dim display_size As Integer = lbl_display.Text.Length
        Dim actual_font_size As Integer = CInt(lbl_display.Font.Size)


        Dim new_font_size As Integer
        If display_size <= 19 Then
            new_font_size = 18
        ElseIf display_size <= 25 Then
            new_font_size = 13
        Else
            new_font_size = 9
        End If

        ' The font object is replaced only when the rounded current size differs from the new
        ' size. The bold or regular style always goes with the size, so comparing sizes is enough.
        If Not actual_font_size = new_font_size Then
            If new_font_size = 18 Then
                lbl_display.Font = New System.Drawing.Font("Microsoft Sans Serif", new_font_size, FontStyle.Bold)
            Else
                lbl_display.Font = New System.Drawing.Font("Microsoft Sans Serif", new_font_size, FontStyle.Regular)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Every change to the display text, whether typed or set in code, runs the font resize.
    ''' </summary>
    Private Sub lbl_display_TextChanged(sender As Object, e As EventArgs) Handles lbl_display.TextChanged
        Call update_display_font_size()
    End Sub

#End Region

    ''' <summary>
    ''' This one slider sets both the speaker volume and the microphone volume to the same value.
    ''' </summary>
    Private Sub trk_speaker2_Scroll(sender As Object, e As EventArgs) Handles trk_speaker2.Scroll

        If Not _SIPInited Then
            Exit Sub
        End If

        _sdkLib.setSpeakerVolume(Me.trk_speaker2.Value)
        _sdkLib.setMicVolume(Me.trk_speaker2.Value)

    End Sub

#Region "mudando fundo do botao"
    Private Sub img_atender_2_Click(sender As Object, e As EventArgs) Handles img_atender_2.Click
        Call softphone_atender(False)

    End Sub

    Private Sub img_lib_pause_on_Click(sender As Object, e As EventArgs) Handles img_lib_pause_on.Click
        Call softphone_espera()

    End Sub

#End Region

#Region "tray_menu_function"
    ''' <summary>
    ''' A double click and a single click on the tray icon do the same thing: show the form, start
    ''' tmr_session and hide mnuSoftphone.
    ''' </summary>
    Private Sub tray_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles tray.MouseDoubleClick
        Me.Show()
        tmr_session.Enabled = True
        mnuSoftphone.Visible = False
    End Sub

    Private Sub tray_Click(sender As Object, e As EventArgs) Handles tray.Click
        Me.Show()
        tmr_session.Enabled = True
        mnuSoftphone.Visible = False
    End Sub
#End Region

#Region "menu configurações"
    Private Sub img_btn_config_Click(sender As Object, e As EventArgs) Handles img_btn_config.Click
        frm_basic_settings.Show()
    End Sub
#End Region

#Region "seleção de linaha"
    ''' <summary>
    ''' Line buttons are numbered from 1 but pass a zero-based index, so button 1 passes 0 and
    ''' button 6 passes 5.
    ''' </summary>
    Private Sub img_linha_1_Click(sender As Object, e As EventArgs) Handles img_linha_1.Click
        Call softphone_seleciona_linha(0, True)
    End Sub
    Private Sub img_linha_2_Click(sender As Object, e As EventArgs) Handles img_linha_2.Click
        Call softphone_seleciona_linha(1, True)
    End Sub
    Private Sub img_linha_3_Click(sender As Object, e As EventArgs) Handles img_linha_3.Click
        Call softphone_seleciona_linha(2, True)
    End Sub
    Private Sub img_linha_4_Click(sender As Object, e As EventArgs) Handles img_linha_4.Click
        Call softphone_seleciona_linha(3, True)
    End Sub
    Private Sub img_linha_5_Click(sender As Object, e As EventArgs) Handles img_linha_5.Click
        Call softphone_seleciona_linha(4, True)
    End Sub
    Private Sub img_linha_6_Click(sender As Object, e As EventArgs) Handles img_linha_6.Click
        Call softphone_seleciona_linha(5, True)
    End Sub

#End Region

#Region "IMG botao config hover"
    Private Sub img_btn_config_MouseEnter(sender As Object, e As EventArgs) Handles img_btn_config.MouseEnter
        img_btn_config.Image = img_lib_btn_config_over.Image

    End Sub

    Private Sub img_btn_config_MouseLeave(sender As Object, e As EventArgs) Handles img_btn_config.MouseLeave
        img_btn_config.Image = img_lib_btn_config.Image
    End Sub
#End Region

#Region "acoes mute"
    Private Sub img_mic_status_Click(sender As Object, e As EventArgs) Handles img_mic_status.Click
        ' The two flags are passed on to softphone_mute unchanged.
        Call softphone_mute(True, False)
    End Sub


#End Region


#Region "MODE da lateral"
    ''' <summary>
    ''' Switches the side area between the keypad and the call-history panel, tracked by
    ''' main_panel_mode. The icon always shows the other mode, a clock while the keypad is up. On
    ''' startup the history panel is placed at 0,0 and the keypad is put in front. Otherwise the
    ''' mode flips, and pnl_volume is brought forward last so it stays on top in both modes.
    ''' </summary>
    Public Sub change_main_panel_mode(startap As Boolean)

        If startap Then
            main_panel_mode = "keypad"
            img_panel_mode.Image = img_lib_panel_mode_clock.Image

            pnl_call_history.Left = 0
            pnl_call_history.Top = 0
            pnl_keyboard.BringToFront()
            pnl_volume.BringToFront()
        Else
            If main_panel_mode = "keypad" Then
                main_panel_mode = "history"
                img_panel_mode.Image = img_lib_panel_mode_keypad.Image
                pnl_call_history.BringToFront()
                pnl_volume.BringToFront()

            Else
                main_panel_mode = "keypad"
                img_panel_mode.Image = img_lib_panel_mode_clock.Image
                pnl_keyboard.BringToFront()
                pnl_volume.BringToFront()

            End If

        End If

    End Sub
    Private Sub img_panel_mode_Click(sender As Object, e As EventArgs) Handles img_panel_mode.Click
        Call change_main_panel_mode(False)

    End Sub

#Region "doublecliques nos historicos"

    ''' <summary>
    ''' Redials an entry: its subtitle is copied into the display, then the panel is toggled back
    ''' from history to keypad, then a voice call is placed. Setting the display also resizes its
    ''' font. The other Call_history handlers below follow the same steps for their own entries.
    ''' </summary>
    Private Sub Call_history1_DoubleClick(sender As Object, e As EventArgs) Handles Call_history1.DoubleClick
        lbl_display.Text = Call_history1.lbl_subtitulo.Text
        Call change_main_panel_mode(False)
        Call softphone_chamar(False)

    End Sub
    Private Sub Call_history2_DoubleClick(sender As Object, e As EventArgs) Handles Call_history2.DoubleClick
        lbl_display.Text = Call_history2.lbl_subtitulo.Text
        Call change_main_panel_mode(False)
        Call softphone_chamar(False)
    End Sub
    Private Sub Call_history3_DoubleClick(sender As Object, e As EventArgs) Handles Call_history3.DoubleClick
        lbl_display.Text = Call_history3.lbl_subtitulo.Text
        Call change_main_panel_mode(False)
        Call softphone_chamar(False)
    End Sub
    Private Sub Call_history4_DoubleClick(sender As Object, e As EventArgs) Handles Call_history4.DoubleClick
        lbl_display.Text = Call_history4.lbl_subtitulo.Text
        Call change_main_panel_mode(False)
        Call softphone_chamar(False)
    End Sub
    Private Sub Call_history5_DoubleClick(sender As Object, e As EventArgs) Handles Call_history5.DoubleClick
        lbl_display.Text = Call_history5.lbl_subtitulo.Text
        Call change_main_panel_mode(False)
        Call softphone_chamar(False)
    End Sub
    Private Sub Call_history6_DoubleClick(sender As Object, e As EventArgs) Handles Call_history6.DoubleClick
        lbl_display.Text = Call_history6.lbl_subtitulo.Text
        Call change_main_panel_mode(False)
        Call softphone_chamar(False)
    End Sub

    Private Sub Call_history7_DoubleClick(sender As Object, e As EventArgs) Handles Call_history7.DoubleClick
        lbl_display.Text = Call_history7.lbl_subtitulo.Text
        Call change_main_panel_mode(False)
        Call softphone_chamar(False)
    End Sub

    Private Sub Call_history8_DoubleClick(sender As Object, e As EventArgs) Handles Call_history8.DoubleClick
        lbl_display.Text = Call_history8.lbl_subtitulo.Text
        Call change_main_panel_mode(False)
        Call softphone_chamar(False)
    End Sub

    Private Sub Call_history9_DoubleClick(sender As Object, e As EventArgs) Handles Call_history9.DoubleClick
        lbl_display.Text = Call_history9.lbl_subtitulo.Text
        Call change_main_panel_mode(False)
        Call softphone_chamar(False)
    End Sub

    Private Sub Call_history10_DoubleClick(sender As Object, e As EventArgs) Handles Call_history10.DoubleClick
        lbl_display.Text = Call_history10.lbl_subtitulo.Text
        Call change_main_panel_mode(False)
        Call softphone_chamar(False)
    End Sub

    Private Sub Call_history11_DoubleClick(sender As Object, e As EventArgs) Handles Call_history11.DoubleClick
        lbl_display.Text = Call_history11.lbl_subtitulo.Text
        Call change_main_panel_mode(False)
        Call softphone_chamar(False)
    End Sub

    Private Sub Call_history12_DoubleClick(sender As Object, e As EventArgs) Handles Call_history12.DoubleClick
        lbl_display.Text = Call_history12.lbl_subtitulo.Text
        Call change_main_panel_mode(False)
        Call softphone_chamar(False)
    End Sub

    Private Sub Call_history13_DoubleClick(sender As Object, e As EventArgs) Handles Call_history13.DoubleClick
        lbl_display.Text = Call_history13.lbl_subtitulo.Text
        Call change_main_panel_mode(False)
        Call softphone_chamar(False)
    End Sub

    Private Sub Call_history14_DoubleClick(sender As Object, e As EventArgs) Handles Call_history14.DoubleClick
        lbl_display.Text = Call_history14.lbl_subtitulo.Text
        Call change_main_panel_mode(False)
        Call softphone_chamar(False)
    End Sub

    Private Sub Call_history15_DoubleClick(sender As Object, e As EventArgs) Handles Call_history15.DoubleClick
        lbl_display.Text = Call_history15.lbl_subtitulo.Text
        Call change_main_panel_mode(False)
        Call softphone_chamar(False)
    End Sub

    Private Sub Call_history16_DoubleClick(sender As Object, e As EventArgs) Handles Call_history16.DoubleClick
        lbl_display.Text = Call_history16.lbl_subtitulo.Text
        Call change_main_panel_mode(False)
        Call softphone_chamar(False)
    End Sub


    Private Sub Call_history17_DoubleClick(sender As Object, e As EventArgs) Handles Call_history17.DoubleClick
        lbl_display.Text = Call_history17.lbl_subtitulo.Text
        Call change_main_panel_mode(False)
        Call softphone_chamar(False)
    End Sub


    Private Sub Call_history18_DoubleClick(sender As Object, e As EventArgs) Handles Call_history18.DoubleClick
        lbl_display.Text = Call_history18.lbl_subtitulo.Text
        Call change_main_panel_mode(False)
        Call softphone_chamar(False)
    End Sub


    Private Sub Call_history19_DoubleClick(sender As Object, e As EventArgs) Handles Call_history19.DoubleClick
        lbl_display.Text = Call_history19.lbl_subtitulo.Text
        Call change_main_panel_mode(False)
        Call softphone_chamar(False)
    End Sub


    Private Sub Call_history20_DoubleClick(sender As Object, e As EventArgs) Handles Call_history20.DoubleClick
        lbl_display.Text = Call_history20.lbl_subtitulo.Text
        Call change_main_panel_mode(False)
        Call softphone_chamar(False)
    End Sub

#End Region
#End Region

#Region "CALL MODE CONFERENCE"

    Private Sub img_conferencia_MouseEnter(sender As Object, e As EventArgs) Handles img_conferencia.MouseEnter
        img_conferencia.Image = img_lib_conference_over.Image
    End Sub

    Private Sub img_conferencia_MouseLeave(sender As Object, e As EventArgs) Handles img_conferencia.MouseLeave
        img_conferencia.Image = img_lib_conference.Image
    End Sub


    Private Sub img_conferencia_2_MouseEnter(sender As Object, e As EventArgs) Handles img_conferencia_2.MouseEnter
        img_conferencia_2.Image = img_lib_conference_over.Image
    End Sub

    Private Sub img_conferencia_2_MouseLeave(sender As Object, e As EventArgs) Handles img_conferencia_2.MouseLeave
        img_conferencia_2.Image = img_lib_conference.Image
    End Sub

    ''' <summary>
    ''' With no conference running, the button shows "on" and creation is attempted; CALL_CONFERENCE
    ''' becomes True only if cria_conferencia succeeds. With one running, the flag and image are
    ''' cleared before the lines are held and the conference is destroyed.
    ''' </summary>
    Private Sub img_call_conference_Click(sender As Object, e As EventArgs) Handles img_call_conference.Click


        If CALL_CONFERENCE = False Then
            img_call_conference.Image = img_lib_callconference_on.Image
            Call cria_conferencia()

        Else
            CALL_CONFERENCE = False
            img_call_conference.Image = img_lib_callconference_off.Image
            Call finaliza_conferencia()
        End If

    End Sub

    ''' <summary>
    ''' Reads the video resolution setting and then creates an audio conference. On success every
    ''' active session is joined to it.
    ''' </summary>
    Public Sub cria_conferencia()
        Dim largura As Integer = 352
        Dim altura As Integer = 288

        ' Maps the setting to a width and height, for example "QCIF" to 176x144 and "720P" to
        ' 1280x720. An unrecognised value gives 640x480, not the 352x288 set at declaration.
        Select Case My.Settings.video_resolution
            Case "QCIF"
                largura = 176
                altura = 144
            Case "CIF"
                largura = 352
                altura = 288
            Case "VGA"
                largura = 640
                altura = 480
            Case "SVGA"
                largura = 800
                altura = 600
            Case "XVGA"
                largura = 1024
                altura = 768
            Case "720P"
                largura = 1280
                altura = 720
            Case "QVGA"
                largura = 320
                altura = 240
            Case Else
                largura = 640
                altura = 480
        End Select

        Dim nResult As Integer
        nResult = _sdkLib.createAudioConference()

        ' Only a return of 0 is treated as success. The flag is set before the joins, and
        ' LINE_BASE to MAX_LINES is an inclusive range.
        If nResult = 0 Then

            Call add_sip_log("Conferencia criada com sucesso.", 0)

            CALL_CONFERENCE = True

            For i As Integer = LINE_BASE To MAX_LINES
                If _CallSessions(i).getSessionState() Then

                    Call joinConference(i)

                End If
            Next

            ' After joining, the local video preview is turned off and the video form's local
            ' panel is repainted.
            _sdkLib.displayLocalVideo(False)
            frm_video.localVideoPanel.Refresh()

        Else
            ' On failure no line is joined and the flag is left False.
            Call add_sip_log("Falha ao criar conferencia", 0)
            CALL_CONFERENCE = False
        End If


    End Sub

    ''' <summary>
    ''' Puts each active line that is not already on hold on hold, then destroys the conference, so
    ''' no caller stays connected to the others after it ends.
    ''' </summary>
    Public Sub finaliza_conferencia()

        For index As Integer = LINE_BASE To MAX_LINES
            If _CallSessions(index).getSessionState() Then
                If _CallSessions(index).getHoldState() = False Then
                    Dim ret As Integer
                    'do hold
                    ret = _sdkLib.hold(_CallSessions(index).getSessionId())
                    ' The session is marked held, with state "HOLD", only when the hold call
                    ' returns 0. A line whose hold fails keeps its earlier state.
                    If (ret = 0) Then
                        _CallSessions(index).setHoldState(True)
                        _CallSessions(index).wn_set_session_state("HOLD")

                    End If

                End If

            End If

        Next
        _sdkLib.destroyConference()
        Call add_sip_log("Conferencia Finalizada", 0)
        ' The flag and the button image are cleared here as well as in the click handler, because
        ' finaliza_conferencia is public and can be called on its own (tmr_session does so).
        CALL_CONFERENCE = False
        img_call_conference.Image = img_lib_callconference_off.Image
        ' The local preview is turned off and the panel repainted, the same as after creation.
        _sdkLib.displayLocalVideo(False)
        frm_video.localVideoPanel.Refresh()
    End Sub

    ''' <summary>
    ''' Selects the first line, in index order, that has an active session and is on hold. It passes
    ''' index - 1 to match the zero-based numbering the line buttons use, and does nothing if no
    ''' line is held.
    ''' </summary>
    Public Sub select_ative_channel()
        For index As Integer = LINE_BASE To MAX_LINES
            If _CallSessions(index).getSessionState() Then
                If _CallSessions(index).getHoldState() Then
                    Call softphone_seleciona_linha(index - 1, True)
                    Exit For
                End If
            End If
        Next

    End Sub

#End Region

End Class
