Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports SOFTPHONE

''' <summary>
''' Shared steps of the tests: a fresh profile, an account, waiting while the UI pumps.
''' </summary>
Module Helpers

    Public ReadOnly Property Settings As SOFTPHONE.My.MySettings
        Get
            Return SOFTPHONE.My.MySettings.Default
        End Get
    End Property

    Public ReadOnly Property Forms As SOFTPHONE.My.MyProject.MyForms
        Get
            Return SOFTPHONE.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>
    ''' Back to a fresh profile: every setting at its default, saved, and no form left open.
    ''' </summary>
    Public Sub FreshProfile()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            Dim phone = TryCast(f, frm_softphone)
            If phone IsNot Nothing Then phone.deRegisterFromServer()
            f.Dispose()
        Next
        ' Each setting is put back by hand: Mono's Reset and Reload leave strings empty.
        For Each p As System.Configuration.SettingsProperty In Settings.Properties
            Settings(p.Name) = Convert.ChangeType(p.DefaultValue, p.PropertyType)
        Next
        Settings.Save()
    End Sub

    Public Sub SaveAccount(extension As String, password As String, Optional server As String = "127.0.0.1")
        Settings.sip_server = server
        Settings.sip_username = extension
        Settings.sip_auth_name = extension
        Settings.sip_password = password
        Settings.Save()
    End Sub

    ''' <summary>
    ''' Pumps the UI until the condition holds; False when the time runs out.
    ''' </summary>
    Public Function WaitFor(condition As Func(Of Boolean), Optional seconds As Double = 10) As Boolean
        Dim limit As Date = Now.AddSeconds(seconds)
        Do
            Application.DoEvents()
            If condition() Then Return True
            Threading.Thread.Sleep(20)
        Loop While Now < limit
        Return False
    End Function

    ''' <summary>
    ''' frm_softphone opened on a fresh profile with the account saved, once registered.
    ''' </summary>
    Public Function StartSoftphone(extension As String, Optional password As String = "1234") As frm_softphone
        FreshProfile()
        SaveAccount(extension, password)
        Dim phone = Forms.frm_softphone
        phone.Show()
        Assert.That(WaitFor(Function() phone.lbl_message.Text = "Ramal " & extension & " registrado"), Iz.True, phone.lbl_message.Text)
        Return phone
    End Function

    ''' <summary>
    ''' A click on a control as the user's mouse gives it (PictureBoxes have no PerformClick).
    ''' </summary>
    Public Sub ClickOn(c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' A key typed on the form.
    ''' </summary>
    Public Sub TypeKey(f As Form, key As Char)
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, {New KeyPressEventArgs(key)})
    End Sub

    ''' <summary>
    ''' The form that the program's start would open first.
    ''' </summary>
    Public Function StartForm() As Form
        Dim app As New SOFTPHONE.My.MyApplication()
        Dim flags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        GetType(SOFTPHONE.My.MyApplication).GetMethod("OnCreateMainForm", flags).Invoke(app, Nothing)
        Return CType(GetType(Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase).GetProperty("MainForm", flags).GetValue(app), Form)
    End Function

    Private ReadOnly WebStandInFolder As String = Path.GetFullPath(Path.Combine(TestContext.CurrentContext.TestDirectory, "../../../../stubs/web/bin"))

    ''' <summary>
    ''' The web stand-in (stubs/web) on 127.0.0.1:80, once it says it listens.
    ''' </summary>
    Public Function StartWebStandIn() As Process
        Dim ready As New Threading.ManualResetEventSlim()
        Dim web = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(WebStandInFolder, "web.exe") & """ 80") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        AddHandler web.OutputDataReceived, Sub(s, e) If e.Data IsNot Nothing AndAlso e.Data.StartsWith("web stand-in on") Then ready.Set()
        web.BeginOutputReadLine()
        Assert.That(WaitFor(Function() ready.IsSet OrElse web.HasExited) AndAlso ready.IsSet, Iz.True, "the web stand-in did not start on port 80 (is the port taken?)")
        Return web
    End Function

    Public Sub StopWebStandIn(web As Process)
        If Not web.HasExited Then web.Kill()
        web.WaitForExit(5000)
    End Sub

    ''' <summary>
    ''' The lines the web stand-in has logged so far.
    ''' </summary>
    Public Function Requests() As String()
        Dim log = Path.Combine(WebStandInFolder, "requests.log")
        If Not File.Exists(log) Then Return New String() {}
        Using r As New StreamReader(New FileStream(log, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Return r.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        End Using
    End Function

    ''' <summary>
    ''' An INVITE from 1009 sent straight to the softphone's SIP port, with the extra headers given.
    ''' </summary>
    Public Sub SendInvite(phone As frm_softphone, udp As UdpClient, extraHeaders As String)
        Dim port = CInt(GetType(SOFTPHONE.PortSIP.PortSIPLib).GetField("_localPort", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(phone._sdkLib))
        Dim mine = CType(udp.Client.LocalEndPoint, IPEndPoint).Port
        Dim sdp = "v=0" & vbCrLf & "o=- 1 1 IN IP4 127.0.0.1" & vbCrLf & "s=-" & vbCrLf & "c=IN IP4 127.0.0.1" & vbCrLf &
            "t=0 0" & vbCrLf & "m=audio 40000 RTP/AVP 0" & vbCrLf & "a=rtpmap:0 PCMU/8000" & vbCrLf
        Dim invite = "INVITE sip:1001@127.0.0.1:" & port & " SIP/2.0" & vbCrLf &
            "Via: SIP/2.0/UDP 127.0.0.1:" & mine & ";branch=z9hG4bKcti1" & vbCrLf &
            "From: ""Porteiro"" <sip:1009@127.0.0.1>;tag=cti1" & vbCrLf &
            "To: <sip:1001@127.0.0.1>" & vbCrLf & "Call-ID: cti-1@127.0.0.1" & vbCrLf &
            "CSeq: 1 INVITE" & vbCrLf & "Contact: <sip:1009@127.0.0.1:" & mine & ">" & vbCrLf &
            extraHeaders & "Max-Forwards: 70" & vbCrLf &
            "Content-Type: application/sdp" & vbCrLf & "Content-Length: " & sdp.Length & vbCrLf & vbCrLf & sdp
        Dim bytes = Text.Encoding.ASCII.GetBytes(invite)
        udp.Send(bytes, bytes.Length, New IPEndPoint(IPAddress.Loopback, port))
    End Sub

    ''' <summary>
    ''' open shows the dialog modally; act runs once the dialog is up. A dialog still not up after
    ''' ten seconds is closed and the test fails.
    ''' </summary>
    Public Sub AnswerDialog(dialog As Form, act As Action, open As Action)
        Dim limit = Now.AddSeconds(10)
        Using timer As New Timer() With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       If Now > limit Then
                                           timer.Stop()
                                           dialog.Close()
                                       ElseIf dialog.Visible Then
                                           timer.Stop()
                                           act()
                                       End If
                                   End Sub
            timer.Start()
            open()
        End Using
        Assert.That(Now, Iz.LessThan(limit), dialog.Name & " não abriu")
    End Sub

End Module
