''' <summary>
''' ClientDllIf とライセンス画面が呼ぶ入口（ライセンスの要求・再取得、サーバーに接続できないときの認証、アプリケーション情報）
''' </summary>
Partial Friend Class LicenseClient

    ''' <summary>
    ''' 認証のログイン要求（LoginAndLoadOptions が作り、ライセンス要求が使う）
    ''' </summary>
    Private loginRequest As ServerIfCommon.ADLoginRequest
    ''' <summary>
    ''' 認証したライセンスの保守終了日と情報（アプリケーション情報画面に表示する）
    ''' </summary>
    Private grantedMaintenanceEnd As Date
    ''' <summary>
    ''' Starts empty. AcceptLicense replaces it with the server's list, which may be Nothing, and
    ''' AttestLocalLicense resets it to an empty list.
    ''' </summary>
    Private grantedInformation As New List(Of String)

    ''' <summary>
    ''' このクライアントDLLのバージョン（各要求に載せる）
    ''' </summary>
    Friend Function GetClientDllVersion() As Short
        ' ClientVersion is a UShort, so values above 32767 make CShort throw OverflowException.
        Return CShort(AppSettings.ClientVersion)
    End Function

    ''' <summary>
    ''' ライセンス認証（1:成功）：サーバーに接続できればログインしてライセンスを要求する。
    ''' 接続できなければこのPCのライセンスを使う。メッセージ表示時は成功後にアプリケーション情報を表示する。
    ''' </summary>
    Friend Function SendToServerExpandedAttestLicenseRequest() As Integer
        Dim result As Integer
        ' This is set before each connection attempt, so ServerConnect uses a retry interval of 1.
        serverConnection.ServerRetryinterval = 1
        ' Order matters here. RequestLicense uses loginRequest, which only LoginAndLoadOptions
        ' fills, so RequestLicense runs only after a successful login.
        If serverConnection.ServerConnect(False) Then
            result = LoginAndLoadOptions()
            If result = 1 Then
                result = RequestLicense()
            End If
        Else
            ' A failed connection falls back to the license stored on this PC instead of failing
            ' outright.
            result = AttestLocalLicense()
        End If
        ' A successful result can still become 2 if the user ends the information form without
        ' confirming. In quiet mode, 1 is returned directly.
        If result = 1 AndAlso Not MessageBox.Quiet Then
            result = ShowApplicationInfo()
        End If
        Return result
    End Function

    ''' <summary>
    ''' ライセンス要求（ログイン要求とホストが登録したオプション）。取得したライセンスをこのPCのライセンスとして保存する（1:取得 0:失敗）
    ''' </summary>
    Friend Function RequestLicense() As Integer
        ' The options sent are the host-registered entries from OptionInfoList, not options the
        ' server returned earlier.
        Dim request As New ServerIfCommon.ADLicenseRequest() With {.LoginRequest = loginRequest}
        For Each info As AppSettings.OptionInfoStructure In AppSettings.OptionInfoList
            request.Options.Add(New ServerIfCommon.[Option](CByte(info.ID), info.Name, True, info.Type))
        Next
        Dim response As ServerIfCommon.ADLicenseResponse
        ' The request is resent while NeedsReconnect returns True, which happens when there is no
        ' parsable response or an SQL Server connection error and a reconnect then succeeds. A
        ' failed reconnect ends the loop with the last response.
        Do
            response = ServerIfCommon.ADLicenseResponse.XmlDeserialize(Exchange(Function(text) ServerIF.ADLicenseRequest(text), request.XmlSerialize()))
        Loop While NeedsReconnect(If(response Is Nothing, Nothing, response.LoginResponse))
        ' A Nothing response returns 0 without a message; a refusal shows its message inside
        ' AcceptLicense.
        If response Is Nothing OrElse Not AcceptLicense(response.Status, response.LoginResponse, response.ServerMsg, response.LicenseCode, response.Information) Then
            Return 0
        End If
        AppSettings.UserName = response.LoginResponse.UserName
        ' The IDs and name come from the server's login response, while the password already held
        ' is kept.
        UpdateUserCredentials(response.LoginResponse.UserID, response.LoginResponse.UserLongID, AppSettings.Password, response.LoginResponse.UserName)
        Return 1
    End Function

    ''' <summary>
    ''' ライセンス再取得（1:再取得 0:失敗。失敗してもこのPCのライセンスはそのまま）
    ''' </summary>
    Friend Function RegetLicense() As Integer
        ' The manager is created on demand, so re-acquisition works even if nothing has loaded the
        ' license settings yet.
        If AppSettings.LicenseInfo Is Nothing Then
            AppSettings.LicenseInfo = New LicenseManager(AppConstants.SettingsFileName, AppConstants.ExecutableFileName)
        End If
        serverConnection.ServerRetryinterval = 1
        If Not serverConnection.ServerConnect(False) Then
            ' The message is suppressed in quiet mode, but 0 is returned either way.
            MessageBox.Show(Messages.ServerConnectErrorMessage(), Messages.ServerConnectErrorTitle(), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 0
        End If
        ' When credentials were saved with the license, they take precedence over the ones
        ' currently held.
        If AppSettings.LicenseInfo.UserID <> "" Then
            AppSettings.UserId = AppSettings.LicenseInfo.UserID
            AppSettings.Password = AppSettings.LicenseInfo.Password
        End If
        ' This is Nothing when there is no stored entry for this application and version, and the
        ' request then carries UsingLicenseID 0.
        Dim entry As LicenseManager.ApplicationLicense.LicenseEntry = AppSettings.LicenseInfo.FindLicenseEntry(AppSettings.ApplicationId, AppSettings.AppVersion)
        Dim request As New ServerIfCommon.ADLicenseRegetRequest()
        request.LoginRequest = New ServerIfCommon.ADLoginRequest(AppSettings.UserId, AppSettings.Password, "", AppSettings.ApplicationId, AppSettings.AppVersion, AppSettings.OriginalFileName, AppSettings.MacAddress, GetClientDllVersion())
        NormalizeUserId(request.LoginRequest.UserID, AppSettings.UsingUserName)
        request.LicenseCode = New ServerIfCommon.LicenseCode() With {.UsingLicenseID = If(entry Is Nothing, 0, entry.UsingLicenseId)}
        Dim response As ServerIfCommon.ADLicenseRegetResponse
        Do
            response = ServerIfCommon.ADLicenseRegetResponse.XmlDeserialize(Exchange(Function(text) ServerIF.ADLicenseReget(text), request.XmlSerialize()))
        Loop While NeedsReconnect(If(response Is Nothing, Nothing, response.LoginResponse))
        ' A failure leaves the stored license untouched, because only AcceptLicense saves, and
        ' only when the license is granted.
        Return If(response IsNot Nothing AndAlso AcceptLicense(response.Status, response.LoginResponse, response.ServerMsg, response.LicenseCode, response.Information), 1, 0)
    End Function

    Private ReadOnly Property ServerIF As CommonLibrary.DalvaDex.ServerIF
        Get
            ' WebReferences must hold a DalvaDex.ServerIF; any other type makes CType throw
            ' InvalidCastException.
            Return CType(serverConnection.WebReferences, CommonLibrary.DalvaDex.ServerIF)
        End Get
    End Property

    ''' <summary>
    ''' 要求を暗号化して送り、復号した応答を返す（通信できないときは空）
    ''' </summary>
    Private Function Exchange(ByVal send As Func(Of String, String), ByVal requestText As String) As String
        Try
            ' Both directions go through the shared Cipher. Any exception, whether from transport,
            ' Base64, padding or a Cipher still Nothing, yields an empty string. XmlDeserialize
            ' then turns that into Nothing, which NeedsReconnect treats as no response.
            Return AppSettings.Cipher.Decrypt(send(AppSettings.Cipher.Encrypt(requestText)))
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' 応答がない・DB接続エラーのとき再接続する（再接続できたら True：送り直す）
    ''' </summary>
    Private Function NeedsReconnect(ByVal response As ServerIfCommon.ADLoginResponse) As Boolean
        ' A parsed response without an SQL Server error needs no retry.
        If response IsNot Nothing AndAlso Not response.SQLServerConErr Then
            Return False
        End If
        ' Otherwise LoginReconect decides: True resends the same request, and False stops the
        ' loop.
        Return CBool(serverConnection.LoginReconect())
    End Function

    ''' <summary>
    ''' 取得・再取得の応答：取得ならライセンスをこのPCのライセンスとして保存し、ホストが読む値にする（True）。
    ''' 拒否ならサーバーのメッセージを示す（False）
    ''' </summary>
    Private Function AcceptLicense(ByVal granted As Boolean, ByVal login As ServerIfCommon.ADLoginResponse, ByVal serverMessage As String, ByVal code As ServerIfCommon.LicenseCode, ByVal information As List(Of String)) As Boolean
        ' Without a login part the exchange produced nothing usable, and no message is shown.
        If login Is Nothing Then
            Return False
        End If
        ' Both the overall status and the login status must be True.
        If Not (granted AndAlso login.Status) Then
            ' The response's own message is shown if it has one; if it is empty, the login message
            ' is used. For example, an empty ServerMsg and a login.ServerMsg of "X" shows X.
            ShowRefusal(If(String.IsNullOrEmpty(serverMessage), login.ServerMsg, serverMessage))
            Return False
        End If
        ' The license is saved before the shared settings change, so the stored license and the
        ' values the host reads describe the same grant.
        AppSettings.LicenseInfo.SaveLicense(AppSettings.ApplicationId, AppSettings.AppVersion, AppSettings.OriginalFileName, code, AppSettings.ApplicationName)
        AppSettings.LicenseForm = CByte(code.LicenseForm)
        AppSettings.ExpirationDate = code.LicenseExpire
        ' This replaces the previous option list outright, and the Response functions below read
        ' this list.
        AppSettings.ResponseOptions = code.OptionList
        grantedMaintenanceEnd = code.MaintenanceEndDate
        grantedInformation = information
        Return True
    End Function

    ''' <summary>
    ''' サーバーの拒否を表示する
    ''' </summary>
    Private Sub ShowRefusal(ByVal serverMessage As String)
        ' For an application named "App" with a server message, the text is "App", the
        ' not-acquired text, the separator and the server message, in that order. With an empty
        ' server message, only the first two parts appear.
        Dim message As String = AppSettings.ApplicationName & Messages.LicenseNotAcquiredMessage()
        If serverMessage <> "" Then
            message = message & Messages.MessageSeparator() & serverMessage
        End If
        MessageBox.Show(message, Messages.LicenseTitle(), MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' サーバーに接続できないときの認証：このPCのライセンスを使う。ないときは、メッセージ表示時に限り
    ''' ライセンスコード画面で受け付けたコードをこのPCのライセンスにする（1:成功 0:失敗）
    ''' </summary>
    Private Function AttestLocalLicense() As Integer
        If InitializeLicenseInfo() <> 1 Then
            ' With dialogs suppressed there is no way to enter a code, so the method fails at
            ' once.
            If MessageBox.Quiet Then
                Return 0
            End If
            Using dialog As New LicenseDialog() With {.AppName = AppSettings.ApplicationName}
                dialog.ShowDialog()
                ' EndCode 1 is the only accepted outcome; any other way of closing returns 0
                ' without saving.
                If dialog.EndCode <> 1 Then
                    Return 0
                End If
                AppSettings.LicenseInfo.SaveLicense(dialog.ManualLicenseCode, AppSettings.ApplicationName)
            End Using
            ' The license is re-checked after saving, so a code that does not produce a valid
            ' license still fails.
            If InitializeLicenseInfo() <> 1 Then
                Return 0
            End If
        End If
        ' There is no Nothing check here: InitializeLicenseInfo returning 1 is taken to mean an
        ' entry exists for this ID and version.
        Dim entry As LicenseManager.ApplicationLicense.LicenseEntry = AppSettings.LicenseInfo.FindLicenseEntry(AppSettings.ApplicationId, AppSettings.AppVersion)
        AppSettings.LicenseForm = CByte(entry.LicenseForm)
        AppSettings.ExpirationDate = entry.LicenseExpirationDate
        AppSettings.UserName = AppSettings.LicenseInfo.UserName
        ' Only options whose Status is True are carried over, and every one of them is marked
        ' usable; entries with a False Status are dropped rather than listed as unusable.
        AppSettings.ResponseOptions = entry.Options.Where(Function(o) o.Status).Select(Function(o) New ServerIfCommon.[Option](o.OptionId, o.OptionName, True)).ToList()
        grantedMaintenanceEnd = entry.MaintenanceEndDate
        ' No server information is available offline, so the information box stays empty.
        grantedInformation = New List(Of String)
        Return 1
    End Function

    ''' <summary>
    ''' 認証したライセンスのアプリケーション情報を表示する（1:起動 2:アプリケーション終了）
    ''' </summary>
    Private Function ShowApplicationInfo() As Integer
        ownerForm = New LicenseForm()
        ownerForm.AppNameTextBox.Text = AppSettings.ApplicationName
        ownerForm.UserNameTextBox.Text = AppSettings.UserName
        ownerForm.ExpirationDateTextBox.Text = AppSettings.ExpirationDate.ToShortDateString()
        ownerForm.MaintenanceEndDateTextBox.Text = grantedMaintenanceEnd.ToShortDateString()
        ' grantedInformation may be Nothing when the server sent no list. Substituting an empty
        ' list keeps String.Join from throwing.
        ownerForm.InfoTextBox.Text = String.Join(Messages.ItemSeparator(), If(grantedInformation, New List(Of String)))
        ownerForm.ShowDialog()
        ' Any EndCode other than 1, including closing the window, maps to 2.
        Return If(ownerForm.EndCode = 1, 1, 2)
    End Function

    ''' <summary>
    ''' ライセンス返却
    ''' </summary>
    Friend Function LicenseReturn() As Integer
        ' Passes RunLicenseCheck's result through unchanged.
        Return RunLicenseCheck()
    End Function

    Friend Function CheckLicenseReGet() As Boolean
        ' Turns RegetLicense's 1 or 0 into True or False.
        Return RegetLicense() = 1
    End Function

    ''' <summary>
    ''' このアプリケーション・バージョンの使用権がない
    ''' </summary>
    Friend ReadOnly Property IsLicenseNone As Boolean
        Get
            ' When LicenseInfo is Nothing, this counts as no license, and GetUserAppLicense is not
            ' called.
            Return AppSettings.LicenseInfo Is Nothing OrElse AppSettings.LicenseInfo.GetUserAppLicense(AppSettings.ApplicationId, AppSettings.AppVersion, AppSettings.PcUniqueCode) <> 1
        End Get
    End Property

    ''' <summary>
    ''' 認証応答のオプション数
    ''' </summary>
    Friend Function ResponseOption() As Short
        ' Counts every returned option, usable or not, and gives 0 when the list is Nothing.
        Return CShort(ResponseOptionNum())
    End Function

    ''' <summary>
    ''' 認証応答の index 番目のオプションID
    ''' </summary>
    Friend Function ResponseOption(ByVal index As Integer) As Short
        ' ResponseOptions must be set and index must lie between 0 and ResponseOption() - 1;
        ' otherwise the list access throws.
        Return AppSettings.ResponseOptions(index).OptionID
    End Function

    ''' <summary>
    ''' index 番目のオプションの単位（オプションタイプ）
    ''' </summary>
    Friend Function ResponseIDUnit(ByVal index As Integer) As Short
        Return CShort(AppSettings.ResponseOptions(index).OptionType)
    End Function

    ''' <summary>
    ''' index 番目のオプションの認証レベル（1:使用可 0:不可）
    ''' </summary>
    Friend Function ResponseCertificationLevel(ByVal index As Integer) As Short
        Return CShort(If(AppSettings.ResponseOptions(index).Usable, 1, 0))
    End Function

    ''' <summary>
    ''' 使用可のオプション数
    ''' </summary>
    Friend Function ResponseCertificationNum() As Integer
        ' For example, three returned options of which two are usable give 2 here and 3 from
        ' ResponseOptionNum.
        Return If(AppSettings.ResponseOptions Is Nothing, 0, AppSettings.ResponseOptions.Where(Function(o) o.Usable).Count())
    End Function

    Friend Function ResponseOptionNum() As Integer
        Return If(AppSettings.ResponseOptions Is Nothing, 0, AppSettings.ResponseOptions.Count)
    End Function

    ''' <summary>
    ''' 最初の使用可オプションのID（なければ -1）
    ''' </summary>
    Friend Function ResponseOptionID() As Integer
        ' An empty substitute list covers Nothing, so both "no list" and "no usable option" give
        ' -1.
        Dim usable As ServerIfCommon.Option = If(AppSettings.ResponseOptions, New List(Of ServerIfCommon.Option)).FirstOrDefault(Function(o) o.Usable)
        Return If(usable Is Nothing, -1, usable.OptionID)
    End Function

    Friend Function ReadIDUnit(ByVal optionId As Integer) As Integer
        ' FindIndex returns -1 for an optionId that is not in the list, and indexing at -1 throws
        ' ArgumentOutOfRangeException. optionId must therefore be one of the returned options;
        ' ReadCertificationLevel below has the same requirement.
        Return ResponseIDUnit(AppSettings.ResponseOptions.FindIndex(Function(o) o.OptionID = optionId))
    End Function

    Friend Function ReadCertificationLevel(ByVal optionId As Integer) As Integer
        Return ResponseCertificationLevel(AppSettings.ResponseOptions.FindIndex(Function(o) o.OptionID = optionId))
    End Function

    ''' <summary>
    ''' 拡張レベル（使用可のオプション数）
    ''' </summary>
    Friend Function GetExpansionLevel() As Integer
        ' The expansion level is just the usable-option count, so it is 0 before any license is
        ' accepted.
        Return ResponseCertificationNum()
    End Function

End Class
