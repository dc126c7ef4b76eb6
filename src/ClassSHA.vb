' Hashes the UTF-8 bytes of a string with SHA-1, SHA-256, SHA-384 or SHA-512, chosen by EncDeep
' (256 by default), and returns the digest as uppercase hex with two characters per byte. This
' gives 40, 64, 96 or 128 characters. A null Source throws while it is being converted, before the
' Try block.
Imports System
Imports System.Text
Imports System.Security.Cryptography

Public Class ClassSHA

  Public Function Encode(ByVal Source As String, Optional ByVal EncDeep As Integer = 256) As String

    ' 文字列をバイト配列に変換する
    Dim bSourceData() As Byte = System.Text.Encoding.UTF8.GetBytes(Source)
    Dim bEncoded As Byte() = Nothing
    Dim objSB As New Text.StringBuilder()

    Try

      ' Any EncDeep other than 1, 256, 384 or 512 matches no Case and leaves bEncoded as Nothing.
      ' Reading its Length then throws NullReferenceException, which is rethrown.
      Select Case EncDeep
        Case 1 ' SHA-1

          ' SHA1CryptoServiceProviderオブジェクトを作成
          Dim tmpSHA1Enc As New SHA1CryptoServiceProvider()

          ' byte型配列に変換し、ハッシュ値を求める
          bEncoded = tmpSHA1Enc.ComputeHash(bSourceData)
          ' リソースを解放する
          tmpSHA1Enc.Dispose()

        Case 256 ' SHA-256

          ' SHA256CryptoServiceProviderオブジェクトを作成
          Dim tmpSHA256Enc As New SHA256CryptoServiceProvider()

          ' byte型配列に変換し、ハッシュ値を求める
          bEncoded = tmpSHA256Enc.ComputeHash(bSourceData)
          ' リソースを解放する
          tmpSHA256Enc.Dispose()

        Case 384 ' SHA-384

          ' SHA384CryptoServiceProviderオブジェクトを作成
          Dim tmpSHA384Enc As New SHA384CryptoServiceProvider()

          ' byte型配列に変換し、ハッシュ値を求める
          bEncoded = tmpSHA384Enc.ComputeHash(bSourceData)
          ' リソースを解放する
          tmpSHA384Enc.Dispose()

        Case 512 ' SHA-512

          ' SHA512CryptoServiceProviderオブジェクトを作成
          Dim tmpSHA512Enc As New SHA512CryptoServiceProvider()

          ' byte型配列に変換し、ハッシュ値を求める
          bEncoded = tmpSHA512Enc.ComputeHash(bSourceData)
          ' リソースを解放する
          tmpSHA512Enc.Dispose()

      End Select


      ' 生成されたハッシュ値をString値に戻して返す
      For i As Integer = 0 To bEncoded.Length - 1
        ' Byte型を16進数の文字列に変換
        objSB.AppendFormat("{0:X2}", bEncoded(i))
      Next i

      ' 得られたハッシュ値を返す
      Return objSB.ToString()

    Catch ex As Exception

      Throw

    End Try
  End Function

End Class
