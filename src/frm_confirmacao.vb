''' <summary>
''' Lets the user end the softphone process, hide frm_softphone while showing mnuSoftphone, or
''' cancel. Dragging the header image moves the form by a cursor offset that is kept from mouse down
''' to mouse up. Exiting unregisters SIP and calls sysTrayEnd before End; minimizing also stops the
''' session timer.
''' </summary>
Public Class frm_confirmacao
    Private drag_from As Boolean
    Private mousex_from As Integer
    Private mousey_from As Integer

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            cp.ClassStyle = cp.ClassStyle Or &H20000
            Return cp
        End Get
    End Property

#Region "Eventos Para mover o Softphone"
    Private Sub img_header_MouseDown(sender As Object, e As MouseEventArgs) Handles img_header.MouseDown
        drag_from = True
        ' Keeps the cursor's offset from the form's corner. For example, Left 100 with cursor X
        ' 130 gives 30, so a later cursor X of 200 sets Left to 170.
        mousex_from = Cursor.Position.X - Me.Left
        mousey_from = Cursor.Position.Y - Me.Top
    End Sub

    Private Sub img_header_MouseMove(sender As Object, e As MouseEventArgs) Handles img_header.MouseMove
        If drag_from Then
            Me.Top = Cursor.Position.Y - mousey_from
            Me.Left = Cursor.Position.X - mousex_from
        End If
    End Sub

    Private Sub img_header_MouseUp(sender As Object, e As MouseEventArgs) Handles img_header.MouseUp
        drag_from = False
    End Sub
#End Region

#Region "Eventos de Click"
    Private Sub img_sair_Click(sender As Object, e As EventArgs) Handles img_sair.Click
        Me.Hide()
    End Sub

    Private Sub cmd_sair_Click(sender As Object, e As EventArgs) Handles cmd_sair.Click
        ' Unregistering runs before the tray cleanup, and the End that follows stops the process
        ' at once without raising form closing events.
        Call frm_softphone.unregister_sip()
        Call sysTrayEnd()
        End
    End Sub

    Private Sub cmd_minimizar_Click(sender As Object, e As EventArgs) Handles cmd_minimizar.Click
        mnuSoftphone.Visible = True
        Call frm_softphone.Hide()
        ' Mono keeps a window hidden during this modal dialog disabled when it is shown again.
        frm_softphone.Enabled = True
        frm_softphone.tmr_session.Enabled = False
        Me.Hide()
    End Sub

    Private Sub cmd_cancelar_Click(sender As Object, e As EventArgs) Handles cmd_cancelar.Click
        Me.Hide()
    End Sub
#End Region

#Region "Controles de Tamanho"
    Private Sub frm_confirmacao_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Tam As New Size
        Tam.Width = Me.Width
        Tam.Height = Me.Height
        ' Caps the size at what the form has when it loads.
        Me.MaximumSize = Tam
    End Sub

    Private Sub frm_confirmacao_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If WindowState = FormWindowState.Maximized Then
            ' Maximizing is undone so that the size stays fixed.
            WindowState = FormWindowState.Normal
        End If
    End Sub
#End Region

End Class
