' Stand-in for the PortSIP VoIP SDK written for this project (the SDK is not available here):
' PortSIPLib with the members that frm_softphone calls. Signalling is
' real SIP over UDP (RFC 3261 subset): REGISTER with digest authentication and refresh, calls through
' the server (INVITE/CANCEL/ACK/BYE, 3xx follow-up, 401/407 retry), hold by re-INVITE, REFER/NOTIFY,
' do-not-disturb and call forwarding. Callbacks come from a thread of the stand-in, never from the
' caller's thread. Media is a plain stand-in: one playout and one recording device, no camera,
' volumes, mute, chosen devices and the conference's sessions kept (no mixing), media calls return
' success; of RTP only RFC 2833 DTMF events travel.
Imports System.Collections.Concurrent
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Namespace PortSIP

    Public Class PortSIPLib

        Private Const AllowedMethods As String = "INVITE, ACK, CANCEL, BYE, REFER, NOTIFY, OPTIONS, INFO, MESSAGE"
        Private Const CallbackGraceMs As Integer = 100

        ''' <summary>A request (or a 2xx to an INVITE) retransmitted until answered, then given up.</summary>
        Private Class Pending
            Public Key As String
            Public Data As String
            Public Target As IPEndPoint
            Public SessionId As Integer
            Public Interval As Integer = 500
            Public NextSend As DateTime
            Public Deadline As DateTime
            Public OnTimeout As Action
        End Class

        ''' <summary>A REFER received in a dialog, waiting for acceptRefer or rejectRefer.</summary>
        Private Class ReceivedRefer
            Public SessionId As Integer
            Public Request As SipMessage
            Public Peer As IPEndPoint
        End Class

        Private ReadOnly _events As SIPCallbackEvents
        Private ReadOnly _lock As New Object()
        Private _socket As UdpClient
        Private _receiver As Thread
        Private _queue As BlockingCollection(Of KeyValuePair(Of DateTime, Action))
        Private _ticker As System.Threading.Timer
        Private _bindAny As Boolean = True
        Private _localIP As String = "127.0.0.1"
        Private _localPort As Integer
        Private _userAgent As String = "SIP stand-in"

        ' account (setUser)
        Private _user As String
        Private _displayName As String
        Private _authName As String
        Private _password As String
        Private _domain As String
        Private _serverHost As String
        Private _serverPort As Integer
        Private _serverEP As IPEndPoint

        ' registration
        Private _regCallId As String
        Private _regTag As String
        Private _regCSeq As Integer
        Private _regWanted As Integer          ' expiry asked by registerServer
        Private _regCurrent As Integer         ' expiry of the REGISTER in flight (0 = unregister)
        Private _regAuthTried As Boolean
        Private _regRetries As Integer
        Private _regChallenge As String
        Private _regAuthHeader As String
        Private _nonceCount As Integer
        Private _refreshAt As DateTime = DateTime.MaxValue

        ' calls
        Private ReadOnly _calls As New Dictionary(Of Integer, SipCall)
        Private _lastSessionId As Integer
        Private ReadOnly _refers As New Dictionary(Of Integer, ReceivedRefer)
        Private _lastReferId As Integer
        Private ReadOnly _pending As New List(Of Pending)
        Private _doNotDisturb As Boolean
        Private _forwardTo As String
        Private _forwardBusyOnly As Boolean

        ' codecs and media stand-in
        Private ReadOnly _audioCodecs As New List(Of AUDIOCODEC_TYPE)
        Private ReadOnly _videoCodecs As New List(Of VIDEOCODEC_TYPE)
        Private _micVolume As Integer = 255
        Private _speakerVolume As Integer = 255
        Private _micMuted As Boolean
        Private _recordingDeviceId As Integer = -1     ' -1: the system's default device
        Private _playoutDeviceId As Integer = -1
        Private _conference As Boolean
        Private ReadOnly _conferenceMembers As New List(Of Integer)

        ''' <summary>
        ''' callbackIndex and callbackObject are ignored: every callback in this stub passes 0 and 0
        ''' as its first two arguments, where the SDK hands back the values given to this
        ''' constructor.
        ''' </summary>
        Public Sub New(callbackIndex As Integer, callbackObject As Integer, callbackEvents As SIPCallbackEvents)
            _events = callbackEvents
        End Sub

        ''' <summary>
        ''' No native handlers exist to create or release here, since callbacks go straight to the
        ''' SIPCallbackEvents given to the constructor, so this and releaseCallbackHandlers only
        ''' return 0.
        ''' </summary>
        Public Function createCallbackHandlers() As Integer
            Return 0
        End Function

        Public Function releaseCallbackHandlers() As Integer
            Return 0
        End Function

