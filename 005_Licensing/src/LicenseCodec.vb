Imports CommonLibrary
''' <summary>
''' Packs the license fields into a fixed byte layout and encrypts it with Triple DES; TryDecode
''' reverses this, so both must use the same IV and key.
''' </summary>
Class LicenseCodec

    ''' <summary>
    ''' Set only by the constructor and applied to every cipher that Encode and TryDecode create.
    ''' </summary>
    Private cipherIv As String = ""
    Private cipherKey As String = ""
    Friend ProductCode As String
    Friend SerialNumber As String
    Friend ApplicationId As UInt16
    Friend MajorVersion As Short
    Friend MinorVersion As Short
    Friend MacAddress2 As Byte()
    Friend Options As New List(Of ServerIfCommon.[Option])

    Structure strLicenseRequestCode
        Friend User() As Char
        Friend ApplicationID As UInt16
        Friend ApplicationVersion As Short
        Friend MacAddress() As Byte
    End Structure

    Friend Sub New(iv As String, key As String)
        cipherIv = iv
        cipherKey = key
    End Sub


    Friend Function Encode() As String

        ' A product code that is not four characters long yields an empty string instead of a
        ' license.
        If ProductCode.Length <> 4 Then Return ""

        ' The field itself is extended, so the instance keeps the longer value after the call.
        SerialNumber &= Messages.pm()
        ' Four plus twelve Base64 characters decode to exactly twelve bytes, the size reserved for
        ' the code block; invalid characters make FromBase64String throw.
        Dim codeBytes As Byte() = Convert.FromBase64String(ProductCode & SerialNumber.Substring(0, 12))
        Dim productVersionBytes As Byte() = BitConverter.GetBytes(ApplicationId)
        Dim managerVersionBytes As Byte() = BitConverter.GetBytes(MajorVersion)
        Dim flagBytes As Byte() = BitConverter.GetBytes(MinorVersion)
        Dim optionBits As New OptionBitArray(Options)

        ' Twenty fixed bytes hold 12 for the code, 2 for the application id, 2 for the major
        ' version, 2 for the minor version and 2 for the MAC, and the option bytes follow;
        ' BitConverter writes in the machine's byte order.
        Dim list(optionBits.Length + 20 - 1) As Byte
        Dim i As Integer = 0

        '会社コード
        Array.Copy(codeBytes, list, codeBytes.Length) : i = 12
        '製品Version
        Array.Copy(productVersionBytes, 0, list, i, productVersionBytes.Length) : i += productVersionBytes.Length
        'ManagerVersion
        Array.Copy(managerVersionBytes, 0, list, i, managerVersionBytes.Length) : i += managerVersionBytes.Length
        '認証済フラグ
        Array.Copy(flagBytes, 0, list, i, flagBytes.Length) : i += flagBytes.Length
        'MacAddress 
        Select Case MacAddress2.Length
            Case 2
                Array.Copy(MacAddress2, 0, list, i, 2) : i += 2
            ' Only the last two bytes of a six-byte address are kept, which is where TryDecode
            ' puts them back.
            Case 6
                Array.Copy(MacAddress2, 4, list, i, 2) : i += 2
        End Select
        '機能オプション
        If optionBits.Length > 0 Then optionBits.BitAray.CopyTo(list, i)

        Dim myCrypto As New TripleDesCipher(TripleDesCipher.CryptoConfigEnum.TripleDES)
        myCrypto.IV = cipherIv
        myCrypto.Key = cipherKey
        Return TripleDesCipher.ra(myCrypto.cc(list))

    End Function

    Friend Function TryDecode(license As String) As Boolean
        Try

            Dim myCrypto As New TripleDesCipher(TripleDesCipher.CryptoConfigEnum.TripleDES)
            myCrypto.IV = cipherIv
            myCrypto.Key = cipherKey

            Dim decoded() As Byte
            Try
                ' Any failure while decrypting is reported as False rather than thrown.
                decoded = myCrypto.rb(license)
            Catch ex As Exception

                Return False
            End Try

            '最低限の長さがない
            If decoded.Length < 18 Then Return False

            '会社コード
            Dim codeBytes(11) As Byte
            Array.Copy(decoded, 0, codeBytes, 0, 12)
            ' Twelve bytes re-encode to sixteen Base64 characters with no padding, split into 4
            ' for the product code and 12 for the serial number.
            Dim codeText As String = Convert.ToBase64String(codeBytes)
            ProductCode = codeText.Substring(0, 4)
            SerialNumber = codeText.Substring(4)
            SerialNumber = SerialNumber.Replace(Messages.lt(), "")

            Dim p As Integer = 12
            '製品Version
            ApplicationId = BitConverter.ToUInt16(decoded, p) : p += 2
            'ManagerVersion
            MajorVersion = BitConverter.ToInt16(decoded, p) : p += 2
            '認証済フラグ
            MinorVersion = BitConverter.ToInt16(decoded, p) : p += 2
            'MacAddress 
            ReDim MacAddress2(3 + 2)
            Array.Copy(decoded, p, MacAddress2, 4, 2) : p += 2
            '機能オプション
            Dim optionBits As New OptionBitArray(decoded, p, decoded.Length - p)
            Options = optionBits.GetOption
            Return True

        Catch ex As Exception
            Throw ex '例外は再スロー
        End Try
    End Function

End Class
