' Finds similar images for each thumbnail of the current folder by scoring its AHASH against a
' target list, with that list split across parallel tasks. The constructor sizes the in-memory
' cache and starts loading the compare cache. Start then opens one DB session per task plus a
' shared one, builds the target data (thumbnails for SelfFolder, a cache file otherwise) and
' awaits CompareStart, which drives CompareMother one data set at a time. Each task scores its
' slice of TargetL and hands hits to Analize. Analize skips pairs already judged, looks up the
' target through NearImageGetCache, may auto-delete exact duplicates or re-judge with five more
' hashes, and queues the result for FrmCompare or FrmQuickSearch. The tasks reach NearImageDic and
' UnMatchList only through methods that take their locks, MatchCount is raised with Interlocked,
' and SRecord is written only between task batches.
Imports System.Collections.Concurrent
Imports System.Threading

Public Class ClassImageCompare
    Private fMain As FrmMain
    ''' <summary>
    ''' Must be set before anything else runs; the constructor sets it first, and every later step
    ''' reaches the config, DB, file operations and thumbnail list through fMain.
    ''' </summary>
    WriteOnly Property fromRefarence As FrmMain
        Set(ByVal value As FrmMain)
            fMain = value
        End Set
    End Property
    Private fQuick As FrmQuickSearch
    ''' <summary>
    ''' fromCompare sets fCompa, the FrmCompare form. fromQuickSearch below sets fQuick.
    ''' </summary>
    WriteOnly Property fromCompare As FrmCompare
        Set(ByVal value As FrmCompare)
            fCompa = value
        End Set
    End Property
    Private fCompa As FrmCompare
    WriteOnly Property fromQuickSearch As FrmQuickSearch
        Set(ByVal value As FrmQuickSearch)
            fQuick = value
        End Set
    End Property
    ''' <summary>
    ''' Source of the token passed to cache building, data set loading and every compare task;
    ''' CancelRequestErase replaces it rather than resetting it.
    ''' </summary>
    Private cts As System.Threading.CancellationTokenSource

    ''' <summary>
    ''' An ID pair judged not to match; AlreadyJudged treats it as unordered, so a stored (5, 9)
    ''' also rules out (9, 5).
    ''' </summary>
    Structure UnMatchRecord
        Dim SID As Long
        Dim TID As Long
    End Structure
    Public TargetL As List(Of HASHRecord)
    ''' <summary>
    ''' Minimal entry of the target list: only ID, folder number and AHASH are needed for the
    ''' first-pass score in Compare.
    ''' </summary>
    Structure HASHRecord
        Dim ID As Long
        Dim FolderNo As Integer
        Dim AHASH() As Byte ' 32Byte
    End Structure
    ''' <summary>
    ''' Full cached data for one image, with its path and six hashes; NearImageDic holds these by
    ''' ID, and callers treat a record with no FullPath as not found.
    ''' </summary>
    Structure CompCacheRecord
        Dim ID As Long
        Dim FullPath As String
        Dim AHASH() As Byte
        Dim PHASH() As Byte
        Dim RHASH() As Byte
        Dim GHASH() As Byte
        Dim BHASH() As Byte
        Dim CHASH() As Byte
        Dim CacheDate As DateTime
    End Structure
    Structure FileFullPath
        Dim ID As Long
        Dim FullPath As String
        Dim CacheDate As DateTime
    End Structure
    Structure HASH
        Dim ID As Long
        Dim FolderNumber As Integer
        Dim AHASH() As Byte
        Dim PHASH() As Byte
        Dim RHASH() As Byte
        Dim GHASH() As Byte
        Dim BHASH() As Byte
        Dim CHASH() As Byte
        Dim CacheDate As DateTime
    End Structure
    ''' <summary>
    ''' A scored source and target pair; a MatchPercent of 200 is handled as an exact match by
    ''' CheckPerfectMatch and Analize.
    ''' </summary>
    Structure MatchRecord
        Dim SourceID As Long
        Dim SourceFolderNo As Integer
        Dim TargetID As Long
        Dim TargetFolderNo As Integer
        Dim MatchPercent As Single
    End Structure

    ''' <summary>
    ''' Record count reported by the cache file, read in Start for vsFolders and Quick runs only.
    ''' </summary>
    Public CacheInRecordNum As Long
    ''' <summary>
    ''' Filled from the DB for the current folder in CompareStart, then read by every task under
    ''' UnMatchListLock.
    ''' </summary>
    Public UnMatchList As List(Of UnMatchRecord)
    Public ReadWaitFlag As Boolean
    ''' <summary>
    ''' Setting True cancels the current token and setting False does nothing; workers see it at
    ''' their next loop check, and CompareStart then skips its end-of-search messages.
    ''' </summary>
    WriteOnly Property CancelAction As Boolean
        Set(ByVal value As Boolean)
            If value Then cts.Cancel()
        End Set
    End Property
    ''' <summary>
    ''' Replaces the token source whatever value is set. A cancelled source stays cancelled, so this
    ''' must run before another Start, or every task would exit at once.
    ''' </summary>
    WriteOnly Property CancelRequestErase As Boolean
        Set(ByVal value As Boolean)
            cts = Nothing
            cts = New System.Threading.CancellationTokenSource
        End Set
    End Property


    ''' <summary>
    ''' Both queues are created unbounded in Start, so TryAdd with -1 returns at once. All UILinkQ
    ''' rows for a source are added before that source's UILinkIndexQ entry, because CompareMother
    ''' waits for every task first.
    ''' </summary>
    Public UILinkQ As BlockingCollection(Of FrmCompare.MatchRecord)
    Public UILinkIndexQ As BlockingCollection(Of FrmCompare.MatchRecordIndex)
    ''' <summary>
    ''' Matches for the current source only: reset per source in CompareMother, raised by the tasks
    ''' with Interlocked and copied into the index record.
    ''' </summary>
    Private MatchCount As Integer = 0

    Public RecordSet As Queue(Of MatchRecord) = New Queue(Of MatchRecord)
    Private HASHDic As SortedDictionary(Of Long, HASH) = New SortedDictionary(Of Long, HASH)
    Private ReadOnly NearImageCacheLock As New Object
    Private ReadOnly syncObject2 As New Object
    Private ReadOnly syncObject3 As New Object
    Private ReadOnly syncObject4 As New Object
    Private ReadOnly UnMatchListLock As New Object
    Public DBGetCacheDataCount As Integer

    Public GetCacheDataCount As Integer
    ''' <summary>
    ''' Last progress value sent by task 0, so the bar is updated only when the value changes.
    ''' </summary>
    Private OldProgValue As Integer = 0
    Private OutRecord As Text.StringBuilder = New Text.StringBuilder
    Private MatchAnalysisCount As Integer = 0
    ''' <summary>
    ''' One DB session per task, indexed by TaskNo, so concurrent auto-deletes in CheckPerfectMatch
    ''' never share a session.
    ''' </summary>
    Private SessNo() As Byte
    ''' <summary>
    ''' ID-keyed cache filled on demand from the DB; DicCleanup trims it whenever its size reaches
    ''' GetCacheDataCount.
    ''' </summary>
    Public NearImageDic As SortedDictionary(Of Long, CompCacheRecord)
    Public CacheAccessCount As Integer = 0
    Public CacheHitCount As Integer = 0
    Public NearImageUpdateFlag As Boolean = False
    ''' <summary>
    ''' IDs dropped from NearImageDic, either trimmed by DicCleanup or deleted along with their
    ''' image; appended under NearImageCacheLock.
    ''' </summary>
    Public CacheDeleteList As List(Of Long) = New List(Of Long)

    Public Sub New(ByVal f As FrmMain)
        fromRefarence = f
        cts = New System.Threading.CancellationTokenSource
        NearImageDic = New SortedDictionary(Of Long, CompCacheRecord)
        ' Each source runs MaxThreads + 1 worker tasks (TaskNo 0 to MaxThreads). With CpuCount
        ' 8 this value is 6, so seven tasks run; with one or two CPUs it is 0, so one task runs.
        MaxThreads = Math.Max(fMain.CpuCount - 2, 0)
        StartTime = Now
        Dim GetMemoryData As Long
        ' With no configured limit, three quarters of free memory is divided by 53; for example,
        ' 5,300,000 free gives 3,975,000 / 53 = 75,000.
        If fMain.cSysConfig.MaxMemory = 0 Then
            Dim FreeMem As ULong = fMain.FreeMemory
            Dim QuarterOfFree As ULong = FreeMem * 0.25
            GetMemoryData = (FreeMem - QuarterOfFree) / 53
        Else
            ' A MemoryUsage already above MaxMemory leaves no room: 0, and GetCompareData then
            ' reads the whole cache as one set.
            GetMemoryData = Math.Max(0, fMain.cSysConfig.MaxMemory - fMain.MemoryUsage) / 53
        End If
        ' Past the Integer range both limits are pinned to Integer.MaxValue, so in practice
        ' NearImageDic is never trimmed. Otherwise the dictionary cap is a tenth of all files:
        ' 20,000 files give 2,000 entries.
        If GetMemoryData * 0.1 > 2147483647 Then
            'MemoryStream使用不可
            GetCacheDataCount = Integer.MaxValue
            DBGetCacheDataCount = Integer.MaxValue
        Else
            GetCacheDataCount = fMain.TotalFiles * 0.1 '全体の1/10
            DBGetCacheDataCount = GetMemoryData
        End If
        ' An Async Sub, so the constructor returns while the compare cache is still loading; the
        ' compare menu is enabled only once that load completes.
        GetCacheData()
    End Sub

    '**********************************************************************
    '* 機能      : 2つのHASH値の距離と、その他のHASH値が閾値を超えていたら
    '*           : マッチ一覧画面に登録する
    '* 戻り値    : なし
    '**********************************************************************
    Private Sub Analize(ByVal SRec As ClassThumbnail.ThumbnailRecord, ByVal TRec As HASHRecord, ByVal Percent As Single, ByVal TaskNo As Byte, ByVal cCompHASH As ClassCompareHASH)
        ' A record is never paired with itself; this matters in SelfFolder runs, where source and
        ' target lists hold the same IDs.
        If SRec.ID = TRec.ID Then Exit Sub

        '既に判定済みの組み合わせは除外する
        If AlreadyJudged(SRec.ID, TRec.ID, False) Then Exit Sub

        Dim MRec As New MatchRecord
        MRec.SourceID = SRec.ID
        MRec.SourceFolderNo = SRec.FolderNo
        MRec.TargetID = TRec.ID
        MRec.TargetFolderNo = TRec.FolderNo
        MRec.MatchPercent = Percent
        Dim CacheRec As New CompCacheRecord
        ' The target path comes from the cache or the DB, and a target with no stored path is
        ' dropped without a result.
        NearImageGetCache(TRec.ID, CacheRec, False)
        If CacheRec.FullPath Is Nothing OrElse CacheRec.FullPath = "" Then
            Exit Sub
        End If
        'キャッシュを参照した類似画像の登録処理
        Dim saveP As Single = Percent
        Percent = CheckPerfectMatch(MRec, CacheRec.FullPath, TaskNo)
        If Percent = -1 Then Percent = saveP
        If Percent = -100 Then Exit Sub
        If Percent = 200 Then
            Percent = 100
        Else
            '条件厳密化による再判定
            If Me.DeepMatching Then
                Percent = ReJugment(cCompHASH, Percent, MRec)
                If Percent = -100 Then Exit Sub
            End If
        End If
        ' Quick results go straight to the search form with only path and score; other kinds queue
        ' a row with target ID and folder and count it in MatchCount.
        If CompareKind = CEnum.CompareMethed.Quick Then
            'キャッシュ型高速類似画像検索
            Dim rec1 As New FrmQuickSearch.CompareRecord With {
                .FullPath = CacheRec.FullPath,
                .Percent = Percent}
            fQuick.ResultQ_ReadWrite(rec1)
        Else
            Interlocked.Increment(MatchCount)
            Dim rec As New FrmCompare.MatchRecord With {
                .ID = MRec.TargetID,
                .FolderNumber = MRec.TargetFolderNo,
                .FullPath = CacheRec.FullPath,
                .Percent = Percent}
            UILinkQ.TryAdd(rec, -1)
        End If
    End Sub

    '**********************************************************************
    '* 機能      : キャッシュよりFullPathを取得する
    '**********************************************************************
    Public Sub NearImageGetCache(ByVal ID As Long, ByRef Out As CompCacheRecord, Optional ByVal DeleteF As Boolean = False)
        Try
            ' NearImageCacheLock guards NearImageDic, the two counters and CacheDeleteList. The
            ' worker tasks call this method concurrently.
            Monitor.Enter(NearImageCacheLock)
            Dim CacheRec As CompCacheRecord
            CacheAccessCount += 1
            ' There are three paths. A hit returns the cached record. A miss asks the DB through
            ' the shared DB_Sess and caches the answer only when it has a path. DeleteF removes
            ' the ID, lists it in CacheDeleteList and leaves Out untouched.
            If Not DeleteF And NearImageDic.TryGetValue(ID, CacheRec) Then
                CacheHitCount += 1
                Out = CacheRec
            Else
                If Not DeleteF Then
                    'DBへ問い合わせ
                    CacheRec = fMain.cDB.Get_NearImageCacheData(ID, DB_Sess)
                    Try
                        If CacheRec.FullPath IsNot Nothing Then
                            NearImageDic.Add(ID, CacheRec)
                            NearImageUpdateFlag = True
                        End If
                    Catch ex As Exception
                        Throw
                    End Try
                    ' DicCleanup takes no lock of its own; calling it here keeps it under
                    ' NearImageCacheLock while other tasks wait.
                    If NearImageDic.Count >= GetCacheDataCount Then
                        DicCleanup()
                        NearImageUpdateFlag = True
                    End If
                    Out = CacheRec
                ElseIf DeleteF Then
                    NearImageDic.Remove(ID)
                    CacheDeleteList.Add(ID)
                    NearImageUpdateFlag = True
                End If
            End If
        Catch ex As Exception
            Throw
        Finally
            Monitor.Exit(NearImageCacheLock)
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds NearImageDic in the order given by fMain.cSort.SortComapreCache. Only records
    ''' before index DeleteCount are kept; the rest go to CacheDeleteList. With GetCacheDataCount
    ''' 2,000 and 2,000 entries, the first 1,500 stay and 500 are listed. When DeleteCount exceeds
    ''' the entry count it becomes one less than that count, so exactly the last record is dropped.
    ''' </summary>
    Public Sub DicCleanup()

        Dim Work As CompCacheRecord
        Dim WorkList As List(Of CompCacheRecord) = New List(Of CompCacheRecord)
        Dim DeleteCount As Integer
        ' Entries are copied out first, because the dictionary cannot be cleared or refilled while
        ' it is being enumerated.
        For Each Kvp As KeyValuePair(Of Long, CompCacheRecord) In NearImageDic
            Work.ID = Kvp.Key
            Work.FullPath = Kvp.Value.FullPath
            Work.AHASH = Kvp.Value.AHASH
            Work.PHASH = Kvp.Value.PHASH
            Work.RHASH = Kvp.Value.RHASH
            Work.GHASH = Kvp.Value.GHASH
            Work.BHASH = Kvp.Value.BHASH
            Work.CHASH = Kvp.Value.CHASH
            Work.CacheDate = Kvp.Value.CacheDate
            WorkList.Add(Work)
        Next
        NearImageDic.Clear()
        WorkList.Sort(AddressOf fMain.cSort.SortComapreCache)
        DeleteCount = GetCacheDataCount * 0.75
        If DeleteCount > WorkList.Count Then
            DeleteCount = WorkList.Count - 1
        End If
        For I = 0 To WorkList.Count - 1
            If I < DeleteCount Then
                Work.ID = WorkList(I).ID
                Work.FullPath = WorkList(I).FullPath
                Work.AHASH = WorkList(I).AHASH
                Work.PHASH = WorkList(I).PHASH
                Work.RHASH = WorkList(I).RHASH
                Work.GHASH = WorkList(I).GHASH
                Work.BHASH = WorkList(I).BHASH
                Work.CHASH = WorkList(I).CHASH
                Work.CacheDate = WorkList(I).CacheDate
                NearImageDic.Add(Work.ID, Work)
            Else
                CacheDeleteList.Add(WorkList(I).ID)
            End If
        Next
        fMain.cCommon.LogWrite("NearImageDicのクリーンアップ実施 " & WorkList.Count.ToString & " → " & NearImageDic.Count.ToString, CEnum.LogLvl.Outline)
    End Sub

    '**********************************************************************
    '* 機能      : 判定済み一覧より、現在の組み合わせが登録済みかを調査する
    '* 戻り値    : True  : 登録済み
    '*           : False : 未登録
    '**********************************************************************
    Public Function AlreadyJudged(ByVal SID As Long, ByVal TID As Long, Optional ByVal UpdateFlag As Boolean = False) As Boolean
        Try
            Monitor.Enter(UnMatchListLock)
            If UpdateFlag Then
                Dim Rec As New UnMatchRecord With {
                    .SID = SID,
                    .TID = TID}
                UnMatchList.Add(Rec)
            End If
            For Each Rec As UnMatchRecord In UnMatchList
                Dim rSID As Long = Rec.SID
                Dim rTID As Long = Rec.TID
                If (rSID = SID And rTID = TID) Or (rSID = TID And rTID = SID) Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            Return False
        Finally
            Monitor.Exit(UnMatchListLock)
        End Try
    End Function
    '**********************************************************************
    '* 機能      : 選択された比較ファイルについてのフォルダNo一覧を作成する
    '* 戻り値    : なし
    '**********************************************************************
    Private Sub MakeTargetFolderNumber(ByRef TargetList As List(Of Integer))
        Dim SaveTargetFolder As String = fMain.cCompSet.CompareFolder(CEnum.CompareMethed.vsFolders)
        If CompareKind = CEnum.CompareMethed.Quick Then
            SaveTargetFolder = "|ALL|"
        End If
        If SaveTargetFolder = "|ALL|" Then
            TargetList.Add(-1)
        Else
            Dim wk() As String = SaveTargetFolder.Split("|"c)
            For I = 0 To wk.Length - 1
                Dim searchFolder As String = fMain.cCommon.PathDeForming(Trim(wk(I)))
                fMain.cDB.GetFolderLike(searchFolder, TargetList)
            Next
        End If
    End Sub

    '*********************************************************************
    '*  機能     : 選択されたフォルダ配下の全てのサムネイルデータの内
    '*           : フォルダNoが一致するもののHASH値を格納する
    '*  戻り値   : なし
    '*********************************************************************
    Private Sub MakeTargetDataBySingleFolderChild()

        For Each Rec As ClassThumbnail.ThumbnailRecord In fMain.cThbnail.ThumbnailList
            Dim HASHRec As HASHRecord
            HASHRec.ID = Rec.ID
            HASHRec.FolderNo = Rec.FolderNo
            HASHRec.AHASH = Rec.AHASH
            TargetL.Add(HASHRec)
        Next
    End Sub

    '*********************************************************************************
    Private CompareDataSetNo As Integer = 0
    ''' <summary>
    ''' Highest task number; CompareMother starts tasks 0 through MaxThreads, and SessNo has the
    ''' same index range.
    ''' </summary>
    Private MaxThreads As Integer
    ''' <summary>
    ''' Minimum first-pass score for Analize and minimum averaged score in ReJugment, on the same
    ''' scale as CalcPercent.
    ''' </summary>
    Private Threshold As Integer
    Public WriteOnly Property SetThreshold As Integer
        Set(ByVal value As Integer)
            Threshold = value
        End Set
    End Property
    ''' <summary>
    ''' Shared DB session for cache lookups in NearImageGetCache, opened in Start and used only
    ''' under NearImageCacheLock.
    ''' </summary>
    Private DB_Sess As Byte
    Public Property CompareKind As Integer
    Public Property IsRun As Boolean = False
    Public Property DeepMatching As Boolean

    Public Property StartTime As DateTime

    ''' <summary>
    ''' Returns True only on failure. If the cache file exists, nothing is built. With neither the
    ''' cache file nor the first work file, the work cache is written from the target folder numbers
    ''' and then made into the cache file. With the cache missing but CacheWork present, only the
    ''' second step runs, and only that step receives the cancel token.
    ''' </summary>
    Private Function MakeChache() As Boolean
        ' Failed is True only when a build step fails.
        Dim Failed As Boolean = False
        Dim M As String = "DBキャッシュファイル作成開始"
        'DBキャッシュファイルの有無検索
        '画像比較キャッシュがある場合→次の処理
        'ない場合
        'drwの有無検索
        If Not IO.File.Exists(fMain.cFileOpe.Cache) Then
            If CompareKind = CEnum.CompareMethed.Quick Then
                fQuick.MessageDisplay = M
            Else
                fCompa.MessageDisplay = M
            End If
        End If
        If Not IO.File.Exists(fMain.cFileOpe.Cache) And
                    Not IO.File.Exists(fMain.cFileOpe.CacheWork & "Cache0001.wk") Then
            'キャッシュtmpへキャッシュ元本書込み
            Dim TargetL As List(Of Integer) = New List(Of Integer)
            MakeTargetFolderNumber(TargetL)
            If fMain.cFileOpe.MakeWorkCache(TargetL) Then
                '画像比較キャッシュへTmp書込み

                If Not fMain.cFileOpe.MakeCacheFile(cts.Token) Then
                    M = "DBキャッシュファイル作成に失敗(2)"
                    If CompareKind = CEnum.CompareMethed.Quick Then
                        fQuick.MessageDisplay = M
                    Else
                        fCompa.lblMessage.ForeColor = Color.Red
                        fCompa.MessageDisplay = M
                    End If
                    fMain.PlaySound(CEnum.SoundEffect.Error)
                    Failed = True
                Else
                    M = "DBキャッシュファイル作成終了"
                    If CompareKind = CEnum.CompareMethed.Quick Then
                        fQuick.MessageDisplay = M
                    Else
                        fCompa.MessageDisplay = M
                    End If
                End If
            Else
                ' キャッシュtmpへキャッシュ元本書込み失敗
                M = "DBキャッシュファイル作成に失敗(1)"
                If CompareKind = CEnum.CompareMethed.Quick Then
                    fQuick.MessageDisplay = M
                Else
                    fCompa.lblMessage.ForeColor = Color.Red
                    fCompa.MessageDisplay = M
                End If
                fMain.PlaySound(CEnum.SoundEffect.Error)
                Failed = True
            End If
        ElseIf Not IO.File.Exists(fMain.cFileOpe.Cache) And IO.File.Exists(fMain.cFileOpe.CacheWork) Then
            ' キャッシュファイルがない、Tmpファイルはあり
            M = "DBキャッシュファイル作成中..."
            If CompareKind = CEnum.CompareMethed.Quick Then
                fQuick.MessageDisplay = M
            Else
                fCompa.MessageDisplay = M
            End If

            ' 既存のキャッシュtmpを読み込みする fnameはCacheWork
            ' 画像比較キャッシュへTmp書込み
            M = "DBキャッシュファイル作成開始"
            If CompareKind = CEnum.CompareMethed.Quick Then
                fQuick.MessageDisplay = M
            Else
                fCompa.MessageDisplay = M
            End If
            If Not fMain.cFileOpe.MakeCacheFile(cts.Token) Then
                M = "DBキャッシュファイル作成に失敗(1)"
                If CompareKind = CEnum.CompareMethed.Quick Then
                    fQuick.MessageDisplay = M
                Else
                    fCompa.lblMessage.ForeColor = Color.Red
                    fCompa.MessageDisplay = M
                End If
                fMain.PlaySound(CEnum.SoundEffect.Error)
                Failed = True
            Else
                M = "DBキャッシュファイル作成終了"
                If CompareKind = CEnum.CompareMethed.Quick Then
                    fQuick.MessageDisplay = M
                    fQuick.btnDeletCache.Enabled = True
                Else
                    fCompa.MessageDisplay = M
                End If
            End If

            ' 終了
        End If
        Return Failed
    End Function

    ''' <summary>
    ''' Acts only for SelfFolder with AutoDelete on and a raw score of 200; otherwise it returns -1.
    ''' When width, height and file size are equal, the target file, its DB records and its cache
    ''' entry are deleted and -100 is returned, so Analize drops the pair. Otherwise it returns 100.
    ''' </summary>
    Private Function CheckPerfectMatch(ByVal MRec As MatchRecord, ByVal TargetFullPath As String, ByVal TaskNo As Integer) As Single
        Dim RetPercent As Single = -1
        If CompareKind = CEnum.CompareMethed.SelfFolder Then
            If fMain.cCConfig.AutoDelete Then
                If MRec.MatchPercent = 200 Then
                    '完全一致の場合の自動削除ON
                    'サムネイル数を調べて
                    Dim USR As ClassThumbnail.ThumbnailRecord = fMain.cThbnail.ThumbnailList.Find(Function(s) s.ID = MRec.SourceID)
                    Dim UTR As ClassThumbnail.ThumbnailRecord = fMain.cThbnail.ThumbnailList.Find(Function(s) s.ID = MRec.TargetID)

                    If USR.Width = UTR.Width And USR.Height = UTR.Height And USR.FileSize = UTR.FileSize Then
                        'ファイルを削除する
                        fMain.cFileOpe.FileDelete(CEnum.MoveKind.Duplex, TargetFullPath)
                        'delete Image record(CacheRecordも削除)
                        Dim Dcount As Integer = fMain.cDB.ImageDeleteByID(MRec.TargetID, SessNo(TaskNo))
                        Dim Dmy As New CompCacheRecord
                        NearImageGetCache(MRec.TargetID, Dmy, True)
                        fMain.TotalImageFileAddDelete = -Dcount
                        fCompa.AutoDeleteCount = Dcount
                        fMain.cCommon.LogWrite("完全一致によりファイル削除：" & TargetFullPath, CEnum.LogLvl.Outline)
                        RetPercent = -100
                    Else
                        RetPercent = 100

                    End If
                End If
            End If
        End If
        Return RetPercent
    End Function
    ''' <summary>
    ''' Averages the first-pass score with five hash comparisons between the source (SRecord) and
    ''' target cache records. For example, 90, 80, 70, 85, 95 and 60 average 80, which gives -100
    ''' with Threshold 85 and 80 with Threshold 75. An AHASH of Nothing on either side also gives
    ''' -100.
    ''' </summary>
    Private Function ReJugment(ByVal cCompHASH As ClassCompareHASH, ByVal Percent As Single, ByVal MRec As MatchRecord) As Single
        Dim CacheRecT As CompCacheRecord
        NearImageGetCache(MRec.TargetID, CacheRecT)
        ' SRecord is the shared source record that CompareMother loads before the tasks start; its
        ' AHASH serves only as a presence check.
        If SRecord.AHASH IsNot Nothing Then
            If CacheRecT.AHASH IsNot Nothing Then
                Dim M As New List(Of Single)
                M.Add(Percent)
                M.Add(cCompHASH.CompareHASH(SRecord.PHASH, CacheRecT.PHASH))
                M.Add(cCompHASH.CompareHASH(SRecord.RHASH, CacheRecT.RHASH))
                M.Add(cCompHASH.CompareHASH(SRecord.GHASH, CacheRecT.GHASH))
                M.Add(cCompHASH.CompareHASH(SRecord.BHASH, CacheRecT.BHASH))
                M.Add(cCompHASH.CompareHASH(SRecord.CHASH, CacheRecT.CHASH))
                Percent = M.Average
                If Percent < Threshold Then Percent = -100
            Else
                Percent = -100
            End If
        Else
            Percent = -100
        End If
        Return Percent
    End Function

    Private SourceFullPath As String

    ''' <summary>
    ''' Runs one whole search and returns False only when the cache step failed. It opens MaxThreads
    ''' + 1 task sessions plus DB_Sess and closes all of them after the search, even a cancelled
    ''' one. Queues, UnMatchList and TargetL are recreated, so each run starts empty.
    ''' </summary>
    Public Async Function Start() As Task(Of Boolean)
        Dim CacheFailed As Boolean = False
        IsRun = True
        ReDim SessNo(MaxThreads)
        For I = 0 To SessNo.Count - 1
            SessNo(I) = fMain.cDB.DB_Open("zalvero")
        Next
        UILinkQ = New BlockingCollection(Of FrmCompare.MatchRecord)(New ConcurrentQueue(Of FrmCompare.MatchRecord))
        UILinkIndexQ = New BlockingCollection(Of FrmCompare.MatchRecordIndex)(New ConcurrentQueue(Of FrmCompare.MatchRecordIndex))
        UnMatchList = New List(Of UnMatchRecord)
        TargetL = New List(Of HASHRecord)
        CompareDataSetNo = 0
        If CompareKind = CEnum.CompareMethed.SelfFolder Then
            MakeTargetDataBySingleFolderChild()
        Else

            CacheFailed = MakeChache()
        End If
        If Not CacheFailed Then
            ' Only the cache-based kinds have a cache record count; SelfFolder uses the thumbnail
            ' list directly.
            If CompareKind = CEnum.CompareMethed.vsFolders Or CompareKind = CEnum.CompareMethed.Quick Then
                CacheInRecordNum = fMain.cFileOpe.GetRecordVolumeByCache
            End If
            DB_Sess = fMain.cDB.DB_Open("zalvero")
            Await CompareStart(cts.Token)
        End If
        For I = 0 To SessNo.Count - 1
            fMain.cDB.DB_Close(SessNo(I))
        Next
        fMain.cDB.DB_Close(DB_Sess)
        IsRun = False
        Return Not CacheFailed

    End Function

    ''' <summary>
    ''' Loads the non-match pairs for the current folder, then the first data set for vsFolders and
    ''' Quick. A set number of -1, always used for SelfFolder, makes CompareMother stop after the
    ''' current pass.
    ''' </summary>
    Private Async Function CompareStart(ByVal token As System.Threading.CancellationToken) As Task

        fMain.cDB.GetUnmatchDataByFilderNo(fMain.CurrentPathNumber, UnMatchList)
        If CompareKind = CEnum.CompareMethed.vsFolders Or CompareKind = CEnum.CompareMethed.Quick Then
            CompareDataSetNo = fMain.cFileOpe.GetCompareData(CompareDataSetNo, token)
        Else
            CompareDataSetNo = -1
        End If

        Dim T As List(Of Task) = New List(Of Task)

        T.Add(CompareMother(token))

        Await Task.WhenAll(T)

        ' A cancelled run returns here, skipping the final messages and the beep.
        If token.IsCancellationRequested Then Return

        If CompareKind = CEnum.CompareMethed.Quick Then
            fQuick.isScarching = False
            fQuick.MessageDisplay = "類似画像検索終了"
        Else
            If fCompa.MatchCount = 0 Then
                fCompa.MessageDisplay = "類似画像を発見できませんでした。"
            Else
                fCompa.MessageDisplay = "類似画像検索終了"
            End If
            fCompa.lblMessage.TextAlign = ContentAlignment.MiddleCenter
            fCompa.lblMessage.BackColor = Color.Red
        End If
        Beep()
    End Function
    Private SRecord As CompCacheRecord
    ''' <summary>
    ''' For each data set, shows progress text. Then, for each thumbnail of the current folder, it
    ''' loads the source's cache record into SRecord, runs MaxThreads + 1 Compare tasks over TargetL
    ''' and waits for all of them before the next source, since SRecord, MatchCount and progress
    ''' state are shared. A set number of -1 ends the loop; otherwise TargetL is emptied and the
    ''' next set number is fetched.
    ''' </summary>
    Private Async Function CompareMother(ByVal token As System.Threading.CancellationToken) As Task

        Do
            Dim M As String = "類似画像検索中"
            If CompareDataSetNo = -1 Then
                If CompareKind = CEnum.CompareMethed.Quick Then
                    fQuick.MessageDisplay = M
                Else
                    fCompa.MessageDisplay = M
                End If
            Else

                If CompareKind = CEnum.CompareMethed.Quick Then
                    fQuick.MessageDisplay = M & " (" & CompareDataSetNo.ToString & "セット目)"
                Else
                    fCompa.MessageDisplay = M & " (" & CompareDataSetNo.ToString & "セット目)"
                End If
            End If

            ' HASHDic is refilled from the DB for the current folder at the start of every set.
            HASHDic.Clear()
            fMain.cDB.GetHashByFolderNo(fMain.CurrentPathNumber, HASHDic)
            For Each Rec As ClassThumbnail.ThumbnailRecord In fMain.cThbnail.ThumbnailList


                '===================================================================================================================
                If fMain.cSysConfig.MaxMemory <> 0 AndAlso fMain.MemoryUsage >= fMain.cSysConfig.MaxMemory Then
                    fMain.cCommon.ForceGC()
                End If

                ' Per-source state is reset before the tasks start, so the index record counts
                ' only this source's matches.
                MatchCount = 0
                OutRecord.Clear()
                MatchAnalysisCount = 0
                If CompareKind = CEnum.CompareMethed.Quick Then
                    fQuick.ProgressBarValue = 0
                Else
                    fCompa.IncProgressBar = 1
                End If

                Dim FName As String = ""
                Dim Exist As Boolean
                ' Quick skips the file check and leaves FName empty, so SourceFullPath stays
                ' empty; other kinds skip any source whose file no longer exists.
                If CompareKind = CEnum.CompareMethed.Quick Then
                    Exist = True
                Else
                    FName = fMain.CurrentPath & Rec.FileName
                    Exist = IO.File.Exists(FName)
                End If

                If Exist Then
                    If CompareKind = CEnum.CompareMethed.Quick Then
                        NearImageGetCache(Rec.ID, SRecord)
                    Else
                        Try
                            NearImageGetCache(Rec.ID, SRecord)
                        Catch ex As Exception
                            Throw
                        End Try
                    End If

                    SourceFullPath = FName

                    Dim T As List(Of Task) = New List(Of Task)

                    For I = 0 To MaxThreads
                        T.Add(Compare(I, Rec, token))
                    Next

                    Await Task.WhenAll(T)

                    ' Cancellation leaves the whole loop, so no later source or set is compared.
                    If token.IsCancellationRequested Then Exit Do

                    ' Posted only after every task has finished, so all of this source's rows are
                    ' already in UILinkQ.
                    If CompareKind <> CEnum.CompareMethed.Quick AndAlso MatchCount > 0 Then
                        Dim idxRec As New FrmCompare.MatchRecordIndex With {
                            .ID = Rec.ID,
                            .FolderNumber = Rec.FolderNo,
                            .FullPath = FName,
                            .MatchCount = MatchCount}
                        UILinkIndexQ.TryAdd(idxRec, -1)
                        fCompa.IncMatchCount = 1

                    End If
                End If
            Next
            If CompareDataSetNo = -1 Then Exit Do
            TargetL.Clear()
            CompareDataSetNo = fMain.cFileOpe.GetCompareData(CompareDataSetNo, token)

            If CompareKind <> CEnum.CompareMethed.Quick Then fCompa.InitProgressBar = True
        Loop

    End Function

    '===================================================================================================================
    Private Async Sub GetCacheData()
        'キャッシュのロード
        fMain.cCommon.LogWrite("画像比較キャッシュの読込開始", CEnum.LogLvl.Outline)
        Dim T As List(Of Task) = New List(Of Task)
        T.Add(fMain.cDB.GetCompareCache())
        Await Task.WhenAll(T)
        T.Clear()
        fMain.menuCompare.Enabled = True
        fMain.cCommon.LogWrite("画像比較キャッシュの読込終了", CEnum.LogLvl.Outline)
    End Sub

    ''' <summary>
    ''' One worker scans its stride of TargetL on a pool thread, using its own ImageCompare and
    ''' ClassCompareHASH, and sends each score at or above Threshold to Analize. Only task 0 drives
    ''' the progress bar.
    ''' </summary>
    Private Async Function Compare(ByVal TaskNo As Integer, ByVal Source As ClassThumbnail.ThumbnailRecord, ByVal token As System.Threading.CancellationToken) As Task
        Await System.Threading.Tasks.Task.Run(Sub()
                                                  Dim CompareI As ImageCompare = New ImageCompare With {.CompareKind = CompareKind}
                                                  Dim CompareHash As ClassCompareHASH = New ClassCompareHASH
                                                  If token.IsCancellationRequested Then Exit Sub
                                                  CompareI.SID = Source.ID
                                                  CompareI.SHASH = Source.AHASH

                                                  ' Each task walks TargetL from its own TaskNo with
                                                  ' stride MaxThreads + 1 (the number of tasks). With
                                                  ' MaxThreads 6, task 1 takes indices 1, 8, 15 and so on.
                                                  For I = TaskNo To TargetL.Count - 1 Step MaxThreads + 1
                                                      Dim TAgetHASHRec As HASHRecord = TargetL(I)
                                                      Dim Percent = CompareI.CalcPercent(TAgetHASHRec.ID, TAgetHASHRec.AHASH)
                                                      If Percent >= Threshold Then
                                                          Analize(Source, TAgetHASHRec, Percent, TaskNo, CompareHash)
                                                      End If
                                                      If TaskNo = 0 Then
                                                          ' Progress moves in steps of 4, with CInt rounding
                                                          ' half to even. Out of 1,000 targets, I = 500 gives
                                                          ' CInt(2) * 4 = 8, and the last index gives 16; the
                                                          ' final 100 is set after the loop.
                                                          Dim V As Integer = CInt((I * 4) / TargetL.Count) * 4
                                                          If V > 100 Then V = 100
                                                          If OldProgValue <> V Then
                                                              If CompareKind = CEnum.CompareMethed.Quick Then
                                                                  fQuick.ProgressBarValue = V
                                                              Else
                                                                  fCompa.SubProgressBarValue = V
                                                              End If

                                                              OldProgValue = V
                                                          End If
                                                      End If
                                                      ' Checked after each target, so a cancel stops the
                                                      ' task within one comparison.
                                                      If token.IsCancellationRequested Then Exit For
                                                  Next
                                                  If CompareKind = CEnum.CompareMethed.Quick Then
                                                      If TaskNo = 0 Then
                                                          fQuick.ProgressBarValue = 100
                                                      End If
                                                  Else
                                                      If TaskNo = 0 Then fCompa.SubProgressBarValue = 100
                                                  End If

                                              End Sub)

    End Function
End Class
