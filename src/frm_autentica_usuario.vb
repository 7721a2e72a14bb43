Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class frm_autentica_usuario

    ' Reached from the tray "Configurações" item when My.Settings.require_cbx_admin is set.
    ' autentica_usuario returns the webservice's raw answer: {"status":"200"} for an administrator,
    ' read as sf_checa_permissoes_ramal reads PermissoesRamal.
    Private Sub cmd_ok_Click(sender As Object, e As EventArgs) Handles cmd_ok.Click
        If campo_vazio(txt_login) Then Return
        If campo_vazio(txt_senha) Then Return

        Dim retorno As String = autentica_usuario(txt_login.Text, txt_senha.Text)

        Dim status As String = ""
        Try
            Dim o As JObject = JsonConvert.DeserializeObject(Of Object)(retorno)
            status = o.SelectToken("status").ToString
        Catch ex As Exception
            writeExeption(ex.Message)
        End Try

        If status = "200" Then
            frm_basic_settings.Show()
            Me.Close()
        Else
            MsgBox("Falha na autenticação", MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Sub cmd_cancelar_Click(sender As Object, e As EventArgs) Handles cmd_cancelar.Click
        Me.Close()
    End Sub

End Class
