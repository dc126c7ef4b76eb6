Imports System.Threading

''' <summary>
''' バックグラウンドの掃除: ファイルがディスクから無くなった画像レコードを削除する。
''' 作成と同時に始まり、Cancel または保守画面の実行中(fromRefarence2.isRun)で、区切りごとに止まる。
''' </summary>
Public Class ClassBackgroudCleaner
    ''' <summary>
    ''' Each pass reads at most this many records, starting after the last id it checked.
    ''' StopRequest is checked before every pass and before every record, so a stop takes effect
    ''' after at most one file check and deletion.
    ''' </summary>
    Private Const BatchSize As Integer = 1000
    Private fMain As FrmMain
    Private fMaintenance As FrmDatabaseMaintenan
    Private _isRun As Boolean

    Public Sub New(ByVal f As FrmMain)
        fMain = f
        ' This is set before the task starts, so isRun is already True when the constructor
        ' returns. Only the Finally block of Clean sets it back to False.
        _isRun = True
        Task.Run(AddressOf Clean)
    End Sub

    Public ReadOnly Property isRun As Boolean
        Get
            Return Volatile.Read(_isRun)
        End Get
    End Property

    Public Property Cancel As Boolean

    Public WriteOnly Property fromRefarence2 As FrmDatabaseMaintenan
        Set(ByVal value As FrmDatabaseMaintenan)
            fMaintenance = value
        End Set
    End Property

    Private ReadOnly Property StopRequest As Boolean
        Get
            ' Once fromRefarence2 has been given a maintenance form, the cleaner stops whenever
            ' that form's isRun is True, as well as when Cancel is set.
            Return Cancel OrElse (fMaintenance IsNot Nothing AndAlso fMaintenance.isRun)
        End Get
    End Property

    Private Sub Clean()
        ' If DB_Open throws, DB_Close in the Finally block still receives this initial value.
        Dim SessNo As Byte = 255
        Dim Total As Long = 0
        Try
            SessNo = fMain.cDB.DB_Open("zalvero")
            ' LastID works as a keyset cursor: the next query asks for ids above the last one
            ' examined, so rows deleted in the current pass do not shift the paging. For example,
            ' a pass that covers ids 1 to 1000 leaves LastID at 1000, and the next pass starts at
            ' id 1001.
            Dim LastID As Long = 0
            Dim List As New SortedDictionary(Of Long, String)
            Do Until StopRequest
                List.Clear()
                fMain.cDB.GetImagePathList(SessNo, LastID, BatchSize, List)
                ' An empty batch means every id above LastID has been examined.
                If List.Count = 0 Then Exit Do
                Dim Count As Integer = 0
                For Each Rec As KeyValuePair(Of Long, String) In List
                    If StopRequest Then Exit For
                    ' The cursor moves forward even when the file exists, so each record is
                    ' checked once per run.
                    LastID = Rec.Key
                    If Not IO.File.Exists(Rec.Value) Then
                        Count += fMain.cDB.ImageDeleteByID(Rec.Key, SessNo)
                    End If
                Next
                If Count > 0 Then
                    ' The property receives the batch's deletions as a negative number; for
                    ' example, 3 deleted records pass -3.
                    fMain.TotalImageFileAddDelete = -Count
                    Total += Count
                End If
            Loop
        Catch ex As Exception
            fMain.cCommon.LogWrite("バックグラウンドの掃除でエラー:" & ex.Message, CEnum.LogLvl.Outline)
        Finally
            fMain.cDB.DB_Close(SessNo)
            ' The maintenance flag and the log line are set only when at least one record was
            ' deleted during the whole run.
            If Total > 0 Then
                fMain.DatabaseMaintenanceAtEnd = True
                fMain.cCommon.LogWrite("ファイルの無い画像レコードを" & Total.ToString("#,0") & "件削除しました。", CEnum.LogLvl.Outline)
            End If
            ' This is written last, so an observer of isRun sees False only after the session has
            ' been closed and the total reported.
            Volatile.Write(_isRun, False)
        End Try
    End Sub
End Class
