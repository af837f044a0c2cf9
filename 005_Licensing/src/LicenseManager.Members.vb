Option Strict Off
Option Explicit On

Partial Friend Class LicenseManager

    ''' <summary>
    ''' アプリケーション使用権の確認
    ''' 1:使用可 0:ライセンスなし(未取得・返却済) -1:有効期限切れ -11:他のPCのライセンス
    ''' </summary>
    Friend Function GetUserAppLicense(ByVal appId As UShort, ByVal ver As Short, ByVal pcUniqueCode As Byte()) As Integer
        ' Every outcome here depends on the version entry and the application found for appId, and
        ' the checks run in a fixed order: a missing or unavailable entry gives 0 before expiry is
        ' looked at, so a returned license that has also expired still reports 0.
        Dim appinfo As ApplicationLicense = FindApplication(appId)
        Dim entry As ApplicationLicense.LicenseEntry = FindLicenseEntry(appId, ver)
        If entry Is Nothing OrElse Not entry.AvailableFlag Then
            Return 0
        End If
        ' The comparison is strict, so a license whose expiration date is today still returns 1;
        ' only a date of yesterday or earlier gives -1.
        If entry.LicenseExpirationDate < Today Then
            Return -1
        End If
        ' The PC check applies only when both the caller's code and the stored code are present;
        ' if either is Nothing, the license counts as this PC's.
        If pcUniqueCode IsNot Nothing AndAlso appinfo.PcUniqueCode IsNot Nothing AndAlso Not pcUniqueCode.SequenceEqual(appinfo.PcUniqueCode) Then
            Return -11
        End If
        Return 1
    End Function

    ''' <summary>
    ''' ライセンスを返却済みにする（オプションも未使用にして保存。VPN ライセンスは登録を削除）
    ''' </summary>
    Friend Sub MarkLicenseReturned(ByVal appId As UShort, ByVal ver As Short, ByVal vpnFlag As Boolean)
        Dim appinfo As ApplicationLicense = FindApplication(appId)
        Dim entry As ApplicationLicense.LicenseEntry = FindLicenseEntry(appId, ver)
        ' When the version entry is not found, the call does nothing.
        If entry Is Nothing Then Return
        ' A VPN license keeps no returned record: its version entry is removed outright, and the
        ' option reset and save below are skipped.
        If vpnFlag Then
            appinfo.RemoveEntry(ver)
            Return
        End If
        ' The entry is kept but marked unavailable with its options reset, and kd writes the
        ' change, so GetUserAppLicense then returns 0.
        entry.AvailableFlag = False
        entry.ResetOptionStatus()
        entry.kd()
    End Sub

    ''' <summary>
    ''' 取得したライセンスをこのPCのライセンスとして保存する（使用可。使用可のオプションは取得済み）
    ''' </summary>
    Friend Sub SaveLicense(ByVal appId As UShort, ByVal ver As Short, ByVal revision As Short, ByVal code As ServerIfCommon.LicenseCode, ByVal appName As String)
        Dim entry As ApplicationLicense.LicenseEntry = FindLicenseEntry(appId, ver)
        ' Only a newly created entry gets a registration date, so saving over an existing version
        ' keeps the date it was first registered.
        If entry Is Nothing Then
            entry = New ApplicationLicense.LicenseEntry(ComposeKeyPath(CStr(appId)), CStr(ver), CryptoIV, CryptoKey)
            entry.LicenseRegistrationDate = Today
        End If
        entry.Version = ver
        entry.Revision = revision
        entry.ApplicationName = appName
        entry.LicenseExpirationDate = code.LicenseExpire
        entry.LicenseForm = code.LicenseForm
        entry.TransmitFlag = code.TransmitFlag
        entry.UsingLicenseId = code.UsingLicenseID
        entry.AvailableFlag = True
        ' The entry is written before the application is loaded or refreshed, because both paths
        ' rebuild entries from the registry and would otherwise lose these values.
        entry.kd()
        If FindApplication(appId) Is Nothing Then
            Dim appLicense As New ApplicationLicense(ComposeKeyPath(CStr(appId)), CryptoIV, CryptoKey)
            appLicense.LoadLicenses()
            Applications.Add(appLicense)
        Else
            ' Refreshing clears and reloads every entry of the application, replacing the
            ' in-memory objects; AddOptionLicense below looks the entry up again, so it works on
            ' the reloaded one.
            RefreshApplication(appId, ver)
        End If
        ' Only usable options are marked acquired; options that are not usable are left as they
        ' already are, not reset.
        For Each opt As ServerIfCommon.[Option] In code.OptionList
            If opt.Usable Then
                AddOptionLicense(appId, ver, opt.OptionID, opt.OptionName)
            End If
        Next
    End Sub

    ''' <summary>
    ''' ライセンスコード（手入力）のライセンスをこのPCのライセンスとして保存する
    ''' </summary>
    Friend Sub SaveLicense(ByVal data As LicenseData, ByVal appName As String)
        ' Maps the manually entered code onto the same structure a server reply uses, with
        ' UserCount stored as the using-license ID and only the date part of the expiry kept, then
        ' saves it the same way.
        Dim code As New ServerIfCommon.LicenseCode() With {.LicenseExpire = data.Expiry.Date, .LicenseForm = data.LicenseForm, .TransmitFlag = data.TransferMode, .UsingLicenseID = data.UserCount, .OptionList = data.Options}
        SaveLicense(data.ProductCode, data.Version, data.Revision, code, appName)
    End Sub

    ''' <summary>
    ''' オプションライセンスを取得済みとして保存する
    ''' </summary>
    Friend Sub AddOptionLicense(ByVal appId As UShort, ByVal ver As Short, ByVal optionId As Integer, ByVal optionName As String)
        Dim entry As ApplicationLicense.LicenseEntry = FindLicenseEntry(appId, ver)
        If entry Is Nothing Then Return
        ' The option ID is narrowed to Short for the lookup and to Byte for storage, so it must
        ' lie in 0..255 or CByte throws an OverflowException.
        Dim opt As ApplicationLicense.LicenseOption = entry.FindOption(CShort(optionId))
        If opt Is Nothing Then
            ' A missing option is created under the entry's registry key, named by its ID, and
            ' added to the entry before being saved.
            opt = New ApplicationLicense.LicenseOption(entry.RegistryKey, CStr(optionId), CryptoIV, CryptoKey)
            entry.Options.Add(opt)
        End If
        opt.OptionId = CByte(optionId)
        opt.OptionName = optionName
        opt.Status = True
        opt.SaveOption()
    End Sub

    ''' <summary>
    ''' オプションライセンスを返却済み（未使用）として保存する
    ''' </summary>
    Friend Sub RemoveOptionLicense(ByVal appId As UShort, ByVal ver As Short, ByVal optionId As Integer)
        Dim entry As ApplicationLicense.LicenseEntry = FindLicenseEntry(appId, ver)
        If entry Is Nothing Then Return
        Dim opt As ApplicationLicense.LicenseOption = entry.FindOption(CShort(optionId))
        ' An option that does not exist is left absent; an existing one is kept and only marked
        ' unused.
        If opt Is Nothing Then Return
        opt.Status = False
        opt.SaveOption()
    End Sub

    ''' <summary>
    ''' アプリケーションの情報をレジストリから読み直す（-1 はすべて）
    ''' </summary>
    Friend Sub RefreshApplication(ByVal appId As Integer, ByVal ver As Integer)
        For Each appinfo As ApplicationLicense In Applications
            ' An appId of -1 matches every application; a match reloads all versions of that
            ' application from the registry.
            If appId = -1 OrElse appinfo.ApplicationID = appId Then
                appinfo.LicenseEntries.Clear()
                appinfo.LoadLicenses()
            End If
        Next appinfo
    End Sub

    ''' <summary>
    ''' ルートキーのユーザー情報（暗号化ブロック）をアプリケーション index のキーへ写す
    ''' </summary>
    Private Sub bi(ByVal index As Integer)
        Dim RootKey As Microsoft.Win32.RegistryKey = OpenKey(RegistryKey, False, RegPlaceEnum.CurrentUser)
        ' If the root key cannot be opened, nothing is copied.
        If RootKey Is Nothing Then Return
        Try
            Dim strbinary As String = CStr(RootKey.GetValue(Messages.nf()))
            Dim AppKey As Microsoft.Win32.RegistryKey = OpenKey(ComposeKeyPath(CStr(index)), RegPlaceEnum.CurrentUser)
            Try
                ' A missing source value is written as an empty string, so the application key
                ' always receives a String value.
                AppKey.SetValue(Messages.ou(), If(strbinary, ""), Microsoft.Win32.RegistryValueKind.String)
            Finally
                AppKey.Dispose()
            End Try
        Finally
            RootKey.Dispose()
        End Try
    End Sub

    Partial Friend Class ApplicationLicense

        Partial Friend Class LicenseEntry

            ''' <summary>
            ''' 変更があればブロック（ParseBinary の並び）と名前・インストール先を保存し、オプションを保存する
            ''' </summary>
            Friend Sub kd()
                ' The block and the name value are rewritten only when something changed, and the
                ' flags are cleared afterwards; the options below are saved on every call.
                If m_ChangeFlags <> 0 Then
                    Dim cipher As TripleDesCipher = New TripleDesCipher(TripleDesCipher.CryptoConfigEnum.TripleDES) With {.IV = m_CryptoIV, .Key = m_CryptoKey}
                    Dim RegKey As Microsoft.Win32.RegistryKey = OpenKey(m_RegistryKey, RegPlaceEnum.CurrentUser)
                    Try
                        RegKey.SetValue(Messages.nl(), cipher.cc(ToBinary()), Microsoft.Win32.RegistryValueKind.String)
                        ' Application name and installation directory are joined as "name,dir"
                        ' into one value.
                        RegKey.SetValue(Messages.nm(), cipher.rc(m_ApplicationName & "," & m_InstallationDir), Microsoft.Win32.RegistryValueKind.String)
                    Finally
                        RegKey.Dispose()
                    End Try
                    m_ChangeFlags = 0
                End If
                For Each oi As LicenseOption In Options
                    oi.SaveOption()
                Next oi
            End Sub

            Private Function ToBinary() As Byte()
                Dim cbin(22) As Byte
                Dim k As Integer = 0
                Dim rendDate As UShort = 0
                ' An unset rend expiration date (the default Date) is stored as 0 rather than
                ' packed.
                If m_RendExpirationDate <> Nothing Then rendDate = New LicenseData.ExpiryDate() With {.Date = m_RendExpirationDate}.PackedDate
                CommonLibrary.BytesTools.ArrayCopy(BitConverter.GetBytes(m_Version), cbin, k)
                CommonLibrary.BytesTools.ArrayCopy(BitConverter.GetBytes(m_Revision), cbin, k)
                CommonLibrary.BytesTools.ArrayCopy(BitConverter.GetBytes(m_AvailableFlag), cbin, k)
                CommonLibrary.BytesTools.ArrayCopy(BitConverter.GetBytes(m_UsingLicenseId), cbin, k)
                CommonLibrary.BytesTools.ArrayCopy(BitConverter.GetBytes(New LicenseData.ExpiryDate() With {.Date = m_LicenseExpirationDate}.PackedDate), cbin, k)
                CommonLibrary.BytesTools.ArrayCopy(BitConverter.GetBytes(rendDate), cbin, k)
                CommonLibrary.BytesTools.ArrayCopy(New Byte() {CByte(m_LicenseForm), CByte(If(m_OriginalFlag, 1, 0)), CByte(m_TransmitFlag),
                    CByte(m_LicenseRegistrationDate.Year - 2000), CByte(m_LicenseRegistrationDate.Month), CByte(m_LicenseRegistrationDate.Day)}, cbin, k)
                CommonLibrary.BytesTools.ArrayCopy(BitConverter.GetBytes(m_MaxRevision), cbin, k)
                Return cbin
            End Function

        End Class

    End Class

End Class
