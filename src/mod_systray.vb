''' <summary>
''' Builds the softphone's tray context menu and a separate audio-mode context menu from items whose
''' images are taken from picture controls on frm_softphone, then attaches them to the form's tray
''' icon, img_menu and img_audio_mode controls. systemTray must run before any handler can fire,
''' because the Handles clauses only take effect once each WithEvents field is assigned an instance.
''' Which items the main menu shows depends on disable_actions, frm_softphone.show_log_form and the
''' habilitar_mediaplayer setting. The click handlers change state held on frm_softphone (APP_DND,
''' APP_CFW, APP_AUDIO_MODE) or in My.Settings. They keep the on/off menu images in step with that
''' state, pass it on to _sdkLib or set_audio_mode, and record each change with add_sip_log.
''' </summary>
Module mod_systray
    Public WithEvents Tray As NotifyIcon
    Public WithEvents MainMenu As ContextMenuStrip
    Public WithEvents mnuConfig As ToolStripMenuItem
    Public WithEvents mnuConfig2 As ToolStripMenuItem
    Public WithEvents mnuSoftphone As ToolStripMenuItem
    Public WithEvents mnuDebug As ToolStripMenuItem
    Public WithEvents mnu_check_update As ToolStripMenuItem
    Public WithEvents mnudnd As ToolStripMenuItem
    Public WithEvents mnuontop As ToolStripMenuItem
    Public WithEvents mnucfw As ToolStripMenuItem
    Public WithEvents mnuSep1 As ToolStripSeparator
    Public WithEvents mnuSep2 As ToolStripSeparator
    Public WithEvents mnuSep3 As ToolStripSeparator
    Public WithEvents mnuExit As ToolStripMenuItem
    Public WithEvents mnu_media_player As ToolStripMenuItem
    Public WithEvents audioModeMenu As ContextMenuStrip
    Public WithEvents mnu_speaker_mode As ToolStripMenuItem
    Public WithEvents mnu_headset_mode As ToolStripMenuItem
    Public WithEvents mnu_config_mode As ToolStripMenuItem
    Public WithEvents mnu_frm_sobre As ToolStripMenuItem
    


    Public Sub systemTray()

        ' Every item is created up front, even ones a branch below leaves out, so each AddRange
        ' can pick its own subset from the same fields.
        mnu_check_update = New ToolStripMenuItem("Verificar atualização")
        mnu_check_update.Image = frm_softphone.img_lib_menu_update.Image

        mnudnd = New ToolStripMenuItem("Não Perturbe")
        mnudnd.Image = frm_softphone.img_lib_menu_item_off.Image
        
        mnuontop = New ToolStripMenuItem("Sobrepor")
        mnuontop.Image = frm_softphone.img_lib_menu_item_off.Image
        
        mnucfw = New ToolStripMenuItem("Desvio")
        mnucfw.Image = frm_softphone.img_lib_menu_item_off.Image

        mnuSep1 = New ToolStripSeparator() 'adicionando separador

        mnuSoftphone = New ToolStripMenuItem("Abrir Softphone")
        mnuSoftphone.Image = frm_softphone.img_lib_phone.Image

        mnuConfig = New ToolStripMenuItem("Configurações")
        mnuConfig.Image = frm_softphone.img_lib_config_preto.Image

        mnuConfig2 = New ToolStripMenuItem("Configurações Avançadas")

        mnuSep2 = New ToolStripSeparator() 'adicionando separador

        mnuExit = New ToolStripMenuItem("Sair")
        mnuExit.Image = frm_softphone.img_lib_close.Image

        mnu_frm_sobre = New ToolStripMenuItem("Sobre")
        mnu_frm_sobre.Image = frm_softphone.img_lib_menu_item_on.Image

        mnuSep3 = New ToolStripSeparator() ''adicionando separador

        mnu_media_player = New ToolStripMenuItem("Mediaplayer")
        mnu_media_player.Image = frm_softphone.img_lib_menu_player.Image

        MainMenu = New ContextMenuStrip 'criando o menu de contexto

        ' When disable_actions is True, the menu keeps only open, settings, optional debug and
        ' exit, and drops do-not-disturb, on-top, forwarding, update and about. For example, with
        ' disable_actions False, show_log_form False and habilitar_mediaplayer True, the menu gets
        ' 12 entries, with the media player placed between mnuSep1 and mnuSep3.
        If disable_actions = True Then
            If frm_softphone.show_log_form = True Then
                ' mnuDebug is only created on the show_log_form paths; otherwise it stays Nothing
                ' and its click handler cannot fire.
                mnuDebug = New ToolStripMenuItem("Debug")
                MainMenu.Items.AddRange(New ToolStripItem() {mnuSoftphone, mnuConfig, mnuSep2, mnuDebug, mnuExit})
            Else
                MainMenu.Items.AddRange(New ToolStripItem() {mnuSoftphone, mnuConfig, mnuSep2, mnuExit})
            End If
        Else
            ' On this path the media player item is left out whatever the habilitar_mediaplayer
            ' setting says.
            If frm_softphone.show_log_form = True Then
                mnuDebug = New ToolStripMenuItem("Debug")
                MainMenu.Items.AddRange(New ToolStripItem() {mnudnd, mnuontop, mnucfw, mnuSep1, mnu_check_update, mnuSoftphone, mnuConfig, mnuSep2, mnuDebug, mnu_frm_sobre, mnuExit})
            Else
                If My.Settings.habilitar_mediaplayer = True Then
                    MainMenu.Items.AddRange(New ToolStripItem() {mnudnd, mnuontop, mnucfw, mnuSep1, mnu_media_player, mnuSep3, mnu_check_update, mnuSoftphone, mnuConfig, mnuSep2, mnu_frm_sobre, mnuExit})
                Else
                    MainMenu.Items.AddRange(New ToolStripItem() {mnudnd, mnuontop, mnucfw, mnuSep1, mnu_check_update, mnuSoftphone, mnuConfig, mnuSep2, mnu_frm_sobre, mnuExit})
                End If
            End If
        End If

        ' The tray takes the main form's icon, and the same MainMenu instance is shared with
        ' img_menu, so both places show the same items with the same images.
        frm_softphone.tray.Icon = frm_softphone.Icon
        frm_softphone.tray.Visible = True
        frm_softphone.tray.ContextMenuStrip = MainMenu

        frm_softphone.img_menu.ContextMenuStrip = MainMenu

        ' The audio-mode menu is built separately and attached only to img_audio_mode, independent
        ' of the branches above.
        mnu_config_mode = New ToolStripMenuItem("Configurações")
        mnu_config_mode.Image = frm_softphone.img_lib_config_preto.Image

        mnu_headset_mode = New ToolStripMenuItem("Headset")
        mnu_headset_mode.Image = frm_softphone.img_lib_headset.Image

        mnu_speaker_mode = New ToolStripMenuItem("Viva voz")
        mnu_speaker_mode.Image = frm_softphone.img_lib_speaker.Image

        audioModeMenu = New ContextMenuStrip
        audioModeMenu.Items.AddRange(New ToolStripItem() {mnu_headset_mode, mnu_speaker_mode, mnu_config_mode})
        frm_softphone.img_audio_mode.ContextMenuStrip = audioModeMenu

        ' The open-softphone entry starts hidden, and mnuSoftphone_Click hides it again right
        ' after showing the form.
        mnuSoftphone.Visible = False
        ' The on-top image starts from the saved setting, so the menu matches the persisted state
        ' at startup.
        If My.Settings.app_aways_on_top = True Then
            mnuontop.Image = frm_softphone.img_lib_menu_item_on.Image
        Else
            mnuontop.Image = frm_softphone.img_lib_menu_item_off.Image
        End If
    End Sub

    Private Sub mnu_media_player_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_media_player.Click
        frm_mediaplayer.Show()
    End Sub
    Private Sub mnu_frm_sobre_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_frm_sobre.Click
        frm_sobre.ShowDialog()
    End Sub

    Private Sub mnu_check_update_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_check_update.Click
        frm_check_update.check_for_updates()
    End Sub

    Private Sub mnu_config_mode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_config_mode.Click
        frm_audio_mode.Show()
    End Sub
    ''' <summary>
    ''' The indicator image and APP_AUDIO_MODE are set before set_audio_mode is called, so the mode
    ''' string is already updated when that method runs.
    ''' </summary>
    Private Sub mnu_headset_mode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_headset_mode.Click
        frm_softphone.img_audio_mode.Image = frm_softphone.img_lib_headset.Image
        frm_softphone.APP_AUDIO_MODE = "Headset"
        frm_softphone.set_audio_mode()
        add_sip_log("Modo Headset", 0)
    End Sub
    Private Sub mnu_speaker_mode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_speaker_mode.Click
        frm_softphone.img_audio_mode.Image = frm_softphone.img_lib_speaker.Image
        frm_softphone.APP_AUDIO_MODE = "Speaker"
        frm_softphone.set_audio_mode()
        add_sip_log("Modo Viva Voz", 0)
    End Sub

    Sub sysTrayEnd()


    End Sub

    Private Sub mnuConfig_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuConfig.Click
        ' When require_cbx_admin is set, the user goes through the authentication form instead of
        ' the basic settings form opening directly.
        If My.Settings.require_cbx_admin = False Then
            frm_basic_settings.Show()
        Else
            frm_autentica_usuario.Show()
        End If
    End Sub

    Private Sub mnuConfig2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuConfig2.Click
        frm_settings.Show()
    End Sub

    Private Sub mnuDebug_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDebug.Click
        ' The flag is set before the log form opens, so show_log_form is already True when
        ' frm_sip_log.Show runs.
        frm_softphone.show_log_form = True
        frm_sip_log.Show()
    End Sub

    ''' <summary>
    ''' The four frm_softphone timers are disabled so none of them ticks during shutdown. End then
    ''' stops the process at once, without running form closing events.
    ''' </summary>
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        frm_softphone.tmr_session.Enabled = False
        frm_softphone.tmr_play_ring.Enabled = False
        frm_softphone.tmr_form_rezise.Enabled = False
        frm_softphone.tmr_hardware_monitor.Enabled = False
        sysTrayEnd()
        End
    End Sub

    ''' <summary>
    ''' Showing the form again turns tmr_session back on, after mnuExit or other code has turned it
    ''' off.
    ''' </summary>
    Private Sub mnuSoftphone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSoftphone.Click
        frm_softphone.Show()
        frm_softphone.tmr_session.Enabled = True
        mnuSoftphone.Visible = False

    End Sub

    ''' <summary>
    ''' An empty APP_CFW means forwarding is off, and a click opens the transfer dialog modally with
    ''' its action label set to "Desvio". Any other value means forwarding is active, and a click
    ''' clears it everywhere: the string, the menu text and image, the SDK and the status label.
    ''' </summary>
    Private Sub mnucfw_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnucfw.Click
        If frm_softphone.APP_CFW = "" Then
            frm_transfer.lbl_acao.Text = "Desvio"
            frm_transfer.ShowDialog()
        Else
            frm_softphone.APP_CFW = ""
            mnucfw.Text = "Desvio"
            mnucfw.Image = frm_softphone.img_lib_menu_item_off.Image
            frm_softphone._sdkLib.disableCallForward()

            frm_softphone.lbl_cfw.Text = ""
            frm_softphone.lbl_cfw.Visible = False
            add_sip_log("Desvio desativado", 0)
        End If
    End Sub

    ''' <summary>
    ''' The branches only flip APP_DND and its indicators. The SDK call after them always receives
    ''' the new value, so the tray item works as a toggle: False becomes True and True becomes
    ''' False.
    ''' </summary>
    Private Sub mnudnd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnudnd.Click
        If frm_softphone.APP_DND = False Then
            frm_softphone.APP_DND = True
            frm_softphone.lbl_dnd.Visible = True
            mnudnd.Image = frm_softphone.img_lib_menu_item_on.Image
            add_sip_log("Não perturbe ativado", 0)
        Else
            frm_softphone.APP_DND = False
            frm_softphone.lbl_dnd.Visible = False
            mnudnd.Image = frm_softphone.img_lib_menu_item_off.Image
            add_sip_log("Não perturbe desativado", 0)
        End If
        frm_softphone._sdkLib.setDoNotDisturb(frm_softphone.APP_DND)
    End Sub

    ''' <summary>
    ''' The setting is inverted and saved before aways_on_top is applied, so the choice persists
    ''' even if applying it fails.
    ''' </summary>
    Private Sub mnuontop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuontop.Click
        If My.Settings.app_aways_on_top = True Then
            My.Settings.app_aways_on_top = False
        Else
            My.Settings.app_aways_on_top = True
        End If
        My.Settings.Save()
        aways_on_top(My.Settings.app_aways_on_top)
    End Sub

End Module
