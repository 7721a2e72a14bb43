Imports NAudio.Wave

''' <summary>
''' Plays a WAV file (a call recording, for instance): cmd_abrir picks it, in the recordings folder
''' first, and cmd_tocar and cmd_parar start and stop it on the default output device.
''' </summary>
Public Class frm_mediaplayer

    Private arquivo As String = ""
    Private leitor As WaveFileReader
    Private saida As WaveOut

    Private Sub cmd_abrir_Click(sender As Object, e As EventArgs) Handles cmd_abrir.Click
        Using dlg As New OpenFileDialog()
            dlg.Title = "Abrir gravação"
            dlg.Filter = "Arquivos WAV (*.wav)|*.wav"
            dlg.InitialDirectory = get_audio_record_path()
            If dlg.ShowDialog(Me) = DialogResult.OK Then selecionar_arquivo(dlg.FileName)
        End Using
    End Sub

    ''' <summary>
    ''' The file that cmd_tocar plays; a file playing stops.
    ''' </summary>
    Public Sub selecionar_arquivo(caminho As String)
        parar()
        arquivo = caminho
        lbl_arquivo.Text = caminho
        cmd_tocar.Enabled = True
    End Sub

    Private Sub cmd_tocar_Click(sender As Object, e As EventArgs) Handles cmd_tocar.Click
        parar()
        Try
            leitor = New WaveFileReader(arquivo)
            saida = New WaveOut()
            saida.Init(leitor)
            saida.Play()
            cmd_parar.Enabled = True
        Catch ex As Exception
            parar()
            MessageBox.Show("Não foi possível tocar o arquivo.", "Atenção", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub cmd_parar_Click(sender As Object, e As EventArgs) Handles cmd_parar.Click
        parar()
    End Sub

    Public Sub parar()
        If saida IsNot Nothing Then
            saida.Stop()
            saida.Dispose()
            saida = Nothing
        End If
        If leitor IsNot Nothing Then
            leitor.Dispose()
            leitor = Nothing
        End If
        cmd_parar.Enabled = False
    End Sub

    Private Sub frm_mediaplayer_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        parar()
    End Sub

End Class
