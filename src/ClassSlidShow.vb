' Runs a full-screen slide show across one or all monitors, pulling images from a bounded blocking
' queue while a background thread runs the database loader. The constructor captures the monitor
' list and a cancellation source. Init must run next: it sizes the queue, opens the forms, starts
' the loader and shows the first image. PlaySlidShow is then called repeatedly and advances once
' the configured interval has been counted. ImageDisplay stages images from ImageQ in ImgList
' before handing them to the forms. A CloseRequest from any form ends the show, marks the queue
' complete, saves the settings and disposes the queue.
Imports System.Threading
Imports System.Drawing

Public Class ClassSlidshow
    Private fMain As FrmMain
    ''' <summary>
    ''' Its token is handed to the loader in GetImageList; CancelAction cancels it and
    ''' CancelRequestErase swaps in a new source.
    ''' </summary>
    Private cts As CancellationTokenSource

    Private SlidTarget As Integer                     '0:Thumbnail 1:Slid Show
    Private FileList As New List(Of String)
    ''' <summary>
    ''' Staging queue between ImageQ and the forms; in multi-monitor mode it keeps leftover images
    ''' between ticks (see ImageDisplay).
    ''' </summary>
    Private ImgList As New Queue(Of Image)
    ''' <summary>
    ''' Filled by MakeRand with thumbnail indices in shuffled order.
    ''' </summary>
    Private CurrentRand As New Queue(Of Integer)
    ''' <summary>
    ''' Screens copied from fMain at construction; their count sets the size of f, the bound of
    ''' ImageQ and each per-monitor loop.
    ''' </summary>
    Private MultiMonitor As Screen() = Nothing

    Private _NowSlidShow As Boolean = False

    ''' <summary>
    ''' All nine forms are declared WithEvents so that one handler, FullScreenFormClose, catches a
    ''' CloseRequest from any of them.
    ''' </summary>
    Private WithEvents f0, f1, f2, f3, f4, f5, f6, f7, f8 As FrmFullScreen
    ''' <summary>
    ''' Holds the forms actually used, one slot per screen, filled in Init.
    ''' </summary>
    Private f() As FrmFullScreen

    ''' <summary>
    ''' Set on close so that a later PlaySlidShow tick makes ImageDisplay return at once instead of
    ''' touching the disposed ImageQ.
    ''' </summary>
    Private EndFlag As Boolean = False
    ''' <summary>
    ''' Stored in milliseconds: the configured interval times 1000.
    ''' </summary>
    Private SlidShowInterbal As Integer
    ''' <summary>
    ''' Counts PlaySlidShow calls since the last image change.
    ''' </summary>
    Private ElapsedTime As Integer = 0

    ''' <summary>
    ''' Public, so code outside this class can add to it; inside this class it is only read by
    ''' ImageDisplay, then completed and disposed on close.
    ''' </summary>
    Public ImageQ As Concurrent.BlockingCollection(Of Image)
    Private _isRun As Boolean

    Public WriteOnly Property fromRefarence As FrmMain
        Set(value As FrmMain)
            fMain = value
        End Set
    End Property

    Public ReadOnly Property NowSlidShow As Boolean
        Get
            Return _NowSlidShow
        End Get
    End Property

    Public Property isRun As Boolean
        Get
            Return _isRun
        End Get
        Set(value As Boolean)
            _isRun = value
        End Set
    End Property

    ''' <summary>
    ''' Only True cancels; False is ignored. The same token was passed to GetSlidShowImage in
    ''' GetImageList.
    ''' </summary>
    Public WriteOnly Property CancelAction As Boolean
        Set(value As Boolean)
            If value Then
                cts.Cancel()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Any assigned value, True or False, replaces cts with a fresh source; a loader already
    ''' started keeps the old token.
    ''' </summary>
    Public WriteOnly Property CancelRequestErase As Boolean
        Set(value As Boolean)
            cts = Nothing
            cts = New CancellationTokenSource
        End Set
    End Property

    Sub New(ByVal fm As FrmMain, ByVal Target As Integer)
        fromRefarence = fm
        _NowSlidShow = True
        SlidTarget = Target
        cts = New CancellationTokenSource
        MultiMonitor = fMain.MultiMonitor
        ' The message box does not stop construction.
        If MultiMonitor.Count > 9 Then
            MessageBox.Show("９台以上のモニターには対応していません。", "スライドショー",
            MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        ReDim f(MultiMonitor.Count - 1)
        isRun = False
    End Sub

    ''' <summary>
    ''' Order matters: the forms are shown before the loader thread starts, and the thread starts
    ''' before ImageDisplay. ImageDisplay waits without a timeout on ImageQ, so Init does not return
    ''' until a first image is available or the queue is completed.
    ''' </summary>
    Public Sub Init()
        If SlidTarget = CEnum.SlidshowTarget.AllImages Then
            ' Example: an interval setting of 5 gives 5000 here.
            SlidShowInterbal = fMain.cSSConfig.AllDisplayInterval * 1000
        Else
            SlidShowInterbal = fMain.cSSConfig.SingleDisplayInterval * 1000
        End If
        ' A bounded queue, so adding blocks once it holds monitors * 4 images. With one monitor
        ' that is 4.
        ImageQ = New Concurrent.BlockingCollection(Of Image)(New Concurrent.ConcurrentQueue(Of Image), MultiMonitor.Count * 4)

        ' All nine forms are created whatever the screen count; only the first MultiMonitor.Count
        ' are put into f and shown.
        f0 = New FrmFullScreen(fMain)
        f1 = New FrmFullScreen(fMain)
        f2 = New FrmFullScreen(fMain)
        f3 = New FrmFullScreen(fMain)
        f4 = New FrmFullScreen(fMain)
        f5 = New FrmFullScreen(fMain)
        f6 = New FrmFullScreen(fMain)
        f7 = New FrmFullScreen(fMain)
        f8 = New FrmFullScreen(fMain)

        If MultiMonitor.Count > 0 Then f(0) = f0
        If MultiMonitor.Count > 1 Then f(1) = f1
        If MultiMonitor.Count > 2 Then f(2) = f2
        If MultiMonitor.Count > 3 Then f(3) = f3
        If MultiMonitor.Count > 4 Then f(4) = f4
        If MultiMonitor.Count > 5 Then f(5) = f5
        If MultiMonitor.Count > 6 Then f(6) = f6
        If MultiMonitor.Count > 7 Then f(7) = f7
        If MultiMonitor.Count > 8 Then f(8) = f8

        ' Multi-monitor mode applies when the active target's own multi-monitor setting is on;
        ' ImageDisplay repeats this same test to pick its branch.
        If (SlidTarget = CEnum.SlidshowTarget.AllImages And fMain.cSSConfig.AllMultiMonitor) Or
            (SlidTarget = CEnum.SlidshowTarget.Current And fMain.cSSConfig.SingleMultiMonitor) Then
            For i = 0 To MultiMonitor.Count - 1
                With MultiMonitor(i)
                    f(i).Mode = 1
                    f(i).StartPosition = FormStartPosition.Manual
                    ' Each form opens at the top-left corner of its own screen.
                    f(i).Location = .Bounds.Location
                    f(i).WaitMessage = True
                    f(i).TopLevel = True
                    f(i).Show(fMain)
                End With
            Next
        Else
            f(0).Mode = 1
            f(0).StartPosition = FormStartPosition.Manual
            ' Single mode places the one form at the main form's location rather than at a screen
            ' corner.
            f(0).Location = fMain.Location
            f(0).WaitMessage = True
            f(0).TopLevel = True
            f(0).Show(fMain)
        End If

        Dim t As New Thread(AddressOf GetImageList)
        ' A background thread does not keep the process alive after the forms close.
        t.IsBackground = True
        t.Start()

        Call ImageDisplay()

        isRun = True
    End Sub

    ''' <summary>
    ''' Each call counts one tick; ImageDisplay runs when the ticks reach SlidShowInterbal / 1000.
    ''' Example: with 5000, the fifth call shows the next images and resets the count to zero.
    ''' </summary>
    Public Sub PlaySlidShow()
        ElapsedTime += 1

        If ElapsedTime >= SlidShowInterbal / 1000 Then
            ElapsedTime = 0
            ImageDisplay()
        End If
    End Sub

    ''' <summary>
    ''' Handles a CloseRequest from any of the nine forms and terminates every form in f, not only
    ''' the sender.
    ''' </summary>
    Public Sub FullScreenFormClose(ByVal sender As Object, ByVal e As EventArgs) Handles f0.CloseRequest, f1.CloseRequest, f2.CloseRequest, f3.CloseRequest, f4.CloseRequest, f5.CloseRequest, f6.CloseRequest, f7.CloseRequest, f8.CloseRequest
        EndFlag = True
        isRun = False
        For i = 0 To MultiMonitor.Count - 1
            f(i).Treminate()
        Next
        ' Marking the queue complete releases a TryTake that is waiting on it and makes further
        ' adds fail.
        ImageQ.CompleteAdding()
        ' The pause comes before the settings are saved and ImageQ is disposed, so those steps run
        ' 1.2 seconds after the forms are told to terminate.
        Thread.Sleep(1200)
        fMain.cSSConfig.Save()
        _NowSlidShow = False
        ImageQ.Dispose()

    End Sub

    ''' <summary>
    ''' Runs on the thread started in Init. AllImages reads AllDisplayMethod and never uses the
    ''' current folder; any other target reads SingleDisplayMethod only when it is Current, and uses
    ''' the current folder.
    ''' </summary>
    Private Sub GetImageList()
        Dim RandomOrder As Boolean

        ' RandomOrder is true when the active target's display method is 2. CurrentFolder is true
        ' only for the thumbnail target.
        If (SlidTarget = CEnum.SlidshowTarget.Current) And (fMain.cSSConfig.SingleDisplayMethod = CEnum.DisplayMethod.Random) Then
            RandomOrder = True
        Else
            RandomOrder = False
        End If
        If SlidTarget = CEnum.SlidshowTarget.AllImages Then
            If (fMain.cSSConfig.AllDisplayMethod = CEnum.DisplayMethod.Random) Then
                RandomOrder = True
            Else
                RandomOrder = False
            End If

        End If

        Dim CurrentFolder As Boolean
        If SlidTarget = CEnum.SlidshowTarget.AllImages Then
            CurrentFolder = False
        Else
            CurrentFolder = True
        End If

        ' The token passed is the one current at this moment; a later CancelRequestErase does not
        ' change it.
        fMain.cDB.GetSlidShowImage(RandomOrder, CurrentFolder, cts.Token)

    End Sub

    ''' <summary>
    ''' Called once from Init and then on each interval from PlaySlidShow. Both branches take from
    ''' ImageQ with an infinite timeout (-1), so the caller waits until an image arrives; if the
    ''' queue is completed and empty, TryTake returns False and Nothing is staged and shown.
    ''' </summary>
    Private Sub ImageDisplay()
        If EndFlag Then Exit Sub
        '画像表示
        If (SlidTarget = CEnum.SlidshowTarget.AllImages And fMain.cSSConfig.AllMultiMonitor) Or
            (SlidTarget = CEnum.SlidshowTarget.Current And fMain.cSSConfig.SingleMultiMonitor) Then
            ' Tops ImgList up until it holds (screens - 1) * 4 images. With two screens the target
            ' is 4: an empty ImgList takes four, two are dequeued for the screens, and the next
            ' tick takes two more. With one screen the target is 0, so the loop takes exactly one
            ' image.
            For i = 0 To (MultiMonitor.Count - 1) * 4
                Dim img1 As Image = Nothing
                ImageQ.TryTake(img1, -1)
                ImgList.Enqueue(img1)
                If ImgList.Count = (MultiMonitor.Count - 1) * 4 Then
                    Exit For
                End If
            Next

            ' With different images, each form dequeues its own; otherwise every form peeks at the
            ' same head image.
            For i = 0 To MultiMonitor.Count - 1
                If SlidTarget = CEnum.SlidshowTarget.AllImages Then
                    If fMain.cSSConfig.AllDifferentImage Then
                        f(i).Image = ImgList.Dequeue
                    Else
                        f(i).Image = ImgList.Peek
                    End If
                Else
                    If fMain.cSSConfig.SingleDifferentImage Then
                        f(i).Image = ImgList.Dequeue
                    Else
                        f(i).Image = ImgList.Peek
                    End If
                End If
            Next
            If (SlidTarget = CEnum.SlidshowTarget.AllImages And Not fMain.cSSConfig.AllDifferentImage) Or (SlidTarget = CEnum.SlidshowTarget.Current And Not fMain.cSSConfig.SingleDifferentImage) Then
                ' In the same-image case, the shared head image is removed once here, after every
                ' form has it.
                ImgList.Dequeue()
            End If

            For i = 0 To MultiMonitor.Count - 1
                f(i).ChangeImage()
            Next
        Else
            ' Single mode: every branch below gives f(0) the oldest staged image and removes it,
            ' so ImgList ends at the size it started.
            Dim imgx As Image = Nothing
            ImageQ.TryTake(imgx, -1)
            ImgList.Enqueue(imgx)

            If SlidTarget = CEnum.SlidshowTarget.AllImages Then
                If fMain.cSSConfig.AllDifferentImage Then
                    f(0).Image = ImgList.Dequeue
                Else
                    f(0).Image = ImgList.Peek
                    imgx = ImgList.Dequeue()
                End If
            Else
                f(0).Image = ImgList.Dequeue
            End If
            f(0).ChangeImage()
        End If
    End Sub

    ''' <summary>
    ''' Shuffles thumbnail indices by giving each a random key in a SortedList and enqueueing the
    ''' indices in key order. Example: three thumbnails drawing keys 900, 12 and 450 enqueue 1, 2,
    ''' 0. If two indices draw the same key, the later assignment replaces the earlier, so that
    ''' index is left out.
    ''' </summary>
    Private Sub MakeRand()
        'ランダム表示関数
        Dim RandomClass As New Random()
        Dim RandomList As New SortedList(Of Integer, Integer)
        Dim WorkRandNo As Integer
        Dim RanNo As Integer
        'ソートされたリストにランダム値を設定
        For i = 0 To fMain.cThbnail.ThumbnailList.Count - 1
            WorkRandNo = RandomClass.Next()
            RandomList(WorkRandNo) = i
        Next i
        For Each pair As KeyValuePair(Of Integer, Integer) In RandomList
            RanNo = pair.Value
            CurrentRand.Enqueue(RanNo)
        Next
    End Sub

End Class