#Region "start and stop"
        ''' <summary>
        ''' Only UDP is used whatever transport is asked for, so TCP, TLS and the TLS certificate
        ''' settings have no effect; the log level and log file, maxCallLines and the device layers
        ''' are ignored too, so no log is written and the number of calls is not capped.
        ''' </summary>
        Public Function initialize(transport As TRANSPORT_TYPE, localIP As String, localSIPPort As Integer, logLevel As PORTSIP_LOG_LEVEL, logFilePath As String, maxCallLines As Integer, sipAgent As String, audioDeviceLayer As Integer, videoDeviceLayer As Integer, TLSCertificatesRootPath As String, TLSCipherList As String, verifyTLSCertificate As Boolean) As Integer
            SyncLock _lock
                If _socket IsNot Nothing Then Return -1
                Dim bindAddress As IPAddress = Nothing
                If Not IPAddress.TryParse(If(localIP, ""), bindAddress) Then bindAddress = IPAddress.Any
                Try
                    _socket = BindUdp(New IPEndPoint(bindAddress, localSIPPort))
                Catch ex As SocketException
                    _socket = Nothing
                    Return -1
                End Try
                Try
                    ' Windows reports an ICMP "port unreachable" as a reset of the UDP socket: turn that off.
                    _socket.Client.IOControl(-1744830452, New Byte() {0, 0, 0, 0}, Nothing)
                Catch ex As Exception
                End Try
                _bindAny = bindAddress.Equals(IPAddress.Any)
                If Not _bindAny Then _localIP = bindAddress.ToString()
                _localPort = CType(_socket.Client.LocalEndPoint, IPEndPoint).Port
                If Not String.IsNullOrEmpty(sipAgent) Then _userAgent = sipAgent

                Dim queue As New BlockingCollection(Of KeyValuePair(Of DateTime, Action))()
                _queue = queue
                Dim dispatcher As New Thread(Sub() Dispatch(queue)) With {.IsBackground = True, .Name = "SIP callbacks"}
                dispatcher.Start()
                Dim sock = _socket
                _receiver = New Thread(Sub() ReceiveLoop(sock)) With {.IsBackground = True, .Name = "SIP receive"}
                _receiver.Start()
                _ticker = New System.Threading.Timer(AddressOf Tick, Nothing, 100, 100)
            End SyncLock
            Return 0
        End Function

        Public Function unInitialize() As Integer
            ' Give an unREGISTER in flight a moment to be answered (and challenged) before closing.
            Dim waitUntil = DateTime.UtcNow.AddMilliseconds(1500)
            Do While DateTime.UtcNow < waitUntil
                SyncLock _lock
                    If Not _pending.Any(Function(p) p.Key.EndsWith("|REGISTER", StringComparison.Ordinal)) OrElse _regCurrent <> 0 Then Exit Do
                End SyncLock
                Thread.Sleep(20)
            Loop
            Dim receiver As Thread
            SyncLock _lock
                If _socket Is Nothing Then Return 0
                Dim sock = _socket
                _socket = Nothing
                sock.Close()
                If _ticker IsNot Nothing Then _ticker.Dispose()
                _ticker = Nothing
                For Each c In _calls.Values
                    c.CloseMedia()
                Next
                _calls.Clear()
                _refers.Clear()
                _pending.Clear()
                _refreshAt = DateTime.MaxValue
                _regCallId = Nothing
                If _queue IsNot Nothing Then _queue.CompleteAdding()
                _queue = Nothing          ' callbacks still queued are dropped
                receiver = _receiver
                _receiver = Nothing
            End SyncLock
            If receiver IsNot Nothing AndAlso receiver IsNot Thread.CurrentThread Then receiver.Join(1000)
            Return 0
        End Function

        ' A licence check: the stand-in has no licence to grant and refuses every key.
        Public Function setLicenseKey(key As String) As Integer
            Return -1
        End Function

        ''' <summary>
        ''' stunServer and stunServerPort are ignored, so no STUN lookup is made and Contact and Via
        ''' carry the local address found by LocalAddressFor or the bound one, not a public address.
        ''' </summary>
        Public Function setUser(userName As String, displayName As String, authName As String, password As String, userDomain As String, sipServer As String, sipServerPort As Integer, stunServer As String, stunServerPort As Integer, outboundServer As String, outboundServerPort As Integer) As Integer
            If String.IsNullOrEmpty(userName) OrElse String.IsNullOrEmpty(sipServer) Then Return -1
            Dim port = If(sipServerPort > 0, sipServerPort, 5060)
            Dim nextHop = ResolveHost(If(String.IsNullOrEmpty(outboundServer), sipServer, outboundServer))
            If nextHop Is Nothing Then Return -1
            SyncLock _lock
                _user = userName
                _displayName = If(displayName, "")
                _authName = If(String.IsNullOrEmpty(authName), userName, authName)
                _password = If(password, "")
                _domain = If(String.IsNullOrEmpty(userDomain), sipServer, userDomain)
                _serverHost = sipServer
                _serverPort = port
                _serverEP = New IPEndPoint(nextHop, If(String.IsNullOrEmpty(outboundServer), port, If(outboundServerPort > 0, outboundServerPort, 5060)))
                If _bindAny Then _localIP = LocalAddressFor(nextHop)
            End SyncLock
            Return 0
        End Function

        ''' <summary>
        ''' The interval is ignored and this stub sends no keep-alive packets to the server, unlike
        ''' the SDK, which sends them at the interval set here.
        ''' </summary>
        Public Function setKeepAliveTime(keepAliveTime As Integer) As Integer
            Return 0
        End Function

        ''' <summary>
        ''' The policy is ignored and this stub sets up no SRTP on any call.
        ''' </summary>
        Public Function setSrtpPolicy(srtpPolicy As SRTP_POLICY, allowSrtpOverUnsecureTransport As Boolean) As Integer
            Return 0
        End Function

        ''' <summary>
        ''' The MIME type is ignored: INFO and MESSAGE requests of any content type are answered 200
        ''' and passed to the program (see OnRequest), while the SDK takes only the types added
        ''' here.
        ''' </summary>
        Public Function addSupportedMimeType(methodName As String, mimeType As String, subMimeType As String) As Integer
            Return 0
        End Function

        Public Function getNICNums() As Integer
            Return 1
        End Function

        Public Function getLocalIpAddress(index As Integer, ip As StringBuilder, ipSize As Integer) As Integer
            ip.Clear()
            ip.Append("127.0.0.1")
            Return 0
        End Function
#End Region

#Region "registration"
        ''' <summary>Sends REGISTER; the outcome comes through onRegisterSuccess / onRegisterFailure.</summary>
        Public Function registerServer(expires As Integer, retryTimes As Integer) As Integer
            SyncLock _lock
                If _socket Is Nothing OrElse _serverEP Is Nothing Then Return -1
                _regWanted = If(expires > 0, expires, 3600)
                _regRetries = Math.Max(retryTimes, 0)
                If _regCallId Is Nothing Then
                    _regCallId = SipMessage.NewToken(16) & "@" & _localIP
                    _regTag = SipMessage.NewToken()
                End If
                _regAuthTried = False
                SendRegister(_regWanted)
            End SyncLock
            Return 0
        End Function

        ''' <summary>Sends REGISTER with Expires: 0 and stops the refresh; calls back nothing.</summary>
        Public Function unRegisterServer() As Integer
            SyncLock _lock
                If _socket Is Nothing OrElse _regCallId Is Nothing Then Return -1
                _refreshAt = DateTime.MaxValue
                _regAuthTried = False
                SendRegister(0)
            End SyncLock
            Return 0
        End Function

        Private Sub SendRegister(expires As Integer)
            _regCSeq += 1
            _regCurrent = expires
            Dim uri = "sip:" & _serverHost & If(_serverPort = 5060, "", ":" & _serverPort)
            Dim aor = "<sip:" & _user & "@" & _domain & ">"
            Dim m = NewRequest("REGISTER", uri, _regCallId, NamePrefix() & aor & ";tag=" & _regTag, NamePrefix() & aor, _regCSeq)
            m.AddHeader("Contact", ContactValue())
            m.AddHeader("Expires", expires.ToString())
            m.AddHeader("Allow", AllowedMethods)
            If _regChallenge IsNot Nothing Then
                ' Reuse the last challenge so refreshes and the unREGISTER usually need no new round trip.
                _nonceCount += 1
                m.AddHeader(_regAuthHeader, SipMessage.DigestAuthorization(_regChallenge, _authName, _password, "REGISTER", uri, _nonceCount))
            End If
            SendRequest(m, _serverEP, -1, 4000, AddressOf RegisterTimedOut)
        End Sub

        Private Sub RegisterTimedOut()
            If _regCurrent = 0 Then Return
            If _regRetries > 0 Then
                _regRetries -= 1
                SendRegister(_regCurrent)
                Return
            End If
            _refreshAt = DateTime.MaxValue
            Raise(Sub() _events.onRegisterFailure(0, 0, "Request Timeout", 408, New StringBuilder()))
        End Sub

        Private Sub OnRegisterResponse(msg As SipMessage)
            If msg.CSeqNumber <> _regCSeq OrElse msg.StatusCode < 200 Then Return
            Dim code = msg.StatusCode
            If code = 401 OrElse code = 407 Then
                Dim challenge = msg.Header(If(code = 401, "WWW-Authenticate", "Proxy-Authenticate"))
                Dim stale = String.Equals(SipMessage.AuthParams(challenge).FirstOrDefault(Function(kv) kv.Key = "stale").Value, "true", StringComparison.OrdinalIgnoreCase)
                If challenge IsNot Nothing AndAlso (Not _regAuthTried OrElse stale) Then
                    _regAuthTried = True
                    _regChallenge = challenge
                    _regAuthHeader = If(code = 401, "Authorization", "Proxy-Authorization")
                    _nonceCount = 0
                    SendRegister(_regCurrent)
                    Return
                End If
            End If
            _regAuthTried = False
            If _regCurrent = 0 Then Return             ' unREGISTER: nothing to report
            Dim text = msg.Raw
            Dim reason = msg.ReasonPhrase
            If code < 300 Then
                _refreshAt = DateTime.UtcNow.AddSeconds(Math.Max(GrantedExpiry(msg) * 0.8, 1))
                Raise(Sub() _events.onRegisterSuccess(0, 0, reason, code, New StringBuilder(text)))
            Else
                _refreshAt = DateTime.MaxValue
                _regChallenge = Nothing
                Raise(Sub() _events.onRegisterFailure(0, 0, reason, code, New StringBuilder(text)))
            End If
        End Sub

        Private Function GrantedExpiry(msg As SipMessage) As Integer
            Dim seconds As Integer
            Dim ours = "sip:" & _user & "@" & LocalHostPort()
            For Each contact In msg.HeaderValues("Contact").SelectMany(Function(v) SipMessage.SplitOutsideQuotes(v, ","c))
                If String.Equals(SipMessage.UriOf(contact), ours, StringComparison.OrdinalIgnoreCase) AndAlso
                   Integer.TryParse(SipMessage.ParamOf(contact, "expires"), seconds) AndAlso seconds > 0 Then Return seconds
            Next
            If Integer.TryParse(msg.Header("Expires"), seconds) AndAlso seconds > 0 Then Return seconds
            Return _regCurrent
        End Function
#End Region

#Region "codecs"
        ''' <summary>
        ''' The codec list here only shapes the SDP offers and answers built through AudioFormats;
        ''' nothing is encoded or decoded with these codecs.
        ''' </summary>
        Public Function addAudioCodec(codecType As AUDIOCODEC_TYPE) As Integer
            SyncLock _lock
                If Not _audioCodecs.Contains(codecType) Then _audioCodecs.Add(codecType)
            End SyncLock
            Return 0
        End Function

        Public Function addVideoCodec(codecType As VIDEOCODEC_TYPE) As Integer
            SyncLock _lock
                If Not _videoCodecs.Contains(codecType) Then _videoCodecs.Add(codecType)
            End SyncLock
            Return 0
        End Function

        Public Function clearAudioCodec() As Integer
            SyncLock _lock
                _audioCodecs.Clear()
            End SyncLock
            Return 0
        End Function

        Public Function clearVideoCodec() As Integer
            SyncLock _lock
                _videoCodecs.Clear()
            End SyncLock
            Return 0
        End Function

        Public Function isAudioCodecEmpty() As Boolean
            Return _audioCodecs.Count = 0
        End Function

        ''' <summary>Our audio formats, telephone-event last.</summary>
        Private Function AudioFormats() As List(Of SdpCodec)
            Return _audioCodecs.Select(AddressOf SdpCodec.ForAudio).OrderBy(Function(f) If(SdpMedia.IsEvent(f), 1, 0)).ToList()
        End Function

        Private Function VideoFormats() As List(Of SdpCodec)
            Return _videoCodecs.Select(AddressOf SdpCodec.ForVideo).ToList()
        End Function
#End Region

