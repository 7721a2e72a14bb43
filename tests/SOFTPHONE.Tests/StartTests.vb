<TestFixture>
Public Class StartTests

    <SetUp>
    Public Sub SetUp()
        FreshProfile()
    End Sub

    <Test>
    Public Sub FreshProfileStartsWithMinimalSettingsAndSavedAccountWithSoftphone()
        Assert.That(StartForm(), Iz.SameAs(Forms.frm_minimal_settings))
        SaveAccount("1001", "1234")
        Assert.That(StartForm(), Iz.SameAs(Forms.frm_softphone))
    End Sub

    <Test>
    Public Sub MinimalSettingsRefusesAnEmptyField()
        Dim f = Forms.frm_minimal_settings
        f.Show()
        f.txt_sip_server.Text = "127.0.0.1"
        f.txt_username.Text = ""
        f.txt_password.Text = "1234"
        f.cmd_ok.PerformClick()
        Assert.That(f.txt_username.BackColor, Iz.EqualTo(Color.Gainsboro))
        Assert.That(f.ActiveControl, Iz.SameAs(f.txt_username))
        Assert.That(f.Visible, Iz.True)
        Assert.That(Settings.sip_server, Iz.EqualTo(""))
        Assert.That(Forms.frm_softphone.check_init_settings(), Iz.False)
    End Sub

End Class
