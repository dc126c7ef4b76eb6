' Compares one stored hash with others and turns the similarity from ClassCompareHASH into a
' score, giving exact matches special values unless folders are being compared. Byte equality is
' checked with the C runtime's memcmp after cheap reference, null and length checks.
Imports System.Runtime.InteropServices

Class ImageCompare
    Public SID As Long             'サムネイル用ID
    Public SHASH() As Byte                'サムネイル用HASH
    Private cCompareHASH As New ClassCompareHASH

    Private _CompareKind As Integer
    Public Property CompareKind As Integer
        Get
            Return _CompareKind
        End Get
        Set(value As Integer)
            _CompareKind = value
        End Set
    End Property

    ''' <summary>
    ''' Outside folder comparison, a score of 100 is refined. Identical bytes give -100 for the same
    ''' ID, meaning an image compared with itself, and 200 for different IDs, while 100 with
    ''' differing bytes stays 100.
    ''' </summary>
    Public Function CalcPercent(ByVal TID As Long, ByVal THASH() As Byte) As Single
        If CompareKind = CEnum.CompareMethed.vsFolders Then
            Return cCompareHASH.CompareHASH(SHASH, THASH)
        Else
            Dim percent As Single = cCompareHASH.CompareHASH(SHASH, THASH)
            If percent = 100 Then
                If ByteArrayCompare(SHASH, THASH) = True Then
                    If SID = TID Then
                        Return -100
                    Else
                        Return 200
                    End If
                Else
                    Return 100
                End If
            Else
                Return percent
            End If
        End If
    End Function

    Public Shared Function ByteArrayCompare(a As Byte(), b As Byte()) As Boolean
        If ReferenceEquals(a, b) Then
            Return True
        End If

        If a Is Nothing OrElse b Is Nothing Then
            Return False
        End If

        If a.Length <> b.Length Then
            Return False
        End If

        ' Two empty arrays compare equal, since memcmp over zero bytes returns 0.
        Return memcmp(a, b, CType(a.Length, UIntPtr)) = 0
    End Function

    #Region "P/Invoke"

    ' memcmp関数の宣言
    <DllImport("msvcrt.dll", CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function memcmp(b1 As Byte(), b2 As Byte(), count As UIntPtr) As Integer
    End Function

    #End Region
End Class
