' Stand-in for the PortSIP SDK written for this project: SDP offers and answers (RFC 4566 / 3264
' subset) and the table of RTP payload types for the codecs the program can add.
Namespace PortSIP

    ''' <summary>An RTP payload format: encoding name, payload type, clock rate.</summary>
    Public Class SdpCodec
        Public ReadOnly Name As String
        Public ReadOnly PayloadType As Integer
        Public ReadOnly Clock As Integer
        Public ReadOnly Channels As Integer
        Public ReadOnly Fmtp As String

        Public Sub New(name As String, payloadType As Integer, clock As Integer, Optional channels As Integer = 1, Optional fmtp As String = Nothing)
            Me.Name = name : Me.PayloadType = payloadType : Me.Clock = clock : Me.Channels = channels : Me.Fmtp = fmtp
        End Sub

        Public ReadOnly Property RtpMap As String
            Get
                Return Name & "/" & Clock & If(Channels > 1, "/" & Channels, "")
            End Get
        End Property

        Public Const TelephoneEvent As String = "telephone-event"

        Public Shared Function ForAudio(codec As AUDIOCODEC_TYPE) As SdpCodec
            Select Case codec
                Case AUDIOCODEC_TYPE.AUDIOCODEC_PCMU : Return New SdpCodec("PCMU", 0, 8000)
                Case AUDIOCODEC_TYPE.AUDIOCODEC_GSM : Return New SdpCodec("GSM", 3, 8000)
                Case AUDIOCODEC_TYPE.AUDIOCODEC_PCMA : Return New SdpCodec("PCMA", 8, 8000)
                Case AUDIOCODEC_TYPE.AUDIOCODEC_G722 : Return New SdpCodec("G722", 9, 8000)
                Case AUDIOCODEC_TYPE.AUDIOCODEC_G729 : Return New SdpCodec("G729", 18, 8000, 1, "annexb=no")
                Case AUDIOCODEC_TYPE.AUDIOCODEC_ILBC : Return New SdpCodec("iLBC", 97, 8000, 1, "mode=30")
                Case AUDIOCODEC_TYPE.AUDIOCODEC_SPEEX : Return New SdpCodec("speex", 98, 8000)
                Case AUDIOCODEC_TYPE.AUDIOCODEC_AMR : Return New SdpCodec("AMR", 99, 8000, 1, "octet-align=1")
                Case AUDIOCODEC_TYPE.AUDIOCODEC_OPUS : Return New SdpCodec("opus", 111, 48000, 2)
                Case AUDIOCODEC_TYPE.AUDIOCODEC_G7221 : Return New SdpCodec("G7221", 104, 16000, 1, "bitrate=24000")
                Case Else : Return New SdpCodec(TelephoneEvent, 101, 8000, 1, "0-16")   ' AUDIOCODEC_DTMF
            End Select
        End Function

        Public Shared Function ForVideo(codec As VIDEOCODEC_TYPE) As SdpCodec
            Select Case codec
                Case VIDEOCODEC_TYPE.VIDEO_CODEC_H263 : Return New SdpCodec("H263", 34, 90000)
                Case VIDEOCODEC_TYPE.VIDEO_CODEC_H263_1998 : Return New SdpCodec("H263-1998", 96, 90000)
                Case VIDEOCODEC_TYPE.VIDEO_CODEC_H264 : Return New SdpCodec("H264", 102, 90000, 1, "profile-level-id=42801f; packetization-mode=1")
                Case Else : Return New SdpCodec("VP8", 100, 90000)
            End Select
        End Function

        ''' <summary>Encoding names of the static payload types, for offers without a=rtpmap.</summary>
        Public Shared Function StaticName(payloadType As Integer) As String
            Select Case payloadType
                Case 0 : Return "PCMU"
                Case 3 : Return "GSM"
                Case 8 : Return "PCMA"
                Case 9 : Return "G722"
                Case 18 : Return "G729"
                Case 34 : Return "H263"
                Case Else : Return ""
            End Select
        End Function
    End Class

    ''' <summary>One m= section.</summary>
    Public Class SdpMedia
        Public Kind As String = "audio"
        Public Port As Integer
        Public Address As String = ""
        Public Direction As String = "sendrecv"
        Public ReadOnly Formats As New List(Of SdpCodec)

        ''' <summary>Encoding names joined with '#', telephone-event left out (e.g. "PCMU#PCMA").</summary>
        Public Function CodecNames() As String
            Return String.Join("#", Formats.Where(Function(f) Not IsEvent(f)).Select(Function(f) f.Name))
        End Function

        Public Function Find(name As String) As SdpCodec
            Return Formats.FirstOrDefault(Function(f) String.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Public ReadOnly Property IsActive As Boolean
            Get
                Return Port > 0 AndAlso Formats.Any(Function(f) Not IsEvent(f))
            End Get
        End Property

        Public Shared Function IsEvent(f As SdpCodec) As Boolean
            Return String.Equals(f.Name, SdpCodec.TelephoneEvent, StringComparison.OrdinalIgnoreCase)
        End Function

        Public Sub AppendTo(sb As StringBuilder)
            Dim pts = If(Formats.Count > 0, String.Join(" ", Formats.Select(Function(f) f.PayloadType.ToString())), "0")
            sb.Append("m=").Append(Kind).Append(" "c).Append(Port).Append(" RTP/AVP ").Append(pts).Append(vbCrLf)
            If Port = 0 Then Return
            For Each f In Formats
                sb.Append("a=rtpmap:").Append(f.PayloadType).Append(" "c).Append(f.RtpMap).Append(vbCrLf)
                If f.Fmtp IsNot Nothing Then sb.Append("a=fmtp:").Append(f.PayloadType).Append(" "c).Append(f.Fmtp).Append(vbCrLf)
            Next
            sb.Append("a=").Append(Direction).Append(vbCrLf)
        End Sub
    End Class

    ''' <summary>A session description: the m= sections that matter here.</summary>
    Public Class SdpInfo
        Public ReadOnly Media As New List(Of SdpMedia)

        Public ReadOnly Property Audio As SdpMedia
            Get
                Return Media.FirstOrDefault(Function(m) m.Kind = "audio")
            End Get
        End Property

        Public ReadOnly Property Video As SdpMedia
            Get
                Return Media.FirstOrDefault(Function(m) m.Kind = "video")
            End Get
        End Property

        ''' <summary>Nothing when the body holds no SDP.</summary>
        Public Shared Function Parse(body As String) As SdpInfo
            If String.IsNullOrEmpty(body) OrElse Not body.Contains("m=") Then Return Nothing
            Dim info As New SdpInfo()
            Dim sessionAddress = ""
            Dim sessionDirection = "sendrecv"
            Dim current As SdpMedia = Nothing
            Dim maps As New Dictionary(Of Integer, String)
            Dim fmtps As New Dictionary(Of Integer, String)
            Dim pts As New List(Of Integer)
            Dim finish = Sub()
                             If current Is Nothing Then Return
                             For Each pt In pts
                                 Dim name = SdpCodec.StaticName(pt), clock = 8000, channels = 1
                                 If maps.ContainsKey(pt) Then
                                     Dim parts = maps(pt).Split("/"c)
                                     name = parts(0)
                                     If parts.Length > 1 Then Integer.TryParse(parts(1), clock)
                                     If parts.Length > 2 Then Integer.TryParse(parts(2), channels)
                                 ElseIf current.Kind = "video" Then
                                     clock = 90000
                                 End If
                                 current.Formats.Add(New SdpCodec(name, pt, clock, channels, If(fmtps.ContainsKey(pt), fmtps(pt), Nothing)))
                             Next
                             If current.Address = "" Then current.Address = sessionAddress
                             maps.Clear() : fmtps.Clear() : pts.Clear()
                         End Sub
            For Each raw In body.Replace(vbCrLf, vbLf).Split(ChrW(10))
                Dim line = raw.Trim()
                If line.Length < 2 OrElse line(1) <> "="c Then Continue For
                Dim value = line.Substring(2)
                Select Case line(0)
                    Case "c"c
                        Dim addr = value.Split(" "c).Last().Split("/"c)(0)
                        If current Is Nothing Then sessionAddress = addr Else current.Address = addr
                    Case "m"c
                        finish()
                        Dim parts = value.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                        current = New SdpMedia() With {.Kind = parts(0).ToLowerInvariant(), .Direction = sessionDirection}
                        If parts.Length > 1 Then Integer.TryParse(parts(1).Split("/"c)(0), current.Port)
                        For i = 3 To parts.Length - 1
                            Dim pt As Integer
                            If Integer.TryParse(parts(i), pt) Then pts.Add(pt)
                        Next
                        info.Media.Add(current)
                    Case "a"c
                        Dim colon = value.IndexOf(":"c)
                        Dim attr = If(colon >= 0, value.Substring(0, colon), value).ToLowerInvariant()
                        Select Case attr
                            Case "sendrecv", "sendonly", "recvonly", "inactive"
                                If current Is Nothing Then sessionDirection = attr Else current.Direction = attr
                            Case "rtpmap", "fmtp"
                                Dim rest = value.Substring(colon + 1)
                                Dim space = rest.IndexOf(" "c)
                                Dim pt As Integer
                                If space > 0 AndAlso Integer.TryParse(rest.Substring(0, space), pt) Then
                                    If attr = "rtpmap" Then maps(pt) = rest.Substring(space + 1).Trim() Else fmtps(pt) = rest.Substring(space + 1).Trim()
                                End If
                        End Select
                End Select
            Next
            finish()
            Return info
        End Function

        Public Function Build(address As String, sessionId As Long, version As Integer) As String
            Dim sb As New StringBuilder()
            sb.Append("v=0").Append(vbCrLf)
            sb.Append("o=- ").Append(sessionId).Append(" "c).Append(version).Append(" IN IP4 ").Append(address).Append(vbCrLf)
            sb.Append("s=-").Append(vbCrLf)
            sb.Append("c=IN IP4 ").Append(address).Append(vbCrLf)
            sb.Append("t=0 0").Append(vbCrLf)
            For Each m In Media
                m.AppendTo(sb)
            Next
            Return sb.ToString()
        End Function

        ''' <summary>An offer: our codecs on our ports (videoPort 0 = no video line).</summary>
        Public Shared Function Offer(audioPort As Integer, videoPort As Integer, audio As IEnumerable(Of SdpCodec), video As IEnumerable(Of SdpCodec), direction As String) As SdpInfo
            Dim info As New SdpInfo()
            Dim a As New SdpMedia() With {.Kind = "audio", .Port = audioPort, .Direction = direction}
            a.Formats.AddRange(audio)
            info.Media.Add(a)
            If videoPort > 0 AndAlso video.Any() Then
                Dim v As New SdpMedia() With {.Kind = "video", .Port = videoPort, .Direction = direction}
                v.Formats.AddRange(video)
                info.Media.Add(v)
            End If
            Return info
        End Function

        ''' <summary>An answer to an offer: per m= line the offered formats we also have, in the offer's
        ''' order and payload types; a line we can't or won't take gets port 0.</summary>
        Public Shared Function Answer(theOffer As SdpInfo, audioPort As Integer, videoPort As Integer, audio As List(Of SdpCodec), video As List(Of SdpCodec), localHold As Boolean) As SdpInfo
            Dim info As New SdpInfo()
            For Each offered In theOffer.Media
                Dim ours = If(offered.Kind = "audio", audio, If(offered.Kind = "video", video, New List(Of SdpCodec)))
                Dim port = If(offered.Kind = "audio", audioPort, If(offered.Kind = "video", videoPort, 0))
                Dim m As New SdpMedia() With {.Kind = offered.Kind, .Port = port}
                If offered.Port > 0 AndAlso port > 0 Then
                    For Each f In offered.Formats
                        If ours.Any(Function(o) String.Equals(o.Name, f.Name, StringComparison.OrdinalIgnoreCase)) Then m.Formats.Add(f)
                    Next
                End If
                If Not m.IsActive Then
                    m.Port = 0
                    m.Formats.Clear()
                    If offered.Formats.Count > 0 Then m.Formats.Add(offered.Formats(0))
                End If
                m.Direction = AnswerDirection(offered.Direction, localHold)
                info.Media.Add(m)
            Next
            Return info
        End Function

        Private Shared Function AnswerDirection(offered As String, localHold As Boolean) As String
            Select Case offered
                Case "sendonly" : Return If(localHold, "inactive", "recvonly")
                Case "recvonly" : Return "sendonly"
                Case "inactive" : Return "inactive"
                Case Else : Return If(localHold, "sendonly", "sendrecv")
            End Select
        End Function
    End Class

End Namespace
