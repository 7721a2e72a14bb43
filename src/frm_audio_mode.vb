' A dialog for choosing the microphone and speaker devices used in headset mode and in speaker
' mode, the ring device and the ring volume, all stored in My.Settings. On load it fills the combo
' boxes from device lists held by frm_softphone and restores the saved selections. OK saves the
' choices and then calls frm_softphone.set_audio_mode. The test button plays Ring.wav from the
' application folder. Cancel and the exit image only hide the form.
Imports System.Runtime.InteropServices
Imports NAudio.CoreAudioApi
Imports NAudio.Wave
Public Class frm_audio_mode



  Private ring_file_path As String = System.AppDomain.CurrentDomain.BaseDirectory & "Ring.wav"
  ''' <summary>
  ''' The reader opens Ring.wav when the form is constructed, so a missing file makes construction
  ''' throw.
  ''' </summary>
  Private ring_file As New WaveFileReader(ring_file_path)
  Private ring_sound As New WaveOut()

#Region "Importacoes para tornar o form movel"
  Protected Overrides ReadOnly Property CreateParams As CreateParams
    Get
      Dim cp As CreateParams = MyBase.CreateParams
      ' &H20000 is the Win32 CS_DROPSHADOW class style, so the window gets a drop shadow; dragging
      ' is handled separately below.
      cp.ClassStyle = cp.ClassStyle Or &H20000
      Return cp
    End Get
  End Property
#End Region

#Region "MOVER FORM"
  Private drag_from As Boolean = False
  Private mousex_from As Integer
  Private mousey_from As Integer

  Private Sub img_header_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles img_header.MouseDown
    drag_from = True
    ' Keeping the cursor's offset from the form's corner lets the form follow the mouse without
    ' jumping. For example, a click 40 px right of the left edge keeps the form 40 px left of the
    ' cursor.
    mousex_from = Cursor.Position.X - Me.Left
    mousey_from = Cursor.Position.Y - Me.Top
  End Sub

  Private Sub img_header_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles img_header.MouseMove
    If drag_from Then
      Me.Top = Cursor.Position.Y - mousey_from
      Me.Left = Cursor.Position.X - mousex_from
    End If
  End Sub

  Private Sub img_header_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles img_header.MouseUp
    drag_from = False
  End Sub
#End Region

#Region "FECHAR FORM"
  Private Sub cmd_cancelar_Click(sender As System.Object, e As System.EventArgs) Handles cmd_cancelar.Click
    Me.Hide()
  End Sub

  Private Sub img_sair_Click(sender As System.Object, e As System.EventArgs) Handles img_sair.Click
    Me.Hide()
  End Sub
#End Region

  Private Sub frm_audio_mode_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    ' This caps the size at the designed size. Together with the Resize handler, it keeps the
    ' dialog from growing.
    Me.MaximumSize = New Size(Me.Width, Me.Height)
    update_audio_devices()
  End Sub

  Private Sub cmd_ok_Click(sender As System.Object, e As System.EventArgs) Handles cmd_ok.Click
    ' Positions in the lists are saved, not device names. They point to the same devices only
    ' while frm_softphone's lists keep the same order.
    My.Settings.audio_device_ring_volume = trk_ring_volume.Value
    My.Settings.audio_device_speaker = cbx_audio_speaker_headset.SelectedIndex
    My.Settings.audio_device_mic = cbx_audio_mic_headset.SelectedIndex
    My.Settings.audio_device_speaker_speaker = cbx_audio_speaker_speaker.SelectedIndex
    My.Settings.audio_device_speaker_mic = cbx_audio_mic_speaker.SelectedIndex
    My.Settings.audio_device_ring = cbx_audio_ring.SelectedIndex
    My.Settings.Save()
    frm_softphone.set_audio_mode()
    Me.Hide()
  End Sub

  Sub update_audio_devices()
    trk_ring_volume.Value = My.Settings.audio_device_ring_volume
    cbx_audio_mic_speaker.Items.Clear()
    cbx_audio_speaker_speaker.Items.Clear()
    cbx_audio_mic_headset.Items.Clear()
    cbx_audio_speaker_headset.Items.Clear()
    cbx_audio_ring.Items.Clear()
    For Each m In frm_softphone.list_mic_devices
      cbx_audio_mic_speaker.Items.Add(m)
      cbx_audio_mic_headset.Items.Add(m)
    Next

    For Each m In frm_softphone.list_speaker_devices
      cbx_audio_speaker_speaker.Items.Add(m)
      cbx_audio_speaker_headset.Items.Add(m)
    Next
    For Each m In frm_softphone.list_ring_device
      cbx_audio_ring.Items.Add(m)
    Next
    ' A saved index past the end of the list, such as 3 when only two devices exist, makes
    ' SelectedIndex throw. The empty Catch then leaves that box unselected.
    Try
      cbx_audio_speaker_headset.SelectedIndex = My.Settings.audio_device_speaker
    Catch ex As Exception

    End Try
    Try
      cbx_audio_mic_headset.SelectedIndex = My.Settings.audio_device_mic
    Catch ex As Exception

    End Try
    Try
      cbx_audio_speaker_speaker.SelectedIndex = My.Settings.audio_device_speaker_speaker
    Catch ex As Exception

    End Try
    Try
      cbx_audio_mic_speaker.SelectedIndex = My.Settings.audio_device_speaker_mic
    Catch ex As Exception

    End Try
    Try
      cbx_audio_ring.SelectedIndex = My.Settings.audio_device_ring
    Catch ex As Exception

    End Try
  End Sub


  Private Sub cmd_testar_volume_Click(sender As Object, e As EventArgs) Handles cmd_testar_volume.Click
    ' Stopping and rewinding lets repeated clicks restart the ring from the beginning.
    ring_sound.Stop()
    ring_file.Position = 0
    ' The track bar value is divided by ten to get WaveOut's 0 to 1 volume, so 7 gives 0.7.
    ring_sound.Volume = trk_ring_volume.Value / 10
    ' This uses the saved ring device, not the current combo choice, so a new selection is heard
    ' only after OK.
    ring_sound.DeviceNumber = My.Settings.audio_device_ring
    ring_sound.Init(ring_file)
    ring_sound.Play()
  End Sub

  Private Sub frm_audio_mode_Resize(sender As Object, e As EventArgs) Handles Me.Resize
    ' Turning maximize back to normal keeps the dialog at its fixed size.
    If Me.WindowState = FormWindowState.Maximized Then
      Me.WindowState = FormWindowState.Normal
    End If
  End Sub
End Class
