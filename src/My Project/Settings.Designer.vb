Option Strict On
Option Explicit On

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.0.0.0"),
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property agenda_centralizada() As Boolean
            Get
                Return CType(Me("agenda_centralizada"), Boolean)
            End Get
            Set
                Me("agenda_centralizada") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property app_aways_on_top() As Boolean
            Get
                Return CType(Me("app_aways_on_top"), Boolean)
            End Get
            Set
                Me("app_aways_on_top") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property app_enable_video() As Boolean
            Get
                Return CType(Me("app_enable_video"), Boolean)
            End Get
            Set
                Me("app_enable_video") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property app_sf_size() As Integer
            Get
                Return CType(Me("app_sf_size"), Integer)
            End Get
            Set
                Me("app_sf_size") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property audio_aec() As Boolean
            Get
                Return CType(Me("audio_aec"), Boolean)
            End Get
            Set
                Me("audio_aec") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property audio_agc() As Boolean
            Get
                Return CType(Me("audio_agc"), Boolean)
            End Get
            Set
                Me("audio_agc") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property audio_ans() As Boolean
            Get
                Return CType(Me("audio_ans"), Boolean)
            End Get
            Set
                Me("audio_ans") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property audio_cgn() As Boolean
            Get
                Return CType(Me("audio_cgn"), Boolean)
            End Get
            Set
                Me("audio_cgn") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property audio_device_mic() As Integer
            Get
                Return CType(Me("audio_device_mic"), Integer)
            End Get
            Set
                Me("audio_device_mic") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property audio_device_ring() As Integer
            Get
                Return CType(Me("audio_device_ring"), Integer)
            End Get
            Set
                Me("audio_device_ring") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("7")>
        Public Property audio_device_ring_volume() As Integer
            Get
                Return CType(Me("audio_device_ring_volume"), Integer)
            End Get
            Set
                Me("audio_device_ring_volume") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property audio_device_speaker() As Integer
            Get
                Return CType(Me("audio_device_speaker"), Integer)
            End Get
            Set
                Me("audio_device_speaker") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property audio_device_speaker_mic() As Integer
            Get
                Return CType(Me("audio_device_speaker_mic"), Integer)
            End Get
            Set
                Me("audio_device_speaker_mic") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property audio_device_speaker_speaker() As Integer
            Get
                Return CType(Me("audio_device_speaker_speaker"), Integer)
            End Get
            Set
                Me("audio_device_speaker_speaker") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property audio_vad() As Boolean
            Get
                Return CType(Me("audio_vad"), Boolean)
            End Get
            Set
                Me("audio_vad") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property audiocodec_amr() As Boolean
            Get
                Return CType(Me("audiocodec_amr"), Boolean)
            End Get
            Set
                Me("audiocodec_amr") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property audiocodec_g722() As Boolean
            Get
                Return CType(Me("audiocodec_g722"), Boolean)
            End Get
            Set
                Me("audiocodec_g722") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property audiocodec_g7221() As Boolean
            Get
                Return CType(Me("audiocodec_g7221"), Boolean)
            End Get
            Set
                Me("audiocodec_g7221") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property audiocodec_g729() As Boolean
            Get
                Return CType(Me("audiocodec_g729"), Boolean)
            End Get
            Set
                Me("audiocodec_g729") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property audiocodec_gsm() As Boolean
            Get
                Return CType(Me("audiocodec_gsm"), Boolean)
            End Get
            Set
                Me("audiocodec_gsm") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property audiocodec_ilbc() As Boolean
            Get
                Return CType(Me("audiocodec_ilbc"), Boolean)
            End Get
            Set
                Me("audiocodec_ilbc") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property audiocodec_opus() As Boolean
            Get
                Return CType(Me("audiocodec_opus"), Boolean)
            End Get
            Set
                Me("audiocodec_opus") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property audiocodec_pcma() As Boolean
            Get
                Return CType(Me("audiocodec_pcma"), Boolean)
            End Get
            Set
                Me("audiocodec_pcma") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property audiocodec_pcmu() As Boolean
            Get
                Return CType(Me("audiocodec_pcmu"), Boolean)
            End Get
            Set
                Me("audiocodec_pcmu") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property audiocodec_speex() As Boolean
            Get
                Return CType(Me("audiocodec_speex"), Boolean)
            End Get
            Set
                Me("audiocodec_speex") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property auto_answer_video() As Boolean
            Get
                Return CType(Me("auto_answer_video"), Boolean)
            End Get
            Set
                Me("auto_answer_video") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property call_history_1() As String
            Get
                Return CType(Me("call_history_1"), String)
            End Get
            Set
                Me("call_history_1") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property call_history_2() As String
            Get
                Return CType(Me("call_history_2"), String)
            End Get
            Set
                Me("call_history_2") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property call_history_3() As String
            Get
                Return CType(Me("call_history_3"), String)
            End Get
            Set
                Me("call_history_3") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property call_history_4() As String
            Get
                Return CType(Me("call_history_4"), String)
            End Get
            Set
                Me("call_history_4") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property call_history_5() As String
            Get
                Return CType(Me("call_history_5"), String)
            End Get
            Set
                Me("call_history_5") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property call_history_6() As String
            Get
                Return CType(Me("call_history_6"), String)
            End Get
            Set
                Me("call_history_6") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property call_history_7() As String
            Get
                Return CType(Me("call_history_7"), String)
            End Get
            Set
                Me("call_history_7") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property call_history_8() As String
            Get
                Return CType(Me("call_history_8"), String)
            End Get
            Set
                Me("call_history_8") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property call_history_9() As String
            Get
                Return CType(Me("call_history_9"), String)
            End Get
            Set
                Me("call_history_9") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property call_history_10() As String
            Get
                Return CType(Me("call_history_10"), String)
            End Get
            Set
                Me("call_history_10") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property call_history_11() As String
            Get
                Return CType(Me("call_history_11"), String)
            End Get
            Set
                Me("call_history_11") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property call_history_12() As String
            Get
                Return CType(Me("call_history_12"), String)
            End Get
            Set
                Me("call_history_12") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property call_history_13() As String
            Get
                Return CType(Me("call_history_13"), String)
            End Get
            Set
                Me("call_history_13") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property call_history_14() As String
            Get
                Return CType(Me("call_history_14"), String)
            End Get
            Set
                Me("call_history_14") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property call_history_15() As String
            Get
                Return CType(Me("call_history_15"), String)
            End Get
            Set
                Me("call_history_15") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property call_history_16() As String
            Get
                Return CType(Me("call_history_16"), String)
            End Get
            Set
                Me("call_history_16") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property call_history_17() As String
            Get
                Return CType(Me("call_history_17"), String)
            End Get
            Set
                Me("call_history_17") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property call_history_18() As String
            Get
                Return CType(Me("call_history_18"), String)
            End Get
            Set
                Me("call_history_18") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property call_history_19() As String
            Get
                Return CType(Me("call_history_19"), String)
            End Get
            Set
                Me("call_history_19") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property call_history_20() As String
            Get
                Return CType(Me("call_history_20"), String)
            End Get
            Set
                Me("call_history_20") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property cti_atender() As Boolean
            Get
                Return CType(Me("cti_atender"), Boolean)
            End Get
            Set
                Me("cti_atender") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property cti_desligar() As Boolean
            Get
                Return CType(Me("cti_desligar"), Boolean)
            End Get
            Set
                Me("cti_desligar") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property cti_efetuar() As Boolean
            Get
                Return CType(Me("cti_efetuar"), Boolean)
            End Get
            Set
                Me("cti_efetuar") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property cti_perdida() As Boolean
            Get
                Return CType(Me("cti_perdida"), Boolean)
            End Get
            Set
                Me("cti_perdida") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property cti_receber() As Boolean
            Get
                Return CType(Me("cti_receber"), Boolean)
            End Get
            Set
                Me("cti_receber") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property cti_softphone() As Boolean
            Get
                Return CType(Me("cti_softphone"), Boolean)
            End Get
            Set
                Me("cti_softphone") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Background")>
        Public Property cti_tipo() As String
            Get
                Return CType(Me("cti_tipo"), String)
            End Get
            Set
                Me("cti_tipo") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property cti_url_atender() As String
            Get
                Return CType(Me("cti_url_atender"), String)
            End Get
            Set
                Me("cti_url_atender") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property cti_url_desligar() As String
            Get
                Return CType(Me("cti_url_desligar"), String)
            End Get
            Set
                Me("cti_url_desligar") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property cti_url_efetuar() As String
            Get
                Return CType(Me("cti_url_efetuar"), String)
            End Get
            Set
                Me("cti_url_efetuar") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property cti_url_perdida() As String
            Get
                Return CType(Me("cti_url_perdida"), String)
            End Get
            Set
                Me("cti_url_perdida") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property cti_url_receber() As String
            Get
                Return CType(Me("cti_url_receber"), String)
            End Get
            Set
                Me("cti_url_receber") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property disable_dsp() As Boolean
            Get
                Return CType(Me("disable_dsp"), Boolean)
            End Get
            Set
                Me("disable_dsp") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property enable_video_calls() As Boolean
            Get
                Return CType(Me("enable_video_calls"), Boolean)
            End Get
            Set
                Me("enable_video_calls") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property forcar_auto_atendimento() As Boolean
            Get
                Return CType(Me("forcar_auto_atendimento"), Boolean)
            End Get
            Set
                Me("forcar_auto_atendimento") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property geral_debug() As Boolean
            Get
                Return CType(Me("geral_debug"), Boolean)
            End Get
            Set
                Me("geral_debug") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property habilitar_mediaplayer() As Boolean
            Get
                Return CType(Me("habilitar_mediaplayer"), Boolean)
            End Get
            Set
                Me("habilitar_mediaplayer") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("30")>
        Public Property keep_alive() As Integer
            Get
                Return CType(Me("keep_alive"), Integer)
            End Get
            Set
                Me("keep_alive") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property permissoes_ramal_mivetro() As Boolean
            Get
                Return CType(Me("permissoes_ramal_mivetro"), Boolean)
            End Get
            Set
                Me("permissoes_ramal_mivetro") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property record_call() As Boolean
            Get
                Return CType(Me("record_call"), Boolean)
            End Get
            Set
                Me("record_call") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property record_call_path() As String
            Get
                Return CType(Me("record_call_path"), String)
            End Get
            Set
                Me("record_call_path") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property record_screen_path() As String
            Get
                Return CType(Me("record_screen_path"), String)
            End Get
            Set
                Me("record_screen_path") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property require_cbx_admin() As Boolean
            Get
                Return CType(Me("require_cbx_admin"), Boolean)
            End Get
            Set
                Me("require_cbx_admin") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property sip_auth_name() As String
            Get
                Return CType(Me("sip_auth_name"), String)
            End Get
            Set
                Me("sip_auth_name") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property sip_display_name() As String
            Get
                Return CType(Me("sip_display_name"), String)
            End Get
            Set
                Me("sip_display_name") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property sip_domain() As String
            Get
                Return CType(Me("sip_domain"), String)
            End Get
            Set
                Me("sip_domain") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property sip_password() As String
            Get
                Return CType(Me("sip_password"), String)
            End Get
            Set
                Me("sip_password") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("5060")>
        Public Property sip_port() As Integer
            Get
                Return CType(Me("sip_port"), Integer)
            End Get
            Set
                Me("sip_port") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property sip_register() As Boolean
            Get
                Return CType(Me("sip_register"), Boolean)
            End Get
            Set
                Me("sip_register") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property sip_server() As String
            Get
                Return CType(Me("sip_server"), String)
            End Get
            Set
                Me("sip_server") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property sip_server2() As String
            Get
                Return CType(Me("sip_server2"), String)
            End Get
            Set
                Me("sip_server2") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("None")>
        Public Property sip_srtp() As String
            Get
                Return CType(Me("sip_srtp"), String)
            End Get
            Set
                Me("sip_srtp") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("UDP")>
        Public Property sip_transport_type() As String
            Get
                Return CType(Me("sip_transport_type"), String)
            End Get
            Set
                Me("sip_transport_type") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property sip_username() As String
            Get
                Return CType(Me("sip_username"), String)
            End Get
            Set
                Me("sip_username") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property stun_port() As Integer
            Get
                Return CType(Me("stun_port"), Integer)
            End Get
            Set
                Me("stun_port") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property stun_server() As String
            Get
                Return CType(Me("stun_server"), String)
            End Get
            Set
                Me("stun_server") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property ts_update_check() As Long
            Get
                Return CType(Me("ts_update_check"), Long)
            End Get
            Set
                Me("ts_update_check") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("CIF")>
        Public Property video_resolution() As String
            Get
                Return CType(Me("video_resolution"), String)
            End Get
            Set
                Me("video_resolution") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property videocodec_h263() As Boolean
            Get
                Return CType(Me("videocodec_h263"), Boolean)
            End Get
            Set
                Me("videocodec_h263") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property videocodec_h2631998() As Boolean
            Get
                Return CType(Me("videocodec_h2631998"), Boolean)
            End Get
            Set
                Me("videocodec_h2631998") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property videocodec_h264() As Boolean
            Get
                Return CType(Me("videocodec_h264"), Boolean)
            End Get
            Set
                Me("videocodec_h264") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property videocodec_vp8() As Boolean
            Get
                Return CType(Me("videocodec_vp8"), Boolean)
            End Get
            Set
                Me("videocodec_vp8") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.SOFTPHONE.My.MySettings
            Get
                Return Global.SOFTPHONE.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
