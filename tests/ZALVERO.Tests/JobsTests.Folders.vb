Imports System.Reflection

''' <summary>
''' Folder jobs as the user starts them: the recursive import and the rescan with their 取込み後の処置
''' dialog, cancelling an import, the external program, making and deleting a folder in the tree and
''' deleting the compare cache.
''' </summary>
Partial Public Class JobsTests

    ''' <summary>
    ''' F7 turns the range to Multi; selecting a folder in the tree and 設定 in 取込み後の処置
    ''' import the images of its subfolders at every depth, the statistics box counts them and the
    ''' range is Single again.
    ''' </summary>
    <Fact>
    Public Sub F7AndSelectingAFolderImportsItsSubfoldersAndReturnsToSingle()
        Directory.CreateDirectory(Path.Combine(Pics, "a", "b"))
        MakeImage(Path.Combine(Pics, "a", "p1.jpg"), 1)
        MakeImage(Path.Combine(Pics, "a", "b", "p2.jpg"), 2)
        Dim Item = Function(n As String) CType(GetType(FrmMain).GetProperty(n, Flags).GetValue(f), ToolStripItem)
        Dim m As Message = Message.Create(f.Handle, &H100, New IntPtr(Keys.F7), IntPtr.Zero)
        If Not f.PreProcessMessage(m) Then GetType(Form).GetMethod("OnKeyDown", Flags).Invoke(f, {New KeyEventArgs(Keys.F7)})
        Assert.Equal("Multi", Item("stsSearchMode").Text)
        ' a tree of its own in the form's TView, as in the folder-rename test
        Dim TView = GetType(FrmMain).GetProperty("TView", Flags), OldTree = TView.GetValue(f), Tree As New TreeView
        Dim Node As TreeNode = FolderNode(Tree, Pics)
        Dim Host As Form = HostTree(Tree)
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        If f.cDiscover Is Nothing Then f.cDiscover = New ClassDiscover(f)     ' as FrmMain_Load
        Using a As New Answerer(DialogResult.OK), t As New Windows.Forms.Timer With {.Interval = 200}
            AddHandler t.Tick, Sub() Application.OpenForms.OfType(Of FrmAfterDiscover).ToList().ForEach(Sub(d) Find(Of Button)(d, "btnSetting").PerformClick())
            t.Start()
            Dim SaveInit As Boolean = f.Init
            TView.SetValue(f, Tree)
            Try
                f.Init = False                                      ' as at the end of FrmMain_Load
                Tree.SelectedNode = Node
                WaitFor(Function() Not f.cDiscover.isRun)
            Finally
                f.Init = SaveInit
                TView.SetValue(f, OldTree)
                Host.Dispose()
            End Try
            Assert.Contains(a.Seen, Function(s) s.StartsWith("画像読り込み統計:") AndAlso s.Contains("取込枚数: 2枚"))
        End Using
        Assert.Equal("p1.jpg,p2.jpg", Names())
        Assert.Equal("Single", Item("stsSearchMode").Text)
    End Sub

    ''' <summary>
    ''' 再スキャン after 設定 in 取込み後の処置 removes the record of a file deleted from disk and
    ''' imports a file added since.
    ''' </summary>
    <Fact>
    Public Sub RescanDropsTheRecordOfADeletedFileAndImportsANewOne()
        MakeImage(Path.Combine(Pics, "p1.jpg"), 1)
        MakeImage(Path.Combine(Pics, "p2.jpg"), 2)
        OpenFolder(Pics)
        f.FileSystemWatcher_Stop()                                  ' no automatic re-import of these changes
        File.Delete(Path.Combine(Pics, "p1.jpg"))
        MakeImage(Path.Combine(Pics, "p3.jpg"), 3)
        Dim Item = CType(GetType(FrmMain).GetProperty("menuEditReScan", Flags).GetValue(f), ToolStripMenuItem)
        Item.Enabled = True                                         ' as FrmMain_Load
        Using a As New Answerer(DialogResult.OK), t As New Windows.Forms.Timer With {.Interval = 200}
            AddHandler t.Tick, Sub() Application.OpenForms.OfType(Of FrmAfterDiscover).ToList().ForEach(Sub(d) Find(Of Button)(d, "btnSetting").PerformClick())
            t.Start()
            Item.PerformClick()
            WaitFor(Function() Not f.cDiscover.isRun)
        End Using
        Assert.Equal("p2.jpg,p3.jpg", Names())
    End Sub

    ''' <summary>
    ''' Esc while a Single import runs cancels it: fewer images are registered than the folder
    ''' holds and the status line reads 画像の取り込みをキャンセル.
    ''' </summary>
    <Fact>
    Public Sub EscDuringAnImportStopsIt()
        For i = 1 To 200
            MakeImage(Path.Combine(Pics, "p" & i & ".jpg"), i)
        Next
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        f.CurrentPath = f.cCommon.GetPathWithTreeView(Pics.Replace("/", "\"))
        f.CurrentPathNumber = f.GetFolderNumber(f.cCommon.PathDeForming(f.CurrentPath))
        f.cDiscover = New ClassDiscover(f) With {.SingleFolderFlag = True}
        f.cDiscover.Start(f.CurrentPath)
        WaitFor(Function() f.cDiscover.ReadFileCount > 0)
        Dim m As Message = Message.Create(f.Handle, &H100, New IntPtr(Keys.Escape), IntPtr.Zero)
        If Not f.PreProcessMessage(m) Then GetType(Form).GetMethod("OnKeyDown", Flags).Invoke(f, {New KeyEventArgs(Keys.Escape)})
        WaitFor(Function() Not f.cDiscover.isRun)
        Assert.StartsWith("画像の取り込みをキャンセル", CType(GetType(FrmMain).GetProperty("stsMessage", Flags).GetValue(f), ToolStripItem).Text)
        Assert.InRange(CLng(Scalar("SELECT count(*) FROM zalvero.image")), 1, 199)
    End Sub

    ''' <summary>
    ''' With a program set as the 外部プログラム tab stores it ("name|path" in kind 6),
    ''' Shift+Enter on a clicked thumbnail starts the program with that image's path; before, with
    ''' |NONE| as the first start leaves it, Shift+Enter does nothing.
    ''' </summary>
    <Fact>
    Public Sub ShiftEnterOpensTheSelectedImageInTheExternalProgram()
        MakeImage(Path.Combine(Pics, "p1.jpg"), 1)
        MakeImage(Path.Combine(Pics, "p2.jpg"), 2)
        OpenFolder(Pics)
        Dim Viewer As String = Path.Combine(Root, "viewer.sh"), Arg As String = Path.Combine(Root, "arg.txt")
        File.WriteAllText(Viewer, "#!/bin/sh" & vbLf & "echo ""$1"" > " & Arg & ".tmp && mv " & Arg & ".tmp " & Arg & vbLf)
        Process.Start("chmod", "+x " & Viewer).WaitForExit()
        GetType(ClassThumbnail).GetMethod("Selected", Flags).Invoke(f.cThbnail, {Find(Of PictureBox)(f, "PictureBox001"), New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
        Dim ShiftEnter = Sub()
                             GetType(Form).GetMethod("OnKeyDown", Flags).Invoke(f, {New KeyEventArgs(Keys.Shift Or Keys.Enter)})
                             GetType(Form).GetMethod("OnKeyUp", Flags).Invoke(f, {New KeyEventArgs(Keys.ShiftKey)})
                         End Sub
        Assert.Equal("|NONE|", f.cMoveFolder.ExternalProgramPath)
        ShiftEnter()
        f.cMoveFolder._Set(6, True, "viewer|" & Viewer)
        ShiftEnter()
        WaitFor(Function() File.Exists(Arg))
        Assert.Equal(Path.Combine(Pics, "p2.jpg"), File.ReadAllText(Arg).Trim())
    End Sub

    ''' <summary>
    ''' フォルダの作成 under the folder selected in the tree refuses an existing name in the
    ''' dialog, then makes the new folder on disk and selects its node; フォルダの削除 removes it from
    ''' disk and its node from the tree. At the folder limit the dialog warns and closes.
    ''' </summary>
    <Fact>
    Public Sub MakingAFolderRefusesAnExistingNameAndDeletingRemovesIt()
        Directory.CreateDirectory(Path.Combine(Pics, "old"))
        Dim Item = Function(n As String) CType(GetType(FrmMain).GetProperty(n, Flags).GetValue(f), ToolStripMenuItem)
        ' a tree of its own in the form's TView, as in the folder-rename test
        Dim TView = GetType(FrmMain).GetProperty("TView", Flags), OldTree = TView.GetValue(f), Tree As New TreeView
        Dim Node As TreeNode = FolderNode(Tree, Pics)
        Node.Nodes.Add("old")
        Dim Host As Form = HostTree(Tree)
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        If f.cDiscover Is Nothing Then f.cDiscover = New ClassDiscover(f)     ' as FrmMain_Load
        Dim Refusal As String = Nothing, SaveInit As Boolean = f.Init
        TView.SetValue(f, Tree)
        Try
            f.Init = False                                          ' as at the end of FrmMain_Load
            Tree.SelectedNode = Node
            WaitFor(Function() Not f.cDiscover.isRun)
            Dim Folders As Integer = f.TotalFolders, StillOpen As Boolean = False
            f.TotalFolders = 2147483646
            Using t As New Windows.Forms.Timer With {.Interval = 200}
                AddHandler t.Tick, Sub()
                                       Dim Box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(m) m.GetType().Name = "MessageBoxForm")
                                       If Box IsNot Nothing Then Box.DialogResult = DialogResult.OK : Return
                                       For Each d In Application.OpenForms.OfType(Of FrmMakeFolder).ToList()
                                           StillOpen = True
                                           d.Close()
                                       Next
                                   End Sub
                t.Start()
                Item("menuMakeFolder").PerformClick()
            End Using
            f.TotalFolders = Folders
            Assert.False(StillOpen)
            Using t As New Windows.Forms.Timer With {.Interval = 200}
                AddHandler t.Tick, Sub()
                                       For Each d In Application.OpenForms.OfType(Of FrmMakeFolder).ToList()
                                           Find(Of TextBox)(d, "txtNewFolder").Text = "old"
                                           Find(Of Button)(d, "btnMakeDirectory").PerformClick()
                                           Refusal = Find(Of Label)(d, "lblError").Text
                                           Find(Of TextBox)(d, "txtNewFolder").Text = "new"
                                           Find(Of Button)(d, "btnMakeDirectory").PerformClick()
                                       Next
                                   End Sub
                t.Start()
                Item("menuMakeFolder").PerformClick()
            End Using
            WaitFor(Function() Not f.cDiscover.isRun)              ' the new folder's node is selected and opened
            Assert.Equal(f.cCommon.PathForming(Pics.Replace("/", "\")) & "old" & vbCrLf & "は既に存在します。", Refusal)
            Assert.True(Directory.Exists(Path.Combine(Pics, "new")))
            Assert.Equal("new", Tree.SelectedNode.Text)
            Item("menuDeleteFolder").PerformClick()
        Finally
            f.Init = SaveInit
            TView.SetValue(f, OldTree)
            Host.Dispose()
        End Try
        Assert.False(Directory.Exists(Path.Combine(Pics, "new")))
        Assert.True(Directory.Exists(Path.Combine(Pics, "old")))
        Assert.Equal({"old"}, Node.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
    End Sub

    ''' <summary>データベースキャッシュの削除 in クイック比較, answered Yes, deletes Cache.bin.</summary>
    <Fact>
    Public Sub DeletingTheCompareCacheRemovesCacheBin()
        File.WriteAllBytes(f.cFileOpe.Cache, {0, 0, 0, 0})
        Using a As New Answerer(DialogResult.Yes), q As New FrmQuickSearch(f)
            q.Show()
            Find(Of Button)(q, "btnDeletCache").PerformClick()
            Assert.Equal({"削除確認:キャッシュファイルを削除します。"}, a.Seen)
            q.Close()
        End Using
        Assert.False(File.Exists(f.cFileOpe.Cache))
    End Sub
End Class
