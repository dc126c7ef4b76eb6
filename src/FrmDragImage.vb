''' <summary>
''' Shows a borderless-style floating preview: a picture box displays a supplied background image
''' and a label shows a file count centred over it. Setting Display to True makes the form visible
''' with white as its transparent colour, and setting it to False tears the form down. FileCount
''' centres the label using the picture box's current size, so ImageSize should be set before
''' FileCount.
''' </summary>
Public Class FrmDragImage
    '------------------------------------------------------------------------------
    'Display プロパティセット
    '------------------------------------------------------------------------------
    Public Property Display As Boolean
        Set(ByVal value As Boolean)
            If value = True Then
                ' Pixels drawn in exactly white become see-through, so white areas of the form and
                ' image let whatever is beneath show.
                Me.TransparencyKey = Color.White
                Me.Visible = True
            Else
                ' Hiding is final: the picture box is disposed and the form closed, and closing a
                ' modeless form disposes it, so this instance is not shown again.
                Me.picDrag.Dispose()
                Me.picDrag.Image = Nothing
                Me.Visible = False
                Me.Close()
            End If
        End Set
        Get
            Return Me.Visible
        End Get
    End Property
    '------------------------------------------------------------------------------
    'セットされたサイズにピクチャーボックスのサイズを変更する
    '------------------------------------------------------------------------------
    Public WriteOnly Property ImageSize As Integer
        Set(ByVal value As Integer)
            ' A value matching none of the three sizes leaves the picture box at its previous
            ' size.
            Select Case value
                Case CEnum.ThumbnailBoxSize.Small
                    Me.picDrag.Width = CEnum.PictureBoxSize.SmallX
                    Me.picDrag.Height = CEnum.PictureBoxSize.SmallY
                Case CEnum.ThumbnailBoxSize.Medium
                    Me.picDrag.Width = CEnum.PictureBoxSize.MediumX
                    Me.picDrag.Height = CEnum.PictureBoxSize.MediumY
                Case CEnum.ThumbnailBoxSize.Large
                    Me.picDrag.Width = CEnum.PictureBoxSize.LargeX
                    Me.picDrag.Height = CEnum.PictureBoxSize.LargeY
            End Select
        End Set
    End Property
    '------------------------------------------------------------------------------
    '画像の載せ替え
    '------------------------------------------------------------------------------
    Public WriteOnly Property Image As Image
        Set(ByVal value As Image)
            Me.picDrag.BackgroundImage = value
        End Set
    End Property
    '------------------------------------------------------------------------------
    'ファイル数
    '------------------------------------------------------------------------------
    Public WriteOnly Property FileCount As Integer
        Set(ByVal value As Integer)
            Me.lblFileCount.Text = value.ToString
            Dim widthLab As Integer = Me.lblFileCount.Width
            Dim heightLab As Integer = Me.lblFileCount.Height
            ' Centres the label over the picture box; CInt rounds halves to even, e.g. width 100
            ' and label 31 gives 34.5, so x = 34.
            Dim x As Integer = CInt((picDrag.Width - widthLab) / 2)
            Dim y As Integer = CInt((picDrag.Height - heightLab) / 2)
            Me.lblFileCount.Location = New Point(x, y)
        End Set
    End Property
    'コンストラクタ
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Visible = False
        ' Keeps the preview above other windows once it is made visible.
        Me.TopMost = True
    End Sub
    '------------------------------------------------------------------------------
    'ピクチャーボックスクリック
    '------------------------------------------------------------------------------
    Private Sub picDrag_Click(ByVal sender As Object, e As EventArgs) Handles picDrag.Click

    End Sub

End Class
