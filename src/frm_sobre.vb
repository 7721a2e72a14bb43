Public Class frm_sobre

    ' Same text frm_softphone_Load writes, built from the version fields in mdl_commons.
    Private Sub frm_sobre_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lbl_versao.Text = "v " & up_sfv & "." & up_sfs & "." & up_sfp
    End Sub

    Private Sub cmd_fechar_Click(sender As Object, e As EventArgs) Handles cmd_fechar.Click
        Me.Close()
    End Sub

End Class
