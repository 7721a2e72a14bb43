Imports System.Net
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' The advanced settings (frm_settings), its reset and the display codes of softphone_chamar.
''' </summary>
<TestFixture>
Public Class SettingsTests

    Private _softphone As SOFTPHONE.frm_softphone

    <SetUp>
    Public Sub SetUp()
        FreshProfile()
    End Sub

    <TearDown>
    Public Sub TearDown()
        StopSoftphone()
        FreshProfile()
    End Sub

    ''' <summary>
    ''' Shows the main window (its Load starts the SDK stand-in) with an account that does not
    ''' register, so no SIP server is needed.
    ''' </summary>
    Private Function ShowSoftphone() As SOFTPHONE.frm_softphone
        SaveAccount("1001", "1234")
        Settings.sip_register = False
        Settings.Save()
        _softphone = Forms.frm_softphone
        _softphone.Show()
        Return _softphone
    End Function

    ''' <summary>
    ''' Stops the SDK stand-in of the main window shown by this test (its threads and socket).
    ''' </summary>
    Private Sub StopSoftphone()
        If _softphone IsNot Nothing AndAlso Not _softphone.IsDisposed Then _softphone.deRegisterFromServer()
        _softphone = Nothing
    End Sub

    <Test>
    Public Sub CodecAndPortChosenOnTheFormReachTheCallOffered()
        Using server As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
            Dim port As Integer = CType(server.Client.LocalEndPoint, IPEndPoint).Port
            Dim sp = ShowSoftphone()

            Dim f = Forms.frm_settings
            f.Show()
            f.txt_sip_port.Text = port.ToString()
            f.chk_audiocodec_g729.Checked = True
            f.cmd_ok.PerformClick()
            Assert.That(f.Visible, Iz.False)
            Assert.That(Settings.audiocodec_g729, Iz.True)

            ' After OK the SDK was started again: the call goes to the new port and offers G.729.
            sp.lbl_display.Text = "2000"
            sp.softphone_chamar(False)
            Assert.That(WaitFor(Function() server.Available > 0), Iz.True, "no INVITE on port " & port)
            Dim remote As IPEndPoint = Nothing
            Dim invite = Encoding.UTF8.GetString(server.Receive(remote))
            Assert.That(invite, Does.StartWith("INVITE sip:2000@"))
            Assert.That(invite, Does.Contain("G729/8000"))
        End Using
    End Sub

    <Test>
    Public Sub PortThatIsNotANumberIsRefused()
        Dim f = Forms.frm_settings
        f.Show()
        f.TabControl1.SelectedTab = f.tab_config_geral
        f.txt_sip_domain.Text = "exemplo.com"
        Dim txt = f.txt_sip_port
        txt.Text = "5o60"
        f.cmd_ok.PerformClick()
        Assert.That(txt.BackColor, Iz.EqualTo(Color.Gainsboro))
        Assert.That(f.ActiveControl, Iz.SameAs(txt))
        Assert.That(f.Visible, Iz.True)
        Assert.That(Settings.sip_domain, Iz.EqualTo(""))
        Assert.That(Settings.sip_port, Iz.EqualTo(5060))
        Assert.That(Settings.keep_alive, Iz.EqualTo(30))
        Assert.That(Settings.stun_port, Iz.EqualTo(0))
    End Sub

    <Test>
    Public Sub ResetClearsTheAccountAndTheNextStartAsksForIt()
        SaveAccount("1001", "1234")
        Settings.sip_server2 = "127.0.0.2"
        Settings.sip_domain = "exemplo.com"
        Settings.Save()
        Assert.That(StartForm(), Iz.SameAs(Forms.frm_softphone))

        ' What frm_reset_settings' "reset" button runs before its End.
        Forms.frm_settings.reset_sip_settings()

        Assert.That(Settings.sip_server, Iz.EqualTo(""))
        Assert.That(Settings.sip_server2, Iz.EqualTo(""))
        Assert.That(Settings.sip_username, Iz.EqualTo(""))
        Assert.That(Settings.sip_password, Iz.EqualTo(""))
        Assert.That(Settings.sip_domain, Iz.EqualTo(""))
        ' Saved, so a start in a new process reads the empty account too.
        Dim saved = Directory.GetFiles(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "user.config", SearchOption.AllDirectories)
        Assert.That(saved, Iz.Not.Empty)
        Assert.That(saved.Select(Function(p) File.ReadAllText(p)), Has.None.Contains("<value>1001</value>"))
        Assert.That(StartForm(), Iz.SameAs(Forms.frm_minimal_settings))
    End Sub

    <Test>
    Public Sub VideoCodeKeepsTheVideoTabOnTheNextStart()
        Dim sp = ShowSoftphone()
        Assert.That(Forms.frm_settings.TabControl1.TabPages.Contains(Forms.frm_settings.tab_config_video), Iz.False)

        sp.lbl_display.Text = "#9#84336##"
        sp.softphone_chamar(False)
        Assert.That(Settings.app_enable_video, Iz.True)

        ' The next start: a new main window and a new settings window.
        StopSoftphone()
        Forms.frm_softphone = Nothing
        Forms.frm_settings = Nothing
        ShowSoftphone()
        Assert.That(Forms.frm_settings.TabControl1.TabPages.Contains(Forms.frm_settings.tab_config_video), Iz.True)
    End Sub

End Class
