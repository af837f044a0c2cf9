' Hashes text with MD5 and renders the bytes as lowercase hex without separators, giving 32
' characters; the text is ASCII-encoded first, so non-ASCII characters hash alike.
Imports System.Text

Partial Public Class Hash


    Public Shared Function MD5(pText As String) As String

        Dim bytText As Byte() = Encoding.ASCII.GetBytes(pText)
        Return (ByteToHex(New System.Security.Cryptography.MD5CryptoServiceProvider().ComputeHash(bytText)))

    End Function

    ''' <summary>
    ''' バイト配列を16進文字列（小文字・区切りなし）へ変換する
    ''' </summary>
    Public Shared Function ByteToHex(pBytes As Byte()) As String
        Return BitConverter.ToString(pBytes).Replace("-", "").ToLower()
    End Function

End Class
