''' <summary>
''' Jobs of the program's other windows: the all-folders slideshow, 環境設定, 保守, the activity
''' and version dialogs, and exit. A window opened with ShowDialog is handled by a timer of the test
''' that acts on it from Application.OpenForms.
''' </summary>
Partial Public Class JobsTests

    ''' <summary>
    ''' F10 shows the pictures of every registered folder, not the thumbnails of the folder
    ''' shown (one folder's pictures are narrower), and a click closes it.
    ''' </summary>
    <Fact>
    Public Sub SlideshowOfAllFoldersShowsPicturesOfEveryFolderAndCloses()
        Dim Other As String = Path.Combine(Root, "other")
        Directory.CreateDirectory(Other)
        MakeImage(Path.Combine(Pics, "p1.jpg"), 1)
        MakeImage(Path.Combine(Other, "q1.jpg"), 2, 288)
        OpenFolder(Pics)
        OpenFolder(Other)
        f.cSSConfig.Load()
        f.cSSConfig.AllDisplayMethod = 1
        f.cSSConfig.AllDisplayInterval = 1
        f.cSSConfig.AllMultiMonitor = False
        f.cSSConfig.FollowedNextImage = False
        Dim m As Message = Message.Create(f.Handle, &H100, New IntPtr(Keys.F10), IntPtr.Zero)
        f.PreProcessMessage(m)
        Dim fs As FrmFullScreen = Application.OpenForms.OfType(Of FrmFullScreen).Single()
        Dim Widths As New List(Of Integer)
        For i = 1 To 4
            Widths.Add({"PictureBox1", "PictureBox2"}.Select(Function(n) Find(Of PictureBox)(fs, n)).Single(Function(p) p.Visible).Image.Width)
            Dim t = Task.Run(Sub() f.cSlidshow.PlaySlidShow())
            WaitFor(Function() t.IsCompleted)
        Next
        Assert.Equal({320, 288, 320, 288}, Widths)
        f.cSlidshow.FullScreenFormClose(fs, EventArgs.Empty)
        Assert.False(f.cSlidshow.NowSlidShow)
        Assert.Empty(Application.OpenForms.OfType(Of FrmFullScreen))
    End Sub

    ''' <summary>
    ''' In 環境設定: the 削除 tab's 設定 creates the five move folders and stores them, the
    ''' 除外設定 window stores an added extension moved to 除外リスト, and the 外部プログラム tab
    ''' refuses a program that does not exist (its error mark, no row changed). As on the first
    ''' start, the move folders have not been loaded: the external program stays |NONE|.
    ''' </summary>
    <Fact>
    Public Sub SettingsStoreMoveFoldersAndAnExclusionAndRefuseAMissingProgram()
        Dim M As String = Path.Combine(Root, "m2")
        f.cSSConfig.Load()
        f.cMoveFolder = New ClassMoveFolder(f)
        Using a As New Answerer(DialogResult.Yes), s As New FrmEviroment(f), T As New Windows.Forms.Timer With {.Interval = 200}
            s.Show()
            Dim Tabs = Find(Of TabControl)(s, "TabControl1")
            Tabs.SelectedTab = Find(Of TabPage)(s, "TabPage2_Delete")
            For Each n In {"txtOtherFile_Path", "txtSmallFile_Path", "txtNotRead_Path", "txtDeleteFile_Path", "txtDuplicate_Path"}
                Find(Of TextBox)(s, n).Text = M
            Next
            Find(Of CheckBox)(s, "chkOtherFile_Move").Checked = True
            Dim Small = Find(Of CheckBox)(s, "chkSmallFile"), WasSmall As Boolean = Small.Checked
            Small.Checked = False                                   ' an emptied size box is refused, small-file moves on or off
            For Each n In {"txtSmallImageWidth", "txtSmallImageHeight", "txtSmallImage_FileSize"}
                Dim Size = Find(Of TextBox)(s, n), Kb As String = Size.Text
                Size.Text = ""
                Find(Of Button)(s, "btnDelete_Save").PerformClick()
                Assert.Equal("入力エラー:設定に誤りがあります。" & vbCrLf & "修正してください。", a.Seen.Last)
                Size.Text = Kb
            Next
            Small.Checked = WasSmall
            Find(Of Button)(s, "btnDelete_Save").PerformClick()
            Assert.Contains("システム:保存しました。", a.Seen)

            AddHandler T.Tick, Sub()
                                   Dim x = Application.OpenForms.OfType(Of FrmFilleMoveExclusion).FirstOrDefault()
                                   If x Is Nothing Then Return
                                   T.Stop()
                                   Find(Of TextBox)(x, "txtExtension").Text = ".xyz"
                                   Find(Of TextBox)(x, "txtDescription").Text = "test"
                                   Find(Of Button)(x, "btnAddSource").PerformClick()
                                   Dim g = Find(Of DataGridView)(x, "dgSource")
                                   g.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells("colExtensionS").Value) = ".xyz").Cells("colCheckS").Value = True
                                   Find(Of Button)(x, "btnAdd").PerformClick()
                                   Find(Of Button)(x, "btnSave").PerformClick()
                                   x.Close()
                               End Sub
            T.Start()
            Find(Of Button)(s, "btnExclusion").PerformClick()
            Assert.Contains("ファイル移動除外:データを登録しました", a.Seen)

            Dim Saved As Integer = a.Seen.Count
            Tabs.SelectedTab = Find(Of TabPage)(s, "TabPage4_ExternalProgram")
            Find(Of TextBox)(s, "txtExternalProgramName").Text = "viewer"
            Find(Of TextBox)(s, "txtExternalProgramPath").Text = Path.Combine(Root, "viewer.exe")
            Find(Of Button)(s, "btnExternalProgram_Save").PerformClick()
            Dim EProv = CType(GetType(FrmEviroment).GetProperty("EProv", Flags).GetValue(s), ErrorProvider)
            Assert.Equal("存在しないファイル", EProv.GetError(Find(Of TextBox)(s, "txtExternalProgramPath")))
            Assert.Equal(Saved, a.Seen.Count)
        End Using
        For Each Sub_ In {"NotImage", "Small", "NotRead", "TrashBox", "Duplex"}
            Assert.True(Directory.Exists(Path.Combine(M, Sub_)), Sub_)
        Next
        Assert.Equal(String.Join(",", Enumerable.Range(1, 5).Select(Function(k) k & "=" & M)),
                     Scalar("SELECT string_agg(kind || '=' || move_folder_name, ',' ORDER BY kind) FROM zalvero.move_folder WHERE kind BETWEEN 1 AND 5"))
        Assert.Equal(".xyz", Scalar("SELECT coalesce(string_agg(extension, ','), '') FROM zalvero.file_move_exclusion_list WHERE exclusion"))
        Assert.Equal("|NONE|", Scalar("SELECT move_folder_name FROM zalvero.move_folder WHERE kind = 6"))
    End Sub

    ''' <summary>
    ''' 環境設定's システム tab: a stored limit of 1536 MB is saved unchanged, and an emptied memory
    ''' or buffer box is refused, not saved.
    ''' </summary>
    <Fact>
    Public Sub SystemTabKeepsTheMemoryLimitAndRefusesEmptyBoxes()
        f.cSSConfig.Load()
        f.cSysConfig.Set(1, 1536UL * 1024 * 1024, 1, 100, 400, 1, False)
        Using a As New Answerer(DialogResult.OK), s As New FrmEviroment(f)
            s.Show()
            Find(Of Button)(s, "btnSystem_Save").PerformClick()
            Assert.Equal({"システム:保存しました。"}, a.Seen)
            Assert.Equal(1536UL * 1024 * 1024, f.cSysConfig.MaxMemory)
            For Each n In {"txtMaxUseMemory", "txtFileReadBuffer", "txtDB_Write_Buffer"}
                Find(Of TextBox)(s, n).Text = ""
                Find(Of Button)(s, "btnSystem_Save").PerformClick()
                Assert.Equal("入力エラー:設定に誤りがあります。" & vbCrLf & "修正してください。", a.Seen.Last)
            Next
            Assert.Single(a.Seen.Where(Function(m) m.StartsWith("システム")))
        End Using
        Assert.Equal(1536L * 1024 * 1024, CLng(Scalar("SELECT max_memory FROM zalvero.system_config")))
    End Sub

    ''' <summary>
    ''' 保守's 分析 analyzes the program's tables and its status says it has ended; a table that
    ''' fails keeps its failure shown, with every button (再作成 too) off while a step runs.
    ''' </summary>
    <Fact>
    Public Sub MaintenanceAnalyzeAnalyzesTheTablesAndSaysSo()
        Dim Status As String = Nothing
        Dim Failed As New List(Of String)
        f.StartBackgroudCleaner()                                  ' as FrmMain_Load
        Using T As New Windows.Forms.Timer With {.Interval = 200}
            AddHandler T.Tick, Sub()
                                   Dim x = Application.OpenForms.OfType(Of FrmDatabaseMaintenan).FirstOrDefault()
                                   If x Is Nothing Then Return
                                   T.Stop()
                                   Find(Of Button)(x, "btnAnalyze").PerformClick()
                                   Status = Find(Of Label)(x, "lblMessage").Text
                                   GetType(FrmDatabaseMaintenan).GetField("MaintTableList", Flags).SetValue(x, New List(Of String) From {"zalvero.nothing"})
                                   AddHandler Find(Of Button)(x, "btnClose").EnabledChanged, Sub(b, e) If Not CType(b, Button).Enabled Then Failed.Add("再作成 " & Find(Of Button)(x, "btnReIndex").Enabled)
                                   For Each n In {"btnVacuum", "btnAnalyze", "btnReIndex"}
                                       Find(Of Button)(x, n).PerformClick()
                                       Failed.Add(Find(Of Label)(x, "lblMessage").Text & " " & Find(Of Button)(x, n).Enabled)
                                   Next
                                   Find(Of Button)(x, "btnClose").PerformClick()
                               End Sub
            T.Start()
            CType(GetType(FrmMain).GetProperty("menuMentenance", Flags).GetValue(f), ToolStripMenuItem).PerformClick()
        End Using
        f.cBackCleaner.Cancel = True
        Assert.Equal("分析の終了", Status)
        Assert.Equal({"再作成 False", "断片化解消に失敗しました。(zalvero.nothing) False", "再作成 False", "分析に失敗しました。(zalvero.nothing) True",
                      "再作成 False", "インデックス再作成に失敗しました。(zalvero.nothing) True"}, Failed)
        WaitFor(Function() CLng(Scalar("SELECT count(*) FROM pg_stat_user_tables WHERE schemaname = 'zalvero' AND last_analyze IS NOT NULL")) > 0)
        Assert.Equal(0L, Scalar("SELECT count(*) FROM pg_stat_user_tables WHERE schemaname = 'zalvero' AND last_analyze IS NULL"))
    End Sub

    ''' <summary>Ctrl+H lists the running session first, then the stored activity rows.</summary>
    <Fact>
    Public Sub CtrlHListsTheStoredActivityRows()
        Exec("zalvero", "INSERT INTO zalvero.activity (start_time, finish_time, operation_time, peek_memory, total_volume, add_delete_count, cache_volume, hit_rate, " &
                        "image_compare_count, quick_compare_count) VALUES ('2024-01-02 03:04', '2024-01-02 05:06', 7320000, 1048576, 1234, 5, 6, 0, 7, 8)")
        Dim Rows As List(Of String) = Nothing
        Using T As New Windows.Forms.Timer With {.Interval = 200}
            AddHandler T.Tick, Sub()
                                   Dim x = Application.OpenForms.OfType(Of FrmActivity).FirstOrDefault()
                                   If x Is Nothing Then Return
                                   T.Stop()
                                   Rows = Find(Of ListView)(x, "lvData").Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(c) c.Text))).ToList()
                                   x.Close()
                               End Sub
            T.Start()
            GetType(Form).GetMethod("OnKeyDown", Flags).Invoke(f, {New KeyEventArgs(Keys.Control Or Keys.H)})
            GetType(Form).GetMethod("OnKeyUp", Flags).Invoke(f, {New KeyEventArgs(Keys.ControlKey)})
        End Using
        Assert.Equal(2, Rows.Count)
        Assert.Equal("2024/01/02 03:04|2024/01/02 05:06|02:02|1,234|5|1.00MB||6|7|8", Rows(1))
    End Sub

    ''' <summary>The version dialog shows the customer number and the edition.</summary>
    <Fact>
    Public Sub VersionDialogShowsTheCustomerNumberAndEdition()
        f.cLicense.UserInfo.UserNo = "123456"
        f.EditionName = "Standard Edition"
        Dim Shown As String = Nothing
        Using T As New Windows.Forms.Timer With {.Interval = 200}
            AddHandler T.Tick, Sub()
                                   Dim x = Application.OpenForms.OfType(Of FrmVersion).FirstOrDefault()
                                   If x Is Nothing Then Return
                                   T.Stop()
                                   Shown = Find(Of Label)(x, "lblCustNo").Text & "|" & Find(Of Label)(x, "lblLicense").Text
                                   x.Close()
                               End Sub
            T.Start()
            CType(GetType(FrmMain).GetProperty("menuHelp_Version", Flags).GetValue(f), ToolStripMenuItem).PerformClick()
        End Using
        Assert.Equal("お客様番号  123456|ライセンス  Standard Edition", Shown)
    End Sub

    ''' <summary>
    ''' ファイル→終了 answered Yes saves the window size and the last folder in the settings
    ''' file, and an activity row. A FormClosing handler of the test, run after the program's,
    ''' cancels the close so the shared form stays for the other tests. While the menus are locked
    ''' (a recursive import) the program itself cancels a close.
    ''' </summary>
    <Fact>
    Public Sub ExitSavesTheWindowTheLastFolderAndAnActivityRow()
        MakeImage(Path.Combine(Pics, "p1.jpg"), 1)
        OpenFolder(Pics)
        ' as FrmMain_Load and a Single import leave them: the 1 s timer, the cleaner, the start time
        GetType(FrmMain).GetField("DisplayTimer", Flags).SetValue(f, New Threading.Timer(Sub(s) Return))
        f.StartBackgroudCleaner()
        f.Act.StartTime = Now.AddMinutes(-1)
        f.DiscoverAfterDisposal = 0
        Dim Locked As New FormClosingEventArgs(CloseReason.UserClosing, False)
        f.menuEnableChange = False
        GetType(FrmMain).GetMethod("FrmMain_FormClosing", Flags).Invoke(f, {f, Locked})
        f.menuEnableChange = True
        Assert.True(Locked.Cancel)
        f.Size = New Size(900, 700)
        Dim SettingFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ClassSetting.SetteingFile)
        File.Delete(SettingFile)
        Dim Keep As FormClosingEventHandler = Sub(s, e) e.Cancel = True
        AddHandler f.FormClosing, Keep
        Try
            Using a As New Answerer(DialogResult.Yes)
                CType(GetType(FrmMain).GetProperty("menuFile_Exit", Flags).GetValue(f), ToolStripMenuItem).PerformClick()
                Assert.Contains("終了確認:終了しても良いですか？", a.Seen)
            End Using
        Finally
            RemoveHandler f.FormClosing, Keep
            f.EndFlag = False
            If GetType(FrmMain).GetField("FSWatcher", Flags).GetValue(f) Is Nothing Then GetType(FrmMain).GetMethod("FileSystemWatcher_Init", Flags).Invoke(f, Nothing)
        End Try
        Dim x As New Xml.XmlDocument
        x.Load(SettingFile)
        Assert.Equal("900,700", x.DocumentElement("FormSizeX").InnerText & "," & x.DocumentElement("FormSizeY").InnerText)
        Assert.Equal(f.CurrentPath, x.DocumentElement("BeforePath").InnerText)
        Assert.Equal(1L, Scalar("SELECT count(*) FROM zalvero.activity WHERE finish_time > start_time"))
    End Sub

    ''' <summary>
    ''' The start opens the last folder again (TViewRecover at the end of FrmMain_Load): only that
    ''' folder is imported, not the folders on its way (each was selected in turn and imported) nor
    ''' a folder of the same name elsewhere in the tree (the last one in tree order was taken).
    ''' </summary>
    <Fact>
    Public Sub StartOpensTheLastFolderAndImportsOnlyIt()
        MakeImage(Path.Combine(Root, "r.jpg"), 1)
        MakeImage(Path.Combine(Pics, "p1.jpg"), 2)
        Directory.CreateDirectory(Path.Combine(Root, "other", "pics"))
        MakeImage(Path.Combine(Root, "other", "pics", "o.jpg"), 3)
        Dim TView = GetType(FrmMain).GetProperty("TView", Flags), OldTree = TView.GetValue(f), Tree As New TreeView
        FolderNode(Tree, Pics).Parent.Nodes.Add("other").Nodes.Add("pics")
        Dim Host As Form = HostTree(Tree)
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        If f.cDiscover Is Nothing Then f.cDiscover = New ClassDiscover(f)     ' as FrmMain_Load
        f.DiscoverAfterDisposal = 1                                 ' no statistics box
        Dim SaveInit As Boolean = f.Init
        TView.SetValue(f, Tree)
        Try
            f.Init = False                                          ' as at the end of FrmMain_Load
            GetType(FrmMain).GetMethod("TViewRecover", Flags).Invoke(f, {f.cCommon.PathForming(Pics.Replace("/", "\"))})
            WaitFor(Function() Not f.cDiscover.isRun)
            Assert.Equal("pics", Tree.SelectedNode.Text)
        Finally
            f.Init = SaveInit
            TView.SetValue(f, OldTree)
            Host.Dispose()
        End Try
        Assert.Equal("p1.jpg", Names())
        Assert.Equal(Pics, Scalar("SELECT string_agg(folder_name, ',') FROM zalvero.folder"))
    End Sub
End Class
