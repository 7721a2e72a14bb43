Imports System.Reflection
Imports SOFTPHONE

''' <summary>
''' The in-call jobs of frm_softphone (registered as 1001): hold, lines, DTMF, transfer, forwarding,
''' do-not-disturb, conference, mute and audio mode, with stand-in phones 1002 (and 1003) as far ends.
''' </summary>
<TestFixture>
Public Class InCallTests

    ''' <summary>
    ''' The softphone under test, registered as 1001 by SetUp; TearDown's FreshProfile deregisters
    ''' it, disposes it and restores the default settings.
    ''' </summary>
    Private phone As frm_softphone
    ''' <summary>
    ''' The far end registered as 1002 before every test and closed in TearDown.
    ''' </summary>
    Private far As FarPhone
    ''' <summary>
    ''' Set only by ThirdPhone; TearDown closes it and puts it back to Nothing, so a later test that
    ''' never asks for 1003 does not close a phone twice.
    ''' </summary>
    Private third As FarPhone

    <SetUp>
    Public Sub SetUp()
        ' StartSoftphone already waits for the "Ramal 1001 registrado" label, and 1002 must
        ' register too before any test dials it.
        phone = StartSoftphone("1001")
        far = New FarPhone("1002")
        Assert.That(far.WaitEvent("onRegisterSuccess"), Iz.True)
    End Sub

    <TearDown>
    Public Sub TearDown()
        far.Close()
        If third IsNot Nothing Then third.Close()
        third = Nothing
        FreshProfile()
    End Sub

    ''' <summary>
    ''' Registers 1003 on demand and keeps it in the field so that TearDown can close it.
    ''' </summary>
    Private Function ThirdPhone() As FarPhone
        third = New FarPhone("1003")
        Assert.That(third.WaitEvent("onRegisterSuccess"), Iz.True)
        Return third
    End Function

    Private Function LineState(line As Integer) As String
        Return phone._CallSessions(line).wn_get_session_state()
    End Function

    ''' <summary>A private field of the SDK stand-in or of the form (state with no other way out).</summary>
    Private Shared Function Field(owner As Object, name As String) As Object
        ' Looks the field up on the object's runtime type; a wrong name makes GetField return
        ' Nothing, and the call then throws and fails the test.
        Return owner.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner)
    End Function

    Private Function Occurrences(f As FarPhone, name As String) As Integer
        ' The trailing space makes "onInviteIncoming" match "onInviteIncoming 5" but not a longer
        ' event name that starts the same way.
        Return f.Events.Where(Function(e) e.StartsWith(name & " ")).Count()
    End Function

    ''' <summary>1002 calls and the softphone answers on line 1 once it rings (its popup is up).</summary>
    Private Sub AnsweredCall()
        far.Dial("1001")
        Assert.That(WaitFor(Function() LineState(1) = "INCOMMING" AndAlso Forms.frm_popup_call.Visible), Iz.True)
        ClickOn(phone.img_atender)
        ' The call is taken as connected only once the far end reports it.
        Assert.That(far.WaitEvent("onInviteConnected"), Iz.True)
    End Sub

    ''' <summary>
    ''' frm_transfer is modal: open shows it, and the number is typed and OK clicked once it is up.
    ''' </summary>
    Private Sub NumberDialog(number As String, open As Action)
        ' The same default frm_transfer instance serves both transfer and forwarding; tests read
        ' its lbl_acao to tell which job opened it.
        Dim dialog = Forms.frm_transfer
        ' AnswerDialog runs this from a timer tick while open() is blocked in the modal loop, so
        ' the number is typed and OK is clicked from inside that loop.
        AnswerDialog(dialog, Sub()
                                 dialog.txt_numero.Text = number
                                 dialog.cmd_ok.PerformClick()
                             End Sub, open)
    End Sub

    <Test>
    Public Sub HoldAndResumeReachTheFarEnd()
        AnsweredCall()
        ClickOn(phone.img_pausa)
        Assert.That(far.WaitEvent("onRemoteHold"), Iz.True)
        Assert.That(LineState(1), Iz.EqualTo("HOLD"))
        ClickOn(phone.img_play)
        Assert.That(far.WaitEvent("onRemoteUnHold"), Iz.True)
        Assert.That(LineState(1), Iz.EqualTo("UP"))
    End Sub

    <Test>
    Public Sub SecondCallOnLineTwoAndSwitchingLinesHoldsAndResumes()
        AnsweredCall()
        Dim t = ThirdPhone()
        ClickOn(phone.img_linha_2)
        Assert.That(far.WaitEvent("onRemoteHold"), Iz.True)
        Assert.That(LineState(1), Iz.EqualTo("HOLD"))
        Assert.That(LineState(2), Iz.EqualTo("SELECTED"))
        For Each key In {phone.btn_key_1, phone.btn_key_0, phone.btn_key_0, phone.btn_key_3}
            ClickOn(key)
        Next
        ClickOn(phone.img_chamar)
        Assert.That(t.WaitEvent("onInviteIncoming"), Iz.True)
        t.Sdk.answerCall(t.LastSession, False)
        Assert.That(t.WaitEvent("onInviteConnected"), Iz.True)
        Assert.That(LineState(2), Iz.EqualTo("UP"))
        ClickOn(phone.img_linha_1)
        Assert.That(t.WaitEvent("onRemoteHold"), Iz.True)
        Assert.That(far.WaitEvent("onRemoteUnHold"), Iz.True)
        Assert.That(phone._CurrentlyLine, Iz.EqualTo(1))
        Assert.That(LineState(1), Iz.EqualTo("UP"))
        Assert.That(LineState(2), Iz.EqualTo("HOLD"))
    End Sub

    <Test>
    Public Sub KeypadDigitsInACallReachTheFarEnd()
        AnsweredCall()
        ClickOn(phone.btn_key_1)
        ClickOn(phone.btn_key_9)
        ClickOn(phone.btn_key_sharp)
        ' Waits until exactly three tone events have arrived, one for each key.
        Assert.That(WaitFor(Function() Occurrences(far, "onRecvDtmfTone") = 3), Iz.True)
        Dim tones = far.Events.Where(Function(e) e.StartsWith("onRecvDtmfTone ")).Select(Function(e) e.Split(" "c)(2))
        ' The third space-separated field of each event is the tone: the digits arrive as "1" and
        ' "9", and the # key arrives as "11".
        Assert.That(tones, Iz.EqualTo({"1", "9", "11"}))
    End Sub

    <Test>
    Public Sub BlindTransferToAThirdExtensionFreesTheLine()
        AnsweredCall()
        Dim t = ThirdPhone()
        NumberDialog("1003", Sub() ClickOn(phone.img_transfer))
        ' Tells this use of the shared dialog apart from forwarding, which sets "Desvio".
        Assert.That(Forms.frm_transfer.lbl_acao.Text, Iz.EqualTo("Transferir"))
        Assert.That(far.WaitEvent("onReceivedRefer"), Iz.True)
        ' What the program does as the transferee: accept, then hang up the old call at once.
        far.Sdk.acceptRefer(far.LastReferId, "")
        far.Sdk.hangUp(far.LastCall)
        Assert.That(t.WaitEvent("onInviteIncoming"), Iz.True)
        t.Sdk.answerCall(t.LastSession, False)
        Assert.That(WaitFor(Function() phone.lbl_display.Text = "Chamada transferida."), Iz.True, phone.lbl_display.Text)
        Assert.That(LineState(1), Iz.EqualTo("IDLE"))
        Assert.That(t.WaitEvent("onInviteConnected"), Iz.True)
    End Sub

    <Test>
    Public Sub TransferRefusedByTheTargetIsAnError()
        AnsweredCall()
        Dim t = ThirdPhone()
        NumberDialog("1003", Sub() ClickOn(phone.img_transfer))
        Assert.That(far.WaitEvent("onReceivedRefer"), Iz.True)
        far.Sdk.acceptRefer(far.LastReferId, "")
        Assert.That(t.WaitEvent("onInviteIncoming"), Iz.True)
        t.Sdk.rejectCall(t.LastSession, 486)
        Assert.That(WaitFor(Function() phone.lbl_display.Text = "Erro ao tranferir"), Iz.True, phone.lbl_display.Text)
        Assert.That(LineState(1), Iz.EqualTo("UP"))
    End Sub

    <Test>
    Public Sub ForwardingSendsCallsToTheNumberUntilTurnedOff()
        Dim t = ThirdPhone()
        ' Forwarding is set from the tray menu through the same number dialog.
        NumberDialog("1003", Sub() mod_systray.mnucfw.PerformClick())
        Assert.That(Forms.frm_transfer.lbl_acao.Text, Iz.EqualTo("Desvio"))
        Assert.That(phone.APP_CFW, Iz.EqualTo("1003"))
        Assert.That(phone.lbl_cfw.Text, Iz.EqualTo(">> 1003"))
        far.Dial("1001")
        Assert.That(far.WaitEvent("onInviteBeginingForward"), Iz.True)
        Assert.That(t.WaitEvent("onInviteIncoming"), Iz.True)
        Assert.That(LineState(1), Iz.EqualTo("IDLE"))
        far.Sdk.hangUp(far.LastCall)
        Assert.That(t.WaitEvent("onInviteClosed"), Iz.True)

        ' A second click of the same menu item turns forwarding off, which clears APP_CFW and
        ' hides lbl_cfw.
        mod_systray.mnucfw.PerformClick()
        Assert.That(phone.APP_CFW, Iz.EqualTo(""))
        Assert.That(phone.lbl_cfw.Visible, Iz.False)
        far.Dial("1001")
        Assert.That(WaitFor(Function() LineState(1) = "INCOMMING"), Iz.True)
        ' Still one: the second call rang 1001 and did not reach 1003.
        Assert.That(Occurrences(t, "onInviteIncoming"), Iz.EqualTo(1))
    End Sub

    <Test>
    Public Sub DoNotDisturbAnswersBusyWithoutRinging()
        mod_systray.mnudnd.PerformClick()
        Assert.That(phone.lbl_dnd.Visible, Iz.True)
        far.Dial("1001")
        ' The failure event ends in the status code, so EndsWith(" 486") selects the busy refusal.
        Assert.That(WaitFor(Function() far.Events.Any(Function(e) e.StartsWith("onInviteFailure ") AndAlso e.EndsWith(" 486"))), Iz.True)
        Assert.That(LineState(1), Iz.EqualTo("IDLE"))
        Assert.That(Forms.frm_popup_call.Visible, Iz.False)

        mod_systray.mnudnd.PerformClick()
        Assert.That(phone.lbl_dnd.Visible, Iz.False)
        far.Dial("1001")
        Assert.That(WaitFor(Function() LineState(1) = "INCOMMING"), Iz.True)
    End Sub

    <Test>
    Public Sub ConferenceOfTwoLinesEndsWhenOneHangsUp()
        ' The first call is placed from line 6, the last one, and the second comes in on line 1.
        ClickOn(phone.img_linha_6)
        ' The number is written straight into the display instead of being typed on the keypad.
        phone.lbl_display.Text = "1002"
        ClickOn(phone.img_chamar)
        Assert.That(far.WaitEvent("onInviteIncoming"), Iz.True)
        far.Sdk.answerCall(far.LastSession, False)
        Assert.That(WaitFor(Function() LineState(6) = "UP"), Iz.True)
        Dim t = ThirdPhone()
        t.Dial("1001")
        Assert.That(WaitFor(Function() LineState(1) = "INCOMMING" AndAlso phone._CallSessions(1).wn_get_session()(1) <> ""), Iz.True)
        ClickOn(phone.img_linha_1)
        Assert.That(t.WaitEvent("onInviteConnected"), Iz.True)
        Assert.That(far.WaitEvent("onRemoteHold"), Iz.True)
        Assert.That(WaitFor(Function() phone.img_call_conference.Visible), Iz.True)

        ' Starting the conference resumes 1002, and the SDK's member list holds both session ids
        ' in any order.
        ClickOn(phone.img_call_conference)
        Assert.That(far.WaitEvent("onRemoteUnHold"), Iz.True)
        Dim members = CType(Field(phone._sdkLib, "_conferenceMembers"), List(Of Integer))
        Assert.That(members, Iz.EquivalentTo({phone._CallSessions(1).getSessionId(), phone._CallSessions(6).getSessionId()}))
        Assert.That(phone.img_call_conference.Image, Iz.SameAs(phone.img_lib_callconference_on.Image))

        t.Sdk.hangUp(t.LastCall)
        Assert.That(WaitFor(Function() Not CBool(Field(phone, "CALL_CONFERENCE"))), Iz.True)
        Assert.That(Field(phone._sdkLib, "_conference"), Iz.False)
        Assert.That(phone.img_call_conference.Image, Iz.SameAs(phone.img_lib_callconference_off.Image))
        Assert.That(WaitFor(Function() phone._CurrentlyLine = 6), Iz.True)
        Assert.That(phone._CallSessions(6).getSessionState(), Iz.True)
    End Sub

    <Test>
    Public Sub MuteTogglesTheMicrophoneImageAndTheSdk()
        AnsweredCall()
        ' Each click toggles the mute, changing the image and the SDK's _micMuted together.
        ClickOn(phone.img_mic_status)
        Assert.That(phone.img_mic_status.Image, Iz.SameAs(phone.img_lib_mic_mute.Image))
        Assert.That(Field(phone._sdkLib, "_micMuted"), Iz.True)
        ClickOn(phone.img_mic_status)
        Assert.That(phone.img_mic_status.Image, Iz.SameAs(phone.img_lib_mic.Image))
        Assert.That(Field(phone._sdkLib, "_micMuted"), Iz.False)
    End Sub

    <Test>
    Public Sub AudioModeGivesTheSavedDevicePairToTheSdk()
        ' Reads both device ids afresh each time it is called, so the values are those after each
        ' mode change.
        Dim devices = Function() {Field(phone._sdkLib, "_recordingDeviceId"), Field(phone._sdkLib, "_playoutDeviceId")}
        Dim f = Forms.frm_audio_mode
        f.Show()
        ' Index 0 of each list is the system default (device -1), index 1 the stand-in's device 0.
        f.cbx_audio_mic_headset.SelectedIndex = 1
        f.cbx_audio_speaker_headset.SelectedIndex = 0
        f.cbx_audio_mic_speaker.SelectedIndex = 0
        f.cbx_audio_speaker_speaker.SelectedIndex = 1
        f.cmd_ok.PerformClick()
        ' The settings keep the list indexes that were chosen (1 here), not device ids.
        Assert.That(Settings.audio_device_mic, Iz.EqualTo(1))
        Assert.That(Settings.audio_device_speaker_speaker, Iz.EqualTo(1))

        ' Speaker mode pairs mic index 0 (device -1) with speaker index 1 (device 0), giving {-1,
        ' 0}; headset mode pairs mic index 1 (device 0) with speaker index 0 (device -1), giving
        ' {0, -1}.
        mod_systray.mnu_speaker_mode.PerformClick()
        Assert.That(devices(), Iz.EqualTo({-1, 0}))
        mod_systray.mnu_headset_mode.PerformClick()
        Assert.That(devices(), Iz.EqualTo({0, -1}))
        Assert.That(phone.img_audio_mode.Image, Iz.SameAs(phone.img_lib_headset.Image))
    End Sub

End Class
