''' <summary>
''' Popup for an incoming call on one softphone line, whose 1-based number is read from
''' lbl_selected_line. Most click handlers hide the popup, select that line in frm_softphone's line
''' combo box and answer it there. Hang-up, hold and reject buttons forward straight to
''' frm_softphone, while img_sair logs a missed call and rejects it. Dragging the header moves the
''' window using the cursor offset captured on mouse down.
''' </summary>
Public Class frm_popup_call
    Private drag_from As Boolean
    Private mousex_from As Integer
    Private mousey_from As Integer

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim result As System.Windows.Forms.CreateParams = MyBase.CreateParams
            ' OR keeps every style bit the base class already set.
            result.ClassStyle = result.ClassStyle Or &H20000  ' CS_DROPSHADOW
            Return result
        End Get
    End Property
    Private Sub img_header_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        drag_from = True
        ' Stores the cursor's offset from the form's top-left, so the move handler keeps that grab
        ' point fixed under the cursor.
        mousex_from = Cursor.Position.X - Me.Left
        mousey_from = Cursor.Position.Y - Me.Top
    End Sub
    Private Sub img_header_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Moves happen only between a header MouseDown and MouseUp.
        If drag_from Then
            Me.Top = Cursor.Position.Y - mousey_from
            Me.Left = Cursor.Position.X - mousex_from
        End If
    End Sub
    Private Sub img_header_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        drag_from = False
    End Sub

    Private Sub cmd_hangup_Click(sender As Object, e As EventArgs)
        frm_softphone.softphone_desligar()
    End Sub

    Private Sub cmd_hold_Click(sender As Object, e As EventArgs)
        frm_softphone.softphone_espera()
    End Sub

    Private Sub lbl_fechar_Click(sender As Object, e As EventArgs)
        Me.Hide()
    End Sub

    Private Sub cmd_rejeitar_Click_1(sender As Object, e As EventArgs)
        frm_softphone.softphone_rejeitar()
    End Sub

    Private Sub img_atender_Click(sender As Object, e As EventArgs)
        ' The label holds a 1-based line number, while the combo box index is 0-based: text "3"
        ' selects index 2. Convert.ToInt32 throws if the text is not numeric.
        frm_softphone.ComboBoxLines.SelectedIndex = Convert.ToInt32(lbl_selected_line.Text) - 1
        frm_softphone.softphone_atender(False)
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Same as img_atender, except the popup hides before answering rather than after.
    ''' </summary>
    Private Sub Panel2_Click(sender As Object, e As EventArgs) Handles Panel2.Click
        Me.Hide()
        frm_softphone.ComboBoxLines.SelectedIndex = Convert.ToInt32(lbl_selected_line.Text) - 1
        frm_softphone.softphone_atender(False)
    End Sub

    Private Sub img_sair_Click(sender As Object, e As EventArgs) Handles img_sair.Click

        Dim line As Integer
        Dim sessionID As Integer
        Dim arr_infos() As String

        Dim caller_id As String
        Dim caller_id_original As String


        line = Convert.ToInt32(lbl_selected_line.Text)

        ' Here the line number indexes _CallSessions as it stands, with no -1, unlike the combo
        ' box index.
        sessionID = frm_softphone._CallSessions(line).getSessionId()

        arr_infos = frm_softphone._CallSessions(line).wn_get_session()

        ' With a non-blank third field, the original caller ID is rebuilt from the second field
        ' alone. Otherwise both IDs are the same string.
        caller_id = frm_softphone.clean_caller_id(arr_infos(1), arr_infos(2))

        If arr_infos(2).Trim() <> "" Then
            caller_id_original = frm_softphone.clean_caller_id(arr_infos(1), "")
        Else
            caller_id_original = caller_id
        End If

        Call add_call_history("PERDIDA", caller_id, caller_id_original)


        ' The session ID and info are read before reset() below, which clears this line's session.
        frm_softphone._sdkLib.rejectCall(sessionID, 406)

        frm_softphone._CallSessions(line).reset()
        frm_softphone.stop_ring_phone()

        Me.Hide()
    End Sub

    Private Sub img_background_Click(sender As Object, e As EventArgs) Handles img_background.Click
        Me.Hide()
        frm_softphone.ComboBoxLines.SelectedIndex = Convert.ToInt32(lbl_selected_line.Text) - 1
        frm_softphone.softphone_atender(False)
    End Sub

    Private Sub frm_popup_call_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
        Me.Hide()
        frm_softphone.ComboBoxLines.SelectedIndex = Convert.ToInt32(lbl_selected_line.Text) - 1
        frm_softphone.softphone_atender(False)
    End Sub

    Private Sub lbl_sub_Click(sender As Object, e As EventArgs) Handles lbl_sub.Click
        Me.Hide()
        frm_softphone.ComboBoxLines.SelectedIndex = Convert.ToInt32(lbl_selected_line.Text) - 1
        frm_softphone.softphone_atender(False)
    End Sub

    Private Sub lbl_linha_Click(sender As Object, e As EventArgs) Handles lbl_linha.Click
        Me.Hide()
        frm_softphone.ComboBoxLines.SelectedIndex = Convert.ToInt32(lbl_selected_line.Text) - 1
        frm_softphone.softphone_atender(False)
    End Sub
End Class
