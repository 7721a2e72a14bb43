Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json
Imports System.Threading
Imports System.Management

''' <summary>
''' Shared state and helpers for the softphone forms, kept in one module so every form reads the
''' same fields. HTTP helpers turn failures into the sentinel strings "ERRO_EMPTY" and
''' "ERRO_EXEPTION", and callers test for those instead of catching exceptions. Server exchanges
''' follow one path: get_request_data_sf gathers hardware identifiers through WMI and caches them in
''' the module fields, _a_encode encrypts the payload with _a_k/_a_iK, http_request sends it, and
''' _a_decode decrypts a reply whose first field must equal cp_id. Exceptions are written by
''' writeExeption to timestamped files, and log lines go to the log form's list box. The call
''' history lives in twenty My.Settings slots, and several routines change default form instances
''' directly.
''' </summary>
Module mdl_commons

    ''' <summary>
    ''' _a_k and _a_iK are Base64 text passed as pass and vetor to _a_encode/_a_decode, which
    ''' Base64-decode them and take the UTF-8 bytes as key and IV. With BlockSize and KeySize both
    ''' 256, each must decode to exactly 32 bytes, or setting Key/IV throws and the caller gets "".
    ''' </summary>
    Public _a_k As String = "RTdFOTRGMUI4NkMxI0RBODJDQGI1OTQ5IThiYjBhMTM="
    Public _a_iK As String = "M0QwZjI1NzQ4ZTYzQWMzNTFjZjQ1MDJjQDU1YkI2MDk="


    Public __a_k_b As String = "UHJvTHQyQjRLQ1dsSmdoSnhJNmlYVEJmWHkvempteGRzYktYZzNUY2hPa1JSZi9Cd1dQM1lSYkpUNjAyTzlKZE9ia0h4RVJ2aWFFbjlkeHZxZjFlbHNwOStyclI5endwTnBaQ1Q4UUkyNER6NzhaQmVEYm1XcExnK1FuNVJwMUJQWHBwWHJqK0FoQmt2blJCRU9iVGU1dkZ0djhKV0grbEVqaEc2aDlHaUVXMytBSld4amtQWkZUbmw2WjF0M2VWUDFnL1FxK1RhTHdqWG9Cc0NIdStBbzhoUHZhSnRXMjNTT0Zsc2JvM1JFd0FacndDdW5peXJSMktNM1NzemRsdw=="
    ''' <summary>
    ''' These three values are never used as they stand. Each is first _b_decode'd and then
    ''' _a_decode'd with _a_k/_a_iK to get the host-and-path that http_request is given. _a_k_u
    ''' serves test_request_data_sf, _a_k_re serves email_setup_sf and _a_k_rc serves
    ''' email_setup_sf_code.
    ''' </summary>
    Public _a_k_u As String = "QkpMd0tqYWovZHBkaWpvZTFsemRFRi92MlRPdUoraDlXOUtSVU80OGtvYTgyYi83cGlDN05zZUVTZGZlbkcvbUdvRTJmY2JOazk4U1dPRFZ1RGdRQXc9PQ=="
    Public _a_k_re As String = "QkpMd0tqYWovZHBkaWpvZTFsemRFRi92MlRPdUoraDlXOUtSVU80OGtvWVRlRU5uc3hIVVltS1NvRk9sTzZnbmk1eE1zZ2RCeXQrclB0TjdFWUV3RGc9PQ=="
    Public _a_k_rc As String = "QkpMd0tqYWovZHBkaWpvZTFsemRFRi92MlRPdUoraDlXOUtSVU80OGtvYWV2TzVmRG1ZdzhSM0FsWFhwZWdHY0lXVkRuK1Fld0V1NmZvUllaTkkrZEE9PQ=="

    ''' <summary>
    ''' Used in two ways: raw, as the first field of every get_request_data_sf payload, and decoded
    ''' through _b_decode and then _a_decode, as the sip_server value that email_setup_sf_code
    ''' stores.
    ''' </summary>
    Public __a_k_s As String = "RHloQThMdjdqc2hIYkErcFpGeEs2d2txVmNtelhjSVQ0RXBCcjcwN0NlZz0="
    Public __ac_k_c As String = "dExYOTJXaGJLY3FES25NdzdsS2p5d0tDYkJpVFJCcFB5RkNyQkdiSi96alF0R0szY1BpY3l6cmo2RFlUaXBsVTNLSXR0akRpSmhDMkJwakUwOXBGOFE9PQ=="

    Public _dz_n As String = "VWlaUFl4dmZGTEpGc0pWd3l2S3pkRnZFWWJrQW1EV0JOajI3TDIzcDVjaz0="
    Public _dz_e As String = "TThJeEZzdHF4TkwwUmUzMkVyLzY1WmVBUGVsSFMvVjdud2hReFdzd3p1RT0="
    Public _dz_q As String = "dzJ6cEpJcnZSai9iQko3bDFwTCtZaHA4d0ZiRHkxanVUclJ0L292KzJlST0="

    ''' <summary>
    ''' Sent by sf_check_update as the a, v, m and p query values, in that order.
    ''' </summary>
    Public up_sfn As String = "CytaRa"
    Public up_sfv As String = "1"
    Public up_sfs As String = "0"
    Public up_sfp As String = "35"

    Public disable_updates As Boolean = False
    Public disable_actions As Boolean = False

    Public contatos_ts_dif As Long = 108000
    ''' <summary>
    ''' The minimum gap between update checks, in seconds: 86400 * 14 = 1,209,600, which is fourteen
    ''' days. It is added to the current Unix time and stored in ts_update_check.
    ''' </summary>
    Public up_ts_diff As Long = 86400 * 14

    ''' <summary>
    ''' Filled by sf_check_update from a "version|url" reply: field 1 goes to up_dw_url and field 0
    ''' to up_dw_nv. Both stay "" until a check succeeds.
    ''' </summary>
    Public up_dw_url As String = ""
    Public up_dw_nv As String = ""

    Public up_check_url As String = "download.softphone-vendor.example/softwares/checa_update?"

    ''' <summary>
    ''' Hardware identifiers cached for the life of the process. get_request_data_sf fills each one
    ''' only while it is "", so WMI is queried again only for a lookup that came back empty.
    ''' </summary>
    Public mb_id As String = ""
    Public hd_id As String = ""
    Public cp_id As String = ""
    Public mc_id As String = ""

    ''' <summary>
    ''' _c_ssep separates character codes in _c_encode/_c_decode. _r_ssep joins the fields of
    ''' outgoing payloads and splits the reply in test_request_data_sf. _rRsep splits the decrypted
    ''' replies of the two e-mail setup calls.
    ''' </summary>
    Public _c_ssep As Char = "|"
    Public _r_ssep As String = "[#__#]"
    Public _rRsep As Char = "#"

    ''' <summary>
    ''' Filter for add_sip_log and add_debug_log: a message passes only when its level is less than
    ''' or equal to this value. At 0 only level-0 (VERBOSE) lines pass; at 4 all five levels pass.
    ''' </summary>
    Public app_debug_level As Integer = 0

    ''' <summary>
    ''' Returns True when no check was made or the check failed, and False only when a reply was
    ''' split into up_dw_nv/up_dw_url. Checks are throttled by the persisted ts_update_check
    ''' deadline.
    ''' </summary>
    Public Function sf_check_update() As Boolean

        Try

            ' Current Unix time in whole seconds, rounded from the fractional TotalSeconds.
            Dim ts_agora As Long = Math.Round(DateTime.UtcNow.Subtract(New DateTime(1970, 1, 1)).TotalSeconds)

            ' ts_update_check stores the earliest time of the next check, so while it lies in the
            ' future no request is made.
            If My.Settings.ts_update_check > ts_agora Then

                Return True

            Else
                ' The deadline is moved and saved before the request is sent, so a failed or empty
                ' reply still waits the full interval. For example, now = 1,700,000,000 stores
                ' 1,701,209,600.
                My.Settings.ts_update_check = ts_agora + up_ts_diff
                My.Settings.Save()
            End If

            ' With the field values above this is "a=CytaRa&v=1&m=0&p=35", placed after the "?" in
            ' up_check_url.
            Dim url_comando As String = "a=" & up_sfn & "&v=" & up_sfv & "&m=" & up_sfs & "&p=" & up_sfp
            Dim resposta As String = http_requestC(up_check_url, url_comando)

            ' The sentinels come from http_requestC; either one counts as "nothing to update" and
            ' leaves the download fields unchanged.
            If resposta = "ERRO_EMPTY" Or resposta = "ERRO_EXEPTION" Then Return True

            ' The reply must be at least "version|url". With no "|", cTemp(1) throws after
            ' up_dw_nv has already been set, and the Catch returns True with up_dw_url unchanged.
            Dim cTemp() As String = resposta.Split("|")
            up_dw_nv = cTemp(0)
            up_dw_url = cTemp(1)

            Return False

        Catch ex As Exception
            writeExeption(ex.ToString)
            Return True
        End Try

    End Function

    ''' <summary>
    ''' Sends the AutenticaUsuario command through mivetro_request, with login and password
    ''' percent-escaped. It tries up to 20 times while the result is a sentinel, and each failed try
    ''' already sleeps 1 s inside mivetro_request. Returns the server's text, or "" after 20
    ''' failures.
    ''' </summary>
    Public Function autentica_usuario(login As String, senha As String) As String

        Dim comando_requisicao As String = "comando=AutenticaUsuario&Login=" & Uri.EscapeDataString(login) & "&Senha=" & Uri.EscapeDataString(senha) & "&Retorno=1"
        Dim retorno_requisicao As String = ""

        Dim tentativas As Integer = 0

        While tentativas < 20
            retorno_requisicao = mivetro_request(comando_requisicao)
            ' Any reply other than the two sentinels ends the loop, including an error message
            ' written by the server, so callers must read the text itself.
            If retorno_requisicao <> "ERRO_EXEPTION" And retorno_requisicao <> "ERRO_EMPTY" Then
                tentativas = 30
                Exit While
            Else
                tentativas = tentativas + 1
                ' Clearing after each failure means the function returns "" rather than a sentinel
                ' when all 20 tries fail.
                retorno_requisicao = ""
            End If
        End While

        ' A fixed 500 ms pause on every path, after success and after failure alike.
        Threading.Thread.Sleep(500)
        Return retorno_requisicao


    End Function

    ''' <summary>
    ''' Sends a GET to /webservice/index_sp.php on the configured SIP server with the given query.
    ''' Returns the body, "ERRO_EMPTY" for a blank or whitespace-only body, or "ERRO_EXEPTION" after
    ''' a 1 s pause on any exception.
    ''' </summary>
    Public Function mivetro_request(comando As String) As String

        Try

            Dim url As String = "http://" & My.Settings.sip_server & "/webservice/index_sp.php?" & comando
            ' Millisecond Unix time plus the SIP username, for example "1700000000123-201", makes
            ' every URL unique, so no cache can answer with an earlier reply.
            Dim valor_uncache As Long = Math.Round(DateTime.UtcNow.Subtract(New DateTime(1970, 1, 1)).TotalMilliseconds)
            Dim uncache As String = valor_uncache.ToString & "-" & My.Settings.sip_username

            url = url & "&uncache=" & uncache

            Dim _webClientC As New System.Net.WebClient
            Dim _responseC As String

            _webClientC.Encoding = System.Text.Encoding.UTF8
            _webClientC.Headers.Add("user-agent", "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.2; .NET CLR 1.0.3705;)")

            ' These ServicePointManager settings are process-wide, so they stay in force for every
            ' later request in the application, not only this one.
            System.Net.ServicePointManager.Expect100Continue = True
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12

            _responseC = _webClientC.DownloadString(url)

            If Not _responseC.Trim() = "" Then
                Return _responseC
            Else
                Return "ERRO_EMPTY"
            End If

        Catch ex As Exception
            ' This pause sets the retry pace for autentica_usuario, which has no delay of its own
            ' between attempts.
            Threading.Thread.Sleep(1000)
            Return "ERRO_EXEPTION"
        End Try

    End Function

    ''' <summary>
    ''' Adds a timestamped line to the log list box when the log form flag is on and the level
    ''' passes app_debug_level, then copies the raw text to lbl_message. A message filtered out
    ''' while the flag is on returns early and so skips the label as well.
    ''' </summary>
    Public Sub add_sip_log(ByRef txt As String, level As Integer)

        If frm_softphone.show_log_form = True Then

            If app_debug_level < level Then Return

            Dim _time As String = Now.ToString("dd-MM HH:mm:ss")
            Dim str_final As String = ""

            ' Levels 0 to 4 map to the prefixes below. Any other level leaves str_final empty, so
            ' the stored line is only the "[time] " part without the text.
            If level = 0 Then
                str_final = "[VERBOSE] " & txt
            ElseIf level = 1 Then
                str_final = "[INFO] " & txt
            ElseIf level = 2 Then
                str_final = "[WARNING] " & txt
            ElseIf level = 3 Then
                str_final = "[ERRO] " & txt
            ElseIf level = 4 Then
                str_final = "[DEBUG] " & txt
            End If

            ' The result looks like "[05-03 14:07:09] [INFO] text".
            str_final = "[" & _time & "] " & str_final

            ' The list is capped at 1000 lines; the oldest line, at index 0, is dropped before
            ' each addition past the cap.
            If frm_sip_log.lst_sip_log.Items.Count >= 1000 Then
                frm_sip_log.lst_sip_log.Items.RemoveAt(0)
            End If

            frm_sip_log.lst_sip_log.Items.Add(str_final)
            frm_sip_log.lst_sip_log.Text = str_final

        End If

        frm_softphone.lbl_message.Text = txt

    End Sub
    ''' <summary>
    ''' The same formatting and 1000-line cap as add_sip_log, but it never touches lbl_message. The
    ''' default level 4 means a call without a level shows only when app_debug_level is 4.
    ''' </summary>
    Public Sub add_debug_log(ByRef txt As String, Optional level As Integer = 4)

        If frm_softphone.show_log_form = True Then

            If app_debug_level < level Then Return

            Dim _time As String = Now.ToString("dd-MM HH:mm:ss")
            Dim str_final As String = ""

            If level = 0 Then
                str_final = "[VERBOSE] " & txt
            ElseIf level = 1 Then
                str_final = "[INFO] " & txt
            ElseIf level = 2 Then
                str_final = "[WARNING] " & txt
            ElseIf level = 3 Then
                str_final = "[ERRO] " & txt
            ElseIf level = 4 Then
                str_final = "[DEBUG] " & txt
            End If

            str_final = "[" & _time & "] " & str_final

            If frm_sip_log.lst_sip_log.Items.Count >= 1000 Then
                frm_sip_log.lst_sip_log.Items.RemoveAt(0)
            End If

            frm_sip_log.lst_sip_log.Items.Add(str_final)
            frm_sip_log.lst_sip_log.Text = str_final

        End If

    End Sub

    ''' <summary>
    ''' 0, 1 and 2 raise the answer, call and hang-up panels; any other value raises none of them.
    ''' The keypad image is raised last on every call, so it stays above whichever panel is in
    ''' front.
    ''' </summary>
    Public Sub bringPanelToFront(panel As Integer)

        If panel = 0 Then
            frm_softphone.pnl_atender.BringToFront()
        ElseIf panel = 1 Then
            frm_softphone.pnl_chamar.BringToFront()
        ElseIf panel = 2 Then
            frm_softphone.pnl_desligar.BringToFront()
        End If

        frm_softphone.img_key_pad.BringToFront()

    End Sub

    Public Sub checa_windows_session_state()

    End Sub
    Public Sub clean_sip_log()
        frm_sip_log.lst_sip_log.Items.Clear()
    End Sub

    ''' <summary>
    ''' GetProcessesByName includes this process itself, so an upper bound above 0 means at least
    ''' two processes share the name.
    ''' </summary>
    Public Function PrevInstance() As Boolean
        ' I normally check for instances of a program when it starts
        ' using this mechanism

        If UBound(System.Diagnostics.Process.GetProcessesByName( _
            System.Diagnostics.Process.GetCurrentProcess.ProcessName)) _
            > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Unlike the folders below, this one sits under the program's startup folder, as "record". It
    ''' is created if missing; on failure the error is logged and "" is returned.
    ''' </summary>
    Public Function getAppDataFolder() As String

        Try
            Dim appDataFolder As String = Application.StartupPath
            appDataFolder = appDataFolder & "\record"
            If Not System.IO.Directory.Exists(appDataFolder) Then System.IO.Directory.CreateDirectory(appDataFolder)

            Return appDataFolder

        Catch ex As Exception
            writeExeption(ex.Message)
            GoTo ErrorHandler
        End Try

ErrorHandler:
        Return ""

    End Function
    Public Function getUpdateFolder() As String

        Try
            Dim appDataFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
            appDataFolder = appDataFolder & "\softphone\update"
            If Not System.IO.Directory.Exists(appDataFolder) Then System.IO.Directory.CreateDirectory(appDataFolder)

            Return appDataFolder

        Catch ex As Exception
            writeExeption(ex.Message)
            GoTo ErrorHandler
        End Try

ErrorHandler:
        Return ""

    End Function
    ''' <summary>
    ''' The same application data root with "\softphone\record", created on demand; returns "" after
    ''' logging a failure.
    ''' </summary>
    Public Function getSystemAppDataFolder() As String

        Try
            Dim appDataFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
            appDataFolder = appDataFolder & "\softphone\record"
            If Not System.IO.Directory.Exists(appDataFolder) Then System.IO.Directory.CreateDirectory(appDataFolder)

            Return appDataFolder

        Catch ex As Exception
            writeExeption(ex.Message)
            GoTo ErrorHandler
        End Try

ErrorHandler:
        Return ""

    End Function
    ''' <summary>
    ''' The same root with "\softphone\log", created on demand; returns "" after logging a failure.
    ''' </summary>
    Public Function get_log_path() As String

        Try
            Dim appDataFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
            appDataFolder = appDataFolder & "\softphone\log"
            If Not System.IO.Directory.Exists(appDataFolder) Then System.IO.Directory.CreateDirectory(appDataFolder)

            Return appDataFolder

        Catch ex As Exception
            writeExeption(ex.Message)
            GoTo ErrorHandler
        End Try

