Imports System.Threading
Imports Npgsql

''' <summary>
''' Folders, images, comparison data and the slideshow source.
''' Folder names are stored without a trailing separator; a full path is folder, separator, file
''' name. Under Mono a folder is stored as FileInfo.FullName gives it ("\" read as "/", as
''' MONO_IOMAP does), so the import's comparison with FullName holds there too.
''' </summary>
Partial Public Class ClassDataBase
    ''' <summary>
    ''' Set through Set_FrmQuick; GetPerfectMatchInfo sends its results here, so it has to be set
    ''' before that method runs.
    ''' </summary>
    Private fQuick As FrmQuickSearch

    '------------------------------------------------------------------------
    '   フォルダ名の正規形 (末尾の区切りを一つ除く。/ で始まるパス (Unix ではツリーの \ で始まるパスも) は FileInfo.FullName と同じ形) とフルパス
    '------------------------------------------------------------------------
    Private Shared Function FolderKey(Folder As String) As String
        ' AndAlso binds tighter than OrElse, so a path starting with "/" is always resolved, while
        ' one starting with "\" is resolved only where the separator is "/". For example, under
        ' Mono "\srv\x\" becomes "/srv/x/" and then "/srv/x". On Windows "D:\a\" becomes "D:\a".
        If Folder.StartsWith("/") OrElse Folder.StartsWith("\") AndAlso IO.Path.DirectorySeparatorChar = "/"c Then Folder = IO.Path.GetFullPath(Folder.Replace("\"c, "/"c))
        If Folder.EndsWith("\") OrElse Folder.EndsWith("/") Then Folder = Folder.Substring(0, Folder.Length - 1)
        Return Folder
    End Function

    Private Shared Function FullPath(Folder As String, FileName As String) As String
        ' The platform separator is put between folder and file: "D:\a" and "x.jpg" give
        ' "D:\a\x.jpg" on Windows.
        Return Folder & IO.Path.DirectorySeparatorChar & FileName
    End Function

    ''' <summary>
    ''' +n: the folder was not registered and has just been inserted; -n: it was already there.
    ''' A database error throws (0 would import files under folder 0).
    ''' </summary>
    Public Function GetFilderNumberByPath(SessNo As Byte, FolderPath As String) As Integer
        FolderPath = FolderKey(FolderPath)
        Dim No As Integer = Run(SessNo, Function(conn)
                                            ' The select returns the number negated, so an
                                            ' existing folder comes back negative. The insert
                                            ' returns a positive number, which lets the caller
                                            ' tell the two cases apart. For example, an existing
                                            ' folder 12 gives -12, and a new folder 13 gives 13.
                                            Const Sel As String = "SELECT -folder_number FROM zalvero.folder WHERE folder_name = @p0"
                                            Dim r = Command(Sel, conn, FolderPath).ExecuteScalar()
                                            ' If another session inserts the same name between the
                                            ' select and the insert, ON CONFLICT DO NOTHING
                                            ' returns no row. The second select then reads that
                                            ' row, as a negative number.
                                            If r Is Nothing Then r = Command("INSERT INTO zalvero.folder (folder_name) VALUES (@p0) ON CONFLICT (folder_name) DO NOTHING RETURNING folder_number", conn, FolderPath).ExecuteScalar()
                                            If r Is Nothing Then r = Command(Sel, conn, FolderPath).ExecuteScalar()
                                            Return CInt(r)
                                        End Function, 0)
        ' Zero is both the error fallback and a value no folder number can take here, so it is
        ' turned into an exception.
        If No = 0 Then Throw New ApplicationException("フォルダ番号を取得できません:" & FolderPath)
        Return No
    End Function

    Public Function GetFilderNameByNumber(FolderNo As Integer) As String
        ' A missing row or a NULL name gives "".
        Return Run(Function(conn) If(TryCast(Command("SELECT folder_name FROM zalvero.folder WHERE folder_number = @p0", conn, FolderNo).ExecuteScalar(), String), ""), "")
    End Function

    Public Function GetFilderVolume() As Integer
        Return Run(Function(conn) CInt(Command("SELECT count(*) FROM zalvero.folder", conn).ExecuteScalar()), 0)
    End Function

    Public Sub GetFolderList(FList As List(Of String), SessNo As Byte, token As CancellationToken)
        Run(SessNo, Function(conn)
                        Using r = Command("SELECT folder_name FROM zalvero.folder ORDER BY folder_name", conn).ExecuteReader()
                            ' Cancellation is checked before each row is added, so a cancelled
                            ' call leaves FList holding only the names read so far.
                            While r.Read() AndAlso Not token.IsCancellationRequested
                                FList.Add(r.GetString(0))
                            End While
                        End Using
                        Return True
                    End Function, False)
    End Sub

    '------------------------------------------------------------------------
    '   Folder とその配下のフォルダ (LIKE は \ をエスケープと見なし、D:\AB も拾うので使わない)
    '------------------------------------------------------------------------
    Private Function FolderLike(Folder As String) As List(Of ClassTreeView.FolderRecoed)
        Folder = FolderKey(Folder)
        Return Run(Function(conn)
                       Dim List As New List(Of ClassTreeView.FolderRecoed)
                       ' Matching on exact equality plus a prefix that ends with the separator
                       ' finds the folder and its descendants only. For example, "D:\A" matches
                       ' "D:\A\B" but not "D:\AB". Sorting by name puts the parent before its
                       ' children.
                       Using r = Command("SELECT folder_number, folder_name FROM zalvero.folder WHERE folder_name = @p0 OR starts_with(folder_name, @p1) ORDER BY folder_name",
                                         conn, Folder, Folder & IO.Path.DirectorySeparatorChar).ExecuteReader()
                           While r.Read()
                               List.Add(New ClassTreeView.FolderRecoed With {.FolderNo = r.GetInt32(0), .FolderName = r.GetString(1)})
                           End While
                       End Using
                       Return List
                   End Function, New List(Of ClassTreeView.FolderRecoed))
    End Function

    ''' <summary>Appends (the caller collects several folders into one list).</summary>
    Public Sub GetFolderLike(Folder As String, ByRef List As List(Of Integer))
        If Folder = "" Then Exit Sub
        For Each Rec In FolderLike(Folder)
            ' The check skips numbers already collected, so overlapping folders passed by the
            ' caller add each folder only once.
            If Not List.Contains(Rec.FolderNo) Then List.Add(Rec.FolderNo)
        Next
    End Sub

    ''' <summary>
    ''' Replaces the contents (the caller's list is a field it never clears). Names come back in the
    ''' caller's form (the tree's "\srv\x" under Mono), since the caller replaces its own path in them.
    ''' </summary>
    Public Sub GetFolderLike(Folder As String, ByRef List As List(Of ClassTreeView.FolderRecoed))
        List.Clear()
        For Each Rec In FolderLike(Folder)
            ' The stored prefix is cut off and the caller's own Folder is put in front, with the
            ' rest of the separators turned to "\". For example, under Mono Folder "\srv\x" with
            ' stored "/srv/x/y" gives "\srv\x" plus "\y", which is "\srv\x\y".
            List.Add(New ClassTreeView.FolderRecoed With {.FolderNo = Rec.FolderNo, .FolderName = Folder & Rec.FolderName.Substring(FolderKey(Folder).Length).Replace(IO.Path.DirectorySeparatorChar, "\"c)})
        Next
    End Sub

    Public Function UpdateFolderName(List As List(Of ClassTreeView.FolderRecoed)) As Boolean
        Return Run(Function(conn)
                       ' All renames run in one transaction, so either every row changes or none
                       ' does. FolderKey turns each caller's name back into the stored form.
                       Using tr = conn.BeginTransaction()
                           For Each Rec In List
                               Command("UPDATE zalvero.folder SET folder_name = @p0 WHERE folder_number = @p1", conn, FolderKey(Rec.FolderName), Rec.FolderNo).ExecuteNonQuery()
                           Next
                           tr.Commit()
                       End Using
                       Return True
                   End Function, False)
    End Function

    Public Function ChangSortOrder(UserOrder As Boolean, FolderNo As Integer) As Boolean
        ' Any statement that completes counts as success, even when no folder has that number.
        Return Run(Function(conn) Command("UPDATE zalvero.folder SET user_sort = @p0 WHERE folder_number = @p1", conn, UserOrder, FolderNo).ExecuteNonQuery() >= 0, False)
    End Function

    '------------------------------------------------------------------------
    '   画像
    '------------------------------------------------------------------------
    Private Const ThumbnailSelect As String = "SELECT i.id, i.folder_number, i.file_name, i.thumbnail, i.file_size, i.display_no, i.width, i.height, i.create_date, i.update_date, h.a, f.folder_name " &
        "FROM zalvero.image i JOIN zalvero.folder f ON f.folder_number = i.folder_number LEFT JOIN zalvero.image_hash h ON h.id = i.id "

    ''' <summary>
    ''' The column ordinals must match ThumbnailSelect (0 to 10). Ordinal 11, the folder name, is
    ''' read directly by the callers. Because of the LEFT JOIN an image without a hash row still
    ''' appears, and its AHASH is Nothing.
    ''' </summary>
    Private Shared Function ThumbnailRec(r As NpgsqlDataReader) As ClassThumbnail.ThumbnailRecord
        Return New ClassThumbnail.ThumbnailRecord With {
            .ID = r.GetInt64(0), .FolderNo = r.GetInt32(1), .FileName = r.GetString(2), .Thumbnail = TryCast(r(3), Byte()),
            .FileSize = r.GetInt32(4), .DisplayNo = r.GetInt32(5), .Width = r.GetInt32(6), .Height = r.GetInt32(7),
            .Create = r.GetDateTime(8), .Update = r.GetDateTime(9), .AHASH = TryCast(r(10), Byte())}
    End Function

    '------------------------------------------------------------------------
    '   フォルダ表示の取込みでは、サムネイル一覧は登録済みの画像と新たに書いた画像で作られる
    '------------------------------------------------------------------------
    Private Sub AddThumbnail(Rec As ClassThumbnail.ThumbnailRecord)
        Dim List = fMain.cThbnail.ThumbnailList
        ' The list is locked on itself, because both the comparison read and the write task in a
        ' single-folder import add to it.
        SyncLock List
            List.Add(Rec)
        End SyncLock
    End Sub

    Public Sub GetFileCompareData(SessNo As Byte, FolderNo As Integer, DB_List As List(Of ClassDiscover.FileList))
        Run(SessNo, Function(conn)
                        Using r = Command(ThumbnailSelect & "WHERE i.folder_number = @p0 ORDER BY i.id", conn, FolderNo).ExecuteReader()
                            While r.Read()
                                Dim Rec = ThumbnailRec(r)
                                DB_List.Add(New ClassDiscover.FileList With {.FileName = FullPath(r.GetString(11), Rec.FileName), .LastUpdate = Rec.Update,
                                            .FileSize = Rec.FileSize, .CreateDate = Rec.Create, .FolderNumber = FolderNo, .FolderName = r.GetString(11)})
                                ' The thumbnail list is filled from registered rows only during a
                                ' single-folder import; the write task adds the newly registered
                                ' images.
                                If fMain.cDiscover.SingleFolderFlag Then AddThumbnail(Rec)
                            End While
                        End Using
                        Return True
                    End Function, False)
    End Sub

    '------------------------------------------------------------------------
    '   取込みの削除・書込みタスク。キューは呼ばれた時点のものを使い、キューが完了するか、
    '   トークンが取り消されてキューが2秒空いたままなら終わる
    '   (最後の画像タスクは書込みキューを完了する前にトークンを取り消す)
    '------------------------------------------------------------------------
    Private Function QueueTask(Of T)(Q As Concurrent.BlockingCollection(Of T), token As CancellationToken, Work As Action(Of T)) As Task
        Return Task.Run(Sub()
                            Dim Item As T
                            Dim LastTake As Date = Now
                            ' The task stops when the queue is completed and empty, or when the
                            ' token is cancelled, the queue is empty and nothing has been taken
                            ' for more than 2 seconds. The 100 ms TryTake timeout makes the loop
                            ' recheck these conditions at least that often.
                            Do Until Q.IsCompleted OrElse (token.IsCancellationRequested AndAlso Q.Count = 0 AndAlso (Now - LastTake).TotalSeconds > 2)
                                If Q.TryTake(Item, 100) Then
                                    Work(Item)
                                    LastTake = Now
                                End If
                            Loop
                        End Sub)
    End Function

    Public Function DeleteFileRecordDelete(SessNo As Byte, token As CancellationToken) As Task
        ' 変更されたファイルは削除と再登録の両方に並ぶので、今ある行だけを消す
        Dim MaxID As Long = Run(SessNo, Function(conn) CLng(Command("SELECT coalesce(max(id), 0) FROM zalvero.image", conn).ExecuteScalar()), 0L)
        Return QueueTask(fMain.cDiscover.DBDelFileListQ, token,
                         Sub(Rec) Run(SessNo, Function(conn) Command("DELETE FROM zalvero.image WHERE folder_number = @p0 AND file_name = @p1 AND id <= @p2",
                                                                     conn, Rec.FolderNumber, Rec.FileName, MaxID).ExecuteNonQuery(), 0))
    End Function

    Public Function SaveImageMother(SessNo As Byte, token As CancellationToken) As Task
        ' The flag is read once, so every record of this task is handled the same way even if it
        ' changes later.
        Dim SingleFolder As Boolean = fMain.cDiscover.SingleFolderFlag
        Return QueueTask(fMain.cDiscover.DatabaseWriteListQ, token,
            Sub(Rec)
                ' One statement inserts the image row and its hash row, linked by the returned id,
                ' and returns that id. The fallback of -1 means the row was not written, and no
                ' thumbnail is added for it.
                Dim ID As Long = Run(SessNo, Function(conn) CLng(Command(
                    "WITH i AS (INSERT INTO zalvero.image (folder_number, file_name, display_no, file_size, width, height, create_date, update_date, thumbnail) " &
                    "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8) RETURNING id) " &
                    "INSERT INTO zalvero.image_hash (id, folder_number, a, p, r, g, b, c) SELECT id, @p0, @p9::bytea, @p10::bytea, @p11::bytea, @p12::bytea, @p13::bytea, @p14::bytea FROM i RETURNING id",
                    conn, Rec.FolderNumber, Rec.FileName, Rec.DisplayNo, Rec.FileSize, Rec.Width, Rec.Height, Rec.Create, Rec.Update, Rec.Thumbnail,
                    Rec.AHASH, Rec.PHASH, Rec.RHASH, Rec.GHASH, Rec.BHASH, Rec.Contour).ExecuteScalar()), -1L)
                If SingleFolder AndAlso ID > 0 Then
                    AddThumbnail(New ClassThumbnail.ThumbnailRecord With {.ID = ID, .FolderNo = Rec.FolderNumber, .FileName = Rec.FileName, .Thumbnail = Rec.Thumbnail,
                                 .FileSize = Rec.FileSize, .DisplayNo = Rec.DisplayNo, .Width = Rec.Width, .Height = Rec.Height, .Create = Rec.Create, .Update = Rec.Update, .AHASH = Rec.AHASH})
                End If
            End Sub)
    End Function

    '------------------------------------------------------------------------
    '   画像の移動・改名 (image_hash のフォルダ番号も合わせる)。DisplayNo が Nothing なら表示順はそのまま
    '   戻り値: 更新した行数
    '------------------------------------------------------------------------
    Private Function MoveImage(ID As Long, FolderNumber As Integer, FileName As String, DisplayNo As Object) As Integer
        ' The hash row follows the image's new folder in the same statement. The count is 1 when
        ' the id exists and 0 otherwise. A null @p3, typed by the integer cast, makes coalesce
        ' keep the current display_no.
        Return Run(Function(conn) CInt(Command(
            "WITH u AS (UPDATE zalvero.image SET folder_number = @p1, file_name = @p2, display_no = coalesce(@p3::integer, display_no) WHERE id = @p0 RETURNING id), " &
            "h AS (UPDATE zalvero.image_hash SET folder_number = @p1 WHERE id IN (SELECT id FROM u)) SELECT count(*) FROM u",
            conn, ID, FolderNumber, FileName, DisplayNo).ExecuteScalar()), -1)
    End Function

    Public Function UpdateImageRecord(Rec As ClassThumbnail.ThumbnailRecord) As Boolean
        ' Any completed update counts, even one that matched no row, unlike ImageMoveFile, which
        ' requires exactly one updated row.
        Return MoveImage(Rec.ID, Rec.FolderNo, Rec.FileName, Rec.DisplayNo) >= 0
    End Function

    Public Function ImageMoveFile(ID As Long, FolderNumber As Integer, FileName As String) As Boolean
        Return MoveImage(ID, FolderNumber, FileName, Nothing) = 1
    End Function

    Public Function ChangeNameByImage(FolderNo As Integer) As Boolean
        ' Only the thumbnails currently listed for this folder are written, using the file names
        ' they now hold, all in one transaction.
        Dim List = fMain.cThbnail.ThumbnailList.FindAll(Function(s) s.FolderNo = FolderNo)
        Return Run(Function(conn)
                       Using tr = conn.BeginTransaction()
                           For Each Rec In List
                               Command("UPDATE zalvero.image SET file_name = @p0 WHERE id = @p1", conn, Rec.FileName, Rec.ID).ExecuteNonQuery()
                           Next
                           tr.Commit()
                       End Using
                       Return True
                   End Function, False)
    End Function

    Public Function GetImageFullPathByID(ID As Long, SessNo As Byte) As String
        Return Run(SessNo, Function(conn)
                               Using r = Command("SELECT f.folder_name, i.file_name FROM zalvero.image i JOIN zalvero.folder f ON f.folder_number = i.folder_number WHERE i.id = @p0", conn, ID).ExecuteReader()
                                   ' An unknown id gives Nothing.
                                   Return If(r.Read(), FullPath(r.GetString(0), r.GetString(1)), Nothing)
                               End Using
                           End Function, Nothing)
    End Function

    Public Function GetImageDataByID(ID As Long) As FrmCompare.Image_data
        Return Run(Function(conn)
                       ' An unknown id returns an empty Image_data instead of Nothing.
                       Dim Data As New FrmCompare.Image_data
                       Using r = Command(ThumbnailSelect & "WHERE i.id = @p0", conn, ID).ExecuteReader()
                           If r.Read() Then
                               Dim Rec = ThumbnailRec(r)
                               Data = New FrmCompare.Image_data With {.FolderNumber = Rec.FolderNo, .FileName = Rec.FileName, .DisplayPosition = Rec.DisplayNo, .FileSize = Rec.FileSize,
                                                                      .Width = Rec.Width, .Height = Rec.Height, .CreateDate = Rec.Create, .LastUpdate = Rec.Update}
                           End If
                       End Using
                       Return Data
                   End Function, New FrmCompare.Image_data)
    End Function

    ''' <summary>Deletes the image (its hashes, cache entry and unmatch pairs go with it); returns the rows deleted.</summary>
    Public Function ImageDeleteByID(ID As Long, SessNo As Byte) As Integer
        ' The cleaner adds this return value to its deletion count.
        Return Run(SessNo, Function(conn) Command("DELETE FROM zalvero.image WHERE id = @p0", conn, ID).ExecuteNonQuery(), 0)
    End Function

    Public Function ImageDeleteByFullPath(FullPath As String) As Integer
        ' The path is split at its last separator of either kind, and the folder part is
        ' normalised to the stored form. For example, "D:\a\x.jpg" gives folder "D:\a" and file
        ' "x.jpg".
        Dim i As Integer = FullPath.LastIndexOfAny({"\"c, "/"c})
        Return Run(Function(conn) Command("DELETE FROM zalvero.image WHERE file_name = @p1 AND folder_number = (SELECT folder_number FROM zalvero.folder WHERE folder_name = @p0)",
                                          conn, FolderKey(FullPath.Substring(0, i)), FullPath.Substring(i + 1)).ExecuteNonQuery(), 0)
    End Function

    Public Function GetImageFileVolume() As Long
        Return Run(Function(conn) CLng(Command("SELECT count(*) FROM zalvero.image", conn).ExecuteScalar()), 0L)
    End Function

    ''' <summary>
    ''' Feeds the slideshow queue until cancelled: the thumbnails shown (CurrentFolder) or every
    ''' image by id, continuing after the last shown one when FollowedNextImage; RandomOrder shuffles.
    ''' A pass that yields no image completes the queue (the display waits on it without limit).
    ''' </summary>
    Public Sub GetSlidShowImage(RandomOrder As Boolean, CurrentFolder As Boolean, token As CancellationToken)
        Dim Q = fMain.cSlidshow.ImageQ
        ' One generator serves every pass, so repeated random passes produce different orders.
        Dim Rnd As New Random
        Try
            Do
                Dim List As New List(Of KeyValuePair(Of Long, String))
                If CurrentFolder Then
                    ' A snapshot of the thumbnail list is taken, and each path is the current
                    ' folder plus the file name.
                    For Each Rec In fMain.cThbnail.ThumbnailList.ToArray()
                        List.Add(New KeyValuePair(Of Long, String)(Rec.ID, fMain.CurrentPath & Rec.FileName))
                    Next
                Else
                    Run(Function(conn)
                            Using r = Command("SELECT i.id, f.folder_name, i.file_name FROM zalvero.image i JOIN zalvero.folder f ON f.folder_number = i.folder_number ORDER BY i.id", conn).ExecuteReader()
                                While r.Read()
                                    List.Add(New KeyValuePair(Of Long, String)(r.GetInt64(0), FullPath(r.GetString(1), r.GetString(2))))
                                End While
                            End Using
                            Return True
                        End Function, False)
                    If Not RandomOrder AndAlso fMain.cSSConfig.FollowedNextImage Then
                        Dim LastID As Long = fMain.cSSConfig.LastID
                        ' The list is rotated so that playback resumes after the last shown image.
                        ' For example, ids 1 to 5 with LastID 3 play in the order 4, 5, 1, 2, 3. A
                        ' random order skips this rotation.
                        List = List.Where(Function(k) k.Key > LastID).Concat(List.Where(Function(k) k.Key <= LastID)).ToList()
                    End If
                End If
                ' Each element gets a random sort key, which shuffles the whole list.
                If RandomOrder Then List = List.OrderBy(Function(k) Rnd.Next()).ToList()
                Dim Added As Boolean = False
                For Each Item In List
                    ' Leaving here does not complete the queue; the caller's cancellation ends the
                    ' slideshow.
                    If token.IsCancellationRequested Then Exit Sub
                    Dim Img As Image = fMain.cFileOpe.GetImage(Item.Value)
                    If Img IsNot Nothing Then
                        ' A timeout of -1 waits for room without limit. A cancelled token or a
                        ' queue that has been completed or disposed throws, and the Catch below
                        ' absorbs that.
                        Q.TryAdd(Img, -1, token)
                        ' The last queued id is remembered, so the next FollowedNextImage start
                        ' continues after it.
                        fMain.cSSConfig.LastID = Item.Key
                        Added = True
                    End If
                Next
                ' Images that cannot be opened are skipped. Only a pass in which none could be
                ' opened ends the feed; otherwise a new pass starts.
                If Not Added Then
                    Q.CompleteAdding()
                    Exit Sub
                End If
            Loop
        Catch ex As Exception
            ' 取消し、またはスライドショー終了でキューが完了・破棄された
        End Try
    End Sub

    '------------------------------------------------------------------------
    '   画像比較
    '------------------------------------------------------------------------
    Public Function Get_NearImageCacheData(ID As Long, SessNo As Byte) As ClassImageCompare.CompCacheRecord
        Return Run(SessNo, Function(conn)
                               Dim Rec As New ClassImageCompare.CompCacheRecord
                               ' The inner join on image_hash means an image without hashes
                               ' returns an empty record, just as an unknown id does.
                               Using r = Command("SELECT f.folder_name, i.file_name, h.a, h.p, h.r, h.g, h.b, h.c FROM zalvero.image i JOIN zalvero.folder f ON f.folder_number = i.folder_number " &
                                                 "JOIN zalvero.image_hash h ON h.id = i.id WHERE i.id = @p0", conn, ID).ExecuteReader()
                                   If r.Read() Then
                                       Rec = New ClassImageCompare.CompCacheRecord With {.ID = ID, .FullPath = FullPath(r.GetString(0), r.GetString(1)), .AHASH = TryCast(r(2), Byte()),
                                             .PHASH = TryCast(r(3), Byte()), .RHASH = TryCast(r(4), Byte()), .GHASH = TryCast(r(5), Byte()), .BHASH = TryCast(r(6), Byte()),
                                             .CHASH = TryCast(r(7), Byte()), .CacheDate = Now}
                                   End If
                               End Using
                               Return Rec
                           End Function, New ClassImageCompare.CompCacheRecord)
    End Function

    ''' <summary>
    ''' Runs from the ClassImageCompare constructor, before fMain.cImageCompare is set: the table is
    ''' read on the thread pool and put into NearImageDic (newest first) only after the Await.
    ''' </summary>
    Public Async Function GetCompareCache() As Task
        Dim List = Await Task.Run(Function() Run(Function(conn)
                                                     Dim l As New List(Of ClassImageCompare.CompCacheRecord)
                                                     Using r = Command("SELECT id, full_path, a, p, r, g, b, c, cache_date FROM zalvero.compare_cache ORDER BY cache_date DESC", conn).ExecuteReader()
                                                         While r.Read()
                                                             l.Add(New ClassImageCompare.CompCacheRecord With {.ID = r.GetInt64(0), .FullPath = r.GetString(1), .AHASH = TryCast(r(2), Byte()),
                                                                   .PHASH = TryCast(r(3), Byte()), .RHASH = TryCast(r(4), Byte()), .GHASH = TryCast(r(5), Byte()), .BHASH = TryCast(r(6), Byte()),
                                                                   .CHASH = TryCast(r(7), Byte()), .CacheDate = r.GetDateTime(8)})
                                                         End While
                                                     End Using
                                                     Return l
                                                 End Function, New List(Of ClassImageCompare.CompCacheRecord)))
        Dim Comp = fMain.cImageCompare
        For Each Rec In List
            ' Rows arrive newest first, so when the limit of GetCacheDataCount entries is reached
            ' it is the oldest ones that are left out. Assigning by key keeps one entry per id.
            If Comp.NearImageDic.Count >= Comp.GetCacheDataCount Then Exit For
            Comp.NearImageDic(Rec.ID) = Rec
        Next
    End Function

    Public Function Update_Cache(List As List(Of ClassImageCompare.CompCacheRecord), Form As frmSaveCompareCache) As Boolean
        Return Run(Function(conn)
                       Using tr = conn.BeginTransaction()
                           ' 追い出した後に読み直してまだ持っている記録を消さないよう、削除を先に行う
                           Command("DELETE FROM zalvero.compare_cache WHERE id = ANY(@p0)", conn, fMain.cImageCompare.CacheDeleteList.ToArray()).ExecuteNonQuery()
                           For Each Rec In List
                               ' 画像が既に消えていれば書かない
                               Command("INSERT INTO zalvero.compare_cache (id, full_path, a, p, r, g, b, c, cache_date) " &
                                       "SELECT @p0, @p1, @p2::bytea, @p3::bytea, @p4::bytea, @p5::bytea, @p6::bytea, @p7::bytea, @p8 WHERE EXISTS (SELECT 1 FROM zalvero.image WHERE id = @p0) " &
                                       "ON CONFLICT (id) DO UPDATE SET full_path = EXCLUDED.full_path, a = EXCLUDED.a, p = EXCLUDED.p, r = EXCLUDED.r, g = EXCLUDED.g, b = EXCLUDED.b, c = EXCLUDED.c, cache_date = EXCLUDED.cache_date",
                                       conn, Rec.ID, Rec.FullPath, Rec.AHASH, Rec.PHASH, Rec.RHASH, Rec.GHASH, Rec.BHASH, Rec.CHASH, Rec.CacheDate).ExecuteNonQuery()
                               ' Progress advances once for each record sent, whether or not its
                               ' image still exists.
                               Form.ProgressValueAdd = 1
                           Next
                           tr.Commit()
                       End Using
                       ' The delete list is cleared only after the commit; if the work throws
                       ' earlier, this line is not reached and the list keeps its ids.
                       fMain.cImageCompare.CacheDeleteList.Clear()
                       Return True
                   End Function, False)
    End Function

    Public Sub GetHashByFolderNo(FolderNo As Integer, HASHDic As SortedDictionary(Of Long, ClassImageCompare.HASH))
        Run(Function(conn)
                Using r = Command("SELECT id, a, p, r, g, b, c FROM zalvero.image_hash WHERE folder_number = @p0", conn, FolderNo).ExecuteReader()
                    While r.Read()
                        ' Assigning by key means an id already in HASHDic is replaced with the
                        ' fresh row.
                        HASHDic(r.GetInt64(0)) = New ClassImageCompare.HASH With {.ID = r.GetInt64(0), .FolderNumber = FolderNo, .AHASH = TryCast(r(1), Byte()),
                            .PHASH = TryCast(r(2), Byte()), .RHASH = TryCast(r(3), Byte()), .GHASH = TryCast(r(4), Byte()), .BHASH = TryCast(r(5), Byte()),
                            .CHASH = TryCast(r(6), Byte()), .CacheDate = Now}
                    End While
                End Using
                Return True
            End Function, False)
    End Sub

    ''' <summary>Pairs of which one image is now in the folder (images may have moved since the pair was stored).</summary>
    Public Sub GetUnmatchDataByFilderNo(FolderNo As Integer, List As List(Of ClassImageCompare.UnMatchRecord))
        Run(Function(conn)
                ' The inner joins drop pairs where either image no longer exists.
                Using r = Command("SELECT u.s_id, u.t_id FROM zalvero.unmatch u JOIN zalvero.image s ON s.id = u.s_id JOIN zalvero.image t ON t.id = u.t_id " &
                                  "WHERE s.folder_number = @p0 OR t.folder_number = @p0", conn, FolderNo).ExecuteReader()
                    While r.Read()
                        List.Add(New ClassImageCompare.UnMatchRecord With {.SID = r.GetInt64(0), .TID = r.GetInt64(1)})
                    End While
                End Using
                Return True
            End Function, False)
    End Sub

    Public Function UnmatchInsert(S_ID As Long, S_FolderNo As Integer, T_ID As Long, T_FolderNo As Integer) As Boolean
        ' A pair that is already stored is ignored, and that still counts as success because
        ' ExecuteNonQuery returns 0 for it.
        Return Run(Function(conn) Command("INSERT INTO zalvero.unmatch (s_id, s_folder_number, t_id, t_folder_number) VALUES (@p0, @p1, @p2, @p3) ON CONFLICT DO NOTHING",
                                          conn, S_ID, S_FolderNo, T_ID, T_FolderNo).ExecuteNonQuery() >= 0, False)
    End Function

    ''' <summary>Every registered image with the same AHASH, size and dimensions goes to the quick-search results as 100 %.</summary>
    Public Function GetPerfectMatchInfo(AHASH As Byte(), FileSize As Integer, Width As Integer, Height As Integer) As Boolean
        Return Run(Function(conn)
                       ' The hash must match byte for byte along with size and dimensions, and the
                       ' results are sent in id order.
                       Using r = Command("SELECT f.folder_name, i.file_name FROM zalvero.image_hash h JOIN zalvero.image i ON i.id = h.id JOIN zalvero.folder f ON f.folder_number = i.folder_number " &
                                         "WHERE h.a = @p0 AND i.file_size = @p1 AND i.width = @p2 AND i.height = @p3 ORDER BY i.id", conn, AHASH, FileSize, Width, Height).ExecuteReader()
                           While r.Read()
                               Dim Rec As New FrmQuickSearch.CompareRecord With {.FullPath = FullPath(r.GetString(0), r.GetString(1)), .Percent = 100}
                               fQuick.ResultQ_ReadWrite(Rec)
                           End While
                       End Using
                       Return True
                   End Function, False)
    End Function

    ''' <summary>
    ''' The COPY's rows go to its file through this client (COPY ... TO STDOUT), so the server needs
    ''' no write access to the program's Temp folder and the path is opened as the program opens it.
    ''' </summary>
    Public Function MakeTempChche(SQL As String) As Boolean
        ' The SQL must end with " TO '<path>' (FORMAT BINARY);". Group 1 is the COPY source and
        ' group 2 is the quoted path, whose doubled quotes are undone. For example, "... TO
        ' 'C:\T\a''b.bin' (FORMAT BINARY);" writes to "C:\T\a'b.bin".
        Dim m = Text.RegularExpressions.Regex.Match(SQL, "^(.*) TO '(.*)' \(FORMAT BINARY\);$")
        Return Run(Function(conn)
                       ' File.Create overwrites an existing file, and both streams are closed when
                       ' the copy ends.
                       Using Src = conn.BeginRawBinaryCopy(m.Groups(1).Value & " TO STDOUT (FORMAT BINARY)"), Dst = IO.File.Create(m.Groups(2).Value.Replace("''", "'"))
                           Src.CopyTo(Dst)
                       End Using
                       Return True
                   End Function, False)
    End Function

    Public WriteOnly Property Set_FrmQuick As FrmQuickSearch
        Set(ByVal value As FrmQuickSearch)
            fQuick = value
        End Set
    End Property
End Class
