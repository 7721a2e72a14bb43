<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_basic_settings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_basic_settings))
        Me.cbx_audio_mic = New System.Windows.Forms.ComboBox()
        Me.cbx_audio_speaker = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lbl_speacker = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.img_sair = New System.Windows.Forms.PictureBox()
        Me.img_header = New System.Windows.Forms.PictureBox()
        Me.cmd_ok = New System.Windows.Forms.Button()
        Me.cmd_cancelar = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_username = New System.Windows.Forms.TextBox()
        Me.txt_password = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_sip_server = New System.Windows.Forms.TextBox()
        Me.cmd_avancado = New System.Windows.Forms.Button()
        Me.cbx_audio_ring = New System.Windows.Forms.ComboBox()
        Me.lbl_audio_ring = New System.Windows.Forms.Label()
        CType(Me.img_sair, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img_header, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cbx_audio_mic
        '
        Me.cbx_audio_mic.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbx_audio_mic.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbx_audio_mic.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.cbx_audio_mic.FormattingEnabled = True
        Me.cbx_audio_mic.Location = New System.Drawing.Point(68, 266)
        Me.cbx_audio_mic.Name = "cbx_audio_mic"
        Me.cbx_audio_mic.Size = New System.Drawing.Size(234, 21)
        Me.cbx_audio_mic.TabIndex = 22
        '
        'cbx_audio_speaker
        '
        Me.cbx_audio_speaker.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbx_audio_speaker.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbx_audio_speaker.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.cbx_audio_speaker.FormattingEnabled = True
        Me.cbx_audio_speaker.Location = New System.Drawing.Point(68, 238)
        Me.cbx_audio_speaker.Name = "cbx_audio_speaker"
        Me.cbx_audio_speaker.Size = New System.Drawing.Size(234, 21)
        Me.cbx_audio_speaker.TabIndex = 21
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(9, 266)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(54, 13)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "Microfone"
        '
        'lbl_speacker
        '
        Me.lbl_speacker.AutoSize = True
        Me.lbl_speacker.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.lbl_speacker.Location = New System.Drawing.Point(32, 238)
        Me.lbl_speacker.Name = "lbl_speacker"
        Me.lbl_speacker.Size = New System.Drawing.Size(31, 13)
        Me.lbl_speacker.TabIndex = 19
        Me.lbl_speacker.Text = "Fone"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(23, 59)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(179, 24)
        Me.Label5.TabIndex = 87
        Me.Label5.Text = "Configure seu ramal"
        '
        'img_sair
        '
        Me.img_sair.Cursor = System.Windows.Forms.Cursors.Hand
        Me.img_sair.Image = CType(resources.GetObject("img_sair.Image"), System.Drawing.Image)
        Me.img_sair.Location = New System.Drawing.Point(301, 13)
        Me.img_sair.Name = "img_sair"
        Me.img_sair.Size = New System.Drawing.Size(12, 11)
        Me.img_sair.TabIndex = 86
        Me.img_sair.TabStop = False
        '
        'img_header
        '
        Me.img_header.Image = CType(resources.GetObject("img_header.Image"), System.Drawing.Image)
        Me.img_header.Location = New System.Drawing.Point(0, 0)
        Me.img_header.Margin = New System.Windows.Forms.Padding(0)
        Me.img_header.Name = "img_header"
        Me.img_header.Size = New System.Drawing.Size(331, 40)
        Me.img_header.TabIndex = 85
        Me.img_header.TabStop = False
        '
        'cmd_ok
        '
        Me.cmd_ok.BackColor = System.Drawing.Color.White
        Me.cmd_ok.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.cmd_ok.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_ok.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_ok.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.cmd_ok.Location = New System.Drawing.Point(258, 334)
        Me.cmd_ok.Name = "cmd_ok"
        Me.cmd_ok.Size = New System.Drawing.Size(55, 24)
        Me.cmd_ok.TabIndex = 83
        Me.cmd_ok.Text = "Ok"
        Me.cmd_ok.UseVisualStyleBackColor = False
        '
        'cmd_cancelar
        '
        Me.cmd_cancelar.BackColor = System.Drawing.Color.White
        Me.cmd_cancelar.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.cmd_cancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_cancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_cancelar.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.cmd_cancelar.Location = New System.Drawing.Point(192, 334)
        Me.cmd_cancelar.Name = "cmd_cancelar"
        Me.cmd_cancelar.Size = New System.Drawing.Size(61, 24)
        Me.cmd_cancelar.TabIndex = 84
        Me.cmd_cancelar.Text = "Cancelar"
        Me.cmd_cancelar.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(23, 198)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(187, 24)
        Me.Label3.TabIndex = 88
        Me.Label3.Text = "Dispositivos de audio"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(21, 130)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 13)
        Me.Label1.TabIndex = 92
        Me.Label1.Text = "Ramal"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(22, 163)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 93
        Me.Label2.Text = "Senha"
        '
        'txt_username
        '
        Me.txt_username.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txt_username.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_username.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_username.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.txt_username.Location = New System.Drawing.Point(75, 127)
        Me.txt_username.Name = "txt_username"
        Me.txt_username.Size = New System.Drawing.Size(227, 19)
        Me.txt_username.TabIndex = 90
        '
        'txt_password
        '
        Me.txt_password.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txt_password.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_password.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_password.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.txt_password.Location = New System.Drawing.Point(75, 159)
        Me.txt_password.Name = "txt_password"
        Me.txt_password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txt_password.Size = New System.Drawing.Size(227, 19)
        Me.txt_password.TabIndex = 91
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(17, 97)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 13)
        Me.Label4.TabIndex = 95
        Me.Label4.Text = "Callbox"
        '
        'txt_sip_server
        '
        Me.txt_sip_server.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txt_sip_server.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_sip_server.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_sip_server.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.txt_sip_server.Location = New System.Drawing.Point(75, 94)
        Me.txt_sip_server.Name = "txt_sip_server"
        Me.txt_sip_server.Size = New System.Drawing.Size(227, 19)
        Me.txt_sip_server.TabIndex = 94
        '
        'cmd_avancado
        '
        Me.cmd_avancado.BackColor = System.Drawing.Color.White
        Me.cmd_avancado.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.cmd_avancado.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_avancado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_avancado.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.cmd_avancado.Location = New System.Drawing.Point(16, 334)
        Me.cmd_avancado.Name = "cmd_avancado"
        Me.cmd_avancado.Size = New System.Drawing.Size(68, 24)
        Me.cmd_avancado.TabIndex = 96
        Me.cmd_avancado.Text = "Avançado"
        Me.cmd_avancado.UseVisualStyleBackColor = False
        '
        'cbx_audio_ring
        '
        Me.cbx_audio_ring.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbx_audio_ring.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbx_audio_ring.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.cbx_audio_ring.FormattingEnabled = True
        Me.cbx_audio_ring.Location = New System.Drawing.Point(68, 293)
        Me.cbx_audio_ring.Name = "cbx_audio_ring"
        Me.cbx_audio_ring.Size = New System.Drawing.Size(234, 21)
        Me.cbx_audio_ring.TabIndex = 98
        '
        'lbl_audio_ring
        '
        Me.lbl_audio_ring.AutoSize = True
        Me.lbl_audio_ring.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.lbl_audio_ring.Location = New System.Drawing.Point(25, 293)
        Me.lbl_audio_ring.Name = "lbl_audio_ring"
        Me.lbl_audio_ring.Size = New System.Drawing.Size(38, 13)
        Me.lbl_audio_ring.TabIndex = 97
        Me.lbl_audio_ring.Text = "Toque"
        '
        'frm_basic_settings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(323, 379)
        Me.Controls.Add(Me.cbx_audio_ring)
        Me.Controls.Add(Me.lbl_audio_ring)
        Me.Controls.Add(Me.cmd_avancado)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txt_sip_server)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txt_username)
        Me.Controls.Add(Me.txt_password)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.img_sair)
        Me.Controls.Add(Me.img_header)
        Me.Controls.Add(Me.cmd_ok)
        Me.Controls.Add(Me.cmd_cancelar)
        Me.Controls.Add(Me.cbx_audio_mic)
        Me.Controls.Add(Me.cbx_audio_speaker)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.lbl_speacker)
        Me.ForeColor = System.Drawing.Color.SteelBlue
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_basic_settings"
        Me.Text = "Configurações"
        CType(Me.img_sair, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img_header, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbx_audio_mic As System.Windows.Forms.ComboBox
    Friend WithEvents cbx_audio_speaker As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lbl_speacker As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents img_sair As System.Windows.Forms.PictureBox
    Friend WithEvents img_header As System.Windows.Forms.PictureBox
    Friend WithEvents cmd_ok As System.Windows.Forms.Button
    Friend WithEvents cmd_cancelar As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_username As System.Windows.Forms.TextBox
    Friend WithEvents txt_password As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_sip_server As System.Windows.Forms.TextBox
    Friend WithEvents cmd_avancado As System.Windows.Forms.Button
    Friend WithEvents cbx_audio_ring As ComboBox
    Friend WithEvents lbl_audio_ring As Label
End Class
