' Stand-in for the user's web browser (none runs on this machine). ZALVERO hands a URL to xdg-open
' on PATH (ClassCommon.ShellOpen); stubs/bin/xdg-open runs this. It fetches the URL and appends
' one line to the log: time, URL, HTTP status and the page title (or the error).
' Log: $ZALVERO_BROWSER_LOG, default stubs/Browser/bin/browser.log.
Imports System.Text.RegularExpressions

Module Browser

    Sub Main(ByVal args As String())
        Dim url As String = If(args.Length > 0, args(0), "")
        Dim log As String = Environment.GetEnvironmentVariable("ZALVERO_BROWSER_LOG")
        If log = "" Then log = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "browser.log")

        Dim result As String
        Try
            Dim res As HttpWebResponse
            Try
                res = WebRequest.Create(url).GetResponse()
            Catch ex As WebException When ex.Response IsNot Nothing
                res = ex.Response
            End Try
            Using res
                Dim page As String = New StreamReader(res.GetResponseStream(), Encoding.UTF8).ReadToEnd()
                result = CInt(res.StatusCode) & " " & res.StatusDescription & vbTab &
                         Regex.Match(page, "<title>(.*?)</title>", RegexOptions.Singleline).Groups(1).Value
            End Using
        Catch ex As Exception
            result = "ERROR " & ex.Message
        End Try
        File.AppendAllText(log, Now.ToString("yyyy-MM-dd HH:mm:ss") & vbTab & url & vbTab & result & vbLf, New UTF8Encoding(False))
    End Sub

End Module
