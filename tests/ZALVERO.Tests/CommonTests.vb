''' <summary>
''' ClassCommon, ClassDirectoryIO, ClassCompareHASH and ClassMakePasswordEnc through the FrmMain
''' that the program builds.
''' </summary>
Public Class CommonTests
    ''' <summary>
    ''' Each test reads the helpers it needs (cCommon, cDirectoryIO, cSetting, cTView, cFMExc) off
    ''' this form from TestHost.Main.
    ''' </summary>
    Private ReadOnly f As FrmMain = TestHost.Main()

    ''' <summary>
    ''' A folder named with a GUID in "N" form (32 hex digits, no hyphens) keeps runs from sharing
    ''' files. Callers delete it themselves.
    ''' </summary>
    Private Function TempDir() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "zalvero_common_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    <Fact>
    Public Sub LogIsWrittenBesideTheProgram()
        Dim msg As String = "common-test " & Guid.NewGuid().ToString()
        f.cCommon.LogWrite(msg, CEnum.LogLvl.Outline)
        ' ExecPath is joined to "Log" without a separator, so it must already end in one. The
        ' assert passes if any day's log file holds the message.
        Dim logs() As String = Directory.GetFiles(f.ExecPath & "Log", FrmMain.MyName & "_*.Log")
        Assert.Contains(logs, Function(l) File.ReadAllText(l).Contains(msg))

        ' A folder given relative to the current one is written to, not only queued (Mono makes
        ' "name\" an empty folder of its own, so the folder itself is made first).
        Dim Rel As String = "zalvero_log_relative"
        Directory.CreateDirectory(Rel)
        Dim w As New ClsLogWrite With {.LogFilePrifix = "t", .LogDirectory = Rel}
        w.LogWrite(msg, 0)
        Assert.Contains(msg, File.ReadAllText(Directory.GetFiles(Rel).Single()))
        Directory.Delete(Rel, True)

        ' A write that keeps failing (the file's name taken by a folder) grows a full queue no
        ' further and says so beside the caller's assembly.
        Dim d As String = TempDir()
        w = New ClsLogWrite With {.LogFilePrifix = "t", .LogDirectory = d}
        ' A folder takes the name the writer is expected to use for today's first file, so every
        ' attempt to open it as a file fails.
        Directory.CreateDirectory(Path.Combine(d, "t_" & Now.ToString("yyyyMMdd") & "_001.Log"))
        ' Reflection reaches the private pending-line queue so it can be filled to 10000 entries
        ' without 10000 failing writes.
        Dim q = CType(GetType(ClsLogWrite).GetField("q", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(w), Queue(Of String))
        For i = 1 To 10000
            q.Enqueue("queued")
        Next
        w.LogWrite(msg, 0)
        Directory.Delete(d, True)
        ' The count is still 10000 after another failed write, so the new message was not queued
        ' past that depth.
        Assert.Equal(10000, q.Count)
        Assert.Contains("QUEUE Depth : 10000", File.ReadAllLines(Path.Combine(Path.GetDirectoryName(GetType(CommonTests).Assembly.Location), "_Emergency.Log")).Last)
    End Sub

    <Fact>
    Public Sub PathFormsAndTreePaths()
        Dim c As ClassCommon = f.cCommon
        ' PathForming adds a trailing backslash only when it is missing. PathDeForming strips it,
        ' so "C:\" becomes "C:".
        Assert.Equal("C:\a\", c.PathForming("C:\a"))
        Assert.Equal("C:\a\", c.PathForming("C:\a\"))
        Assert.Equal("C:", c.PathDeForming("C:\"))
        Assert.Equal("PC", c.PathDeForming(c.GetPathWithTreeView("PC")))
        ' The drive letter comes from the last parentheses of the node text, so a label such as
        ' "Data (x)" with its own parentheses still maps to "C:\".
        Assert.Equal("C:\", c.GetPathWithTreeView("PC\Data (x) (C:)"))
        Assert.Equal("C:\a\b\", c.GetPathWithTreeView("PC\Data (x) (C:)\a\b"))
        Assert.Equal("D:\x\", c.GetPathWithTreeView("D:\x"))
        ' Mono gives MyPictures with "/" separators, so the expected value is turned into the
        ' backslash form before comparing.
        Assert.Equal(c.PathForming(Environment.GetFolderPath(Environment.SpecialFolder.MyPictures).Replace("/", "\")) & "a\",
                     c.GetPathWithTreeView("PC\ピクチャ\a"))

        ' The tree of this machine: PC expands without error, also with drive labels that hold
        ' parentheses, and every node below it maps to a real folder, also one level down a drive
        ' node; a folder removed since is not expanded, and an unreadable one (/proc/1/fdinfo, even
        ' for root here) is reported.
        f.cTView.TViewCreate()
        Dim pc As TreeNode = CType(f.Controls.Find("TView", True)(0), TreeView).Nodes(0)
        For Each n As TreeNode In pc.Nodes
            ' Drive labels get extra parentheses and lose their children, so the collapse and
            ' re-expand below run against those labels.
            If n.ImageIndex = ClassTreeView.TreeViewIcon.Drive Then
                n.Text = "Data (x) " & n.Text
                n.Nodes.Clear()
            End If
        Next
        pc.Collapse()
        pc.Expand()
        Dim drive As TreeNode = Nothing
        For Each n As TreeNode In pc.Nodes
            Dim p As String = c.GetPathWithTreeView(n.FullPath)
            If n.ImageIndex = ClassTreeView.TreeViewIcon.Drive Then drive = n
            ' Only nodes that have children must map to an existing folder.
            If n.Nodes.Count > 0 Then Assert.True(Directory.Exists(p), n.FullPath & " -> " & p)
            For Each s As TreeNode In n.Nodes
                Assert.True(Directory.Exists(c.GetPathWithTreeView(s.FullPath)), s.FullPath)
            Next
        Next
        Assert.NotNull(drive)
        Assert.NotEmpty(drive.Nodes)
        Assert.True(Directory.Exists(c.GetPathWithTreeView(drive.FullPath)))
        drive.Expand()
        ' Whichever of tmp, Windows or Users comes first lets the same test run on a Unix-like or
        ' a Windows tree.
        Dim sub1 As TreeNode = drive.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "tmp" OrElse n.Text = "Windows" OrElse n.Text = "Users")
        Dim gone As String = "zalvero_gone_" & Guid.NewGuid().ToString("N")
        ' The child folder "x" gives the new folder a child, so its node shows as expandable.
        ' GetPathWithTreeView returns a trailing backslash, so plain concatenation is enough.
        Directory.CreateDirectory(c.GetPathWithTreeView(sub1.FullPath) & gone & "\x")
        sub1.Expand()
        For Each s As TreeNode In sub1.Nodes
            Dim p As String = c.GetPathWithTreeView(s.FullPath)
            Assert.True(Directory.Exists(p), s.FullPath & " -> " & p)
            Assert.Equal(s.Text, Split(c.PathDeForming(p), "\").Last)
        Next
        Dim goneNode As TreeNode = sub1.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = gone)
        ' After its folder is deleted, expanding the node is refused and it stays collapsed.
        Directory.Delete(c.GetPathWithTreeView(goneNode.FullPath), True)
        goneNode.Expand()
        Assert.False(goneNode.IsExpanded)
        Dim p1 As TreeNode = drive.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "proc").Nodes.Add("1")
        Using a As New Answerer(DialogResult.OK)
            ' Calling the BeforeExpand handler directly runs the error path at once. Answerer
            ' dismisses the message box and keeps its text in Seen.
            f.cTView.TView_BeforeExpand(New TreeViewCancelEventArgs(p1, False, TreeViewAction.Expand))
            Assert.StartsWith("エラーが発生:", a.Seen.Single())
        End Using
    End Sub

    <Fact>
    Public Sub ValidImageFileChecksHeaderAndExclusion()
        Dim d As String = TempDir()
        Dim w = Function(name As String, bytes As Byte()) As String
                    Dim p As String = Path.Combine(d, name)
                    File.WriteAllBytes(p, bytes)
                    Return p
                End Function
        Dim invalid As Boolean
        f.cFMExc.Exclusion.Clear()
        ' The exclusion entry is uppercase ".TXT" and the file is "note.txt", so matching ignores
        ' case. Each call overwrites the ByRef flag, which is why it is set to the opposite value
        ' before each check.
        f.cFMExc.Exclusion.Add(New ClassFileMoveExclusion.CandidatesRecord With {.Extension = ".TXT"})
        Try
            invalid = True
            ' JPEG, PNG and TIFF (little-endian "II*") signatures. "b.Png" shows that the
            ' extension's case does not matter.
            Assert.True(f.cCommon.ValidImageFile(w("a.jpg", {&HFF, &HD8, &HFF, &HE0, 0, 0}), invalid))
            Assert.True(f.cCommon.ValidImageFile(w("b.Png", {&H89, &H50, &H4E, &H47, &HD, &HA, &H1A, &HA, 0}), invalid))
            Assert.True(f.cCommon.ValidImageFile(w("c.tif", {&H49, &H49, &H2A, 0, 8}), invalid))
            ' An image extension with a bad header is a movable non-image.
            invalid = True
            Assert.False(f.cCommon.ValidImageFile(w("bad.jpg", {&H3C, &H68, 0}), invalid))
            Assert.False(invalid)
            invalid = True
            ' A valid JPEG header under a ".doc" name is still no image, so both the extension and
            ' the header must fit.
            Assert.False(f.cCommon.ValidImageFile(w("x.doc", {&HFF, &HD8, &HFF}), invalid))
            Assert.False(invalid)
            ' An excluded extension stays where it is.
            invalid = False
            Assert.False(f.cCommon.ValidImageFile(w("note.txt", {&H41}), invalid))
            Assert.True(invalid)
        Finally
            ' The shared form keeps its exclusion list, so it is emptied again even when an assert
            ' fails.
            f.cFMExc.Exclusion.Clear()
            Directory.Delete(d, True)
        End Try
    End Sub

    <Fact>
    Public Sub CompareHASHGivesTheShareOfEqualBits()
        Dim c As New ClassCompareHASH
        Dim a(31) As Byte
        Dim b(31) As Byte
        For i As Integer = 0 To 31
            a(i) = CByte(i * 7)
            b(i) = a(i)
        Next
        ' 32 bytes hold 256 bits. Identical arrays give 100.
        Assert.Equal(100.0F, c.CompareHASH(a, b))
        ' XOR with &H81 flips two bits of one byte, so 254 of 256 bits stay equal: 100 × 254 / 256
        ' = 99.21875.
        b(5) = b(5) Xor &H81
        Assert.Equal(CSng(100 * 254 / 256), c.CompareHASH(a, b))
        ' Every bit inverted gives 0, and a missing second hash also gives 0.
        Assert.Equal(0.0F, c.CompareHASH(a, a.Select(Function(x) CByte(x Xor &HFF)).ToArray))
        Assert.Equal(0.0F, c.CompareHASH(a, Nothing))
    End Sub

    <Fact>
    Public Sub PasswordIsStoredEncryptedAndReadBack()
        ' Whether the settings file existed beforehand decides if the Finally may delete it, so a
        ' file the test did not create is left in place.
        Dim file As String = f.ExecPath & ClassSetting.SetteingFile
        Dim existed As Boolean = IO.File.Exists(file)
        Dim old As String = f.cSetting.PostgresPassword
        Try
            ' Non-ASCII and XML-special characters check both the encryption round trip and the
            ' escaping in the saved file.
            f.cSetting.PostgresPassword = "pässword<&>"
            f.cSetting.Save()
            Assert.DoesNotContain("pässword", IO.File.ReadAllText(file))
            f.cSetting.PostgresPassword = "other"
            ' The in-memory value is changed first, so only a real read from the file can restore
            ' the saved password.
            f.cSetting.Load()
            Assert.Equal("pässword<&>", f.cSetting.PostgresPassword)
            ' A file without BeforePath, as an older version wrote it, loads the rest all the same.
            Dim x As New Xml.XmlDocument
            x.Load(file)
            x.DocumentElement.RemoveChild(x.DocumentElement("BeforePath"))
            x.Save(file)
            f.cSetting.PostgresPassword = "other"
            Assert.True(f.cSetting.Load())
            Assert.Equal("pässword<&>", f.cSetting.PostgresPassword)
        Finally
            f.cSetting.PostgresPassword = old
            If Not existed Then IO.File.Delete(file)
        End Try
        ' Key and vector are fixed per number and of the sizes AES takes.
        Dim m As New ClassMakePasswordEnc
        ' A key depends only on its number, not on the instance, and different numbers give
        ' different keys. The vector encodes to 16 UTF-8 bytes, the AES block size.
        Assert.Equal(m.Key(32), New ClassMakePasswordEnc().Key(32))
        Assert.NotEqual(m.Key(32), m.Key(163))
        Assert.Equal(16, Text.Encoding.UTF8.GetByteCount(m.Vector(4875)))
    End Sub

    <Fact>
    Public Sub FolderMakeAndDeleteAndNames()
        Dim d As String = TempDir()
        Dim err As String = Nothing
        Dim p As String = f.cCommon.PathForming(d) & "new\sub"
        ' One call creates both "new" and "sub". Calling again on an existing folder also returns
        ' True.
        Assert.True(f.cDirectoryIO.CreateDirectory(p, err))
        Assert.True(f.cDirectoryIO.CreateDirectory(p, err))
        Assert.True(Directory.Exists(p))
        File.WriteAllText(Path.Combine(d, "afile"), "x")
        ' A path through a file fails and fills err with a message.
        Assert.False(f.cDirectoryIO.CreateDirectory(f.cCommon.PathForming(d) & "afile\x", err))
        Assert.False(String.IsNullOrEmpty(err))
        ' The folder is removed even though it still holds "new\sub" and "afile".
        Assert.True(f.cDirectoryIO.DeleteDirectory(f.cCommon.PathForming(d), err))
        Assert.False(Directory.Exists(d))
        ' Names for a new folder or a renamed image: forbidden characters, Shift_JIS byte length.
        Assert.False(f.cCommon.FileNameValidtion("a" & Path.GetInvalidFileNameChars()(0) & "b"))
        Assert.True(f.cCommon.FileNameValidtion("写真 2020"))
        ' In Shift_JIS, 写 and 真 take two bytes each and "a" takes one: 2 + 2 + 1 = 5.
        Assert.Equal(5, f.cCommon.LenB("写真a"))
    End Sub

    <Fact>
    Public Sub ImagesForThumbnailAndFullScreenAreIndependentCopies()
        Dim src As New Bitmap(800, 400)
        Using g As Graphics = Graphics.FromImage(src)
            g.Clear(Color.Red)
        End Using
        ' The thumbnail comes back as bytes. 800×400 scaled to a 160 long side keeps the 2:1
        ' ratio, giving 160×80.
        Dim thumb As Image = New ImageConverter().ConvertFrom(f.cCommon.MakeThumbnail(src))
        Assert.Equal(New Size(160, 80), thumb.Size)
        Dim full As Image = f.cCommon.CompactStoreImage(src, 400, 400)
        ' The source is disposed before the pixel is read, so the full-screen image must not
        ' depend on it.
        src.Dispose()
        Assert.Equal(New Size(400, 200), full.Size)
        Assert.Equal(Color.Red.ToArgb, CType(full, Bitmap).GetPixel(1, 1).ToArgb)
        ' 1536 / 1024 = 1.5, written with two decimals. The negative size keeps its sign, and the
        ' unit is chosen from its magnitude.
        Assert.Equal("1.50KB", f.cCommon.ChangeAuxUnit(1536))
        Assert.Equal("-2.00GB", f.cCommon.ChangeAuxUnit(-2L * 1024 * 1024 * 1024))
    End Sub
End Class