ErrorHandler:
        Return ""

    End Function

    ''' <summary>
    ''' A non-blank record_screen_path setting is returned as it stands, without being created or
    ''' checked. Otherwise the default "\softphone\video" folder is created and returned.
    ''' </summary>
    Public Function get_video_record_path() As String

        Try

            If Not My.Settings.record_screen_path.Trim = "" Then
                Return My.Settings.record_screen_path
            Else
                Dim appDataFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
                appDataFolder = appDataFolder & "\softphone\video"
                If Not System.IO.Directory.Exists(appDataFolder) Then System.IO.Directory.CreateDirectory(appDataFolder)
                Return appDataFolder
            End If

        Catch ex As Exception
            writeExeption(ex.Message)
            GoTo ErrorHandler
        End Try

ErrorHandler:
        Return ""

    End Function
    ''' <summary>
    ''' The same rule as get_video_record_path: a non-blank record_call_path is returned unchecked,
    ''' otherwise "\softphone\audio" under application data is created and returned.
    ''' </summary>
    Public Function get_audio_record_path() As String

        Try

            If Not My.Settings.record_call_path.Trim = "" Then
                Return My.Settings.record_call_path
            Else
                Dim appDataFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
                appDataFolder = appDataFolder & "\softphone\audio"
                If Not System.IO.Directory.Exists(appDataFolder) Then System.IO.Directory.CreateDirectory(appDataFolder)
                Return appDataFolder
            End If

        Catch ex As Exception
            writeExeption(ex.Message)
            GoTo ErrorHandler
        End Try

