''' <summary>
''' Keys and vectors for ClassAES, and the encryption of the stored postgres password.
''' </summary>
Public Class ClassMakePasswordEnc
    Public Function Key(ByVal Seed As Integer) As String
        Throw New NotImplementedException()
    End Function

    Public Function Vector(ByVal Seed As Integer) As String
        Throw New NotImplementedException()
    End Function

    Public Function MakeEncPass(ByVal PlainText As String, ByVal KeySeed As Integer, ByVal VectorSeed As Integer) As String
        Throw New NotImplementedException()
    End Function

    Public Function ReversPassword(ByVal EncText As String, ByVal KeySeed As Integer, ByVal VectorSeed As Integer) As String
        Throw New NotImplementedException()
    End Function
End Class
