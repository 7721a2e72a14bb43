Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports SOFTPHONE

''' <summary>
''' CTI links (fetched from the web stand-in, stubs/web, on 127.0.0.1:80), call recording, the log
''' window and the media player.
''' </summary>
<TestFixture>
Public Class CtiMediaTests

    ''' <summary>
    ''' Process started once for the whole fixture and stopped in StopWebStandIn, so its request log
    ''' spans every test here.
    ''' </summary>
    Private web As Process

    <OneTimeSetUp>
    Public Sub StartWebStandIn()
        web = Helpers.StartWebStandIn()
    End Sub

    <OneTimeTearDown>
    Public Sub StopWebStandIn()
        FreshProfile()
        Helpers.StopWebStandIn(web)
    End Sub

    <TearDown>
    Public Sub TearDown()
        ' Every test builds its own softphone and settings, so the profile is reset after each
        ' one.
        FreshProfile()
    End Sub

    <Test>
    Public Sub CtiUrlsOfAnAnsweredCallCarryTheNumberAndIds()
        Dim phone = StartSoftphone("1001")
        Settings.cti_softphone = True
        Settings.cti_receber = True
        Settings.cti_atender = True
        Settings.cti_desligar = True
        For Each acao In {"receber", "atender", "desligar"}
            ' Each template goes into the setting named cti_url_ plus the action, e.g.
            ' cti_url_atender. The bracketed placeholders are expected to be filled in per call.
            Settings("cti_url_" & acao) = "http://127.0.0.1/cti/" & acao & "?numero=[numero]&ramal=[ramal]&id=[cti_id]&agente=[agent_id]"
        Next
        ' Only requests made after this count belong to this test, because the web process serves
        ' the whole fixture.
        Dim before = Requests().Length
        Using udp As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
            ' The INVITE carries cti_id 777 and cti_agente_id 42. The expected URLs show these in
            ' place of [cti_id] and [agent_id], with [numero] as 1009 and [ramal] as the
            ' softphone's own 1001.
            SendInvite(phone, udp, "cti_id: 777" & vbCrLf & "cti_agente_id: 42" & vbCrLf)
            Assert.That(WaitFor(Function() Forms.frm_popup_call.Visible), Iz.True, "the call rings")
            ClickOn(phone.img_atender)
            Assert.That(phone._CallSessions(1).wn_get_session_state(), Iz.EqualTo("UP"))
            ClickOn(phone.img_desligar)
        End Using
        Dim fetched = Requests().Skip(before).ToList()
        For Each acao In {"receber", "atender", "desligar"}
            ' The trailing space marks the end of the URL in the logged line, so a longer value
            ' such as id=7770 would not match.
            Assert.That(fetched, Has.Some.Contains("GET http://127.0.0.1/cti/" & acao & "?numero=1009&ramal=1001&id=777&agente=42 "))
        Next
    End Sub

    <Test>
    Public Sub RecordedCallLeavesItsFileUnderTheDatedFolder()
        Dim phone = StartSoftphone("1001")
        ' A GUID in N format gives a folder name unique to this run; the Finally block removes it.
        Dim folder = Path.Combine(Path.GetTempPath(), "gravacoes-" & Guid.NewGuid().ToString("N"))
        Settings.record_call = True
        Settings.record_call_path = folder
        Dim far As New FarPhone("1002")
        Try
            Assert.That(far.WaitEvent("onRegisterSuccess"), Iz.True)
            far.Dial("1001")
            Assert.That(WaitFor(Function() Forms.frm_popup_call.Visible), Iz.True, "the call rings")
            ClickOn(phone.img_atender)
            ' Recordings are expected under year, month and day folders for today's date.
            Dim dated = Path.Combine(folder, Now.ToString("yyyy"), Now.ToString("MM"), Now.ToString("dd"))
            ' Exactly one file must appear once the call has been answered.
            Assert.That(WaitFor(Function() Directory.Exists(dated) AndAlso Directory.GetFiles(dated).Length = 1), Iz.True, "the recording starts")
            far.Sdk.hangUp(far.LastCall)
            Assert.That(WaitFor(Function() phone._CallSessions(1).wn_get_session_state() = "IDLE"), Iz.True)

            Dim recording = Directory.GetFiles(dated)(0)
            ' The name is three two-digit groups followed by the extension, e.g.
            ' 14-05-09-1001.wav.
            Assert.That(Path.GetFileName(recording), Does.Match("^\d\d-\d\d-\d\d-1001\.wav$"))
            ' Only a closed file opens unshared; its header says it holds no samples.
            Using s As New FileStream(recording, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                ' An upper bound of 43 gives 44 bytes, the size of a canonical WAV header.
                Dim header(43) As Byte
                ' A 44-byte file holds the header and nothing else.
                Assert.That(s.Length, Iz.EqualTo(44))
                s.Read(header, 0, 44)
                Assert.That(Text.Encoding.ASCII.GetString(header, 0, 4) & Text.Encoding.ASCII.GetString(header, 8, 8), Iz.EqualTo("RIFFWAVEfmt "))
                ' The RIFF size excludes its own 8-byte id and size fields: 44 - 8 = 36.
                Assert.That(BitConverter.ToInt32(header, 4), Iz.EqualTo(36))
                Assert.That(Text.Encoding.ASCII.GetString(header, 36, 4), Iz.EqualTo("data"))
                ' The data chunk length at offset 40 is zero, so no audio samples were written.
                Assert.That(BitConverter.ToInt32(header, 40), Iz.EqualTo(0))
            End Using
        Finally
            far.Close()
            ' The recursive delete removes the dated folders and the recording, even when an
            ' assert has failed.
            If Directory.Exists(folder) Then Directory.Delete(folder, True)
        End Try
    End Sub

    <Test>
    Public Sub LogWindowListsTheRegistrationAndClears()
        FreshProfile()
        SaveAccount("1001", "1234")
        Settings.geral_debug = True
        ' Saved before the form is shown, so debug logging is already on for the first
        ' registration.
        Settings.Save()
        Dim phone = Forms.frm_softphone
        phone.Show()
        Assert.That(WaitFor(Function() phone.lbl_message.Text = "Ramal 1001 registrado"), Iz.True, phone.lbl_message.Text)
        mnuDebug.PerformClick()
        Dim f = Forms.frm_sip_log
        Assert.That(f.Visible, Iz.True)
        ' The log line must end with the same registration text the label was awaited on, tagged
        ' VERBOSE.
        Assert.That(f.lst_sip_log.Items.Cast(Of String)(), Has.Some.EndsWith("[VERBOSE] Ramal 1001 registrado"))
        f.cmd_limpar.PerformClick()
        Assert.That(f.lst_sip_log.Items.Count, Iz.EqualTo(0))
    End Sub

    <Test>
    Public Sub MediaPlayerPlaysAChosenFile()
        Settings.habilitar_mediaplayer = True
        systemTray()
        mnu_media_player.PerformClick()
        Dim f = Forms.frm_mediaplayer
        Assert.That(f.Visible, Iz.True)
        ' A second of silence: long enough to be still playing when checked.
        Dim wav = Path.Combine(Path.GetTempPath(), "mediaplayer-" & Guid.NewGuid().ToString("N") & ".wav")
        ' 8000 Hz, 16-bit mono is 8000 × 2 = 16000 bytes per second, so 16000 zero bytes is
        ' exactly one second.
        Using w As New NAudio.Wave.WaveFileWriter(wav, New NAudio.Wave.WaveFormat(8000, 16, 1))
            w.Write(New Byte(15999) {}, 0, 16000)
        End Using
        ' The player's output device, a private field: the form shows no playback state.
        Dim tocando = Function() As Boolean
                          ' Read by reflection on every call, so each check sees the output device
                          ' as it is at that moment.
                          Dim saida = CType(GetType(frm_mediaplayer).GetField("saida", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), NAudio.Wave.WaveOut)
                          ' A field still holding Nothing, before any playback, counts as not
                          ' playing.
                          Return saida IsNot Nothing AndAlso saida.PlaybackState = NAudio.Wave.PlaybackState.Playing
                      End Function
        Try
            f.selecionar_arquivo(wav)
            Assert.That(f.lbl_arquivo.Text, Iz.EqualTo(wav))
            f.cmd_tocar.PerformClick()
            ' Checked right after the click with no wait, while the one-second file should still
            ' be playing.
            Assert.That(tocando(), Iz.True)
            f.cmd_parar.PerformClick()
            Assert.That(tocando(), Iz.False)
        Finally
            ' Deleted even when an assert has failed.
            File.Delete(wav)
        End Try
    End Sub

End Class
