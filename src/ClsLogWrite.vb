''' <summary>
''' Writes timestamped log lines to daily text files that roll over by size, and holds lines in
''' memory until a log folder is known. LogWrite filters each message by level. It queues the
''' message while no folder is set or after a failed write. On the next successful write it flushes
''' the queue into the current file ahead of the new line. FixLogNo picks the day's file number from
''' the files already on disk, so numbering carries over between runs. Setting LogDirectory or
''' LogKeepDays purges old files once both are set.
''' </summary>
Public Class ClsLogWrite
    Private pLogFilePrifix As String
    Private pLogSwitchSize As Integer
    Private pLogDirectory As String
    Private pLogKeepDays As Integer
    Private pLogLevel As Integer
    ''' <summary>
    ''' Kept as text padded to five characters so it lines up under the header's process column; it
    ''' reads "------" until ProcessNumber is set.
    ''' </summary>
    Private pProcessNo As String             '> ログを呼び出したプロセスのプロセス番号

    Private fLogFileNo As Integer
    Private fBeginFlag As Boolean
    Private fOldDate As String
    ''' <summary>
    ''' Lines waiting for a file. It fills while no folder is set or after a write fails, empties
    ''' into the next file that opens, and holds at most 10000 entries.
    ''' </summary>
    Private q As New Queue(Of String)

    '関数：LogFilePrifix
    '機能：ログファイルの先頭につける文字列を返す（または設定する）
    '引数：
    '戻値：ログファイルの先頭でつける文字列
    '備考：
    Public Property LogFilePrifix() As String
        Get
            Return pLogFilePrifix
        End Get
        Set(ByVal value As String)
            pLogFilePrifix = value
        End Set
    End Property

    '関数：LogSwitchSize
    '機能：ログファイルのローテータスイッチサイズを戻す（または設定する）
    '引数：
    '戻値：ローテートするためのサイズ
    '備考：単位はメガバイト
    Public Property LogSwitchSize() As Integer
        Get
            Return pLogSwitchSize
        End Get
        Set(ByVal value As Integer)
            pLogSwitchSize = value
        End Set
    End Property

    '関数：LogDirectory
    '機能：ログファイルを格納するディレクトリを戻す（または設定する）
    '引数：
    '戻値：
    '備考：
    Public Property LogDirectory() As String
        Get
            Return pLogDirectory
        End Get
        Set(ByVal value As String)
            ' Nothing is ignored, leaving the previous folder in place.
            If Not value Is Nothing Then
                Dim s As String = value
                ' A trailing backslash is ensured because file names are later built by plain
                ' concatenation, e.g. C:\Logs becomes C:\Logs\.
                If s.Substring(s.Length - 1, 1) <> "\" Then
                    pLogDirectory = s & "\"
                Else
                    pLogDirectory = s
                End If

                'ディレクトリがない場合はこの時にディレクトリを作成する
                If System.IO.Directory.Exists(pLogDirectory) = False Then
                    System.IO.Directory.CreateDirectory(pLogDirectory)
                End If

                '古いログファイルがあったら、削除する
                DeleteOldLog()
            End If
        End Set
    End Property

    '関数：LogKeepDays
    '機能：ログファイルを残す日数を戻す（または設定する）
    '引数：
    '戻値：ログファイルを残す日数
    '備考：指定した日数より古いログファイルは削除する
    Public Property LogKeepDays() As Integer
        Get
            Return pLogKeepDays
        End Get
        Set(ByVal value As Integer)
            ' DeleteOldLog does nothing until a folder is set, so setting this before LogDirectory
            ' only stores the value; the purge then runs when the folder is assigned.
            pLogKeepDays = value
            '古いログファイルがあったら、削除する
            DeleteOldLog()
        End Set
    End Property

    '関数：LogLevel
    '機能：ログレベルを戻す（または設定する）
    '引数：
    '戻値：ログレベル
    '備考：
    Public Enum LogLvl
        Outline     '// 概要業務内容
        Abbre       '// 簡易的な業務内容
        Detail        '// 詳細な業務内容
        Debug       '// デバッグ
    End Enum

    Public Property LogLevel() As Integer
        Get
            Return pLogLevel
        End Get
        Set(ByVal value As Integer)
            ' Values outside the four LogLvl members fall back to Detail; smaller values are more
            ' important, Outline being 0 and Debug 3.
            Select Case value
                Case LogLvl.Outline
                    pLogLevel = LogLvl.Outline
                Case LogLvl.Abbre
                    pLogLevel = LogLvl.Abbre
                Case LogLvl.Detail
                    pLogLevel = LogLvl.Detail
                Case LogLvl.Debug
                    pLogLevel = LogLvl.Debug
                Case Else
                    pLogLevel = LogLvl.Detail
            End Select
        End Set
    End Property

    '関数：ProcessNumber
    '機能：プロセス番号を取得する
    '引数：
    '戻値：プロセス番号
    '備考：ログを呼び出したプログラムのプロセス番号
    Public Property ProcessNumber() As Integer
        Get
            ' Val reads the padded number back, and the unset "------" as 0.
            Return Val(pProcessNo)
        End Get
        Set(ByVal value As Integer)
            Dim s As String
            s = value
            ' For example 42 is stored as "   42".
            pProcessNo = s.PadLeft(5, " ")
        End Set
    End Property

    '関数：NoHeader
    '機能：ヘッダー行無しを取得する
    '引数：
    '戻値
    '備考：ログファイルで、ヘッダー行がいらない場合に設定する。
    '       デフォルトは有ります。
    Private _NoHeader As Boolean = False


    Public Property NoHeader() As Boolean
        Get
            Return _NoHeader
        End Get
        Set(ByVal value As Boolean)
            _NoHeader = value
        End Set
    End Property

    '関数：New() 
    '機能：クラスのインスタンスを作成
    '引数：
    '戻値：
    '備考：

    Public Sub New()
        ' 50 MB per file before moving to the next number.
        pLogSwitchSize = 50
        ' With no folder, LogWrite queues messages in memory until one is set.
        pLogDirectory = Nothing
        pLogLevel = LogLvl.Detail
        ' Zero disables the purge in DeleteOldLog.
        pLogKeepDays = 0
        pProcessNo = "------"
        fLogFileNo = 1
        fBeginFlag = True
        fOldDate = "20000101"
        NoHeader = False
    End Sub

    '関数：LogWrite
    '機能：ログをファイルに書き込む
    '引数：ファイルに書き込むログの内容及び、ログのレベル
    '戻値：
    '備考：
    Public Sub LogWrite(ByVal Message As String, ByVal Level As Integer)
        Static bBusy As Integer = 0
        Dim sDatetime As String
        Dim sLogDateTime As String
        Dim sLogDay As String
        Dim sLogFile As String
        Dim ExistLogFlg As Boolean
        Dim LimitSize As Long

        sDatetime = Nothing
        sLogDateTime = Nothing

        Try
            'ログの内容が取得したいログのレベルより大きい時は
            ' ログのレベルはLogLevel自体が小さいほど、重要度が高い
            If Level > pLogLevel Then
                ' With the default level Detail (2), Debug (3) messages end here and are neither
                ' written nor queued.
                Exit Sub
            End If

            '日付の取得
            sLogDay = Date.Now.ToString("yyyyMMdd")
            sDatetime = Date.Now.ToString("yyyy\/MM\/dd")
            sLogDateTime = Date.Now.ToString("HH\:mm\:ss.fff")

            ' In Visual Basic this comparison is also true for an empty string, so an empty folder
            ' counts as unset.
            If pLogDirectory = Nothing Then
                '出力先未指定の場合はキューに出力
                'キューに出力し過ぎると重要な情報を隠蔽してしまうので、それは制限する

                If q.Count >= 10000 Then
                    ' Once 10000 lines are held, each further call appends a warning to
                    ' _Emergency.Log in the calling assembly's folder and drops its message.
                    Dim assemblyDir = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetCallingAssembly().Location)
                    '異常事態発生！
                    Using sw As New IO.StreamWriter(assemblyDir & "\_Emergency.Log", True, System.Text.Encoding.GetEncoding("UTF-8"))
                        sw.WriteLine(sDatetime & " " & sLogDateTime & " " & "ログを蓄えるキューが大きくなりすぎています。QUEUE Depth : " & q.Count.ToString())
                        sw.WriteLine(sDatetime & " " & sLogDateTime & " " & "システムの稼働を保証するため、ログのキュー溜め込みを停止しています。")
                    End Using
                    Exit Sub
                End If
                q.Enqueue(sDatetime & " " & sLogDateTime & " " & pProcessNo & " " & Message)
                Exit Sub
            End If

            'ログ番号を取得
            fLogFileNo = FixLogNo(sLogDay)

            'ログファイル名の決定
            sLogFile = Nothing
            Dim s = CType(fLogFileNo, String)
            ' Numbers are zero-padded to three digits, e.g. 7 gives Prefix_yyyyMMdd_007.Log.
            If fLogFileNo < 999 Then
                sLogFile = pLogDirectory & pLogFilePrifix & "_" & sLogDay & "_" &
                                s.PadLeft(3, "0") & ".Log"
            Else
                sLogFile = pLogDirectory & pLogFilePrifix & "_" & sLogDay & "_" & s & ".Log"
            End If

            '空き容量の確認
            ' A relative folder is measured on the drive of its full path. A network share
            ' (\\server\share) has no drive to ask, so its free space is not checked.
            Dim sRoot As String = System.IO.Path.GetPathRoot(System.IO.Path.GetFullPath(pLogDirectory))
            If Not sRoot.StartsWith("\\") Then
                Dim Di As New System.IO.DriveInfo(sRoot)
                ' With under 10 MB free on the drive, the message is dropped rather than queued.
                If CInt(Di.TotalFreeSpace / (1024 * 1024)) < 10 Then
                    Exit Sub
                End If
            End If

            'ログファイルの存在チェック
            If System.IO.File.Exists(sLogFile) = True Then
                ExistLogFlg = True
            Else
                ExistLogFlg = False
            End If

            'ログファイルへの書き込み
            Using sw As New IO.StreamWriter(sLogFile, True, System.Text.Encoding.GetEncoding("UTF-8"))
                '新規にログファイルを作成する場合にはヘッダー行を本文の前に追加する
                ' _NoHeader は意図して設定する場合のみ、TRUEとすることを想定する。
                If ExistLogFlg = False And _NoHeader = False Then
                    ' The header goes only into a file this call creates, so appending to an
                    ' existing file never repeats it.
                    sw.WriteLine("日付       時刻         ﾌﾟﾛｾｽ 内容")
                    sw.WriteLine("==================================================================================")
                End If

                'キュー内容を書き出す
                If q.Count <> 0 Then
                    ' The upper bound is fixed at the count before dequeuing begins, so every
                    ' queued line is written, oldest first, before the new message.
                    For i As Integer = 0 To q.Count - 1
                        sw.WriteLine(q.Dequeue())
                    Next
                    q.Clear()
                    q.TrimExcess()
                End If

                'ログを書き込む
                If _NoHeader = True Then
                    ' With NoHeader the message is written bare, though lines taken from the queue
                    ' keep their date, time and process prefix.
                    sw.WriteLine(Message)
                Else
                    sw.WriteLine(sDatetime & " " & sLogDateTime & " " & pProcessNo & " " & Message)
                End If
            End Using

            '現在の処理対象ログファイルがスイッチサイズをオーバーしたら次のログファイル
            Dim f As New System.IO.FileInfo(sLogFile)
            ' For example 50 MB gives 52,428,800 bytes.
            LimitSize = pLogSwitchSize * 1024 * 1024
            If f.Length >= LimitSize Then
                fLogFileNo += 1
            End If
        Catch full As Exception When q.Count >= 10000
            ' A write that keeps failing (for example access denied on the folder) fills the queue:
            ' it grows no further, and the failure is reported as when no folder is set.
            Using sw As New IO.StreamWriter(System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetCallingAssembly().Location) & "\_Emergency.Log", True, System.Text.Encoding.GetEncoding("UTF-8"))
                ' The filter is checked before the other handlers. With a full queue, the failed
                ' message is neither queued nor written, and the warning carries the exception
                ' text.
                sw.WriteLine(sDatetime & " " & sLogDateTime & " " & "ログを書き込めず、キューが大きくなりすぎています。QUEUE Depth : " & q.Count.ToString() & " " & full.Message)
            End Using
        Catch ioex As System.IO.IOException
            ' A failed write keeps the message so the next successful call can flush it.
            q.Enqueue(sDatetime & " " & sLogDateTime & " " & pProcessNo & " " & Message)
        Catch ex As Exception
            q.Enqueue(sDatetime & " " & sLogDateTime & " " & pProcessNo & " " & Message)
        End Try
    End Sub

    '関数：FixLogNo()
    '機能：オープンディレクトリのログファイル名の中から最大のログナンバー（サイズ超過なら１足した値）か、ログが無い場合は１を戻す
    '引数：（string)キー日付（YYYYMMDD)
    '戻値：オープンログ番号　失敗の場合０
    '備考：
    Private Function FixLogNo(ByVal sToday As String) As Integer
        Try
            ' Matches only today's files for this prefix, e.g. App_yyyyMMdd_*.Log.
            Dim srcLogFile As String = pLogFilePrifix & "_" & sToday & "_*.Log"

            'ログを取得する
            Dim sLogFiles() As String = System.IO.Directory.GetFiles(pLogDirectory, srcLogFile, System.IO.SearchOption.TopDirectoryOnly)
            If sLogFiles.Length = 0 Then
                Return 1
            End If

            '取得ログの中から一番新しいログを探し、その数を取得する
            Dim sPath() As String = Split(Linq.Enumerable.Max(sLogFiles), "\")
            Dim sLastLogname As String = sPath(UBound(sPath))
            Dim sName() As String = Split(sLastLogname, ".")
            Dim sNo() As String = Split(sName(0), "_")
            Dim LimitSize As Long
            LimitSize = pLogSwitchSize * 1024 * 1024

            Dim f As New System.IO.FileInfo(sLogFiles.Max)
            ' If that file has reached the switch size, the next number is returned so the write
            ' opens a new file; e.g. with _003 at 50 MB, the result is 4.
            If f.Length >= LimitSize Then
                Return CInt(sNo(UBound(sNo))) + 1
            Else
                Return CInt(sNo(UBound(sNo)))
            End If
        Catch ex As Exception
            ' Any failure yields 0, such as a missing folder or a final name part that is not a
            ' number.
            Return 0
        End Try
    End Function

    '関数：DeleteOldLog()
    '機能：古いログファイルを削除する
    '引数：
    '戻値：
    '備考：削除する場合と出来なかった場合、例外を返す
    Private Sub DeleteOldLog()
        Try
            ' ログフォルダと保持日数が指定されているか確認する
            If (Not Me.LogDirectory Is Nothing) And LogKeepDays <> 0 Then
                Dim sOpenPath() As String = System.IO.Directory.GetFiles(Me.LogDirectory, "*", System.IO.SearchOption.TopDirectoryOnly)

                '先ずはファイル相手
                For Each s As String In sOpenPath
                    ' Every file in the folder is considered, whatever its prefix. DateDiff counts
                    ' calendar days, so with 7 days kept, a file last written 8 days ago is
                    ' deleted.
                    If DateDiff("d", System.IO.File.GetLastWriteTime(s), Now) > LogKeepDays Then
                        System.IO.File.Delete(s)
                    End If
                Next
            End If
        Catch ex As Exception
            ' The error goes back to the code that set LogDirectory or LogKeepDays.
            Throw
        End Try
    End Sub

End Class
