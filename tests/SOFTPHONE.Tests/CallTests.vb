Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports SOFTPHONE

''' <summary>
''' The call jobs of frm_softphone (registered as 1001) with a stand-in phone (1002) as the far end.
''' </summary>
<TestFixture>
Public Class CallTests

    Private phone As frm_softphone
    Private far As FarPhone

    <SetUp>
    Public Sub SetUp()
        phone = StartSoftphone("1001")
        far = New FarPhone("1002")
        ' Each test starts only after the far end's registration has succeeded; a false result
        ' fails the test before its body runs.
        Assert.That(far.WaitEvent("onRegisterSuccess"), Iz.True)
    End Sub

    <TearDown>
    Public Sub TearDown()
        far.Close()
        FreshProfile()
    End Sub

    Private Function LineState(line As Integer) As String
        Return phone._CallSessions(line).wn_get_session_state()
    End Function

    ''' <summary>
    ''' 1002 calls the softphone, which rings on line 1 with its popup.
    ''' </summary>
    Private Sub IncomingCall()
        ' Dial stores the session id of this outgoing call in far.LastCall, which later tests use
        ' to hang up from the far end.
        far.Dial("1001")
        Assert.That(WaitFor(Function() LineState(1) = "INCOMMING"), Iz.True)
        Assert.That(WaitFor(Function() Forms.frm_popup_call.Visible), Iz.True)
    End Sub

    <Test>
    Public Sub WrongPasswordIsAnErrorOfRegistration()
        FreshProfile()
        SaveAccount("1001", "errada")
        ' Forms.frm_softphone is the default form instance. It is shown only after the bad
        ' password has been saved, so its first registration uses that password. The third Assert
        ' argument reports the label's last text on failure.
        phone = Forms.frm_softphone
        phone.Show()
        Assert.That(WaitFor(Function() phone.lbl_message.Text = "Erro de registro"), Iz.True, phone.lbl_message.Text)
    End Sub

    <Test>
    Public Sub DialFromKeypadAndEnterIsAnsweredAndTimed()
        ' Ctrl+C on the empty display copies nothing and throws nothing.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(phone, {New KeyEventArgs(Keys.Control Or Keys.C)})
        ClickOn(phone.btn_key_1)
        ClickOn(phone.btn_key_0)
        ClickOn(phone.btn_key_0)
        ClickOn(phone.btn_key_2)
        Assert.That(phone.lbl_display.Text, Iz.EqualTo("1002"))
        ' Chr(Keys.Enter) is character 13, a carriage return, sent as the key that places the call
        ' from the typed digits.
        TypeKey(phone, Chr(Keys.Enter))
        Assert.That(far.WaitEvent("onInviteIncoming"), Iz.True)
        Assert.That(WaitFor(Function() phone.lbl_display.Text = "Chamando..."), Iz.True)
        ' History entry 1 must already exist while the call is still ringing, before any answer.
        ' Only its leading '#'-separated fields are pinned.
        Assert.That(Settings.call_history_1, Does.StartWith("EFETUADA#1002#1002#"))
        ' far.LastSession was captured when the far end recorded onInviteIncoming, so this answers
        ' exactly the call the softphone placed.
        far.Sdk.answerCall(far.LastSession, False)
        Assert.That(WaitFor(Function() phone.lbl_display.Text = "Chamada ativa..."), Iz.True)
        Assert.That(WaitFor(Function() phone.lbl_calltime.Text <> ""), Iz.True)
        ClickOn(phone.img_desligar)
        Assert.That(far.WaitEvent("onInviteClosed"), Iz.True)
        ' Read once without waiting, because the far end's onInviteClosed has already arrived by
        ' this point.
        Assert.That(LineState(1), Iz.EqualTo("IDLE"))
    End Sub

    <Test>
    Public Sub EmptyOrNonNumericDisplayAsksForTheNumber()
        ClickOn(phone.img_chamar)
        Assert.That(phone.lbl_message.Text, Iz.EqualTo("Informe o número"))
        ' A non-numeric number must be refused the same way as an empty one. The message is
        ' cleared first, so the second check proves the message was set again.
        phone.lbl_display.Text = "abc"
        phone.lbl_message.Text = ""
        ClickOn(phone.img_chamar)
        Assert.That(phone.lbl_message.Text, Iz.EqualTo("Informe o número"))
        ' Has looks at the recorded events at once, with no wait, so it only proves that no INVITE
        ' had arrived by this moment.
        Assert.That(far.Has("onInviteIncoming"), Iz.False)
    End Sub

    <Test>
    Public Sub IncomingCallAnsweredByButtonAndHungUpByTheFarEnd()
        IncomingCall()
        ClickOn(phone.img_atender)
        Assert.That(far.WaitEvent("onInviteConnected"), Iz.True)
        Assert.That(LineState(1), Iz.EqualTo("UP"))
        ' The ringing flag must drop as soon as the call is answered, while the far end is still
        ' on the call.
        Assert.That(phone.SF_IS_RINGING, Iz.False)
        Assert.That(Settings.call_history_1, Does.StartWith("ATENDIDA#"))
        ' The far end was the caller, so LastCall from Dial is the session it hangs up.
        far.Sdk.hangUp(far.LastCall)
        Assert.That(WaitFor(Function() LineState(1) = "IDLE"), Iz.True)
        Assert.That(WaitFor(Function() phone.lbl_display.Text = "Chamada finalizada..."), Iz.True)
    End Sub

    <Test>
    Public Sub IncomingCallAnsweredFromThePopup()
        IncomingCall()
        ClickOn(Forms.frm_popup_call.lbl_sub)
        Assert.That(far.WaitEvent("onInviteConnected"), Iz.True)
        Assert.That(Forms.frm_popup_call.Visible, Iz.False)
    End Sub

    <Test>
    Public Sub IncomingCallAnsweredByClickingItsLine()
        IncomingCall()
        ClickOn(phone.img_linha_1)
        Assert.That(far.WaitEvent("onInviteConnected"), Iz.True)
    End Sub

    <Test>
    Public Sub RejectedCallIsMissedAndTheCallerGetsBusy()
        IncomingCall()
        ClickOn(phone.img_rejeitar)
        Assert.That(far.WaitEvent("onInviteFailure"), Iz.True)
        ' Entries read "name sessionId detail", and onInviteFailure's detail is the SIP status
        ' code. This therefore requires the rejection to arrive as 486 (Busy Here).
        Assert.That(far.Events.Any(Function(e) e.StartsWith("onInviteFailure") AndAlso e.EndsWith(" 486")), Iz.True)
        Assert.That(Settings.call_history_1, Does.StartWith("PERDIDA#"))
        Assert.That(LineState(1), Iz.EqualTo("IDLE"))
        Assert.That(Forms.frm_popup_call.Visible, Iz.False)
    End Sub

    <Test>
    Public Sub CallerGivingUpBeforeAnswerIsMissed()
        IncomingCall()
        ' Hanging up before any answer is the caller giving up, and it must still leave a
        ' missed-call entry.
        far.Sdk.hangUp(far.LastCall)
        Assert.That(WaitFor(Function() LineState(1) = "IDLE"), Iz.True)
        Assert.That(Settings.call_history_1, Does.StartWith("PERDIDA#"))
        Assert.That(WaitFor(Function() Not Forms.frm_popup_call.Visible), Iz.True)
    End Sub

    <Test>
    Public Sub CallerGivingUpAsTheAnswerIsClickedIsNotAnswered()
        IncomingCall()
        ' The caller's CANCEL reaches the SDK while the window is busy, so the answer comes after it.
        far.Sdk.hangUp(far.LastCall)
        ' The sleep blocks this thread for one second, so the far end's hang-up reaches the
        ' softphone before ClickOn runs.
        Threading.Thread.Sleep(1000)
        ClickOn(phone.img_atender)
        ' Only that the call was not logged as answered is required; which other entry it leaves
        ' is not pinned.
        Assert.That(Settings.call_history_1, Does.Not.StartWith("ATENDIDA#"))
        Assert.That(phone.SF_IS_RINGING, Iz.False)
        Assert.That(Forms.frm_popup_call.Visible, Iz.False)
    End Sub

    <Test>
    Public Sub ForcedAutoAnswerAnswersAtOnce()
        ' With the forced setting, no IncomingCall wait is used: the far end must see the
        ' connection straight from its own dial.
        Settings.forcar_auto_atendimento = True
        far.Dial("1001")
        Assert.That(far.WaitEvent("onInviteConnected"), Iz.True)
        Assert.That(LineState(1), Iz.EqualTo("UP"))
    End Sub

    <Test>
    Public Sub AutoAnswerHeaderAnswersAtOnce()
        ' A raw UDP socket on a free loopback port acts as the caller, so the INVITE can carry an
        ' extra header line, which must end in CRLF.
        Using udp As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
            SendInvite(phone, udp, "P-Auto-answer: normal" & vbCrLf)
            Dim answered = False
            Dim task = udp.ReceiveAsync()
            ' The predicate drains every datagram already received, flags a "SIP/2.0 200" response
            ' and re-arms the receive. Any other response, such as a provisional one, is read and
            ' dropped. WaitFor's own result is not asserted; answered is checked below instead.
            WaitFor(Function()
                        While task.IsCompleted
                            If Text.Encoding.ASCII.GetString(task.Result.Buffer).StartsWith("SIP/2.0 200") Then answered = True
                            task = udp.ReceiveAsync()
                        End While
                        Return answered
                    End Function)
            Assert.That(answered, Iz.True)
            Assert.That(LineState(1), Iz.EqualTo("UP"))
        End Using
    End Sub

    <Test>
    Public Sub RegistrationFailsOverToTheSecondServer()
        FreshProfile()
        SaveAccount("1001", "1234", "127.0.0.2")
        Settings.sip_server2 = "127.0.0.1"
        phone = Forms.frm_softphone
        phone.Show()
        ' A 45-second wait, far beyond the 10-second default used by WaitEvent, leaves room for
        ' the first server to fail before the switch.
        Assert.That(WaitFor(Function() phone.lbl_message.Text = "Ramal 1001 registrado", 45), Iz.True, phone.lbl_message.Text)
        ' Only that the current server index has moved off 1 is checked, not which value it now
        ' holds.
        Assert.That(mdl_controle_registro.servidor_sip_registrar, Iz.Not.EqualTo(1))
    End Sub

End Class
