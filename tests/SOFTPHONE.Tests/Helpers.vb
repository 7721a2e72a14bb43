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
        For Each p As Configuration.SettingsProperty In Settings.Properties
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

End Module
