<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_settings
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tab_config_geral = New System.Windows.Forms.TabPage()
        Me.tab_config_audio = New System.Windows.Forms.TabPage()
        Me.lbl_audio_mic = New System.Windows.Forms.Label()
        Me.cbx_audio_mic = New System.Windows.Forms.ComboBox()
        Me.lbl_audio_speaker = New System.Windows.Forms.Label()
        Me.cbx_audio_speaker = New System.Windows.Forms.ComboBox()
        Me.lbl_audio_ring = New System.Windows.Forms.Label()
        Me.cbx_audio_ring = New System.Windows.Forms.ComboBox()
        Me.tab_config_video = New System.Windows.Forms.TabPage()
        Me.cmd_ok = New System.Windows.Forms.Button()
        Me.cmd_cancelar = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.tab_config_audio.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tab_config_geral)
        Me.TabControl1.Controls.Add(Me.tab_config_audio)
        Me.TabControl1.Controls.Add(Me.tab_config_video)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(384, 220)
        Me.TabControl1.TabIndex = 0
        '
        'tab_config_geral
        '
        Me.tab_config_geral.BackColor = System.Drawing.Color.White
        Me.tab_config_geral.Location = New System.Drawing.Point(4, 22)
        Me.tab_config_geral.Name = "tab_config_geral"
        Me.tab_config_geral.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_config_geral.Size = New System.Drawing.Size(376, 194)
        Me.tab_config_geral.TabIndex = 0
        Me.tab_config_geral.Text = "Geral"
        '
        'tab_config_audio
        '
        Me.tab_config_audio.BackColor = System.Drawing.Color.White
        Me.tab_config_audio.Controls.Add(Me.lbl_audio_mic)
        Me.tab_config_audio.Controls.Add(Me.cbx_audio_mic)
        Me.tab_config_audio.Controls.Add(Me.lbl_audio_speaker)
        Me.tab_config_audio.Controls.Add(Me.cbx_audio_speaker)
        Me.tab_config_audio.Controls.Add(Me.lbl_audio_ring)
        Me.tab_config_audio.Controls.Add(Me.cbx_audio_ring)
        Me.tab_config_audio.Location = New System.Drawing.Point(4, 22)
        Me.tab_config_audio.Name = "tab_config_audio"
        Me.tab_config_audio.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_config_audio.Size = New System.Drawing.Size(376, 194)
        Me.tab_config_audio.TabIndex = 1
        Me.tab_config_audio.Text = "Áudio"
        '
        'lbl_audio_mic
        '
        Me.lbl_audio_mic.AutoSize = True
        Me.lbl_audio_mic.Location = New System.Drawing.Point(10, 16)
        Me.lbl_audio_mic.Name = "lbl_audio_mic"
        Me.lbl_audio_mic.Size = New System.Drawing.Size(63, 13)
        Me.lbl_audio_mic.TabIndex = 0
        Me.lbl_audio_mic.Text = "Microfone"
        '
        'cbx_audio_mic
        '
        Me.cbx_audio_mic.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbx_audio_mic.FormattingEnabled = True
        Me.cbx_audio_mic.Location = New System.Drawing.Point(110, 12)
        Me.cbx_audio_mic.Name = "cbx_audio_mic"
        Me.cbx_audio_mic.Size = New System.Drawing.Size(250, 21)
        Me.cbx_audio_mic.TabIndex = 1
        '
        'lbl_audio_speaker
        '
        Me.lbl_audio_speaker.AutoSize = True
        Me.lbl_audio_speaker.Location = New System.Drawing.Point(10, 50)
        Me.lbl_audio_speaker.Name = "lbl_audio_speaker"
        Me.lbl_audio_speaker.Size = New System.Drawing.Size(77, 13)
        Me.lbl_audio_speaker.TabIndex = 2
        Me.lbl_audio_speaker.Text = "Alto-falante"
        '
        'cbx_audio_speaker
        '
        Me.cbx_audio_speaker.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbx_audio_speaker.FormattingEnabled = True
        Me.cbx_audio_speaker.Location = New System.Drawing.Point(110, 46)
        Me.cbx_audio_speaker.Name = "cbx_audio_speaker"
        Me.cbx_audio_speaker.Size = New System.Drawing.Size(250, 21)
        Me.cbx_audio_speaker.TabIndex = 3
        '
        'lbl_audio_ring
        '
        Me.lbl_audio_ring.AutoSize = True
        Me.lbl_audio_ring.Location = New System.Drawing.Point(10, 84)
        Me.lbl_audio_ring.Name = "lbl_audio_ring"
        Me.lbl_audio_ring.Size = New System.Drawing.Size(41, 13)
        Me.lbl_audio_ring.TabIndex = 4
        Me.lbl_audio_ring.Text = "Toque"
        '
        'cbx_audio_ring
        '
        Me.cbx_audio_ring.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbx_audio_ring.FormattingEnabled = True
        Me.cbx_audio_ring.Location = New System.Drawing.Point(110, 80)
        Me.cbx_audio_ring.Name = "cbx_audio_ring"
        Me.cbx_audio_ring.Size = New System.Drawing.Size(250, 21)
        Me.cbx_audio_ring.TabIndex = 5
        '
        'tab_config_video
        '
        Me.tab_config_video.BackColor = System.Drawing.Color.White
        Me.tab_config_video.Location = New System.Drawing.Point(4, 22)
        Me.tab_config_video.Name = "tab_config_video"
        Me.tab_config_video.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_config_video.Size = New System.Drawing.Size(376, 194)
        Me.tab_config_video.TabIndex = 2
        Me.tab_config_video.Text = "Vídeo"
        '
        'cmd_ok
        '
        Me.cmd_ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_ok.BackColor = System.Drawing.Color.White
        Me.cmd_ok.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_ok.Location = New System.Drawing.Point(312, 236)
        Me.cmd_ok.Name = "cmd_ok"
        Me.cmd_ok.Size = New System.Drawing.Size(80, 26)
        Me.cmd_ok.TabIndex = 1
        Me.cmd_ok.Text = "Ok"
        Me.cmd_ok.UseVisualStyleBackColor = False
        '
        'cmd_cancelar
        '
        Me.cmd_cancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_cancelar.BackColor = System.Drawing.Color.White
        Me.cmd_cancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_cancelar.Location = New System.Drawing.Point(226, 236)
        Me.cmd_cancelar.Name = "cmd_cancelar"
        Me.cmd_cancelar.Size = New System.Drawing.Size(80, 26)
        Me.cmd_cancelar.TabIndex = 2
        Me.cmd_cancelar.Text = "Cancelar"
        Me.cmd_cancelar.UseVisualStyleBackColor = False
        '
        'frm_settings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(400, 270)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cmd_ok)
        Me.Controls.Add(Me.cmd_cancelar)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.Name = "frm_settings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configurações Avançadas"
        Me.TabControl1.ResumeLayout(False)
        Me.tab_config_audio.ResumeLayout(False)
        Me.tab_config_audio.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tab_config_geral As System.Windows.Forms.TabPage
    Friend WithEvents tab_config_audio As System.Windows.Forms.TabPage
    Friend WithEvents lbl_audio_mic As System.Windows.Forms.Label
    Friend WithEvents cbx_audio_mic As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_audio_speaker As System.Windows.Forms.Label
    Friend WithEvents cbx_audio_speaker As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_audio_ring As System.Windows.Forms.Label
    Friend WithEvents cbx_audio_ring As System.Windows.Forms.ComboBox
    Friend WithEvents tab_config_video As System.Windows.Forms.TabPage
    Friend WithEvents cmd_ok As System.Windows.Forms.Button
    Friend WithEvents cmd_cancelar As System.Windows.Forms.Button
End Class
