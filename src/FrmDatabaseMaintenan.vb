' Shows how full the image store is against several limits and runs PostgreSQL maintenance
' (VACUUM, VACUUM FULL, REINDEX, ANALYZE and reinitialisation) on the table list supplied by
' fMain.cDB. Loading sets isRun and sets the background cleaner's Cancel flag. Closing clears
' isRun and restarts the cleaner unless ExternalAnalize is set. Each button handler disables every
' button, runs a per-table loop that advances its own progress bar and pumps messages, then
' re-enables the buttons. Each loop stops at the first table whose cDB call returns False.
Imports Npgsql

Public Class FrmDatabaseMaintenan
    ''' <summary>
    ''' Prepended to every log line this form writes, so its entries can be told apart in the log.
    ''' </summary>
    Const LogPrefixs As String = "データベースの保守 "

    ''' <summary>
    ''' Main form that supplies the database helper, common helper, background cleaner and totals
    ''' used throughout.
    ''' </summary>
    Dim fMain As FrmMain

    Public WriteOnly Property fromRefarence As FrmMain
        Set(value As FrmMain)
            fMain = value
        End Set
    End Property

    ''' <summary>
    ''' Captured once in Load and never refreshed, so a second VACUUM FULL reports the reduction
    ''' since the form opened, not since the previous run.
    ''' </summary>
    Dim OldDiskUsage As Long                        'メンテが始まる前のディスク使用量(PSQL全体)
    ''' <summary>
    ''' Replaced in Load. With an empty list every maintenance loop makes no database calls and
    ''' returns True.
    ''' </summary>
    Dim MaintTableList As New List(Of String)       '保守対象のリスト


    Private Property ClusterExecFlag As Boolean

    Public Property isRun As Boolean

    ''' <summary>
    ''' Must be set after New, which resets it to False. When True, Load starts ANALYZE at once and
    ''' closing does not restart the background cleaner.
    ''' </summary>
    Public Property ExternalAnalize As Boolean


    Public Sub New(ByVal f As FrmMain)
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        fromRefarence = f
        ClusterExecFlag = False

        ' Runs after fromRefarence has set fMain, because the cleaner is reached through it.
        fMain.cBackCleaner.fromRefarence2 = Me
        ExternalAnalize = False
    End Sub

    ''' <summary>
    ''' FrmDatabaseMaintenan_Loadの処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' 1, DBデータの一部をここに受けます。主にシステムの最大格納数を意識した表示を行います。
    ''' 2, ここで格納ファイルのカウントも行います。
    ''' </remarks>
    Private Sub frmDatabaseMaintenan_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim value As Single
        Dim work As Long

        'メンテナンスの対象になるテーブルを取得する処理
        MaintTableList = fMain.cDB.MaintenanceAllTraget

        ' Every capacity bar uses a 0-100 percent scale, so CInt of the computed percentage is
        ' assigned directly.
        ProgImageLogcalCapacity.Maximum = 100
        ProgImageLicenseCapacity.Maximum = 100
        ProgFolderCapacity.Maximum = 100
        ProgUnmatchCapacity.Maximum = 100

        'システムの最大格写真費納数 対
        value = CSng(fMain.TotalFiles / 9.22E+18 * 100)
        ' Tiny ratios are forced to zero. For example, 1,000,000 files divided by 9.22E+18, times
        ' 100, gives about 1.1E-11, which is shown as 0.00%.
        If value < 0.01 Then  '０だと見た目が寂しい
            value = 0
        End If
        lblImageLogcalCapacity.Text = "画像格納率(対システム制限)：" & value.ToString("0.00") & "%"
        ProgImageLogcalCapacity.Value = CInt(value)

        'システムのライセンス数 対
        value = CSng(fMain.TotalFiles / fMain.LicenseVolume * 100)
        ' This ratio is also clamped at the top. For example, 12,000 files against a licence
        ' volume of 10,000 gives 120, which is shown and drawn as 100.
        If value < 0.01 Then  '０だと見た目が寂しい
            value = 0
        ElseIf value > 100 Then
            value = 100
        End If
        lblImageLicenseCapacity.Text = "画像格納率(対ライセンス)：" & value.ToString("0.00") & "%"
        ProgImageLicenseCapacity.Value = CInt(value)


        '格納フォルダ数
        value = CSng(fMain.TotalFolders / Int32.MaxValue * 100)
        If value < 0.01 Then  '０だと見た目が寂しい
            value = 0
        End If
        lblFolderCapacity.Text = "フォルダ格納率：" & value.ToString("0.00") & "%"
        ProgFolderCapacity.Value = CInt(value)

        '不一致画像格納率
        work = fMain.cDB.GetUnMatchVolume
        ' The unmatched-image count from the database is measured against Int64.MaxValue.
        value = CSng(work / Int64.MaxValue * 100)
        If value < 0.01 Then  '０だと見た目が寂しい
            value = 0
        End If
        lblUnmatchCapacity.Text = "不一致画像格納率：" & value.ToString("0.00") & "%"
        ProgUnmatchCapacity.Value = CInt(value)

        'ディスクの使用量
        OldDiskUsage = fMain.cDB.GetDiskUsage
        lblDiskUsage.Text = "データベースのサイズ：" & fMain.cCommon.ChangeAuxUnit(OldDiskUsage)

        '処理が実行中を示すフラグ　True=実行中
        isRun = True
        '基本的に他のAPIとは排他になる。
        fMain.cBackCleaner.Cancel = True

        btnReInit.Text = "データベース" & vbCrLf & "初期化"

        ' PerformClick only raises Click when the button is visible and enabled, so this depends
        ' on Load leaving btnAnalyze enabled.
        If ExternalAnalize Then
            btnAnalyze.PerformClick()
        End If
    End Sub

    Private Sub FrmDatabaseMaintenan_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        isRun = False
        ' When an external caller requested the analysis, starting the cleaner is left to that
        ' caller.
        If ExternalAnalize = False Then
            fMain.StartBackgroudCleaner()
        End If

    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub butMaintinance_Click(sender As Object, e As EventArgs) Handles btnMaintinance.Click
        fMain.cCommon.LogWrite(LogPrefixs & "全ての保守の開始", CEnum.LogLvl.Outline)

        AllButtonDisable()

        ' Order matters: space is compacted first, indexes are rebuilt next, and statistics are
        ' gathered last on the rebuilt tables. The handlers are called directly with a Nothing
        ' EventArgs.
        btnVacumeFull_Click(Me, Nothing)
        btnReIndex_Click(Me, Nothing)
        btnAnalyze_Click(Me, Nothing)

        fMain.cCommon.LogWrite(LogPrefixs & "全ての保守の終了", CEnum.LogLvl.Outline)
        lblMessage.Text = "全ての保守の終了"

        fMain.PlaySound(CEnum.SoundEffect.Fanfare)
        AllButtonEnable()
        ' Cleared after full maintenance, VACUUM FULL and reinitialisation. It is not cleared by a
        ' plain VACUUM, ANALYZE or REINDEX on its own.
        fMain.DatabaseMaintenanceAtEnd = False
    End Sub

    Private Sub btnVacume_Click(sender As Object, e As EventArgs) Handles btnVacuum.Click
        AllButtonDisable()

        fMain.cCommon.LogWrite(LogPrefixs & "断片化解消の開始", CEnum.LogLvl.Outline)

        If VACUUM(False) Then
            fMain.cCommon.LogWrite(LogPrefixs & "断片化解消の終了", CEnum.LogLvl.Outline)
        Else
            ' VACUUM has already shown the failing table and played the error sound. This button
            ' alone stays disabled after the others come back.
            AllButtonEnable()
            btnVacuum.Enabled = False
            Exit Sub
        End If
        AllButtonEnable()
        lblMessage.Text = "断片化解消の終了"
        fMain.PlaySound(CEnum.SoundEffect.Fanfare)

    End Sub


    Private Sub btnVacumeFull_Click(sender As Object, e As EventArgs) Handles btnVacuumFull.Click
        AllButtonDisable()

        fMain.cCommon.LogWrite(LogPrefixs & "断片化解消(使用量削減)の開始", CEnum.LogLvl.Outline)

        If VACUUM(True) Then
            fMain.cCommon.LogWrite(LogPrefixs & "断片化解消(使用量削減)の終了", CEnum.LogLvl.Outline)
        Else
            AllButtonEnable()
            btnVacuumFull.Enabled = False
            Exit Sub
        End If
        AllButtonEnable()

        Dim newDiskUsage As Long = fMain.cDB.GetDiskUsage
        ' Freed space is the baseline minus the current size. For example, 5 GB before and 3 GB
        ' after reports 2 GB saved.
        Dim work As Long = OldDiskUsage - newDiskUsage
        Dim deleteDiskUsage As String = fMain.cCommon.ChangeAuxUnit(work)

        lblDiskUsage.Text = "データベースのサイズ：" & fMain.cCommon.ChangeAuxUnit(newDiskUsage)
        lblMessage.Text = "断片化解消(使用量削減)の終了 ディスク使用量 " & deleteDiskUsage & "削減"
        fMain.PlaySound(CEnum.SoundEffect.Fanfare)
        fMain.DatabaseMaintenanceAtEnd = False

    End Sub

    Private Sub btnAnalyze_Click(sender As Object, e As EventArgs) Handles btnAnalyze.Click
        AllButtonDisable()

        fMain.cCommon.LogWrite(LogPrefixs & "分析の開始", CEnum.LogLvl.Outline)

        ' On failure Analyze has already set the message, and no sound plays here. The buttons are
        ' re-enabled either way.
        If Analyze() Then
            fMain.cCommon.LogWrite(LogPrefixs & "分析の終了", CEnum.LogLvl.Outline)
            lblMessage.Text = "分析の終了"
            fMain.PlaySound(CEnum.SoundEffect.Fanfare)
        End If

        AllButtonEnable()
    End Sub


    Private Sub btnReIndex_Click(sender As Object, e As EventArgs) Handles btnReIndex.Click
        AllButtonDisable()

        fMain.cCommon.LogWrite(LogPrefixs & "インデックス再作成の開始", CEnum.LogLvl.Outline)

        ' Same pattern as analysis: the message comes from ReIndex on failure, and the buttons are
        ' re-enabled in both cases.
        If ReIndex() Then
            fMain.cCommon.LogWrite(LogPrefixs & "インデックス再作成の終了", CEnum.LogLvl.Outline)
            lblMessage.Text = "インデックス再作成の終了"
            fMain.PlaySound(CEnum.SoundEffect.Fanfare)
        End If
        AllButtonEnable()

    End Sub

    Private Sub btnReInit_Click(sender As Object, e As EventArgs) Handles btnReInit.Click
        Dim ans As DialogResult

        ' Two OK/Cancel confirmations are required. Cancel on either one returns before any button
        ' or database state changes.
        ans = MessageBox.Show("データベースの初期化を実施します。" & vbCrLf & vbCrLf _
                              & "収録された画像データと、類似していないと判定されたデータが消去されます。" & vbCrLf & vbCrLf _
                              & "本当に実施しますか？", "ZALVERO", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
        If ans = Windows.Forms.DialogResult.Cancel Then Exit Sub
        ans = MessageBox.Show("もう一度、確認します。" & vbCrLf & vbCrLf _
                              & "本当にデータベースの初期化を実施しますか？", "ZALVERO", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
        If ans = Windows.Forms.DialogResult.Cancel Then Exit Sub

        AllButtonDisable()
        If fMain.cDB.ReInitial = False Then
            lblMessage.Text = "データベースの再初期化に失敗しました。"
            fMain.PlaySound(CEnum.SoundEffect.Error)
        Else
            ' After a successful reinitialisation the main form's folder total, its display and
            ' its volumes are refreshed from the database.
            fMain.TotalFolders = fMain.cDB.GetFilderVolume
            fMain.TolaFoldersCountDislay()
            fMain.GetVolume()

            lblMessage.Text = "データベースの再初期化が終了しました。"
            fMain.PlaySound(CEnum.SoundEffect.Fanfare)
        End If
        AllButtonEnable()
        fMain.DatabaseMaintenanceAtEnd = False
    End Sub

    ''' <summary>
    ''' バキューム処理
    ''' </summary>
    ''' <returns></returns>
    Private Function VACUUM(ByVal FullFlag As Boolean) As Boolean
        Dim TargetTable As String
        Dim counter As Integer

        ' Both bars are sized, but FullFlag decides which one advances.
        ProgVacuumFull.Maximum = MaintTableList.Count
        ProgVacuum.Maximum = MaintTableList.Count

        counter = 0
        For Each TargetTable In MaintTableList
            ' The counter rises before the call, so the bar shows the table in progress. With four
            ' tables the bar reads 1, 2, 3 and then 4.
            counter += 1
            If FullFlag Then
                ProgVacuumFull.Value = counter
            Else
                ProgVacuum.Value = counter
            End If

            ' The loop runs on the UI thread. Pumping messages here lets the bar and label repaint
            ' between tables.
            fMain.cCommon.DoEvents()
            ' The loop stops at the first failure, and tables already processed stay vacuumed. The
            ' table name goes into the log and the message.
            If fMain.cDB.Vacuum(FullFlag, TargetTable) = False Then
                fMain.cCommon.LogWrite(LogPrefixs & TargetTable & "でVACUUM ANALYZEに失敗", CEnum.LogLvl.Outline)
                lblMessage.Text = "断片化解消に失敗しました。(" & TargetTable & ")"
                fMain.PlaySound(CEnum.SoundEffect.Error)
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Analyze処理
    ''' </summary>
    ''' <returns></returns>
    Private Function Analyze() As Boolean
        Dim TargetTable As String
        Dim counter As Integer

        counter = 0

        ' The bar maximum equals the table count, so the bar is full when the last table is
        ' analysed.
        ProgAnalyze.Maximum = MaintTableList.Count

        For Each TargetTable In MaintTableList
            counter += 1
            ProgAnalyze.Value = counter
            fMain.cCommon.DoEvents()
            If fMain.cDB.Analyze(TargetTable) = False Then
                fMain.cCommon.LogWrite(LogPrefixs & TargetTable & "で分析に失敗", CEnum.LogLvl.Outline)
                lblMessage.Text = "分析に失敗しました。(" & TargetTable & ")"
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' REINDEX処理
    ''' </summary>
    ''' <returns></returns>
    Private Function ReIndex() As Boolean
        Dim TargetTable As String
        Dim counter As Integer

        counter = 0

        ' Same per-table progress and stop-at-first-failure pattern as Analyze, using cDB.ReIndex.
        ProgReIndex.Maximum = MaintTableList.Count

        For Each TargetTable In MaintTableList
            counter += 1
            ProgReIndex.Value = counter
            fMain.cCommon.DoEvents()
            If fMain.cDB.ReIndex(TargetTable) = False Then
                fMain.cCommon.LogWrite(LogPrefixs & TargetTable & "でインデックス再作成に失敗", CEnum.LogLvl.Outline)
                lblMessage.Text = "インデックス再作成に失敗しました。(" & TargetTable & ")"
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Close is disabled too, so the form cannot be closed from its button while a loop is pumping
    ''' messages.
    ''' </summary>
    Private Sub AllButtonDisable()
        btnMaintinance.Enabled = False
        btnCluster.Enabled = False
        btnVacuum.Enabled = False
        btnVacuumFull.Enabled = False
        btnAnalyze.Enabled = False
        btnReIndex.Enabled = False
        btnReInit.Enabled = False
        btnClose.Enabled = False
    End Sub

    Private Sub AllButtonEnable()
        btnMaintinance.Enabled = True
        btnCluster.Enabled = True
        btnVacuum.Enabled = True
        btnVacuumFull.Enabled = True
        btnAnalyze.Enabled = True
        btnReIndex.Enabled = True
        btnReInit.Enabled = True
        btnClose.Enabled = True
    End Sub

End Class
