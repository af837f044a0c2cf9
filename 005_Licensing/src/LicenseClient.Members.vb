''' <summary>
''' ClientDllIf とライセンス画面が呼ぶ入口（処理は LicenseClient の既存の関数が行う）
''' </summary>
Partial Friend Class LicenseClient

    ''' <summary>
    ''' クライアントDLLのバージョン（サーバーから取得）
    ''' </summary>
    Friend Function GetClientDllVersion() As Short
        Return GetClientDllVersion2()
    End Function

    ''' <summary>
    ''' ライセンス認証：ログインしてオプション情報を取得する（1:成功）
    ''' </summary>
    Friend Function SendToServerExpandedAttestLicenseRequest() As Integer
        Dim result As Integer = LoginAndLoadOptions()
        If result = 1 Then
            AppSettings.ResponseOptions = AppSettings.LoginOptions
            AppSettings.UserName = AppSettings.LicenseInfo.UserName
        End If
        Return result
    End Function

    ''' <summary>
    ''' ライセンス再取得（ログイン確認）
    ''' </summary>
    Friend Function RegetLicense() As Integer
        Return ValidateLicenseLogin()
    End Function

    ''' <summary>
    ''' ライセンス返却
    ''' </summary>
    Friend Function LicenseReturn() As Integer
        Return RunLicenseCheck()
    End Function

    Friend Function CheckLicenseReGet() As Boolean
        Return RegetLicense() = 1
    End Function

    ''' <summary>
    ''' このアプリケーション・バージョンの使用権がない
    ''' </summary>
    Friend ReadOnly Property IsLicenseNone As Boolean
        Get
            Return AppSettings.LicenseInfo Is Nothing OrElse AppSettings.LicenseInfo.GetUserAppLicense(AppSettings.ApplicationId, AppSettings.AppVersion, AppSettings.PcUniqueCode) <> 1
        End Get
    End Property

    ''' <summary>
    ''' 認証応答のオプション数
    ''' </summary>
    Friend Function ResponseOption() As Short
        Return CShort(ResponseOptionNum())
    End Function

    ''' <summary>
    ''' 認証応答の index 番目のオプションID
    ''' </summary>
    Friend Function ResponseOption(ByVal index As Integer) As Short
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
        Return If(AppSettings.ResponseOptions Is Nothing, 0, AppSettings.ResponseOptions.Where(Function(o) o.Usable).Count())
    End Function

    Friend Function ResponseOptionNum() As Integer
        Return If(AppSettings.ResponseOptions Is Nothing, 0, AppSettings.ResponseOptions.Count)
    End Function

    ''' <summary>
    ''' 最初の使用可オプションのID（なければ -1）
    ''' </summary>
    Friend Function ResponseOptionID() As Integer
        Dim usable As ServerIfCommon.Option = If(AppSettings.ResponseOptions, New List(Of ServerIfCommon.Option)).FirstOrDefault(Function(o) o.Usable)
        Return If(usable Is Nothing, -1, usable.OptionID)
    End Function

    Friend Function ReadIDUnit(ByVal optionId As Integer) As Integer
        Return ResponseIDUnit(AppSettings.ResponseOptions.FindIndex(Function(o) o.OptionID = optionId))
    End Function

    Friend Function ReadCertificationLevel(ByVal optionId As Integer) As Integer
        Return ResponseCertificationLevel(AppSettings.ResponseOptions.FindIndex(Function(o) o.OptionID = optionId))
    End Function

    ''' <summary>
    ''' 拡張レベル（使用可のオプション数）
    ''' </summary>
    Friend Function GetExpansionLevel() As Integer
        Return ResponseCertificationNum()
    End Function

End Class
