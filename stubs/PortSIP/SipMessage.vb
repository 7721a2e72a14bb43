' Stand-in for the PortSIP SDK written for this project: parses and builds SIP messages (RFC 3261
' subset) and holds the URI and digest helpers. Also compiled into the PBX stand-in (stubs/pbx).
Imports System.Security.Cryptography

Namespace PortSIP

    ''' <summary>A SIP request or response: start line, headers in their order, body.</summary>
    Public Class SipMessage

        Public Method As String            ' requests only
        Public RequestUri As String        ' requests only
        Public StatusCode As Integer       ' responses only
        Public ReasonPhrase As String = "" ' responses only
        Public ReadOnly Headers As New List(Of KeyValuePair(Of String, String))
        Public Body As String = ""
        ''' <summary>The text as received (Nothing for a message built here).</summary>
        Public Raw As String

        Private Shared ReadOnly CompactNames As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
            {"i", "Call-ID"}, {"f", "From"}, {"t", "To"}, {"v", "Via"}, {"m", "Contact"}, {"l", "Content-Length"},
            {"c", "Content-Type"}, {"k", "Supported"}, {"r", "Refer-To"}, {"b", "Referred-By"}, {"o", "Event"}, {"s", "Subject"}}

        Private Shared ReadOnly Rng As New Random()

        Public ReadOnly Property IsRequest As Boolean
            Get
                Return Method IsNot Nothing
            End Get
        End Property

