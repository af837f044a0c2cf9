' Models the per-application licence data kept under HKEY_CURRENT_USER. An ApplicationLicense owns
' a list of LicenseEntry objects, and each LicenseEntry owns a list of LicenseOption objects, so
' each level matches one registry key. Loading runs top-down: LoadLicenses calls LoadSettings to
' get the application ID and user details, then builds an entry for each licence sub-key and an
' option for each sub-key of that entry's options key. The same IV and key text are passed down,
' so every level builds its own TripleDesCipher. Each level keeps a bit mask of changed
' properties, set by its setters and cleared after a save. Serialize joins the application, its
' entries and their options into one text.
Option Strict Off
Option Explicit On

Partial Friend Class LicenseManager

    Partial Friend Class ApplicationLicense
        ''' <summary>
        ''' Full path below HKEY_CURRENT_USER of this application's key. Every registry read and
        ''' write in this class starts from it, and so do the entry paths built in LoadLicenses.
        ''' </summary>
        Private m_RegistryKey As String
        ''' <summary>
        ''' LoadSettings fills this from the last numeric segment of the key path and writes the
        ''' field directly, so loading never marks it changed. Only the ApplicationID setter marks
        ''' it for SaveApplicationId.
        ''' </summary>
        Private m_ApplicationID As UShort
        ''' <summary>
        ''' m_UserID through m_PcUniqueCode are handed together to cipher.cc at the end of
        ''' LoadSettings. Their setters set no change bit, so SaveChanges never writes them.
        ''' </summary>
        Private m_UserID As String = ""
        Private m_UserLongID As String = ""
        Private m_Password As String = ""
        Private m_PcUniqueCode As Byte()
        ''' <summary>
        ''' -1 is the unknown value that LoadSettings uses when the display mode cannot be read.
        ''' LicenseManager keeps the same setting at 0 (short ID) or 1 (long ID), and LoadSettings
        ''' falls back to LicenseManager's stored value.
        ''' </summary>
        Private m_UserIDDefDisp As Integer = 0
        Private m_UserName As String
        ''' <summary>
        ''' Bit mask indexed by this class's ChangeEnum. That enum has only ApplicationID = 0, so
        ''' any non-zero value means the ID must be written.
        ''' </summary>
        Private m_ChangeFlags As Integer = 0
        ''' <summary>
        ''' IV and key text set by the constructors and passed unchanged to every cipher here and to
        ''' every LicenseEntry and LicenseOption this class creates.
        ''' </summary>
        Private m_CryptoIV As String = ""
        Private m_CryptoKey As String = ""
        ''' <summary>
        ''' Filled by LoadLicenses in sub-key enumeration order. Lookups by version return the first
        ''' match, so a duplicated version hides the later entries.
        ''' </summary>
        Friend LicenseEntries As New List(Of LicenseEntry)()

        Friend Property RegistryKey() As String
            Get
                Return m_RegistryKey
            End Get
            Set(ByVal Value As String)
                m_RegistryKey = Value
            End Set
        End Property

        ''' <summary>
        ''' Appends main_key after Messages.oh(), the same joiner that LicenseEntry's four-argument
        ''' constructor uses. BuildSubKeyPath(name) therefore gives the path an entry named name
        ''' would get.
        ''' </summary>
        Friend Function BuildSubKeyPath(ByVal main_key As String) As String
            Return RegistryKey & Messages.oh() & main_key
        End Function

        Private Sub SetChanged(ByVal Index As ChangeEnum)
            ' Sets bit Index of the mask. With ApplicationID = 0 the result is 1, which is the
            ' only bit SaveApplicationId ever sees.
            m_ChangeFlags = m_ChangeFlags Or (1 << Index)
        End Sub

        Friend Property ApplicationID() As UShort
            Get
                Return m_ApplicationID
            End Get
            Set(ByVal Value As UShort)
                m_ApplicationID = Value
                ' Assigning the ID, even to the value it already holds, marks it, so the next
                ' SaveChanges writes it.
                SetChanged(ChangeEnum.ApplicationID)
            End Set
        End Property

        ''' <summary>
        ''' Unlike ApplicationID, the credential and name properties mark nothing and touch no
        ''' registry value; they only replace the in-memory field.
        ''' </summary>
        Friend Property UserID() As String
            Get
                Return m_UserID
            End Get
            Set(ByVal Value As String)
                m_UserID = Value
            End Set
        End Property

        Friend Property UserLongID() As String
            Get
                Return m_UserLongID
            End Get
            Set(ByVal Value As String)
                m_UserLongID = Value
            End Set
        End Property

        Friend Property Password() As String
            Get
                Return m_Password
            End Get
            Set(ByVal Value As String)
                m_Password = Value
            End Set
        End Property

        Friend Property PcUniqueCode() As Byte()
            Get
                Return m_PcUniqueCode
            End Get
            Set(ByVal Value As Byte())
                m_PcUniqueCode = Value
            End Set
        End Property

        Friend Property UserName() As String
            Get
                Return m_UserName
            End Get
            Set(ByVal Value As String)
                m_UserName = Value
            End Set
        End Property

        Friend Property UserIDDefDisp() As Integer
            Get
                Return m_UserIDDefDisp
            End Get
            Set(ByVal Value As Integer)
                m_UserIDDefDisp = Value
            End Set
        End Property

        ''' <summary>
        ''' Reads and writes the value named by Messages.os() each time, with no caching.
        ''' LoadSettings reads the same value and passes it through cipher.cf into m_UserName,
        ''' whereas this property returns the stored text as it is. The two-argument OpenKey uses
        ''' CreateSubKey, so even the getter creates the application key when it is missing.
        ''' </summary>
        Friend Property AppCN() As String
            Get
                'アプリケーションキーをオープン
                Dim AppKey As Microsoft.Win32.RegistryKey = OpenKey(RegistryKey, RegPlaceEnum.CurrentUser)
                Try
                    ' Exit Property still runs the Finally block, so the key is disposed on every
                    ' path. If OpenKey returned Nothing, GetValue throws and the Catch turns that
                    ' into Nothing.
                    AppCN = CStr(AppKey.GetValue(Messages.os()))
                    Exit Property
                Catch ex As System.Exception
                    AppCN = Nothing
                Finally
                    'キーのクローズ
                    If AppKey IsNot Nothing Then
                        AppKey.Dispose()
                    End If
                End Try
            End Get
            Set(ByVal Value As String)
                Dim AppKey As Microsoft.Win32.RegistryKey = OpenKey(RegistryKey, RegPlaceEnum.CurrentUser)
                Try
                    ' There is no Catch here. If the key could not be opened, SetValue on Nothing
                    ' throws NullReferenceException to the caller once the Finally has run.
                    AppKey.SetValue(Messages.os(), Value, Microsoft.Win32.RegistryValueKind.String)
                Finally
                    'キーをクローズ
                    If AppKey IsNot Nothing Then
                        AppKey.Dispose()
                    End If
                End Try
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as AppCN, for the value named by Messages.ou(). LoadSettings reads that
        ''' value as the credential text it hands to cipher.cc.
        ''' </summary>
        Friend Property AppUser() As String
            Get
                Dim AppKey As Microsoft.Win32.RegistryKey = OpenKey(RegistryKey, RegPlaceEnum.CurrentUser)
                Try
                    AppUser = CStr(AppKey.GetValue(Messages.ou()))
                    Exit Property
                Catch ex As System.Exception
                    AppUser = Nothing
                Finally
                    If AppKey IsNot Nothing Then
                        AppKey.Dispose()
                    End If
                End Try
            End Get
            Set(ByVal Value As String)
                Dim AppKey As Microsoft.Win32.RegistryKey = OpenKey(RegistryKey, RegPlaceEnum.CurrentUser)
                Try
                    AppKey.SetValue(Messages.ou(), Value, Microsoft.Win32.RegistryValueKind.String)
                Finally
                    If AppKey IsNot Nothing Then
                        AppKey.Dispose()
                    End If
                End Try
            End Set
        End Property

        ''' <summary>
        ''' Stored as a DWord under Messages.ot(), the value LoadSettings uses for the display mode.
        ''' A missing value reads as 0 because CInt(Nothing) is 0. -1 comes back only when reading
        ''' throws, for example when the key could not be opened.
        ''' </summary>
        Friend Property AppUserIDDefDisp() As Integer
            Get
                Dim AppKey As Microsoft.Win32.RegistryKey = OpenKey(RegistryKey, RegPlaceEnum.CurrentUser)
                Try
                    AppUserIDDefDisp = CInt(AppKey.GetValue(Messages.ot()))
                    Exit Property
                Catch ex As System.Exception
                    AppUserIDDefDisp = -1
                Finally
                    If AppKey IsNot Nothing Then
                        AppKey.Dispose()
                    End If
                End Try
            End Get
            Set(ByVal Value As Integer)
                Dim AppKey As Microsoft.Win32.RegistryKey = OpenKey(RegistryKey, RegPlaceEnum.CurrentUser)
                Try
                    AppKey.SetValue(Messages.ot(), Value, Microsoft.Win32.RegistryValueKind.DWord)
                Finally
                    If AppKey IsNot Nothing Then
                        AppKey.Dispose()
                    End If
                End Try
            End Set
        End Property

        ''' <summary>
        ''' Stores the path and crypto text only. Unlike the LicenseEntry and LicenseOption
        ''' constructors, it reads nothing, so LoadLicenses must run before the properties hold
        ''' registry data; LicenseManager.LoadApplications does this.
        ''' </summary>
        Friend Sub New(ByVal keyPath As String, ByVal ivText As String, ByVal keyText As String)
            RegistryKey = keyPath
            m_CryptoIV = ivText
            m_CryptoKey = keyText
        End Sub

        Friend Sub New(ByVal keyPath As String, ByVal subKey As String, ByVal ivText As String, ByVal keyText As String)
            ' Joins with Messages.ю(), the joiner LicenseManager uses between its root key and
            ' each application's sub-key name.
            RegistryKey = keyPath & Messages.ю() & subKey
            m_CryptoIV = ivText
            m_CryptoKey = keyText
        End Sub

        '
        ' ライセンス情報の読み込み
        '
        Friend Function LoadLicenses() As Boolean
            ' Read-only open through the three-argument OpenKey, which never creates a key. An
            ' application path with no key therefore leaves the object empty and adds nothing to
            ' the registry.
            Dim AppKey As Microsoft.Win32.RegistryKey = OpenKey(m_RegistryKey, False, RegPlaceEnum.CurrentUser)
            Try
                If AppKey Is Nothing Then
                    'キーが存在しない
                    Exit Function
                End If

                ' LoadSettings runs first, so ApplicationID and the user details are set
                ' before any entry is read.
                ' The names are read first: under Mono, LoadSettings closing its own handle to this key
                ' invalidates AppKey.
                Dim subKeyNames() As String = AppKey.GetSubKeyNames()
                LoadSettings()

                For Each subKeyName As String In subKeyNames
                    ' Licences are listed from m_RegistryKey & Messages.ov(). If that key is
                    ' absent, OpenKey returns Nothing and GetSubKeyNames throws. The exception
                    ' then leaves LoadLicenses after the Finally blocks have disposed the open
                    ' handles.
                    Dim LicKey As Microsoft.Win32.RegistryKey = OpenKey(m_RegistryKey & Messages.ov(), False, RegPlaceEnum.CurrentUser)
                    Try
                        Dim licenseNames() As String = LicKey.GetSubKeyNames()
                        For Each licenseName As String In licenseNames
                            ' The entry's path is m_RegistryKey & Messages.oh() & licenseName. Its
                            ' constructor already reads the entry's values from that key.
                            Dim entry As LicenseEntry = New LicenseEntry(m_RegistryKey, licenseName, m_CryptoIV, m_CryptoKey)
                            entry.LoadFromRegistry()
                            LicenseEntries.Add(entry)
                            ' Options sit under the entry key & Messages.nr(). A missing options
                            ' key is the normal case for an entry without options and just leaves
                            ' entry.Options empty.
                            Dim OptKey As Microsoft.Win32.RegistryKey = OpenKey(entry.RegistryKey & Messages.nr(), False, RegPlaceEnum.CurrentUser)
                            Try
                                If OptKey IsNot Nothing Then
                                    Dim optionNames() As String = OptKey.GetSubKeyNames()
                                    For Each optionName As String In optionNames
                                        ' Each option's path is entry.RegistryKey & Messages.nk()
                                        ' & optionName. This is the same join
                                        ' LicenseEntry.BuildSubKeyPath produces, and the option's
                                        ' constructor loads it at once.
                                        Dim opt As LicenseOption = New LicenseOption(entry.RegistryKey, optionName, m_CryptoIV, m_CryptoKey)
                                        opt.LoadOption()
                                        entry.Options.Add(opt)
                                    Next optionName
                                End If
                            Finally
                                If OptKey IsNot Nothing Then
                                    OptKey.Dispose()
                                End If
                            End Try
                        Next licenseName
                    Finally
                        If LicKey IsNot Nothing Then
                            LicKey.Dispose()
                        End If
                    End Try
                Next subKeyName
            Finally
                If AppKey IsNot Nothing Then
                    'キーをクローズ
                    AppKey.Dispose()
                End If
            End Try
        End Function

        '
        ' アプリケーション設定の読み込み
        '
        Friend Function LoadSettings() As Boolean
            ' Read-only open. When the application key does not exist, nothing is read and every
            ' field keeps its current value.
            Dim AppKey As Microsoft.Win32.RegistryKey = OpenKey(m_RegistryKey, False, RegPlaceEnum.CurrentUser)
            Try
                If AppKey Is Nothing Then
                    'キーが存在しない
                    Exit Function
                End If

                'キー名からアプリケーションIDの取り出し
                Dim keyParts() As String = m_RegistryKey.Split(New Char() {"\"c})
                Dim cipher As TripleDesCipher
                Dim strbinary As String
                ' The application ID comes from the key path, not from a stored value. For a path
                ' ending in \42, the last segment is "42", splitting on "." gives {"42"}, and
                ' m_ApplicationID becomes 42. CUShort throws above 65535, and that exception is
                ' not caught in this method.
                If CommonLibrary.Validation.IsNumeric(keyParts(keyParts.Length - 1)) Then
                    Dim idParts() As String = keyParts(keyParts.Length - 1).Split(New Char() {"."c})
                    m_ApplicationID = CUShort(idParts(0))
                End If
                ' One cipher serves all three reads below. IV and Key are both set before any call
                ' to cf or cc.
                cipher = New TripleDesCipher(TripleDesCipher.CryptoConfigEnum.TripleDES)
                cipher.IV = m_CryptoIV
                cipher.Key = m_CryptoKey

                Try
                    Dim encryptedName As String = ""
                    ' Fallback for the user name. When the application key lacks the value, it is
                    ' read from the AppConstants.ConfigName key under Messages.ne(). If that text
                    ' is non-empty, it is copied into the application key, so the next load finds
                    ' it there directly.
                    If AppKey.GetValue(Messages.os()) Is Nothing Then
                        Dim NameSourceKey As Microsoft.Win32.RegistryKey = OpenKey(AppConstants.ConfigName, False, RegPlaceEnum.CurrentUser)
                        Try
                            encryptedName = CStr(NameSourceKey.GetValue(Messages.ne()))
                        Finally
                            If NameSourceKey IsNot Nothing Then
                                NameSourceKey.Dispose()
                            End If
                        End Try
                        If encryptedName <> "" Then
                            Dim NameWriteKey As Microsoft.Win32.RegistryKey = OpenKey(m_RegistryKey, RegPlaceEnum.CurrentUser)
                            Try
                                NameWriteKey.SetValue(Messages.os(), encryptedName, Microsoft.Win32.RegistryValueKind.String)
                            Finally
                                If NameWriteKey IsNot Nothing Then
                                    NameWriteKey.Dispose()
                                End If
                            End Try
                        End If
                    Else
                        encryptedName = CStr(AppKey.GetValue(Messages.os()))
                    End If
                    ' An empty or missing name leaves m_UserName unchanged. Any exception, from
                    ' the registry or from cipher.cf, sets it to an empty string instead.
                    If encryptedName <> "" Then
                        m_UserName = cipher.cf(encryptedName)
                    End If
                Catch ex As System.Exception
                    m_UserName = ""
                End Try

                Try
                    ' Preset to -1, so a failure before the read leaves the unknown value.
                    m_UserIDDefDisp = -1
                    ' Same fallback for the display mode, using Messages.ng() in the shared key.
                    ' CInt of a missing value is 0, so a shared key without the value makes 0 get
                    ' written here. A missing shared key throws instead and ends in the Catch at
                    ' -1.
                    If AppKey.GetValue(Messages.ot()) Is Nothing Then
                        Dim DispSourceKey As Microsoft.Win32.RegistryKey = OpenKey(AppConstants.ConfigName, False, RegPlaceEnum.CurrentUser)
                        Try
                            m_UserIDDefDisp = CInt(DispSourceKey.GetValue(Messages.ng()))
                        Finally
                            If DispSourceKey IsNot Nothing Then
                                DispSourceKey.Dispose()
                            End If
                        End Try
                        If m_UserIDDefDisp <> -1 Then
                            Dim DispWriteKey As Microsoft.Win32.RegistryKey = OpenKey(m_RegistryKey, RegPlaceEnum.CurrentUser)
                            Try
                                DispWriteKey.SetValue(Messages.ot(), m_UserIDDefDisp, Microsoft.Win32.RegistryValueKind.DWord)
                            Finally
                                If DispWriteKey IsNot Nothing Then
                                    DispWriteKey.Dispose()
                                End If
                            End Try
                        End If
                    Else
                        m_UserIDDefDisp = CInt(AppKey.GetValue(Messages.ot()))
                    End If
                Catch ex As System.Exception
                    m_UserIDDefDisp = -1
                End Try

                strbinary = ""
                Try
                    ' Same fallback for the credential text, under Messages.nf(). Whether that
                    ' text is absent or empty, LoadSettings returns False here and the four
                    ' credential fields keep their previous values.
                    If AppKey.GetValue(Messages.ou()) Is Nothing Then
                        Dim UserSourceKey As Microsoft.Win32.RegistryKey = OpenKey(AppConstants.ConfigName, False, RegPlaceEnum.CurrentUser)
                        Try
                            strbinary = CStr(UserSourceKey.GetValue(Messages.nf()))
                        Finally
                            If UserSourceKey IsNot Nothing Then
                                UserSourceKey.Dispose()
                            End If
                        End Try
                        If strbinary <> "" Then
                            Dim UserWriteKey As Microsoft.Win32.RegistryKey = OpenKey(m_RegistryKey, RegPlaceEnum.CurrentUser)
                            Try
                                UserWriteKey.SetValue(Messages.ou(), strbinary, Microsoft.Win32.RegistryValueKind.String)
                            Finally
                                If UserWriteKey IsNot Nothing Then
                                    UserWriteKey.Dispose()
                                End If
                            End Try
                        End If
                    Else
                        strbinary = CStr(AppKey.GetValue(Messages.ou()))
                    End If
                    If strbinary.Length = 0 Then
                        LoadSettings = False
                        Exit Function
                    End If
                Catch ex As System.Exception
                    LoadSettings = False
                    Exit Function
                End Try

                ' Reached only with non-empty credential text. An exception from cc is not caught
                ' in this method and leaves it after AppKey is disposed.
                cipher.cc(strbinary, m_UserID, m_UserLongID, m_Password, m_PcUniqueCode)
            Finally
                If AppKey IsNot Nothing Then
                    'キーをクローズ
                    AppKey.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Writes the application ID first, and only if it is marked. It then calls kd on each
        ''' entry in list order.
        ''' </summary>
        Friend Sub SaveChanges()
            SaveApplicationId()
            For Each entry As LicenseEntry In LicenseEntries
                entry.kd()
            Next entry
        End Sub

        Private Sub SaveApplicationId()
            ' Skips the write when nothing is marked. If SetValue throws, the exception escapes
            ' before the mask is cleared, so a later SaveChanges tries again.
            If m_ChangeFlags <> 0 Then
                Dim AppKey As Microsoft.Win32.RegistryKey = OpenKey(m_RegistryKey, RegPlaceEnum.CurrentUser)
                Try
                    ' Stored as a DWord under Messages.oq(). The UShort range 0 to 65535 fits in
                    ' the 32-bit value.
                    AppKey.SetValue(Messages.oq(), m_ApplicationID, Microsoft.Win32.RegistryValueKind.DWord)
                Finally
                    If AppKey IsNot Nothing Then
                        'キーをクローズ
                        AppKey.Dispose()
                    End If
                End Try
                m_ChangeFlags = 0
            End If
        End Sub

        '
        ' バージョン指定で申請キーの取得
        '
        Friend Function FindEntryByVersion(ByVal ver As Short) As LicenseEntry
            ' Linear scan that returns the first entry whose Version equals ver, or Nothing when
            ' none does.
            For Each entry As LicenseEntry In LicenseEntries
                If entry.Version = ver Then
                    Return entry
                End If
            Next entry
            Return Nothing
        End Function

        ''' <summary>
        ''' Requires that an entry with this version exists; otherwise FindEntryByVersion returns
        ''' Nothing and entry.RegistryKey throws. The registry tree is deleted before the list item.
        ''' DeleteKey ignores its own failures, so the in-memory entry is removed even when the keys
        ''' remain.
        ''' </summary>
        Friend Sub RemoveEntry(ByVal ver As Short)
            Dim entry As LicenseEntry = FindEntryByVersion(ver)
            DeleteKey(entry.RegistryKey, RegPlaceEnum.CurrentUser)
            LicenseEntries.Remove(entry)
        End Sub

        Friend Function Serialize() As String
            ' strWorking starts as Nothing, which & treats as an empty string. The header and the
            ' ID line come first, then each entry's own Serialize output in list order.
            Dim strWorking As String = Nothing
            strWorking = strWorking & Messages.oo()
            strWorking = strWorking & String.Format(Messages.op(), ApplicationID) & Messages.έ()
            For Each entry As LicenseEntry In LicenseEntries
                strWorking = strWorking & entry.Serialize()
            Next entry
            Return strWorking
        End Function

        Partial Friend Class LicenseEntry
            Private m_RegistryKey As String
            Private m_Version As Short
            Private m_Revision As Short
            Private m_AvailableFlag As Boolean
            Private m_UsingLicenseId As Integer
            Private m_LicenseExpirationDate As Date
            Private m_RendExpirationDate As Date
            Private m_LicenseForm As ServerIfCommon.Enums.LicenseFormEnum
            Private m_OriginalFlag As Boolean
            Private m_TransmitFlag As ServerIfCommon.Enums.TransferEnum
            Private m_InstallationDir As String = ""
            Private m_ApplicationName As String = ""
            Private m_LicenseRegistrationDate As Date
            Private m_MaintenanceEndDate As Date
            Private m_AppProductName As String = ""
            Private m_AppOriFileName As String = ""
            ''' <summary>
            ''' -1 means no maximum revision. ParseBinary falls back to -1 when the binary value
            ''' ends before this field's four bytes.
            ''' </summary>
            Private m_MaxRevision As Integer = -1
            Friend Options As New List(Of LicenseOption)()
            Private m_ReservedByte As Byte
            Private m_ReservedShort As Short
            ''' <summary>
            ''' Bit mask over this class's ChangeEnum, bits 0 to 10. The setters of
            ''' LicenseRegistrationDate, MaintenanceEndDate, AppProductName, AppOriFileName and
            ''' MaxRevision mark nothing.
            ''' </summary>
            Private m_ChangeFlags As Integer = 0
            Private m_CryptoIV As String = ""
            Private m_CryptoKey As String = ""

            Friend Property RegistryKey() As String
                Get
                    Return m_RegistryKey
                End Get
                Set(ByVal Value As String)
                    m_RegistryKey = Value
                End Set
            End Property

            ''' <summary>
            ''' Joins with Messages.nk(). This matches the path LicenseOption's four-argument
            ''' constructor builds for an option named main_key under this entry.
            ''' </summary>
            Friend Function BuildSubKeyPath(ByVal main_key As String) As String
                Return RegistryKey & Messages.nk() & main_key
            End Function

            '
            ' レジストリバイナリ値から自クラスにセット
            '
            Private Function ParseBinary(ByVal cbin() As Byte) As Boolean
                ' Fixed layout read with BitConverter in machine byte order. Offset 0 holds
                ' Version (2 bytes), 2 Revision (2), 4 AvailableFlag (1), 5 UsingLicenseId (4), 9
                ' the packed expiry date (2), 11 the packed second expiry date (2), 13
                ' LicenseForm, 14 OriginalFlag, 15 TransmitFlag, 16 to 18 the registration year
                ' offset, month and day, and 19 MaxRevision (4). That is 23 bytes in all.
                Try
                    Dim k As Integer = 0
                    ' k moves forward by each field's width, so every read starts right after the
                    ' previous one; after Version and Revision, k is 4.
                    m_Version = BitConverter.ToInt16(cbin, k)
                    k = k + 2
                    m_Revision = BitConverter.ToInt16(cbin, k)
                    k = k + 2
                    m_AvailableFlag = BitConverter.ToBoolean(cbin, k)
                    k = k + 1
                    m_UsingLicenseId = BitConverter.ToInt32(cbin, k)
                    k = k + 4
                    Dim packedDate As UShort = BitConverter.ToUInt16(cbin, k)
                    Dim expiry As LicenseData.ExpiryDate = New LicenseData.ExpiryDate()
                    expiry.PackedDate = packedDate
                    ' This date has no zero check. A packed value that gives an invalid year,
                    ' month or day makes the Date constructor throw and ParseBinary return False.
                    ' The fields already read keep their new values, and the later ones keep their
                    ' old values.
                    m_LicenseExpirationDate = New Date(CInt(expiry.Year), CInt(expiry.Month), CInt(expiry.Day))
                    k = k + 2
                    packedDate = BitConverter.ToUInt16(cbin, k)
                    ' Zero means no second date; the field becomes Nothing, which is
                    ' Date.MinValue.
                    If packedDate > 0 Then
                        expiry.PackedDate = packedDate
                        m_RendExpirationDate = New Date(CInt(expiry.Year), CInt(expiry.Month), CInt(expiry.Day))
                    Else
                        m_RendExpirationDate = Nothing
                    End If
                    k = k + 2
                    ' Single bytes are cast straight to the enums with no range check, so an
                    ' undefined byte value is stored as it is.
                    m_LicenseForm = CType(cbin(k), ServerIfCommon.Enums.LicenseFormEnum)
                    k = k + 1
                    m_OriginalFlag = cbin(k) <> 0
                    k = k + 1
                    m_TransmitFlag = CType(cbin(k), ServerIfCommon.Enums.TransferEnum)
                    k = k + 1
                    ' The year is an offset from 2000 in one byte: 7 gives 2007, and the highest
                    ' byte, 255, gives 2255.
                    Dim regYear As Integer = 2000 + cbin(k)
                    k = k + 1
                    Dim regMonth As Integer = cbin(k)
                    k = k + 1
                    Dim regDay As Integer = cbin(k)
                    m_LicenseRegistrationDate = New Date(regYear, regMonth, regDay)
                    k = k + 1
                    ' MaxRevision is optional at the end. An array shorter than 23 bytes makes
                    ' ToInt32 throw, and the field falls back to -1 without failing the parse.
                    Try
                        m_MaxRevision = BitConverter.ToInt32(cbin, k)
                    Catch ex As System.Exception
                        m_MaxRevision = -1
                    End Try
                Catch ex As System.Exception
                    Return False
                End Try
                Return True
            End Function

            Private Sub SetChanged(ByVal Index As ChangeEnum)
                ' For example, Revision (10) sets bit value 1024 and Version (0) sets bit value 1.
                m_ChangeFlags = m_ChangeFlags Or (1 << Index)
            End Sub

            ''' <summary>
            ''' Version is the key that FindEntryByVersion and LicenseManager.FindLicenseEntry match
            ''' on.
            ''' </summary>
            Friend Property Version() As Short
                Get
                    Return m_Version
                End Get
                Set(ByVal Value As Short)
                    m_Version = Value
                    SetChanged(ChangeEnum.Version)
                End Set
            End Property

            Friend Property Revision() As Short
                Get
                    Return m_Revision
                End Get
                Set(ByVal Value As Short)
                    m_Revision = Value
                    SetChanged(ChangeEnum.Revision)
                End Set
            End Property

            Friend Property ApplicationName() As String
                Get
                    Return m_ApplicationName
                End Get
                Set(ByVal Value As String)
                    m_ApplicationName = Value
                    SetChanged(ChangeEnum.ApplicationName)
                End Set
            End Property

            Friend Property AvailableFlag() As Boolean
                Get
                    Return m_AvailableFlag
                End Get
                Set(ByVal Value As Boolean)
                    m_AvailableFlag = Value
                    SetChanged(ChangeEnum.AvailableFlag)
                End Set
            End Property

            Friend Property InstallationDir() As String
                Get
                    Return m_InstallationDir
                End Get
                Set(ByVal Value As String)
                    m_InstallationDir = Value
                    SetChanged(ChangeEnum.InstallationDir)
                End Set
            End Property

            ''' <summary>
            ''' LicenseManager.GetUsingLicenseId returns this value, and ExportLicenseInfo copies
            ''' it.
            ''' </summary>
            Friend Property UsingLicenseId() As Integer
                Get
                    Return m_UsingLicenseId
                End Get
                Set(ByVal Value As Integer)
                    m_UsingLicenseId = Value
                    SetChanged(ChangeEnum.UsingLicenseId)
                End Set
            End Property

            Friend Property LicenseExpirationDate() As Date
                Get
                    Return m_LicenseExpirationDate
                End Get
                Set(ByVal Value As Date)
                    m_LicenseExpirationDate = Value
                    SetChanged(ChangeEnum.LicenseExpirationDate)
                End Set
            End Property

            Friend Property RendExpirationDate() As Date
                Get
                    Return m_RendExpirationDate
                End Get
                Set(ByVal Value As Date)
                    m_RendExpirationDate = Value
                    ' Marks the LendExpirationDate bit, which is the enum member used for this
                    ' property.
                    SetChanged(ChangeEnum.LendExpirationDate)
                End Set
            End Property

            ''' <summary>
            ''' LicenseManager.HasTrialLicense compares this against the Trial form.
            ''' </summary>
            Friend Property LicenseForm() As ServerIfCommon.Enums.LicenseFormEnum
                Get
                    Return m_LicenseForm
                End Get
                Set(ByVal Value As ServerIfCommon.Enums.LicenseFormEnum)
                    m_LicenseForm = Value
                    SetChanged(ChangeEnum.LicenseForm)
                End Set
            End Property

            Friend Property OriginalFlag() As Boolean
                Get
                    Return m_OriginalFlag
                End Get
                Set(ByVal Value As Boolean)
                    m_OriginalFlag = Value
                    SetChanged(ChangeEnum.OriginalFlag)
                End Set
            End Property

            Friend Property TransmitFlag() As ServerIfCommon.Enums.TransferEnum
                Get
                    Return m_TransmitFlag
                End Get
                Set(ByVal Value As ServerIfCommon.Enums.TransferEnum)
                    m_TransmitFlag = Value
                    SetChanged(ChangeEnum.TransmitFlag)
                End Set
            End Property

            Friend Property LicenseRegistrationDate() As Date
                Get
                    Return m_LicenseRegistrationDate
                End Get
                Set(ByVal Value As Date)
                    m_LicenseRegistrationDate = Value
                End Set
            End Property

            'メインテナンス期間日付
            Friend Property MaintenanceEndDate() As Date
                Get
                    ' Nothing (Date.MinValue) when no maintenance value was stored or it could not
                    ' be read. LicenseManager.CheckLicenseRevision then treats maintenance as
                    ' already over.
                    Return m_MaintenanceEndDate
                End Get
                Set(ByVal Value As Date)
                    m_MaintenanceEndDate = Value
                End Set
            End Property

            Friend Property AppProductName() As String
                Get
                    Return m_AppProductName
                End Get
                Set(ByVal Value As String)
                    m_AppProductName = Value
                End Set
            End Property

            Friend Property AppOriFileName() As String
                Get
                    Return m_AppOriFileName
                End Get
                Set(ByVal Value As String)
                    m_AppOriFileName = Value
                End Set
            End Property

            Friend Property MaxRevision() As Integer
                Get
                    Return m_MaxRevision
                End Get
                Set(ByVal Value As Integer)
                    m_MaxRevision = Value
                End Set
            End Property

            ''' <summary>
            ''' Loads at once, so a new entry already holds whatever the registry has. For a path
            ''' with no key, every field keeps its default.
            ''' </summary>
            Friend Sub New(ByVal keyPath As String, ByVal ivText As String, ByVal keyText As String)
                RegistryKey = keyPath
                m_CryptoIV = ivText
                m_CryptoKey = keyText
                LoadFromRegistry()
            End Sub

            Friend Sub New(ByVal keyPath As String, ByVal subKey As String, ByVal ivText As String, ByVal keyText As String)
                ' Joins with Messages.oh(), the same joiner as ApplicationLicense.BuildSubKeyPath.
                RegistryKey = keyPath & Messages.oh() & subKey
                m_CryptoIV = ivText
                m_CryptoKey = keyText
                LoadFromRegistry()
            End Sub

            Friend Function LoadFromRegistry() As Boolean
                'レジストリキーのオープン
                Dim RegKey As Microsoft.Win32.RegistryKey = OpenKey(m_RegistryKey, False, RegPlaceEnum.CurrentUser)
                Try
                    ' Read-only open. A missing key leaves the entry at its defaults, with
                    ' MaxRevision -1.
                    If RegKey Is Nothing Then
                        'キーが存在しない
                        Exit Function
                    End If

                    ' The cipher is set up once, before the binary, name, maintenance and product
                    ' values all pass through it.
                    Dim cipher As TripleDesCipher = New TripleDesCipher(TripleDesCipher.CryptoConfigEnum.TripleDES)
                    cipher.IV = m_CryptoIV
                    cipher.Key = m_CryptoKey
                    Dim cbin() As Byte
                    Dim strInfo As String
                    Dim infoParts() As String

                    Try
                        'レジストリ情報を取り出す
                        Dim strbinary As String = CStr(RegKey.GetValue(Messages.nl()))
                        ' The value under Messages.nl() goes through cipher.rb. A missing value or
                        ' any failure there returns False before anything is parsed.
                        cbin = cipher.rb(strbinary)
                    Catch ex As System.Exception
                        LoadFromRegistry = False
                        Exit Function
                    End Try

                    'バイナリ情報から自クラスにセット
                    ParseBinary(cbin)

                    Try
                        ' The text under Messages.nm() must be present and non-empty. Otherwise
                        ' the method returns False, although the binary fields are already set by
                        ' then.
                        Dim strName As String = CStr(RegKey.GetValue(Messages.nm()))
                        If strName = "" Then
                            LoadFromRegistry = False
                            Exit Function
                        End If
                        strInfo = cipher.cf(strName)
                    Catch ex As System.Exception
                        LoadFromRegistry = False
                        Exit Function
                    End Try

                    ' The text is split on commas: the first part is the application name and the
                    ' second the installation directory, so "App,Dir" gives App and Dir. Text with
                    ' no comma makes infoParts(1) throw, and that is not caught in this method.
                    infoParts = strInfo.Split(New Char() {","c})
                    m_ApplicationName = infoParts(0)
                    m_InstallationDir = infoParts(1)

                    Try
                        ' A missing maintenance value sets MaintenanceEndDate to Nothing. A value
                        ' that cf or Date.Parse (current culture) cannot handle does the same, and
                        ' it also ends the load, so the product strings below are then not read.
                        Dim strMaintenance As String = CStr(RegKey.GetValue(Messages.oe()))
                        If strMaintenance <> "" Then
                            strMaintenance = cipher.cf(strMaintenance)
                            MaintenanceEndDate = Date.Parse(strMaintenance)
                        Else
                            MaintenanceEndDate = Nothing
                        End If
                    Catch ex As System.Exception
                        MaintenanceEndDate = Nothing
                        LoadFromRegistry = True
                        Exit Function
                    End Try

                    Try
                        ' The product name and original file name are read together, so a failure
                        ' on either one clears both.
                        Dim strProduct As String = CStr(RegKey.GetValue(Messages.of()))
                        Dim strOriFile As String = CStr(RegKey.GetValue(Messages.og()))
                        If strProduct <> "" Then
                            m_AppProductName = cipher.cf(strProduct)
                        Else
                            m_AppProductName = ""
                        End If
                        If strOriFile <> "" Then
                            m_AppOriFileName = cipher.cf(strOriFile)
                        Else
                            m_AppOriFileName = ""
                        End If
                        Exit Function
                    Catch ex As System.Exception
                        m_AppProductName = ""
                        m_AppOriFileName = ""
                        LoadFromRegistry = True
                        Exit Function
                    End Try
                Finally
                    If RegKey IsNot Nothing Then
                        'キーをクローズ
                        RegKey.Dispose()
                    End If
                End Try
            End Function

            ''' <summary>
            ''' Stored as a DWord under Messages.nd() on the entry key. CInt(True) is -1 in Visual
            ''' Basic, so True is written as -1. Reading uses CBool, so any non-zero value is True,
            ''' and a missing value or read error gives False. The getter also creates the key if it
            ''' is absent.
            ''' </summary>
            Friend Property Running() As Boolean
                Get
                    Dim RegKey As Microsoft.Win32.RegistryKey = OpenKey(m_RegistryKey, RegPlaceEnum.CurrentUser)
                    Try
                        Running = CBool(RegKey.GetValue(Messages.nd()))
                        Exit Property
                    Catch ex As System.Exception
                        Running = False
                    Finally
                        If RegKey IsNot Nothing Then
                            RegKey.Dispose()
                        End If
                    End Try
                End Get
                Set(ByVal Value As Boolean)
                    Dim RegKey As Microsoft.Win32.RegistryKey = OpenKey(m_RegistryKey, RegPlaceEnum.CurrentUser)
                    Try
                        RegKey.SetValue(Messages.nd(), CInt(Value), Microsoft.Win32.RegistryValueKind.DWord)
                    Finally
                        If RegKey IsNot Nothing Then
                            RegKey.Dispose()
                        End If
                    End Try
                End Set
            End Property

            ''' <summary>
            ''' String under Messages.od() on the entry key. The getter returns Nothing when reading
            ''' throws; the setter lets errors escape after closing the key.
            ''' </summary>
            Friend Property RunDate() As String
                Get
                    Dim RegKey As Microsoft.Win32.RegistryKey = OpenKey(m_RegistryKey, RegPlaceEnum.CurrentUser)
                    Try
                        RunDate = CStr(RegKey.GetValue(Messages.od()))
                        Exit Property
                    Catch ex As System.Exception
                        RunDate = Nothing
                    Finally
                        If RegKey IsNot Nothing Then
                            RegKey.Dispose()
                        End If
                    End Try
                End Get
                Set(ByVal Value As String)
                    Dim RegKey As Microsoft.Win32.RegistryKey = OpenKey(m_RegistryKey, RegPlaceEnum.CurrentUser)
                    Try
                        RegKey.SetValue(Messages.od(), Value, Microsoft.Win32.RegistryValueKind.String)
                    Finally
                        If RegKey IsNot Nothing Then
                            RegKey.Dispose()
                        End If
                    End Try
                End Set
            End Property

            '
            ' オプションID指定でオプションの取得
            '
            Friend Function FindOption(ByVal mid As Short) As LicenseOption
                ' Returns the first option whose Byte OptionId equals mid after widening. A
                ' negative mid, or one above 255, can never match.
                For Each oi As LicenseOption In Options
                    If oi.OptionId = mid Then
                        Return oi
                    End If
                Next oi
                Return Nothing
            End Function

            ''' <summary>
            ''' Goes through the Status setter, so each option's Status bit is set. SaveOption will
            ''' then write every option, including those that were already False.
            ''' </summary>
            Friend Sub ResetOptionStatus()
                For Each oi As LicenseOption In Options
                    oi.Status = False
                Next oi
            End Sub

            Friend Function Serialize() As String
                Dim strWorking As String = Nothing
                ' Each line is a Messages template filled by String.Format and followed by
                ' Messages.έ(). The values come from the current fields, not from the registry.
                strWorking = strWorking & Messages.ns()
                strWorking = strWorking & String.Format(Messages.nt(), m_Version) & Messages.έ()
                strWorking = strWorking & String.Format(Messages.nu(), m_ApplicationName) & Messages.έ()
                strWorking = strWorking & String.Format(Messages.nv(), AvailableFlag) & Messages.έ()
                strWorking = strWorking & String.Format(Messages.nw(), InstallationDir) & Messages.έ()
                strWorking = strWorking & String.Format(Messages.nx(), UsingLicenseId) & Messages.έ()
                strWorking = strWorking & String.Format(Messages.ny(), LicenseExpirationDate) & Messages.έ()
                strWorking = strWorking & String.Format(Messages.nz(), RendExpirationDate) & Messages.έ()
                strWorking = strWorking & String.Format(Messages.oa(), LicenseForm) & Messages.έ()
                strWorking = strWorking & String.Format(Messages.ob(), TransmitFlag) & Messages.έ()
                ' The option header and option lines are added only when at least one option
                ' exists.
                If Options.Count > 0 Then
                    strWorking = strWorking & Messages.oc()
                    For Each oi As LicenseOption In Options
                        strWorking = strWorking & oi.Serialize()
                    Next oi
                End If
                Return strWorking
            End Function

            ''' <summary>
            ''' With no sub_key, the whole tree under RegistryKey &amp; Messages.nr() is removed;
            ''' with one, only that sub-key below it, joined by Messages.ю(). Failures are ignored,
            ''' and the Options list is left unchanged.
            ''' </summary>
            Friend Sub DeleteRegistryEntry(Optional ByVal sub_key As String = "")
                Dim strKey As String = RegistryKey & Messages.nr()
                If sub_key <> "" Then
                    strKey = strKey & Messages.ю() & sub_key
                End If
                Try
                    DeleteKey(strKey, RegPlaceEnum.CurrentUser)
                Catch ex As System.Exception
                End Try
            End Sub

            ''' <summary>
            ''' Bit positions for m_ChangeFlags. Values 0 to 10 keep every mask within the low 11
            ''' bits.
            ''' </summary>
            Private Enum ChangeEnum As Integer
                Version = 0
                ApplicationName = 1
                AvailableFlag = 2
                InstallationDir = 3
                UsingLicenseId = 4
                LicenseExpirationDate = 5
                LendExpirationDate = 6
                LicenseForm = 7
                OriginalFlag = 8
                TransmitFlag = 9
                Revision = 10
            End Enum
        End Class

        ''' <summary>
        ''' One option of a licence entry, stored as a two-byte binary value and a name that each
        ''' pass through a TripleDesCipher built from the shared IV and key text.
        ''' </summary>
        Friend Class LicenseOption
            Private m_RegistryKey As String
            Private m_OptionId As Byte
            Private m_OptionName As String
            Private m_Status As Boolean
            ''' <summary>
            ''' Bit mask over this class's ChangeEnum. SaveOption checks it together with the option
            ''' ID and clears it after writing.
            ''' </summary>
            Private m_ChangeFlags As Integer = 0
            Private m_CryptoIV As String = ""
            Private m_CryptoKey As String = ""

            Friend Property RegistryKey() As String
                Get
                    Return m_RegistryKey
                End Get
                Set(ByVal Value As String)
                    m_RegistryKey = Value
                End Set
            End Property

            '
            ' レジストリ用にバイナリ変換
            '
            Private Function GetBytes() As Byte()
                ' Two bytes: the option ID, then the status. CByte(True) is 255 and CByte(False)
                ' is 0 in Visual Basic. SetBytes reads any non-zero byte as True, so the pair
                ' survives a write and a read.
                Return New Byte() {m_OptionId, _
                                 CByte(m_Status)}
            End Function

            '
            ' レジストリバイナリ値から自クラスにセット
            '
            Private Function SetBytes(ByVal cbin() As Byte) As Boolean
                Try
                    'オプション情報の取得
                    m_OptionId = cbin(0)
                    m_Status = CBool(cbin(1))
                Catch ex As System.Exception
                    Return False
                End Try
                Return True
            End Function

            Private Sub SetChanged(ByVal Index As ChangeEnum)
                ' OptionId sets bit value 1, OptionName 2 and Status 4.
                m_ChangeFlags = m_ChangeFlags Or (1 << Index)
            End Sub

            Friend Property OptionId() As Byte
                Get
                    Return m_OptionId
                End Get
                Set(ByVal Value As Byte)
                    m_OptionId = Value
                    SetChanged(ChangeEnum.OptionId)
                End Set
            End Property

            Friend Property OptionName() As String
                Get
                    Return m_OptionName
                End Get
                Set(ByVal Value As String)
                    m_OptionName = Value
                    SetChanged(ChangeEnum.OptionName)
                End Set
            End Property

            Friend Property Status() As Boolean
                Get
                    Return m_Status
                End Get
                Set(ByVal Value As Boolean)
                    m_Status = Value
                    SetChanged(ChangeEnum.Status)
                End Set
            End Property

            Friend Sub New(ByVal keyPath As String, ByVal ivText As String, ByVal keyText As String)
                m_CryptoIV = ivText
                m_CryptoKey = keyText
                RegistryKey = keyPath
                ' IV and key are set before LoadOption because LoadOption builds its cipher from
                ' them.
                LoadOption()
            End Sub

            Friend Sub New(ByVal keyPath As String, ByVal subKey As String, ByVal ivText As String, ByVal keyText As String)
                m_CryptoIV = ivText
                m_CryptoKey = keyText
                'オプションキー
                RegistryKey = keyPath & Messages.nk() & subKey
                LoadOption()
            End Sub

            Friend Function LoadOption() As Boolean
                'レジストリキーのオープン
                Dim RegKey As Microsoft.Win32.RegistryKey = OpenKey(m_RegistryKey, False, RegPlaceEnum.CurrentUser)
                Try
                    ' Missing key: the option keeps ID 0 and an empty mask, so SaveOption skips it
                    ' unless a property is later assigned.
                    If RegKey Is Nothing Then
                        'キーが存在しない
                        Exit Function
                    End If

                    Dim cipher As TripleDesCipher = New TripleDesCipher(TripleDesCipher.CryptoConfigEnum.TripleDES)
                    cipher.IV = m_CryptoIV
                    cipher.Key = m_CryptoKey

                    'KEY:オプション情報の取得
                    Dim cbin() As Byte
                    Try
                        'レジストリ情報を取り出す
                        Dim strbinary As String = CStr(RegKey.GetValue(Messages.nl()))
                        ' A missing value or a failure in cipher.rb returns False before SetBytes
                        ' runs.
                        cbin = cipher.rb(strbinary)
                    Catch ex As System.Exception
                        Return False
                    End Try

                    'バイナリ情報から自クラスにセット
                    SetBytes(cbin)

                    Try
                        Dim strName As String = CStr(RegKey.GetValue(Messages.nm()))
                        ' Assigned through the OptionName setter, so a successful load leaves the
                        ' OptionName bit set. The next SaveOption therefore writes this option
                        ' back even if nothing else changed.
                        OptionName = cipher.cf(strName)
                    Catch ex As System.Exception
                        Return False
                    End Try
                Finally
                    If RegKey IsNot Nothing Then
                        'キーをクローズ
                        RegKey.Dispose()
                    End If
                End Try
            End Function

            Friend Sub SaveOption()
                'オプション情報が存在するか
                If (m_ChangeFlags = 0) And (m_OptionId = 0) Then
                    ' Skips only when nothing is marked and the ID is 0. An option with a non-zero
                    ' ID is written on every call.
                    Return
                End If

                'バイナリ値の再構成
                Dim cbin() As Byte = GetBytes()

                Dim cipher As TripleDesCipher = New TripleDesCipher(TripleDesCipher.CryptoConfigEnum.TripleDES) With {.IV = m_CryptoIV, .Key = m_CryptoKey}
                ' The two bytes from GetBytes go through cc and the name through rc. Both results
                ' are stored as strings under the value names LoadOption reads, Messages.nl() and
                ' Messages.nm().
                Dim strbinary As String = cipher.cc(cbin)
                Dim strName As String = cipher.rc(OptionName)
                'レジストリ書き込み
                Dim RegKey As Microsoft.Win32.RegistryKey = OpenKey(m_RegistryKey, RegPlaceEnum.CurrentUser)
                Try
                    RegKey.SetValue(Messages.nl(), strbinary, Microsoft.Win32.RegistryValueKind.String)
                    RegKey.SetValue(Messages.nm(), strName, Microsoft.Win32.RegistryValueKind.String)
                Finally
                    If RegKey IsNot Nothing Then
                        'キーをクローズ
                        RegKey.Dispose()
                    End If
                End Try
                ' Cleared only after both writes. An exception from SetValue leaves the mask set
                ' for a later attempt.
                m_ChangeFlags = 0

            End Sub

            Friend Function Serialize() As String
                ' One line from the Messages.nq() template, with the ID, name and status in that
                ' order.
                Return String.Format(Messages.nq(), m_OptionId, m_OptionName, m_Status)
            End Function

            Private Enum ChangeEnum As Integer
                OptionId = 0
                OptionName = 1
                Status = 2
            End Enum
        End Class

        ''' <summary>
        ''' Its only member's bit is the whole of ApplicationLicense's change mask.
        ''' </summary>
        Private Enum ChangeEnum As Integer
            ApplicationID = 0
        End Enum
    End Class

End Class
