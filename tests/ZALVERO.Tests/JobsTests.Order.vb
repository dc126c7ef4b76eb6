Imports System.Reflection

Partial Public Class JobsTests

    ''' <summary>
    ''' Image d is cut (click, Ctrl+X) and pasted before a (click, Ctrl+V): the thumbnails show
    ''' d a b c and the database holds that display order, with the folder marked user-sorted.
    ''' A Ctrl+V before a is clicked keeps d in its place.
    ''' </summary>
    <Fact>
    Public Sub CutAndPasteStoresAndShowsTheUserOrder()
        For Each n In {"a", "b", "c", "d"}
            MakeImage(Path.Combine(Pics, n & ".jpg"), Asc(n))
        Next
        OpenFolder(Pics)
        Dim Click = Sub(Box As Integer) GetType(Control).GetMethod("OnClick", Flags).Invoke(Find(Of PictureBox)(f, "PictureBox" & Box.ToString("D3")), {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
        Dim Key = Sub(k As Keys) f.PreProcessMessage(Message.Create(f.Handle, &H100, New IntPtr(k), IntPtr.Zero))
        Key(Keys.Shift Or Keys.F1)                                  ' 名前 昇順: a b c d, whatever order the last test left
        Click(3)
        Key(Keys.Control Or Keys.X)
        Key(Keys.Control Or Keys.V)                                 ' nothing selected to paste before: d stays
        Assert.Equal({"a", "b", "c", "d"}, Enumerable.Range(0, 4).Select(Function(i) Find(Of Label)(f, "Label" & i.ToString("D3")).Text))
        Click(0)
        Key(Keys.Control Or Keys.V)
        Assert.Equal({"d", "a", "b", "c"}, Enumerable.Range(0, 4).Select(Function(i) Find(Of Label)(f, "Label" & i.ToString("D3")).Text))
        Assert.Equal("0=d.jpg,1=a.jpg,2=b.jpg,3=c.jpg", Scalar("SELECT string_agg(display_no || '=' || file_name, ',' ORDER BY display_no) FROM zalvero.image"))
        Assert.Equal(True, Scalar("SELECT user_sort FROM zalvero.folder WHERE folder_number = " & f.cDiscover.FolderNo))
    End Sub

    ''' <summary>並べ替え → サイズ 降順 shows the thumbnails from the largest file to the smallest.</summary>
    <Fact>
    Public Sub SortBySizeDescendingShowsTheLargestFirst()
        MakeImage(Path.Combine(Pics, "a.jpg"), 1, 160)
        MakeImage(Path.Combine(Pics, "b.jpg"), 2, 320)
        MakeImage(Path.Combine(Pics, "c.jpg"), 3, 240)
        OpenFolder(Pics)
        CType(GetType(FrmMain).GetProperty("menuDisplay_Sort_Size_DSC", Flags).GetValue(f), ToolStripMenuItem).PerformClick()
        Dim Expected = Directory.GetFiles(Pics).OrderByDescending(Function(p) New FileInfo(p).Length).Select(Function(p) Path.GetFileNameWithoutExtension(p))
        Assert.Equal({"c", "a", "b"}, Expected)                     ' not the name order
        Assert.Equal(Expected, Enumerable.Range(0, 3).Select(Function(i) Find(Of Label)(f, "Label" & i.ToString("D3")).Text))
    End Sub

    ''' <summary>
    ''' Ctrl+R on the selected b shows its file size and dimensions; a double-click on
    ''' it opens the full-screen view of the file with its path, and a click closes it. Another
    ''' folder opens with nothing selected: プロパティ and 名前の変更 are off.
    ''' </summary>
    <Fact>
    Public Sub PropertiesShowSizeAndDimensionsAndDoubleClickShowsFullScreen()
        MakeImage(Path.Combine(Pics, "a.jpg"), 1)
        MakeImage(Path.Combine(Pics, "b.jpg"), 2, 256)
        OpenFolder(Pics)
        f.PreProcessMessage(Message.Create(f.Handle, &H100, New IntPtr(Keys.Shift Or Keys.F1), IntPtr.Zero))     ' 名前 昇順: b in box 1
        Dim Box = Find(Of PictureBox)(f, "PictureBox001")
        GetType(Control).GetMethod("OnClick", Flags).Invoke(Box, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
        Dim Shown As String = Nothing
        Using T As New Windows.Forms.Timer With {.Interval = 200}
            AddHandler T.Tick, Sub()
                                   For Each p In Application.OpenForms.OfType(Of FrmPropaty).ToList()
                                       Shown = String.Join("|", {"lblFileName", "lblWidth", "lblHeight", "lblFileSize"}.Select(Function(n) Find(Of Label)(p, n).Text))
                                       Find(Of Button)(p, "btnClose").PerformClick()
                                   Next
                               End Sub
            T.Start()
            f.PreProcessMessage(Message.Create(f.Handle, &H100, New IntPtr(Keys.Control Or Keys.R), IntPtr.Zero))
        End Using
        Dim Size As Long = New FileInfo(Path.Combine(Pics, "b.jpg")).Length
        Assert.Equal($"ファイル名　　：b.jpg|画像横幅　　　：256 ピクセル|画像高さ　　　：192 ピクセル|ファイルサイズ：{Size:#,##0} バイト ({Size \ 1024:#,##0} キロバイト)", Shown)

        GetType(Control).GetMethod("OnDoubleClick", Flags).Invoke(Box, {New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)})
        Dim fs As FrmFullScreen = Application.OpenForms.OfType(Of FrmFullScreen).Single()
        Assert.Equal(Path.Combine(Pics, "b.jpg"), Find(Of Label)(fs, "lblFullPath").Text)
        Assert.NotNull(Find(Of PictureBox)(fs, "PictureBox1").Image)
        GetType(Control).GetMethod("OnClick", Flags).Invoke(Find(Of PictureBox)(fs, "PictureBox1"), {EventArgs.Empty})
        Assert.Empty(Application.OpenForms.OfType(Of FrmFullScreen))

        Dim Other As String = Path.Combine(Root, "other")
        Directory.CreateDirectory(Other)
        MakeImage(Path.Combine(Other, "c.jpg"), 3)
        OpenFolder(Other)
        Assert.False(f.PropertyMenu)
        Assert.False(f.RenameMenu)
    End Sub

    ''' <summary>
    ''' Image b dragged onto the node of another folder (drag start, drag over, the mouse timer's
    ''' tick after the release over the tree, as under Mono, and the drop) is moved there on disk,
    ''' its record keeps its id and gets that folder's number, and it leaves the grid. c, dragged
    ''' with it but deleted outside meanwhile, is not moved: its record keeps its folder and grid place.
    ''' </summary>
    <Fact>
    Public Sub DraggingToAnotherFoldersNodeMovesTheFileAndItsRecord()
        MakeImage(Path.Combine(Pics, "a.jpg"), 1)
        MakeImage(Path.Combine(Pics, "b.jpg"), 2)
        MakeImage(Path.Combine(Pics, "c.jpg"), 3)
        Dim Other As String = Path.Combine(Root, "other")
        Directory.CreateDirectory(Other)
        OpenFolder(Pics)
        f.PreProcessMessage(Message.Create(f.Handle, &H100, New IntPtr(Keys.Shift Or Keys.F1), IntPtr.Zero))     ' 名前 昇順: b in box 1
        Dim Box = Find(Of PictureBox)(f, "PictureBox001")
        GetType(Control).GetMethod("OnClick", Flags).Invoke(Box, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
        GetType(Form).GetMethod("OnKeyDown", Flags).Invoke(f, {New KeyEventArgs(Keys.Control Or Keys.ControlKey)})
        GetType(Control).GetMethod("OnClick", Flags).Invoke(Find(Of PictureBox)(f, "PictureBox002"), {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
        GetType(Form).GetMethod("OnKeyUp", Flags).Invoke(f, {New KeyEventArgs(Keys.ControlKey)})
        Dim TView = GetType(FrmMain).GetProperty("TView", Flags), OldTree = TView.GetValue(f), Tree As New TreeView With {.Size = New Size(400, 400)}
        Dim Node As TreeNode = FolderNode(Tree, Other)
        Tree.ExpandAll()
        Dim At As Point = Tree.PointToScreen(New Point(Node.Bounds.X + 2, Node.Bounds.Y + 2))
        Dim e As New DragEventArgs(New DataObject(DataFormats.FileDrop, {Path.Combine(Pics, "b.jpg")}), 0, At.X, At.Y, DragDropEffects.Move, DragDropEffects.Move)
        Dim ID As Long = CLng(Scalar("SELECT id FROM zalvero.image WHERE file_name = 'b.jpg'"))
        GetType(ClassThumbnail).GetMethod("Drag_Start", Flags).Invoke(f.cThbnail, {Box, New MouseEventArgs(MouseButtons.Left, 0, 0, 0, 0)})
        File.Delete(Path.Combine(Pics, "c.jpg"))
        GetType(FrmMain).GetMethod("TView_DragOver", Flags).Invoke(f, {Tree, e})
        ' as under Mono, the mouse timer sees the button released over the form's tree before the drop arrives
        TView.SetValue(f, Tree)
        Try
            Cursor.Position = At
            f.cThbnail.Mouse_Move()
            GetType(FrmMain).GetMethod("TView_DragDrop", Flags).Invoke(f, {Tree, e})
        Finally
            TView.SetValue(f, OldTree)
        End Try
        WaitFor(Function() Not f.cDiscover.isRun)
        Assert.True(File.Exists(Path.Combine(Other, "b.jpg")))
        Assert.False(File.Exists(Path.Combine(Pics, "b.jpg")))
        Assert.Equal(ID, CLng(Scalar("SELECT id FROM zalvero.image WHERE file_name = 'b.jpg'")))
        Assert.Equal(Other, Scalar("SELECT f.folder_name FROM zalvero.image i JOIN zalvero.folder f USING (folder_number) WHERE i.file_name = 'b.jpg'"))
        Assert.Equal(Pics, Scalar("SELECT f.folder_name FROM zalvero.image i JOIN zalvero.folder f USING (folder_number) WHERE i.file_name = 'c.jpg'"))
        Assert.Equal({"a.jpg", "c.jpg"}, f.cThbnail.ThumbnailList.Select(Function(t) t.FileName))
    End Sub

    ''' <summary>
    ''' An image and a text file dropped from outside on the thumbnail panel: the image is
    ''' moved into the folder and imported, the text file stays where it was. Before, a drag from the
    ''' grid dropped back on the panel (drawn twice) is not taken for one from outside; after, a
    ''' folder dropped once a text has been dragged over is taken as paths, not as a link.
    ''' </summary>
    <Fact>
    Public Sub FilesDroppedFromOutsideMoveTheImageInAndLeaveTheTextFile()
        MakeImage(Path.Combine(Pics, "a.jpg"), 1)
        OpenFolder(Pics)
        f.cThbnail.Display()                                        ' the page drawn again, as a scroll does
        f.cThbnail.SelfDrag = True                                  ' as Drag_Start, then the drop on the panel
        GetType(Control).GetMethod("OnDragDrop", Flags).Invoke(Find(Of Panel)(f, "pnlImage"), {New DragEventArgs(New DataObject(DataFormats.FileDrop, {Path.Combine(Pics, "a.jpg")}), 0, 0, 0, DragDropEffects.All, DragDropEffects.Move)})
        Assert.False(f.cThbnail.isDropDisposalFlag)
        MakeImage(Path.Combine(Root, "x.jpg"), 2)
        File.WriteAllText(Path.Combine(Root, "notes.txt"), "not an image")
        Dim e As New DragEventArgs(New DataObject(DataFormats.FileDrop, {Path.Combine(Root, "x.jpg"), Path.Combine(Root, "notes.txt")}), 0, 0, 0, DragDropEffects.All, DragDropEffects.Copy)
        GetType(ClassThumbnail).GetMethod("Drag_Enter", Flags).Invoke(f.cThbnail, {Find(Of Panel)(f, "pnlImage"), e})
        GetType(ClassThumbnail).GetMethod("Drag_Drop", Flags).Invoke(f.cThbnail, {Find(Of Panel)(f, "pnlImage"), e})
        WaitFor(Function() Names() = "a.jpg,x.jpg" AndAlso Not f.cDiscover.isRun)
        Assert.True(File.Exists(Path.Combine(Pics, "x.jpg")))
        Assert.False(File.Exists(Path.Combine(Root, "x.jpg")))
        Assert.True(File.Exists(Path.Combine(Root, "notes.txt")))
        Assert.Equal({"a.jpg", "x.jpg"}, f.cThbnail.ThumbnailList.Select(Function(t) t.FileName))
        GetType(ClassThumbnail).GetMethod("Drag_Enter", Flags).Invoke(f.cThbnail, {Find(Of Panel)(f, "pnlImage"), New DragEventArgs(New DataObject(DataFormats.Text, "a text"), 0, 0, 0, DragDropEffects.All, DragDropEffects.Copy)})
        e = New DragEventArgs(New DataObject(DataFormats.FileDrop, {Moved}), 0, 0, 0, DragDropEffects.All, DragDropEffects.Copy)
        Directory.CreateDirectory(Moved)
        GetType(ClassThumbnail).GetMethod("Drag_Enter", Flags).Invoke(f.cThbnail, {Find(Of Panel)(f, "pnlImage"), e})
        GetType(ClassThumbnail).GetMethod("Drag_Drop", Flags).Invoke(f.cThbnail, {Find(Of Panel)(f, "pnlImage"), e})
        WaitFor(Function() Not f.cThbnail.isDropDisposalFlag AndAlso Not f.cDiscover.isRun)
        Assert.True(Directory.Exists(Moved))
    End Sub
End Class
