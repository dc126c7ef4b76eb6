' Main window of the image manager: it holds the shared counters, flags and menu switches that the
' helper classes (each built with a reference to this form) read and write, and it runs start-up,
' shutdown and the folder-tree events. The constructor sets every field and creates the helpers,
' and Load then reads the settings and restores the window, counts, timer and last folder.
' Selecting a tree node sets CurrentPath and starts a ClassDiscover scan, and while a recursive
' scan runs the menus are locked through menuEnableChange. TotalFilesLock and TotalFoldersLock
' guard the counters that several threads change, and the progress setters marshal to the UI
' thread with Invoke. FormClosing cancels and waits for the background work, then saves the
' settings and statistics.
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form


#Region "変数宣言＆プロパティ"

    Public Property ConnectMultiMonitor As Boolean
    Public ReadOnly Property DisplayScreen As Screen
        Get
            ' Screen.FromControl returns the screen holding the largest part of the form, so on
            ' several monitors this follows the window; TView_AfterSelect uses it to place
            ' FrmAfterDiscover.
            Return Screen.FromControl(Me)
        End Get
    End Property
    ''' <summary>
    ''' Set in the constructor to Application.StartupPath with a trailing backslash, so callers can
    ''' append a file name directly.
    ''' </summary>
    Public ReadOnly Property ExecPath As String 'プログラム実行ディレクトリ名'
    Public Property CurrentPath As String   'カレントパス'
    ''' <summary>
    ''' Set in TView_AfterSelect from GetFolderNumber, using the de-formed form of CurrentPath.
    ''' </summary>
    Public Property CurrentPathNumber As Integer   'カレントパス'
    Public ReadOnly Property MaxVolumeFlag As Boolean
        Get
            ' LicenseVolume is 0 from the constructor until something sets it, and while it is 0
            ' this reads True even with no files.
            If TotalFiles >= LicenseVolume Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property   '最大登録数オーバーフラグ'
    Public WriteOnly Property TotalImageFileAddDelete As Long  '総画像登録数'
        Set(value As Long)
            ' TotalFiles is changed under TotalFilesLock so that concurrent adds and deletes from several
            ' threads are not lost. Pass a negative value to subtract. The display is refreshed
            ' after the lock is released.
            Threading.Monitor.Enter(TotalFilesLock)
            TotalFiles += value
            Threading.Monitor.Exit(TotalFilesLock)
            TotalFilesDisplay()
        End Set
    End Property
    Public WriteOnly Property FolderAddDeleteCount As Integer
        Set(value As Integer)
            ' As with the file count, the folder display is refreshed after TotalFoldersLock is released: it
            ' Invokes the UI thread, which may itself be waiting for TotalFoldersLock (GetFolderNumber).
            Threading.Monitor.Enter(TotalFoldersLock)
            TotalFolders += value
            Threading.Monitor.Exit(TotalFoldersLock)
            TolaFoldersCountDislay()
        End Set
    End Property
    Public WriteOnly Property FileGetInFolderAddDeleteCount As Integer
        Set(value As Integer)
            ' Unlike the two counters above, this takes no lock and only passes the value on to
            ' FolderInFilesCountDisplay.
            FolderInFilesCountDisplay(value)
        End Set
    End Property
    Public WriteOnly Property MaxReadBufferSet As Integer   'ReadBufferプログレスMAX値'
        Set(value As Integer)
            stsReadBufferProg.Maximum = value
        End Set
    End Property
    Public WriteOnly Property MaxWriteBufferSet As Integer   'WriteBufferプログレスMAX値'
        Set(value As Integer)
            ' The bar gets 10% headroom over the value given. For example, 100 gives a Maximum of
            ' 110, so a WriteBufferCount of 100 leaves the bar short of full and still orange.
            stsWriteBufferProg.Maximum = value * 1.1
        End Set
    End Property
    Public Property ReadBufferCount As Integer   'ReadBufferプログレスへの書き込み'
        Get
            Return ReadBufferUsedCount
        End Get
        Set(value As Integer)
            ' The value is clamped to the bar's Maximum, because setting a ProgressBar Value above
            ' Maximum throws; the Maximum is read on the calling thread before the Invoke.
            If value >= stsReadBufferProg.Maximum Then
                ReadBufferUsedCount = stsReadBufferProg.Maximum
            Else
                ReadBufferUsedCount = value
            End If
            ' Invoke runs the lambda on the UI thread and blocks the caller until it finishes, so
            ' worker threads can set this property. The colour shows cDiscover.ThinningFlag, and
            ' cDiscover must exist by then.
            Invoke(Sub()
                       stsReadBufferProg.Value = ReadBufferUsedCount
                       If cDiscover.ThinningFlag = True Then
                           stsReadBufferProg.ForeColor = Color.Black
                       Else
                           stsReadBufferProg.ForeColor = Color.FromArgb(128, 255, 128)
                       End If
                       StatusBar.Refresh()
                   End Sub)
        End Set
    End Property
    Public Property WriteBufferCount As Integer  'WriteBufferプログレスへの書き込み'
        Get
            Return WriteBufferUsedCount
        End Get
        Set(value As Integer)
            ' Clamped the same way as ReadBufferCount. Only a count that reaches the padded
            ' Maximum turns the bar black: with Maximum 110, counts of 110 or more are black and
            ' 109 is orange.
            If value >= stsWriteBufferProg.Maximum Then
                WriteBufferUsedCount = stsWriteBufferProg.Maximum
            Else
                WriteBufferUsedCount = value
            End If
            Invoke(Sub()
                       stsWriteBufferProg.Value = WriteBufferUsedCount
                       If WriteBufferUsedCount = stsWriteBufferProg.Maximum Then
                           stsWriteBufferProg.ForeColor = Color.Black
                       Else
                           stsWriteBufferProg.ForeColor = Color.FromArgb(255, 128, 0)
                       End If
                       ' DoEvents runs inside the Invoke on the UI thread and pumps pending
                       ' messages before the caller is released.
                       Application.DoEvents()
                   End Sub)
        End Set
    End Property
    Public WriteOnly Property LimitMemory As Long  'メモリ使用プログレス'
        Set(value As Long)
            MomoryLimit = value
        End Set
    End Property
    Public Property MemoryUsage As Long  'メモリ使用量'
        Get
            Return UseMemoryVolume
        End Get
        Set(value As Long)
            UseMemoryVolume = value
        End Set
    End Property
    Public ReadOnly Property FreeMemory As UInt64  '空きメモリー量'
        Get
            Return _Freememory
        End Get
    End Property
    Public ReadOnly Property MemoryLimitFlag As Boolean  'メモリーリミットまでの量'
        Get
            ' MomoryLimit starts at 0, so until LimitMemory is set any usage of 0 or more counts
            ' as over the limit.
            If MemoryUsage >= MomoryLimit Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    Public Property EndFlag As Boolean   '終了フラグ'
        Get
            Return _EndFlag
        End Get
        Set(value As Boolean)
            _EndFlag = value
        End Set
    End Property
    Public Property CutMenu As Boolean
        Get
            Return menuEdit_Cut.Enabled
        End Get
        Set(value As Boolean)
            menuEdit_Cut.Enabled = value
            contxtCut.Enabled = value
        End Set
    End Property
    Public Property PasteMenu As Boolean
        Get
            Return menuEdit_Paste.Enabled
        End Get
        Set(value As Boolean)
            menuEdit_Paste.Enabled = value
            contxtPaste.Enabled = value
        End Set
    End Property
    Public Property DeleteMenu As Boolean
        Get
            Return menuEdit_Delete.Enabled
        End Get
        Set(value As Boolean)
            menuEdit_Delete.Enabled = value
            contxtDelete.Enabled = value
        End Set
    End Property
    Public Property RenameMenu As Boolean
        Get
            Return menuEdit_Rename.Enabled
        End Get
        Set(value As Boolean)
            menuEdit_Rename.Enabled = value
            contxtRename.Enabled = value
        End Set
    End Property
    Public Property PropertyMenu As Boolean
        Get
            Return menuDisplay_Propaty.Enabled
        End Get
        Set(value As Boolean)
            menuDisplay_Propaty.Enabled = value
            contxtProperty.Enabled = value
        End Set
    End Property
    Public Property CreateFolderMenu As Boolean
        Get
            Return menuMakeFolder.Enabled
        End Get
        Set(value As Boolean)
            menuMakeFolder.Enabled = value
            menustripMakeFolder.Enabled = value
            btnMakeFolder.Enabled = value
        End Set
    End Property
    Public Property DeleteFolderMenu As Boolean
        Get
            Return menuDeleteFolder.Enabled
        End Get
        Set(value As Boolean)
            menuDeleteFolder.Enabled = value
            menustripDeleteFolder.Enabled = value
            btnDeleteFolder.Enabled = value
        End Set
    End Property
    Public Property RenameFolderMenu As Boolean
        Get
            Return menuRenameFolder.Enabled
        End Get
        Set(value As Boolean)
            menuRenameFolder.Enabled = value
            menustripRenameFolder.Enabled = value
            btnFolderRename.Enabled = value
        End Set
    End Property
    Public Property FileRenameMenu As Boolean
        Get
            Return menuEditFileNameSeq.Enabled
        End Get
        Set(value As Boolean)
            menuEditFileNameSeq.Enabled = value
        End Set
    End Property
    ''' <summary>
    ''' Locks or unlocks the window for a long run. It is False while a recursive discover runs and
    ''' True when that run is cancelled, and FormClosing refuses to close while it is False.
    ''' </summary>
    Public Property menuEnableChange As Boolean
        Get
            Return _menuEnableChange
        End Get
        Set(value As Boolean)
            _menuEnableChange = value
            ' This branch turns the three folder buttons back on directly but leaves the
            ' create-folder menu items as they are. MenuEditEnable then sets delete and rename
            ' (menu items and buttons) from the length of CurrentPath.
            If value = True Then
                menuBar.Enabled = True
                ControlBox = True
                VScrollBar.Visible = True
                btnExpand.Enabled = True
                btnNegative.Enabled = True

                btnFolderRename.Enabled = True
                btnMakeFolder.Enabled = True
                btnDeleteFolder.Enabled = True
                MenuEditEnable()
            Else
                menuBar.Enabled = False
                ControlBox = False
                VScrollBar.Visible = False
                btnExpand.Enabled = False
                btnNegative.Enabled = False

                ' These setters turn off the menu items and toolstrip entries as well as the
                ' buttons that the next lines switch off again.
                CreateFolderMenu = False
                DeleteFolderMenu = False
                RenameFolderMenu = False
                btnFolderRename.Enabled = False
                btnMakeFolder.Enabled = False
                btnDeleteFolder.Enabled = False

                MenuEditEnable()
            End If
        End Set
    End Property
    Private Sub MenuEditEnable()
        ' CurrentPath must not be Nothing here. A path of up to three characters ("PC\", "C:\", the
        ' root "/" under Mono on Linux) disables folder delete, folder rename and FileRenameMenu;
        ' any longer one enables them.
        If CurrentPath.Length <= 3 Then
            DeleteFolderMenu = False
            RenameFolderMenu = False
            FileRenameMenu = False
        Else
            DeleteFolderMenu = True
            RenameFolderMenu = True
            FileRenameMenu = True
        End If
    End Sub
    Public ReadOnly Property CpuCount As Integer
        Get
            Return Environment.ProcessorCount
        End Get
    End Property
    ''' <summary>
    ''' Passes the flag to NotifyIcon(value); the property keeps no value of its own.
    ''' </summary>
    Public WriteOnly Property NotifyIconDisplay() As Boolean
        Set(value As Boolean)
            NotifyIcon(value)
        End Set
    End Property

    ''' <summary>
    ''' Fields are reset before InitializeComponent, and the helper classes are built after it,
    ''' because each takes this form and may touch its controls. cSetting and cCommon come first,
    ''' since WorkDir below needs cCommon.PathForming. cImageCompare and cDiscover stay Nothing here
    ''' and are created late in Load.
    ''' </summary>
    Public Sub New()

        TotalFiles = 0
        TotalFolders = 0
        ReadBufferUsedCount = 0
        WriteBufferUsedCount = 0

        UseMemoryVolume = 0
        MomoryLimit = 0
        _Freememory = 0

        EditionName = ""
        ' The same six extensions in two forms: wildcard patterns for directory searches, and
        ' dotted suffixes for comparing against a file's extension.
        Ext = {"*.JPG", "*.JPEG", "*.PNG", "*.GIF", "*.BMP", "*.TIF"}
        Extentions = {".JPG", ".JPEG", ".PNG", ".GIF", ".BMP", ".TIF"}

        bFont = New Font("ＭＳ ゴシック", 11.25)
        lFont = New Font("ＭＳ ゴシック", 14.25)
        cTView = Nothing
        cCommon = Nothing
        cSetting = Nothing
        cFSysWatch = Nothing
        cDirectoryIO = Nothing
        cThbnail = Nothing
        cDB = Nothing
        cCompSet = Nothing
        cCConfig = Nothing
        cLicense = Nothing
        cRNConfig = Nothing
        cSSConfig = Nothing
        cSysConfig = Nothing
        cMoveFolder = Nothing
        cGolbalContant = Nothing
        cFunDisp = Nothing
        cDiscover = Nothing
        cFMExc = Nothing
        cSort = Nothing
        cFileOpe = Nothing
        cImageCompare = Nothing
        cWebClient = Nothing
        cBackCleaner = Nothing
        fCompareCacheSav = Nothing

        WorkDir = Nothing
        FourceEndFlag = False

        targetOld = Nothing
        FSWatcher = Nothing
        FSWatcerEnableFlag = False

        MultiMonitor = Screen.AllScreens
        ConnectMultiMonitor = False

        Init = True
        LicenseVolume = 0
        picMask = New PictureBox
        OverLapImg = Nothing
        DatabaseMaintenanceAtEnd = False


        ' The lock objects exist before any helper or thread can use them; TotalFilesLock and
        ' TotalFoldersLock back the counter setters above.
        Obj01 = New Object
        Obj02 = New Object
        TotalFoldersLock = New Object
        Obj04 = New Object
        SoundLock = New Object
        TotalFilesLock = New Object

        _menuEnableChange = True
        Dlt = 0
        OldTime = ""
        MonitorResolution = ""
        OldMonitorResolution = ""

        ThumbnailSize = CEnum.ThumbnailBoxSize.Medium
        DateFormat = {"yyyy/MM/dd HH:mm:ss",
                      "HH:mm:ss",
                      "yyyy/MM/dd",
                      "yyyyMMddHHmm",
                      "yyyyMMddHHmmss",
                      "HH:mm",
                      "yyyyMMdd_HHmm"}

        ' VB array bounds are upper indexes, so this is a one-element counter array and
        ' LicenseServer below holds two strings.
        PerCnts = New Diagnostics.PerformanceCounter(0) {}
        NewsServer = Nothing
        LicenseServer = New String(1) {}

        ImageSearch_isRun = False
        ImageCompare_isRun = False
        ImageQuickSearch_isRun = False

        TotalVolumeAtSatrt = 0

        InitializeComponent()

        _ExecPath = Application.StartupPath & "\"
        cSetting = New ClassSetting(Me)
        cCommon = New ClassCommon(Me)

        cGolbalContant = New ClassGlobalConstant(Me)
        cTView = New ClassTreeView(Me)
        cFSysWatch = New ClassFilesystemWatcher(Me)
        cDirectoryIO = New ClassDirectoryIO(Me)
        cThbnail = New ClassThumbnail(Me)
        cDB = New ClassDataBase(Me)
        cCompSet = New ClassCompareSetting(Me)
        cCConfig = New ClassCompareConfig(Me)
        cRNConfig = New ClassRenameConfig(Me)
        cSSConfig = New ClassSlidShowConfig(Me)
        cSysConfig = New ClassSystemConfig(Me)
        cMoveFolder = New ClassMoveFolder(Me)
        cFunDisp = New ClassFunctionDisplay(Me)
        cFMExc = New ClassFileMoveExclusion(Me)
        cLicense = New ClassLicense(Me)
        cSort = New ClassSort(Me)
        cFileOpe = New ClassFileOperation(Me)
        cWebClient = New ClassWebClient(Me)
        cWeb = New ClassWeb(Me)

        cNewLicense = New ClassNewLicense(Me)

        Act = New ActivityRec

        SortOrderKind = cThbnail.OrderName(CEnum.OderNo.NameAsc)  'Orderの初期値を一応セット

        WorkDir = cCommon.PathForming(System.IO.Path.GetTempPath())

        DiscoverAfterDisposal = CEnum.AfterDisposal.None
        ' Runs last, so the command-line handling can rely on every helper created above.
        Get_CommandLine_Args()

    End Sub

