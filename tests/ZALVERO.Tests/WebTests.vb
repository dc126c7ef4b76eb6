Imports System.Diagnostics

''' <summary>
''' Licence, news and browser jobs through the program's ClassWeb against the web
''' stand-in on http://localhost/ (stubs/WebServer, started by stubs/start-web.sh, which needs root
''' for port 80) and the browser stand-in behind stubs/bin/xdg-open.
''' </summary>
Public Class WebTests
    Private Const Server As String = "http://localhost/"
    Private Shared ReadOnly Root As String = FindRoot()
    Private Shared Started As Boolean

    Private Shared Function FindRoot() As String
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(d, "stubs", "start-web.sh"))
            d = Path.GetDirectoryName(d.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return d
    End Function

    ''' <summary>FrmMain pointed at the stand-in as /dev=true does, with a licence record made as MakeIni makes it.</summary>
    Private Shared Function Main() As FrmMain
        If Not Started Then
            Using p As Process = Process.Start(New ProcessStartInfo("bash", Path.Combine(Root, "stubs", "start-web.sh")) With {.UseShellExecute = False})
                p.WaitForExit()
                Assert.Equal(0, p.ExitCode)
            End Using
            Started = True
        End If
        Dim f As FrmMain = TestHost.Main()
        f.NewsServer = Server
        f.LicenseServer(0) = Server
        f.LicenseServer(1) = Server
        f.cLicense.UserInfo.UserNo = "0004200007"
        f.cLicense.UserInfo.LicenseCD = "1"
        f.cLicense.UserInfo.MACAddr = "00:11:22:33:44:55"
        f.cLicense.UserInfo.Token = "test-token"
        f.cLicense.UserInfo.Error_count = "0"
        Return f
    End Function

    <Fact>
    Public Sub LicenceRefused_CountsFailureAndRunsAsTrial()
        Dim f As FrmMain = Main()
        Dim msg As String = "unchanged"
        Assert.False(f.cWeb.LicenseAuthByServer(Server, msg))
        Assert.Equal("unchanged", msg)

        TestHost.ResetDatabase()
        f.cLicense.Save(True)
        f.CheckLicense()
        f.cLicense.Load()
        Assert.Equal("1", f.cLicense.UserInfo.Error_count)
        Assert.Equal("Trial Edition", f.EditionName)
        Assert.Equal(20000L, f.LicenseVolume)
    End Sub

    <Fact>
    Public Sub News_FetchedOnceStoredAndMarkedRead()
        Dim f As FrmMain = Main()
        TestHost.ResetDatabase()
        Dim lines = File.ReadAllLines(Path.Combine(Root, "stubs", "WebServer", "notices.txt")).
            Where(Function(l) l <> "" AndAlso Not l.StartsWith("#")).ToList()

        f.cWeb.GetNews()
        Assert.Equal(lines.Count, f.cWeb.NewsList.Count)
        Dim first() As String = Split(lines(0), "|")
        Assert.Equal(CInt(first(0)), f.cWeb.NewsList(0).ID)
        Assert.Equal(DateTime.Parse(first(1), Globalization.CultureInfo.InvariantCulture), f.cWeb.NewsList(0).NotifyDate)
        Assert.Equal(first(2), f.cWeb.NewsList(0).Message)
        Assert.Equal(first(3), f.cWeb.NewsList(0).URL)
        Assert.Equal(CLng(lines.Count), f.cWeb.GetCount())

        ' hn is now the last ID held, so the server answers "Data Not Found" and nothing is added.
        f.cWeb.GetNews()
        Assert.Empty(f.cWeb.NewsList)
        Assert.Equal(CLng(lines.Count), f.cWeb.GetCount())

        Assert.True(f.cWeb.DeleteByID(CInt(first(0))))
        Assert.Equal(CLng(lines.Count - 1), f.cWeb.GetCount())
    End Sub

    ''' <summary>Reading a notice, help and the purchase page open the browser (the stand-in logs each fetch).</summary>
    <Fact>
    Public Sub PagesOpenInTheBrowser()
        Dim f As FrmMain = Main()
        Dim log As String = Path.GetTempFileName()
        Environment.SetEnvironmentVariable("ZALVERO_BROWSER_LOG", log)
        Environment.SetEnvironmentVariable("PATH", Path.Combine(Root, "stubs", "bin") & ":" & Environment.GetEnvironmentVariable("PATH"))

        ' One page at a time, so the browser stand-ins do not write the log together.
        Dim Pages As New List(Of KeyValuePair(Of Action, String)) From {
            New KeyValuePair(Of Action, String)(Sub() f.cWeb.ReadNews(2), Server & "cgi/read_news.php?no=2"),
            New KeyValuePair(Of Action, String)(Sub() f.cWeb.Help(), Server & "wordpress/?page_id=67"),
            New KeyValuePair(Of Action, String)(Sub() f.cWeb.Goto_PurchasePage(), Server & "order/order_entry.php?uid=0004200007&lic=1&tok=test-token")}
        For Each Page In Pages
            Page.Key.Invoke()
            Dim sw As Stopwatch = Stopwatch.StartNew()
            Do Until File.ReadAllText(log).Contains(vbTab & Page.Value & vbTab & "200 ") OrElse sw.ElapsedMilliseconds > 30000
                Thread.Sleep(200)
            Loop
            Assert.Contains(vbTab & Page.Value & vbTab & "200 ", File.ReadAllText(log))
        Next
    End Sub
End Class
