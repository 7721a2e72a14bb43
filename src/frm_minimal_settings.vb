''' <summary>
''' Collects a SIP server, username and password, saves them to application settings, and then opens
''' the softphone form in this window's place. The header image can drag the window because its
''' MouseDown, MouseMove and MouseUp handlers share the drag flag and cursor offsets. The Load and
''' Resize handlers keep the window from growing, and the automatic-configuration button hands off
''' to the email settings form in the same way OK hands off to the softphone.
''' </summary>
Public Class frm_minimal_settings

    ''' <summary>
    ''' Set only between MouseDown and MouseUp on the header, so MouseMove moves the form only while
    ''' the button is held.
    ''' </summary>
    Private drag_from As Boolean
    ''' <summary>
    ''' Cursor offset from the form's left edge at press time, which keeps the grab point fixed:
    ''' cursor X 500 with Left 420 gives 80, so a later cursor X of 600 sets Left to 520.
    ''' </summary>
    Private mousex_from As Integer
    Private mousey_from As Integer


    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim Result As CreateParams = MyBase.CreateParams
            ' ORs one extra bit into the window class style, keeping the bits the base class
            ' already set.
            Result.ClassStyle = Result.ClassStyle Or &H20000
            Return Result
        End Get
    End Property

    'move the form
    Private Sub img_header_MouseDown(ByVal sender As Object, _
                                     ByVal e As System.Windows.Forms.MouseEventArgs) _
                                     Handles img_header.MouseDown
        drag_from = True
        mousex_from = Windows.Forms.Cursor.Position.X - Me.Left
        mousey_from = Windows.Forms.Cursor.Position.Y - Me.Top
    End Sub

    Private Sub img_header_MouseMove(ByVal sender As Object, _
                                     ByVal e As System.Windows.Forms.MouseEventArgs) _
                                     Handles img_header.MouseMove
        If drag_from Then
            Me.Top = Windows.Forms.Cursor.Position.Y - mousey_from
            Me.Left = Windows.Forms.Cursor.Position.X - mousex_from
        End If
    End Sub

    Private Sub img_header_MouseUp(ByVal sender As Object, _
                                   ByVal e As System.Windows.Forms.MouseEventArgs) _
                                   Handles img_header.MouseUp
        drag_from = False
    End Sub
    'end move the form

    Private Sub cmd_ok_Click(sender As Object, e As EventArgs) Handles cmd_ok.Click
        ' Fields are checked in order: server, then username, then password. The first empty one
        ' turns gray, gets focus and stops the save, while fields that passed are reset to white.
        If ([txt_sip_server].Text = "") Then
            txt_sip_server.BackColor = Color.Gainsboro
            txt_sip_server.Focus()
            Return
        Else
            txt_sip_server.BackColor = Color.White

            If ([txt_username].Text = "") Then
                txt_username.BackColor = Color.Gainsboro
                txt_username.Focus()
                Return
            Else
                txt_username.BackColor = Color.White

                If ([txt_password].Text = "") Then
                    txt_password.BackColor = Color.Gainsboro
                    txt_password.Focus()
                    Return
                Else
                    txt_password.BackColor = Color.White

                    ' Port and transport are fixed whatever the user enters, and the username is
                    ' also stored as the auth name.
                    My.Settings.sip_port = 5060
                    My.Settings.sip_transport_type = "UDP"
                    My.Settings.sip_server = [txt_sip_server].Text
                    My.Settings.sip_username = [txt_username].Text
                    My.Settings.sip_auth_name = [txt_username].Text
                    My.Settings.sip_password = Me.txt_password.Text
                    My.Settings.Save()

                    ' The form is kept invisible through Show so it can be moved to this window's
                    ' position before it appears.
                    My.Forms.frm_softphone.Visible = False
                    My.Forms.frm_softphone.Show()
                    My.Forms.frm_softphone.Left = Me.Location.X
                    My.Forms.frm_softphone.Top = Me.Location.Y
                    My.Forms.frm_softphone.Visible = True

                    ' Hiding rather than closing keeps this default instance available for reuse.
                    Me.Hide()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' End stops the whole application at once, not just this form.
    ''' </summary>
    Private Sub cmd_cancelar_Click(sender As Object, e As EventArgs) Handles cmd_cancelar.Click
        End
    End Sub

    Private Sub img_sair_Click(sender As Object, e As EventArgs) Handles img_sair.Click
        End
    End Sub

    Private Sub cmd_configuracao_automatica_Click(sender As Object, e As EventArgs) Handles cmd_configuracao_automatica.Click
        My.Forms.frm_email_setting.Visible = False
        My.Forms.frm_email_setting.Show()
        My.Forms.frm_email_setting.Left = Me.Location.X
        My.Forms.frm_email_setting.Top = Me.Location.Y
        My.Forms.frm_email_setting.Visible = True

        Me.Hide()
    End Sub

    Private Sub frm_minimal_settings_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Caps the size at its loaded size, and the Resize handler undoes maximizing, so the
        ' window cannot grow.
        Me.MaximumSize = New Size(Me.Width, Me.Height)
    End Sub

    Private Sub frm_minimal_settings_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
        End If

    End Sub
End Class
