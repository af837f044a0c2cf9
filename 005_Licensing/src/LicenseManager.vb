' Keeps the user's credentials and the list of ApplicationLicense objects for one product key
' under HKEY_CURRENT_USER, and stores form sizes, splitter positions, column widths and run flags
' next to them. The constructor first copies any HKEY_LOCAL_MACHINE tree with the same path into
' the current user's hive. LoadApplications then reads the user block through LoadCredentials and
' builds an ApplicationLicense for each numeric sub-key. Lookups by application ID and version go
' through FindApplication and FindEntryByVersion, and most per-licence getters and setters open
' that entry's key directly. All registry access passes through the two OpenKey overloads and
' DeleteKey, which turn failures into Nothing or ignore them.
Option Strict Off
Option Explicit On

#Const DEBUGON = False

Partial Friend Class LicenseManager

#If DEBUGON Then
    Friend Const DebugMode As Boolean = True
#Else
    ''' <summary>
    ''' DEBUGON is set to False at the top of this file, so this branch is the one compiled and
    ''' DebugMode is False.
    ''' </summary>
    Friend Const DebugMode As Boolean = False
#End If

    ''' <summary>
    ''' Passed to every TripleDesCipher and ApplicationLicense built here. The constructor sets them
    ''' before LoadApplications, which needs them.
    ''' </summary>
    Friend CryptoIV As String = ""
    Friend CryptoKey As String = ""
    Friend ExtraText As String = ""
    Friend ExtraValue As String = ""
    ''' <summary>
    ''' LoadCredentials writes these fields directly, so loading marks nothing. The properties below
    ''' write them and mark them for SaveCredentials.
    ''' </summary>
    Private m_UserID As String = ""
    Private m_UserLongID As String = ""
    Private m_Password As String = ""
    Private m_PcUniqueCode As Byte()
    ''' <summary>
    ''' GetActiveUserId picks the short ID only for 0 and the long ID otherwise. ValidatePassword
    ''' and UpdateDefaultDisplay set it to 0 or 1.
    ''' </summary>
    Private m_UserIDDefDisp As Integer = 0
    Private m_UserName As String
    ''' <summary>
    ''' Bit mask over ChangeEnum: UserID 1, UserLongID 2, Password 4, PcUniqueCode 8.
    ''' SaveCredentials writes only when it is non-zero.
    ''' </summary>
    Private m_ChangeFlags As Integer = 0

    Private Const DefaultFlag As Integer = 1

    'ユーザが申請しているアプリケーションのリスト
    Friend Applications As List(Of ApplicationLicense)

    '-------------------------------------------------------------------------------
    'キー名
    '-------------------------------------------------------------------------------
    Friend ReadOnly Property RegistryKey() As String
        Get
            ' Root of everything this class stores, relative to HKEY_CURRENT_USER, and to
            ' HKEY_LOCAL_MACHINE for the copy in CopyLegacyRegistry.
            Return AppConstants.ConfigName
        End Get
    End Property

    Friend Function ComposeKeyPath(ByVal main_key As String) As String
        ' Uses Messages.ю(), the same joiner LoadApplications uses when it builds each
        ' application's key path.
        Return RegistryKey & Messages.ю() & main_key
    End Function

    Friend Function SerializeCredentials() As Byte()
        ' Packs the current credential fields. PcUniqueCode must be set, because
        ' BuildCredentialBlock needs a non-null array.
        Return BuildCredentialBlock(m_UserID, m_UserLongID, m_Password, m_PcUniqueCode)
    End Function

    ''' <summary>
    ''' Builds a fixed-width block. Each text gets Messages.nn() or Messages.no() appended and is
    ''' then cut: the user ID to 8 characters, the password to 12 and the long ID to 20. ASCII
    ''' encoding gives one byte per character and turns non-ASCII characters into '?'.
    ''' </summary>
    Friend Function BuildCredentialBlock(ByVal main_key As String, _
                                         ByVal sub_key As String, _
                                         ByVal str As String, _
                                         ByVal bin As Byte()) As Byte()
        'ユーザID 8バイト
        Dim UserMainKey As String
        ' Substring(0, 8) below throws ArgumentOutOfRangeException if main_key plus the appended
        ' text is shorter than 8 characters. Longer input is cut, so only the first 8 characters
        ' count.
        UserMainKey = main_key & Messages.nn()
        '8
        UserMainKey = UserMainKey.Substring(0, 8)

        Dim uID As Byte() = System.Text.Encoding.ASCII.GetBytes(UserMainKey)

        'パスワード 12バイト
        Dim UserStrKey As String
        UserStrKey = str & Messages.nn()
        '12
        UserStrKey = UserStrKey.Substring(0, 12)

        Dim data As Byte() = System.Text.Encoding.ASCII.GetBytes(UserStrKey)

        'ロングID 20バイト
        Dim UserSubKey As String
        UserSubKey = sub_key & Messages.no()
        '20
        UserSubKey = UserSubKey.Substring(0, 20)

        Dim uLongID As Byte() = System.Text.Encoding.ASCII.GetBytes(UserSubKey)

        ' New Byte(n) creates n + 1 elements, and n uses UBound(bin), which is one less than
        ' bin.Length, so the total is 40 + bin.Length. For a 16-byte bin: 8 + 12 + 15 + 20 = 55,
        ' giving 56 elements. UBound throws if bin is Nothing.
        Dim data_byte As Byte() = New Byte(uID.Length + data.Length + UBound(bin) + uLongID.Length) {}
        Dim k As Integer = 0
        ' The arrays go to ArrayCopy with the same k variable, in the order user ID, long ID,
        ' password, then bin. In this order the long ID comes before the password, unlike the
        ' parameter order.
        CommonLibrary.BytesTools.ArrayCopy(uID, data_byte, k)
        CommonLibrary.BytesTools.ArrayCopy(uLongID, data_byte, k)
        CommonLibrary.BytesTools.ArrayCopy(data, data_byte, k)
        CommonLibrary.BytesTools.ArrayCopy(bin, data_byte, k)
        Return data_byte
    End Function

    Friend Property UserID() As String
        Get
            Return m_UserID
        End Get
        Set(ByVal Value As String)
            m_UserID = Value
            ' Assigning even the value already held marks the field, which forces the next
            ' SaveCredentials to rewrite the block.
            SetChanged(ChangeEnum.UserID)
        End Set
    End Property

    Friend Property UserLongID() As String
        Get
            Return m_UserLongID
        End Get
        Set(ByVal Value As String)
            m_UserLongID = Value
            SetChanged(ChangeEnum.UserLongID)
        End Set
    End Property

    Friend Property Password() As String
        Get
            Return m_Password
        End Get
        Set(ByVal Value As String)
            m_Password = Value
            SetChanged(ChangeEnum.Password)
        End Set
    End Property

    Friend Property PcUniqueCode() As Byte()
        Get
            Return m_PcUniqueCode
        End Get
        Set(ByVal Value As Byte())
            m_PcUniqueCode = Value
            SetChanged(ChangeEnum.PcUniqueCode)
        End Set
    End Property

    Friend Property UserName() As String
        Get
            Return m_UserName
        End Get
        Set(ByVal Value As String)
            ' No change bit. A new UserName on its own is not saved until one of the credential
            ' fields is also assigned.
            m_UserName = Value
        End Set
    End Property

    Friend Property UserIDDefDisp() As Integer
        Get
            Return m_UserIDDefDisp
        End Get
        Set(ByVal Value As Integer)
            ' No change bit either. The display mode is written by ValidatePassword,
            ' UpdateDefaultDisplay or a SaveCredentials call started by another change.
            m_UserIDDefDisp = Value
        End Set
    End Property

    Private Sub SetChanged(ByVal Index As ChangeEnum)
        ' For example, Password (2) sets bit value 4.
        m_ChangeFlags = m_ChangeFlags Or (1 << Index)
    End Sub

    Friend Sub New(ByVal ivText As String, ByVal keyText As String)
        ' The list must exist before LoadApplications adds to it. The HKEY_LOCAL_MACHINE copy runs
        ' before loading so that copied data is read. CryptoIV and CryptoKey are set before
        ' LoadApplications hands them to each ApplicationLicense.
        Applications = New List(Of ApplicationLicense)()

        'アプリケーションキーの作成
        CopyLegacyRegistry()

        '初期化値(バインディングベクタ),キー
        CryptoIV = ivText
        CryptoKey = keyText

        LoadApplications()
        Serialize()
    End Sub

    '-------------------------------------------------------------------------------
    '申請一覧取得
    '-------------------------------------------------------------------------------
    Friend Sub CopyLegacyRegistry()
        ' Starts True. CopyRegistryKey clears it on any failure or when the machine key is absent.
        ' The HKEY_LOCAL_MACHINE tree is deleted only after a complete copy, so a partial copy
        ' leaves the source for the next construction.
        Dim bolSetDefault As Boolean = True

        'アプリケーションキーのチェック
        CopyRegistryKey(bolSetDefault, RegistryKey)

        If bolSetDefault Then
            ' DeleteKey ignores errors, for example when the process may not change
            ' HKEY_LOCAL_MACHINE, so the source can remain and be copied again.
            DeleteKey(RegistryKey, RegPlaceEnum.LocanMachine)
        End If
    End Sub

    '
    ' レジストリキーのコピー(LocalMachine → CurrentUser)
    '
    Private Sub CopyRegistryKey(ByRef bolSetDefault As Boolean, ByVal reg_key As String)
        ' Recursive depth-first copy: the values of reg_key first, then each sub-key through a
        ' nested call that opens its own handles. A failing sub-key only clears bolSetDefault, and
        ' the copy of its siblings continues.
        Try
            'キーをオープン
            Dim HKLM_Key As Microsoft.Win32.RegistryKey = OpenKey(reg_key, False, RegPlaceEnum.LocanMachine)
            Try
                ' Absent source: there is nothing to copy, and clearing bolSetDefault also stops
                ' the deletion in CopyLegacyRegistry.
                If HKLM_Key Is Nothing Then
                    'キーが存在しない
                    bolSetDefault = False
                    Exit Sub
                End If

                'キーをオープン
                Dim HKCU_Key As Microsoft.Win32.RegistryKey = OpenKey(reg_key, RegPlaceEnum.CurrentUser)
                Try
                    'レジストリ情報の更新
                    Dim valueNames As String() = HKLM_Key.GetValueNames()
                    Dim subKeyNames As String()
                    For i As Integer = 0 To UBound(valueNames)
                        '値コピー
                        Dim objValue As Object = HKLM_Key.GetValue(valueNames(i))
                        ' SetValue without a kind picks one from the value's .NET type. Strings
                        ' stay strings, Int32 becomes DWord, byte arrays Binary and string arrays
                        ' MultiString, but QWord values arrive as Int64 and are stored as strings.
                        ' Current-user values with the same names are overwritten.
                        HKCU_Key.SetValue(valueNames(i), objValue)
                    Next i

                    subKeyNames = HKLM_Key.GetSubKeyNames()
                    'サブキー数分ループ
                    For j As Integer = 0 To UBound(subKeyNames)
                        ' The child path is reg_key & Messages.ю() & name, the same join used for
                        ' application keys.
                        CopyRegistryKey(bolSetDefault, reg_key & Messages.ю() & subKeyNames(j))
                    Next j
                Finally
                    If HKCU_Key IsNot Nothing Then
                        'キーをクローズ
                        HKCU_Key.Dispose()
                    End If
                End Try
            Finally
                If HKLM_Key IsNot Nothing Then
                    'キーのクローズ
                    HKLM_Key.Dispose()
                End If
            End Try
        Catch objEx As System.Exception
            ' Any exception lands here and blocks the deletion of the source, for example HKCU_Key
            ' being Nothing or access being denied.
            bolSetDefault = False
        End Try
    End Sub

    ''' <summary>
    ''' Writable open that creates the key when it is absent (CreateSubKey). Exceptions are ignored
    ''' and Nothing is returned, so every caller must expect Nothing. Getters that use this overload
    ''' create the key as a side effect.
    ''' </summary>
    Private Shared Function OpenKey(ByVal strKey As String, _
                                    Optional ByVal Place As RegPlaceEnum = RegPlaceEnum.CurrentUser) As Microsoft.Win32.RegistryKey
        Dim _RegistryKey As Microsoft.Win32.RegistryKey = Nothing
        Try
            Select Case Place
                Case RegPlaceEnum.LocanMachine
                    _RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(strKey)
                Case RegPlaceEnum.CurrentUser
                    _RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(strKey)
            End Select
        Catch ex As System.Exception
        End Try
        OpenKey = _RegistryKey

    End Function

    ''' <summary>
    ''' Removes the key and all its sub-keys. DeleteSubKeyTree throws for a missing key, and that
    ''' error and any other are ignored, so callers cannot tell whether anything was deleted.
    ''' </summary>
    Private Shared Sub DeleteKey(ByVal strKey As String, Optional ByVal Place As RegPlaceEnum = RegPlaceEnum.CurrentUser)
        Try
            Select Case Place
                Case RegPlaceEnum.LocanMachine
                    Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(strKey)
                Case RegPlaceEnum.CurrentUser
                    Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(strKey)
            End Select
        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens only an existing key (OpenSubKey), writable when Write is True. It returns Nothing for
    ''' a missing key or on error, and it is used wherever a missing key must not be created.
    ''' </summary>
    Private Shared Function OpenKey(ByVal strKey As String, _
                                    ByVal Write As Boolean, _
                                    Optional ByVal Place As RegPlaceEnum = RegPlaceEnum.CurrentUser) As Microsoft.Win32.RegistryKey
        Dim _RegistryKey As Microsoft.Win32.RegistryKey = Nothing
        Try
            Select Case Place
                Case RegPlaceEnum.LocanMachine
                    _RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strKey, Write)
                Case RegPlaceEnum.CurrentUser
                    _RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strKey, Write)
            End Select
        Catch ex As System.Exception
        End Try
        OpenKey = _RegistryKey

    End Function

    'ユーザー情報が設定されているかチェック
    Friend Function HasCredentials() As Boolean
        ' Or evaluates both sides, and either a non-empty user ID or a non-empty password counts.
        ' The long ID is not checked.
        If UserID <> "" Or Password <> "" Then
            HasCredentials = True
        Else
            HasCredentials = False
        End If
    End Function

    'ユーザー入力情報とレジストリ上の情報を比較し、
    '表示単位が異なっていた場合は更新する。
    'ユーザーとパスワードが一致した場合にTrueを返す
    Friend Function ValidatePassword(ByVal inputUserId As String, ByVal inputPassword As String, ByRef passwordChanged As Boolean) As Boolean
        Dim JustbeforeUserIDLongID As Integer
        JustbeforeUserIDLongID = m_UserIDDefDisp
        ' inputUserId may be either the short or the long ID. If the two IDs are equal, the second
        ' check runs last and the mode becomes 1. Example: with mode 0 and input equal to
        ' UserLongID, the mode becomes 1 and is stored before the password is compared.
        If UserID = inputUserId Or UserLongID = inputUserId Then
            If UserID = inputUserId Then
                m_UserIDDefDisp = 0
            End If
            If UserLongID = inputUserId Then
                m_UserIDDefDisp = 1
            End If
            ' Only a changed mode is written, under Messages.ng() on the root key. The write
            ' happens even when the password check then fails.
            If JustbeforeUserIDLongID <> m_UserIDDefDisp Then
                Dim UserKey As Microsoft.Win32.RegistryKey
                UserKey = OpenKey(RegistryKey, RegPlaceEnum.CurrentUser)
                Try
                    UserKey.SetValue(Messages.ng(), m_UserIDDefDisp, Microsoft.Win32.RegistryValueKind.DWord)
                Finally
                    If UserKey IsNot Nothing Then
                        'キーをクローズ
                        UserKey.Dispose()
                    End If
                End Try
            End If
            'パスワードのチェック
            If Password = inputPassword Then
                ' passwordChanged is True only when the ID matched and the password did not. For
                ' an unknown ID it keeps the value the caller passed.
                passwordChanged = False
                ValidatePassword = True
            Else
                passwordChanged = True
                ValidatePassword = False
            End If
        Else
            ValidatePassword = False
        End If
    End Function

    'ユーザーIDの表示単位の登録
    Friend Sub UpdateDefaultDisplay(ByVal inputUserId As String)
        Dim JustbeforeUserIDLongID As Integer
        JustbeforeUserIDLongID = m_UserIDDefDisp
        ' An input that matches neither ID leaves both the mode and the registry unchanged.
        If UserID = inputUserId Then
            m_UserIDDefDisp = 0
        End If
        If UserLongID = inputUserId Then
            m_UserIDDefDisp = 1
        End If

        '書き換えがある場合
        If JustbeforeUserIDLongID <> m_UserIDDefDisp Then
            'ユーザ情報
            Dim UserKey As Microsoft.Win32.RegistryKey
            UserKey = OpenKey(RegistryKey, RegPlaceEnum.CurrentUser)
            Try
                UserKey.SetValue(Messages.ng(), m_UserIDDefDisp, Microsoft.Win32.RegistryValueKind.DWord)
            Finally
                If UserKey IsNot Nothing Then
                    'キーをクローズ
                    UserKey.Dispose()
                End If
            End Try
        End If
    End Sub

    Friend Function GetActiveUserId() As String
        ' Only 0 selects UserID. 1, -1 or any other value selects UserLongID.
        If m_UserIDDefDisp = 0 Then
            GetActiveUserId = UserID
        Else
            GetActiveUserId = UserLongID
        End If
    End Function

    Friend Function HasTrialLicense() As Boolean
        ' Returns True as soon as any entry of any application has the Trial licence form.
        For Each AppinfoClass As ApplicationLicense In Applications
            For Each entry As ApplicationLicense.LicenseEntry In AppinfoClass.LicenseEntries
                If entry.LicenseForm = ServerIfCommon.Enums.LicenseFormEnum.Trial Then
                    Return True
                End If
            Next entry
        Next AppinfoClass
        Return False
    End Function

    Friend Function CheckLicenseRevision(ByVal appId As UShort, _
                                         ByVal ver As Short, _
                                         ByVal revision As Short, _
                                         ByRef maxRevision As Integer) As Integer
        ' Returns -1 only when the entry exists, its MaintenanceEndDate is before Now, MaxRevision
        ' is 0 or more and revision is greater than it. Every other case, lookup errors included,
        ' returns 0. Example: with maintenance over and MaxRevision 3, revision 4 gives -1 and
        ' revision 3 gives 0. MaxRevision -1 always gives 0.
        Try
            Dim appinfo As ApplicationLicense = FindApplication(appId)
            If appinfo IsNot Nothing Then
                Dim Version As ApplicationLicense.LicenseEntry = appinfo.FindEntryByVersion(ver)
                If Version IsNot Nothing Then
                    '現在の日時がメインテナンス期間を過ぎていたらバージョンチェック
                    maxRevision = Version.MaxRevision
                    ' A MaintenanceEndDate of Nothing is Date.MinValue, which is always before
                    ' Now, so entries with no stored maintenance date are checked.
                    If Version.MaintenanceEndDate < Now Then
                        If maxRevision >= 0 And revision > maxRevision Then
                            CheckLicenseRevision = -1
                            Exit Function
                        End If
                    End If
                End If
            End If
        Catch ex As System.Exception
        End Try
        CheckLicenseRevision = 0
    End Function

    'アプリケーションのライセンス番号取得
    Friend Function GetUsingLicenseId(ByVal appId As UShort, ByVal ver As Short) As Integer
        ' Returns 0 when the application is unknown. When the application exists but the version
        ' does not, FindEntryByVersion returns Nothing and the property access throws
        ' NullReferenceException to the caller.
        Dim appinfo As ApplicationLicense = FindApplication(appId)
        If appinfo IsNot Nothing Then
            GetUsingLicenseId = appinfo.FindEntryByVersion(ver).UsingLicenseId
        Else
            GetUsingLicenseId = 0
        End If
    End Function

    Friend Sub SetLicenseNote(ByVal appId As UShort, _
                              ByVal ver As Short, _
                              ByVal note As String)
        ' The note is stored under Messages.nj() on the entry key, which is the value
        ' GetLicenseBytes parses. Nothing happens when the application or version is unknown.
        Dim appinfo As ApplicationLicense = FindApplication(appId)
        If appinfo IsNot Nothing Then
            Dim version As ApplicationLicense.LicenseEntry = appinfo.FindEntryByVersion(ver)
            If version IsNot Nothing Then
                Dim UserKey As Microsoft.Win32.RegistryKey = OpenKey(version.RegistryKey, RegPlaceEnum.CurrentUser)
                Try
                    UserKey.SetValue(Messages.nj(), note, Microsoft.Win32.RegistryValueKind.String)
                Finally
                    If UserKey IsNot Nothing Then
                        'キーをクローズ
                        UserKey.Dispose()
                    End If
                End Try
            End If
        End If
    End Sub

    Friend Function GetLicenseBytes(ByVal appId As UShort, _
                                    ByVal ver As Short) As Byte()
        ' Returns Nothing when the application, version or value is missing or empty. Otherwise
        ' the value is split on commas and each part is converted with CByte, so "1,2,255" gives
        ' {1, 2, 255}. A non-numeric part or one outside 0 to 255 throws after the key is
        ' disposed.
        Dim Byte_Array() As Byte = Nothing

        '該当するアプリケーション、バージョンのレジストリキーを探す
        Dim appinfo As ApplicationLicense = FindApplication(appId)
        If appinfo IsNot Nothing Then
            Dim version As ApplicationLicense.LicenseEntry = appinfo.FindEntryByVersion(ver)
            If version IsNot Nothing Then
                '該当するアプリケーション、バージョンがあった場合
                Dim UserKey As Microsoft.Win32.RegistryKey = OpenKey(version.RegistryKey, RegPlaceEnum.CurrentUser)
                Try
                    Dim option_ As String = ""
                    ' The first GetValue only tests that the value exists; the second reads it.
                    If UserKey.GetValue(Messages.nj()) IsNot Nothing Then
                        option_ = UserKey.GetValue(Messages.nj()).ToString()

                        If option_.Length > 0 Then
                            Dim str_Array() As String

                            str_Array = option_.Split(","c)
                            ReDim Byte_Array(str_Array.Length - 1)

                            Dim i As Integer
                            For i = 0 To str_Array.Length - 1
                                Byte_Array(i) = CByte(str_Array(i))
                            Next
                        End If
                    End If
                Finally
                    If UserKey IsNot Nothing Then
                        'キーをクローズ
                        UserKey.Dispose()
                    End If
                End Try
            End If
        End If

        Return Byte_Array
    End Function

    '
    ' メイン画面サイズの設定
    '
    Friend Sub SetMainFormSize(ByVal winType As Integer, ByVal X As Integer, ByVal Y As Integer)
        ' Only winType 0 is stored, in ULAMainFormSize on the root key; any other winType is
        ' ignored. The text comes from the Messages.ni() template filled with X and Y.
        Dim pos As String = String.Format(Messages.ni(), X, Y)
        Select Case winType
            Case 0
                ULAMainFormSize = pos
        End Select
    End Sub

    Friend Sub GetMainFormSize(ByVal winType As Integer, ByVal defWidth As Integer, ByVal defHeight As Integer, ByRef X As Integer, ByRef Y As Integer)

        ' Starts from 0,0, takes the first two comma-separated parts of the saved text, then
        ' raises each one below its default. With defaults 1024,768, saved "800,600" gives
        ' 1024,768 and saved "1280,900" keeps 1280,900.
        X = 0
        Y = 0

        '保存されている位置を取得
        Dim size As String = ""
        Select Case winType
            Case 0
                If ULAMainFormSize Is Nothing Then
                    size = Nothing
                Else
                    ' When reading fails, ULAMainFormSize returns "False". Splitting that gives
                    ' one part, so X and Y stay 0 and the defaults apply.
                    size = ULAMainFormSize.ToString()
                End If
        End Select

        If size IsNot Nothing AndAlso size.Length > 0 Then
            Dim wh() As String = size.Split(New Char() {","c})
            If 2 <= wh.Length Then
                ' A non-numeric part makes CInt throw to the caller.
                X = CInt(wh(0))
                Y = CInt(wh(1))
            End If
        End If

        '初期値を設定
        If X < defWidth Then
            X = defWidth
        End If

        If Y < defHeight Then
            Y = defHeight
        End If
    End Sub

    Friend Sub SetLicensePanelSize(ByVal key As String, ByVal appid As UShort, ByVal ver As Short, ByVal X As Integer, ByVal Y As Integer)
        ' The size text is stored under the caller's value name on the licence entry's key, so
        ' each application version keeps its own panel size. An unknown application or version
        ' means nothing is written.
        Dim pos As String = String.Format(Messages.ni(), X, Y)

        Dim appinfo As ApplicationLicense = FindApplication(appid)
        If appinfo IsNot Nothing Then
            Dim Version As ApplicationLicense.LicenseEntry = appinfo.FindEntryByVersion(ver)
            If Version IsNot Nothing Then
                Dim UserKey As Microsoft.Win32.RegistryKey = OpenKey(Version.RegistryKey, RegPlaceEnum.CurrentUser)
                Try
                    UserKey.SetValue(key, pos, Microsoft.Win32.RegistryValueKind.String)
                Finally
                    If UserKey IsNot Nothing Then
                        'キーをクローズ
                        UserKey.Dispose()
                    End If
                End Try
            End If
        End If
    End Sub

    Friend Sub GetLicensePanelSize(ByVal key As String, ByVal appid As UShort, ByVal ver As Short, ByVal defWidth As Integer, ByVal defHeight As Integer, ByRef X As Integer, ByRef Y As Integer)
        ' Same parsing and default clamping as GetMainFormSize, but read from the entry key under
        ' key. An unknown application or version yields the defaults.
        X = 0
        Y = 0

        Dim appinfo As ApplicationLicense = FindApplication(appid)
        If appinfo IsNot Nothing Then
            Dim Version As ApplicationLicense.LicenseEntry = appinfo.FindEntryByVersion(ver)
            If Version IsNot Nothing Then
                '保存されている位置を取得
                Dim UserKey As Microsoft.Win32.RegistryKey = OpenKey(Version.RegistryKey, RegPlaceEnum.CurrentUser)
                Try
                    Dim size As String = ""
                    If UserKey.GetValue(key) IsNot Nothing Then
                        size = UserKey.GetValue(key).ToString()
                        If size.Length > 0 Then
                            Dim wh() As String = size.Split(New Char() {","c})
                            If 2 <= wh.Length Then
                                X = CInt(wh(0))
                                Y = CInt(wh(1))
                            End If
                        End If
                    End If
                Finally
                    If UserKey IsNot Nothing Then
                        'キーをクローズ
                        UserKey.Dispose()
                    End If
                End Try
            End If
        End If

        '初期値を設定
        If X < defWidth Then
            X = defWidth
        End If

        If Y < defHeight Then
            Y = defHeight
        End If
    End Sub

    Friend Sub SetLicenseIntValue(ByVal key As String, ByVal appid As UShort, ByVal ver As Short, ByVal X As Integer)
        Dim appinfo As ApplicationLicense = FindApplication(appid)
        If appinfo IsNot Nothing Then
            Dim Version As ApplicationLicense.LicenseEntry = appinfo.FindEntryByVersion(ver)
            If Version IsNot Nothing Then
                Dim UserKey As Microsoft.Win32.RegistryKey = OpenKey(Version.RegistryKey, RegPlaceEnum.CurrentUser)
                Try
                    ' Written with kind String, so the integer is stored as its decimal text: 42
                    ' becomes "42". GetLicenseIntValue converts it back with CInt.
                    UserKey.SetValue(key, X, Microsoft.Win32.RegistryValueKind.String)
                Finally
                    If UserKey IsNot Nothing Then
                        'キーをクローズ
                        UserKey.Dispose()
                    End If
                End Try
            End If
        End If
    End Sub

    Friend Sub GetLicenseIntValue(ByVal key As String, ByVal appid As UShort, ByVal ver As Short, ByRef X As Integer)
        ' Stays 0 when the application, version or value is missing. Stored text that is not a
        ' number makes CInt throw after the key is disposed.
        X = 0
        Dim appinfo As ApplicationLicense = FindApplication(appid)
        If appinfo IsNot Nothing Then
            Dim Version As ApplicationLicense.LicenseEntry = appinfo.FindEntryByVersion(ver)
            If Version IsNot Nothing Then
                '保存されている値を取得
                Dim UserKey As Microsoft.Win32.RegistryKey = OpenKey(Version.RegistryKey, RegPlaceEnum.CurrentUser)
                Try
                    If UserKey.GetValue(key) IsNot Nothing Then
                        X = CInt(UserKey.GetValue(key))
                    End If
                Finally
                    If UserKey IsNot Nothing Then
                        'キーをクローズ
                        UserKey.Dispose()
                    End If
                End Try

            End If
        End If
    End Sub

    '
    ' アプリケーションリストのカラム幅設定
    '
    Friend Sub SetAppListColumnWidth(ByVal winType As Integer, ByVal width() As String)
        ' Joins the widths with Messages.π() and stores the result for winType 0 only.
        Dim strwidth As String = Join(width, Messages.π())
        Select Case winType
            Case 0
                ULAAppListClmWidth = strwidth
        End Select
    End Sub

    Friend Function GetAppListColumnWidths(ByVal winType As Integer, ByRef width() As Integer) As Boolean
        ' Returns False when winType is not 0 or the stored text is Nothing or empty. Otherwise
        ' width is resized to the number of comma-separated parts and each part is converted with
        ' CInt, so "120,80,200" gives {120, 80, 200} and True.
        GetAppListColumnWidths = False
        Dim widthstr As String = ""

        '保存されている幅を取得
        Select Case winType
            Case 0
                If ULAAppListClmWidth Is Nothing Then
                    Exit Function
                End If
                widthstr = ULAAppListClmWidth.ToString()
        End Select

        If widthstr IsNot Nothing AndAlso widthstr.Length > 0 Then
            Dim wh() As String = widthstr.Split(New Char() {","c})
            If wh.Length > 0 Then
                ReDim width(wh.Length - 1)
                For i As Integer = 0 To wh.Length - 1
                    width(i) = CInt(wh(i))
                Next i
                GetAppListColumnWidths = True
            End If
        End If
    End Function

    '
    ' レジストリのアプリケーション実行中フラグを再設定
    '
    Friend Sub SetLicenseRunning(ByVal appid As UShort, ByVal ver As Short, ByVal b As Boolean)
        ' Writes the entry's Running value straight to the registry. An unknown application or
        ' version is ignored.
        Dim appinfo As ApplicationLicense = FindApplication(appid)
        If appinfo IsNot Nothing Then
            Dim Version As ApplicationLicense.LicenseEntry = appinfo.FindEntryByVersion(ver)
            If Version IsNot Nothing Then
                Version.Running = b
            End If
        End If
    End Sub

    Friend Sub ClearApplications()
        'ユーザキー配下のアプリケーション情報を削除
        Dim AppinfoClass As ApplicationLicense
        For Each AppinfoClass In Applications
            ' Each application's whole key tree is deleted before the list is emptied. DeleteKey
            ' ignores failures, so the list is cleared even if keys remain.
            DeleteKey(AppinfoClass.RegistryKey, RegPlaceEnum.CurrentUser)
        Next AppinfoClass
        Applications.Clear()
    End Sub

    Friend Sub RemoveRegistryKey(ByVal registryKeyName As String)
        'ユーザキー配下の情報を削除
        Try
            ' registryKeyName is a path below HKEY_CURRENT_USER, and its whole tree is removed.
            ' DeleteKey already ignores errors, so this Catch never has anything to handle.
            DeleteKey(registryKeyName, RegPlaceEnum.CurrentUser)
        Catch ex As System.Exception
        End Try
    End Sub

    '
    ' レジストリの情報を読み込む
    '
    Friend Function LoadApplications() As Boolean

        ' Read-only open, so a missing root key returns False without creating it.
        Dim UserKey As Microsoft.Win32.RegistryKey = OpenKey(RegistryKey, False, RegPlaceEnum.CurrentUser)
        Try
            If UserKey Is Nothing Then
                'キーが存在しない
                LoadApplications = False
                Exit Function
            End If

            ' Read before the nested opens below: under Mono, closing another handle to the same key
            ' invalidates this one.
            Dim asubKeyNames() As String = UserKey.GetSubKeyNames()
            'ユーザー情報の読み込み
            LoadCredentials()


            'アプリケーション数分ループ
            For Each sub_key_name As String In asubKeyNames

                'アプリケーションクラス生成
                Dim appLicense As ApplicationLicense = New ApplicationLicense(RegistryKey & Messages.ю() & sub_key_name, CryptoIV, CryptoKey)
                ' Only numeric sub-key names count as applications. ApplicationLicense's
                ' constructor reads nothing, so building one for a skipped name has no registry
                ' effect. Applications is only appended to, so reloading requires
                ' ClearApplications or ResetCredentials first, or every application is added
                ' twice.
                If IsNumeric(sub_key_name) Then
                    ' LoadLicenses reads the application's own user settings and entries, and
                    ' takes the ApplicationID from the numeric key name.
                    appLicense.LoadLicenses()
                    Applications.Add(appLicense)
                End If
            Next sub_key_name
        Finally
            If UserKey IsNot Nothing Then
                'キーのクローズ
                UserKey.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Clears the short ID, password, PC code and application list in memory only. The long ID,
    ''' user name and display mode stay, and no change bit is set. The registry is not touched, so
    ''' SaveCredentials will not write the cleared values unless a setter is used afterwards.
    ''' </summary>
    Friend Sub ResetCredentials()
        'パスワードをクリア
        'ユーザーIDをクリア
        m_UserID = ""
        m_Password = ""
        m_PcUniqueCode = Nothing
        Applications.Clear()
    End Sub

    Friend Function LoadCredentials() As Boolean
        ' Read-only open. A missing root key leaves every field unchanged.
        Dim UserKey As Microsoft.Win32.RegistryKey = OpenKey(RegistryKey, False, RegPlaceEnum.CurrentUser)
        Try
            If UserKey Is Nothing Then
                Exit Function
            End If

            Dim cipher As TripleDesCipher = New TripleDesCipher(TripleDesCipher.CryptoConfigEnum.TripleDES)
            cipher.IV = CryptoIV
            cipher.Key = CryptoKey
            Dim strbinary As String

            Try
                ' Name errors are ignored and leave UserName as it was. An empty or missing value
                ' is also left unread.
                Dim strName As String = CStr(UserKey.GetValue(Messages.ne()))
                If strName <> "" Then
                    UserName = cipher.cf(strName)
                End If
            Catch ex As System.Exception
            End Try

            Try
                ' A missing or empty credential value returns False before the display mode is
                ' read.
                strbinary = CStr(UserKey.GetValue(Messages.nf()))
                If strbinary.Length = 0 Then
                    LoadCredentials = False
                    Exit Function
                End If
            Catch ex As System.Exception
                LoadCredentials = False
                Exit Function
            End Try

            ' The fields go to cipher.cc directly, bypassing the setters, so loading leaves
            ' m_ChangeFlags at 0.
            cipher.cc(strbinary, m_UserID, m_UserLongID, m_Password, m_PcUniqueCode)

            Try
                ' A missing display mode reads as 0, because CInt(Nothing) is 0. Read errors keep
                ' the previous value.
                m_UserIDDefDisp = CInt(UserKey.GetValue(Messages.ng()))
            Catch ex As System.Exception
            End Try
        Finally
            If UserKey IsNot Nothing Then
                'キーをクローズ
                UserKey.Dispose()
            End If
        End Try
    End Function

    Friend Sub SaveAll()
        ' Credentials first, with -1 so bi is never called from this path. Then each application's
        ' SaveChanges runs in list order.
        SaveCredentials(-1)
        For Each AppinfoClass As ApplicationLicense In Applications
            AppinfoClass.SaveChanges()
        Next AppinfoClass
    End Sub

    Friend Sub SaveCredentials(Optional ByVal skipIndex As Integer = -1)
        ' Does nothing unless a credential setter has run since the last save. Loading never sets
        ' the mask.
        If m_ChangeFlags <> 0 Then
            Dim UserKey As Microsoft.Win32.RegistryKey = OpenKey(RegistryKey, RegPlaceEnum.CurrentUser)
            Dim cipher As TripleDesCipher
            Dim bin() As Byte
            Dim strbinary As String
            Dim strName As String
            Try
                ' The display mode is written first, but only when a credential change started
                ' this save.
                UserKey.SetValue(Messages.ng(), m_UserIDDefDisp, Microsoft.Win32.RegistryValueKind.DWord)
                cipher = New TripleDesCipher(TripleDesCipher.CryptoConfigEnum.TripleDES)
                cipher.IV = CryptoIV
                cipher.Key = CryptoKey
                ' The block is written only for a user ID of exactly 8 characters. Any other
                ' length stores an empty string, which LoadCredentials and LoadSettings then treat
                ' as no credentials.
                If UserID.Length = 8 Then
                    bin = SerializeCredentials()
                    strbinary = cipher.cc(bin)
                    UserKey.SetValue(Messages.nf(), strbinary, Microsoft.Win32.RegistryValueKind.String)
                Else
                    UserKey.SetValue(Messages.nf(), "", Microsoft.Win32.RegistryValueKind.String)
                End If
                ' An empty UserName stores an empty string rather than deleting the value.
                If UserName <> "" Then
                    strName = cipher.rc(UserName)
                    UserKey.SetValue(Messages.ne(), strName, Microsoft.Win32.RegistryValueKind.String)
                Else
                    UserKey.SetValue(Messages.ne(), "", Microsoft.Win32.RegistryValueKind.String)
                End If
            Finally
                If UserKey IsNot Nothing Then
                    'キーをクローズ
                    UserKey.Dispose()
                End If
            End Try
            ' Cleared only after both writes. An exception before this point propagates and leaves
            ' the mask set.
            m_ChangeFlags = 0
            ' bi runs only for positive indexes, so the default -1 and also 0 skip it.
            If skipIndex > 0 Then
                bi(skipIndex)
            End If

            ' Check pass: the saved block is read back and unpacked with a new cipher. Then every
            ' numeric application key other than skipIndex is loaded, and bi(index) is called for
            ' each one whose stored user ID equals the saved ID but whose password differs.
            Dim CheckKey As Microsoft.Win32.RegistryKey = OpenKey(RegistryKey, False, RegPlaceEnum.CurrentUser)
            Try
                Dim savedBinary As String = ""
                Try
                    ' A missing root key or value leaves savedBinary empty, and the whole pass is
                    ' skipped.
                    savedBinary = CStr(CheckKey.GetValue(Messages.nf()))
                Catch ex As System.Exception
                End Try
                If savedBinary <> "" Then
                    Dim checkCipher As TripleDesCipher = New TripleDesCipher(TripleDesCipher.CryptoConfigEnum.TripleDES)
                    checkCipher.IV = CryptoIV
                    checkCipher.Key = CryptoKey
                    Dim savedUserId As String = ""
                    Dim savedLongId As String = ""
                    Dim savedPassword As String = ""
                    Dim savedPcCode As Byte() = Nothing
                    checkCipher.cc(savedBinary, savedUserId, savedLongId, savedPassword, savedPcCode)
                    Dim subKeyNames As String() = CheckKey.GetSubKeyNames()
                    Dim index As Integer = 0
                    For Each subKeyName As String In subKeyNames
                        Dim appLicense As ApplicationLicense
                        Try
                            ' Sub-key names that CInt cannot convert are skipped.
                            index = CInt(subKeyName)
                        Catch ex As System.Exception
                            Continue For
                        End Try
                        If index <> skipIndex Then
                            appLicense = New ApplicationLicense(RegistryKey & Messages.ю() & subKeyName, CryptoIV, CryptoKey)
                            ' Each ApplicationLicense is loaded fresh from the registry, apart
                            ' from the Applications list. The credentials compared are those
                            ' LoadSettings finds in the application key, or copies there from the
                            ' root key.
                            appLicense.LoadLicenses()
                            If appLicense.UserID = savedUserId AndAlso appLicense.Password <> savedPassword Then
                                bi(index)
                            End If
                        End If
                    Next subKeyName
                End If
            Finally
                If CheckKey IsNot Nothing Then
                    'キーをクローズ
                    CheckKey.Dispose()
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Boolean stored as a DWord under Messages.nd() on the root key. True is written as
    ''' CInt(True), which is -1, and read back with CBool, where any non-zero value is True. A
    ''' missing or unreadable value means False.
    ''' </summary>
    Friend Property UserLicenseAdministerRunning() As Boolean
        Get
            'アプリケーションキーをオープン
            Dim HKCU_Key As Microsoft.Win32.RegistryKey = OpenKey(RegistryKey, RegPlaceEnum.CurrentUser)
            Try
                UserLicenseAdministerRunning = CBool(HKCU_Key.GetValue(Messages.nd()))
                Exit Property
            Catch ex As System.Exception
                UserLicenseAdministerRunning = False
            Finally
                'キーのクローズ
                If HKCU_Key IsNot Nothing Then
                    HKCU_Key.Dispose()
                End If
            End Try
        End Get
        Set(ByVal Value As Boolean)
            'レジストリキーをオープン
            Dim HKCU_Key As Microsoft.Win32.RegistryKey = OpenKey(RegistryKey, RegPlaceEnum.CurrentUser)
            Try
                HKCU_Key.SetValue(Messages.nd(), CInt(Value), Microsoft.Win32.RegistryValueKind.DWord)
            Finally
                'キーをクローズ
                If HKCU_Key IsNot Nothing Then
                    HKCU_Key.Dispose()
                End If
            End Try
        End Set

    End Property

    ''' <summary>
    ''' Same encoding as UserLicenseAdministerRunning, under Messages.nc().
    ''' </summary>
    Friend Property UserAppRunning() As Boolean
        Get
            'アプリケーションキーをオープン
            Dim HKCU_Key As Microsoft.Win32.RegistryKey = OpenKey(RegistryKey, RegPlaceEnum.CurrentUser)
            Try
                UserAppRunning = CBool(HKCU_Key.GetValue(Messages.nc()))
                Exit Property
            Catch ex As System.Exception
                UserAppRunning = False
            Finally
                'キーのクローズ
                If HKCU_Key IsNot Nothing Then
                    HKCU_Key.Dispose()
                End If
            End Try
        End Get
        Set(ByVal Value As Boolean)
            'レジストリキーをオープン
            Dim HKCU_Key As Microsoft.Win32.RegistryKey = OpenKey(RegistryKey, RegPlaceEnum.CurrentUser)
            Try
                HKCU_Key.SetValue(Messages.nc(), CInt(Value), Microsoft.Win32.RegistryValueKind.DWord)
            Finally
                'キーをクローズ
                If HKCU_Key IsNot Nothing Then
                    HKCU_Key.Dispose()
                End If
            End Try
        End Set
    End Property

    '使用状況管理のUser名取得
    Friend Property UsingUserName() As String
        Get
            'アプリケーションキーをオープン
            Dim HKCU_Key As Microsoft.Win32.RegistryKey = OpenKey(RegistryKey, RegPlaceEnum.CurrentUser)
            ' On a read error the getter returns the text "False" (CStr(False)), not Nothing.
            Try
                UsingUserName = CStr(HKCU_Key.GetValue(Messages.nb()))
                Exit Property
            Catch ex As System.Exception
                UsingUserName = CStr(False)
            Finally
                'キーのクローズ
                If HKCU_Key IsNot Nothing Then
                    HKCU_Key.Dispose()
                End If
            End Try

        End Get
        Set(ByVal Value As String)
            'レジストリキーをオープン
            Dim HKCU_Key As Microsoft.Win32.RegistryKey = OpenKey(RegistryKey, RegPlaceEnum.CurrentUser)
            Try
                HKCU_Key.SetValue(Messages.nb(), Value, Microsoft.Win32.RegistryValueKind.String)
            Finally
                'キーをクローズ
                If HKCU_Key IsNot Nothing Then
                    HKCU_Key.Dispose()
                End If
            End Try
        End Set
    End Property

    'メイン画面サイズ
    Friend Property ULAMainFormSize() As String
        Get
            'アプリケーションキーをオープン
            Dim HKCU_Key As Microsoft.Win32.RegistryKey = OpenKey(RegistryKey, RegPlaceEnum.CurrentUser)
            Try
                ULAMainFormSize = CStr(HKCU_Key.GetValue(Messages.na()))
                Exit Property
            Catch ex As System.Exception
                ' Read errors give the text "False". GetMainFormSize splits that into a single
                ' part and so falls back to its defaults.
                ULAMainFormSize = CStr(False)
            Finally
                'キーのクローズ
                If HKCU_Key IsNot Nothing Then
                    HKCU_Key.Dispose()
                End If
            End Try

        End Get
        Set(ByVal Value As String)
            'レジストリキーをオープン
            Dim HKCU_Key As Microsoft.Win32.RegistryKey = OpenKey(RegistryKey, RegPlaceEnum.CurrentUser)
            Try
                HKCU_Key.SetValue(Messages.na(), Value, Microsoft.Win32.RegistryValueKind.String)
            Finally
                'キーをクローズ
                If HKCU_Key IsNot Nothing Then
                    HKCU_Key.Dispose()
                End If
            End Try
        End Set
    End Property


    'アプリケーションリスト　カラム幅
    Friend Property ULAAppListClmWidth() As String
        Get
            'アプリケーションキーをオープン
            Dim HKCU_Key As Microsoft.Win32.RegistryKey = OpenKey(RegistryKey, RegPlaceEnum.CurrentUser)
            Try
                ULAAppListClmWidth = CStr(HKCU_Key.GetValue(Messages.mz()))
                Exit Property
            Catch ex As System.Exception
                ' As with the form size, a read error gives the text "False" instead of Nothing.
                ULAAppListClmWidth = CStr(False)
            Finally
                'キーのクローズ
                If HKCU_Key IsNot Nothing Then
                    HKCU_Key.Dispose()
                End If
            End Try
        End Get
        Set(ByVal Value As String)
            'レジストリキーをオープン
            Dim HKCU_Key As Microsoft.Win32.RegistryKey = OpenKey(RegistryKey, RegPlaceEnum.CurrentUser)
            Try
                HKCU_Key.SetValue(Messages.mz(), Value, Microsoft.Win32.RegistryValueKind.String)
            Finally
                'キーをクローズ
                If HKCU_Key IsNot Nothing Then
                    HKCU_Key.Dispose()
                End If
            End Try
        End Set
    End Property

    'MainPanel画面上部の申請一覧と使用一覧の表示高さ比率（スプリッタ位置）
    Friend Property ULAMainPanelSplitter() As Integer
        Get
            'アプリケーションキーをオープン
            Dim HKCU_Key As Microsoft.Win32.RegistryKey = OpenKey(RegistryKey, RegPlaceEnum.CurrentUser)
            Try
                ' A missing value reads as 0 (CInt of Nothing), the same result as a read error.
                ULAMainPanelSplitter = CInt(HKCU_Key.GetValue(Messages.my()))
                Exit Property
            Catch ex As System.Exception
                ULAMainPanelSplitter = 0
            Finally
                'キーのクローズ
                If HKCU_Key IsNot Nothing Then
                    HKCU_Key.Dispose()
                End If
            End Try
        End Get
        Set(ByVal Value As Integer)
            'レジストリキーをオープン
            Dim HKCU_Key As Microsoft.Win32.RegistryKey = OpenKey(RegistryKey, RegPlaceEnum.CurrentUser)
            Try
                HKCU_Key.SetValue(Messages.my(), Value, Microsoft.Win32.RegistryValueKind.DWord)
            Finally
                'キーをクローズ
                If HKCU_Key IsNot Nothing Then
                    HKCU_Key.Dispose()
                End If
            End Try
        End Set
    End Property

    'SubPanel1内部上部の機能区分タブと使用上限数の表示幅比率（スプリッタ位置）
    Friend Property ULASubPanel1Splitter() As Integer
        Get
            'アプリケーションキーをオープン
            Dim HKCU_Key As Microsoft.Win32.RegistryKey = OpenKey(RegistryKey, RegPlaceEnum.CurrentUser)
            Try
                ' Same handling as ULAMainPanelSplitter, under Messages.mx(): missing or
                ' unreadable gives 0.
                ULASubPanel1Splitter = CInt(HKCU_Key.GetValue(Messages.mx()))
                Exit Property
            Catch ex As System.Exception
                ULASubPanel1Splitter = 0
            Finally
                'キーのクローズ
                If HKCU_Key IsNot Nothing Then
                    HKCU_Key.Dispose()
                End If
            End Try
        End Get
        Set(ByVal Value As Integer)
            'レジストリキーをオープン
            Dim HKCU_Key As Microsoft.Win32.RegistryKey = OpenKey(RegistryKey, RegPlaceEnum.CurrentUser)
            Try
                HKCU_Key.SetValue(Messages.mx(), Value, Microsoft.Win32.RegistryValueKind.DWord)
            Finally
                'キーをクローズ
                If HKCU_Key IsNot Nothing Then
                    HKCU_Key.Dispose()
                End If
            End Try
        End Set
    End Property

    '
    ' アプリケーションID指定で申請キーの取得
    '
    Friend Function TryFindApplication(ByVal mid As UShort, _
                                       ByRef appinfo As ApplicationLicense) As Boolean
        ' appinfo is assigned only on success. When the result is False, it keeps whatever the
        ' caller passed.
        For Each ai As ApplicationLicense In Applications
            If ai.ApplicationID = mid Then
                appinfo = ai
                Return True
            End If
        Next ai
        Return False
    End Function

    Friend Function FindApplication(ByVal mid As UShort) As ApplicationLicense
        ' Returns the first application with this ID, or Nothing. Applications is in the order
        ' LoadApplications added them.
        For Each ai As ApplicationLicense In Applications
            If ai.ApplicationID = mid Then
                Return ai
            End If
        Next ai
        Return Nothing
    End Function

    Friend Function FindLicenseEntry(ByVal mid As UShort, _
                                     ByVal ver As Short) As ApplicationLicense.LicenseEntry
        ' Unlike FindApplication followed by FindEntryByVersion, this keeps searching later
        ' applications with the same ID when the first one lacks the version.
        For Each ai As ApplicationLicense In Applications
            If ai.ApplicationID = mid Then
                For Each av As ApplicationLicense.LicenseEntry In ai.LicenseEntries
                    If av.Version = ver Then
                        Return av
                    End If
                Next av
            End If
        Next ai
        Return Nothing
    End Function


    Friend Function FindLicenseByName(ByVal strAppName As String, _
                                      ByRef mid As UShort) As ApplicationLicense.LicenseEntry

        ' Returns the first entry, across all applications, whose ApplicationName equals
        ' strAppName, and reports its application ID through mid. mid is left unchanged when
        ' nothing matches.
        For Each ai As ApplicationLicense In Applications
            For Each av As ApplicationLicense.LicenseEntry In ai.LicenseEntries
                If av.ApplicationName = strAppName Then
                    mid = ai.ApplicationID
                    Return av
                End If
            Next av
        Next ai
        Return Nothing
    End Function

    '
    '内容の文字列化
    '
    Friend Function Serialize() As String

        ' Starts from Nothing, which & treats as empty. The root path and credential fields come
        ' first, then each application's own Serialize output in list order.
        Dim strWorking As String = Nothing

        strWorking = strWorking & Messages.ms()
        strWorking = strWorking & String.Format(Messages.mt(), RegistryKey) & Messages.έ()
        strWorking = strWorking & String.Format(Messages.mu(), UserID) & Messages.έ()
        strWorking = strWorking & String.Format(Messages.mv(), Password) & Messages.έ()
        strWorking = strWorking & String.Format(Messages.mw(), PcUniqueCode) & Messages.έ()

        For Each appLicense As ApplicationLicense In Applications
            strWorking = strWorking & appLicense.Serialize()
        Next appLicense

        Return strWorking
    End Function

    Friend Function ExportLicenseInfo(ByRef alic As List(Of ServerIfCommon.BDLicenseInfo)) As Integer
        ' Clears alic, then adds one BDLicenseInfo per licence entry, in application then entry
        ' order, with the owning application's ID copied onto each. alic must not be Nothing.
        alic.Clear()
        For Each appbase As ApplicationLicense In Applications
            For Each appinfoClass As ApplicationLicense.LicenseEntry In appbase.LicenseEntries
                Dim licenseinfo As ServerIfCommon.BDLicenseInfo = New ServerIfCommon.BDLicenseInfo()
                With licenseinfo
                    .ApplicationID = appbase.ApplicationID
                    .ApplicationName = appinfoClass.ApplicationName
                    .ApplicationVersion = appinfoClass.Version
                    .ApplicationRevision = appinfoClass.Revision
                    .EndDate = appinfoClass.LicenseExpirationDate
                    ' The enums are converted to their byte values with CByte.
                    .LicenseForm = CByte(appinfoClass.LicenseForm)
                    .TransmitFlag = CByte(appinfoClass.TransmitFlag)

                    .UsingLicenseID = appinfoClass.UsingLicenseId
                    For Each options As ApplicationLicense.LicenseOption In appinfoClass.Options
                        Dim option_ As ServerIfCommon.[Option] = New ServerIfCommon.[Option]()
                        ' Each option is copied field by field, with Status becoming Usable.
                        option_.OptionID = options.OptionId
                        option_.OptionName = options.OptionName

                        option_.Usable = options.Status   'true or false

                        .Options.Add(option_)
                    Next options
                End With
                alic.Add(licenseinfo)
            Next appinfoClass
        Next appbase
    End Function

    ''' <summary>
    ''' Bit positions for m_ChangeFlags, used only by the credential setters.
    ''' </summary>
    Private Enum ChangeEnum As Integer
        UserID = 0
        UserLongID = 1
        Password = 2
        PcUniqueCode = 3
    End Enum

    ''' <summary>
    ''' Chooses the hive in OpenKey and DeleteKey. Any other value leaves OpenKey returning Nothing
    ''' and makes DeleteKey do nothing.
    ''' </summary>
    Private Enum RegPlaceEnum As Integer
        LocanMachine = 0
        CurrentUser = 1
    End Enum

End Class