#End Region

#Region "イベントハンドラー"


    Private Sub FrmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cCommon.LogWrite("=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=--=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-", CEnum.LogLvl.Outline)
        cCommon.LogWrite("プログラム起動 " & cCommon.GetVersion(), CEnum.LogLvl.Outline)
        Act.StartTime = Now

        'フォームのちらつき防止'
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)

        ' Settings are loaded before anything reads cSetting. A failed load throws out of Load and
        ' the remaining start-up does not run.
        If cSetting.Load() Then
            cCommon.LogWrite("設定ファイルを読み込みました。", CEnum.LogLvl.Outline)
        Else
            Throw New Exception("設定ファイルの読み込みに失敗しました。")
        End If

        'ライセンスの確認'
        CheckLicense()

        'データベースのバージョンのチェック'
        CheckDB_Version()

        'TVIewの初期化'
        Location = New Point(cSetting.FrmMainLocationX, cSetting.FrmMainLocationY)
        ' FormClosing stores -1/-1 when the window was maximized, so that pair restores a
        ' maximized window and any other pair is an explicit size.
        If cSetting.FrmMainSizeX = -1 And cSetting.FrmMainSizeY = -1 Then
            WindowState = FormWindowState.Maximized
        Else
            Size = New Size(cSetting.FrmMainSizeX, cSetting.FrmMainSizeY)
        End If
        SplitContainer.SplitterDistance = cSetting.SplitSpace

        cTView.Resized()
        cTView.TViewCreate()

        menuSettingDragImage.Checked = cSetting.DragImage

        MyNameDisplay()

        '画像データ＆設定’
        cSysConfig.Load()
        cSSConfig.Load()
        cMoveFolder.Load()

        cFMExc.Load()

        ' Clearing Init ends the early return in SizeChanged, SplitterMoved and TView_AfterSelect.
        ' Layout events raised before this point are ignored.
        Init = False

        If cSetting.Style = 1 Then
            menuStyleExplorer.Checked = True
        ElseIf cSetting.Style = 2 Then
            menuStyleSimple.Checked = True
        Else
            menuStyleClassic.Checked = True
        End If

        ImageSizeSet(cSetting.PicBoxSize)

        '画面表示'
        If cSetting.FunctionDisplay = True Then
            cFunDisp.FunctionDisplayFlag = True
            cFunDisp.Display()
            cFunDisp.FunctionValueDisplay(CEnum.ControlKey.None)
        Else
            cFunDisp.FunctionDisplayFlag = False
        End If

        If cSetting.MenuDisplay Then
            'Yes'
        Else
            menuBar.Visible = False
        End If

        cThbnail.Initialize()

        picMask.SizeMode = PictureBoxSizeMode.Normal
        picMask.Visible = False
        TView.Controls.Add(picMask)

        ' MultiMonitor was captured from Screen.AllScreens in the constructor, so this reflects
        ' the monitors present at start-up.
        If MultiMonitor.Count = 1 Then
            ConnectMultiMonitor = False
        Else
            '複数モニタを接続'
            ConnectMultiMonitor = True

        End If
        ControlKey = CEnum.ControlKey.None

        cCommon.InitImage()

        menuCompare.Enabled = False

        ' Showing the form first lets the wait message below appear while the folder and file
        ' totals are counted.
        Me.Show()

        MessageDisplay("登録ファイル数を求めています。しばらくお待ちください。", False)

        TotalFolders = cDB.GetFilderVolume()
        TolaFoldersCountDislay()

        GetVolume()

        ' The file total at start-up is kept apart from TotalFiles, which the add and delete
        ' setters change later.
        TotalVolumeAtSatrt = TotalFiles

        ' Created only after the counts are taken. Until then cDiscover is Nothing, and
        ' TView_AfterSelect replaces it only once it exists.
        cImageCompare = New ClassImageCompare(Me)
        cDiscover = New ClassDiscover(Me)

        menuEditReScan.Enabled = True

        FileSystemWatcher_Init()

        ' A user number exactly ten characters long disables the move-license menu item.
        If cLicense.UserInfo.UserNo.Length = 10 Then
            menuLicense_MoveLicense.Enabled = False
        End If
        StartBackgroudCleaner()

        ' A System.Threading.Timer calls TimerDisplay on a thread-pool thread, not the UI thread.
        ' Change(0, 1000) fires it at once and then every second until FormClosing stops it.
        DisplayTimer = New Threading.Timer(New Threading.TimerCallback(AddressOf TimerDisplay))

        '最初にStatusBarのTimeとFreeMemをタイマーにより更新'
        DisplayTimer.Change(0, 1000)

        cWeb.GetNews()

        'お知らせの確認及び表示'
        If stsNotify.Enabled Then
            MessageDisplay("★★★新しいお知らせがあります★★★", True)
        Else
            MessageDisplay("起動しました。", False)
            PlaySound(CEnum.SoundEffect.Ready)
        End If

        ' The last folder saved in settings is restored between the two TViewOverlapImage calls.
        TViewOverlapImage(True)
        TViewRecover(cSetting.BeforPath)
        TViewOverlapImage(False)

    End Sub
    Private Sub FrmMain_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged

        If Init = True Then
            'イニットされていない場合無視'
        Else
            ' The image panel is hidden and layout is suspended while the tree, function display,
            ' panel position and thumbnails are recomputed, then everything is shown again in one
            ' pass.
            Me.SuspendLayout()
            pnlImage.Visible = False
            pnlImage.Refresh()

            Me.cTView.Resized()
            cFunDisp.Display()
            cFunDisp.FunctionValueDisplay(CEnum.ControlKey.None)
            SetLocationInfo()
            cThbnail.ReDisplay()
            pnlImage.Visible = True
            Me.ResumeLayout(False)

        End If
    End Sub
    Private Sub FrmMain_Move(sender As Object, e As EventArgs) Handles MyBase.Move

        ' Each Move sorts the current screen into the "4K" or "2K" class and applies the matching
        ' font, lFont (14.25) or bFont (11.25), to the tree and the menu bar.
        Dim dsp As Screen = Screen.FromControl(Me)

        ' Either dimension above 2000 pixels counts as "4K" and gets the larger font.
        ' OldMonitorResolution starts as "", so the first Move always applies a font. Later
        ' moves within the same class return early and skip the status bar and function display
        ' relayout.
        If dsp.Bounds.Width > 2000 Or dsp.Bounds.Height > 2000 Then
            If Me.OldMonitorResolution = "4K" Then
                Return
            Else
                MonitorResolution = "4K"

                TView.Font = lFont
                menuBar.Font = lFont
                Me.OldMonitorResolution = "4K"

            End If
        Else
            If Me.OldMonitorResolution = "2K" Then
                Return
            Else
                MonitorResolution = "2K"

                TView.Font = bFont
                menuBar.Font = bFont
                Me.OldMonitorResolution = "2K"

            End If
        End If

        ' Reached only when the resolution class changed, so the status bar and function display
        ' are relaid out once per change.
        StatusBarSizeChenge()

        cFunDisp.Display()

    End Sub
    Private Sub FrmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' A Windows shutdown, or a close while DiscoverAfterDisposal is set, skips the
        ' confirmation and the menu-lock check and goes straight to the shutdown steps.
        If e.CloseReason = CloseReason.WindowsShutDown Then
            'Windowｓのシャットダウンに伴う終了の場合は無視
        Else
            If DiscoverAfterDisposal <> CEnum.AfterDisposal.None Then
                '後処理実行中の終了の場合は無視'
            Else


                ' When menus are locked (menuEnableChange False, which also hides the close box),
                ' the close is cancelled until the run that locked them ends or is cancelled.
                If menuEnableChange Then
                    If FourceEndFlag Then
                        '強制終了の場合は確認しない'
                    Else
                        If MessageBox.Show("終了しても良いですか？", "終了確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                            e.Cancel = True
                            Return
                        End If
                    End If
                Else
                    e.Cancel = True
                    Return
                End If
            End If
        End If


        ' Shutdown order: stop the discover scan, the display timer, the background cleaner and
        ' the file watcher; offer to save the compare cache; save window geometry and settings;
        ' record statistics; then wait for the cleaner and the database to go idle.
        MessageDisplay("終了処理を開始しました。", False)

        cCommon.DoEvents()

        ' The forced cancel is polled every 50 ms on the UI thread with no timeout, so closing
        ' waits for the scan to end before anything else is torn down.
        If cDiscover.isRun Then
            cDiscover.FourceCancel = True
            cCommon.LogWrite("画像発見に強制終了指示を送出しました。", CEnum.LogLvl.Outline)
            Do

                System.Threading.Thread.Sleep(50)

            Loop While cDiscover.isRun
        End If
        ' The timer is stopped and disposed before EndFlag is set; EndFlag is marked for the
        ' timer.
        DisplayTimer.Change(Threading.Timeout.Infinite, Threading.Timeout.Infinite)
        DisplayTimer.Dispose()

        EndFlag = True  'タイマー用'
        If cBackCleaner.isRun Then
            cBackCleaner.Cancel = True
        End If
        FileSystemWatcher_End()

        ' The compare-cache save dialog is skipped on a Windows shutdown.
        If e.CloseReason = CloseReason.WindowsShutDown Then
        Else
            If cImageCompare.NearImageUpdateFlag Then
                Using f As New frmSaveCompareCache(Me)
                    f.ShowDialog()
                End Using
            End If
        End If

        cSetting.SplitSpace = SplitContainer.SplitterDistance
        cSetting.FrmMainLocationX = Location.X
        cSetting.FrmMainLocationY = Location.Y
        ' When maximized, -1/-1 is stored instead of the size, and Load reads that pair back as
        ' maximized.
        If WindowState = FormWindowState.Maximized Then
            cSetting.FrmMainSizeX = -1
            cSetting.FrmMainSizeY = -1
        Else
            cSetting.FrmMainSizeX = Size.Width
            cSetting.FrmMainSizeY = Size.Height
        End If
        If CurrentPath Is Nothing Then
            cSetting.BeforPath = ""
        Else
            cSetting.BeforPath = CurrentPath
        End If
        If cSetting.NeedSave Then
            ' A failed save throws ApplicationException, so the overlay dispose, statistics,
            ' cleaner wait and database wait after it do not run.
            If cSetting.Save = False Then
                Throw New ApplicationException("設定ファイルを書き込めません。")
            Else
                cCommon.LogWrite("設定値を保存しました。", CEnum.LogLvl.Outline)
            End If
        End If
        If OverLapImg Is Nothing Then
            'Non'
        Else
            OverLapImg.Dispose()
        End If
        Act.FinishTime = Now()
        Act.TotalVolume = TotalFiles
        Act.CacheVolume = cImageCompare.NearImageDic.Count
        ' The hit rate is a percentage with a guard for no accesses. For example, 30 hits out of
        ' 120 accesses gives 3000 / 120 = 25.
        If cImageCompare.CacheAccessCount = 0 Then
            Act.HitRate = 0
        Else
            Act.HitRate = (cImageCompare.CacheHitCount * 100) / cImageCompare.CacheAccessCount
        End If
        If cDB.SaveAct = True Then
            cCommon.LogWrite("統計情報の保存成功", CEnum.LogLvl.Outline)
        End If

        ' Cancel is set again here, even if the cleaner was not running earlier, and then the loop
        ' polls every 100 ms until it stops.
        cBackCleaner.Cancel = True
        If cBackCleaner.isRun Then
            Do While cBackCleaner.isRun
                cCommon.Sleep(100)
            Loop
        End If

        cCommon.LogWrite("データベースの接続切断開始", CEnum.LogLvl.Outline)

        ' Waits with no timeout until cDB reports that the database is no longer in use, so the
        ' log line after it marks a quiet database.
        Do While cDB.isUseDatabae()

            System.Threading.Thread.Sleep(50)

        Loop
        cCommon.LogWrite("データベースの接続終了", CEnum.LogLvl.Outline)
        Select Case e.CloseReason
            Case CloseReason.ApplicationExitCall
                cCommon.LogWrite("プログラムコードによる終了", CEnum.LogLvl.Outline)
            Case CloseReason.FormOwnerClosing
                cCommon.LogWrite("フォームが閉じらることによる終了", CEnum.LogLvl.Outline)
            Case CloseReason.MdiFormClosing
                cCommon.LogWrite("MDIの親フォームが閉じらることによる終了", CEnum.LogLvl.Outline)
            Case CloseReason.TaskManagerClosing
                cCommon.LogWrite("タスクマネージャからプロセスが終了させられた", CEnum.LogLvl.Outline)
            Case CloseReason.UserClosing
                cCommon.LogWrite("ユーザー操作による終了", CEnum.LogLvl.Outline)
            Case CloseReason.WindowsShutDown
                cCommon.LogWrite("OSのシャットダウンによる終了", CEnum.LogLvl.Outline)
            Case CloseReason.None
                cCommon.LogWrite("未知の理由による終了", CEnum.LogLvl.Outline)
            Case Else
                cCommon.LogWrite("不明な理由による終了", CEnum.LogLvl.Outline)
        End Select


        cCommon.LogWrite("終了しました。", CEnum.LogLvl.Outline)
    End Sub


    <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.Demand, Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        'フォームサイズの変更を抑止する'
        If m.Msg = &HA3 AndAlso _FixWindowSize = True Then
            m.Result = IntPtr.Zero
            Return
        End If

        MyBase.WndProc(m)
    End Sub


#End Region

    Public Sub MyNameDisplay()
        Dim mPath As String = String.Empty

        ' In VB a Nothing string compares equal to "", so a Nothing CurrentPath also leaves the
        ' path out of the title.
        If CurrentPath = "" Or CurrentPath = String.Empty Then
            'Non'
        Else
            mPath = cCommon.PathDeForming(CurrentPath)
        End If
        ' The title is rebuilt from the version, edition name, de-formed path and sort order, so
        ' it is called again whenever CurrentPath or SortOrderKind changes.
        Me.Text = "ZALVERO " & cCommon.GetVersion & "   " & EditionName & "　　" & mPath & "  " & SortOrderKind

    End Sub

    Private Sub SetLocationInfo()
        '画像表示エリアの位置情報を取得して保存'
        Dim lPoint As Point
        Dim lScreen As Point
        lPoint = New Point(0, 0)
        ' The client origin of pnlRight is converted to screen coordinates, so PanelLocation holds
        ' a screen rectangle. For example, a panel at screen (300,120) sized 800x600 gives Top
        ' 120, Bottom 720, Left 300, Right 1100.
        lScreen = pnlRight.PointToScreen(lPoint)
        PanelLocation.Top = lScreen.Y
        PanelLocation.Bottom = lScreen.Y + pnlRight.Height

        PanelLocation.Left = lScreen.X
        PanelLocation.Right = lScreen.X + pnlRight.Width

    End Sub

    Private Sub SplitContainer_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer.SplitterMoved
        If Init = True Then
            'イニットされていない場合無視'
        Else
            cTView.Resized()
            cFunDisp.Display()

            cThbnail.ReDisplay()

        End If
    End Sub

    Public Sub BottonLocationChange()
        Dim SplitLength As Integer = SplitContainer.SplitterDistance
        Dim bWidth As Integer = btnExpand.Width
        ' Five buttons of equal width get six equal gaps across the splitter width, and VB's "/"
        ' yields a Double that is rounded into the Integer. With a distance of 400 and a width of
        ' 40, space is 200/6 ≈ 33, placing the buttons at x = 33, 106, 179, 252 and 325.
        Dim space As Integer = (SplitLength - (bWidth * 5)) / 6
        Dim y As Integer = btnExpand.Location.Y
        Dim bLocation As Point = New Point(space, y)
        btnExpand.Location = bLocation
        bLocation = New Point((2 * space) + bWidth, y)
        btnNegative.Location = bLocation
        bLocation = New Point((3 * space) + (bWidth * 2), y)
        btnFolderRename.Location = bLocation
        bLocation = New Point((4 * space) + (bWidth * 3), y)
        btnMakeFolder.Location = bLocation
        bLocation = New Point((5 * space) + (bWidth * 4), y)
        btnDeleteFolder.Location = bLocation
    End Sub

    Private Sub btnMakeFolder_Click(sender As Object, e As EventArgs) Handles btnMakeFolder.Click

        ' The toolbar buttons delegate to the menu items, so each action has a single handler
        ' whichever control starts it.
        menuMakeFolder.PerformClick()

    End Sub

    Private Sub btnDeleteFolder_Click(sender As Object, e As EventArgs) Handles btnDeleteFolder.Click
        menuDeleteFolder.PerformClick()
    End Sub

    Private Sub btnFolderNameChang_Click(sender As Object, e As EventArgs) Handles btnFolderRename.Click
        menuRenameFolder.PerformClick()

    End Sub

    Private Sub stsCancel_Click(sender As Object, e As EventArgs) Handles stsCancel.Click

        ' Clears any pending after-discover action and flags the scan to cancel. If no scan is
        ' running, CancelRequestErase is set as well.
        DiscoverAfterDisposal = CEnum.AfterDisposal.None
        cDiscover.CancelAction = True
        cCommon.LogWrite("画像取込みキャンセルボタンが押された", CEnum.LogLvl.Outline)

        stsCancel.BackColor = SystemColors.Control
        If cDiscover.isRun = False Then

            cDiscover.CancelRequestErase = True
        End If

    End Sub
    Private Sub VScrollBar_ValueChanged(sender As Object, e As EventArgs) Handles VScrollBar.ValueChanged
        ' Every change of the scroll value redraws the thumbnails through cThbnail.Display.
        cThbnail.Display()
    End Sub

    Private Sub stsNotify_Click(sender As Object, e As EventArgs) Handles stsNotify.Click
        Using frm As New frmNews(Me)
            frm.ShowDialog()

        End Using
    End Sub

    Public Sub TView_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TView.AfterSelect
        If Init = True Then
            'forms initializes section'
            Return
        End If

        cThbnail.EraseImage(True)

        ' The selected node's tree path becomes CurrentPath, and the folder number is looked up
        ' from its de-formed form.
        CurrentPath = cCommon.GetPathWithTreeView(TView.SelectedNode.FullPath)
        CurrentPathNumber = GetFolderNumber(cCommon.PathDeForming(CurrentPath))

        MyNameDisplay()

        ' Each selection gets a fresh ClassDiscover, so flags such as CancelAction left from the
        ' previous scan do not carry over.
        If cDiscover IsNot Nothing Then
            cDiscover = Nothing
            cDiscover = New ClassDiscover(Me) 'ClassDiscoverインスタンス'
        End If

        ' "Single" starts the scan at once. In any other mode a confirmation dialog is shown
        ' first, placed at the top-left of the screen holding the form.
        If stsSearchMode.Text = "Single" Then
            cDiscover.SingleFolderFlag = True

        Else
            'Recursive mode'　'後処理 Or 検索中 Or 停止中'
            cDiscover.SingleFolderFlag = False
            Using f As New FrmAfterDiscover(Me)
                f.Location = DisplayScreen.Bounds.Location
                f.ShowDialog()   '確認のためのフォーム表示'
                ' On cancel, the mode returns to Single, the cancel button is dimmed and menus are
                ' unlocked, and no scan starts. Otherwise menus are locked and the gold cancel
                ' button is enabled until the scan ends or is cancelled.
                If f.CancelAction Then
                    stsCancel.BackColor = SystemColors.Control
                    stsSearchMode.Text = "Single"
                    stsCancel.Enabled = False
                    menuEnableChange = True
                    Return
                Else
                    TViewOverlapImage(True)
                    cThbnail.EraseImage(True)
                    stsCancel.BackColor = Color.Gold
                    stsCancel.Enabled = True
                    menuEnableChange = False
                End If

            End Using
        End If
        cDiscover.Start(CurrentPath)

    End Sub
    Private Sub TView_BeforeExpand(sender As Object, e As TreeViewCancelEventArgs) Handles TView.BeforeExpand
        ' The wait cursor covers the tree's lazy loading of child nodes in
        ' cTView.TView_BeforeExpand.
        Me.Cursor = Cursors.WaitCursor
        cTView.TView_BeforeExpand(e)
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub btnExpand_Click(sender As Object, e As EventArgs) Handles btnExpand.Click
        cCommon.LogWrite("TView展開ボタンが押された", CEnum.LogLvl.Outline)
        If TView.SelectedNode Is Nothing Then
            Return
        End If
        If TView.SelectedNode.IsExpanded = True Then
            'Non'
        Else
            TView.SelectedNode.Expand()
        End If

    End Sub
    Private Sub btnNegative_Click(sender As Object, e As EventArgs) Handles btnNegative.Click
        cCommon.LogWrite("TView折畳ボタンが押された", CEnum.LogLvl.Outline)
        ' Collapses the parent, which folds away the level holding the selection; a root node or
        ' no selection does nothing.
        If TView.SelectedNode Is Nothing OrElse TView.SelectedNode.Parent Is Nothing Then
            Return
        End If
        If TView.SelectedNode.Parent.IsExpanded Then
            TView.SelectedNode.Parent.Collapse()
        End If
    End Sub

    Private Sub TView_DragOver(sender As Object, e As DragEventArgs) Handles TView.DragOver

        If TView.AllowDrop Then
            Dim node As TreeNode

            ' The Move effect is set whenever AllowDrop is on, even over empty space or over the
            ' current folder.
            e.Effect = DragDropEffects.Move


            Dim tree As TreeView = DirectCast(sender, TreeView)
            ' DragEventArgs X and Y are screen coordinates, so they are converted to tree client
            ' coordinates before the hit test.
            node = tree.GetNodeAt(tree.PointToClient(New Point(e.X, e.Y)))

            Dim TreeFullPath As String = String.Empty
            If Not node Is Nothing Then
                ' The node's folder as GetPathWithTreeView gives it, e.g. "PC\Data (D:)\Photos"
                ' becomes "D:\Photos".
                TreeFullPath = cCommon.PathDeForming(cCommon.GetPathWithTreeView(node.FullPath))
            End If


            ' Only a node other than the current folder is highlighted. Dropping onto the folder
            ' already shown is not highlighted.
            If node IsNot Nothing AndAlso TreeFullPath <> cCommon.PathDeForming(CurrentPath) Then

                node.BackColor = Color.LightBlue

                ' The previous target is reset to white when the cursor reaches a different node.
                ' On the first hover targetOld is Nothing, and the NullReferenceException is
                ' caught and ignored; any exception other than the two caught types is rethrown.
                Try
                    If targetOld.FullPath <> node.FullPath Then
                        'ドラックカーソルの現在位置と異なる場合は色を元に戻す'
                        targetOld.BackColor = Color.White
                    End If

                Catch ax As InvalidOperationException
                    'System.InvalidOperationExceptionとは合致せず'
                Catch ase As NullReferenceException
                    'System.NullReferenceExceptionとは合致せず'
                Catch ae As Exception
                    'それ以外の例外発生時'
                    Throw
                End Try
                targetOld = node
                ' Enabled on each hover over a new valid target; its Tick handler does the
                ' follow-up work.
                TimerTViewMouseOver.Enabled = True

            End If

        End If


    End Sub

End Class
