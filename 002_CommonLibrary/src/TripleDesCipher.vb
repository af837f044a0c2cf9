Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Triple-DES 暗号化（鍵・IV は文字列から SHA256 で 24/8 バイトを作る。暗号文字列は Base64）
''' 005 の通信・ライセンス保存と 006 のレジストリライセンスが共用する。
''' </summary>
Public Class TripleDesCipher

    ''' <summary>
    ''' This is the only member; the constructor accepts it but keeps nothing from it.
    ''' </summary>
    Public Enum CryptoConfigEnum
        TripleDES
    End Enum

    ''' <summary>
    ''' 鍵の元になる文字列
    ''' </summary>
    Public Property Key As String = ""

    ''' <summary>
    ''' IV の元になる文字列
    ''' </summary>
    Public Property Salt As String = ""

    ''' <summary>
    ''' Key and Salt must be assigned after construction, because every transform reads them at call
    ''' time.
    ''' </summary>
    Public Sub New(ByVal pConfig As CryptoConfigEnum)
    End Sub

    ''' <summary>
    ''' IV の元になる文字列（Salt と同じ）
    ''' </summary>
    Public Property IV As String
        Get
            ' IV and Salt are one stored value, so setting either one changes both.
            Return Salt
        End Get
        Set(value As String)
            Salt = value
        End Set
    End Property

    ''' <summary>
    ''' Every encrypt and decrypt path comes through here. Key and Salt are hashed afresh on each
    ''' call, so changing them affects only later calls.
    ''' </summary>
    Private Function Transform(ByVal pBytes As Byte(), ByVal pEncrypt As Boolean) As Byte()
        Using sha As New SHA256Managed(), des As New TripleDESCryptoServiceProvider()
            ' SHA-256 yields 32 bytes. The first 24 become the three-key Triple-DES key, and the
            ' first 8 of the Salt hash become the IV, matching the 8-byte block size.
            des.Key = sha.ComputeHash(Encoding.UTF8.GetBytes(Key)).Take(24).ToArray()
            des.IV = sha.ComputeHash(Encoding.UTF8.GetBytes(Salt)).Take(8).ToArray()
            Using t As ICryptoTransform = If(pEncrypt, des.CreateEncryptor(), des.CreateDecryptor())
                ' TransformFinalBlock handles the whole array at once, using the provider's
                ' default CBC mode and PKCS7 padding. Ciphertext length is therefore the plaintext
                ' length rounded up to the next multiple of 8, with a full extra block when
                ' already aligned: 5 bytes give 8, and 16 bytes give 24. Decrypting with a
                ' different Key or Salt can throw a CryptographicException on the padding.
                Return t.TransformFinalBlock(pBytes, 0, pBytes.Length)
            End Using
        End Using
    End Function

    Public Function Encrypt(ByVal pBytes As Byte()) As Byte()
        Return Transform(pBytes, True)
    End Function

    Public Function Decrypt(ByVal pBytes As Byte()) As Byte()
        Return Transform(pBytes, False)
    End Function

    ''' <summary>
    ''' 暗号バイト列を文字列にする
    ''' </summary>
    Public Shared Function EncodeCipherText(ByVal pBytes As Byte()) As String
        ' For example, 8 cipher bytes become 12 Base64 characters.
        Return Convert.ToBase64String(pBytes)
    End Function

    Public Function EncryptBytes(ByVal pBytes As Byte()) As String
        Return EncodeCipherText(Encrypt(pBytes))
    End Function

    Public Function DecryptBytes(ByVal pText As String) As Byte()
        Return Decrypt(Convert.FromBase64String(pText))
    End Function

    Public Function EncryptText(ByVal pText As String) As String
        ' The chain is UTF-8 bytes, then encryption, then Base64; DecryptText undoes each step in
        ' reverse order.
        Return EncryptBytes(Encoding.UTF8.GetBytes(pText))
    End Function

    Public Function DecryptText(ByVal pText As String) As String
        Return Encoding.UTF8.GetString(DecryptBytes(pText))
    End Function

    ''' <summary>
    ''' 8・20・12 バイトの ASCII 項目（末尾の空白は除く）と残りのバイト列からなるブロックを復号する
    ''' </summary>
    Public Sub DecodeFields(ByVal pText As String, ByRef pField8 As String, ByRef pField20 As String, ByRef pField12 As String, ByRef pRest As Byte())
        ' In the plaintext, bytes 0–7, 8–27 and 28–39 are ASCII fields padded with trailing
        ' spaces, and everything from byte 40 on is pRest. A plaintext shorter than 40 bytes makes
        ' GetString throw.
        Dim data As Byte() = DecryptBytes(pText)
        pField8 = Encoding.ASCII.GetString(data, 0, 8).TrimEnd()
        pField20 = Encoding.ASCII.GetString(data, 8, 20).TrimEnd()
        pField12 = Encoding.ASCII.GetString(data, 28, 12).TrimEnd()
        ' For example, a 48-byte plaintext leaves 8 bytes in pRest, and exactly 40 bytes leaves an
        ' empty array.
        pRest = data.Skip(40).ToArray()
    End Sub

    ''' <summary>
    ''' This String overload is chosen by argument type. The Byte() overload returns raw cipher
    ''' bytes, whereas this one returns Base64 text.
    ''' </summary>
    Public Function Encrypt(ByVal pText As String) As String
        Return EncryptText(pText)
    End Function

    Public Function Decrypt(ByVal pText As String) As String
        Return DecryptText(pText)
    End Function

    ''' <summary>
    ''' cc, rb, rc and cf only forward to other methods: cc with a Byte() calls EncryptBytes, cc
    ''' with ByRef fields calls DecodeFields, rb calls DecryptBytes, rc calls EncryptText and cf
    ''' calls DecryptText.
    ''' </summary>
    Public Function cc(ByVal pBytes As Byte()) As String
        Return EncryptBytes(pBytes)
    End Function

    Public Sub cc(ByVal pText As String, ByRef pField8 As String, ByRef pField20 As String, ByRef pField12 As String, ByRef pRest As Byte())
        DecodeFields(pText, pField8, pField20, pField12, pRest)
    End Sub

    Public Function rb(ByVal pText As String) As Byte()
        Return DecryptBytes(pText)
    End Function

    Public Function rc(ByVal pText As String) As String
        Return EncryptText(pText)
    End Function

    Public Function cf(ByVal pText As String) As String
        Return DecryptText(pText)
    End Function

    ''' <summary>
    ''' 暗号文字列をそのままライセンスコードとする
    ''' </summary>
    Public Shared Function ra(ByVal pText As String) As String
        ' Returns its argument unchanged.
        Return pText
    End Function

End Class
