' Runs a quick similarity search for one image that the user drops onto the form, either as a
' local file or as text holding an image URL. A drop copies or downloads the image into the work
' folder, and ScarchTimer then starts ScarchStart, which reads the image and calls ComapreStart.
' ComapreStart hashes the image and hands it to the shared comparer as a single thumbnail record
' with ID -1. Matches come back through ResultQ_ReadWrite, and DisplayTimer drains them into
' lvResult for as long as isScarching stays True. The main form's thumbnail list is moved into
' ArchiveThumbnailList on load and put back on close, because a search replaces that list with the
' single dropped record.
Partial Public Class FrmQuickSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Main form reference, set once in the constructor through fromRefarence; every settings,
    ''' file, database and comparison service is reached through it.
    ''' </summary>
    Private fMain As FrmMain
    Public WriteOnly Property fromRefarence() As FrmMain
        Set(ByVal obj As FrmMain)
            fMain = obj
        End Set
    End Property

    ''' <summary>
    ''' One hit: the file path and its similarity percent. ResultQ_ReadWrite treats a Nothing or
    ''' empty FullPath as a read request, so a record to be stored must carry a path.
    ''' </summary>
    Public Structure CompareRecord
        Public FullPath As String
        Public Percent As Single
    End Structure

    ''' <summary>
    ''' Filled by the comparison and drained by DisplayTimer; all access goes through
    ''' ResultQ_ReadWrite under ResultQLock.
    ''' </summary>
    Dim ResultQ As Queue(Of CompareRecord)

    ''' <summary>
    ''' Set by _DragEnter: True when the dragged data has text but no file list. It chooses the URL
    ''' branch in _DragDrop and decides whether the file dates are read or Now is used.
    ''' </summary>
    Private URLFlag As Boolean = False
    Public DropFiles As String() = Nothing
    Public URLStr As String = Nothing

    ''' <summary>
    ''' Where the image came from, either the dropped path or the URL. It is shown in the
    ''' full-screen viewer and keeps the source file itself out of the results.
    ''' </summary>
    Private OriginalPath As String
    ''' <summary>
    ''' Work-folder copy of the dropped image; GetSourceImage deletes it once the image has been
    ''' read.
    ''' </summary>
    Private GetFileFullPath As String
    Private SourceImage As Image
    Private FileSize As Integer
    Private CreateDate As DateTime
    Private UpdateDate As DateTime
    ''' <summary>
    ''' Holds the main form's thumbnail records while this form is open, from ArchiveThumbnail until
    ''' RestoreThumbnail.
    ''' </summary>
    Private ArchiveThumbnailList As New List(Of ClassThumbnail.ThumbnailRecord)
    ''' <summary>
    ''' Hits already shown, used for the duplicate check, the hit count and the final sort.
    ''' </summary>
    Private DisplayList As List(Of CompareRecord)
    Private RetryFlag As Boolean = False
    Private ReadOnly ResultQLock As New Object

    ''' <summary>
    ''' fromRefarence must be assigned before fMain is used to register this form with cDB.
    ''' </summary>
    Public Sub New(f As FrmMain)
        InitializeComponent()

        fromRefarence = f
        DisplayList = New List(Of CompareRecord)
        ResultQ = New Queue(Of CompareRecord)

        fMain.cDB.Set_FrmQuick = Me

    End Sub

    ''' <summary>
    ''' Restores the threshold radio from the saved settings and offers to delete a cache file when
    ''' CacheElapsedTime reports more than 50, the figure the message presents in hours. If no cache
    ''' file exists, btnDeletCache keeps its designer state.
    ''' </summary>
    Private Sub FrmQuickSearch_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim elapsed As Integer
        fMain.cCompSet.Load()
        Call SetMacthPercent()
        If System.IO.File.Exists(fMain.cFileOpe.Cache) Then
            elapsed = fMain.cFileOpe.CacheElapsedTime()
            If elapsed > 50 Then
                If MessageBox.Show("キャッシュファイルは、" & elapsed.ToString & "時間前に作成されています。" & vbCrLf _
                                         & vbCrLf & "このキャッシュファイルを使い続けますか？", "キャッシュが古くなっています。",
                                         MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    fMain.cFileOpe.DeleteImageCompareCache()
                    btnDeletCache.Enabled = False
                Else
                    btnDeletCache.Enabled = True
                End If
            Else
                btnDeletCache.Enabled = True
            End If
        End If
        ' Must happen before any search, since ComapreStart clears ThumbnailList and fills it with
        ' the dropped image only.
        Call ArchiveThumbnail()
        picDrop.AllowDrop = True

    End Sub

    Private Sub btnDeletCache_Click(sender As Object, e As EventArgs) Handles btnDeletCache.Click

        If MessageBox.Show("キャッシュファイルを削除します。", "削除確認",
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            Exit Sub
        End If
        fMain.cFileOpe.DeleteImageCompareCache()
        btnDeletCache.Enabled = False

    End Sub

    Private Sub btnReScarch_Click(sender As Object, e As EventArgs) Handles btnReScarch.Click

        ' Only a search whose image was read is run again: after a refused or unreadable drop
        ' SourceImage is Nothing.
        If SourceImage Is Nothing Then Exit Sub
        ' Reuses the SourceImage already in memory; the work copy was deleted when it was first
        ' read.
        RetryFlag = True
        DisplayList.Clear()
        ResultQ.Clear()
        lvResult.Items.Clear()
        picResult.Image = Nothing
        Call ScarechDisplay(True)
        lblCount.Text = "該当：     0件"
        fMain.cCommon.DoEvents()
        ' DisplayTimer is armed before ComapreStart so hits are drained as soon as they arrive.
        isScarching = True
        DisplayTimer.Interval = 100
        DisplayTimer.Enabled = True
        Call ComapreStart()

    End Sub

    ''' <summary>
    ''' Resets the form to its empty state. _DragDrop calls it through PerformClick before each new
    ''' drop, and ScarchStart calls it when the image cannot be read.
    ''' </summary>
    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click

        RetryFlag = False
        GetFileFullPath = ""
        picDrop.Image = Nothing
        SourceImage = Nothing
        lblLocation.Text = "場　所："
        lblCreate.Text = "作成日："
        lblUpdate.Text = "更新日："
        lblSize.Text = "サイズ："
        lblWidth.Text = "幅　　："
        lblHeight.Text = "高さ　："
        lblCount.Text = "該当：     0件"
        MessageDisplay = "収録されている全画像が検索対象です。"
        lblPath.Text = ""
        lblMessage.Text = ""
        lblDrop.Visible = True
        lvResult.Items.Clear()
        picResult.Image = Nothing
        ProgressBarValue = 0
        DisplayList.Clear()
        ResultQ.Clear()

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        ' Blocks until the comparer has stopped, then restores the idle buttons.
        Call CompareCancel()
        MessageDisplay = "画像比較をキャンセルしました。"
        Call ScarechDisplay(False)

    End Sub

    Private Sub btnEnd_Click(sender As Object, e As EventArgs) Handles btnEnd.Click

        Close()

    End Sub

    Private Sub FrmQuickSearch_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' The comparison is stopped first so it is no longer running against this form while it
        ' closes.
        Call CompareCancel()
        ' Saves the chosen threshold as an index from 1 to 8, the reverse of SetMacthPercent;
        ' radPerfect falls through to 8.
        If rad70.Checked Then
            fMain.cCompSet.Match_Percent(CEnum.CompareMethed.Quick) = 1
        ElseIf rad75.Checked Then
            fMain.cCompSet.Match_Percent(CEnum.CompareMethed.Quick) = 2
        ElseIf rad80.Checked Then
            fMain.cCompSet.Match_Percent(CEnum.CompareMethed.Quick) = 3
        ElseIf rad85.Checked Then
            fMain.cCompSet.Match_Percent(CEnum.CompareMethed.Quick) = 4
        ElseIf rad90.Checked Then
            fMain.cCompSet.Match_Percent(CEnum.CompareMethed.Quick) = 5
        ElseIf rad95.Checked Then
            fMain.cCompSet.Match_Percent(CEnum.CompareMethed.Quick) = 6
        ElseIf rad100.Checked Then
            fMain.cCompSet.Match_Percent(CEnum.CompareMethed.Quick) = 7
        Else
            fMain.cCompSet.Match_Percent(CEnum.CompareMethed.Quick) = 8
        End If
        fMain.cCompSet.Save()
        picDrop.Image = Nothing
        picResult.Image = Nothing
        '退避していたサムネイルの復帰
        Call RestoreThumbnail()
        Dim record As ClassImageCompare.CompCacheRecord = Nothing
        ' The same call ComapreStart makes just before it stores the -1 cache entry.
        Call fMain.cImageCompare.NearImageGetCache(-1, record, True)

    End Sub

    Private Sub picDrop_Click(sender As Object, e As EventArgs) Handles picDrop.Click

        If picDrop.Image Is Nothing Then Exit Sub
        Dim f As New FrmFullScreen(fMain)
        f.WaitMessage = False
        f.Mode = 0
        f.WaitMessage = False
        f.TopLevel = True
        ' The viewer gets its own clone because picture box images are disposed when they are
        ' replaced, as lvResult_SelectedIndexChanged does.
        f.Image = DirectCast(picDrop.Image.Clone, Image)
        f.Path = OriginalPath
        f.Show(Me)
        f.ShowImage()

    End Sub

    Private Sub picResult_Click(sender As Object, e As EventArgs) Handles picResult.Click

        If picResult.Image Is Nothing Then Exit Sub
        Dim f As New FrmFullScreen(fMain) With {
            .WaitMessage = False,
            .Mode = 0
        }
        f.WaitMessage = False
        f.TopLevel = True
        f.Image = DirectCast(picResult.Image.Clone, Image)
        Try
            ' SelectedItems(0) throws when no row is selected, and the path is then left blank.
            f.Path = lvResult.SelectedItems(0).Text
        Catch ex As Exception
            f.Path = ""
        End Try
        f.Show(Me)
        f.ShowImage()

    End Sub

    ''' <summary>
    ''' Only records what kind of data is being dragged. Every drag is accepted, and validation
    ''' happens in _DragDrop.
    ''' </summary>
    Private Sub _DragEnter(sender As Object, e As DragEventArgs) Handles picDrop.DragEnter, lblDrop.DragEnter

        Dim files() As String
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            URLFlag = False                                     '前回のドラッグの値を残さない
            files = DirectCast(e.Data.GetData(DataFormats.FileDrop), String())
            If files Is Nothing Then
                Exit Sub
            End If
            For Each file As String In files
                If System.IO.File.Exists(file) Then
                    ' Dropped paths clear URLFlag above, whether they exist or not.
                    URLFlag = False
                    Exit For
                End If
            Next

        ElseIf e.Data.GetDataPresent(DataFormats.Text) Then
            ' ドラッグされたのがテキストの場合、目印をセットする
            URLFlag = True
        End If
        ' ドラッグされたデータの種類に関係なく許可
        e.Effect = DragDropEffects.All

    End Sub

    ''' <summary>
    ''' Accepts one file, or one piece of text when URLFlag is set. For a text drop DropFiles is
    ''' Nothing, so the count check passes.
    ''' </summary>
    Private Sub _DragDrop(sender As Object, e As DragEventArgs) Handles picDrop.DragDrop, lblDrop.DragDrop

        DropFiles = DirectCast(e.Data.GetData(DataFormats.FileDrop), String())
        If DropFiles IsNot Nothing AndAlso DropFiles.Count > 1 Then
            MessageBox.Show("１枚の画像のみドロップしてください。", "クイック検索",
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        ' Restores the idle buttons and clears the previous search before any new input is read.
        Call ScarechDisplay(False)
        btnClear.PerformClick()
        If URLFlag = False Then

            'ローカルファイルのドロップ

            fMain.cCommon.LogWrite("QuickSearch 外部からファイルのドラッグアンドドロップが発生", CEnum.LogLvl.Outline)
            URLStr = Nothing
            Try
                Dim stFileName As String = System.IO.Path.GetFileName(DropFiles(0))
                Dim ExtStr As String = System.IO.Path.GetExtension(DropFiles(0))
                Dim TaisyoFlag As Boolean = False
                For Each tstr As String In fMain.Extentions
                    ' Local extensions are compared case-insensitively against fMain.Extentions.
                    If tstr.ToLower = ExtStr.ToLower Then
                        TaisyoFlag = True
                        Exit For
                    End If
                Next
                If TaisyoFlag = False Then
                    fMain.PlaySound(CEnum.SoundEffect.Cation)
                    MessageBox.Show("ドロップされたファイルは画像ファイルではありません。", "クイック検索",
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If

                ' The extension is appended after the full file name. For example, C:\a\cat.jpg is
                ' copied to WorkDir & "cat.jpg" & ".jpg", which is cat.jpg.jpg.
                GetFileFullPath = fMain.WorkDir & stFileName & ExtStr
                ' An older copy is deleted first because File.Copy without overwrite throws when
                ' the target already exists.
                If System.IO.File.Exists(GetFileFullPath) Then System.IO.File.Delete(GetFileFullPath)
                System.IO.File.Copy(DropFiles(0), GetFileFullPath)
            Catch ex As Exception
                fMain.PlaySound(CEnum.SoundEffect.Error)
                MessageBox.Show("ドロップされたファイルの取込みに失敗しました。" & vbCrLf & ex.ToString)
                Exit Sub
            End Try
            lblLocation.Text = "場　所：" & DropFiles(0)
            OriginalPath = DropFiles(0)

        Else

            '目印があった時の動作（WEBブラウザ等からのドロップ）

            fMain.cCommon.LogWrite("QuickSearch Webブラウザからhtmlのドラッグアンドドロップが発生", CEnum.LogLvl.Outline)
            URLStr = e.Data.GetData(DataFormats.Text).ToString()
            Dim ext As String = System.IO.Path.GetExtension(URLStr).ToUpper
            Dim TaisyoFlag As Boolean = False
            Dim DropUri As Uri = Nothing
            For Each tstr As String In fMain.Extentions
                If tstr = ext Then
                    TaisyoFlag = True
                    Exit For
                End If
            Next
            ' The text must have a listed extension and must parse as an absolute URI; otherwise
            ' only a status message is shown.
            If TaisyoFlag = False OrElse Not Uri.TryCreate(URLStr, UriKind.Absolute, DropUri) Then
                fMain.PlaySound(CEnum.SoundEffect.Cation)
                MessageDisplay = "未対応ファイルです。 " & vbCrLf & URLStr
                Exit Sub
            Else
                Dim stFileName As String = System.IO.Path.GetFileName(URLStr)
                GetFileFullPath = fMain.WorkDir & stFileName
                If System.IO.File.Exists(GetFileFullPath) Then System.IO.File.Delete(GetFileFullPath)

                fMain.cWebClient.url = DropUri
                fMain.cWebClient.DestinationPath = GetFileFullPath
                ' Polls every 100 ms until the download ends. This handler blocks until then, and
                ' a failed start or an incomplete download ends the drop silently.
                If fMain.cWebClient.Start = False Then Exit Sub
                While fMain.cWebClient.isRun
                    fMain.cCommon.Sleep(100)
                End While
                If fMain.cWebClient.isComplete = False Then
                    Exit Sub
                End If

                lblLocation.Text = "場　所：" & URLStr
                OriginalPath = URLStr

            End If

        End If

        ' The search itself is started 20 ms later from ScarchTimer, after this drop handler has
        ' returned.
        ScarchTimer.Interval = 20
        ScarchTimer.Enabled = True

        Exit Sub

    End Sub

    ''' <summary>
    ''' Single entry point for the result queue: the comparison adds records here and DisplayTimer
    ''' takes them out, both under ResultQLock.
    ''' </summary>
    Public Sub ResultQ_ReadWrite(ByRef Rec As CompareRecord)

        SyncLock ResultQLock

            ' An empty path means "give me the next record". Dequeue throws on an empty queue, so
            ' callers check ResultQ.Count before asking.
            If Rec.FullPath Is Nothing Or Rec.FullPath = "" Then
                'データ受け取り処理
                Rec = ResultQ.Dequeue
            Else
                'データ設定処理
                ResultQ.Enqueue(Rec)
            End If

        End SyncLock

    End Sub

    ''' <summary>
    ''' Reads the work copy; if that fails the form is cleared and no comparison starts.
    ''' </summary>
    Private Sub ScarchStart()

        If GetSourceImage() = False Then
            btnClear.PerformClick()
            Exit Sub
        End If
        Call ScarechDisplay(True)
        RetryFlag = False
        fMain.cCommon.DoEvents()
        DisplayTimer.Interval = 100
        DisplayTimer.Enabled = True
        isScarching = True
        Call ComapreStart()

    End Sub

    ''' <summary>
    ''' Stops the timer while draining, because Application.DoEvents inside the loop could otherwise
    ''' run this handler again. The timer is rearmed at the end while the search is still running.
    ''' </summary>
    Private Sub DisplayTimer_Tick(sender As Object, e As EventArgs) Handles DisplayTimer.Tick

        DisplayTimer.Enabled = False
        Dim Rec As New CompareRecord
        While ResultQ.Count <> 0
            Rec.FullPath = ""
            Call ResultQ_ReadWrite(Rec)
            ' Paths that no longer exist on disk are dropped without being shown.
            If System.IO.File.Exists(Rec.FullPath) Then
                Dim AlreadyListed As Boolean = False
                ' In perfect-match mode the duplicate check is skipped, so repeated paths are all
                ' listed.
                If radPerfect.Checked = False Then
                    For Each RS As CompareRecord In DisplayList
                        If RS.FullPath.ToLower = Rec.FullPath.ToLower Then
                            AlreadyListed = True
                            Exit For
                        End If
                    Next
                End If
                ' Excludes the source itself by comparing paths case-insensitively. For a URL drop
                ' OriginalPath is the URL, which never equals a local path.
                If AlreadyListed = False AndAlso Rec.FullPath.ToLower <> OriginalPath.ToLower Then
                    Dim HadHits As Boolean = False
                    If DisplayList.Count > 0 Then
                        HadHits = True
                    End If
                    DisplayList.Add(Rec)
                    Dim lvItem As New ListViewItem With {
                        .Text = Rec.FullPath
                    }
                    lvItem.SubItems.Add(Rec.Percent.ToString("#0.0") & "%")
                    lvResultAdd = lvItem
                    lvResult.Show()
                    ' The count is padded to six characters. For example, 1234 becomes " 1,234".
                    Dim str As String = DisplayList.Count.ToString("#,0").PadLeft(6, " "c)
                    lblCount.Text = "該当：" & str & "件"

                    ' Selects the first hit automatically, which loads its preview through
                    ' lvResult_SelectedIndexChanged.
                    If HadHits = False Then lvResult.Items(0).Selected = True
                End If
                Application.DoEvents()
            End If
        End While

        ' Once isScarching is False, this last pass reports the result, sorts the hits with
        ' cSort.QuickResultSort and rebuilds the list in that order.
        If isScarching Then
            DisplayTimer.Enabled = True
        Else
            If DisplayList.Count > 0 Then
                MessageDisplay = "画像検索が終了しました。"
                fMain.PlaySound(CEnum.SoundEffect.Fanfare)
            Else
                MessageDisplay = "画像検索が終了しました。" & vbCrLf & "類似画像を発見できませんでした。"
                fMain.PlaySound(CEnum.SoundEffect.Ready)
            End If
            If DisplayList.Count > 1 Then
                DisplayList.Sort(AddressOf fMain.cSort.QuickResultSort)
                lvResult.Items.Clear()
                For Each RS As CompareRecord In DisplayList
                    Dim lvItem As New ListViewItem With {
                        .Text = RS.FullPath
                    }
                    lvItem.SubItems.Add(RS.Percent.ToString("#0.0") & "%")
                    lvResultAdd = lvItem
                Next
            End If

            Call ScarechDisplay(False)

        End If

        Exit Sub

    End Sub

    ''' <summary>
    ''' The previous image is disposed only after the new one is assigned, so the picture box never
    ''' holds a disposed image.
    ''' </summary>
    Private Sub lvResult_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvResult.SelectedIndexChanged

        If lvResult.SelectedItems.Count = 0 Then Exit Sub
        Dim Path As String = lvResult.SelectedItems(0).Text
        Dim OldImage As Image = picResult.Image
        picResult.Image = fMain.cFileOpe.GetImage(Path)
        If OldImage IsNot Nothing Then OldImage.Dispose()
        lblPath.Text = Path

    End Sub

    ''' <summary>
    ''' Fills the size, date and dimension labels and loads SourceImage. It returns False when the
    ''' image cannot be read, and the work copy is then left in place until the next drop deletes
    ''' it.
    ''' </summary>
    Private Function GetSourceImage() As Boolean

        lblDrop.Visible = False
        Dim info As New System.IO.FileInfo(GetFileFullPath)
        FileSize = CType(info.Length, Integer)
        lblSize.Text = "サイズ：" & FileSize.ToString("#,##0 Byte")

        ' Dates are read only for local drops; for a downloaded file they would be the download
        ' time, and ComapreStart uses Now instead.
        If URLFlag = False Then
            CreateDate = System.IO.File.GetCreationTime(GetFileFullPath)
            UpdateDate = System.IO.File.GetLastWriteTime(GetFileFullPath)
            lblCreate.Text = "作成日：" & CreateDate.ToString(fMain.cCommon.DateFormat(CEnum.DateTimeFormat.yyyyMMdd_HHmmss))
            lblUpdate.Text = "更新日：" & UpdateDate.ToString(fMain.cCommon.DateFormat(CEnum.DateTimeFormat.yyyyMMdd_HHmmss))
        End If

        SourceImage = fMain.cFileOpe.GetImage(GetFileFullPath)
        If SourceImage Is Nothing Then
            MessageDisplay = "ドロップされたファイルを読み込めません。"
            fMain.PlaySound(CEnum.SoundEffect.Error)
            Return False
        Else

            picDrop.Image = SourceImage
            lblWidth.Text = "幅　　：" & SourceImage.Width.ToString("#,##0 ピクセル")
            lblHeight.Text = "高さ　：" & SourceImage.Height.ToString("#,##0 ピクセル")
            ' The work copy is no longer needed once the image is in memory; a later re-search
            ' uses SourceImage.
            If System.IO.File.Exists(GetFileFullPath) Then System.IO.File.Delete(GetFileFullPath)
            Return True

        End If

    End Function

    ''' <summary>
    ''' Does nothing when the comparer is idle. Otherwise it asks it to stop, polls IsRun every 100
    ''' ms until it has stopped, and then sets CancelRequestErase.
    ''' </summary>
    Private Sub CompareCancel()

        If fMain.cImageCompare.IsRun Then
            fMain.cImageCompare.CancelAction = True
            While fMain.cImageCompare.IsRun
                Call fMain.cCommon.Sleep(100)
            End While
            fMain.cImageCompare.CancelRequestErase = True
        End If

    End Sub

    ''' <summary>
    ''' Copies every thumbnail record field by field into ArchiveThumbnailList, then empties the
    ''' main list for the search.
    ''' </summary>
    Private Sub ArchiveThumbnail()
        For Each tr As ClassThumbnail.ThumbnailRecord In fMain.cThbnail.ThumbnailList
            Dim Rec As ClassThumbnail.ThumbnailRecord
            Rec.ID = tr.ID
            Rec.FolderNo = tr.FolderNo
            Rec.FileName = tr.FileName
            Rec.Thumbnail = tr.Thumbnail
            Rec.FileSize = tr.FileSize
            Rec.DisplayNo = tr.DisplayNo
            Rec.Width = tr.Width
            Rec.Height = tr.Height
            Rec.Create = tr.Create
            Rec.Update = tr.Update
            Rec.AHASH = tr.AHASH
            Rec.Selected = tr.Selected
            Rec.Cut = tr.Cut
            ArchiveThumbnailList.Add(Rec)
        Next
        fMain.cThbnail.ThumbnailList.Clear()

    End Sub

    ''' <summary>
    ''' Rebuilds the main list from the archive, replacing whatever the search left in it, and
    ''' empties the archive.
    ''' </summary>
    Private Sub RestoreThumbnail()

        fMain.cThbnail.ThumbnailList.Clear()
        For Each tr As ClassThumbnail.ThumbnailRecord In ArchiveThumbnailList
            Dim Rec As ClassThumbnail.ThumbnailRecord
            Rec.ID = tr.ID
            Rec.FolderNo = tr.FolderNo
            Rec.FileName = tr.FileName
            Rec.Thumbnail = tr.Thumbnail
            Rec.FileSize = tr.FileSize
            Rec.DisplayNo = tr.DisplayNo
            Rec.Width = tr.Width
            Rec.Height = tr.Height
            Rec.Create = tr.Create
            Rec.Update = tr.Update
            Rec.AHASH = tr.AHASH
            Rec.Selected = tr.Selected
            Rec.Cut = tr.Cut
            fMain.cThbnail.ThumbnailList.Add(Rec)
        Next
        ArchiveThumbnailList.Clear()

    End Sub

    ''' <summary>
    ''' Passes SourceImage and GetFileFullPath to cDiscover.MakeThumbnalAndHash; the thumbnail, its
    ''' bytes, the six hashes and the AddFileList record come back through the ByRef arguments.
    ''' </summary>
    Private Function MakeHash(ByRef Thumbnal As Image, ByRef ThmbnailByte() As Byte,
                              ByRef AHASH() As Byte, ByRef PHASh() As Byte,
                              ByRef RHASH() As Byte, ByRef GHASH() As Byte, ByRef BHASH() As Byte, ByRef CHASH() As Byte,
                              ByRef Addrec As ClassDiscover.AddFileList) As Boolean

        If fMain.cDiscover.MakeThumbnalAndHash(SourceImage, GetFileFullPath,
                                               Addrec, Thumbnal, ThmbnailByte, AHASH, PHASh, RHASH, GHASH, BHASH, CHASH) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Maps the saved index 1 to 8 onto the radios; any other value leaves the designer's default
    ''' selection.
    ''' </summary>
    Private Sub SetMacthPercent()
        Select Case fMain.cCompSet.Match_Percent(CEnum.CompareMethed.Quick)
            Case 1
                rad70.Checked = True
            Case 2
                rad75.Checked = True
            Case 3
                rad80.Checked = True
            Case 4
                rad85.Checked = True
            Case 5
                rad90.Checked = True
            Case 6
                rad95.Checked = True
            Case 7
                rad100.Checked = True
            Case 8
                radPerfect.Checked = True
        End Select
    End Sub

    Private Sub ScarechDisplay(ScarchAction As Boolean)

        ' While a search runs, drops are refused and only Cancel is offered, so a second
        ' comparison cannot be started on top of the first.
        If ScarchAction = True Then
            ' Now Scarching...
            btnClear.Visible = False
            btnCancel.Visible = True
            btnDeletCache.Visible = False
            btnReScarch.Visible = False
            picDrop.AllowDrop = False
            lblDrop.AllowDrop = False
            lblDrop.Visible = False
        Else
            btnClear.Visible = True
            btnCancel.Visible = False
            btnDeletCache.Visible = True
            btnReScarch.Visible = True
            picDrop.AllowDrop = True
            lblDrop.AllowDrop = True
            progScarch.Value = 0
            lblPath.Text = ""
        End If

    End Sub

    Private Sub ScarchTimer_Tick(sender As Object, e As EventArgs) Handles ScarchTimer.Tick

        ScarchTimer.Enabled = False
        Call ScarchStart()

    End Sub

    ''' <summary>
    ''' Async Sub, so callers continue as soon as it reaches the Await and are not told when the
    ''' comparison ends. Each early exit clears isScarching, so DisplayTimer's next tick reports the
    ''' end.
    ''' </summary>
    Private Async Sub ComapreStart()

        Dim Thumbnal As Image = Nothing
        Dim ThmbnailByte() As Byte = Nothing
        Dim AHASH() As Byte = Nothing
        Dim PHASH() As Byte = Nothing
        Dim RHASH() As Byte = Nothing
        Dim GHASH() As Byte = Nothing
        Dim BHASH() As Byte = Nothing
        Dim CHASH() As Byte = Nothing
        Dim Addrec As ClassDiscover.AddFileList = Nothing
        If MakeHash(Thumbnal, ThmbnailByte, AHASH, PHASH, RHASH, GHASH, BHASH, CHASH, Addrec) = False Then
            Beep()
            MessageDisplay = "読取り不能ファイルです。"
            Call ScarechDisplay(False)
            isScarching = False
            Exit Sub
        End If
        ' Called for every search with the AHASH, file size and dimensions of the dropped image.
        If fMain.cDB.GetPerfectMatchInfo(AHASH, FileSize, SourceImage.Width, SourceImage.Height) = False Then
            Call ScarechDisplay(False)
            MessageDisplay = "検索に失敗しました。"
            isScarching = False
            Exit Sub
        End If
        ' In perfect-match mode the search ends here, without the near-image comparison.
        If radPerfect.Checked Then
            isScarching = False
            Exit Sub
        End If

        ' The comparer is given a thumbnail list holding only the dropped image, marked with ID,
        ' FolderNo and DisplayNo -1 so it cannot match an existing record number.
        Dim Rec As ClassThumbnail.ThumbnailRecord
        Rec.ID = -1
        Rec.FolderNo = -1
        Rec.FileName = System.IO.Path.GetFileName(GetFileFullPath)
        Rec.Thumbnail = ThmbnailByte
        Rec.FileSize = FileSize
        Rec.DisplayNo = -1
        Rec.Width = SourceImage.Width
        Rec.Height = SourceImage.Height
        If URLFlag = False Then
            Rec.Create = CreateDate
            Rec.Update = UpdateDate
        Else
            Rec.Create = Now
            Rec.Update = Now
        End If
        Rec.AHASH = AHASH
        Rec.Selected = False
        Rec.Cut = False
        fMain.cThbnail.ThumbnailList.Clear()
        fMain.cThbnail.ThumbnailList.Add(Rec)

        Dim HashRec As New ClassImageCompare.HASH
        HashRec.ID = -1
        HashRec.AHASH = AHASH
        HashRec.PHASH = PHASH
        HashRec.RHASH = RHASH
        HashRec.GHASH = GHASH
        HashRec.BHASH = BHASH
        HashRec.CHASH = CHASH
        HashRec.CacheDate = Now
        HashRec.FolderNumber = -1

        Dim record As ClassImageCompare.CompCacheRecord = Nothing
        Call fMain.cImageCompare.NearImageGetCache(-1, record, True)
        ' The dropped image's own hashes stand in the cache as source ID -1, which the deep
        ' comparison reads; closing the form removes the entry again.
        fMain.cImageCompare.NearImageDic(-1) = New ClassImageCompare.CompCacheRecord With {
            .ID = -1, .FullPath = GetFileFullPath, .AHASH = HashRec.AHASH, .PHASH = HashRec.PHASH, .RHASH = HashRec.RHASH,
            .GHASH = HashRec.GHASH, .BHASH = HashRec.BHASH, .CHASH = HashRec.CHASH, .CacheDate = HashRec.CacheDate}
        fMain.cImageCompare.fromQuickSearch = Me
        fMain.cImageCompare.CompareKind = CEnum.CompareMethed.Quick
        fMain.cImageCompare.DeepMatching = chkDeepAnarize.Checked
        ' No branch is needed for radPerfect, because that case has already returned above.
        If rad70.Checked Then
            fMain.cImageCompare.SetThreshold = 70
        ElseIf rad75.Checked Then
            fMain.cImageCompare.SetThreshold = 75
        ElseIf rad80.Checked Then
            fMain.cImageCompare.SetThreshold = 80
        ElseIf rad85.Checked Then
            fMain.cImageCompare.SetThreshold = 85
        ElseIf rad90.Checked Then
            fMain.cImageCompare.SetThreshold = 90
        ElseIf rad95.Checked Then
            fMain.cImageCompare.SetThreshold = 95
        ElseIf rad100.Checked Then
            fMain.cImageCompare.SetThreshold = 100
        End If
        Dim result As Boolean = Await fMain.cImageCompare.Start()

    End Sub

    ''' <summary>
    ''' Set True before ComapreStart runs; DisplayTimer keeps rearming while it stays True.
    ''' </summary>
    Public Property isScarching As Boolean

    ''' <summary>
    ''' The set is marshalled to the progress bar's thread through Invoke, so it can be used from
    ''' off the UI thread; DoEvents then lets the bar repaint.
    ''' </summary>
    Public WriteOnly Property ProgressBarValue As Integer
        Set(ByVal value As Integer)
            Try
                progScarch.Invoke(New Action(Sub() progScarch.Value = value))
                fMain.cCommon.DoEvents()
            Catch ex As Exception
                Throw
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Marshals the text to lblMessage's thread through Invoke, so it can be set from off the UI
    ''' thread.
    ''' </summary>
    Public WriteOnly Property MessageDisplay As String
        Set(value As String)
            lblMessage.Invoke(New Action(Sub() lblMessage.Text = value))
        End Set
    End Property

    ''' <summary>
    ''' Adds the item through Invoke on lvResult's thread; DisplayTimer_Tick uses it both while
    ''' draining hits and when rebuilding the sorted list.
    ''' </summary>
    Private WriteOnly Property lvResultAdd As ListViewItem
        Set(rec As ListViewItem)
            lvResult.Invoke(New Action(Sub() lvResult.Items.Add(rec)))
        End Set
    End Property

End Class
