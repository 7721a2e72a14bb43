''' <summary>
''' State of one call line (frm_softphone._CallSessions(1..6)).
''' </summary>
Public Class Session

    ''' <summary>
    ''' SDK session id of the call on this line; send_dtmf and start_stop_recording_call pass it to
    ''' _sdkLib, and reset sets it back to 0.
    ''' </summary>
    Private sessionId As Integer
    ''' <summary>
    ''' While this is False, img_backspace_Click may still delete digits from the number in
    ''' lbl_display.
    ''' </summary>
    Private sessionState As Boolean
    Private recvCallState As Boolean
    Private holdState As Boolean
    Private sessionVideo As Boolean
    Private earlyMedia As Boolean
    ''' <summary>
    ''' referCall and originCallSessionId are written only together, through setReferCall, and both
    ''' appear in wn_get_session.
    ''' </summary>
    Private referCall As Boolean
    Private originCallSessionId As Integer
    Private autoAnswer As Boolean
    ''' <summary>
    ''' Line number, shown as the first entry of wn_get_session.
    ''' </summary>
    Private line As Integer
    Private callerId As String
    Private callerIdName As String
    Private callDst As String
    Private callStart As String
    Private callWay As String
    Private videoCodec As String
    Private audioCodec As String
    Private cbxUid As String
    Private ctiId As String
    Private ctiAgentId As String
    ''' <summary>
    ''' Free-form state text written by wn_set_session_state; reset sets it to "IDLE", not to an
    ''' empty string.
    ''' </summary>
    Private state As String

    ''' <summary>
    ''' Back to an idle line.
    ''' </summary>
    Public Sub reset()
        ' Every field goes back to 0, False or "" except state. Until reset first runs, the String
        ' fields hold Nothing, not "".
        sessionId = 0
        sessionState = False
        recvCallState = False
        holdState = False
        sessionVideo = False
        earlyMedia = False
        referCall = False
        originCallSessionId = 0
        autoAnswer = False
        line = 0
        callerId = ""
        callerIdName = ""
        callDst = ""
        callStart = ""
        callWay = ""
        videoCodec = ""
        audioCodec = ""
        cbxUid = ""
        ctiId = ""
        ctiAgentId = ""
        state = "IDLE"
    End Sub

    ''' <summary>
    ''' The line in the order of the columns of lbl_test_call_conference.
    ''' </summary>
    Public Function wn_get_session() As String()
        ' The array has twenty-one entries, indexes 0 to 20. Booleans appear as "True" or "False",
        ' and indexes 6, 15, 16, 18 and 20 are always empty. sessionVideo, earlyMedia, autoAnswer,
        ' ctiId and ctiAgentId are not included.
        Return New String() {line.ToString(), callerId, callerIdName, callDst, callStart, callWay, "",
            videoCodec, audioCodec, sessionId.ToString(), holdState.ToString(), sessionState.ToString(),
            recvCallState.ToString(), originCallSessionId.ToString(), referCall.ToString(), "", "",
            cbxUid, "", state, ""}
    End Function

    Public Function getSessionId() As Integer
        Return sessionId
    End Function

    Public Sub setSessionId(sessionId As Integer)
        Me.sessionId = sessionId
    End Sub

    Public Function getSessionState() As Boolean
        Return sessionState
    End Function

    Public Sub setSessionState(state As Boolean)
        sessionState = state
    End Sub

    Public Function getRecvCallState() As Boolean
        Return recvCallState
    End Function

    Public Sub setRecvCallState(state As Boolean)
        recvCallState = state
    End Sub

    Public Function getHoldState() As Boolean
        Return holdState
    End Function

    Public Sub setHoldState(state As Boolean)
        holdState = state
    End Sub

    Public Function getSessionVideo() As Boolean
        Return sessionVideo
    End Function

    Public Sub setSessionVideo(state As Boolean)
        sessionVideo = state
    End Sub

    Public Function hasEarlyMedia() As Boolean
        Return earlyMedia
    End Function

    Public Sub setEarlyMedia(state As Boolean)
        earlyMedia = state
    End Sub

    Public Function isReferCall() As Boolean
        Return referCall
    End Function

    Public Function getOriginCallSessionId() As Integer
        Return originCallSessionId
    End Function

    ''' <summary>
    ''' No other member writes originCallSessionId, so a call with referCall False still overwrites
    ''' the origin id.
    ''' </summary>
    Public Sub setReferCall(referCall As Boolean, originCallSessionId As Integer)
        Me.referCall = referCall
        Me.originCallSessionId = originCallSessionId
    End Sub

    ''' <summary>
    ''' Stored as cbxUid, which is read back only as index 17 of wn_get_session.
    ''' </summary>
    Public Sub setSessionUid(uid As String)
        cbxUid = uid
    End Sub

    Public Function wn_get_auto_answer() As Boolean
        Return autoAnswer
    End Function

    ''' <summary>
    ''' Only stored here; wn_get_session does not include it.
    ''' </summary>
    Public Sub wn_set_auto_answer(state As Boolean)
        autoAnswer = state
    End Sub

    Public Function wn_get_cti_id() As String
        Return ctiId
    End Function

    Public Sub wn_set_cti_id(ctiId As String)
        Me.ctiId = ctiId
    End Sub

    Public Function wn_get_cti_agent_id() As String
        Return ctiAgentId
    End Function

    Public Sub wn_set_cti_agent_id(ctiAgentId As String)
        Me.ctiAgentId = ctiAgentId
    End Sub

    Public Function wn_get_session_state() As String
        Return state
    End Function

    ''' <summary>
    ''' Any string is accepted; nothing checks it against "IDLE" or any other value.
    ''' </summary>
    Public Sub wn_set_session_state(state As String)
        Me.state = state
    End Sub

    Public Sub wn_set_sessionLine(line As Integer)
        Me.line = line
    End Sub

    ''' <summary>
    ''' callerId and callerIdName fill indexes 1 and 2 of wn_get_session.
    ''' </summary>
    Public Sub wn_set_sessionCallerId(callerId As String)
        Me.callerId = callerId
    End Sub

    Public Sub wn_set_sessionCallerIdName(callerIdName As String)
        Me.callerIdName = callerIdName
    End Sub

    Public Sub wn_set_sessionCallDST(callDst As String)
        Me.callDst = callDst
    End Sub

    ''' <summary>
    ''' Kept as the caller's text, with no date parsing.
    ''' </summary>
    Public Sub wn_set_sessionCallStart(callStart As String)
        Me.callStart = callStart
    End Sub

    Public Sub wn_set_sessionWay(way As String)
        callWay = way
    End Sub

    ''' <summary>
    ''' Stored as given and returned at index 8 of wn_get_session, next to videoCodec at index 7.
    ''' </summary>
    Public Sub wn_set_sessionAudioCodec(audioCodecNames As String)
        audioCodec = audioCodecNames
    End Sub

    Public Sub wn_set_sessionVideoCodec(videoCodecNames As String)
        videoCodec = videoCodecNames
    End Sub

End Class
