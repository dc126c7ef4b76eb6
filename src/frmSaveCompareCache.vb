''' <summary>
''' Saves image-comparison cache records to the database behind a progress window. Load works out
''' the hit rate and keeps only records cached since the run's start time. It then sizes the bar to
''' that count, shows itself, and passes the list and itself to Update_Cache, which can advance the
''' bar through ProgressValueAdd before the form closes.
''' </summary>
Public Class frmSaveCompareCache

    Private fMain As FrmMain

    ''' <summary>
    ''' 外部（メイン）から参照された時に設定
    ''' </summary>
    Public WriteOnly Property fromRefarence() As FrmMain
        Set
            fMain = Value

        End Set
    End Property
    ''' <summary>
    ''' Adds to the current value, so callers must keep the running total within Maximum.
    ''' </summary>
    Public WriteOnly Property ProgressValueAdd() As Integer
        Set
            Me.progSave.Value += Value
        End Set

    End Property

    Public Sub New(f As FrmMain)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        fromRefarence = f

    End Sub

    Private Sub FrmCompareCacheSave_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        fMain.cCommon.LogWrite("画像比較のキャッシュを保存中です。しばらくお待ちください。", CEnum.LogLvl.Outline)

        Dim prgLenth As Integer = fMain.cImageCompare.NearImageDic.Count

        Me.progSave.Maximum += prgLenth

        Dim ret As Integer
        If fMain.cImageCompare.CacheAccessCount > 0 Then
            ' Integer percentage, e.g. 30 hits of 120 accesses gives 25; the guard avoids dividing
            ' by zero.
            ret = CInt(fMain.cImageCompare.CacheHitCount * 100 / fMain.cImageCompare.CacheAccessCount)
            fMain.Act.HitRate = ret
        End If

        Dim lst As List(Of ClassImageCompare.CompCacheRecord) = New List(Of ClassImageCompare.CompCacheRecord)


        For Each pair As KeyValuePair(Of Long, ClassImageCompare.CompCacheRecord) In fMain.cImageCompare.NearImageDic
            lst.Add(pair.Value)
        Next

        ' Walks backwards so RemoveAt does not shift entries not yet checked.
        For index As Integer = lst.Count - 1 To 0 Step -1
            Dim w As ClassImageCompare.CompCacheRecord = lst(index)
            If w.CacheDate < fMain.Act.StartTime Then
                lst.RemoveAt(index)
            End If
        Next


        progSave.Maximum = lst.Count

        Me.Show()
        ' Lets the window paint before the blocking save.
        fMain.cCommon.DoEvents()


        If fMain.cDB.Update_Cache(lst, Me) Then

            fMain.cCommon.LogWrite("画像比較のキャッシュを保存しました。", CEnum.LogLvl.Outline)
        End If

        Me.Close()

    End Sub
End Class
