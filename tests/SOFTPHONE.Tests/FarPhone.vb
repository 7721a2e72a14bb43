Imports System.Collections.Concurrent
Imports System.Text
Imports SOFTPHONE.PortSIP

''' <summary>
''' The far end of the call tests: a second phone on the SDK stand-in that records every callback
''' as "name sessionId detail" and answers, rejects, calls and hangs up on request.
''' </summary>
Public Class FarPhone
    Implements SIPCallbackEvents

    ''' <summary>
    ''' Every callback appends one "name sessionId detail" line. A concurrent queue lets callbacks
    ''' add entries while tests enumerate it, and each enumeration sees a snapshot.
    ''' </summary>
    Public ReadOnly Events As New ConcurrentQueue(Of String)
    ''' <summary>
    ''' Public so tests can drive the far end directly, e.g. with answerCall and hangUp.
    ''' </summary>
    Public ReadOnly Sdk As PortSIPLib
    ''' <summary>
    ''' Session of the most recent incoming call. Only Note sets it, on onInviteIncoming, and tests
    ''' answer this session.
    ''' </summary>
    Public LastSession As Integer
    ''' <summary>
    ''' Session id returned by Sdk.call in Dial; tests hang up the outgoing call with it.
    ''' </summary>
    Public LastCall As Integer
    ''' <summary>
    ''' Refer id from the latest onReceivedRefer, kept here because Note stores only a name, a
    ''' session and a detail.
    ''' </summary>
    Public LastReferId As Integer

    Public Sub New(extension As String, Optional password As String = "1234")
        ' This object is passed to the SDK as its callback sink, so each SDK event lands in one of
        ' the methods below.
        Sdk = New PortSIPLib(0, 0, Me)
        ' UDP on all interfaces with logging off, on a random local port from 20000 to 29999
        ' (Random.Next excludes its upper bound).
        Sdk.initialize(TRANSPORT_TYPE.TRANSPORT_UDP, "0.0.0.0", New Random().Next(20000, 30000), PORTSIP_LOG_LEVEL.PORTSIP_LOG_NONE, "", 6, "FarPhone", 0, 0, "", "", False)
        Sdk.setUser(extension, "Far " & extension, extension, password, "", "127.0.0.1", 5060, "", 0, "", 0)
        ' PCMU is the only audio codec added.
        Sdk.addAudioCodec(AUDIOCODEC_TYPE.AUDIOCODEC_PCMU)
        ' The registration result is not awaited here. It arrives as onRegisterSuccess or
        ' onRegisterFailure, which callers wait for, as CallTests.SetUp does.
        Sdk.registerServer(120, 0)
    End Sub

    Public Sub Dial(number As String)
        ' Overwrites LastCall on every dial, so only the latest outgoing call can be hung up
        ' through it.
        LastCall = Sdk.call(number, True, False)
    End Sub

    Public Function Has(name As String) As Boolean
        ' The name must be followed by a space. So Has("onInvite") does not match
        ' "onInviteIncoming 3 1002", while an exact callback name matches, because Note always
        ' puts a space after it.
        Return Events.Any(Function(e) e.StartsWith(name & " "))
    End Function

    Public Function WaitEvent(name As String, Optional seconds As Double = 10) As Boolean
        ' Events recorded at any time count, including ones from before this call. Waiting a
        ' second time for the same name therefore returns at once.
        Return WaitFor(Function() Has(name), seconds)
    End Function

    Public Sub Close()
        ' Unregisters first, while the SDK is still initialized, then tears the SDK down.
        Sdk.unRegisterServer()
        Sdk.unInitialize()
    End Sub

    ''' <summary>
    ''' The single recorder behind every callback. Its detail parameter is a String, so integer
    ''' details such as codes, tones and status codes are turned into their decimal text.
    ''' </summary>
    Private Function Note(name As String, sessionId As Integer, Optional detail As String = "") As Integer
        ' LastSession changes only here and only for onInviteIncoming, so it always holds the most
        ' recent incoming session.
        If name = "onInviteIncoming" Then LastSession = sessionId
        ' For example, session 5 rejected with 486 gives "onInviteFailure 5 486". An empty detail
        ' leaves the entry ending in a space, which Has relies on for the name match.
        Events.Enqueue(name & " " & sessionId & " " & detail)
        ' Every callback returns this 0 to the SDK.
        Return 0
    End Function

    ''' <summary>
    ''' Transfer results keep only the session; the reason and code are dropped.
    ''' </summary>
    Public Function onACTVTransferFailure(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, reason As String, code As Integer) As Integer Implements SIPCallbackEvents.onACTVTransferFailure
        Return Note("onACTVTransferFailure", sessionId, "")
    End Function

    Public Function onACTVTransferSuccess(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer) As Integer Implements SIPCallbackEvents.onACTVTransferSuccess
        Return Note("onACTVTransferSuccess", sessionId, "")
    End Function

    ''' <summary>
    ''' The raw audio data is not kept, but each call of this callback still adds an entry.
    ''' </summary>
    Public Function onAudioRawCallback(callbackObject As IntPtr, sessionId As Integer, callbackType As Integer, data() As Byte, dataLength As Integer, samplingFreqHz As Integer) As Integer Implements SIPCallbackEvents.onAudioRawCallback
        Return Note("onAudioRawCallback", sessionId, "")
    End Function

    ''' <summary>
    ''' Callbacks without a session id are recorded with 0 in its place.
    ''' </summary>
    Public Function onDialogStateUpdated(callbackIndex As Integer, callbackObject As Integer, BLFMonitoredUri As String, BLFDialogState As String, BLFDialogId As String, BLFDialogDirection As String) As Integer Implements SIPCallbackEvents.onDialogStateUpdated
        Return Note("onDialogStateUpdated", 0, "")
    End Function

    ''' <summary>
    ''' Only the session is kept. The caller, callee, codecs, media flags and SIP message are
    ''' dropped.
    ''' </summary>
    Public Function onInviteAnswered(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, callerDisplayName As String, caller As String, calleeDisplayName As String, callee As String, audioCodecNames As String, videoCodecNames As String, existsAudio As Boolean, existsVideo As Boolean, sipMessage As StringBuilder) As Integer Implements SIPCallbackEvents.onInviteAnswered
        Return Note("onInviteAnswered", sessionId, "")
    End Function

    ''' <summary>
    ''' There is no session here, so the forward target becomes the detail.
    ''' </summary>
    Public Function onInviteBeginingForward(callbackIndex As Integer, callbackObject As Integer, forwardTo As String) As Integer Implements SIPCallbackEvents.onInviteBeginingForward
        Return Note("onInviteBeginingForward", 0, forwardTo)
    End Function

    ''' <summary>
    ''' DialFromKeypadAndEnterIsAnsweredAndTimed waits on this after the softphone hangs up.
    ''' </summary>
    Public Function onInviteClosed(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer) As Integer Implements SIPCallbackEvents.onInviteClosed
        Return Note("onInviteClosed", sessionId, "")
    End Function

    ''' <summary>
    ''' Tests wait on this to know that the softphone's answer reached the far end.
    ''' </summary>
    Public Function onInviteConnected(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer) As Integer Implements SIPCallbackEvents.onInviteConnected
        Return Note("onInviteConnected", sessionId, "")
    End Function

    ''' <summary>
    ''' The status code becomes the detail, which RejectedCallIsMissedAndTheCallerGetsBusy matches
    ''' as " 486" at the end of the entry; the reason text is dropped.
    ''' </summary>
    Public Function onInviteFailure(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, reason As String, code As Integer, sipMessage As StringBuilder) As Integer Implements SIPCallbackEvents.onInviteFailure
        Return Note("onInviteFailure", sessionId, code)
    End Function

    ''' <summary>
    ''' Keeps the caller as the detail and, through Note, sets LastSession for a later answerCall.
    ''' </summary>
    Public Function onInviteIncoming(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, callerDisplayName As String, caller As String, calleeDisplayName As String, callee As String, audioCodecNames As String, videoCodecNames As String, existsAudio As Boolean, existsVideo As Boolean, sipMessage As StringBuilder) As Integer Implements SIPCallbackEvents.onInviteIncoming
        Return Note("onInviteIncoming", sessionId, caller)
    End Function

    ''' <summary>
    ''' The status text and code are dropped, so unlike onInviteFailure the entry does not show
    ''' which code arrived.
    ''' </summary>
    Public Function onInviteRinging(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, statusText As String, statusCode As Integer, sipMessage As StringBuilder) As Integer Implements SIPCallbackEvents.onInviteRinging
        Return Note("onInviteRinging", sessionId, "")
    End Function

    ''' <summary>
    ''' The early-media flag is not kept, so an entry cannot show whether early media was offered.
    ''' </summary>
    Public Function onInviteSessionProgress(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, audioCodecNames As String, videoCodecNames As String, existsEarlyMedia As Boolean, existsAudio As Boolean, existsVideo As Boolean, sipMessage As StringBuilder) As Integer Implements SIPCallbackEvents.onInviteSessionProgress
        Return Note("onInviteSessionProgress", sessionId, "")
    End Function

    Public Function onInviteTrying(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer) As Integer Implements SIPCallbackEvents.onInviteTrying
        Return Note("onInviteTrying", sessionId, "")
    End Function

    ''' <summary>
    ''' A re-negotiated session leaves only its id; the new codec names are not recorded.
    ''' </summary>
    Public Function onInviteUpdated(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, audioCodecNames As String, videoCodecNames As String, existsAudio As Boolean, existsVideo As Boolean, sipMessage As StringBuilder) As Integer Implements SIPCallbackEvents.onInviteUpdated
        Return Note("onInviteUpdated", sessionId, "")
    End Function

    Public Function onPlayAudioFileFinished(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, fileName As String) As Integer Implements SIPCallbackEvents.onPlayAudioFileFinished
        Return Note("onPlayAudioFileFinished", sessionId, "")
    End Function

    Public Function onPlayVideoFileFinished(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer) As Integer Implements SIPCallbackEvents.onPlayVideoFileFinished
        Return Note("onPlayVideoFileFinished", sessionId, "")
    End Function

    ''' <summary>
    ''' Presence events carry no session and are recorded with 0 and no sender.
    ''' </summary>
    Public Function onPresenceOffline(callbackIndex As Integer, callbackObject As Integer, fromDisplayName As String, from As String) As Integer Implements SIPCallbackEvents.onPresenceOffline
        Return Note("onPresenceOffline", 0, "")
    End Function

    Public Function onPresenceOnline(callbackIndex As Integer, callbackObject As Integer, fromDisplayName As String, from As String, stateText As String) As Integer Implements SIPCallbackEvents.onPresenceOnline
        Return Note("onPresenceOnline", 0, "")
    End Function

    Public Function onPresenceRecvSubscribe(callbackIndex As Integer, callbackObject As Integer, subscribeId As Integer, fromDisplayName As String, from As String, subject As String) As Integer Implements SIPCallbackEvents.onPresenceRecvSubscribe
        Return Note("onPresenceRecvSubscribe", 0, "")
    End Function

    ''' <summary>
    ''' The refer id is stored before Note enqueues the entry, so a test that sees "onReceivedRefer"
    ''' can then read LastReferId. The refer target becomes the detail.
    ''' </summary>
    Public Function onReceivedRefer(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, referId As Integer, [to] As String, from As String, referSipMessage As StringBuilder) As Integer Implements SIPCallbackEvents.onReceivedRefer
        LastReferId = referId
        Return Note("onReceivedRefer", sessionId, [to])
    End Function

    ''' <summary>
    ''' Each RTP packet reported here adds an entry, so the queue keeps growing for as long as these
    ''' callbacks arrive.
    ''' </summary>
    Public Function onReceivedRtpPacket(callbackObject As IntPtr, sessionId As Integer, isAudio As Boolean, RTPPacket() As Byte, packetSize As Integer) As Integer Implements SIPCallbackEvents.onReceivedRtpPacket
        Return Note("onReceivedRtpPacket", sessionId, "")
    End Function

    ''' <summary>
    ''' The signaling text is dropped; the entry records only that a message came in on the session.
    ''' </summary>
    Public Function onReceivedSignaling(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, signaling As StringBuilder) As Integer Implements SIPCallbackEvents.onReceivedSignaling
        Return Note("onReceivedSignaling", sessionId, "")
    End Function

    Public Function onRecvDtmfTone(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, tone As Integer) As Integer Implements SIPCallbackEvents.onRecvDtmfTone
        ' The tone number becomes the detail.
        Return Note("onRecvDtmfTone", sessionId, tone)
    End Function

    Public Function onRecvInfo(callbackIndex As Integer, callbackObject As Integer, infoMessage As StringBuilder) As Integer Implements SIPCallbackEvents.onRecvInfo
        Return Note("onRecvInfo", 0, "")
    End Function

    ''' <summary>
    ''' The message body and its MIME types are not kept.
    ''' </summary>
    Public Function onRecvMessage(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, mimeType As String, subMimeType As String, messageData() As Byte, messageDataLength As Integer) As Integer Implements SIPCallbackEvents.onRecvMessage
        Return Note("onRecvMessage", sessionId, "")
    End Function

    ''' <summary>
    ''' The subscription id and the NOTIFY content are dropped, leaving session 0.
    ''' </summary>
    Public Function onRecvNotifyOfSubscription(callbackIndex As Integer, callbackObject As Integer, subscribeId As Integer, notifyMsg As StringBuilder, contentData() As Byte, contentLenght As Integer) As Integer Implements SIPCallbackEvents.onRecvNotifyOfSubscription
        Return Note("onRecvNotifyOfSubscription", 0, "")
    End Function

    Public Function onRecvOptions(callbackIndex As Integer, callbackObject As Integer, optionsMessage As StringBuilder) As Integer Implements SIPCallbackEvents.onRecvOptions
        Return Note("onRecvOptions", 0, "")
    End Function

    ''' <summary>
    ''' Out-of-dialog messages have no session, so neither sender nor body appears in the entry.
    ''' </summary>
    Public Function onRecvOutOfDialogMessage(callbackIndex As Integer, callbackObject As Integer, fromDisplayName As String, from As String, toDisplayName As String, [to] As String, mimeType As String, subMimeType As String, messageData() As Byte, messageDataLength As Integer) As Integer Implements SIPCallbackEvents.onRecvOutOfDialogMessage
        Return Note("onRecvOutOfDialogMessage", 0, "")
    End Function

    Public Function onReferAccepted(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer) As Integer Implements SIPCallbackEvents.onReferAccepted
        Return Note("onReferAccepted", sessionId, "")
    End Function

    ''' <summary>
    ''' The rejection reason and code are dropped; only the session remains.
    ''' </summary>
    Public Function onReferRejected(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, reason As String, code As Integer) As Integer Implements SIPCallbackEvents.onReferRejected
        Return Note("onReferRejected", sessionId, "")
    End Function

    ''' <summary>
    ''' The status code becomes the detail, with session 0.
    ''' </summary>
    Public Function onRegisterFailure(callbackIndex As Integer, callbackObject As Integer, statusText As String, statusCode As Integer, sipMessage As StringBuilder) As Integer Implements SIPCallbackEvents.onRegisterFailure
        Return Note("onRegisterFailure", 0, statusCode)
    End Function

    Public Function onRegisterSuccess(callbackIndex As Integer, callbackObject As Integer, statusText As String, statusCode As Integer, sipMessage As StringBuilder) As Integer Implements SIPCallbackEvents.onRegisterSuccess
        ' CallTests.SetUp and RecordedCallLeavesItsFileUnderTheDatedFolder wait on this before
        ' dialing.
        Return Note("onRegisterSuccess", 0, "")
    End Function

    Public Function onRemoteHold(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer) As Integer Implements SIPCallbackEvents.onRemoteHold
        Return Note("onRemoteHold", sessionId, "")
    End Function

    ''' <summary>
    ''' The codec details that arrive with an unhold are not recorded.
    ''' </summary>
    Public Function onRemoteUnHold(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, audioCodecNames As String, videoCodecNames As String, existsAudio As Boolean, existsVideo As Boolean) As Integer Implements SIPCallbackEvents.onRemoteUnHold
        Return Note("onRemoteUnHold", sessionId, "")
    End Function

    ''' <summary>
    ''' The message id is not kept, so results for several messages on one session cannot be told
    ''' apart.
    ''' </summary>
    Public Function onSendMessageFailure(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, messageId As Integer, reason As String, code As Integer) As Integer Implements SIPCallbackEvents.onSendMessageFailure
        Return Note("onSendMessageFailure", sessionId, "")
    End Function

    Public Function onSendMessageSuccess(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, messageId As Integer) As Integer Implements SIPCallbackEvents.onSendMessageSuccess
        Return Note("onSendMessageSuccess", sessionId, "")
    End Function

    ''' <summary>
    ''' Out-of-dialog send results keep neither the message id nor the addresses, only the event
    ''' name and 0.
    ''' </summary>
    Public Function onSendOutOfDialogMessageFailure(callbackIndex As Integer, callbackObject As Integer, messageId As Integer, fromDisplayName As String, from As String, toDisplayName As String, [to] As String, reason As String, code As Integer) As Integer Implements SIPCallbackEvents.onSendOutOfDialogMessageFailure
        Return Note("onSendOutOfDialogMessageFailure", 0, "")
    End Function

    Public Function onSendOutOfDialogMessageSuccess(callbackIndex As Integer, callbackObject As Integer, messageId As Integer, fromDisplayName As String, from As String, toDisplayName As String, [to] As String) As Integer Implements SIPCallbackEvents.onSendOutOfDialogMessageSuccess
        Return Note("onSendOutOfDialogMessageSuccess", 0, "")
    End Function

    ''' <summary>
    ''' Each outgoing packet reported adds an entry, just as received ones do.
    ''' </summary>
    Public Function onSendingRtpPacket(callbackObject As IntPtr, sessionId As Integer, isAudio As Boolean, RTPPacket() As Byte, packetSize As Integer) As Integer Implements SIPCallbackEvents.onSendingRtpPacket
        Return Note("onSendingRtpPacket", sessionId, "")
    End Function

    ''' <summary>
    ''' The outgoing SIP text is not kept.
    ''' </summary>
    Public Function onSendingSignaling(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer, signaling As StringBuilder) As Integer Implements SIPCallbackEvents.onSendingSignaling
        Return Note("onSendingSignaling", sessionId, "")
    End Function

    ''' <summary>
    ''' The subscription id and status code are dropped; the entry shows session 0.
    ''' </summary>
    Public Function onSubscriptionFailure(callbackIndex As Integer, callbackObject As Integer, subscribeId As Integer, statusCode As Integer) As Integer Implements SIPCallbackEvents.onSubscriptionFailure
        Return Note("onSubscriptionFailure", 0, "")
    End Function

    Public Function onSubscriptionTerminated(callbackIndex As Integer, callbackObject As Integer, subscribeId As Integer) As Integer Implements SIPCallbackEvents.onSubscriptionTerminated
        Return Note("onSubscriptionTerminated", 0, "")
    End Function

    ''' <summary>
    ''' Transfer progress keeps only the session.
    ''' </summary>
    Public Function onTransferRinging(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer) As Integer Implements SIPCallbackEvents.onTransferRinging
        Return Note("onTransferRinging", sessionId, "")
    End Function

    Public Function onTransferTrying(callbackIndex As Integer, callbackObject As Integer, sessionId As Integer) As Integer Implements SIPCallbackEvents.onTransferTrying
        Return Note("onTransferTrying", sessionId, "")
    End Function

    ''' <summary>
    ''' Video frames, like audio frames, are not kept.
    ''' </summary>
    Public Function onVideoRawCallback(callbackObject As IntPtr, sessionId As Integer, callbackType As Integer, width As Integer, height As Integer, data() As Byte, dataLength As Integer) As Integer Implements SIPCallbackEvents.onVideoRawCallback
        Return Note("onVideoRawCallback", sessionId, "")
    End Function

    Public Function onWaitingFaxMessage(callbackIndex As Integer, callbackObject As Integer, messageAccount As String, urgentNewMessageCount As Integer, urgentOldMessageCount As Integer, newMessageCount As Integer, oldMessageCount As Integer) As Integer Implements SIPCallbackEvents.onWaitingFaxMessage
        Return Note("onWaitingFaxMessage", 0, "")
    End Function

    ''' <summary>
    ''' The message counts are dropped, so the entry shows only that a notice arrived.
    ''' </summary>
    Public Function onWaitingVoiceMessage(callbackIndex As Integer, callbackObject As Integer, messageAccount As String, urgentNewMessageCount As Integer, urgentOldMessageCount As Integer, newMessageCount As Integer, oldMessageCount As Integer) As Integer Implements SIPCallbackEvents.onWaitingVoiceMessage
        Return Note("onWaitingVoiceMessage", 0, "")
    End Function

End Class
