' Turns an image into a 32-byte fingerprint, one bit per cell of a 16 by 16 grid, using one of
' three methods: average brightness, left-to-right brightness differences, or Canny edges. Images
' are first shrunk and converted to gray. If that fails, the file is re-encoded as JPEG and tried
' again. Every hash method uses one shared pixel accessor, locking its image at the start and
' unlocking it at the end, so two hashes must not run on one instance at the same time.
Imports AForge
Imports AForge.Imaging
Imports AForge.Imaging.Filters
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.IO


Public Class ClassMakeHash
    Private Const x As Integer = 16
    Private Const y As Integer = 16
    Private ReadOnly syncObject As New Object

    Private fMain As FrmMain
    Private cBitmapHandeling As ClassBitmapHandeling

    Public Sub New(ByVal f As FrmMain)
        fromRefarence = f
        cBitmapHandeling = New ClassBitmapHandeling
    End Sub

    Public WriteOnly Property fromRefarence() As FrmMain
        Set(ByVal value As FrmMain)
            fMain = value
        End Set
    End Property

    ''' <summary>
    ''' The difference hash needs width 17 because each of the 16 comparisons in a row reads the
    ''' pixel to its right.
    ''' </summary>
    Public Function CompactImage(ByVal Img As System.Drawing.Image, Optional ByVal PHashFlag As Boolean = False) As System.Drawing.Image
        Dim DestImg As System.Drawing.Bitmap
        Dim Filter As AForge.Imaging.Filters.BaseTransformationFilter

        If PHashFlag Then
            Filter = New AForge.Imaging.Filters.ResizeBilinear(17, 16)
        Else
            Filter = New AForge.Imaging.Filters.ResizeBilinear(16, 16)
        End If

        Try
            ' Any exception during resizing is reported to the caller as Nothing.
            DestImg = Filter.Apply(Img)
        Catch ex As Exception
            Return Nothing
        End Try

        Return DestImg
    End Function


    ''' <summary>
    ''' Expects an image already reduced to 16 by 16, as produced by GlayScale, and ColorCode
    ''' selects which channel is averaged.
    ''' </summary>
    Public Function MakeAverageHash(ByVal Img As System.Drawing.Image, ByVal ColorCode As String) As Byte()
        Return MakeAHash(Img, ColorCode)
    End Function

    ''' <summary>
    ''' Expects a 17 by 16 image, as produced by GlayScale with PHashFlag set to True.
    ''' </summary>
    Public Function MakePerceptualHash(ByVal img As System.Drawing.Image) As Byte()
        Return MakePHash(img)
    End Function

    Public Function MakeContour(img As System.Drawing.Image, Path As String) As Byte()
        ' These are the BT.709 luma weights.
        Dim gray As New Grayscale(0.2125, 0.7154, 0.0721)
        Dim grayImage As Bitmap, srcImage As Bitmap, cannyImage As Bitmap, destImage As Bitmap
        Dim HashString As String
        Dim HashValue As Byte()
        Dim i2 As Integer
        Dim pixel As System.Drawing.Color

        Try
            grayImage = gray.Apply(img)
        Catch ex As System.Runtime.InteropServices.ExternalException
            img = fMain.cCommon.ConvertJPG(Path)
            grayImage = gray.Apply(img)
        Catch ex As AForge.Imaging.UnsupportedImageFormatException
            ' The filter rejects pixel formats it does not accept, and the image is then used
            ' unchanged.
            grayImage = img
        Catch ex As Exception
            Throw
        End Try

        Const x As Integer = 16
        Const y As Integer = 16

        Dim redux = New ResizeBilinear(x, y)
        ' The image is shrunk before edge detection so that the Canny output already matches the
        ' 16 by 16 hash grid.
        srcImage = redux.Apply(grayImage)
        Dim canny = New CannyEdgeDetector(3, 7)
        cannyImage = canny.Apply(srcImage)

        Dim thresholdFilter = New Threshold(27)
        ' An edge response of 27 or more becomes white and is read as bit 1, while anything lower
        ' becomes 0.
        destImage = thresholdFilter.Apply(cannyImage)

        HashString = vbNullString
        cBitmapHandeling.Initialize(destImage)
        ' Rows are the outer loop and columns the inner, so bit k comes from pixel (k mod 16, k \
        ' 16).
        For j2 As Integer = 0 To y - 1
            For i2 = 0 To x - 1
                pixel = cBitmapHandeling.GetPixel(i2, j2)
                If pixel.R = 0 Then
                    HashString = HashString & "0"
                Else
                    HashString = HashString & "1"
                End If
            Next i2
        Next j2
        cBitmapHandeling.Terminate()
        ' grayImage is the caller's image when the grayscale filter was skipped, so it is disposed
        ' only when this method created it.
        If grayImage IsNot img Then grayImage.Dispose()
        srcImage.Dispose()
        cannyImage.Dispose()
        destImage.Dispose()

        ' The 256 bits are packed into 32 bytes. Each group of eight characters is parsed as base
        ' 2 with its first character as the high bit, so "10000001" becomes 129.
        ReDim HashValue(((16 * 16) \ 8) - 1)
        Dim index As Integer = 0
        For j As Integer = 0 To (HashString.Length - 1) Step 8
            HashValue(index) = Convert.ToInt32(HashString.Substring(j, 8), 2)
            index += 1
        Next

        Return HashValue
    End Function

    ''' <summary>
    ''' Retries once. If the image cannot be shrunk or grayed, the file on disk is replaced by a
    ''' quality-75 JPEG, AddRec receives the new size and the original dates, and the reloaded image
    ''' is processed again.
    ''' </summary>
    Public Function TryGlayScale(ByVal Img As System.Drawing.Image, Path As String, ByRef AddRec As ClassDiscover.AddFileList, Optional ByVal PHashFlag As Boolean = False) As Bitmap
        Dim TryImg As Bitmap
        TryImg = GlayScale(Img, PHashFlag)
        If TryImg Is Nothing Then
            Img = ReWrite(Path, AddRec, 75)
            TryImg = GlayScale(Img, PHashFlag)
        End If
        Return TryImg
    End Function
    Public Function GlayScale(ByVal Img As System.Drawing.Image, Optional ByVal PHashFlag As Boolean = False) As Bitmap
        Dim CompactImg As Bitmap
        Dim DestImg As Bitmap = Nothing

        CompactImg = CompactImage(Img, PHashFlag)
        If CompactImg Is Nothing Then Return Nothing

        ' The hash methods read only the red byte of the result, which carries the gray level.
        Dim gray As New Grayscale(0.3086F, 0.6094F, 0.082F)

        Try
            DestImg = gray.Apply(CompactImg)
        Catch ex As Exception
            DestImg = Nothing
        End Try
        ' The shrunk copy is an intermediate owned by this method, and the caller owns the
        ' returned bitmap.
        CompactImg.Dispose()

        Return DestImg
    End Function


    Private Function MakeAHash(ByVal Img As Bitmap, ByVal ColorCode As String) As Byte()
        Dim ImageTotal, i2, j2 As Integer
        Dim ImageAverage As Single
        Dim Image(x - 1, y - 1) As Integer
        Dim TmpColor As System.Drawing.Color
        Dim HashString As String
        Dim HashValue As Byte()

        cBitmapHandeling.Initialize(Img)
        For i2 = 0 To x - 1
            For j2 = 0 To y - 1
                TmpColor = cBitmapHandeling.GetPixel(i2, j2)
                Select Case ColorCode
                    Case "GS"
                        Image(i2, j2) = TmpColor.R
                    Case "R"
                        Image(i2, j2) = TmpColor.R
                    Case "G"
                        Image(i2, j2) = TmpColor.G
                    Case "B"
                        Image(i2, j2) = TmpColor.B
                End Select
                ' 256 byte values add up to at most 65,280, which fits easily in an Integer.
                ImageTotal = ImageTotal + Image(i2, j2)
            Next j2
        Next i2
        cBitmapHandeling.Terminate()

        '平均を求める
        ImageAverage = ImageTotal / 256
        HashString = vbNullString
        ' This loop is column-major, unlike MakePHash and MakeContour, so bit k comes from pixel
        ' (k \ 16, k mod 16).
        For i2 = 0 To x - 1
            For j2 = 0 To y - 1
                ' A ColorCode other than GS, R, G or B leaves every cell at 0, so the average is 0
                ' and every bit is 1.
                If Image(i2, j2) >= ImageAverage Then
                    HashString = HashString & "1"
                Else
                    HashString = HashString & "0"
                End If
            Next j2
        Next i2

        ReDim HashValue(((x * y) \ 8) - 1)
        Dim index As Integer = 0
        For j As Integer = 0 To (HashString.Length - 1) Step 8
            HashValue(index) = Convert.ToInt32(HashString.Substring(j, 8), 2)
            index += 1
        Next

        Return HashValue
    End Function


    Private Function MakePHash(ByVal Img As Bitmap) As Byte()
        Dim HashString As String
        Dim HashValue As Byte()
        Dim i2, j2 As Integer
        Dim CurrentPixel, NextPixel As System.Drawing.Color

        HashString = vbNullString
        cBitmapHandeling.Initialize(Img)

        For j2 = 0 To y - 1
            For i2 = 0 To x - 1
                CurrentPixel = cBitmapHandeling.GetPixel(i2, j2)     '左側のピクセル
                ' i2 reaches 15, so column 16 is read, which means the image must be at least 17
                ' pixels wide.
                NextPixel = cBitmapHandeling.GetPixel(i2 + 1, j2)   '右側のピクセル
                '比較する（左側のほうが明るい場合は"1"、そうでない場合は"0"）
                If CurrentPixel.R > NextPixel.R Then
                    HashString = HashString & "1"
                Else
                    HashString = HashString & "0"
                End If
            Next i2
        Next j2
        cBitmapHandeling.Terminate()

        ReDim HashValue(((x * y) \ 8) - 1)
        Dim index As Integer = 0
        For j As Integer = 0 To (HashString.Length - 1) Step 8
            HashValue(index) = Convert.ToInt32(HashString.Substring(j, 8), 2)
            index += 1
        Next

        Return HashValue
    End Function

    ''' <summary>
    ''' Re-encodes the file as JPEG at the given quality, replaces the original file in place while
    ''' keeping its name, creation time and write time, and returns the reloaded image. Any failure
    ''' returns Nothing.
    ''' </summary>
    Public Function ReWrite(ByVal Path As String, ByRef AddRec As ClassDiscover.AddFileList, quality As Integer) As System.Drawing.Image
        Dim bmp As Bitmap = Nothing
        Dim covertimage As Bitmap = Nothing
        Dim newFileName As String = Nothing


        Try
            covertimage = New Bitmap(Path)
            Dim encparams As New EncoderParameters(1)
            Dim encparam As New EncoderParameter(Encoder.Quality, quality)
            encparams.Param(0) = encparam

            Dim jpegCodec As ImageCodecInfo = GetEncoderInfo("image/jpeg")
            ' The codec lists its extensions as semicolon-separated patterns, and the extension of
            ' the first pattern, lower-cased, is used for the new name.
            Dim e As String = jpegCodec.FilenameExtension.Split(";"c)(0)
            e = IO.Path.GetExtension(e).ToLower()
            newFileName = IO.Path.ChangeExtension(Path, e)
            Dim jpegName As String = IO.Path.GetFileName(newFileName)
            ' WorkDir is joined by plain concatenation, so it must end with a path separator. For
            ' example, C:\img\a.png with WorkDir D:\work\ is written to D:\work\a.jpg.
            newFileName = fMain.WorkDir & jpegName

            covertimage.Save(newFileName, jpegCodec, encparams)

            ' A Bitmap keeps its source file open until it is disposed, so this must happen before
            ' the original file is deleted below.
            covertimage.Dispose()
            encparams.Dispose()

            '古いファイルは削除して
            '新しいファイルを移動
            '作成時間、変更時間を反映
        Catch ex As Exception
            If covertimage IsNot Nothing Then covertimage.Dispose()
            bmp = Nothing
            Return bmp
        End Try
        Try
            ' The times are read before deleting and moving because those steps would lose them.
            ' The moved file keeps the original name even though its content is now JPEG.
            Dim dtc As DateTime = File.GetCreationTime(Path)
            Dim dtw As DateTime = File.GetLastWriteTime(Path)
            File.Delete(Path)
            File.Move(newFileName, Path)
            File.SetCreationTime(Path, dtc)
            File.SetLastWriteTime(Path, dtw)
            bmp = fMain.cFileOpe.GetImage(Path)
            AddRec.CreateDate = dtc
            AddRec.LastUpdate = dtw
            Dim f As New FileInfo(Path)         'IMGファイル
            AddRec.FileSize = f.Length
        Catch ex As Exception
            bmp = Nothing
        End Try

        Return bmp
    End Function
    ''' <summary>
    ''' Searches the installed encoders in order and returns Nothing when none has that MIME type,
    ''' in which case ReWrite returns Nothing.
    ''' </summary>
    Private Function GetEncoderInfo(ByVal mineType As String) As ImageCodecInfo
        Dim i As Integer
        Dim Info As ImageCodecInfo

        Dim CodecInfo As ImageCodecInfo() = ImageCodecInfo.GetImageEncoders()
        For i = 0 To CodecInfo.Length - 1
            Info = CodecInfo(i)
            If Info.MimeType = mineType Then
                Return Info
            End If
        Next i

        Return Nothing
    End Function

    ''' <summary>
    ''' Performs the same search, keyed on the format's GUID.
    ''' </summary>
    Private Function GetEncoderInfo(ByVal f As System.Drawing.Imaging.ImageFormat) As ImageCodecInfo
        Dim j As Integer
        Dim Info As ImageCodecInfo

        Dim CodecInfo As ImageCodecInfo() = ImageCodecInfo.GetImageEncoders()
        For j = 0 To CodecInfo.Length - 1
            Info = CodecInfo(j)
            If Info.FormatID = f.Guid Then
                Return Info
            End If
        Next j

        Return Nothing
    End Function



End Class
