Imports System.Collections.Concurrent
Imports Npgsql

''' <summary>
''' Folders, images and compare data in the database (ClassDataBase.Images.vb), through the program's
''' own FrmMain, on a fresh database from the templates for each test.
''' </summary>
Public Class ImageDataTests
    Private ReadOnly f As FrmMain = TestHost.Main()
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "zalvero-imagedata")

    Public Sub New()
        TestHost.ResetDatabase()
        f.cThbnail.ThumbnailList.Clear()
        If Directory.Exists(Root) Then Directory.Delete(Root, True)
        Directory.CreateDirectory(Root)
    End Sub

    Private Function Hash(b As Byte) As Byte()
        Return Enumerable.Repeat(b, 32).ToArray()
    End Function

    Private Function Rec(FolderNo As Integer, Name As String, Optional Size As Integer = 100, Optional A As Byte = 1, Optional Update As Date = Nothing) As ClassDiscover.DatabaseWriteList
        Return New ClassDiscover.DatabaseWriteList With {.ID = -1, .FolderNumber = FolderNo, .FileName = Name, .DisplayNo = -1, .FileSize = Size, .Width = 40, .Height = 30,
            .Create = #2024-01-02 03:04:05#, .Update = If(Update = Nothing, #2024-05-06 07:08:09#, Update), .Thumbnail = {1, 2, 3},
            .AHASH = Hash(A), .PHASH = Hash(2), .RHASH = Hash(3), .GHASH = Hash(4), .BHASH = Hash(5), .Contour = Hash(6)}
    End Function

    ''' <summary>
    ''' Runs the two writer tasks as DiscoverStart does: the queues are filled, the token is
    ''' cancelled, and only then is the write queue completed; the delete queue stays open (as
    ''' when OtherThreadStopFlag is set). Both tasks must still drain their queues and end.
    ''' </summary>
    Private Sub Import(SingleFolder As Boolean, Deletes As IEnumerable(Of ClassDiscover.DBDelFileList), Writes As IEnumerable(Of ClassDiscover.DatabaseWriteList))
        Dim d As New ClassDiscover(f) With {.SingleFolderFlag = SingleFolder}
        f.cDiscover = d
        d.DBDelFileListQ = New BlockingCollection(Of ClassDiscover.DBDelFileList)
        d.DatabaseWriteListQ = New BlockingCollection(Of ClassDiscover.DatabaseWriteList)
        Dim cts As New CancellationTokenSource
        Dim s1 As Byte = f.cDB.DB_Open("zalvero"), s2 As Byte = f.cDB.DB_Open("zalvero")
        Dim t1 = f.cDB.DeleteFileRecordDelete(s1, cts.Token)
        Dim t2 = f.cDB.SaveImageMother(s2, cts.Token)
        Assert.False(t2.IsCompleted)                     ' returned at once, running on the pool
        For Each x In Deletes : d.DBDelFileListQ.Add(x) : Next
        For Each x In Writes : d.DatabaseWriteListQ.Add(x) : Next
        cts.Cancel()
        Thread.Sleep(300)
        d.DatabaseWriteListQ.CompleteAdding()
        Assert.True(Task.WaitAll({t1, t2}, 20000))
        Assert.Equal(0, d.DatabaseWriteListQ.Count)
        Assert.Equal(0, d.DBDelFileListQ.Count)
        f.cDB.DB_Close(s1)
        f.cDB.DB_Close(s2)
    End Sub

    ''' <summary>
    ''' Opening a folder as a tree click runs it: folder number, a Single-mode ClassDiscover, Start; waits
    ''' (pumping messages) until the import has ended.
    ''' </summary>
    Private Sub OpenFolder()
        f.CurrentPath = f.cCommon.PathForming(Root)
        f.CurrentPathNumber = f.GetFolderNumber(f.cCommon.PathDeForming(f.CurrentPath))
        f.cDiscover = New ClassDiscover(f) With {.SingleFolderFlag = True}
        f.cDiscover.Start(f.CurrentPath)
        WaitFor(Function() Not f.cDiscover.isRun)
    End Sub

    <Fact>
    Public Sub OpeningAFolderImportsItsImagesAndAgainOnlyWhatChanged()
        For i = 0 To 2
            Using b As New Bitmap(64 + i * 8, 48)
                Using g = Graphics.FromImage(b)
                    g.Clear(Color.FromArgb(i * 100, 120, 250 - i * 100))
                    g.FillEllipse(Brushes.White, i * 10, 5, 30, 30)
                End Using
                b.Save(Path.Combine(Root, i & ".jpg"), Imaging.ImageFormat.Jpeg)
            End Using
        Next
        ' what Load reads, and the minimum size the first-run settings store
        f.cSysConfig.Load()
        f.cMoveFolder.Load()
        f.cMoveFolder._Set(0, True, "1,1,0")
        f.LicenseVolume = 10000                                        ' the trial licence's volume
        f.cThbnail.Initialize()
        Assert.NotEqual(IntPtr.Zero, f.Handle)                      ' the counters are shown through Invoke
        GetType(FrmMain).GetMethod("FileSystemWatcher_Init", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, Nothing)
        OpenFolder()
        Assert.Equal({"0.jpg", "1.jpg", "2.jpg"}, f.cThbnail.ThumbnailList.Select(Function(t) t.FileName).OrderBy(Function(x) x))
        Assert.Equal(3L, f.cDB.GetImageFileVolume())
        Dim Ids = f.cThbnail.ThumbnailList.ToDictionary(Function(t) t.FileName, Function(t) t.ID)
        ' again after one file was removed and one rewritten: the rest keep their records
        File.Delete(Path.Combine(Root, "0.jpg"))
        File.SetLastWriteTime(Path.Combine(Root, "2.jpg"), Now.AddMinutes(-5))
        OpenFolder()
        Assert.Equal({"1.jpg", "2.jpg"}, f.cThbnail.ThumbnailList.Select(Function(t) t.FileName).OrderBy(Function(x) x))
        Assert.Equal(2L, f.cDB.GetImageFileVolume())
        Assert.Equal(Ids("1.jpg"), f.cThbnail.ThumbnailList.Single(Function(t) t.FileName = "1.jpg").ID)
        Assert.True(f.cThbnail.ThumbnailList.Single(Function(t) t.FileName = "2.jpg").ID > Ids("2.jpg"))
        ' an import task counting a new folder does not keep the count's lock while it waits for the
        ' UI thread, which takes that lock in GetFolderNumber
        Dim Count = Task.Run(Sub() f.FolderAddDeleteCount = 0)
        Thread.Sleep(300)
        Dim TotalFoldersLock As Object = GetType(FrmMain).GetField("TotalFoldersLock", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
        Assert.True(Monitor.TryEnter(TotalFoldersLock, 5000))
        Monitor.Exit(TotalFoldersLock)
        WaitFor(Function() Count.IsCompleted)
    End Sub

    <Fact>
    Public Sub FolderNumberIsPositiveOnlyForANewFolderWithOrWithoutTrailingBackslash()
        Dim n As Integer = f.cDB.GetFilderNumberByPath(255, Root & "\")      ' formed (tree, Single import)
        Assert.True(n > 0)
        Dim s As Byte = f.cDB.DB_Open("zalvero")
        Assert.Equal(-n, f.cDB.GetFilderNumberByPath(s, Root))              ' deformed (GetFolderNumber)
        f.cDB.DB_Close(s)
        Assert.Equal(-n, f.cDB.GetFilderNumberByPath(255, Root & "\"))
        Dim m As Integer = f.cDB.GetFilderNumberByPath(255, Path.Combine(Root, "sub"))
        Assert.True(m > n)
        Assert.Equal(2, f.cDB.GetFilderVolume())
        Assert.Equal(Root, f.cDB.GetFilderNameByNumber(n))
        Assert.Equal("", f.cDB.GetFilderNameByNumber(m + 1))
        Dim l As New List(Of String)
        f.cDB.GetFolderList(l, 255, CancellationToken.None)
        Assert.Equal({Root, Path.Combine(Root, "sub")}, l)
    End Sub

    <Fact>
    Public Sub FolderLikeIsTheFolderAndBelowNotANamePrefix()
        Dim A As Integer = f.cDB.GetFilderNumberByPath(255, Path.Combine(Root, "A"))
        Dim AB As Integer = f.cDB.GetFilderNumberByPath(255, Path.Combine(Root, "AB"))
        Dim AC As Integer = f.cDB.GetFilderNumberByPath(255, Path.Combine(Root, "A", "C"))
        ' compare targets: appended over the "|"-separated folders, no duplicates, "" adds nothing
        Dim Targets As New List(Of Integer)
        For Each Folder In {Path.Combine(Root, "A"), Path.Combine(Root, "A", "C"), ""}
            f.cDB.GetFolderLike(Folder, Targets)
        Next
        Assert.Equal({A, AC}, Targets)
        ' folder rename: the tree's list is replaced, then written back renamed
        Dim List As New List(Of ClassTreeView.FolderRecoed) From {New ClassTreeView.FolderRecoed With {.FolderNo = AB}}
        f.cDB.GetFolderLike(Path.Combine(Root, "A") & "\", List)
        Assert.Equal({A, AC}, List.Select(Function(r) r.FolderNo))
        Dim Renamed = List.Select(Function(r) New ClassTreeView.FolderRecoed With {.FolderNo = r.FolderNo, .FolderName = r.FolderName.Replace(Path.Combine(Root, "A"), Path.Combine(Root, "B"))}).ToList()
        Assert.True(f.cDB.UpdateFolderName(Renamed))
        Assert.Equal(Path.Combine(Root, "B", "C"), f.cDB.GetFilderNameByNumber(AC))
        Assert.Equal(-AC, f.cDB.GetFilderNumberByPath(255, Path.Combine(Root, "B", "C")))
    End Sub

    <Fact>
    Public Sub ImportComparesWithTheFileAndKeepsAReimportedChangedFile()
        Dim File1 = Path.Combine(Root, "a.jpg")
        IO.File.WriteAllBytes(File1, New Byte(99) {})
        Dim fi As New FileInfo(File1)
        Dim n As Integer = f.cDB.GetFilderNumberByPath(255, Root & "\")
        Import(True, {}, {Rec(n, "a.jpg", 100, Update:=fi.LastWriteTime), Rec(n, "b.jpg", 200)})
        ' Single mode: the writer fills the thumbnail list with the new ids
        Assert.Equal({"a.jpg", "b.jpg"}, f.cThbnail.ThumbnailList.Select(Function(t) t.FileName).OrderBy(Function(x) x))
        Assert.True(f.cThbnail.ThumbnailList.All(Function(t) t.ID > 0 AndAlso t.FolderNo = n AndAlso t.AHASH.Length = 32))
        ' the key compared with the files found: FullName | LastWriteTime.ToString | size
        f.cThbnail.ThumbnailList.Clear()
        Dim DB As New List(Of ClassDiscover.FileList)
        f.cDB.GetFileCompareData(255, n, DB)
        Dim a = DB.Single(Function(x) x.FileName = fi.FullName)
        Assert.Equal(fi.LastWriteTime.ToString, a.LastUpdate.ToString)
        Assert.Equal(100, a.FileSize)
        Assert.Equal(2, f.cThbnail.ThumbnailList.Count)
        ' b.jpg changed: queued for delete and re-import at once; the new row stays
        f.cThbnail.ThumbnailList.Clear()
        Import(False, {New ClassDiscover.DBDelFileList With {.FolderNumber = n, .FileName = "b.jpg"}}, {Rec(n, "b.jpg", 300)})
        DB.Clear()
        f.cDB.GetFileCompareData(255, n, DB)
        Assert.Equal({100, 300}, DB.Select(Function(x) x.FileSize).OrderBy(Function(x) x))
        Assert.Empty(f.cThbnail.ThumbnailList)                      ' not Single: list untouched
        Assert.Equal(2L, f.cDB.GetImageFileVolume())
        Assert.Equal(2L, Scalar("SELECT count(*) FROM zalvero.image_hash"))
        ' a file moved away before import: deleted by its path
        Assert.Equal(1, f.cDB.ImageDeleteByFullPath(fi.FullName))
        Assert.Equal(0, f.cDB.ImageDeleteByFullPath(fi.FullName))
    End Sub

    <Fact>
    Public Sub UserOrderRenameAndMoveUpdateImageAndHashRows()
        Dim n As Integer = f.cDB.GetFilderNumberByPath(255, Root)
        Dim m As Integer = f.cDB.GetFilderNumberByPath(255, Path.Combine(Root, "to"))
        Import(True, {}, {Rec(n, "a.jpg"), Rec(n, "b.jpg"), Rec(n, "c.jpg")})
        ' ClassThumbnail.Paste: renumber the list, mark the folder, write each record
        Dim List = f.cThbnail.ThumbnailList.OrderByDescending(Function(t) t.FileName).ToList()
        Assert.True(f.cDB.ChangSortOrder(True, n))
        For i = 0 To List.Count - 1
            Dim t = List(i) : t.DisplayNo = i : List(i) = t
            Assert.True(f.cDB.UpdateImageRecord(t))
        Next
        Assert.Equal({2, 1, 0}, {"a.jpg", "b.jpg", "c.jpg"}.Select(Function(x) f.cDB.GetImageDataByID(List.First(Function(t) t.FileName = x).ID).DisplayPosition))
        Assert.Equal(True, Scalar("SELECT user_sort FROM zalvero.folder WHERE folder_number = " & n))
        ' rename with swapped names (FrmRename): a <-> c
        f.cThbnail.ThumbnailList.Clear()
        For Each t In List
            t.FileName = If(t.FileName = "a.jpg", "c.jpg", If(t.FileName = "c.jpg", "a.jpg", t.FileName))
            f.cThbnail.ThumbnailList.Add(t)
        Next
        Assert.True(f.cDB.ChangeNameByImage(n))
        Dim c As ClassThumbnail.ThumbnailRecord = List(0)                 ' was c.jpg, now a.jpg, DisplayNo 0
        Assert.Equal(Path.Combine(Root, "a.jpg"), f.cDB.GetImageFullPathByID(c.ID, 255))
        ' drag move to another folder (FileMove2TView) and compare's replace (ImageMoveFile)
        c.FolderNo = m
        Assert.True(f.cDB.UpdateImageRecord(c))
        Dim h As New SortedDictionary(Of Long, ClassImageCompare.HASH)
        f.cDB.GetHashByFolderNo(m, h)
        Assert.Equal({c.ID}, h.Keys)
        Assert.Equal(0, f.cDB.GetImageDataByID(c.ID).DisplayPosition)
        Assert.True(f.cDB.ImageMoveFile(c.ID, n, "z.jpg"))
        Assert.Equal(Path.Combine(Root, "z.jpg"), f.cDB.GetImageFullPathByID(c.ID, 255))
        Assert.Equal(0, f.cDB.GetImageDataByID(c.ID).DisplayPosition)
        Assert.False(f.cDB.ImageMoveFile(c.ID + 100, n, "y.jpg"))
        Assert.Null(f.cDB.GetImageFullPathByID(c.ID + 100, 255))
        Assert.Equal(0, f.cDB.GetImageDataByID(c.ID + 100).FileSize)
    End Sub

    <Fact>
    Public Sub UnmatchPairsFollowTheirImagesAndGoWithThem()
        Dim n As Integer = f.cDB.GetFilderNumberByPath(255, Root)
        Dim m As Integer = f.cDB.GetFilderNumberByPath(255, Path.Combine(Root, "other"))
        Import(False, {}, {Rec(n, "s.jpg"), Rec(m, "t.jpg"), Rec(m, "u.jpg")})
        Dim S As Long = CLng(Scalar("SELECT id FROM zalvero.image WHERE file_name = 's.jpg'"))
        Dim T As Long = CLng(Scalar("SELECT id FROM zalvero.image WHERE file_name = 't.jpg'"))
        Assert.True(f.cDB.UnmatchInsert(S, n, T, m))
        Assert.True(f.cDB.UnmatchInsert(S, n, T, m))                     ' marked again: no error
        Dim L As New List(Of ClassImageCompare.UnMatchRecord)
        f.cDB.GetUnmatchDataByFilderNo(m, L)
        Assert.Equal({(S, T)}, L.Select(Function(r) (r.SID, r.TID)))
        L.Clear()
        f.cDB.GetUnmatchDataByFilderNo(f.cDB.GetFilderNumberByPath(255, Path.Combine(Root, "none")), L)
        Assert.Empty(L)
        Assert.Equal(1, f.cDB.ImageDeleteByID(T, 255))
        Assert.Equal(0, f.cDB.ImageDeleteByID(T, 255))
        f.cDB.GetUnmatchDataByFilderNo(n, L)
        Assert.Empty(L)
    End Sub

    <Fact>
    Public Sub CompareCacheIsUpsertedForLivingImagesAndReadBackNewestFirst()
        Dim n As Integer = f.cDB.GetFilderNumberByPath(255, Root)
        Import(False, {}, {Rec(n, "a.jpg"), Rec(n, "b.jpg"), Rec(n, "c.jpg")})
        Dim Ids = {"a.jpg", "b.jpg", "c.jpg"}.Select(Function(x) CLng(Scalar($"SELECT id FROM zalvero.image WHERE file_name = '{x}'"))).ToArray()
        Dim Near = Ids.Select(Function(id) f.cDB.Get_NearImageCacheData(id, 255)).ToList()
        Assert.Equal(Path.Combine(Root, "b.jpg"), Near(1).FullPath)
        Assert.Equal(Hash(6), Near(1).CHASH)
        Assert.Null(f.cDB.Get_NearImageCacheData(Ids.Max + 1, 255).FullPath)
        f.cImageCompare = New ClassImageCompare(f)
        Dim Save = Sub(List As List(Of ClassImageCompare.CompCacheRecord))
                       Assert.True(f.cDB.Update_Cache(List, New frmSaveCompareCache(f)))
                   End Sub
        Dim Old = Near(0) : Old.CacheDate = Now.AddDays(-1)
        Save({Old, Near(1)}.ToList())
        f.cDB.ImageDeleteByID(Ids(2), 255)
        Dim Again = Near(1) : Again.FullPath = "moved"
        f.cImageCompare.CacheDeleteList.Add(Ids(0))
        Save({Again, Near(2)}.ToList())                                ' c.jpg is gone: not written
        Assert.Empty(f.cImageCompare.CacheDeleteList)
        Assert.Equal(1L, Scalar("SELECT count(*) FROM zalvero.compare_cache"))
        Assert.Equal("moved", Scalar("SELECT full_path FROM zalvero.compare_cache"))
        ' read back at most GetCacheDataCount, newest first
        Save({Old}.ToList())
        f.cImageCompare.NearImageDic.Clear()
        f.cImageCompare.GetCacheDataCount = 1
        Assert.True(Task.Run(Function() f.cDB.GetCompareCache()).Wait(10000))
        Assert.Equal({Ids(1)}, f.cImageCompare.NearImageDic.Keys)
        Assert.Equal(Hash(1), f.cImageCompare.NearImageDic(Ids(1)).AHASH)
    End Sub

    <Fact>
    Public Sub CacheFileForOtherFoldersIsWrittenFromTheDatabase()
        Dim n As Integer = f.cDB.GetFilderNumberByPath(255, Root)
        Dim m As Integer = f.cDB.GetFilderNumberByPath(255, Path.Combine(Root, "x"))
        Import(False, {}, {Rec(n, "a.jpg", A:=7), Rec(m, "b.jpg"), Rec(m, "c.jpg")})
        ' With a local server: COPY of the hashes into Temp, then Cache.bin of 44-byte records
        Dim Server As String = f.cSetting.DatabaseServerName
        f.cSetting.DatabaseServerName = "localhost"
        Try
            f.cFileOpe.DeleteImageCompareCache()
            Assert.True(f.cFileOpe.MakeWorkCache(New List(Of Integer) From {n}))
            Assert.True(f.cFileOpe.MakeCacheFile(CancellationToken.None))
            Assert.Equal(1L, f.cFileOpe.GetRecordVolumeByCache())
            f.cFileOpe.DeleteImageCompareCache()
            Assert.True(f.cFileOpe.MakeWorkCache(New List(Of Integer) From {-1}))
            Assert.True(f.cFileOpe.MakeCacheFile(CancellationToken.None))
            Assert.Equal(3L, f.cFileOpe.GetRecordVolumeByCache())
            ' more than 20,000 folder numbers: two dump files, both go into the cache; a cancelled
            ' build reports failure, leaves no cache and keeps the dump files for the next build
            f.cFileOpe.DeleteImageCompareCache()
            Assert.True(f.cFileOpe.MakeWorkCache({n}.Concat(Enumerable.Range(-20000, 19999)).Concat({m}).ToList()))
            Assert.False(f.cFileOpe.MakeCacheFile(New CancellationToken(True)))
            Assert.False(File.Exists(f.cFileOpe.Cache))
            Assert.True(f.cFileOpe.MakeCacheFile(CancellationToken.None))
            Assert.Equal(3L, f.cFileOpe.GetRecordVolumeByCache())
        Finally
            f.cSetting.DatabaseServerName = Server
        End Try
        ' quick search: exact AHASH, size and dimensions give 100 %
        Dim q As New FrmQuickSearch(f)
        f.cDB.Set_FrmQuick = q
        Assert.True(f.cDB.GetPerfectMatchInfo(Hash(7), 100, 40, 30))
        Assert.True(f.cDB.GetPerfectMatchInfo(Hash(7), 101, 40, 30))
        Dim r As New FrmQuickSearch.CompareRecord
        q.ResultQ_ReadWrite(r)
        Assert.Equal(Path.Combine(Root, "a.jpg"), r.FullPath)
        Assert.Equal(100.0F, r.Percent)
    End Sub

    <Fact>
    Public Sub SlideshowOfAllImagesGoesOnAfterTheLastShownAndEndsWhenThereIsNone()
        Dim n As Integer = f.cDB.GetFilderNumberByPath(255, Root)
        For Each x In {"a", "b", "c"}
            Using b As New Bitmap(8 + Asc(x) - Asc("a"), 8)                 ' widths 8, 9, 10
                b.Save(Path.Combine(Root, x & ".png"), Imaging.ImageFormat.Png)
            End Using
        Next
        Import(False, {}, {Rec(n, "a.png"), Rec(n, "gone.png"), Rec(n, "b.png"), Rec(n, "c.png")})
        f.cSSConfig.FollowedNextImage = True
        f.cSSConfig.LastID = CLng(Scalar("SELECT id FROM zalvero.image WHERE file_name = 'b.png'"))
        f.cSlidshow = New ClassSlidshow(f, 1)
        f.cSlidshow.ImageQ = New BlockingCollection(Of Image)(1)
        Dim cts As New CancellationTokenSource
        Dim t = Task.Run(Sub() f.cDB.GetSlidShowImage(False, False, cts.Token))
        Assert.Equal({10, 8, 9, 10, 8}, Enumerable.Range(0, 5).Select(Function(i) f.cSlidshow.ImageQ.Take().Width))
        cts.Cancel()
        Assert.True(t.Wait(5000))
        ' nothing to show: the queue is completed, so the display does not wait for ever
        TestHost.Exec("zalvero", "DELETE FROM zalvero.image")
        f.cSlidshow.ImageQ = New BlockingCollection(Of Image)(1)
        Assert.True(Task.Run(Sub() f.cDB.GetSlidShowImage(False, False, CancellationToken.None)).Wait(5000))
        Assert.True(f.cSlidshow.ImageQ.IsCompleted)
    End Sub
End Class
