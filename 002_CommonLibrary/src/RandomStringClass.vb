''' <summary>
''' Builds random strings from RNGCryptoServiceProvider bytes. GetRandomNumber maps a byte through
''' Mod intMax + 1 to 1..intMax, so CreateRandomString draws codes 48 to 122 (byte 200 gives 200 Mod
''' 75 + 1 + 47 = 98). It keeps a character only if it passes the range test, looping until
''' intKeyLen characters are kept; a length of zero or less returns an empty string. RandHex joins
''' four random bytes with Hex, which does not pad, so the result has four to eight hex digits.
''' </summary>
Public Class RandomStringClass
    ''' <summary>
    ''' ランダムなパスワードを生成する関数
    ''' </summary>
    ''' <param name="intKeyLen">生成するパスワードの文字数</param>
    ''' <returns>生成したパスワード</returns>
    Public Shared Function CreateRandomString(intKeyLen As Integer) As String

        Dim strKey As String = ""
        While Len(strKey) < intKeyLen
            Dim strChr As String = Chr(GetRandomNumber(75) + 47)
            Dim strCheck As String = strChr
            If strCheck >= "" AndAlso strCheck <= "" OrElse (strCheck >= "" AndAlso strCheck <= "" OrElse strCheck >= "" AndAlso strCheck <= "") Then
                strKey = strKey & strChr
            End If
        End While
        Return strKey

    End Function

    ''' <summary>
    ''' ひとつの乱数を作成する関数
    ''' </summary>
    ''' <param name="intMax">最大値</param>
    ''' <returns>作成した乱数</returns>
    Private Shared Function GetRandomNumber(ByVal intMax As Integer) As Integer

        Dim objRNG As New System.Security.Cryptography.RNGCryptoServiceProvider()
        Dim bytBuffer(0) As Byte

        '乱数生成＆格納
        objRNG.GetBytes(bytBuffer)
        'カウントひとつ分の乱数を返す
        Return (Convert.ToInt32(bytBuffer(0)) Mod intMax + 1)
    End Function

    Public Shared Function RandHex() As String

        Dim bytBuffer(3) As Byte
        Dim objRNG As New System.Security.Cryptography.RNGCryptoServiceProvider()
        objRNG.GetBytes(bytBuffer)
        Dim strHex As String = ""
        For i As Integer = 0 To bytBuffer.Length - 1
            strHex = strHex & Hex(bytBuffer(i))
        Next
        Convert.ToInt32(strHex, 16)
        Return (strHex)

    End Function

End Class
