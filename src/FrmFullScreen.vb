''' <summary>
''' Shows images in a maximized form and optionally a centred wait message and a full-path label. A
''' caller sets Image, and optionally Path, WaitMessage and Mode, then calls ChangeImage or
''' ShowImage. ChangeImage alternates between two stacked picture boxes. ShowImage puts a resized
''' image into the first box only. Most control updates go through Invoke, so these calls can come
''' from a worker thread. A click or key press either closes the form itself or raises CloseRequest,
''' depending on Mode.
''' </summary>
Public Class FrmFullScreen

    Public Event CloseRequest(sender As Object, e As EventArgs)
    Private fMain As FrmMain
    Private _Image As System.Drawing.Image = Nothing
    ''' <summary>
    ''' Mode 0 makes a click close the form itself and shows the path label; every other value,
    ''' including the default -1, raises CloseRequest instead.
    ''' </summary>
    Public Mode As Integer = -1
    Private _Path As String = Nothing
    Private _WaitMessage As Boolean = False
    ''' <summary>
    ''' False means PictureBox1 receives the next image from ChangeImage; each call flips it.
    ''' </summary>
    Private Image1Index As Boolean = False

    Public Sub New(f As FrmMain)
        InitializeComponent()
        Me.fromRefarence = f
        Image1Index = False
        PictureBox2.Visible = False
    End Sub

    Private Sub FrmFullScreen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The form stays transparent until the label has been positioned inside the Invoke below,
        ' so no unplaced layout flashes on screen.
        Opacity = 0
        WindowState = FormWindowState.Maximized
        ' Centres the label vertically across the full width, for example a height of 1080 with a
        ' label 30 high gives a Y of 525.
        Dim NewY As Integer = CInt(Me.Height / 2 - lblMessage.Height / 2)
        Dim NewLocation As New Point(0, NewY)

        lblMessage.Invoke(Sub()
                              lblMessage.Location = NewLocation
                              lblMessage.Width = Me.Width
                              ' WaitMessage must be set before the form loads for the message to
                              ' appear; otherwise the text is cleared.
                              If _WaitMessage Then
                                  lblMessage.Visible = True
                              Else
                                  lblMessage.Text = Nothing
                                  lblMessage.Visible = False
                              End If
                              fMain.cCommon.DoEvents()
                              Opacity = 100
                          End Sub)
    End Sub

    Public Sub ChangeImage()
        If PictureBox1 Is Nothing Or PictureBox2 Is Nothing Or lblMessage Is Nothing Then
            Exit Sub
        End If
        ' _Image must already be set through Image, since its size is read here to choose the size
        ' mode.
        Dim px As Integer = _Image.Width
        Dim py As Integer = _Image.Height
        lblMessage.Invoke(Sub()
                              lblMessage.Visible = False
                          End Sub)
        ' The new image is shown in the hidden box before the visible one is hidden and its image
        ' disposed, so the screen never goes blank between pictures.
        If Image1Index = False Then
            ' Both sides must be strictly smaller than the box. An 800x600 image in a 1920x1080
            ' box is centred at native size, while 2000x1000, or one equal side, is zoomed to fit.
            If px < PictureBox1.Width And py < PictureBox1.Height Then
                PictureBox1.SizeMode = PictureBoxSizeMode.CenterImage
            Else
                PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
            End If
            PictureBox1.Invoke(Sub()
                                   PictureBox1.Image = _Image
                                   PictureBox1.Visible = True
                               End Sub)
            Invoke(Sub()   ' 非表示の PictureBox2 はハンドルが無く、Mono ではその Invoke が呼び出し元のスレッドで動く
                                   PictureBox2.Visible = False
                                   Image1Index = True
                                   If PictureBox2.Image IsNot Nothing Then
                                       PictureBox2.Image.Dispose()
                                       PictureBox2.Image = Nothing
                                   End If
                               End Sub)
        Else
            Invoke(Sub()
                                   If px < PictureBox2.Width And py < PictureBox2.Height Then
                                       PictureBox2.SizeMode = PictureBoxSizeMode.CenterImage
                                   Else
                                       PictureBox2.SizeMode = PictureBoxSizeMode.Zoom
                                   End If
                                   PictureBox2.Image = _Image
                                   PictureBox2.Visible = True
                               End Sub)
            PictureBox1.Invoke(Sub()
                                   PictureBox1.Visible = False
                                   Image1Index = False
                                   If PictureBox1.Image IsNot Nothing Then
                                       PictureBox1.Image.Dispose()
                                       PictureBox1.Image = Nothing
                                   End If
                               End Sub)
        End If
    End Sub

    Public WriteOnly Property Image As System.Drawing.Image
        Set(value As System.Drawing.Image)
            ' The previous image is still on screen until ChangeImage shows this one; ChangeImage
            ' disposes it when it clears the hidden box (a disposed image on screen fails to paint).
            _Image = value
        End Set
    End Property

    ''' <summary>
    ''' Any key counts, not only a click.
    ''' </summary>
    Private Sub PictureBox_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click, PictureBox1.KeyDown, PictureBox2.Click, PictureBox2.KeyDown, Me.KeyDown
        If Not (Mode = 0) Then
            RaiseEvent CloseRequest(Me, New EventArgs())
        Else
            ' All three images are disposed before closing, so nothing here holds them afterwards.
            If PictureBox1.Image IsNot Nothing Then
                PictureBox1.Image.Dispose()
                PictureBox1.Image = Nothing
            End If
            If PictureBox2.Image IsNot Nothing Then
                PictureBox2.Image.Dispose()
                PictureBox2.Image = Nothing
            End If
            If _Image IsNot Nothing Then
                _Image.Dispose()
                _Image = Nothing
            End If
            Me.Close()
        End If
    End Sub

    Public WriteOnly Property WaitMessage As Boolean
        Set(value As Boolean)
            _WaitMessage = value
        End Set
    End Property

    Public WriteOnly Property Path As String
        Set(value As String)
            _Path = value
        End Set
    End Property

    Public WriteOnly Property fromRefarence As FrmMain
        Set(value As FrmMain)
            fMain = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike ChangeImage, this leaves _Image undisposed and only uses PictureBox1, replacing its
    ''' old image with what CompactStoreImage returns for the box size.
    ''' </summary>
    Public Sub ShowImage()
        If Not _WaitMessage Then
            If lblMessage.Visible = True Then
                lblMessage.Invoke(Sub()
                                      lblMessage.Visible = False
                                  End Sub)
            End If
        End If
        PictureBox1.Invoke(Sub()
                               If PictureBox1.Image IsNot Nothing Then
                                   PictureBox1.Image.Dispose()
                                   PictureBox1.Image = Nothing
                               End If
                               PictureBox1.Image = fMain.cCommon.CompactStoreImage(_Image, PictureBox1.Width, PictureBox1.Height)
                           End Sub)
        If Mode = 0 Then
            ' Marshals through lblMessage's Invoke although it updates lblFullPath.
            lblMessage.Invoke(Sub()
                                  lblFullPath.Text = _Path
                              End Sub)
        End If
    End Sub

    ''' <summary>
    ''' Performs the same cleanup as a mode-0 click, without checking Mode or raising CloseRequest.
    ''' </summary>
    Public Sub Treminate()
        If PictureBox1.Image IsNot Nothing Then
            PictureBox1.Image.Dispose()
            PictureBox1.Image = Nothing
        End If
        If PictureBox2.Image IsNot Nothing Then
            PictureBox2.Image.Dispose()
            PictureBox2.Image = Nothing
        End If
        If _Image IsNot Nothing Then
            _Image.Dispose()
            _Image = Nothing
        End If
        Me.Close()
    End Sub

End Class
