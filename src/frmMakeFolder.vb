' Creates a subfolder under ParentFolder and adds it to the main form's tree view. The caller
' passes the main form to the constructor and sets ParentFolder before showing the dialog. On load
' the dialog closes at once if the main form reports the folder limit is reached. The create
' button checks the name, builds the full path, rejects existing paths and creates the directory
' through the main form's helpers. It then adds and selects a tree node, logs the result and
' resets the thumbnail drag state.
Imports System.IO

Public Class FrmMakeFolder

    ''' <summary>
    ''' Main form reference, set only through fromRefarence; every check, helper and tree update
    ''' goes through it.
    ''' </summary>
    Dim fMain As FrmMain

    Public WriteOnly Property fromRefarence() As FrmMain
        Set(ByVal Value As FrmMain)
            fMain = Value
        End Set
    End Property

    Public Property ParentFolder() As String

    Sub New(ByVal f As FrmMain)

        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        fromRefarence = f
        ' If the caller leaves this as Nothing, the label shows only the trailing sentence.
        ParentFolder = Nothing
    End Sub

    '****************************************************************************************************************
    '*　処理名　：フォルダ作成画面のロード時
    '*--------------------------------------------------------------------------------------------------------------*
    '*　戻り値　：　なし
    '*　機能　　：　Load
    '****************************************************************************************************************
    Private Sub FrmMakeDirectory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '　フォルダ数の確認
        If fMain.MaxFolderFlag() Then
            MessageBox.Show("フォルダ数が制限値に達しています。" & vbCrLf & _
                            "これ以上、フォルダを作成できません。", "ZALVERO フォルダ作成", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' The dialog closes without being used.
            Me.Close()
            ' Exit Sub skips filling the label and focusing the text box for a dialog that is
            ' already closing.
            Exit Sub
        End If

        '　選択されたフォルダを表示
        lblParentFolder.Text = ParentFolder & vbCrLf & "の下にフォルダを作成します。"
        txtNewFolder.Focus()
    End Sub

    '****************************************************************************************************************
    '*　処理名　：キャンセル・ボタン Click
    '*--------------------------------------------------------------------------------------------------------------*
    '*　戻り値　：　なし
    '*　機能　　：　Click
    '****************************************************************************************************************
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    '****************************************************************************************************************
    '*　処理名　：作成ボタン Click
    '*--------------------------------------------------------------------------------------------------------------*
    '*　戻り値　：　なし
    '*　機能　　：　フォルダの作成
    '****************************************************************************************************************
    Private Sub btnMakeDirectory_Click(sender As Object, e As EventArgs) Handles btnMakeDirectory.Click
        Dim newFolder = Trim(txtNewFolder.Text)
        ' Trim turns a blank entry such as "   " into "", so the click does nothing and shows no
        ' error.
        If newFolder = "" Or newFolder Is Nothing Then Exit Sub

        '　文字列の確認
        If Not fMain.cCommon.FileNameValidtion(newFolder) Then
            ' Invalid names are reported in lblError and the dialog stays open for correction.
            lblError.Text = newFolder & vbCrLf & "にフォルダ名に使用できない文字が含まれています。"
            Exit Sub
        End If

        '　フォルダフルパス名称の生成
        Dim pathName = fMain.cCommon.PathForming(ParentFolder) & newFolder

        '　フォルダ名が存在するかチェック
        If System.IO.Directory.Exists(pathName) Then
            lblError.Text = pathName & vbCrLf & "は既に存在します。"
            Exit Sub
        End If

        '　フォルダの作成
        Dim errMsg As String = Nothing
        ' On failure errMsg holds the text shown to the user, and the dialog stays open for
        ' another try.
        If Not fMain.cDirectoryIO.CreateDirectory(pathName, errMsg) Then
            lblError.Text = errMsg
            Exit Sub
        End If

        '*****************************************************************************************************
        '　ノードにフォルダ追加　
        Dim pNode As TreeNode = fMain.TView.SelectedNode
        Dim cNode As TreeNode = New TreeNode(newFolder)
        ' The node is keyed by the full path and added under the tree's current selection.
        pNode.Nodes.Add(pathName, cNode.Text, CInt(ClassTreeView.TreeViewIcon.Folder), CInt(ClassTreeView.TreeViewIcon.SelectedFolder))
        pNode.Expand()

        ' Finds the new node by case-insensitive text, so "Docs" matches "DOCS"; the first match
        ' is selected.
        For Each c As TreeNode In pNode.Nodes
            If c.Text.ToUpper = newFolder.ToUpper Then
                fMain.TView.SelectedNode = c
                fMain.TView.Focus()
                Exit For
            End If
        Next

        '　ログの書き込み
        fMain.cCommon.LogWrite("フォルダ(" & pathName & ")を作成", CEnum.LogLvl.Outline)
        fMain.MessageDisplay(pathName & " を作成しました。", False)

        ' Close does not end this method, so the thumbnail reset below still runs.
        Me.Close()

        ' Clears the thumbnail list and re-enables drag and drop on the main form's thumbnail
        ' helper after the folder change.
        fMain.cThbnail.ThumbnailList.Clear()
        fMain.cThbnail.DDEnable = True
        fMain.cThbnail.SelfDrag = False
        fMain.cThbnail.isDropDisposalFlag = False
    End Sub
End Class
