' Gives fast pixel access to a Bitmap by locking it once and then reading or writing its memory
' directly. Initialize locks the bitmap and Terminate unlocks it. GetPixel and SetPixel fall back
' to the Bitmap's own per-pixel calls whenever no lock is held.
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging

Public Class ClassBitmapHandeling

    Private _bmp As Bitmap = Nothing
    Private _img As BitmapData = Nothing
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub Initialize(ByVal original As Bitmap)
        _bmp = original
        ' Requesting 24bpp RGB makes each pixel three bytes in memory, whatever the bitmap's own
        ' format.
        _img = _bmp.LockBits(New Rectangle(0, 0, _bmp.Width, _bmp.Height), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb)
    End Sub

    Public Sub Terminate()
        If _img IsNot Nothing Then
            _bmp.UnlockBits(_img)
            _img = Nothing
        End If
    End Sub

    Public Function GetPixel(ByVal x As Integer, ByVal y As Integer) As Color
        If _img Is Nothing Then
            Return _bmp.GetPixel(x, y)
        End If
        Dim buffer As IntPtr = _img.Scan0

        ' Rows are stepped by Stride, which can include padding. For example, at width 17 a row
        ' holds 51 bytes but Stride is 52, so pixel (2, 1) is at 6 + 52 = 58. The three bytes are
        ' stored blue, green, red.
        Dim add As Integer = ((x * 3) + (_img.Stride * y))

        Dim b = Marshal.ReadByte(buffer, add + 0)
        Dim g = Marshal.ReadByte(buffer, add + 1)
        Dim R = Marshal.ReadByte(buffer, add + 2)

        Return Color.FromArgb(R, g, b)
    End Function
    Public Sub SetPixel(ByVal x As Integer, ByVal y As Integer, ByVal col As Color)
        If _img Is Nothing Then
            _bmp.SetPixel(x, y, col)
            Return
        End If
        Dim Buffer As IntPtr = _img.Scan0
        Dim Add As Integer = x * 3 + _img.Stride * y

        Marshal.WriteByte(Buffer, Add + 0, col.B)
        Marshal.WriteByte(Buffer, Add + 1, col.G)
        Marshal.WriteByte(Buffer, Add + 2, col.R)
    End Sub
End Class