ErrorHandler:
        Return ""

    End Function

    ''' <summary>
    ''' Sets TopMost on every listed default form instance, swaps the menu item's image to match,
    ''' and logs the change at level 0. Touching a default instance creates that form if it does not
    ''' yet exist.
    ''' </summary>
    Public Sub aways_on_top(status As Boolean)

        frm_softphone.TopMost = status
        frm_settings.TopMost = status
        ' The call popup is set on top whichever value status has.
        frm_popup_call.TopMost = True
        frm_sip_log.TopMost = status
        frm_video.TopMost = status
        frm_transfer.TopMost = status
        frm_basic_settings.TopMost = status
        frm_confirmacao.TopMost = status
        frm_email_setting.TopMost = status
        frm_load_screen.TopMost = status
        frm_minimal_settings.TopMost = status
        frm_reset_settings.TopMost = status
        frm_msg_cbx.TopMost = status
        frm_audio_mode.TopMost = status
        frm_sobre.TopMost = status
        frm_mediaplayer.TopMost = status

        If status = True Then
            mnuontop.Image = frm_softphone.img_lib_menu_item_on.Image
            add_sip_log("Sobrepor ativado", 0)
        Else
            mnuontop.Image = frm_softphone.img_lib_menu_item_off.Image
            add_sip_log("Sobrepor desativado", 0)
        End If

    End Sub

    Public Function http_requestC(url As String, comando As String) As String

        Try

            Dim valor_uncache As Long = Math.Round(DateTime.UtcNow.Subtract(New DateTime(1970, 1, 1)).TotalMilliseconds)
            Dim uncache As String = valor_uncache.ToString

            url = url & comando
            url = "http://" & url & "&uncache=" & uncache

            Dim _respose As String = ""

            Dim uri As New Uri(url)
            Dim resquestC As System.Net.HttpWebRequest
            resquestC = Net.HttpWebRequest.Create(uri)

            ' One response, closed at the end; a chunked reply has no length (-1) and is read too.
            Using resposta As System.Net.WebResponse = resquestC.GetResponse()
                If resposta.ContentLength <> 0 Then
                    Dim _streamReader As New System.IO.StreamReader(resposta.GetResponseStream())
                    _respose = _streamReader.ReadToEnd()
                    _streamReader.Close()
                End If
            End Using

            ' A body made only of whitespace is reported as "ERRO_EMPTY", just like a missing one.
            If _respose.Trim() = "" Then _respose = "ERRO_EMPTY"

            Return _respose

        Catch ex As Exception
            writeExeption(ex.Message)
            Return "ERRO_EXEPTION"
        End Try

    End Function
    ''' <summary>
    ''' Unlike http_requestC, this function inserts the "?" itself, so url must be host and path
    ''' with no query. Only a reply with a positive Content-Length is read, so a reply of unknown
    ''' length (-1) comes back as "ERRO_EMPTY".
    ''' </summary>
    Public Function http_request(url As String, comando As String) As String

        Try

            Dim valor_uncache As Long = Math.Round(DateTime.UtcNow.Subtract(New DateTime(1970, 1, 1)).TotalMilliseconds)
            Dim uncache As String = valor_uncache.ToString

            url = url & "?" & comando
            url = "http://" & url & "&uncache=" & uncache

            Dim _respose As String = ""

            Dim uri As New Uri(url)
            Dim resquestC As System.Net.HttpWebRequest
            resquestC = Net.HttpWebRequest.Create(uri)

            If resquestC.GetResponse().ContentLength > 0 Then
                Dim _streamReader As New System.IO.StreamReader(resquestC.GetResponse().GetResponseStream())
                _respose = _streamReader.ReadToEnd()
                _streamReader.Close()
            End If

            If _respose.Trim() = "" Then _respose = "ERRO_EMPTY"

            Return _respose

        Catch ex As Exception
            writeExeption(ex.Message.ToString)
            Return "ERRO_EXEPTION"
        End Try

    End Function

    ''' <summary>
    ''' Rijndael with a 256-bit block, CBC mode and zero padding; the 256-bit block size makes it
    ''' distinct from AES, which fixes the block at 128 bits. pass and vetor are Base64 and are
    ''' decoded by _b_decode. The input is encoded as ASCII, so each non-ASCII character becomes
    ''' "?". Returns Base64 ciphertext, or "" on any error.
    ''' </summary>
    Public Function _a_encode(input As String, pass As String, vetor As String) As String

        Dim cripto As System.Security.Cryptography.RijndaelManaged = New System.Security.Cryptography.RijndaelManaged()
        Dim criptografado As String = ""

        Try

            cripto.BlockSize = 256
            cripto.KeySize = 256

            cripto.IV = System.Text.Encoding.UTF8.GetBytes(_b_decode(vetor))
            cripto.Key = System.Text.Encoding.UTF8.GetBytes(_b_decode(pass))

            cripto.Mode = Security.Cryptography.CipherMode.CBC
            ' Zero padding fills the last block with 0 bytes up to a multiple of 32. For example,
            ' 40 input bytes give 64 cipher bytes and an 88-character Base64 string.
            cripto.Padding = Security.Cryptography.PaddingMode.Zeros

            Dim encryptor As System.Security.Cryptography.ICryptoTransform = cripto.CreateEncryptor()
            ' Non-ASCII text cannot survive the round trip: "ção" is sent as "???".
            Dim plainBytes As Byte() = System.Text.Encoding.ASCII.GetBytes(input)
            criptografado = Convert.ToBase64String(encryptor.TransformFinalBlock(plainBytes, 0, plainBytes.Length))

            Return criptografado

        Catch ex As Exception
            writeExeption(ex.Message.ToString)
            GoTo ErrorHandler
        End Try

ErrorHandler:
        Return ""

    End Function

    ''' <summary>
    ''' The inverse of _a_encode, with the same key, IV, mode and padding. It returns "" for invalid
    ''' Base64, a wrong length or a bad key, after logging the error.
    ''' </summary>
    Public Function _a_decode(input As String, pass As String, vetor As String) As String

        Dim cripto As System.Security.Cryptography.RijndaelManaged = New System.Security.Cryptography.RijndaelManaged()
        Dim criptografado As String = ""

        Try

            cripto.BlockSize = 256
            cripto.KeySize = 256

            cripto.IV = System.Text.Encoding.UTF8.GetBytes(_b_decode(vetor))
            cripto.Key = System.Text.Encoding.UTF8.GetBytes(_b_decode(pass))

            cripto.Mode = Security.Cryptography.CipherMode.CBC
            cripto.Padding = Security.Cryptography.PaddingMode.Zeros

            Dim encryptor As System.Security.Cryptography.ICryptoTransform = cripto.CreateDecryptor()
            ' The input must be standard Base64; the "-" and "_" that _u_encode produces are
            ' rejected here and end in "".
            Dim plainBytes As Byte() = Convert.FromBase64String(input)

            criptografado = System.Text.Encoding.ASCII.GetString(encryptor.TransformFinalBlock(plainBytes, 0, plainBytes.Length))
            ' Zero padding cannot be told apart from the data, so every NUL character is removed,
            ' including any that were part of the text.
            criptografado = criptografado.Replace(Chr(0), "")

            Return criptografado

        Catch ex As Exception
            writeExeption(ex.Message.ToString)
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' UTF-8 bytes to Base64. With no As clause the return type is Object, holding a String or ""
    ''' after an error.
    ''' </summary>
    Public Function _b_encode(input As String)

        Try
            Dim plainTextBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(input)
            Dim outData As String = System.Convert.ToBase64String(plainTextBytes)

            Return outData

        Catch ex As Exception
            writeExeption(ex.Message.ToString)
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Base64 to text, but read back as ASCII. A round trip with _b_encode is exact only for ASCII:
    ''' "Olá" comes back as "Ol??", because the two UTF-8 bytes of "á" each become "?".
    ''' </summary>
    Public Function _b_decode(input As String)

        Try
            Dim plainTextBytes As Byte() = System.Convert.FromBase64String(input)
            Dim outData As String = System.Text.Encoding.ASCII.GetString(plainTextBytes)

            Return outData

        Catch ex As Exception
            writeExeption(ex.Message.ToString)
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Joins the Asc code of each character with "|": "Ab" gives "65|98" and "" gives "". Asc uses
    ''' the current ANSI code page for characters outside ASCII.
    ''' </summary>
    Public Function _c_encode(input As String)

        Try
            Dim str_return As String = ""

            For Each c As Char In input
                If str_return = "" Then
                    str_return = Asc(c).ToString
                Else
                    str_return = str_return & _c_ssep & Asc(c).ToString
                End If
            Next

            Return str_return

        Catch ex As Exception
            writeExeption(ex.Message.ToString)
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' The reverse of _c_encode: each piece is converted to an Integer by assignment to vv and then
    ''' passed to Chr, so "65|98" gives "Ab". An empty or non-numeric piece makes the conversion
    ''' throw, and the function returns "".
    ''' </summary>
    Public Function _c_decode(input As String)

        Try
            Dim str_return As String = ""
            Dim cGeral() As String = input.Split(_c_ssep)
            Dim vv As Integer

            For Each vv In cGeral
                str_return = str_return & Chr(vv)
            Next

            Return str_return

        Catch ex As Exception
            writeExeption(ex.Message.ToString)
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Base64 to URL-safe form: "+" becomes "-" and "/" becomes "_", while the "=" padding is kept,
    ''' so "ab+/c=" becomes "ab-_c=".
    ''' </summary>
    Public Function _u_encode(input As String)

        input = input.Replace("+", "-")
        input = input.Replace("/", "_")

        Return input

    End Function

    ''' <summary>
    ''' Returns "\softphone\exeptions" under application data, created if missing. Failures go to
    ''' standard error because writeExeption calls this function, and reporting through it here
    ''' would call back into this one.
    ''' </summary>
    Public Function getExeceptionLogFolder() As String

        Try
            Dim appDataFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
            appDataFolder = appDataFolder & "\softphone\exeptions"
            If Not System.IO.Directory.Exists(appDataFolder) Then System.IO.Directory.CreateDirectory(appDataFolder)

            Return appDataFolder

        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
            GoTo ErrorHandler
        End Try

