Imports System.Net
Imports System.Reflection

Public Class CompareSettingTests

    ''' <summary>
    ''' Searches every nested control by Name and casts the first match. The lookup throws if
    ''' nothing matches.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(f As Form, Name As String) As T
        Return CType(f.Controls.Find(Name, True)(0), T)
    End Function

    ''' <summary>
    ''' The setting dialog shows the stored settings, and 比較開始 saves what was chosen (read
    ''' back from the database) and runs FrmCompare with that method and threshold.
    ''' </summary>
    <Fact>
    Public Sub StartSavesTheSettingsAndRunsTheComparison()
        Dim f As FrmMain = TestHost.Main()
        TestHost.ResetDatabase()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "zalvero-compare")
        Directory.CreateDirectory(dir)
        ' Folder 1 is the current folder. Folder 2 ("/other") is the one ticked below as the
        ' comparison target.
        TestHost.Exec("zalvero", "INSERT INTO zalvero.folder (folder_number, folder_name) VALUES (1, '" & dir & "'), (2, '/other')")
        f.CurrentPath = f.cCommon.PathForming(dir)
        f.CurrentPathNumber = 1
        f.cThbnail.ThumbnailList.Clear()
        ' A single thumbnail record with an empty hash is enough for the dialog to find an image
        ' to compare.
        f.cThbnail.ThumbnailList.Add(New ClassThumbnail.ThumbnailRecord With {.ID = 1, .FolderNo = 1, .FileName = "a.jpg", .AHASH = New Byte(7) {}})
        ' The dialog sets DeepMatching on cImageCompare, so the object must exist before Start is
        ' pressed.
        If f.cImageCompare Is Nothing Then f.cImageCompare = New ClassImageCompare(f)

        Using a As New Answerer(DialogResult.OK), s As New FrmCompareSetting(f)
            ' Show, not ShowDialog, keeps the form open while the test sets its controls and
            ' clicks.
            s.Show()
            ' After the database reset the dialog shows the stored defaults: 80% and all folders.
            Assert.True(Find(Of RadioButton)(s, "rad80").Checked)
            Assert.True(Find(Of CheckBox)(s, "chkAllFolder").Checked)
            Find(Of RadioButton)(s, "radVsFolders").Checked = True
            Find(Of RadioButton)(s, "rad95").Checked = True
            Find(Of CheckBox)(s, "chkAllFolder").Checked = False
            Dim clb As CheckedListBox = Find(Of CheckedListBox)(s, "clbFolder")
            clb.SetItemChecked(clb.Items.IndexOf("/other"), True)
            Find(Of ComboBox)(s, "cmbDeleteAssistant").SelectedIndex = CEnum.DelAsist.PixcelLargeDel
            Find(Of CheckBox)(s, "chkDeepMatching").Checked = True
            Find(Of Button)(s, "btnStart").PerformClick()

            Assert.False(s.NotSelectNode)
            ' Answerer answered the confirmation with OK. Its text carries the chosen threshold
            ' and ends with the folder scope.
            Assert.Contains(a.Seen, Function(x) x.Contains("閾値：95%") AndAlso x.EndsWith("指定フォルダ以下"))
        End Using

        ' In-memory values are overwritten before Load, so the asserts pass only if Start saved
        ' the choices to the database.
        f.cCompSet._Set(1, 0, 0, "") : f.cCConfig._Set(False, 0, 0, False)
        f.cCompSet.Load() : f.cCConfig.Load()
        ' The folders method took 95% in its own slot, while slot 0 kept 80%.
        Assert.Equal(95S, f.cCompSet.Match_Percent(1))
        Assert.Equal(80S, f.cCompSet.Match_Percent(0))
        Assert.Equal("/other", f.cCompSet.CompareFolder(1))
        Assert.Equal(CInt(CEnum.DelAsist.PixcelLargeDel), f.cCConfig.DeleteAssistant)
        Assert.True(f.cCConfig.DeepMatching)
        Assert.True(f.cImageCompare.DeepMatching)
    End Sub

    ''' <summary>
    ''' With no images in the current folder the dialog says so, closes and reports NotSelectNode,
    ''' so the caller runs no comparison.
    ''' </summary>
    <Fact>
    Public Sub NothingToCompareClosesWithNotSelectNode()
        Dim f As FrmMain = TestHost.Main()
        ' "PC\" holds no images, so the dialog has nothing to compare.
        f.CurrentPath = "PC\"
        Using a As New Answerer(DialogResult.OK), s As New FrmCompareSetting(f)
            s.ShowDialog()
            Assert.True(s.NotSelectNode)
            ' Exactly one message box was shown, and the modal dialog then closed itself.
            Assert.Single(a.Seen)
        End Using
    End Sub

    ''' <summary>
    ''' The licence server refuses the move; the refusal is shown and the licence keeps its
    ''' MAC address and token.
    ''' </summary>
    <Fact>
    Public Sub RefusedMoveLeavesTheLicenceAsItWas()
        Dim f As FrmMain = TestHost.Main()
        ' The port is in the range 18000–18999; for example, a TestHost.Port of 5432 gives 18432.
        Dim port As Integer = 18000 + TestHost.Port Mod 1000
        Dim posted As String = Nothing
        Using server As New HttpListener
            server.Prefixes.Add("http://localhost:" & port & "/")
            server.Start()
            ' The listener answers exactly one request with the refusal text and keeps the posted
            ' body for the check below.
            server.BeginGetContext(Sub(ar)
                                       Dim c As HttpListenerContext = server.EndGetContext(ar)
                                       posted = New StreamReader(c.Request.InputStream).ReadToEnd()
                                       Dim b As Byte() = Text.Encoding.UTF8.GetBytes("Move Not Auth")
                                       c.Response.OutputStream.Write(b, 0, b.Length)
                                       c.Response.Close()
                                   End Sub, Nothing)
            ' Licence requests go to the NewsServer base address, so pointing it here sends the
            ' move request to this listener.
            f.NewsServer = "http://localhost:" & port & "/"
            f.cLicense.UserInfo.UserNo = "123456"
            f.cLicense.UserInfo.MACAddr = "00:11:22:33:44:55"
            f.cLicense.UserInfo.Token = "old-token"

            ' Yes answers the question that asks whether to move the licence.
            Using a As New Answerer(DialogResult.Yes), m As New FrmMoveLicense(f)
                m.Show()
                Find(Of Button)(m, "btnMove").PerformClick()
                Assert.Contains("ライセンス移行:ライセンス移行が許可されていません。", a.Seen)
                ' The window stays open after the refusal.
                Assert.True(m.Visible)
            End Using
        End Using
        ' The body sends the user number, the current token as ctk and a new token as ntk.
        Assert.StartsWith("uid=123456&ctk=old-token&ntk=", posted)
        Assert.Equal("00:11:22:33:44:55", f.cLicense.UserInfo.MACAddr)
        ' Neither the MAC address nor the token was replaced after the refused move.
        Assert.Equal("old-token", f.cLicense.UserInfo.Token)
    End Sub
End Class
