''' <summary>
''' Edits two lists of file extensions, candidates and exclusions, held by fMain.cFMExc, through two
''' check-box grids. Load fills dgSource and dgTarget from those lists. The user can add a new
''' candidate or move checked rows between the grids, and the shared lists stay untouched until Save
''' rebuilds them from the grids and calls cFMExc.Save. UpdateFlag records unsaved edits, and both
''' the save button and the closing prompt depend on it. fMain must be set before Load runs, which
''' the constructor does.
''' </summary>
Public Class FrmFilleMoveExclusion
    Dim fMain As FrmMain   'フォーム間の参照用
    Dim UpdateFlag As Boolean = False

    '参照用
    Public WriteOnly Property fromRefarence() As FrmMain
        Set(value As FrmMain)
            fMain = value
        End Set
    End Property

    ''' <summary>
    ''' Assigns fMain through the property before the form is shown, so Load can read fMain.cFMExc.
    ''' </summary>
    Public Sub New(f As FrmMain)
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        fromRefarence = f

    End Sub

    Private Sub FrmFilleMoveExclusion_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim c As ClassFileMoveExclusion.CandidatesRecord

        '候補リストの読み込み
        For Each c In fMain.cFMExc.Candidates
            ' Nothing fills the check-box column, so every loaded row starts unchecked; the column
            ' order is check box, extension, description.
            dgSource.Rows.Add(Nothing, c.Extension, c.Description)
        Next

        '除外リストの読み込み
        For Each c In fMain.cFMExc.Exclusion
            dgTarget.Rows.Add(Nothing, c.Extension, c.Description)
        Next
    End Sub

    Private Sub FrmFilleMoveExclusion_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Ask only when something has been added or moved since the form opened or last saved.
        If UpdateFlag = True Then
            ' Answering No sets e.Cancel, which keeps the form open with the edits still in the
            ' grids.
            If MessageBox.Show("データが変更されています" + vbCrLf + "画面を閉じますか？", "ファイル移動除外", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    'テキストボックスの変更→候補リストへの追加制御
    Private Sub txtExtension_TextChanged(sender As Object, e As EventArgs) Handles txtExtension.TextChanged
        ' The button turns on only once both boxes hold text, whichever box is typed in last.
        If txtDescription.TextLength > 0 Then
            btnAddSource.Enabled = True
        End If
    End Sub

    Private Sub txtDescription_TextChanged(sender As Object, e As EventArgs) Handles txtDescription.TextChanged
        If txtExtension.TextLength > 0 Then
            btnAddSource.Enabled = True
        End If
    End Sub

    Private Sub btnAddSource_Click(sender As Object, e As EventArgs) Handles btnAddSource.Click
        ' Clears any earlier asterisk first, so an entry that now passes loses its error mark.
        EProv.SetError(txtExtension, "")
        '拡張子は「.」から始まらないとエラー
        If Not txtExtension.Text.StartsWith(".", StringComparison.Ordinal) Then
            EProv.SetError(txtExtension, "*")
            MessageBox.Show("拡張子は「.」で始めます", "ァイル移動除外", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If

        '同じ拡張子はエラー
        If CheckNotRegisteredExtension(txtExtension.Text) = False Then
            EProv.SetError(txtExtension, "*")
            MessageBox.Show("この拡張子は既に登録済みです", "ァイル移動除外", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If

        ' The new extension goes into the candidate grid only, and it is not kept until Save.
        dgSource.Rows.Add(Nothing, txtExtension.Text, txtDescription.Text)

        txtExtension.Text = ""
        txtDescription.Text = ""
        ' Clearing txtExtension while txtDescription still has text fires its handler, which
        ' enables the button again, so it must be disabled explicitly after both boxes are
        ' cleared.
        btnAddSource.Enabled = False
        UpdateFlag = True
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Dim col_check As Boolean
        Dim cnt_select As Integer = 0

        '候補の選択数をカウント
        For Each row As DataGridViewRow In dgSource.Rows
            ' An unchecked row can hold Nothing in the check cell, and Nothing converts to False
            ' here.
            col_check = row.Cells("colCheckS").Value
            If col_check Then
                cnt_select += 1
            End If
        Next

        '未選択なら終了
        If cnt_select = 0 Then
            MessageBox.Show("候補リストから選択してください", "データを選択", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        '除外リストに追加
        For Each row As DataGridViewRow In dgSource.Rows
            col_check = row.Cells("colCheckS").Value
            If col_check Then
                Dim col_ExtensionS As String = row.Cells("colExtensionS").Value
                Dim col_DescriptionS As String = row.Cells("colDescriptionS").Value

                dgTarget.Rows.Add(Nothing, col_ExtensionS, col_DescriptionS)
            End If
        Next

        '候補リストから削除
        For i As Integer = dgSource.Rows.Count - 1 To 0 Step -1
            With dgSource.Rows(i)
                col_check = .Cells("colCheckS").Value
                If col_check Then
                    dgSource.Rows.Remove(dgSource.Rows(i))
                End If
            End With
        Next
        UpdateFlag = True
    End Sub

    ''' <summary>
    ''' Works like btnAdd_Click in the other direction, from dgTarget to dgSource, using the "T"
    ''' columns.
    ''' </summary>
    Private Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click
        Dim col_check As Boolean
        Dim cnt_select As Integer = 0

        '除外指定リストの選択数をカウント
        For Each row As DataGridViewRow In dgTarget.Rows
            col_check = row.Cells("colCheckT").Value
            If col_check Then
                cnt_select += 1
            End If
        Next

        '未選択なら終了
        If cnt_select = 0 Then
            MessageBox.Show("除外リストから選択してください", "データを選択", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        '候補リストに追加
        For Each row As DataGridViewRow In dgTarget.Rows
            col_check = row.Cells("colCheckT").Value
            If col_check Then
                Dim col_ExtensionT As String = row.Cells("colExtensionT").Value
                Dim col_DescriptionT As String = row.Cells("colDescriptionT").Value

                dgSource.Rows.Add(Nothing, col_ExtensionT, col_DescriptionT)
            End If
        Next

        '除外リストから削除
        For i As Integer = dgTarget.Rows.Count - 1 To 0 Step -1
            With dgTarget.Rows(i)
                col_check = .Cells("colCheckT").Value
                If col_check Then
                    dgTarget.Rows.Remove(dgTarget.Rows(i))
                End If
            End With
        Next
        UpdateFlag = True
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim DBData As ClassFileMoveExclusion.CandidatesRecord
        Dim wExtension As String
        Dim wDescription As String

        ' Without changes, nothing is rewritten and the user is only told so.
        If UpdateFlag = True Then
            '候補（source)と除外(target)リストをクリア
            fMain.cFMExc.Candidates.Clear()
            fMain.cFMExc.Exclusion.Clear()

            '候補リストに登録
            For Each row As DataGridViewRow In dgSource.Rows
                wExtension = row.Cells("colExtensionS").Value
                wDescription = row.Cells("colDescriptionS").Value
                ' The same DBData variable is filled again for each row before it is added.
                DBData.Extension = wExtension
                DBData.Description = wDescription
                fMain.cFMExc.Candidates.Add(DBData)
            Next

            '除外リストに登録
            For Each row As DataGridViewRow In dgTarget.Rows
                wExtension = row.Cells("colExtensionT").Value
                wDescription = row.Cells("colDescriptionT").Value
                DBData.Extension = wExtension
                DBData.Description = wDescription
                fMain.cFMExc.Exclusion.Add(DBData)
            Next

            ' CSV (ファイル_移動除外_拡張子.csv)に保存
            fMain.cFMExc.Save()
            ' Resetting the flag after saving lets the form close without the unsaved-changes
            ' prompt.
            UpdateFlag = False
            MessageBox.Show("データを登録しました", "ファイル移動除外", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("データが更新されていません", "ファイル移動除外", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        ' Close raises FormClosing, so unsaved edits still trigger the confirmation there.
        Me.Close()
    End Sub


    ''' <summary>
    ''' Returns True only when the extension is in neither grid, the lists as edited, saved or not.
    ''' False means it is already registered.
    ''' </summary>
    Private Function CheckNotRegisteredExtension(Extension As String) As Boolean

        '選択候補にある
        For Each row As DataGridViewRow In dgSource.Rows
            If CStr(row.Cells("colExtensionS").Value).ToUpper = Extension.ToUpper Then
                CheckNotRegisteredExtension = False
                Exit Function
            End If
        Next

        '除外指定のリストにある
        For Each row As DataGridViewRow In dgTarget.Rows
            If CStr(row.Cells("colExtensionT").Value).ToUpper = Extension.ToUpper Then
                CheckNotRegisteredExtension = False
                Exit Function
            End If
        Next

        '未登録
        CheckNotRegisteredExtension = True
    End Function

    ''' <summary>
    ''' With this handler present, the grid does not show its default error dialog for dgSource data
    ''' errors. dgTarget has no such handler.
    ''' </summary>
    Private Sub dgridSource_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgSource.DataError
        '降り無効の行を選択後、非表示にした時のエラーが発生するので、エラー分捕捉して何もしない。
    End Sub
End Class
