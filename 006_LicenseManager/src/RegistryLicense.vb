' Holds license state in memory and persists it as a tree of CurrentUser registry keys: the
' top-level object owns a list of LicenseEntry objects, each entry owns LicenseCode children, and
' a code owns LicenseOption children. Each level keeps its own registry path plus a cipher key and
' salt for TripleDesCipher. TryLoad methods decrypt values from the registry into backing fields,
' and property setters record which fields changed as bits in an integer flag. Commit walks down
' the tree: CommitEntries calls WriteKeys, then commits each entry, which writes its id and then
' saves each of its codes. Separately, the fingerprint strings and tag bytes are packed into a
' fixed-layout byte blob by BuildBlob.
Partial Friend Class RegistryLicense

    Friend Const LogEnabled As Boolean = False
    Friend ApplicationName As String = ""
    Friend ServerAddress As String = ""
    Friend ProductVersion As String = ""
    Friend ProductEdition As String = ""
    ''' <summary>
    ''' These three strings and _useTagData are the four inputs that GetLicenseBlob packs into the
    ''' blob.
    ''' </summary>
    Private _machinefingerPrint As String = ""
    Private _userFingerprint As String = ""
    Private _securePrint As String = ""
    Private _useTagData As Byte()
    Private _trialDays As Integer = 0
    Private _serverNote As String
    ''' <summary>
    ''' Bit set indexed by BlobField. Setting a key-part property ORs in its bit, and nothing in
    ''' this file clears it.
    ''' </summary>
    Private _updateFlag As Integer = 0
    Private Const FormatVersion As Integer = 1
    ''' <summary>
    ''' Entries committed in list order by CommitEntries. ClearKeys empties the list.
    ''' </summary>
    Friend _entries As New List(Of LicenseEntry)

    ''' <summary>
    ''' Initialize runs before the two arguments are stored, so anything it puts in ApplicationName
    ''' or ServerAddress is replaced by them. The machine fingerprint is loaded before LoadRegistry
    ''' runs.
    ''' </summary>
    Friend Sub New(account As String, pw As String)
        Initialize()
        ApplicationName = account
        ServerAddress = pw
        LoadMachineFingerPrint()
        LoadRegistry()
    End Sub

    ''' <summary>
    ''' This same key is where LicenseEntry.TryLoad looks for fallback hash, status and data values.
    ''' </summary>
    Friend ReadOnly Property ProductName As String
        Get
            Return AppInfo.ProductKey
        End Get
    End Property

#Region "라이선스 전송 담당하는 부분"

    ''' <summary>
    ''' CipherData must be non-Nothing here, because BuildBlob reads tagData's upper bound. After
    ''' ClearKeys it is Nothing until it is assigned again.
    ''' </summary>
    Friend Function GetLicenseBlob() As Byte()
        Return BuildBlob(_machinefingerPrint, _userFingerprint, _securePrint, _useTagData)
    End Function

    ''' <summary>
    ''' Each text part is padded with a StringTable string and then cut to a fixed width: 8
    ''' characters for the machine part, 12 for the secure part and 20 for the user part. A short or
    ''' empty input therefore still fills its slot, and a longer one is truncated. Example: a
    ''' 30-character user print keeps only its first 20 characters.
    ''' </summary>
    Friend Function BuildBlob(fingerPrint As String, userPrint As String, securePrint As String, tagData As Byte()) As Byte()
        Dim secureMachine As String = fingerPrint & StringTable.TextAt1920Length28()
        secureMachine = secureMachine.Substring(0, 8)
        Dim machinefingerPrint As Byte() = System.Text.Encoding.ASCII.GetBytes(secureMachine)

        Dim securePrintString As String = securePrint & StringTable.TextAt1920Length28()
        securePrintString = securePrintString.Substring(0, 12)
        Dim securePrintArray As Byte() = System.Text.Encoding.ASCII.GetBytes(securePrintString)

        Dim userSecurePrint As String = userPrint & StringTable.TextAt12624Length40()
        userSecurePrint = userSecurePrint.Substring(0, 20)
        Dim userKey As Byte() = System.Text.Encoding.ASCII.GetBytes(userSecurePrint)

        ' Visual Basic array sizes are upper bounds, so the length is 8 + 12 + (tag length - 1) +
        ' 20 + 1 = 40 + tag length. For example, 16 tag bytes give a 56-byte buffer, and an empty
        ' tag (upper bound -1) gives 40.
        Dim licenseBuffer As Byte() = New Byte(machinefingerPrint.Length + securePrintArray.Length + tagData.GetUpperBound(0) + userKey.Length) {}
        Dim pos As Integer = 0
        ' The parts are copied in the order machine, user, secure, tag, which differs from the
        ' order their lengths are summed above. The resulting layout follows this copy order, with
        ' pos carried from one copy to the next.
        CommonLibrary.BytesTools.ArrayCopy(machinefingerPrint, licenseBuffer, pos)
        CommonLibrary.BytesTools.ArrayCopy(userKey, licenseBuffer, pos)
        CommonLibrary.BytesTools.ArrayCopy(securePrintArray, licenseBuffer, pos)
        CommonLibrary.BytesTools.ArrayCopy(tagData, licenseBuffer, pos)
        Return licenseBuffer
    End Function

    ''' <summary>
    ''' KeyPartA through CipherData expose the four blob inputs. Each setter also sets that field's
    ''' BlobField bit in _updateFlag.
    ''' </summary>
    Friend Property KeyPartA As String
        Get
            Return _machinefingerPrint
        End Get
        Set(value As String)
            _machinefingerPrint = value
            SetUpdateFlag(BlobField.KeyPartA)
        End Set
    End Property

    Friend Property KeyPartB As String
        Get
            Return _userFingerprint
        End Get
        Set(value As String)
            _userFingerprint = value
            SetUpdateFlag(BlobField.KeyPartB)
        End Set
    End Property

    Friend Property KeyPartC As String
        Get
            Return _securePrint
        End Get
        Set(value As String)
            _securePrint = value
            SetUpdateFlag(BlobField.KeyPartC)
        End Set
    End Property

    Friend Property CipherData As Byte()
        Get
            Return _useTagData
        End Get
        Set(value As Byte())
            _useTagData = value
            SetUpdateFlag(BlobField.CipherData)
        End Set
    End Property
#End Region

    Friend Property ServerNote As String
        Get
            Return _serverNote
        End Get
        Set(value As String)
            _serverNote = value
        End Set
    End Property

    Friend Property TrialDays As Integer
        Get
            Return _trialDays
        End Get
        Set(value As Integer)
            _trialDays = value
        End Set
    End Property

    ''' <summary>
    ''' Each BlobField value is a bit position. For example, setting KeyPartB (1) and CipherData (3)
    ''' makes the flag 2 Or 8 = 10.
    ''' </summary>
    Private Sub SetUpdateFlag(value As BlobField)
        _updateFlag = _updateFlag Or (1 << value)
    End Sub

    ''' <summary>
    ''' Only applicationID 0 stores the formatted text; any other id is ignored. ReadLimits splits
    ''' the stored text on commas, so the StringTable format must put major and minor as the first
    ''' two comma-separated fields.
    ''' </summary>
    Friend Sub SetLimitString(applicationID As Integer, major As Integer, minor As Integer)
        Dim result As String = String.Format(StringTable.TextAt2608Length14(), major, minor)
        Select Case applicationID
            Case 0
                LimitString = result
        End Select
    End Sub

    ''' <summary>
    ''' Both outputs start at 0 and stay 0 when the id is not 0, the text is empty, or it has fewer
    ''' than two comma-separated fields. Each value is then raised to its own minimum. Example:
    ''' stored "2,5" with minimums 3 and 0 gives major 3 and minor 5. A non-numeric field makes CInt
    ''' throw.
    ''' </summary>
    Friend Sub ReadLimits(applicatonID As Integer, ByVal minimumMajor As Integer, ByVal minimumMinor As Integer, ByRef major As Integer, ByRef minor As Integer)
        major = 0
        minor = 0
        Dim majorMinorString As String = ""
        Select Case applicatonID
            Case 0
                If LimitString Is Nothing Then Exit Select
                majorMinorString = LimitString.ToString()
        End Select
        If majorMinorString IsNot Nothing AndAlso majorMinorString.Length > 0 Then
            Dim result As String() = majorMinorString.Split(","c)
            If (result.Length >= 2) Then
                major = CInt(result(0))
                minor = CInt(result(1))
            End If
        End If
        If (major < minimumMajor) Then major = minimumMajor
        If (minor < minimumMinor) Then minor = minimumMinor
    End Sub

    ''' <summary>
    ''' Joins the module names with a StringTable separator. TryReadModules splits on commas, so
    ''' that separator must produce comma-separated fields for the list to read back.
    ''' </summary>
    Friend Sub SetModuleList(applicationID As Integer, modules As String())
        Dim result As String = Join(modules, StringTable.TextAt272Length2())
        Select Case applicationID
            Case 0
                ModuleList = result
        End Select
    End Sub

    ''' <summary>
    ''' Returns False and leaves modules untouched when the id is not 0 or the list is empty.
    ''' Example: "1,4,7" yields {1, 4, 7} and True. An item that is not numeric, such as the empty
    ''' item left by a trailing comma, makes CInt throw out of this method.
    ''' </summary>
    Friend Function TryReadModules(applicationID As Integer, ByRef modules As Integer()) As Boolean
        Dim found As Boolean = False
        Dim moduleString As String = ""
        Select Case applicationID
            Case 0
                If ModuleList Is Nothing Then Exit Select
                moduleString = ModuleList.ToString()
        End Select
        If moduleString IsNot Nothing AndAlso moduleString.Length > 0 Then
            Dim items As String() = moduleString.Split(","c)
            If items.Length > 0 Then
                modules = New Integer(items.Length - 1) {}
                For i As Integer = 0 To items.Length - 1
                    modules(i) = CInt(items(i))
                Next
                found = True
            End If
        End If
        Return found
    End Function

    ''' <summary>
    ''' Deletes the whole subtree under CurrentUser. DeleteKey already ignores errors, including a
    ''' missing key.
    ''' </summary>
    Friend Sub RemoveLicense(subKey As String)
        Try
            DeleteKey(subKey, RegistryHive.CurrentUser)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' _userFingerprint and _updateFlag are left as they are. Only the machine and secure prints,
    ''' the tag bytes and the entry list are reset.
    ''' </summary>
    Friend Sub ClearKeys()
        _machinefingerPrint = ""
        _securePrint = ""
        _useTagData = Nothing
        _entries.Clear()
    End Sub

    ''' <summary>
    ''' Top-level keys are written first, and only then does each entry write its id and save its
    ''' codes, in list order.
    ''' </summary>
    Friend Sub CommitEntries()
        WriteKeys(-1)
        For Each entry As LicenseEntry In _entries
            entry.Commit()
        Next
    End Sub

    Friend Property IsTrial As Boolean
    Friend Property IsActive As Boolean
    Friend Property ProductCode As String
    ''' <summary>
    ''' LimitString and ModuleList hold the text used for application id 0 by the limit and module
    ''' methods above.
    ''' </summary>
    Friend Property LimitString As String
    Friend Property ModuleList As String
    Friend Property MaxUsers As Integer
    Friend Property ExpireDays As Integer

    Partial Friend Class LicenseEntry
        ''' <summary>
        ''' Full CurrentUser subkey path of this entry. If its last segment is numeric, TryLoad
        ''' derives Id from it.
        ''' </summary>
        Private _path As String
        Private _id As UShort
        Private _product As String
        Private _edition As String
        Private _customerName As String
        Private _token As Byte()
        Private _status As Integer
        Private _hash As String
        ''' <summary>
        ''' Bit set indexed by EntryField. Only the Id setter sets it, and WriteChanges clears it
        ''' after writing.
        ''' </summary>
        Private _modifyFlag As Integer
        ''' <summary>
        ''' Key and salt handed to the TripleDES cipher that TryLoad uses to decrypt this entry's
        ''' values.
        ''' </summary>
        Private _cipherKey As String
        Private _cipherSalt As String
        ''' <summary>
        ''' Saved in order by Commit. It must be non-Nothing when Commit runs, since Commit loops
        ''' over it with For Each.
        ''' </summary>
        Friend Codes As List(Of LicenseCode)

        Friend Property Path As String
            Get
                Return _path
            End Get
            Set(value As String)
                _path = value
            End Set
        End Property

        Private Sub MarkChanged(field As EntryField)
            _modifyFlag = _modifyFlag Or (1 << field)
        End Sub

        Friend Property Id As UShort
            Get
                Return _id
            End Get
            Set(value As UShort)
                _id = value
                MarkChanged(EntryField.IdChanged)
            End Set
        End Property

        Friend Property Product As String
            Get
                Return _product
            End Get
            Set(value As String)
                _product = value
            End Set
        End Property

        Friend Property Edition As String
            Get
                Return _edition
            End Get
            Set(value As String)
                _edition = value
            End Set
        End Property

        Friend Property CustomerName As String
            Get
                Return _customerName
            End Get
            Set(value As String)
                _customerName = value
            End Set
        End Property

        Friend Property Token As Byte()
            Get
                Return _token
            End Get
            Set(value As Byte())
                _token = value
            End Set
        End Property

        Friend Property Hash As String
            Get
                Return _hash
            End Get
            Set(value As String)
                _hash = value
            End Set
        End Property

        Friend Property Status As Integer
            Get
                Return _status
            End Get
            Set(value As Integer)
                _status = value
            End Set
        End Property

        Friend Property Note As String
        Friend Property Comment As String
        Friend Property Counter As Integer

        ''' <summary>
        ''' Opens the entry key read-only and returns early if it is absent. Each value is loaded in
        ''' its own Try, so a failure in one value does not stop the others.
        ''' </summary>
        Friend Function TryLoad() As Boolean
            Dim result As Boolean
            Using key As Microsoft.Win32.RegistryKey = OpenKey(_path, False, RegistryHive.CurrentUser)
                If key Is Nothing Then Return result
                Dim pathParts As String() = _path.Split(New Char() {"\"c})
                Dim cipher As TripleDesCipher
                Dim data As String
                ' Example: a path ending in "12.3" is numeric, so the part before the dot gives
                ' _id = 12. Assigning the field directly skips MarkChanged, so loading does not
                ' schedule an id write.
                If CommonLibrary.Validation.IsNumeric(pathParts(pathParts.Length - 1)) Then
                    Dim versionParts As String() = pathParts(pathParts.Length - 1).Split(New Char() {"."c})
                    _id = CUShort(versionParts(0))
                End If
                cipher = New TripleDesCipher(TripleDesCipher.CryptoConfigEnum.TripleDES)
                cipher.Key = _cipherKey
                cipher.Salt = _cipherSalt
                Try
                    Dim hashText As String = ""
                    ' When the entry has no hash value, the fallback is read from the product key
                    ' and copied into the entry key, so later loads find it there. CStr of a
                    ' missing value gives Nothing, which Visual Basic's <> treats as equal to "",
                    ' so no copy is made. Any error, including a missing product key, leaves _hash
                    ' empty.
                    If key.GetValue(StringTable.HashValueName()) Is Nothing Then
                        Using productKey As Microsoft.Win32.RegistryKey = OpenKey(AppInfo.ProductKey, False, RegistryHive.CurrentUser)
                            hashText = CStr(productKey.GetValue(StringTable.HashDefaultName()))
                        End Using
                        If hashText <> "" Then
                            Using writeKey As Microsoft.Win32.RegistryKey = CreateKey(_path, RegistryHive.CurrentUser)
                                writeKey.SetValue(StringTable.HashValueName(), hashText, Microsoft.Win32.RegistryValueKind.String)
                            End Using
                        End If
                    Else
                        hashText = CStr(key.GetValue(StringTable.HashValueName()))
                    End If
                    If hashText <> "" Then
                        _hash = cipher.DecryptText(hashText)
                    End If
                Catch ex As Exception
                    _hash = ""
                End Try
                Try
                    ' -1 marks an unknown status. CInt of a missing fallback value gives 0, and
                    ' because 0 differs from -1 it is copied into the entry key as a DWord.
                    _status = -1
                    If key.GetValue(StringTable.StatusValueName()) Is Nothing Then
                        Using productKey As Microsoft.Win32.RegistryKey = OpenKey(AppInfo.ProductKey, False, RegistryHive.CurrentUser)
                            _status = CInt(productKey.GetValue(StringTable.StatusDefaultName()))
                        End Using
                        If _status <> -1 Then
                            Using writeKey As Microsoft.Win32.RegistryKey = CreateKey(_path, RegistryHive.CurrentUser)
                                writeKey.SetValue(StringTable.StatusValueName(), _status, Microsoft.Win32.RegistryValueKind.DWord)
                            End Using
                        End If
                    Else
                        _status = CInt(key.GetValue(StringTable.StatusValueName()))
                    End If
                Catch ex As Exception
                    _status = -1
                End Try
                ' Data follows the same fallback-and-copy pattern. Empty or missing data, or any
                ' read error, ends the load before decoding.
                data = ""
                Try
                    If key.GetValue(StringTable.DataValueName()) Is Nothing Then
                        Using productKey As Microsoft.Win32.RegistryKey = OpenKey(AppInfo.ProductKey, False, RegistryHive.CurrentUser)
                            data = CStr(productKey.GetValue(StringTable.DataDefaultName()))
                        End Using
                        If data <> "" Then
                            Using writeKey As Microsoft.Win32.RegistryKey = CreateKey(_path, RegistryHive.CurrentUser)
                                writeKey.SetValue(StringTable.DataValueName(), data, Microsoft.Win32.RegistryValueKind.String)
                            End Using
                        End If
                    Else
                        data = CStr(key.GetValue(StringTable.DataValueName()))
                    End If
                    If data.Length = 0 Then
                        result = False
                        Return result
                    End If
                Catch ex As Exception
                    result = False
                    Return result
                End Try
                ' The backing fields, not the properties, receive the decoded product, edition,
                ' customer name and token.
                cipher.DecodeFields(data, _product, _edition, _customerName, _token)
            End Using
            Return result
        End Function

        ''' <summary>
        ''' The entry's own change is written before each code's Save.
        ''' </summary>
        Friend Sub Commit()
            WriteChanges()
            For Each code As LicenseCode In Codes
                code.Save()
            Next
        End Sub

        ''' <summary>
        ''' Only the id is persisted here, as a DWord, and only when some change bit is set.
        ''' Clearing the flag afterwards means repeated commits do not rewrite it.
        ''' </summary>
        Private Sub WriteChanges()
            If _modifyFlag <> 0 Then
                Using key As Microsoft.Win32.RegistryKey = CreateKey(_path, RegistryHive.CurrentUser)
                    key.SetValue(StringTable.IdValueName(), _id, Microsoft.Win32.RegistryValueKind.DWord)
                End Using
                _modifyFlag = 0
            End If
        End Sub

        Partial Friend Class LicenseCode
            Private _registryPath As String
            Private _applicationVersion As Short
            Private _applicationRevision As Short
            Private _isActive As Boolean
            Private _usingLicenseId As Integer
            Private _issuedDate As DateTime
            Private _expireDate As DateTime
            Private _licenseForm As ServerIfCommon.Enums.LicenseFormEnum
            Private _isPerpetual As Boolean
            Private _transmitFlag As ServerIfCommon.Enums.TransferEnum
            Private _licenseName As String
            Private _serverMessage As String
            Private _maintenanceStart As DateTime
            Private _maintenanceEndDate As DateTime
            Private _owner As String
            Private _contact As String
            Private _seats As Integer
            Friend Options As List(Of LicenseOption)
            Private _dataVersion As Byte
            Private _dataRevision As Short
            ''' <summary>
            ''' Bit set indexed by LicenseCodeField. MaintenanceStart, MaintenanceEndDate, Owner,
            ''' Contact and Seats have no field in that enum and do not set any bit.
            ''' </summary>
            Private _modifyFlag As Integer
            Private _cipherKey As String
            Private _cipherSalt As String

            Friend Property RegistryPath As String
                Get
                    Return _registryPath
                End Get
                Set(value As String)
                    _registryPath = value
                End Set
            End Property

            ''' <summary>
            ''' Example: setting ApplicationRevision (10) ORs in 1 &lt;&lt; 10 = 1024.
            ''' </summary>
            Private Sub MarkChanged(field As LicenseCodeField)
                _modifyFlag = _modifyFlag Or (1 << field)
            End Sub

            Friend Property ApplicationVersion As Short
                Get
                    Return _applicationVersion
                End Get
                Set(value As Short)
                    _applicationVersion = value
                    MarkChanged(LicenseCodeField.ApplicationVersion)
                End Set
            End Property

            Friend Property ApplicationRevision As Short
                Get
                    Return _applicationRevision
                End Get
                Set(value As Short)
                    _applicationRevision = value
                    MarkChanged(LicenseCodeField.ApplicationRevision)
                End Set
            End Property

            Friend Property ServerMessage As String
                Get
                    Return _serverMessage
                End Get
                Set(value As String)
                    _serverMessage = value
                    MarkChanged(LicenseCodeField.ServerMessage)
                End Set
            End Property

            Friend Property IsActive As Boolean
                Get
                    Return _isActive
                End Get
                Set(value As Boolean)
                    _isActive = value
                    MarkChanged(LicenseCodeField.IsActive)
                End Set
            End Property

            Friend Property LicenseName As String
                Get
                    Return _licenseName
                End Get
                Set(value As String)
                    _licenseName = value
                    MarkChanged(LicenseCodeField.LicenseName)
                End Set
            End Property

            Friend Property UsingLicenseId As Integer
                Get
                    Return _usingLicenseId
                End Get
                Set(value As Integer)
                    _usingLicenseId = value
                    MarkChanged(LicenseCodeField.UsingLicenseId)
                End Set
            End Property

            Friend Property IssuedDate As DateTime
                Get
                    Return _issuedDate
                End Get
                Set(value As DateTime)
                    _issuedDate = value
                    MarkChanged(LicenseCodeField.IssuedDate)
                End Set
            End Property

            Friend Property ExpireDate As DateTime
                Get
                    Return _expireDate
                End Get
                Set(value As DateTime)
                    _expireDate = value
                    MarkChanged(LicenseCodeField.ExpireDate)
                End Set
            End Property

            Friend Property LicenseForm As ServerIfCommon.Enums.LicenseFormEnum
                Get
                    Return _licenseForm
                End Get
                Set(value As ServerIfCommon.Enums.LicenseFormEnum)
                    _licenseForm = value
                    MarkChanged(LicenseCodeField.LicenseForm)
                End Set
            End Property

            Friend Property IsPerpetual As Boolean
                Get
                    Return _isPerpetual
                End Get
                Set(value As Boolean)
                    _isPerpetual = value
                    MarkChanged(LicenseCodeField.IsPerpetual)
                End Set
            End Property

            Friend Property TransmitFlag As ServerIfCommon.Enums.TransferEnum
                Get
                    Return _transmitFlag
                End Get
                Set(value As ServerIfCommon.Enums.TransferEnum)
                    _transmitFlag = value
                    MarkChanged(LicenseCodeField.TransmitFlag)
                End Set
            End Property

            Friend Property MaintenanceStart As DateTime
                Get
                    Return _maintenanceStart
                End Get
                Set(value As DateTime)
                    _maintenanceStart = value
                End Set
            End Property

            Friend Property MaintenanceEndDate As DateTime
                Get
                    Return _maintenanceEndDate
                End Get
                Set(value As DateTime)
                    _maintenanceEndDate = value
                End Set
            End Property

            Friend Property Owner As String
                Get
                    Return _owner
                End Get
                Set(value As String)
                    _owner = value
                End Set
            End Property

            Friend Property Contact As String
                Get
                    Return _contact
                End Get
                Set(value As String)
                    _contact = value
                End Set
            End Property

            Friend Property Seats As Integer
                Get
                    Return _seats
                End Get
                Set(value As Integer)
                    _seats = value
                End Set
            End Property

            ''' <summary>
            ''' Not cached: each get and set goes straight to the registry. It uses CreateKey, so
            ''' even reading creates the key if it is missing. A missing value gives CBool(Nothing)
            ''' = False, and an error also returns False.
            ''' </summary>
            Friend Property IsEnabled As Boolean
                Get
                    Using key As Microsoft.Win32.RegistryKey = CreateKey(_registryPath, RegistryHive.CurrentUser)
                        Try
                            Return CBool(key.GetValue(StringTable.TextAt3760Length6()))
                        Catch ex As Exception
                            Return False
                        End Try
                    End Using
                End Get
                Set(value As Boolean)
                    Using key As Microsoft.Win32.RegistryKey = CreateKey(_registryPath, RegistryHive.CurrentUser)
                        ' CInt(True) is -1 in Visual Basic, so True is stored as DWord -1 and
                        ' False as 0. Any non-zero value reads back as True.
                        key.SetValue(StringTable.TextAt3760Length6(), CInt(value), Microsoft.Win32.RegistryValueKind.DWord)
                    End Using
                End Set
            End Property

            ''' <summary>
            ''' Same direct registry access as IsEnabled. The getter returns Nothing when the value
            ''' is missing or the read throws.
            ''' </summary>
            Friend Property Key As String
                Get
                    Using regKey As Microsoft.Win32.RegistryKey = CreateKey(_registryPath, RegistryHive.CurrentUser)
                        Try
                            Return CStr(regKey.GetValue(StringTable.TextAt3760Length14()))
                        Catch ex As Exception
                            Return Nothing
                        End Try
                    End Using
                End Get
                Set(value As String)
                    Using regKey As Microsoft.Win32.RegistryKey = CreateKey(_registryPath, RegistryHive.CurrentUser)
                        regKey.SetValue(StringTable.TextAt3760Length14(), value, Microsoft.Win32.RegistryValueKind.String)
                    End Using
                End Set
            End Property

            ''' <summary>
            ''' Each value is the bit position used by MarkChanged. Renumbering a member changes
            ''' which bit its setter marks.
            ''' </summary>
            Friend Enum LicenseCodeField As Integer
                ApplicationVersion = 0
                ServerMessage = 1
                IsActive = 2
                LicenseName = 3
                UsingLicenseId = 4
                IssuedDate = 5
                ExpireDate = 6
                LicenseForm = 7
                IsPerpetual = 8
                TransmitFlag = 9
                ApplicationRevision = 10
            End Enum
        End Class

        Partial Friend Class LicenseOption
            Private _registryPath As String
            Private _optionId As Byte
            Private _optionName As String
            Private _usable As Boolean
            Private _modifyFlag As Integer
            Private _cipherKey As String
            Private _cipherSalt As String

            Friend Property RegistryPath As String
                Get
                    Return _registryPath
                End Get
                Set(value As String)
                    _registryPath = value
                End Set
            End Property

            ''' <summary>
            ''' Two bytes: the option id, then the usable flag, where False becomes 0 and True a
            ''' non-zero byte.
            ''' </summary>
            Private Function ToBytes() As Byte()
                Return New Byte() {_optionId, CByte(_usable)}
            End Function

            ''' <summary>
            ''' Fewer than two bytes, or a Nothing array, throws inside the Try and returns False.
            ''' With a single byte, _optionId is already overwritten before the failure.
            ''' </summary>
            Private Function FromBytes(bytes As Byte()) As Boolean
                Try
                    _optionId = bytes(0)
                    _usable = CBool(bytes(1))
                Catch ex As Exception
                    Return False
                End Try
                Return True
            End Function

            Private Sub MarkChanged(field As OptionField)
                _modifyFlag = _modifyFlag Or (1 << field)
            End Sub

            Friend Property OptionId As Byte
                Get
                    Return _optionId
                End Get
                Set(value As Byte)
                    _optionId = value
                    MarkChanged(OptionField.OptionId)
                End Set
            End Property

            Friend Property OptionName As String
                Get
                    Return _optionName
                End Get
                Set(value As String)
                    _optionName = value
                    MarkChanged(OptionField.OptionName)
                End Set
            End Property

            Friend Property Usable As Boolean
                Get
                    Return _usable
                End Get
                Set(value As Boolean)
                    _usable = value
                    MarkChanged(OptionField.Usable)
                End Set
            End Property

            ''' <summary>
            ''' The data value is decrypted into bytes and applied directly to the fields, without
            ''' marking changes, and FromBytes' result is not checked. The name, however, is
            ''' assigned through the OptionName setter, which sets its change bit, so a loaded
            ''' option counts as modified when Save runs.
            ''' </summary>
            Friend Function TryLoad() As Boolean
                Dim result As Boolean
                Using key As Microsoft.Win32.RegistryKey = OpenKey(_registryPath, False, RegistryHive.CurrentUser)
                    If key Is Nothing Then Return result
                    Dim cipher As New TripleDesCipher(TripleDesCipher.CryptoConfigEnum.TripleDES)
                    cipher.Key = _cipherKey
                    cipher.Salt = _cipherSalt
                    Dim data As Byte()
                    Try
                        Dim dataText As String = CStr(key.GetValue(StringTable.TextAt12Length6()))
                        data = cipher.DecryptBytes(dataText)
                    Catch ex As Exception
                        result = False
                        Return result
                    End Try
                    FromBytes(data)
                    Try
                        Dim nameText As String = CStr(key.GetValue(StringTable.TextAt2340Length8()))
                        OptionName = cipher.DecryptText(nameText)
                    Catch ex As Exception
                        result = False
                    End Try
                End Using
                Return result
            End Function

            Friend Sub Save()
                ' Writes when any change bit is set or when the id is non-zero. It skips only an
                ' option with no changes and id 0. Example: id 5 with no changes is still written.
                If Not (_modifyFlag = 0 And _optionId = 0) Then
                    Dim data As Byte() = ToBytes()
                    Dim cipher As New TripleDesCipher(TripleDesCipher.CryptoConfigEnum.TripleDES) With {.Key = _cipherKey, .Salt = _cipherSalt}
                    Dim dataText As String = cipher.EncryptBytes(data)
                    Dim nameText As String = cipher.EncryptText(OptionName)
                    Using key As Microsoft.Win32.RegistryKey = CreateKey(_registryPath, RegistryHive.CurrentUser)
                        key.SetValue(StringTable.TextAt12Length6(), dataText, Microsoft.Win32.RegistryValueKind.String)
                        key.SetValue(StringTable.TextAt2340Length8(), nameText, Microsoft.Win32.RegistryValueKind.String)
                    End Using
                    _modifyFlag = 0
                End If
            End Sub

            ''' <summary>
            ''' Formats the id, name and usable flag with a StringTable format string.
            ''' </summary>
            Friend Function Describe() As String
                Return String.Format(StringTable.TextAt11936Length30(), _optionId, _optionName, _usable)
            End Function

            Friend Enum OptionField As Integer
                OptionId = 0
                OptionName = 1
                Usable = 2
            End Enum
        End Class

        ''' <summary>
        ''' Bit position used by LicenseEntry.MarkChanged. IdChanged is the only tracked field.
        ''' </summary>
        Friend Enum EntryField As Integer
            IdChanged = 0
        End Enum
    End Class

    ''' <summary>
    ''' Bit positions used by SetUpdateFlag for the four blob inputs.
    ''' </summary>
    Private Enum BlobField As Integer
        KeyPartA = 0
        KeyPartB = 1
        KeyPartC = 2
        CipherData = 3
    End Enum

    ''' <summary>
    ''' Declared here and separate from Microsoft.Win32.RegistryHive. The key helpers handle only
    ''' these two values and return Nothing or do nothing for any other.
    ''' </summary>
    Private Enum RegistryHive As Integer
        LocalMachine = 0
        CurrentUser = 1
    End Enum

End Class
