' Stand-in for the AForge.Imaging library (not served by the package registry): only the types and
' members that ZALVERO's ClassMakeHash calls, written from those callers.
Namespace AForge.Imaging
    Public Class UnsupportedImageFormatException
        Inherits ArgumentException
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class
End Namespace

Namespace AForge.Imaging.Filters
    Public MustInherit Class BaseTransformationFilter
        Public MustOverride Function Apply(ByVal image As Bitmap) As Bitmap
    End Class

    Public Class ResizeBilinear
        Inherits BaseTransformationFilter
        Public Sub New(ByVal newWidth As Integer, ByVal newHeight As Integer)
        End Sub
        Public Overrides Function Apply(ByVal image As Bitmap) As Bitmap
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class Grayscale
        Public Sub New(ByVal cr As Double, ByVal cg As Double, ByVal cb As Double)
        End Sub
        Public Function Apply(ByVal image As Bitmap) As Bitmap
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class CannyEdgeDetector
        Public Sub New(ByVal lowThreshold As Byte, ByVal highThreshold As Byte)
        End Sub
        Public Function Apply(ByVal image As Bitmap) As Bitmap
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class Threshold
        Public Sub New(ByVal threshold As Integer)
        End Sub
        Public Function Apply(ByVal image As Bitmap) As Bitmap
            Throw New NotImplementedException()
        End Function
    End Class
End Namespace
