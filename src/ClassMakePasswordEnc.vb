Imports System.Security.Cryptography

''' <summary>
''' Keys and vectors for ClassAES, and the encryption of the stored postgres password.
''' </summary>
Public Class ClassMakePasswordEnc
    ''' <summary>
    ''' 番号ごとに決まる 32 文字(ASCII)の鍵
    ''' </summary>
    Public Function Key(ByVal Seed As Integer) As String
        Return Make("Key", Seed).Substring(0, 32)
    End Function

    ''' <summary>
    ''' 番号ごとに決まる 16 文字(ASCII)の初期化ベクトル
    ''' </summary>
    Public Function Vector(ByVal Seed As Integer) As String
        Return Make("Vector", Seed).Substring(0, 16)
    End Function

    Public Function MakeEncPass(ByVal PlainText As String, ByVal KeySeed As Integer, ByVal VectorSeed As Integer) As String
        Dim AES As New ClassAES
        AES.Key = Key(KeySeed)
        AES.Vector = Vector(VectorSeed)
        Return AES.Encode(PlainText)
    End Function

    Public Function ReversPassword(ByVal EncText As String, ByVal KeySeed As Integer, ByVal VectorSeed As Integer) As String
        Dim AES As New ClassAES
        AES.Key = Key(KeySeed)
        AES.Vector = Vector(VectorSeed)
        Return AES.Decode(EncText)
    End Function

    ' 種類と番号の SHA-256 を 16 進 64 文字にする(どのマシンでも同じ値)
    Private Function Make(ByVal Kind As String, ByVal Seed As Integer) As String
        Using sha As SHA256 = SHA256.Create()
            Dim h() As Byte = sha.ComputeHash(System.Text.Encoding.ASCII.GetBytes(FrmMain.MyName & Kind & Seed.ToString))
            Return BitConverter.ToString(h).Replace("-", "")
        End Using
    End Function
End Class
