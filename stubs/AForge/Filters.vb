' Stand-in for the AForge.Imaging library (not served by the package registry): only the types and
' members that ZALVERO's ClassMakeHash calls, written from those callers.
Imports System.Runtime.InteropServices

Namespace AForge.Imaging
    Public Class UnsupportedImageFormatException
        Inherits ArgumentException
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class
End Namespace

Namespace AForge.Imaging.Filters
    ''' <summary>Pixel copies between bitmaps and unpadded byte arrays (rows of Width*bytes per pixel).</summary>
    Friend Module Pixels
        Public Function BytesPerPixel(ByVal image As Bitmap, ByVal ParamArray formats As PixelFormat()) As Integer
            If Array.IndexOf(formats, image.PixelFormat) < 0 Then
                Throw New UnsupportedImageFormatException("Source pixel format is not supported by the filter.")
            End If
            Return System.Drawing.Image.GetPixelFormatSize(image.PixelFormat) \ 8
        End Function

        Public Function Read(ByVal image As Bitmap, ByVal ps As Integer) As Byte()
            Dim w As Integer = image.Width * ps
            Dim buf(w * image.Height - 1) As Byte
            Dim d As BitmapData = image.LockBits(New Rectangle(0, 0, image.Width, image.Height), ImageLockMode.ReadOnly, image.PixelFormat)
            For y As Integer = 0 To image.Height - 1
                Marshal.Copy(IntPtr.Add(d.Scan0, y * d.Stride), buf, y * w, w)
            Next
            image.UnlockBits(d)
            Return buf
        End Function

        ' 8bpp results get a grayscale palette, so that entry i is (i, i, i).
        Public Function Create(ByVal width As Integer, ByVal height As Integer, ByVal format As PixelFormat, ByVal buf As Byte()) As Bitmap
            Dim bmp As New Bitmap(width, height, format)
            If format = PixelFormat.Format8bppIndexed Then
                Dim pal As ColorPalette = bmp.Palette
                For i As Integer = 0 To 255
                    pal.Entries(i) = Color.FromArgb(i, i, i)
                Next
                bmp.Palette = pal
            End If
            Dim w As Integer = buf.Length \ height
            Dim d As BitmapData = bmp.LockBits(New Rectangle(0, 0, width, height), ImageLockMode.WriteOnly, format)
            For y As Integer = 0 To height - 1
                Marshal.Copy(buf, y * w, IntPtr.Add(d.Scan0, y * d.Stride), w)
            Next
            bmp.UnlockBits(d)
            Return bmp
        End Function
    End Module

    Public MustInherit Class BaseTransformationFilter
        Public MustOverride Function Apply(ByVal image As Bitmap) As Bitmap
    End Class

    ''' <summary>Bilinear resize to exactly newWidth x newHeight, in the source's pixel format.</summary>
    Public Class ResizeBilinear
        Inherits BaseTransformationFilter
        Private newW, newH As Integer
        Public Sub New(ByVal newWidth As Integer, ByVal newHeight As Integer)
            newW = newWidth
            newH = newHeight
        End Sub
        Public Overrides Function Apply(ByVal image As Bitmap) As Bitmap
            Dim ps As Integer = BytesPerPixel(image, PixelFormat.Format8bppIndexed, PixelFormat.Format24bppRgb, PixelFormat.Format32bppRgb, PixelFormat.Format32bppArgb)
            Dim w As Integer = image.Width, h As Integer = image.Height
            Dim src As Byte() = Read(image, ps)
            Dim dst(newW * newH * ps - 1) As Byte
            For y As Integer = 0 To newH - 1
                Dim oy As Double = y * h / newH
                Dim oy1 As Integer = Int(oy), oy2 As Integer = Math.Min(oy1 + 1, h - 1)
                Dim dy As Double = oy - oy1
                For x As Integer = 0 To newW - 1
                    Dim ox As Double = x * w / newW
                    Dim ox1 As Integer = Int(ox), ox2 As Integer = Math.Min(ox1 + 1, w - 1)
                    Dim dx As Double = ox - ox1
                    For c As Integer = 0 To ps - 1
                        Dim p11 As Integer = src((oy1 * w + ox1) * ps + c), p12 As Integer = src((oy1 * w + ox2) * ps + c)
                        Dim p21 As Integer = src((oy2 * w + ox1) * ps + c), p22 As Integer = src((oy2 * w + ox2) * ps + c)
                        dst((y * newW + x) * ps + c) = Int((1 - dy) * ((1 - dx) * p11 + dx * p12) + dy * ((1 - dx) * p21 + dx * p22))
                    Next
                Next
            Next
            Return Create(newW, newH, image.PixelFormat, dst)
        End Function
    End Class

    ''' <summary>24/32bpp colour to 8bpp gray: Y = (rc*R + gc*G + bc*B) >> 16 with weights summing to 65536.</summary>
    Public Class Grayscale
        Private rc, gc, bc As Integer
        Public Sub New(ByVal cr As Double, ByVal cg As Double, ByVal cb As Double)
            rc = Int(65536 * cr)
            gc = Int(65536 * cg)
            bc = Int(65536 * cb)
            If rc + gc + bc < 65536 Then bc = 65536 - rc - gc
        End Sub
        ''' <summary>
        ''' This stub accepts only 24, 32bpp RGB and 32bpp ARGB sources, unlike AForge.Imaging,
        ''' whose Grayscale also accepts 48 and 64bpp colour images and turns them into 16bpp
        ''' grayscale; here those formats throw UnsupportedImageFormatException.
        ''' </summary>
        Public Function Apply(ByVal image As Bitmap) As Bitmap
            Dim ps As Integer = BytesPerPixel(image, PixelFormat.Format24bppRgb, PixelFormat.Format32bppRgb, PixelFormat.Format32bppArgb)
            Dim src As Byte() = Read(image, ps)
            Dim dst(image.Width * image.Height - 1) As Byte
            For i As Integer = 0 To dst.Length - 1
                ' Pixels lie in memory as B, G, R (, A).
                dst(i) = (rc * src(i * ps + 2) + gc * src(i * ps + 1) + bc * src(i * ps)) >> 16
            Next
            Return Create(image.Width, image.Height, PixelFormat.Format8bppIndexed, dst)
        End Function
    End Class

    ''' <summary>
    ''' Canny edges of an 8bpp gray image: Gaussian blur (sigma 1.4, 5x5), Sobel, non-maximum
    ''' suppression scaled to 0-255, hysteresis between the two thresholds, 1-pixel border 0.
    ''' </summary>
    Public Class CannyEdgeDetector
        Private low, high As Byte
        Public Sub New(ByVal lowThreshold As Byte, ByVal highThreshold As Byte)
            low = lowThreshold
            high = highThreshold
        End Sub
        Public Function Apply(ByVal image As Bitmap) As Bitmap
            BytesPerPixel(image, PixelFormat.Format8bppIndexed)
            Dim w As Integer = image.Width, h As Integer = image.Height
            Dim src As Byte() = Read(image, 1)

            ' Integer kernel: the Gaussian divided by its corner value; at the edges the divisor is
            ' the sum of the weights that fall inside the image.
            Dim k(4, 4) As Integer
            Dim corner As Double = Math.Exp(-8 / (2 * 1.4 * 1.4))
            For i As Integer = 0 To 4
                For j As Integer = 0 To 4
                    k(i, j) = Int(Math.Exp(-((i - 2) ^ 2 + (j - 2) ^ 2) / (2 * 1.4 * 1.4)) / corner)
                Next
            Next
            Dim blur(w * h - 1) As Integer
            For y As Integer = 0 To h - 1
                For x As Integer = 0 To w - 1
                    Dim sum As Integer = 0, div As Integer = 0
                    For i As Integer = -2 To 2
                        For j As Integer = -2 To 2
                            If y + i >= 0 AndAlso y + i < h AndAlso x + j >= 0 AndAlso x + j < w Then
                                sum += k(i + 2, j + 2) * src((y + i) * w + x + j)
                                div += k(i + 2, j + 2)
                            End If
                        Next
                    Next
                    blur(y * w + x) = sum \ div
                Next
            Next

            ' Sobel on the interior; orientation quantised to 0, 45, 90 or 135 degrees.
            Dim g(w * h - 1) As Double, dir(w * h - 1) As Integer, maxG As Double = 0
            For y As Integer = 1 To h - 2
                For x As Integer = 1 To w - 2
                    Dim p As Integer = y * w + x
                    Dim gx As Integer = blur(p - w + 1) + 2 * blur(p + 1) + blur(p + w + 1) - blur(p - w - 1) - 2 * blur(p - 1) - blur(p + w - 1)
                    Dim gy As Integer = blur(p + w - 1) + 2 * blur(p + w) + blur(p + w + 1) - blur(p - w - 1) - 2 * blur(p - w) - blur(p - w + 1)
                    g(p) = Math.Sqrt(gx * gx + gy * gy)
                    If g(p) > maxG Then maxG = g(p)
                    Dim a As Double = Math.Atan2(gy, gx) * 180 / Math.PI
                    If a < 0 Then a += 180
                    If a < 22.5 OrElse a >= 157.5 Then
                        dir(p) = 1              ' 0: left and right
                    ElseIf a < 67.5 Then
                        dir(p) = w + 1          ' 45: up-left and down-right
                    ElseIf a < 112.5 Then
                        dir(p) = w              ' 90: up and down
                    Else
                        dir(p) = w - 1          ' 135: up-right and down-left
                    End If
                Next
            Next

            ' Non-maximum suppression, then hysteresis (values >= high never change, so one pass
            ' in place is enough). The border stays 0.
            Dim dst(w * h - 1) As Byte
            For y As Integer = 1 To h - 2
                For x As Integer = 1 To w - 2
                    Dim p As Integer = y * w + x
                    If maxG > 0 AndAlso g(p) >= g(p - dir(p)) AndAlso g(p) >= g(p + dir(p)) Then dst(p) = Int(g(p) / maxG * 255)
                Next
            Next
            For y As Integer = 1 To h - 2
                For x As Integer = 1 To w - 2
                    Dim p As Integer = y * w + x
                    If dst(p) < low Then
                        dst(p) = 0
                    ElseIf dst(p) < high Then
                        Dim strong As Boolean = False
                        For Each n As Integer In {-w - 1, -w, -w + 1, -1, 1, w - 1, w, w + 1}
                            If dst(p + n) >= high Then strong = True
                        Next
                        If Not strong Then dst(p) = 0
                    End If
                Next
            Next
            Return Create(w, h, PixelFormat.Format8bppIndexed, dst)
        End Function
    End Class

    ''' <summary>8bpp binarisation: v &gt;= threshold gives 255, else 0.</summary>
    Public Class Threshold
        Private t As Integer
        Public Sub New(ByVal threshold As Integer)
            t = threshold
        End Sub
        ''' <summary>
        ''' This stub accepts only 8bpp indexed images, unlike AForge.Imaging, whose Threshold also
        ''' processes 16bpp grayscale images; here a 16bpp grayscale source throws
        ''' UnsupportedImageFormatException.
        ''' </summary>
        Public Function Apply(ByVal image As Bitmap) As Bitmap
            BytesPerPixel(image, PixelFormat.Format8bppIndexed)
            Dim buf As Byte() = Read(image, 1)
            For i As Integer = 0 To buf.Length - 1
                buf(i) = If(buf(i) >= t, 255, 0)
            Next
            Return Create(image.Width, image.Height, PixelFormat.Format8bppIndexed, buf)
        End Function
    End Class
End Namespace
