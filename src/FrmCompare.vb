''' <summary>
''' Shows pairs of similar images found by a background comparison in fMain.cImageCompare, one
''' source image at a time, and applies the user's verdict to the database and the file system.
''' MatchImageGetTimer polls UILinkIndexQ. For each index record, GetNextMatchData takes exactly
''' that record's MatchCount records from UILinkQ, filters them into TargetList and sorts them, and
''' Display lists them in lvMatch. Selecting a row loads the source on the left and the target on
''' the right, colours a side per the delete-assistant setting, and alternates both images in the
''' middle box. Delete, replace and unmatch handlers then call AfterDisplay, which removes rows and
''' restarts polling when the list empties. DisposalCount against MatchCount marks the last pair,
''' and NotAccess and KeyIn gate the actions.
''' </summary>
Public Class FrmCompare

    ''' <summary>
    ''' Main form reference, set by the constructor before anything else runs; nearly every method
    ''' reaches the comparer, database, file operations and common helpers through it, so it must be
    ''' set before Threshold is assigned or Load runs.
    ''' </summary>
    Private fMain As FrmMain
    Public WriteOnly Property fromRefarence() As FrmMain
        Set(ByVal value As FrmMain)
            fMain = value
        End Set
    End Property

    ''' <summary>
    ''' The source (left) image currently shown; GetNextMatchData overwrites it for each index
    ''' record and hands Img to picLeft, where ScreenReInit later disposes it.
    ''' </summary>
    Public Structure SoureceCompareData
        Public ID As Long
        Public FolderNumber As Integer
        Public FileName As String
        Public FolderPath As String
        Public FullPath As String
        Public Img As Image
    End Structure

    ''' <summary>
    ''' One candidate for the current source; Percent drives the descending sort and the list
    ''' column, and GetNextMatchData always leaves Img as Nothing so the image is read from disk
    ''' only when the row is selected.
    ''' </summary>
    Public Structure TargetCompareData
        Public ID As Long
        Public FolderNumber As Integer
        Public Filename As String
        Public FolderPath As String
        Public FullPath As String
        Public Img As Image
        Public Percent As Single
    End Structure

    ''' <summary>
    ''' Item type of UILinkQ: one source/target pair as produced by the comparer, consumed in
    ''' GetNextMatchData and drained in FormClosing.
    ''' </summary>
    Public Structure MatchRecord
        Public ID As Long
        Public FolderNumber As Integer
        Public FullPath As String
        Public Percent As Single
    End Structure

    ''' <summary>
    ''' Item type of UILinkIndexQ; MatchCount says how many of the following UILinkQ records belong
    ''' to this source, and all of them must be taken so both queues stay aligned.
    ''' </summary>
    Public Structure MatchRecordIndex
        Public ID As Long
        Public FolderNumber As Integer
        Public FullPath As String
        Public MatchCount As Integer
    End Structure

    ''' <summary>
    ''' Row read back by cDB.GetImageDataByID; a FileSize of 0 is treated in the selection handler
    ''' as having no usable data for the image.
    ''' </summary>
    Public Structure Image_data
        Public FolderNumber As Integer
        Public FileName As String
        Public DisplayPosition As Integer
        Public FileSize As Integer
        Public Width As Integer
        Public Height As Integer
        Public CreateDate As Date
        Public LastUpdate As Date
    End Structure

    ''' <summary>
    ''' Copied by value wherever it is assigned, since it is a Structure; btnRightRepl relies on
    ''' this to keep a snapshot.
    ''' </summary>
    Private SRec As SoureceCompareData
    ''' <summary>
    ''' Scratch record used while building TargetList and reassigned by Display and AfterDisplay.
    ''' </summary>
    Private TRec As TargetCompareData
    ''' <summary>
    ''' Candidates for SRec, cleared at the start of every GetNextMatchData; rows in lvMatch are
    ''' mapped back to entries by case-insensitive FullPath comparison, not by position.
    ''' </summary>
    Private TargetList As List(Of TargetCompareData) = New List(Of TargetCompareData)

    ''' <summary>
    ''' DisposalCount counts source records taken and finished (shown or skipped); MatchCount grows
    ''' through IncMatchCount. When the comparer has stopped and the two are equal, the last source
    ''' has been reached.
    ''' </summary>
    Public DisposalCount As Integer = 0
    Public MatchCount As Integer = 0
    Private ReadOnly syncObject0 As New Object
    Private ReadOnly DisposalCountLock As New Object

    ''' <summary>
    ''' Running total behind AutoDeleteCount; only ever increased.
    ''' </summary>
    Private _AutoDeleteCount As Integer = 0

    ''' <summary>
    ''' True when the shown pair is ready for user actions; the selection handler clears it while
    ''' loading images, and buttons, clicks and AutoUnmatch refuse to act while it is False.
    ''' </summary>
    Private KeyIn As Boolean = False
    ''' <summary>
    ''' Re-entrancy guard for the action handlers; each handler sets it on entry and clears it on
    ''' every exit path, so a second click or key during an action is ignored.
    ''' </summary>
    Private NotAccess As Boolean = False
    Private LastImage As Boolean = False
    Private Displaying As Boolean = False


    ''' <summary>
    ''' True means the next swap tick shows the left image in the middle box, False the right one.
    ''' </summary>
    Private ImageSwapFlag As Boolean = True '画像入れ替え表示切替フラグ
    Private FlipFlag As Boolean = True '画像入れ替えON/OFFフラグ
    Private mouseDownPoint As Point = Point.Empty '画像ドラッグ開始座標
    Private fDragImage As FrmDragImage 'ドラッグイメージ表示フォーム

    ''' <summary>
    ''' Set while AutoUnmatch loops; makes lvMatch_ItemSelectionChanged return at once so no images
    ''' load for rows that are about to be unmatched.
    ''' </summary>
    Private AutoUnmacthFlag As Boolean = False
    ''' <summary>
    ''' Row count seen on the previous AutoUnmatch pass, used to notice that a new, longer list has
    ''' been loaded.
    ''' </summary>
    Private AutoUnmatchCount As Integer = 0

    ''' <summary>
    ''' Source pixel count, file size and bytes-per-pixel; computed only on the first selection
    ''' after ScreenReInit and reused for every target of the same source. TSquare and TRatio hold
    ''' the same for the selected target.
    ''' </summary>
    Private SSquare As Integer
    Private SRatio As Single
    Private SLength As Long
    Private TSquare As Integer
    Private TRatio As Single
    ''' <summary>
    ''' Set by FormClosing so the record loop in GetNextMatchData stops at its next check.
    ''' </summary>
    Private EndingFlag As Boolean

    Private _Threshold As Integer


    ''' <summary>
    ''' The setter forwards the value to the comparer before storing it, so it needs fMain already
    ''' set; the stored value only feeds the window title in Load.
    ''' </summary>
    Public Property Threshold As Integer
        Get
            Return _Threshold
        End Get
        Set(value As Integer)

            fMain.cImageCompare.SetThreshold = value
            _Threshold = value
        End Set
    End Property

    Private _TargetPath As String
    Public Property TargetPath As String
        Get
            Return _TargetPath
        End Get
        Set(value As String)
            _TargetPath = value
        End Set
    End Property

    ''' <summary>
    ''' Chooses between CEnum.CompareMethed.SelfFolder and vsFolders: it drives title, colours,
    ''' replace-button visibility, ignored keys, the same-folder filter in GetNextMatchData, and is
    ''' passed to the comparer as CompareKind. Set it before the form loads.
    ''' </summary>
    Private _Methed As Integer
    Public Property Methed As Integer
        Get
            Return _Methed
        End Get
        Set(value As Integer)
            _Methed = value
        End Set
    End Property

    Private _UseHighMatch As Boolean
    Public Property UseHighMatch As Boolean
        Get
            Return _UseHighMatch
        End Get
        Set(value As Boolean)
            _UseHighMatch = value
        End Set
    End Property


    ''' <summary>
    ''' Marshals the text onto the label's UI thread with Invoke so a worker thread can call it,
    ''' then lets pending UI messages run through DoEvents.
    ''' </summary>
    Public WriteOnly Property MessageDisplay() As String
        Set(ByVal value As String)
            lblMessage.Invoke(Sub() lblMessage.Text = value)

            fMain.cCommon.DoEvents()
        End Set
    End Property

    ''' <summary>
    ''' The setter adds rather than assigns: setting 3 and then 3 again shows "自動削除     6件", the
    ''' total formatted "#,##0" and padded to six characters.
    ''' </summary>
    Public WriteOnly Property AutoDeleteCount As Integer
        Set(ByVal value As Integer)
            _AutoDeleteCount += value

            If lblAutoDelCount IsNot Nothing Then
                lblAutoDelCount.Invoke(Sub()
                                           lblAutoDelCount.Text = "自動削除" + _AutoDeleteCount.ToString("#,##0").PadLeft(6, " "c) + "件"
                                       End Sub)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Adds to the bar's current value on the UI thread; the sum must stay within Maximum, which
    ''' Load sets to the thumbnail count, or the ProgressBar throws.
    ''' </summary>
    Public WriteOnly Property IncProgressBar As Integer
        Set(ByVal value As Integer)
            ProgComp.Invoke(Sub() ProgComp.Value += value)
        End Set
    End Property

    ''' <summary>
    ''' Only a True value does anything: it resets the bar to zero.
    ''' </summary>
    Public WriteOnly Property InitProgressBar As Boolean
        Set(ByVal value As Boolean)
            If value Then ProgComp.Invoke(Sub() ProgComp.Value = 0)

        End Set
    End Property


    Public WriteOnly Property ProgSubCompColor As Color
        Set(ByVal value As Color)
            ProgSubComp.Invoke(Sub() ProgSubComp.ForeColor = value)
        End Set
    End Property

    ''' <summary>
    ''' Sets the sub progress bar's maximum through Invoke; set it before SubProgressBarValue so
    ''' values stay in range.
    ''' </summary>
    Public WriteOnly Property ProgSubCompSetMax As Integer
        Set(ByVal value As Integer)
            ProgSubComp.Invoke(Sub() ProgSubComp.Maximum = value)
        End Set
    End Property

    ''' <summary>
    ''' Skips the update when the bar no longer exists; any exception is rethrown unchanged to the
    ''' caller.
    ''' </summary>
    Public WriteOnly Property SubProgressBarValue As Integer
        Set(ByVal value As Integer)
            Try
                If ProgSubComp IsNot Nothing Then
                    ProgSubComp.Invoke(Sub() ProgSubComp.Value = value)
                End If
                fMain.cCommon.DoEvents()
            Catch ex As Exception
                Throw
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Setting adds the value to MatchCount and refreshes the counter label; reading returns the
    ''' total, so "IncMatchCount = 1" means one more.
    ''' </summary>
    Public Property IncMatchCount As Integer
        Get
            Return MatchCount
        End Get
        Set(ByVal value As Integer)
            MatchCount += value
            CountDisplay()
        End Set
    End Property

    ''' <summary>
    ''' Setting adds the value under DisposalCountLock. Reading returns DisposalCount.
    ''' </summary>
    Public Property IncDisposalCount As Integer
        Get
            Return DisposalCount
        End Get
        Set(ByVal value As Integer)
            Threading.Monitor.Enter(DisposalCountLock)
            DisposalCount += value
            Threading.Monitor.Exit(DisposalCountLock)
        End Set
    End Property

    ''' <summary>
    ''' Stores the main form before any property that dereferences fMain can run.
    ''' </summary>
    Public Sub New(f As FrmMain)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        fromRefarence = f

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub


    ''' <summary>
    ''' Marks the comparison as running on the main form, centres the window, builds the title and
    ''' colours for the method, then shows the form and starts StartTimer (which launches the
    ''' comparer) and the 100 ms queue poll.
    ''' </summary>
    Private Sub FrmCompare_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim WS As Screen

        fMain.ImageCompare_isRun = True

        WS = Screen.FromControl(fMain)
        ' Centres using the working-area size but the full-screen origin: a 1040-high working area
        ' and a 640-high form give Top = Bounds.Y + 200.
        Me.Top = WS.Bounds.Y + (WS.WorkingArea.Height - Me.Height) / 2
        Me.Left = WS.Bounds.X + (WS.WorkingArea.Width - Me.Width) / 2
        ' The target part of the title is empty; the method suffix is appended straight after it
        ' below.
        Me.Text = "類似画像の検索　閾値：" + Threshold.ToString + "%　基準：" + fMain.cCommon.PathDeForming(fMain.CurrentPath) + "　対象：" + ""
        Select Case Methed

            Case CEnum.CompareMethed.SelfFolder
                Me.Text = Me.Text + "フォルダ内"
                Me.BackColor = Color.MintCream
                picLeftIndecator.BackColor = Color.MintCream
                picRightIndecator.BackColor = Color.MintCream
            Case CEnum.CompareMethed.vsFolders
                Me.Text = Me.Text + "指定フォルダ以下"
                Me.BackColor = Color.LightGoldenrodYellow
                picLeftIndecator.BackColor = Color.LightGoldenrodYellow
                picRightIndecator.BackColor = Color.LightGoldenrodYellow

        End Select


        lblSourceFile.BackColor = Color.White

        btnNext.BackColor = SystemColors.Control

        btnEnd.BackColor = SystemColors.Control

        ' The auto-delete counter is only shown for SelfFolder runs with AutoDelete enabled in the
        ' compare settings; And evaluates both operands.
        If Methed = CEnum.CompareMethed.SelfFolder And fMain.cCConfig.AutoDelete Then
            lblAutoDelCount.Visible = True
        Else
            lblAutoDelCount.Visible = False
        End If

        ' Clears any cancel request left from a previous file operation before a new run.
        fMain.cFileOpe.Cancel = False
        ' Replace buttons are hidden for SelfFolder; the replace handlers check Visible and do
        ' nothing then.
        If Methed = CEnum.CompareMethed.SelfFolder Then
            btnLeftRepl.Visible = False
            btnRightRepl.Visible = False
        End If
        ' Progress runs over the thumbnail list, so the increments the comparer reports through
        ' IncProgressBar must total no more than this count.
        ProgComp.Maximum = fMain.cThbnail.ThumbnailList.Count

        Me.Show()

        ' Starting the comparer from a timer tick lets Load finish and the form paint before the
        ' comparison begins.
        StartTimer.Enabled = True

        MatchImageGetTimer.Interval = 100
        MatchImageGetTimer.Enabled = True
        EndingFlag = False

    End Sub


    Private Sub btnEnd_Click(sender As Object, e As EventArgs) Handles btnEnd.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Stops the background work before the queues are drained: sets EndingFlag for
    ''' GetNextMatchData, asks the comparer to cancel and polls every 100 ms until IsRun is False,
    ''' then sets CancelRequestErase. Finally it empties both queues, forces a collection and clears
    ''' the main form's running flag.
    ''' </summary>
    Private Sub FrmCompare_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        EndingFlag = True
        If fMain.cImageCompare.IsRun Then
            fMain.cImageCompare.CancelAction = True

            Do While fMain.cImageCompare.IsRun
                fMain.cCommon.Sleep(100)
            Loop

            fMain.cImageCompare.CancelRequestErase = True

        End If


        Dim Source As MatchRecord = New MatchRecord
        Dim QC As Integer

        ' The For bound reads Count once, so exactly the records queued at this moment are taken;
        ' with the comparer stopped none are added meanwhile, and the infinite-timeout TryTake
        ' finds an item each time.
        For QC = 1 To fMain.cImageCompare.UILinkQ.Count
            fMain.cImageCompare.UILinkQ.TryTake(Source, -1)
        Next


        Dim SourceIndex As MatchRecordIndex = New MatchRecordIndex

        For QC = 1 To fMain.cImageCompare.UILinkIndexQ.Count
            fMain.cImageCompare.UILinkIndexQ.TryTake(SourceIndex, -1)
        Next

        fMain.cCommon.ForceGC()

        fMain.ImageCompare_isRun = False


    End Sub

    ''' <summary>
    ''' Lays out three equal panels (left, overlay, right) with a 12 px left margin and 6 px gaps,
    ''' plus two indicator strips. A 1252-wide form gives panels 400 wide at X 12, 418 and 824; "/"
    ''' returns a Double that is rounded back to Integer.
    ''' </summary>
    Private Sub FrmCompaer_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        Dim BaseWidth As Integer = Me.Width
        Dim BaseHeight As Integer = Me.Height
        Dim BaseLocation As Point
        BaseLocation = New Point(pnlPicLeft.Location.X, pnlPicLeft.Location.Y)

        Dim pnlWidth As Integer = (BaseWidth - 36 - 16) / 3
        ' Height fills the client area below the panels' top, minus the caption height and 26 px
        ' of margin.
        Dim pnlHeight As Integer = BaseHeight - System.Windows.Forms.SystemInformation.CaptionHeight - 6 - BaseLocation.Y - 20


        '左PIC 
        BaseLocation.X = 12
        BaseLocation.Y = pnlPicLeft.Location.Y
        pnlPicLeft.Location = BaseLocation
        pnlPicLeft.Width = pnlWidth
        pnlPicLeft.Height = pnlHeight

        ' 左PICインデックス
        BaseLocation.X = pnlPicLeft.Location.X + pnlWidth - 2 + 1
        BaseLocation.Y = picLeftIndecator.Location.Y
        picLeftIndecator.Location = BaseLocation

        '重ね 移動＆リサイズ
        BaseLocation.X = 12 + pnlWidth + 6
        BaseLocation.Y = pnlPicLeft.Location.Y
        pnlPicSupperposition.Location = BaseLocation
        pnlPicSupperposition.Width = pnlWidth
        pnlPicSupperposition.Height = pnlHeight


        '右PIC 移動＆リサイズ
        BaseLocation.X = 12 + pnlWidth + 6 + pnlWidth + 6
        BaseLocation.Y = pnlPicLeft.Location.Y
        pnlPicRight.Location = BaseLocation
        pnlPicRight.Width = pnlWidth
        pnlPicRight.Height = pnlHeight

        ' 右PICインデックス
        BaseLocation.X = pnlPicSupperposition.Location.X + pnlWidth - 2 + 1
        BaseLocation.Y = picRightIndecator.Location.Y
        picRightIndecator.Location = BaseLocation


    End Sub

    ''' <summary>
    ''' The timer disables itself while working so ticks do not overlap. It re-enables itself when
    ''' the queue is empty or a source was skipped, but stays off after a successful fetch until
    ''' Next or AfterDisplay restarts it, and also once the last source has been handled. If the
    ''' index queue is Nothing it simply keeps ticking.
    ''' </summary>
    Private Sub MatchImageGetTimer_Tick(sender As Object, e As EventArgs) Handles MatchImageGetTimer.Tick

        If fMain.cImageCompare.UILinkIndexQ IsNot Nothing Then
            Me.MatchImageGetTimer.Enabled = False

            ' Nothing queued yet: only the Next button is updated, and only while a pair is on
            ' screen.
            If fMain.cImageCompare.UILinkIndexQ.Count = 0 Then
                If picLeft.Image IsNot Nothing Then
                    If MatchCount > 0 Then
                        Me.btnNext.Enabled = True
                    Else
                        Me.btnNext.Enabled = False
                    End If
                End If
                Me.MatchImageGetTimer.Enabled = True
                Exit Sub
            End If

            If GetNextMatchData() Then
                ' After the take, Count is what remains, so Next is enabled here only when at
                ' least two more source records are waiting; Display may enable it anyway.
                If fMain.cImageCompare.UILinkIndexQ.Count > 1 Then
                    Me.btnNext.Enabled = True
                End If
                Me.Display()
                Exit Sub
            Else
                ' False means the source was skipped. If the comparer has finished and every
                ' source has been counted, the end message is shown and polling stops; And
                ' evaluates both sides.
                If Not fMain.cImageCompare.IsRun And MatchCount = IncDisposalCount Then
                    KeyIn = True
                    ScreenReInit()
                    Me.lblMessage.Text = "最後の類似画像です。"
                    Me.lblMessage.ForeColor = Color.Black
                    Me.lblMessage.BackColor = Color.Red
                    Me.lblMessage.TextAlign = ContentAlignment.MiddleCenter
                    Me.btnNext.Enabled = False
                    Beep()
                    Exit Sub
                End If
                Me.MatchImageGetTimer.Enabled = True
                Exit Sub
            End If

        End If

    End Sub

    ''' <summary>
    ''' Takes one index record and loads its source image, then takes exactly MatchCount records
    ''' from UILinkQ, keeping a target only if its file exists, the pair is not already judged, its
    ''' ID is not yet in TargetList and, for SelfFolder, it lies in the current folder. It returns
    ''' True with targets sorted by Percent descending, or False when there is nothing to show.
    ''' </summary>
    Private Function GetNextMatchData() As Boolean
        Dim SourceIndex As MatchRecordIndex = New MatchRecordIndex
        Dim MatchCounter As Integer
        Dim CurrentState As String = ""
        Dim cntForDisp As Integer
        Dim q As Integer


        TargetList.Clear()

        Try
            ' An InvalidOperationException from the take returns False without counting the source
            ' as disposed; any other exception propagates.
            fMain.cImageCompare.UILinkIndexQ.TryTake(SourceIndex, -1)
        Catch ex As InvalidOperationException
            Return False
        Catch ex As Exception
            Throw
        End Try

        SRec.ID = SourceIndex.ID
        SRec.FolderNumber = SourceIndex.FolderNumber
        SRec.FullPath = SourceIndex.FullPath
        SRec.FileName = System.IO.Path.GetFileName(SourceIndex.FullPath)
        SRec.FolderPath = System.IO.Path.GetDirectoryName(SourceIndex.FullPath)
        SRec.Img = fMain.cFileOpe.GetImage(SRec.FullPath)
        MatchCounter = SourceIndex.MatchCount
        ' Saved so the label can be restored after the countdown text replaces it.
        CurrentState = lblSourceFile.Text

        ' Over 20 matches, the source label becomes a red countdown while records are read. With
        ' 50 matches the first pass shows 49.
        If MatchCounter > 20 Then
            lblSourceFile.BackColor = Color.Red
            lblSourceFile.TextAlign = ContentAlignment.MiddleCenter

        End If

        ' Every record of this source is taken even when it is filtered out, so the next index
        ' record lines up with its own matches in UILinkQ.
        For q = 1 To MatchCounter


            If MatchCounter > 20 Then
                lblSourceFile.Text = "表示データを準備中です  残り " + (MatchCounter - q).ToString("#,##0件").PadLeft(5, " "c)
            Else
                lblSourceFile.Text = CurrentState
            End If

            ' A close request returns True before more records are taken; Display then sees an
            ' empty TargetList and stops early.
            If EndingFlag Then
                lblSourceFile.BackColor = Color.White
                lblSourceFile.TextAlign = ContentAlignment.MiddleLeft
                Return True
            End If

            Dim Source As MatchRecord = New MatchRecord
            Try
                ' Blocks until the comparer has queued the record; the exception handling mirrors
                ' the index take above.
                fMain.cImageCompare.UILinkQ.TryTake(Source, -1)
            Catch ex As InvalidOperationException
                Return False
            Catch ex As Exception
                Throw
            End Try


            TRec.ID = Source.ID
            TRec.FolderNumber = Source.FolderNumber
            TRec.FullPath = Source.FullPath
            TRec.Filename = System.IO.Path.GetFileName(Source.FullPath)
            TRec.FolderPath = System.IO.Path.GetDirectoryName(Source.FullPath)

            Dim FileExists As Boolean = System.IO.File.Exists(TRec.FolderPath & "\" & TRec.Filename)


            ' Img stays Nothing, so the selection handler reads the image from disk only when its
            ' row is chosen.
            TRec.Img = Nothing
            TRec.Percent = Source.Percent

            ' The False argument queries the comparer's record of judged pairs; btnUnMatch_Click
            ' calls the same method with True after storing an unmatch.
            If FileExists AndAlso
               Not fMain.cImageCompare.AlreadyJudged(SRec.ID, TRec.ID, False) Then

                Dim SkipTarget As Boolean = False
                ' Linear scan so a target ID that arrives twice for one source is listed once.
                For cntForDisp = 0 To TargetList.Count - 1
                    If TargetList(cntForDisp).ID = TRec.ID Then
                        SkipTarget = True
                        Exit For
                    End If
                Next

                ' In SelfFolder mode a target whose directory differs from the current folder is
                ' dropped; both sides are upper-cased so case differences do not cause a skip.
                If Methed = CEnum.CompareMethed.SelfFolder AndAlso
                   System.IO.Path.GetFullPath(fMain.cCommon.PathDeForming(fMain.CurrentPath)).ToUpper <> System.IO.Path.GetDirectoryName(TRec.FullPath).ToUpper Then   'Mono では区切りが / と \ で異なる
                    SkipTarget = True

                End If


                If Not SkipTarget Then
                    TargetList.Add(TRec)
                End If
                TRec = Nothing
            End If
            ' Pumps messages so the countdown label repaints and FormClosing can set EndingFlag
            ' during a long read.
            System.Windows.Forms.Application.DoEvents()

            If EndingFlag Then
                lblSourceFile.Text = CurrentState
                lblSourceFile.BackColor = Color.White
                lblSourceFile.TextAlign = ContentAlignment.MiddleLeft
                Exit For
            End If
        Next

        lblSourceFile.Text = CurrentState
        ' Or evaluates both sides. A source whose image failed to load, or that has no surviving
        ' targets, is disposed and counted here, so DisposalCount can still reach MatchCount.
        If SRec.Img Is Nothing Or TargetList.Count = 0 Then
            If SRec.Img IsNot Nothing Then SRec.Img.Dispose()
            IncDisposalCount = 1
            lblSourceFile.TextAlign = ContentAlignment.MiddleLeft
            lblSourceFile.BackColor = Color.White
            CountDisplay()
            Return False
        End If

        ' Highest similarity first, so the row Display selects automatically is the closest match.
        TargetList.Sort(AddressOf fMain.cSort.SortMatchPercentDesending)

        lblSourceFile.TextAlign = ContentAlignment.MiddleLeft
        lblSourceFile.BackColor = Color.White
        Return True

    End Function

    ''' <summary>
    ''' Clears the screen, lists every target with its Percent formatted "#0.0" (93.04 shows as
    ''' "93.0%"), counts this source as disposed, and announces the last pair when the comparer has
    ''' finished and the counts meet. It then selects the first row, which raises
    ''' lvMatch_ItemSelectionChanged to load the images.
    ''' </summary>
    Private Sub Display()
        Dim cnt As Integer
        Displaying = True
        ScreenReInit()


        ' Reached after a close request cut GetNextMatchData short; the source is not counted in
        ' this case.
        If TargetList.Count = 0 Then
            lblSourceFile.Text = "基準画像："
            KeyIn = True
            btnNext.Enabled = False
            Exit Sub
        End If

        lblSourceFile.Text = "基準画像：" & SRec.FullPath

        For cnt = 0 To TargetList.Count - 1
            TRec = TargetList(cnt)
            Dim Item As New ListViewItem With {.Text = TRec.FullPath}
            Dim SinglePercent As Single
            SinglePercent = TRec.Percent
            Item.SubItems.Add(SinglePercent.ToString("#0.0") + "%")
            lvMatch.Items.Add(Item)
        Next

        DisplayMatchCount()

        If MatchCount > 0 Then
            KeyIn = True
            btnNext.Enabled = True
        End If
        ' Each source that reaches the list is counted once here; skipped sources are counted in
        ' GetNextMatchData instead.
        IncDisposalCount = 1

        CountDisplay()

        ' Same end test as the poll timer: the comparer has stopped and every reported source has
        ' been handled.
        If Not fMain.cImageCompare.IsRun And MatchCount = IncDisposalCount Then
            Me.lblMessage.Text = "最後の類似画像です。"
            Me.lblMessage.ForeColor = Color.Black
            Me.lblMessage.BackColor = Color.Red
            Me.lblMessage.TextAlign = ContentAlignment.MiddleCenter
            LastImage = True
            btnNext.Enabled = False
            Beep()
        End If

        Try
            ' Selecting row 0 triggers the image load; any exception from the selection is
            ' swallowed, and focus goes to the list either way so the shortcut keys work.
            If lvMatch.Items.Count > 0 Then
                lvMatch.Items(0).Selected = True
                lvMatch.Items(0).Focused = True
            End If
        Catch ex As Exception
        Finally
            lvMatch.Focus()
        End Try
        Displaying = False

    End Sub
    ''' <summary>
    ''' Runs for both selection and deselection. It maps the selected row to its TargetList entry,
    ''' requires both files to exist, loads source details only on the first selection for this
    ''' source, replaces the right image, and colours one side from pixel counts, file sizes,
    ''' densities and Percent per DeleteAssistant. It then starts the swap timer.
    ''' </summary>
    Private Sub lvMatch_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles lvMatch.ItemSelectionChanged
        Dim SinglePercent As Single
        Dim searchTarget As Integer = -1
        Dim TLength As Long
        Dim ImageInfo As Image_data = New Image_data

        If AutoUnmacthFlag Then Exit Sub

        KeyIn = False


        If lvMatch.Items.Count = 0 Then
            KeyIn = True
            Exit Sub
        End If

        ' On a deselect event SelectedItems can be empty, leaving searchTarget at -1 and taking
        ' the early exit below.
        For Each Item As ListViewItem In lvMatch.SelectedItems
            Dim Str As String = Item.Text
            For q = 0 To TargetList.Count - 1
                If TargetList(q).FullPath.ToLower = Str.ToLower Then
                    searchTarget = q
                    Exit For
                End If
            Next
        Next

        If searchTarget = -1 Then
            KeyIn = True
            Exit Sub
        End If
        If System.IO.File.Exists(TargetList(searchTarget).FullPath) = False Or
           System.IO.File.Exists(SRec.FullPath) = False Then
            KeyIn = True
            Exit Sub
        End If


        SinglePercent = TargetList(searchTarget).Percent

        ' Every successful selection maximises the window.
        Me.WindowState = FormWindowState.Maximized

        btnLeftDelete.Enabled = True
        btnLeftRepl.Enabled = True
        btnRightDelete.Enabled = True
        btnRightRepl.Enabled = True

        btnUnMatch.Enabled = True
        ' picLeft is empty only after ScreenReInit, so source details and SSquare, SLength and
        ' SRatio are computed once per source and reused for later targets.
        If picLeft.Image Is Nothing Then


            ImageInfo = fMain.cDB.GetImageDataByID(SRec.ID)

            ' picLeft now owns SRec.Img; ScreenReInit disposes it.
            picLeft.Image = SRec.Img

            ' A zero FileSize is treated as having no usable data: AfterDisplay(True) drops the
            ' whole list and moves on.
            If ImageInfo.FileSize = 0 Then
                AfterDisplay(True)
                Exit Sub
            End If
            lblFile1Size.Text = "Size：" & ImageInfo.FileSize.ToString("#,##0 Byte")

            lblFile1Path.Text = "Path：" & SRec.FullPath
            lblFile1Create.Text = "Create：" & ImageInfo.CreateDate.ToString(fMain.cCommon.DateFormat(CEnum.DateTimeFormat.yyyyMMdd_HHmmss))
            lblFile1ImageSize.Text = "ImageSize：" & ImageInfo.Width.ToString("#,##0×") & ImageInfo.Height.ToString("#,##0")
            lblFile1Update.Text = "Update：" & ImageInfo.LastUpdate.ToString(fMain.cCommon.DateFormat(CEnum.DateTimeFormat.yyyyMMdd_HHmmss))

            SSquare = ImageInfo.Width * ImageInfo.Height
            SLength = ImageInfo.FileSize

            ' Bytes per pixel, as Double division: a 300,000-byte 800×600 image gives 300000 /
            ' 480000 = 0.625.
            SRatio = (CDbl(SLength) / CDbl(SSquare))

        End If

        ImageInfo = fMain.cDB.GetImageDataByID(TargetList(searchTarget).ID)

        ' The previous right image is disposed only after the box holds the new one, so the
        ' PictureBox never paints a disposed image.
        Dim OldImage As Image = picRight.Image
        ' Targets from GetNextMatchData have no Img, so this normally reads the file.
        If TargetList(searchTarget).Img IsNot Nothing Then
            picRight.Image = TargetList(searchTarget).Img
        Else
            picRight.Image = fMain.cFileOpe.GetImage(TargetList(searchTarget).FullPath)
        End If
        If OldImage IsNot Nothing Then OldImage.Dispose()
        ' A target with zero FileSize is treated the same way as a source with zero FileSize.
        If ImageInfo.FileSize = 0 Then
            AfterDisplay(True)
            Exit Sub
        End If

        lblFile2Size.Text = "Size：" & ImageInfo.FileSize.ToString("#,##0 Byte")
        lblFile2Path.Text = "Path：" & TargetList(searchTarget).FullPath
        lblFile2Create.Text = "Create：" & ImageInfo.CreateDate.ToString(fMain.cCommon.DateFormat(CEnum.DateTimeFormat.yyyyMMdd_HHmmss))
        lblFile2ImageSize.Text = "ImageSize：" & ImageInfo.Width.ToString("#,##0×") & ImageInfo.Height.ToString("#,##0")
        lblFile2Update.Text = "Update：" & ImageInfo.LastUpdate.ToString(fMain.cCommon.DateFormat(CEnum.DateTimeFormat.yyyyMMdd_HHmmss))

        TSquare = ImageInfo.Width * ImageInfo.Height
        ' TLength here holds the target's file size, compared against SLength below.
        TLength = ImageInfo.FileSize

        TRatio = CDbl(TLength) / CDbl(TSquare)

        ' A row pointing at the source file itself cannot be replaced onto itself.
        If SRec.FullPath.ToLower = TargetList(searchTarget).FullPath.ToLower Then
            btnLeftRepl.Enabled = False
            btnRightRepl.Enabled = False
        End If

        ' Same pixel count, same file size and a Percent of exactly 100 paint both sides pink
        ' instead of suggesting one.
        If SSquare = TSquare And SLength = TLength And SinglePercent = 100 Then
            DeleteColoring(PaintColor.Pink)
        Else

            ' RGreen paints the right side light green and the left yellow; LGreen does the
            ' reverse. For FileSmallDel, a 200,000-byte source against a 350,000-byte target gives
            ' SLength < TLength and so RGreen.
            Select Case fMain.cCConfig.DeleteAssistant
                ' File size decides first; equal sizes fall back to pixel count, and the larger
                ' image turns its own side green's opposite (right green when the source has fewer
                ' pixels).
                Case CEnum.DelAsist.FileSmallDel '画像サイズ優先
                    If SLength = TLength Then
                        If SSquare < TSquare Then
                            DeleteColoring(PaintColor.RGreen)
                        Else
                            DeleteColoring(PaintColor.LGreen)
                        End If
                    ElseIf SLength < TLength Then
                        DeleteColoring(PaintColor.RGreen)
                    Else
                        DeleteColoring(PaintColor.LGreen)
                    End If
                    Exit Select
                ' Mirror of the case above: file size first, with every outcome reversed, and
                ' pixel count as the tie-break.
                Case CEnum.DelAsist.FileLargeDel 'ファイルサイズ優先
                    If SLength = TLength Then
                        If SSquare > TSquare Then
                            DeleteColoring(PaintColor.RGreen)
                        Else
                            DeleteColoring(PaintColor.LGreen)
                        End If
                    ElseIf SLength < TLength Then
                        DeleteColoring(PaintColor.LGreen)
                    Else
                        DeleteColoring(PaintColor.RGreen)
                    End If
                    Exit Select
                ' Pixel count decides first; equal counts fall back to file size, the smaller
                ' source making the right side green.
                Case CEnum.DelAsist.PixcelSmallDel
                    If SSquare = TSquare Then
                        If SLength < TLength Then
                            DeleteColoring(PaintColor.RGreen)
                        Else
                            DeleteColoring(PaintColor.LGreen)
                        End If
                    ElseIf SSquare < TSquare Then
                        DeleteColoring(PaintColor.RGreen)
                    Else
                        DeleteColoring(PaintColor.LGreen)
                    End If
                    Exit Select
                ' Mirror of PixcelSmallDel: pixel count first with each result reversed, file size
                ' as the tie-break.
                Case CEnum.DelAsist.PixcelLargeDel
                    If SSquare = TSquare Then
                        If SLength < TLength Then
                            DeleteColoring(PaintColor.LGreen)
                        Else
                            DeleteColoring(PaintColor.RGreen)
                        End If
                    ElseIf SSquare < TSquare Then
                        DeleteColoring(PaintColor.LGreen)
                    Else
                        DeleteColoring(PaintColor.RGreen)
                    End If
                    Exit Select
                ' Compares bytes per pixel; a lower source density makes the right side green, and
                ' equal densities fall back to file size.
                Case CEnum.DelAsist.CmpHighDel '密度方式
                    If SRatio = TRatio Then
                        If SLength < TLength Then
                            DeleteColoring(PaintColor.LGreen)
                        Else
                            DeleteColoring(PaintColor.RGreen)
                        End If
                    ElseIf SRatio < TRatio Then
                        DeleteColoring(PaintColor.RGreen)
                    Else
                        DeleteColoring(PaintColor.LGreen)
                    End If
                    Exit Select
                ' Mirror of CmpHighDel: a higher source density makes the right side green, equal
                ' densities fall back to file size.
                Case CEnum.DelAsist.CmpLowDel '密度方式
                    If SRatio = TRatio Then
                        If SLength > TLength Then
                            DeleteColoring(PaintColor.LGreen)
                        Else
                            DeleteColoring(PaintColor.RGreen)
                        End If
                    ElseIf SRatio > TRatio Then
                        DeleteColoring(PaintColor.RGreen)
                    Else
                        DeleteColoring(PaintColor.LGreen)
                    End If
                    Exit Select
            End Select
        End If

        ' Starts alternating the two images in the middle box at the TrackBar-derived interval.
        TimerPictureSwap.Enabled = True
        fMain.cCommon.DoEvents()
        KeyIn = True

    End Sub


    ''' <summary>
    ''' Abandons the remaining rows of the current source: clears the screen, disposing its images,
    ''' and resumes polling so the next tick fetches the next source.
    ''' </summary>
    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        TimerDrag.Enabled = False
        If KeyIn Then
            ScreenReInit()
            MatchImageGetTimer.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Toggles the alternating display; turning it off stops the timer and empties the middle box,
    ''' and turning it on restarts the timer only while a pair is shown.
    ''' </summary>
    Private Sub PicSupper_Click(sender As Object, e As EventArgs) Handles PicSupper.Click

        If KeyIn Then
            Me.FlipFlag = Not Me.FlipFlag

            If Not Me.FlipFlag Then
                TimerPictureSwap.Enabled = False
                PicSupper.Image = Nothing
            Else
                If picLeft.Image IsNot Nothing Then
                    TimerPictureSwap.Enabled = True
                End If
            End If
            picLeftIndecator.BackColor = SystemColors.Control
            picRightIndecator.BackColor = SystemColors.Control

        End If
    End Sub

    ''' <summary>
    ''' Opens the source in a full-screen viewer given a clone of the image, so disposing picLeft
    ''' later does not affect the viewer.
    ''' </summary>
    Private Sub picLeft_Click(sender As Object, e As EventArgs) Handles picLeft.Click
        If KeyIn Then

            If picLeft.Image Is Nothing Then Exit Sub

            If System.IO.File.Exists(SRec.FullPath) = False Then
                MessageBox.Show("ファイルが削除されています。", "類似画像比較", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Dim ImgForm As FrmFullScreen = New FrmFullScreen(fMain)

            ImgForm.WaitMessage = False
            ImgForm.Mode = 0
            ImgForm.WaitMessage = False
            ImgForm.TopLevel = True
            ImgForm.Image = picLeft.Image.Clone
            ImgForm.Path = SRec.FullPath
            ImgForm.Show(Me)
            ImgForm.ShowImage()


        End If
    End Sub

    ''' <summary>
    ''' Same as picLeft_Click for the selected target; nothing opens when no row maps to a
    ''' TargetList entry.
    ''' </summary>
    Private Sub picRight_Click(sender As Object, e As EventArgs) Handles picRight.Click
        Dim Index As Integer
        If KeyIn Then

            If picRight.Image Is Nothing Then Exit Sub


            Index = GetTartgetIndex()
            If Index <> -1 Then
                Dim ImgForm As FrmFullScreen = New FrmFullScreen(fMain)

                ImgForm.WaitMessage = False
                ImgForm.Mode = 0
                ImgForm.WaitMessage = False
                ImgForm.TopLevel = True
                ImgForm.Image = picRight.Image.Clone
                ImgForm.Path = TargetList(Index).FullPath
                ImgForm.Show(Me)
                ImgForm.ShowImage()

            End If

        End If
    End Sub

    ''' <summary>
    ''' Replaces the source file with the selected target. It deletes the source's database row and
    ''' drops its cache entry, deletes the source file, moves the target file to the source's folder
    ''' and name, and repoints the target's row there. The database row is deleted before any file
    ''' is touched, and each failure stops with a message and a sound.
    ''' </summary>
    Private Sub btnLeftRepl_Click(sender As Object, e As EventArgs) Handles btnLeftRepl.Click
        Dim TargetSouce As TargetCompareData
        Dim TargetIndex As Integer
        Dim DeleteID As Long
        Dim NearImg As ClassImageCompare.CompCacheRecord

        If NotAccess Then Exit Sub
        NotAccess = True


        ' Load hides this button in SelfFolder mode; this check makes the keyboard shortcuts
        ' refuse the action then too.
        If Not btnLeftRepl.Visible Then
            NotAccess = False
            Exit Sub
        End If

        TargetIndex = GetTartgetIndex()
        If TargetIndex = -1 Then
            NotAccess = False
            Exit Sub
        End If

        TargetSouce = TargetList(TargetIndex)

        DeleteID = SRec.ID

        If fMain.cDB.ImageDeleteByID(DeleteID, 255) = 0 Then
            fMain.MessageDisplay("画像データの削除に失敗しました。", True)
            NotAccess = False
            Exit Sub
        End If

        fMain.TotalImageFileAddDelete = -1


        fMain.cCommon.LogWrite("画像比較 左置換によりデータベースから削除(ID=" & DeleteID.ToString & ")", CEnum.LogLvl.Outline)
        fMain.cImageCompare.NearImageGetCache(DeleteID, NearImg, True)

        Dim SourceFullPath As String = TargetSouce.FullPath
        ' DelT is built by plain concatenation with the file name, so the formed folder path must
        ' end with a separator.
        Dim SouceFolderPath As String = fMain.cCommon.PathForming(SRec.FolderPath)
        Dim SouceFileName As String = SRec.FileName

        Dim DelT As String = SouceFolderPath & SouceFileName
        ' The delete result is not checked; the move decides success.
        fMain.cFileOpe.FileDelete(CEnum.MoveKind.Duplex, DelT)

        If fMain.cFileOpe.FileMove(SourceFullPath, SouceFolderPath, SouceFileName) Then
            fMain.cCommon.LogWrite(SourceFullPath & "を、" & DelT & "に置換ました。", CEnum.LogLvl.Outline)

            ' The target keeps its own ID but now points at the source's folder number and file
            ' name.
            If fMain.cDB.ImageMoveFile(TargetSouce.ID, SRec.FolderNumber, SouceFileName) Then
                fMain.MessageDisplay(SourceFullPath & "を、" & SouceFileName & "で置換ました。", False)
                fMain.cCommon.LogWrite("DB上の" & SourceFullPath & "を、" & SouceFileName & "で置換ました。", CEnum.LogLvl.Outline)
            Else
                fMain.MessageDisplay(SourceFullPath & "を、" & SouceFileName & "に置換を失敗しました。", True)
                fMain.cCommon.LogWrite("DB上の" & SourceFullPath & "を、" & SouceFileName & "の置換に失敗ました。", CEnum.LogLvl.Outline)
                fMain.PlaySound(CEnum.SoundEffect.Error)
                NotAccess = False
                Exit Sub
            End If
        Else
            fMain.MessageDisplay(SourceFullPath & "を、" & SouceFileName & "に置換を失敗しました。", True)
            fMain.PlaySound(CEnum.SoundEffect.Error)
            NotAccess = False
            Exit Sub
        End If
        fMain.cCommon.DoEvents()
        ' The source no longer exists, so AfterDisplay(True) discards every remaining row for it.
        AfterDisplay(True)
        DisplayMatchCount()
        NotAccess = False

    End Sub

    ''' <summary>
    ''' Deletes the source image's database row and, only if exactly one row went, its file.
    ''' Clicking the left detail labels or panel does the same. Afterwards all rows for this source
    ''' are dropped, since each of them compared against the deleted file.
    ''' </summary>
    Private Sub btnLeftDelete_Click(sender As Object, e As EventArgs) Handles btnLeftDelete.Click, lblFile1Path.Click, _
                                                                                          lblFile1Size.Click, _
                                                                                          lblFile1ImageSize.Click, _
                                                                                          lblFile1Create.Click, _
                                                                                          lblFile1Update.Click, _
                                                                                          pnlLeft.Click
        Dim NearImg As ClassImageCompare.CompCacheRecord

        If NotAccess Then Exit Sub
        NotAccess = True
        If picLeft.Image Is Nothing Then
            NotAccess = False
            Exit Sub
        End If

        If KeyIn = False Then
            NotAccess = False
            Exit Sub
        End If


        ' When the database delete does not return 1 the file is left alone, but the list is still
        ' cleared below.
        If fMain.cDB.ImageDeleteByID(SRec.ID, 255) = 1 Then
            If fMain.cFileOpe.FileDelete(CEnum.MoveKind.Duplex, SRec.FullPath) Then

                fMain.TotalImageFileAddDelete = -1

                fMain.MessageDisplay(SRec.FullPath & "を削除しました。", False)
                fMain.cImageCompare.NearImageGetCache(SRec.ID, NearImg, True)
            Else
                fMain.MessageDisplay(SRec.FullPath & "の削除に失敗しました。", True)
                fMain.PlaySound(CEnum.SoundEffect.Error)
                NotAccess = False
                Exit Sub

            End If
        End If

        AfterDisplay(True)
        DisplayMatchCount()
        NotAccess = False
    End Sub

    ''' <summary>
    ''' Records the selected pair as not matching in the database and in the comparer's judged set
    ''' so neither lists it again, then removes only this row.
    ''' </summary>
    Private Sub btnUnMatch_Click(sender As Object, e As EventArgs) Handles btnUnMatch.Click
        If NotAccess Then Exit Sub
        NotAccess = True
        If KeyIn = False Then
            NotAccess = False
            Exit Sub
        End If
        Dim NonMatchID_S As Long
        Dim NonMatchID_T As Long
        Dim NonMatchFolderNumber_S As Integer
        Dim NonMatchFolderNumber_T As Integer


        Dim TargetIndex As Integer = GetTartgetIndex()
        If TargetIndex = -1 Then
            NotAccess = False
            Exit Sub
        End If
        Dim TargetDestination As TargetCompareData = TargetList(TargetIndex)

        ' The pair is stored with the current-folder image first: with CurrentPathNumber 3 and
        ' SRec.FolderNumber 3 the source is S, otherwise source and target swap roles.
        If SRec.FolderNumber = fMain.CurrentPathNumber Then '表示されていた基準画像がカレントフォルダ＝Ｓ
            NonMatchID_S = SRec.ID
            NonMatchFolderNumber_S = SRec.FolderNumber
            NonMatchID_T = TargetDestination.ID
            NonMatchFolderNumber_T = TargetDestination.FolderNumber
        Else
            NonMatchID_S = TargetDestination.ID
            NonMatchFolderNumber_S = TargetDestination.FolderNumber
            NonMatchID_T = SRec.ID
            NonMatchFolderNumber_T = SRec.FolderNumber
        End If
        If fMain.cDB.UnmatchInsert(NonMatchID_S, NonMatchFolderNumber_S, NonMatchID_T, NonMatchFolderNumber_T) = False Then
            fMain.MessageDisplay("不一致データの登録に失敗しました。", True)
            fMain.PlaySound(CEnum.SoundEffect.Error)
            NotAccess = False
            Exit Sub
        End If

        fMain.cImageCompare.AlreadyJudged(NonMatchID_S, NonMatchID_T, True)


        ' Only the selected row is removed; the other targets of this source stay listed.
        AfterDisplay(False)
        DisplayMatchCount()

        NotAccess = False

    End Sub

    ''' <summary>
    ''' Mirror of btnLeftRepl_Click: deletes the target's database row and file, moves the source
    ''' file onto the target's folder and name, and repoints the source's row there. Unlike the left
    ''' version it also requires KeyIn.
    ''' </summary>
    Private Sub btnRightRepl_Click(sender As Object, e As EventArgs) Handles btnRightRepl.Click
        Dim TargetRec As TargetCompareData
        Dim SourceRec As SoureceCompareData
        Dim TargetIndex As Integer
        Dim DeleteID As Long
        Dim NearImg As ClassImageCompare.CompCacheRecord

        If NotAccess Then Exit Sub
        NotAccess = True


        If Not btnRightRepl.Visible Then
            NotAccess = False
            Exit Sub
        End If


        If KeyIn = False Then
            NotAccess = False
            Exit Sub
        End If

        TargetIndex = GetTartgetIndex()
        If TargetIndex = -1 Then
            NotAccess = False
            Exit Sub
        End If

        ' Structure assignment copies, so later changes to SRec cannot alter this snapshot.
        SourceRec = SRec
        TargetRec = TargetList(TargetIndex)

        DeleteID = TargetRec.ID

        If fMain.cDB.ImageDeleteByID(DeleteID, 255) = 0 Then
            fMain.MessageDisplay("画像データの削除に失敗しました。", True)
            NotAccess = False
            Exit Sub
        End If

        fMain.TotalImageFileAddDelete = -1

        fMain.cCommon.LogWrite("画像比較 右置換によりデータベースから削除(ID=" & DeleteID.ToString & ")", CEnum.LogLvl.Outline)
        fMain.cImageCompare.NearImageGetCache(DeleteID, NearImg, True)

        Dim SourceFullPath As String = SourceRec.FullPath
        Dim TargetFolderPath As String = fMain.cCommon.PathForming(TargetRec.FolderPath)
        Dim TargetFileName As String = TargetRec.Filename

        Dim DelT As String = TargetFolderPath & TargetFileName
        fMain.cFileOpe.FileDelete(CEnum.MoveKind.Duplex, DelT)

        If fMain.cFileOpe.FileMove(SourceFullPath, TargetFolderPath, TargetFileName) Then
            fMain.cCommon.LogWrite(SourceFullPath & "を、" & DelT & "に置換ました。", CEnum.LogLvl.Outline)

            If fMain.cDB.ImageMoveFile(SourceRec.ID, TargetRec.FolderNumber, TargetFileName) Then
                fMain.MessageDisplay(SourceFullPath & "を、" & DelT & "で置換ました。", False)
                fMain.cCommon.LogWrite("DB上の" & SourceFullPath & "を、" & DelT & "で置換ました。", CEnum.LogLvl.Outline)
            Else
                fMain.MessageDisplay(SourceFullPath & "を、" & DelT & "に置換を失敗しました。", True)
                fMain.cCommon.LogWrite("DB上の" & SourceFullPath & "を、" & DelT & "の置換に失敗ました。", CEnum.LogLvl.Outline)
                fMain.PlaySound(CEnum.SoundEffect.Error)
                NotAccess = False
                Exit Sub
            End If
        Else
            fMain.MessageDisplay(SourceFullPath & "を、" & DelT & "に置換を失敗しました。", True)
            fMain.PlaySound(CEnum.SoundEffect.Error)
            NotAccess = False
            Exit Sub
        End If

        AfterDisplay(True)
        DisplayMatchCount()
        NotAccess = False

    End Sub

    ''' <summary>
    ''' Deletes the selected target's database row and, only if exactly one row went, its file.
    ''' Clicking the right detail labels or panel does the same. Only this row is removed, so the
    ''' other candidates for the same source stay.
    ''' </summary>
    Private Sub btnRightDelete_Click(sender As Object, e As EventArgs) Handles btnRightDelete.Click, lblFile2Path.Click, _
                                                                                           lblFile2Size.Click, _
                                                                                           lblFile2ImageSize.Click, _
                                                                                           lblFile2Create.Click, _
                                                                                           lblFile2Update.Click, _
                                                                                           pnlRight.Click
        Dim TargetIndex As Integer
        Dim TargetSouce As TargetCompareData


        If NotAccess Then Exit Sub
        NotAccess = True

        If KeyIn = False Then
            NotAccess = False
            Exit Sub
        End If

        If picRight.Image Is Nothing Then
            NotAccess = False
            Exit Sub
        End If

        TargetIndex = GetTartgetIndex()
        If TargetIndex = -1 Then
            NotAccess = False
            Exit Sub
        End If

        TargetSouce = TargetList(TargetIndex)


        If fMain.cDB.ImageDeleteByID(TargetSouce.ID, 255) = 1 Then
            If fMain.cFileOpe.FileDelete(CEnum.MoveKind.Duplex, TargetSouce.FullPath) Then
                fMain.TotalImageFileAddDelete = -1


                fMain.MessageDisplay(TargetSouce.FullPath & "を削除しました。", False)
                Dim NearImg As ClassImageCompare.CompCacheRecord
                fMain.cImageCompare.NearImageGetCache(TargetSouce.ID, NearImg, True)
            Else
                fMain.MessageDisplay(TargetSouce.FullPath & "の削除に失敗しました。", True)
                fMain.PlaySound(CEnum.SoundEffect.Error)
                NotAccess = False
                Exit Sub

            End If
        End If

        ' The source is untouched, so the remaining rows for it are kept.
        AfterDisplay(False)
        DisplayMatchCount()

        NotAccess = False


    End Sub
    ''' <summary>
    ''' Unmatches every row of the current source in a loop. It selects row 0 and clicks Unmatch
    ''' until the list is empty, the source label changes (ScreenReInit resets it), or the row count
    ''' grows (a new list arrived). AutoUnmacthFlag keeps each reselection from loading images.
    ''' </summary>
    Private Sub AutoUnmatch()
        If AutoUnmacthFlag Then Exit Sub
        If KeyIn = False Then Exit Sub

        AutoUnmacthFlag = True

        Dim SaveText As String = lblSourceFile.Text
        If lvMatch.Items.Count > 0 Then
            lvMatch.Items(0).Selected = True
        End If
        ' Each Unmatch click removes the selected row and AfterDisplay reselects row 0, so the
        ' loop walks the list from the top.
        lvMatch.Select()

        AutoUnmatchCount = lvMatch.Items.Count

        Do While SaveText = lblSourceFile.Text AndAlso
                 lvMatch.Items.Count > 0

            If lvMatch.Items.Count > AutoUnmatchCount Then
                AutoUnmacthFlag = False
                Exit Sub
            End If
            AutoUnmatchCount = lvMatch.Items.Count

            btnUnMatch.PerformClick()

        Loop
        AutoUnmacthFlag = False
    End Sub

    ''' <summary>
    ''' Remembers where the left button went down; any other button clears the point so MouseMove
    ''' starts no drag.
    ''' </summary>
    Private Sub _MouseDown(sender As Object, e As MouseEventArgs) Handles picLeft.MouseDown, _
                                                                           picRight.MouseDown


        If e.Button = Windows.Forms.MouseButtons.Left Then
            mouseDownPoint = New Point(e.X, e.Y)
        Else
            mouseDownPoint = Point.Empty
        End If
    End Sub

    ''' <summary>
    ''' Starts a file drag once the pointer leaves the system drag rectangle centred on the press
    ''' point. With a 4×4 DragSize and a press at (100,100) the rectangle covers 98–101 on each
    ''' axis, so moving to (103,100) starts the drag.
    ''' </summary>
    Private Sub _MouseMove(sender As Object, e As MouseEventArgs) Handles picLeft.MouseMove, _
                                                                         picRight.MouseMove

        Dim ImageBox As PictureBox = CType(sender, PictureBox)
        Dim DragFiles(0) As String

        If ImageBox.Image Is Nothing Then Exit Sub


        If Not mouseDownPoint.IsEmpty Then

            'ドラッグが開始されたのか調べる
            TimerDrag.Enabled = False
            Dim moveToX As Integer = e.X
            Dim moveToY As Integer = e.Y
            Dim targetRect As Rectangle = New Rectangle(
            CType((mouseDownPoint.X _
            - (SystemInformation.DragSize.Width / 2)), Integer),
            CType((mouseDownPoint.Y _
            - (SystemInformation.DragSize.Height / 2)), Integer),
            SystemInformation.DragSize.Width,
            SystemInformation.DragSize.Height)

            If Not targetRect.Contains(moveToX, moveToY) Then
                'ドラッグ開始
                Dim Index As Integer
                Dim ImgClone As Image = Nothing

                ' The two boxes are told apart by control name; the right box needs a selected row
                ' that maps to a TargetList entry.
                If ImageBox.Name = "picLeft" Then
                    DragFiles(0) = SRec.FullPath
                Else
                    Index = GetTartgetIndex()
                    If Index = -1 Then Exit Sub
                    Dim TargetDestination As TargetCompareData = TargetList(Index)
                    DragFiles(0) = TargetDestination.FullPath
                End If


                If ImageBox.Name = "picLeft" Then
                    ImgClone = picLeft.Image.Clone
                Else
                    ImgClone = picRight.Image.Clone
                End If
                ' A clone is passed: PictureDrag either hands it to the floating drag form or
                ' disposes it.
                PictureDrag(ImageBox, DragFiles, ImgClone)
                ' DoDragDrop returns only when the drag ends, so clearing the point here stops a
                ' second drag from the same press.
                mouseDownPoint = Point.Empty

            End If

        End If

    End Sub

    ''' <summary>
    ''' When the drag-image setting is on, shows the clone in a floating form centred on the cursor
    ''' and starts a 20 ms timer to move it; otherwise disposes the clone. It then drags the single
    ''' path as a FileDrop with Copy as the only effect.
    ''' </summary>
    Private Sub PictureDrag(ByRef ImageBox As PictureBox, ByVal DragFiles As String(), ByVal Img As Image)

        If fMain.cSetting.DragImage Then

            fDragImage = New FrmDragImage()
            Dim pX As Integer = Windows.Forms.Cursor.Position.X
            Dim pY As Integer = Windows.Forms.Cursor.Position.Y

            fDragImage.Location = New Point((pX - (fDragImage.picDrag.Width / 2)), (pY - (fDragImage.picDrag.Height / 2)))

            fDragImage.Image = Img
            fDragImage.ImageSize = CEnum.ThumbnailBoxSize.Medium
            fDragImage.FileCount = 1
            fDragImage.Display = True
            TimerDrag.Interval = 20
            TimerDrag.Enabled = True

        Else
            Img.Dispose()
        End If

        'ExplorerにドラッグされたFile名の配列を用いてDataObjectを作成
        Dim dragData As DataObject = New DataObject(DataFormats.FileDrop, DragFiles)

        ImageBox.DoDragDrop(dragData, DragDropEffects.Copy)

    End Sub

    ''' <summary>
    ''' Stops itself once no mouse button is held, but still calls Mouse_Move once more, which
    ''' closes the floating form.
    ''' </summary>
    Private Sub TimerDrag_Tick(sender As Object, e As EventArgs) Handles TimerDrag.Tick

        If ((Control.MouseButtons And MouseButtons.Left) <> MouseButtons.Left And
            (Control.MouseButtons And MouseButtons.Right) <> MouseButtons.Right And
            (Control.MouseButtons And MouseButtons.Middle) <> MouseButtons.Middle) Then
            TimerDrag.Enabled = False
        End If

        Call Mouse_Move()

    End Sub

    ''' <summary>
    ''' Closes the floating drag form when the left button is released; otherwise places it with its
    ''' bottom edge at the cursor, unlike the cursor-centred start position in PictureDrag.
    ''' </summary>
    Public Sub Mouse_Move()

        If (Control.MouseButtons And MouseButtons.Left) <> MouseButtons.Left Then
            TimerDrag.Enabled = False
            If fDragImage IsNot Nothing Then
                fDragImage.Display = False
                fDragImage.Close()
            End If
            Exit Sub
        End If
        'ドラッグ先Explorerを特定するためマウスカーソルの位置を取得
        Dim pX As Integer = Windows.Forms.Cursor.Position.X
        Dim pY As Integer = Windows.Forms.Cursor.Position.Y

        If fMain.cSetting.DragImage Then
            fDragImage.Location = New Point((pX - (fDragImage.picDrag.Width / 2)), (pY - fDragImage.picDrag.Height))
        End If
    End Sub

    ''' <summary>
    ''' Removes rows after an action. NextVal True clears the whole list; False removes only the
    ''' selected row from lvMatch and TargetList and selects row 0. When the list is empty it clears
    ''' the screen and resumes polling, either when every source is counted or while Next is
    ''' enabled.
    ''' </summary>
    Private Sub AfterDisplay(NextVal As Boolean)
        Dim TargetIndex As Integer
        ' An item must be selected on entry; SelectedItems.Item(0) throws otherwise.
        Dim DeleteIndex As Integer = lvMatch.SelectedItems.Item(0).Index
        Dim DeleteItem As ListViewItem

        If NextVal Then
            lvMatch.Items.Clear()
        End If

        If lvMatch.Items.Count > 0 Then

            DeleteItem = lvMatch.Items(DeleteIndex)

            ' The TargetList index is found by path before the row is removed, since
            ' GetTartgetIndex reads the current selection.
            TargetIndex = GetTartgetIndex()

            TargetList.RemoveAt(TargetIndex)

            If TargetIndex <= TargetList.Count - 1 Then
                TRec = TargetList(TargetIndex)
            Else
                ' With an empty list TargetList(0) throws, and the exception is swallowed.
                Try
                    TRec = TargetList(0)
                Catch ex As Exception
                End Try
            End If

            lvMatch.Items.Remove(DeleteItem)
            If lvMatch.Items.Count > 0 Then
                Try
                    lvMatch.Items(0).Selected = True
                    lvMatch.Items(0).Focused = True
                Catch ex As Exception
                End Try
                lvMatch.Focus()
            End If
            ' The getter reads the disposal total; nothing is added here.
            If IncDisposalCount = MatchCount Then

                If lvMatch.Items.Count = 0 Then
                    ScreenReInit()
                    MatchImageGetTimer.Enabled = True
                End If

            Else
                If lvMatch.Items.Count = 0 Then
                    If btnNext.Enabled Then
                        ScreenReInit()
                        MatchImageGetTimer.Enabled = True
                    End If
                End If

            End If


        Else
            If IncDisposalCount = MatchCount Then
                If lvMatch.Items.Count = 0 Then
                    ScreenReInit()
                    MatchImageGetTimer.Enabled = True

                End If

            Else

                If btnNext.Enabled Then
                    ScreenReInit()
                    MatchImageGetTimer.Enabled = True
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns the TargetList index whose FullPath equals a selected row's text ignoring case
    ''' ("C:\A\x.JPG" matches "c:\a\x.jpg"), or -1 when nothing is selected or nothing matches. With
    ''' several rows selected, the last one wins.
    ''' </summary>
    Private Function GetTartgetIndex() As Integer
        Dim searchTarget As Integer = -1
        For Each Item As ListViewItem In lvMatch.SelectedItems
            Dim Str As String = Item.Text
            For q = 0 To TargetList.Count - 1
                If TargetList(q).FullPath.ToLower = Str.ToLower Then
                    searchTarget = q
                    Exit For
                End If
            Next
        Next
        Return searchTarget
    End Function

    ''' <summary>
    ''' Marks the listed characters as handled so they do not reach default key processing such as
    ''' the ListView's type-to-select; the shortcuts themselves run in _KeyUp.
    ''' </summary>
    Private Sub _KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress, lvMatch.KeyPress
        Dim s As Char = UCase(e.KeyChar)
        If s = "1" Or s = "2" Or s = "3" Or s = "4" Or s = "6" Or
            s = "Z" Or s = "X" Or s = "C" Or s = "Q" Or s = "W" Or
            s = "E" Or s = "A" Or s = "D" Or s = "s" Or s = "w" Or
            s = "x" Or s = "y" Or s = "z" Or s = "{" Or s = "%" Or
            s = "'" Or s = "7" Or s = "8" Or s = "9" Or s = "0" Or
            s = " " Then
            e.Handled = True

        End If

    End Sub

    Private Sub _KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp, lvMatch.KeyUp

        ' Static, so the flag persists across calls and blocks a nested KeyUp while an action is
        ' still running and pumping messages.
        Static State As Boolean = False
        If State Then
            Exit Sub
        End If
        State = True

        ' In SelfFolder mode the replace shortcuts are ignored, matching the hidden replace
        ' buttons.
        If Methed = CEnum.CompareMethed.SelfFolder Then
            If e.KeyCode = Keys.NumPad4 Or
                e.KeyCode = Keys.NumPad6 Or
                e.KeyCode = Keys.A Or
                e.KeyCode = Keys.D Or
                e.KeyCode = Keys.F8 Or
                e.KeyCode = Keys.F12 Then
                State = False
                Exit Sub
            End If
        End If

        ' NumPad1, Z or F9 delete left; NumPad2, X or F10 unmatch; NumPad3, C or F11 delete right;
        ' F4 moves to the next source. Q, W and E (also NumPad7–9) open the left image, toggle
        ' swapping or open the right image, and NumPad4, A or F8 and NumPad6, D or F12 replace
        ' left or right.
        Select Case e.KeyCode
            Case Keys.NumPad1, Keys.Z, Keys.F9 'FIle1Delete
                e.Handled = True
                btnLeftDelete.PerformClick()

            Case Keys.NumPad2, Keys.X, Keys.F10 'UnMatch
                e.Handled = True
                btnUnMatch.PerformClick()
            Case Keys.NumPad3, Keys.C, Keys.F11 'FIle2Delete
                e.Handled = True
                btnRightDelete.PerformClick()
            Case Keys.F4 'Next
                e.Handled = True
                btnNext.PerformClick()
            Case Keys.Q
                e.Handled = True
                Call picLeft_Click(Me, Nothing)
            Case Keys.W
                e.Handled = True
                Call PicSupper_Click(Me, Nothing)
            Case Keys.E
                e.Handled = True
                Call picRight_Click(Me, Nothing)

            Case Keys.NumPad4 'LeftReplase
                e.Handled = True
                btnLeftRepl.PerformClick()
            Case Keys.NumPad6 'RightReplase
                e.Handled = True
                btnRightRepl.PerformClick()
            Case Keys.NumPad7
                e.Handled = True
                Call picLeft_Click(Me, Nothing)
            Case Keys.NumPad8
                e.Handled = True
                Call PicSupper_Click(Me, Nothing)
            Case Keys.NumPad9
                e.Handled = True
                Call picRight_Click(Me, Nothing)
            Case Keys.A
                e.Handled = True
                btnLeftRepl.PerformClick()
            Case Keys.D
                e.Handled = True
                btnRightRepl.PerformClick()
            Case Keys.F8 'LeftReplase
                e.Handled = True
                btnLeftRepl.PerformClick()
            Case Keys.F12 'RightReplase
                e.Handled = True
                btnRightRepl.PerformClick()


            ' Space or NumPad0 unmatches every remaining row of the source, but only while Unmatch
            ' is enabled and no auto run is active.
            Case Keys.Space, Keys.NumPad0
                If btnUnMatch.Enabled = True Then
                    If AutoUnmacthFlag = False Then
                        e.Handled = True
                        AutoUnmatch()
                    End If
                End If

            Case Else


        End Select

        State = False


    End Sub

    ''' <summary>
    ''' Inverts the slider so a higher value swaps faster: with Maximum 10 and Value 7 the interval
    ''' is 150 + 3 × 100 = 450 ms.
    ''' </summary>
    Private Sub TrackBar_ValueChanged(sender As Object, e As EventArgs) Handles TrackBar.ValueChanged
        Dim cnt As Integer = TrackBar.Value

        cnt = TrackBar.Maximum - cnt

        TimerPictureSwap.Interval = 150 + (cnt * 100)

        lvMatch.Focus()

    End Sub

    ''' <summary>
    ''' Returns the form to its empty state: blank labels, default colours, disabled action buttons,
    ''' no swap timer and an empty list. It disposes all three shown images, including the source
    ''' image held by picLeft, so the next selection reloads the source details.
    ''' </summary>
    Private Sub ScreenReInit()


        lblSourceFile.Text = "基準画像："

        lblFile1Path.Text = "Path："
        lblFile1Size.Text = "Size："
        lblFile1ImageSize.Text = "ImageSize："
        lblFile1Create.Text = "Create："
        lblFile1Update.Text = "Update："
        picLeftIndecator.BackColor = SystemColors.Control
        pnlLeft.BackColor = SystemColors.Control


        lblFile2Path.Text = "Path："
        lblFile2Size.Text = "Size："
        lblFile2ImageSize.Text = "ImageSize："
        lblFile2Create.Text = "Create："
        lblFile2Update.Text = "Update："
        picRightIndecator.BackColor = SystemColors.Control
        pnlRight.BackColor = SystemColors.Control

        btnNext.Enabled = False
        btnLeftRepl.Enabled = False
        btnLeftDelete.Enabled = False
        btnUnMatch.Enabled = False
        btnRightDelete.Enabled = False
        btnRightRepl.Enabled = False

        btnLeftRepl.BackColor = SystemColors.Control
        btnLeftDelete.BackColor = SystemColors.Control
        btnUnMatch.BackColor = SystemColors.Control
        btnRightRepl.BackColor = SystemColors.Control
        btnRightDelete.BackColor = SystemColors.Control

        If picLeft.Image IsNot Nothing Then
            picLeft.Image.Dispose()
            picLeft.Image = Nothing
        End If
        If picRight.Image IsNot Nothing Then
            picRight.Image.Dispose()
            picRight.Image = Nothing
        End If
        If PicSupper.Image IsNot Nothing Then
            PicSupper.Image.Dispose()
            PicSupper.Image = Nothing
        End If

        ' The swap timer clones picLeft and picRight on each tick, so it is stopped here together
        ' with the boxes being cleared.
        TimerPictureSwap.Enabled = False
        lvMatch.Items.Clear()
        lblLvCount.Text = "0件"
        fMain.cCommon.DoEvents()
    End Sub
    ''' <summary>
    ''' Names which side DeleteColoring paints green; Pink marks both sides.
    ''' </summary>
    Private Enum PaintColor
        Pink = 1
        RGreen
        LGreen
    End Enum

    ''' <summary>
    ''' Green marks one side and yellow the other on both the panel and its delete button; Pink
    ''' paints both sides. Enum members are passed as their Integer values.
    ''' </summary>
    Private Sub DeleteColoring(GreenSide As Integer)
        Select Case GreenSide

            Case PaintColor.Pink
                pnlLeft.BackColor = Color.Pink
                btnLeftDelete.BackColor = Color.Pink
                pnlRight.BackColor = Color.Pink
                btnRightDelete.BackColor = Color.Pink
            Case PaintColor.RGreen
                pnlLeft.BackColor = Color.Yellow
                btnLeftDelete.BackColor = Color.Yellow
                pnlRight.BackColor = Color.LightGreen
                btnRightDelete.BackColor = Color.LightGreen
            Case PaintColor.LGreen
                pnlLeft.BackColor = Color.LightGreen
                btnLeftDelete.BackColor = Color.LightGreen
                pnlRight.BackColor = Color.Yellow
                btnRightDelete.BackColor = Color.Yellow

        End Select


    End Sub

    ''' <summary>
    ''' Shows disposed and reported counts, each padded to six characters, as "    12|    40". It
    ''' uses Invoke because IncMatchCount can call it from outside the UI thread.
    ''' </summary>
    Public Sub CountDisplay()
        Dim MatchString As String
        Dim DisposalString As String

        DisposalString = IncDisposalCount.ToString.PadLeft(6, " "c)
        MatchString = MatchCount.ToString.PadLeft(6, " "c)

        lblMachCount.Invoke(Sub() lblMachCount.Text = DisposalString + "|" + MatchString)

    End Sub


    ''' <summary>
    ''' Alternates the middle box between clones of the left and right images, disposing the
    ''' previous clone each time, and lights the shown side's indicator lime. Both picture boxes
    ''' must hold images while it runs.
    ''' </summary>
    Private Sub TimerPictureSwap_Tick(sender As Object, e As System.EventArgs) Handles TimerPictureSwap.Tick
        Dim ColorLeft As Color
        Dim ColorRight As Color


        If PicSupper.Image IsNot Nothing Then PicSupper.Image.Dispose()
        PicSupper.Image = Nothing

        If ImageSwapFlag Then
            PicSupper.Image = CType(picLeft.Image.Clone, Image)
            If Methed = CEnum.CompareMethed.SelfFolder Then
                ColorLeft = Color.Lime
                ColorRight = Color.Azure
            Else
                ColorLeft = Color.Lime
                ColorRight = Color.LightGoldenrodYellow
            End If
            picLeftIndecator.BackColor = ColorLeft
            picRightIndecator.BackColor = ColorRight
            ImageSwapFlag = False
        Else
            PicSupper.Image = CType(picRight.Image.Clone, Image)
            If Methed = CEnum.CompareMethed.vsFolders Then
                ColorLeft = Color.LightGoldenrodYellow
                ColorRight = Color.Lime

            Else
                ColorLeft = Color.Azure
                ColorRight = Color.Lime

            End If

            picRightIndecator.BackColor = ColorRight
            picLeftIndecator.BackColor = ColorLeft
            ImageSwapFlag = True
        End If

    End Sub

    ''' <summary>
    ''' Row count with thousands separators, for example "1,234件".
    ''' </summary>
    Private Sub DisplayMatchCount()
        lblLvCount.Text = lvMatch.Items.Count.ToString("#,##0件")
    End Sub


    ''' <summary>
    ''' One-shot: disables itself, registers this form with the file operations and the comparer,
    ''' sets CompareKind from Methed, and awaits the comparer's Start. Being Async, it returns
    ''' control to the UI loop, so the queue poll keeps running during the comparison.
    ''' </summary>
    Private Async Sub StartTimer_Tick(sender As Object, e As EventArgs) Handles StartTimer.Tick

        StartTimer.Enabled = False
        fMain.cFileOpe.fCompare = Me


        fMain.cImageCompare.CompareKind = Methed
        fMain.cImageCompare.fromCompare = Me

        Await fMain.cImageCompare.Start()

    End Sub

End Class
