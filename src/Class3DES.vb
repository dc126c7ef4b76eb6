' Encrypts and decrypts text with Triple DES, taking the key and IV from the UTF-8 bytes of the
' Key and Vector properties. Encode turns the text into UTF-16 bytes, writes them through an
' encrypting CryptoStream into memory and returns Base64. Decode reverses each step in the
' opposite order. Key and Vector must be set before either call, and their byte lengths must suit
' Triple DES (16 or 24 key bytes, 8 IV bytes), or creating the transform throws; every exception
' is rethrown unchanged.
Imports System
Imports System.Linq
Imports System.Text
Imports System.Security.Cryptography
Imports System.IO

Public Class Class3DES

  ''' <summary>
  ''' 暗号化する際に必要なキー（文字列）
  ''' </summary>
  Private _Key As String
  Public Property Key As String
    Get
      Return _Key
    End Get
    Set(value As String)
      _Key = value
    End Set
  End Property

  ''' <summary>
  ''' 暗号化する際に必要なベクトル（文字列）
  ''' </summary>
  Private _Vector As String
  Public Property Vector As String
    Get
      Return _Vector
    End Get
    Set(value As String)
      _Vector = value
    End Set
  End Property

  ''' <summary>
  ''' 文字列を暗号化する
  ''' </summary>
  ''' <param name="SourceText">暗号化する文字列</param>
  ''' <returns>暗号化された文字列</returns>
  Public Function Encode(ByVal SourceText As String) As String
    Try
      '文字列をバイト型配列に変換する
      Dim bKey As Byte() = Encoding.UTF8.GetBytes(Me.Key)
      Dim IV As Byte() = Encoding.UTF8.GetBytes(Me.Vector)
      ' The text is encoded as UTF-16 (Encoding.Unicode), not UTF-8, so Decode must turn bytes
      ' back with the same encoding.
      Dim src As Byte() = Encoding.Unicode.GetBytes(SourceText)

      'DESCryptoServiceProviderオブジェクトの作成
      Using des As New TripleDESCryptoServiceProvider()
        '暗号化する
        Using ms As New MemoryStream()
          Using encStream As New CryptoStream(ms, des.CreateEncryptor(bKey, IV), CryptoStreamMode.Write)
            encStream.Write(src, 0, src.Length)
          End Using

          ' ms is read only after the CryptoStream's End Using, because disposing it writes the
          ' final padded block; reading earlier would drop that block.
          Return Convert.ToBase64String(ms.ToArray())
        End Using
      End Using
    Catch ex As Exception
      Throw
    End Try
  End Function

  ''' <summary>
  ''' 文字列を複号化する
  ''' </summary>
  ''' <param name="SourceText">複号化する暗号文字列</param>
  ''' <returns>複号化された文字列</returns>
  Public Function Decode(ByVal SourceText As String) As String
    Try
      '文字列をバイト型配列に変換する
      Dim bKey As Byte() = Encoding.UTF8.GetBytes(Me.Key)
      Dim IV As Byte() = Encoding.UTF8.GetBytes(Me.Vector)
      ' Malformed Base64 throws FormatException here, which the Catch rethrows.
      Dim src As Byte() = Convert.FromBase64String(SourceText)

      'DESCryptoServiceProviderオブジェクトの作成
      Using des As New TripleDESCryptoServiceProvider()
        '複号化する
        Using ms As New MemoryStream()
          Using decStream As New CryptoStream(ms, des.CreateDecryptor(bKey, IV), CryptoStreamMode.Write)
            decStream.Write(src, 0, src.Length)
          End Using

          ' Padding has already been removed when decStream was disposed, so data holds exactly
          ' the original UTF-16 bytes.
          Dim data As Byte() = ms.ToArray()
          Return Encoding.Unicode.GetString(data)
        End Using
      End Using
    Catch ex As Exception
      Throw
    End Try
  End Function
End Class
