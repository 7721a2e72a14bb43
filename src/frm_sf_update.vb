''' <summary>
''' Shows the version named in up_dw_nv and, on request, downloads it through download_update,
''' treating an empty returned path as failure. The click sets the label and the wait cursor and
''' calls DoEvents so they appear before the blocking download; a successful download disables the
''' button.
''' </summary>
Public Class frm_sf_update

    ' Opened by frm_check_update.check_for_updates when the update service names a new version
    ' (up_dw_nv) and where to get it (up_dw_url).
    Private Sub frm_sf_update_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lbl_versao.Text = "Nova versão disponível: " & up_dw_nv
    End Sub

    Private Sub cmd_atualizar_Click(sender As Object, e As EventArgs) Handles cmd_atualizar.Click
        lbl_versao.Text = "Baixando a versão " & up_dw_nv & ", aguarde..."
        Me.Cursor = Cursors.WaitCursor
        System.Windows.Forms.Application.DoEvents()

        Dim arquivo As String = download_update()

        Me.Cursor = Cursors.Default
        If arquivo = "" Then
            lbl_versao.Text = "Não foi possivel baixar a atualização"
        Else
            lbl_versao.Text = "Atualização salva em " & arquivo
            cmd_atualizar.Enabled = False
        End If
    End Sub

    Private Sub cmd_sair_Click(sender As Object, e As EventArgs) Handles cmd_sair.Click
        Me.Close()
    End Sub

End Class
