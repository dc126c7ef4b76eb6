' Stand-in for the vendor's licence and news web server, which cannot be had here. ZALVERO started
' with /dev=true sends its requests to http://localhost/ (FrmMain.StatusAndTimers.vb Get_CommandLine_Args); this
' answers only the paths ClassWeb calls or opens in the browser, in the forms ClassWeb parses:
' the licence check and the licence move always refuse, the news comes from notices.txt.
' Usage: mono WebServer.exe [notices file]   (default: notices.txt beside the exe; port 80 needs root)
Imports System.Collections.Specialized
Imports System.Web

Module WebServer

    Private NoticeFile As String

    Sub Main(ByVal args As String())
        NoticeFile = If(args.Length > 0, args(0), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "notices.txt"))
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://localhost:80/")
        listener.Start()
        Console.WriteLine("listening on http://localhost:80/, notices from " & NoticeFile)
        Do
            Dim ctx As HttpListenerContext = listener.GetContext()
            Try
                Answer(ctx)
            Catch ex As Exception
                Console.WriteLine(ex.ToString)
            End Try
        Loop
    End Sub

    Private Sub Answer(ByVal ctx As HttpListenerContext)
        Dim req As HttpListenerRequest = ctx.Request
        Dim form As NameValueCollection = New NameValueCollection
        If req.HttpMethod = "POST" Then
            Using sr As New StreamReader(req.InputStream, Encoding.UTF8)
                form = HttpUtility.ParseQueryString(sr.ReadToEnd())
            End Using
        End If

        Dim status As Integer = 200
        Dim html As Boolean = True
        Dim body As String
        Select Case req.HttpMethod & " " & req.Url.AbsolutePath
            Case "POST /cgi/get_license.php"
                body = "XX|XXXXXX"
                html = False
            Case "POST /cgi/get_move_license.php"
                body = "Move Not Auth"
                html = False
            Case "POST /cgi/get_notify.php"
                body = NewNotices(CInt(Val(form("hn"))))
                html = False
            Case "GET /cgi/read_news.php"
                body = NoticePage(CInt(Val(req.QueryString("no"))))
                If body Is Nothing Then
                    status = 404
                    body = Page("お知らせ", "お知らせが見つかりません。")
                End If
            Case "GET /order/order_entry.php"
                body = Page("ライセンスの入手", "お申し込みページ（代替）です。ここでは支払いを受け付けません。")
            Case "GET /setsumeisho/"
                body = Page("使い方", "ZALVERO の使い方（代替ページ）です。")
            Case "GET /wordpress/"
                If req.QueryString("page_id") = "67" Then
                    body = Page("使い方", "ZALVERO の使い方（代替ページ）です。")
                Else
                    body = Page("ZALVERO", "ZALVERO のホームページ（代替ページ）です。")
                End If
            Case Else
                status = 404
                body = Page("Not Found", req.Url.AbsolutePath)
        End Select

        Dim bytes As Byte() = Encoding.UTF8.GetBytes(body)
        ctx.Response.StatusCode = status
        ctx.Response.ContentType = If(html, "text/html; charset=UTF-8", "text/plain; charset=UTF-8")
        ctx.Response.ContentLength64 = bytes.Length
        ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        ctx.Response.Close()
        Console.WriteLine(Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & req.HttpMethod & " " & req.Url.PathAndQuery & " " & status)
    End Sub

    ' Notices as ID|Date|Message|URL fields; lines starting with # are skipped.
    Private Function Notices() As List(Of String())
        Dim list As New List(Of String())
        For Each line As String In File.ReadAllLines(NoticeFile, Encoding.UTF8)
            If line <> "" AndAlso Not line.StartsWith("#") Then list.Add(Split(line, "|", 4))
        Next
        Return list
    End Function

    ' get_notify.php: every notice whose ID is above hn as "ID|Date|Message|URL<br>".
    Private Function NewNotices(ByVal hn As Integer) As String
        Dim sb As New StringBuilder
        For Each n As String() In Notices()
            If CInt(n(0)) > hn Then sb.Append(Join(n, "|") & "<br>")
        Next
        If sb.Length = 0 Then Return "Data Not Found"
        Return sb.ToString
    End Function

    ' read_news.php: notice N as a page, Nothing when there is none.
    Private Function NoticePage(ByVal no As Integer) As String
        For Each n As String() In Notices()
            If CInt(n(0)) = no Then
                Return Page("お知らせ " & n(0), HttpUtility.HtmlEncode(n(2)) & "</p><p>" & HttpUtility.HtmlEncode(n(1)) &
                            "</p><p><a href=""" & HttpUtility.HtmlAttributeEncode(n(3)) & """>" & HttpUtility.HtmlEncode(n(3)) & "</a>")
            End If
        Next
        Return Nothing
    End Function

    Private Function Page(ByVal title As String, ByVal text As String) As String
        Return "<!DOCTYPE html><html><head><meta charset=""UTF-8""><title>" & title & "</title></head>" & vbLf &
               "<body><h1>" & title & "</h1><p>" & text & "</p></body></html>" & vbLf
    End Function

End Module
