Option Strict On

Imports Microsoft.Win32
Imports CommonLibrary
Imports ServerIfCommon

''' <summary>
''' Constants are fixed at compile time. The Shared ReadOnly fields below are computed once, when
''' AppConstants is first used, from the Messages helpers and the current user's special folders, so
''' later Messages results do not change them.
''' </summary>
Friend Class AppConstants
    Inherits LogConstants
    '------------------------------------------------------------
    ' アプリケーション共通情報の定義
    '------------------------------------------------------------

    Friend Const VersionMajor As String = "28"               ' プロダクト内のバージョン
    Friend Const VersionMinor As String = "15"               ' サブバージョン（NETCobolビルド番号）
    Friend Const BuildDate As Integer = 20200423

    Friend Const CompanyShortName As String = "ＳＣＮＰ"                  ' クライアント プロダクト名
    Friend Const CompanyName As String = "（株）サンプル技研"             ' 会社名
    Friend Const CompanyCode As String = "ＸＺ"                           ' 略称
    Friend Const CopyrightNotice As String = "Copyright (C) （株）サンプル技研 2010"  ' 著作権情報

    Friend Const SupportPhone As String = "00-0000-0000"
    Friend Const SupportFax As String = "00-0000-0001"

    Friend Const ProductTitle As String = "ユーザライセンス管理ツール"
    Friend Const ExecutableName As String = "UserLicenseAdminister.exe"  ' ユーザライセンス管理ツール起動実行プロセス

    Friend Const ClientAppName As String = "EvvavoClient"
    Friend Const ClientInstallerName As String = ClientAppName + ".msi"
    Friend Const LiveUpdateExeName As String = "ClientDllLiveUpdate.exe"

    Friend Const UpdateAppName As String = "EvvavoClientUpdate"
    Friend Const UpdateInstallerName As String = UpdateAppName + ".msi"

    ''' <summary>
    ''' Both &amp; and + concatenate here because every operand is a String constant, so the
    ''' download address ends with the same installer name as UpdateInstallerName.
    ''' </summary>
    Friend Const UpdateDownloadUrl As String = "http://update.example/liveupdate/evvavo/" & UpdateAppName + ".msi"

    ' ランチャーセットアップID [Media] で作ったＩＤをセットする
    Friend Const ClientProductGuid As String = "d4cfdaec-48cc-4019-8b32-47dbc2524821"
    ' クライアント　セットアップＩＤ
    Friend Const UpdateProductGuid As String = "c8fa93d5-b9bb-469a-b688-71a6bd1d3a24"
    ' クライアント　フォルダーＩＤ
    Friend Const LicenseProductGuid As String = "aa6382a0-b181-4cfd-8a92-4d34505e8191"

    Friend Const MagicByte As Byte = &HAA           ' 固定
    Friend Const MinorFormat As Integer = 2
    Friend Const RetryLimit As Integer = 10
    Friend Const DefaultFlag As Integer = 1

    ' インストール情報
    Friend Shared ReadOnly InstallDirectory As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & Messages.InstallFolder()      ' プログラムファイル 
    Friend Shared ReadOnly SettingsFileName As String = Messages.SettingsFile()
    Friend Shared ReadOnly ExecutableFileName As String = Messages.ExecutableFile()
    Friend Shared ReadOnly IsTrialMode As Boolean = False
    Friend Shared ReadOnly LicenseFileName As String = Messages.LicenseFile()
    ''' <summary>
    ''' The special folder path and the Messages segment are joined with &amp; and no separator of
    ''' their own, so the Messages value has to carry its leading separator. The same holds for
    ''' InstallDirectory and PersonalDataPath.
    ''' </summary>
    Friend Shared ReadOnly PersonalLicensePath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal) & Messages.PersonalLicenseFile()
    Friend Shared ReadOnly LogFileName As String = Messages.LogFile()
    Friend Shared ReadOnly LogFilePath As String = Messages.LogPath()
    Friend Shared ReadOnly BackupFileName As String = Messages.BackupFile()
    Friend Shared ReadOnly BackupFilePath As String = Messages.BackupPath()
    Friend Shared ReadOnly TempFileName As String = Messages.TempFile()
    Friend Shared ReadOnly TempFilePath As String = Messages.TempPath()
    Friend Shared ReadOnly CacheFileName As String = Messages.CacheFile()
    Friend Shared ReadOnly CachePath As String = Messages.CachePath()
    ''' <summary>
    ''' CacheFolderPath and CachePath are both initialized from Messages.CachePath(), so they hold
    ''' the same string.
    ''' </summary>
    Friend Shared ReadOnly CacheFolderPath As String = Messages.CachePath()
    Friend Shared ReadOnly PersonalDataPath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal) & Messages.PersonalDataFile()
    Friend Shared ReadOnly ConfigName As String = Messages.ConfigName()
    Friend Shared ReadOnly ConfigPath As String = Messages.ConfigPath()
    Friend Shared ReadOnly KeyName As String = Messages.KeyName()
    Friend Shared ReadOnly KeyPath As String = Messages.KeyPath()
    Friend Shared ReadOnly StatusName As String = Messages.StatusName()
    Friend Shared ReadOnly StatusPath As String = Messages.StatusPath()

    ' フォルダ選択範囲
    Friend Shared ReadOnly DefaultTimeout As Integer = 10
    Friend Shared ReadOnly NoLimit As Integer = Integer.MaxValue

End Class

#Region "レジストリ処理"

