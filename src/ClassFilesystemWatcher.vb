' Collects file system watcher events in a queue and applies them to the thumbnail view once
' events stop arriving for one timer interval. Add records each event, drops repeated change
' notifications for the same path, logs the event and restarts the form's timer. InterbalDisp then
' drains the queue. A rename updates the matching thumbnail and its database record, while a
' create, change or delete reloads the current tree node.
Imports System.IO

Public Class ClassFilesystemWatcher
    Private fMain As FrmMain

    ''' <summary>
    ''' Only Add fills this queue, and InterbalDisp empties it.
    ''' </summary>
    Public FS_Queue As New Queue(Of Recode)
    Public Structure Recode
        Public Mode As Integer
        Public FilePath As String
        Public FilePathOld As String
        Public ModTime As DateTime
    End Structure

    Private _ModMode As Integer
    Private _Path As String
    Private _PathOld As String
    Private _ModDate As DateTime

    Public Sub New(ByVal f As FrmMain)
        fromRefarence = f
    End Sub

    Public WriteOnly Property fromRefarence() As FrmMain
        Set(ByVal value As FrmMain)
            fMain = value
        End Set
    End Property

    Public Property ModMode As Integer
        Get
            Return _ModMode
        End Get
        Set(value As Integer)
            _ModMode = value
        End Set
    End Property
    Public Property Path As String
        Get
            Return _Path
        End Get
        Set(value As String)
            _Path = value
        End Set
    End Property
    Public Property PathOld As String
        Get
            Return _PathOld
        End Get
        Set(value As String)
            _PathOld = value
        End Set
    End Property
    Public Property ModDate As Date
        Get
            Return _ModDate
        End Get
        Set(value As Date)
            _ModDate = value
        End Set
    End Property


    Public Sub Add(ByVal _Mode As Integer, ByVal _FilePath As String, ByVal _FilePathOld As String)
        ' These statics keep their values across calls on this instance and remember the previous
        ' event. A Change that follows a Create or another Change on the same path is not queued
        ' again. For example, a save that fires Create, Change, Change on a.jpg queues only the
        ' Create.
        Static lastMode As Integer = -1
        Static lastPath As String = Nothing
        Dim r As Recode
        Dim st As String
        Dim head As String
        Dim tail As String

        fMain.cThbnail.SelfDrag = False
        If _FilePath = lastPath Then
            If (lastMode = CEnum.FileModMode.Create And _Mode = CEnum.FileModMode.Change) Or (lastMode = CEnum.FileModMode.Change And _Mode = CEnum.FileModMode.Change) Then
                lastMode = _Mode
                lastPath = _FilePath
                Exit Sub
            End If
        End If

        r = Nothing
        r.Mode = _Mode
        r.FilePath = _FilePath
        r.FilePathOld = _FilePathOld
        r.ModTime = Now
        FS_Queue.Enqueue(r)

        lastMode = _Mode
        lastPath = _FilePath

        If _Mode = CEnum.FileModMode.Create Then
            st = "作成"
        ElseIf _Mode = CEnum.FileModMode.Change Then
            st = "変更"
        ElseIf _Mode = CEnum.FileModMode.Delete Then
            st = "削除"
        Else
            st = "改名"
        End If

        head = "FileSyatemWatcher " & st & " "
        If _Mode = CEnum.FileModMode.Rename Then '改名時
            tail = _FilePathOld & " → " & _FilePath
            fMain.cCommon.LogWrite(head & tail, CEnum.LogLvl.Outline)
        Else
            fMain.cCommon.LogWrite(head & _FilePath, CEnum.LogLvl.Outline)
        End If

        ' Toggling Enabled restarts the timer's countdown, so the queue is processed only after a
        ' full interval with no new events.
        fMain.TimerFSWatcher.Enabled = False
        fMain.TimerFSWatcher.Enabled = True
    End Sub

    Public Sub Watcher_Changed(ByVal source As Object, ByVal e As FileSystemEventArgs)
        ' Other change types are ignored.
        Select Case e.ChangeType
            Case WatcherChangeTypes.Created
                Add(CEnum.FileModMode.Create, e.FullPath, Nothing)
            Case WatcherChangeTypes.Changed
                Add(CEnum.FileModMode.Change, e.FullPath, Nothing)
            Case WatcherChangeTypes.Deleted
                Add(CEnum.FileModMode.Delete, e.FullPath, Nothing)
            Case Else
                Exit Sub
        End Select
    End Sub


    Public Sub Watcher_Renamed(ByVal source As Object, ByVal e As RenamedEventArgs)
        Add(CEnum.FileModMode.Rename, e.FullPath, e.OldFullPath)
    End Sub

    ''' <summary>
    ''' The queue must hold at least one record when this runs, because Dequeue on an empty Queue
    ''' throws InvalidOperationException.
    ''' </summary>
    Public Sub InterbalDisp()
        Dim Disped As Boolean = False

        Do
            ' Once the image limit flag is set, every pending event is discarded and only the
            ' warning is shown.
            If fMain.MaxVolumeFlag = True Then
                fMain.PlaySound(CEnum.SoundEffect.Warning)
                fMain.MessageDisplay("画像数がライセンスで許諾された枚数に達しました。これ以上、画像を取り込むことは出来ません。", True)
                FS_Queue.Clear()
                Exit Sub
            End If
            Dim d As Recode
            d = FS_Queue.Dequeue
            Select Case d.Mode
                Case CEnum.FileModMode.Create
                    ' One reload of the selected node covers every other pending event, so the
                    ' loop stops here and the rest of the queue is cleared below.
                    fMain.cThbnail.TView_Node_Selected()
                    Exit Do
                Case CEnum.FileModMode.Change
                    fMain.cThbnail.TView_Node_Selected()
                    Exit Do
                Case CEnum.FileModMode.Rename
                    For ii As Integer = 0 To fMain.cThbnail.ThumbnailList.Count - 1
                        Dim aThumbnail As ClassThumbnail.ThumbnailRecord
                        aThumbnail = fMain.cThbnail.ThumbnailList(ii)
                        ' Thumbnails are matched by file name alone, ignoring case and directory,
                        ' and only the first thumbnail whose name equals the old name is renamed.
                        If aThumbnail.FileName.ToUpper = IO.Path.GetFileName(d.FilePathOld).ToUpper Then      '改名対象サムネイルリスト
                            '一致した場合
                            aThumbnail.FileName = IO.Path.GetFileName(d.FilePath)
                            fMain.cThbnail.ThumbnailList(ii) = aThumbnail
                            If Not fMain.cDB.UpdateImageRecord(aThumbnail) Then
                                MessageBox.Show("データベースの更新に失敗しました。", "ZALVERO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                ' Returning here skips the Clear and the redraw below, which
                                ' leaves any later events in the queue.
                                Exit Sub
                            End If
                            Disped = True
                            Exit For
                        End If
                    Next
                Case CEnum.FileModMode.Delete
                    fMain.cThbnail.TView_Node_Selected()
                    Exit Do
                Case Else
            End Select

            If FS_Queue.Count = 0 Then Exit Do
        Loop

        ' Clears whatever is left after the loop exits early on a create, change or delete.
        FS_Queue.Clear()

        ' Renames only change list entries in place, so the list is redrawn once after all of them
        ' instead of reloading the node.
        If Disped = True Then
            fMain.cThbnail.Display()
        End If
    End Sub
End Class
