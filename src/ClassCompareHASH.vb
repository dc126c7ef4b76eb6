''' <summary>
''' Similarity of two image fingerprints.
''' </summary>
Public Class ClassCompareHASH
    ''' <summary>
    ''' 一致したビットの割合(%)。短い方の長さまで比べる。どちらかが空なら 0
    ''' </summary>
    Public Function CompareHASH(ByVal SHASH() As Byte, ByVal THASH() As Byte) As Single
        If SHASH Is Nothing OrElse THASH Is Nothing Then Return 0
        Dim len As Integer = Math.Min(SHASH.Length, THASH.Length)
        If len = 0 Then Return 0
        Dim diff As Integer = 0
        For i As Integer = 0 To len - 1
            ' Xor leaves a 1 for each differing bit, and the inner loop counts those bits. For
            ' example, one byte pair 0x0F and 0x0E differs in 1 of 8 bits, which gives 100 * 7 / 8
            ' = 87.5.
            Dim b As Integer = SHASH(i) Xor THASH(i)
            Do While b <> 0
                diff += b And 1
                b >>= 1
            Loop
        Next
        Return CSng(100 * (len * 8 - diff) / (len * 8))
    End Function
End Class
