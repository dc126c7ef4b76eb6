' Builds the folder tree on the main form and keeps it in step with disk and database. TViewCreate
' fills a root "PC" node with five special folders and the fixed and network drives, then attaches
' the label-edit and F2 handlers. TView_BeforeExpand takes the expand event arguments and loads
' one level of subfolders on demand. A rename goes from F2 to UpdateFolderName, then BeginEdit,
' TView_BeforeLabelEdit and TView_AfterLabelEdit. That last step rewrites database folder rows,
' moves the folder, clears matching cached comparison entries and updates CurrentPath. The OldPath
' field and FolderList are shared between these steps.
Imports System.IO

Public Class ClassTreeView
    Private fMain As FrmMain
    Public WriteOnly Property fromRefarence() As FrmMain
        Set(ByVal value As FrmMain)
            fMain = value
        End Set
    End Property
    ''' <summary>
    ''' Values are image indexes given to each node for its normal and its selected icon.
    ''' </summary>
    Public Enum TreeViewIcon As Integer
        Computer = 0
        Drive = 1
        NetworkDrive = 2
        OpticalDrive = 3
        Removable = 4
        Folder = 5
        SelectedFolder = 6
        Unknown = 7
        Download = 8
        Desktop = 9
        Documnet = 10
        Picture = 11
        Video = 12
        Music = 13
    End Enum
    Public Const InitSplitDistance As Integer = 170
    ''' <summary>
    ''' Percentage of the form width that Resized uses as the splitter's upper limit.
    ''' </summary>
    Private Const MaxSpliter As Integer = 30
    ''' <summary>
    ''' Set by UpdateFolderName and TView_AfterLabelEdit to the current folder path after
    ''' PathDeForming.
    ''' </summary>
    Private OldPath As String = Nothing
    Public Structure FolderRecoed
        Public FolderNo As Integer
        Public FolderName As String
    End Structure
    ''' <summary>
    ''' Filled by the database object's GetFolderLike during a rename, then rewritten in place with
    ''' the new path.
    ''' </summary>
    Public FolderList As New List(Of FolderRecoed)
    Public Sub New(ByVal f As FrmMain)
        fromRefarence = f
    End Sub
    ''' <summary>
    ''' Keeps the splitter between 212 pixels and 30% of the form width, and the larger of the two
    ''' wins. A width of 1000 gives a limit of 300, so a distance of 350 becomes 300 and 150 becomes
    ''' 212. A width of 600 gives 180, which is raised to 212. Nothing changes while minimized.
    ''' </summary>
    Public Sub Resized()
        If fMain.WindowState = FormWindowState.Minimized Then Exit Sub

        Dim sDis As Integer = fMain.Width * MaxSpliter / 100
        If sDis < 212 Then
            sDis = 212
        End If
        If fMain.SplitContainer.SplitterDistance >= sDis Then
            fMain.SplitContainer.SplitterDistance = sDis
        ElseIf fMain.SplitContainer.SplitterDistance <= 212 Then
            fMain.SplitContainer.SplitterDistance = 212
        End If

        ' The tree fills the left panel below a 45-pixel top strip and stays 3 pixels narrower
        ' than the splitter distance.
        fMain.TView.SetBounds(0, 45, fMain.SplitContainer.SplitterDistance - 3, fMain.pnlLeft.Height - 45)
        fMain.BottonLocationChange()
    End Sub
    ''' <summary>
    ''' Rebuilds the tree from scratch: it clears all nodes, then adds the root with its
    ''' special-folder and drive children. Special folders use their Japanese caption as both key
    ''' and text, and TView_BeforeExpand and UpdateFolderName match against those captions.
    ''' </summary>
    Public Sub TViewCreate()
        Dim dInfo() As System.IO.DriveInfo = System.IO.DriveInfo.GetDrives()
        Dim DrvLabel As String
        Dim ImageIndex As Integer
        '区切り文字の設定
        fMain.TView.PathSeparator = "\"
        fMain.TView.Nodes.Clear()
        'ルートノードの作成
        Dim rootNode As System.Windows.Forms.TreeNode = New TreeNode("PC", CInt(TreeViewIcon.Computer), CInt(TreeViewIcon.Computer))
        '子 ノードの作成
        ImageIndex = TreeViewIcon.Desktop
        rootNode.Nodes.Add("デスクトップ", "デスクトップ", ImageIndex, ImageIndex)
        ImageIndex = TreeViewIcon.Documnet
        rootNode.Nodes.Add("ドキュメント", "ドキュメント", ImageIndex, ImageIndex)
        ImageIndex = TreeViewIcon.Picture
        rootNode.Nodes.Add("ピクチャ", "ピクチャ", ImageIndex, ImageIndex)
        ImageIndex = TreeViewIcon.Video
        rootNode.Nodes.Add("ビデオ", "ビデオ", ImageIndex, ImageIndex)
        ImageIndex = TreeViewIcon.Music
        rootNode.Nodes.Add("ミュージック", "ミュージック", ImageIndex, ImageIndex)

        For Each tDrv As System.IO.DriveInfo In dInfo
            ' VolumeLabel throws for a drive that is not ready; the label is then empty and the
            ' text becomes " (D:)".
            Try
                Select Case tDrv.DriveType
                    Case System.IO.DriveType.CDRom
                        ImageIndex = TreeViewIcon.OpticalDrive
                    Case System.IO.DriveType.Fixed
                        ImageIndex = TreeViewIcon.Drive
                    Case System.IO.DriveType.Network
                        ImageIndex = TreeViewIcon.NetworkDrive
                    Case System.IO.DriveType.NoRootDirectory
                        ImageIndex = TreeViewIcon.Unknown
                    Case System.IO.DriveType.Ram
                        ImageIndex = TreeViewIcon.Unknown
                    Case System.IO.DriveType.Removable
                        ImageIndex = TreeViewIcon.Removable
                    Case System.IO.DriveType.Unknown
                        ImageIndex = TreeViewIcon.Unknown
                End Select
                DrvLabel = tDrv.VolumeLabel
            Catch ex As Exception
                DrvLabel = ""
            End Try


            ' Only fixed and network drives are added. Text is "label (X:)", e.g. "Data (C:)", or
            ' "/ (/)" for the root under Mono on Linux.
            ' BeforeExpand of the root reads the drive back from the key, e.g. "C:\".
            If tDrv.DriveType = DriveType.Fixed Or tDrv.DriveType = DriveType.Network Then
                rootNode.Nodes.Add(tDrv.Name, DrvLabel & " (" & tDrv.Name.TrimEnd("\"c) + ")",
                                       ImageIndex, ImageIndex)
            End If
        Next
        fMain.TView.Nodes.Add(rootNode)
        fMain.TView.TopNode.Expand()

        fMain.TView.SelectedNode = fMain.TView.Nodes(0)
        fMain.TView.Focus()

        'フォルダー名編集用
        fMain.TView.LabelEdit = True
        ' Handlers are added on every call, so calling TViewCreate again attaches them a second
        ' time and each then runs twice per event.
        AddHandler fMain.TView.BeforeLabelEdit, AddressOf TView_BeforeLabelEdit
        AddHandler fMain.TView.AfterLabelEdit, AddressOf TView_AfterLabelEdit
        AddHandler fMain.TView.KeyUp, AddressOf TView_KeyUp

    End Sub
    ''' <summary>
    ''' Only one level below the expanded node is read. Inside the root branch, children are
    ''' replaced without sorting. Elsewhere, children are sorted with cSort.SortFolderPath, and each
    ''' one with subfolders gets a placeholder child so it shows an expand button until its own
    ''' expansion replaces it.
    ''' </summary>
    Public Sub TView_BeforeExpand(ByVal EventArgs As System.Windows.Forms.TreeViewCancelEventArgs)

        Dim currentNode As TreeNode = EventArgs.Node
        Dim rootNode As TreeNode = New TreeNode("PC", CInt(TreeViewIcon.Computer), CInt(TreeViewIcon.Computer))

        ' The root is recognised by its text matching the "PC" caption of a freshly built root
        ' node.
        If currentNode.Text = rootNode.Text Then
            ' ルートディレクトリより下の階層のフォルダーを取得
            'デスクトップ，ドキュメント等の特殊フォルダを展開
            Dim i As Integer
            For i = 0 To currentNode.Nodes.Count - 1
                Dim pcNode As TreeNode = currentNode.Nodes(i)
                Dim targetFolder As String = Nothing

                If pcNode.Text = "デスクトップ" Then
                    targetFolder = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                End If
                If pcNode.Text = "ドキュメント" Then
                    targetFolder = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
                End If
                If pcNode.Text = "ピクチャ" Then
                    targetFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
                End If
                If pcNode.Text = "ビデオ" Then
                    targetFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyVideos)
                End If
                If pcNode.Text = "ミュージック" Then
                    targetFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyMusic)
                End If
                ' Special folders get their path from Environment. Other root children are drives,
                ' whose path is their key, the drive name: "Data (C:)" gives "C:\".
                If targetFolder = Nothing Then
                    targetFolder = pcNode.Name
                End If

                ' Expanding the root lists one level under every child and replaces what each
                ' held. These nodes get no "dummy" child. A special folder that does not exist
                ' (e.g. Desktop on Linux) is left empty.
                If Not Directory.Exists(targetFolder) Then Continue For
                Dim subDirectoryList As String() = Directory.GetDirectories(targetFolder, "*", SearchOption.TopDirectoryOnly)
                If subDirectoryList Is Nothing Then Exit Sub
                If Not IsNothing(subDirectoryList) Then
                    pcNode.Nodes.Clear()

                    For Each subDirectory As String In subDirectoryList

                        ' 隠しディレクトリ，オフラインディレクトリ，システムディレクトリなら追加しない
                        Dim createFlag As Boolean = True
                        ' A folder is left out when any of Hidden, Offline, System or Temporary is
                        ' set; for example, Hidden with ReadOnly is skipped, while ReadOnly alone
                        ' is kept.
                        Dim attributes As FileAttributes = File.GetAttributes(subDirectory)
                        If (attributes And FileAttributes.Hidden) = FileAttributes.Hidden Then
                            createFlag = False
                        End If
                        If (attributes And FileAttributes.Offline) = FileAttributes.Offline Then
                            createFlag = False
                        End If
                        If (attributes And FileAttributes.System) = FileAttributes.System Then
                            createFlag = False
                        End If
                        If (attributes And FileAttributes.Temporary) = FileAttributes.Temporary Then
                            createFlag = False
                        End If

                        If (createFlag) Then
                            ' The node key is the full path and the text is only the last segment;
                            ' for example, key "C:\Photos" has text "Photos".
                            pcNode.Nodes.Add(subDirectory,
                                            Path.GetFileName(subDirectory),
                                            CInt(TreeViewIcon.Folder),
                                            CInt(TreeViewIcon.SelectedFolder))
                        End If

                    Next
                End If
            Next
            Exit Sub
        End If

        ' FullPath is built from node texts, not keys, so a drive appears by its caption, as in
        ' "PC\Data (C:)\Photos", and that text path is what GetPathWithTreeView receives.
        Dim currentPath As String = currentNode.FullPath
        Dim folderPath As String = Nothing
        Dim errMsg As String = ""
        Dim convertedPath As String = fMain.cCommon.GetPathWithTreeView(currentPath)
        ' convertedPath is compared with FullPath minus its leading "PC\". When it still starts with
        ' "PC\", the first two segments are dropped: "PC\X\Y\Z" gives "\Y\Z".
        If convertedPath <> currentPath.Substring(3, Len(currentPath) - 3).Replace("\\", "\") Then
            If convertedPath.StartsWith("PC\") Then
                Dim tmpList As String() = Split(convertedPath, "\")
                Dim i As Integer
                For i = 2 To UBound(tmpList)
                    folderPath = folderPath & "\" & tmpList(i)
                Next i
            Else
                folderPath = convertedPath
            End If
        Else
            folderPath = convertedPath
        End If

        ' When a folder has been removed since the tree was built, the expansion is cancelled, so
        ' the node keeps its current children.
        If Not Directory.Exists(folderPath) Then
            fMain.MessageDisplay("既に、このフォルダは存在しません。", True)
            fMain.PlaySound(CEnum.SoundEffect.Error)
            EventArgs.Cancel = True
            Exit Sub
        End If


        Dim childDirectoryList() As String = Nothing
        ' A folder that cannot be read shows the error and leaves the node as it was; the
        ' expansion is not cancelled.
        Try
            childDirectoryList = Directory.GetDirectories(folderPath, "*", SearchOption.TopDirectoryOnly)
        Catch ex As Exception                   '読めないフォルダ
            errMsg = ex.Message
        End Try
        If childDirectoryList Is Nothing Then
            MessageBox.Show("エラーが発生しました。" & vbCrLf & errMsg, "エラーが発生", MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim tmpNameArry As New List(Of String)(childDirectoryList)
        ' Children are ordered by cSort.SortFolderPath before being added, and Clear below also
        ' removes the "dummy" placeholder.
        tmpNameArry.Sort(AddressOf fMain.cSort.SortFolderPath)
        childDirectoryList = tmpNameArry.ToArray
        currentNode.Nodes.Clear()
        For Each subDirectory As String In childDirectoryList
            ' 隠しディレクトリ，オフラインディレクトリ，システムディレクトリなら追加しない
            Dim createFlag As Boolean = True
            Dim attributes As FileAttributes = File.GetAttributes(subDirectory)
            If (attributes And FileAttributes.Hidden) = FileAttributes.Hidden Then
                createFlag = False
            End If
            If (attributes And FileAttributes.Offline) = FileAttributes.Offline Then
                createFlag = False
            End If
            If (attributes And FileAttributes.System) = FileAttributes.System Then
                createFlag = False
            End If
            If (attributes And FileAttributes.Temporary) = FileAttributes.Temporary Then
                createFlag = False
            End If


            If (createFlag) Then
                Dim newNode = currentNode.Nodes.Add(subDirectory,
                                                    Path.GetFileName(subDirectory),
                                                    CInt(TreeViewIcon.Folder),
                                                    CInt(TreeViewIcon.SelectedFolder))
                ' Each shown subfolder is probed one level deeper only to decide on the
                ' placeholder. For Each keeps the array it started with, so reusing
                ' childDirectoryList here does not disturb the outer loop.
                errMsg = ""
                Try
                    childDirectoryList = Directory.GetDirectories(subDirectory, "*", SearchOption.TopDirectoryOnly)
                Catch ex As Exception           '読めないフォルダ
                    errMsg = ex.Message
                    childDirectoryList = Nothing
                End Try

                ' A failed probe shows the error and ends the method, so siblings that come after
                ' it in sort order are not added.
                If childDirectoryList Is Nothing Then
                    MessageBox.Show("エラーが発生しました。" & vbCrLf & errMsg, "エラーが発生", MessageBoxButtons.OK,
                                    MessageBoxIcon.Error)
                    Exit Sub
                End If
                ' The "dummy" child gives the node an expand button and is cleared when the node
                ' itself is expanded.
                If childDirectoryList.Length > 0 Then newNode.Nodes.Add("dummy")
            End If
        Next

    End Sub
    ''' <summary>
    ''' Deletes the folder in CurrentPath through cDirectoryIO and, on success, removes the selected
    ''' node, so the selected node must be the one for CurrentPath. The local OldPath hides the
    ''' field of the same name, which stays unchanged.
    ''' </summary>
    Public Sub menustripDeleteFolder()
        ' Or evaluates both sides, but in Visual Basic comparing Nothing with "" gives True, so a
        ' Nothing path does not throw here.
        If fMain.CurrentPath Is Nothing Or fMain.CurrentPath = "" Then
            MessageBox.Show("フォルダを選択してから削除を選択してください。", "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        Dim OldPath As String = fMain.CurrentPath
        Dim errMsg As String = Nothing
        If Not (fMain.cDirectoryIO.DeleteDirectory(OldPath, errMsg)) Then
            MessageBox.Show(errMsg, "フォルダーの削除失敗", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            fMain.TView.SelectedNode.Remove()
            fMain.MessageDisplay(OldPath & "を削除しました。", False)
        End If
    End Sub
    ''' <summary>
    ''' Only checks and starts editing; the rename itself happens in TView_AfterLabelEdit once
    ''' typing ends.
    ''' </summary>
    Public Sub UpdateFolderName()
        If (fMain.CurrentPath Is Nothing Or fMain.CurrentPath = "") Then Exit Sub

        OldPath = fMain.cCommon.PathDeForming(fMain.CurrentPath)
        If OldPath Is Nothing OrElse OldPath = "" Then
            fMain.MessageDisplay("先にフォルダを選択してください。", True)
            fMain.PlaySound(CEnum.SoundEffect.Cation)
            Exit Sub
        End If

        If OldPath = "PC" Then
            fMain.MessageDisplay("PCは改名できません。", True)
            fMain.PlaySound(CEnum.SoundEffect.Cation)
            Exit Sub
        End If

        Dim ok As Boolean = True
        ' Special-folder nodes are matched by key, which TViewCreate set equal to their Japanese
        ' caption.
        If fMain.TView.SelectedNode.Name = "デスクトップ" Then ok = False
        If fMain.TView.SelectedNode.Name = "ドキュメント" Then ok = False
        If fMain.TView.SelectedNode.Name = "ピクチャ" Then ok = False
        If fMain.TView.SelectedNode.Name = "ビデオ" Then ok = False
        If fMain.TView.SelectedNode.Name = "ミュージック" Then ok = False
        If ok = False Then
            fMain.MessageDisplay(fMain.TView.SelectedNode.Name & " は改名できません。", True)
            fMain.PlaySound(CEnum.SoundEffect.Cation)
            Exit Sub
        End If
        ' BeginEdit raises BeforeLabelEdit, which still refuses the drive nodes directly under the
        ' root.
        fMain.TView.SelectedNode.BeginEdit()
    End Sub

    '＊＊＊フォルダーの編集制御＊＊＊
    Private Sub TView_BeforeLabelEdit(ByVal sender As Object, ByVal e As NodeLabelEditEventArgs)
        'PC とその直下（特殊フォルダ、ドライブ）は編集しない
        If (e.Node.Parent Is Nothing OrElse e.Node.Parent.Parent Is Nothing) Then
            e.CancelEdit = True
        End If
    End Sub
    'ラベル編集後　フォルダー名変更
    Private Sub TView_AfterLabelEdit(ByVal sender As Object, ByVal e As NodeLabelEditEventArgs)
        ' Label is Nothing when the user cancels the edit, and the root has no parent, so neither
        ' case renames anything.
        If (e.Label Is Nothing OrElse e.Node.Parent Is Nothing) Then
            Exit Sub
        End If

        Dim noeditNode As TreeNode
        '同名のフォルダがないか調べる
        For Each noeditNode In e.Node.Parent.Nodes
            ' Siblings are compared by displayed text, leaving out the edited node itself.
            If (noeditNode IsNot e.Node) AndAlso
                    noeditNode.Text = e.Label Then
                fMain.MessageDisplay("同名のフォルダが既に存在しています。", True)
                fMain.PlaySound(CEnum.SoundEffect.Warning)
                '編集をキャンセルする
                e.CancelEdit = True
                Exit Sub
            End If
        Next noeditNode
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        'フォルダ名称をチェック
        Dim newPath As String = fMain.cCommon.GetPathWithTreeView(fMain.TView.SelectedNode.FullPath)
        newPath = fMain.cCommon.PathDeForming(newPath)
        Dim pos As Integer = newPath.LastIndexOf("\")
        newPath = newPath.Substring(0, pos + 1) & e.Label

        ' OldPath is set again from CurrentPath, so it is also right when editing began by
        ' clicking the label rather than through UpdateFolderName.
        OldPath = fMain.cCommon.PathDeForming(fMain.CurrentPath)

        If Directory.Exists(newPath) Then
            fMain.MessageDisplay("新しいフォルダが既に存在しています。", True)
            fMain.PlaySound(CEnum.SoundEffect.Warning)
            System.Windows.Forms.Cursor.Current = Cursors.Default
            e.CancelEdit = True
            Exit Sub
        End If
        ' Database rows are rewritten before the folder is moved. If the database update fails,
        ' nothing on disk has changed yet; if the move fails, the rows are written back.
        fMain.cDB.GetFolderLike(OldPath, FolderList)
        ' The copy holds separate values because FolderRecoed is a Structure, so rewriting
        ' FolderList below leaves OldFolderList with the original names for the rollback.
        Dim OldFolderList As New List(Of FolderRecoed)(FolderList)
        For i As Integer = 0 To FolderList.Count - 1
            Dim tmp As FolderRecoed
            tmp = FolderList(i)
            Dim Path As String = tmp.FolderName
            ' Replace changes every occurrence; with OldPath "C:\Photos\Old", "C:\Photos\Old\2020"
            ' becomes "C:\Photos\New\2020".
            Path = Path.Replace(OldPath, newPath)
            tmp.FolderName = Path
            FolderList(i) = tmp
        Next


        If fMain.cDB.UpdateFolderName(FolderList) = False Then
            fMain.PlaySound(CEnum.SoundEffect.Error)
            fMain.MessageDisplay("フォルダの改名に失敗しました。", True)
            fMain.cCommon.LogWrite("フォルダの改名に失敗しました。 DB Update", CEnum.LogLvl.Outline)
            System.Windows.Forms.Cursor.Current = Cursors.Default
            e.CancelEdit = True
            Exit Sub
        End If

        Try
            Directory.Move(OldPath, newPath)
        Catch ex As Exception
            fMain.PlaySound(CEnum.SoundEffect.Error)
            fMain.MessageDisplay("フォルダの改名に失敗しました。", True)
            fMain.cCommon.LogWrite("フォルダの改名に失敗しました。" & ex.ToString, CEnum.LogLvl.Outline)
            fMain.cDB.UpdateFolderName(OldFolderList)                   'DB を元に戻す
            System.Windows.Forms.Cursor.Current = Cursors.Default
            e.CancelEdit = True
            Exit Sub
        End Try


        'メモリ上の問題画像キャッシュを更新
        Dim idList As New List(Of Long)
        ' Entries are matched by substring against the absolute old path. Their IDs are gathered
        ' first and passed to NearImageGetCache in a second loop, outside the enumeration of
        ' NearImageDic.
        For Each item As KeyValuePair(Of Long, ClassImageCompare.CompCacheRecord) In fMain.cImageCompare.NearImageDic
            Dim image As ClassImageCompare.CompCacheRecord = item.Value
            If InStr(image.FullPath, IO.Path.GetFullPath(OldPath)) > 0 Then   'Mono では区切りが / と \ で異なる
                idList.Add(image.ID)
            End If
        Next
        ' dammy only receives output from NearImageGetCache; its contents are not used here.
        Dim dammy As New ClassImageCompare.CompCacheRecord
        For Each id As Long In idList
            fMain.cImageCompare.NearImageGetCache(id, dammy, True)
        Next
        ' CurrentPath takes the new folder in the form PathForming produces, and the tree applies
        ' the new label itself because CancelEdit stays unset.
        fMain.CurrentPath = fMain.cCommon.PathForming(newPath)


        System.Windows.Forms.Cursor.Current = Cursors.Default
        fMain.MessageDisplay("フォルダの改名が終了しました。", False)
        fMain.PlaySound(CEnum.SoundEffect.Fanfare)

    End Sub


    ''' <summary>
    ''' F2 on a selected node runs the rename checks in UpdateFolderName.
    ''' </summary>
    Public Sub TView_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)
        Dim currentTView As TreeView = CType(sender, TreeView)
        If e.KeyCode = Keys.F2 AndAlso currentTView.SelectedNode IsNot Nothing Then
            UpdateFolderName()
        End If
    End Sub

End Class