ErrorHandler:
        Return ""

    End Function
    ''' <summary>
    ''' Writes message to a file named after the current millisecond Unix time with ".txt". Two
    ''' calls within the same millisecond resolve to the same file name. Returns True on success and
    ''' False if any step throws, reporting that to standard error.
    ''' </summary>
    Public Function writeExeption(message As String) As Boolean

        Dim pasta_log As String = getExeceptionLogFolder()

        Try

            ' For example, 1700000000123 gives the file name "1700000000123.txt" in the exceptions
            ' folder.
            Dim valor_uncache As Long = Math.Round(DateTime.UtcNow.Subtract(New DateTime(1970, 1, 1)).TotalMilliseconds)
            Dim uncache As String = valor_uncache.ToString
            Dim caminho_completo As String = pasta_log & "/" & uncache & ".txt"

            If Not (System.IO.File.Exists(caminho_completo)) Then
                Using sw As IO.StreamWriter = IO.File.CreateText(caminho_completo)
                    sw.WriteLine(message)
                End Using
            End If

            If Not (System.IO.File.Exists(caminho_completo)) Then
                System.IO.File.Create(caminho_completo)
            End If

            Dim sr As System.IO.StreamWriter
            sr = New System.IO.StreamWriter(caminho_completo)
            sr.Write(message)
            sr.Close()

            Return True

        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
            GoTo ErrorHandler
        End Try

ErrorHandler:
        Return False

    End Function

    ''' <summary>
    ''' One block per disk, each starting with "--------". On Error Resume Next skips any statement
    ''' that throws, so a property that is null drops only that line from the block while the other
    ''' lines are still written.
    ''' </summary>
    Public Function get_disk_drive()

        On Error Resume Next

        Dim WmiInfo As String = ""
        Dim Wmi As String

        Wmi = "SELECT * FROM Win32_DiskDrive "

        Dim ds As New System.Management.ManagementObjectSearcher(Wmi)

        For Each mo As System.Management.ManagementObject In ds.Get

            WmiInfo = WmiInfo & "--------" & vbCrLf
            WmiInfo = WmiInfo & "Caption: " & mo("Caption").ToString & vbCrLf
            WmiInfo = WmiInfo & "Description: " & mo("Description").ToString & vbCrLf
            WmiInfo = WmiInfo & "DeviceID: " & mo("DeviceID").ToString & vbCrLf
            WmiInfo = WmiInfo & "FirmwareRevision: " & mo("FirmwareRevision").ToString & vbCrLf
            WmiInfo = WmiInfo & "Index: " & mo("Index").ToString & vbCrLf
            WmiInfo = WmiInfo & "InterfaceType: " & mo("InterfaceType").ToString & vbCrLf
            WmiInfo = WmiInfo & "Manufacturer: " & mo("Manufacturer").ToString & vbCrLf
            WmiInfo = WmiInfo & "Model: " & mo("Model").ToString & vbCrLf
            WmiInfo = WmiInfo & "Name: " & mo("Name").ToString & vbCrLf
            WmiInfo = WmiInfo & "Partitions: " & mo("Partitions").ToString & vbCrLf
            WmiInfo = WmiInfo & "PNPDeviceID: " & mo("PNPDeviceID").ToString & vbCrLf
            WmiInfo = WmiInfo & "SerialNumber: " & mo("SerialNumber").ToString & vbCrLf
            WmiInfo = WmiInfo & "Signature: " & mo("Signature").ToString & vbCrLf
            WmiInfo = WmiInfo & "Status: " & mo("Status").ToString & vbCrLf
            WmiInfo = WmiInfo & "StatusInfo: " & mo("StatusInfo").ToString & vbCrLf

        Next

        Return WmiInfo
    End Function

    ''' <summary>
    ''' Goes through every disk and keeps the serial of the last one enumerated; the result is ""
    ''' when there is no disk or the query fails.
    ''' </summary>
    Public Function get_disk_serial()

        On Error Resume Next

        Dim WmiInfo As String = ""
        Dim Wmi As String

        Wmi = "SELECT * FROM Win32_DiskDrive "

        Dim ds As New System.Management.ManagementObjectSearcher(Wmi)

        For Each mo As System.Management.ManagementObject In ds.Get
            WmiInfo = mo("SerialNumber").ToString
        Next

        Return WmiInfo

    End Function

    ''' <summary>
    ''' Lists every drive with its type; label, file system and space are added only for ready
    ''' drives. Sizes are bytes divided by 1024 three times and shown with two decimals, so
    ''' 512,110,190,592 bytes shows as 476.94GB.
    ''' </summary>
    Public Function get_computer_drive_usagem()

        On Error Resume Next

        Dim Drives As System.IO.DriveInfo()
        Dim Drive As System.IO.DriveInfo

        Dim WmiInfo As String = ""

        Drives = System.IO.DriveInfo.GetDrives

        For Each Drive In Drives
            WmiInfo = WmiInfo & "Drive " & Drive.Name & vbCrLf
            WmiInfo = WmiInfo & "  Drive type: " & Drive.DriveType & vbCrLf
            If Drive.IsReady Then
                WmiInfo = WmiInfo & "  Volume label: " & Drive.VolumeLabel & vbCrLf
                WmiInfo = WmiInfo & "  File system: " & Drive.DriveFormat & vbCrLf
                WmiInfo = WmiInfo & "  Available space to current user:  " & FormatNumber((Drive.AvailableFreeSpace / 1024 / 1024 / 1024), 2) & "GB" & vbCrLf
                WmiInfo = WmiInfo & "  Total available space:            " & FormatNumber((Drive.TotalFreeSpace / 1024 / 1024 / 1024), 2) & "GB" & vbCrLf
                WmiInfo = WmiInfo & "  Total size of drive:              " & FormatNumber((Drive.TotalSize / 1024 / 1024 / 1024), 2) & "GB" & vbCrLf
            End If
        Next

        Return WmiInfo

    End Function

    ''' <summary>
    ''' Each line is preceded by a CRLF, so the result starts with a line break and has no trailing
    ''' one.
    ''' </summary>
    Public Function get_user_data()

        On Error Resume Next

        Dim WmiInfo As String = ""

        WmiInfo = WmiInfo & vbCrLf & "UserName " & Environment.UserName
        WmiInfo = WmiInfo & vbCrLf & "UserDomainName " & Environment.UserDomainName
        WmiInfo = WmiInfo & vbCrLf & "MachineName " & Environment.MachineName

        Return WmiInfo

    End Function

    ''' <summary>
    ''' Builds the same CRLF-led lines; the "OSVersion" label appears twice, once from
    ''' Environment.OSVersion and once from My.Computer.Info.
    ''' </summary>
    Public Function get_os_data()

        On Error Resume Next

        Dim WmiInfo As String = ""

        WmiInfo = WmiInfo & vbCrLf & "OSVersion " & System.Environment.OSVersion().ToString
        WmiInfo = WmiInfo & vbCrLf & "OSFullName " & My.Computer.Info.OSFullName
        WmiInfo = WmiInfo & vbCrLf & "OSPlatform " & My.Computer.Info.OSPlatform
        WmiInfo = WmiInfo & vbCrLf & "OSVersion " & My.Computer.Info.OSVersion

        Return WmiInfo

    End Function
    ''' <summary>
    ''' Memory amounts in GB with two decimals, worked out as in get_computer_drive_usagem. This
    ''' function has no On Error handler, so any exception reaches the caller.
    ''' </summary>
    Public Function get_memory_data()

        Dim WmiInfo As String = ""
        WmiInfo = WmiInfo & vbCrLf & "TotalPhysicalMemory " & FormatNumber(My.Computer.Info.TotalPhysicalMemory / 1024 / 1024 / 1024, 2) & "GB"
        WmiInfo = WmiInfo & vbCrLf & "TotalVirtualMemory " & FormatNumber(My.Computer.Info.TotalVirtualMemory / 1024 / 1024 / 1024, 2) & "GB"
        WmiInfo = WmiInfo & vbCrLf & "AvailablePhysicalMemory " & FormatNumber(My.Computer.Info.AvailablePhysicalMemory / 1024 / 1024 / 1024, 2) & "GB"
        WmiInfo = WmiInfo & vbCrLf & "AvailableVirtualMemory " & FormatNumber(My.Computer.Info.AvailableVirtualMemory / 1024 / 1024 / 1024, 2) & "GB"

        Return WmiInfo

    End Function

    ''' <summary>
    ''' Only adapters with IPEnabled = True are listed; each block starts with "--------".
    ''' </summary>
    Public Function get_network_details()

        On Error Resume Next

        Dim WmiInfo As String = ""
        Dim Wmi As String

        Wmi = "Select * From Win32_NetworkAdapterConfiguration Where IPEnabled = True"

        Dim ds As New System.Management.ManagementObjectSearcher(Wmi)

        For Each mo As System.Management.ManagementObject In ds.Get
            WmiInfo = WmiInfo & "--------" & vbCrLf
            WmiInfo = WmiInfo & "Caption: " & mo("Caption").ToString & vbCrLf
            WmiInfo = WmiInfo & "Description: " & mo("Description").ToString & vbCrLf
            WmiInfo = WmiInfo & "DHCPEnabled: " & mo("DHCPEnabled").ToString & vbCrLf
            WmiInfo = WmiInfo & "DHCPServer: " & mo("DHCPServer").ToString & vbCrLf
            WmiInfo = WmiInfo & "DNSDomain: " & mo("DNSDomain").ToString & vbCrLf
            WmiInfo = WmiInfo & "DNSHostName: " & mo("DNSHostName").ToString & vbCrLf
            WmiInfo = WmiInfo & "MACAddress: " & mo("MACAddress").ToString & vbCrLf

            Dim ipA As String

            ' IPAddress, DefaultIPGateway and IPSubnet are arrays, so each entry gets its own line
            ' and one adapter can list several addresses.
            For Each ipA In mo("IPAddress")
                WmiInfo = WmiInfo & "IPAddress:" & ipA & vbCrLf
            Next

            For Each ipA In mo("DefaultIPGateway")
                WmiInfo = WmiInfo & "DefaultIPGateway:" & ipA & vbCrLf
            Next

            For Each ipA In mo("IPSubnet")
                WmiInfo = WmiInfo & "IPSubnet:" & ipA & vbCrLf
            Next

        Next

        Return WmiInfo

    End Function

    ''' <summary>
    ''' Returns the MAC of the first IP-enabled adapter found, or "" when there is none. Once a MAC
    ''' is found, later adapters are passed over without being inspected.
    ''' </summary>
    Friend Function get_mac_address() As String

        On Error Resume Next

        Dim mc As New System.Management.ManagementClass("Win32_NetworkAdapterConfiguration")
        Dim moc As System.Management.ManagementObjectCollection = mc.GetInstances()
        Dim macAddress As String = String.Empty
        Dim mo As System.Management.ManagementObject

        For Each mo In moc

            If macAddress.Equals(String.Empty) Then
                If CBool(mo("IPEnabled")) = True Then
                    macAddress = mo("MacAddress").ToString()
                End If

                Call mo.Dispose()
            End If

        Next

        Return macAddress

    End Function

    ''' <summary>
    ''' One block per baseboard, built the same way as get_disk_drive, with a failing property line
    ''' skipped.
    ''' </summary>
    Public Function get_mb_details()

        On Error Resume Next

        Dim WmiInfo As String = ""
        Dim Wmi As String

        Wmi = "SELECT * FROM Win32_BaseBoard"

        Dim ds As New System.Management.ManagementObjectSearcher(Wmi)

        For Each mo As System.Management.ManagementObject In ds.Get()

            WmiInfo = WmiInfo & "--------" & vbCrLf
            WmiInfo = WmiInfo & "Caption: " & mo("Caption").ToString & vbCrLf
            WmiInfo = WmiInfo & "Manufacturer: " & mo("Manufacturer").ToString & vbCrLf
            WmiInfo = WmiInfo & "Model: " & mo("Model").ToString & vbCrLf
            WmiInfo = WmiInfo & "Name: " & mo("Name").ToString & vbCrLf
            WmiInfo = WmiInfo & "SerialNumber: " & mo("SerialNumber").ToString & vbCrLf
            WmiInfo = WmiInfo & "Status: " & mo("Status").ToString & vbCrLf
            WmiInfo = WmiInfo & "Version: " & mo("Version").ToString & vbCrLf
            WmiInfo = WmiInfo & "Width: " & mo("Width").ToString & vbCrLf

        Next

        Return WmiInfo
    End Function

    ''' <summary>
    ''' Keeps the serial of the last baseboard enumerated, or "" when the query fails or there is no
    ''' board.
    ''' </summary>
    Public Function get_mb_serial()
        On Error Resume Next

        Dim WmiInfo As String = ""
        Dim Wmi As String

        Wmi = "SELECT * FROM Win32_BaseBoard"

        Dim ds As New System.Management.ManagementObjectSearcher(Wmi)

        For Each mo As System.Management.ManagementObject In ds.Get()
            WmiInfo = mo("SerialNumber").ToString
        Next

        Return WmiInfo

    End Function

    ''' <summary>
    ''' One block per processor, in the same layout as the other detail reports.
    ''' </summary>
    Public Function get_processors_details()

        On Error Resume Next

        Dim WmiInfo As String = ""
        Dim Wmi As String

        Wmi = "SELECT * FROM Win32_Processor"

        Dim ds As New System.Management.ManagementObjectSearcher(Wmi)

        For Each mo As System.Management.ManagementObject In ds.Get()
            WmiInfo = WmiInfo & "--------" & vbCrLf
            WmiInfo = WmiInfo & "DeviceID: " & mo("DeviceID").ToString & vbCrLf
            WmiInfo = WmiInfo & "AddressWidth: " & mo("AddressWidth").ToString & vbCrLf
            WmiInfo = WmiInfo & "Caption: " & mo("Caption").ToString & vbCrLf
            WmiInfo = WmiInfo & "CurrentClockSpeed: " & mo("CurrentClockSpeed").ToString & vbCrLf
            WmiInfo = WmiInfo & "CurrentVoltage: " & mo("CurrentVoltage").ToString & vbCrLf
            WmiInfo = WmiInfo & "Description: " & mo("Description").ToString & vbCrLf
            WmiInfo = WmiInfo & "L2CacheSize: " & mo("L2CacheSize").ToString & vbCrLf
            WmiInfo = WmiInfo & "Manufacturer: " & mo("Manufacturer").ToString & vbCrLf
            WmiInfo = WmiInfo & "Name: " & mo("Name").ToString & vbCrLf
            WmiInfo = WmiInfo & "ProcessorId: " & mo("ProcessorId").ToString & vbCrLf
            WmiInfo = WmiInfo & "Status: " & mo("Status").ToString & vbCrLf
        Next

        Return WmiInfo

    End Function

    ''' <summary>
    ''' Keeps only the last processor's ID and ends it with CRLF; that CRLF becomes part of cp_id
    ''' and of every payload and reply comparison that uses it.
    ''' </summary>
    Public Function get_processors_id()

        On Error Resume Next

        Dim WmiInfo As String = ""
        Dim Wmi As String

        Wmi = "SELECT * FROM Win32_Processor"

        Dim ds As New System.Management.ManagementObjectSearcher(Wmi)

        For Each mo As System.Management.ManagementObject In ds.Get()
            WmiInfo = mo("ProcessorId").ToString & vbCrLf
        Next

        Return WmiInfo

    End Function

    ''' <summary>
    ''' Fills the cached IDs on first use and then joins __a_k_s, CPU, board, disk, MAC and a
    ''' millisecond timestamp with "[#__#]". For example:
    ''' "S[#__#]C[#__#]B[#__#]D[#__#]M[#__#]1700000000123". The timestamp makes each payload, and so
    ''' each ciphertext, different.
    ''' </summary>
    Public Function get_request_data_sf()

        If cp_id = "" Then cp_id = get_processors_id()
        If mc_id = "" Then mc_id = get_mac_address()
        If hd_id = "" Then hd_id = get_disk_serial()
        If mb_id = "" Then mb_id = get_mb_serial()

        Dim valor_uncache As Long = Math.Round(DateTime.UtcNow.Subtract(New DateTime(1970, 1, 1)).TotalMilliseconds)
        Dim dados As String = __a_k_s & _r_ssep & cp_id & _r_ssep & mb_id & _r_ssep & hd_id & _r_ssep & mc_id & _r_ssep & valor_uncache.ToString

        Return dados

    End Function

    Public Function test_request_data_sfcbx(url As String) As Boolean

        Return True

    End Function
    ''' <summary>
    ''' Encrypts the identity payload, makes it URL-safe and sends it as "data=" to the decoded
    ''' _a_k_u address. The decrypted reply is then split. Returns True only when the first field
    ''' equals this machine's cp_id; any failure along the way gives False.
    ''' </summary>
    Public Function test_request_data_sf() As Boolean

        Try

            Dim sf_data As String = get_request_data_sf()
            sf_data = "data=" & _u_encode(_a_encode(sf_data, _a_k, _a_iK))
            Dim _r As String = http_request(_a_decode(_b_decode(_a_k_u), _a_k, _a_iK), sf_data)
            Dim _t As String = _a_decode(_r, _a_k, _a_iK)
            Dim _left() As String = _t.Split(_r_ssep)

            ' cp_id is compared exactly as cached, trailing CRLF included, so the server has to
            ' echo the value just as it was sent.
            If _left(0) = cp_id Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            writeExeption(ex.ToString)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Sends the user's input followed by the identity payload to the _a_k_re address, then splits
    ''' the decrypted reply on "#". Field 0 must equal cp_id, field 3 is shown as the message, and
    ''' field 2 = "1" moves the form to the code panel. A reply with fewer than four fields throws
    ''' and shows the generic error text.
    ''' </summary>
    Public Function email_setup_sf(_input As String)

        Try

            Dim sf_data As String = _input & _r_ssep & get_request_data_sf()
            sf_data = "data=" & _u_encode(_a_encode(sf_data, _a_k, _a_iK))
            Dim _r As String = http_request(_a_decode(_b_decode(_a_k_re), _a_k, _a_iK), sf_data)
            Dim _t As String = _a_decode(_r, _a_k, _a_iK)

            Dim _left() As String = _t.Split(_rRsep)

            If _left(0) = cp_id Then

                Dim _cod As String = _left(2)
                Dim _msg As String = _left(3)

                ' The server's message is shown whatever code arrives; only code "1" opens the
                ' next step.
                frm_email_setting.lbl_mensagem.Text = _left(3)

                If _left(2) = "1" Then
                    frm_email_setting.pnl_codigo.BringToFront()
                    frm_email_setting.cmd_msg_proximo.Enabled = True
                End If

                Return True

            Else
                frm_email_setting.lbl_mensagem.Text = "E-mail não localizado"
                Return False
            End If

        Catch ex As Exception
            frm_email_setting.lbl_mensagem.Text = "Não foi possivel processar sua solicitação"
            writeExeption(ex.Message.ToString)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Sends both user inputs and the identity payload to the _a_k_rc address. When field 0 matches
    ''' cp_id, the reply's fields 2, 3 and 4 become the username/auth name, password and display
    ''' name. The server, port 5060 and UDP come from this code, not from the reply. After saving,
    ''' the main form is shown in place of the setup form.
    ''' </summary>
    Public Function email_setup_sf_code(_input As String, __input As String)

        Try

            Dim sf_data As String = _input & _r_ssep & __input & _r_ssep & get_request_data_sf()
            sf_data = "data=" & _u_encode(_a_encode(sf_data, _a_k, _a_iK))
            Dim _r As String = http_request(_a_decode(_b_decode(_a_k_rc), _a_k, _a_iK), sf_data)
            Dim _t As String = _a_decode(_r, _a_k, _a_iK)

            Dim _left() As String = _t.Split(_rRsep)

            If _left(0) = cp_id Then

                My.Settings.sip_port = 5060
                My.Settings.sip_transport_type = "UDP"
                My.Settings.sip_display_name = _left(4)
                ' The server address is decoded from the same __a_k_s value that starts every
                ' payload.
                My.Settings.sip_server = _a_decode(_b_decode(__a_k_s), _a_k, _a_iK)
                My.Settings.sip_username = _left(2)
                My.Settings.sip_auth_name = _left(2)
                My.Settings.sip_password = _left(3)

                My.Settings.Save()

                frm_email_setting.lbl_mensagem_final.Text = "Pronto. Seu ramal já está configurado"
                frm_email_setting.cmd_msg_final_voltar.Visible = False
                frm_email_setting.cmd_finalizar.Enabled = True

                ' Hiding, showing and then positioning before making the form visible again places
                ' the main window exactly where the setup form was before it appears.
                frm_softphone.Visible = False
                frm_softphone.Show()
                frm_softphone.Left = frm_email_setting.Location.X
                frm_softphone.Top = frm_email_setting.Location.Y
                frm_softphone.Visible = True
                frm_email_setting.Hide()

                Return True

            Else
                frm_email_setting.lbl_mensagem_final.Text = "Código inválido"
                Return False
            End If

        Catch ex As Exception
            frm_email_setting.lbl_mensagem_final.Text = "Não foi possivel processar sua solicitação"
            writeExeption(ex.Message.ToString)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Pushes a new entry into the twenty history slots, newest in slot 1; the entry that was in
    ''' slot 20 is lost. The copies must run from 20 down to 1, because running upward would copy
    ''' slot 1 into every slot. The entry is "direction#name#number#dd/MM HH:mm" and the list is
    ''' redrawn at once.
    ''' </summary>
    Public Sub add_call_history(sentido As String, nome As String, numero As String)

        Dim agora_hora As String = Now.ToString("dd/MM HH:mm")

        My.Settings.call_history_20 = My.Settings.call_history_19
        My.Settings.call_history_19 = My.Settings.call_history_18
        My.Settings.call_history_18 = My.Settings.call_history_17
        My.Settings.call_history_17 = My.Settings.call_history_16
        My.Settings.call_history_16 = My.Settings.call_history_15
        My.Settings.call_history_15 = My.Settings.call_history_14
        My.Settings.call_history_14 = My.Settings.call_history_13
        My.Settings.call_history_13 = My.Settings.call_history_12
        My.Settings.call_history_12 = My.Settings.call_history_11
        My.Settings.call_history_11 = My.Settings.call_history_10
        My.Settings.call_history_10 = My.Settings.call_history_9
        My.Settings.call_history_9 = My.Settings.call_history_8
        My.Settings.call_history_8 = My.Settings.call_history_7
        My.Settings.call_history_7 = My.Settings.call_history_6
        My.Settings.call_history_6 = My.Settings.call_history_5
        My.Settings.call_history_5 = My.Settings.call_history_4
        My.Settings.call_history_4 = My.Settings.call_history_3
        My.Settings.call_history_3 = My.Settings.call_history_2
        My.Settings.call_history_2 = My.Settings.call_history_1
        ' For example, "EFETUADA#Maria#2001#05/03 14:07". A "#" inside the name or number would
        ' shift the fields that update_callhistory_display reads.
        My.Settings.call_history_1 = sentido & "#" & nome & "#" & numero & "#" & agora_hora

        My.Settings.Save()

        update_callhistory_display()

    End Sub

    ''' <summary>
    ''' Redraws the twenty history controls from the settings. A blank slot hides its control;
    ''' otherwise fields 1, 2 and 3 fill the labels and field 0 selects the icon. A slot with fewer
    ''' than four "#"-separated fields throws, and nothing here catches it.
    ''' </summary>
    Public Sub update_callhistory_display()

        Dim cTemp() As String

        ' lbl_duracao receives field 3, the date and time stamp written by add_call_history.
        If Not My.Settings.call_history_1.Trim = "" Then

            cTemp = My.Settings.call_history_1.Split("#")

            frm_softphone.Call_history1.Visible = True
            frm_softphone.Call_history1.lbl_titulo.Text = cTemp(1)
            frm_softphone.Call_history1.lbl_subtitulo.Text = cTemp(2)
            frm_softphone.Call_history1.lbl_duracao.Text = cTemp(3)

            ' Only "PERDIDA", "EFETUADA" and "ATENDIDA" set an icon; any other value leaves
            ' whatever image the control already had. The same rule holds for every slot below.
            Select Case cTemp(0)
                Case "PERDIDA"
                    frm_softphone.Call_history1.img_sentido.Image = frm_softphone.img_lib_chamada_perdida.Image
                Case "EFETUADA"
                    frm_softphone.Call_history1.img_sentido.Image = frm_softphone.img_lib_chamada_efetuada.Image
                Case "ATENDIDA"
                    frm_softphone.Call_history1.img_sentido.Image = frm_softphone.img_lib_chamada_recebida.Image
            End Select

        Else
            frm_softphone.Call_history1.Visible = False
        End If

        If Not My.Settings.call_history_2.Trim = "" Then

            cTemp = My.Settings.call_history_2.Split("#")

            frm_softphone.Call_history2.Visible = True
            frm_softphone.Call_history2.lbl_titulo.Text = cTemp(1)
            frm_softphone.Call_history2.lbl_subtitulo.Text = cTemp(2)
            frm_softphone.Call_history2.lbl_duracao.Text = cTemp(3)

            Select Case cTemp(0)
                Case "PERDIDA"
                    frm_softphone.Call_history2.img_sentido.Image = frm_softphone.img_lib_chamada_perdida.Image
                Case "EFETUADA"
                    frm_softphone.Call_history2.img_sentido.Image = frm_softphone.img_lib_chamada_efetuada.Image
                Case "ATENDIDA"
                    frm_softphone.Call_history2.img_sentido.Image = frm_softphone.img_lib_chamada_recebida.Image
            End Select
        Else
            frm_softphone.Call_history2.Visible = False
        End If

        If Not My.Settings.call_history_3.Trim = "" Then

            cTemp = My.Settings.call_history_3.Split("#")

            frm_softphone.Call_history3.Visible = True
            frm_softphone.Call_history3.lbl_titulo.Text = cTemp(1)
            frm_softphone.Call_history3.lbl_subtitulo.Text = cTemp(2)
            frm_softphone.Call_history3.lbl_duracao.Text = cTemp(3)

            Select Case cTemp(0)
                Case "PERDIDA"
                    frm_softphone.Call_history3.img_sentido.Image = frm_softphone.img_lib_chamada_perdida.Image
                Case "EFETUADA"
                    frm_softphone.Call_history3.img_sentido.Image = frm_softphone.img_lib_chamada_efetuada.Image
                Case "ATENDIDA"
                    frm_softphone.Call_history3.img_sentido.Image = frm_softphone.img_lib_chamada_recebida.Image
            End Select

        Else
            frm_softphone.Call_history3.Visible = False
        End If

        If Not My.Settings.call_history_4.Trim = "" Then

            cTemp = My.Settings.call_history_4.Split("#")

            frm_softphone.Call_history4.Visible = True
            frm_softphone.Call_history4.lbl_titulo.Text = cTemp(1)
            frm_softphone.Call_history4.lbl_subtitulo.Text = cTemp(2)
            frm_softphone.Call_history4.lbl_duracao.Text = cTemp(3)

            Select Case cTemp(0)
                Case "PERDIDA"
                    frm_softphone.Call_history4.img_sentido.Image = frm_softphone.img_lib_chamada_perdida.Image
                Case "EFETUADA"
                    frm_softphone.Call_history4.img_sentido.Image = frm_softphone.img_lib_chamada_efetuada.Image
                Case "ATENDIDA"
                    frm_softphone.Call_history4.img_sentido.Image = frm_softphone.img_lib_chamada_recebida.Image
            End Select

        Else
            frm_softphone.Call_history4.Visible = False
        End If

        If Not My.Settings.call_history_5.Trim = "" Then

            cTemp = My.Settings.call_history_5.Split("#")

            frm_softphone.Call_history5.Visible = True
            frm_softphone.Call_history5.lbl_titulo.Text = cTemp(1)
            frm_softphone.Call_history5.lbl_subtitulo.Text = cTemp(2)
            frm_softphone.Call_history5.lbl_duracao.Text = cTemp(3)

            Select Case cTemp(0)
                Case "PERDIDA"
                    frm_softphone.Call_history5.img_sentido.Image = frm_softphone.img_lib_chamada_perdida.Image
                Case "EFETUADA"
                    frm_softphone.Call_history5.img_sentido.Image = frm_softphone.img_lib_chamada_efetuada.Image
                Case "ATENDIDA"
                    frm_softphone.Call_history5.img_sentido.Image = frm_softphone.img_lib_chamada_recebida.Image
            End Select
        Else
            frm_softphone.Call_history5.Visible = False
        End If

        If Not My.Settings.call_history_6.Trim = "" Then

            cTemp = My.Settings.call_history_6.Split("#")

            frm_softphone.Call_history6.Visible = True
            frm_softphone.Call_history6.lbl_titulo.Text = cTemp(1)
            frm_softphone.Call_history6.lbl_subtitulo.Text = cTemp(2)
            frm_softphone.Call_history6.lbl_duracao.Text = cTemp(3)

            Select Case cTemp(0)
                Case "PERDIDA"
                    frm_softphone.Call_history6.img_sentido.Image = frm_softphone.img_lib_chamada_perdida.Image
                Case "EFETUADA"
                    frm_softphone.Call_history6.img_sentido.Image = frm_softphone.img_lib_chamada_efetuada.Image
                Case "ATENDIDA"
                    frm_softphone.Call_history6.img_sentido.Image = frm_softphone.img_lib_chamada_recebida.Image
            End Select

        Else
            frm_softphone.Call_history6.Visible = False
        End If

        If Not My.Settings.call_history_7.Trim = "" Then

            cTemp = My.Settings.call_history_7.Split("#")

            frm_softphone.Call_history7.Visible = True
            frm_softphone.Call_history7.lbl_titulo.Text = cTemp(1)
            frm_softphone.Call_history7.lbl_subtitulo.Text = cTemp(2)
            frm_softphone.Call_history7.lbl_duracao.Text = cTemp(3)

            Select Case cTemp(0)
                Case "PERDIDA"
                    frm_softphone.Call_history7.img_sentido.Image = frm_softphone.img_lib_chamada_perdida.Image
                Case "EFETUADA"
                    frm_softphone.Call_history7.img_sentido.Image = frm_softphone.img_lib_chamada_efetuada.Image
                Case "ATENDIDA"
                    frm_softphone.Call_history7.img_sentido.Image = frm_softphone.img_lib_chamada_recebida.Image
            End Select

        Else
            frm_softphone.Call_history7.Visible = False
        End If

        If Not My.Settings.call_history_8.Trim = "" Then

            cTemp = My.Settings.call_history_8.Split("#")

            frm_softphone.Call_history8.Visible = True
            frm_softphone.Call_history8.lbl_titulo.Text = cTemp(1)
            frm_softphone.Call_history8.lbl_subtitulo.Text = cTemp(2)
            frm_softphone.Call_history8.lbl_duracao.Text = cTemp(3)

            Select Case cTemp(0)
                Case "PERDIDA"
                    frm_softphone.Call_history8.img_sentido.Image = frm_softphone.img_lib_chamada_perdida.Image
                Case "EFETUADA"
                    frm_softphone.Call_history8.img_sentido.Image = frm_softphone.img_lib_chamada_efetuada.Image
                Case "ATENDIDA"
                    frm_softphone.Call_history8.img_sentido.Image = frm_softphone.img_lib_chamada_recebida.Image
            End Select

        Else
            frm_softphone.Call_history8.Visible = False
        End If


        If Not My.Settings.call_history_9.Trim = "" Then

            cTemp = My.Settings.call_history_9.Split("#")

            frm_softphone.Call_history9.Visible = True
            frm_softphone.Call_history9.lbl_titulo.Text = cTemp(1)
            frm_softphone.Call_history9.lbl_subtitulo.Text = cTemp(2)
            frm_softphone.Call_history9.lbl_duracao.Text = cTemp(3)

            Select Case cTemp(0)
                Case "PERDIDA"
                    frm_softphone.Call_history9.img_sentido.Image = frm_softphone.img_lib_chamada_perdida.Image
                Case "EFETUADA"
                    frm_softphone.Call_history9.img_sentido.Image = frm_softphone.img_lib_chamada_efetuada.Image
                Case "ATENDIDA"
                    frm_softphone.Call_history9.img_sentido.Image = frm_softphone.img_lib_chamada_recebida.Image
            End Select
        Else
            frm_softphone.Call_history9.Visible = False
        End If


        If Not My.Settings.call_history_10.Trim = "" Then

            cTemp = My.Settings.call_history_10.Split("#")

            frm_softphone.Call_history10.Visible = True
            frm_softphone.Call_history10.lbl_titulo.Text = cTemp(1)
            frm_softphone.Call_history10.lbl_subtitulo.Text = cTemp(2)
            frm_softphone.Call_history10.lbl_duracao.Text = cTemp(3)

            Select Case cTemp(0)
                Case "PERDIDA"
                    frm_softphone.Call_history10.img_sentido.Image = frm_softphone.img_lib_chamada_perdida.Image
                Case "EFETUADA"
                    frm_softphone.Call_history10.img_sentido.Image = frm_softphone.img_lib_chamada_efetuada.Image
                Case "ATENDIDA"
                    frm_softphone.Call_history10.img_sentido.Image = frm_softphone.img_lib_chamada_recebida.Image
            End Select
        Else
            frm_softphone.Call_history10.Visible = False
        End If


        If Not My.Settings.call_history_11.Trim = "" Then

            cTemp = My.Settings.call_history_11.Split("#")

            frm_softphone.Call_history11.Visible = True
            frm_softphone.Call_history11.lbl_titulo.Text = cTemp(1)
            frm_softphone.Call_history11.lbl_subtitulo.Text = cTemp(2)
            frm_softphone.Call_history11.lbl_duracao.Text = cTemp(3)

            Select Case cTemp(0)
                Case "PERDIDA"
                    frm_softphone.Call_history11.img_sentido.Image = frm_softphone.img_lib_chamada_perdida.Image
                Case "EFETUADA"
                    frm_softphone.Call_history11.img_sentido.Image = frm_softphone.img_lib_chamada_efetuada.Image
                Case "ATENDIDA"
                    frm_softphone.Call_history11.img_sentido.Image = frm_softphone.img_lib_chamada_recebida.Image
            End Select
        Else
            frm_softphone.Call_history11.Visible = False
        End If


        If Not My.Settings.call_history_12.Trim = "" Then

            cTemp = My.Settings.call_history_12.Split("#")

            frm_softphone.Call_history12.Visible = True
            frm_softphone.Call_history12.lbl_titulo.Text = cTemp(1)
            frm_softphone.Call_history12.lbl_subtitulo.Text = cTemp(2)
            frm_softphone.Call_history12.lbl_duracao.Text = cTemp(3)

            Select Case cTemp(0)
                Case "PERDIDA"
                    frm_softphone.Call_history12.img_sentido.Image = frm_softphone.img_lib_chamada_perdida.Image
                Case "EFETUADA"
                    frm_softphone.Call_history12.img_sentido.Image = frm_softphone.img_lib_chamada_efetuada.Image
                Case "ATENDIDA"
                    frm_softphone.Call_history12.img_sentido.Image = frm_softphone.img_lib_chamada_recebida.Image
            End Select
        Else
            frm_softphone.Call_history12.Visible = False
        End If


        If Not My.Settings.call_history_13.Trim = "" Then

            cTemp = My.Settings.call_history_13.Split("#")

            frm_softphone.Call_history13.Visible = True
            frm_softphone.Call_history13.lbl_titulo.Text = cTemp(1)
            frm_softphone.Call_history13.lbl_subtitulo.Text = cTemp(2)
            frm_softphone.Call_history13.lbl_duracao.Text = cTemp(3)

            Select Case cTemp(0)
                Case "PERDIDA"
                    frm_softphone.Call_history13.img_sentido.Image = frm_softphone.img_lib_chamada_perdida.Image
                Case "EFETUADA"
                    frm_softphone.Call_history13.img_sentido.Image = frm_softphone.img_lib_chamada_efetuada.Image
                Case "ATENDIDA"
                    frm_softphone.Call_history13.img_sentido.Image = frm_softphone.img_lib_chamada_recebida.Image
            End Select
        Else
            frm_softphone.Call_history13.Visible = False
        End If


        If Not My.Settings.call_history_14.Trim = "" Then

            cTemp = My.Settings.call_history_14.Split("#")

            frm_softphone.Call_history14.Visible = True
            frm_softphone.Call_history14.lbl_titulo.Text = cTemp(1)
            frm_softphone.Call_history14.lbl_subtitulo.Text = cTemp(2)
            frm_softphone.Call_history14.lbl_duracao.Text = cTemp(3)

            Select Case cTemp(0)
                Case "PERDIDA"
                    frm_softphone.Call_history14.img_sentido.Image = frm_softphone.img_lib_chamada_perdida.Image
                Case "EFETUADA"
                    frm_softphone.Call_history14.img_sentido.Image = frm_softphone.img_lib_chamada_efetuada.Image
                Case "ATENDIDA"
                    frm_softphone.Call_history14.img_sentido.Image = frm_softphone.img_lib_chamada_recebida.Image
            End Select
        Else
            frm_softphone.Call_history14.Visible = False
        End If


        If Not My.Settings.call_history_15.Trim = "" Then

            cTemp = My.Settings.call_history_15.Split("#")

            frm_softphone.Call_history15.Visible = True
            frm_softphone.Call_history15.lbl_titulo.Text = cTemp(1)
            frm_softphone.Call_history15.lbl_subtitulo.Text = cTemp(2)
            frm_softphone.Call_history15.lbl_duracao.Text = cTemp(3)

            Select Case cTemp(0)
                Case "PERDIDA"
                    frm_softphone.Call_history15.img_sentido.Image = frm_softphone.img_lib_chamada_perdida.Image
                Case "EFETUADA"
                    frm_softphone.Call_history15.img_sentido.Image = frm_softphone.img_lib_chamada_efetuada.Image
                Case "ATENDIDA"
                    frm_softphone.Call_history15.img_sentido.Image = frm_softphone.img_lib_chamada_recebida.Image
            End Select
        Else
            frm_softphone.Call_history15.Visible = False
        End If

        If Not My.Settings.call_history_16.Trim = "" Then

            cTemp = My.Settings.call_history_16.Split("#")

            frm_softphone.Call_history16.Visible = True
            frm_softphone.Call_history16.lbl_titulo.Text = cTemp(1)
            frm_softphone.Call_history16.lbl_subtitulo.Text = cTemp(2)
            frm_softphone.Call_history16.lbl_duracao.Text = cTemp(3)

            Select Case cTemp(0)
                Case "PERDIDA"
                    frm_softphone.Call_history16.img_sentido.Image = frm_softphone.img_lib_chamada_perdida.Image
                Case "EFETUADA"
                    frm_softphone.Call_history16.img_sentido.Image = frm_softphone.img_lib_chamada_efetuada.Image
                Case "ATENDIDA"
                    frm_softphone.Call_history16.img_sentido.Image = frm_softphone.img_lib_chamada_recebida.Image
            End Select
        Else
            frm_softphone.Call_history16.Visible = False
        End If


        If Not My.Settings.call_history_17.Trim = "" Then

            cTemp = My.Settings.call_history_17.Split("#")

            frm_softphone.Call_history17.Visible = True
            frm_softphone.Call_history17.lbl_titulo.Text = cTemp(1)
            frm_softphone.Call_history17.lbl_subtitulo.Text = cTemp(2)
            frm_softphone.Call_history17.lbl_duracao.Text = cTemp(3)

            Select Case cTemp(0)
                Case "PERDIDA"
                    frm_softphone.Call_history17.img_sentido.Image = frm_softphone.img_lib_chamada_perdida.Image
                Case "EFETUADA"
                    frm_softphone.Call_history17.img_sentido.Image = frm_softphone.img_lib_chamada_efetuada.Image
                Case "ATENDIDA"
                    frm_softphone.Call_history17.img_sentido.Image = frm_softphone.img_lib_chamada_recebida.Image
            End Select
        Else
            frm_softphone.Call_history17.Visible = False
        End If


        If Not My.Settings.call_history_18.Trim = "" Then

            cTemp = My.Settings.call_history_18.Split("#")

            frm_softphone.Call_history18.Visible = True
            frm_softphone.Call_history18.lbl_titulo.Text = cTemp(1)
            frm_softphone.Call_history18.lbl_subtitulo.Text = cTemp(2)
            frm_softphone.Call_history18.lbl_duracao.Text = cTemp(3)

            Select Case cTemp(0)
                Case "PERDIDA"
                    frm_softphone.Call_history18.img_sentido.Image = frm_softphone.img_lib_chamada_perdida.Image
                Case "EFETUADA"
                    frm_softphone.Call_history18.img_sentido.Image = frm_softphone.img_lib_chamada_efetuada.Image
                Case "ATENDIDA"
                    frm_softphone.Call_history18.img_sentido.Image = frm_softphone.img_lib_chamada_recebida.Image
            End Select
        Else
            frm_softphone.Call_history18.Visible = False
        End If

        If Not My.Settings.call_history_19.Trim = "" Then

            cTemp = My.Settings.call_history_19.Split("#")

            frm_softphone.Call_history19.Visible = True
            frm_softphone.Call_history19.lbl_titulo.Text = cTemp(1)
            frm_softphone.Call_history19.lbl_subtitulo.Text = cTemp(2)
            frm_softphone.Call_history19.lbl_duracao.Text = cTemp(3)

            Select Case cTemp(0)
                Case "PERDIDA"
                    frm_softphone.Call_history19.img_sentido.Image = frm_softphone.img_lib_chamada_perdida.Image
                Case "EFETUADA"
                    frm_softphone.Call_history19.img_sentido.Image = frm_softphone.img_lib_chamada_efetuada.Image
                Case "ATENDIDA"
                    frm_softphone.Call_history19.img_sentido.Image = frm_softphone.img_lib_chamada_recebida.Image
            End Select
        Else
            frm_softphone.Call_history19.Visible = False
        End If


        ' Slot 20 is the oldest entry kept; add_call_history drops it on the next call.
        If Not My.Settings.call_history_20.Trim = "" Then

            cTemp = My.Settings.call_history_20.Split("#")

            frm_softphone.Call_history20.Visible = True
            frm_softphone.Call_history20.lbl_titulo.Text = cTemp(1)
            frm_softphone.Call_history20.lbl_subtitulo.Text = cTemp(2)
            frm_softphone.Call_history20.lbl_duracao.Text = cTemp(3)

            Select Case cTemp(0)
                Case "PERDIDA"
                    frm_softphone.Call_history20.img_sentido.Image = frm_softphone.img_lib_chamada_perdida.Image
                Case "EFETUADA"
                    frm_softphone.Call_history20.img_sentido.Image = frm_softphone.img_lib_chamada_efetuada.Image
                Case "ATENDIDA"
                    frm_softphone.Call_history20.img_sentido.Image = frm_softphone.img_lib_chamada_recebida.Image
            End Select
        Else
            frm_softphone.Call_history20.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Creates the folder when missing, for example a user-set recording path that
    ''' get_audio_record_path returns unchecked. Errors are logged and not raised.
    ''' </summary>
    Public Sub create_record_path(pasta As String)
        Try
            If Not System.IO.Directory.Exists(pasta) Then System.IO.Directory.CreateDirectory(pasta)
        Catch ex As Exception
            writeExeption(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fires the CTI URL configured for a call event, but only when both the global cti_softphone
    ''' flag and that event's own flag are set and the URL is not blank; an unknown action does
    ''' nothing. Placeholders are filled from the current line's session, then the URL is either
    ''' requested quietly or opened.
    ''' </summary>
    Public Sub open_cti_url(acao As String)

        If Not My.Settings.cti_softphone = True Then Return

        Dim url As String = ""

        Select Case acao

            Case "atender"
                If Not My.Settings.cti_atender = True Then Return
                url = My.Settings.cti_url_atender
            Case "efetuar"
                If Not My.Settings.cti_efetuar = True Then Return
                url = My.Settings.cti_url_efetuar
            Case "receber"
                If Not My.Settings.cti_receber = True Then Return
                url = My.Settings.cti_url_receber
            Case "desligar"
                If Not My.Settings.cti_desligar = True Then Return
                url = My.Settings.cti_url_desligar
            Case "perder"
                If Not My.Settings.cti_perdida = True Then Return
                url = My.Settings.cti_url_perdida
            Case Else
                Return

        End Select

        If url.Trim = "" Then Return

        Dim line_session() As String
        ' All three values come from the session on the current line. The number is looked up only
        ' when element 11 or 12 of the session array is "True"; otherwise [numero] is replaced
        ' with "".
        line_session = frm_softphone._CallSessions(frm_softphone._CurrentlyLine).wn_get_session()
        Dim nNumero As String = ""
        Dim cti_id As String = frm_softphone._CallSessions(frm_softphone._CurrentlyLine).wn_get_cti_id()
        Dim cti_agent_id As String = frm_softphone._CallSessions(frm_softphone._CurrentlyLine).wn_get_cti_agent_id()

        ' Outgoing calls use element 3. Incoming calls use clean_caller_id on elements 1 and 2,
        ' but when element 2 is not blank the result with an empty second argument wins whenever
        ' the two differ. Any exception leaves the number "".
        If line_session(11) = "True" Or line_session(12) = "True" Then
            Try
                If line_session(5) = "outgoing" Then
                    nNumero = line_session(3)
                Else
                    nNumero = frm_softphone.clean_caller_id(line_session(1), line_session(2))
                    If Not line_session(2).Trim = "" Then
                        Dim nNumero2 As String = frm_softphone.clean_caller_id(line_session(1), "")
                        If Not nNumero2 = nNumero Then nNumero = nNumero2
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        ' Plain text replacement with no escaping, so "tel=[numero]&ext=[ramal]" becomes
        ' "tel=5511&ext=201".
        url = url.Replace("[numero]", nNumero)
        url = url.Replace("[ramal]", My.Settings.sip_username)
        url = url.Replace("[cti_id]", cti_id)
        url = url.Replace("[agent_id]", cti_agent_id)

        ' "Background" sends a GET and ignores both the reply and any error; any other cti_tipo
        ' opens the URL through the shell.
        If My.Settings.cti_tipo = "Background" Then

            Try
                Dim _webClientC As New System.Net.WebClient

                _webClientC.Encoding = System.Text.Encoding.UTF8
                _webClientC.Headers.Add("user-agent", "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.2; .NET CLR 1.0.3705;)")
                System.Net.ServicePointManager.Expect100Continue = True
                System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12

                _webClientC.DownloadString(url)
            Catch ex As Exception

            End Try

        Else

            Dim openPrg As New System.Diagnostics.ProcessStartInfo(url)
            Try
                System.Diagnostics.Process.Start(openPrg)
            Catch
                ' If the shell cannot open the URL, it is passed to iexplore.exe as an argument; a
                ' failure there is not caught.
                System.Diagnostics.Process.Start("iexplore.exe", openPrg.FileName)
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Runs only when permissoes_ramal_mivetro is set, asking over https first and then over http.
    ''' The expected JSON is {"status":...,"dados":{"dnd":...,"transfer":...,"follow":...}}. Each
    ''' feature is switched off only when its value reads "false" in any letter case; a missing or
    ''' different value is logged or ignored and leaves the feature as it was.
    ''' </summary>
    Public Sub sf_checa_permissoes_ramal()

        If My.Settings.permissoes_ramal_mivetro = False Then Return

        Dim _res As String = httpRequestPermissoes("https")

        If _res = "false" Then
            _res = httpRequestPermissoes("http")
        End If

        ' "false" is the failure sentinel of httpRequestPermissoes, so a server that replied with
        ' that exact text would look the same as a failed request.
        If _res = "false" Then
            Return
        End If

        Dim o As JObject = New JObject
        Dim status As String = ""
        Dim dnd As String = ""
        Dim transfer As String = ""
        Dim follow As String = ""

        Try
            ' A JSON object body becomes a JObject; a body that is not valid JSON, or is not an
            ' object, throws here and ends the check after logging.
            o = JsonConvert.DeserializeObject(Of Object)(_res)
            status = o.SelectToken("status").ToString
        Catch ex As Exception
            writeExeption(ex.Message)
            Return
        End Try

        ' status is compared as text, so both the JSON number 200 and the string "200" pass.
        If status = "200" Then

            Dim _dados As JToken

            Try
                _dados = o.SelectToken("dados")
            Catch ex As Exception
                writeExeption(ex.Message)
                Return
            End Try

            'DND
            Try
                ' A missing key gives Nothing, and .ToString then throws; the value stays "" and
                ' that permission is left enabled. A JSON boolean false prints as "False", which
                ' ToLower turns into "false".
                dnd = _dados("dnd").ToString
                dnd = dnd.ToLower
            Catch ex As Exception
                writeExeption(ex.Message)
            End Try

            'TRANSFER
            Try
                transfer = _dados("transfer").ToString
                transfer = transfer.ToLower
            Catch ex As Exception
                writeExeption(ex.Message)
            End Try

            'FOLLOW
            Try
                follow = _dados("follow").ToString
                follow = follow.ToLower
            Catch ex As Exception
                writeExeption(ex.Message)
            End Try


            If follow = "false" Then mnucfw.Enabled = False
            If dnd = "false" Then mnudnd.Enabled = False
            ' The video icons take over the transfer icons' positions before those are hidden and
            ' moved to -100. The Left values must be read before they are overwritten.
            If transfer = "false" Then
                frm_softphone.img_video_form.Left = frm_softphone.img_transfer.Left
                frm_softphone.img_video_form2.Left = frm_softphone.img_transfer2.Left
                frm_softphone.img_transfer.Visible = False
                frm_softphone.img_transfer2.Visible = False
                frm_softphone.img_transfer.Left = -100
                frm_softphone.img_transfer2.Left = -100
            End If

        End If

    End Sub

    ''' <summary>
    ''' Builds the PermissoesRamal URL with the extension unescaped. Returns the body, or "false"
    ''' when the body is blank or any exception occurs, after logging the exception.
    ''' </summary>
    Private Function httpRequestPermissoes(protocol As String) As String

        Dim _ip As String = My.Settings.sip_server
        Dim ramal As String = My.Settings.sip_username
        Dim url As String = ""
        url = protocol & "://" & _ip & "/webservice/index_sp.php?comando=PermissoesRamal&data=" & ramal
        url = url.Trim

        Try

            Dim _webClientC As New System.Net.WebClient
            Dim _responseC As String

            _webClientC.Encoding = System.Text.Encoding.UTF8
            _webClientC.Headers.Add("user-agent", "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.2; .NET CLR 1.0.3705;)")

            System.Net.ServicePointManager.Expect100Continue = True
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12

            _responseC = _webClientC.DownloadString(url)

            If _responseC.Trim = "" Then
                Return "false"
            Else
                Return _responseC
            End If

        Catch ex As Exception
            writeExeption(ex.Message)
            Return "false"
        End Try
    End Function

    ''' <summary>
    ''' An empty field is shaded and focused (True); a filled one gets its white back (False).
    ''' </summary>
    Public Function campo_vazio(txt As TextBox) As Boolean
        ' Only an exactly empty Text counts as empty; a field holding only spaces is treated as
        ' filled and turns white.
        If txt.Text = "" Then
            txt.BackColor = Color.Gainsboro
            txt.Focus()
            Return True
        End If
        txt.BackColor = Color.White
        Return False
    End Function

End Module