''' <summary>
''' WriteSettings and ReadSettings work on the HKEY_CURRENT_USER subkey held in RegistryKey, so it
''' must be set first. ReadInstallDirectory and IsCurrentInstall ignore it and use
''' AppConstants.ConfigPath instead.
''' </summary>
Friend Class LicenseRegistry
    ''' <summary>
    ''' レジストリキーのパス
    ''' </summary>
    Private _regitryKey As String

    ''' <summary>
    ''' Trueならオンライン
    ''' </summary>
    ''' <param name="valueFlg">True Or False</param>
    Friend Sub WriteSettings(ByVal valueFlg As Boolean, ByVal PorxyValue As String, ByVal PorxyEableValue As Boolean)

        ' CreateSubKey opens the key for writing if it exists and creates it otherwise, and Using
        ' closes it even when a SetValue throws. CInt on a Boolean gives -1 for True and 0 for
        ' False in Visual Basic, so both flags are stored as DWORD -1 or 0.
        Using regkey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Me.RegistryKey)

            'DWORD形式の値を設定する
            regkey.SetValue(Messages.OnlineValueName(), CInt(valueFlg), RegistryValueKind.DWord)
            '文字列形式の値を設定する
            regkey.SetValue(Messages.ProxyValueName(), PorxyValue, RegistryValueKind.String)
            'DWORD形式の値を設定する
            regkey.SetValue(Messages.ProxyEnabledValueName(), CInt(PorxyEableValue), RegistryValueKind.DWord)
        End Using
    End Sub

    ''' <summary>
    ''' Results come back through the ByRef arguments. An absent value reads as Nothing, which
    ''' converts to False for the flag and stays Nothing for the proxy URL. The proxy-enabled flag
    ''' is returned as the text "True" or "False" from CStr on a Boolean, and a stored -1 converts
    ''' back to True.
    ''' </summary>
    Friend Sub ReadSettings(ByRef ValueFlg As Boolean, ByRef PorxyUrl As String, ByRef PorxyEnableValue As String)
        Dim reg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
        Dim regkey As Microsoft.Win32.RegistryKey = reg.OpenSubKey(Me.RegistryKey, True) '書き込み可にする場合にはTrueに。IEにはGPOの関係でTrueだと読み込まない
        If regkey Is Nothing Then
            ' A missing key is created empty, so a first read on a fresh profile leaves the key
            ' behind and yields False, Nothing and "False".
            regkey = reg.CreateSubKey(Me.RegistryKey)
        End If
        ValueFlg = CType(regkey.GetValue(Messages.OnlineValueName()), Boolean)
        PorxyUrl = CType(regkey.GetValue(Messages.ProxyValueName()), String)
        PorxyEnableValue = CStr(CType(regkey.GetValue(Messages.ProxyEnabledValueName()), Boolean))

        ' Subkey names only go to the debug output and do not affect the returned values.
        For Each subkey As String In regkey.GetSubKeyNames()
            Debug.Print(subkey)
        Next
        regkey.Close()

    End Sub

    ''' <summary>
    ''' インストール先フォルダをレジストリから取得する
    ''' </summary>
    Friend Function ReadInstallDirectory() As String
        ' Lookup order is the user hive with ConfigPath, then the machine hive with the same path
        ' read-only, then the machine hive with one segment replaced via Messages. The first key
        ' found wins, and an empty string is returned when none exists.
        Dim SetFileStr As String = ""
        Dim userRoot As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
        Dim regkey As Microsoft.Win32.RegistryKey
        Dim keyPath As String = AppConstants.ConfigPath
        regkey = userRoot.OpenSubKey(keyPath, True) '書き込み可にする場合にはTrueに。IEにはGPOの関係でTrueだと読み込まない
        If regkey Is Nothing Then
            Dim machineRoot As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
            regkey = machineRoot.OpenSubKey(keyPath, False)
            If regkey Is Nothing Then
                ' String.Replace substitutes every occurrence. If the segment is absent, the same
                ' path is simply tried again.
                keyPath = keyPath.Replace(Messages.UninstallIdentifierPath(), Messages.ProgIdentifierPath())
                regkey = machineRoot.OpenSubKey(keyPath, False)
                If regkey Is Nothing Then
                    Return SetFileStr
                End If
            End If
        End If
        ' An empty name reads the key's default value. If that value is unset, the result is
        ' Nothing rather than an empty string.
        SetFileStr = CType(regkey.GetValue(""), String)
        regkey.Close()

        Return SetFileStr
    End Function

    ''' <summary>
    ''' Returns True when the registry path equals the install folder plus the separator, compared
    ''' case-insensitively, either as is or after substituting one segment via Messages. An empty or
    ''' Nothing registry result never equals the non-empty expected path, so it gives False.
    ''' </summary>
    Friend Function IsCurrentInstall() As Boolean
        Dim retpathb As Boolean = False
        Dim Installed As String = AppConstants.InstallDirectory
        Dim dfdfd As String = ReadInstallDirectory()
        Dim installedDir As String = Installed & Messages.PathSeparator()
        If String.Compare(installedDir, dfdfd, True) = 0 Then
            retpathb = True
        Else
            installedDir = installedDir.Replace(Messages.InstallPathSearch(), Messages.InstallPathReplace())
            If String.Compare(installedDir, dfdfd, True) = 0 Then
                retpathb = True
            End If
        End If

        Return retpathb
    End Function


    ''' <summary>
    ''' レジストリキーのパス
    ''' </summary>
    Friend Property RegistryKey() As String
        Get
            Return Me._regitryKey
        End Get
        Set(ByVal Value As String)
            Me._regitryKey = Value
        End Set
    End Property

    Friend Structure ActAppInformation
        Friend UpdateAppRun As Boolean                  ' 更新処理を行う
        Friend ActAppPath As String                     ' 呼び出し先パス
        Friend NotAutoStartFlg As Boolean               ' ＲＵＮファイルがなかった場合
    End Structure

End Class

#End Region
