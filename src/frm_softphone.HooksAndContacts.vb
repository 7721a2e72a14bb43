Imports Newtonsoft.Json.Linq

Partial Public Class frm_softphone
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The central phonebook (name, number) fetched by sf_check_conatos; it lives while the
    ''' program runs.
    ''' </summary>
    Public lista_contatos As New List(Of String())

#Region "call hooks"

    Public Sub after_register()
        ' _SIPLogined still holds the previous state here, so only a new registration (not a
        ' refresh) updates the tray text.
        If _SIPLogined Then Return
        tray.Text = APP_NAME & " - " & My.Settings.sip_username
    End Sub

    ''' <summary>
    ''' An incoming call makes its line the current one while the current line holds no call.
    ''' </summary>
    Public Sub change_main_line(line As Integer)
        If line = _CurrentlyLine Then Return
        If _CallSessions(_CurrentlyLine).getSessionState() OrElse _CallSessions(_CurrentlyLine).getRecvCallState() Then Return
        ' _CurrentlyLine is moved first, so the combo box handler sees no change and does not
        ' answer the ringing line.
        _CurrentlyLine = line
        ComboBoxLines.SelectedIndex = line - 1
    End Sub

    Public Sub incoming_start_ring()
        Dim s = _CallSessions(_CurrentlyLine).wn_get_session()
        display_frm_popup(s(1), s(2), _CurrentlyLine, _CallSessions(_CurrentlyLine).getSessionId())
        open_cti_url("receber")
    End Sub

    Public Sub incoming_answer()
        open_cti_url("atender")
    End Sub

    Public Sub incoming_missed()
        open_cti_url("perder")
    End Sub

    Public Sub missedCall(callerIdFull As String, callerId As String)
        add_call_history("PERDIDA", callerIdFull, callerId)
    End Sub

    Public Sub outgoing_start()
        open_cti_url("efetuar")
    End Sub

    Public Sub outgoing_start_ring()
        add_debug_log("Destino chamando")
    End Sub

    Public Sub session_progress()
        add_debug_log("Sessão em andamento")
    End Sub

    Public Sub outgoing_answer()
        add_debug_log("Chamada atendida pelo destino")
    End Sub

    Public Sub connect_call()
        start_stop_recording_call(True)
    End Sub

    Public Sub on_hangup()
        start_stop_recording_call(False)
        open_cti_url("desligar")
    End Sub

    Public Function display_error_message(errorCode As Integer) As String
        Return "Erro ao atender a chamada (código " & errorCode.ToString() & ")"
    End Function

#End Region

#Region "contatos"

    Public Sub AtivarContatos()
        tmr_update_contatos.Enabled = My.Settings.agenda_centralizada
    End Sub

    ''' <summary>
    ''' Fetches the central phonebook from the PBX webservice.
    ''' </summary>
    Public Sub sf_check_conatos()
        Dim res As String = mivetro_request("comando=ListaContatos&data=" & My.Settings.sip_username)
        Try
            Dim o As JObject = JObject.Parse(res)
            If o.SelectToken("status").ToString() <> "200" Then Return
            lista_contatos.Clear()
            For Each c As JToken In o.SelectToken("dados")
                lista_contatos.Add(New String() {c("nome").ToString(), c("numero").ToString()})
            Next
        Catch ex As Exception
            writeExeption(ex.Message)
        End Try
    End Sub

#End Region

End Class