#Region "calls"
        ''' <summary>Starts a call through the server; returns the new session id (the progress comes
        ''' through the callbacks) or -1.</summary>
        Public Function [call](callee As String, sendSdp As Boolean, videoCall As Boolean) As Integer
            SyncLock _lock
                If _socket Is Nothing OrElse _serverEP Is Nothing OrElse String.IsNullOrEmpty(callee) OrElse _audioCodecs.Count = 0 Then Return -1
                Dim c = StartCall(TargetUri(callee), sendSdp, videoCall)
                ' The program stores the returned id after this returns; on loopback the first
                ' responses can come sooner, so the call's callbacks wait a moment.
                c.NotBefore = DateTime.UtcNow.AddMilliseconds(CallbackGraceMs)
                Return c.Id
            End SyncLock
        End Function

        Private Function StartCall(uri As String, sendSdp As Boolean, video As Boolean) As SipCall
            _lastSessionId += 1
            Dim c As New SipCall(_lastSessionId, True)
            _calls(c.Id) = c
            c.CallId = SipMessage.NewToken(16) & "@" & _localIP
            c.LocalParty = NamePrefix() & "<sip:" & _user & "@" & _domain & ">;tag=" & c.LocalTag
            c.RemoteParty = "<" & uri & ">"
            c.WithVideo = video AndAlso _videoCodecs.Count > 0
            c.SdpInOffer = sendSdp
            c.InvitePeer = _serverEP
            OpenMedia(c)
            SendInvite(c, uri, Nothing, Nothing)
            Return c
        End Function

        Private Sub SendInvite(c As SipCall, uri As String, authHeader As String, authValue As String)
            c.LocalCSeq += 1
            Dim m = NewRequest("INVITE", uri, c.CallId, c.LocalParty, c.RemoteParty, c.LocalCSeq)
            m.AddHeader("Contact", ContactValue())
            m.AddHeader("Allow", AllowedMethods)
            If authHeader IsNot Nothing Then m.AddHeader(authHeader, authValue)
            If c.SdpInOffer Then SetSdp(m, c, OfferFor(c, "sendrecv"))
            c.Invite = m
            SendRequest(m, c.InvitePeer, c.Id, 8000, Sub() InviteTimedOut(c))
        End Sub

        Private Sub InviteTimedOut(c As SipCall)
            If Not _calls.ContainsKey(c.Id) OrElse c.State <> SipCallState.Calling Then Return
            RemoveCall(c)
            NotifyReferrer(c, 408, "Request Timeout")
            If c.Cancelled Then Return
            Dim id = c.Id
            Raise(c, Sub() _events.onInviteFailure(0, 0, id, "Request Timeout", 408, New StringBuilder()))
        End Sub

        ''' <summary>Answers a ringing incoming call with 200 OK; 0, or -1 when there is no such call.</summary>
        Public Function answerCall(sessionId As Integer, videoCall As Boolean) As Integer
            SyncLock _lock
                Dim c = FindCall(sessionId)
                If c Is Nothing OrElse c.Outgoing OrElse c.State <> SipCallState.Ringing Then Return -1
                c.WithVideo = videoCall AndAlso c.RemoteSdp IsNot Nothing AndAlso c.RemoteSdp.Video IsNot Nothing AndAlso c.RemoteSdp.Video.Port > 0
                OpenMedia(c)
                Dim sdp = If(c.RemoteSdp IsNot Nothing, AnswerFor(c), OfferFor(c, "sendrecv"))
                Dim resp = SipMessage.ResponseTo(c.Invite, 200, Nothing, c.LocalTag)
                AddResponseHeaders(resp, True)
                SetSdp(resp, c, sdp)
                c.State = SipCallState.Answered
                c.LastInviteResponse = resp.ToString()
                SendText(c.LastInviteResponse, c.InvitePeer, c.Id)
                ' The 2xx is repeated until the ACK comes; without an ACK the call is closed.
                _pending.Add(New Pending() With {.Key = "2xx|" & c.CallId, .Data = c.LastInviteResponse, .Target = c.InvitePeer,
                             .SessionId = c.Id, .NextSend = DateTime.UtcNow.AddMilliseconds(500), .Deadline = DateTime.UtcNow.AddSeconds(32),
                             .OnTimeout = Sub() AckTimedOut(c)})
            End SyncLock
            Return 0
        End Function

        Private Sub AckTimedOut(c As SipCall)
            If Not _calls.ContainsKey(c.Id) OrElse c.State <> SipCallState.Answered Then Return
            SendBye(c)
            RemoveCall(c)
            Dim id = c.Id
            Raise(Sub() _events.onInviteClosed(0, 0, id))
        End Sub

        ''' <summary>Answers a ringing incoming call with a final error code (302 instead of 486 when
        ''' forwarding on busy is on).</summary>
        Public Function rejectCall(sessionId As Integer, code As Integer) As Integer
            SyncLock _lock
                Dim c = FindCall(sessionId)
                If c Is Nothing OrElse c.Outgoing OrElse c.State <> SipCallState.Ringing Then Return -1
                If code < 300 OrElse code > 699 Then code = 486
                If code = 486 AndAlso _forwardTo IsNot Nothing AndAlso _forwardBusyOnly Then code = 302
                SendFinalResponse(c, code)
                RemoveCall(c)
            End SyncLock
            Return 0
        End Function

        ''' <summary>Ends a call: BYE once established, CANCEL while an outgoing call is unanswered,
        ''' 603 for a ringing incoming call. Calls back nothing. A call whose REFER we accepted keeps its
        ''' dialog for the refer subscription: its BYE follows the final NOTIFY (see NotifyReferrer).</summary>
        Public Function hangUp(sessionId As Integer) As Integer
            SyncLock _lock
                Dim c = FindCall(sessionId)
                If c Is Nothing OrElse c.Cancelled OrElse c.ByeAfterNotify Then Return -1
                Select Case c.State
                    Case SipCallState.Connected, SipCallState.Answered
                        If c.State = SipCallState.Connected AndAlso _calls.Values.Any(Function(r) r.ReferredBySession = c.Id) Then
                            c.ByeAfterNotify = True
                        Else
                            SendBye(c)
                            RemoveCall(c)
                        End If
                    Case SipCallState.Ringing
                        SendFinalResponse(c, 603)
                        RemoveCall(c)
                    Case SipCallState.Calling
                        ' The call is kept until the 487 (or a late 2xx, which gets ACK and BYE).
                        c.Cancelled = True
                        _pending.RemoveAll(Function(p) p.Key = c.Invite.TopBranch & "|INVITE")
                        Dim cancel = SipMessage.Request("CANCEL", c.Invite.RequestUri)
                        cancel.AddHeader("Via", c.Invite.Header("Via"))
                        cancel.AddHeader("Max-Forwards", "70")
                        cancel.AddHeader("From", c.Invite.Header("From"))
                        cancel.AddHeader("To", c.Invite.Header("To"))
                        cancel.AddHeader("Call-ID", c.CallId)
                        cancel.AddHeader("CSeq", c.Invite.CSeqNumber & " CANCEL")
                        cancel.AddHeader("User-Agent", _userAgent)
                        SendRequest(cancel, c.InvitePeer, c.Id, 8000, Sub() RemoveCall(c))
                End Select
            End SyncLock
            Return 0
        End Function

        Private Sub SendBye(c As SipCall)
            SendRequest(DialogRequest(c, "BYE"), DialogPeer(c), c.Id, 8000, Nothing)
        End Sub

        ''' <summary>A final response to an incoming INVITE (302 carries the forward target).</summary>
        Private Sub SendFinalResponse(c As SipCall, code As Integer)
            Dim resp = SipMessage.ResponseTo(c.Invite, code, Nothing, c.LocalTag)
            AddResponseHeaders(resp, False)
            If code = 302 Then resp.AddHeader("Contact", "<" & _forwardTo & ">")
            SendText(resp.ToString(), c.InvitePeer, c.Id)
        End Sub

        Public Function hold(sessionId As Integer) As Integer
            Return SetHold(sessionId, True)
        End Function

        Public Function unHold(sessionId As Integer) As Integer
            Return SetHold(sessionId, False)
        End Function

        ''' <summary>Hold and unhold: a re-INVITE offering a=sendonly / a=sendrecv.</summary>
        Private Function SetHold(sessionId As Integer, onHold As Boolean) As Integer
            SyncLock _lock
                Dim c = FindCall(sessionId)
                If c Is Nothing OrElse c.State <> SipCallState.Connected OrElse c.ReInvite IsNot Nothing Then Return -1
                If c.LocalHold = onHold Then Return 0
                c.LocalHold = onHold
                Dim m = DialogRequest(c, "INVITE")
                m.AddHeader("Allow", AllowedMethods)
                SetSdp(m, c, OfferFor(c, If(onHold, "sendonly", "sendrecv")))
                c.ReInvite = m
                SendRequest(m, DialogPeer(c), c.Id, 8000, Sub() c.ReInvite = Nothing)
            End SyncLock
            Return 0
        End Function

        ''' <summary>Blind transfer: REFER in the dialog; then onReferAccepted/Rejected and, from the
        ''' far end's NOTIFYs, onTransferTrying/Ringing and onACTVTransferSuccess/Failure.</summary>
        Public Function refer(sessionId As Integer, referTo As String) As Integer
            SyncLock _lock
                Dim c = FindCall(sessionId)
                If c Is Nothing OrElse c.State <> SipCallState.Connected OrElse String.IsNullOrEmpty(referTo) Then Return -1
                Dim m = DialogRequest(c, "REFER")
                m.AddHeader("Refer-To", "<" & TargetUri(referTo) & ">")
                m.AddHeader("Referred-By", "<sip:" & _user & "@" & _domain & ">")
                c.ReferCSeq = c.LocalCSeq
                Dim id = c.Id
                SendRequest(m, DialogPeer(c), c.Id, 8000, Sub() Raise(Sub() _events.onReferRejected(0, 0, id, "Request Timeout", 408)))
            End SyncLock
            Return 0
        End Function

        ''' <summary>Accepts a received REFER (202) and calls its target; returns the new session id or -1.</summary>
        Public Function acceptRefer(referId As Integer, referSignaling As String) As Integer
            SyncLock _lock
                Dim r As ReceivedRefer = Nothing
                If _socket Is Nothing OrElse Not _refers.TryGetValue(referId, r) Then Return -1
                _refers.Remove(referId)
                Dim target = SipMessage.UriOf(r.Request.Header("Refer-To"))
                If target.Contains("?") Then target = target.Substring(0, target.IndexOf("?"c))
                Dim resp = SipMessage.ResponseTo(r.Request, 202)
                AddResponseHeaders(resp, True)
                SendText(resp.ToString(), r.Peer, r.SessionId)
                Dim c = StartCall(target, True, False)
                c.ReferredBySession = r.SessionId
                NotifyReferrer(c, 100, "Trying")
                Return c.Id
            End SyncLock
        End Function

        Public Function rejectRefer(referId As Integer) As Integer
            SyncLock _lock
                Dim r As ReceivedRefer = Nothing
                If Not _refers.TryGetValue(referId, r) Then Return -1
                _refers.Remove(referId)
                Dim resp = SipMessage.ResponseTo(r.Request, 603)
                AddResponseHeaders(resp, False)
                SendText(resp.ToString(), r.Peer, r.SessionId)
            End SyncLock
            Return 0
        End Function

        ''' <summary>Tells the session that sent us a REFER how the call it asked for goes (NOTIFY with a
        ''' sipfrag); after the final one, the BYE of that session if the program has hung it up meanwhile.</summary>
        Private Sub NotifyReferrer(c As SipCall, code As Integer, reason As String)
            Dim origin = FindCall(c.ReferredBySession)
            If origin Is Nothing OrElse origin.State <> SipCallState.Connected Then Return
            Dim m = DialogRequest(origin, "NOTIFY")
            m.AddHeader("Event", "refer")
            m.AddHeader("Subscription-State", If(code >= 200, "terminated;reason=noresource", "active;expires=60"))
            m.AddHeader("Content-Type", "message/sipfrag;version=2.0")
            m.Body = "SIP/2.0 " & code & " " & reason & vbCrLf
            SendRequest(m, DialogPeer(origin), origin.Id, 8000, Nothing)
            If code < 200 Then Return
            c.ReferredBySession = 0
            If origin.ByeAfterNotify Then
                SendBye(origin)
                RemoveCall(origin)
            End If
        End Sub

        ''' <summary>RFC 2833 telephone-event packets to the far end's audio address; code 0-9, 10 = *, 11 = #, 12-15 = A-D, 16 = flash.</summary>
        Public Function sendDtmf(sessionId As Integer, dtmfMethod As DTMF_METHOD, code As Integer, dtmfDuration As Integer, playDtmfTone As Boolean) As Integer
            ' dtmfMethod and playDtmfTone are ignored: tones always go as RFC 2833 events and none
            ' is played locally, where the SDK can also send DTMF by SIP INFO and play the tone on
            ' the local speaker.
            SyncLock _lock
                Dim c = FindCall(sessionId)
                If c Is Nothing OrElse c.State <> SipCallState.Connected OrElse c.AudioSocket Is Nothing OrElse code < 0 OrElse code > 16 Then Return -1
                Dim target = c.RemoteAudioEndPoint()
                If target Is Nothing Then Return -1
                Dim pt = EventPayloadType(c)
                Dim total = Math.Max(dtmfDuration, 40) * 8      ' in 8 kHz samples
                c.RtpTimestamp += CUInt(total + 800)
                Dim duration = 0
                Dim first = True
                Do
                    duration = Math.Min(duration + 160, total)
                    Dim last = duration >= total
                    For repeat = 1 To If(last, 3, 1)   ' the end packet goes three times
                        Dim packet(15) As Byte
                        packet(0) = &H80
                        packet(1) = CByte(pt Or If(first, &H80, 0))
                        c.RtpSequence = (c.RtpSequence + 1) And &HFFFF
                        WriteUInt(packet, 2, CUInt(c.RtpSequence), 2)
                        WriteUInt(packet, 4, c.RtpTimestamp, 4)
                        WriteUInt(packet, 8, c.RtpSsrc, 4)
                        packet(12) = CByte(code)
                        packet(13) = CByte(If(last, &H80, 0) Or 10)
                        WriteUInt(packet, 14, CUInt(duration), 2)
                        Try
                            c.AudioSocket.Send(packet, packet.Length, target)
                        Catch ex As Exception
                            Return -1
                        End Try
                        first = False
                    Next
                    If last Then Exit Do
                Loop
            End SyncLock
            Return 0
        End Function

        Private Shared Sub WriteUInt(buffer As Byte(), offset As Integer, value As UInteger, size As Integer)
            For i = 0 To size - 1
                buffer(offset + i) = CByte((value >> (8 * (size - 1 - i))) And &HFFUI)
            Next
        End Sub

        ''' <summary>The telephone-event payload type of the far end's SDP (101 when it names none).</summary>
        Private Shared Function EventPayloadType(c As SipCall) As Integer
            Dim a = If(c.RemoteSdp Is Nothing, Nothing, c.RemoteSdp.Audio)
            Dim f = If(a Is Nothing, Nothing, a.Find(SdpCodec.TelephoneEvent))
            Return If(f Is Nothing, 101, f.PayloadType)
        End Function

        Public Function setDoNotDisturb(state As Boolean) As Integer
            _doNotDisturb = state
            Return 0
        End Function

        ''' <summary>Answers incoming calls with 302 to forwardTo: all of them, or (forBusyOnly True)
        ''' only those rejected as busy (486).</summary>
        Public Function enableCallForward(forBusyOnly As Boolean, forwardTo As String) As Integer
            If String.IsNullOrEmpty(forwardTo) Then Return -1
            SyncLock _lock
                _forwardBusyOnly = forBusyOnly
                _forwardTo = TargetUri(forwardTo)
            End SyncLock
            Return 0
        End Function

        Public Function disableCallForward() As Integer
            _forwardTo = Nothing
            Return 0
        End Function
#End Region

#Region "receiving"
        Private Sub ReceiveLoop(sock As UdpClient)
            Do
                Dim remote As New IPEndPoint(IPAddress.Any, 0)
                Dim data As Byte()
                Try
                    data = sock.Receive(remote)
                Catch ex As SocketException
                    If sock IsNot _socket Then Exit Do
                    Continue Do
                Catch ex As ObjectDisposedException
                    Exit Do
                End Try
                Try
                    OnDatagram(Encoding.UTF8.GetString(data), remote)
                Catch ex As Exception
                    ' a malformed message must not stop the receive thread
                End Try
            Loop
        End Sub

        Private Sub OnDatagram(text As String, remote As IPEndPoint)
            If text.Trim().Length = 0 Then Return        ' keep-alive
            Dim msg = SipMessage.Parse(text)
            If msg Is Nothing Then Return
            SyncLock _lock
                If _socket Is Nothing Then Return
                Dim c = FindCall(msg)
                If c Is Nothing AndAlso msg.IsRequest AndAlso msg.Method = "INVITE" AndAlso msg.ToTag Is Nothing Then
                    _lastSessionId += 1
                    c = New SipCall(_lastSessionId, False) With {.CallId = msg.CallId}
                    _calls(c.Id) = c
                End If
                Dim sid = If(c Is Nothing, -1, c.Id)
                Raise(Sub() _events.onReceivedSignaling(0, 0, sid, New StringBuilder(text)))
                If msg.IsRequest Then OnRequest(msg, remote, c) Else OnResponse(msg, c)
            End SyncLock
        End Sub

        Private Sub OnRequest(msg As SipMessage, remote As IPEndPoint, c As SipCall)
            Select Case msg.Method
                Case "ACK"
                    If c IsNot Nothing Then OnAck(msg, c)
                Case "INVITE"
                    If c Is Nothing Then
                        Reply(msg, remote, 481)
                    ElseIf msg.ToTag IsNot Nothing Then
                        OnReInvite(msg, remote, c)
                    ElseIf c.Invite Is Nothing Then
                        OnNewInvite(msg, remote, c)
                    ElseIf Not c.Outgoing AndAlso c.LastInviteResponse IsNot Nothing Then
                        SendText(c.LastInviteResponse, remote, c.Id)   ' a retransmitted INVITE
                    End If
                Case "CANCEL"
                    If c Is Nothing OrElse c.Outgoing Then
                        Reply(msg, remote, 481)
                        Return
                    End If
                    Reply(msg, remote, 200, c.LocalTag)
                    If c.State = SipCallState.Ringing Then
                        SendFinalResponse(c, 487)
                        RemoveCall(c)
                        Dim id = c.Id
                        Raise(Sub() _events.onInviteClosed(0, 0, id))
                    End If
                Case "BYE"
                    If c Is Nothing OrElse (c.State <> SipCallState.Connected AndAlso c.State <> SipCallState.Answered) Then
                        Reply(msg, remote, 481)
                        Return
                    End If
                    Reply(msg, remote, 200)
                    RemoveCall(c)
                    Dim id = c.Id
                    If Not c.ByeAfterNotify Then Raise(Sub() _events.onInviteClosed(0, 0, id))
                Case "REFER"
                    If c Is Nothing OrElse c.State <> SipCallState.Connected Then
                        Reply(msg, remote, 481)
                        Return
                    End If
                    Dim referTo = msg.Header("Refer-To")
                    If referTo Is Nothing Then
                        Reply(msg, remote, 400)
                        Return
                    End If
                    _lastReferId += 1
                    Dim referId = _lastReferId
                    _refers(referId) = New ReceivedRefer() With {.SessionId = c.Id, .Request = msg, .Peer = remote}
                    Dim id = c.Id, target = SipMessage.UriOf(referTo), from = SipMessage.UriOf(msg.Header("From")), text = msg.Raw
                    Raise(Sub() _events.onReceivedRefer(0, 0, id, referId, target, from, New StringBuilder(text)))
                Case "NOTIFY"
                    If c Is Nothing Then
                        Reply(msg, remote, 481)
                        Return
                    End If
                    Reply(msg, remote, 200)
                    If If(msg.Header("Event"), "").Trim().StartsWith("refer", StringComparison.OrdinalIgnoreCase) Then OnReferNotify(msg, c)
                Case "OPTIONS"
                    Reply(msg, remote, 200)
                    Dim text = msg.Raw
                    Raise(Sub() _events.onRecvOptions(0, 0, New StringBuilder(text)))
                Case "INFO"
                    If c Is Nothing Then
                        Reply(msg, remote, 481)
                        Return
                    End If
                    Reply(msg, remote, 200)
                    Dim text = msg.Raw
                    Raise(Sub() _events.onRecvInfo(0, 0, New StringBuilder(text)))
                Case "MESSAGE"
                    Reply(msg, remote, 200)
                    Dim mime = If(msg.Header("Content-Type"), "text/plain").Split(";"c)(0).Trim().Split("/"c)
                    Dim data = Encoding.UTF8.GetBytes(msg.Body)
                    Dim main = mime(0), subType = If(mime.Length > 1, mime(1), "")
                    If c IsNot Nothing Then
                        Dim id = c.Id
                        Raise(Sub() _events.onRecvMessage(0, 0, id, main, subType, data, data.Length))
                    Else
                        Dim fromValue = msg.Header("From"), toValue = msg.Header("To")
                        Raise(Sub() _events.onRecvOutOfDialogMessage(0, 0, SipMessage.DisplayNameOf(fromValue), SipMessage.UriOf(fromValue),
                                  SipMessage.DisplayNameOf(toValue), SipMessage.UriOf(toValue), main, subType, data, data.Length))
                    End If
                Case Else
                    Reply(msg, remote, 501)
            End Select
        End Sub

        ''' <summary>A new incoming call: 100 and 180, then onInviteIncoming (or 486/302/488 without callback).</summary>
        Private Sub OnNewInvite(msg As SipMessage, remote As IPEndPoint, c As SipCall)
            c.Invite = msg
            c.InvitePeer = remote
            c.LocalParty = msg.Header("To") & ";tag=" & c.LocalTag
            c.RemoteParty = msg.Header("From")
            c.RemoteTag = msg.FromTag
            c.RemoteTarget = SipMessage.UriOf(msg.Header("Contact"))
            If c.RemoteTarget = "" Then c.RemoteTarget = "sip:" & remote.Address.ToString() & ":" & remote.Port
            c.RemoteSdp = SdpInfo.Parse(msg.Body)
            c.SdpInOffer = c.RemoteSdp IsNot Nothing
            Dim probe = If(c.RemoteSdp Is Nothing, Nothing, SdpInfo.Answer(c.RemoteSdp, 1, 1, AudioFormats(), VideoFormats(), False))
            Dim refuse = 0
            If _doNotDisturb Then
                refuse = 486
            ElseIf _forwardTo IsNot Nothing AndAlso Not _forwardBusyOnly Then
                refuse = 302
            ElseIf probe IsNot Nothing AndAlso (probe.Audio Is Nothing OrElse Not probe.Audio.IsActive) Then
                refuse = 488
            End If
            If refuse <> 0 Then
                SendFinalResponse(c, refuse)
                RemoveCall(c)
                Return
            End If
            Reply(msg, remote, 100)
            Dim ringing = SipMessage.ResponseTo(msg, 180, Nothing, c.LocalTag)
            AddResponseHeaders(ringing, True)
            c.LastInviteResponse = ringing.ToString()
            SendText(c.LastInviteResponse, remote, c.Id)

            Dim audioNames = If(probe Is Nothing, String.Join("#", AudioFormats().Where(Function(f) Not SdpMedia.IsEvent(f)).Select(Function(f) f.Name)), probe.Audio.CodecNames())
            Dim video = If(probe Is Nothing, Nothing, probe.Video)
            Dim hasVideo = video IsNot Nothing AndAlso video.IsActive
            Dim videoNames = If(hasVideo, video.CodecNames(), "")
            Dim id = c.Id, text = msg.Raw
            Dim fromValue = msg.Header("From"), toValue = msg.Header("To")
            Raise(Sub() _events.onInviteIncoming(0, 0, id, SipMessage.DisplayNameOf(fromValue), SipMessage.UriOf(fromValue),
                      SipMessage.DisplayNameOf(toValue), SipMessage.UriOf(toValue), audioNames, videoNames, True, hasVideo, New StringBuilder(text)))
        End Sub

        Private Sub OnAck(msg As SipMessage, c As SipCall)
            _pending.RemoveAll(Function(p) p.Key = "2xx|" & c.CallId)
            If c.State <> SipCallState.Answered Then Return
            If Not c.SdpInOffer Then
                Dim sdp = SdpInfo.Parse(msg.Body)
                If sdp IsNot Nothing Then c.RemoteSdp = sdp
            End If
            c.State = SipCallState.Connected
            Dim id = c.Id
            Raise(Sub() _events.onInviteConnected(0, 0, id))
        End Sub

        ''' <summary>A re-INVITE from the far end: answer 200 with our SDP; hold / unhold / update callbacks.</summary>
        Private Sub OnReInvite(msg As SipMessage, remote As IPEndPoint, c As SipCall)
            If c.State <> SipCallState.Connected Then
                Reply(msg, remote, 491)
                Return
            End If
            Dim offer = SdpInfo.Parse(msg.Body)
            Dim contact = SipMessage.UriOf(msg.Header("Contact"))
            If contact <> "" Then c.RemoteTarget = contact
            If offer IsNot Nothing Then c.RemoteSdp = offer
            c.SdpInOffer = True
            Dim resp = SipMessage.ResponseTo(msg, 200)
            AddResponseHeaders(resp, True)
            SetSdp(resp, c, If(c.RemoteSdp IsNot Nothing, AnswerFor(c), OfferFor(c, "sendrecv")))
            SendText(resp.ToString(), remote, c.Id)
            If offer Is Nothing Then Return
            Dim a = offer.Audio
            Dim held = a IsNot Nothing AndAlso (a.Direction = "sendonly" OrElse a.Direction = "inactive" OrElse a.Address = "0.0.0.0")
            Dim answer = AnswerFor(c)
            Dim audioNames = If(answer.Audio Is Nothing, "", answer.Audio.CodecNames())
            Dim hasAudio = answer.Audio IsNot Nothing AndAlso answer.Audio.IsActive
            Dim hasVideo = answer.Video IsNot Nothing AndAlso answer.Video.IsActive
            Dim videoNames = If(hasVideo, answer.Video.CodecNames(), "")
            Dim id = c.Id, text = msg.Raw
            If held AndAlso Not c.RemoteHold Then
                c.RemoteHold = True
                Raise(Sub() _events.onRemoteHold(0, 0, id))
            ElseIf Not held AndAlso c.RemoteHold Then
                c.RemoteHold = False
                Raise(Sub() _events.onRemoteUnHold(0, 0, id, audioNames, videoNames, hasAudio, hasVideo))
            Else
                Raise(Sub() _events.onInviteUpdated(0, 0, id, audioNames, videoNames, hasAudio, hasVideo, New StringBuilder(text)))
            End If
        End Sub

        ''' <summary>A NOTIFY about our REFER: the sipfrag's status line says how the transfer goes.</summary>
        Private Sub OnReferNotify(msg As SipMessage, c As SipCall)
            Dim frag = msg.Body.Trim().Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None)(0).Split(New Char() {" "c}, 3)
            Dim code As Integer
            If frag.Length < 2 OrElse Not Integer.TryParse(frag(1), code) Then Return
            Dim reason = If(frag.Length > 2, frag(2), "")
            Dim id = c.Id
            If code < 180 Then
                Raise(Sub() _events.onTransferTrying(0, 0, id))
            ElseIf code < 200 Then
                Raise(Sub() _events.onTransferRinging(0, 0, id))
            ElseIf code < 300 Then
                Raise(Sub() _events.onACTVTransferSuccess(0, 0, id))
            Else
                Raise(Sub() _events.onACTVTransferFailure(0, 0, id, reason, code))
            End If
        End Sub

        Private Sub OnResponse(msg As SipMessage, c As SipCall)
            Dim method = msg.CSeqMethod
            If method = "INVITE" OrElse msg.StatusCode >= 200 Then _pending.RemoveAll(Function(p) p.Key = msg.TopBranch & "|" & method)
            Select Case method
                Case "REGISTER"
                    If msg.CallId = _regCallId Then OnRegisterResponse(msg)
                Case "INVITE"
                    If c Is Nothing Then Return
                    If c.ReInvite IsNot Nothing AndAlso msg.CSeqNumber = c.ReInvite.CSeqNumber Then
                        OnReInviteResponse(msg, c)
                    ElseIf c.Outgoing AndAlso msg.CSeqNumber = c.Invite.CSeqNumber Then
                        OnInviteResponse(msg, c)
                    ElseIf msg.StatusCode >= 200 AndAlso msg.StatusCode < 300 AndAlso c.LastAck IsNot Nothing Then
                        SendText(c.LastAck, DialogPeer(c), c.Id)
                    End If
                Case "REFER"
                    If c Is Nothing OrElse msg.CSeqNumber <> c.ReferCSeq OrElse msg.StatusCode < 200 Then Return
                    c.ReferCSeq = 0
                    Dim id = c.Id, code = msg.StatusCode, reason = msg.ReasonPhrase
                    If code < 300 Then
                        Raise(Sub() _events.onReferAccepted(0, 0, id))
                    Else
                        Raise(Sub() _events.onReferRejected(0, 0, id, reason, code))
                    End If
            End Select
        End Sub

        ''' <summary>Responses to our INVITE: progress, answer, redirect, challenge, failure.</summary>
        Private Sub OnInviteResponse(msg As SipMessage, c As SipCall)
            Dim code = msg.StatusCode, reason = msg.ReasonPhrase, text = msg.Raw, id = c.Id
            If code < 200 Then
                If c.State <> SipCallState.Calling OrElse c.Cancelled Then Return
                If code = 100 Then
                    Raise(c, Sub() _events.onInviteTrying(0, 0, id))
                ElseIf code = 183 Then
                    Dim sdp = SdpInfo.Parse(msg.Body)
                    If sdp IsNot Nothing AndAlso c.SdpInOffer Then c.RemoteSdp = sdp
                    Dim audio = If(sdp Is Nothing, Nothing, sdp.Audio), video = If(sdp Is Nothing, Nothing, sdp.Video)
                    Raise(c, Sub() _events.onInviteSessionProgress(0, 0, id, If(audio Is Nothing, "", audio.CodecNames()), If(video Is Nothing, "", video.CodecNames()),
                              sdp IsNot Nothing, audio IsNot Nothing AndAlso audio.IsActive, video IsNot Nothing AndAlso video.IsActive, New StringBuilder(text)))
                    NotifyReferrer(c, code, reason)
                Else
                    Raise(c, Sub() _events.onInviteRinging(0, 0, id, reason, code, New StringBuilder(text)))
                    NotifyReferrer(c, code, reason)
                End If
                Return
            End If

            If code < 300 Then
                If c.State = SipCallState.Connected Then
                    If c.LastAck IsNot Nothing Then SendText(c.LastAck, DialogPeer(c), c.Id)   ' a retransmitted 2xx
                    Return
                End If
                c.RemoteTag = msg.ToTag
                c.RemoteParty = msg.Header("To")
                Dim contact = SipMessage.UriOf(msg.Header("Contact"))
                c.RemoteTarget = If(contact <> "", contact, c.Invite.RequestUri)
                Dim sdp = SdpInfo.Parse(msg.Body)
                Dim ackSdp As SdpInfo = Nothing
                If sdp IsNot Nothing Then
                    c.RemoteSdp = sdp
                    If Not c.SdpInOffer Then ackSdp = AnswerFor(c)   ' the 2xx held the offer: the ACK answers it
                End If
                Dim ack = NewRequest("ACK", c.RemoteTarget, c.CallId, c.LocalParty, c.RemoteParty, msg.CSeqNumber)
                If ackSdp IsNot Nothing Then SetSdp(ack, c, ackSdp)
                c.LastAck = ack.ToString()
                SendText(c.LastAck, DialogPeer(c), c.Id)
                c.State = SipCallState.Connected
                c.SdpInOffer = True
                If c.Cancelled Then
                    SendBye(c)
                    RemoveCall(c)
                    Return
                End If
                Dim audio = If(c.RemoteSdp Is Nothing, Nothing, c.RemoteSdp.Audio), video = If(c.RemoteSdp Is Nothing, Nothing, c.RemoteSdp.Video)
                Dim hasVideo = video IsNot Nothing AndAlso video.IsActive
                Dim local = c.LocalParty, remote = c.RemoteParty
                Raise(c, Sub() _events.onInviteAnswered(0, 0, id, SipMessage.DisplayNameOf(local), SipMessage.UriOf(local), SipMessage.DisplayNameOf(remote), SipMessage.UriOf(remote),
                          If(audio Is Nothing, "", audio.CodecNames()), If(hasVideo, video.CodecNames(), ""), audio IsNot Nothing AndAlso audio.IsActive, hasVideo, New StringBuilder(text)))
                Raise(c, Sub() _events.onInviteConnected(0, 0, id))
                NotifyReferrer(c, code, reason)
                Return
            End If

            ' A final error: ACK it (same branch, to the same hop as the INVITE).
            SendText(NonSuccessAck(c.Invite, msg).ToString(), c.InvitePeer, c.Id)
            If c.Cancelled Then
                RemoveCall(c)
                NotifyReferrer(c, code, reason)
                Return
            End If
            If (code = 401 OrElse code = 407) AndAlso Not c.AuthTried Then
                Dim challenge = msg.Header(If(code = 401, "WWW-Authenticate", "Proxy-Authenticate"))
                If challenge IsNot Nothing Then
                    c.AuthTried = True
                    Dim uri = c.Invite.RequestUri
                    SendInvite(c, uri, If(code = 401, "Authorization", "Proxy-Authorization"), SipMessage.DigestAuthorization(challenge, _authName, _password, "INVITE", uri, 1))
                    Return
                End If
            End If
            If code < 400 Then
                Dim target = SipMessage.UriOf(msg.Header("Contact"))
                If target <> "" AndAlso c.Redirects < 5 Then
                    c.Redirects += 1
                    c.AuthTried = False
                    Raise(c, Sub() _events.onInviteBeginingForward(0, 0, target))
                    SendInvite(c, target, Nothing, Nothing)
                    Return
                End If
            End If
            RemoveCall(c)
            Raise(c, Sub() _events.onInviteFailure(0, 0, id, reason, code, New StringBuilder(text)))
            NotifyReferrer(c, code, reason)
        End Sub

        Private Sub OnReInviteResponse(msg As SipMessage, c As SipCall)
            If msg.StatusCode < 200 Then Return
            Dim reInvite = c.ReInvite
            c.ReInvite = Nothing
            If msg.StatusCode < 300 Then
                Dim sdp = SdpInfo.Parse(msg.Body)
                If sdp IsNot Nothing Then c.RemoteSdp = sdp
                Dim contact = SipMessage.UriOf(msg.Header("Contact"))
                If contact <> "" Then c.RemoteTarget = contact
                SendText(NewRequest("ACK", c.RemoteTarget, c.CallId, c.LocalParty, c.RemoteParty, msg.CSeqNumber).ToString(), DialogPeer(c), c.Id)
            Else
                SendText(NonSuccessAck(reInvite, msg).ToString(), DialogPeer(c), c.Id)
                c.LocalHold = Not c.LocalHold      ' the change did not happen
            End If
        End Sub

        ''' <summary>The ACK for a non-2xx final response: the INVITE's Via (same branch), the response's To.</summary>
        Private Function NonSuccessAck(invite As SipMessage, resp As SipMessage) As SipMessage
            Dim ack = SipMessage.Request("ACK", invite.RequestUri)
            ack.AddHeader("Via", invite.Header("Via"))
            ack.AddHeader("Max-Forwards", "70")
            ack.AddHeader("From", invite.Header("From"))
            ack.AddHeader("To", resp.Header("To"))
            ack.AddHeader("Call-ID", invite.CallId)
            ack.AddHeader("CSeq", invite.CSeqNumber & " ACK")
            Return ack
        End Function
#End Region

#Region "helpers"
        ''' <summary>Runs the callbacks in order on the stand-in's own thread, none before its due time.</summary>
        Private Sub Dispatch(queue As BlockingCollection(Of KeyValuePair(Of DateTime, Action)))
            For Each item In queue.GetConsumingEnumerable()
                Dim wait = (item.Key - DateTime.UtcNow).TotalMilliseconds
                If wait > 0 Then Thread.Sleep(CInt(wait))
                If queue IsNot _queue Then Exit For
                WaitForWindow()
                Try
                    item.Value.Invoke()
                Catch ex As Exception
                    ' an exception in the program's callback must not stop later callbacks
                End Try
            Next
        End Sub

        ''' <summary>
        ''' A sink that is a window is called back once its Invoke can marshal to its own thread: under
        ''' Mono a form still in its Load event runs Invoke on the calling thread.
        ''' </summary>
        Private Sub WaitForWindow()
            Dim window = TryCast(_events, Control)
            Dim limit = DateTime.UtcNow.AddSeconds(30)
            While window IsNot Nothing AndAlso Not window.IsDisposed AndAlso Not window.InvokeRequired AndAlso DateTime.UtcNow < limit
                Thread.Sleep(10)
            End While
        End Sub

        Private Sub Raise(callback As Action)
            Raise(Nothing, callback)
        End Sub

        ''' <summary>Queues a callback; those of an outgoing call wait for the call's NotBefore time.</summary>
        Private Sub Raise(c As SipCall, callback As Action)
            Dim queue = _queue
            If queue Is Nothing OrElse _events Is Nothing Then Return
            Try
                queue.Add(New KeyValuePair(Of DateTime, Action)(If(c Is Nothing, DateTime.MinValue, c.NotBefore), callback))
            Catch ex As InvalidOperationException
            End Try
        End Sub

        ''' <summary>Retransmissions (T1 doubling up to 4 s), their deadlines and the registration refresh.</summary>
        Private Sub Tick(state As Object)
            Dim now = DateTime.UtcNow
            SyncLock _lock
                If _socket Is Nothing Then Return
                For Each p In _pending.ToList()
                    If Not _pending.Contains(p) Then Continue For
                    If now >= p.Deadline Then
                        _pending.Remove(p)
                        If p.OnTimeout IsNot Nothing Then p.OnTimeout()
                    ElseIf now >= p.NextSend Then
                        SendText(p.Data, p.Target, p.SessionId)
                        p.Interval = Math.Min(p.Interval * 2, 4000)
                        p.NextSend = now.AddMilliseconds(p.Interval)
                    End If
                Next
                If now >= _refreshAt Then
                    _refreshAt = DateTime.MaxValue
                    _regAuthTried = False
                    SendRegister(_regWanted)
                End If
            End SyncLock
        End Sub

        Private Sub SendText(text As String, target As IPEndPoint, sessionId As Integer)
            Dim sock = _socket
            If sock Is Nothing OrElse target Is Nothing Then Return
            Try
                Dim data = Encoding.UTF8.GetBytes(text)
                sock.Send(data, data.Length, target)
            Catch ex As Exception
                Return
            End Try
            Raise(Sub() _events.onSendingSignaling(0, 0, sessionId, New StringBuilder(text)))
        End Sub

        ''' <summary>Sends a request and retransmits it until a response comes or timeoutMs pass.</summary>
        Private Sub SendRequest(m As SipMessage, target As IPEndPoint, sessionId As Integer, timeoutMs As Integer, onTimeout As Action)
            Dim text = m.ToString()
            SendText(text, target, sessionId)
            Dim now = DateTime.UtcNow
            _pending.Add(New Pending() With {.Key = m.TopBranch & "|" & m.Method, .Data = text, .Target = target, .SessionId = sessionId,
                         .NextSend = now.AddMilliseconds(500), .Deadline = now.AddMilliseconds(timeoutMs), .OnTimeout = onTimeout})
        End Sub

        Private Sub Reply(req As SipMessage, remote As IPEndPoint, code As Integer, Optional toTag As String = Nothing)
            Dim resp = SipMessage.ResponseTo(req, code, Nothing, toTag)
            AddResponseHeaders(resp, False)
            If code = 200 AndAlso req.Method = "OPTIONS" Then resp.AddHeader("Allow", AllowedMethods)
            Dim c = FindCall(req)
            SendText(resp.ToString(), remote, If(c Is Nothing, -1, c.Id))
        End Sub

        Private Sub AddResponseHeaders(resp As SipMessage, withContact As Boolean)
            If withContact Then resp.AddHeader("Contact", ContactValue())
            resp.AddHeader("Server", _userAgent)
        End Sub

        Private Function NewRequest(method As String, uri As String, callId As String, fromValue As String, toValue As String, cseq As Integer) As SipMessage
            Dim m = SipMessage.Request(method, uri)
            m.AddHeader("Via", "SIP/2.0/UDP " & LocalHostPort() & ";branch=" & SipMessage.NewBranch() & ";rport")
            m.AddHeader("Max-Forwards", "70")
            m.AddHeader("From", fromValue)
            m.AddHeader("To", toValue)
            m.AddHeader("Call-ID", callId)
            m.AddHeader("CSeq", cseq & " " & method)
            m.AddHeader("User-Agent", _userAgent)
            Return m
        End Function

        ''' <summary>A request inside the call's dialog, sent straight to the far end's Contact.</summary>
        Private Function DialogRequest(c As SipCall, method As String) As SipMessage
            c.LocalCSeq += 1
            Dim m = NewRequest(method, c.RemoteTarget, c.CallId, c.LocalParty, c.RemoteParty, c.LocalCSeq)
            m.AddHeader("Contact", ContactValue())
            Return m
        End Function

        Private Function DialogPeer(c As SipCall) As IPEndPoint
            Dim host As String = Nothing, port As Integer
            If Not SipMessage.HostPortOf(c.RemoteTarget, host, port) Then Return c.InvitePeer
            Dim address = ResolveHost(host)
            Return If(address Is Nothing, c.InvitePeer, New IPEndPoint(address, port))
        End Function

        Private Sub SetSdp(m As SipMessage, c As SipCall, sdp As SdpInfo)
            c.SdpVersion += 1
            m.SetHeader("Content-Type", "application/sdp")
            m.Body = sdp.Build(_localIP, c.SdpSessionId, c.SdpVersion)
        End Sub

        Private Function OfferFor(c As SipCall, direction As String) As SdpInfo
            Return SdpInfo.Offer(c.AudioPort, If(c.WithVideo, c.VideoPort, 0), AudioFormats(), VideoFormats(), direction)
        End Function

        Private Function AnswerFor(c As SipCall) As SdpInfo
            Return SdpInfo.Answer(c.RemoteSdp, c.AudioPort, If(c.WithVideo, c.VideoPort, 0), AudioFormats(), VideoFormats(), c.LocalHold)
        End Function

        Private Function FindCall(sessionId As Integer) As SipCall
            Dim c As SipCall = Nothing
            _calls.TryGetValue(sessionId, c)
            Return c
        End Function

        ''' <summary>The call a message belongs to: same Call-ID, and our tag in From for a response but not
        ''' for a request (a request with our From tag is one of ours that looped back, e.g. calling oneself).</summary>
        Private Function FindCall(msg As SipMessage) As SipCall
            Dim fromTag = msg.FromTag
            Return _calls.Values.FirstOrDefault(Function(c) c.CallId = msg.CallId AndAlso (fromTag = c.LocalTag) <> msg.IsRequest)
        End Function

        Private Sub RemoveCall(c As SipCall)
            _calls.Remove(c.Id)
            _conferenceMembers.Remove(c.Id)
            _pending.RemoveAll(Function(p) p.Key = "2xx|" & c.CallId)
            c.CloseMedia()
        End Sub

        ''' <summary>Binds the call's media sockets and listens for RFC 2833 events on the audio one.</summary>
        Private Sub OpenMedia(c As SipCall)
            Dim hadAudio = c.AudioSocket IsNot Nothing
            c.OpenMedia(c.WithVideo)
            If Not hadAudio Then ReceiveRtp(c, c.AudioSocket)
        End Sub

        Private Sub ReceiveRtp(c As SipCall, sock As UdpClient)
            Try
                sock.BeginReceive(Sub(ar) OnRtp(c, sock, ar), Nothing)
            Catch ex As Exception
                ' the socket was closed with the call
            End Try
        End Sub

        Private Sub OnRtp(c As SipCall, sock As UdpClient, ar As IAsyncResult)
            Dim data As Byte()
            Try
                Dim from As IPEndPoint = Nothing
                data = sock.EndReceive(ar, from)
            Catch ex As Exception
                Return
            End Try
            If data.Length >= 16 AndAlso (data(0) >> 6) = 2 Then
                Dim offset = 12 + 4 * (data(0) And &HF)
                If (data(1) And &H7F) = EventPayloadType(c) AndAlso data.Length >= offset + 4 Then
                    Dim timestamp = (CLng(data(4)) << 24) Or (CLng(data(5)) << 16) Or (CLng(data(6)) << 8) Or data(7)
                    Dim tone As Integer = data(offset)
                    SyncLock _lock
                        If timestamp <> c.LastDtmfTimestamp AndAlso _calls.ContainsKey(c.Id) Then
                            c.LastDtmfTimestamp = timestamp
                            Dim id = c.Id
                            Raise(Sub() _events.onRecvDtmfTone(0, 0, id, tone))
                        End If
                    End SyncLock
                End If
            End If
            ReceiveRtp(c, sock)
        End Sub

        Private Function LocalHostPort() As String
            Return _localIP & ":" & _localPort
        End Function

        Private Function ContactValue() As String
            Return "<sip:" & _user & "@" & LocalHostPort() & ">"
        End Function

        Private Function NamePrefix() As String
            Return If(String.IsNullOrEmpty(_displayName), "", """" & _displayName.Replace("""", "") & """ ")
        End Function

        ''' <summary>"1002" -> sip:1002@domain; "1002@host" -> sip:1002@host; a sip: URI stays as it is.</summary>
        Private Function TargetUri(target As String) As String
            Dim t = target.Trim()
            If t.StartsWith("sip:", StringComparison.OrdinalIgnoreCase) OrElse t.StartsWith("sips:", StringComparison.OrdinalIgnoreCase) Then Return t
            If t.Contains("@") Then Return "sip:" & t
            Return "sip:" & t & "@" & _domain
        End Function

        ''' <summary>A UDP socket bound to the port, refused when another program has it (Mono's
        ''' UdpClient would share the port through SO_REUSEADDR).</summary>
        Private Shared Function BindUdp(endPoint As IPEndPoint) As UdpClient
            Dim client As New UdpClient(endPoint.AddressFamily)
            Try
                client.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, False)
                client.Client.Bind(endPoint)
            Catch
                client.Close()
                Throw
            End Try
            Return client
        End Function

        Private Shared Function ResolveHost(host As String) As IPAddress
            Dim address As IPAddress = Nothing
            If IPAddress.TryParse(host, address) Then Return address
            Try
                Return Dns.GetHostAddresses(host).FirstOrDefault(Function(a) a.AddressFamily = AddressFamily.InterNetwork)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>The local address that reaches the server (127.0.0.1 for a server on loopback).</summary>
        Private Shared Function LocalAddressFor(server As IPAddress) As String
            If IPAddress.IsLoopback(server) Then Return "127.0.0.1"
            Try
                Using probe As New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
                    probe.Connect(server, 9)
                    Return CType(probe.LocalEndPoint, IPEndPoint).Address.ToString()
                End Using
            Catch ex As Exception
                Return "127.0.0.1"
            End Try
        End Function
#End Region

#Region "media"
        Public Function getNumOfPlayoutDevices() As Integer
            Return 1
        End Function

        Public Function getNumOfRecordingDevices() As Integer
            Return 1
        End Function

        Public Function getNumOfVideoCaptureDevices() As Integer
            Return 0
        End Function

        ''' <summary>
        ''' nameUTF8Length is not checked, and index 0 gives a fixed name rather than the name of a
        ''' real system device as in the SDK.
        ''' </summary>
        Public Function getPlayoutDeviceName(deviceIndex As Integer, nameUTF8 As StringBuilder, nameUTF8Length As Integer) As Integer
            Return DeviceName(deviceIndex, nameUTF8, "Stand-in playout device")
        End Function

        Public Function getRecordingDeviceName(deviceIndex As Integer, nameUTF8 As StringBuilder, nameUTF8Length As Integer) As Integer
            Return DeviceName(deviceIndex, nameUTF8, "Stand-in recording device")
        End Function

        Private Shared Function DeviceName(deviceIndex As Integer, buffer As StringBuilder, name As String) As Integer
            If deviceIndex <> 0 Then Return -1
            buffer.Clear()
            buffer.Append(name)
            Return 0
        End Function

        Public Function getVideoCaptureDeviceName(index As Integer, uniqueIdUTF8 As StringBuilder, uniqueIdUTF8Length As Integer, deviceNameUTF8 As StringBuilder, deviceNameUTF8Length As Integer) As Integer
            Return -1
        End Function

        Public Function setAudioDeviceId(recordingDeviceId As Integer, playoutDeviceId As Integer) As Integer
            _recordingDeviceId = recordingDeviceId
            _playoutDeviceId = playoutDeviceId
            Return 0
        End Function

        Public Function getMicVolume() As Integer
            Return _micVolume
        End Function

        Public Function setMicVolume(volume As Integer) As Integer
            _micVolume = volume
            Return 0
        End Function

        Public Function getSpeakerVolume() As Integer
            Return _speakerVolume
        End Function

        Public Function setSpeakerVolume(volume As Integer) As Integer
            _speakerVolume = volume
            Return 0
        End Function

        Public Function muteMicrophone(mute As Boolean) As Integer
            _micMuted = mute
            Return 0
        End Function

        ''' <summary>
        ''' This setting and the gain-control, noise-suppression, comfort-noise and voice-activity
        ''' settings below are ignored, since no audio passes through this stub to be processed.
        ''' </summary>
        Public Function enableAEC(ecMode As EC_MODES) As Integer
            Return 0
        End Function

        Public Function enableAGC(agcMode As AGC_MODES) As Integer
            Return 0
        End Function

        Public Function enableANS(nsMode As NS_MODES) As Integer
            Return 0
        End Function

        Public Function enableCNG(state As Boolean) As Integer
            Return 0
        End Function

        Public Function enableVAD(state As Boolean) As Integer
            Return 0
        End Function

        ''' <summary>
        ''' Resolution, video windows, local preview and video sending are all ignored: no video is
        ''' captured, sent or drawn, so nothing appears in the window handles the program gives,
        ''' where the SDK renders video into them.
        ''' </summary>
        Public Function setVideoResolution(width As Integer, height As Integer) As Integer
            Return 0
        End Function

        Public Function setLocalVideoWindow(localVideoWindow As IntPtr) As Integer
            Return 0
        End Function

        Public Function setRemoteVideoWindow(sessionId As Integer, remoteVideoWindow As IntPtr) As Integer
            Return 0
        End Function

        Public Function displayLocalVideo(state As Boolean) As Integer
            Return 0
        End Function

        Public Function sendVideo(sessionId As Integer, sendState As Boolean) As Integer
            Return 0
        End Function

        ''' <summary>Starts the audio conference (no mixing here): it keeps the sessions joined to it.</summary>
        Public Function createAudioConference() As Integer
            SyncLock _lock
                _conference = True
                _conferenceMembers.Clear()
            End SyncLock
            Return 0
        End Function

        ''' <summary>Joins a call to the conference; -1 when there is no conference or no such call.</summary>
        Public Function joinToConference(sessionId As Integer) As Integer
            SyncLock _lock
                If Not _conference OrElse FindCall(sessionId) Is Nothing Then Return -1
                If Not _conferenceMembers.Contains(sessionId) Then _conferenceMembers.Add(sessionId)
            End SyncLock
            Return 0
        End Function

        Public Function destroyConference() As Integer
            SyncLock _lock
                _conference = False
                _conferenceMembers.Clear()
            End SyncLock
            Return 0
        End Function

        ' Recordings in progress, by session: each WAV file stays open until stopRecord.
        Private ReadOnly _recordings As New Dictionary(Of Integer, FileStream)

        ''' <summary>Starts recording a call into recordFilePath\recordFileName.wav (the folder is made
        ''' when missing): a WAV header (PCM, 8 kHz, 16-bit, mono) and, with no media engine, no
        ''' samples. The name is kept as given: appendTimeStamp adds nothing, since the program's
        ''' name holds the time already. A recording already running on the session is closed first.
        ''' 0, or -1 when the file cannot be made.</summary>
        Public Function startRecord(sessionId As Integer, recordFilePath As String, recordFileName As String, appendTimeStamp As Boolean, audioFileFormat As AUDIO_RECORDING_FILEFORMAT, audioRecordMode As RECORD_MODE, videoFileCodecType As VIDEOCODEC_TYPE, videoRecordMode As RECORD_MODE) As Integer
            ' audioRecordMode and the video codec and record mode are ignored as well, so the same
            ' empty mono WAV results whatever mode the program asks for.
            SyncLock _lock
                If String.IsNullOrEmpty(recordFilePath) OrElse String.IsNullOrEmpty(recordFileName) Then Return -1
                stopRecord(sessionId)
                Try
                    Directory.CreateDirectory(recordFilePath)
                    Dim file As New FileStream(Path.Combine(recordFilePath, recordFileName & ".wav"), FileMode.Create, FileAccess.ReadWrite, FileShare.Read)
                    WriteWavHeader(file)
                    _recordings(sessionId) = file
                Catch ex As Exception
                    Return -1
                End Try
            End SyncLock
            Return 0
        End Function

        ''' <summary>Ends the session's recording: the header's sizes are set from the file's length
        ''' and the file is closed. 0, or -1 when the session records nothing.</summary>
        Public Function stopRecord(sessionId As Integer) As Integer
            SyncLock _lock
                Dim file As FileStream = Nothing
                If Not _recordings.TryGetValue(sessionId, file) Then Return -1
                _recordings.Remove(sessionId)
                Try
                    WriteWavHeader(file)
                Finally
                    file.Dispose()
                End Try
            End SyncLock
            Return 0
        End Function

        ''' <summary>Writes the 44-byte WAV header at the start of the file, its sizes from the file's
        ''' length (the samples, if any, follow the header).</summary>
        Private Shared Sub WriteWavHeader(file As FileStream)
            Dim dataSize = CInt(Math.Max(0, file.Length - 44))
            file.Position = 0
            Using w As New BinaryWriter(file, Encoding.ASCII, True)
                w.Write(Encoding.ASCII.GetBytes("RIFF"))
                w.Write(36 + dataSize)
                w.Write(Encoding.ASCII.GetBytes("WAVEfmt "))
                w.Write(16)
                w.Write(CShort(1))      ' PCM
                w.Write(CShort(1))      ' mono
                w.Write(8000)           ' sample rate
                w.Write(16000)          ' bytes a second
                w.Write(CShort(2))      ' block align
                w.Write(CShort(16))     ' bits a sample
                w.Write(Encoding.ASCII.GetBytes("data"))
                w.Write(dataSize)
            End Using
            file.Flush()
        End Sub
#End Region

    End Class

End Namespace
