Imports System.Net
Imports System.Reflection
Imports SOFTPHONE

''' <summary>
''' The jobs on the PBX's webservice and the update service, with their stand-in (stubs/web)
''' answering on 127.0.0.1:80: the code reaches sip_server without a port, and Mono never sends a
''' loopback address through a proxy. Fixed hosts (the update service, the e-mail sign-in service)
''' reach it as http_proxy.
''' </summary>
<TestFixture>
Public Class WebServiceTests

    ''' <summary>
    ''' Process of the local web server, started once for the whole fixture and stopped in the
    ''' one-time teardown.
    ''' </summary>
    Private web As Process
    ''' <summary>
    ''' Value of http_proxy before the fixture changed it, restored on teardown; if it was Nothing,
    ''' restoring it removes the variable again.
    ''' </summary>
    Private oldProxyVariable As String
    ''' <summary>
    ''' Process-wide default proxy, saved so teardown can put it back and the change doesn't leak
    ''' into other fixtures.
    ''' </summary>
    Private oldProxy As IWebProxy

    <OneTimeSetUp>
    Public Sub StartWebStandIn()
        ' Started before the proxy is changed, so every test in the fixture finds the server
        ' already running.
        web = Helpers.StartWebStandIn()

        oldProxyVariable = Environment.GetEnvironmentVariable("http_proxy")
        oldProxy = WebRequest.DefaultWebProxy
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:80")
        ' Also set in process, in case an earlier test already read the variable.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:80")
        ' No request may leave the machine: any other host goes to the stand-in.
        Assert.That(WebRequest.DefaultWebProxy.GetProxy(New Uri("http://download.softphone-vendor.example/")), Iz.EqualTo(New Uri("http://127.0.0.1:80/")))
    End Sub

    <OneTimeTearDown>
    Public Sub StopWebStandIn()
        ' Resets the profile before the proxy is restored, so settings saved by the last test
        ' don't outlive the fixture.
        FreshProfile()
        WebRequest.DefaultWebProxy = oldProxy
        Environment.SetEnvironmentVariable("http_proxy", oldProxyVariable)
        ' Stopped last, once nothing in the fixture can still send it a request.
        Helpers.StopWebStandIn(web)
    End Sub

    <SetUp>
    Public Sub SetUp()
        ' Each test starts from a fresh profile, so server, permission and account settings saved
        ' by one test never reach the next.
        FreshProfile()
    End Sub

    ''' <summary>
    ''' Runs the action while a timer closes the message box it opens; returns the box's text, or
    ''' Nothing when no box opened.
    ''' </summary>
    Private Function CloseMessageBox(action As Action) As String
        Dim text As String = Nothing
        ' A WinForms timer ticks through the UI thread's message loop, so it keeps firing while a
        ' modal box runs its own loop inside action; every 100 ms it closes any box open then.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick,
            Sub()
                ' ToList copies OpenForms first, because closing a form inside the loop changes
                ' that collection.
                For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                    If f.GetType().Name = "MessageBoxForm" Then
                        Dim field = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                        ' The box's private msgbox_text field is read by reflection, with the
                        ' caption as fallback when the field isn't found; if several boxes open,
                        ' text keeps only the last one read.
                        text = If(field Is Nothing, f.Text, CStr(field.GetValue(f)))
                        f.Close()
                    End If
                Next
            End Sub
        t.Start()
        Try
            action()
        Finally
            ' Stopped in Finally, so an exception from action doesn't leave a timer closing boxes
            ' during later tests.
            t.Stop()
            t.Dispose()
        End Try
        Return text
    End Function

    Private Function OpenAuthentication() As frm_autentica_usuario
        ' sip_server without a port sends the webservice call to the local server on port 80; with
        ' require_cbx_admin set, the configuration menu is expected to show the login form.
        Settings.sip_server = "127.0.0.1"
        Settings.require_cbx_admin = True
        Settings.Save()
        systemTray()
        mnuConfig.PerformClick()
        Dim f = Forms.frm_autentica_usuario
        Assert.That(f.Visible, Iz.True)
        Return f
    End Function

    <Test>
    Public Sub AdminLoginOpensBasicSettings()
        Dim f = OpenAuthentication()
        ' Count taken before the click, so the empty-password case can prove that no request went
        ' out.
        Dim before = Requests().Length
        f.txt_login.Text = "admin"
        f.cmd_ok.PerformClick()
        ' A Gainsboro background marks the empty password field, and the click goes no further.
        Assert.That(f.txt_senha.BackColor, Iz.EqualTo(Color.Gainsboro))
        Assert.That(Requests().Length, Iz.EqualTo(before), "an empty field makes no request")

        f.txt_senha.Text = "admin123"
        f.cmd_ok.PerformClick()
        ' Login and password arrive as query parameters in the request the server logged.
        Assert.That(Requests().Last(), Does.Contain("/webservice/index_sp.php?comando=AutenticaUsuario&Login=admin&Senha=admin123"))
        Assert.That(f.IsDisposed, Iz.True)
        Assert.That(Forms.frm_basic_settings.Visible, Iz.True)

        ' A password with characters that a query string reserves reaches the webservice intact.
        Forms.frm_basic_settings.Close()
        f = OpenAuthentication()
        f.txt_login.Text = "suporte"
        ' The password holds &, +, #, space and %, each of which would split or change a query
        ' string if sent unencoded.
        f.txt_senha.Text = "s&p+#1 5%"
        ' CloseMessageBox returns Nothing when no box opened, so Null means no failure message was
        ' shown.
        Assert.That(CloseMessageBox(Sub() f.cmd_ok.PerformClick()), Iz.Null)
        Assert.That(Forms.frm_basic_settings.Visible, Iz.True)
    End Sub

    <Test>
    Public Sub WrongPasswordSaysTheLoginFailed()
        Dim f = OpenAuthentication()
        f.txt_login.Text = "admin"
        f.txt_senha.Text = "errada"
        Dim message = CloseMessageBox(Sub() f.cmd_ok.PerformClick())
        Assert.That(message, Iz.EqualTo("Falha na autenticação"))
        ' After a rejected password the login form stays open and basic settings never appear.
        Assert.That(f.Visible, Iz.True)
        Assert.That(Application.OpenForms.OfType(Of frm_basic_settings)().Any(), Iz.False)
    End Sub

    <Test>
    Public Sub PermissionsFalseHideTransferAndDisableMenus()
        SaveAccount("1002", "1234")
        ' The permission lookup is sent when the phone form is shown, as comando=PermissoesRamal
        ' with the account's extension.
        Settings.permissoes_ramal_mivetro = True
        Settings.Save()
        Dim phone = Forms.frm_softphone
        phone.Show()
        Assert.That(mnudnd.Enabled, Iz.False)
        Assert.That(mnucfw.Enabled, Iz.False)
        Assert.That(phone.img_transfer.Visible, Iz.False)
        Assert.That(phone.img_transfer2.Visible, Iz.False)
    End Sub

    <Test>
    Public Sub PermissionsTrueKeepTransferAndMenus()
        SaveAccount("1001", "1234")
        Settings.permissoes_ramal_mivetro = True
        Settings.Save()
        Dim phone = Forms.frm_softphone
        phone.Show()
        Assert.That(Requests().Last(), Does.Contain("comando=PermissoesRamal&data=1001"))
        Assert.That(mnudnd.Enabled, Iz.True)
        Assert.That(mnucfw.Enabled, Iz.True)
        Assert.That(phone.img_transfer.Visible, Iz.True)
        Assert.That(phone.img_transfer2.Visible, Iz.True)
    End Sub

    <Test>
    Public Sub PhonebookIsFetchedListedAndDoubleClickDials()
        SaveAccount("1001", "1234")
        Settings.agenda_centralizada = True
        Settings.Save()
        Dim phone = Forms.frm_softphone
        phone.Show()
        ' Registration with the SIP server must finish before the phonebook or a call is tried;
        ' the failure message shows the label's current text.
        Assert.That(WaitFor(Function() phone.lbl_message.Text = "Ramal 1001 registrado"), Iz.True, phone.lbl_message.Text)
        ' A second registered party at 1002 gives the double-click below something to ring; it is
        ' closed in Finally even when an assertion fails.
        Dim far As New FarPhone("1002")
        Try
            Assert.That(far.WaitEvent("onRegisterSuccess"), Iz.True, "1002 registers")
            Assert.That(phone.tmr_update_contatos.Enabled, Iz.True, "AtivarContatos starts the timer")
            ' The timer fetches the phonebook on its eleventh tick; the test fetches it at once.
            phone.sf_check_conatos()
            ' Each entry holds the name at index 0 and the extension at index 1, in the order the
            ' server returned them.
            Assert.That(phone.lista_contatos.Select(Function(c) c(0) & ";" & c(1)),
                        Iz.EqualTo({"Recepção;1001", "Financeiro;1002", "Suporte Técnico;1003", "Portaria;1010"}))

            ClickOn(phone.img_contacts)
            Dim lista = Forms.frm_contatos.lst_contatos
            Assert.That(lista.Items.Count, Iz.EqualTo(4))
            ' Index 1 is the second contact, so the double-click on it should dial 1002.
            Assert.That(lista.Items(1).Text, Iz.EqualTo("Financeiro"))
            Assert.That(lista.Items(1).SubItems(1).Text, Iz.EqualTo("1002"))

            lista.Items(1).Selected = True
            ' OnDoubleClick is protected, so reflection invokes it to raise DoubleClick as a
            ' user's double-click would.
            GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(lista, {EventArgs.Empty})
            Assert.That(far.WaitEvent("onInviteIncoming"), Iz.True, "1002 rings")
            Assert.That(WaitFor(Function() phone.lbl_display.Text = "Chamando..."), Iz.True, phone.lbl_display.Text)
            ' Only the start of the newest history entry is checked: the outgoing marker and the
            ' dialled number twice.
            Assert.That(Settings.call_history_1, Does.StartWith("EFETUADA#1002#1002#"))
        Finally
            far.Close()
        End Try
    End Sub

    <Test>
    Public Sub UpdateFoundIsShownAndDownloaded()
        ' Through the proxy, the check reaches the local server, which offers version 1.0.36.
        Forms.frm_check_update.check_for_updates()
        Dim f = Forms.frm_sf_update
        Assert.That(f.Visible, Iz.True)
        Assert.That(f.lbl_versao.Text, Iz.EqualTo("Nova versão disponível: 1.0.36"))

        Dim saved = Path.Combine(getUpdateFolder(), "CytaRa_setup_1.0.36.exe")
        ' Deleted first, so the Exists check below proves this download wrote the file.
        If File.Exists(saved) Then File.Delete(saved)
        f.cmd_atualizar.PerformClick()
        Assert.That(File.Exists(saved), Iz.True)
        Assert.That(File.ReadAllText(saved), Does.Contain("placeholder"))
        Assert.That(f.lbl_versao.Text, Does.StartWith("Atualização salva em ").And.EndWith("CytaRa_setup_1.0.36.exe"))

        f.cmd_sair.PerformClick()
        Assert.That(f.IsDisposed, Iz.True)
    End Sub

    <Test>
    Public Sub NoNewerVersionSaysThereIsNoUpdate()
        ' up_sfp goes out as the p parameter; at 36 the server reports nothing newer, and Finally
        ' restores it even if the check throws.
        Dim patch = up_sfp
        up_sfp = "36"
        Try
            Forms.frm_check_update.check_for_updates()
        Finally
            up_sfp = patch
        End Try
        ' The request carries the application name, version fields and the patched up_sfp.
        Assert.That(Requests().Last(), Does.Contain("/softwares/checa_update?a=CytaRa&v=1&m=0&p=36"))
        Assert.That(Forms.frm_check_update.lbl_status.Text, Iz.EqualTo("Não existem atualizações disponiveis"))
        Assert.That(Forms.frm_check_update.cmd_sair.Visible, Iz.True)
        ' No update form opens when nothing newer is found.
        Assert.That(Application.OpenForms.OfType(Of frm_sf_update)().Any(), Iz.False)
    End Sub

    <Test>
    Public Sub EmailSetupEndsInTheCodesMessage()
        Dim f = Forms.frm_email_setting
        f.Show()
        Dim before = Requests().Length
        ' Clicked with the address empty, which only marks the field and sends nothing.
        f.cmd_enviar_email.PerformClick()
        Assert.That(f.txt_email.BackColor, Iz.EqualTo(Color.Gainsboro))
        Assert.That(Requests().Length, Iz.EqualTo(before), "an empty field makes no request")

        f.txt_email.Text = "usuario@empresa.com.br"
        f.cmd_enviar_email.PerformClick()
        ' Given this address, the form shows the failure message and keeps the next-step button
        ' disabled.
        Assert.That(f.lbl_mensagem.Text, Iz.EqualTo("Não foi possivel processar sua solicitação"))
        Assert.That(f.cmd_msg_proximo.Enabled, Iz.False)
    End Sub

End Class
