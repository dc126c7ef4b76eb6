''' <summary>
''' Shows the properties of one thumbnail from the main form's list: its folder, file name, pixel
''' size, byte size, dates and preview image. The caller sets Index and must call InfoDisplay before
''' the form loads. If the file is gone, InfoDisplay sets ErrorFlag, and Load then closes the form
''' at once. Each label's designer caption gets its value appended, and the form width follows the
''' widest label. Clicking the preview opens the full file on the main display screen.
''' </summary>
Public Class FrmPropaty
    Private fMain As FrmMain

    Private _Index As Integer = -1
    Private Picture As Image = Nothing
    Private ErrorFlag As Boolean = False

    Private Img As New ClassThumbnail.ThumbnailRecord


    Public WriteOnly Property fromRefarence As FrmMain
        Set(value As FrmMain)
            fMain = value
        End Set
    End Property

    Public WriteOnly Property Index As Integer
        Set(value As Integer)
            _Index = value
        End Set
    End Property

    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    '　コンストラクタ
    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    Public Sub New(f As FrmMain)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        fromRefarence = f

        Me.ToolTip = New ToolTip

    End Sub

    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    '　フォームロード時
    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    Private Sub FrmPropaty_Load(sender As Object, e As EventArgs) Handles Me.Load

        lblSeqence.Visible = False

        ' ErrorFlag is only set by a failed InfoDisplay, so showing the form without calling
        ' InfoDisplay first never triggers this close.
        If ErrorFlag Then
            Me.Close()
            Exit Sub
        End If

    End Sub

    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    '　情報の表示
    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    Public Function InfoDisplay() As Boolean
        Dim sPath As String
        Dim Fname As String

        ' The record is copied into Img so that picImage_Click can later look up the same image
        ' ID.
        Img = fMain.cThbnail.ThumbnailList(_Index)

        ' The full path comes from the database by ID, not from the record's FileName, so the
        ' existence check below tests the file where the database says it is.
        Dim strPath As String = fMain.cDB.GetImageFullPathByID(Img.ID, 255)

        sPath = IO.Path.GetDirectoryName(strPath)
        Fname = Img.FileName

        If IO.File.Exists(strPath) = False Then
            fMain.MessageDisplay("ファイルが削除されています。", True)
            fMain.PlaySound(CEnum.SoundEffect.Warning)
            ErrorFlag = True
            ' Returning False before any label is filled leaves the form blank; the caller is
            ' expected to show or close it based on this result.
            InfoDisplay = False
            Exit Function
        End If

        Dim ic As New System.Drawing.ImageConverter
        Picture = ic.ConvertFrom(Img.Thumbnail)

        ' Paths longer than 61 by LenB get a fixed 550-pixel label with the full text in a
        ' tooltip, so the form does not grow without limit.
        If fMain.cCommon.LenB(sPath) > 61 Then
            ToolTip.SetToolTip(lblPath, sPath)
            lblPath.AutoSize = False
            lblPath.Width = 550
        End If
        lblPath.Text += sPath

        If fMain.cCommon.LenB(Fname) > 61 Then
            ToolTip.SetToolTip(lblFileName, Fname)
            lblFileName.AutoSize = False
            lblFileName.Width = 550
        End If
        lblFileName.Text += Fname

        lblWidth.Text += Img.Width.ToString("##,### ピクセル")
        lblHeight.Text += Img.Height.ToString("##,##0 ピクセル")

        Dim File_Size As Integer = Img.FileSize
        ' Int drops the fraction, so the kilobyte figure is rounded down.
        Dim File_SizeK As Integer = Int(File_Size / FrmMain.KB)
        lblFileSize.Text += File_Size.ToString("#,##0 バイト (") + File_SizeK.ToString("#,##0 キロバイト)")

        lblFileCreate.Text += Img.Create
        lblFileUpdate.Text += Img.Update

        picImage.Image = Picture

        lblSeqence.Text += Img.DisplayNo.ToString

        ' Starting from -1 lets the first Math.Max take the path label's width.
        Dim sWidth As Integer = -1

        sWidth = Math.Max(lblPath.Width, sWidth)
        sWidth = Math.Max(lblFileName.Width, sWidth)
        sWidth = Math.Max(lblWidth.Width, sWidth)
        sWidth = Math.Max(lblHeight.Width, sWidth)
        sWidth = Math.Max(lblFileSize.Width, sWidth)
        sWidth = Math.Max(lblFileCreate.Width, sWidth)
        sWidth = Math.Max(lblFileUpdate.Width, sWidth)

        ' The widest value label plus 181 on the left and 28 on the right sets the form width;
        ' e.g. a 550-pixel path label gives 759.
        Me.Width = 181 + sWidth + 28

        InfoDisplay = True

    End Function

    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    '　画像の解放
    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    Private Sub FrmProperty_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        If Picture IsNot Nothing Then
            ' Releases the image built from the thumbnail bytes when the form closes, including
            ' the early close from Load.
            Picture.Dispose()
            Picture = Nothing
        End If

    End Sub

    Private Sub picImage_Click(sender As Object, e As EventArgs) Handles picImage.Click

        Dim f As FrmFullScreen = New FrmFullScreen(fMain)
        Dim pic As Image = Nothing

        Dim FullPath As String = fMain.cDB.GetImageFullPathByID(Img.ID, 255)

        ' The stream is opened read-only with read sharing, so other readers of the file are not
        ' blocked while the full-screen view uses it.
        Dim Strm As New IO.FileStream(FullPath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        pic = Image.FromStream(Strm, True, True)

        f.Image = pic
        f.Path = FullPath
        f.Mode = 0
        f.WaitMessage = False
        f.TopLevel = True


        f.Location = fMain.DisplayScreen.Bounds.Location

        f.Show(Me)
        f.ShowImage()

        ' Disposed once ShowImage returns, with the stream the image reads from while it lives;
        ' the full-screen form must take what it needs from it during that call.
        pic.Dispose()
        Strm.Dispose()

    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click

        ' The picture box is disposed before Close; the Closing handler then disposes the
        ' thumbnail image it showed.
        picImage.Dispose()

        Me.Close()

    End Sub

End Class
