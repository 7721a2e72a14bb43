''' <summary>
''' Which SIP server to register with, the registration attempts and the fail-over between
''' sip_server and sip_server2.
''' </summary>
Module mdl_controle_registro

    ''' <summary>
    ''' 1 = My.Settings.sip_server, any other value = My.Settings.sip_server2.
    ''' </summary>
    Public servidor_sip_registrar As Integer = 1

    ''' <summary>
    ''' Ticks of tmr_register_track passed without a registration since the last attempt.
    ''' </summary>
    Private tentativas_sem_registro As Integer = 0

    Private ultima_tentativa_registro As Date = Date.MinValue

    ''' <summary>
    ''' Unregistered ticks (10 s each) before the other server is tried.
    ''' </summary>
    Private Const MAX_TENTATIVAS As Integer = 2

    Public Sub checa_servidores_sip()
        If My.Settings.sip_server2.Trim = "" Then servidor_sip_registrar = 1
    End Sub

    Public Sub atualiza_tentativa_registro()
        ultima_tentativa_registro = Now
    End Sub

    ''' <summary>
    ''' The server showed signs of life: the count of failed attempts starts again.
    ''' </summary>
    Public Sub atualiza_check_sip_failover()
        tentativas_sem_registro = 0
    End Sub

    Public Sub checa_tentativa_registro()
        If frm_softphone._SIPLogined Then
            atualiza_check_sip_failover()
        ElseIf ultima_tentativa_registro <> Date.MinValue Then
            tentativas_sem_registro += 1
        End If
    End Sub

    ''' <summary>
    ''' After MAX_TENTATIVAS ticks without registration, registers again: on the other server
    ''' when sip_server2 is set, else on the same one.
    ''' </summary>
    Public Sub checa_fail_over()
        If tentativas_sem_registro < MAX_TENTATIVAS Then Return
        tentativas_sem_registro = 0
        If My.Settings.sip_server2.Trim <> "" Then
            servidor_sip_registrar = If(servidor_sip_registrar = 1, 2, 1)
        End If
        add_sip_log("Registrando em " & If(servidor_sip_registrar = 1, My.Settings.sip_server, My.Settings.sip_server2), 0)
        frm_softphone.deRegisterFromServer()
        frm_softphone.restartFromServer()
    End Sub

End Module
