Imports System.IO

Partial Friend Class LicenseClient

    Private ownerForm As LicenseForm
    'ライセンス認証に使用する通信クラス
    Private serverConnection As CommonLibrary.ClientServerConnect
    ''' <summary>
    ''' Set by RunLicenseCheck and ValidateLicenseLogin from the GetUserAppLicense result. Only a
    ''' result of 1 makes it True, and the return or login step runs only in that case.
    ''' </summary>
    Private licenseAcquired As Boolean
    ''' <summary>
    ''' Holds the last outcome of serverConnection.ServerConnect. Each server-facing method
    ''' overwrites it before deciding whether to send a request, so its value matters only until the
    ''' next connect.
    ''' </summary>
    Private serverConnected As Boolean = False
    'VPNフラグ
    Private vpnFlag As Boolean = False
    'VPNApplicationID
    Private Const VpnApplicationId As Integer = 20000
    Private Const SystemName As String = "SIRCAD"
    ''' <summary>
    ''' CheckLiveUpdate uses this to find the install folder that holds the updater and to write
    ''' settings before the updater is launched.
    ''' </summary>
    Private registry As New LicenseRegistry()
    Private actAppInfo As LicenseRegistry.ActAppInformation = New LicenseRegistry.ActAppInformation()
    ''' <summary>
    ''' Cleared at the start of every CheckLiveUpdate and set only after the updater has been copied
    ''' and started. Because CheckLiveUpdate also returns -52 on an update error, a caller can read
    ''' this flag to tell a launched update from an error.
    ''' </summary>
    Friend RestartRequired As Boolean = False

    ''' <summary>
    ''' Prepares the shared connection and the process-wide AppSettings values that every other
    ''' method reads: the MAC addresses, the client version and the TripleDES cipher. Construct this
    ''' object before calling any of its methods.
    ''' </summary>
    Friend Sub New()
        serverConnection = New CommonLibrary.ClientServerConnect()
        ' The connection object is only configured here. Each method connects later with its own
        ' ServerConnect call.
        serverConnection.ServerUrl1 = AppConstants.BackupFileName
        serverConnection.ServerUrl2 = AppConstants.BackupFilePath
        ' A retry interval of 10 applies only until a method sets it to 1 before its own
        ' ServerConnect call, and every server method in this class does that.
        serverConnection.ServerRetryinterval = 10
        'ライセンス認証関連グローバル変数の設定
        AppSettings.MacAddress = CommonLibrary.hardware.GetMacAddresses()
        AppSettings.ClientVersion = CUShort(CShort(System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString().Replace(Messages.VersionSeparator(), "")))
        ' One cipher instance serves both directions: every request is encrypted with it and every
        ' server reply is decrypted with it, so IV and Key must be set before any server call.
        AppSettings.Cipher = New TripleDesCipher(TripleDesCipher.CryptoConfigEnum.TripleDES)
        AppSettings.Cipher.IV = AppConstants.SettingsFileName
        AppSettings.Cipher.Key = AppConstants.ExecutableFileName
        serverConnected = False
    End Sub

    ''' <summary>
    ''' ライセンス認証情報設定
    ''' </summary>
    Private Function InitializeLicenseInfo() As Integer
        ' Every call replaces AppSettings.LicenseInfo with a new LicenseManager. When a manager
        ' already existed, the credentials are reset and the application list is reloaded on the
        ' new one.
        If AppSettings.LicenseInfo Is Nothing Then
            AppSettings.LicenseInfo = New LicenseManager(AppConstants.SettingsFileName, AppConstants.ExecutableFileName)
        Else
            AppSettings.LicenseInfo = New LicenseManager(AppConstants.SettingsFileName, AppConstants.ExecutableFileName)
            AppSettings.LicenseInfo.ResetCredentials()
            AppSettings.LicenseInfo.LoadApplications()
        End If

        ' Product name and version are copied into the manager's extra fields before the license
        ' lookup below.
        AppSettings.LicenseInfo.ExtraText = AppSettings.ProductName
        AppSettings.LicenseInfo.ExtraValue = AppSettings.ProductVersion

        ' Clears the administrator flag and marks the user application as running before the
        ' stored license is read.
        AppSettings.LicenseInfo.UserLicenseAdministerRunning = False
        AppSettings.LicenseInfo.UserAppRunning = True
        ' Stored per-application data overrides the manager's user fields. The name is copied only
        ' when AppCN is present, the IDs, password and PC code only when AppUser is present, and
        ' the default display value only when it is not -1. A missing application leaves every
        ' field as loaded.
        Dim appLicense As LicenseManager.ApplicationLicense = AppSettings.LicenseInfo.FindApplication(AppSettings.ApplicationId)
        If appLicense IsNot Nothing Then
            If appLicense.AppCN IsNot Nothing Then
                AppSettings.LicenseInfo.UserName = appLicense.UserName
            End If
            If appLicense.AppUser IsNot Nothing Then
                AppSettings.LicenseInfo.UserID = appLicense.UserID
                AppSettings.LicenseInfo.UserLongID = appLicense.UserLongID
                AppSettings.LicenseInfo.Password = appLicense.Password
                AppSettings.LicenseInfo.PcUniqueCode = appLicense.PcUniqueCode
            End If
            If appLicense.AppUserIDDefDisp <> -1 Then
                AppSettings.LicenseInfo.UserIDDefDisp = appLicense.AppUserIDDefDisp
            End If
        End If

        ' The callers in this class treat a result of 1 as acquired, 0 and -1 as not acquired, and
        ' -11 or below as a license error.
        Return AppSettings.LicenseInfo.GetUserAppLicense(AppSettings.ApplicationId, AppSettings.AppVersion, AppSettings.PcUniqueCode)
    End Function

    ''' <summary>
    ''' パスワードの確認
    ''' </summary>
    Private Function VerifyPassword() As Boolean
        ' With no stored credentials there is nothing to compare, so the check passes.
        If Not AppSettings.LicenseInfo.HasCredentials() Then
            Return True
        End If

        ' ValidatePassword fills expired through its ByRef argument. A matching but expired
        ' password fails the check and shows an error dialog.
        Dim expired As Boolean = False
        If AppSettings.LicenseInfo.ValidatePassword(AppSettings.LoginId, AppSettings.Password, expired) Then
            If expired Then
                'パスワード有効期限切れ
                MessageBox.Show(Messages.PasswordExpiredMessage(), Messages.PasswordExpiredTitle(), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
            ' On a match the manager takes the session user ID and password. A mismatch still
            ' returns True and leaves the manager's values unchanged; LoginAndLoadOptions loops on
            ' this result.
            AppSettings.LicenseInfo.UserID = AppSettings.UserId
            AppSettings.LicenseInfo.Password = AppSettings.Password
        End If
        Return True
    End Function

    ''' <summary>
    ''' ライセンス形態の確認
    ''' </summary>
    Private Function IsNextLicenseForm() As Boolean
        ' Returns True only when an entry exists for the current application ID and version and
        ' its license form is License_Next. A missing entry counts as False.
        Dim entry As LicenseManager.ApplicationLicense.LicenseEntry = AppSettings.LicenseInfo.FindLicenseEntry(AppSettings.ApplicationId, AppSettings.AppVersion)
        If entry Is Nothing Then
            Return False
        ElseIf entry.LicenseForm = ServerIfCommon.Enums.LicenseFormEnum.License_Next Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' ライセンス認証(ライセンス返却)
    ''' </summary>
    Friend Function RunLicenseCheck() As Integer
        ' Rebuilds AppSettings.LicenseInfo in the same way as InitializeLicenseInfo, so the checks
        ' below use freshly loaded license data.
        If AppSettings.LicenseInfo Is Nothing Then
            AppSettings.LicenseInfo = New LicenseManager(AppConstants.SettingsFileName, AppConstants.ExecutableFileName)
        Else
            AppSettings.LicenseInfo = New LicenseManager(AppConstants.SettingsFileName, AppConstants.ExecutableFileName)
            AppSettings.LicenseInfo.ResetCredentials()
            AppSettings.LicenseInfo.LoadApplications()
        End If

        Dim loginRequest As ServerIfCommon.ADLoginRequest
        Dim message As String
        Dim productName As String = ""
        Dim masterName As String = ""
        Dim subName As String = ""
        Dim products As String()
        Dim entry As LicenseManager.ApplicationLicense.LicenseEntry

        '製品名の取得
        For Each appLicense As LicenseManager.ApplicationLicense In AppSettings.LicenseInfo.Applications
            ' ProductName is taken from the entry whose application ID and version both match. If
            ' several match, the last one wins; if none match, ProductName keeps its earlier
            ' value.
            If AppSettings.ApplicationId = appLicense.ApplicationID Then
                For Each versionEntry As LicenseManager.ApplicationLicense.LicenseEntry In appLicense.LicenseEntries
                    If AppSettings.AppVersion = versionEntry.Version Then
                        AppSettings.ProductName = versionEntry.AppProductName
                    End If
                Next
            End If
        Next

        ' ProductName is split on commas. For the VPN application ID, the first part is the master
        ' name, and the second part is the sub name only when there are exactly two parts. For
        ' example, "A,B" gives master "A" and sub "B", while "A" gives "A" for both. Other
        ' applications use ApplicationName for both names.
        products = AppSettings.ProductName.Split(New Char() {","c})
        If AppSettings.ApplicationId = VpnApplicationId Then
            masterName = products(0)
            If products.Length = 2 Then
                subName = products(1)
            Else
                subName = products(0)
            End If
        Else
            masterName = AppSettings.ApplicationName
            subName = AppSettings.ApplicationName
        End If
        ' The product name shown in dialogs falls back to ApplicationName when the master name is
        ' empty or contains the license manager code.
        If masterName = "" Or masterName.Contains(Messages.LicenseManagerCode()) Then
            productName = AppSettings.ApplicationName
        Else
            productName = masterName
        End If

        '起動中の確認
        For Each appLicense As LicenseManager.ApplicationLicense In AppSettings.LicenseInfo.Applications
            For Each versionEntry As LicenseManager.ApplicationLicense.LicenseEntry In appLicense.LicenseEntries
                ' The application filter sits inside the version loop, but only entries of the
                ' current application are tested. A running count of 2 or more for any of them
                ' stops the return with code 2 after clearing the running flag.
                If appLicense.ApplicationID = AppSettings.ApplicationId Then
                    Dim runningProcess As String = ""
                    If CommonLibrary.Validation.IsProcessNameRunningEx(versionEntry.AppProductName, versionEntry.AppOriFileName, runningProcess) >= 2 Then
                        MessageBox.Show(subName & Messages.AlreadyRunningMessage(), Messages.InfoTitle(), MessageBoxButtons.OK, MessageBoxIcon.Information)
                        AppSettings.LicenseInfo.SetLicenseRunning(AppSettings.ApplicationId, AppSettings.AppVersion, False)
                        Return 2
                    End If
                End If
            Next
        Next

        'アプリケーション使用権を取得する
        Dim acquireResult As Integer = AppSettings.LicenseInfo.GetUserAppLicense(AppSettings.ApplicationId, AppSettings.AppVersion, AppSettings.PcUniqueCode)
        licenseAcquired = False
        ' Only a result of 1 continues. 0 and -1 fall through as not acquired, and -11 or below
        ' shows a license error and returns -54. Values from -10 to -2, and values above 1, match
        ' no case and are also treated as not acquired.
        Select Case acquireResult
            Case 1
                licenseAcquired = True
            Case 0, -1
            Case Is <= -11
                MessageBox.Show(Messages.LicenseErrorMessage(), productName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return -54
        End Select

        ' When no license is held, the user is told, the running flag is cleared and 0 is
        ' returned.
        If Not licenseAcquired Then
            MessageBox.Show(Messages.LicenseNotAcquiredMessage(), Messages.LicenseTitle(), MessageBoxButtons.OK, MessageBoxIcon.Information)
            AppSettings.LicenseInfo.SetLicenseRunning(AppSettings.ApplicationId, AppSettings.AppVersion, False)
            Return 0
        Else
            serverConnection.ServerRetryinterval = 1
            serverConnected = serverConnection.ServerConnect(True)
            entry = AppSettings.LicenseInfo.FindApplication(AppSettings.ApplicationId).FindEntryByVersion(AppSettings.AppVersion)
            ' When connected, the user confirms the return first. No clears the running flag and
            ' returns 2. Yes connects again, so the request below depends on the result of that
            ' second connect.
            If serverConnected Then
                '返却の問い合わせ
                message = productName & Messages.LicenseReturnPrompt()
                If New CommonForm.LicenseReturnMsgForm2().Show(message) = DialogResult.No Then
                    AppSettings.LicenseInfo.SetLicenseRunning(AppSettings.ApplicationId, AppSettings.AppVersion, False)
                    Return 2
                End If
                serverConnected = serverConnection.ServerConnect(True)
            End If
            ' A failed connection, before or after the prompt, reports the failure with the
            ' product name and returns 2.
            If Not serverConnected Then
                message = Messages.ConnectFailedMessage1() & productName & Messages.ConnectFailedMessage2()
                MessageBox.Show(message, Messages.InfoTitle(), MessageBoxButtons.OK, MessageBoxIcon.Information)
                AppSettings.LicenseInfo.SetLicenseRunning(AppSettings.ApplicationId, AppSettings.AppVersion, False)
                Return 2
            Else
                'ユーザ情報に戻す
                AppSettings.UserId = AppSettings.LicenseInfo.UserID
                AppSettings.Password = AppSettings.LicenseInfo.Password
                If serverConnected Then
                    ' The using-license ID tells the server which license to release.
                    Dim usingLicenseId As Integer = AppSettings.LicenseInfo.GetUsingLicenseId(AppSettings.ApplicationId, AppSettings.AppVersion)
                    Dim returnRequest As ServerIfCommon.ADLicenseReturnRequest
                    Dim requestText As String
                    Dim retry As Boolean
                    Dim returnResponse As ServerIfCommon.ADLicenseReturnResponse

                    ' The running-process check is repeated after the dialog, so an instance
                    ' started while the dialog was open still blocks the return.
                    For Each appLicense As LicenseManager.ApplicationLicense In AppSettings.LicenseInfo.Applications
                        For Each versionEntry As LicenseManager.ApplicationLicense.LicenseEntry In appLicense.LicenseEntries
                            If appLicense.ApplicationID = AppSettings.ApplicationId Then
                                Dim runningProcess As String = ""
                                If CommonLibrary.Validation.IsProcessNameRunningEx(versionEntry.AppProductName, versionEntry.AppOriFileName, runningProcess) >= 2 Then
                                    MessageBox.Show(subName & Messages.AlreadyRunningMessage(), Messages.InfoTitle(), MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    AppSettings.LicenseInfo.SetLicenseRunning(AppSettings.ApplicationId, AppSettings.AppVersion, False)
                                    Return 2
                                End If
                            End If
                        Next
                    Next

                    ' The login request carries an empty domain, the MAC addresses and the client
                    ' DLL version.
                    loginRequest = New ServerIfCommon.ADLoginRequest(AppSettings.UserId, AppSettings.Password, "", AppSettings.ApplicationId, AppSettings.AppVersion, AppSettings.OriginalFileName, AppSettings.MacAddress, GetClientDllVersion())
                    returnRequest = New ServerIfCommon.ADLicenseReturnRequest()
                    returnRequest.LoginRequest = loginRequest
                    returnRequest.LicenseCode.UsingLicenseID = usingLicenseId
                    returnRequest.LoginRequest.ClientDLLVersion = GetClientDllVersion()
                    ' NormalizeUserId rewrites UserID through ByRef. Because UserID is a property,
                    ' VB copies the value in and writes the result back after the call.
                    NormalizeUserId(returnRequest.LoginRequest.UserID, AppSettings.UsingUserName)
                    requestText = returnRequest.XmlSerialize()
                    retry = False
                    '通常の暗号化処理
                    requestText = AppSettings.Cipher.Encrypt(requestText)
                    ' Transport or decryption errors are swallowed and leave responseText empty. A
                    ' Nothing result from deserialization is replaced by a response flagged
                    ' SQLServerConErr, so every failure takes the reconnect path. When
                    ' LoginReconect succeeds the request is sent again; otherwise the method
                    ' returns 0.
                    Do
                        Dim responseText As String = ""
                        Try
                            responseText = CType(serverConnection.WebReferences, CommonLibrary.DalvaDex.ServerIF).ADLicenseReturn(requestText)
                            responseText = AppSettings.Cipher.Decrypt(responseText)
                        Catch ex As Exception
                        End Try
                        returnResponse = CType(ServerIfCommon.ADLicenseReturnResponse.XmlDeserialize(responseText), ServerIfCommon.ADLicenseReturnResponse)
                        If returnResponse Is Nothing Then
                            returnResponse = New ServerIfCommon.ADLicenseReturnResponse()
                            returnResponse.LoginResponse = New ServerIfCommon.ADLoginResponse()
                            returnResponse.LoginResponse.SQLServerConErr = True
                        End If
                        If returnResponse.LoginResponse.SQLServerConErr Then
                            If CBool(serverConnection.LoginReconect()) Then
                                retry = True
                                Continue Do
                            End If
                            Return 0
                        End If
                        retry = False
                    Loop While retry

                    ' Both the login and the return must succeed. Then the license is marked
                    ' returned with vpnFlag, the user is told, and 1 is returned. A failed return
                    ' after a good login returns 0 without a message.
                    If returnResponse.LoginResponse.Status Then
                        If returnResponse.LicenseReturnResponse.Status Then
                            AppSettings.LicenseInfo.MarkLicenseReturned(AppSettings.ApplicationId, AppSettings.AppVersion, vpnFlag)
                            message = productName & Messages.LicenseReturnedMessage()
                            MessageBox.Show(message, Messages.LicenseTitle(), MessageBoxButtons.OK, MessageBoxIcon.Information)
                            AppSettings.LicenseInfo.SetLicenseRunning(AppSettings.ApplicationId, AppSettings.AppVersion, False)
                            Return 1
                        Else
                            AppSettings.LicenseInfo.SetLicenseRunning(AppSettings.ApplicationId, AppSettings.AppVersion, False)
                            Return 0
                        End If
                    Else
                        ' After a failed login the server's message, if any, is appended after a
                        ' separator to the failure text.
                        message = productName & Messages.LicenseReturnFailedMessage()
                        If returnResponse.LoginResponse.ServerMsg <> "" Then
                            message = message & Messages.MessageSeparator()
                            message = message & returnResponse.LoginResponse.ServerMsg
                        End If
                        MessageBox.Show(message, Messages.LicenseTitle(), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        AppSettings.LicenseInfo.SetLicenseRunning(AppSettings.ApplicationId, AppSettings.AppVersion, False)
                        Return 0
                    End If
                Else
                    AppSettings.LicenseInfo.FindApplication(AppSettings.ApplicationId)
                    entry = AppSettings.LicenseInfo.FindApplication(AppSettings.ApplicationId).FindEntryByVersion(AppSettings.AppVersion)
                    ' Builds a LicenseData record from the current user, the MAC addresses, the
                    ' selected options, and the expiry and using-license ID of the version entry.
                    ' The license is marked returned locally, and the record's encrypted text is
                    ' shown in LicenseReturnInfoForm.
                    Dim returnData As New LicenseData(AppConstants.SettingsFileName, AppConstants.ExecutableFileName)
                    returnData.ProductCode = AppSettings.ApplicationId
                    returnData.Version = AppSettings.AppVersion
                    returnData.Revision = AppSettings.OriginalFileName
                    returnData.TextEncodingName = LicenseStringUtil.ExtractMaskedChars(AppSettings.UserId, 170)
                    returnData.ExtraData = AppSettings.MacAddress
                    returnData.Expiry.Date = entry.LicenseExpirationDate
                    returnData.UserCount = entry.UsingLicenseId
                    returnData.Options = AppSettings.SelectedOptions
                    AppSettings.LicenseInfo.MarkLicenseReturned(AppSettings.ApplicationId, AppSettings.AppVersion, False)
                    Dim returnText As String = returnData.ToEncryptedString()
                    Dim infoForm As New CommonForm.LicenseReturnInfoForm()
                    infoForm.LicenseReturnInfo_TextBox.Text = returnText
                    infoForm.ShowDialog()
                    AppSettings.LicenseInfo.SetLicenseRunning(AppSettings.ApplicationId, AppSettings.AppVersion, False)
                    Return 1
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' ライセンス認証用データの作成
    ''' </summary>
    Friend Function BuildLicenseRequestPacket(ByVal optionIds As Byte()) As String
        ' Fills a LicenseCodec with the masked user ID, the password, the application ID and
        ' version, the original file name, the MAC addresses and one Option per byte of optionIds,
        ' then returns the encoded string. An empty optionIds array adds no options.
        Dim codec As New LicenseCodec(AppConstants.SettingsFileName, AppConstants.ExecutableFileName)
        With codec
            .ProductCode = LicenseStringUtil.ExtractMaskedChars(AppSettings.UserId, 170)
            .SerialNumber = AppSettings.Password
            .ApplicationId = AppSettings.ApplicationId
            .MajorVersion = AppSettings.AppVersion
            .MinorVersion = AppSettings.OriginalFileName
            .MacAddress2 = New Byte(AppSettings.MacAddress.Length - 1) {}
            .MacAddress2 = AppSettings.MacAddress
            ' Each byte becomes an Option ID, added in the order given.
            For index As Integer = 0 To optionIds.Length - 1
                .Options.Add(New ServerIfCommon.[Option](optionIds(index)))
            Next
        End With

        Dim result As String = codec.Encode()
        Dim resultLength As Integer = result.Length
        Dim decoder As New LicenseCodec(AppConstants.SettingsFileName, AppConstants.ExecutableFileName)
        Return result
    End Function

    ''' <summary>
    ''' ユーザ情報の設定
    ''' </summary>
    ''' <param name="loginUserId">ログインユーザID</param>
    ''' <param name="loginLongId">ロングID</param>
    ''' <param name="loginPassword">ログインパスワード</param>
    ''' <param name="loginName">使用者名</param>
    Friend Sub UpdateUserCredentials(ByVal loginUserId As String, ByVal loginLongId As String,
                                     ByVal loginPassword As String, ByVal loginName As String, Optional ByVal usingLicenseId As Integer = -1)
        ' Each field is overwritten only when the new value is non-empty and differs from the
        ' stored value. An empty argument leaves the stored value alone, and a stored empty value
        ' is replaced by any non-empty argument.
        If loginUserId <> "" AndAlso (AppSettings.LicenseInfo.UserID = String.Empty Or AppSettings.LicenseInfo.UserID <> loginUserId) Then
            AppSettings.LicenseInfo.UserID = loginUserId
        End If
        If loginLongId <> "" AndAlso (AppSettings.LicenseInfo.UserLongID = String.Empty Or AppSettings.LicenseInfo.UserLongID <> loginLongId) Then
            AppSettings.LicenseInfo.UserLongID = loginLongId
        End If
        If loginPassword <> "" AndAlso (AppSettings.LicenseInfo.Password = String.Empty Or AppSettings.LicenseInfo.Password <> loginPassword) Then
            AppSettings.LicenseInfo.Password = loginPassword
        End If
        If loginName <> "" AndAlso (AppSettings.LicenseInfo.UserName = String.Empty Or AppSettings.LicenseInfo.UserName <> loginName) Then
            AppSettings.LicenseInfo.UserName = loginName
        End If

        ' The PC unique code defaults to the MAC addresses only when none is stored.
        If AppSettings.LicenseInfo.PcUniqueCode Is Nothing Then
            AppSettings.LicenseInfo.PcUniqueCode = AppSettings.MacAddress
        End If

        ' SaveCredentials stores the fields together with usingLicenseId, which is -1 when the
        ' caller omits it.
        AppSettings.LicenseInfo.SaveCredentials(usingLicenseId)
    End Sub

    ''' <summary>
    ''' サーバよりクライアントDLLのバージョンを取得
    ''' </summary>
    Friend Function GetClientDllVersion2() As Short
        ' Returns 0 when the server cannot be reached, or when the status is false and
        ' reconnecting fails. Otherwise it returns the server's client DLL version.
        Dim version As Short = 0
        serverConnection.ServerRetryinterval = 1
        serverConnected = serverConnection.ServerConnect(True)
        If Not serverConnected Then
            Return version
        Else
            Dim requestText As String = New ServerIfCommon.GetClientDllVersionRequest().XmlSerialize()
            Dim retry As Boolean = False
            requestText = AppSettings.Cipher.Encrypt(requestText)
            Do
                Dim response As ServerIfCommon.GetClientDllVersionResponse
                Dim responseText As String = ""
                ' The server's GetClientDllVersion takes no argument. Its reply is decrypted and
                ' deserialized like every other response.
                responseText = CType(serverConnection.WebReferences, CommonLibrary.DalvaDex.ServerIF).GetClientDllVersion()
                responseText = AppSettings.Cipher.Decrypt(responseText)
                response = CType(ServerIfCommon.GetClientDllVersionResponse.XmlDeserialize(responseText), ServerIfCommon.GetClientDllVersionResponse)
                ' A false status triggers LoginReconect. On success the call is repeated;
                ' otherwise 0 is returned.
                If Not response.Status Then
                    If CBool(serverConnection.LoginReconect()) Then
                        retry = True
                        Continue Do
                    End If
                    Return version
                End If
                version = response.ClientdllVersion
                retry = False
            Loop While retry
            Return version
        End If
    End Function

    ''' <summary>
    ''' クライアントDLLの更新確認
    ''' </summary>
    Friend Function CheckForClientUpdate(ByVal currentVersion As Short) As Short
        ' Sends the caller's version to CheckClientDllUpdate and returns the server's Ret as a
        ' Short, or 0 when no connection is made. CheckLiveUpdate treats 1 as an optional update
        ' and negative values as a required update.
        Dim updateResult As Short = 0
        serverConnection.ServerRetryinterval = 1
        serverConnected = serverConnection.ServerConnect(True)
        If Not serverConnected Then
            Return updateResult
        Else
            Dim requestText As String = New ServerIfCommon.CheckClientDllUpdateRequest(currentVersion).XmlSerialize()
            Dim retry As Boolean = False
            requestText = AppSettings.Cipher.Encrypt(requestText)
            Do
                Dim responseText As String = ""
                responseText = CType(serverConnection.WebReferences, CommonLibrary.DalvaDex.ServerIF).CheckClientDllUpdate(requestText)
                responseText = AppSettings.Cipher.Decrypt(responseText)
                Dim response As ServerIfCommon.CheckClientDllUpdateResponse = CType(ServerIfCommon.CheckClientDllUpdateResponse.XmlDeserialize(responseText), ServerIfCommon.CheckClientDllUpdateResponse)
                ' Ret is read before Status is checked, so when the status is false and
                ' reconnecting fails, the server's Ret is still returned.
                updateResult = CShort(response.Ret)
                If Not response.Status Then
                    If CBool(serverConnection.LoginReconect()) Then
                        retry = True
                        Continue Do
                    End If
                    Return updateResult
                End If
                retry = False
            Loop While retry
            Return updateResult
        End If
    End Function

    ''' <summary>
    ''' オプションライセンスの取得
    ''' </summary>
    Friend Function RequestOptionLicense(ByVal optionId As Integer) As Short
        ' Asks the server for one option license under the current using-license ID. Returns the
        ' server's Ret, or 0 with an error dialog when no connection is made.
        Dim result As Short = 0
        Dim title As String = Messages.OptionLicenseTitle()
        serverConnection.ServerRetryinterval = 1
        serverConnected = serverConnection.ServerConnect(True)
        If Not serverConnected Then
            MessageBox.Show(Messages.ServerConnectErrorMessage(), Messages.ServerConnectErrorTitle(), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return result
        Else
            Dim usingLicenseId As Integer = AppSettings.LicenseInfo.GetUsingLicenseId(AppSettings.ApplicationId, AppSettings.AppVersion)
            Dim requestText As String = New ServerIfCommon.GetOneOptionLicenseRequest(usingLicenseId, optionId).XmlSerialize()
            Dim retry As Boolean = False
            requestText = AppSettings.Cipher.Encrypt(requestText)
            Do
                Dim response As ServerIfCommon.GetOneOptionLicenseResponse
                Dim responseText As String = ""
                responseText = CType(serverConnection.WebReferences, CommonLibrary.DalvaDex.ServerIF).GetOneOptionLicense(requestText)
                responseText = AppSettings.Cipher.Decrypt(responseText)
                response = CType(ServerIfCommon.GetOneOptionLicenseResponse.XmlDeserialize(responseText), ServerIfCommon.GetOneOptionLicenseResponse)
                result = CShort(response.Ret)
                ' On a false status the request is sent again after a successful reconnect.
                ' Otherwise the server's message is shown and Ret is returned as received.
                If Not response.Status Then
                    If CBool(serverConnection.LoginReconect()) Then
                        retry = True
                        Continue Do
                    End If
                    MessageBox.Show(response.ServerMsg, title, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return result
                End If
                ' A Ret of 1 records the option locally under the name sent by the server. Any
                ' other Ret shows the server's message, and that Ret is still returned.
                If result = 1 Then
                    AppSettings.LicenseInfo.AddOptionLicense(AppSettings.ApplicationId, AppSettings.AppVersion, optionId, response.OptionName)
                Else
                    MessageBox.Show(response.ServerMsg, title, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                retry = False
            Loop While retry
            Return result
        End If
    End Function

    ''' <summary>
    ''' オプションライセンスの取得(保持していない時のみ)
    ''' </summary>
    Friend Function ObtainOptionLicense(ByVal optionId As Integer) As Short
        ' Works like RequestOptionLicense, but first reads a separately built LicenseManager and
        ' skips the server when the option is already held, returning 1. Returns -10 when no entry
        ' exists for the current application and version, and -11 when no matching version entry
        ' has AvailableFlag set.
        Dim result As Short = 0
        Dim title As String = Messages.OptionLicenseTitle()
        ' The using-license ID comes from AppSettings.LicenseInfo, while availability and held
        ' options come from the local manager built on the next line.
        Dim usingLicenseId As Integer = AppSettings.LicenseInfo.GetUsingLicenseId(AppSettings.ApplicationId, AppSettings.AppVersion)
        Dim manager As New LicenseManager(AppConstants.SettingsFileName, AppConstants.ExecutableFileName)
        Dim entry As LicenseManager.ApplicationLicense.LicenseEntry = manager.FindLicenseEntry(AppSettings.ApplicationId, AppSettings.AppVersion)
        Dim hasOption As Object
        If entry IsNot Nothing Then
            manager.RefreshApplication(CInt(AppSettings.ApplicationId), CInt(AppSettings.AppVersion))
            Dim available As Object = False
            For Each appLicense As LicenseManager.ApplicationLicense In manager.Applications
                ' An ApplicationId of -1 matches every application, but an AppVersion of -1
                ' matches no version entry. So whenever the entry lookup succeeds with version -1,
                ' the result is -11.
                If AppSettings.ApplicationId = -1 OrElse AppSettings.ApplicationId = appLicense.ApplicationID Then
                    For Each versionEntry As LicenseManager.ApplicationLicense.LicenseEntry In appLicense.LicenseEntries
                        If AppSettings.AppVersion <> -1 AndAlso AppSettings.AppVersion = versionEntry.Version Then
                            If versionEntry.AvailableFlag Then
                                available = True
                            End If
                        End If
                    Next
                End If
            Next
            If available = False Then
                Return -11
            End If
        Else
            Return -10
        End If

        hasOption = False
        ' Any option in the entry whose OptionId equals optionId counts as held; duplicates only
        ' set the same flag again.
        For Each optionEntry As LicenseManager.ApplicationLicense.LicenseOption In entry.Options
            If optionEntry.OptionId = optionId Then
                hasOption = True
            End If
        Next

        ' Only an option that is not held goes to the server, with the same connect, retry and
        ' recording steps as RequestOptionLicense.
        If Not hasOption Then
            serverConnection.ServerRetryinterval = 1
            serverConnected = serverConnection.ServerConnect(True)
            If Not serverConnected Then
                MessageBox.Show(Messages.ServerConnectErrorMessage(), Messages.ServerConnectErrorTitle(), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return result
            End If
            Dim requestText As String = New ServerIfCommon.GetOneOptionLicenseRequest(usingLicenseId, optionId).XmlSerialize()
            Dim retry As Boolean = False
            requestText = AppSettings.Cipher.Encrypt(requestText)
            Do
                Dim response As ServerIfCommon.GetOneOptionLicenseResponse
                Dim responseText As String = ""
                responseText = CType(serverConnection.WebReferences, CommonLibrary.DalvaDex.ServerIF).GetOneOptionLicense(requestText)
                responseText = AppSettings.Cipher.Decrypt(responseText)
                response = CType(ServerIfCommon.GetOneOptionLicenseResponse.XmlDeserialize(responseText), ServerIfCommon.GetOneOptionLicenseResponse)
                result = CShort(response.Ret)
                If Not response.Status Then
                    If CBool(serverConnection.LoginReconect()) Then
                        retry = True
                        Continue Do
                    End If
                    MessageBox.Show(response.ServerMsg, title, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return result
                End If
                If result = 1 Then
                    AppSettings.LicenseInfo.AddOptionLicense(AppSettings.ApplicationId, AppSettings.AppVersion, optionId, response.OptionName)
                Else
                    MessageBox.Show(response.ServerMsg, title, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                retry = False
            Loop While retry
        Else
            result = 1
        End If
        Return result
    End Function

    ''' <summary>
    ''' オプションライセンスの返却
    ''' </summary>
    Friend Function ReturnOptionLicense(ByVal optionId As Integer) As Short
        ' Returns one option license to the server with the current using-license ID and the MAC
        ' addresses. Unlike the acquire methods, a true status with a Ret other than 1 shows no
        ' message.
        Dim result As Short = 0
        Dim title As String = Messages.LicenseTitle()
        serverConnection.ServerRetryinterval = 1
        serverConnected = serverConnection.ServerConnect(True)
        If Not serverConnected Then
            MessageBox.Show(Messages.ServerConnectErrorMessage(), Messages.ServerConnectErrorTitle(), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return result
        Else
            Dim usingLicenseId As Integer = AppSettings.LicenseInfo.GetUsingLicenseId(AppSettings.ApplicationId, AppSettings.AppVersion)
            Dim requestText As String = New ServerIfCommon.ReturnOneOptionLicenseRequest(usingLicenseId, optionId, AppSettings.MacAddress).XmlSerialize()
            Dim retry As Boolean = False
            requestText = AppSettings.Cipher.Encrypt(requestText)
            Do
                Dim response As ServerIfCommon.ReturnOneOptionLicenseResponse
                Dim responseText As String = ""
                responseText = CType(serverConnection.WebReferences, CommonLibrary.DalvaDex.ServerIF).ReturnOneOptionLicense(requestText)
                responseText = AppSettings.Cipher.Decrypt(responseText)
                response = CType(ServerIfCommon.ReturnOneOptionLicenseResponse.XmlDeserialize(responseText), ServerIfCommon.ReturnOneOptionLicenseResponse)
                result = CShort(response.Ret)
                If Not response.Status Then
                    If CBool(serverConnection.LoginReconect()) Then
                        retry = True
                        Continue Do
                    End If
                    MessageBox.Show(response.ServerMsg, title, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return result
                End If
                ' Only a Ret of 1 removes the option from the local record. Other values leave the
                ' local record unchanged.
                If result = 1 Then
                    AppSettings.LicenseInfo.RemoveOptionLicense(AppSettings.ApplicationId, AppSettings.AppVersion, optionId)
                End If
                retry = False
            Loop While retry
            Return result
        End If
    End Function

    ''' <summary>
    ''' ライブアップデートの確認
    ''' </summary>
    Friend Function CheckLiveUpdate(Optional ByVal formType As Integer = 0) As Integer
        ' Returns 1 to continue, 0 when the server status is -4 or below, 2 when the user declines
        ' or cancels, and -52 either after launching the updater or when a required update cannot
        ' be started.
        RestartRequired = False
        ' The updater is copied from the install folder to the personal license path and run from
        ' there. Any copy left from an earlier run is deleted first.
        Dim updaterSource As String = registry.ReadInstallDirectory() & Messages.UpdaterFileName()
        Dim updaterCopy As String = AppConstants.PersonalLicensePath & Messages.UpdaterCopyFileName()
        If File.Exists(updaterCopy) Then
            File.Delete(updaterCopy)
        End If
        ' The local client DLL version text plus 1000 is the value sent to the server. For
        ' example, a text of 15 gives 1015.
        Dim currentVersion As Short = CShort(CInt(Messages.ClientDllVersionText()) + 1000)
        Dim updateStatus As Short = CheckForClientUpdate(currentVersion)
        Dim forced As Boolean = False
        Dim message, title, note As String
        ' Flag files in the personal license path override the server result. The force-update
        ' file sets the status to 1; failing that, the force-error file sets it to -1; and the
        ' skip file sets it to 0 whatever the other two did. File errors are ignored and keep the
        ' status set so far.
        Try
            If File.Exists(AppConstants.PersonalLicensePath & Messages.ForceUpdateFlagFile()) Then
                updateStatus = 1
                forced = True
            ElseIf File.Exists(AppConstants.PersonalLicensePath & Messages.ForceErrorFlagFile()) Then
                updateStatus = -1
                forced = True
            End If
            If File.Exists(AppConstants.PersonalLicensePath & Messages.SkipUpdateFlagFile()) Then
                updateStatus = 0
                forced = True
            End If
        Catch ex As Exception
        End Try
        message = ""
        title = ""
        note = ""

        ' Only a status of 1 or a negative status continues. A status of 0 or above 1 goes
        ' straight to the final return of 1.
        If updateStatus <> 0 AndAlso (updateStatus = 1 Or updateStatus < 0) Then
            ' A status of -4 or below returns 0 without asking the server for the latest version.
            If updateStatus <= -4 Then
                Return 0
            End If
            Dim latestVersion As Short = GetClientDllVersion2()
            ' If the local version is already newer than the server's latest version, nothing is
            ' offered and 1 is returned. Equal versions still continue.
            If currentVersion > latestVersion Then
                Return 1
            End If
            ' The version is shown as thousands and remainder. For example, 2015 gives Fix(2015 /
            ' 1000) = 2 and 2015 Mod 1000 = 15.
            Dim versionText As String = String.Format(Messages.VersionFormat(), Fix(latestVersion / 1000), latestVersion Mod 1000)
            Dim updateSetting As String = Messages.UpdateSetting().Replace(Messages.UpdateSettingMarker(), "")
            ' The updater path runs only when the update setting, with its marker removed, is
            ' non-empty and either a flag file forced the status or the updater file exists.
            ' Otherwise the plain message boxes below are used.
            If (forced Or File.Exists(updaterSource)) And updateSetting <> "" Then
                Dim startUpdate As Boolean = False
                Dim answer As DialogResult = DialogResult.Cancel
                Dim infoText As String = ""
                Dim folderText As String = ""
                Dim requiredText As String = ""
                Dim noticeText As String = Messages.UpdateNoticePrefix() & versionText & Messages.UpdateNoticeSuffix()
                ' When the running copy is not the current install, the install folder is added to
                ' the notice.
                If Not registry.IsCurrentInstall() Then
                    Dim installFolder As String = registry.ReadInstallDirectory()
                    If installFolder <> "" Then
                        folderText = folderText & Messages.MessageSeparator()
                        folderText = folderText & Messages.InstallFolderPrefix() & installFolder & Messages.InstallFolderSuffix()
                    End If
                End If
                ' Status 1 makes the update optional. Yes starts the updater, Cancel returns 2,
                ' and No skips the updater and reaches the final return of 1.
                If updateStatus = 1 Then
                    infoText = noticeText & folderText
                    Using infoForm As New CommonForm.LiveUpdateInfoForm()
                        infoForm.FormType = formType
                        infoForm.InfoType = 2
                        answer = CType(infoForm.Show(infoText), DialogResult)
                    End Using
                    If answer = DialogResult.Yes Then
                        startUpdate = True
                    ElseIf answer = DialogResult.Cancel Then
                        Return 2
                    End If
                ElseIf updateStatus < 0 Then
                    ' A negative status makes the update required. OK or Yes starts the updater;
                    ' any other answer shows a cancel message and returns 2.
                    requiredText = requiredText & Messages.MessageSeparator()
                    requiredText = requiredText & Messages.UpdateRequiredNotice()
                    infoText = noticeText & requiredText & folderText
                    Using infoForm As New CommonForm.LiveUpdateInfoForm()
                        infoForm.FormType = formType
                        infoForm.InfoType = 1
                        answer = CType(infoForm.Show(infoText), DialogResult)
                    End Using
                    If answer = DialogResult.OK Or answer = DialogResult.Yes Then
                        startUpdate = True
                    Else
                        ' formType 0 and 1 choose the cancel wording. Any other value leaves the
                        ' title and note empty, so only the version text is shown.
                        If formType = 0 Then
                            title = Messages.UpdateCanceledMessage()
                            note = Messages.UpdateCanceledNote()
                        ElseIf formType = 1 Then
                            title = Messages.UpdateCanceledMessageAlt()
                            note = ""
                        End If
                        message = title & Messages.VersionPrefix() & versionText & Messages.VersionSuffix() & note
                        MessageBox.Show(message, Messages.UpdateTitle(), MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return 2
                    End If
                End If

                If startUpdate Then
                    '更新プログラムを起動する
                    registry.RegistryKey = AppConstants.StatusName
                    ' Settings under StatusName are written with the executable paths before the
                    ' updater copy is made, overwriting any existing copy, and started. -52 is
                    ' returned with RestartRequired set to True.
                    registry.WriteSettings(True, Application.ExecutablePath, AppSettings.SaveExecutablePath)
                    If Not Directory.Exists(AppConstants.PersonalLicensePath) Then
                        Directory.CreateDirectory(AppConstants.PersonalLicensePath)
                    End If
                    File.Copy(updaterSource, updaterCopy, True)
                    Process.Start(updaterCopy)
                    RestartRequired = True
                    Return -52
                End If
            ElseIf updateStatus = 1 Then
                ' Without the updater, status 1 asks a Yes/No question about the new version. No
                ' returns 2, and Yes continues to the final return of 1.
                message = Messages.NewVersionPrefix() & versionText & Messages.NewVersionSuffix()
                title = Messages.NewVersionTitle()
                If formType = 1 Then
                    message = message.Replace(Messages.NewVersionReplaceFrom(), Messages.NewVersionReplaceTo())
                    title = Messages.NewVersionTitleAlt()
                End If
                If MessageBox.Show(message, title, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    Return 2
                End If
            ElseIf updateStatus < 0 Then
                ' A required update that cannot be started here shows an error and returns -52
                ' with RestartRequired still False.
                message = Messages.UpdateErrorPrefix() & versionText & Messages.VersionSuffix()
                If formType = 1 Then
                    message = message.Replace(Messages.UpdateErrorReplaceFrom(), Messages.UpdateErrorReplaceTo())
                End If
                MessageBox.Show(message, Messages.UpdateErrorTitle(), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return -52
            End If
        End If
        Return 1
    End Function

    ''' <summary>
    ''' ユーザIDの整形
    ''' </summary>
    Friend Sub NormalizeUserId(ByRef userId As String, ByVal usingUserName As String)
        ' Cuts the ID to its first 20 characters, passes it as argument 0 to the UserIdFormat
        ' pattern, and appends usingUserName. For example, a 25-character ID keeps only its first
        ' 20 characters before formatting.
        If userId.Length > 20 Then
            userId = userId.Substring(0, 20)
        End If
        userId = String.Format(Messages.UserIdFormat(), userId)
        userId = userId & usingUserName
    End Sub

    ''' <summary>
    ''' ライセンスログの出力
    ''' </summary>
    Friend Sub WriteLicenseLog(ByVal status As Integer, ByVal optionId As Integer, ByVal note As String, ByVal productName As String, ByVal fileName As String)
        Try
            ' Writes one formatted line to the license log in the personal license path, writing
            ' the header first when the file does not exist yet.
            Dim logPath As String = AppConstants.PersonalLicensePath & Messages.LicenseLogFileName()
            If Not File.Exists(logPath) Then
                CommonForm.CommonClass.SaveTxtFile(logPath, Messages.LicenseLogHeader(), True)
            End If
            Dim runningProcess As String = ""
            ' The logged count is the number of processes that match productName and fileName when
            ' the line is written, followed by the caller's status, option ID and note.
            Dim runningCount As Integer = CommonLibrary.Validation.IsProcessNameRunningEx(productName, fileName, runningProcess)
            CommonForm.CommonClass.SaveTxtFile(logPath, String.Format(Messages.LicenseLogLineFormat(), Now, runningCount, status, optionId, note, productName, fileName), True)
        Catch ex As Exception
            ' Any failure while logging is shown in a message box and not raised to the caller.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' メッセージからライセンス番号を取り出す
    ''' </summary>
    Friend Function ExtractLicenseNumber(ByVal text As String) As Integer
        Dim number As Integer = -1
        Try
            ' startPos is the index of the last character of the start marker, so the number lies
            ' between startPos + 1 and the end marker. For example, with a start marker "[" and an
            ' end marker "]", the text "No.[12]" gives startPos 3, endPos 6 and Substring(4, 2) =
            ' "12".
            Dim startPos As Integer = text.IndexOf(Messages.LicenseNumberStartMarker()) + Messages.LicenseNumberStartMarker().Length - 1
            Dim endPos As Integer = text.IndexOf(Messages.LicenseNumberEndMarker())
            ' Returns -1 when startPos or endPos is not above 0, when they are out of order, or
            ' when the text between them is not a number. In that last case CInt throws and the
            ' exception is caught.
            If startPos > 0 And endPos > 0 And startPos < endPos Then
                number = CInt(text.Substring(startPos + 1, endPos - startPos - 1))
            End If
        Catch ex As Exception
        End Try
        Return number
    End Function

    ''' <summary>
    ''' ライセンス認証(ログイン確認)
    ''' </summary>
    Friend Function ValidateLicenseLogin() As Integer
        ' Follows the same steps as RunLicenseCheck without dialogs or running-process checks.
        ' Returns -54 on a license error, 0 when no license is held or the server return fails, 2
        ' when no connection is made, and 1 after the server confirms the return.
        Dim failure As Integer = 0
        Dim success As Integer = 1
        If AppSettings.LicenseInfo Is Nothing Then
            AppSettings.LicenseInfo = New LicenseManager(AppConstants.SettingsFileName, AppConstants.ExecutableFileName)
        Else
            AppSettings.LicenseInfo = New LicenseManager(AppConstants.SettingsFileName, AppConstants.ExecutableFileName)
            AppSettings.LicenseInfo.ResetCredentials()
            AppSettings.LicenseInfo.LoadApplications()
        End If
        Dim acquireResult As Integer = AppSettings.LicenseInfo.GetUserAppLicense(AppSettings.ApplicationId, AppSettings.AppVersion, AppSettings.PcUniqueCode)
        licenseAcquired = False
        Dim loginRequest As ServerIfCommon.ADLoginRequest
        Select Case acquireResult
            Case 1
                licenseAcquired = True
            Case 0, -1
            Case Is <= -11
                Return -54
        End Select

        If Not licenseAcquired Then
            AppSettings.LicenseInfo.SetLicenseRunning(AppSettings.ApplicationId, AppSettings.AppVersion, False)
            Return failure
        Else
            serverConnection.ServerRetryinterval = 1
            ' ServerConnect is called with False here, where RunLicenseCheck passes True.
            serverConnected = serverConnection.ServerConnect(False)
            AppSettings.LicenseInfo.FindApplication(AppSettings.ApplicationId).FindEntryByVersion(AppSettings.AppVersion)
            If Not serverConnected Then
                AppSettings.LicenseInfo.SetLicenseRunning(AppSettings.ApplicationId, AppSettings.AppVersion, False)
                Return 2
            Else
                AppSettings.UserId = AppSettings.LicenseInfo.UserID
                AppSettings.Password = AppSettings.LicenseInfo.Password
                If serverConnected Then
                    Dim usingLicenseId As Integer = AppSettings.LicenseInfo.GetUsingLicenseId(AppSettings.ApplicationId, AppSettings.AppVersion)
                    loginRequest = New ServerIfCommon.ADLoginRequest(AppSettings.UserId, AppSettings.Password, "", AppSettings.ApplicationId, AppSettings.AppVersion, AppSettings.OriginalFileName, AppSettings.MacAddress, GetClientDllVersion())
                    Dim returnRequest As New ServerIfCommon.ADLicenseReturnRequest()
                    returnRequest.LoginRequest = loginRequest
                    returnRequest.LicenseCode.UsingLicenseID = usingLicenseId
                    returnRequest.LoginRequest.ClientDLLVersion = GetClientDllVersion()
                    NormalizeUserId(returnRequest.LoginRequest.UserID, AppSettings.UsingUserName)
                    Dim requestText As String = returnRequest.XmlSerialize()
                    Dim retry As Boolean = False
                    requestText = AppSettings.Cipher.Encrypt(requestText)
                    Dim returnResponse As ServerIfCommon.ADLicenseReturnResponse
                    ' Uses the same retry handling as RunLicenseCheck: a missing or unreadable
                    ' response counts as a database connection error, and the request is sent
                    ' again only while LoginReconect succeeds.
                    Do
                        Dim responseText As String = ""
                        Try
                            responseText = CType(serverConnection.WebReferences, CommonLibrary.DalvaDex.ServerIF).ADLicenseReturn(requestText)
                            responseText = AppSettings.Cipher.Decrypt(responseText)
                        Catch ex As Exception
                        End Try
                        returnResponse = CType(ServerIfCommon.ADLicenseReturnResponse.XmlDeserialize(responseText), ServerIfCommon.ADLicenseReturnResponse)
                        If returnResponse Is Nothing Then
                            returnResponse = New ServerIfCommon.ADLicenseReturnResponse()
                            returnResponse.LoginResponse = New ServerIfCommon.ADLoginResponse()
                            returnResponse.LoginResponse.SQLServerConErr = True
                        End If
                        If returnResponse.LoginResponse.SQLServerConErr Then
                            If CBool(serverConnection.LoginReconect()) Then
                                retry = True
                                Continue Do
                            End If
                            Return failure
                        End If
                        retry = False
                    Loop While retry

                    ' Only a good login together with a good return marks the license returned.
                    ' Both failure cases clear the running flag and return 0.
                    If returnResponse.LoginResponse.Status Then
                        If returnResponse.LicenseReturnResponse.Status Then
                            AppSettings.LicenseInfo.MarkLicenseReturned(AppSettings.ApplicationId, AppSettings.AppVersion, vpnFlag)
                            AppSettings.LicenseInfo.SetLicenseRunning(AppSettings.ApplicationId, AppSettings.AppVersion, False)
                            Return success
                        Else
                            AppSettings.LicenseInfo.SetLicenseRunning(AppSettings.ApplicationId, AppSettings.AppVersion, False)
                            Return failure
                        End If
                    Else
                        AppSettings.LicenseInfo.SetLicenseRunning(AppSettings.ApplicationId, AppSettings.AppVersion, False)
                        Return failure
                    End If
                Else
                    AppSettings.LicenseInfo.SetLicenseRunning(AppSettings.ApplicationId, AppSettings.AppVersion, False)
                    Return success
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' ログインとオプション情報の取得
    ''' </summary>
    Friend Function LoginAndLoadOptions() As Integer
        ' Returns 3 when the administrator tool is running, any CheckLiveUpdate result other than
        ' 1, 0 on a SOAP fault or an unrecovered database error, -53 on an expired password, and
        ' the server's RetCode on a failed login. It returns 4 after a password warning with no
        ' using-user name, and 1 after copying the login options.
        Dim success As Integer = 1
        Dim regetRequest As New ServerIfCommon.ADLicenseRegetRequest()
        serverConnected = False
        Dim checkRunning As Boolean = True
        Dim loginResponse As ServerIfCommon.ADLoginResponse
        ' The While body runs once. A count of 1 or more for the administrator tool returns 3;
        ' otherwise the loop exits.
        While checkRunning
            Dim runningProcess As String = ""
            If CommonLibrary.Validation.IsProcessNameRunningEx(Messages.AdminToolProductName(), Messages.AdminToolFileName(), runningProcess) >= 1 Then
                Return 3
            End If
            checkRunning = False
            Exit While
        End While

        If AppSettings.LicenseInfo Is Nothing Then
            AppSettings.LicenseInfo = New LicenseManager(AppConstants.SettingsFileName, AppConstants.ExecutableFileName)
        Else
            AppSettings.LicenseInfo = New LicenseManager(AppConstants.SettingsFileName, AppConstants.ExecutableFileName)
            AppSettings.LicenseInfo.ResetCredentials()
            AppSettings.LicenseInfo.LoadApplications()
        End If
        ' The warning flag is stored as the text "0" or "1" and read back with CDbl after the
        ' login loop.
        AppSettings.PasswordWarningFlag = CStr(0)
        AppSettings.UsingUserName = AppSettings.LicenseInfo.UsingUserName
        ' A Nothing using-user name becomes "" so later concatenation in NormalizeUserId and the
        ' empty-name test work on a string.
        If AppSettings.UsingUserName = Nothing Then
            AppSettings.UsingUserName = ""
        End If
        AppSettings.LicenseInfo.UserLicenseAdministerRunning = False
        loginResponse = Nothing
        Do
            AppSettings.LoginId = AppSettings.UserId
            ' The entered ID is matched first against the stored short ID, then against the stored
            ' long ID. The match decides which stored value fills the other field. For example,
            ' entering the long ID keeps the stored short ID as UserId, while an unknown ID is
            ' used for both fields.
            If AppSettings.LoginId = AppSettings.LicenseInfo.UserID Then
                AppSettings.LoginId = AppSettings.LoginId
                AppSettings.UserId = AppSettings.LoginId
                AppSettings.UserLongId = AppSettings.LicenseInfo.UserLongID
            ElseIf AppSettings.LoginId = AppSettings.LicenseInfo.UserLongID Then
                AppSettings.LoginId = AppSettings.LoginId
                AppSettings.UserId = AppSettings.LicenseInfo.UserID
                AppSettings.UserLongId = AppSettings.LoginId
            Else
                AppSettings.LoginId = AppSettings.LoginId
                AppSettings.UserId = AppSettings.LoginId
                AppSettings.UserLongId = AppSettings.LoginId
            End If
            ' A failed connection does not stop the method. The live-update check still runs, and
            ' only the login below is skipped.
            serverConnected = serverConnection.ServerConnect(False)
            If Not serverConnected Then
                Dim expectContinue As Boolean = serverConnection.ChangeExpect100ContinueFlg
            End If
            ' Any update result other than 1, such as 2 for a declined update or -52 after
            ' launching the updater, is returned at once.
            Dim updateCheck As Integer = CheckLiveUpdate(0)
            If updateCheck <> 1 Then
                Return updateCheck
            End If
            If serverConnected Then
                loginRequest = New ServerIfCommon.ADLoginRequest(AppSettings.UserId, AppSettings.Password, AppSettings.DomainName, AppSettings.ApplicationId, AppSettings.AppVersion, AppSettings.OriginalFileName, AppSettings.MacAddress, GetClientDllVersion())
                ' UsingLicenseNumberChkFlag is set only on this login request, not on the return
                ' requests elsewhere in the class.
                loginRequest.UsingLicenseNumberChkFlag = True
                NormalizeUserId(loginRequest.UserID, AppSettings.UsingUserName)
                Dim requestText As String = loginRequest.XmlSerialize()
                Dim retry As Boolean = False
                requestText = AppSettings.Cipher.Encrypt(requestText)
                Do
                    Dim responseText As String = ""
                    ' Only a SoapException is caught here, and it returns 0. Other exceptions from
                    ' the call reach the caller.
                    Try
                        responseText = CType(serverConnection.WebReferences, CommonLibrary.DalvaDex.ServerIF).ADLogin(requestText)
                    Catch ex As System.Web.Services.Protocols.SoapException
                        Return 0
                    End Try
                    responseText = AppSettings.Cipher.Decrypt(responseText)
                    loginResponse = CType(ServerIfCommon.ADLoginResponse.XmlDeserialize(responseText), ServerIfCommon.ADLoginResponse)
                    If Not loginResponse.SQLServerConErr Then
                        Dim loginRetCode As Integer = loginResponse.RetCode
                    End If
                    If loginResponse.SQLServerConErr Then
                        If CBool(serverConnection.LoginReconect()) Then
                            retry = True
                            Continue Do
                        End If
                        Return 0
                    End If
                    retry = False
                Loop While retry
                ' A successful login must still pass VerifyPassword, and an expired password
                ' returns -53. A warning marker in the server message sets the warning flag.
                If loginResponse.Status Then
                    If Not VerifyPassword() Then
                        Return -53
                    End If
                    If loginResponse.ServerMsg.Contains(Messages.PasswordWarningMarker()) Then
                        AppSettings.PasswordWarningFlag = CStr(1)
                    End If
                    ExtractLicenseNumber(loginResponse.ServerMsg)
                    Exit Do
                End If
                ' A failed login returns the server's RetCode directly, so callers receive server
                ' codes as well as this method's own values.
                Return loginResponse.RetCode
            End If
        Loop While Not VerifyPassword()

        ' With a password warning and no using-user name, the empty name is stored in the manager
        ' and 4 is returned. Without a warning, UsingUserName is cleared.
        If CDbl(AppSettings.PasswordWarningFlag) = 1 Then
            If AppSettings.UsingUserName = "" Then
                '使用者未登録
                AppSettings.LicenseInfo.UsingUserName = AppSettings.UsingUserName
                Return 4
            End If
        Else
            AppSettings.UsingUserName = ""
        End If

        ' Clear empties the old list before the reference is replaced by the options from the
        ' login response.
        AppSettings.LoginOptions.Clear()
        AppSettings.LoginOptions = loginResponse.Options
        Return success
    End Function

    ''' <summary>
    ''' オプションライセンスの取得(ログイン確認なし)
    ''' </summary>
    Friend Function AcquireOptionLicense(ByVal optionId As Integer) As Integer
        ' A version of RequestOptionLicense without dialogs. Returns 3 when no connection is made,
        ' otherwise the server's Ret, and records the option locally only when Ret is 1.
        Dim result As Integer = 0
        serverConnection.ServerRetryinterval = 1
        serverConnected = serverConnection.ServerConnect(False)
        If Not serverConnected Then
            Return 3
        Else
            Dim usingLicenseId As Integer = AppSettings.LicenseInfo.GetUsingLicenseId(AppSettings.ApplicationId, AppSettings.AppVersion)
            Dim requestText As String = New ServerIfCommon.GetOneOptionLicenseRequest(usingLicenseId, optionId).XmlSerialize()
            Dim retry As Boolean = False
            requestText = AppSettings.Cipher.Encrypt(requestText)
            Do
                Dim response As ServerIfCommon.GetOneOptionLicenseResponse
                Dim responseText As String = ""
                responseText = CType(serverConnection.WebReferences, CommonLibrary.DalvaDex.ServerIF).GetOneOptionLicense(requestText)
                responseText = AppSettings.Cipher.Decrypt(responseText)
                response = CType(ServerIfCommon.GetOneOptionLicenseResponse.XmlDeserialize(responseText), ServerIfCommon.GetOneOptionLicenseResponse)
                result = response.Ret
                ' On a false status the request is sent again after a successful reconnect.
                ' Otherwise Ret is returned without any local change.
                If Not response.Status Then
                    If CBool(serverConnection.LoginReconect()) Then
                        retry = True
                        Continue Do
                    End If
                    Return result
                End If
                If result = 1 Then
                    AppSettings.LicenseInfo.AddOptionLicense(AppSettings.ApplicationId, AppSettings.AppVersion, optionId, response.OptionName)
                End If
                retry = False
            Loop While retry
            Return result
        End If
    End Function

    ''' <summary>
    ''' オプションライセンスの返却(ログイン確認なし)
    ''' </summary>
    Friend Function ReleaseOptionLicense(ByVal optionId As Integer) As Integer
        ' A version of ReturnOptionLicense without dialogs. Returns 3 when no connection is made,
        ' otherwise the server's Ret, and a Ret of 1 removes the option locally.
        Dim result As Integer = 0
        serverConnection.ServerRetryinterval = 1
        serverConnected = serverConnection.ServerConnect(False)
        If Not serverConnected Then
            Return 3
        Else
            Dim usingLicenseId As Integer = AppSettings.LicenseInfo.GetUsingLicenseId(AppSettings.ApplicationId, AppSettings.AppVersion)
            Dim requestText As String = New ServerIfCommon.ReturnOneOptionLicenseRequest(usingLicenseId, optionId, AppSettings.MacAddress).XmlSerialize()
            Dim retry As Boolean = False
            requestText = AppSettings.Cipher.Encrypt(requestText)
            Do
                Dim responseText As String = ""
                responseText = CType(serverConnection.WebReferences, CommonLibrary.DalvaDex.ServerIF).ReturnOneOptionLicense(requestText)
                responseText = AppSettings.Cipher.Decrypt(responseText)
                Dim response As ServerIfCommon.ReturnOneOptionLicenseResponse = CType(ServerIfCommon.ReturnOneOptionLicenseResponse.XmlDeserialize(responseText), ServerIfCommon.ReturnOneOptionLicenseResponse)
                result = response.Ret
                If Not response.Status Then
                    If CBool(serverConnection.LoginReconect()) Then
                        retry = True
                        Continue Do
                    End If
                    Return result
                End If
                If result = 1 Then
                    AppSettings.LicenseInfo.RemoveOptionLicense(AppSettings.ApplicationId, AppSettings.AppVersion, optionId)
                End If
                retry = False
            Loop While retry
            Return result
        End If
    End Function

    ''' <summary>
    ''' クライアントDLLの更新要否確認
    ''' </summary>
    Friend Function VerifyClientDllUpdate(Optional ByVal formType As Integer = 0) As Integer
        Dim result As Integer
        ' Uses the same version value as CheckLiveUpdate. Any negative server result maps to -52,
        ' while 0 (including no connection), 1 and any other value map to 1.
        Dim currentVersion As Short = CShort(CInt(Messages.ClientDllVersionText()) + 1000)
        If CheckForClientUpdate(currentVersion) < 0 Then
            result = -52
        Else
            result = 1
        End If
        Return result
    End Function

    ''' <summary>
    ''' 使用可能なオプションリストの設定
    ''' </summary>
    Friend Function LoadAvailableOptions() As Integer
        ' AvailableOptions is cleared first, so on a -10 or -11 return the list stays empty.
        ' Availability is tested the same way as in ObtainOptionLicense.
        AppSettings.AvailableOptions.Clear()
        Dim manager As New LicenseManager(AppConstants.SettingsFileName, AppConstants.ExecutableFileName)
        Dim entry As LicenseManager.ApplicationLicense.LicenseEntry = manager.FindLicenseEntry(AppSettings.ApplicationId, AppSettings.AppVersion)
        If entry IsNot Nothing Then
            manager.RefreshApplication(CInt(AppSettings.ApplicationId), CInt(AppSettings.AppVersion))
            Dim available As Object = False
            For Each appLicense As LicenseManager.ApplicationLicense In manager.Applications
                If AppSettings.ApplicationId = -1 OrElse AppSettings.ApplicationId = appLicense.ApplicationID Then
                    For Each versionEntry As LicenseManager.ApplicationLicense.LicenseEntry In appLicense.LicenseEntries
                        If AppSettings.AppVersion <> -1 AndAlso AppSettings.AppVersion = versionEntry.Version Then
                            If versionEntry.AvailableFlag Then
                                available = True
                            End If
                        End If
                    Next
                End If
            Next
            If available = False Then
                Return -11
            End If
        Else
            Return -10
        End If

        'オプション設定を取得
        For Each optionEntry As LicenseManager.ApplicationLicense.LicenseOption In entry.Options
            ' Only options with an ID above 0 are copied, each as a new Option object that carries
            ' the ID and the name.
            If optionEntry.OptionId > 0 Then
                Dim newOption As New ServerIfCommon.[Option]()
                newOption.OptionID = optionEntry.OptionId
                newOption.OptionName = optionEntry.OptionName
                AppSettings.AvailableOptions.Add(newOption)
            End If
        Next
        Return 1
    End Function

End Class
