Imports System.Text

Partial Public Class Hash


    Public Shared Function MD5(pText As String) As String

        ' Encoding.ASCII turns each non-ASCII character into '?', so such text hashes the same as
        ' text with '?' in those places.
        Dim bytText As Byte() = Encoding.ASCII.GetBytes(pText)
        Return (ByteToHex(New System.Security.Cryptography.MD5CryptoServiceProvider().ComputeHash(bytText)))

    End Function

End Class
