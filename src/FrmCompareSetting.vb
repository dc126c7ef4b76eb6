''' <summary>
''' 画像比較の設定。cCompSet(0/1) と cCConfig を読み書きし、開始ボタンで FrmCompare を開いて比較を行う。
''' Match_Percent(0/1) は一致率(%)そのものを持つ。比較を行わずに閉じたときは NotSelectNode が True のまま。
''' </summary>
Partial Public Class FrmCompareSetting
    Inherits System.Windows.Forms.Form

    Private fMain As FrmMain
    ''' <summary>
    ''' This is cleared only at the end of btnStart_Click, after FrmCompare has closed, so the
    ''' caller can read it once this form is gone.
    ''' </summary>
    Public NotSelectNode As Boolean = True

    ''' <summary>
    ''' 比較方法(CEnum.CompareMethed の 0/1)ごとの一致率
    ''' </summary>
    Private Percent(1) As Short
    ''' <summary>
    ''' Methed indexes Percent and starts as SelfFolder, matching the radSelfFolder check made in
    ''' Load.
    ''' </summary>
    Private Methed As Integer = CEnum.CompareMethed.SelfFolder

    Public Sub New(ByVal f As FrmMain)
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        fMain = f
    End Sub

    Private Sub FrmCompareSetting_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' 比較するもの(カレントフォルダのサムネイル)が無ければ何もせずに閉じる
        If fMain.CurrentPath = "" OrElse fMain.CurrentPath = "PC\" OrElse fMain.cThbnail.ThumbnailList.Count = 0 Then
            MessageBox.Show("画像のあるフォルダを選択してから、" & vbCrLf &
                            "実行してください。", "画像比較", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Close is posted with BeginInvoke so it runs after Load returns, and Exit Sub skips
            ' loading the settings and filling the folder list.
            BeginInvoke(New Action(AddressOf Close))
            Exit Sub
        End If

        ' Settings are read again on every open, so values saved by btnStart show up the next
        ' time.
        fMain.cCompSet.Load()
        fMain.cCConfig.Load()

        lblBase.Text = "基準：" & fMain.cCommon.PathDeForming(fMain.CurrentPath)
        Percent(CEnum.CompareMethed.SelfFolder) = fMain.cCompSet.Match_Percent(CEnum.CompareMethed.SelfFolder)
        Percent(CEnum.CompareMethed.vsFolders) = fMain.cCompSet.Match_Percent(CEnum.CompareMethed.vsFolders)
        SetPercent(Percent(Methed))
        ' If this changes the check, radMethed_CheckedChanged runs and stores GetPercent into
        ' Percent(Methed). A stored percent that SetPercent does not know, such as 72, therefore
        ' becomes 100.
        radSelfFolder.Checked = True

        ' 比較対象フォルダ: "|ALL|" か、"|" で区切ったフォルダ名
        Dim FList As New List(Of String)
        fMain.cDB.GetFolderList(FList, 255, Threading.CancellationToken.None)
        FList.Sort()
        clbFolder.Items.AddRange(FList.ToArray)
        Dim Target As String = fMain.cCompSet.CompareFolder(CEnum.CompareMethed.vsFolders)
        If Target = "|ALL|" Then
            chkAllFolder.Checked = True
        ElseIf Target <> "" Then
            For Each Folder As String In Target.Split("|"c)
                ' Stored names that are not in the list get an index of -1 and are skipped.
                Dim i As Integer = clbFolder.Items.IndexOf(Folder)
                If i >= 0 Then clbFolder.SetItemChecked(i, True)
            Next
        End If
        FolderDisplay()

        chkAutoDelete.Checked = fMain.cCConfig.AutoDelete
        cmbDeleteAssistant.SelectedIndex = fMain.cCConfig.DeleteAssistant
        chkDeepMatching.Checked = fMain.cCConfig.DeepMatching

    End Sub

    Private Sub radMethed_CheckedChanged(sender As Object, e As EventArgs) Handles radSelfFolder.CheckedChanged, radVsFolders.CheckedChanged

        ' 一致率は比較方法ごとに持つので、切り替えの前に今の値を控える
        If CType(sender, RadioButton).Checked = False Then Exit Sub
        ' A switch raises the event for both buttons. The one being unchecked exits, so this runs
        ' once, while Methed still names the old method.
        Percent(Methed) = GetPercent()
        Methed = If(radVsFolders.Checked, CEnum.CompareMethed.vsFolders, CEnum.CompareMethed.SelfFolder)
        SetPercent(Percent(Methed))
        FolderDisplay()

    End Sub

    Private Sub chkAllFolder_CheckedChanged(sender As Object, e As EventArgs) Handles chkAllFolder.CheckedChanged
        FolderDisplay()
    End Sub

    Private Sub FolderDisplay()
        ' The folder group is used only for vsFolders, and auto delete only for SelfFolder.
        grpFolder.Enabled = radVsFolders.Checked
        clbFolder.Enabled = Not chkAllFolder.Checked
        chkAutoDelete.Enabled = radSelfFolder.Checked
    End Sub

    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click

        Dim Target As String
        If chkAllFolder.Checked Then
            Target = "|ALL|"
        Else
            Dim wk As New List(Of String)
            For Each Folder As String In clbFolder.CheckedItems
                wk.Add(fMain.cCommon.PathDeForming(Folder))
            Next
            Target = String.Join("|", wk)
        End If
        ' An empty target blocks only vsFolders. For example, with no folders ticked and vsFolders
        ' chosen, the form stays open.
        If Methed = CEnum.CompareMethed.vsFolders AndAlso Target = "" Then
            MessageBox.Show("比較するフォルダを選択してください。", "画像比較", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' 対象フォルダを選ばずにフォルダ内比較をするときは、前回の対象を残す
        If Target = "" Then Target = fMain.cCompSet.CompareFolder(CEnum.CompareMethed.vsFolders)

        ' Only the method on screen needs capturing here, because the other one was saved when the
        ' user switched away from it.
        Percent(Methed) = GetPercent()
        With fMain.cCompSet
            ' SelfFolder keeps its stored SpecialPercent and CompareFolder, and only its percent
            ' changes.
            ._Set(CEnum.CompareMethed.SelfFolder, Percent(CEnum.CompareMethed.SelfFolder), .SpecialPercent(CEnum.CompareMethed.SelfFolder), .CompareFolder(CEnum.CompareMethed.SelfFolder))
            ._Set(CEnum.CompareMethed.vsFolders, Percent(CEnum.CompareMethed.vsFolders), .SpecialPercent(CEnum.CompareMethed.vsFolders), Target)
            .Save()
        End With
        ' DeleteMethod is written back as it was loaded.
        fMain.cCConfig._Set(chkAutoDelete.Checked, fMain.cCConfig.DeleteMethod, cmbDeleteAssistant.SelectedIndex, chkDeepMatching.Checked)
        fMain.cCConfig.Save()
        fMain.cImageCompare.DeepMatching = chkDeepMatching.Checked

        ' The settings are saved before the modal comparison, so they persist whatever happens in
        ' FrmCompare.
        Using f As New FrmCompare(fMain)
            f.Methed = Methed
            f.Threshold = Percent(Methed)
            f.UseHighMatch = chkDeepMatching.Checked
            f.TargetPath = Target
            f.ShowDialog(Me)
        End Using

        NotSelectNode = False
        Close()

    End Sub

    ''' <summary>
    ''' The checked radio maps to its percent. If none of 70 to 95 is checked, 100 is returned.
    ''' </summary>
    Private Function GetPercent() As Short
        If rad70.Checked Then
            Return 70
        ElseIf rad75.Checked Then
            Return 75
        ElseIf rad80.Checked Then
            Return 80
        ElseIf rad85.Checked Then
            Return 85
        ElseIf rad90.Checked Then
            Return 90
        ElseIf rad95.Checked Then
            Return 95
        Else
            Return 100
        End If
    End Function

    Private Sub SetPercent(ByVal Value As Short)
        ' For example, 85 checks rad85, and any other value, such as 0, checks rad100.
        Select Case Value
            Case 70
                rad70.Checked = True
            Case 75
                rad75.Checked = True
            Case 80
                rad80.Checked = True
            Case 85
                rad85.Checked = True
            Case 90
                rad90.Checked = True
            Case 95
                rad95.Checked = True
            Case Else
                rad100.Checked = True
        End Select
    End Sub

End Class
