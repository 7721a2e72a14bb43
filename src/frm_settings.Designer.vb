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
        Me.chk_geral_debug = New System.Windows.Forms.CheckBox()
        Me.chk_habilitar_mediaplayer = New System.Windows.Forms.CheckBox()
        Me.chk_agenda_centralizada = New System.Windows.Forms.CheckBox()
        Me.chk_require_cbx_admin = New System.Windows.Forms.CheckBox()
        Me.chk_permissoes_ramal_mivetro = New System.Windows.Forms.CheckBox()
        Me.chk_forcar_auto_atendimento = New System.Windows.Forms.CheckBox()
        Me.tab_config_sip = New System.Windows.Forms.TabPage()
        Me.lbl_sip_domain = New System.Windows.Forms.Label()
        Me.txt_sip_domain = New System.Windows.Forms.TextBox()
        Me.lbl_sip_server2 = New System.Windows.Forms.Label()
        Me.txt_sip_server2 = New System.Windows.Forms.TextBox()
        Me.lbl_sip_transport_type = New System.Windows.Forms.Label()
        Me.cbx_sip_transport_type = New System.Windows.Forms.ComboBox()
        Me.lbl_sip_port = New System.Windows.Forms.Label()
        Me.txt_sip_port = New System.Windows.Forms.TextBox()
        Me.chk_sip_register = New System.Windows.Forms.CheckBox()
        Me.lbl_sip_srtp = New System.Windows.Forms.Label()
        Me.cbx_sip_srtp = New System.Windows.Forms.ComboBox()
        Me.lbl_keep_alive = New System.Windows.Forms.Label()
        Me.txt_keep_alive = New System.Windows.Forms.TextBox()
        Me.lbl_stun_server = New System.Windows.Forms.Label()
        Me.txt_stun_server = New System.Windows.Forms.TextBox()
        Me.lbl_stun_port = New System.Windows.Forms.Label()
        Me.txt_stun_port = New System.Windows.Forms.TextBox()
        Me.tab_config_audio = New System.Windows.Forms.TabPage()
        Me.lbl_audio_mic = New System.Windows.Forms.Label()
        Me.cbx_audio_mic = New System.Windows.Forms.ComboBox()
        Me.lbl_audio_speaker = New System.Windows.Forms.Label()
        Me.cbx_audio_speaker = New System.Windows.Forms.ComboBox()
        Me.lbl_audio_ring = New System.Windows.Forms.Label()
        Me.cbx_audio_ring = New System.Windows.Forms.ComboBox()
        Me.lbl_audio_codecs = New System.Windows.Forms.Label()
        Me.chk_audiocodec_pcmu = New System.Windows.Forms.CheckBox()
        Me.chk_audiocodec_pcma = New System.Windows.Forms.CheckBox()
        Me.chk_audiocodec_g729 = New System.Windows.Forms.CheckBox()
        Me.chk_audiocodec_g722 = New System.Windows.Forms.CheckBox()
        Me.chk_audiocodec_g7221 = New System.Windows.Forms.CheckBox()
        Me.chk_audiocodec_gsm = New System.Windows.Forms.CheckBox()
        Me.chk_audiocodec_ilbc = New System.Windows.Forms.CheckBox()
        Me.chk_audiocodec_amr = New System.Windows.Forms.CheckBox()
        Me.chk_audiocodec_speex = New System.Windows.Forms.CheckBox()
        Me.chk_audiocodec_opus = New System.Windows.Forms.CheckBox()
        Me.lbl_audio_processamento = New System.Windows.Forms.Label()
        Me.chk_audio_aec = New System.Windows.Forms.CheckBox()
        Me.chk_audio_agc = New System.Windows.Forms.CheckBox()
        Me.chk_audio_ans = New System.Windows.Forms.CheckBox()
        Me.chk_audio_vad = New System.Windows.Forms.CheckBox()
        Me.chk_audio_cgn = New System.Windows.Forms.CheckBox()
        Me.chk_disable_dsp = New System.Windows.Forms.CheckBox()
        Me.tab_config_video = New System.Windows.Forms.TabPage()
        Me.chk_enable_video_calls = New System.Windows.Forms.CheckBox()
        Me.chk_auto_answer_video = New System.Windows.Forms.CheckBox()
        Me.lbl_video_resolution = New System.Windows.Forms.Label()
        Me.cbx_video_resolution = New System.Windows.Forms.ComboBox()
        Me.lbl_video_codecs = New System.Windows.Forms.Label()
        Me.chk_videocodec_h263 = New System.Windows.Forms.CheckBox()
        Me.chk_videocodec_h2631998 = New System.Windows.Forms.CheckBox()
        Me.chk_videocodec_h264 = New System.Windows.Forms.CheckBox()
        Me.chk_videocodec_vp8 = New System.Windows.Forms.CheckBox()
        Me.tab_config_cti = New System.Windows.Forms.TabPage()
        Me.chk_cti_softphone = New System.Windows.Forms.CheckBox()
        Me.lbl_cti_tipo = New System.Windows.Forms.Label()
        Me.cbx_cti_tipo = New System.Windows.Forms.ComboBox()
        Me.lbl_cti_url = New System.Windows.Forms.Label()
        Me.chk_cti_receber = New System.Windows.Forms.CheckBox()
        Me.txt_cti_url_receber = New System.Windows.Forms.TextBox()
        Me.chk_cti_atender = New System.Windows.Forms.CheckBox()
        Me.txt_cti_url_atender = New System.Windows.Forms.TextBox()
        Me.chk_cti_efetuar = New System.Windows.Forms.CheckBox()
        Me.txt_cti_url_efetuar = New System.Windows.Forms.TextBox()
        Me.chk_cti_desligar = New System.Windows.Forms.CheckBox()
        Me.txt_cti_url_desligar = New System.Windows.Forms.TextBox()
        Me.chk_cti_perdida = New System.Windows.Forms.CheckBox()
        Me.txt_cti_url_perdida = New System.Windows.Forms.TextBox()
        Me.lbl_cti_variaveis = New System.Windows.Forms.Label()
        Me.tab_config_gravacao = New System.Windows.Forms.TabPage()
        Me.chk_record_call = New System.Windows.Forms.CheckBox()
        Me.lbl_record_call_path = New System.Windows.Forms.Label()
        Me.txt_record_call_path = New System.Windows.Forms.TextBox()
        Me.lbl_record_screen_path = New System.Windows.Forms.Label()
        Me.txt_record_screen_path = New System.Windows.Forms.TextBox()
        Me.lbl_gravacao_padrao = New System.Windows.Forms.Label()
        Me.cmd_ok = New System.Windows.Forms.Button()
        Me.cmd_cancelar = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.tab_config_geral.SuspendLayout()
        Me.tab_config_sip.SuspendLayout()
        Me.tab_config_audio.SuspendLayout()
        Me.tab_config_video.SuspendLayout()
        Me.tab_config_cti.SuspendLayout()
        Me.tab_config_gravacao.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tab_config_geral)
        Me.TabControl1.Controls.Add(Me.tab_config_sip)
        Me.TabControl1.Controls.Add(Me.tab_config_audio)
        Me.TabControl1.Controls.Add(Me.tab_config_video)
        Me.TabControl1.Controls.Add(Me.tab_config_cti)
        Me.TabControl1.Controls.Add(Me.tab_config_gravacao)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(464, 366)
        Me.TabControl1.TabIndex = 0
        '
        'tab_config_geral
        '
        Me.tab_config_geral.BackColor = System.Drawing.Color.White
        Me.tab_config_geral.Controls.Add(Me.chk_geral_debug)
        Me.tab_config_geral.Controls.Add(Me.chk_habilitar_mediaplayer)
        Me.tab_config_geral.Controls.Add(Me.chk_agenda_centralizada)
        Me.tab_config_geral.Controls.Add(Me.chk_require_cbx_admin)
        Me.tab_config_geral.Controls.Add(Me.chk_permissoes_ramal_mivetro)
        Me.tab_config_geral.Controls.Add(Me.chk_forcar_auto_atendimento)
        Me.tab_config_geral.Location = New System.Drawing.Point(4, 22)
        Me.tab_config_geral.Name = "tab_config_geral"
        Me.tab_config_geral.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_config_geral.Size = New System.Drawing.Size(456, 340)
        Me.tab_config_geral.TabIndex = 0
        Me.tab_config_geral.Text = "Geral"
        '
        'chk_geral_debug
        '
        Me.chk_geral_debug.AutoSize = True
        Me.chk_geral_debug.Location = New System.Drawing.Point(12, 14)
        Me.chk_geral_debug.Name = "chk_geral_debug"
        Me.chk_geral_debug.Size = New System.Drawing.Size(194, 17)
        Me.chk_geral_debug.TabIndex = 0
        Me.chk_geral_debug.Text = "Depuração (mostrar o log SIP)"
        Me.chk_geral_debug.UseVisualStyleBackColor = True
        '
        'chk_habilitar_mediaplayer
        '
        Me.chk_habilitar_mediaplayer.AutoSize = True
        Me.chk_habilitar_mediaplayer.Location = New System.Drawing.Point(12, 42)
        Me.chk_habilitar_mediaplayer.Name = "chk_habilitar_mediaplayer"
        Me.chk_habilitar_mediaplayer.Size = New System.Drawing.Size(212, 17)
        Me.chk_habilitar_mediaplayer.TabIndex = 1
        Me.chk_habilitar_mediaplayer.Text = "Habilitar o media player no menu"
        Me.chk_habilitar_mediaplayer.UseVisualStyleBackColor = True
        '
        'chk_agenda_centralizada
        '
        Me.chk_agenda_centralizada.AutoSize = True
        Me.chk_agenda_centralizada.Location = New System.Drawing.Point(12, 70)
        Me.chk_agenda_centralizada.Name = "chk_agenda_centralizada"
        Me.chk_agenda_centralizada.Size = New System.Drawing.Size(134, 17)
        Me.chk_agenda_centralizada.TabIndex = 2
        Me.chk_agenda_centralizada.Text = "Agenda centralizada"
        Me.chk_agenda_centralizada.UseVisualStyleBackColor = True
        '
        'chk_require_cbx_admin
        '
        Me.chk_require_cbx_admin.AutoSize = True
        Me.chk_require_cbx_admin.Location = New System.Drawing.Point(12, 98)
        Me.chk_require_cbx_admin.Name = "chk_require_cbx_admin"
        Me.chk_require_cbx_admin.Size = New System.Drawing.Size(326, 17)
        Me.chk_require_cbx_admin.TabIndex = 3
        Me.chk_require_cbx_admin.Text = "Exigir login de administrador para as configurações"
        Me.chk_require_cbx_admin.UseVisualStyleBackColor = True
        '
        'chk_permissoes_ramal_mivetro
        '
        Me.chk_permissoes_ramal_mivetro.AutoSize = True
        Me.chk_permissoes_ramal_mivetro.Location = New System.Drawing.Point(12, 126)
        Me.chk_permissoes_ramal_mivetro.Name = "chk_permissoes_ramal_mivetro"
        Me.chk_permissoes_ramal_mivetro.Size = New System.Drawing.Size(284, 17)
        Me.chk_permissoes_ramal_mivetro.TabIndex = 4
        Me.chk_permissoes_ramal_mivetro.Text = "Consultar as permissões do ramal no servidor"
        Me.chk_permissoes_ramal_mivetro.UseVisualStyleBackColor = True
        '
        'chk_forcar_auto_atendimento
        '
        Me.chk_forcar_auto_atendimento.AutoSize = True
        Me.chk_forcar_auto_atendimento.Location = New System.Drawing.Point(12, 154)
        Me.chk_forcar_auto_atendimento.Name = "chk_forcar_auto_atendimento"
        Me.chk_forcar_auto_atendimento.Size = New System.Drawing.Size(206, 17)
        Me.chk_forcar_auto_atendimento.TabIndex = 5
        Me.chk_forcar_auto_atendimento.Text = "Forçar o atendimento automático"
        Me.chk_forcar_auto_atendimento.UseVisualStyleBackColor = True
        '
        'tab_config_sip
        '
        Me.tab_config_sip.BackColor = System.Drawing.Color.White
        Me.tab_config_sip.Controls.Add(Me.lbl_sip_domain)
        Me.tab_config_sip.Controls.Add(Me.txt_sip_domain)
        Me.tab_config_sip.Controls.Add(Me.lbl_sip_server2)
        Me.tab_config_sip.Controls.Add(Me.txt_sip_server2)
        Me.tab_config_sip.Controls.Add(Me.lbl_sip_transport_type)
        Me.tab_config_sip.Controls.Add(Me.cbx_sip_transport_type)
        Me.tab_config_sip.Controls.Add(Me.lbl_sip_port)
        Me.tab_config_sip.Controls.Add(Me.txt_sip_port)
        Me.tab_config_sip.Controls.Add(Me.chk_sip_register)
        Me.tab_config_sip.Controls.Add(Me.lbl_sip_srtp)
        Me.tab_config_sip.Controls.Add(Me.cbx_sip_srtp)
        Me.tab_config_sip.Controls.Add(Me.lbl_keep_alive)
        Me.tab_config_sip.Controls.Add(Me.txt_keep_alive)
        Me.tab_config_sip.Controls.Add(Me.lbl_stun_server)
        Me.tab_config_sip.Controls.Add(Me.txt_stun_server)
        Me.tab_config_sip.Controls.Add(Me.lbl_stun_port)
        Me.tab_config_sip.Controls.Add(Me.txt_stun_port)
        Me.tab_config_sip.Location = New System.Drawing.Point(4, 22)
        Me.tab_config_sip.Name = "tab_config_sip"
        Me.tab_config_sip.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_config_sip.Size = New System.Drawing.Size(456, 340)
        Me.tab_config_sip.TabIndex = 1
        Me.tab_config_sip.Text = "SIP"
        '
        'lbl_sip_domain
        '
        Me.lbl_sip_domain.AutoSize = True
        Me.lbl_sip_domain.Location = New System.Drawing.Point(12, 17)
        Me.lbl_sip_domain.Name = "lbl_sip_domain"
        Me.lbl_sip_domain.Size = New System.Drawing.Size(44, 13)
        Me.lbl_sip_domain.TabIndex = 0
        Me.lbl_sip_domain.Text = "Domínio"
        '
        'txt_sip_domain
        '
        Me.txt_sip_domain.Location = New System.Drawing.Point(170, 14)
        Me.txt_sip_domain.Name = "txt_sip_domain"
        Me.txt_sip_domain.Size = New System.Drawing.Size(260, 20)
        Me.txt_sip_domain.TabIndex = 1
        '
        'lbl_sip_server2
        '
        Me.lbl_sip_server2.AutoSize = True
        Me.lbl_sip_server2.Location = New System.Drawing.Point(12, 47)
        Me.lbl_sip_server2.Name = "lbl_sip_server2"
        Me.lbl_sip_server2.Size = New System.Drawing.Size(116, 13)
        Me.lbl_sip_server2.TabIndex = 2
        Me.lbl_sip_server2.Text = "Servidor secundário"
        '
        'txt_sip_server2
        '
        Me.txt_sip_server2.Location = New System.Drawing.Point(170, 44)
        Me.txt_sip_server2.Name = "txt_sip_server2"
        Me.txt_sip_server2.Size = New System.Drawing.Size(260, 20)
        Me.txt_sip_server2.TabIndex = 3
        '
        'lbl_sip_transport_type
        '
        Me.lbl_sip_transport_type.AutoSize = True
        Me.lbl_sip_transport_type.Location = New System.Drawing.Point(12, 77)
        Me.lbl_sip_transport_type.Name = "lbl_sip_transport_type"
        Me.lbl_sip_transport_type.Size = New System.Drawing.Size(62, 13)
        Me.lbl_sip_transport_type.TabIndex = 4
        Me.lbl_sip_transport_type.Text = "Transporte"
        '
        'cbx_sip_transport_type
        '
        Me.cbx_sip_transport_type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbx_sip_transport_type.FormattingEnabled = True
        Me.cbx_sip_transport_type.Items.AddRange(New Object() {"UDP", "TCP", "TLS", "PERS"})
        Me.cbx_sip_transport_type.Location = New System.Drawing.Point(170, 74)
        Me.cbx_sip_transport_type.Name = "cbx_sip_transport_type"
        Me.cbx_sip_transport_type.Size = New System.Drawing.Size(100, 21)
        Me.cbx_sip_transport_type.TabIndex = 5
        '
        'lbl_sip_port
        '
        Me.lbl_sip_port.AutoSize = True
        Me.lbl_sip_port.Location = New System.Drawing.Point(12, 107)
        Me.lbl_sip_port.Name = "lbl_sip_port"
        Me.lbl_sip_port.Size = New System.Drawing.Size(56, 13)
        Me.lbl_sip_port.TabIndex = 6
        Me.lbl_sip_port.Text = "Porta SIP"
        '
        'txt_sip_port
        '
        Me.txt_sip_port.Location = New System.Drawing.Point(170, 104)
        Me.txt_sip_port.Name = "txt_sip_port"
        Me.txt_sip_port.Size = New System.Drawing.Size(100, 20)
        Me.txt_sip_port.TabIndex = 7
        '
        'chk_sip_register
        '
        Me.chk_sip_register.AutoSize = True
        Me.chk_sip_register.Location = New System.Drawing.Point(12, 134)
        Me.chk_sip_register.Name = "chk_sip_register"
        Me.chk_sip_register.Size = New System.Drawing.Size(194, 17)
        Me.chk_sip_register.TabIndex = 8
        Me.chk_sip_register.Text = "Registrar o ramal no servidor"
        Me.chk_sip_register.UseVisualStyleBackColor = True
        '
        'lbl_sip_srtp
        '
        Me.lbl_sip_srtp.AutoSize = True
        Me.lbl_sip_srtp.Location = New System.Drawing.Point(12, 167)
        Me.lbl_sip_srtp.Name = "lbl_sip_srtp"
        Me.lbl_sip_srtp.Size = New System.Drawing.Size(26, 13)
        Me.lbl_sip_srtp.TabIndex = 9
        Me.lbl_sip_srtp.Text = "SRTP"
        '
        'cbx_sip_srtp
        '
        Me.cbx_sip_srtp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbx_sip_srtp.FormattingEnabled = True
        Me.cbx_sip_srtp.Items.AddRange(New Object() {"None", "Prefer", "Force"})
        Me.cbx_sip_srtp.Location = New System.Drawing.Point(170, 164)
        Me.cbx_sip_srtp.Name = "cbx_sip_srtp"
        Me.cbx_sip_srtp.Size = New System.Drawing.Size(100, 21)
        Me.cbx_sip_srtp.TabIndex = 10
        '
        'lbl_keep_alive
        '
        Me.lbl_keep_alive.AutoSize = True
        Me.lbl_keep_alive.Location = New System.Drawing.Point(12, 197)
        Me.lbl_keep_alive.Name = "lbl_keep_alive"
        Me.lbl_keep_alive.Size = New System.Drawing.Size(128, 13)
        Me.lbl_keep_alive.TabIndex = 11
        Me.lbl_keep_alive.Text = "Keep alive (segundos)"
        '
        'txt_keep_alive
        '
        Me.txt_keep_alive.Location = New System.Drawing.Point(170, 194)
        Me.txt_keep_alive.Name = "txt_keep_alive"
        Me.txt_keep_alive.Size = New System.Drawing.Size(100, 20)
        Me.txt_keep_alive.TabIndex = 12
        '
        'lbl_stun_server
        '
        Me.lbl_stun_server.AutoSize = True
        Me.lbl_stun_server.Location = New System.Drawing.Point(12, 227)
        Me.lbl_stun_server.Name = "lbl_stun_server"
        Me.lbl_stun_server.Size = New System.Drawing.Size(80, 13)
        Me.lbl_stun_server.TabIndex = 13
        Me.lbl_stun_server.Text = "Servidor STUN"
        '
        'txt_stun_server
        '
        Me.txt_stun_server.Location = New System.Drawing.Point(170, 224)
        Me.txt_stun_server.Name = "txt_stun_server"
        Me.txt_stun_server.Size = New System.Drawing.Size(260, 20)
        Me.txt_stun_server.TabIndex = 14
        '
        'lbl_stun_port
        '
        Me.lbl_stun_port.AutoSize = True
        Me.lbl_stun_port.Location = New System.Drawing.Point(12, 257)
        Me.lbl_stun_port.Name = "lbl_stun_port"
        Me.lbl_stun_port.Size = New System.Drawing.Size(62, 13)
        Me.lbl_stun_port.TabIndex = 15
        Me.lbl_stun_port.Text = "Porta STUN"
        '
        'txt_stun_port
        '
        Me.txt_stun_port.Location = New System.Drawing.Point(170, 254)
        Me.txt_stun_port.Name = "txt_stun_port"
        Me.txt_stun_port.Size = New System.Drawing.Size(100, 20)
        Me.txt_stun_port.TabIndex = 16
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
        Me.tab_config_audio.Controls.Add(Me.lbl_audio_codecs)
        Me.tab_config_audio.Controls.Add(Me.chk_audiocodec_pcmu)
        Me.tab_config_audio.Controls.Add(Me.chk_audiocodec_pcma)
        Me.tab_config_audio.Controls.Add(Me.chk_audiocodec_g729)
        Me.tab_config_audio.Controls.Add(Me.chk_audiocodec_g722)
        Me.tab_config_audio.Controls.Add(Me.chk_audiocodec_g7221)
        Me.tab_config_audio.Controls.Add(Me.chk_audiocodec_gsm)
        Me.tab_config_audio.Controls.Add(Me.chk_audiocodec_ilbc)
        Me.tab_config_audio.Controls.Add(Me.chk_audiocodec_amr)
        Me.tab_config_audio.Controls.Add(Me.chk_audiocodec_speex)
        Me.tab_config_audio.Controls.Add(Me.chk_audiocodec_opus)
        Me.tab_config_audio.Controls.Add(Me.lbl_audio_processamento)
        Me.tab_config_audio.Controls.Add(Me.chk_audio_aec)
        Me.tab_config_audio.Controls.Add(Me.chk_audio_agc)
        Me.tab_config_audio.Controls.Add(Me.chk_audio_ans)
        Me.tab_config_audio.Controls.Add(Me.chk_audio_vad)
        Me.tab_config_audio.Controls.Add(Me.chk_audio_cgn)
        Me.tab_config_audio.Controls.Add(Me.chk_disable_dsp)
        Me.tab_config_audio.Location = New System.Drawing.Point(4, 22)
        Me.tab_config_audio.Name = "tab_config_audio"
        Me.tab_config_audio.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_config_audio.Size = New System.Drawing.Size(456, 340)
        Me.tab_config_audio.TabIndex = 2
        Me.tab_config_audio.Text = "Áudio"
        '
        'lbl_audio_mic
        '
        Me.lbl_audio_mic.AutoSize = True
        Me.lbl_audio_mic.Location = New System.Drawing.Point(12, 17)
        Me.lbl_audio_mic.Name = "lbl_audio_mic"
        Me.lbl_audio_mic.Size = New System.Drawing.Size(56, 13)
        Me.lbl_audio_mic.TabIndex = 0
        Me.lbl_audio_mic.Text = "Microfone"
        '
        'cbx_audio_mic
        '
        Me.cbx_audio_mic.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbx_audio_mic.FormattingEnabled = True
        Me.cbx_audio_mic.Location = New System.Drawing.Point(170, 14)
        Me.cbx_audio_mic.Name = "cbx_audio_mic"
        Me.cbx_audio_mic.Size = New System.Drawing.Size(270, 21)
        Me.cbx_audio_mic.TabIndex = 1
        '
        'lbl_audio_speaker
        '
        Me.lbl_audio_speaker.AutoSize = True
        Me.lbl_audio_speaker.Location = New System.Drawing.Point(12, 47)
        Me.lbl_audio_speaker.Name = "lbl_audio_speaker"
        Me.lbl_audio_speaker.Size = New System.Drawing.Size(74, 13)
        Me.lbl_audio_speaker.TabIndex = 2
        Me.lbl_audio_speaker.Text = "Alto-falante"
        '
        'cbx_audio_speaker
        '
        Me.cbx_audio_speaker.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbx_audio_speaker.FormattingEnabled = True
        Me.cbx_audio_speaker.Location = New System.Drawing.Point(170, 44)
        Me.cbx_audio_speaker.Name = "cbx_audio_speaker"
        Me.cbx_audio_speaker.Size = New System.Drawing.Size(270, 21)
        Me.cbx_audio_speaker.TabIndex = 3
        '
        'lbl_audio_ring
        '
        Me.lbl_audio_ring.AutoSize = True
        Me.lbl_audio_ring.Location = New System.Drawing.Point(12, 77)
        Me.lbl_audio_ring.Name = "lbl_audio_ring"
        Me.lbl_audio_ring.Size = New System.Drawing.Size(32, 13)
        Me.lbl_audio_ring.TabIndex = 4
        Me.lbl_audio_ring.Text = "Toque"
        '
        'cbx_audio_ring
        '
        Me.cbx_audio_ring.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbx_audio_ring.FormattingEnabled = True
        Me.cbx_audio_ring.Location = New System.Drawing.Point(170, 74)
        Me.cbx_audio_ring.Name = "cbx_audio_ring"
        Me.cbx_audio_ring.Size = New System.Drawing.Size(270, 21)
        Me.cbx_audio_ring.TabIndex = 5
        '
        'lbl_audio_codecs
        '
        Me.lbl_audio_codecs.AutoSize = True
        Me.lbl_audio_codecs.Location = New System.Drawing.Point(12, 110)
        Me.lbl_audio_codecs.Name = "lbl_audio_codecs"
        Me.lbl_audio_codecs.Size = New System.Drawing.Size(92, 13)
        Me.lbl_audio_codecs.TabIndex = 6
        Me.lbl_audio_codecs.Text = "Codecs de áudio"
        '
        'chk_audiocodec_pcmu
        '
        Me.chk_audiocodec_pcmu.AutoSize = True
        Me.chk_audiocodec_pcmu.Location = New System.Drawing.Point(12, 132)
        Me.chk_audiocodec_pcmu.Name = "chk_audiocodec_pcmu"
        Me.chk_audiocodec_pcmu.Size = New System.Drawing.Size(98, 17)
        Me.chk_audiocodec_pcmu.TabIndex = 7
        Me.chk_audiocodec_pcmu.Text = "PCMU (G.711u)"
        Me.chk_audiocodec_pcmu.UseVisualStyleBackColor = True
        '
        'chk_audiocodec_pcma
        '
        Me.chk_audiocodec_pcma.AutoSize = True
        Me.chk_audiocodec_pcma.Location = New System.Drawing.Point(158, 132)
        Me.chk_audiocodec_pcma.Name = "chk_audiocodec_pcma"
        Me.chk_audiocodec_pcma.Size = New System.Drawing.Size(98, 17)
        Me.chk_audiocodec_pcma.TabIndex = 8
        Me.chk_audiocodec_pcma.Text = "PCMA (G.711a)"
        Me.chk_audiocodec_pcma.UseVisualStyleBackColor = True
        '
        'chk_audiocodec_g729
        '
        Me.chk_audiocodec_g729.AutoSize = True
        Me.chk_audiocodec_g729.Location = New System.Drawing.Point(304, 132)
        Me.chk_audiocodec_g729.Name = "chk_audiocodec_g729"
        Me.chk_audiocodec_g729.Size = New System.Drawing.Size(50, 17)
        Me.chk_audiocodec_g729.TabIndex = 9
        Me.chk_audiocodec_g729.Text = "G.729"
        Me.chk_audiocodec_g729.UseVisualStyleBackColor = True
        '
        'chk_audiocodec_g722
        '
        Me.chk_audiocodec_g722.AutoSize = True
        Me.chk_audiocodec_g722.Location = New System.Drawing.Point(12, 156)
        Me.chk_audiocodec_g722.Name = "chk_audiocodec_g722"
        Me.chk_audiocodec_g722.Size = New System.Drawing.Size(50, 17)
        Me.chk_audiocodec_g722.TabIndex = 10
        Me.chk_audiocodec_g722.Text = "G.722"
        Me.chk_audiocodec_g722.UseVisualStyleBackColor = True
        '
        'chk_audiocodec_g7221
        '
        Me.chk_audiocodec_g7221.AutoSize = True
        Me.chk_audiocodec_g7221.Location = New System.Drawing.Point(158, 156)
        Me.chk_audiocodec_g7221.Name = "chk_audiocodec_g7221"
        Me.chk_audiocodec_g7221.Size = New System.Drawing.Size(62, 17)
        Me.chk_audiocodec_g7221.TabIndex = 11
        Me.chk_audiocodec_g7221.Text = "G.722.1"
        Me.chk_audiocodec_g7221.UseVisualStyleBackColor = True
        '
        'chk_audiocodec_gsm
        '
        Me.chk_audiocodec_gsm.AutoSize = True
        Me.chk_audiocodec_gsm.Location = New System.Drawing.Point(304, 156)
        Me.chk_audiocodec_gsm.Name = "chk_audiocodec_gsm"
        Me.chk_audiocodec_gsm.Size = New System.Drawing.Size(38, 17)
        Me.chk_audiocodec_gsm.TabIndex = 12
        Me.chk_audiocodec_gsm.Text = "GSM"
        Me.chk_audiocodec_gsm.UseVisualStyleBackColor = True
        '
        'chk_audiocodec_ilbc
        '
        Me.chk_audiocodec_ilbc.AutoSize = True
        Me.chk_audiocodec_ilbc.Location = New System.Drawing.Point(12, 180)
        Me.chk_audiocodec_ilbc.Name = "chk_audiocodec_ilbc"
        Me.chk_audiocodec_ilbc.Size = New System.Drawing.Size(44, 17)
        Me.chk_audiocodec_ilbc.TabIndex = 13
        Me.chk_audiocodec_ilbc.Text = "iLBC"
        Me.chk_audiocodec_ilbc.UseVisualStyleBackColor = True
        '
        'chk_audiocodec_amr
        '
        Me.chk_audiocodec_amr.AutoSize = True
        Me.chk_audiocodec_amr.Location = New System.Drawing.Point(158, 180)
        Me.chk_audiocodec_amr.Name = "chk_audiocodec_amr"
        Me.chk_audiocodec_amr.Size = New System.Drawing.Size(38, 17)
        Me.chk_audiocodec_amr.TabIndex = 14
        Me.chk_audiocodec_amr.Text = "AMR"
        Me.chk_audiocodec_amr.UseVisualStyleBackColor = True
        '
        'chk_audiocodec_speex
        '
        Me.chk_audiocodec_speex.AutoSize = True
        Me.chk_audiocodec_speex.Location = New System.Drawing.Point(304, 180)
        Me.chk_audiocodec_speex.Name = "chk_audiocodec_speex"
        Me.chk_audiocodec_speex.Size = New System.Drawing.Size(50, 17)
        Me.chk_audiocodec_speex.TabIndex = 15
        Me.chk_audiocodec_speex.Text = "Speex"
        Me.chk_audiocodec_speex.UseVisualStyleBackColor = True
        '
        'chk_audiocodec_opus
        '
        Me.chk_audiocodec_opus.AutoSize = True
        Me.chk_audiocodec_opus.Location = New System.Drawing.Point(12, 204)
        Me.chk_audiocodec_opus.Name = "chk_audiocodec_opus"
        Me.chk_audiocodec_opus.Size = New System.Drawing.Size(44, 17)
        Me.chk_audiocodec_opus.TabIndex = 16
        Me.chk_audiocodec_opus.Text = "Opus"
        Me.chk_audiocodec_opus.UseVisualStyleBackColor = True
        '
        'lbl_audio_processamento
        '
        Me.lbl_audio_processamento.AutoSize = True
        Me.lbl_audio_processamento.Location = New System.Drawing.Point(12, 236)
        Me.lbl_audio_processamento.Name = "lbl_audio_processamento"
        Me.lbl_audio_processamento.Size = New System.Drawing.Size(134, 13)
        Me.lbl_audio_processamento.TabIndex = 17
        Me.lbl_audio_processamento.Text = "Processamento de áudio"
        '
        'chk_audio_aec
        '
        Me.chk_audio_aec.AutoSize = True
        Me.chk_audio_aec.Location = New System.Drawing.Point(12, 258)
        Me.chk_audio_aec.Name = "chk_audio_aec"
        Me.chk_audio_aec.Size = New System.Drawing.Size(170, 17)
        Me.chk_audio_aec.TabIndex = 18
        Me.chk_audio_aec.Text = "Cancelamento de eco (AEC)"
        Me.chk_audio_aec.UseVisualStyleBackColor = True
        '
        'chk_audio_agc
        '
        Me.chk_audio_agc.AutoSize = True
        Me.chk_audio_agc.Location = New System.Drawing.Point(232, 258)
        Me.chk_audio_agc.Name = "chk_audio_agc"
        Me.chk_audio_agc.Size = New System.Drawing.Size(158, 17)
        Me.chk_audio_agc.TabIndex = 19
        Me.chk_audio_agc.Text = "Controle de ganho (AGC)"
        Me.chk_audio_agc.UseVisualStyleBackColor = True
        '
        'chk_audio_ans
        '
        Me.chk_audio_ans.AutoSize = True
        Me.chk_audio_ans.Location = New System.Drawing.Point(12, 282)
        Me.chk_audio_ans.Name = "chk_audio_ans"
        Me.chk_audio_ans.Size = New System.Drawing.Size(164, 17)
        Me.chk_audio_ans.TabIndex = 20
        Me.chk_audio_ans.Text = "Supressão de ruído (ANS)"
        Me.chk_audio_ans.UseVisualStyleBackColor = True
        '
        'chk_audio_vad
        '
        Me.chk_audio_vad.AutoSize = True
        Me.chk_audio_vad.Location = New System.Drawing.Point(232, 282)
        Me.chk_audio_vad.Name = "chk_audio_vad"
        Me.chk_audio_vad.Size = New System.Drawing.Size(146, 17)
        Me.chk_audio_vad.TabIndex = 21
        Me.chk_audio_vad.Text = "Detecção de voz (VAD)"
        Me.chk_audio_vad.UseVisualStyleBackColor = True
        '
        'chk_audio_cgn
        '
        Me.chk_audio_cgn.AutoSize = True
        Me.chk_audio_cgn.Location = New System.Drawing.Point(12, 306)
        Me.chk_audio_cgn.Name = "chk_audio_cgn"
        Me.chk_audio_cgn.Size = New System.Drawing.Size(158, 17)
        Me.chk_audio_cgn.TabIndex = 22
        Me.chk_audio_cgn.Text = "Ruído de conforto (CNG)"
        Me.chk_audio_cgn.UseVisualStyleBackColor = True
        '
        'chk_disable_dsp
        '
        Me.chk_disable_dsp.AutoSize = True
        Me.chk_disable_dsp.Location = New System.Drawing.Point(232, 306)
        Me.chk_disable_dsp.Name = "chk_disable_dsp"
        Me.chk_disable_dsp.Size = New System.Drawing.Size(212, 17)
        Me.chk_disable_dsp.TabIndex = 23
        Me.chk_disable_dsp.Text = "Chamar sem oferta de mídia (DSP)"
        Me.chk_disable_dsp.UseVisualStyleBackColor = True
        '
        'tab_config_video
        '
        Me.tab_config_video.BackColor = System.Drawing.Color.White
        Me.tab_config_video.Controls.Add(Me.chk_enable_video_calls)
        Me.tab_config_video.Controls.Add(Me.chk_auto_answer_video)
        Me.tab_config_video.Controls.Add(Me.lbl_video_resolution)
        Me.tab_config_video.Controls.Add(Me.cbx_video_resolution)
        Me.tab_config_video.Controls.Add(Me.lbl_video_codecs)
        Me.tab_config_video.Controls.Add(Me.chk_videocodec_h263)
        Me.tab_config_video.Controls.Add(Me.chk_videocodec_h2631998)
        Me.tab_config_video.Controls.Add(Me.chk_videocodec_h264)
        Me.tab_config_video.Controls.Add(Me.chk_videocodec_vp8)
        Me.tab_config_video.Location = New System.Drawing.Point(4, 22)
        Me.tab_config_video.Name = "tab_config_video"
        Me.tab_config_video.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_config_video.Size = New System.Drawing.Size(456, 340)
        Me.tab_config_video.TabIndex = 3
        Me.tab_config_video.Text = "Vídeo"
        '
        'chk_enable_video_calls
        '
        Me.chk_enable_video_calls.AutoSize = True
        Me.chk_enable_video_calls.Location = New System.Drawing.Point(12, 14)
        Me.chk_enable_video_calls.Name = "chk_enable_video_calls"
        Me.chk_enable_video_calls.Size = New System.Drawing.Size(182, 17)
        Me.chk_enable_video_calls.TabIndex = 0
        Me.chk_enable_video_calls.Text = "Habilitar chamadas de vídeo"
        Me.chk_enable_video_calls.UseVisualStyleBackColor = True
        '
        'chk_auto_answer_video
        '
        Me.chk_auto_answer_video.AutoSize = True
        Me.chk_auto_answer_video.Location = New System.Drawing.Point(12, 42)
        Me.chk_auto_answer_video.Name = "chk_auto_answer_video"
        Me.chk_auto_answer_video.Size = New System.Drawing.Size(176, 17)
        Me.chk_auto_answer_video.TabIndex = 1
        Me.chk_auto_answer_video.Text = "Atender chamadas com vídeo"
        Me.chk_auto_answer_video.UseVisualStyleBackColor = True
        '
        'lbl_video_resolution
        '
        Me.lbl_video_resolution.AutoSize = True
        Me.lbl_video_resolution.Location = New System.Drawing.Point(12, 75)
        Me.lbl_video_resolution.Name = "lbl_video_resolution"
        Me.lbl_video_resolution.Size = New System.Drawing.Size(56, 13)
        Me.lbl_video_resolution.TabIndex = 2
        Me.lbl_video_resolution.Text = "Resolução"
        '
        'cbx_video_resolution
        '
        Me.cbx_video_resolution.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbx_video_resolution.FormattingEnabled = True
        Me.cbx_video_resolution.Items.AddRange(New Object() {"QCIF", "CIF", "QVGA", "VGA", "SVGA", "XVGA", "720P"})
        Me.cbx_video_resolution.Location = New System.Drawing.Point(170, 72)
        Me.cbx_video_resolution.Name = "cbx_video_resolution"
        Me.cbx_video_resolution.Size = New System.Drawing.Size(100, 21)
        Me.cbx_video_resolution.TabIndex = 3
        '
        'lbl_video_codecs
        '
        Me.lbl_video_codecs.AutoSize = True
        Me.lbl_video_codecs.Location = New System.Drawing.Point(12, 110)
        Me.lbl_video_codecs.Name = "lbl_video_codecs"
        Me.lbl_video_codecs.Size = New System.Drawing.Size(92, 13)
        Me.lbl_video_codecs.TabIndex = 4
        Me.lbl_video_codecs.Text = "Codecs de vídeo"
        '
        'chk_videocodec_h263
        '
        Me.chk_videocodec_h263.AutoSize = True
        Me.chk_videocodec_h263.Location = New System.Drawing.Point(12, 132)
        Me.chk_videocodec_h263.Name = "chk_videocodec_h263"
        Me.chk_videocodec_h263.Size = New System.Drawing.Size(50, 17)
        Me.chk_videocodec_h263.TabIndex = 5
        Me.chk_videocodec_h263.Text = "H.263"
        Me.chk_videocodec_h263.UseVisualStyleBackColor = True
        '
        'chk_videocodec_h2631998
        '
        Me.chk_videocodec_h2631998.AutoSize = True
        Me.chk_videocodec_h2631998.Location = New System.Drawing.Point(158, 132)
        Me.chk_videocodec_h2631998.Name = "chk_videocodec_h2631998"
        Me.chk_videocodec_h2631998.Size = New System.Drawing.Size(80, 17)
        Me.chk_videocodec_h2631998.TabIndex = 6
        Me.chk_videocodec_h2631998.Text = "H.263-1998"
        Me.chk_videocodec_h2631998.UseVisualStyleBackColor = True
        '
        'chk_videocodec_h264
        '
        Me.chk_videocodec_h264.AutoSize = True
        Me.chk_videocodec_h264.Location = New System.Drawing.Point(12, 156)
        Me.chk_videocodec_h264.Name = "chk_videocodec_h264"
        Me.chk_videocodec_h264.Size = New System.Drawing.Size(50, 17)
        Me.chk_videocodec_h264.TabIndex = 7
        Me.chk_videocodec_h264.Text = "H.264"
        Me.chk_videocodec_h264.UseVisualStyleBackColor = True
        '
        'chk_videocodec_vp8
        '
        Me.chk_videocodec_vp8.AutoSize = True
        Me.chk_videocodec_vp8.Location = New System.Drawing.Point(158, 156)
        Me.chk_videocodec_vp8.Name = "chk_videocodec_vp8"
        Me.chk_videocodec_vp8.Size = New System.Drawing.Size(38, 17)
        Me.chk_videocodec_vp8.TabIndex = 8
        Me.chk_videocodec_vp8.Text = "VP8"
        Me.chk_videocodec_vp8.UseVisualStyleBackColor = True
        '
        'tab_config_cti
        '
        Me.tab_config_cti.BackColor = System.Drawing.Color.White
        Me.tab_config_cti.Controls.Add(Me.chk_cti_softphone)
        Me.tab_config_cti.Controls.Add(Me.lbl_cti_tipo)
        Me.tab_config_cti.Controls.Add(Me.cbx_cti_tipo)
        Me.tab_config_cti.Controls.Add(Me.lbl_cti_url)
        Me.tab_config_cti.Controls.Add(Me.chk_cti_receber)
        Me.tab_config_cti.Controls.Add(Me.txt_cti_url_receber)
        Me.tab_config_cti.Controls.Add(Me.chk_cti_atender)
        Me.tab_config_cti.Controls.Add(Me.txt_cti_url_atender)
        Me.tab_config_cti.Controls.Add(Me.chk_cti_efetuar)
        Me.tab_config_cti.Controls.Add(Me.txt_cti_url_efetuar)
        Me.tab_config_cti.Controls.Add(Me.chk_cti_desligar)
        Me.tab_config_cti.Controls.Add(Me.txt_cti_url_desligar)
        Me.tab_config_cti.Controls.Add(Me.chk_cti_perdida)
        Me.tab_config_cti.Controls.Add(Me.txt_cti_url_perdida)
        Me.tab_config_cti.Controls.Add(Me.lbl_cti_variaveis)
        Me.tab_config_cti.Location = New System.Drawing.Point(4, 22)
        Me.tab_config_cti.Name = "tab_config_cti"
        Me.tab_config_cti.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_config_cti.Size = New System.Drawing.Size(456, 340)
        Me.tab_config_cti.TabIndex = 4
        Me.tab_config_cti.Text = "CTI"
        '
        'chk_cti_softphone
        '
        Me.chk_cti_softphone.AutoSize = True
        Me.chk_cti_softphone.Location = New System.Drawing.Point(12, 14)
        Me.chk_cti_softphone.Name = "chk_cti_softphone"
        Me.chk_cti_softphone.Size = New System.Drawing.Size(356, 17)
        Me.chk_cti_softphone.TabIndex = 0
        Me.chk_cti_softphone.Text = "Habilitar CTI (abrir um endereço nos eventos da chamada)"
        Me.chk_cti_softphone.UseVisualStyleBackColor = True
        '
        'lbl_cti_tipo
        '
        Me.lbl_cti_tipo.AutoSize = True
        Me.lbl_cti_tipo.Location = New System.Drawing.Point(12, 47)
        Me.lbl_cti_tipo.Name = "lbl_cti_tipo"
        Me.lbl_cti_tipo.Size = New System.Drawing.Size(98, 13)
        Me.lbl_cti_tipo.TabIndex = 1
        Me.lbl_cti_tipo.Text = "Abrir o endereço"
        '
        'cbx_cti_tipo
        '
        Me.cbx_cti_tipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbx_cti_tipo.FormattingEnabled = True
        Me.cbx_cti_tipo.Items.AddRange(New Object() {"Background", "Navegador"})
        Me.cbx_cti_tipo.Location = New System.Drawing.Point(170, 44)
        Me.cbx_cti_tipo.Name = "cbx_cti_tipo"
        Me.cbx_cti_tipo.Size = New System.Drawing.Size(120, 21)
        Me.cbx_cti_tipo.TabIndex = 2
        '
        'lbl_cti_url
        '
        Me.lbl_cti_url.AutoSize = True
        Me.lbl_cti_url.Location = New System.Drawing.Point(12, 80)
        Me.lbl_cti_url.Name = "lbl_cti_url"
        Me.lbl_cti_url.Size = New System.Drawing.Size(104, 13)
        Me.lbl_cti_url.TabIndex = 3
        Me.lbl_cti_url.Text = "Evento e endereço"
        '
        'chk_cti_receber
        '
        Me.chk_cti_receber.AutoSize = True
        Me.chk_cti_receber.Location = New System.Drawing.Point(12, 104)
        Me.chk_cti_receber.Name = "chk_cti_receber"
        Me.chk_cti_receber.Size = New System.Drawing.Size(62, 17)
        Me.chk_cti_receber.TabIndex = 4
        Me.chk_cti_receber.Text = "Receber"
        Me.chk_cti_receber.UseVisualStyleBackColor = True
        '
        'txt_cti_url_receber
        '
        Me.txt_cti_url_receber.Location = New System.Drawing.Point(110, 102)
        Me.txt_cti_url_receber.Name = "txt_cti_url_receber"
        Me.txt_cti_url_receber.Size = New System.Drawing.Size(330, 20)
        Me.txt_cti_url_receber.TabIndex = 5
        '
        'chk_cti_atender
        '
        Me.chk_cti_atender.AutoSize = True
        Me.chk_cti_atender.Location = New System.Drawing.Point(12, 134)
        Me.chk_cti_atender.Name = "chk_cti_atender"
        Me.chk_cti_atender.Size = New System.Drawing.Size(62, 17)
        Me.chk_cti_atender.TabIndex = 6
        Me.chk_cti_atender.Text = "Atender"
        Me.chk_cti_atender.UseVisualStyleBackColor = True
        '
        'txt_cti_url_atender
        '
        Me.txt_cti_url_atender.Location = New System.Drawing.Point(110, 132)
        Me.txt_cti_url_atender.Name = "txt_cti_url_atender"
        Me.txt_cti_url_atender.Size = New System.Drawing.Size(330, 20)
        Me.txt_cti_url_atender.TabIndex = 7
        '
        'chk_cti_efetuar
        '
        Me.chk_cti_efetuar.AutoSize = True
        Me.chk_cti_efetuar.Location = New System.Drawing.Point(12, 164)
        Me.chk_cti_efetuar.Name = "chk_cti_efetuar"
        Me.chk_cti_efetuar.Size = New System.Drawing.Size(62, 17)
        Me.chk_cti_efetuar.TabIndex = 8
        Me.chk_cti_efetuar.Text = "Efetuar"
        Me.chk_cti_efetuar.UseVisualStyleBackColor = True
        '
        'txt_cti_url_efetuar
        '
        Me.txt_cti_url_efetuar.Location = New System.Drawing.Point(110, 162)
        Me.txt_cti_url_efetuar.Name = "txt_cti_url_efetuar"
        Me.txt_cti_url_efetuar.Size = New System.Drawing.Size(330, 20)
        Me.txt_cti_url_efetuar.TabIndex = 9
        '
        'chk_cti_desligar
        '
        Me.chk_cti_desligar.AutoSize = True
        Me.chk_cti_desligar.Location = New System.Drawing.Point(12, 194)
        Me.chk_cti_desligar.Name = "chk_cti_desligar"
        Me.chk_cti_desligar.Size = New System.Drawing.Size(68, 17)
        Me.chk_cti_desligar.TabIndex = 10
        Me.chk_cti_desligar.Text = "Desligar"
        Me.chk_cti_desligar.UseVisualStyleBackColor = True
        '
        'txt_cti_url_desligar
        '
        Me.txt_cti_url_desligar.Location = New System.Drawing.Point(110, 192)
        Me.txt_cti_url_desligar.Name = "txt_cti_url_desligar"
        Me.txt_cti_url_desligar.Size = New System.Drawing.Size(330, 20)
        Me.txt_cti_url_desligar.TabIndex = 11
        '
        'chk_cti_perdida
        '
        Me.chk_cti_perdida.AutoSize = True
        Me.chk_cti_perdida.Location = New System.Drawing.Point(12, 224)
        Me.chk_cti_perdida.Name = "chk_cti_perdida"
        Me.chk_cti_perdida.Size = New System.Drawing.Size(62, 17)
        Me.chk_cti_perdida.TabIndex = 12
        Me.chk_cti_perdida.Text = "Perdida"
        Me.chk_cti_perdida.UseVisualStyleBackColor = True
        '
        'txt_cti_url_perdida
        '
        Me.txt_cti_url_perdida.Location = New System.Drawing.Point(110, 222)
        Me.txt_cti_url_perdida.Name = "txt_cti_url_perdida"
        Me.txt_cti_url_perdida.Size = New System.Drawing.Size(330, 20)
        Me.txt_cti_url_perdida.TabIndex = 13
        '
        'lbl_cti_variaveis
        '
        Me.lbl_cti_variaveis.AutoSize = True
        Me.lbl_cti_variaveis.Location = New System.Drawing.Point(12, 256)
        Me.lbl_cti_variaveis.Name = "lbl_cti_variaveis"
        Me.lbl_cti_variaveis.Size = New System.Drawing.Size(284, 13)
        Me.lbl_cti_variaveis.TabIndex = 14
        Me.lbl_cti_variaveis.Text = "Variáveis: [numero] [ramal] [cti_id] [agent_id]"
        '
        'tab_config_gravacao
        '
        Me.tab_config_gravacao.BackColor = System.Drawing.Color.White
        Me.tab_config_gravacao.Controls.Add(Me.chk_record_call)
        Me.tab_config_gravacao.Controls.Add(Me.lbl_record_call_path)
        Me.tab_config_gravacao.Controls.Add(Me.txt_record_call_path)
        Me.tab_config_gravacao.Controls.Add(Me.lbl_record_screen_path)
        Me.tab_config_gravacao.Controls.Add(Me.txt_record_screen_path)
        Me.tab_config_gravacao.Controls.Add(Me.lbl_gravacao_padrao)
        Me.tab_config_gravacao.Location = New System.Drawing.Point(4, 22)
        Me.tab_config_gravacao.Name = "tab_config_gravacao"
        Me.tab_config_gravacao.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_config_gravacao.Size = New System.Drawing.Size(456, 340)
        Me.tab_config_gravacao.TabIndex = 5
        Me.tab_config_gravacao.Text = "Gravação"
        '
        'chk_record_call
        '
        Me.chk_record_call.AutoSize = True
        Me.chk_record_call.Location = New System.Drawing.Point(12, 14)
        Me.chk_record_call.Name = "chk_record_call"
        Me.chk_record_call.Size = New System.Drawing.Size(128, 17)
        Me.chk_record_call.TabIndex = 0
        Me.chk_record_call.Text = "Gravar as chamadas"
        Me.chk_record_call.UseVisualStyleBackColor = True
        '
        'lbl_record_call_path
        '
        Me.lbl_record_call_path.AutoSize = True
        Me.lbl_record_call_path.Location = New System.Drawing.Point(12, 47)
        Me.lbl_record_call_path.Name = "lbl_record_call_path"
        Me.lbl_record_call_path.Size = New System.Drawing.Size(116, 13)
        Me.lbl_record_call_path.TabIndex = 1
        Me.lbl_record_call_path.Text = "Pasta das gravações"
        '
        'txt_record_call_path
        '
        Me.txt_record_call_path.Location = New System.Drawing.Point(170, 44)
        Me.txt_record_call_path.Name = "txt_record_call_path"
        Me.txt_record_call_path.Size = New System.Drawing.Size(270, 20)
        Me.txt_record_call_path.TabIndex = 2
        '
        'lbl_record_screen_path
        '
        Me.lbl_record_screen_path.AutoSize = True
        Me.lbl_record_screen_path.Location = New System.Drawing.Point(12, 77)
        Me.lbl_record_screen_path.Name = "lbl_record_screen_path"
        Me.lbl_record_screen_path.Size = New System.Drawing.Size(98, 13)
        Me.lbl_record_screen_path.TabIndex = 3
        Me.lbl_record_screen_path.Text = "Pasta dos vídeos"
        '
        'txt_record_screen_path
        '
        Me.txt_record_screen_path.Location = New System.Drawing.Point(170, 74)
        Me.txt_record_screen_path.Name = "txt_record_screen_path"
        Me.txt_record_screen_path.Size = New System.Drawing.Size(270, 20)
        Me.txt_record_screen_path.TabIndex = 4
        '
        'lbl_gravacao_padrao
        '
        Me.lbl_gravacao_padrao.AutoSize = True
        Me.lbl_gravacao_padrao.Location = New System.Drawing.Point(12, 110)
        Me.lbl_gravacao_padrao.Name = "lbl_gravacao_padrao"
        Me.lbl_gravacao_padrao.Size = New System.Drawing.Size(236, 13)
        Me.lbl_gravacao_padrao.TabIndex = 5
        Me.lbl_gravacao_padrao.Text = "Em branco: a pasta padrão do softphone."
        '
        'cmd_ok
        '
        Me.cmd_ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_ok.BackColor = System.Drawing.Color.White
        Me.cmd_ok.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_ok.Location = New System.Drawing.Point(392, 382)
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
        Me.cmd_cancelar.Location = New System.Drawing.Point(306, 382)
        Me.cmd_cancelar.Name = "cmd_cancelar"
        Me.cmd_cancelar.Size = New System.Drawing.Size(80, 26)
        Me.cmd_cancelar.TabIndex = 2
        Me.cmd_cancelar.Text = "Cancelar"
        Me.cmd_cancelar.UseVisualStyleBackColor = False
        '
        'frm_settings
        '
        Me.AcceptButton = Me.cmd_ok
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.cmd_cancelar
        Me.ClientSize = New System.Drawing.Size(480, 416)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cmd_ok)
        Me.Controls.Add(Me.cmd_cancelar)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_settings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configurações Avançadas"
        Me.TabControl1.ResumeLayout(False)
        Me.tab_config_geral.ResumeLayout(False)
        Me.tab_config_geral.PerformLayout()
        Me.tab_config_sip.ResumeLayout(False)
        Me.tab_config_sip.PerformLayout()
        Me.tab_config_audio.ResumeLayout(False)
        Me.tab_config_audio.PerformLayout()
        Me.tab_config_video.ResumeLayout(False)
        Me.tab_config_video.PerformLayout()
        Me.tab_config_cti.ResumeLayout(False)
        Me.tab_config_cti.PerformLayout()
        Me.tab_config_gravacao.ResumeLayout(False)
        Me.tab_config_gravacao.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tab_config_geral As System.Windows.Forms.TabPage
    Friend WithEvents chk_geral_debug As System.Windows.Forms.CheckBox
    Friend WithEvents chk_habilitar_mediaplayer As System.Windows.Forms.CheckBox
    Friend WithEvents chk_agenda_centralizada As System.Windows.Forms.CheckBox
    Friend WithEvents chk_require_cbx_admin As System.Windows.Forms.CheckBox
    Friend WithEvents chk_permissoes_ramal_mivetro As System.Windows.Forms.CheckBox
    Friend WithEvents chk_forcar_auto_atendimento As System.Windows.Forms.CheckBox
    Friend WithEvents tab_config_sip As System.Windows.Forms.TabPage
    Friend WithEvents lbl_sip_domain As System.Windows.Forms.Label
    Friend WithEvents txt_sip_domain As System.Windows.Forms.TextBox
    Friend WithEvents lbl_sip_server2 As System.Windows.Forms.Label
    Friend WithEvents txt_sip_server2 As System.Windows.Forms.TextBox
    Friend WithEvents lbl_sip_transport_type As System.Windows.Forms.Label
    Friend WithEvents cbx_sip_transport_type As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_sip_port As System.Windows.Forms.Label
    Friend WithEvents txt_sip_port As System.Windows.Forms.TextBox
    Friend WithEvents chk_sip_register As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_sip_srtp As System.Windows.Forms.Label
    Friend WithEvents cbx_sip_srtp As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_keep_alive As System.Windows.Forms.Label
    Friend WithEvents txt_keep_alive As System.Windows.Forms.TextBox
    Friend WithEvents lbl_stun_server As System.Windows.Forms.Label
    Friend WithEvents txt_stun_server As System.Windows.Forms.TextBox
    Friend WithEvents lbl_stun_port As System.Windows.Forms.Label
    Friend WithEvents txt_stun_port As System.Windows.Forms.TextBox
    Friend WithEvents tab_config_audio As System.Windows.Forms.TabPage
    Friend WithEvents lbl_audio_mic As System.Windows.Forms.Label
    Friend WithEvents cbx_audio_mic As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_audio_speaker As System.Windows.Forms.Label
    Friend WithEvents cbx_audio_speaker As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_audio_ring As System.Windows.Forms.Label
    Friend WithEvents cbx_audio_ring As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_audio_codecs As System.Windows.Forms.Label
    Friend WithEvents chk_audiocodec_pcmu As System.Windows.Forms.CheckBox
    Friend WithEvents chk_audiocodec_pcma As System.Windows.Forms.CheckBox
    Friend WithEvents chk_audiocodec_g729 As System.Windows.Forms.CheckBox
    Friend WithEvents chk_audiocodec_g722 As System.Windows.Forms.CheckBox
    Friend WithEvents chk_audiocodec_g7221 As System.Windows.Forms.CheckBox
    Friend WithEvents chk_audiocodec_gsm As System.Windows.Forms.CheckBox
    Friend WithEvents chk_audiocodec_ilbc As System.Windows.Forms.CheckBox
    Friend WithEvents chk_audiocodec_amr As System.Windows.Forms.CheckBox
    Friend WithEvents chk_audiocodec_speex As System.Windows.Forms.CheckBox
    Friend WithEvents chk_audiocodec_opus As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_audio_processamento As System.Windows.Forms.Label
    Friend WithEvents chk_audio_aec As System.Windows.Forms.CheckBox
    Friend WithEvents chk_audio_agc As System.Windows.Forms.CheckBox
    Friend WithEvents chk_audio_ans As System.Windows.Forms.CheckBox
    Friend WithEvents chk_audio_vad As System.Windows.Forms.CheckBox
    Friend WithEvents chk_audio_cgn As System.Windows.Forms.CheckBox
    Friend WithEvents chk_disable_dsp As System.Windows.Forms.CheckBox
    Friend WithEvents tab_config_video As System.Windows.Forms.TabPage
    Friend WithEvents chk_enable_video_calls As System.Windows.Forms.CheckBox
    Friend WithEvents chk_auto_answer_video As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_video_resolution As System.Windows.Forms.Label
    Friend WithEvents cbx_video_resolution As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_video_codecs As System.Windows.Forms.Label
    Friend WithEvents chk_videocodec_h263 As System.Windows.Forms.CheckBox
    Friend WithEvents chk_videocodec_h2631998 As System.Windows.Forms.CheckBox
    Friend WithEvents chk_videocodec_h264 As System.Windows.Forms.CheckBox
    Friend WithEvents chk_videocodec_vp8 As System.Windows.Forms.CheckBox
    Friend WithEvents tab_config_cti As System.Windows.Forms.TabPage
    Friend WithEvents chk_cti_softphone As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_cti_tipo As System.Windows.Forms.Label
    Friend WithEvents cbx_cti_tipo As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_cti_url As System.Windows.Forms.Label
    Friend WithEvents chk_cti_receber As System.Windows.Forms.CheckBox
    Friend WithEvents txt_cti_url_receber As System.Windows.Forms.TextBox
    Friend WithEvents chk_cti_atender As System.Windows.Forms.CheckBox
    Friend WithEvents txt_cti_url_atender As System.Windows.Forms.TextBox
    Friend WithEvents chk_cti_efetuar As System.Windows.Forms.CheckBox
    Friend WithEvents txt_cti_url_efetuar As System.Windows.Forms.TextBox
    Friend WithEvents chk_cti_desligar As System.Windows.Forms.CheckBox
    Friend WithEvents txt_cti_url_desligar As System.Windows.Forms.TextBox
    Friend WithEvents chk_cti_perdida As System.Windows.Forms.CheckBox
    Friend WithEvents txt_cti_url_perdida As System.Windows.Forms.TextBox
    Friend WithEvents lbl_cti_variaveis As System.Windows.Forms.Label
    Friend WithEvents tab_config_gravacao As System.Windows.Forms.TabPage
    Friend WithEvents chk_record_call As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_record_call_path As System.Windows.Forms.Label
    Friend WithEvents txt_record_call_path As System.Windows.Forms.TextBox
    Friend WithEvents lbl_record_screen_path As System.Windows.Forms.Label
    Friend WithEvents txt_record_screen_path As System.Windows.Forms.TextBox
    Friend WithEvents lbl_gravacao_padrao As System.Windows.Forms.Label
    Friend WithEvents cmd_ok As System.Windows.Forms.Button
    Friend WithEvents cmd_cancelar As System.Windows.Forms.Button
End Class
