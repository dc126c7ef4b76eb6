' Handles the main form's drag and drop onto the folder tree, rebuilding the tree selection from a
' path, the keyboard shortcuts, the mouse wheel and the menu commands. Most handlers work on the
' same shared state: CurrentPath for the folder shown, cThbnail for the thumbnail list and grid,
' VScrollBar for the visible rows, and the file system watcher. Handlers that change files stop
' the watcher first and start it again on CurrentPath afterwards. ControlKey records the modifier
' held and drives the function-key help row. menuEnableChange decides whether key shortcuts run at
' all, and the rescan command sets it False.
Option Explicit On
Imports System.IO
Imports Npgsql


Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "被呼び出し関数・サブルーチン"

    '''<summary>
    '''TView内へのドラッグアンドドロップ
    '''</summary>
    Private Sub TView_DragDrop(sender As Object, e As DragEventArgs) Handles TView.DragDrop

        Dim TargetPath As String

        ' Mouse timers, the tree hover timer, the watcher and thumbnail drag handling are switched
        ' off for the whole drop. Each is switched back on at the end, whether or not the drop is
        ' accepted, so any file changes made by the move happen while the watcher is off.
        MouseTimer_Enable(False, 20)
        TimerTViewMouseOver.Enabled = False

        FileSystemWatcher_Stop()

        cThbnail.DDEnable = False

        Dim Tv As TreeView = DirectCast(sender, TreeView)
        ' The event gives screen coordinates, so they are turned into tree-client coordinates
        ' before the node under the pointer is looked up; a drop on empty tree space gives
        ' Nothing.
        Dim DropToNode As TreeNode = Tv.GetNodeAt(Tv.PointToClient(New Point(e.X, e.Y)))

        If Not DropToNode Is Nothing Then
            cCommon.LogWrite(cCommon.GetPathWithTreeView(DropToNode.FullPath) & "にドロップが発生", CEnum.LogLvl.Outline)
        End If

        ' The drag picture goes whether the drop is taken or refused.
        If cSetting.DragImage Then
            cThbnail.fDragImage.Display = False
        End If

        ' A drop is taken only on a node whose folder path differs from CurrentPath. Dropping on
        ' the folder already shown, or on no node, sets the effect to None and moves nothing.
        If Not (DropToNode Is Nothing) AndAlso cCommon.GetPathWithTreeView(DropToNode.FullPath) <> CurrentPath Then

            MessageDisplay("ファイルを移動中", False)

            ' targetOld is the node highlighted during the drag, and its color goes back to white
            ' before the move.
            targetOld.BackColor = Color.White ' 前回のバックカラー
            TargetPath = cCommon.GetPathWithTreeView(DropToNode.FullPath)
            cThbnail.FileMove2TView(TargetPath)
            ' After the move to the target folder the grid scrolls back to its first row and is
            ' drawn again. The tree then refuses further drops until AllowDrop is set True again.
            VScrollBar.Value = 0
            cThbnail.Display()
            TView.AllowDrop = False

            MessageDisplay("", False)

        Else
            e.Effect = DragDropEffects.None
        End If

        ' The watcher restarts on the folder being shown, not on the drop target, because the grid
        ' still shows CurrentPath.
        FileSystemWatcher_Start(CurrentPath)

        cThbnail.DDEnable = True
        TimerTViewMouseOver.Enabled = True

        ' Both drag flags are cleared last, so the next drag begins with them False.
        cThbnail.isDropDisposalFlag = False
        cThbnail.SelfDrag = False

    End Sub

    Private Sub TView_DragLeave(sender As Object, e As EventArgs) Handles TView.DragLeave

        '右のPNLにドラックが入った際の動作
        Dim Tv As TreeView = DirectCast(sender, TreeView)
        ' DragLeave carries no coordinates in its arguments, so the current cursor position is
        ' used instead; the node found here is only logged.
        Dim DropToNode As TreeNode = Tv.GetNodeAt(Tv.PointToClient(New Point(Cursor.Position.X, Cursor.Position.Y)))

        If Not DropToNode Is Nothing Then
            'ドロップ先のTreeNodeのテキストを表示
            cCommon.LogWrite(cCommon.GetPathWithTreeView(DropToNode.FullPath) & "でドラッグリーブが発生", CEnum.LogLvl.Outline)
        End If

        ' Leaving the tree removes the hover highlight and stops the hover timer, but only when a
        ' node was highlighted.
        If Not (targetOld Is Nothing) Then
            targetOld.BackColor = Color.White
            TimerTViewMouseOver.Enabled = False
        End If

    End Sub

    '''<summary>
    '''TViewの背景に、TViewのキャプチャ画像をオーバーラップけして表示する
    '''</summary>
    Public Sub TViewOverlapImage(ByVal DisplayFlag As Boolean)
        ' With True, a picture of the tree is shown over the left panel and the splitter is
        ' locked, so the tree pane shows a still image of itself. A call with False hides the
        ' picture and frees the splitter again.
        If DisplayFlag = False Then
            picMask.Visible = False
            SplitContainer.IsSplitterFixed = False
        Else
            OverLapImg = cCommon.GetControlImage(TView)
            picMask.Location = pnlLeft.Location
            ' The mask sits 2 pixels up and to the left of pnlLeft's location and has pnlLeft's
            ' size.
            picMask.Top -= 2
            picMask.Left -= 2
            picMask.Size = pnlLeft.Size
            picMask.BackgroundImage = OverLapImg
            picMask.Visible = True
            SplitContainer.IsSplitterFixed = True
        End If
    End Sub

    '''<summary>
    '''第1引数のパスで、TreeViewの復旧を行う<br/>
    '''</summary>
    Private Sub TViewRecover(ByVal TargetPath As String)

        ' Walks the tree from the drive node down, one path segment per level. Each match is
        ' expanded and selected, so the deepest folder found ends up selected.
        Dim cNode As TreeNode
        Dim Nodes As New List(Of TreeNode)
        Dim DriveNode As TreeNode = Nothing
        Dim SubStrings As String()
        Dim DriveLabel As String

        '最初に 「コンピュータ」を選択された状態とする
        If TargetPath Is Nothing Or TargetPath = "" Then Return
        ' An empty path, or one that is not an existing directory, returns with the tree
        ' unchanged.
        If Not Directory.Exists(TargetPath) Then Return

        ' For example, "D:\Photos\Trip" splits into "D:", "Photos" and "Trip". The loop further
        ' down starts at index 1 because the drive is matched separately, by its label.
        SubStrings = Split(TargetPath, "\")
        ' For a volume labelled Data at D:\ the text built is "Data (D:)". A drive node is
        ' recognised by containing that text together with a "(".
        Dim dri As New DriveInfo(Path.GetPathRoot(TargetPath))
        'で、コンピュータを選択した時、第1段階かつドライブ選択位置がわかる
        DriveLabel = dri.VolumeLabel & " (" & dri.Name.TrimEnd("\"c) & ")"


        For Each cNode In GetAllNodes(TView.Nodes)
            Nodes.Add(cNode)
        Next

        ' When several nodes match, the last one in tree order is kept.
        For Each cNode In Nodes
            If InStr(cNode.Text, "(") > 0 AndAlso InStr(cNode.Text, DriveLabel) > 0 Then
                DriveNode = cNode
            End If
        Next
        DriveNode.Expand()

        ' GetAllNodes is called again for each path segment because Expand on the previous segment
        ' may add child nodes, and a list taken only once would not contain them. The folders on the
        ' way are selected with Init set, so only the last one selected is imported.
        Dim Before As TreeNode = TView.SelectedNode, Parent As TreeNode = DriveNode
        Init = True
        For i As Integer = 1 To SubStrings.Length - 1
            Dim EachPath As String = SubStrings(i)


            For Each cNode In GetAllNodes(TView.Nodes)
                ' The child of the previous segment's node whose text equals the segment is
                ' expanded and selected (a folder of that name elsewhere in the tree is not).
                If cNode.Text = SubStrings(i) AndAlso cNode.Parent Is Parent Then
                    cNode.Expand()
                    TView.SelectedNode = cNode
                    TView.Focus()
                    Parent = cNode
                    Exit For
                End If
            Next

        Next
        Init = False
        ' AfterSelect is raised by hand once, for the final node, and not at all when the walk
        ' ends on the node that was already selected.
        If TView.SelectedNode IsNot Before Then TView_AfterSelect(TView, New TreeViewEventArgs(TView.SelectedNode))

    End Sub

    '''<summary>
    '''TViewのTree構造からすべてのTreeNode情報を取得して返却します。
    '''</summary>
    '''<returns>TreeNodeのリスト</returns>
    Private Function GetAllNodes(ByVal Nodes As TreeNodeCollection) As List(Of TreeNode)

        Dim child As TreeNode
        Dim ret As New List(Of TreeNode)

        ' Lists the nodes depth first, each parent before its children. For roots A (with children
        ' A1 and A2) and B, the list is A, A1, A2, B. Only nodes already present in the tree
        ' appear.
        For Each child In Nodes
            ret.Add(child)
            If child.GetNodeCount(False) > 0 Then
                ret.AddRange(GetAllNodes(child.Nodes))
            End If
        Next

        Return ret
    End Function

#End Region

#Region "イベント処理"

    '''<summary>キー操作　キーダウン</summary>
    Private Sub _KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' ControlKey is rebuilt from scratch on each key down. When several modifiers are held,
        ' Shift wins over Ctrl and Ctrl wins over Alt, so Ctrl+Shift+A counts as a Shift
        ' combination and does not select all.
        ControlKey = CEnum.ControlKey.None

        If e.Shift Then
            ControlKey = CEnum.ControlKey.Shift
        ElseIf e.Control Then
            ControlKey = CEnum.ControlKey.Ctrl
        ElseIf e.Alt Then
            ControlKey = CEnum.ControlKey.Alt
        Else
            ControlKey = CEnum.ControlKey.None
        End If

        ' The help row is redrawn for the modifier held before any action runs, and this happens
        ' even when shortcuts are blocked.
        cFunDisp.FunctionValueDisplay(ControlKey)

        ' While menuEnableChange is False, which the rescan command sets, none of the shortcuts
        ' below run.
        If menuEnableChange Then

            Select Case ControlKey

                Case CEnum.ControlKey.None
                    Select Case e.KeyCode
                        Case Keys.Escape
                            ' While discovery runs, Escape cancels it through the status bar
                            ' button, the same path as a click on that button; otherwise Escape
                            ' clears the thumbnail selection.
                            If cDiscover.isRun Then
                                'StsCancelにフォーカスを当てるようにする
                                stsCancel.PerformClick()
                            Else
                                cThbnail.Unselect()
                            End If
                        Case Keys.Home
                            If VScrollBar.Visible Then
                                cCommon.LogWrite("キー操作 ページ先頭に移動", CEnum.LogLvl.Outline)
                                VScrollBar.Value = 0
                            End If
                        Case Keys.End
                            If VScrollBar.Visible Then
                                cCommon.LogWrite("キー操作 ページ末尾に移動", CEnum.LogLvl.Outline)
                                ' For example, with Maximum 20 and RowNum 5, End sets the value to
                                ' 16, the same upper bound that PageDown and the wheel clamp to.
                                VScrollBar.Value = VScrollBar.Maximum - cThbnail.RowNum + 1
                            End If
                        Case Keys.PageUp
                            If VScrollBar.Visible Then
                                cCommon.LogWrite("キー操作 前ページに移動", CEnum.LogLvl.Outline)
                                ' For example, value 3 with RowNum 5 gives -2, which is clamped to
                                ' 0.
                                Dim cVal As Integer = VScrollBar.Value - cThbnail.RowNum
                                If cVal < 0 Then cVal = 0
                                VScrollBar.Value = cVal
                            End If
                        Case Keys.PageDown
                            If VScrollBar.Visible = True AndAlso VScrollBar.Visible Then
                                cCommon.LogWrite("キー操作 次のページに移動", CEnum.LogLvl.Outline)
                                ' For example, with Maximum 20, RowNum 5 and value 14, MaxVal is
                                ' 16 and value plus RowNum is 19, which is clamped to 16.
                                Dim MaxVal As Integer = VScrollBar.Maximum - cThbnail.RowNum + 1
                                Dim cVal As Integer = VScrollBar.Value + cThbnail.RowNum
                                If cVal > MaxVal Then cVal = MaxVal
                                VScrollBar.Value = cVal
                            End If
                        Case Keys.Pause
                            cCommon.LogWrite("キー操作 画像比較", CEnum.LogLvl.Outline)
                            ' Pause and F8 both start image search; Pause also resets the help row
                            ' first.
                            cFunDisp.FunctionValueDisplay(CEnum.ControlKey.None)
                            menuImageSearch.PerformClick()

                        Case Keys.F6
                            ' F6 cycles the checked style Simple → Classic → Explorer → Simple.
                            ' When none is checked nothing changes, but StyleFitting still runs.
                            If menuStyleSimple.Checked = True Then
                                menuStyleSimple.Checked = False
                                menuStyleClassic.Checked = True
                            ElseIf menuStyleClassic.Checked = True Then
                                menuStyleClassic.Checked = False
                                menuStyleExplorer.Checked = True
                            ElseIf menuStyleExplorer.Checked = True Then
                                menuStyleExplorer.Checked = False
                                menuStyleSimple.Checked = True
                            End If
                            cThbnail.StyleFitting()


                        Case Keys.F8
                            cCommon.LogWrite("キー操作 画像比較", CEnum.LogLvl.Outline)
                            menuImageSearch.PerformClick()

                    End Select

                Case CEnum.ControlKey.Shift

                    Select Case e.KeyCode

                        Case Keys.Enter
                            ' Shift+Enter acts only when the external program path is not the
                            ' "|NONE|" marker.
                            If cMoveFolder.ExternalProgramPath <> "|NONE|" Then
                                ' The current thumbnail's database ID is read from its box's Tag.
                                ' The file path is then looked up by that ID and passed through
                                ' PathDeForming before launching. A negative box number leaves the
                                ' handler.
                                Dim TargetImage As Integer = cThbnail.CurrentBoxNumber
                                If TargetImage < 0 Or cThbnail.ThumbnailList.Count < TargetImage Then Exit Sub
                                Dim ID As Long = CLng(cThbnail.ImageBox(TargetImage).Tag)
                                Dim File As String = cCommon.PathDeForming(cDB.GetImageFullPathByID(ID, 255))

                                Call ExecStart(CEnum.ExecKind.ExternalProgram, File)
                            End If
                    End Select

                Case CEnum.ControlKey.Ctrl

                    Select Case e.KeyCode


                        Case Keys.A '複数のイメージコントロールを選択状態にす


                            'ThumbnailListにあってイメージコントロールがある状態のものすべてを選択状態とする
                            cCommon.LogWrite("キー操作 全選択", CEnum.LogLvl.Outline)

                            ' The key is marked handled so the focused control does not also
                            ' process it. Focus then moves to the thumbnail panel before
                            ' everything is selected.
                            e.Handled = True
                            pnlRight.Focus()
                            cThbnail.AllSelected()

                        Case Keys.H
                            ' Each dialog opened from a shortcut or menu here first resets the
                            ' help row to its plain labels.
                            cFunDisp.FunctionValueDisplay(CEnum.ControlKey.None)
                            Using f As New FrmActivity(Me)
                                f.ShowDialog()
                            End Using

                        Case Keys.F8 'クイック検索
                            cCommon.LogWrite("キー操作 クイック検索", CEnum.LogLvl.Outline)
                            menuImageQuickCompare.PerformClick()
                    End Select
                Case CEnum.ControlKey.Alt
                    Select Case e.KeyCode
                        Case Keys.Enter

                            ' Alt+Enter opens the same file as Shift+Enter, but through
                            ' ExecKind.ExtentionLink and without checking the external program
                            ' setting.
                            Dim TargetImage As Integer = cThbnail.CurrentBoxNumber
                            If TargetImage < 0 Or cThbnail.ThumbnailList.Count < TargetImage Then Exit Sub
                            Dim ID As Long = CLng(cThbnail.ImageBox(TargetImage).Tag)
                            Dim File As String = cCommon.PathDeForming(cDB.GetImageFullPathByID(ID, 255))

                            Call ExecStart(CEnum.ExecKind.ExtentionLink, File)

                            Exit Sub

                    End Select

            End Select

        End If

    End Sub

    '''<summary>キー操作　キーアップ</summary>
    Private Sub _KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        ' While Alt, Shift and Ctrl are all still held, the modifier state is kept. On any other
        ' key up it returns to None and the help row goes back to its plain labels.
        If e.Alt = True AndAlso e.Shift = True AndAlso e.Control = True Then
        Else
            ControlKey = CEnum.ControlKey.None
            cFunDisp.FunctionValueDisplay(ControlKey)
        End If
    End Sub

    '''<summary>マウスホイール</summary>
    Private Sub Me_MouseWheel(sender As Object, e As MouseEventArgs) Handles Me.MouseWheel

        ' The wheel is ignored while discovery runs, while the tree has focus, during a thumbnail
        ' scroll, or when the scroll bar is hidden.
        If Not cDiscover.isRun Then

            If TView.Focused = True Then

            ElseIf cThbnail.NowScroll = True Then
            ElseIf Not VScrollBar.Visible Then
            Else
                'マウスホイール中にブレークする危険性もあり
                Dlt = Dlt + e.Delta
                ' Dlt adds up wheel deltas across events until its size reaches Pich. For example,
                ' two events of -Pich/2 each sum to -Pich and cause one move down.
                Dim d As Integer = Math.Abs(Dlt)
                If d >= Pich Then
                    Dim ct As Integer = CInt(Int(d / Pich))
                    Dim Moveval As Integer
                    ' A move is three rows: down for a negative total, up for a positive one,
                    ' clamped to 0..Maximum - RowNum + 1. Dlt then returns to 0, so any excess
                    ' beyond Pich is dropped. With value 15, Maximum 20 and RowNum 5, the result
                    ' 18 is clamped to 16.
                    If Dlt < 0 Then '後方に下がる
                        Dim MaxVal As Integer = VScrollBar.Maximum - cThbnail.RowNum + 1
                        Moveval = VScrollBar.Value + 3
                        If Moveval > MaxVal Then Moveval = MaxVal
                    Else
                        Moveval = VScrollBar.Value - 3
                        If Moveval < 0 Then Moveval = 0
                    End If
                    If Moveval < 0 Then Moveval = 0
                    VScrollBar.Value = Moveval
                    Dlt = 0
                    cThbnail.Display()
                End If
            End If
        End If

    End Sub

