' Scans folders, compares the files on disk with each folder's database records, and imports new
' or changed images through a pipeline of tasks joined by bounded BlockingCollection queues. A
' producer task walks the folders with GetFiles. It puts records for files that have gone into
' DBDelFileListQ and files to import into AddFileListQ. Several GetImage tasks take from
' AddFileListQ, load each image, build its thumbnail and hashes, and pass the results to
' DatabaseWriteListQ (database writer) and DisplayQ (DisplayThumbnail). Start prepares the UI and
' the queues, then awaits DiscoverStart, which owns the token source, the database sessions and
' the teardown. Afterwards Start reports statistics. Completion and cancellation pass between the
' tasks through cts, CompleteAdding on the queues, and the per-task flags in ImageGetTaskCompelte.
Imports System.IO
Imports System.Threading
Imports System.Threading.Tasks
Imports System.Collections.Concurrent
Imports System.Diagnostics
''' <summary>
''' Holds the state of one import run. Start replaces the queue fields on each run, and the worker
''' tasks reach the queues, session numbers and flags through these fields rather than through
''' parameters.
''' </summary>
Public Class ClassDiscover
    ''' <summary>
    ''' Every method reads the form's configuration, database, file operations and UI through this
    ''' field, so it must be set before anything else runs; the constructor sets it first.
    ''' </summary>
    Private fMain As FrmMain
    Public WriteOnly Property fromRefarence As FrmMain
        Set(value As FrmMain)
            fMain = value
        End Set
    End Property
    Private ReadOnly syncObject0 As New Object
    Private ReadOnly syncObject1 As New Object
    ''' <summary>
    ''' Guards the ImageGetTaskCompelte flags at the start and end of each image task, and the final
    ''' check where the last finishing task cancels cts and completes the output queues.
    ''' </summary>
    Private ReadOnly TaskCompleteLock As New Object
    Private ReadOnly ReadTotalsLock As New Object
    ''' <summary>
    ''' FileDelete holds this lock for the whole call, so a file move and the removal of its
    ''' database record are never interleaved between the producer task and the image tasks.
    ''' </summary>
    Private ReadOnly FileDeleteLock As New Object
    ''' <summary>
    ''' StartTime and FinishTime bracket the awaited DiscoverStart in Start, and their difference is
    ''' the elapsed time used for the speed figures.
    ''' </summary>
    Public StartTime As Date
    Public FinishTime As Date

    ''' <summary>
    ''' Reset to zero by Start and raised once per image handed to the database queue. For example,
    ''' 200 files totalling 104,857,600 bytes give an average of 524,288 bytes, shown as 512 Kbyte
    ''' per file.
    ''' </summary>
    Public ReadFileCount As Long
    Public ReadFileByes As ULong

    Private FileListRec As New FileList                                                     '同一ディレクトリにある全てのファイルレコードの一時的保管そ(ワーク)

    '画像取得タスクへの情報の受け渡しに使う
    Private AddFileListQ As BlockingCollection(Of AddFileList)
    '削除ファイルの情報をDB削除タスクに受け渡す  
    Public DBDelFileListQ As BlockingCollection(Of DBDelFileList)
    'DB書き込みタスクへの受け渡し
    Public DatabaseWriteListQ As BlockingCollection(Of DatabaseWriteList)
    '表示スレッドへの情報の受け渡しはBlockingCollectionに書き込む
    Public DisplayQ As BlockingCollection(Of DisplayData)
    '機能ごとに別々のデータベースのセッションを使う
    Private SessNo_DirList As Byte                                                          'ディレクトリーリスト(取り込み対象取得のため)
    Private SessNo_Compare As Byte                                                          '照合属性取得 
    Private SessNo_DelRec As Byte                                                           '削除レコードお検索専用 
    ''' <summary>
    ''' Each of the four session numbers is opened by DB_Open in DiscoverStart and closed only after
    ''' the database write queue has drained, so every task gets its own session for the whole run.
    ''' </summary>
    Private SessNo_EntryImage As Byte
    ''' <summary>
    ''' Holds one flag per image task, sized to Read_Parallel by SetTaskInfo. A task sets its flag
    ''' to True when it leaves its loop, and the task that finds every flag True ends the run.
    ''' </summary>
    Private ImageGetTaskCompelte() As Boolean

    Private _FourceCancel As Boolean = False
    Private cts As CancellationTokenSource                                                  'Taskへキャンセルを通知するためのトークンを生成する
    ''' <summary>
    ''' Set by CancelAction and cleared by CancelRequestErase. Start reads it to choose between the
    ''' cancelled message and the finished message.
    ''' </summary>
    Private CancelRequestFlag As Boolean = False
    ''' <summary>
    ''' Only an assignment of True has any effect. It cancels the token, blocks the caller for one
    ''' second, then completes AddFileListQ and DisplayQ so that workers blocked in TryTake return.
    ''' Any exception, for example from a queue already disposed at the end of a run, is swallowed.
    ''' GetImage also sets this property itself when the licensed file count is reached.
    ''' </summary>
    Public WriteOnly Property CancelAction As Boolean
        Set(value As Boolean)
            If value Then
                cts.Cancel()                                                                'taskに通信
                CancelRequestFlag = True
                Thread.Sleep(1000)
                Try
                    AddFileListQ.CompleteAdding()                                           '読み込み側スレッドに終了を通信
                    DisplayQ.CompleteAdding()                                               '書き込み側スレッドの終了を通信
                Catch ex As Exception
                End Try
            End If
        End Set
    End Property
    Public WriteOnly Property CancelRequestErase As Boolean
        Set(value As Boolean)

            ' The assigned value is ignored; any assignment creates a new token source and clears
            ' the cancel request.
            CancelRequestFlag = False
            cts = Nothing
            cts = New CancellationTokenSource
        End Set
    End Property
    Private _SingleFolderFlag As Boolean
    ''' <summary>
    ''' When set, GetFiles treats its path as the only folder, with no subfolder listing and no
    ''' recursion. CreateAddDelFileList also removes deleted files from ThumbnailList, and Start
    ''' leaves the result on screen instead of erasing it.
    ''' </summary>
    Public Property SingleFolderFlag As Boolean
        Get
            Return _SingleFolderFlag
        End Get
        Set(value As Boolean)
            _SingleFolderFlag = value
        End Set
    End Property
    Private _ReScanFlag As Boolean
    ''' <summary>
    ''' When set, CreateFileList scans every folder listed in the database, each without recursion.
    ''' Start clears this flag after every run.
    ''' </summary>
    Public Property ReScanFlag As Boolean
        Get
            Return _ReScanFlag
        End Get
        Set(value As Boolean)
            _ReScanFlag = value
        End Set
    End Property
    ''' <summary>
    ''' Set by image task 0 when TotalFiles comes within 150 of LicenseVolume. The other image tasks
    ''' then leave their loops, and CreateFileList no longer completes the producer queues.
    ''' </summary>
    Private OtherThreadStopFlag As Boolean = False
    ''' <summary>
    ''' Set once by task 0 when it first sees OtherThreadStopFlag, so that branch runs only once per
    ''' instance.
    ''' </summary>
    Private SingleThreadFlag As Boolean = False
    Private _Start_GetDataFlag As Boolean
    Public Property Start_GetDataFlag As Boolean                                 'オーバーラップウィンドウの表示を指令
        Get
            Return _Start_GetDataFlag
        End Get
        Set(value As Boolean)
            _Start_GetDataFlag = value
        End Set
    End Property
    Private _CompleteDataGetFlag As Boolean
    Public Property CompleteDataGetFlag As Boolean                              'オーバーラップウィンドウの消去を指令
        Get
            Return _CompleteDataGetFlag
        End Get
        Set(value As Boolean)
            _CompleteDataGetFlag = value
        End Set
    End Property
    Private _isRun As Boolean
    ''' <summary>
    ''' True from the start of Start until its last step. It is set False earlier when the run ends
    ''' by exiting the application or closing the form.
    ''' </summary>
    Public Property isRun As Boolean
        Get
            Return _isRun
        End Get
        Set(value As Boolean)
            _isRun = value
        End Set
    End Property
    ''' <summary>
    ''' Assigning True first clicks the status-bar cancel button, then stores the flag. When the
    ''' flag is set, Start logs the cancellation and skips the after-run action (message box, exit
    ''' or shutdown).
    ''' </summary>
    Public Property FourceCancel As Boolean
        Get
            Return _FourceCancel
        End Get
        Set(value As Boolean)
            If value Then
                fMain.stsCancel.PerformClick()
            End If
            _FourceCancel = value
        End Set
    End Property
    ''' <summary>
    ''' Task 0 turns this on when DisplayQ reaches Read_Buffer and off only when the queue falls
    ''' below 60% of it. While it is on, DisplayThumbnail discards three items for each one it
    ''' shows. With Read_Buffer 100, it switches on at 100 queued and off below 60.
    ''' </summary>
    Public ThinningFlag As Boolean = False

    ''' <summary>
    ''' Describes one file found on disk by GetFileList, or one database record loaded for
    ''' comparison. GetFileList never fills FolderNumber; CreateAddDelFileList copies the folder
    ''' number into AddFileList instead.
    ''' </summary>
    Public Structure FileList
        Dim FileName As String
        Dim CreateDate As Date
        Dim LastUpdate As Date
        Dim FileSize As Integer
        Dim FolderNumber As Integer
        Dim FolderName As String
    End Structure
    ''' <summary>
    ''' One file queued for import, with FolderNumber set to the folder's number from the database.
    ''' </summary>
    Public Structure AddFileList
        Dim FileName As String
        Dim CreateDate As Date
        Dim LastUpdate As Date
        Dim FileSize As Integer
        Dim FolderNumber As Integer
        Dim FolderName As String
    End Structure
    ''' <summary>
    ''' One record to remove from the database. GetFiles queues only the bare file name together
    ''' with the folder number, not the full path.
    ''' </summary>
    Public Structure DBDelFileList
        Dim FolderNumber As Integer
        Dim FileName As String
    End Structure

    ''' <summary>
    ''' One image record for the database writer task. GetImage sets ID and DisplayNo to -1, and the
    ''' five colour and grey hashes are each 32 bytes, as checked in MakeThumbnalAndHash.
    ''' </summary>
    Public Structure DatabaseWriteList
        Dim ID As Long
        Dim FileName As String
        Dim FolderNumber As Integer
        Dim Thumbnail As Byte()
        Dim DisplayNo As Integer
        Dim FileSize As Integer
        Dim Width As Integer
        Dim Height As Integer
        Dim Create As Date
        Dim Update As Date
        Dim AHASH As Byte()
        Dim PHASH As Byte()
        Dim RHASH As Byte()
        Dim GHASH As Byte()
        Dim BHASH As Byte()
        Dim Contour As Byte()
    End Structure

    ''' <summary>
    ''' One thumbnail for DisplayThumbnail. An item whose FileName is Nothing is never shown.
    ''' </summary>
    Public Structure DisplayData
        Dim Image As Image
        Dim FileName As String
        Dim FolderNo As Integer


    End Structure
    ''' <summary>
    ''' Public field overwritten for each folder GetFiles visits; after the sign handling it always
    ''' holds the positive folder number.
    ''' </summary>
    Public FolderNo As Integer
    ''' <summary>
    ''' In normal mode only the subfolders of DirName are listed. Each one has its own files
    ''' compared and queued, and then GetFiles recurses into it, so the tree is walked depth-first
    ''' and each folder's files are queued before its subfolders are visited. In single-folder or
    ''' rescan mode, only DirName itself is processed. Access and I/O errors while listing end the
    ''' call with nothing queued; any other exception propagates to the task.
    ''' </summary>
    Private Sub GetFiles(DirName As String, token As CancellationToken)
        Dim AlbumPath() As String
        Try
            If SingleFolderFlag = False _
            AndAlso ReScanFlag = False Then
                AlbumPath = Directory.GetDirectories(DirName, "*", SearchOption.TopDirectoryOnly)
            Else
                ReDim AlbumPath(0)
                AlbumPath(0) = DirName
            End If
        Catch ex As Security.SecurityException
            Exit Sub
        Catch ex As UnauthorizedAccessException
            Exit Sub
        Catch ex As IOException
            Exit Sub
        Catch ex As Exception
            Throw
        End Try

        Dim DirExistFlag As Boolean
        Dim IfileList As List(Of FileList)
        Dim DelFileList As New List(Of DBDelFileList)
        Dim AddMoveFileList As New List(Of AddFileList)
        For Each dir As String In AlbumPath
            Dim DeleteFolderFlag = False

            ' A folder is skipped when it is one of the configured move-destination folders or
            ' lies inside one (compared upper-cased, each path ending with a separator).
            Dim UpperPath = Path.GetFullPath(dir & "\").ToUpper                                'Mono では / と \ が混ざるので両方を正規形にする
            If Not IsNothing(fMain.cMoveFolder.NotReadFolder) Then
                If InStr(UpperPath, Path.GetFullPath(fMain.cMoveFolder.NotReadFolder & "\").ToUpper) = 1 Then
                    DeleteFolderFlag = True
                End If
            End If
            If Not IsNothing(fMain.cMoveFolder.NotImageFolder) Then
                If InStr(UpperPath, Path.GetFullPath(fMain.cMoveFolder.NotImageFolder & "\").ToUpper) = 1 Then
                    DeleteFolderFlag = True
                End If
            End If
            If Not IsNothing(fMain.cMoveFolder.SmallFileFolder) Then
                If InStr(UpperPath, Path.GetFullPath(fMain.cMoveFolder.SmallFileFolder & "\").ToUpper) = 1 Then
                    DeleteFolderFlag = True
                End If
            End If
            If Not IsNothing(fMain.cMoveFolder.DeleteFileFolder) Then
                If InStr(UpperPath, Path.GetFullPath(fMain.cMoveFolder.DeleteFileFolder & "\").ToUpper) = 1 Then
                    DeleteFolderFlag = True
                End If
            End If
            If Not IsNothing(fMain.cMoveFolder.DuplexImageFolder) Then
                If InStr(UpperPath, Path.GetFullPath(fMain.cMoveFolder.DuplexImageFolder & "\").ToUpper) = 1 Then
                    DeleteFolderFlag = True
                End If
            End If
            If Not DeleteFolderFlag Then
                fMain.MessageDisplay("フォルダ内ファイル取得中 " & fMain.cCommon.PathDeForming(dir), False)
                ' Folders whose path contains the recycle bin, System Volume Information or
                ' pagefile.sys are passed over, but the recursion below still enters their
                ' subfolders.
                If InStr(dir, "\$RECYCLE.BIN") = 0 AndAlso  'ショートカットカット ゴミ箱を対象外とする
                InStr(dir, "\System Volume Information") = 0 AndAlso     'リストア情報含む
                InStr(dir, "pagefile.sys") = 0 Then             'ページイングファイルを含むディレクトリ
                    FolderNo = fMain.cDB.GetFilderNumberByPath(SessNo_DirList, dir)
                    ' A positive number is a folder just added to the database, and counts as a
                    ' new folder. A negative one is a known folder and is made positive.
                    If FolderNo > 0 Then
                        fMain.FolderAddDeleteCount = 1
                        DirExistFlag = True
                    Else
                        FolderNo = System.Math.Abs(FolderNo)
                        DirExistFlag = False
                    End If
                    ' For a newly added folder when the folder limit is reached, the message is
                    ' shown and this call returns. In a recursive call, control goes back to the
                    ' parent level, which goes on with its remaining folders.
                    If DirExistFlag And fMain.MaxFolderFlag _
                     Then
                        fMain.MessageDisplay("フォルダ数が制限に達したため、取込みを間もなく中止します", True)
                        Exit Sub
                    Else
                        If token.IsCancellationRequested Then
                            Exit For
                        End If
                        IfileList = GetFileList(dir, token)
                        DelFileList.Clear()
                        AddMoveFileList.Clear()
                        ' GetFileList returns Nothing on cancellation or a listing error. The
                        ' comparison is then skipped, DelFileList stays empty, and no database
                        ' record of that folder is deleted.
                        If Not IsNothing(IfileList) Then CreateAddDelFileList(FolderNo, IfileList, DelFileList, AddMoveFileList, token)
                        If DelFileList.Count > 0 Then
                            '削除されたファイルがあった場合
                            For Each obj In DelFileList
                                Dim df As DBDelFileList
                                df.FileName = Path.GetFileName(obj.FileName)
                                df.FolderNumber = FolderNo
                                ' A timeout of -1 makes TryAdd wait without limit while the queue
                                ' holds its capacity of 10000 items, so the producer slows to the
                                ' pace of the delete task.
                                DBDelFileListQ.TryAdd(df, -1)
                                If token.IsCancellationRequested Then
                                    Exit Sub
                                End If
                            Next
                            fMain.TotalImageFileAddDelete = -DelFileList.Count
                            fMain.cCommon.LogWrite("実ファイル削除により、データベースから" & DelFileList.Count.ToString("#,##0") & "を削除", CEnum.LogLvl.Outline)
                        End If
                        If Not IsNothing(IfileList) Then
                            For Each obj As AddFileList In AddMoveFileList
                                Try
                                    If token.IsCancellationRequested Then
                                        Exit Sub
                                    End If
                                    ' Passing the token makes a cancelled wait throw
                                    ' OperationCanceledException, which the general catch turns
                                    ' into a return. A queue already completed by CancelAction
                                    ' throws InvalidOperationException.
                                    AddFileListQ.TryAdd(obj, -1, token)
                                Catch ex1 As InvalidOperationException
                                    Exit Sub
                                Catch ex2 As Exception
                                    Exit Sub

                                End Try
                            Next
                        Else
                            fMain.MessageDisplay(DirName & "には画像ファイルは有りません。", False)
                        End If
                    End If
                End If

            Else
                fMain.MessageDisplay("ファイル移動フォルダをスキップ中", False)

            End If  'If Not DeleteFolderFlag Then
            If token.IsCancellationRequested Then
                Exit For
            End If
            ' Recursion happens here, after this folder's files have been queued and the
            ' cancellation check has passed.
            If SingleFolderFlag = False AndAlso ReScanFlag = False Then
                GetFiles(dir, token)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Lists the files directly inside FolderName and sorts each one. Files that fail the image
    ''' check are moved to the NotImage folder when that move is in use. Files smaller than
    ''' SmallFileSize are moved when the Small move is in use. Only valid images are returned. A
    ''' file that fails the image check but has InvalidFile left True is neither moved nor returned.
    ''' </summary>
    Private Function GetFileList(ByVal FolderName As String, token As CancellationToken) As List(Of FileList)
        Dim dirInfo As New System.IO.DirectoryInfo(FolderName)
        Dim FileInfos As IO.FileInfo() = Nothing
        Dim ListOfFiles As New List(Of FileList)
        Try
            FileInfos = dirInfo.GetFiles("*", System.IO.SearchOption.TopDirectoryOnly)
        Catch ex As Security.SecurityException
            Return Nothing
        Catch ex As UnauthorizedAccessException
            Return Nothing
        Catch ex As IO.DirectoryNotFoundException

        Catch ex As IO.IOException
            ' A drive that is not ready is recognised only by the text of the exception message.
            ' Any I/O error returns Nothing, so the folder's records are not taken as deleted.
            If InStr(ex.ToString, "準備ができていません") > 0 Then
                MessageBox.Show(FolderName.Substring(0, 1) & "ドライブの準備が出来ていません。", "警告", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Return Nothing
        Catch ex As Exception
            Throw
        End Try
        ' FileInfos is still Nothing when the folder is gone, which gives an empty list.
        If FileInfos Is Nothing OrElse FileInfos.Count = 0 Then
            Return ListOfFiles
        End If
        For Each FileItem As IO.FileInfo In FileInfos
            If token.IsCancellationRequested Then
                ' Nothing is returned on cancellation and when the folder cannot be listed.
                Return Nothing
            End If
            ' Passed by reference to ValidImageFile. With NotImage moves in use, a failing file is
            ' moved only when that call leaves this value False.
            Dim InvalidFile As Boolean = True
            '不完全な画像シグネチャやヘッダのファイル
            Dim ValidImage = fMain.cCommon.ValidImageFile(fMain.cCommon.PathForming(FolderName) & FileItem.Name, InvalidFile)
            If fMain.cMoveFolder.InUse(CEnum.MoveKind.NotImage) AndAlso
                        ValidImage = False Then
                If Not InvalidFile Then
                    FileDelete(CEnum.MoveKind.NotImage, FileItem.FullName)
                End If


            ElseIf fMain.cMoveFolder.InUse(CEnum.MoveKind.Small) AndAlso
                        FileItem.Length < fMain.cMoveFolder.SmallFileSize Then
                FileDelete(CEnum.MoveKind.Small, FileItem.FullName)
            Else
                '画像ファイルや不正画像ファイルでない場合
                If ValidImage Then
                    Dim FData As New FileList
                    FData.FileName = FileItem.FullName
                    FData.FileSize = FileItem.Length
                    FData.FolderName = FileItem.DirectoryName
                    FData.LastUpdate = FileItem.LastWriteTime
                    FData.CreateDate = FileItem.CreationTime
                    ListOfFiles.Add(FData)
                End If
            End If
        Next
        Return ListOfFiles
    End Function
    ''' <summary>
    ''' Builds a "path|last update|size" key for each file on disk and each database record, then
    ''' takes the set difference both ways. Database-only keys become DelList entries and disk-only
    ''' keys become AddList entries. For example, a.jpg on disk with key "…\a.jpg|t2|500" against a
    ''' stored record "…\a.jpg|t1|480" puts the old record in DelList and the file in AddList, so a
    ''' changed file is deleted and imported again. The caller clears both lists before each call.
    ''' </summary>
    Private Sub CreateAddDelFileList(FolderNo As Integer, File_List As List(Of FileList), ByRef DelList As List(Of DBDelFileList),
                                     ByRef AddList As List(Of AddFileList), token As CancellationToken)
        '追加すべきリストを作成
        Dim DB_List As New List(Of FileList)
        fMain.cDB.GetFileCompareData(SessNo_Compare, FolderNo, DB_List)
        Dim item As FileList
        Dim DB_Item As FileList
        Dim FieldValue() As String
        Dim FL_Form As New List(Of String)
        Dim FL_Set As New HashSet(Of String)
        Dim DB_Form As New List(Of String)
        Dim DB_Set As New HashSet(Of String)
        If token.IsCancellationRequested Then Exit Sub
        ' Both sides format LastUpdate with the same ToString call, so the keys match only when
        ' path, time to the second shown, and size are all equal.
        For n1 = 0 To File_List.Count - 1                                   '今回参照により得られたファイルリストから
            item = File_List(n1)
            Dim lastTime As String = item.LastUpdate.ToString
            Dim Path As String = item.FileName
            FL_Form.Add(Path & "|" & lastTime & "|" & item.FileSize.ToString)
            FL_Set.Add(Path & "|" & lastTime & "|" & item.FileSize.ToString)
            If token.IsCancellationRequested Then Exit Sub
        Next

        For n2 = 0 To DB_List.Count - 1                                     'データベースに既存するファイルリストから
            DB_Item = DB_List(n2)
            Dim DB_Time As String = DB_Item.LastUpdate.ToString
            Dim Path As String = DB_Item.FileName
            DB_Form.Add(Path & "|" & DB_Time & "|" & DB_Item.FileSize.ToString)        'なにもしないで追加していたが、パスと更新時間が追加の原因になる
            DB_Set.Add(Path & "|" & DB_Time & "|" & DB_Item.FileSize.ToString)         '比較用HASHSET(比較を速くする)
            If token.IsCancellationRequested Then Exit Sub
        Next
        FL_Set.ExceptWith(DB_Form)                                          '単純にDB_Formを入れると最初のkeyしかストアされない Formは重複を許す
        ' After both differences, DB_Set holds only the records with no identical key on disk, and
        ' FL_Set holds only the disk files with no identical record.
        DB_Set.ExceptWith(FL_Form)
        For Each obj As String In DB_Set
            Dim del As DBDelFileList
            ' Windows file names cannot contain "|", so the first field is always the whole path.
            FieldValue = Split(obj, "|")                                    'パス名と更新日時を分離できない場合がある
            del.FolderNumber = FolderNo
            del.FileName = FieldValue(0)
            DelList.Add(del)
            If SingleFolderFlag Then
                ' Walks backwards so that RemoveAt does not shift the entries not yet visited. It
                ' matches on the bare file name, so every thumbnail with that name is removed.
                For n = fMain.cThbnail.ThumbnailList.Count - 1 To 0 Step -1
                    Dim th = fMain.cThbnail.ThumbnailList(n)
                    If Path.GetFileName(FieldValue(0)) = th.FileName Then
                        fMain.cThbnail.ThumbnailList.RemoveAt(n)
                    End If
                    If token.IsCancellationRequested Then Exit Sub
                Next

            End If

        Next

        ' Each new key is matched back to its FileList entry by comparing the upper-cased path.
        ' The cost is keys times files: three new files in a folder of 1000 make 3000 comparisons.
        For Each obj As String In FL_Set
            FieldValue = Split(obj, "|")                                    '更新時間を除く全てのパラメータは等しい
            For Each FileData As FileList In File_List
                If FileData.FileName.ToUpper = FieldValue(0).ToUpper Then
                    Dim Add As AddFileList
                    Add.FileName = FileData.FileName
                    Add.FileSize = FileData.FileSize
                    Add.FolderNumber = FolderNo
                    Add.CreateDate = FileData.CreateDate
                    Add.LastUpdate = FileData.LastUpdate
                    Add.FolderName = FileData.FolderName
                    AddList.Add(Add)
                    If token.IsCancellationRequested Then Exit Sub
                End If

            Next
        Next

    End Sub

    ''' <summary>
    ''' Builds the thumbnail bytes and an Image decoded from them. It then builds a mean-value grey
    ''' image, a perceptual grey image (selected by the Boolean) and a compacted colour image. It
    ''' returns False as soon as any of these is Nothing, and the hash outputs then keep the values
    ''' the caller passed in. Otherwise it fills the mean-value grey hash, one hash each for the R,
    ''' G and B channels of the compact image, the perceptual hash, and the contour data taken from
    ''' the original image.
    ''' </summary>
    Function MakeThumbnalAndHash(Img As Image, Path As String,
                                 ByRef AddRec As AddFileList,
                                 ByRef ThumbnailImage As Image,
                                 ByRef ThumbnailByte() As Byte,
                                 ByRef AHASH() As Byte, ByRef PHASH() As Byte,
                                 ByRef RHASH() As Byte, ByRef GHASH() As Byte,
                                 ByRef BHASH() As Byte, ByRef CHASH() As Byte) As Boolean
        Dim HashMaker As New ClassMakeHash(fMain)
        Dim AverageGray As Bitmap
        Dim PerceptualGray As Bitmap
        Dim CompactColor As Bitmap

        Dim ImageConverter As New ImageConverter

        ThumbnailByte = fMain.cCommon.MakeThumbnail(Img)
        ThumbnailImage = ImageConverter.ConvertFrom(ThumbnailByte)

        AverageGray = HashMaker.TryGlayScale(Img, Path, AddRec, False)
        If IsNothing(AverageGray) Then Return False
        PerceptualGray = HashMaker.TryGlayScale(Img, Path, AddRec, True)
        If IsNothing(PerceptualGray) Then Return False
        CompactColor = HashMaker.CompactImage(Img, False)
        If IsNothing(CompactColor) Then
            Return False
        Else
            AHASH = HashMaker.MakeAverageHash(AverageGray, "GS")
            RHASH = HashMaker.MakeAverageHash(CompactColor, "R")
            GHASH = HashMaker.MakeAverageHash(CompactColor, "G")
            BHASH = HashMaker.MakeAverageHash(CompactColor, "B")
            PHASH = HashMaker.MakePerceptualHash(PerceptualGray)
            CHASH = HashMaker.MakeContour(Img, Path)
            AverageGray.Dispose()
            PerceptualGray.Dispose()
            CompactColor.Dispose()

            ' Each of the five grey and colour hashes must be exactly 32 bytes. Any other length
            ' throws ApplicationException instead of returning False, so the error reaches the
            ' image task.
            If AHASH.Length <> 32 _
                Or PHASH.Length <> 32 _
                Or RHASH.Length <> 32 _
                Or GHASH.Length <> 32 _
                Or BHASH.Length <> 32 _
                Or CHASH.Length < 0.32 Then
                Throw New ApplicationException("HASH作成失敗(HASH長さ不正)")
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Moves or deletes the file according to Kind through cFileOpe. Only when that succeeds are
    ''' the database rows for the full path removed. A return of 0 from ImageDeleteByFullPath is
    ''' logged as a failure; otherwise the removed count is subtracted from the add/delete total.
    ''' </summary>
    Public Sub FileDelete(Kind As Integer, ByVal FullPath As String)
        System.Threading.Monitor.Enter(FileDeleteLock)
        If fMain.cFileOpe.FileDelete(Kind, FullPath) = True Then
            Dim retv As Integer
            retv = fMain.cDB.ImageDeleteByFullPath(FullPath)
            If retv = 0 Then
                fMain.cCommon.LogWrite(FullPath & "の削除に失敗", CEnum.LogLvl.Outline)
            Else
                fMain.TotalImageFileAddDelete = -retv
                fMain.cCommon.LogWrite(FullPath & "を削除", CEnum.LogLvl.Outline)
            End If
        Else
            fMain.cCommon.LogWrite(FullPath & "の削除に失敗", CEnum.LogLvl.Outline)

        End If
        Threading.Monitor.Exit(FileDeleteLock)
    End Sub

    ''' <summary>
    ''' fMain must be assigned before SetTaskInfo, which reads the configuration. The first token
    ''' source is created here, and DiscoverStart replaces it on each run.
    ''' </summary>
    Public Sub New(f As FrmMain)
        fromRefarence = f
        CompleteDataGetFlag = False
        SetTaskInfo()

        cts = New CancellationTokenSource

    End Sub
    ''' <summary>
    ''' Reallocates the flags to Read_Parallel entries, all False. For example, Read_Parallel 4
    ''' gives flags 0 to 3, and Read_Parallel 0 gives an empty array. DiscoverStart calls this again
    ''' after it may have changed Read_Parallel.
    ''' </summary>
    Public Sub SetTaskInfo()
        ReDim ImageGetTaskCompelte(fMain.cSysConfig.Read_Parallel - 1)
        For n = 0 To fMain.cSysConfig.Read_Parallel - 1
            ImageGetTaskCompelte(n) = False
        Next
    End Sub
    Private NotReadFlag As Boolean

    ''' <summary>
    ''' As an Async Sub, this returns to its caller at the first Await, and the rest of its steps
    ''' run after DiscoverStart completes. Before that, it stops the file-system watcher, turns off
    ''' drag and drop and the folder buttons, and creates fresh queues: 10000 slots for files to add
    ''' and records to delete, and the configured sizes for the write and display queues. The queues
    ''' must exist before DiscoverStart starts the tasks that use them.
    ''' </summary>
    Public Async Sub Start(StartPath As String)
        isRun = True
        NotReadFlag = False
        fMain.FileSystemWatcher_Stop()
        fMain.cThbnail.DDEnable = False
        fMain.btnDeleteFolder.Enabled = False
        fMain.btnFolderRename.Enabled = False
        fMain.btnMakeFolder.Enabled = False
        AddFileListQ = New BlockingCollection(Of AddFileList)(New ConcurrentQueue(Of AddFileList), 10000)
        DBDelFileListQ = New BlockingCollection(Of DBDelFileList)(New ConcurrentQueue(Of DBDelFileList), 10000)
        DatabaseWriteListQ = New BlockingCollection(Of DatabaseWriteList)(New ConcurrentQueue(Of DatabaseWriteList), fMain.cSysConfig.Write_Buffer)
        DisplayQ = New BlockingCollection(Of DisplayData)(New ConcurrentQueue(Of DisplayData), fMain.cSysConfig.Read_Buffer)
        fMain.cThbnail.ThumbnailList.Clear()
        ' The folder starts with nothing selected: an index or menu left from the last list would
        ' act on a record of this one.
        fMain.cThbnail.Unselect()
        ReadFileCount = 0
        ReadFileByes = 0

        fMain.MessageDisplay("", False)
        fMain.MaxWriteBufferSet = fMain.cSysConfig.Write_Buffer
        fMain.MaxReadBufferSet = fMain.cSysConfig.Read_Buffer
        fMain.MessageDisplay(fMain.cCommon.PathDeForming(StartPath) & " から画像取込み開始", False)
        StartTime = Date.Now
        Await DiscoverStart(StartPath)
        FinishTime = Date.Now
        fMain.stsCancel.BackColor = SystemColors.Control
        fMain.TViewOverlapImage(False)
        fMain.WriteBufferCount = 0
        fMain.ReadBufferCount = 0
        ReScanFlag = False

        Dim AverageFileSize As Integer
        If ReadFileCount > 0 Then
            ' The Double quotient is rounded when stored in an Integer: 1,000,000 bytes over 3
            ' files gives 333,333.
            AverageFileSize = (ReadFileByes / ReadFileCount)
        End If
        Dim sp As TimeSpan
        Dim speed As Single
        Dim speedMB As Single
        sp = (FinishTime - StartTime)
        ' Files and megabytes per second over the whole elapsed time. For example, 300 files and
        ' 600 MiB in 60 seconds give 5 files per second and 10.0 MByte per second.
        speed = ReadFileCount / sp.TotalSeconds
        speedMB = ReadFileByes / sp.TotalSeconds / (1024 * 1024)
        Dim statOutput As String
        If CancelRequestFlag Then
            statOutput = "画像の取り込みをキャンセル |終了時刻:"
        Else
            statOutput = "画像の取り込み終了 |終了時刻:"
        End If

        ' The "|" marks in the statistics text are removed for the status line and log, and become
        ' line breaks in the message box.
        statOutput = statOutput & Now().ToString(fMain.DateFormat(CEnum.DateTimeFormat.yyyyMMdd_HHmmss)) & " |"
        If fMain.stsSearchMode.Text = "Multi" Then
            fMain.menuSetting_Picture_Import_Range.PerformClick()
        End If

        Dim statRtn As String
        If ReadFileCount = 0 Then
            statRtn = statOutput & " 新規取込みは有りません。"
        Else
            statRtn = statOutput & "| | 取込枚数: " & ReadFileCount.ToString("#,##0枚") & _
                "| 総バイト: " & (ReadFileByes / (1024 * 1024)).ToString("#,##0Mbyte") & _
                "| 平均：" & (AverageFileSize / 1024).ToString("#,##0Kbyte/枚") & _
                "| 時間: " & sp.TotalSeconds.ToString("#,##0秒") & _
                "| 速度: " & speed.ToString("#,##0枚/秒") & "[" & speedMB.ToString("#,##0.0MByte/秒]")
        End If
        ' Single-folder runs show the result in the status line, with a beep when a file could not
        ' be read. Full runs erase the thumbnails, log the statistics, and then carry out the
        ' configured after-run action unless FourceCancel is set.
        If SingleFolderFlag Then
            If fMain.cThbnail.ThumbnailList.Count = 0 Then
                fMain.menuDisplaySort.Enabled = False
                fMain.menuDisplay_Propaty.Enabled = False
            Else
                ' プロパティ waits for a click on an image (Selected enables it).
                fMain.menuDisplaySort.Enabled = True
            End If
            If NotReadFlag = False Then
                fMain.MessageDisplay(statRtn.Replace("|", ""), False)
            Else
                Beep()
                fMain.MessageDisplay(statRtn.Replace("|", "") & " 読取り不能ファイルがありました。", True)
            End If
            fMain.cThbnail.VScroolDisplay()
            fMain.VScrollBar.Value = 0
        Else
            fMain.cThbnail.EraseImage(True)
            fMain.MessageDisplay("", False)
            fMain.cCommon.LogWrite(statRtn.Replace("|", ""), CEnum.LogLvl.Outline)
            If FourceCancel = False Then
                Select Case fMain.DiscoverAfterDisposal
                    Case CEnum.AfterDisposal.None
                        If NotReadFlag = False Then
                            MessageBox.Show(statRtn.Replace("|", vbCrLf), "画像読り込み統計",
                                            MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                        Else
                            MessageBox.Show(statRtn.Replace("|", vbCrLf) & vbCrLf & " 読取り不能ファイルがありました。", "画像読り込み統計",
                                            MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                        End If

                    Case CEnum.AfterDisposal.ApplicationTerminate
                        isRun = False
                        fMain.cCommon.LogWrite("指定によりプログラムを停止します", CEnum.LogLvl.Outline)
                        Application.Exit()
                    Case CEnum.AfterDisposal.Shutdown
                        Dim ShutdownStartInfo As New ProcessStartInfo
                        ' Starts the Windows shutdown command with no window, to power off and
                        ' force applications closed after 120 seconds, then closes the main form.
                        ShutdownStartInfo.FileName = "SHUTDOWN.EXE"
                        ShutdownStartInfo.Arguments = "/S /F /T 120"
                        ShutdownStartInfo.UseShellExecute = False
                        ShutdownStartInfo.CreateNoWindow = True
                        Dim p As Process = Process.Start(ShutdownStartInfo)
                        fMain.cCommon.LogWrite("指定によりコンピュータを停止します", CEnum.LogLvl.Outline)
                        isRun = False
                        fMain.Close()
                End Select
            Else
                fMain.cCommon.LogWrite("OS停止より画像取込みをキャンセルしました", CEnum.LogLvl.Outline)
            End If
        End If
        ' Sorts the collected thumbnails by the current sort order before showing them. Each
        ' ascending and descending pair calls the same comparison method.
        If fMain.cThbnail.ThumbnailList.Count > 0 Then
            fMain.menuDisplaySort.Enabled = True
            Select Case fMain.SortOrderKind
                Case fMain.cThbnail.OrderName(CEnum.OderNo.NameAsc), fMain.cThbnail.OrderName(CEnum.OderNo.NameDes)
                    fMain.cThbnail.ThumbnailList.Sort(AddressOf fMain.cSort.SortFileName)
                Case fMain.cThbnail.OrderName(CEnum.OderNo.HeightAsc), fMain.cThbnail.OrderName(CEnum.OderNo.HeightDes)
                    fMain.cThbnail.ThumbnailList.Sort(AddressOf fMain.cSort.SortImageHeight)
                Case fMain.cThbnail.OrderName(CEnum.OderNo.WidthAsc), fMain.cThbnail.OrderName(CEnum.OderNo.WidthDsc)
                    fMain.cThbnail.ThumbnailList.Sort(AddressOf fMain.cSort.SortImageWidth)
                Case fMain.cThbnail.OrderName(CEnum.OderNo.SizeAsc), fMain.cThbnail.OrderName(CEnum.OderNo.SizeDsc)
                    fMain.cThbnail.ThumbnailList.Sort(AddressOf fMain.cSort.SortFileSize)
                Case fMain.cThbnail.OrderName(CEnum.OderNo.CreateAsc), fMain.cThbnail.OrderName(CEnum.OderNo.CreateDsc)
                    fMain.cThbnail.ThumbnailList.Sort(AddressOf fMain.cSort.SortFileCreeate)
                Case fMain.cThbnail.OrderName(CEnum.OderNo.UpdateAsc), fMain.cThbnail.OrderName(CEnum.OderNo.UpdateDsc)
                    fMain.cThbnail.ThumbnailList.Sort(AddressOf fMain.cSort.SortFileUpdate)
                Case fMain.cThbnail.OrderName(CEnum.OderNo.SpecalAsc), fMain.cThbnail.OrderName(CEnum.OderNo.SpecalDsc)
                    fMain.cThbnail.ThumbnailList.Sort(AddressOf fMain.cSort.SortUserSpecial)
            End Select

            fMain.MyNameDisplay()
            fMain.cThbnail.Display()
        Else
            fMain.menuDisplaySort.Enabled = False
            fMain.cThbnail.EraseImage(True)
        End If
        fMain.CreateFolderMenu = True
        fMain.menuEnableChange = True
        ' Clears any queued file-system events before the watcher is restarted on the current
        ' folder, then re-enables drag and drop. isRun stays True until this restoration is done.
        fMain.cFSysWatch.FS_Queue.Clear()
        fMain.FileSystemWatcher_Start(fMain.CurrentPath)
        fMain.cThbnail.DDEnable = True
        fMain.cThbnail.VScroolDisplay()
        fMain.cThbnail.isDropDisposalFlag = False
        isRun = False
    End Sub

    ''' <summary>
    ''' CancelRequestErase must run first, because every task below captures cts.Token when it
    ''' starts. The tasks are awaited one by one in list order, then all together. After that,
    ''' Read_Parallel is restored, the write queue is completed, and cts is cancelled. The code
    ''' waits until the writer has taken every record, then closes the sessions and completes and
    ''' disposes the queues.
    ''' </summary>
    Private Async Function DiscoverStart(StartPath As String) As Task
        CancelRequestErase = True
        SessNo_DelRec = fMain.cDB.DB_Open("zalvero")
        SessNo_EntryImage = fMain.cDB.DB_Open("zalvero")
        SessNo_DirList = fMain.cDB.DB_Open("zalvero")
        SessNo_Compare = fMain.cDB.DB_Open("zalvero")
        Dim TaskList As List(Of Task) = New List(Of Task) From
            {
               DisplayThumbnail(cts.Token),                                '画面上にイメージを展開する(本処理はタスク)
               CreateFileList(StartPath, cts.Token),                       '本処理削除された(実ファイル無し)及び追加されたファイルのリスト作成(本処理はタスク)
               fMain.cDB.DeleteFileRecordDelete(SessNo_DelRec, cts.Token), 'データベースから削除されたレコードを削除(本処理はタスク))
               fMain.cDB.SaveImageMother(SessNo_EntryImage, cts.Token)     'データベースに必要情報を書き込む(本処理は)
           }
        Dim LastImageTaskNo As Integer
        Dim UserReadParallel As Integer = fMain.cSysConfig.Read_Parallel
        ' In Single mode Read_Parallel is 3 for this run (the user's value is put back at the end)
        ' and tasks 0 to 2 start. Otherwise Read_Parallel tasks start. SetTaskInfo runs after this
        ' so the completion array matches the task count.
        If fMain.stsSearchMode.Text = "Single" Then
            ' Task numbers 0 to LastImageTaskNo must match the ImageGetTaskCompelte entries, which
            ' is why SetTaskInfo runs after Read_Parallel is changed.
            LastImageTaskNo = 2
            fMain.cSysConfig.Read_Parallel = 3
        Else
            LastImageTaskNo = fMain.cSysConfig.Read_Parallel - 1
        End If
        '我ながらさすがと思うアイデア
        '同一フォルダ右並列にすると、フォルダデータが時系列に完成しない)
        '同一フォルダのは、空きスレッドを使って並列に取得する
        SetTaskInfo()
        For n = 0 To LastImageTaskNo
            TaskList.Add(GetImage(n, cts.Token))                                '実ファイルおデータを読みだし、イメージを読込みバイナリ化しHASH計算(本処理は単独タスク)
        Next
        For Each tsk As Task In TaskList
            Await tsk
            Thread.Sleep(50)
        Next
        Await Task.WhenAll(TaskList)
        fMain.cSysConfig.Read_Parallel = UserReadParallel
        DatabaseWriteListQ.CompleteAdding()
        cts.Cancel()
        ' Polls every 400 ms until SaveImageMother has taken every queued record. Only then are
        ' the sessions closed, so the writer never loses its session in the middle of a batch.
        Do Until DatabaseWriteListQ.Count = 0
            Thread.Sleep(400)
        Loop
        fMain.cDB.DB_Close(SessNo_EntryImage)
        fMain.cDB.DB_Close(SessNo_DelRec)
        fMain.cDB.DB_Close(SessNo_DirList)
        fMain.cDB.DB_Close(SessNo_Compare)
        AddFileListQ.CompleteAdding()
        DisplayQ.CompleteAdding()
        ' After disposal, a later CancelAction reaches only its catch, and Start no longer touches
        ' these queues.
        AddFileListQ.Dispose()
        DBDelFileListQ.Dispose()
        DatabaseWriteListQ.Dispose()
        DisplayQ.Dispose()

    End Function
    ''' <summary>
    ''' Runs the folder walk on the thread pool, over either every database folder (rescan) or the
    ''' start path. Completing both producer queues lets the image tasks and the delete task finish
    ''' once they have drained. When OtherThreadStopFlag is set, the queues are left open here.
    ''' </summary>
    Private Async Function CreateFileList(DirName As String, token As CancellationToken) As Task
        Await Task.Run(
            Sub()
                Dim FList As New List(Of String)
                If ReScanFlag = True Then
                    fMain.cDB.GetFolderList(FList, SessNo_DirList, token)       'すべてのフォルダをリストアップし
                    For Each StartPath As String In FList                      'それぞれのフォルダ内のファイル一覧を取得する
                        GetFiles(StartPath, token)
                        If token.IsCancellationRequested Then Exit For
                    Next
                Else
                    GetFiles(DirName, token)
                End If
                If OtherThreadStopFlag = False Then
                    DBDelFileListQ.CompleteAdding()
                    AddFileListQ.CompleteAdding()
                End If
            End Sub)

    End Function
    ''' <summary>
    ''' One image worker, started Read_Parallel times. Each worker takes files from AddFileListQ
    ''' until it is completed and empty, loads each image, and either moves unreadable or too-small
    ''' files or builds a database record and a thumbnail. Task 0 alone watches memory, buffer
    ''' levels and the licence limit. The last worker to finish ends the run for the consumer tasks.
    ''' </summary>
    Private Async Function GetImage(TaskNo As Integer, token As CancellationToken) As Task

        Await Task.Run(
            Sub()
                Dim MemoryMax As Long
                ' Stored as an Integer, so the fraction is rounded: a Read_Buffer of 50 gives 30.
                Dim ThinningOffThreshold As Integer = fMain.cSysConfig.Read_Buffer * 0.6
                Dim FilePath As String = ""
                Dim fitem As AddFileList
                Dim SmallParam As String
                SmallParam = fMain.cMoveFolder.MoveFolderName(CEnum.MoveKind.SmallPara)
                Dim SmallParamFields() As String
                SmallParamFields = SmallParam.Split(",")
                ' MoveFolderName(SmallPara) must return at least three comma-separated numbers.
                ' The first two multiply to a minimum pixel area and the third is a minimum file
                ' size. For example, "32,32,2048" gives an area of 1024 and a size of 2048 bytes.
                Dim CollectSize As Long = CType(SmallParamFields(0), Integer) * CType(SmallParamFields(1), Integer)
                Dim CollectFileSize As Long = CType(SmallParamFields(2), Long)
                Dim CounterFlag As Boolean = False
                SyncLock TaskCompleteLock
                    '初期値として未完成をセットする
                    ImageGetTaskCompelte(TaskNo) = False

                End SyncLock
                Do
                    Dim bm As Image
                    Try
                        '並列にスレッドを起動した場合に、
                        AddFileListQ.TryTake(fitem, -1)
                        ' やり方が悪いのか、未処理の要素が0の状態でTryTakeできてしまうことがある
                        ImageGetTaskCompelte(TaskNo) = False
                        ' A FileName of Nothing ends the loop.
                        If fitem.FileName Is Nothing Then
                            Exit Do
                        End If
                    Catch ex As InvalidOperationException
                        ImageGetTaskCompelte(TaskNo) = True
                        Exit Do
                    Catch ex As Exception
                        Throw
                    End Try

                    If token.IsCancellationRequested Then
                        ImageGetTaskCompelte(TaskNo) = True
                        Exit Do
                    End If

                    ' Only task 0 checks memory. The limit is 75% of FreeMemory at the moment of
                    ' the check, or MaxMemory when one is configured. For example, 8,000 free
                    ' gives a limit of 6,000. Above the limit a garbage collection is forced.
                    If TaskNo = 0 Then
                        If fMain.cSysConfig.MaxMemory = 0 Then                              'メモリの最大利用量を指定しない場合
                            '空きメモリから、スレッド起動当初の25%を引いたもの(安全域)
                            MemoryMax = fMain.FreeMemory - (fMain.FreeMemory * 0.25)          'を制限とする
                        Else
                            MemoryMax = fMain.cSysConfig.MaxMemory                          'ユーザー指定
                        End If

                        If fMain.MemoryUsage > MemoryMax Then
                            fMain.cCommon.ForceGC()
                            Thread.Sleep(10)
                        End If

                    End If
                    FilePath = fitem.FileName
                    ' An image that cannot be read is moved only when the NotRead move is in use;
                    ' otherwise it is neither moved nor imported.
                    bm = fMain.cFileOpe.GetImage(FilePath)      'ファイルパスからイメージを取得する
                    '読み込めそうなURLファイル を取得できない場合の処理
                    If fMain.cMoveFolder.InUse(CEnum.MoveKind.NotRead) = True _
                            AndAlso bm Is Nothing Then
                        FileDelete(CEnum.MoveKind.NotRead, FilePath)
                    ElseIf bm IsNot Nothing Then
                        ' When the Small move is in use and either side is under 16 pixels, the
                        ' file is moved if its area is below CollectSize, or if a positive
                        ' CollectFileSize is set and the file is smaller. Otherwise it is neither
                        ' moved nor imported. For example, a 10×200 image has area 2000 ≥ 1024 and
                        ' is left in place when its size of 3000 bytes is at least 2048.
                        If fMain.cMoveFolder.InUse(CEnum.MoveKind.Small) AndAlso
                            (bm.Height < 16 OrElse bm.Width < 16) Then     '設定域を超えて縦もしくは横が16以下ならば
                            '画像平均が最小収集画像平均以上(面積が大きい場合)
                            '(最小収集面積と面積画像同じakpn画像が全く出ないのも扱いにくいため)
                            If bm.Height * bm.Width < CollectSize Then
                                FileDelete(CEnum.MoveKind.Small, FilePath)         'そうでない場合、移動対象とする
                            ElseIf CollectFileSize > 0 AndAlso fitem.FileSize < CollectFileSize Then 'ファイルサイズしちが設定されており
                                FileDelete(CEnum.MoveKind.Small, FilePath)                                             'ファイルサイズと最小収集ファイルサイズが
                                '-1または設定サイズより小さい場合、削除対象とする
                                '収まる方の画像であっても小さすぎるファイルだと対象としない
                            End If
                        Else
                            '拡張子が[.]と[.jpg]と[.JPG]以外で名前に[.jpg]を含むフィアルもあるため
                            Dim ConvertFilePath As String
                            ' A file whose upper-cased extension matches neither Extentions(0) nor
                            ' Extentions(1) is reloaded through ConvertJPG, and the converted
                            ' image is used for the thumbnail and hashes.
                            If Path.GetExtension(FilePath).ToUpper <> fMain.Extentions(1) _
                                AndAlso Path.GetExtension(FilePath).ToUpper <> fMain.Extentions(0) Then
                                ConvertFilePath = FilePath
                                bm = fMain.cCommon.ConvertJPG(ConvertFilePath)         'イメージをJPGに変換する              
                            End If
                            'ここまで準備
                            If fMain.MaxVolumeFlag = True Then
                                CancelAction = True         '強制キャンセル
                                fMain.PlaySound(CEnum.SoundEffect.Warning)
                                fMain.MessageDisplay("ライセンスで許諾された最大ファイル数に到達しています。これ以上、画像ファイルを登録できません。", True)
                                fMain.PlaySound(CEnum.SoundEffect.Warning)
                                SyncLock TaskCompleteLock
                                    ImageGetTaskCompelte(TaskNo) = True

                                End SyncLock
                                Exit Do
                            Else
                                Dim ThumbnailImage As Image = Nothing
                                Dim ThumbnailByte() As Byte = Nothing
                                Dim AHASH() As Byte = Nothing
                                Dim PHASH() As Byte = Nothing
                                Dim RHASH() As Byte = Nothing
                                Dim GHASH() As Byte = Nothing
                                Dim BHASH() As Byte = Nothing
                                Dim CHASH() As Byte = Nothing
                                ' Height and Width are read from bm before it is disposed. The
                                ' database stores only the bare file name, with the folder held
                                ' separately by number.
                                If MakeThumbnalAndHash(bm, FilePath, fitem, ThumbnailImage, ThumbnailByte,
                                                       AHASH, PHASH, RHASH, GHASH, BHASH, CHASH) Then
                                    Dim dbfwrite As DatabaseWriteList
                                    dbfwrite.ID = -1
                                    dbfwrite.FolderNumber = fitem.FolderNumber
                                    dbfwrite.FileName = Path.GetFileName(fitem.FileName)
                                    dbfwrite.DisplayNo = -1
                                    dbfwrite.FileSize = fitem.FileSize
                                    dbfwrite.Thumbnail = ThumbnailByte
                                    dbfwrite.Height = bm.Height
                                    dbfwrite.Width = bm.Width
                                    dbfwrite.Create = fitem.CreateDate
                                    dbfwrite.Update = fitem.LastUpdate
                                    dbfwrite.AHASH = AHASH
                                    dbfwrite.BHASH = BHASH
                                    dbfwrite.GHASH = GHASH
                                    dbfwrite.PHASH = PHASH
                                    dbfwrite.RHASH = RHASH
                                    dbfwrite.Contour = CHASH
                                    bm.Dispose()
                                    Dim Disp As DisplayData
                                    '『DB書込み』タスクに引き継ぐ
                                    Try
                                        ' The record goes to the database queue before the
                                        ' thumbnail goes to the display queue. A cancellation
                                        ' between the two writes the record without showing it.
                                        DatabaseWriteListQ.TryAdd(dbfwrite, -1)
                                    Catch ex As InvalidOperationException
                                        ImageGetTaskCompelte(TaskNo) = True
                                        Exit Do
                                    Catch ex As Exception
                                        Throw
                                    End Try


                                    If token.IsCancellationRequested Then
                                        ImageGetTaskCompelte(TaskNo) = True
                                        Exit Do
                                    End If
                                    Disp.Image = ThumbnailImage
                                    Disp.FileName = Path.GetFileNameWithoutExtension(fitem.FileName)
                                    Disp.FolderNo = fitem.FolderNumber
                                    '『画面出力』タスクに引き継ぐ
                                    Try
                                        DisplayQ.TryAdd(Disp, -1)
                                    Catch ex As InvalidOperationException
                                        SyncLock TaskCompleteLock
                                            ImageGetTaskCompelte(TaskNo) = True

                                        End SyncLock
                                        Exit Do
                                    Catch ex As Exception
                                        Throw
                                    End Try

                                    '画像ファイルの総バイト数
                                    SyncLock ReadTotalsLock
                                        ' Several image tasks update these totals, so they change
                                        ' only under ReadTotalsLock.
                                        ReadFileCount += 1
                                        ReadFileByes += fitem.FileSize
                                    End SyncLock
                                    fMain.TotalImageFileAddDelete = 1
                                    ' Task 0 updates the buffer gauges and the thinning switch. It
                                    ' also raises OtherThreadStopFlag when TotalFiles exceeds
                                    ' LicenseVolume − 150; for example, 9851 against 10000.
                                    If TaskNo = 0 Then
                                        fMain.ReadBufferCount = DisplayQ.Count
                                        fMain.WriteBufferCount = DatabaseWriteListQ.Count
                                        If DisplayQ.Count >= fMain.cSysConfig.Read_Buffer Then
                                            ThinningFlag = True
                                        ElseIf ThinningFlag = True AndAlso DisplayQ.Count < ThinningOffThreshold Then
                                            ThinningFlag = False
                                        End If
                                        If fMain.TotalFiles > fMain.LicenseVolume - 150 Then
                                            OtherThreadStopFlag = True
                                        End If
                                    End If
                                Else
                                    '計算負荷のかかる処理側で画像後処理がセーフ
                                    If fMain.cMoveFolder.InUse(CEnum.MoveKind.NotRead) Then
                                        NotReadFlag = True
                                        fMain.cFileOpe.FileDelete(CEnum.MoveKind.NotRead, FilePath)
                                    End If
                                End If
                            End If
                        End If
                    End If
                    Application.DoEvents()
                    ' Task 0 keeps running after OtherThreadStopFlag is set, and every other task
                    ' marks itself complete and leaves at its next pass. Task 0 then drains the
                    ' remaining files alone.
                    If TaskNo = 0 And OtherThreadStopFlag = True And SingleThreadFlag = False Then
                        SingleThreadFlag = True

                        CounterFlag = True
                    ElseIf TaskNo = 0 And CounterFlag = False Then
                        CounterFlag = True
                    ElseIf TaskNo <> 0 And OtherThreadStopFlag = True Then
                        SyncLock TaskCompleteLock
                            ImageGetTaskCompelte(TaskNo) = True

                        End SyncLock

                        Exit Do
                    End If


                Loop Until AddFileListQ.IsCompleted
                If TaskNo = 0 And CounterFlag = True Then
                    CounterFlag = False
                End If
                ' Under the lock, each finishing task marks itself done and checks every flag. The
                ' task that finds all of them True cancels cts, which stops DisplayThumbnail and
                ' the database tasks. If the add queue is empty and the output queues are still
                ' open, it also completes them so that waiting consumers return.
                SyncLock TaskCompleteLock
                    ImageGetTaskCompelte(TaskNo) = True
                    Dim CompleteFlag As Boolean = True
                    For n = 0 To fMain.cSysConfig.Read_Parallel - 1
                        If ImageGetTaskCompelte(n) = False Then
                            CompleteFlag = False
                            Exit For
                        End If
                    Next
                    If CompleteFlag = True Then
                        cts.Cancel()
                    End If
                    '未処理が0の状態でエラーが起きるケースを回避するため

                    If AddFileListQ.Count = 0 And
                        CompleteFlag = True And DisplayQ.IsAddingCompleted = False And DatabaseWriteListQ.IsAddingCompleted = False Then
                        DisplayQ.CompleteAdding()
                        DatabaseWriteListQ.CompleteAdding()
                    End If
                End SyncLock
            End Sub)
    End Function
    ''' <summary>
    ''' Shows thumbnails until DisplayQ is completed or the token is cancelled. TryTake blocks until
    ''' an item arrives or the queue is completed, and a queue completed mid-wait throws
    ''' InvalidOperationException, which ends the loop. While ThinningFlag is set, only the first
    ''' item of every four is shown: of eight queued items, the first and fifth appear.
    ''' </summary>
    Private Async Function DisplayThumbnail(token As CancellationToken) As Task
        Await Task.Run(
            Sub()
                Dim Flushitem As DisplayData
                Flushitem = New DisplayData
                Dim item As DisplayData
                item = New DisplayData
                Do
                    Try
                        If token.IsCancellationRequested Then
                            Exit Do
                        End If
                        DisplayQ.TryTake(item, -1)
                        If ThinningFlag Then
                            DisplayQ.TryTake(Flushitem, -1)
                            DisplayQ.TryTake(Flushitem, -1)
                            DisplayQ.TryTake(Flushitem, -1)
                        End If

                    Catch ex1 As InvalidOperationException
                        Exit Do
                    Catch ex2 As Exception
                        Throw
                    End Try
                    ' The initial empty item and any untaken default have no FileName and are
                    ' skipped.
                    If item.FileName IsNot Nothing Then
                        fMain.cThbnail.SetImage(item)
                        If token.IsCancellationRequested Then Exit Do

                    End If
                Loop Until DisplayQ.IsCompleted = True Or token.IsCancellationRequested = True
            End Sub)
    End Function

End Class
