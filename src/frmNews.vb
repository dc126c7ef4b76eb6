''' <summary>
''' Lists notifications from the main form's web component as link labels, each with a gray label
''' below giving its age. NotifyDisplay places the form near the bottom-right of the main window,
''' loads the data and builds one row per item. Clicking a link marks that item read and deletes it
''' by ID. Then it removes every row and calls NotifyDisplay again, and it closes the form and
''' disables stsNotify once nothing is left.
''' </summary>
Public Class frmNews
    Private fMain As FrmMain
    Private Lnk As List(Of LinkLabel)
    Private Lbl As List(Of Label)
    Private DataCount As Integer

    '******************************************************************************/
    '   参照フォーム設定
    '/*----------------------------------------------------------------------------*/
    Public WriteOnly Property fromRefarence() As FrmMain
        Set(ByVal value As FrmMain)
            fMain = value
        End Set
    End Property

    '******************************************************************************/
    '   コンストラクタ
    '/*----------------------------------------------------------------------------*/
    Public Sub New(f As FrmMain)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        fromRefarence = f

        Lnk = New List(Of LinkLabel)
        Lbl = New List(Of Label)

    End Sub

    '******************************************************************************/
    '   ロード時
    '/*----------------------------------------------------------------------------*/
    Private Sub frmNotify_Load(sender As Object, e As EventArgs) Handles Me.Load

        NotifyDisplay()

        ' NotifyDisplay runs before Show, so the size, position and rows are set before the form
        ' first appears.
        Me.Show()

    End Sub

    '******************************************************************************/
    '   お知らせ表示
    '/*----------------------------------------------------------------------------*/
    Private Sub NotifyDisplay()
        Dim clientLocation As Point


        ' Converting the main form's location to client coordinates and back with PointToScreen
        ' yields a screen position measured from the main window, whatever this form's own
        ' position.
        clientLocation = Me.PointToClient(fMain.Location)

        Me.Width = 400
        ' The height is 95% of the main form's right panel, so the list fits beside that panel.
        Me.Height = fMain.pnlRight.Height * 0.95

        Dim x As Integer = clientLocation.X + fMain.Width - Me.Width - 30
        Dim y As Integer = clientLocation.Y + fMain.Height - Me.Height - 60

        Me.Location = Me.PointToScreen(New Point(x, y))

        ' The count is read before the data is fetched, and the loop trusts it as the number of
        ' entries in NewsList.
        DataCount = fMain.cWeb.GetCount
        fMain.cWeb.GetData()

        For i = 0 To DataCount - 1
            Dim lnkLabel As LinkLabel = New LinkLabel
            Dim ageLabel As Label = New Label

            ' The trailing number in the name is the row index that LinkLabel_Click parses back
            ' out, so the name and the Lnk position must match.
            lnkLabel.Name = "LinkLabel_" & i.ToString

            ' Tag holds the notification ID that is passed to ReadNews and DeleteByID on click.
            lnkLabel.Tag = fMain.cWeb.NewsList(i).ID
            lnkLabel.AutoSize = False
            lnkLabel.Width = 305
            lnkLabel.Height = 15
            ' Each row takes 45 pixels: the link sits at i*45+9 and its age label 20 below, e.g.
            ' row 2 at 99 and 119.
            lnkLabel.Location = New Point(12, i * 45 + 9)

            lnkLabel.Text = fMain.cWeb.NewsList(i).Message
            Me.Controls.Add(lnkLabel)

            Lnk.Add(lnkLabel)
            AddHandler Lnk(i).Click, AddressOf LinkLabel_Click

            Dim span As TimeSpan = Now() - fMain.cWeb.NewsList(i).NotifyDate
            Dim days As Integer = span.Days
            Dim hours As Integer = span.Hours
            Dim mins As Integer = span.Minutes

            Dim strDate As String = ""
            ' Only the largest unit is shown; e.g. an age of 1 day 5 hours gives 1日前, and 1 hour
            ' 30 minutes gives 1時間前.
            If days > 0 Then
                strDate = days.ToString & "日前"
            ElseIf hours > 0 Then
                strDate = hours.ToString & "時間前"
            Else
                strDate = mins.ToString & "分前"
            End If

            ageLabel.Name = "Label" & i.ToString
            ageLabel.Height = 15
            ageLabel.Location = New Point(12, i * 45 + 9 + 20)
            ageLabel.Font = New Font("ＭＳ ゴシック", 9.75)
            ageLabel.Text = strDate
            ageLabel.ForeColor = Color.Gray

            Me.Controls.Add(ageLabel)

            Lbl.Add(ageLabel)

        Next

    End Sub

    '******************************************************************************/
    '   リンククリック
    '/*----------------------------------------------------------------------------*/
    Private Sub LinkLabel_Click(sender As Object, e As EventArgs)

        Dim Index As Integer

        Dim LabelName As String = CType(sender, LinkLabel).Name

        ' For a name such as LinkLabel_3, Split gives "3" and Val gives index 3.
        Index = Val(Split(LabelName, "_")(1))

        Dim ID As Integer = Lnk(Index).Tag

        fMain.cWeb.ReadNews(ID)

        If fMain.cWeb.DeleteByID(ID) = False Then
            MessageBox.Show("お知らせの削除に失敗しました。", "ZALVERO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' On a failed delete the list is left as it is, so the same link can be clicked again.
            Exit Sub
        End If

        For i As Integer = 0 To DataCount - 1
            ' DataCount still holds the previous display's count here, matching the handlers added
            ' then.
            RemoveHandler Lnk(i).Click, AddressOf LinkLabel_Click
        Next

        ' Controls.Clear removes every control on the form, not only the rows, so NotifyDisplay
        ' must rebuild all visible content.
        Me.Controls.Clear()
        Lnk.Clear()
        Lbl.Clear()
        NotifyDisplay()

        ' An empty rebuilt list means no notifications remain, so the main form's notify indicator
        ' is turned off and this form closes.
        If Lnk.Count = 0 Then
            fMain.stsNotify.Enabled = False
            Me.Close()
        End If

    End Sub

End Class
