''' <summary>
''' Similarity of two image fingerprints.
''' </summary>
Public Class ClassCompareHASH
    Public Function CompareHASH(ByVal SHASH() As Byte, ByVal THASH() As Byte) As Single
        Throw New NotImplementedException()
    End Function
End Class
