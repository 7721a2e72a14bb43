''' <summary>
''' Checks which form the program opens first on a fresh profile and on one with a saved account,
''' that minimal settings refuse an empty username, and that a softphone window minimized on close
''' still takes real mouse clicks once it is reopened from the tray. SetUp restores the default
''' profile before each test. The tray test sends its click through the X server with XTest rather
''' than by calling the control's handler.
''' </summary>
<TestFixture>
Public Class StartTests

    <SetUp>
    Public Sub SetUp()
        FreshProfile()
    End Sub

    <Test>
    Public Sub FreshProfileStartsWithMinimalSettingsAndSavedAccountWithSoftphone()
        ' With no account saved the start opens minimal settings; once an account is saved it
        ' opens the softphone.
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
        ' Nothing was saved, so the softphone's own check of the settings still fails.
        Assert.That(Forms.frm_softphone.check_init_settings(), Iz.False)
    End Sub

    Private Declare Function XOpenDisplay Lib "libX11.so.6" (name As IntPtr) As IntPtr
    Private Declare Function XCloseDisplay Lib "libX11.so.6" (display As IntPtr) As Integer
    Private Declare Function XTestFakeMotionEvent Lib "libXtst.so.6" (display As IntPtr, screen As Integer, x As Integer, y As Integer, delay As UInteger) As Integer
    Private Declare Function XTestFakeButtonEvent Lib "libXtst.so.6" (display As IntPtr, button As UInteger, press As Boolean, delay As UInteger) As Integer

    ''' <summary>A click of the X server's mouse, which a disabled window does not take.</summary>
    Private Shared Sub MouseClick(c As Control)
        ' The centre of the control, in screen coordinates, because XTest moves the X server's
        ' pointer.
        Dim p = c.PointToScreen(New Point(c.Width \ 2, c.Height \ 2))
        Dim display = XOpenDisplay(IntPtr.Zero)
        ' Screen -1 moves the pointer on the current screen; button 1 is then pressed and released
        ' with no delay.
        XTestFakeMotionEvent(display, -1, p.X, p.Y, 0)
        XTestFakeButtonEvent(display, 1, True, 0)
        XTestFakeButtonEvent(display, 1, False, 0)
        XCloseDisplay(display)
    End Sub

    <Test>
    Public Sub WindowMinimizedOnCloseTakesClicksWhenReopenedFromTheTray()
        Dim phone = StartSoftphone("1001")
        ' Closing the window opens frm_confirmacao, and cmd_minimizar hides the window instead of
        ' closing it.
        AnswerDialog(Forms.frm_confirmacao, Sub() Forms.frm_confirmacao.cmd_minimizar.PerformClick(), Sub() phone.Close())
        Assert.That(phone.Visible, Iz.False)
        ' Calls the tray icon's click handler as a click on the icon would.
        phone.GetType().GetMethod("tray_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(phone, {phone.tray, EventArgs.Empty})
        Assert.That(WaitFor(Function() phone.Visible, 2), Iz.True)
        ' A real X click checks that the reopened window takes input again, which ClickOn could
        ' not show.
        MouseClick(phone.btn_key_1)
        Assert.That(WaitFor(Function() phone.lbl_display.Text = "1"), Iz.True, phone.lbl_display.Text)
    End Sub

End Class
