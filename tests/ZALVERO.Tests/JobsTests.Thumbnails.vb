Partial Public Class JobsTests

    ''' <summary>
    ''' On a folder of two pages (the page is the grid's columns × rows), after the grid is laid
    ''' out again (F12 hides and shows the left pane), PgDn shows the next page from its first
    ''' thumbnail and Home goes back to the first.
    ''' </summary>
    <Fact>
    Public Sub PageDownShowsTheNextPageAndHomeTheFirst()
        Dim Page As Integer = f.cThbnail.ColumnNum * f.cThbnail.RowNum
        For i = 1 To 2 * Page
            MakeImage(Path.Combine(Pics, "p" & i.ToString("D3") & ".jpg"), i, 32)
        Next
        OpenFolder(Pics)
        Dim Key = Sub(k As Keys)
                      Dim m As Message = Message.Create(f.Handle, &H100, New IntPtr(k), IntPtr.Zero)
                      If Not f.PreProcessMessage(m) Then GetType(Form).GetMethod("OnKeyDown", Flags).Invoke(f, {New KeyEventArgs(k)})
                  End Sub
        Dim Shown = GetType(Control).GetField("is_visible", Flags)
        Shown.SetValue(f, True)                                     ' shown as the program shows it: the keys page only while the scroll bar is visible
        Try
            Key(Keys.F12)
            Key(Keys.F12)
            Key(Keys.PageDown)
            Assert.Equal(Path.GetFileNameWithoutExtension(f.cThbnail.ThumbnailList(Page).FileName), Find(Of Label)(f, "Label000").Text)
            Key(Keys.Home)
            Assert.Equal(Path.GetFileNameWithoutExtension(f.cThbnail.ThumbnailList(0).FileName), Find(Of Label)(f, "Label000").Text)
        Finally
            Shown.SetValue(f, False)
        End Try
    End Sub

    ''' <summary>
    ''' F3, F5 and F4 rebuild the grid with 160, 90 and 120 pixel wide thumbnails, and the size
    ''' goes to cSetting.PicBoxSize (3, 1, 2), which FormClosing saves because NeedSave is set.
    ''' </summary>
    <Fact>
    Public Sub F3F5F4SizeTheThumbnailsAndKeepTheSizeInTheSettings()
        MakeImage(Path.Combine(Pics, "p1.jpg"), 1)
        OpenFolder(Pics)
        GetType(ClassSetting).GetField("_Save", Flags).SetValue(f.cSetting, False)
        For Each c In {(Keys.F3, 3, 160), (Keys.F5, 1, 90), (Keys.F4, 2, 120)}
            Assert.True(f.PreProcessMessage(Message.Create(f.Handle, &H100, New IntPtr(c.Item1), IntPtr.Zero)))
            Assert.Equal(c.Item2, f.cSetting.PicBoxSize)
            Assert.Equal(c.Item3, Find(Of PictureBox)(f, "PictureBox000").Width)
            Assert.NotNull(Find(Of PictureBox)(f, "PictureBox000").BackgroundImage)
        Next
        Assert.True(f.cSetting.NeedSave)
    End Sub

    ''' <summary>設定→ドラッグ中のイメージ表示 turns the drag image off and on, and saves the settings file at once.</summary>
    <Fact>
    Public Sub DragImageMenuTogglesAndSavesTheSettingsFile()
        Dim Item = CType(GetType(FrmMain).GetProperty("menuSettingDragImage", Flags).GetValue(f), ToolStripMenuItem)
        Dim SettingFile As String = f.cCommon.ExecPath & ClassSetting.SetteingFile
        Item.Checked = True
        Item.PerformClick()
        Assert.False(f.cSetting.DragImage)
        Assert.Contains("<DragingImage>False</DragingImage>", File.ReadAllText(SettingFile))
        Item.PerformClick()
        Assert.True(f.cSetting.DragImage)
        Assert.Contains("<DragingImage>True</DragingImage>", File.ReadAllText(SettingFile))
    End Sub

    ''' <summary>
    ''' A click and a Ctrl+click select two of three images; Delete moves those two files
    ''' to the TrashBox folder and drops their records, and the third stays on disk, in the
    ''' database and on screen.
    ''' </summary>
    <Fact>
    Public Sub ClickCtrlClickAndDeleteMoveTheTwoToTheTrashBox()
        For Each n In {"a", "b", "c"}
            MakeImage(Path.Combine(Pics, n & ".jpg"), Asc(n))
        Next
        OpenFolder(Pics)
        Dim Order = f.cThbnail.ThumbnailList.Select(Function(t) t.FileName).ToArray()
        Dim Click = Sub(Box As String) GetType(Control).GetMethod("OnClick", Flags).Invoke(Find(Of PictureBox)(f, Box), {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
        Click("PictureBox000")
        GetType(Form).GetMethod("OnKeyDown", Flags).Invoke(f, {New KeyEventArgs(Keys.Control Or Keys.ControlKey)})
        Click("PictureBox002")
        GetType(Form).GetMethod("OnKeyUp", Flags).Invoke(f, {New KeyEventArgs(Keys.ControlKey)})
        Assert.True(f.PreProcessMessage(Message.Create(f.Handle, &H100, New IntPtr(Keys.Delete), IntPtr.Zero)))
        WaitFor(Function() Not f.cDiscover.isRun)
        Assert.Equal({Order(0), Order(2)}.OrderBy(Function(n) n), Directory.GetFiles(Path.Combine(Moved, "TrashBox"), "*", SearchOption.AllDirectories).Select(Function(p) Path.GetFileName(p)).OrderBy(Function(n) n))
        Assert.Equal({Path.Combine(Pics, Order(1))}, Directory.GetFiles(Pics))
        Assert.Equal(Order(1), Names())
        Assert.Equal({Order(1)}, f.cThbnail.ThumbnailList.Select(Function(t) t.FileName))
    End Sub

    ''' <summary>
    ''' After a Ctrl+click selection, a plain click selects one image again; F2, a new name and
    ''' Enter rename its file and record. Renaming the other image to that name is refused with
    ''' 新しい名前のファイルが存在します。 and renames nothing.
    ''' </summary>
    <Fact>
    Public Sub F2RenamesTheSelectedImageAndRefusesANameInUse()
        MakeImage(Path.Combine(Pics, "a.jpg"), 1)
        MakeImage(Path.Combine(Pics, "b.jpg"), 2)
        OpenFolder(Pics)
        Dim Order = f.cThbnail.ThumbnailList.Select(Function(t) t.FileName).ToArray()
        Dim Kept As String = String.Join(",", {Order(1), "x.jpg"}.OrderBy(Function(n) n))
        Dim Files = Function() String.Join(",", Directory.GetFiles(Pics).Select(Function(p) Path.GetFileName(p)).OrderBy(Function(n) n))
        Dim Click = Sub(Box As String) GetType(Control).GetMethod("OnClick", Flags).Invoke(Find(Of PictureBox)(f, Box), {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
        Dim Rename = Sub(NewName As String)
                         Assert.True(f.PreProcessMessage(Message.Create(f.Handle, &H100, New IntPtr(Keys.F2), IntPtr.Zero)))
                         Dim Box = Find(Of TextBox)(f, "InputBox")
                         Box.Text = NewName
                         GetType(Control).GetMethod("OnKeyDown", Flags).Invoke(Box, {New KeyEventArgs(Keys.Enter)})
                     End Sub
        Dim Status = CType(GetType(FrmMain).GetProperty("stsMessage", Flags).GetValue(f), ToolStripItem)
        Dim Shown = GetType(Control).GetField("is_visible", Flags)
        Shown.SetValue(f, True)                                     ' shown as the program shows it: the rename box and the panel take the focus
        Try
            Assert.NotEqual(IntPtr.Zero, Find(Of Panel)(f, "pnlImage").Handle)
            Click("PictureBox000")
            GetType(Form).GetMethod("OnKeyDown", Flags).Invoke(f, {New KeyEventArgs(Keys.Control Or Keys.ControlKey)})
            Click("PictureBox001")
            GetType(Form).GetMethod("OnKeyUp", Flags).Invoke(f, {New KeyEventArgs(Keys.ControlKey)})
            Click("PictureBox000")
            Rename("x")
            Assert.Equal("ファイルの改名 終了", Status.Text)
            Assert.Equal(Kept, Files())
            Assert.Equal(Kept, Names())
            Click("PictureBox001")
            Rename("x")
            Assert.Equal("新しい名前のファイルが存在します。", Status.Text)
        Finally
            Shown.SetValue(f, False)
        End Try
        Assert.Equal(Kept, Files())
        Assert.Equal(Kept, Names())
    End Sub
End Class
