' Settings dialog that loads the main form's system, file-move, slideshow and external-program
' settings into four groups of controls, and writes each group back through its own save button.
' Every value is read from and written to objects reached through the FrmMain reference passed to
' the constructor: cSysConfig, cMoveFolder, cSSConfig and cDB. The system and move-folder saves,
' and the external-program save, validate first, mark bad controls through the EProv error
' provider and stop before storing anything. When no small-image parameters are stored yet, the
' form runs in initial mode: it fills default paths and keeps the four cancel buttons disabled
' until both the system group and the move-folder group have been saved.
Imports System.IO

Public Class FrmEviroment

    ''' <summary>
    ''' Main form that owns every settings object this dialog edits. It is set once in the
    ''' constructor, and every handler goes through it.
    ''' </summary>
    Dim fMain As FrmMain
    ''' <summary>
    ''' Minimum read buffer per parallel reader. The buffer must hold at least the read parallelism
    ''' times this, so 4 readers need 40.
    ''' </summary>
    Const ReadBufPerCPU As Integer = 10
    ''' <summary>
    ''' Lowest accepted memory limit in bytes, which is 500 times 1048576. A limit of 0 skips this
    ''' check, as does an empty box.
    ''' </summary>
    Const MinUseMemory As Integer = 524288000
    Const MaxReadBuf As Integer = 1000
    Const MinDBBuf As Integer = 300
    Const MaxDBBuf As Integer = 1000

    ''' <summary>
    ''' New Boolean(2) gives three elements. Index 0 is set by the system save and index 1 by the
    ''' move-folder save. In initial mode, both must be True before the cancel buttons are enabled.
    ''' </summary>
    Dim NeedInput() As Boolean = New Boolean(2) {}

    Public WriteOnly Property fromRefarence() As FrmMain
        Set(ByVal Value As FrmMain)
            fMain = Value
        End Set
    End Property

    ''' <summary>
    ''' True when the stored small-image parameter string is empty, which the constructor treats as
    ''' no settings saved yet. Load then fills defaults instead of reading the stored values.
    ''' </summary>
    Public Property InitialFlag As Boolean

    Public Sub New(ByVal f As FrmMain)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        fromRefarence = f
        ' This read needs fMain, so it must come after the setter above has run.
        If fMain.cMoveFolder.MoveFolderName(CEnum.MoveKind.SmallPara) = "" Then
            InitialFlag = True
        Else
            InitialFlag = False
        End If
        NeedInput(0) = False
        NeedInput(1) = False
    End Sub

    Private Sub FrmEviroment_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Makes the form visible while Load is still running, before the controls are filled.
        Show()
        fMain.cCommon.LogWrite("FrmEviromentが開いた", CEnum.LogLvl.Outline)
        If InitialFlag Then
            ' Takes the drive root of the Windows folder, so "C:\Windows" gives "C:\" and the
            ' default folder is "C:\ZALVERO_Moved_File". Under Mono on Linux the Windows folder is
            ' empty and the root is "/".
            Dim DriveRoot As String = Path.GetPathRoot(Environment.GetFolderPath(Environment.SpecialFolder.Windows) & "\")
            ' All five move folders start at the same default. If chkUseEqualFolder is already
            ' checked, this first assignment also copies the path into the other four boxes
            ' through txtNotRead_Path_TextChanged.
            txtNotRead_Path.Text = DriveRoot & "ZALVERO_Moved_File"
            txtOtherFile_Path.Text = DriveRoot & "ZALVERO_Moved_File"
            txtSmallFile_Path.Text = DriveRoot & "ZALVERO_Moved_File"
            txtDeleteFile_Path.Text = DriveRoot & "ZALVERO_Moved_File"
            txtDuplicate_Path.Text = DriveRoot & "ZALVERO_Moved_File"

            ' In initial mode the only way out through the buttons is a save in both the system
            ' group and the move-folder group. The save handlers re-enable these once NeedInput(0)
            ' and NeedInput(1) are both True.
            btnSystemCancel.Enabled = False
            btnDelete_Cancel.Enabled = False
            btnSlidshow_Cancel.Enabled = False
            btnExternalProgramCancel.Enabled = False

            ' These are list positions, not values. Setting cmbReadParalel.SelectedIndex raises
            ' its SelectedIndexChanged, which refreshes lblReadBuf with the buffer range for the
            ' chosen parallelism.
            cmbAuxUnit.SelectedIndex = 1
            cmbReadParalel.SelectedIndex = 3
            cmbCacheParallel.SelectedIndex = 1

            If fMain.ConnectMultiMonitor Then
                chkUseMultiMonitorSingle.Enabled = True
                chkUseMultiMonitorAll.Enabled = True
            Else
                chkUseMultiMonitorSingle.Enabled = False
                chkUseMultiMonitorAll.Enabled = False
            End If

            lblSystemRequest.Visible = True
            lblDeleteRequest.Visible = True
        Else
            Dim Mb As Integer
            ' MaxMemory is in bytes. Whole GB over 1024 MB are shown in GB, for example 2147483648
            ' bytes gives 2048 MB and shows "2" GB. Exactly 1024 MB stays in MB, and so does 1536 MB,
            ' since the box takes whole numbers only.
            Mb = CInt(fMain.cSysConfig.MaxMemory / FrmMain.MB)
            ' Mb > 1024 keeps exactly 1024 MB shown in MB. Mb Mod 1024 = 0 sends only whole
            ' gigabytes to the GB unit.
            If Mb > 1024 AndAlso Mb Mod 1024 = 0 Then
                txtMaxUseMemory.Text = (Mb / 1024).ToString
                cmbAuxUnit.SelectedIndex = cmbAuxUnit.FindStringExact("GB")
            Else
                txtMaxUseMemory.Text = Mb.ToString
                cmbAuxUnit.SelectedIndex = cmbAuxUnit.FindStringExact("MB")
            End If
            ' FindStringExact returns -1 when the stored number is not one of the list items.
            ' Setting SelectedIndex to -1 leaves the combo with no selection.
            cmbReadParalel.SelectedIndex = cmbReadParalel.FindStringExact(fMain.cSysConfig.Read_Parallel.ToString)
            txtFileReadBuffer.Text = fMain.cSysConfig.Read_Buffer.ToString
            txtDB_Write_Buffer.Text = fMain.cSysConfig.Write_Buffer.ToString
            cmbCacheParallel.SelectedIndex = cmbCacheParallel.FindStringExact(fMain.cSysConfig.MatchReadParallel.ToString)

            If fMain.cSysConfig.Silent Then
                radSilentEnable.Checked = True
            Else
                radSilentEnable.Checked = False
            End If

            ' Visits the integers 0 to 6. A Case runs only when i equals the value of that
            ' MoveKind member, so each stored kind is copied into its controls at most once.
            For i As Integer = 0 To 6
                Select Case i
                    Case CEnum.MoveKind.SmallPara 'SmallImageSize
                        ' The stored string is "width,height,bytes", as built by
                        ' btnDelete_Save_Click. The third field is divided by FrmMain.KB so the
                        ' box shows the size in that unit, and saving multiplies it back.
                        Dim strBuf As String() = fMain.cMoveFolder.MoveFolderName(CEnum.MoveKind.SmallPara).Split(CChar(","))
                        txtSmallImageWidth.Text = strBuf(0).ToString
                        txtSmallImageHeight.Text = strBuf(1).ToString
                        txtSmallImage_FileSize.Text = (CInt(strBuf(2)) / FrmMain.KB).ToString
                    Case CEnum.MoveKind.NotImage
                        chkOtherFile_Move.Checked = fMain.cMoveFolder.InUse(CEnum.MoveKind.NotImage)
                        txtOtherFile_Path.Text = fMain.cMoveFolder.MoveFolderName(CEnum.MoveKind.NotImage)
                    Case CEnum.MoveKind.NotRead
                        chkNotReadFile_Move.Checked = fMain.cMoveFolder.InUse(CEnum.MoveKind.NotRead)
                        txtNotRead_Path.Text = fMain.cMoveFolder.MoveFolderName(CEnum.MoveKind.NotRead)
                    Case CEnum.MoveKind.TrashBox
                        txtDeleteFile_Path.Text = fMain.cMoveFolder.MoveFolderName(CEnum.MoveKind.TrashBox)
                    Case CEnum.MoveKind.Small
                        chkSmallFile.Checked = fMain.cMoveFolder.InUse(CEnum.MoveKind.Small)
                        txtSmallFile_Path.Text = fMain.cMoveFolder.MoveFolderName(CEnum.MoveKind.Small)
                    Case CEnum.MoveKind.Duplex
                        txtDuplicate_Path.Text = fMain.cMoveFolder.MoveFolderName(CEnum.MoveKind.Duplex)
                    Case CEnum.MoveKind.ExterPGM
                        ' "|NONE|" is the marker that btnExternalProgram_Save_Click writes when
                        ' both boxes are empty. Otherwise the value is "name|path", split here on
                        ' the first two fields.
                        If fMain.cMoveFolder.MoveFolderName(CEnum.MoveKind.ExterPGM) = "|NONE|" Or fMain.cMoveFolder.MoveFolderName(CEnum.MoveKind.ExterPGM) = "" Then
                            txtExternalProgramName.Text = ""
                            txtExternalProgramPath.Text = ""
                        Else
                            Dim strBuf As String() = fMain.cMoveFolder.MoveFolderName(CEnum.MoveKind.ExterPGM).Split(CChar("|"))
                            txtExternalProgramName.Text = strBuf(0)
                            txtExternalProgramPath.Text = strBuf(1)
                        End If
                End Select
            Next

            If fMain.cSSConfig.SingleDisplayMethod = CEnum.DisplayMethod.Seqence Then
                radDirectorySequence.Checked = True
            Else
                radDirectorySequence.Checked = False
            End If
            numDirectoryDisplayInterval.Value = CDec(fMain.cSSConfig.SingleDisplayInterval)
            ' The multi-monitor options are restored only when more than one monitor is connected.
            ' Otherwise the checkboxes are hidden, and the slideshow save writes their current
            ' unchecked or default state.
            If fMain.ConnectMultiMonitor Then
                chkUseMultiMonitorSingle.Checked = fMain.cSSConfig.SingleMultiMonitor
                chkDifferentImageSingle.Checked = fMain.cSSConfig.SingleDifferentImage
            Else
                chkUseMultiMonitorSingle.Visible = False
                chkDifferentImageSingle.Visible = False
            End If
            If fMain.cSSConfig.AllDisplayMethod = CEnum.DisplayMethod.Seqence Then
                radAllFilesSequence.Checked = True
                ' The next-image option only applies to sequential order in the all-files
                ' slideshow. radAllFilesSequence_CheckedChanged keeps this in step when the user
                ' changes the choice.
                chkNextImage.Enabled = True
            Else
                radAllFilesSequence.Checked = False
                chkNextImage.Enabled = False
            End If
            chkNextImage.Checked = fMain.cSSConfig.FollowedNextImage
            numAllFilesDisplayInterval.Value = CDec(fMain.cSSConfig.AllDisplayInterval)
            If fMain.ConnectMultiMonitor Then
                chkUseMultiMonitorAll.Checked = fMain.cSSConfig.AllMultiMonitor
                chkDifferentImageAll.Checked = fMain.cSSConfig.AllDifferentImage
            Else
                chkUseMultiMonitorAll.Visible = False
                chkDifferentImageAll.Visible = False
            End If

            lblSystemRequest.Visible = False
            lblDeleteRequest.Visible = False
        End If

    End Sub

#Region "システム"
    Private Sub cmbReadParalel_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbReadParalel.SelectedIndexChanged
        ' Shows the accepted read-buffer range for the chosen parallelism. For example, 4 gives
        ' "40～1000", which matches the limits CheckSystem enforces.
        lblReadBuf.Text = "バッファリングするファイル数を指定(" & (CInt(cmbReadParalel.Text) * ReadBufPerCPU) & "～" & MaxReadBuf.ToString & ")※"
    End Sub

    Private Sub btnSystem_Save_Click(sender As Object, e As EventArgs) Handles btnSystem_Save.Click
        If Not CheckSystem() Then
            MessageBox.Show("設定に誤りがあります。" & vbCrLf & "修正してください。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim lngUseMemory As Long
        If cmbAuxUnit.Text = "MB" Then
            ' The box holds whole MB or GB, and the product with the byte multiplier is converted
            ' to Long. For example, 2 with GB gives 2147483648 bytes.
            lngUseMemory = Convert.ToInt64(CInt(txtMaxUseMemory.Text) * 1048576UL)
        Else
            lngUseMemory = Convert.ToInt64(CInt(txtMaxUseMemory.Text) * 1073741824UL)
        End If

        Dim blnSilent As Boolean
        ' Silent mode is on unless the disable radio button is checked.
        If radSilentDisable.Checked Then
            blnSilent = False
        Else
            blnSilent = True
        End If
        ' Writes all six system values in one call. The first argument is passed through as 1.
        fMain.cSysConfig.Set(1, CULng(lngUseMemory), CInt(cmbReadParalel.Text), CInt(txtFileReadBuffer.Text), CInt(txtDB_Write_Buffer.Text), CInt(cmbCacheParallel.Text), blnSilent)
        MessageBox.Show("保存しました。", "システム", MessageBoxButtons.OK, MessageBoxIcon.Information)
        NeedInput(0) = True
        ' The cancel buttons are enabled only in initial mode and only after the move-folder group
        ' has also been saved. Outside initial mode they were never disabled.
        If InitialFlag = True Then
            If NeedInput(0) And NeedInput(1) Then
                btnSystemCancel.Enabled = True
                btnDelete_Cancel.Enabled = True
                btnSlidshow_Cancel.Enabled = True
                btnExternalProgramCancel.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the old error marks first, then runs every check without stopping early, so all
    ''' faulty controls are marked in one pass. A later check on the same control replaces the
    ''' earlier message, for example the free-memory message replaces the physical-memory one.
    ''' </summary>
    Private Function CheckSystem() As Boolean
        EProv.SetError(cmbAuxUnit, "")
        EProv.SetError(cmbReadParalel, "")
        EProv.SetError(txtFileReadBuffer, "")
        EProv.SetError(txtDB_Write_Buffer, "")
        EProv.SetError(cmbCacheParallel, "")

        CheckSystem = True
        Dim lngUseMemory As ULong
        ' An emptied box is an error here; the buffers read as 0 and fail their minimum below.
        If txtMaxUseMemory.Text = "" Then
            EProv.SetError(cmbAuxUnit, "未入力")
            CheckSystem = False
        End If
        ' Val of an empty box is 0, so the multiplication leaves 0 and the range checks below are
        ' skipped. That leaves only the "未入力" mark for an empty box.
        lngUseMemory = CULng(Val(txtMaxUseMemory.Text))
        If cmbAuxUnit.Text = "MB" Then
            lngUseMemory = lngUseMemory * FrmMain.MB
        Else
            lngUseMemory = lngUseMemory * FrmMain.GB
        End If

        ' The memory limit must be at least MinUseMemory and at most both the installed memory and
        ' the memory free right now. For example, 400 MB is 419430400 bytes, below 524288000, so
        ' it fails.
        If lngUseMemory <> 0 Then
            If lngUseMemory < MinUseMemory Then
                EProv.SetError(cmbAuxUnit, (MinUseMemory / FrmMain.MB).ToString & "MBは必要")
                CheckSystem = False
            End If
            Dim lngPhysical As ULong
            lngPhysical = My.Computer.Info.TotalPhysicalMemory
            If lngUseMemory > lngPhysical Then
                EProv.SetError(cmbAuxUnit, "搭載メモリ量を超過")
                CheckSystem = False
            End If
            Dim lngAvailable As ULong = My.Computer.Info.AvailablePhysicalMemory
            If lngUseMemory > lngAvailable Then
                EProv.SetError(cmbAuxUnit, "現在の空きメモリ量を超過")
                CheckSystem = False
            End If
        End If

        Dim intDSReadCount As Integer = CInt(cmbReadParalel.Text)
        Dim intCpuCount As Integer = fMain.CpuCount
        ' Read parallelism may not exceed fMain.CpuCount.
        If intDSReadCount > intCpuCount Then
            EProv.SetError(cmbReadParalel, "論理CPU数を超過")
            CheckSystem = False
        End If

        Dim intReadBuffer As Integer = CInt(Val(txtFileReadBuffer.Text))
        ' The lower bound depends on the parallelism read just above. With 4 readers, 30 fails and
        ' 40 passes, up to MaxReadBuf.
        If intReadBuffer < (intDSReadCount * ReadBufPerCPU) Then
            EProv.SetError(txtFileReadBuffer, "読込並列度*" & ReadBufPerCPU.ToString & "は必要")
            CheckSystem = False
        End If
        If intReadBuffer > MaxReadBuf Then
            EProv.SetError(txtFileReadBuffer, "最大は" & MaxReadBuf.ToString)
            CheckSystem = False
        End If

        Dim intWriteBuffer As Integer = CInt(Val(txtDB_Write_Buffer.Text))
        ' The database write buffer must lie between MinDBBuf and MaxDBBuf inclusive, so 300 and
        ' 1000 both pass.
        If intWriteBuffer < MinDBBuf Then
            EProv.SetError(txtDB_Write_Buffer, "最低" & MinDBBuf.ToString & "必要")
            CheckSystem = False
        End If
        If intWriteBuffer > MaxDBBuf Then
            EProv.SetError(txtDB_Write_Buffer, "最大値(" & MaxDBBuf.ToString & ")を超過")
            CheckSystem = False
        End If

        Dim intCacheParallel As Integer = CInt(cmbCacheParallel.Text)
        ' Cache parallelism is held to the same CPU-count limit as read parallelism.
        If intCacheParallel > intCpuCount Then
            EProv.SetError(cmbCacheParallel, "論理CPU数を超過")
            CheckSystem = False
        End If
    End Function

#End Region
#Region "削除"
    Private Sub txtNotRead_Path_TextChanged(sender As Object, e As EventArgs) Handles txtNotRead_Path.TextChanged
        ' Copying runs one way only: edits in the not-read box spread to the other four paths, but
        ' edits in those boxes do not spread back.
        If chkUseEqualFolder.Checked Then
            txtOtherFile_Path.Text = txtNotRead_Path.Text
            txtSmallFile_Path.Text = txtNotRead_Path.Text
            txtDeleteFile_Path.Text = txtNotRead_Path.Text
            txtDuplicate_Path.Text = txtNotRead_Path.Text
        End If
    End Sub

    Private Sub chkNotReadFile_Move_CheckedChanged(sender As Object, e As EventArgs) Handles chkNotReadFile_Move.CheckedChanged
        ' Each move checkbox enables or disables its own path box and folder button. The Load
        ' handler's Checked assignments reach these handlers only when the value actually changes.
        If chkNotReadFile_Move.Checked Then
            txtNotRead_Path.Enabled = True
            btnNotReadDir.Enabled = True
        Else
            txtNotRead_Path.Enabled = False
            btnNotReadDir.Enabled = False
        End If
    End Sub

    Private Sub chkOtherFile_Move_CheckedChanged(sender As Object, e As EventArgs) Handles chkOtherFile_Move.CheckedChanged
        If chkOtherFile_Move.Checked Then
            txtOtherFile_Path.Enabled = True
            btnOtherFileDir.Enabled = True
            ' The exclusion list applies only to non-image moves, so its button follows this
            ' checkbox too.
            btnExclusion.Enabled = True
        Else
            txtOtherFile_Path.Enabled = False
            btnOtherFileDir.Enabled = False
            btnExclusion.Enabled = False
        End If
    End Sub

    Private Sub btnExclusion_Click(sender As Object, e As EventArgs) Handles btnExclusion.Click
        ' Using disposes the dialog after ShowDialog returns. The dialog opens at the top-left
        ' corner of the screen that fMain.DisplayScreen returns.
        Using _FrmFilleMoveExclusion As FrmFilleMoveExclusion = New FrmFilleMoveExclusion(fMain)
            Dim myScreen As Screen = fMain.DisplayScreen
            _FrmFilleMoveExclusion.Location = myScreen.Bounds.Location
            _FrmFilleMoveExclusion.ShowDialog()
        End Using
    End Sub

    Private Sub chkSmallFile_CheckedChanged(sender As Object, e As EventArgs) Handles chkSmallFile.CheckedChanged
        If chkSmallFile.Checked Then
            txtSmallImageHeight.Enabled = True
            txtSmallImageWidth.Enabled = True
            txtSmallImage_FileSize.Enabled = True
            txtSmallFile_Path.Enabled = True
            btnSmallDir.Enabled = True
        Else
            txtSmallImageHeight.Enabled = False
            txtSmallImageWidth.Enabled = False
            txtSmallImage_FileSize.Enabled = False
            txtSmallFile_Path.Enabled = False
            btnSmallDir.Enabled = False
        End If
    End Sub

    Private Sub btnNotReadDir_Click(sender As Object, e As EventArgs) Handles btnNotReadDir.Click
        Dim str As String = fMain.cCommon.FolderSelectDialog("読取り不能ファイルの移動先を選択")
        ' In VB, a string compared with Nothing counts as empty. So when the dialog returns
        ' Nothing or an empty string, for example after a cancel, the box keeps its old text.
        If str <> Nothing Then
            txtNotRead_Path.Text = str
        End If
    End Sub

    Private Sub btnOtherFileDir_Click(sender As Object, e As EventArgs) Handles btnOtherFileDir.Click
        Dim str As String = fMain.cCommon.FolderSelectDialog("画像ファイル以外の移動先を選択")
        If str <> Nothing Then
            txtOtherFile_Path.Text = str
        End If
    End Sub

    Private Sub btnSmallDir_Click(sender As Object, e As EventArgs) Handles btnSmallDir.Click
        Dim str As String = fMain.cCommon.FolderSelectDialog("小さな画像ファイルの移動先を選択")
        If str <> Nothing Then
            txtSmallFile_Path.Text = str
        End If
    End Sub

    Private Sub btnDeleteDir_Click(sender As Object, e As EventArgs) Handles btnDeleteDir.Click
        Dim str As String = fMain.cCommon.FolderSelectDialog("手動削除ファイルの移動先を選択")
        If str <> Nothing Then
            txtDeleteFile_Path.Text = str
        End If
    End Sub

    Private Sub btnDuplicate_Dir_Click(sender As Object, e As EventArgs) Handles btnDuplicate_Dir.Click
        Dim str As String = fMain.cCommon.FolderSelectDialog("類似画像ファイルの移動先を選択")
        If str <> Nothing Then
            txtDuplicate_Path.Text = str
        End If
    End Sub

    Private Sub btnDelete_Save_Click(sender As Object, e As EventArgs) Handles btnDelete_Save.Click
        If Not CheckDelete() Then
            MessageBox.Show("設定に誤りがあります。" & vbCrLf & "修正してください。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        '値設定/更新
        fMain.cMoveFolder._Set(CEnum.MoveKind.SmallPara, True, txtSmallImageWidth.Text & "," & txtSmallImageHeight.Text & "," & (CInt(txtSmallImage_FileSize.Text) * FrmMain.KB).ToString)
        ' All values are stored in cMoveFolder before any folder is created. If a creation below
        ' fails, the sub exits with these values already set, but SetMoveFolder is not called and
        ' NeedInput(1) stays unset.
        fMain.cMoveFolder._Set(CEnum.MoveKind.NotImage, chkOtherFile_Move.Checked, txtOtherFile_Path.Text)
        fMain.cMoveFolder._Set(CEnum.MoveKind.Small, chkSmallFile.Checked, txtSmallFile_Path.Text)
        fMain.cMoveFolder._Set(CEnum.MoveKind.NotRead, chkNotReadFile_Move.Checked, txtNotRead_Path.Text)
        ' The trash-box and duplicate folders are always marked in use. The other kinds follow
        ' their checkboxes.
        fMain.cMoveFolder._Set(CEnum.MoveKind.TrashBox, True, txtDeleteFile_Path.Text)
        fMain.cMoveFolder._Set(CEnum.MoveKind.Duplex, True, txtDuplicate_Path.Text)

        'フォルダー作成
        Dim strErr As String = ""
        Dim strfolder As String
        ' The subfolder name is appended to the box text directly, with no separator added here.
        ' Folders are created for every kind, even kinds whose move is switched off.
        strfolder = txtOtherFile_Path.Text & fMain.cGolbalContant.DeleteSubFolderName("notimage")
        If Not fMain.cDirectoryIO.CreateDirectory(strfolder, strErr) Then
            MessageBox.Show("画像以外ファイルの移動先フォルダの作成失敗" & vbCrLf & strErr, "フォルダの作成", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        fMain.cCommon.LogWrite("フォルダ " & strfolder & " を作成", CEnum.LogLvl.Outline)
        strfolder = txtSmallFile_Path.Text & fMain.cGolbalContant.DeleteSubFolderName("small")
        If Not fMain.cDirectoryIO.CreateDirectory(strfolder, strErr) Then
            MessageBox.Show("小さいファイルの移動先フォルダの作成失敗" & vbCrLf & strErr, "フォルダの作成", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        fMain.cCommon.LogWrite("フォルダ " & strfolder & " を作成", CEnum.LogLvl.Outline)
        strfolder = txtNotRead_Path.Text & fMain.cGolbalContant.DeleteSubFolderName("notread")
        If Not fMain.cDirectoryIO.CreateDirectory(strfolder, strErr) Then
            MessageBox.Show("読み込めないファイルの移動先フォルダの作成失敗" & vbCrLf & strErr, "フォルダの作成", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        fMain.cCommon.LogWrite("フォルダ " & strfolder & " を作成", CEnum.LogLvl.Outline)
        strfolder = txtDeleteFile_Path.Text & fMain.cGolbalContant.DeleteSubFolderName("trashbox")
        If Not fMain.cDirectoryIO.CreateDirectory(strfolder, strErr) Then
            MessageBox.Show("手動削除ファイルの移動先フォルダの作成失敗" & vbCrLf & strErr, "フォルダの作成", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        fMain.cCommon.LogWrite("フォルダ " & strfolder & " を作成", CEnum.LogLvl.Outline)
        strfolder = txtDuplicate_Path.Text & fMain.cGolbalContant.DeleteSubFolderName("duplex")
        If Not fMain.cDirectoryIO.CreateDirectory(strfolder, strErr) Then
            MessageBox.Show("重複画像ファイルの移動先フォルダの作成失敗" & vbCrLf & strErr, "フォルダの作成", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        fMain.cCommon.LogWrite("フォルダ " & strfolder & " を作成", CEnum.LogLvl.Outline)

        ' The stored values reach the database only after all five folders were created.
        fMain.cDB.SetMoveFolder()
        fMain.cCommon.LogWrite("SystemConfigを更新", CEnum.LogLvl.Outline)

        MessageBox.Show("保存しました。", "システム", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ' Marks the move-folder group as saved for the initial-mode cancel check, as the system
        ' save does with index 0.
        NeedInput(1) = True
        If InitialFlag = True Then
            If NeedInput(0) And NeedInput(1) Then
                btnSystemCancel.Enabled = True
                btnDelete_Cancel.Enabled = True
                btnSlidshow_Cancel.Enabled = True
                btnExternalProgramCancel.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' When small-file moves are on, height and width must be at least 16. The three size boxes,
    ''' stored and read by the import either way, must not be empty. The delete and duplicate paths
    ''' are always required.
    ''' </summary>
    Private Function CheckDelete() As Boolean
        ' Clears the old marks first, and like CheckSystem it reports every failure rather than
        ' stopping at the first one.
        EProv.SetError(txtNotRead_Path, "")
        EProv.SetError(txtOtherFile_Path, "")
        EProv.SetError(txtSmallImageHeight, "")
        EProv.SetError(txtSmallImageWidth, "")
        EProv.SetError(txtSmallImage_FileSize, "")
        EProv.SetError(txtSmallFile_Path, "")
        EProv.SetError(txtDeleteFile_Path, "")
        EProv.SetError(txtDuplicate_Path, "")

        CheckDelete = True
        If chkNotReadFile_Move.Checked Then
            If txtNotRead_Path.Text = Nothing OrElse txtNotRead_Path.Text = "" Then
                EProv.SetError(txtNotRead_Path, "未入力")
                CheckDelete = False
            End If
        End If
        If chkOtherFile_Move.Checked Then
            If txtOtherFile_Path.Text = Nothing OrElse txtOtherFile_Path.Text = "" Then
                EProv.SetError(txtOtherFile_Path, "未入力")
                CheckDelete = False
            End If
        End If
        If chkSmallFile.Checked Then
            ' Val reads an empty box as 0, so an empty height or width also fails the 16 minimum
            ' when small-file moves are on.
            If Val(txtSmallImageHeight.Text) < 16 Then
                EProv.SetError(txtSmallImageHeight, "最小高さは16")
                CheckDelete = False
            End If
            If Val(txtSmallImageWidth.Text) < 16 Then
                EProv.SetError(txtSmallImageWidth, "最小幅は16")
                CheckDelete = False
            End If
            If txtSmallFile_Path.Text = Nothing OrElse txtSmallFile_Path.Text = "" Then
                EProv.SetError(txtSmallFile_Path, "未入力")
                CheckDelete = False
            End If
        End If
        ' Checked even when small-file moves are off, because btnDelete_Save_Click always builds
        ' the parameter string and converts the size box with CInt.
        For Each Box As TextBox In {txtSmallImageWidth, txtSmallImageHeight, txtSmallImage_FileSize}
            If Box.Text = "" Then
                EProv.SetError(Box, "未入力")
                CheckDelete = False
            End If
        Next
        If txtDeleteFile_Path.Text = Nothing OrElse txtDeleteFile_Path.Text = "" Then
            EProv.SetError(txtDeleteFile_Path, "未入力")
            CheckDelete = False
        End If
        If txtDuplicate_Path.Text = Nothing OrElse txtDuplicate_Path.Text = "" Then
            EProv.SetError(txtDuplicate_Path, "未入力")
            CheckDelete = False
        End If
    End Function

#End Region
#Region "スライドショー"

    ''' <summary>
    ''' Showing different images per monitor only makes sense with multiple monitors in use, so that
    ''' option follows this checkbox.
    ''' </summary>
    Private Sub chkUseMultiMonitorSingle_CheckedChanged(sender As Object, e As EventArgs) Handles chkUseMultiMonitorSingle.CheckedChanged
        If chkUseMultiMonitorSingle.Checked Then
            chkDifferentImageSingle.Enabled = True
        Else
            chkDifferentImageSingle.Enabled = False
        End If
    End Sub

    Private Sub radAllFilesSequence_CheckedChanged(sender As Object, e As EventArgs) Handles radAllFilesSequence.CheckedChanged
        If radAllFilesSequence.Checked Then
            chkNextImage.Enabled = True
            ' The reset button is only enabled with sequential order.
            btnReset.Enabled = True
        Else
            chkNextImage.Enabled = False
            btnReset.Enabled = False
        End If
    End Sub

    Private Sub chkUseMultiMonitorAll_CheckedChanged(sender As Object, e As EventArgs) Handles chkUseMultiMonitorAll.CheckedChanged
        If chkUseMultiMonitorAll.Checked Then
            chkDifferentImageAll.Enabled = True
        Else
            chkDifferentImageAll.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' No validation happens here. The intervals come from numeric up-down controls, whose limits
    ''' bound the values, and every field is written before a single Save call. This save does not
    ''' affect the initial-mode cancel check.
    ''' </summary>
    Private Sub btnSlidhow_Save_Click(sender As Object, e As EventArgs) Handles btnSlidhow_Save.Click
        If radDirectorySequence.Checked Then
            fMain.cSSConfig.SingleDisplayMethod = CEnum.DisplayMethod.Seqence
        Else
            fMain.cSSConfig.SingleDisplayMethod = CEnum.DisplayMethod.Random
        End If
        fMain.cSSConfig.SingleDisplayInterval = CInt(numDirectoryDisplayInterval.Value)
        fMain.cSSConfig.SingleMultiMonitor = chkUseMultiMonitorSingle.Checked
        fMain.cSSConfig.SingleDifferentImage = chkDifferentImageSingle.Checked

        If radAllFilesSequence.Checked Then
            fMain.cSSConfig.AllDisplayMethod = CEnum.DisplayMethod.Seqence
        Else
            fMain.cSSConfig.AllDisplayMethod = CEnum.DisplayMethod.Random
        End If
        fMain.cSSConfig.FollowedNextImage = chkNextImage.Checked
        fMain.cSSConfig.AllDisplayInterval = CInt(numAllFilesDisplayInterval.Value)
        fMain.cSSConfig.AllMultiMonitor = chkUseMultiMonitorAll.Checked
        fMain.cSSConfig.AllDifferentImage = chkDifferentImageAll.Checked

        fMain.cSSConfig.Save()
        MessageBox.Show("保存しました。", "スライドショー", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

#End Region
#Region "外部プログラム"
    Private Sub btnExternalSearch_Click(sender As Object, e As EventArgs) Handles btnExternalSearch.Click
        Dim str As String = fMain.cCommon.FileSelectDialog("実行ファイルを選択", "実行ファイル(*.EXE)|")
        If str <> Nothing Then
            txtExternalProgramPath.Text = str
        End If
    End Sub
    ''' <summary>
    ''' Name and path must both be filled or both be empty. A non-empty path must end in "EXE" in
    ''' any letter case and must name an existing file.
    ''' </summary>
    Private Sub btnExternalProgram_Save_Click(sender As Object, e As EventArgs) Handles btnExternalProgram_Save.Click
        EProv.SetError(txtExternalProgramName, "")
        EProv.SetError(txtExternalProgramPath, "")

        Dim blnValid As Boolean = True
        If txtExternalProgramPath.Text <> "" Then
            If txtExternalProgramName.Text = "" OrElse txtExternalProgramName.Text = Nothing Then
                EProv.SetError(txtExternalProgramName, "未入力")
                blnValid = False
            End If
        End If

        If txtExternalProgramName.Text <> "" Then
            If txtExternalProgramPath.Text = "" OrElse txtExternalProgramPath.Text = Nothing Then
                EProv.SetError(txtExternalProgramPath, "未入力")
                blnValid = False
            End If
        End If

        If txtExternalProgramPath.Text <> "" Then
            ' The length test comes first so Substring never gets a negative start on paths
            ' shorter than 3 characters. Only the last three characters are compared, for example
            ' "tool.exe" passes.
            If txtExternalProgramPath.Text.Length < 3 OrElse txtExternalProgramPath.Text.Substring(txtExternalProgramPath.Text.Length - 3, 3).ToUpper <> "EXE" Then
                EProv.SetError(txtExternalProgramPath, "実行ファイルではない")
                blnValid = False
            End If
            ' If the path also fails the extension test, this later message replaces that mark.
            If Not File.Exists(txtExternalProgramPath.Text) Then
                EProv.SetError(txtExternalProgramPath, "存在しないファイル")
                blnValid = False
            End If
        End If

        If blnValid Then
            Dim strBuf As String
            ' Clearing both boxes stores the "|NONE|" marker, which the Load handler turns back
            ' into two empty boxes.
            If (txtExternalProgramName.Text = Nothing OrElse txtExternalProgramName.Text = "") And (txtExternalProgramPath.Text = Nothing OrElse txtExternalProgramPath.Text = "") Then
                strBuf = "|NONE|"
            Else
                strBuf = txtExternalProgramName.Text & "|" & txtExternalProgramPath.Text
            End If
            ' The external program shares cMoveFolder storage with the move folders, so it is
            ' saved through the same SetMoveFolder call.
            fMain.cMoveFolder._Set(CEnum.MoveKind.ExterPGM, True, strBuf)
            fMain.cDB.SetMoveFolder()
            fMain.cCommon.LogWrite("SystemConfigを更新", CEnum.LogLvl.Outline)

            MessageBox.Show("保存しました。", "システム", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub
#End Region

    ''' <summary>
    ''' One handler serves all four cancel buttons. It closes without saving anything, and any group
    ''' saved earlier stays saved.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnSystemCancel.Click, btnDelete_Cancel.Click, btnSlidshow_Cancel.Click, btnExternalProgramCancel.Click
        fMain.cCommon.LogWrite("FrmEviromentが閉じた", CEnum.LogLvl.Outline)
        Close()
    End Sub

    Private Sub NumericOnlyInput(sender As Object, e As KeyPressEventArgs) Handles txtFileReadBuffer.KeyPress, txtMaxUseMemory.KeyPress, txtSmallImage_FileSize.KeyPress, txtSmallImageHeight.KeyPress, txtSmallImageWidth.KeyPress, txtDB_Write_Buffer.KeyPress
        ' 押されたキーが0～9で、バックスペースでない場合は、イベントをキャンセルする
        If (e.KeyChar < "0"c OrElse "9"c < e.KeyChar) AndAlso e.KeyChar <> ControlChars.Back Then
            e.Handled = True
        End If
    End Sub


End Class
