' Stand-in for the PortSIP VoIP SDK (not available here): the callback interface that the SDK
' calls and frm_softphone implements.
Namespace PortSIP

    Public Interface SIPCallbackEvents
        Function onACTVTransferFailure(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, reason As String, code As Integer) As Integer
        Function onACTVTransferSuccess(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer) As Integer
        Function onAudioRawCallback(callbackObject As IntPtr, sessionId As Integer, callbackType As Integer, data() As Byte, dataLength As Integer, samplingFreqHz As Integer) As Integer
        Function onDialogStateUpdated(callbackIndex As Integer, callbackObject As Integer, BLFMonitoredUri As String, BLFDialogState As String, BLFDialogId As String, BLFDialogDirection As String) As Integer
        Function onInviteAnswered(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, callerDisplayName As String, caller As String, calleeDisplayName As String, callee As String, audioCodecNames As String, videoCodecNames As String, existsAudio As Boolean, existsVideo As Boolean, sipMessage As StringBuilder) As Integer
        Function onInviteBeginingForward(callbackIndex As Integer, callbackObject As Integer, forwardTo As String) As Integer
        Function onInviteClosed(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer) As Integer
        Function onInviteConnected(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer) As Integer
        Function onInviteFailure(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, reason As String, code As Integer, sipMessage As StringBuilder) As Integer
        Function onInviteIncoming(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, callerDisplayName As String, caller As String, calleeDisplayName As String, callee As String, audioCodecNames As String, videoCodecNames As String, existsAudio As Boolean, existsVideo As Boolean, sipMessage As StringBuilder) As Integer
        Function onInviteRinging(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, statusText As String, statusCode As Integer, sipMessage As StringBuilder) As Integer
        Function onInviteSessionProgress(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, audioCodecNames As String, videoCodecNames As String, existsEarlyMedia As Boolean, existsAudio As Boolean, existsVideo As Boolean, sipMessage As StringBuilder) As Integer
        Function onInviteTrying(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer) As Integer
        Function onInviteUpdated(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, audioCodecNames As String, videoCodecNames As String, existsAudio As Boolean, existsVideo As Boolean, sipMessage As StringBuilder) As Integer
        Function onPlayAudioFileFinished(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, fileName As String) As Integer
        Function onPlayVideoFileFinished(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer) As Integer
        Function onPresenceOffline(callbackIndex As Integer, callbackObject As Integer, fromDisplayName As String, from As String) As Integer
        Function onPresenceOnline(callbackIndex As Integer, callbackObject As Integer, fromDisplayName As String, from As String, stateText As String) As Integer
        Function onPresenceRecvSubscribe(callbackIndex As Integer, callbackObject As Integer, subscribeId As Integer, fromDisplayName As String, from As String, subject As String) As Integer
        Function onReceivedRefer(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, referId As Integer, [to] As String, from As String, referSipMessage As StringBuilder) As Integer
        Function onReceivedRtpPacket(callbackObject As IntPtr, sessionId As Integer, isAudio As Boolean, RTPPacket() As Byte, packetSize As Integer) As Integer
        Function onReceivedSignaling(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, signaling As StringBuilder) As Integer
        Function onRecvDtmfTone(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, tone As Integer) As Integer
        Function onRecvInfo(callbackIndex As Integer, callbackObject As Integer, infoMessage As StringBuilder) As Integer
        Function onRecvMessage(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, mimeType As String, subMimeType As String, messageData() As Byte, messageDataLength As Integer) As Integer
        Function onRecvNotifyOfSubscription(callbackIndex As Integer, callbackObject As Integer, subscribeId As Integer, notifyMsg As StringBuilder, contentData() As Byte, contentLenght As Integer) As Integer
        Function onRecvOptions(callbackIndex As Integer, callbackObject As Integer, optionsMessage As StringBuilder) As Integer
        Function onRecvOutOfDialogMessage(callbackIndex As Integer, callbackObject As Integer, fromDisplayName As String, from As String, toDisplayName As String, [to] As String, mimeType As String, subMimeType As String, messageData() As Byte, messageDataLength As Integer) As Integer
        Function onReferAccepted(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer) As Integer
        Function onReferRejected(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, reason As String, code As Integer) As Integer
        Function onRegisterFailure(callbackIndex As Integer, callbackObject As Integer, statusText As String, statusCode As Integer, sipMessage As StringBuilder) As Integer
        Function onRegisterSuccess(callbackIndex As Integer, callbackObject As Integer, statusText As String, statusCode As Integer, sipMessage As StringBuilder) As Integer
        Function onRemoteHold(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer) As Integer
        Function onRemoteUnHold(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, audioCodecNames As String, videoCodecNames As String, existsAudio As Boolean, existsVideo As Boolean) As Integer
        Function onSendMessageFailure(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, messageId As Integer, reason As String, code As Integer) As Integer
        Function onSendMessageSuccess(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, messageId As Integer) As Integer
        Function onSendOutOfDialogMessageFailure(callbackIndex As Integer, callbackObject As Integer, messageId As Integer, fromDisplayName As String, from As String, toDisplayName As String, [to] As String, reason As String, code As Integer) As Integer
        Function onSendOutOfDialogMessageSuccess(callbackIndex As Integer, callbackObject As Integer, messageId As Integer, fromDisplayName As String, from As String, toDisplayName As String, [to] As String) As Integer
        Function onSendingRtpPacket(callbackObject As IntPtr, sessionId As Integer, isAudio As Boolean, RTPPacket() As Byte, packetSize As Integer) As Integer
        Function onSendingSignaling(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, signaling As StringBuilder) As Integer
        Function onSubscriptionFailure(callbackIndex As Integer, callbackObject As Integer, subscribeId As Integer, statusCode As Integer) As Integer
        Function onSubscriptionTerminated(callbackIndex As Integer, callbackObject As Integer, subscribeId As Integer) As Integer
        Function onTransferRinging(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer) As Integer
        Function onTransferTrying(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer) As Integer
        Function onVideoRawCallback(callbackObject As IntPtr, sessionId As Integer, callbackType As Integer, width As Integer, height As Integer, data() As Byte, dataLength As Integer) As Integer
        Function onWaitingFaxMessage(callbackIndex As Integer, callbackObject As Integer, messageAccount As String, urgentNewMessageCount As Integer, urgentOldMessageCount As Integer, newMessageCount As Integer, oldMessageCount As Integer) As Integer
        Function onWaitingVoiceMessage(callbackIndex As Integer, callbackObject As Integer, messageAccount As String, urgentNewMessageCount As Integer, urgentOldMessageCount As Integer, newMessageCount As Integer, oldMessageCount As Integer) As Integer
    End Interface

End Namespace
