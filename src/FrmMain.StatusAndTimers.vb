' Partial form code that handles menu and context-menu commands, lays out and updates the status
' bar, runs the form's timers, manages the folder watcher, and checks the license and database
' version. Status-bar updates go through Invoke so that code on other threads can call them, and
' several of these updates swallow any exception. FileSystemWatcher_Init must build FSWatcher
' before FileSystemWatcher_Start or FileSystemWatcher_Stop touch it. FileSystemWatcher_End tears
' it down only while FSWatcerEnableFlag is set. Long operations such as the image search dialog
' stop the watcher first and restart it on CurrentPath afterwards. CheckLicense sets
' LicenseVolume, which TotalFilesDisplay later uses as the divisor for the file-count gauge.
Imports System.IO
Imports System.Threading

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Private Sub menuImageSearch_Click(sender As Object, e As EventArgs) Handles menuImageSearch.Click
        ' Only one search may run at a time: a running discovery, image search or image compare
        ' blocks a new one with a beep and a warning box.
        If cDiscover.isRun = True Or ImageSearch_isRun = True Or ImageCompare_isRun = True Then
            Beep()
            MessageBox.Show("類似画像検索が、既に進行中です。", "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' The flag stays set for the whole dialog, so a second click during it is rejected by the
        ' check above. Every exit path below clears it again.
        ImageSearch_isRun = True

        ' The watcher is off while the compare setting dialog is open, so folder changes made
        ' meanwhile do not queue imports. Both exit paths restart it on CurrentPath.
        FileSystemWatcher_Stop()

        VScrollBar.Visible = False

        cFunDisp.FunctionValueDisplay(CEnum.ControlKey.None)

        Using frmCS As New FrmCompareSetting(Me)
            frmCS.Location = DisplayScreen.Bounds.Location
            frmCS.ShowDialog()
            ' When the dialog reports that no node was chosen, the form is put back the way it was
            ' and the compare counter is left unchanged. Leaving the Using block by Exit Sub still
            ' disposes the dialog.
            If frmCS.NotSelectNode = True Then
                FileSystemWatcher_Start(CurrentPath)
                VScrollBar.Visible = True
                ImageSearch_isRun = False
                Exit Sub
            End If
        End Using


        ' The counter is incremented only after the dialog has closed with a node selected.
        Act.ImageCompareCount += 1

        TView.Focus()

        FileSystemWatcher_Start(CurrentPath)

        VScrollBar.Visible = True
        ImageSearch_isRun = False

    End Sub

    Private Sub menuSlidshow_SingleFolder_Click(sender As Object, e As EventArgs) Handles menuSlidshow_SingleFolder.Click

        ' A slideshow of the current folder needs at least one loaded thumbnail. With an empty
        ' list the user is told to pick a folder with images, and nothing starts.
        If cThbnail.ThumbnailList.Count = 0 Then
            MessageBox.Show("画像のあるフォルダを選択してから、" & vbCrLf &
                            "実行してください。", "スライドショー", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If (Not cSlidshow Is Nothing) Then
            cSlidshow = Nothing
        End If
        ' Any earlier slideshow object is replaced by a new one for the current folder. Init must
        ' be called before TimerDisplay can drive playback through PlaySlidShow.
        cSlidshow = New ClassSlidshow(Me, CEnum.SlidshowTarget.Current)
        cSlidshow.Init()

    End Sub

    Private Sub menuSlidshow_Allfile_Click(sender As Object, e As EventArgs) Handles menuSlidshow_Allfile.Click
        If (Not cSlidshow Is Nothing) Then
            cSlidshow = Nothing
        End If
        ' Same replacement as the single-folder case, but targeting all images and with no check
        ' that thumbnails are loaded.
        cSlidshow = New ClassSlidshow(Me, CEnum.SlidshowTarget.AllImages)
        cSlidshow.Init()
    End Sub

    Private Sub menuMentenance_Click(sender As Object, e As EventArgs) Handles menuMentenance.Click
        Using f As New FrmDatabaseMaintenan(Me)
            f.ShowDialog()
        End Using
    End Sub

    Private Sub menuHelp_Use_Click(sender As Object, e As EventArgs) Handles menuHelp_Use.Click
        cWeb.Help()
    End Sub

    Private Sub menuHelp_Version_Click(sender As Object, e As EventArgs) Handles menuHelp_Version.Click
        Using f As New FrmVersion(Me)
            f.Location = DisplayScreen.Bounds.Location
            f.ShowDialog()
        End Using
    End Sub

    Private Sub mneu_License_GetLicense_Click(sender As Object, e As EventArgs) Handles mneu_License_GetLicense.Click
        cWeb.Goto_PurchasePage()
    End Sub

    Private Sub menuLicense_MoveLicense_Click(sender As Object, e As EventArgs) Handles menuLicense_MoveLicense.Click
        Using f As New FrmMoveLicense(Me)
            f.ShowDialog()
        End Using
    End Sub

    Private Sub menustripCreateSubfolder_Click(sender As Object, e As EventArgs) Handles menustripMakeFolder.Click
        ' These strip items forward to the main menu items through PerformClick, so each action
        ' has a single handler.
        menuMakeFolder.PerformClick()
    End Sub

    Private Sub menustripDeleteFolder_Click(sender As Object, e As EventArgs) Handles menustripDeleteFolder.Click
        menuDeleteFolder.PerformClick()
    End Sub

    Private Sub menustripRenameFolder_Click(sender As Object, e As EventArgs) Handles menustripRenameFolder.Click
        menuRenameFolder.PerformClick()
    End Sub

    Private Sub contxtCut_Click(sender As Object, e As EventArgs) Handles contxtCut.Click
        cThbnail.Cut()
    End Sub

    Private Sub contxtPaste_Click(sender As Object, e As EventArgs) Handles contxtPaste.Click
        cThbnail.Paste()
    End Sub

    Private Sub contxtDeleteToTrash_Click(sender As Object, e As EventArgs) Handles contxtDelete.Click
        ' Delete and Property forward to their main menu counterparts, while cut, paste and rename
        ' call the thumbnail object directly.
        menuEdit_Delete.PerformClick()
    End Sub

    Private Sub contxtRename_Click(sender As Object, e As EventArgs) Handles contxtRename.Click
        cThbnail.ReNameOne()
    End Sub

    Private Sub contxtProperty_Click(sender As Object, e As EventArgs) Handles contxtProperty.Click
        menuDisplay_Propaty.PerformClick()
    End Sub

    ''' <summary>
    ''' Picks one of two fixed layouts. For "2K" it uses bFont with items 18 to 24 pixels high. For
    ''' anything else it uses lFont with items 23 to 30 pixels high. The image panel is then resized
    ''' to fit under the function-key row.
    ''' </summary>
    Private Sub StatusBarSizeChenge()
        If MonitorResolution = "2K" Then
            StatusBar.Font = bFont
            StatusBar.Height = 24

            stsTotalVolume.Font = bFont
            stsTotalVolume.Height = 19

            stsDirNum.Font = bFont
            stsDirNum.Size = New Size(48, 19)

            stsFileCount.Font = bFont
            stsFileCount.Size = New Size(49, 19)

            stsSearchMode.Font = bFont
            stsSearchMode.Size = New Size(45, 19)

            stsReadBufferProg.Size = New Size(57, 18)
            stsWriteBufferProg.Size = New Size(57, 18)

            stsDBAccess.Size = New Size(19, 19)

            stsMessage.Font = bFont
            stsMessage.Height = 19

            stsCancel.Font = bFont
            stsCancel.Size = New Size(49, 18)

            stsDateTime.Font = bFont
            stsDateTime.Size = New Size(38, 18)


            lblF01.Font = bFont
            lblF01.Height = 18
            lblF02.Font = bFont
            lblF02.Height = 18
            lblF03.Font = bFont
            lblF03.Height = 18
            lblF04.Font = bFont
            lblF04.Height = 18
            lblF05.Font = bFont
            lblF05.Height = 18
            lblF06.Font = bFont
            lblF06.Height = 18
            lblF07.Font = bFont
            lblF07.Height = 18
            lblF08.Font = bFont
            lblF08.Height = 18
            lblF09.Font = bFont
            lblF09.Height = 18
            lblF10.Font = bFont
            lblF10.Height = 18
            lblF11.Font = bFont
            lblF11.Height = 18
            lblF12.Font = bFont
            lblF12.Height = 18
        Else
            StatusBar.Font = lFont
            StatusBar.Height = 30

            stsTotalVolume.Font = lFont
            stsTotalVolume.Height = 24

            stsDirNum.Font = lFont
            stsDirNum.Size = New Size(60, 23)
            stsFileCount.Font = lFont
            stsFileCount.Size = New Size(49, 24)
            stsSearchMode.Font = lFont
            stsSearchMode.Size = New Size(62, 24)

            stsReadBufferProg.Size = New Size(72, 23)
            stsWriteBufferProg.Size = New Size(72, 23)

            stsDBAccess.Size = New Size(24, 24)

            stsMessage.Font = lFont
            stsMessage.Height = 24

            stsCancel.Font = lFont
            stsCancel.Size = New Size(49, 25)

            stsDateTime.Font = lFont
            stsDateTime.Size = New Size(48, 23)

            lblF01.Font = lFont
            lblF01.Height = 23
            lblF02.Font = lFont
            lblF02.Height = 23
            lblF03.Font = lFont
            lblF03.Height = 23
            lblF04.Font = lFont
            lblF04.Height = 23
            lblF05.Font = lFont
            lblF05.Height = 23
            lblF06.Font = lFont
            lblF06.Height = 23
            lblF07.Font = lFont
            lblF07.Height = 23
            lblF08.Font = lFont
            lblF08.Height = 23
            lblF09.Font = lFont
            lblF09.Height = 23
            lblF10.Font = lFont
            lblF10.Height = 23
            lblF11.Font = lFont
            lblF11.Height = 23
            lblF12.Font = lFont
            lblF12.Height = 23
        End If

        If cSetting.FunctionDisplay = False Then
            pnlImage.Height = pnlRight.Height
        Else
            ' With the function-key row shown, the image panel gives up one label height plus the
            ' thumbnail spacing. For example, pnlRight 800 high in the 2K layout (label 18) with a
            ' Space of 4 leaves 778.
            pnlImage.Height = pnlRight.Height - lblF01.Height - cThbnail.Space
        End If
    End Sub


    Private Sub TotalFilesDisplay()
        ' The gauge shows the percentage of the licensed volume already registered. For example,
        ' 5,000 files against the Trial volume of 20,000 gives 25. The value is truncated by CInt
        ' before it is put on the progress bar.
        Dim Rate As Double = (TotalFiles / LicenseVolume) * 100
        ' Invoke runs the update on the UI thread and blocks the caller until it finishes.
        Invoke(Sub()
                   stsFileCount.Text = TotalFiles.ToString("#,0") & "個"
                   stsReadBufferProg.Value = CInt(Rate)
               End Sub)
    End Sub

    Public Sub TolaFoldersCountDislay()
        Dim Rate As Double = (TotalFolders / Integer.MaxValue - 1) * 100
        Invoke(Sub()
                   stsDirNum.Text = TotalFolders.ToString & "個"
               End Sub)
        ' DoEvents processes pending window messages so the new count is painted while the caller
        ' keeps working.
        Application.DoEvents()
    End Sub

    Private Sub FolderInFilesCountDisplay(ByVal Count As Integer)
        Invoke(Sub()
                   ' Count is put straight into the write progress bar, so the caller must pass a
                   ' value inside that bar's range.
                   If Count = 0 Then
                       stsWriteBufferProg.Value = 0
                       stsTotalVolume.Text = "0個"
                   Else
                       stsWriteBufferProg.Value = Count
                       stsTotalVolume.Text = Count.ToString("#,0") & "個"
                   End If
               End Sub)
    End Sub

    Public Sub DBAccessDisplay(ByVal AccessFlag As Boolean)
        ' Any exception from Invoke, for example when the window handle no longer exists, is
        ' swallowed, so a missing indicator update never stops database work.
        If (Not Me Is Nothing) Then
            Try
                Invoke(Sub()
                           stsDBAccess.Enabled = AccessFlag
                       End Sub)
            Catch ex As Exception

            End Try
        End If
    End Sub

    Public Sub MessageDisplay(ByVal Message As String, Optional ByVal ErrorColor As Boolean = False)
        Dim msg As String = Message
        Try
            ' The text is cleared first, so an empty Message leaves the status field blank. Each
            ' step is a separate UI-thread round trip, and the colour is reset to black whenever
            ' ErrorColor is False.
            Invoke(Sub()
                       stsMessage.Text = ""
                   End Sub)
            If msg <> "" Then
                Invoke(Sub()
                           stsMessage.Text = msg
                       End Sub)
            End If
            If ErrorColor = True Then
                Invoke(Sub()
                           stsMessage.ForeColor = Color.Red
                       End Sub)
            Else
                Invoke(Sub()
                           stsMessage.ForeColor = Color.Black
                       End Sub)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub CancelButtonEnableFlag(ByVal Flag As Boolean)
        ' Unlike the other status updates, this sets the control directly without Invoke, so it
        ' must be called from the UI thread.
        stsCancel.Enabled = Flag
    End Sub 'キャンセルボタンの挙動

    Private Sub NotifyIcon(ByVal Flag As Boolean)
        Try
            If Flag = True Then
                Invoke(Sub()
                           stsNotify.Enabled = True
                       End Sub)
            Else
                Invoke(Sub()
                           stsNotify.Enabled = False
                       End Sub)
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub MemoryDisplay()
        Try

            If (Not Me Is Nothing) Then
                ' The text is formatted on the calling thread, and only the assignment is
                ' marshalled to the UI thread.
                Dim MemString As String = cCommon.ChangeAuxUnit(MemoryUsage)
                Invoke(Sub()
                           stsMemory.Text = MemString
                       End Sub)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub TimeDisplay()
        Try
            ' Unlike the other display helpers, this rethrows, so a failed Invoke reaches the
            ' caller, which here is TimerDisplay.
            Invoke(Sub()
                       stsDateTime.Text = Now.ToString("HH:mm")
                   End Sub)
        Catch ex As Exception
            Throw
        End Try

    End Sub

    Private Sub FileSystemWatcher_Init()
        FSWatcher = New FileSystemWatcher
        With FSWatcher
            ' Only file-name changes and last-write changes raise events. Directory renames and
            ' attribute changes do not.
            .NotifyFilter = NotifyFilters.FileName Or NotifyFilters.LastWrite
            .Filter = "*"
            ' SynchronizingObject makes the watcher raise its events on this form's UI thread, so
            ' the handlers can touch controls directly.
            .SynchronizingObject = Me
        End With

        ' Created, Changed and Deleted share one handler, while Renamed has its own because its
        ' event arguments carry the old name.
        AddHandler FSWatcher.Created, AddressOf cFSysWatch.Watcher_Changed
        AddHandler FSWatcher.Changed, AddressOf cFSysWatch.Watcher_Changed
        AddHandler FSWatcher.Deleted, AddressOf cFSysWatch.Watcher_Changed
        AddHandler FSWatcher.Renamed, AddressOf cFSysWatch.Watcher_Renamed

    End Sub


    Public Sub FileSystemWatcher_Start(ByVal WatchePath As String)

        ' The guard checks CurrentPath but watches WatchePath. Nothing is watched for the "PC"
        ' root, for an empty current path, or when the requested folder does not exist.
        If CurrentPath = Nothing OrElse CurrentPath = "" OrElse CurrentPath = "PC" _
                OrElse Not Directory.Exists(WatchePath) Then Exit Sub

        Try
            FSWatcher.Path = Path.GetFullPath(WatchePath)                  'Mono は \ 区切りのパスでは通知しない
            FSWatcher.EnableRaisingEvents = True
        Catch ex As IOException
            ' An IOException only warns with a sound and a red status message and returns, leaving
            ' FSWatcerEnableFlag unchanged. Any other exception is rethrown.
            PlaySound(CEnum.SoundEffect.Warning)
            MessageDisplay("ファイルウォチャーでフォルダを読み取れません。", True)
            Exit Sub
        Catch ex As Exception
            Throw
        End Try

        ' The flag is set only after the watcher is actually raising events, and
        ' FileSystemWatcher_End relies on it.
        FSWatcerEnableFlag = True
    End Sub

    Public Sub FileSystemWatcher_Stop()
        FSWatcher.EnableRaisingEvents = False
        ' The timer that replays queued events stops too; otherwise it starts an import of CurrentPath
        ' while another import runs (thumbnails and records made twice).
        TimerFSWatcher.Enabled = False
        FSWatcerEnableFlag = False
    End Sub

    Public Sub FileSystemWatcher_End()
        ' Teardown runs only while the watcher is marked running. After it, FSWatcher is Nothing,
        ' so FileSystemWatcher_Init must run again before the next Start or Stop.
        If FSWatcerEnableFlag = False Then Exit Sub
        FileSystemWatcher_Stop()
        RemoveHandler FSWatcher.Changed, AddressOf cFSysWatch.Watcher_Changed
        RemoveHandler FSWatcher.Created, AddressOf cFSysWatch.Watcher_Changed
        RemoveHandler FSWatcher.Deleted, AddressOf cFSysWatch.Watcher_Changed
        RemoveHandler FSWatcher.Renamed, AddressOf cFSysWatch.Watcher_Renamed
        FSWatcher.Dispose()
        FSWatcher = Nothing
    End Sub

    ''' <summary>
    ''' The Object parameter fits a System.Threading TimerCallback. All control updates go through
    ''' the Invoke-based display helpers, and the method does nothing once EndFlag is set.
    ''' </summary>
    Private Sub TimerDisplay(ByVal state As Object)
        If EndFlag = True Then Exit Sub

        ' My.Application.Info.WorkingSet is always 0 under Mono; the process reports its own.
        MemoryUsage = Process.GetCurrentProcess().WorkingSet64
        ' Act.PeekMemory keeps the highest working set seen on any tick.
        If MemoryUsage > Act.PeekMemory Then Act.PeekMemory = MemoryUsage

        _Freememory = My.Computer.Info.AvailablePhysicalMemory


        Dim Check As String = Now.ToString("HH:mm")

        ' The clock label is redrawn only when the minute text changes. For example, ticks at
        ' 10:15:02 and 10:15:40 give one update, and the first tick after 10:16:00 gives the next.
        If OldTime <> Check Then
            OldTime = Check
            TimeDisplay()
        End If

        MemoryDisplay()

        If (Not cSlidshow Is Nothing) Then
            ' Slideshow frames advance from this tick, and only while a slideshow exists and
            ' reports that it is running.
            If cSlidshow.isRun = True Then cSlidshow.PlaySlidShow()
        End If

    End Sub

    Private Sub TimerTViewMouseOver_Tick(sender As Object, e As EventArgs) Handles TimerTViewMouseOver.Tick
        ' One-shot: the timer disables itself, so every expansion needs the timer to be started
        ' again.
        TimerTViewMouseOver.Enabled = False
        Dim PointedNode As TreeNode
        With TView
            ' The screen cursor position is converted to tree coordinates to find the node under
            ' the pointer.
            PointedNode = .GetNodeAt(.PointToClient(New Point(Cursor.Position.X, Cursor.Position.Y)))
        End With

        If IsNothing(PointedNode) = True Then Exit Sub

        If targetOld Is Nothing = False Then
            ' The node expands only when the node under the cursor still has the same full path as
            ' targetOld, the node recorded when the timer was started.
            If targetOld.FullPath = PointedNode.FullPath Then
                PointedNode.Expand()
            End If
        End If
    End Sub


    Public Sub MouseTimer_Enable(ByVal Flag As Boolean, Optional ByVal Interval As Integer = 20)
        ' The default interval is 20 ms. Setting Interval before Enabled means the new interval
        ' applies to the first tick.
        TimerMouse.Interval = Interval
        TimerMouse.Enabled = Flag
    End Sub

    Private Sub TimerDrop_Tick(sender As Object, e As EventArgs) Handles TimerDrop.Tick
        ' menuEnableChange is False while the dropped files are moved and the current folder is
        ' rediscovered, then set back to True.
        menuEnableChange = False
        ' The timer is turned off before the move so the drop is handled only once.
        TimerDrop.Enabled = False
        cFileOpe.FileMoveWithDrop()

        ' Rediscovery runs after the move so the moved files are picked up in CurrentPath.
        cDiscover.Start(CurrentPath)

        menuEnableChange = True

        ' The log line depends on whether the drop came from a web page (URLFlag) or from another
        ' program.
        If cThbnail.URLFlag = False Then
            cCommon.LogWrite("外部プログラムからのドラッグアンドドロップ処理終了", CEnum.LogLvl.Outline)
        Else
            cCommon.LogWrite("Webブラウザからhtmlのドラッグアンドドロップ処理終了", CEnum.LogLvl.Outline)
        End If

        Cursor.Current = Cursors.Default
        ' Clearing SelfDrag and restoring the cursor end the drag state, and Activate brings this
        ' window back to the front after the external drop.
        cThbnail.SelfDrag = False
        Me.Activate()
    End Sub


    Private Sub TimerMouse_Tick(sender As Object, e As EventArgs) Handles TimerMouse.Tick

        ' Each flag is tested with a bitwise And. The timer stops only when none of the left,
        ' right or middle buttons is held.
        If (MouseButtons And System.Windows.Forms.MouseButtons.Left) <> System.Windows.Forms.MouseButtons.Left _
                And (MouseButtons And System.Windows.Forms.MouseButtons.Right) <> System.Windows.Forms.MouseButtons.Right _
                And (MouseButtons And System.Windows.Forms.MouseButtons.Middle) <> System.Windows.Forms.MouseButtons.Middle Then
            TimerMouse.Enabled = False
        End If
        ' Mouse_Move still runs on the tick that stops the timer, so the release position is
        ' processed once.
        cThbnail.Mouse_Move()

    End Sub

    Private Sub TimerFSWatcher_Tick(sender As Object, e As EventArgs) Handles TimerFSWatcher.Tick

        ' With the queue empty, the timer switches itself off until more events are queued.
        If cFSysWatch.FS_Queue.Count = 0 Then
            TimerFSWatcher.Enabled = False
            Exit Sub
        End If

        ' Turning the timer off and back on around InterbalDisp restarts the interval count, so
        ' the next tick comes a full interval after the queued events were handled.
        TimerFSWatcher.Enabled = False
        cFSysWatch.InterbalDisp()
        TimerFSWatcher.Enabled = True

    End Sub

    Private Sub WebClientTimer_Tick(sender As Object, e As EventArgs) Handles WebClientTimer.Tick
        ' Every tick asks the web client to cancel its download.
        cWebClient.CanceDounload()
    End Sub

    Public Sub CheckLicense()
        Dim ErorrMessage As String = ""
        Dim LicenseServerAuth As Boolean

        ' The stored license is loaded before either server is asked, so UserInfo is current when
        ' its Error_count and LicenseCD are read and changed.
        cLicense.Load()
        Dim LicenseJson As ClassLicense.User_Info = cLicense.UserInfo

        ' The backup server is tried only when the first server fails. ErorrMessage is passed to
        ' both calls and then shown to the user below.
        LicenseServerAuth = cWeb.LicenseAuthByServer(LicenseServer(0), ErorrMessage)
        If (LicenseServerAuth) = False Then
            LicenseServerAuth = cWeb.LicenseAuthByServer(LicenseServer(1), ErorrMessage)
            If LicenseServerAuth = False Then
                ' Error_count is stored as text and converted with CInt to count up. For example,
                ' "3" becomes "4" after a failed check, and the next failure makes it "5", which
                ' shows the warning.
                If cLicense.UserInfo.Error_count <= "5" Then
                    cLicense.UserInfo.Error_count = CStr(CInt(cLicense.UserInfo.Error_count) + 1)
                    If cLicense.UserInfo.Error_count = "5" Then
                        ' On the fifth straight failure, a paid edition is dropped to code "1"
                        ' (Trial) and the user is told. A license that is already Trial gets only
                        ' the connection warning.
                        If cLicense.UserInfo.LicenseCD > "1" Then
                            cLicense.UserInfo.LicenseCD = "1"
                            MessageBox.Show("５回連続で、認証サーバと通信できませんでした。" & vbCrLf &
                            "通信回線等を確認してください。" & vbCrLf & vbCrLf &
                            "不正使用防止策のためトライアル エディションに一時的に" & vbCrLf &
                            "格下げしました。", "ライセンス認証", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Else
                            MessageBox.Show("５回連続で、認証サーバと通信できませんでした。" & vbCrLf &
                                "通信回線等を確認してください。", "ライセンス認証", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                    End If
                    ' The count is capped at "5" before being saved.
                    If cLicense.UserInfo.Error_count > "5" Then cLicense.UserInfo.Error_count = "5"
                    cLicense.Save(False)
                Else
                    MessageDisplay("認証サーバで確認が取れませんでした。", True)
                End If
            Else
                ' When contact comes back after five failures, the server's message is shown. The
                ' counter is reset and saved only when it was not already "0".
                If cLicense.UserInfo.Error_count = "5" _
                    Then MessageBox.Show(ErorrMessage, "ライセンス認証", MessageBoxButtons.OK, MessageBoxIcon.Information)
                If cLicense.UserInfo.Error_count <> "0" Then
                    cLicense.UserInfo.Error_count = "0"
                    cLicense.Save(False)
                End If
            End If
        Else
            If cLicense.UserInfo.Error_count = "5" _
                Then MessageBox.Show(ErorrMessage, "ライセンス認証", MessageBoxButtons.OK, MessageBoxIcon.Information)
            If cLicense.UserInfo.Error_count <> "0" Then
                cLicense.UserInfo.Error_count = "0"
                cLicense.Save(False)
            End If
        End If
        ' Paid editions must also pass the MAC address check. On failure the edition becomes Trial
        ' with a 20,000-file volume and the method returns before the edition table below.
        If (CInt(cLicense.UserInfo.LicenseCD) > 1) Then
            If cLicense.MacAddressAuth() = False Then
                MessageBox.Show("MACアドレスが一致しません。" & vbCrLf & vbCrLf &
                "不正使用が疑われます。" & vbCrLf & vbCrLf &
                "パソコンを取替えた、マザーボードを取替えた等でMACアドレスが変わった場合は license@vendor.example までお客様番号とMACアドレス不正を連絡して下さい。" &
                "回復処置が出来ます。一時的にライセンスを Trial Edition に変更します。", "ZALVERO ライセンス認証", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                EditionName = "Trial Edition"
                LicenseVolume = 20000
                Exit Sub
            End If
        End If

        ' Each license code sets the edition name and its file volume limit. A code outside 1 to 6
        ' leaves both as they were.
        Select Case CInt(cLicense.UserInfo.LicenseCD)
            Case 1
                EditionName = "Trial Edition"
                LicenseVolume = 20000
            Case 2
                EditionName = "Standard Edition"
                LicenseVolume = 100000000
            Case 3
                EditionName = "Professional Edition"
                LicenseVolume = 500000000
            Case 4
                EditionName = "Extreme Edition"
                LicenseVolume = 1000000000
            Case 5
                EditionName = "Super Edition"
                LicenseVolume = 2100000000
            Case 6
                EditionName = "UnLimited Edition"
                LicenseVolume = 9220000000000000000L
        End Select
    End Sub

    Private Sub CheckDB_Version()
        ' A new database object replaces any earlier one, so all later calls use this instance.
        cDB = Nothing
        cDB = New ClassDataBase(Me)
        Dim pgVersion As Single = cDB.GetVersion
        Dim ZALVEROVersion As Single = cDB.GetZALVEROVersion

        ' Versions are compared as Single. End stops the process at once when PostgreSQL is too
        ' old or the ZALVERO schema upgrade fails.
        If pgVersion < NeedDatabaseVersion Then
            MessageBox.Show("PostgreSqlのバージョンが最低条件を満たしていません。" & vbCrLf & vbCrLf &
                        NeedDatabaseVersion.ToString & " までPostgreSQLのバージョンを上げてください。", "データベースのバージョン", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End If

        ' An ZALVERO schema below 1.0 is migrated to 1.0 before use.
        If ZALVEROVersion < 1.0F Then
            If cDB.VersionUpMother(1.0F, ZALVEROVersion) = False Then
                MessageBox.Show("IMCデータベースのバージョンアップに失敗しました。。", "IMCデータベースのバージョンアップ", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End
            End If
        End If
    End Sub


    ''' <summary>
    ''' Reads the registered image count from the database and shows it. It also keeps the count as
    ''' FileVolumeByStart, the baseline at start, and warns when the file or folder limit is already
    ''' reached.
    ''' </summary>
    Public Sub GetVolume()
        TotalFiles = cDB.GetImageFileVolume

        TotalFilesDisplay()
        FileVolumeByStart = TotalFiles
        If MaxVolumeFlag = True Then
            MessageBox.Show("ライセンスで許諾された最大ファイル数に到達しています。" & vbCrLf & vbCrLf &
                                "これ以上、画像ファイルを登録できません。", MyName,
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        If MaxFolderFlag() = True Then
            MessageBox.Show("フォルダ数が制限に到達しています。" & vbCrLf & vbCrLf &
                                "これ以上、新しいフォルダの画像ファイルを登録できません。", MyName,
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Public Sub PlaySound(ByVal SoundNo As Integer)
        ' In silent mode nothing plays, not even the fallback beep.
        If cSysConfig.Silent = True Then Exit Sub
        Dim SoundFile As String = Nothing

        ' SoundLock serializes sound selection and playback across threads. Both exit paths release
        ' it.
        Monitor.Enter(SoundLock)
        Select Case SoundNo
            Case CEnum.SoundEffect.Cation '操作音
                ' ExecPath must end with a path separator because the sound path is made by plain
                ' concatenation.
                SoundFile = ExecPath & "SoundEffect\Cation.wav"
            Case CEnum.SoundEffect.Fanfare '処理終了音
                SoundFile = ExecPath & "SoundEffect\Fanfare.wav"
            Case CEnum.SoundEffect.Error 'エラー音
                SoundFile = ExecPath & "SoundEffect\Error.wav"
            Case CEnum.SoundEffect.Ready '処理開始音
                SoundFile = ExecPath & "SoundEffect\Ready.wav"
            Case CEnum.SoundEffect.Warning '警告音
                SoundFile = ExecPath & "SoundEffect\Warning.wav"
            Case CEnum.SoundEffect.Question '問いかけ音
                SoundFile = ExecPath & "SoundEffect\Question.wav"
            ' Codes 7 to 9 and any unlisted value leave SoundFile as Nothing. File.Exists then
            ' returns False, so the fallback beep plays instead.
            Case 7
            Case 8
            Case 9
        End Select
        If File.Exists(SoundFile) = False Then
            Beep()
            Monitor.Exit(SoundLock)
            Exit Sub
        End If
        ' Background mode returns at once, so the lock is held only while the file is picked and
        ' playback starts.
        My.Computer.Audio.Play(SoundFile, AudioPlayMode.Background)
        Monitor.Exit(SoundLock)
    End Sub

    Public Function MaxFolderFlag() As Boolean
        ' 2147483646 is one below Integer.MaxValue. At or above it, no new folder may be
        ' registered.
        If TotalFolders >= 2147483646 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function GetFolderNumber(ByVal FullPath As String) As Integer
        Dim DB_No As Byte = cDB.DB_Open("zalvero")
        Dim FolderNo As Integer = cDB.GetFilderNumberByPath(DB_No, FullPath)
        ' A positive result sets FolderAddDeleteCount to 1. A negative result is turned into its
        ' absolute value without touching the counter. For example, -42 and 42 both return 42.
        If FolderNo > 0 Then
            FolderAddDeleteCount = 1
        Else
            FolderNo = Math.Abs(FolderNo)
        End If
        ' The database handle opened above is closed before returning, whatever the result.
        cDB.DB_Close(DB_No)
        Return FolderNo
    End Function

    Public Sub ExecStart(ByVal Kind As Integer, Optional ByVal Argument As String = "")
        Dim Filename As String = String.Empty

        Select Case Kind
            Case CEnum.ExecKind.ExternalProgram  'イメージアプリの起動
                ' The external program path is stored as "|"-separated fields, and the program
                ' file is the second field, so the setting must contain at least one "|".
                Filename = Split(cMoveFolder.ExternalProgramPath, "|")(1)
            Case CEnum.ExecKind.ExtentionLink
            Case 2
            Case 3
            Case 4
            Case 5
            Case 6
            Case 7
            Case 8
            Case 9
            Case CEnum.ExecKind.Help_Global
            Case CEnum.ExecKind.Help_Main
            Case CEnum.ExecKind.Help_Compare
            Case CEnum.ExecKind.Help_CompareSetting
            Case CEnum.ExecKind.Help_BadabaseMaintenance
            Case CEnum.ExecKind.Help_DatabaseSetting
            Case CEnum.ExecKind.Help_ImportConfig
            Case CEnum.ExecKind.Help_License
            Case CEnum.ExecKind.Help_MakeDirectory
            Case CEnum.ExecKind.Help_Propaty
            Case CEnum.ExecKind.Help_QuickSearch
            Case CEnum.ExecKind.Help_RenameByFolder
            Case CEnum.ExecKind.Help_RenameSingle
            Case CEnum.ExecKind.Help_ScrollSpeed
            Case CEnum.ExecKind.Help_SlidshowSetting
            Case CEnum.ExecKind.ShutDown 'シャットダウン
                Filename = "shutdown.exe"
        End Select

        ' Names and arguments with spaces are wrapped in double quotes. For example, C:\My
        ' Images\a.jpg is passed as "C:\My Images\a.jpg".
        If InStr(Filename, " ") > 0 Then Filename = """" & Filename & """"
        If InStr(Argument, " ") > 0 Then Argument = """" & Argument & """"

        ' Kinds 0 and 100 start the program directly with no window. Every other kind hands only
        ' Argument to the shell (ShellOpen), and kinds 1 to 24 set no file name.
        If Kind = CEnum.ExecKind.ExternalProgram Or Kind = CEnum.ExecKind.ShutDown Then
            Dim ps As New ProcessStartInfo With {
            .FileName = Filename,
            .Arguments = Argument,
            .UseShellExecute = False,
            .CreateNoWindow = True
            }
            Process.Start(ps)
        Else
            cCommon.ShellOpen(Argument)
        End If

    End Sub

    Public Sub StartBackgroudCleaner()
        ' Any earlier cleaner reference is dropped, and a new cleaner bound to this form replaces
        ' it.
        If (Not cBackCleaner Is Nothing) Then
            cBackCleaner = Nothing
        End If
        cBackCleaner = New ClassBackgroudCleaner(Me)
    End Sub


    Private Sub Get_CommandLine_Args()
        NewsServer = "https://www.vendor.example/"
        LicenseServer(0) = "https://www.vendor.example/"
        LicenseServer(1) = "https://www.vendor-backup.example/"
        ' Element 0 is the program path, so a count of 2 means exactly one argument was given.
        CMD_Args = System.Environment.GetCommandLineArgs()

        If CMD_Args.Count = 2 Then
            ' The argument /dev=true points the news and license servers at the local machine. Any
            ' other argument keeps the default servers.
            If CMD_Args(1) = "/dev=true" Then
                NewsServer = "http://localhost/"
                LicenseServer(0) = "http://localhost/"
                LicenseServer(1) = "http://localhost/"
            End If
        End If


    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block ensures the base form is disposed even if disposing the components
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
