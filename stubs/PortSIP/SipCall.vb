' Stand-in for the PortSIP SDK written for this project: the state of one call (an INVITE dialog)
' and its media sockets.
Imports System.Net
Imports System.Net.Sockets

Namespace PortSIP

    Public Enum SipCallState
        Calling      ' outgoing INVITE sent, no final response yet
        Ringing      ' incoming INVITE announced, not answered yet
        Answered     ' incoming INVITE answered with 2xx, waiting for the ACK
        Connected    ' dialog confirmed
    End Enum

    ''' <summary>One session: dialog identifiers, the INVITE transaction and the media stand-in.</summary>
    Public Class SipCall
        Public ReadOnly Id As Integer
        Public ReadOnly Outgoing As Boolean
        Public State As SipCallState
        Public CallId As String
        Public LocalTag As String
        Public RemoteTag As String
        ''' <summary>From (outgoing) or To (incoming) of the INVITE, with our tag once we have one.</summary>
        Public LocalParty As String
        ''' <summary>To (outgoing) or From (incoming) of the INVITE, with the far end's tag once known.</summary>
        Public RemoteParty As String
        ''' <summary>The far end's Contact URI: where in-dialog requests go.</summary>
        Public RemoteTarget As String
        Public LocalCSeq As Integer
        ''' <summary>The INVITE that created the session (sent or received).</summary>
        Public Invite As SipMessage
        ''' <summary>Where the INVITE went (outgoing) or came from (incoming): responses, CANCEL and non-2xx ACK use it.</summary>
        Public InvitePeer As IPEndPoint
        ''' <summary>The last response sent to an incoming INVITE, repeated when the INVITE is retransmitted.</summary>
        Public LastInviteResponse As String
        ''' <summary>The ACK sent for a 2xx, repeated when the 2xx is retransmitted.</summary>
        Public LastAck As String
        Public AuthTried As Boolean
        Public Redirects As Integer
        Public Cancelled As Boolean
        Public WithVideo As Boolean
        Public SdpInOffer As Boolean = True
        Public LocalHold As Boolean
        Public RemoteHold As Boolean
        ''' <summary>Our pending re-INVITE (hold/unhold), Nothing when none.</summary>
        Public ReInvite As SipMessage
        ''' <summary>CSeq of our pending REFER, 0 when none.</summary>
        Public ReferCSeq As Integer
        ''' <summary>For a call made by acceptRefer: the session whose REFER asked for it (0 = none).</summary>
        Public ReferredBySession As Integer
        ''' <summary>Hung up by the program while the call its REFER asked for goes on: the BYE waits for the final NOTIFY.</summary>
        Public ByeAfterNotify As Boolean
        ''' <summary>Callbacks of this call are not delivered before this time (see PortSIPLib.call).</summary>
        Public NotBefore As DateTime = DateTime.MinValue
        Public RemoteSdp As SdpInfo
        Public SdpVersion As Integer
        Public ReadOnly SdpSessionId As Long = DateTime.UtcNow.Ticks Mod 1000000000L

        ' media stand-in: a socket per stream so RTP (DTMF events) can be sent and received
        Public AudioSocket As UdpClient
        Public VideoSocket As UdpClient
        Public RtpSequence As Integer
        Public RtpTimestamp As UInteger
        Public ReadOnly RtpSsrc As UInteger = CUInt(New Random().Next(1, Integer.MaxValue))
        Public LastDtmfTimestamp As Long = -1

        Public Sub New(id As Integer, outgoing As Boolean)
            Me.Id = id
            Me.Outgoing = outgoing
            Me.State = If(outgoing, SipCallState.Calling, SipCallState.Ringing)
            Me.LocalTag = SipMessage.NewToken()
        End Sub

        Public ReadOnly Property AudioPort As Integer
            Get
                Return If(AudioSocket Is Nothing, 0, CType(AudioSocket.Client.LocalEndPoint, IPEndPoint).Port)
            End Get
        End Property

        Public ReadOnly Property VideoPort As Integer
            Get
                Return If(VideoSocket Is Nothing, 0, CType(VideoSocket.Client.LocalEndPoint, IPEndPoint).Port)
            End Get
        End Property

        ''' <summary>The far end's audio RTP address from its SDP, or Nothing.</summary>
        Public Function RemoteAudioEndPoint() As IPEndPoint
            Dim a = If(RemoteSdp Is Nothing, Nothing, RemoteSdp.Audio)
            Dim address As IPAddress = Nothing
            If a Is Nothing OrElse a.Port = 0 OrElse Not IPAddress.TryParse(a.Address, address) Then Return Nothing
            Return New IPEndPoint(address, a.Port)
        End Function

        Public Sub OpenMedia(video As Boolean)
            If AudioSocket Is Nothing Then AudioSocket = New UdpClient(New IPEndPoint(IPAddress.Any, 0))
            If video AndAlso VideoSocket Is Nothing Then VideoSocket = New UdpClient(New IPEndPoint(IPAddress.Any, 0))
        End Sub

        Public Sub CloseMedia()
            If AudioSocket IsNot Nothing Then AudioSocket.Close()
            If VideoSocket IsNot Nothing Then VideoSocket.Close()
            AudioSocket = Nothing
            VideoSocket = Nothing
        End Sub
    End Class

End Namespace
