' Encrypts and decrypts text with AES in CBC mode with PKCS7 padding, taking the key and IV from
' the UTF-8 bytes of Key and Vector. Encode turns the text into UTF-16 bytes, transforms them in
' one call and returns Base64; Decode reverses those steps. Both need a 16-byte IV, and a key of a
' legal AES length, such as a 16-character ASCII string. Encode rethrows any failure, while Decode
' swallows every failure and returns the literal text "Invalid".
Imports System.Text
Imports System.Security.Cryptography

Public Class ClassAES

  ''' <summary>
  ''' 暗号化キー
  ''' </summary>
  Private _Key As String
  Public Property Key() As String
    Get
      Return _Key
    End Get
    Set(ByVal Value As String)
      _Key = Value
    End Set
  End Property

  ''' <summary>
  ''' 初期化ベクトル
  ''' </summary>
  Private _Vector As String
  Public Property Vector() As String
    Get
      Return _Vector
    End Get
    Set(ByVal Value As String)
      _Vector = Value
    End Set
  End Property

  ''' <summary>
  ''' 暗号化処理
  ''' </summary>
  ''' <param name="SourceText">暗号化前文字列テキスト</param>
  ''' <returns>暗号化後文字列テキスト</returns>
  Public Function Encode(ByVal SourceText As String) As String
    Dim Result As String

    Try
      Using AES As New AesCryptoServiceProvider

        AES.BlockSize = 128
        AES.KeySize = 128
        AES.Key = System.Text.Encoding.UTF8.GetBytes(Me.Key)
        ' The IV must be exactly 16 bytes to match the 128-bit block size.
        AES.IV = System.Text.Encoding.UTF8.GetBytes(Me.Vector)
        AES.Mode = CipherMode.CBC
        AES.Padding = PaddingMode.PKCS7

        Dim bSourceText As Byte() = System.Text.Encoding.Unicode.GetBytes(SourceText)

        Using encrypt As ICryptoTransform = AES.CreateEncryptor

          ' TransformFinalBlock encrypts and pads everything at once, e.g. "ab" gives 4 UTF-16
          ' bytes, one 16-byte block, and a 24-character Base64 string.
          Result = System.Convert.ToBase64String(encrypt.TransformFinalBlock(bSourceText, 0, bSourceText.Length))

        End Using

      End Using

    Catch ex As Exception
      Throw '例外処理
    End Try

    Return Result
  End Function

  ''' <summary>
  ''' 復号化処理
  ''' </summary>
  ''' <param name="SourceText">復号化前文字列テキスト</param>
  ''' <returns>復号化後文字列テキスト</returns>
  Public Function Decode(ByVal SourceText As String) As String
    Dim Result As String

    Try
      Using AES As New AesCryptoServiceProvider

        AES.BlockSize = 128
        AES.KeySize = 128
        AES.Key = System.Text.Encoding.UTF8.GetBytes(Me.Key)
        AES.IV = System.Text.Encoding.UTF8.GetBytes(Me.Vector)
        AES.Mode = CipherMode.CBC
        AES.Padding = PaddingMode.PKCS7


        Dim bSourceText As Byte() = System.Convert.FromBase64String(SourceText)

        Using decrypt As ICryptoTransform = AES.CreateDecryptor()

          Dim bDecrypted = decrypt.TransformFinalBlock(bSourceText, 0, bSourceText.Length)
          Result = System.Text.Encoding.Unicode.GetString(bDecrypted)

        End Using


      End Using

    Catch ex As Exception
      ' Bad Base64, a wrong key or IV, or a padding mismatch all end here and produce "Invalid"
      ' instead of an exception.
      Result = "Invalid"
    End Try

    Return Result
  End Function
End Class
