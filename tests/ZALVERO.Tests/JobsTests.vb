Imports System.Reflection
Imports Npgsql

''' <summary>
''' Jobs as the user starts them, through the program's own forms and handlers, on a fresh database
''' with images imported by ClassDiscover as opening the folder in the tree does (the tree's path
''' form "\a\b\" on Linux). The form's messages are pumped while waiting, since the background
''' tasks Invoke the forms.
''' </summary>
Public Class JobsTests
    Private ReadOnly f As FrmMain = TestHost.Main()
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "zalvero-jobs")
    Private ReadOnly Pics As String = Path.Combine(Root, "pics")
    Private ReadOnly Moved As String = Path.Combine(Root, "moved")
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    Public Sub New()
        TestHost.ResetDatabase()
        If Directory.Exists(Root) Then Directory.Delete(Root, True)
        Directory.CreateDirectory(Pics)
        f.cSysConfig.Load()
        f.cMoveFolder.Load()
        f.cFMExc.Load()
        f.cMoveFolder._Set(0, True, "640,480,0")
        For k = 1 To 5
            f.cMoveFolder._Set(k, False, Moved)
        Next
        f.LicenseVolume = 20000
        Assert.NotEqual(IntPtr.Zero, f.Handle)
        f.cThbnail.Initialize()
        If GetType(FrmMain).GetField("FSWatcher", Flags).GetValue(f) Is Nothing Then GetType(FrmMain).GetMethod("FileSystemWatcher_Init", Flags).Invoke(f, Nothing)
        If f.cImageCompare Is Nothing Then f.cImageCompare = New ClassImageCompare(f)
        f.cImageCompare.NearImageDic.Clear()                        ' the compare cache of an earlier test's database
        f.cThbnail.ThumbnailList.Clear()
    End Sub

    Private Function Names() As String
        Return CStr(Scalar("SELECT string_agg(file_name, ',' ORDER BY file_name) FROM zalvero.image"))
    End Function

    ''' <summary>The node of Folder under PC\/ (/) in a tree of the test's own, as the program's tree names it.</summary>
    Private Shared Function FolderNode(Tree As TreeView, Folder As String) As TreeNode
        Dim Node As TreeNode = Tree.Nodes.Add("PC").Nodes.Add("/ (/)")
        For Each Seg In Folder.Trim("/"c).Split("/"c)
            Node = Node.Nodes.Add(Seg)
        Next
        Return Node
    End Function

    ''' <summary>
    ''' Tree expanded (before the form's BeforeExpand would list the disk) in a form of its own, its
    ''' window made, so that it raises AfterSelect and edits labels; the caller disposes the form.
    ''' </summary>
    Private Shared Function HostTree(Tree As TreeView) As Form
        Tree.ExpandAll()
        Dim Host As New Form
        Host.Controls.Add(Tree)
        Assert.NotEqual(IntPtr.Zero, Tree.Handle)
        Return Host
    End Function

    Private Shared Function Find(Of T As Control)(c As Control, Name As String) As T
        Return CType(c.Controls.Find(Name, True)(0), T)
    End Function

    ''' <summary>
    ''' In the folder: an exact copy and a resized copy are found (whatever the CPU count, and
    ''' with a memory limit below what the program already uses), the overlay lets each copy it
    ''' replaces go, the source of the first pair is deleted to the Duplex folder, the second pair is
    ''' marked 不一致.
    ''' </summary>
    <Fact>
    Public Sub CompareInFolderShowsThePairsDeletesAndMarksUnmatched()
        f.MemoryUsage = Process.GetCurrentProcess().WorkingSet64     ' as the main form's display timer reads it
        f.cSysConfig.MaxMemory = 1
        f.cImageCompare = New ClassImageCompare(f)
        MakeImage(Path.Combine(Pics, "p1.jpg"), 1)
        MakeImage(Path.Combine(Pics, "p2.jpg"), 2)
        File.Copy(Path.Combine(Pics, "p1.jpg"), Path.Combine(Pics, "dup.jpg"))
        MakeImage(Path.Combine(Pics, "p2s.jpg"), 2, 288)
        OpenFolder(Pics)
        Using c As New FrmCompare(f) With {.Methed = 0, .Threshold = 95}
            c.Show()
            Dim lv = Find(Of ListView)(c, "lvMatch")
            WaitFor(Function() lv.Items.Count > 0 AndAlso Not f.cImageCompare.IsRun)
            Assert.Equal(Path.Combine(Pics, "p1.jpg"), lv.Items(0).Text)
            Assert.Single(lv.Items)
            Dim Tick As MethodInfo = GetType(FrmCompare).GetMethod("TimerPictureSwap_Tick", Flags)
            Tick.Invoke(c, {Nothing, EventArgs.Empty})
            Dim Overlay As Image = Find(Of PictureBox)(c, "PicSupper").Image
            Tick.Invoke(c, {Nothing, EventArgs.Empty})
            Assert.Throws(Of ArgumentException)(Function() Overlay.Width)
            Find(Of Button)(c, "btnLeftDelete").PerformClick()
            Assert.False(File.Exists(Path.Combine(Pics, "dup.jpg")))
            Assert.Single(Directory.GetFiles(Path.Combine(Moved, "Duplex"), "dup.jpg", SearchOption.AllDirectories))
            ' p1's own pair went with dup; next comes p2 with its resized copy
            WaitFor(Function() lv.Items.Count > 0)
            Assert.Equal(Path.Combine(Pics, "p2s.jpg"), lv.Items(0).Text)
            Find(Of Button)(c, "btnUnMatch").PerformClick()
            c.Close()
        End Using
        Assert.Equal("p1.jpg,p2.jpg,p2s.jpg", Names())
        Assert.Equal("p2.jpg,p2s.jpg", Scalar("SELECT string_agg(i.file_name, ',' ORDER BY i.file_name) FROM zalvero.unmatch u JOIN zalvero.image i ON i.id IN (u.s_id, u.t_id)"))
    End Sub

    ''' <summary>
    ''' An image dropped on クイック比較 finds its resized copy among the registered images with
    ''' the default 高精度比較, which compares the dropped image's own hashes (source ID -1); closing
    ''' gives the main list back as it was, also when an empty folder was shown.
    ''' </summary>
    <Fact>
    Public Sub QuickSearchFindsTheResizedCopyOfTheDroppedImage()
        MakeImage(Path.Combine(Pics, "p1.jpg"), 1)
        MakeImage(Path.Combine(Pics, "p2.jpg"), 2)
        MakeImage(Path.Combine(Root, "drop.jpg"), 2, 288)
        Directory.CreateDirectory(Path.Combine(Root, "empty"))
        Dim Server As String = f.cSetting.DatabaseServerName
        f.cSetting.DatabaseServerName = "localhost"                ' the compare cache through COPY on this host
        f.cFileOpe.DeleteImageCompareCache()
        Try
            For Each Shown In {Pics, Path.Combine(Root, "empty")}
                OpenFolder(Shown)
                Using q As New FrmQuickSearch(f), a As New Answerer(DialogResult.OK)
                    q.Show()
                    ' a folder dropped once a text has been dragged over is taken as a path (not an image), not as a link
                    For Each d In {New DataObject(DataFormats.Text, "a text"), New DataObject(DataFormats.FileDrop, {Root})}
                        GetType(FrmQuickSearch).GetMethod("_DragEnter", Flags).Invoke(q, {Find(Of PictureBox)(q, "picDrop"), New DragEventArgs(d, 0, 0, 0, DragDropEffects.All, DragDropEffects.Copy)})
                    Next
                    GetType(FrmQuickSearch).GetMethod("_DragDrop", Flags).Invoke(q, {Find(Of PictureBox)(q, "picDrop"), New DragEventArgs(New DataObject(DataFormats.FileDrop, {Root}), 0, 0, 0, DragDropEffects.All, DragDropEffects.Copy)})
                    Assert.Equal({"クイック検索:ドロップされたファイルは画像ファイルではありません。"}, a.Seen)
                    Find(Of Button)(q, "btnReScarch").PerformClick()        ' no image read: no search starts
                    Assert.False(q.isScarching)
                    Dim e As New DragEventArgs(New DataObject(DataFormats.FileDrop, {Path.Combine(Root, "drop.jpg")}), 0, 0, 0, DragDropEffects.All, DragDropEffects.Copy)
                    GetType(FrmQuickSearch).GetMethod("_DragDrop", Flags).Invoke(q, {Find(Of PictureBox)(q, "picDrop"), e})
                    Assert.True(Find(Of CheckBox)(q, "chkDeepAnarize").Checked)
                    Dim lv = Find(Of ListView)(q, "lvResult")
                    WaitFor(Function() lv.Items.Count > 0 AndAlso Not q.isScarching AndAlso Not f.cImageCompare.IsRun)
                    Assert.Equal(Path.Combine(Pics, "p2.jpg"), lv.Items(0).Text)
                    q.Close()
                End Using
                Assert.Equal(Directory.GetFiles(Shown).Select(Function(n) Path.GetFileName(n)).OrderBy(Function(n) n), f.cThbnail.ThumbnailList.Select(Function(t) t.FileName))
            Next
        Finally
            f.cSetting.DatabaseServerName = Server
        End Try
    End Sub

    ''' <summary>
    ''' A thumbnail dragged (its drag picture shown) and dropped on the tree node of the folder
    ''' being shown is neither moved nor renamed, and the drag picture goes.
    ''' </summary>
    <Fact>
    Public Sub DropOnTheShownFoldersNodeMovesNothing()
        MakeImage(Path.Combine(Pics, "a.jpg"), 1)
        OpenFolder(Pics)
        Dim Rec = f.cThbnail.ThumbnailList(0)
        Dim Box = Find(Of PictureBox)(f, "PictureBox000")
        GetType(Control).GetMethod("OnClick", Flags).Invoke(Box, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
        f.cSetting.DragImage = True
        GetType(ClassThumbnail).GetMethod("Drag_Start", Flags).Invoke(f.cThbnail, {Box, New MouseEventArgs(MouseButtons.Left, 0, 0, 0, 0)})
        f.cThbnail.fDragImage.Display = True                        ' as Mouse_Move shows it after the first move
        Using Tree As New TreeView With {.Size = New Size(400, 400)}
            Dim Node As TreeNode = FolderNode(Tree, Pics)
            Tree.CreateControl()
            Tree.ExpandAll()
            GetType(FrmMain).GetField("targetOld", Flags).SetValue(f, Node)
            Dim p As Point = Tree.PointToScreen(New Point(Node.Bounds.X + 2, Node.Bounds.Y + 2))
            GetType(FrmMain).GetMethod("TView_DragDrop", Flags).Invoke(f, {Tree, New DragEventArgs(New DataObject(), 0, p.X, p.Y, DragDropEffects.Move, DragDropEffects.Move)})
        End Using
        Assert.Equal({"a.jpg"}, Directory.GetFiles(Pics).Select(Function(n) Path.GetFileName(n)))
        Assert.Equal(Rec.ID, CLng(Scalar("SELECT id FROM zalvero.image")))
        Assert.False(f.cThbnail.fDragImage.Display)
    End Sub

    ''' <summary>
    ''' On one monitor: the slideshow opens, the 1 s timer (a pool thread) changes the picture
    ''' through Invoke without hanging, and a click (CloseRequest) closes it.
    ''' </summary>
    <Fact>
    Public Sub SlideshowOfThisFolderChangesPicturesFromTheTimerAndCloses()
        For i = 1 To 3
            MakeImage(Path.Combine(Pics, "p" & i & ".jpg"), i)
        Next
        OpenFolder(Pics)
        f.cSSConfig.Load()
        f.cSSConfig.SingleDisplayMethod = 1
        f.cSSConfig.SingleDisplayInterval = 1
        f.cSSConfig.SingleMultiMonitor = False
        f.cSlidshow = New ClassSlidshow(f, 0)
        f.cSlidshow.Init()
        Dim fs As FrmFullScreen = Application.OpenForms.OfType(Of FrmFullScreen).Single()
        For i = 1 To 4
            Dim t = Task.Run(Sub() f.cSlidshow.PlaySlidShow())
            WaitFor(Function() t.IsCompleted)
        Next
        Dim Shown = {"PictureBox1", "PictureBox2"}.Select(Function(n) Find(Of PictureBox)(fs, n)).Single(Function(p) p.Visible)
        Assert.Equal(320, Shown.Image.Width)
        f.cSlidshow.FullScreenFormClose(fs, EventArgs.Empty)
        Assert.False(f.cSlidshow.NowSlidShow)
        Assert.Empty(Application.OpenForms.OfType(Of FrmFullScreen))
        ' on two monitors with different images (the all-folders show's setting off) each screen
        ' takes the next picture: the first screen shows p1, then p3 (widths 320, 288, 256)
        f.cSSConfig.SingleMultiMonitor = True
        f.cSSConfig.SingleDifferentImage = True
        f.cSSConfig.AllDifferentImage = False
        f.FileSystemWatcher_Stop()
        MakeImage(Path.Combine(Pics, "p2.jpg"), 2, 288)
        MakeImage(Path.Combine(Pics, "p3.jpg"), 3, 256)
        Dim Monitors As Screen() = f.MultiMonitor, Widths As New List(Of Integer)
        f.MultiMonitor = {Screen.PrimaryScreen, Screen.PrimaryScreen}
        Try
            f.cSlidshow = New ClassSlidshow(f, 0)
            f.cSlidshow.Init()
            fs = CType(GetType(ClassSlidshow).GetProperty("f0", Flags).GetValue(f.cSlidshow), FrmFullScreen)
            Widths.Add({"PictureBox1", "PictureBox2"}.Select(Function(n) Find(Of PictureBox)(fs, n)).Single(Function(p) p.Visible).Image.Width)
            Dim t2 = Task.Run(Sub() f.cSlidshow.PlaySlidShow())
            WaitFor(Function() t2.IsCompleted)
            Widths.Add({"PictureBox1", "PictureBox2"}.Select(Function(n) Find(Of PictureBox)(fs, n)).Single(Function(p) p.Visible).Image.Width)
            f.cSlidshow.FullScreenFormClose(fs, EventArgs.Empty)
        Finally
            f.MultiMonitor = Monitors
        End Try
        Assert.Equal({320, 256}, Widths)
    End Sub

    ''' <summary>
    ''' 連番化 renames the folder's files in display order, on disk and in the database. Then a
    ''' separator not allowed in file names is refused at the preview, and a file gone since the
    ''' preview stops the run with the files before it back under their names.
    ''' </summary>
    <Fact>
    Public Sub RenameInSequenceRenamesFilesAndRecords()
        For Each n In {"c", "a", "b"}
            MakeImage(Path.Combine(Pics, n & ".jpg"), Asc(n))
        Next
        OpenFolder(Pics)
        f.FileSystemWatcher_Stop()                                  ' as the menu does
        Dim Rename = Sub(Sep As String, Gone As String)
                         Using a As New Answerer(DialogResult.OK), r As New FrmRename(f)
                             r.Show()
                             Find(Of TextBox)(r, "txtHeader").Text = "pic"
                             Find(Of ComboBox)(r, "cmbConnect").Text = Sep
                             Find(Of Button)(r, "btnPreView").PerformClick()
                             If Gone IsNot Nothing Then File.Delete(Path.Combine(Pics, Gone))
                             Find(Of Button)(r, "btnGo").PerformClick()
                         End Using
                     End Sub
        Dim OnDisk = Function() Directory.GetFiles(Pics).Select(Function(p) Path.GetFileName(p)).OrderBy(Function(n) n)
        Rename("_", Nothing)
        Assert.Equal({"pic_1.jpg", "pic_2.jpg", "pic_3.jpg"}, OnDisk())
        Assert.Equal("pic_1.jpg,pic_2.jpg,pic_3.jpg", Names())
        Rename("/", Nothing)
        Assert.Equal({"pic_1.jpg", "pic_2.jpg", "pic_3.jpg"}, OnDisk())
        Rename("_", "pic_2.jpg")
        Assert.Equal({"pic_1.jpg", "pic_3.jpg"}, OnDisk())
    End Sub

    ''' <summary>
    ''' Renaming a folder in the tree (its path "\tmp\...\pics" while the database holds
    ''' "/tmp/.../pics") moves it on disk and renames it and its subfolders in the database. The
    ''' drive's label is not edited, and a rename that the disk refuses (a file has the new name)
    ''' leaves the database as it was.
    ''' </summary>
    <Fact>
    Public Sub RenamingAFolderInTheTreeRenamesItAndItsSubfoldersInTheDatabase()
        Directory.CreateDirectory(Path.Combine(Pics, "sub"))
        Dim A As Integer = f.cDB.GetFilderNumberByPath(255, Pics)
        Dim S As Integer = f.cDB.GetFilderNumberByPath(255, Path.Combine(Pics, "sub"))
        ' a tree of its own in the form's TView (the shared form's tree is in whatever state other tests left)
        Dim TView = GetType(FrmMain).GetProperty("TView", Flags), OldTree = TView.GetValue(f), Tree As New TreeView
        Dim Node As TreeNode = FolderNode(Tree, Pics)
        Dim Host As Form = HostTree(Tree)
        Tree.LabelEdit = True                                       ' as TViewCreate
        AddHandler Tree.BeforeLabelEdit, CType([Delegate].CreateDelegate(GetType(NodeLabelEditEventHandler), f.cTView, "TView_BeforeLabelEdit"), NodeLabelEditEventHandler)
        Dim SaveInit As Boolean = f.Init
        TView.SetValue(f, Tree)
        Try
            f.Init = True                                           ' no import on select
            Tree.SelectedNode = Node
            f.Init = SaveInit
            f.CurrentPath = f.cCommon.GetPathWithTreeView(Node.FullPath)
            Tree.Nodes(0).Nodes(0).BeginEdit()                      ' a click on the label of / (/)
            Assert.False(Tree.Nodes(0).Nodes(0).IsEditing)
            File.WriteAllText(Path.Combine(Root, "taken"), "")
            Node.BeginEdit()
            GetType(ClassTreeView).GetMethod("TView_AfterLabelEdit", Flags).Invoke(f.cTView, {Tree, New NodeLabelEditEventArgs(Node, "taken")})
            Assert.Equal(Pics, f.cDB.GetFilderNameByNumber(A))
            Node.BeginEdit()
            GetType(ClassTreeView).GetMethod("TView_AfterLabelEdit", Flags).Invoke(f.cTView, {Tree, New NodeLabelEditEventArgs(Node, "renamed")})
        Finally
            f.Init = SaveInit
            TView.SetValue(f, OldTree)
            Host.Dispose()
        End Try
        Dim NewPath As String = Path.Combine(Root, "renamed")
        Assert.True(Directory.Exists(Path.Combine(NewPath, "sub")))
        Assert.Equal(NewPath, f.cDB.GetFilderNameByNumber(A))
        Assert.Equal(Path.Combine(NewPath, "sub"), f.cDB.GetFilderNameByNumber(S))
    End Sub

    ''' <summary>
    ''' The cache saved at exit keeps a record that was put out of the memory cache (listed
    ''' for deletion) and read again since.
    ''' </summary>
    <Fact>
    Public Sub CacheSavedAtExitKeepsARecordEvictedAndReadAgain()
        MakeImage(Path.Combine(Pics, "p1.jpg"), 1)
        OpenFolder(Pics)
        Dim Id As Long = f.cThbnail.ThumbnailList(0).ID
        Dim Rec As New ClassImageCompare.CompCacheRecord
        f.cImageCompare.NearImageDic.Clear()
        f.cImageCompare.GetCacheDataCount = 10
        f.cImageCompare.CacheDeleteList.Add(Id)
        f.cImageCompare.NearImageGetCache(Id, Rec)
        Using s As New frmSaveCompareCache(f)
            s.ShowDialog()
        End Using
        Assert.Equal(Path.Combine(Pics, "p1.jpg"), Scalar("SELECT full_path FROM zalvero.compare_cache"))
    End Sub

    ''' <summary>
    ''' F6 is not taken by the 表示スタイル menu but cycles the style (Explorer → Simple),
    ''' and hiding the menu bar keeps the thumbnails on screen.
    ''' </summary>
    <Fact>
    Public Sub F6CyclesTheStyleAndHidingTheMenuKeepsTheThumbnails()
        MakeImage(Path.Combine(Pics, "p1.jpg"), 1)
        OpenFolder(Pics)
        Dim Item = Function(n As String) CType(GetType(FrmMain).GetProperty(n, Flags).GetValue(f), ToolStripMenuItem)
        Item("menuStyleExplorer").PerformClick()
        Dim m As Message = Message.Create(f.Handle, &H100, New IntPtr(Keys.F6), IntPtr.Zero)
        If Not f.PreProcessMessage(m) Then GetType(Form).GetMethod("OnKeyDown", Flags).Invoke(f, {New KeyEventArgs(Keys.F6)})
        Assert.True(Item("menuStyleSimple").Checked)
        Assert.Equal(BorderStyle.FixedSingle, Find(Of PictureBox)(f, "PictureBox000").BorderStyle)
        Item("menuDisplay_MenuHide").PerformClick()
        Item("menuDisplay_MenuHide").PerformClick()
        Assert.NotNull(Find(Of PictureBox)(f, "PictureBox000").BackgroundImage)
    End Sub
End Class
