''' <summary>
''' 製品キー（AppInfo.ProductKey）に保存する利用者情報とライセンスの読み書き
''' （005 の LicenseManager の CopyLegacyRegistry・LoadCredentials・LoadApplications・SaveCredentials にあたる）
''' </summary>
Partial Friend Class RegistryLicense

    ''' <summary>
    ''' マシン全体のキーに残る情報を利用者のキーへ写し、写し終えたらマシン側を削除する
    ''' </summary>
    Private Sub Initialize()
        ' The machine-wide key is deleted only if succeeded is still True once CopyRegistryTree
        ' returns, so the LocalMachine data stays in place unless the copy is reported as
        ' complete.
        Dim succeeded As Boolean = True
        CopyRegistryTree(succeeded, AppInfo.ProductKey)
        If succeeded Then DeleteKey(AppInfo.ProductKey, RegistryHive.LocalMachine)
    End Sub

    ''' <summary>
    ''' Each call builds a fresh cipher from the same Key and Salt, so LoadMachineFingerPrint
    ''' decodes with the settings that WriteKeys used to encrypt.
    ''' </summary>
    Private Function NewCipher() As TripleDesCipher
        ' ApplicationName and ServerAddress hold the cipher key and salt given to New.
        Return New TripleDesCipher(TripleDesCipher.CryptoConfigEnum.TripleDES) With {.Key = ApplicationName, .Salt = ServerAddress}
    End Function

    ''' <summary>
    ''' 利用者情報のブロック（BuildBlob の並び）を読み、各部分に入れる。なければ何もしない。
    ''' </summary>
    Private Sub LoadMachineFingerPrint()
        ' The key is opened read-only under CurrentUser; when it or its value is missing, the four
        ' fingerprint fields keep whatever they already held.
        Using key As Microsoft.Win32.RegistryKey = OpenKey(AppInfo.ProductKey, False, RegistryHive.CurrentUser)
            If key Is Nothing Then Return
            Dim data As String = CStr(key.GetValue(StringTable.DataDefaultName()))
            ' CStr of a missing value gives Nothing, and Nothing = "" is True in VB, so an absent
            ' value also returns here.
            If data = "" Then Return
            ' Decoding errors are swallowed, so a corrupt value, or one written with another key
            ' or salt, never reaches the caller.
            Try
                NewCipher().DecodeFields(data, _machinefingerPrint, _userFingerprint, _securePrint, _useTagData)
            Catch ex As Exception
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' 製品キー配下の数字名のキーをライセンスとして読み込む
    ''' </summary>
    Private Sub LoadRegistry()
        Dim names As String()
        Using key As Microsoft.Win32.RegistryKey = OpenKey(AppInfo.ProductKey, False, RegistryHive.CurrentUser)
            If key Is Nothing Then Return
            ' The names are copied out first, so this key is closed before each LicenseEntry opens
            ' its own subkey.
            names = key.GetSubKeyNames()
        End Using
        For Each name As String In names
            ' Only purely numeric subkey names count as licences. For example, subkey "3" becomes
            ' the path ProductKey & "\" & "3", because TextAt1702Length2 returns a backslash.
            If CommonLibrary.Validation.IsNumeric(name) Then
                Dim entry As New LicenseEntry(AppInfo.ProductKey & StringTable.TextAt1702Length2() & name, ApplicationName, ServerAddress)
                ' The entry is added whatever TryLoad finds.
                entry.TryLoad()
                _entries.Add(entry)
            End If
        Next
    End Sub

    ''' <summary>
    ''' 変更があれば利用者情報のブロックを製品キーへ書く。skipIndex 以外のライセンスにも写す（-1 はすべて）。
    ''' </summary>
    Private Sub WriteKeys(skipIndex As Integer)
        ' _updateFlag is cleared only after every write, so if a registry write throws, the flag
        ' stays set and the next call writes again.
        If _updateFlag = 0 Then Return
        ' The blob is encrypted once; the same text goes to the product key under DataDefaultName
        ' and to each entry's key under DataValueName.
        Dim data As String = NewCipher().EncryptBytes(GetLicenseBlob())
        Using key As Microsoft.Win32.RegistryKey = CreateKey(AppInfo.ProductKey, RegistryHive.CurrentUser)
            key.SetValue(StringTable.DataDefaultName(), data, Microsoft.Win32.RegistryValueKind.String)
        End Using
        For Each entry As LicenseEntry In _entries
            ' With -1, every entry is written, as long as no entry has Id -1.
            If entry.Id <> skipIndex Then
                Using key As Microsoft.Win32.RegistryKey = CreateKey(entry.Path, RegistryHive.CurrentUser)
                    key.SetValue(StringTable.DataValueName(), data, Microsoft.Win32.RegistryValueKind.String)
                End Using
            End If
        Next
        _updateFlag = 0
    End Sub

    Partial Friend Class LicenseEntry

        ''' <summary>
        ''' Each entry keeps its own registry path and cipher key and salt for its later reads and
        ''' writes; it starts with no codes.
        ''' </summary>
        Friend Sub New(path As String, cipherKey As String, cipherSalt As String)
            _path = path
            _cipherKey = cipherKey
            _cipherSalt = cipherSalt
            Codes = New List(Of LicenseCode)
        End Sub

        Partial Friend Class LicenseCode

            Friend Sub New(registryPath As String, cipherKey As String, cipherSalt As String)
                _registryPath = registryPath
                _cipherKey = cipherKey
                _cipherSalt = cipherSalt
                Options = New List(Of LicenseOption)
            End Sub

            ''' <summary>
            ''' 変更があればライセンスの内容（バージョン・使用ライセンスID・期限・形態）を暗号化して保存し、オプションを保存する
            ''' </summary>
            Friend Sub Save()
                ' The fields are written only when modified, but every option's Save is called
                ' each time, and each option decides for itself.
                If _modifyFlag <> 0 Then
                    Dim cipher As New TripleDesCipher(TripleDesCipher.CryptoConfigEnum.TripleDES) With {.Key = _cipherKey, .Salt = _cipherSalt}
                    ' The order is version, revision, using licence id, expiry, form and transmit
                    ' flag as integers, then the active flag as True/False; "/" in the date format
                    ' is replaced by the current culture's date separator.
                    Dim text As String = String.Join(",", _applicationVersion, _applicationRevision, _usingLicenseId, _expireDate.ToString("yyyy/MM/dd"), CInt(_licenseForm), CInt(_transmitFlag), _isActive)
                    Using key As Microsoft.Win32.RegistryKey = CreateKey(_registryPath, RegistryHive.CurrentUser)
                        ' CreateKey makes the code's key if it is missing; the value name comes
                        ' from TextAt12Length6.
                        key.SetValue(StringTable.TextAt12Length6(), cipher.EncryptText(text), Microsoft.Win32.RegistryValueKind.String)
                    End Using
                    _modifyFlag = 0
                End If
                For Each item As LicenseOption In Options
                    item.Save()
                Next
            End Sub

        End Class

        Partial Friend Class LicenseOption

            Friend Sub New(registryPath As String, cipherKey As String, cipherSalt As String)
                _registryPath = registryPath
                _cipherKey = cipherKey
                _cipherSalt = cipherSalt
            End Sub

        End Class

    End Class

End Class
