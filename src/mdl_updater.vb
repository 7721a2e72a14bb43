Module mdl_updater

    ''' <summary>
    ''' Downloads the new version found by the update check (up_dw_url) into getUpdateFolder();
    ''' returns the saved file's path, or "" when the download fails.
    ''' </summary>
    Public Function download_update() As String

        Try
            Dim pasta As String = getUpdateFolder()
            If pasta = "" Or up_dw_url.Trim = "" Then Return ""

            Dim nome As String = System.IO.Path.GetFileName(New Uri(up_dw_url.Trim).LocalPath)
            If nome = "" Then nome = "atualizacao.exe"
            Dim arquivo As String = pasta & "\" & nome

            Dim _webClientC As New System.Net.WebClient
            _webClientC.Headers.Add("user-agent", "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.2; .NET CLR 1.0.3705;)")
            _webClientC.DownloadFile(up_dw_url.Trim, arquivo)

            Return arquivo

        Catch ex As Exception
            writeExeption(ex.ToString)
            Return ""
        End Try

    End Function

End Module
