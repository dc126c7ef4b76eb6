' Handles file work for the main form: moving files into holding folders chosen by reason,
' importing dropped files or downloaded images into the current folder, measuring folders and
' drives, loading images, and building the binary cache used for bulk similar-image comparison.
' The cache is built in three steps. MakeWorkCache has PostgreSQL COPY id, folder number and hash
' rows in binary form into Temp\Cache*.wk files, through the database helper for localhost and
' through psql otherwise. MakeCacheFile strips the COPY framing and appends the rows to
' Cache\Cache.bin, and GetCompareData reads that file back batch by batch into the comparer's
' target list. Every method reaches settings, paths and helpers through the main form reference
' taken in the constructor, which also creates the Temp and Cache folders.
Option Explicit On
Option Strict On

Imports System.IO
Imports System.Text
Imports System.Threading

Imports System.Runtime.InteropServices
Imports System.Security

Imports System.Drawing

''' <summary>
''' ファイル関連クラス
''' </summary>
''' <remarks></remarks>
Public Class ClassFileOperation
    'ファイル削除移動エラーコード
    ' 0 - OK
    ' 1 - ファイルが存在しない
    ' 2 - 移動先のフォルダが存在しない
    ' 3 - ファイル移動エラー
    ' 4 - ファイル削除失敗
    ' 5 - 異常エラー

    'ファイル移動先定数
    '  0 - 読み込み
    '  1 - 画像ファイルではない
    '  2 - 画像が小さい
    '  3 - 壊れている画像ファイル
    '  4 - 削除(ゴミ箱)
    '  5 - 重複画像

    ''' <summary>
    ''' ファイルの移動先定数
    ''' </summary>
    Private Const DROPPEDFILE As Integer = 0                  'ドロッピングファイル
    ''' <summary>
    ''' Values for the Kind argument of FileDelete; the five from NOTIMAGE to DUPLEXIMAGE each
    ''' select a holding folder from cMoveFolder there, while DROPPEDFILE has no case in that
    ''' Select.
    ''' </summary>
    Private Const NOTIMAGE As Integer = 1                     '画像ファイル以外
    Private Const SMALLIMAGE As Integer = 2                   '画像サイズ不足
    Private Const NOTREAD As Integer = 3                      '読み込めない画像
    Private Const DELETEFILE As Integer = 4                   '削除ファイル
    Private Const DUPLEXIMAGE As Integer = 5                  '重複画像ファイル

    ''' <summary>
    ''' メインフォームへの参照
    ''' </summary>
    Dim fMain As FrmMain

    ''' <summary>
    ''' UTF8エンコード
    ''' </summary>
    Public utf8 As Encoding = Encoding.UTF8

    ' 読込済みレコード数
    Public ReadCount As Integer = 0

    ' キャンセルフラグ(読み込み中断)
    Public Cancel As Boolean = False

    'キャンセル制御(追加)
    Private cts As CancellationTokenSource

    ''' <summary>
    ''' メインフォームへの参照を設定
    ''' </summary>
    Public WriteOnly Property fromRefarence() As FrmMain
        Set(ByVal value As FrmMain)
            ' Every other member reads settings, paths and helper objects through this reference,
            ' so it must be set before any other call; the constructor sets it first.
            fMain = value
        End Set
    End Property

    'キャッシュ作成中のキャンセル用
    Public WriteOnly Property CancelAction() As Boolean
        Set(ByVal value As Boolean)
            ' The assigned value is not looked at: assigning either True or False cancels the
            ' token source created in the constructor, and a cancelled source stays cancelled for
            ' the life of this instance.
            cts.Cancel()
        End Set
    End Property

    '演算用フォルダ(Temp)キャッシュ用一旦保存フルパス
    Public CacheWork As String

    ' キャッシュバイナリファイル名
    Public Cache As String

    '生成したキャッシュファイルのシーク位置
    Public CacheWriteVolume As Long = 0

    ' 比較用フォーム参照
    Public fCompare As FrmCompare

    ''' <summary>
    ''' キャッシュ生成時のロックオブジェクト
    ''' </summary>
    ''' <remarks>
    ''' メモ:MakeCacheFile
    ''' </remarks>
    Private ReadOnly HoldingMoveLock As New Object

    ''' <summary>
    ''' イニシャライズ
    ''' </summary>
    ''' <param name="f"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal f As FrmMain)
        '参照所得
        fromRefarence = f

        'ディレクトリの有無を確認
        If Directory.Exists(fMain.ExecPath + "Temp") = False Then
            ' ExecPath is joined without a separator, so it is expected to end with one; Temp
            ' receives the .wk dump files and the SQL script, Cache receives Cache.bin.
            Directory.CreateDirectory(fMain.ExecPath + "Temp")
        End If

        If Directory.Exists(fMain.ExecPath + "Cache") = False Then
            Directory.CreateDirectory(fMain.ExecPath + "Cache")
        End If

        'キャッシュディレクトリ
        Cache = fMain.ExecPath + "Cache\Cache.bin"

        ' Kept without a trailing separator because it is only handed to Directory.GetFiles as a
        ' folder; other methods build their Temp paths from ExecPath directly.
        CacheWork = fMain.ExecPath + "Temp"

        ' 非同期処理のキャンセル制御
        cts = New CancellationTokenSource()

        Cancel = False   ' キャンセルフラグをOFF
    End Sub

    ''' <summary>
    ''' 選択されているファイルの削除
    ''' </summary>
    ''' <returns>実際に削除されたファイルの数</returns>
    ''' <remarks></remarks>
    Public Function FileDeleteOperation() As Integer

        ' Counts only files actually moved to the delete folder; records removed because their
        ' file was already gone are not counted.
        Dim rCount As Integer = 0

        Dim Index As Integer

        ' 削除
        For Index = fMain.cThbnail.ThumbnailList.Count - 1 To 0 Step -1
            ' The loop runs from the last index down so that RemoveAt on the current entry never
            ' shifts entries still to be visited; removing index 5 of 8 leaves indices 0 to 4
            ' where they were.
            Dim thumb As ClassThumbnail.ThumbnailRecord = fMain.cThbnail.ThumbnailList(Index)

            ' 選択?
            If True = thumb.Selected Then
                ' A Nothing path means no matching record, and the thumbnail is then left
                ' untouched.
                Dim FullPath As String = fMain.cDB.GetImageFullPathByID(thumb.ID, 255)
                If FullPath IsNot Nothing Then
                    ' ファイルを削除
                    If File.Exists(FullPath) = True Then
                        ' The file is moved into the delete holding folder rather than erased; the
                        ' count rises on success even if the database removal below does not
                        ' report exactly one row.
                        If FileDelete(DELETEFILE, FullPath) = True Then
                            ' 削除されたので数を増やす 
                            rCount += 1
                            ' データベースから該当レコードを削除
                            If fMain.cDB.ImageDeleteByFullPath(FullPath) = 1 Then
                                ' The thumbnail entry is dropped only when exactly one database
                                ' row was deleted, keeping the list in step with the table.
                                fMain.cThbnail.ThumbnailList.RemoveAt(Index)
                            End If

                            ' Runs for the deleted ID with an empty record and True once the file
                            ' has moved, whether or not the row removal succeeded.
                            Dim emptyCache As New ClassImageCompare.CompCacheRecord
                            fMain.cImageCompare.NearImageGetCache(thumb.ID, emptyCache, True)

                            fMain.cCommon.LogWrite("手動によりファイル削除 " & FullPath, CEnum.LogLvl.Outline)

                        Else
                            ' 削除されなかった
                            fMain.PlaySound(CEnum.SoundEffect.Error)
                            fMain.MessageDisplay(FullPath & " の削除に失敗しました。", False)
                        End If

                    Else
                        ' Missing file: the stale record and its thumbnail are removed, but the
                        ' returned count is not raised.
                        If fMain.cDB.ImageDeleteByFullPath(FullPath) = 1 Then
                            ' ファイルが無いのに、レコードがあるなら削除
                            fMain.cThbnail.ThumbnailList.RemoveAt(Index)
                        End If
                    End If

                End If
            End If
        Next

        Return rCount

    End Function

    ''' <summary>
    ''' ファイルの削除
    ''' </summary>
    ''' <param name="Kind">ファイルの移動先定数</param>
    ''' <param name="FullPath">TARGET FILE FULL PATH</param>
    ''' <returns>True - OK, False - Failed</returns>
    ''' <remarks></remarks>
    Public Function FileDelete(Kind As Integer, FullPath As String) As Boolean

        Dim dirName As String
        Dim FolderPath As String = Nothing

        'エラーコード
        ' 0 - OK
        ' 1 - ファイルが存在しない
        ' 2 - 移動先のフォルダが存在しない
        ' 3 - ファイル移動エラー
        ' 4 - ファイル削除失敗


        '移動先確認
        Select Case Kind
            ' FolderPath stays Nothing for any Kind outside these five cases.
            Case SMALLIMAGE
                FolderPath = fMain.cMoveFolder.SmallFileFolder
            Case NOTIMAGE
                FolderPath = fMain.cMoveFolder.NotImageFolder
            Case NOTREAD
                FolderPath = fMain.cMoveFolder.NotReadFolder
            Case DUPLEXIMAGE
                FolderPath = fMain.cMoveFolder.DuplexImageFolder
            Case DELETEFILE
                FolderPath = fMain.cMoveFolder.DeleteFileFolder
        End Select

        '移動元のパスからサブフォルダを取得
        dirName = Path.GetDirectoryName(FullPath)

        ' 「C:\」を「C;」に変更
        dirName = dirName.Replace(":", ";")

        ' The source folder is mirrored below the holding folder with the drive colon turned into
        ' a semicolon, so C:\Pics\A\x.jpg with holding folder D:\Hold\Delete goes to
        ' D:\Hold\Delete\C;\Pics\A\x.jpg.
        Dim sourceDir As String = System.IO.Path.GetDirectoryName(FullPath)
        Dim holdingParentDir As String = System.IO.Path.GetDirectoryName(FolderPath)

        ' Files sitting directly in the holding folder's parent are left in place and True is
        ' still returned; with holding folder D:\Hold\Delete, a file in D:\Hold is not moved. The
        ' comparison ignores case.
        If sourceDir.ToUpper <> holdingParentDir.ToUpper Then

            'サブフォルダが存在しない場合は生成する
            FolderPath = FolderPath & "\" & dirName
            If Directory.Exists(FolderPath) = False Then
                Try
                    ' Creation failures from missing paths, security or access rights return
                    ' False; any other exception propagates to the caller.
                    Directory.CreateDirectory(FolderPath)
                Catch ex As FileNotFoundException
                    Return False
                Catch ex As SecurityException
                    Return False
                Catch ex As UnauthorizedAccessException
                    Return False
                Catch ex As Exception
                    Throw
                End Try
            End If

            Dim orgDelFileName As String = Path.GetFileName(FullPath)
            Dim newDeleteFileName As String = orgDelFileName
            ' Targets longer than 259 characters are avoided by naming the moved file with a UUID
            ' plus the original extension.
            If (FolderPath & "\" & newDeleteFileName).Length > 259 Then
                Dim ex As String = System.IO.Path.GetExtension(orgDelFileName)
                orgDelFileName = fMain.cCommon.GET_UUID + ex
                newDeleteFileName = orgDelFileName
            End If

            'SyncLockステートメントはオブジェクトを１つしか受け取れません。
            Monitor.Enter(HoldingMoveLock)

            ' ファイル名の重複チェック
            If File.Exists(FolderPath & "\" & newDeleteFileName) = True Then
                ' The existence check and the move both run under HoldingMoveLock, so two callers
                ' cannot both see a name as free and collide; a taken name is replaced by a UUID
                ' with the same extension.
                Dim ex As String = System.IO.Path.GetExtension(newDeleteFileName)
                newDeleteFileName = fMain.cCommon.GET_UUID + ex
            End If

            Try
                'ごみ箱へ移動
                If File.Exists(FullPath) Then
                    ' The source is checked again because it may have vanished since the caller
                    ' looked; then nothing moves and True is returned.
                    System.IO.File.Move(FullPath, FolderPath & "\" & newDeleteFileName)
                End If

            Catch ex As FileNotFoundException
                ' A source that disappears during the move counts as success, since the file is no
                ' longer at its original path either way.
                Return True
            Catch ex As SecurityException
                Return False
            Catch ex As UnauthorizedAccessException
                Return False
            Catch ex As IOException
                ' Only the sharing-violation case is recognized, by matching the Japanese text of
                ' the exception message; other I/O errors are rethrown after Finally releases the
                ' lock.
                If InStr(ex.ToString, "ファイルが別のプロセスで使用されているため") > 0 Then
                    System.Windows.Forms.MessageBox.Show("ファイルが別のプロセスで使用されているため、プロセスはファイルにアクセスできません。",
                                    "ファイル移動", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                Else
                    Throw
                End If
            Catch ex As Exception
                Throw
            Finally
                ' Runs on every exit path, including the early Returns in the Catch blocks, and
                ' Monitor.Enter sits just before this Try so the lock is always held when it is
                ' released here.
                Monitor.Exit(HoldingMoveLock)
            End Try

        End If

        ' Reached both after a move and when the source folder equals the holding folder's parent.
        Return True

    End Function

    ''' <summary>
    ''' ファイルの移動
    ''' </summary>
    ''' <param name="SourceFile">移動元のフルパス</param>
    ''' <param name="DestinationPath">移動先のパス</param>
    ''' <param name="DestFileName">移動先のファイル名(省略可)</param>
    ''' <returns>True 成功　失敗</returns>
    Public Function FileMove(ByVal SourceFile As String, ByVal DestinationPath As String, Optional ByVal DestFileName As String = "") As Boolean
        ' Empty or Nothing arguments and a missing source return False without touching the disk.
        If SourceFile = "" Or SourceFile Is Nothing Then Return False
        If DestinationPath = "" Or DestinationPath Is Nothing Then Return False

        If File.Exists(SourceFile) = False Then '元データが無ければ終了
            Return False
        End If

        ' ファイル名を確認
        Dim fn As String
        Dim ext As String

        ' With DestFileName empty the source name is kept; otherwise only its name and extension
        ' are used, so any folder part of DestFileName is ignored.
        If DestFileName = "" Then
            fn = Path.GetFileNameWithoutExtension(SourceFile)
            ext = Path.GetExtension(SourceFile)
        Else
            fn = Path.GetFileNameWithoutExtension(DestFileName)
            ext = Path.GetExtension(DestFileName)
        End If

        Dim DestinationFile As String = fMain.cCommon.PathForming(DestinationPath) & fn & ext

        If File.Exists(DestinationFile) Then
            ' 存在する場合はUUIDでリネーム
            fn = fMain.cCommon.GET_UUID()
            DestinationFile = DestinationPath & fn & ext
        End If

        ' ファイルの移動を実施
        Try

            File.Move(SourceFile, DestinationFile)
            fMain.cCommon.LogWrite("ファイル移動 " & SourceFile & " → " & DestinationFile, CEnum.LogLvl.Outline)

            'IOの終了を待つ
            Dim cnt As Integer = 0
            ' Polls for the destination at most 101 times with 10 ms pauses, about one second in
            ' all, before reporting failure.
            Do Until File.Exists(DestinationFile) = True Or cnt > 100
                fMain.cCommon.Sleep(10)
                cnt += 1I
            Loop
            If cnt > 100 Then
                Return False
            End If

        Catch ex As FileNotFoundException
            Return False
        Catch ex As SecurityException
            Return False
        Catch ex As Exception
            ' Known failures are told apart by the Japanese text of the exception message: a
            ' sharing violation and a missing destination path each show a dialog and return
            ' False; anything else is rethrown.
            If InStr(ex.ToString, "ファイルが別のプロセスで使用されているため") > 0 Then
                System.Windows.Forms.MessageBox.Show("ファイルが別のプロセスで使用されているため、プロセスはファイルにアクセスできません。",
                                "ファイル移動", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            If InStr(ex.ToString, "パスの一部が見つかりません") > 0 Then
                System.Windows.Forms.MessageBox.Show("移動先パスが見つかりません。" & vbCrLf & "ファイルの移動は行われません。",
                                "ファイルの移動", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            Throw
        End Try

        Return True

    End Function

    ''' <summary>
    ''' ドラッグアンドドロップされたファイルの取込み
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub FileMoveWithDrop()

        ' The target folder is the path selected in the tree view, normalized by PathForming so
        ' file names can be appended directly.
        Dim dropFolder As String = fMain.cCommon.PathForming(fMain.cCommon.GetPathWithTreeView(fMain.CurrentPath))

        ' URLFlag picks between a list of dropped file paths and a single dropped URL.
        If Not fMain.cThbnail.URLFlag Then
            ' ドロップされた物はファイル
            If IsNothing(fMain.cThbnail.DropFiles) = True Then
                fMain.MessageDisplay("ドロップされた画像ファイルを受け取れません。", False)
                fMain.PlaySound(CEnum.SoundEffect.Warning)
                Exit Sub
            Else
                fMain.MessageDisplay("ドロップされたファイルを移動中", False)
                For Each Str As String In fMain.cThbnail.DropFiles
                    Dim fExt As String = Path.GetExtension(Str).ToUpper

                    '同一フォルダへのドラッグアンドドロップは許さない
                    If Path.GetFullPath(fMain.cCommon.PathForming(Path.GetDirectoryName(Str))).ToUpper = Path.GetFullPath(dropFolder).ToUpper Then   'Mono では区切りが / と \ で異なる
                        ' Dropping files onto the folder they already sit in aborts the whole
                        ' drop; both sides go through GetFullPath and upper-casing so differing
                        ' separators or letter case still match.
                        fMain.MessageDisplay("同一フォルダでのドラッグアンドドロップは、処理できません。", False)
                        fMain.PlaySound(CEnum.SoundEffect.Warning)
                        Exit Sub
                    End If

                    ' A file is moved only when its upper-cased extension equals an entry in
                    ' Extentions; others are skipped silently, and the first failed move stops the
                    ' remaining files.
                    For Each v As String In fMain.Extentions
                        If fExt = v Then
                            If FileMove(Str, dropFolder) = False Then
                                Exit Sub
                            End If

                            Do Until File.Exists(dropFolder) = False
                                fMain.cCommon.Sleep(10)
                            Loop

                            ' Leaves the extension loop once the file is handled, so each dropped
                            ' file is moved at most once.
                            Exit For

                        End If
                    Next
                Next
            End If

        Else
            ' ドロップされた物はURL
            fMain.MessageDisplay("ドロップされたファイルを取得中", False)
            ' The URL branch downloads, validates and moves the image into the current folder
            ' through InetGetImage.
            InetGetImage(fMain.cThbnail.URLStr)
        End If

        ' サムネイル情報の作成および再表示
        ' 個別フォルダでムーブされたのでDBは更新されない
        fMain.cThbnail.VScroolDisplay()

    End Sub

    ''' <summary>
    ''' フォルダのサイズ取得
    ''' </summary>
    ''' <param name="Path"></param>
    ''' <returns>-1 - フォルダが存在しません</returns>
    ''' <remarks></remarks>
    Public Function GetDirectoryVolume(ByVal Path As String) As Long

        Dim AllSize As Long = 0

        ' A missing folder returns -1 and an empty one returns 0; otherwise the sizes of files in
        ' every subfolder are summed.
        If Directory.Exists(Path) = False Then
            Return -1
        End If

        ' GetFiles with AllDirectories collects the whole tree before summing, so an unreadable
        ' subfolder raises its exception here rather than being skipped.
        For Each FilePath As String In Directory.GetFiles(Path, "*", System.IO.SearchOption.AllDirectories)
            Dim fInfo As FileInfo = New FileInfo(FilePath)
            AllSize += fInfo.Length
        Next

        Return AllSize

    End Function

    ''' <summary>
    ''' ドライブの残り容量(バイト)
    ''' </summary>
    ''' <param name="Drv">ドライブ名(C等)</param>
    ''' <returns>-1エラー</returns>
    ''' <remarks></remarks>
    Public Function GetDiskFreeSpace(ByVal Drv As String) As Long
        ' Drv is a bare drive letter such as C; its root C:\ is checked first and -1 returned if
        ' it does not exist.
        If Directory.Exists(Drv & ":\") = False Then
            Return -1
        End If

        Dim dInfo As DriveInfo = New DriveInfo(Drv)

        ' TotalFreeSpace is the drive's whole free space, not reduced by any per-user quota.
        Return dInfo.TotalFreeSpace

    End Function

    ''' <summary>
    ''' インターネットからファイルをDLしてくる
    ''' </summary>
    ''' <param name="URL">画像URL</param>
    ''' <param name="MoveFlag">True　移動, False コピー</param>
    Public Sub InetGetImage(ByVal URL As String, Optional ByVal MoveFlag As Boolean = True, Optional ByRef DownloadFile As String = Nothing)

        ' A Nothing URL is ignored; the extension check then compares the upper-cased extension of
        ' the URL against Extentions.
        If URL Is Nothing Then Return

        ' 拡張子を確認
        Dim ext As String = Path.GetExtension(URL).ToUpper

        Dim extOK As Boolean = False
        For Each available As String In fMain.Extentions
            If available = ext Then
                extOK = True
                Exit For
            End If
        Next

        If extOK = False Then
            fMain.PlaySound(CEnum.SoundEffect.Warning)
            fMain.MessageDisplay("未対応ファイルです。 " & URL, True)
            Exit Sub
        End If

        ' DL
        Dim fn As String
        ' A move keeps the URL's file name; a copy always uses CompareImage plus the extension, so
        ' each compare download replaces the previous one in WorkDir.
        If MoveFlag = True Then
            fn = System.IO.Path.GetFileName(URL)
        Else
            Dim e As String = System.IO.Path.GetExtension(URL)
            fn = "CompareImage" & e
        End If

        Dim workFile As String = fMain.WorkDir & fn
        ' The caller receives the work path as soon as it is known, even when the download or the
        ' image check later fails.
        DownloadFile = workFile

        If System.IO.File.Exists(workFile) Then
            ' A leftover file of the same name is removed first so the download never meets an
            ' existing target.
            System.IO.File.Delete(workFile)
        End If

        fMain.cWebClient.url = New Uri(URL)
        fMain.cWebClient.DestinationPath = workFile

        ' Start reports whether the download began; the loop then waits for isRun to drop, and
        ' isComplete tells success from failure.
        If fMain.cWebClient.Start Then
            Do While (fMain.cWebClient.isRun)
                fMain.cCommon.Sleep(10)
            Loop
            If fMain.cWebClient.isComplete = False Then
                fMain.MessageDisplay("ドロップされたファイルを読み込めません。", False)
                Exit Sub
            End If
        Else
            fMain.MessageDisplay("ドロップされたファイルを読み込めません。", False)
            Exit Sub
        End If

        Dim SuppryImage As New List(Of CEnum.ImageFormat) From {
            CEnum.ImageFormat.BMP,
            CEnum.ImageFormat.GIF,
            CEnum.ImageFormat.JPEG,
            CEnum.ImageFormat.PNG,
            CEnum.ImageFormat.TIFF}

        Try

            ' Decoding the file is the real check: anything Image.FromStream cannot read raises an
            ' exception, which ends the import with an error sound.
            Using fs As New FileStream(workFile, FileMode.Open, FileAccess.Read)
                Using img As Image = Image.FromStream(fs)
                    For Each e In SuppryImage
                        If e.Equals(img.RawFormat) Then
                            Exit For
                        End If
                    Next
                End Using
            End Using

        Catch ex As Exception
            fMain.MessageDisplay("ドロップされたファイルを読み込めません。", False)
            fMain.PlaySound(CEnum.SoundEffect.Error)
            Exit Sub
        End Try

        ' Only the move mode continues; in copy mode the checked file stays in WorkDir for the
        ' caller to use through DownloadFile.
        If MoveFlag = True Then
            ' ファイルの移動(DBは直に更新される)
            Dim f As String = fMain.cCommon.PathForming(fMain.CurrentPath)
            ' FileMove may rename the file to a UUID if the current folder already holds that
            ' name.
            If FileMove(workFile, f) = False Then
                fMain.PlaySound(CEnum.SoundEffect.Warning)
                fMain.MessageDisplay("ファイルの取込に失敗しました。", True)
                Exit Sub
            End If

            Do Until File.Exists(f) = False
                fMain.cCommon.Sleep(10)
            Loop

            fMain.cCommon.LogWrite("" & URL & "から " & f & " へ画像ファイルを取り込みました。", CEnum.LogLvl.Outline)

            fMain.MessageDisplay("" & URL & "から 画像ファイルを取り込み完了", False)

        End If

    End Sub

    ''' <summary>
    ''' 比較用キャッシュファイルの経過経過を取得
    ''' </summary>
    ''' <returns>経過時間(時)</returns>
    ''' <remarks></remarks>
    Public Function CacheElapsedTime() As Integer

        ' Age of Cache.bin in hours from its creation time, rounded by CInt to the nearest whole
        ' hour with ties to even, so 1.6 hours gives 2 and 2.5 gives 2; no cache gives 0.
        If File.Exists(Cache) Then
            Dim fi As New IO.FileInfo(Cache)
            Dim c As Date = fi.CreationTime
            Dim elapsed As System.TimeSpan = Now.Subtract(c)
            Return CInt(elapsed.TotalHours)
        End If
        Return 0

    End Function

    ''' <summary>
    ''' 比較用キャッシュファイルを削除
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DeleteImageCompareCache()

        If File.Exists(Cache) = True Then
            File.Delete(Cache)
        End If

    End Sub

    ''' <summary>
    ''' フォルダ番号からサーバキャッシュを作成
    ''' </summary>
    ''' <param name="FolderNumbers">作成対象のフォルダ番号一覧</param>
    ''' <returns>True:成功　False:失敗</returns>
    Public Function MakeWorkCache(ByVal FolderNumbers As List(Of Integer)) As Boolean

        Dim Result As Boolean = False

        ' The list must hold at least one entry; -1 in the first slot asks for every row in one
        ' dump to Cache0000.wk, so the WHERE clause is stripped and the placeholder becomes just
        ' ORDER BY id and the closing parenthesis.
        If FolderNumbers(0) = -1 Then
            'キャッシュSQLを作成
            Dim SQL As String = "COPY (SELECT id,folder_number,a FROM zalvero.image_hash WHERE folder_number $TARGET$ TO '$CACHEWORK$' (FORMAT BINARY);"
            SQL = SQL.Replace("$TARGET$", " ORDER BY id)")
            SQL = SQL.Replace(" WHERE folder_number ", "")
            ' Single quotes are doubled so the path survives inside the SQL string literal.
            SQL = SQL.Replace("$CACHEWORK$", (fMain.ExecPath + "Temp\" & "Cache0000" & ".wk").Replace("'", "''"))

            If MakeDump(SQL) = False Then
                Result = True
            End If
        Else
            Dim dumpCount As Integer = 0

            ' Folder numbers are split into IN lists of at most 20000 entries, one dump file per
            ' batch.
            Const DumpPartsCount As Integer = 20000

            'キャッシュSQLを作成
            For Index As Integer = 0 To CInt(Int((FolderNumbers.Count - 1) / DumpPartsCount))
                ' The batch count is Int((Count - 1) / 20000) + 1; 45000 folders give batches of
                ' 20000, 20000 and 5000 written to Cache0001.wk, Cache0002.wk and Cache0003.wk.
                Dim folders As String = "IN("

                Dim SQL As String = "COPY (SELECT id,folder_number,a FROM zalvero.image_hash WHERE folder_number $TARGET$ TO '$CACHEWORK$' (FORMAT BINARY);"
                For j As Integer = Index * DumpPartsCount To Index * DumpPartsCount + DumpPartsCount - 1
                    If j > FolderNumbers.Count - 1 Then
                        Exit For
                    End If
                    folders = folders & FolderNumbers(j).ToString & ","
                Next

                ' The trailing comma is cut before the IN list and the subquery are closed, giving
                ' for example IN(3,7,9) ORDER BY id).
                folders = folders.Substring(0, folders.Length - 1) & ") ORDER BY id)"
                SQL = SQL.Replace("$TARGET$", folders)

                dumpCount += 1
                Dim fname As String = fMain.ExecPath + "Temp\" & "Cache" & dumpCount.ToString.PadLeft(4, "0"c) & ".wk"
                SQL = SQL.Replace("$CACHEWORK$", fname.Replace("'", "''"))

                ' A failed batch sets Result, but the remaining batches still run.
                If MakeDump(SQL) = False Then
                    Result = True
                End If
            Next
        End If

        ' Result records failure, so True comes back only when every dump succeeded.
        Return Not Result

    End Function

    ''' <summary>
    ''' For localhost the COPY statement goes through the database helper; for any other server psql
    ''' is run after making sure a pgpass entry exists for that server.
    ''' </summary>
    Private Function MakeDump(ByVal SQL As String) As Boolean
        'サーバにあるPostgresをDumpする時のコマンドラインは
        'psql -d zalvero -U postgres -f D:\Temp\Cache.SQL -h localhost

        If fMain.cSetting.DatabaseServerName.ToUpper = "LOCALHOST" Then
            'ローカルならば
            If fMain.cDB.MakeTempChche(SQL) = False Then Return False
        Else
            ' The pgpass entry lets psql log in without a password prompt, which matters because
            ' it runs with no window.
            MakePSQL_PasswordFile()
            If MakeTempChche(SQL) = False Then
                Return False
            End If
        End If

        Return True

    End Function

    '不明なサーバならばpgpass.confに登録する
    '書式 hostname:port:database:username:password
    '例 :  localhost:5432:zalvero:*:*
    Private Sub MakePSQL_PasswordFile()

        Dim line As String
        ' The line has the form host:port:zalvero:postgres:password with the host lower-cased,
        ' e.g. dbsrv:5432:zalvero:postgres: followed by the stored password.
        line = fMain.cSetting.DatabaseServerName.ToLower & ":"
        line = line & fMain.cSetting.DatabaseListenPort.ToString & ":"
        line &= "zalvero:postgres:"
        line &= fMain.cSetting.PostgresPassword

        Dim path As String
        ' pgpass.conf in the user's roaming AppData postgresql folder is where psql looks for
        ' stored passwords on Windows.
        path = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        path = path & "\postgresql"

        If Directory.Exists(path) = False Then
            Directory.CreateDirectory(path)
        End If

        Dim WriteFlag As Boolean
        Dim fname As String
        fname = path & "\pgpass.conf"

        If File.Exists(fname) = True Then
            Using fs As New StreamReader(fname, Encoding.GetEncoding("Shift_JIS"))
                ' An exact, case-sensitive match of the whole line anywhere in the file suppresses
                ' the write; a changed password or port adds a new line instead of replacing the
                ' old one.
                If InStr(fs.ReadToEnd, line, CompareMethod.Binary) = 0 Then
                    WriteFlag = True
                Else
                    WriteFlag = False
                End If
            End Using
        Else
            WriteFlag = True
        End If

        '必要なら書き込む
        If WriteFlag = True Then
            ' Opened in append mode so existing entries stay untouched.
            Using sw As StreamWriter = New StreamWriter(fname, True, Encoding.GetEncoding("Shift_JIS"))
                sw.WriteLine(line)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Temp臨時キャッシュを作成
    ''' </summary>
    ''' <param name="sql">CACHE抽出用SQL</param>
    ''' <returns></returns>
    Private Function MakeTempChche(ByVal sql As String) As Boolean
        ' The statement is written to Temp\Cache.SQL and passed to psql with -f, so the SQL never
        ' has to be quoted on the command line.
        Dim tSQL As String = fMain.ExecPath & "Temp\Cache.SQL"

        Using sw As StreamWriter = New StreamWriter(tSQL, False, Encoding.GetEncoding("Shift_JIS"))
            sw.WriteLine(sql)
        End Using

        ' psql is started by name with no shell, connecting as postgres to database zalvero on the
        ' configured host and port; host and script path are quoted to allow spaces.
        Dim psi As New System.Diagnostics.ProcessStartInfo With {
            .FileName = "psql", 'コマンド(バッチファイルやexeファイルなど)
            .Arguments = "-d zalvero -U postgres -f """ & tSQL & """ -h """ & fMain.cSetting.DatabaseServerName.ToLower & """ -p " & fMain.cSetting.DatabaseListenPort.ToString(),  'コマンドに渡す引数
            .CreateNoWindow = True, '起動するプロセスの環境にcmd.exeがある場合にだけ発生する動作の違い
            .UseShellExecute = False '起動するプロセスの環境にcmd.exeがない場合にだけ発生する動作の違い
        }

        Try
            ' 起動して終了を待つ.
            Using p As System.Diagnostics.Process = System.Diagnostics.Process.Start(psi)
                ' Blocks until psql exits, then deletes the script; success means an exit code of
                ' 0.
                p.WaitForExit()
                File.Delete(tSQL)
                Return p.ExitCode = 0
            End Using
        Catch ex As Exception
            ' Start failures, such as psql not being found, are logged and reported as False.
            fMain.cCommon.LogWrite("PSQLで類似画像比較のための一時キャッシュファイル作成に失敗しました。" & ex.ToString(), CEnum.LogLvl.Outline)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' 類似画像比較用 作業キャッシュにあるバイナリダンプファイルからキャッシュ化
    ''' </summary>
    ''' <returns>成功/失敗true/false</returns>
    Public Function MakeCacheFile(ByVal token As CancellationToken) As Boolean

        ' Buffers follow PostgreSQL's binary COPY layout: an 11-byte signature, 4-byte flags and a
        ' 4-byte header extension length, then per row a 2-byte field count and, per field, a
        ' 4-byte big-endian length followed by the data.
        Dim Header(10) As Byte          'ヘッダ部
        Dim Flag(3) As Byte             'フラグ部
        Dim Extension(3) As Byte        'エクステンション領域
        Dim TerminalMARKER(1) As Byte   'TerminalMaker部
        Dim RecordCount(3) As Byte      'データ長

        Dim Id() As Byte                '可変長 IDサイズ
        Dim FolderNo() As Byte
        Dim ahash() As Byte

        'キャッシュファイルに書き込む
        Try
            'ワークキャッシュの存在を確認
            Dim cacheList() As String = Directory.GetFiles(CacheWork, "Cache*.wk")
            ' No work files means nothing was dumped, so False is returned and any existing cache
            ' is left alone.
            If cacheList.Length = 0 Then
                Return False
            End If

            ' Any old cache is removed first because each work file is appended to the output
            ' stream.
            If File.Exists(Cache) Then File.Delete(Cache)

            ' Files are processed in the order GetFiles returns them, and all of them append to
            ' the same Cache.bin.
            For Each fileName As String In cacheList
                Using WorkCache As New FileStream(fileName, FileMode.Open, FileAccess.Read)

                    ' ヘッダ部を読み飛ばす
                    WorkCache.Read(Header, 0, Header.Length)
                    ' The header parts are read only to advance the stream; their contents are not
                    ' checked.
                    WorkCache.Read(Flag, 0, Flag.Length)
                    WorkCache.Read(Extension, 0, Extension.Length)

                    Using OrgCache As New FileStream(Cache, FileMode.Append, FileAccess.Write)

                        Do
                            Dim dataLength As Integer
                            'データをコピー       
                            WorkCache.Read(TerminalMARKER, 0, TerminalMARKER.Length)   '終端チェック
                            ' A field count of -1, bytes FF FF, is the COPY trailer ending this
                            ' work file; other counts are not checked, so each row is taken to
                            ' hold exactly id, folder_number and a.
                            If TerminalMARKER(0) = 255 AndAlso TerminalMARKER(1) = 255 Then
                                '終端発見
                                Exit Do
                            End If

                            'Id読み込み
                            WorkCache.Read(RecordCount, 0, RecordCount.Length)
                            ' Lengths and integers arrive big-endian; reversing gives the
                            ' little-endian order BitConverter reads on a little-endian machine,
                            ' so length bytes 00 00 00 08 become 8.
                            Array.Reverse(RecordCount)
                            dataLength = BitConverter.ToInt32(RecordCount, 0)
                            ReDim Id(dataLength - 1)
                            WorkCache.Read(Id, 0, Id.Length)
                            ' Reversing the id as well means Cache.bin stores the 8-byte id in
                            ' little-endian order, which GetCompareData reads directly.
                            Array.Reverse(Id)

                            'フォルダ読み込み
                            WorkCache.Read(RecordCount, 0, RecordCount.Length)
                            Array.Reverse(RecordCount)
                            dataLength = BitConverter.ToInt32(RecordCount, 0)
                            ReDim FolderNo(dataLength - 1)
                            WorkCache.Read(FolderNo, 0, FolderNo.Length)
                            Array.Reverse(FolderNo)
                            Dim targetFolder = BitConverter.ToInt32(FolderNo, 0)

                            'a-hash
                            WorkCache.Read(RecordCount, 0, RecordCount.Length)
                            Array.Reverse(RecordCount)
                            dataLength = BitConverter.ToInt32(RecordCount, 0)
                            ReDim ahash(dataLength - 1)
                            ' The hash bytes are kept in their original order because they are raw
                            ' data, not a number.
                            WorkCache.Read(ahash, 0, ahash.Length)

                            ' After reversal Id(7) is the most significant byte, so its top bit is
                            ' the sign of the bigint and rows with a negative id are dropped; id 1
                            ' has Id(7) = 0 and is written.
                            If Id(7) >> 7 <> 1 Then
                                OrgCache.Write(Id, 0, Id.Length)
                                ' Records are id, folder number and hash back to back with no
                                ' separators; CacheWriteVolume accumulates the bytes written, and
                                ' nothing in this class resets it.
                                CacheWriteVolume += Id.Length
                                OrgCache.Write(FolderNo, 0, FolderNo.Length)
                                CacheWriteVolume += FolderNo.Length
                                OrgCache.Write(ahash, 0, ahash.Length)
                                CacheWriteVolume += ahash.Length

                                ' Cancellation is checked only after a written record; Exit Try
                                ' skips deleting the work files and leaves the result False, so
                                ' the partial cache is removed at the end.
                                If token.IsCancellationRequested Then
                                    Exit Try
                                End If
                            End If
                        Loop

                    End Using

                End Using
            Next

            '作業キャッシュファイルを削除する（エラー時は残す）
            For Each fileName As String In cacheList
                If File.Exists(fileName) Then File.Delete(fileName)
            Next

            MakeCacheFile = True

        Catch ex As Exception
            fMain.cCommon.LogWrite("キャッシュファイル作成でエラー発生 " & ex.ToString, CEnum.LogLvl.Outline)
            ' Errors are logged and rethrown, so the final cleanup line does not run for them.
            Throw
        End Try

        ' Reached with MakeCacheFile still False only after cancellation, removing the incomplete
        ' Cache.bin.
        If Not MakeCacheFile AndAlso File.Exists(Cache) Then File.Delete(Cache)

    End Function

    ''' <summary>
    ''' データベースより取得してきたキャッシュファイルは44バイト単位で１レコードとなっている
    ''' </summary>
    ''' <returns>レコード数</returns>
    Public Function GetRecordVolumeByCache() As Long

        Dim fi As FileInfo = New FileInfo(Cache)

        ' Assumes 44-byte records: 8-byte id, 4-byte folder number, 32-byte hash; a 4400-byte file
        ' gives 100. A missing Cache.bin makes FileInfo.Length throw FileNotFoundException.
        Return CLng(fi.Length / 44)

    End Function

    ''' <summary>
    ''' 一括比較用比較先データの取得
    ''' </summary>
    ''' <returns>次回のキャッシュのオフセット　-1 EOF</returns>
    ''' <remarks>63万レコードで57MB - Voulme * 16Record(1024Bytes) * 2995</remarks>
    Public Function GetCompareData(ByVal DataSetNo As Integer, ByVal token As CancellationToken) As Integer

        Dim readRecords As Integer = 0                '現在のキャッシュ取得レコード数

        Try

            Using OrgCache As New FileStream(Cache, FileMode.Open, FileAccess.Read)

                ' DataSetNo selects a batch of DBGetCacheDataCount records; batch 2 with 1000
                ' records per batch seeks to 2 * 1000 * 44 = 88000. A negative value reads from
                ' the start.
                If DataSetNo >= 0 Then
                    Dim s As Long = (DataSetNo * fMain.cImageCompare.DBGetCacheDataCount) * 44

                    OrgCache.Seek(s, SeekOrigin.Begin)
                End If

                Do
                    Dim Id(7) As Byte            'データID
                    Dim fNumber(3) As Byte   'フォルダ番号
                    Dim ahash(31) As Byte    'AHASHデータ

                    ' A zero-byte read means end of file and returns -1; each record is read as an
                    ' 8-byte id, a 4-byte folder number and a 32-byte hash, matching what
                    ' MakeCacheFile wrote.
                    If OrgCache.Read(Id, 0, Id.Length) = 0 Then Return -1

                    Dim tId = BitConverter.ToInt64(Id, 0)

                    OrgCache.Read(fNumber, 0, fNumber.Length)
                    Dim tNumber As Integer = BitConverter.ToInt32(fNumber, 0)

                    OrgCache.Read(ahash, 0, ahash.Length)

                    Dim data As ClassImageCompare.HASHRecord
                    data.ID = tId
                    data.FolderNo = tNumber
                    data.AHASH = ahash

                    ' Cancellation is checked per record and also returns -1, so the return value
                    ' alone does not tell it from end of file.
                    If token.IsCancellationRequested Then
                        Return -1
                    End If

                    ' Records are appended to the comparer's shared TargetL, which this method
                    ' never clears, so earlier batches stay unless the caller empties it.
                    fMain.cImageCompare.TargetL.Add(data)

                    readRecords += 1I

                    ' A full batch returns the next batch number; a short last batch is still
                    ' added and then ends through the end-of-file branch with -1.
                    If readRecords = fMain.cImageCompare.DBGetCacheDataCount Then
                        Return DataSetNo + 1
                    End If

                Loop

            End Using

        Catch ex As Exception
            fMain.cCommon.LogWrite("GetCompareDataでエラー発生 " & ex.ToString(), CEnum.LogLvl.Outline)
            Throw
        End Try

    End Function

    ''' <summary>
    ''' 指定したファイル名(フルパス)から、Imageクラスに変換して返却
    ''' </summary>
    ''' <param name="Path">フルパス</param>
    ''' <returns>破損ファイルはNothing</returns>
    ''' <remarks></remarks>
    Public Function GetImage(ByVal Path As String) As Image
        ' A missing file returns Nothing, the same as a damaged one.
        If File.Exists(Path) = False Then Return Nothing

        Dim ReturnImage As Image = Nothing

        ' FileShare.Read lets other readers open the file while it is copied.
        Using fs As New FileStream(Path, FileMode.Open, FileAccess.Read, FileShare.Read)
            Try
                ' With validateImageData True, GDI+ checks the data now, so a damaged file fails
                ' here and Nothing is returned. The image reads from its own copy of the file, which
                ' stays open as long as the image lives.
                Dim ms As New MemoryStream
                fs.CopyTo(ms)
                ReturnImage = Image.FromStream(ms, True, True)
                ' DoEvents processes pending window messages before the method returns.
                Application.DoEvents()

            Catch ex As IO.IOException
                ' Read, format, access and security errors all become Nothing; other exceptions
                ' are rethrown.
                Return Nothing
            Catch ex As System.ArgumentException
                Return Nothing
            Catch ex As UnauthorizedAccessException
                Return Nothing
            Catch ex As SecurityException
                Return Nothing
            Catch ex As Exception
                'これ以外のエラーは上にスロー
                Throw
            End Try

        End Using

        Return ReturnImage

    End Function

End Class