#Region "ファイルメニュー"

    Private Sub menuFile_HardCopy_Click(sender As Object, e As EventArgs) Handles menuFile_HardCopy.Click

    End Sub

    Private Sub menuFile_Exit_Click(sender As Object, e As EventArgs) Handles menuFile_Exit.Click
        ' Closing goes through the form's normal closing events.
        Me.Close()
    End Sub

#End Region

#Region "編集メニュー"
    Private Sub menuEdit_Cut_Click(sender As Object, e As EventArgs) Handles menuEdit_Cut.Click
        cThbnail.Cut()
    End Sub

    Private Sub menuEdit_Paste_Click(sender As Object, e As EventArgs) Handles menuEdit_Paste.Click
        cThbnail.Paste()
    End Sub

    Private Sub menuEdit_Rename_Click(sender As Object, e As EventArgs) Handles menuEdit_Rename.Click
        cThbnail.ReNameOne()
    End Sub

    Private Sub menuEdit_DeleteTrash_Click(sender As Object, e As EventArgs) Handles menuEdit_Delete.Click

        ' The watcher is off during the delete. The count returned by FileDeleteOperation is
        ' stored negated, so 3 gives -3. Discovery is then started again on the folder shown.
        FileSystemWatcher_Stop()
        TotalImageFileAddDelete = -cFileOpe.FileDeleteOperation()
        FileSystemWatcher_Start(CurrentPath)
        cDiscover.Start(CurrentPath)
    End Sub