#Region "parse and build"
        ''' <summary>Parses a datagram; Nothing when it is not a SIP message.</summary>
        Public Shared Function Parse(text As String) As SipMessage
            Dim separator = vbCrLf & vbCrLf
            Dim headEnd = text.IndexOf(separator, StringComparison.Ordinal)
            If headEnd < 0 Then
                separator = vbLf & vbLf            ' bare LF line ends
                headEnd = text.IndexOf(separator, StringComparison.Ordinal)
            End If
            Dim head = If(headEnd >= 0, text.Substring(0, headEnd), text)
            Dim lines = head.Replace(vbCrLf, vbLf).Split(ChrW(10))
            If lines.Length = 0 Then Return Nothing
            Dim first = lines(0).Trim().Split(New Char() {" "c}, 3)
            If first.Length < 2 Then Return Nothing
            Dim msg As New SipMessage() With {.Raw = text}
            If first(0).StartsWith("SIP/", StringComparison.Ordinal) Then
                If Not Integer.TryParse(first(1), msg.StatusCode) Then Return Nothing
                msg.ReasonPhrase = If(first.Length > 2, first(2), "")
            ElseIf first.Length = 3 AndAlso first(2).StartsWith("SIP/", StringComparison.Ordinal) Then
                msg.Method = first(0).ToUpperInvariant()
                msg.RequestUri = first(1)
            Else
                Return Nothing
            End If
            For i = 1 To lines.Length - 1
                Dim line = lines(i)
                If line.Length = 0 Then Continue For
                If (line(0) = " "c OrElse line(0) = ChrW(9)) AndAlso msg.Headers.Count > 0 Then
                    ' folded continuation of the previous header
                    Dim last = msg.Headers(msg.Headers.Count - 1)
                    msg.Headers(msg.Headers.Count - 1) = New KeyValuePair(Of String, String)(last.Key, last.Value & " " & line.Trim())
                    Continue For
                End If
                Dim colon = line.IndexOf(":"c)
                If colon <= 0 Then Continue For
                Dim name = line.Substring(0, colon).Trim()
                Dim value = line.Substring(colon + 1).Trim()
                If CompactNames.ContainsKey(name) Then name = CompactNames(name)
                If String.Equals(name, "Via", StringComparison.OrdinalIgnoreCase) Then
                    For Each part In SplitOutsideQuotes(value, ","c)
                        msg.Headers.Add(New KeyValuePair(Of String, String)("Via", part.Trim()))
                    Next
                Else
                    msg.Headers.Add(New KeyValuePair(Of String, String)(name, value))
                End If
            Next
            If headEnd >= 0 Then msg.Body = text.Substring(headEnd + separator.Length)
            Return msg
        End Function

        ''' <summary>The wire form; Content-Length is always written from the body.</summary>
        Public Overrides Function ToString() As String
            Dim sb As New StringBuilder()
            If IsRequest Then
                sb.Append(Method).Append(" "c).Append(RequestUri).Append(" SIP/2.0").Append(vbCrLf)
            Else
                sb.Append("SIP/2.0 ").Append(StatusCode).Append(" "c).Append(ReasonPhrase).Append(vbCrLf)
            End If
            For Each h In Headers
                If String.Equals(h.Key, "Content-Length", StringComparison.OrdinalIgnoreCase) Then Continue For
                sb.Append(h.Key).Append(": ").Append(h.Value).Append(vbCrLf)
            Next
            sb.Append("Content-Length: ").Append(Encoding.UTF8.GetByteCount(Body)).Append(vbCrLf).Append(vbCrLf)
            sb.Append(Body)
            Return sb.ToString()
        End Function

        Public Shared Function Request(method As String, uri As String) As SipMessage
            Return New SipMessage() With {.Method = method, .RequestUri = uri}
        End Function

        ''' <summary>A response to req: Via, From, To, Call-ID and CSeq copied; toTag added to To when it has none.</summary>
        Public Shared Function ResponseTo(req As SipMessage, code As Integer, Optional reason As String = Nothing, Optional toTag As String = Nothing) As SipMessage
            Dim resp As New SipMessage() With {.StatusCode = code, .ReasonPhrase = If(reason, ReasonFor(code))}
            For Each h In req.Headers
                Select Case h.Key.ToLowerInvariant()
                    Case "via", "from", "call-id", "cseq"
                        resp.Headers.Add(h)
                    Case "to"
                        Dim value = h.Value
                        If toTag IsNot Nothing AndAlso ParamOf(value, "tag") Is Nothing Then value &= ";tag=" & toTag
                        resp.Headers.Add(New KeyValuePair(Of String, String)("To", value))
                End Select
            Next
            Return resp
        End Function

        Public Shared Function ReasonFor(code As Integer) As String
            Select Case code
                Case 100 : Return "Trying"
                Case 180 : Return "Ringing"
                Case 181 : Return "Call Is Being Forwarded"
                Case 183 : Return "Session Progress"
                Case 200 : Return "OK"
                Case 202 : Return "Accepted"
                Case 301 : Return "Moved Permanently"
                Case 302 : Return "Moved Temporarily"
                Case 400 : Return "Bad Request"
                Case 401 : Return "Unauthorized"
                Case 403 : Return "Forbidden"
                Case 404 : Return "Not Found"
                Case 405 : Return "Method Not Allowed"
                Case 406 : Return "Not Acceptable"
                Case 407 : Return "Proxy Authentication Required"
                Case 408 : Return "Request Timeout"
                Case 480 : Return "Temporarily Unavailable"
                Case 481 : Return "Call/Transaction Does Not Exist"
                Case 483 : Return "Too Many Hops"
                Case 486 : Return "Busy Here"
                Case 487 : Return "Request Terminated"
                Case 488 : Return "Not Acceptable Here"
                Case 491 : Return "Request Pending"
                Case 500 : Return "Server Internal Error"
                Case 501 : Return "Not Implemented"
                Case 503 : Return "Service Unavailable"
                Case 600 : Return "Busy Everywhere"
                Case 603 : Return "Decline"
                Case 604 : Return "Does Not Exist Anywhere"
                Case Else
                    If code < 200 Then Return "Session Progress"
                    If code < 300 Then Return "OK"
                    If code < 400 Then Return "Redirection"
                    If code < 500 Then Return "Client Error"
                    If code < 600 Then Return "Server Error"
                    Return "Global Failure"
            End Select
        End Function
#End Region

#Region "headers"
        ''' <summary>The first value of a header, or Nothing.</summary>
        Public Function Header(name As String) As String
            For Each h In Headers
                If String.Equals(h.Key, name, StringComparison.OrdinalIgnoreCase) Then Return h.Value
            Next
            Return Nothing
        End Function

        Public Function HeaderValues(name As String) As List(Of String)
            Return Headers.Where(Function(h) String.Equals(h.Key, name, StringComparison.OrdinalIgnoreCase)).Select(Function(h) h.Value).ToList()
        End Function

        Public Sub AddHeader(name As String, value As String)
            Headers.Add(New KeyValuePair(Of String, String)(name, value))
        End Sub

        ''' <summary>Replaces the first header of that name, or adds it.</summary>
        Public Sub SetHeader(name As String, value As String)
            For i = 0 To Headers.Count - 1
                If String.Equals(Headers(i).Key, name, StringComparison.OrdinalIgnoreCase) Then
                    Headers(i) = New KeyValuePair(Of String, String)(Headers(i).Key, value)
                    Return
                End If
            Next
            AddHeader(name, value)
        End Sub

        ''' <summary>Inserts before the first header of that name (a new top Via), or at the top.</summary>
        Public Sub PrependHeader(name As String, value As String)
            Dim index = Headers.FindIndex(Function(h) String.Equals(h.Key, name, StringComparison.OrdinalIgnoreCase))
            Headers.Insert(Math.Max(index, 0), New KeyValuePair(Of String, String)(name, value))
        End Sub

        Public Sub RemoveFirst(name As String)
            Dim index = Headers.FindIndex(Function(h) String.Equals(h.Key, name, StringComparison.OrdinalIgnoreCase))
            If index >= 0 Then Headers.RemoveAt(index)
        End Sub

        Public Sub RemoveAll(name As String)
            Headers.RemoveAll(Function(h) String.Equals(h.Key, name, StringComparison.OrdinalIgnoreCase))
        End Sub

        Public ReadOnly Property CallId As String
            Get
                Return If(Header("Call-ID"), "")
            End Get
        End Property

        Public ReadOnly Property CSeqNumber As Integer
            Get
                Dim n As Integer
                Integer.TryParse(If(Header("CSeq"), "").Trim().Split(" "c)(0), n)
                Return n
            End Get
        End Property

        Public ReadOnly Property CSeqMethod As String
            Get
                Dim parts = If(Header("CSeq"), "").Trim().Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                Return If(parts.Length > 1, parts(1).ToUpperInvariant(), "")
            End Get
        End Property

        Public ReadOnly Property TopBranch As String
            Get
                Return ParamOf(If(Header("Via"), ""), "branch")
            End Get
        End Property

        Public ReadOnly Property FromTag As String
            Get
                Return ParamOf(If(Header("From"), ""), "tag")
            End Get
        End Property

        Public ReadOnly Property ToTag As String
            Get
                Return ParamOf(If(Header("To"), ""), "tag")
            End Get
        End Property

        ''' <summary>One line for logs: method or status, then Call-ID and CSeq.</summary>
        Public Function Summary() As String
            Dim start = If(IsRequest, Method & " " & RequestUri, StatusCode & " " & ReasonPhrase)
            Return start & "  (CSeq " & Header("CSeq") & ", Call-ID " & CallId & ")"
        End Function
#End Region

#Region "URIs and header parameters"
        ''' <summary>The URI of a From/To/Contact/Refer-To value: inside &lt;&gt;, else up to the first ';'.</summary>
        Public Shared Function UriOf(value As String) As String
            If value Is Nothing Then Return ""
            Dim lt = value.IndexOf("<"c)
            If lt >= 0 Then
                Dim gt = value.IndexOf(">"c, lt)
                Return If(gt > lt, value.Substring(lt + 1, gt - lt - 1), value.Substring(lt + 1)).Trim()
            End If
            Dim semi = value.IndexOf(";"c)
            Return If(semi >= 0, value.Substring(0, semi), value).Trim()
        End Function

        ''' <summary>The display name of a From/To value, without quotes ("" when none).</summary>
        Public Shared Function DisplayNameOf(value As String) As String
            If value Is Nothing Then Return ""
            Dim lt = value.IndexOf("<"c)
            If lt <= 0 Then Return ""
            Return value.Substring(0, lt).Trim().Trim(""""c).Trim()
        End Function

        ''' <summary>A header parameter (after the URI, e.g. tag, branch, expires); "" for a flag, Nothing when absent.</summary>
        Public Shared Function ParamOf(value As String, name As String) As String
            If value Is Nothing Then Return Nothing
            Dim gt = value.IndexOf(">"c)
            Dim rest = If(gt >= 0, value.Substring(gt + 1), value)
            Dim parts = rest.Split(";"c)
            For i = 1 To parts.Length - 1
                Dim p = parts(i).Trim()
                Dim eq = p.IndexOf("="c)
                Dim key = If(eq >= 0, p.Substring(0, eq), p).Trim()
                If String.Equals(key, name, StringComparison.OrdinalIgnoreCase) Then
                    Return If(eq >= 0, p.Substring(eq + 1).Trim().Trim(""""c), "")
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>Sets (or adds) a parameter on a header value such as a Via.</summary>
        Public Shared Function WithParam(value As String, name As String, paramValue As String) As String
            Dim parts = value.Split(";"c).ToList()
            Dim text = If(paramValue Is Nothing, name, name & "=" & paramValue)
            For i = 1 To parts.Count - 1
                Dim key = parts(i).Split("="c)(0).Trim()
                If String.Equals(key, name, StringComparison.OrdinalIgnoreCase) Then
                    parts(i) = text
                    Return String.Join(";", parts)
                End If
            Next
            Return value & ";" & text
        End Function

        ''' <summary>The user part of a SIP URI ("" when none).</summary>
        Public Shared Function UserOf(uri As String) As String
            Dim rest = StripScheme(uri)
            Dim at = rest.IndexOf("@"c)
            If at < 0 Then Return ""
            Dim user = rest.Substring(0, at)
            Dim colon = user.IndexOf(":"c)   ' user:password
            Return If(colon >= 0, user.Substring(0, colon), user)
        End Function

        ''' <summary>Host and port of a SIP URI (port 5060 when absent).</summary>
        Public Shared Function HostPortOf(uri As String, ByRef host As String, ByRef port As Integer) As Boolean
            Dim rest = StripScheme(uri)
            Dim at = rest.IndexOf("@"c)
            If at >= 0 Then rest = rest.Substring(at + 1)
            Dim cut = rest.IndexOfAny(New Char() {";"c, "?"c, ">"c})
            If cut >= 0 Then rest = rest.Substring(0, cut)
            Dim colon = rest.LastIndexOf(":"c)
            port = 5060
            If colon >= 0 Then
                If Not Integer.TryParse(rest.Substring(colon + 1), port) Then port = 5060
                rest = rest.Substring(0, colon)
            End If
            host = rest.Trim()
            Return host.Length > 0
        End Function

        Private Shared Function StripScheme(uri As String) As String
            Dim u = If(uri, "").Trim()
            If u.StartsWith("sips:", StringComparison.OrdinalIgnoreCase) Then Return u.Substring(5)
            If u.StartsWith("sip:", StringComparison.OrdinalIgnoreCase) Then Return u.Substring(4)
            Return u
        End Function

        ''' <summary>sent-by host and port of a Via value, honouring received= and rport=.</summary>
        Public Shared Function ViaTarget(via As String, ByRef host As String, ByRef port As Integer) As Boolean
            Dim main = via.Split(";"c)(0).Trim()
            Dim space = main.LastIndexOf(" "c)
            Dim sentBy = If(space >= 0, main.Substring(space + 1), main)
            HostPortOf(sentBy, host, port)
            Dim received = ParamOf(via, "received")
            If Not String.IsNullOrEmpty(received) Then host = received
            Dim rport = ParamOf(via, "rport")
            Dim rp As Integer
            If Not String.IsNullOrEmpty(rport) AndAlso Integer.TryParse(rport, rp) Then port = rp
            Return host.Length > 0
        End Function

        Public Shared Function SplitOutsideQuotes(value As String, separator As Char) As List(Of String)
            Dim parts As New List(Of String)
            Dim current As New StringBuilder()
            Dim quoted = False
            For Each ch In value
                If ch = """"c Then quoted = Not quoted
                If ch = separator AndAlso Not quoted Then
                    parts.Add(current.ToString())
                    current.Clear()
                Else
                    current.Append(ch)
                End If
            Next
            parts.Add(current.ToString())
            Return parts
        End Function

        Public Shared Function NewToken(Optional length As Integer = 10) As String
            Dim sb As New StringBuilder()
            SyncLock Rng
                For i = 1 To length
                    sb.Append("0123456789abcdef"(Rng.Next(16)))
                Next
            End SyncLock
            Return sb.ToString()
        End Function

        Public Shared Function NewBranch() As String
            Return "z9hG4bK" & NewToken(12)
        End Function
#End Region

#Region "digest authentication (RFC 2617, MD5)"
        Public Shared Function Md5Hex(text As String) As String
            Using hasher = MD5.Create()
                Dim hash = hasher.ComputeHash(Encoding.UTF8.GetBytes(text))
                Return String.Concat(hash.Select(Function(b) b.ToString("x2")))
            End Using
        End Function

        ''' <summary>The parameters of a "Digest a=b, c="d"" header value (keys matched ignoring case).</summary>
        Public Shared Function AuthParams(value As String) As Dictionary(Of String, String)
            Dim result As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            If value Is Nothing Then Return result
            Dim v = value.Trim()
            If v.StartsWith("Digest", StringComparison.OrdinalIgnoreCase) Then v = v.Substring(6)
            For Each part In SplitOutsideQuotes(v, ","c)
                Dim eq = part.IndexOf("="c)
                If eq <= 0 Then Continue For
                result(part.Substring(0, eq).Trim()) = part.Substring(eq + 1).Trim().Trim(""""c)
            Next
            Return result
        End Function

        ''' <summary>The digest response value; qop "auth" or none.</summary>
        Public Shared Function DigestResponse(user As String, realm As String, password As String, method As String, uri As String, nonce As String, qop As String, nc As String, cnonce As String) As String
            Dim ha1 = Md5Hex(user & ":" & realm & ":" & password)
            Dim ha2 = Md5Hex(method & ":" & uri)
            If String.IsNullOrEmpty(qop) Then Return Md5Hex(ha1 & ":" & nonce & ":" & ha2)
            Return Md5Hex(ha1 & ":" & nonce & ":" & nc & ":" & cnonce & ":" & qop & ":" & ha2)
        End Function

        ''' <summary>An Authorization header value answering a WWW-/Proxy-Authenticate challenge.</summary>
        Public Shared Function DigestAuthorization(challenge As String, user As String, password As String, method As String, uri As String, nonceCount As Integer) As String
            Dim p = AuthParams(challenge)
            Dim realm = If(p.ContainsKey("realm"), p("realm"), "")
            Dim nonce = If(p.ContainsKey("nonce"), p("nonce"), "")
            Dim qop = ""
            If p.ContainsKey("qop") AndAlso p("qop").Split(","c).Any(Function(q) q.Trim().ToLowerInvariant() = "auth") Then qop = "auth"
            Dim nc = nonceCount.ToString("x8")
            Dim cnonce = NewToken(16)
            Dim sb As New StringBuilder()
            sb.Append("Digest username=""").Append(user).Append(""", realm=""").Append(realm)
            sb.Append(""", nonce=""").Append(nonce).Append(""", uri=""").Append(uri)
            sb.Append(""", response=""").Append(DigestResponse(user, realm, password, method, uri, nonce, qop, nc, cnonce)).Append("""")
            sb.Append(", algorithm=MD5")
            If qop <> "" Then sb.Append(", cnonce=""").Append(cnonce).Append(""", qop=auth, nc=").Append(nc)
            If p.ContainsKey("opaque") Then sb.Append(", opaque=""").Append(p("opaque")).Append("""")
            Return sb.ToString()
        End Function
#End Region

    End Class

End Namespace
