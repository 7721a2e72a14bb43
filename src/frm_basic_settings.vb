''' <summary>
''' Provides a borderless SIP and audio setup window that the user drags by its header image. On
''' load, the audio lists are filled from frm_softphone's device lists, and the SIP fields and
''' device selections are restored from My.Settings. OK checks the server, user and password fields,
''' saves them to My.Settings, hides this form and has frm_softphone refresh its label, deregister
''' and restart before it is shown. Cancel, the exit image and the advanced button only hide this
''' form; the advanced button also opens frm_settings.
''' </summary>
Public Class frm_basic_settings

    Private drag_from As Boolean
    Private mousex_from As Integer
    Private mousey_from As Integer

    Public Sub New()

        ' Esta chamada é exigida pelo Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Adds 0x20000, the Win32 drop-shadow class style, to the window class parameters read when
    ''' the handle is created.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams As System.Windows.Forms.CreateParams
        Get
            Dim Result As CreateParams = MyBase.CreateParams

            Result.ClassStyle = Result.ClassStyle Or &H20000

            Return Result
        End Get
    End Property

    ''' <summary>
    ''' Stores the cursor's offset from the form's corner, e.g. cursor at (500,300) on a form at
    ''' (400,250) gives (100,50).
    ''' </summary>
    Private Sub img_header_MouseDown(sender As Object, e As MouseEventArgs) Handles img_header.MouseDown
        drag_from = True
        mousex_from = MousePosition.X - Me.Left
        mousey_from = MousePosition.Y - Me.Top
    End Sub

    ''' <summary>
    ''' Keeps that offset while dragging: the cursor moving to (520,310) puts the form at (420,260).
    ''' </summary>
    Private Sub img_header_MouseMove(sender As Object, e As MouseEventArgs) Handles img_header.MouseMove
        If drag_from = True Then
            Me.Top = MousePosition.Y - mousey_from
            Me.Left = MousePosition.X - mousex_from
        End If
    End Sub

    Private Sub img_header_MouseUp(sender As Object, e As MouseEventArgs) Handles img_header.MouseUp
        drag_from = False
    End Sub

    Sub update_audio_devices()
        preenche_dispositivos_audio(cbx_audio_mic, cbx_audio_speaker, cbx_audio_ring)
    End Sub

    ''' <summary>
    ''' Fills the three lists with frm_softphone's devices and selects the saved speaker and
    ''' microphone; frm_settings fills its lists the same way.
    ''' </summary>
    Friend Shared Sub preenche_dispositivos_audio(cbx_audio_mic As ComboBox, cbx_audio_speaker As ComboBox, cbx_audio_ring As ComboBox)
        ' Clearing drops any selection, and the saved indexes restored later are positions in
        ' these lists, so they match only while the device order stays the same.
        cbx_audio_mic.Items.Clear()
        cbx_audio_speaker.Items.Clear()
        cbx_audio_ring.Items.Clear()

        For Each device As String In frm_softphone.list_mic_devices
            cbx_audio_mic.Items.Add(device)
        Next

        For Each device As String In frm_softphone.list_speaker_devices
            cbx_audio_speaker.Items.Add(device)
        Next

        For Each device As String In frm_softphone.list_ring_device
            cbx_audio_ring.Items.Add(device)
        Next

        ' An index at or past the item count throws, and the empty Catch leaves that list
        ' unselected; -1 simply clears the selection.
        Try
            cbx_audio_speaker.SelectedIndex = My.Settings.audio_device_speaker
        Catch ex As Exception

        End Try

        Try
            cbx_audio_mic.SelectedIndex = My.Settings.audio_device_mic
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frm_basic_settings_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim t As Size
        t.Width = Me.Width
        t.Height = Me.Height

        ' Caps the size at the designer size, so the window cannot grow beyond it.
        MaximumSize = t
        update_audio_devices()
        load_sip_settigns()
    End Sub

    ''' <summary>
    ''' Called after the lists are filled, so the indexes have items to point to; unlike the shared
    ''' fill routine, it also selects the ring device.
    ''' </summary>
    Private Sub load_sip_settigns()
        txt_password.Text = My.Settings.sip_password
        txt_username.Text = My.Settings.sip_auth_name
        txt_sip_server.Text = My.Settings.sip_server

        ' One Try each: an index that is out of range leaves only its own list unset.
        Try
            cbx_audio_mic.SelectedIndex = My.Settings.audio_device_mic
        Catch ex As Exception

        End Try
        Try
            cbx_audio_speaker.SelectedIndex = My.Settings.audio_device_speaker
        Catch ex As Exception

        End Try
        Try
            cbx_audio_ring.SelectedIndex = My.Settings.audio_device_ring
        Catch ex As Exception

        End Try

    End Sub

    Private Sub save_sip_settigns()
        ' Port and transport are reset to fixed values on every save, and the one username box
        ' feeds both sip_username and sip_auth_name.
        My.Settings.sip_port = 5060
        My.Settings.sip_transport_type = "UDP"
        My.Settings.sip_server = txt_sip_server.Text
        My.Settings.sip_username = txt_username.Text
        My.Settings.sip_auth_name = txt_username.Text
        My.Settings.sip_password = txt_password.Text
        ' SelectedIndex is -1 when nothing is chosen; that value is stored and restores as no
        ' selection.
        My.Settings.audio_device_mic = cbx_audio_mic.SelectedIndex
        My.Settings.audio_device_speaker = cbx_audio_speaker.SelectedIndex
        My.Settings.audio_device_ring = cbx_audio_ring.SelectedIndex


        My.Settings.Save()
    End Sub

    Private Sub cmd_ok_Click(sender As Object, e As EventArgs) Handles cmd_ok.Click

        ' Fields are checked in order: server, user, password. The first empty one turns grey,
        ' takes focus and stops the save, while fields already passed go back to white.
        If txt_sip_server.Text = "" Then
            txt_sip_server.BackColor = Color.Gainsboro
            txt_sip_server.Focus()
            Return
        Else
            txt_sip_server.BackColor = Color.White
        End If


        If txt_username.Text = "" Then
            txt_username.BackColor = Color.Gainsboro
            txt_username.Focus()
            Return
        Else
            txt_username.BackColor = Color.White
        End If

        If txt_password.Text = "" Then
            txt_password.BackColor = Color.Gainsboro
            txt_password.Focus()
            Return
        Else
            txt_password.BackColor = Color.White
        End If

        ' Settings are saved before the softphone calls run, then the softphone label is
        ' refreshed, it deregisters, restarts and is shown.
        save_sip_settigns()
        Me.Hide()

        frm_softphone.set_name_label()
        frm_softphone.deRegisterFromServer()
        frm_softphone.restartFromServer()

        frm_softphone.Show()

    End Sub

    Private Sub img_sair_Click(sender As Object, e As EventArgs) Handles img_sair.Click
        ' Only hides; nothing is saved, and since Load does not run again on a later Show, unsaved
        ' edits stay in the boxes.
        Me.Hide()

    End Sub

    Private Sub cmd_cancelar_Click(sender As Object, e As EventArgs) Handles cmd_cancelar.Click
        Me.Hide()


    End Sub

    Private Sub cmd_avancado_Click(sender As Object, e As EventArgs) Handles cmd_avancado.Click
        ' Opens frm_settings and hides this form without saving.
        frm_settings.Show()
        Me.Hide()
    End Sub

    Private Sub frm_basic_settings_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ' Undoes any maximize, keeping the window at its normal size.
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
        End If

    End Sub

    Private Sub txt_sip_server_TextChanged(sender As Object, e As EventArgs) Handles txt_sip_server.TextChanged

    End Sub
End Class