#End Region

#Region "ツリーコントロールフォルダメニュー"
    '''<summary>
    '''新規FolderをTreeNode上に生成する。
    '''</summary>
    Private Sub menuMakeFolder_Click(sender As Object, e As EventArgs) Handles menuMakeFolder.Click

        cFunDisp.FunctionValueDisplay(CEnum.ControlKey.None)
        ' The new-folder dialog gets the current folder as its parent and opens at the top-left
        ' corner of DisplayScreen.
        Using f As New FrmMakeFolder(Me)
            f.ParentFolder = cCommon.GetPathWithTreeView(CurrentPath)
            f.Location = DisplayScreen.Bounds.Location

            f.ShowDialog()
        End Using

    End Sub

    Private Sub menuDeleteFolder_Click(sender As Object, e As EventArgs) Handles menuDeleteFolder.Click
        cFunDisp.FunctionValueDisplay(CEnum.ControlKey.None)
        ' The current folder is only logged here; which folder is removed is decided inside
        ' cTView.
        cCommon.LogWrite("TreeViewからフォルダ" & cCommon.GetPathWithTreeView(CurrentPath) & "の削除", CEnum.LogLvl.Outline)
        cTView.menustripDeleteFolder()
    End Sub

    '''<summary>
    '''ツリーコントロールフォルダメニューからFolder名の変更
    '''</summary>
    '''<remarks>
    '''同一Folderが存在すればその旨の警告を行う
    '''</remarks>
    Private Sub menuFolderRename_Click(sender As Object, e As EventArgs) Handles menuRenameFolder.Click
        cFunDisp.FunctionValueDisplay(CEnum.ControlKey.None)
        cTView.UpdateFolderName()
    End Sub
#End Region

#Region "イメージプロパティメニュー"
    Private Sub menuEditFileNameSeq_Click(sender As Object, e As EventArgs) Handles menuEditFileNameSeq.Click

        ' With no thumbnails, only the warning is shown, and the watcher keeps running.
        If cThbnail.ThumbnailList.Count = 0 Then
            MessageBox.Show("画像フォルダが、選択されていないため" & vbCrLf & "ファイル名連番化を行えません。",
                            "ファイル名連番化",
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' The watcher stays off for the whole dialog. The grid is redrawn only when the dialog
        ' reports a name change, and the watcher restarts on CurrentPath either way.
        FileSystemWatcher_Stop()

        cFunDisp.FunctionValueDisplay(CEnum.ControlKey.None)
        Using f As New FrmRename(Me)
            f.Location = DisplayScreen.Bounds.Location

            f.ShowDialog()
            If f.NameChanged = True Then
                cThbnail.Display()
            End If

        End Using
        FileSystemWatcher_Start(CurrentPath)

    End Sub

    Private Sub menuEditReScan_Click(sender As Object, e As EventArgs) Handles menuEditReScan.Click
        ' With no folder selected, only a warning is shown and nothing is scanned.
        If CurrentPath Is Nothing Or CurrentPath = "" Then
            MessageBox.Show("いずれかのフォルダを選択してください。",
                            "ZALVERO 画像取込み",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)
            Exit Sub
        Else
            ' This is a confirmation dialog; cancelling it returns before any of the state below
            ' changes.
            Using f As New FrmAfterDiscover(Me)
                f.Location = DisplayScreen.Bounds.Location

                f.ShowDialog()
                If f.CancelAction = True Then
                    Exit Sub
                End If
            End Using

            ' From here on the form is in discovery mode. The tree stays frozen behind its
            ' snapshot, the grid is erased, the cancel button is lit and enabled, and key
            ' shortcuts are blocked through menuEnableChange.
            TViewOverlapImage(True)
            cThbnail.EraseImage(True)
            stsCancel.BackColor = Color.Gold
            stsCancel.Enabled = True
            menuEnableChange = False

            '無条件で終了するまで動作

            If Not cDiscover Is Nothing Then
                ' A new ClassDiscover replaces the existing one, so the rescan begins with a fresh
                ' object; ReScanFlag is set on that object before Start.
                cDiscover = Nothing
                cDiscover = New ClassDiscover(Me)
            End If

            cDiscover.ReScanFlag = True
            cDiscover.Start(CurrentPath)
        End If

    End Sub


#End Region

#Region "ソートメニュー"
    Private Sub menuDisplay_Sort_Name_ASC_Click(sender As Object, e As EventArgs) Handles menuDisplay_Sort_Name_ASC.Click

        ' The ascending and descending handlers for each key pass the same comparison and differ
        ' only in SortOrder and the OrderName label, so SortOrder is set before Sort runs.
        ' List.Sort is not stable, so items with equal keys may change places. MyNameDisplay and
        ' Display then redraw the view.
        cThbnail.SortOrder = CEnum.Order.ASC
        SortOrderKind = cThbnail.OrderName(CEnum.OderNo.NameAsc)
        cThbnail.ThumbnailList.Sort(AddressOf cSort.SortFileName)
        MyNameDisplay()
        cThbnail.Display()

    End Sub

    Private Sub menuDisplay_Sort_Name_DSC_Click(sender As Object, e As EventArgs) Handles menuDisplay_Sort_Name_DSC.Click

        cThbnail.SortOrder = CEnum.Order.DESC
        SortOrderKind = cThbnail.OrderName(CEnum.OderNo.NameDes)
        cThbnail.ThumbnailList.Sort(AddressOf cSort.SortFileName)
        MyNameDisplay()
        cThbnail.Display()

    End Sub

    Private Sub menuDisplay_Sort_Hight_ASC_Click(sender As Object, e As EventArgs) Handles menuDisplay_Sort_Hight_ASC.Click

        cThbnail.SortOrder = CEnum.Order.ASC
        SortOrderKind = cThbnail.OrderName(CEnum.OderNo.HeightAsc)
        cThbnail.ThumbnailList.Sort(AddressOf cSort.SortImageHeight)
        MyNameDisplay()
        cThbnail.Display()

    End Sub

    Private Sub menuDisplay_Sort_Hight_DSC_Click(sender As Object, e As EventArgs) Handles menuDisplay_Sort_Hight_DSC.Click

        cThbnail.SortOrder = CEnum.Order.DESC
        SortOrderKind = cThbnail.OrderName(CEnum.OderNo.HeightDes)
        cThbnail.ThumbnailList.Sort(AddressOf cSort.SortImageHeight)
        MyNameDisplay()
        cThbnail.Display()

    End Sub

    Private Sub menuDisplay_Sort_Width_ASC_Click(sender As Object, e As EventArgs) Handles menuDisplay_Sort_Width_ASC.Click

        cThbnail.SortOrder = CEnum.Order.ASC
        SortOrderKind = cThbnail.OrderName(CEnum.OderNo.WidthAsc)
        cThbnail.ThumbnailList.Sort(AddressOf cSort.SortImageWidth)
        MyNameDisplay()
        cThbnail.Display()

    End Sub

    Private Sub menuDisplay_Sort_Width_DSC_Click(sender As Object, e As EventArgs) Handles menuDisplay_Sort_Width_DSC.Click

        cThbnail.SortOrder = CEnum.Order.DESC
        SortOrderKind = cThbnail.OrderName(CEnum.OderNo.WidthDsc)
        cThbnail.ThumbnailList.Sort(AddressOf cSort.SortImageWidth)
        MyNameDisplay()
        cThbnail.Display()

    End Sub

    Private Sub menuDisplay_Sort_Size_ASC_Click(sender As Object, e As EventArgs) Handles menuDisplay_Sort_Size_ASC.Click

        cThbnail.SortOrder = CEnum.Order.ASC
        SortOrderKind = cThbnail.OrderName(CEnum.OderNo.SizeAsc)
        cThbnail.ThumbnailList.Sort(AddressOf cSort.SortFileSize)
        MyNameDisplay()
        cThbnail.Display()

    End Sub

    Private Sub menuDisplay_Sort_Size_DSC_Click(sender As Object, e As EventArgs) Handles menuDisplay_Sort_Size_DSC.Click

        cThbnail.SortOrder = CEnum.Order.DESC
        SortOrderKind = cThbnail.OrderName(CEnum.OderNo.SizeDsc)
        cThbnail.ThumbnailList.Sort(AddressOf cSort.SortFileSize)
        MyNameDisplay()
        cThbnail.Display()

    End Sub

    Private Sub menuDisplay_Sort_Create_ASC_Click(sender As Object, e As EventArgs) Handles menuDisplay_Sort_Create_ASC.Click

        cThbnail.SortOrder = CEnum.Order.ASC
        SortOrderKind = cThbnail.OrderName(CEnum.OderNo.CreateAsc)
        cThbnail.ThumbnailList.Sort(AddressOf cSort.SortFileCreeate)
        MyNameDisplay()
        cThbnail.Display()

    End Sub

    Private Sub menuDisplay_Sort_Create_DSC_Click(sender As Object, e As EventArgs) Handles menuDisplay_Sort_Create_DSC.Click

        cThbnail.SortOrder = CEnum.Order.DESC
        SortOrderKind = cThbnail.OrderName(CEnum.OderNo.CreateDsc)
        cThbnail.ThumbnailList.Sort(AddressOf cSort.SortFileCreeate)
        MyNameDisplay()
        cThbnail.Display()

    End Sub

    Private Sub menuDisplay_Sort_Update_ASC_Click(sender As Object, e As EventArgs) Handles menuDisplay_Sort_Update_ASC.Click

        cThbnail.SortOrder = CEnum.Order.ASC
        SortOrderKind = cThbnail.OrderName(CEnum.OderNo.UpdateAsc)
        cThbnail.ThumbnailList.Sort(AddressOf cSort.SortFileUpdate)
        MyNameDisplay()
        cThbnail.Display()

    End Sub

    Private Sub menuDisplay_Sort_Update_DSC_Click(sender As Object, e As EventArgs) Handles menuDisplay_Sort_Update_DSC.Click

        cThbnail.SortOrder = CEnum.Order.DESC
        SortOrderKind = cThbnail.OrderName(CEnum.OderNo.UpdateDsc)
        cThbnail.ThumbnailList.Sort(AddressOf cSort.SortFileUpdate)
        MyNameDisplay()
        cThbnail.Display()

    End Sub

    Private Sub menuDisplay_Sort_User_ASC_Click(sender As Object, e As EventArgs) Handles menuDisplay_Sort_User_ASC.Click

        cThbnail.SortOrder = CEnum.Order.ASC
        SortOrderKind = cThbnail.OrderName(CEnum.OderNo.SpecalAsc)
        cThbnail.ThumbnailList.Sort(AddressOf cSort.SortUserSpecial)
        MyNameDisplay()
        cThbnail.Display()

    End Sub

    Private Sub menuDisplay_Sort_User_DSC_Click(sender As Object, e As EventArgs) Handles menuDisplay_Sort_User_DSC.Click

        cThbnail.SortOrder = CEnum.Order.DESC
        SortOrderKind = cThbnail.OrderName(CEnum.OderNo.SpecalDsc)
        cThbnail.ThumbnailList.Sort(AddressOf cSort.SortUserSpecial)
        MyNameDisplay()
        cThbnail.Display()

    End Sub

    Private Sub menuDisplay_Sort_User_Reset_Click(sender As Object, e As EventArgs) Handles menuDisplay_Sort_User_Reset.Click

        ' Each record's DisplayNo is set to -1 and stored back both in the list and in the
        ' database. A failed database update throws and stops the loop, leaving the earlier
        ' records already changed. The list is then sorted by name ascending through that menu
        ' item.
        For i As Integer = 0 To cThbnail.ThumbnailList.Count - 1
            Dim w As ClassThumbnail.ThumbnailRecord = cThbnail.ThumbnailList(i)
            w.DisplayNo = -1
            cThbnail.ThumbnailList(i) = w
            If Not cDB.UpdateImageRecord(w) Then Throw New Exception("表示並べ替えに失敗しました。")
        Next
        menuDisplay_Sort_Name_ASC.PerformClick()

    End Sub
#End Region

#Region "左ペイン非表示メニュー"
    Private Sub menuDisplay_LeftPaint_Nodisplay_Click(sender As Object, e As EventArgs) Handles menuDisplay_LeftPaint_Nodisplay.Click

        ' The Static value is read from the setting only on the first click, keeps its value
        ' between clicks, and is not written back to cSetting here.
        Static SpliterSpace As Integer = cSetting.SplitSpace

        If SplitContainer.Panel1Collapsed = False Then
            cCommon.LogWrite("左ペイン非表示", CEnum.LogLvl.Outline)
            ' The current distance is saved before the pane is hidden, and set again once it shows.
            SpliterSpace = SplitContainer.SplitterDistance
            SplitContainer.Panel1Collapsed = True
            SplitContainer.Panel2Collapsed = False
            menuDisplay_LeftPaint_Nodisplay.Text = "左ペインを表示(&L)"
        Else
            cCommon.LogWrite("左ペイン表示", CEnum.LogLvl.Outline)
            SplitContainer.Panel1Collapsed = False
            SplitContainer.Panel2Collapsed = False
            SplitContainer.SplitterDistance = SpliterSpace
            menuDisplay_LeftPaint_Nodisplay.Text = "左ペインを非表示(&L)"
        End If
        ' After either change, the help row and the grid are laid out again for the new panel
        ' width.
        cFunDisp.Display()
        cFunDisp.FunctionValueDisplay(CEnum.ControlKey.None)
        cThbnail.ReDisplay()

    End Sub

#End Region

#Region "選択メニューとプロパティメニュー"
    Private Sub menuDisplay_Propaty_Click(sender As Object, e As EventArgs) Handles menuDisplay_Propaty.Click

        Using f As New FrmPropaty(Me)
            ' The selected thumbnail's index is passed in and the information is filled in before
            ' the dialog is shown.
            f.Index = cThbnail.SelectedPoint
            f.InfoDisplay()

            'Screen位置
            f.Location = DisplayScreen.Bounds.Location

            f.ShowDialog()

        End Using

    End Sub
#End Region

#Region "表示メニュー"

    Private Sub menuDisplay_ImageSize_Large_Click(sender As Object, e As EventArgs) Handles menuDisplay_ImageSize_Large.Click

        ' ImageSizeSet redraws the grid at the new size first. The size is then kept in the field
        ' and in the settings, and the scroll bar is recalculated.
        ImageSizeSet(CEnum.ThumbnailBoxSize.Large)
        ThumbnailSize = CEnum.ThumbnailBoxSize.Large
        cSetting.PicBoxSize = CEnum.ThumbnailBoxSize.Large
        cThbnail.VScroolDisplay()

    End Sub

    Private Sub menuDisplay_ImageSize_Medium_Click(sender As Object, e As EventArgs) Handles menuDisplay_ImageSize_Medium.Click

        ImageSizeSet(CEnum.ThumbnailBoxSize.Medium)
        ThumbnailSize = CEnum.ThumbnailBoxSize.Medium
        cSetting.PicBoxSize = CEnum.ThumbnailBoxSize.Medium
        cThbnail.VScroolDisplay()

    End Sub

    Private Sub menuDisplay_ImageSize_Small_Click(sender As Object, e As EventArgs) Handles menuDisplay_ImageSize_Small.Click

        ImageSizeSet(CEnum.ThumbnailBoxSize.Small)
        ThumbnailSize = CEnum.ThumbnailBoxSize.Small
        cSetting.PicBoxSize = CEnum.ThumbnailBoxSize.Small
        cThbnail.VScroolDisplay()

    End Sub

    Private Sub ImageSizeSet(Size As Integer)

        ' Initialize runs after ThumbnailSize is set so that it uses the new size, and Display
        ' then fills the grid.
        cThbnail.ThumbnailSize = Size
        cThbnail.Initialize()
        cThbnail.Display()

    End Sub

    Private Sub menuDisplay_MenuHide_Click(sender As Object, e As EventArgs) Handles menuDisplay_MenuHide.Click

        menuBar.Visible = Not menuBar.Visible
        cSetting.MenuDisplay = menuBar.Visible
        ' The function-key row and the grid are laid out again because showing or hiding the menu
        ' bar changes the space left for them, and the grid is refilled (Initialize alone leaves it
        ' empty).
        cFunDisp.Display()
        cThbnail.ReDisplay()

    End Sub

    Private Sub menuDisplay_FunctionHelp_Click(sender As Object, e As EventArgs) Handles menuDisplay_FunctionHelp.Click

        ' Each click flips the help row; showing it again also resets it to the no-modifier
        ' labels.
        If cFunDisp.FunctionDisplayFlag = True Then
            cCommon.LogWrite("メニュー→表示→ファンクションボタンヘルプ非表示", CEnum.LogLvl.Outline)
            cFunDisp.FunctionDisplayFlag = False
            cSetting.FunctionDisplay = False
        Else
            cCommon.LogWrite("メニュー→表示→ファンクションボタンヘルプ表示", CEnum.LogLvl.Outline)
            cFunDisp.FunctionDisplayFlag = True
            cSetting.FunctionDisplay = True
            cFunDisp.FunctionValueDisplay(CEnum.ControlKey.None)
        End If
        cThbnail.ReDisplay()

    End Sub

    Private Sub menuDisplay_ResetLocation_Click(sender As Object, e As EventArgs) Handles menuDisplay_ResetLocation.Click


        ' The window is restored to Normal first so the new location and size apply to the normal
        ' window. For a screen 1920 wide and a FormWidth of 1201, (1920 - 1201) / 2 is 359.5,
        ' which CInt rounds to the even value 360.
        If Me.WindowState = FormWindowState.Maximized Then Me.WindowState = FormWindowState.Normal
        Dim DispLocationX As Integer = CInt((Screen.PrimaryScreen.Bounds.Width - FormWidth) / 2)
        Dim DispLocationY As Integer = CInt((Screen.PrimaryScreen.Bounds.Height - FormHeight) / 2)
        ' The splitter width 170 is both saved to the settings and applied to the splitter below.
        cSetting.SplitSpace = 170
        cSetting.FrmMainLocationX = DispLocationX
        cSetting.FrmMainLocationY = DispLocationY
        cSetting.FrmMainSizeX = FormWidth
        cSetting.FrmMainSizeY = FormHeight

        Me.Location = New Point(DispLocationX, DispLocationY)
        Me.Size = New Size(FormWidth, FormHeight)

        SplitContainer.SplitterDistance = 170
        cThbnail.ReDisplay()

    End Sub
#End Region

#Region "取込み設定メニュー"
    Private Sub menuSetting_Picture_Import_Range_Click(sender As Object, e As EventArgs) Handles menuSetting_Picture_Import_Range.Click
        ' The label's text is itself the mode. Any text other than "Single" becomes "Single".
        If stsSearchMode.Text = "Single" Then
            stsSearchMode.Text = "Multi"
            stsSearchMode.BackColor = Color.LightBlue
        Else
            stsSearchMode.Text = "Single"
            stsSearchMode.BackColor = SystemColors.Control
        End If

    End Sub
#End Region

#Region "外観メニュー"

    Private Sub mneuSettingStyle_Click(sender As Object, e As EventArgs) Handles mneuSettingStyle.Click

        ' Clicking the parent menu keeps the first checked item in the order Simple, Classic,
        ' Explorer and unchecks the others. With none checked, all stay unchecked.
        If menuStyleSimple.Checked = True Then

            menuStyleExplorer.Checked = False
            menuStyleClassic.Checked = False

        ElseIf menuStyleClassic.Checked = True Then

            menuStyleSimple.Checked = False
            menuStyleExplorer.Checked = False

        ElseIf menuStyleExplorer.Checked = True Then

            menuStyleClassic.Checked = False
            menuStyleSimple.Checked = False

        End If

        cThbnail.StyleFitting()

    End Sub

    Private Sub menuStyleSimple_Click(sender As Object, e As EventArgs) Handles menuStyleSimple.Click

        ' Each style item checks itself and clears the other two, so at most one style is checked
        ' after these handlers.
        menuStyleSimple.Checked = True
        menuStyleClassic.Checked = False
        menuStyleExplorer.Checked = False

        cThbnail.StyleFitting()

    End Sub


    Private Sub menuStyleClassic_Click(sender As Object, e As EventArgs) Handles menuStyleClassic.Click

        menuStyleSimple.Checked = False
        menuStyleClassic.Checked = True
        menuStyleExplorer.Checked = False

        cThbnail.StyleFitting()

    End Sub


    Private Sub menuStyleExplorer_Click(sender As Object, e As EventArgs) Handles menuStyleExplorer.Click

        menuStyleSimple.Checked = False
        menuStyleClassic.Checked = False
        menuStyleExplorer.Checked = True

        cThbnail.StyleFitting()

    End Sub

    Private Sub menuSettingDragImage_Click(sender As Object, e As EventArgs) Handles menuSettingDragImage.Click
        ' The setting is saved immediately after each toggle.
        menuSettingDragImage.Checked = Not menuSettingDragImage.Checked
        cSetting.DragImage = menuSettingDragImage.Checked
        cSetting.Save()
    End Sub

#End Region

#Region "システム設定メニュー"

    Private Sub menu_system_setting_Click(sender As Object, e As EventArgs) Handles menu_system_setting.Click

        ' The settings dialog opens at the top-left corner of DisplayScreen.
        Using f As New FrmEviroment(Me)
            f.Location = DisplayScreen.Bounds.Location
            f.ShowDialog()
        End Using

    End Sub

#End Region

#Region "超クイック比べメニュー"
    Private Sub menuImageQuickCompare_Click(sender As Object, e As EventArgs) Handles menuImageQuickCompare.Click

        ' The flag stops a second quick search from starting while one is open; a second attempt
        ' only beeps and warns.
        If ImageQuickSearch_isRun Then
            Beep()
            MessageBox.Show("クイック検索が、既に進行中です。",
                "警告",
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ImageQuickSearch_isRun = True
        ' While the dialog is open, the watcher is stopped and the scroll bar is hidden. After it
        ' closes, the count goes up by one whatever the outcome, focus returns to the tree, the
        ' watcher restarts, the scroll bar is shown again and the flag is cleared.
        FileSystemWatcher_Stop()
        VScrollBar.Visible = False
        cFunDisp.FunctionValueDisplay(CEnum.ControlKey.None)
        Using f As New FrmQuickSearch(Me)
            f.ShowDialog()
        End Using
        Act.QuickCompareCount += 1
        TView.Focus()
        FileSystemWatcher_Start(CurrentPath)
        VScrollBar.Visible = True
        ImageQuickSearch_isRun = False

    End Sub
#End Region


#End Region

End Class
