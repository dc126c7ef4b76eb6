Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

''' <summary>
''' ClassMakeHash as ClassDiscover.MakeThumbnalAndHash calls it: grayscale 16x16 / 17x16, compact
''' colour image, then the average, perceptual, R/G/B and contour hashes.
''' </summary>
Public Class MakeHashTests
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "zalvero-makehash")

    ' 16x16 cells of 17*s by 4*s pixels, coloured from seed (gray: R = G = B). Both reductions (16 and
    ' 17 wide) then sample whole pixels inside the same cells at every size s.
    Private Function Blocks(s As Integer, seed As Integer, Optional gray As Boolean = False) As Bitmap
        Dim r As New Random(seed)
        Dim b As New Bitmap(16 * 17 * s, 16 * 4 * s, PixelFormat.Format24bppRgb)
        Using g = Graphics.FromImage(b)
            For i = 0 To 15
                For j = 0 To 15
                    Dim c = Color.FromArgb(r.Next(256), r.Next(256), r.Next(256))
                    If gray Then c = Color.FromArgb(c.R, c.R, c.R)
                    Using br As New SolidBrush(c)
                        g.FillRectangle(br, i * 17 * s, j * 4 * s, 17 * s, 4 * s)
                    End Using
                Next
            Next
        End Using
        Return b
    End Function

    Private Function Save(b As Bitmap, name As String, f As ImageFormat) As String
        Directory.CreateDirectory(Dir)
        Dim p = Path.Combine(Dir, name)
        b.Save(p, f)
        Return p
    End Function

    ' AHASH, PHASH, RHASH, GHASH, BHASH, CHASH of the file through ClassDiscover.MakeThumbnalAndHash.
    Private Function Hashes(p As String) As Byte()()
        Dim d As New ClassDiscover(TestHost.Main())
        Dim rec As New ClassDiscover.AddFileList
        Dim h(5)() As Byte, thumb As Image = Nothing, tb As Byte() = Nothing
        Assert.True(d.MakeThumbnalAndHash(Image.FromFile(p), p, rec, thumb, tb, h(0), h(1), h(2), h(3), h(4), h(5)))
        Return h
    End Function

    <Fact>
    Public Sub HashesAre32BytesSameForOnePictureAtTwoSizesAndDifferForAnother()
        Dim small = Hashes(Save(Blocks(1, 1), "a1.png", ImageFormat.Png))
        Dim large = Hashes(Save(Blocks(2, 1), "a2.png", ImageFormat.Png))
        Dim other = Hashes(Save(Blocks(2, 2), "b2.jpg", ImageFormat.Jpeg))
        For k = 0 To 5
            Assert.Equal(32, small(k).Length)
            Assert.Equal(small(k), large(k))
            Assert.NotEqual(small(k), other(k))
        Next
        Assert.Equal(small(0), Hashes(Path.Combine(Dir, "a1.png"))(0))
    End Sub

    ' The 8bpp results are read back through LockBits(24bpp): a gray picture's gray hash must equal
    ' its red hash, so the palette maps index v to (v, v, v).
    <Fact>
    Public Sub GrayPictureGivesGrayHashEqualToRedHash()
        Dim h = Hashes(Save(Blocks(1, 3, True), "gray.png", ImageFormat.Png))
        Assert.Equal(h(2), h(0))
        Assert.Equal(h(2), h(3))
    End Sub

    ' The same gray picture as an 8bpp indexed bitmap (how a gray JPEG loads under Mono).
    Private Function Gray8(src As Bitmap) As Bitmap
        Dim b8 As New Bitmap(src.Width, src.Height, PixelFormat.Format8bppIndexed)
        Dim pal = b8.Palette
        For i = 0 To 255
            pal.Entries(i) = Color.FromArgb(i, i, i)
        Next
        b8.Palette = pal
        Dim d = b8.LockBits(New Rectangle(0, 0, b8.Width, b8.Height), ImageLockMode.WriteOnly, b8.PixelFormat)
        For y = 0 To b8.Height - 1
            For x = 0 To b8.Width - 1
                Marshal.WriteByte(d.Scan0, y * d.Stride + x, src.GetPixel(x, y).R)
            Next
        Next
        b8.UnlockBits(d)
        Return b8
    End Function

    ' An 8bpp image makes GlayScale give Nothing (TryGlayScale then rewrites the file as JPEG), and
    ' MakeContour uses it as it is: same contour as the same gray picture in 24bpp.
    <Fact>
    Public Sub EightBppImageIsRejectedByGlayScaleAndContouredAsItIs()
        Dim src = Blocks(1, 4, True)
        Dim b8 = Gray8(src)
        Dim ab As New ClassMakeHash(Nothing)
        Assert.Null(ab.GlayScale(b8))
        Assert.NotNull(ab.GlayScale(src))
        Dim c = ab.MakeContour(b8, "")
        Assert.Equal(ab.MakeContour(src, ""), c)
        Assert.Contains(c, Function(v) v <> 0)
    End Sub

    ' An 8bpp file is rewritten as a JPEG keeping its write time, and its hashes still come.
    <Fact>
    Public Sub EightBppFileIsRewrittenAsJpegAndStillHashed()
        Dim p = Save(Gray8(Blocks(1, 5, True)), "gray8.jpg", ImageFormat.Png)
        Dim t As New DateTime(2020, 1, 2, 3, 4, 5)
        File.SetLastWriteTime(p, t)
        Dim h = Hashes(p)
        Assert.Equal(&HFF, File.ReadAllBytes(p)(0))
        Assert.Equal(t, File.GetLastWriteTime(p))
        Assert.Equal(32, h(0).Length)
    End Sub
End Class
