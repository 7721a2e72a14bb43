<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_email_setting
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
        Me.lbl_titulo = New System.Windows.Forms.Label()
        Me.lbl_mensagem = New System.Windows.Forms.Label()
        Me.pnl_email = New System.Windows.Forms.Panel()
        Me.lbl_email = New System.Windows.Forms.Label()
        Me.txt_email = New System.Windows.Forms.TextBox()
        Me.cmd_enviar_email = New System.Windows.Forms.Button()
        Me.cmd_msg_proximo = New System.Windows.Forms.Button()
        Me.pnl_codigo = New System.Windows.Forms.Panel()
        Me.lbl_codigo = New System.Windows.Forms.Label()
        Me.txt_codigo = New System.Windows.Forms.TextBox()
        Me.cmd_enviar_codigo = New System.Windows.Forms.Button()
        Me.pnl_final = New System.Windows.Forms.Panel()
        Me.lbl_mensagem_final = New System.Windows.Forms.Label()
        Me.cmd_msg_final_voltar = New System.Windows.Forms.Button()
        Me.cmd_finalizar = New System.Windows.Forms.Button()
        Me.pnl_email.SuspendLayout()
        Me.pnl_codigo.SuspendLayout()
        Me.pnl_final.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl_titulo
        '
        Me.lbl_titulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_titulo.Location = New System.Drawing.Point(12, 10)
        Me.lbl_titulo.Name = "lbl_titulo"
        Me.lbl_titulo.Size = New System.Drawing.Size(296, 26)
        Me.lbl_titulo.TabIndex = 0
        Me.lbl_titulo.Text = "Configuração automática"
        '
        'lbl_mensagem
        '
        Me.lbl_mensagem.Location = New System.Drawing.Point(12, 40)
        Me.lbl_mensagem.Name = "lbl_mensagem"
        Me.lbl_mensagem.Size = New System.Drawing.Size(296, 32)
        Me.lbl_mensagem.TabIndex = 1
        Me.lbl_mensagem.Text = "Informe seu e-mail para receber o código de configuração"
        '
        'pnl_email
        '
        Me.pnl_email.BackColor = System.Drawing.Color.White
        Me.pnl_email.Controls.Add(Me.lbl_email)
        Me.pnl_email.Controls.Add(Me.txt_email)
        Me.pnl_email.Controls.Add(Me.cmd_enviar_email)
        Me.pnl_email.Controls.Add(Me.cmd_msg_proximo)
        Me.pnl_email.Location = New System.Drawing.Point(6, 78)
        Me.pnl_email.Name = "pnl_email"
        Me.pnl_email.Size = New System.Drawing.Size(308, 100)
        Me.pnl_email.TabIndex = 2
        '
        'lbl_email
        '
        Me.lbl_email.AutoSize = True
        Me.lbl_email.Location = New System.Drawing.Point(6, 12)
        Me.lbl_email.Name = "lbl_email"
        Me.lbl_email.Size = New System.Drawing.Size(35, 13)
        Me.lbl_email.TabIndex = 0
        Me.lbl_email.Text = "E-mail"
        '
        'txt_email
        '
        Me.txt_email.BackColor = System.Drawing.Color.White
        Me.txt_email.Location = New System.Drawing.Point(60, 9)
        Me.txt_email.Name = "txt_email"
        Me.txt_email.Size = New System.Drawing.Size(240, 20)
        Me.txt_email.TabIndex = 1
        '
        'cmd_enviar_email
        '
        Me.cmd_enviar_email.BackColor = System.Drawing.Color.White
        Me.cmd_enviar_email.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_enviar_email.Location = New System.Drawing.Point(134, 44)
        Me.cmd_enviar_email.Name = "cmd_enviar_email"
        Me.cmd_enviar_email.Size = New System.Drawing.Size(80, 26)
        Me.cmd_enviar_email.TabIndex = 2
        Me.cmd_enviar_email.Text = "Enviar"
        Me.cmd_enviar_email.UseVisualStyleBackColor = False
        '
        'cmd_msg_proximo
        '
        Me.cmd_msg_proximo.BackColor = System.Drawing.Color.White
        Me.cmd_msg_proximo.Enabled = False
        Me.cmd_msg_proximo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_msg_proximo.Location = New System.Drawing.Point(220, 44)
        Me.cmd_msg_proximo.Name = "cmd_msg_proximo"
        Me.cmd_msg_proximo.Size = New System.Drawing.Size(80, 26)
        Me.cmd_msg_proximo.TabIndex = 3
        Me.cmd_msg_proximo.Text = "Próximo"
        Me.cmd_msg_proximo.UseVisualStyleBackColor = False
        '
        'pnl_codigo
        '
        Me.pnl_codigo.BackColor = System.Drawing.Color.White
        Me.pnl_codigo.Controls.Add(Me.lbl_codigo)
        Me.pnl_codigo.Controls.Add(Me.txt_codigo)
        Me.pnl_codigo.Controls.Add(Me.cmd_enviar_codigo)
        Me.pnl_codigo.Location = New System.Drawing.Point(6, 78)
        Me.pnl_codigo.Name = "pnl_codigo"
        Me.pnl_codigo.Size = New System.Drawing.Size(308, 100)
        Me.pnl_codigo.TabIndex = 3
        '
        'lbl_codigo
        '
        Me.lbl_codigo.AutoSize = True
        Me.lbl_codigo.Location = New System.Drawing.Point(6, 12)
        Me.lbl_codigo.Name = "lbl_codigo"
        Me.lbl_codigo.Size = New System.Drawing.Size(40, 13)
        Me.lbl_codigo.TabIndex = 0
        Me.lbl_codigo.Text = "Código"
        '
        'txt_codigo
        '
        Me.txt_codigo.BackColor = System.Drawing.Color.White
        Me.txt_codigo.Location = New System.Drawing.Point(60, 9)
        Me.txt_codigo.Name = "txt_codigo"
        Me.txt_codigo.Size = New System.Drawing.Size(240, 20)
        Me.txt_codigo.TabIndex = 1
        '
        'cmd_enviar_codigo
        '
        Me.cmd_enviar_codigo.BackColor = System.Drawing.Color.White
        Me.cmd_enviar_codigo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_enviar_codigo.Location = New System.Drawing.Point(220, 44)
        Me.cmd_enviar_codigo.Name = "cmd_enviar_codigo"
        Me.cmd_enviar_codigo.Size = New System.Drawing.Size(80, 26)
        Me.cmd_enviar_codigo.TabIndex = 2
        Me.cmd_enviar_codigo.Text = "Enviar"
        Me.cmd_enviar_codigo.UseVisualStyleBackColor = False
        '
        'pnl_final
        '
        Me.pnl_final.BackColor = System.Drawing.Color.White
        Me.pnl_final.Controls.Add(Me.lbl_mensagem_final)
        Me.pnl_final.Controls.Add(Me.cmd_msg_final_voltar)
        Me.pnl_final.Controls.Add(Me.cmd_finalizar)
        Me.pnl_final.Location = New System.Drawing.Point(6, 78)
        Me.pnl_final.Name = "pnl_final"
        Me.pnl_final.Size = New System.Drawing.Size(308, 100)
        Me.pnl_final.TabIndex = 4
        '
        'lbl_mensagem_final
        '
        Me.lbl_mensagem_final.Location = New System.Drawing.Point(6, 8)
        Me.lbl_mensagem_final.Name = "lbl_mensagem_final"
        Me.lbl_mensagem_final.Size = New System.Drawing.Size(294, 30)
        Me.lbl_mensagem_final.TabIndex = 0
        '
        'cmd_msg_final_voltar
        '
        Me.cmd_msg_final_voltar.BackColor = System.Drawing.Color.White
        Me.cmd_msg_final_voltar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_msg_final_voltar.Location = New System.Drawing.Point(134, 44)
        Me.cmd_msg_final_voltar.Name = "cmd_msg_final_voltar"
        Me.cmd_msg_final_voltar.Size = New System.Drawing.Size(80, 26)
        Me.cmd_msg_final_voltar.TabIndex = 1
        Me.cmd_msg_final_voltar.Text = "Voltar"
        Me.cmd_msg_final_voltar.UseVisualStyleBackColor = False
        '
        'cmd_finalizar
        '
        Me.cmd_finalizar.BackColor = System.Drawing.Color.White
        Me.cmd_finalizar.Enabled = False
        Me.cmd_finalizar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_finalizar.Location = New System.Drawing.Point(220, 44)
        Me.cmd_finalizar.Name = "cmd_finalizar"
        Me.cmd_finalizar.Size = New System.Drawing.Size(80, 26)
        Me.cmd_finalizar.TabIndex = 2
        Me.cmd_finalizar.Text = "Finalizar"
        Me.cmd_finalizar.UseVisualStyleBackColor = False
        '
        'frm_email_setting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(320, 186)
        Me.Controls.Add(Me.lbl_titulo)
        Me.Controls.Add(Me.lbl_mensagem)
        Me.Controls.Add(Me.pnl_email)
        Me.Controls.Add(Me.pnl_codigo)
        Me.Controls.Add(Me.pnl_final)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frm_email_setting"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configuração automática"
        Me.pnl_email.ResumeLayout(False)
        Me.pnl_email.PerformLayout()
        Me.pnl_codigo.ResumeLayout(False)
        Me.pnl_codigo.PerformLayout()
        Me.pnl_final.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbl_titulo As System.Windows.Forms.Label
    Friend WithEvents lbl_mensagem As System.Windows.Forms.Label
    Friend WithEvents pnl_email As System.Windows.Forms.Panel
    Friend WithEvents lbl_email As System.Windows.Forms.Label
    Friend WithEvents txt_email As System.Windows.Forms.TextBox
    Friend WithEvents cmd_enviar_email As System.Windows.Forms.Button
    Friend WithEvents cmd_msg_proximo As System.Windows.Forms.Button
    Friend WithEvents pnl_codigo As System.Windows.Forms.Panel
    Friend WithEvents lbl_codigo As System.Windows.Forms.Label
    Friend WithEvents txt_codigo As System.Windows.Forms.TextBox
    Friend WithEvents cmd_enviar_codigo As System.Windows.Forms.Button
    Friend WithEvents pnl_final As System.Windows.Forms.Panel
    Friend WithEvents lbl_mensagem_final As System.Windows.Forms.Label
    Friend WithEvents cmd_msg_final_voltar As System.Windows.Forms.Button
    Friend WithEvents cmd_finalizar As System.Windows.Forms.Button
End Class
