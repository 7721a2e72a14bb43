''' <summary>
''' Checks a server for a newer build, then either opens the update form or reports that none
''' exists. check_for_updates shows this window topmost and calls check_update, which sends the up_
''' fields and stores the returned version and URL in up_dw_nv and up_dw_url. False from
''' check_update means an update was found. The header image works as a title bar: mouse-down
''' records the grab offset, mouse-move repositions the form, and mouse-up ends the drag.
''' </summary>
Public Class frm_check_update

    ''' <summary>
    ''' True only between a header mouse-down and mouse-up, so plain hovering never moves the form.
    ''' </summary>
    Dim drag_from As Boolean
    Dim mousex_from As Integer
    Dim mousey_from As Integer

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            cp.ClassStyle = cp.ClassStyle Or &H20000
            Return cp
        End Get
    End Property

    Private Sub img_header_MouseDown(sender As Object, e As MouseEventArgs) Handles img_header.MouseDown
        drag_from = True
        ' Cursor offset from the form corner: a cursor at X 500 over a form whose Left is 420
        ' gives 80, so the grab point stays under the cursor while dragging.
        mousex_from = Windows.Forms.Cursor.Position.X - Me.Left
        mousey_from = Windows.Forms.Cursor.Position.Y - Me.Top
    End Sub
    Private Sub img_header_MouseMove(sender As Object, e As MouseEventArgs) Handles img_header.MouseMove
        If drag_from Then
            Me.Top = Windows.Forms.Cursor.Position.Y - mousey_from
            Me.Left = Windows.Forms.Cursor.Position.X - mousex_from
        End If
    End Sub
    Private Sub img_header_MouseUp(sender As Object, e As MouseEventArgs) Handles img_header.MouseUp
        drag_from = False
    End Sub

    Private Sub cmd_sair_Click(sender As Object, e As EventArgs) Handles cmd_sair.Click
        Me.Hide()
    End Sub

    Public Sub check_for_updates()
        lbl_status.Text = "Verificando atualização, aguarde..."
        ' The exit button stays hidden until the check ends with no update.
        cmd_sair.Visible = False
        Me.TopMost = True
        Me.Show()
        ' Lets the status label paint before the blocking HTTP request runs on this thread.
        System.Windows.Forms.Application.DoEvents()
        If check_update() = False Then
            Me.Hide()
            frm_sf_update.Show()
        Else
            lbl_status.Text = "Não existem atualizações disponiveis"
            cmd_sair.Visible = True
        End If
    End Sub
    Private Function check_update()
        Try
            If disable_updates Then Return True
            Dim url_comando As String = "a=" & up_sfn & "&v=" & up_sfv & "&m=" & up_sfs & "&p=" & up_sfp
            Dim resposta As String = mdl_commons.http_requestC(up_check_url, url_comando)
            ' Any reply except the two error markers is split as version|url; a reply with no pipe
            ' throws on campos(1), and the Catch then returns True.
            If resposta <> "ERRO_EMPTY" And resposta <> "ERRO_EXEPTION" Then
                Dim campos As String() = resposta.Split("|"c)
                up_dw_nv = campos(0)
                up_dw_url = campos(1)
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            writeExeption(ex.ToString)
            Return True
        End Try
    End Function

    Private Sub frm_check_update_Load(sender As Object, e As EventArgs) Handles Me.Load
        MaximumSize = New Size(Width, Height)
    End Sub

    Private Sub frm_check_update_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If Me.WindowState = FormWindowState.Maximized Then Me.WindowState = FormWindowState.Normal
    End Sub
End Class
