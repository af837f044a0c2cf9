''' <summary>
''' Licensing の文字列（画面の文字列・ファイル名・レジストリ名・書式・区切り）。
''' 値はこのプロジェクトが決めたもの：表示文字列と名前はメンバー名、書式と区切りは呼び出し元が動く最も単純な値。
''' </summary>
Friend NotInheritable Class Messages

    ''' <summary>
    ''' Like most members of this class, returns exactly its own member name, so any two name-valued
    ''' members here differ from each other and from the separator and format members below.
    ''' </summary>
    Friend Shared Function AdminToolFileName() As String
        Return "AdminToolFileName"
    End Function
    Friend Shared Function AdminToolProductName() As String
        Return "AdminToolProductName"
    End Function
    Friend Shared Function AlreadyRunningMessage() As String
        Return "AlreadyRunningMessage"
    End Function
    Friend Shared Function ApplicationMismatchCaption() As String
        Return "ApplicationMismatchCaption"
    End Function
    Friend Shared Function ApplicationMismatchMessage() As String
        Return "ApplicationMismatchMessage"
    End Function
    Friend Shared Function BackupFile() As String
        ' Each call constructs a new DalvaDex.ServerIF and returns that object's Url. Unlike the
        ' literal members, the value is read at call time, and every call makes a new instance.
        Return New CommonLibrary.DalvaDex.ServerIF().Url
    End Function
    Friend Shared Function BackupPath() As String
        Return ""
    End Function
    Friend Shared Function CacheFile() As String
        Return "CacheFile"
    End Function
    Friend Shared Function CachePath() As String
        Return "CachePath"
    End Function
    Friend Shared Function ClientDllVersionText() As String
        ' Text rather than a number, so comparing it with another version string compares
        ' characters: "1" and "1.0" are not equal.
        Return "1"
    End Function
    Friend Shared Function ConfigName() As String
        ' Registry subkey path relative to a hive root. ConfigPath, KeyName, KeyPath, StatusName
        ' and StatusPath each add one more level to it. For example, ConfigName() &
        ' PathSeparator() & "KeyPath" equals KeyPath().
        Return "Software\Security\Licensing"
    End Function
    Friend Shared Function ConfigPath() As String
        Return "Software\Security\Licensing\ConfigPath"
    End Function
    Friend Shared Function ConnectFailedMessage1() As String
        Return "ConnectFailedMessage1"
    End Function
    Friend Shared Function ConnectFailedMessage2() As String
        Return "ConnectFailedMessage2"
    End Function
    Friend Shared Function DefaultEncodingText() As String
        ' Four space characters, unlike EncodingName, which holds a real encoding name; Trim() of
        ' this value has length zero.
        Return "    "
    End Function
    Friend Shared Function EmptyListOffText() As String
        Return "EmptyListOffText"
    End Function
    Friend Shared Function EmptyListOnText() As String
        Return "EmptyListOnText"
    End Function
    Friend Shared Function EncodingName() As String
        ' A name that Encoding.GetEncoding accepts for 7-bit ASCII. Encoding text with it turns
        ' every character above code 127 into '?', so Japanese screen text does not survive a
        ' round trip through it.
        Return "us-ascii"
    End Function
    Friend Shared Function ErrorCaption() As String
        Return "ErrorCaption"
    End Function
    Friend Shared Function ExecutableFile() As String
        Return "ExecutableFile"
    End Function
    Friend Shared Function FieldSeparator() As String
        ' A comma; π() returns the same character, and ni and nq place it between their
        ' placeholders. A line built with nq therefore splits back into three fields on this
        ' separator, as long as no argument itself contains a comma.
        Return ","
    End Function
    Friend Shared Function ForceErrorFlagFile() As String
        Return "ForceErrorFlagFile"
    End Function
    Friend Shared Function ForceUpdateFlagFile() As String
        Return "ForceUpdateFlagFile"
    End Function
    Friend Shared Function InfoTitle() As String
        Return "InfoTitle"
    End Function
    Friend Shared Function InstallFolder() As String
        ' Has a leading backslash but no trailing one, so it can be appended directly to a drive
        ' or folder: "C:" & InstallFolder() gives "C:\Security".
        Return "\Security"
    End Function
    Friend Shared Function InstallFolderPrefix() As String
        Return "InstallFolderPrefix"
    End Function
    Friend Shared Function InstallFolderSuffix() As String
        Return "InstallFolderSuffix"
    End Function
    Friend Shared Function InstallPathReplace() As String
        ' Replacing InstallPathSearch with this text turns "C:\Program Files\Security" into
        ' "C:\Program Files (x86)\Security". The result no longer contains "Program Files\",
        ' because " (x86)" follows the folder name, so a second replace changes nothing.
        Return "Program Files (x86)\"
    End Function
    Friend Shared Function InstallPathSearch() As String
        ' Ends with a backslash, so it matches only the folder name followed by a separator, not a
        ' longer folder name that merely starts with "Program Files".
        Return "Program Files\"
    End Function
    Friend Shared Function InvalidCodeCaption() As String
        Return "InvalidCodeCaption"
    End Function
    Friend Shared Function InvalidCodeMessage() As String
        Return "InvalidCodeMessage"
    End Function
    Friend Shared Function InvalidDay() As String
        Return "InvalidDay"
    End Function
    Friend Shared Function InvalidMonth() As String
        Return "InvalidMonth"
    End Function
    Friend Shared Function InvalidYear() As String
        Return "InvalidYear"
    End Function
    Friend Shared Function ItemSeparator() As String
        ' Carriage return plus line feed. ItemSeparator, ListDelimiter, MessageSeparator,
        ' NewSeparator and έ all return this same two-character string, so text joined with any
        ' one of them splits correctly with any other.
        Return vbCrLf
    End Function
    Friend Shared Function KeyName() As String
        Return "Software\Security\Licensing\KeyName"
    End Function
    Friend Shared Function KeyPath() As String
        Return "Software\Security\Licensing\KeyPath"
    End Function
    Friend Shared Function LicenseErrorMessage() As String
        Return "LicenseErrorMessage"
    End Function
    Friend Shared Function LicenseFile() As String
        Return "LicenseFile"
    End Function
    Friend Shared Function LicenseFormName0() As String
        Return "LicenseFormName0"
    End Function
    Friend Shared Function LicenseFormName1() As String
        Return "LicenseFormName1"
    End Function
    Friend Shared Function LicenseFormName2() As String
        Return "LicenseFormName2"
    End Function
    Friend Shared Function LicenseFormName3() As String
        Return "LicenseFormName3"
    End Function
    Friend Shared Function LicenseFormName4() As String
        Return "LicenseFormName4"
    End Function
    Friend Shared Function LicenseLogFileName() As String
        Return "License.log"
    End Function
    Friend Shared Function LicenseLogHeader() As String
        ' Seven tab-separated column titles that match placeholders {0} to {6} of
        ' LicenseLogLineFormat one to one, so a header line followed by formatted lines reads as
        ' one tab-delimited table.
        Return "Date" & vbTab & "Running" & vbTab & "Status" & vbTab & "OptionId" & vbTab & "Note" & vbTab & "ProductName" & vbTab & "FileName"
    End Function
    Friend Shared Function LicenseLogLineFormat() As String
        ' {0} takes a date: yyyy is the four-digit year, MM the month, HH the 24-hour hour and mm
        ' the minutes. A '/' in a .NET custom format stands for the current culture's date
        ' separator, so output can differ by locale. String.Format with fewer than seven arguments
        ' throws FormatException.
        Return "{0:yyyy/MM/dd HH:mm:ss}" & vbTab & "{1}" & vbTab & "{2}" & vbTab & "{3}" & vbTab & "{4}" & vbTab & "{5}" & vbTab & "{6}"
    End Function
    Friend Shared Function LicenseManagerCode() As String
        Return "LicenseManagerCode"
    End Function
    Friend Shared Function LicenseNotAcquiredMessage() As String
        Return "LicenseNotAcquiredMessage"
    End Function
    Friend Shared Function LicenseNumberEndMarker() As String
        ' Paired with LicenseNumberStartMarker. Both are single characters, so finding each with
        ' IndexOf and taking the text between them gives "12" from "Name [12]".
        Return "]"
    End Function
    Friend Shared Function LicenseNumberStartMarker() As String
        Return "["
    End Function
    Friend Shared Function LicenseReturnFailedMessage() As String
        Return "LicenseReturnFailedMessage"
    End Function
    Friend Shared Function LicenseReturnPrompt() As String
        Return "LicenseReturnPrompt"
    End Function
    Friend Shared Function LicenseReturnedMessage() As String
        Return "LicenseReturnedMessage"
    End Function
    Friend Shared Function LicenseTitle() As String
        Return "LicenseTitle"
    End Function
    Friend Shared Function LineTrimText() As String
        ' Only the carriage return. After CRLF text is split on line feed, each piece keeps a
        ' trailing CR, and trimming with this character removes it.
        Return vbCr
    End Function
    Friend Shared Function ListDelimiter() As String
        Return vbCrLf
    End Function
    Friend Shared Function LogFile() As String
        Return "LogFile"
    End Function
    Friend Shared Function LogPath() As String
        Return "LogPath"
    End Function
    Friend Shared Function MessageSeparator() As String
        Return vbCrLf
    End Function
    Friend Shared Function NameTrimText() As String
        ' A single double-quote character; the VB literal doubles it to escape it. Trimming with
        ' it turns the quoted text "abc" into abc.
        Return """"
    End Function
    Friend Shared Function NewSeparator() As String
        Return vbCrLf
    End Function
    Friend Shared Function NewVersionPrefix() As String
        Return "NewVersionPrefix"
    End Function
    Friend Shared Function NewVersionReplaceFrom() As String
        Return "NewVersionReplaceFrom"
    End Function
    Friend Shared Function NewVersionReplaceTo() As String
        Return "NewVersionReplaceTo"
    End Function
    Friend Shared Function NewVersionSuffix() As String
        Return "NewVersionSuffix"
    End Function
    Friend Shared Function NewVersionTitle() As String
        Return "NewVersionTitle"
    End Function
    Friend Shared Function NewVersionTitleAlt() As String
        Return "NewVersionTitleAlt"
    End Function
    Friend Shared Function OldSeparator() As String
        ' A vertical bar, distinct from NewSeparator's CRLF, so text split on one of them is not
        ' split by the other.
        Return "|"
    End Function
    Friend Shared Function OnlineValueName() As String
        Return "OnlineValueName"
    End Function
    Friend Shared Function OptionLicenseTitle() As String
        Return "OptionLicenseTitle"
    End Function
    Friend Shared Function PasswordExpiredMessage() As String
        Return "PasswordExpiredMessage"
    End Function
    Friend Shared Function PasswordExpiredTitle() As String
        Return "PasswordExpiredTitle"
    End Function
    Friend Shared Function PasswordWarningMarker() As String
        Return "PasswordWarningMarker"
    End Function
    Friend Shared Function PathSeparator() As String
        ' A single backslash; ю() returns the same string.
        Return "\"
    End Function
    Friend Shared Function PersonalDataFile() As String
        ' Starts and ends with a backslash, so a base folder without a trailing backslash goes
        ' before it and a file name after it. PersonalLicenseFile() & "Data\" equals this value.
        Return "\Security\Data\"
    End Function
    Friend Shared Function PersonalLicenseFile() As String
        Return "\Security\"
    End Function
    Friend Shared Function ProgIdentifierPath() As String
        ' The registry branch where 64-bit Windows keeps the 32-bit view of the Software key. Like
        ' UninstallIdentifierPath, it has a trailing backslash so a subkey name can be appended
        ' directly.
        Return "Software\Wow6432Node\"
    End Function
    Friend Shared Function ProxyEnabledValueName() As String
        Return "ProxyEnabledValueName"
    End Function
    Friend Shared Function ProxyValueName() As String
        Return "ProxyValueName"
    End Function
    Friend Shared Function RemovedText1() As String
        Return "RemovedText1"
    End Function
    Friend Shared Function RemovedText2() As String
        Return "RemovedText2"
    End Function
    Friend Shared Function RemovedText3() As String
        Return "RemovedText3"
    End Function
    Friend Shared Function SeparatorMarker() As String
        Return "SeparatorMarker"
    End Function
    Friend Shared Function ServerConnectErrorMessage() As String
        Return "ServerConnectErrorMessage"
    End Function
    Friend Shared Function ServerConnectErrorTitle() As String
        Return "ServerConnectErrorTitle"
    End Function
    Friend Shared Function SettingsFile() As String
        Return "SettingsFile"
    End Function
    Friend Shared Function SkipUpdateFlagFile() As String
        Return "SkipUpdateFlagFile"
    End Function
    Friend Shared Function StatusName() As String
        Return "Software\Security\Licensing\StatusName"
    End Function
    Friend Shared Function StatusPath() As String
        Return "Software\Security\Licensing\StatusPath"
    End Function
    Friend Shared Function TempFile() As String
        Return "TempFile"
    End Function
    Friend Shared Function TempPath() As String
        Return "TempPath"
    End Function
    Friend Shared Function TitlePrefix() As String
        Return ""
    End Function
    Friend Shared Function TitleSuffix() As String
        Return ""
    End Function
    Friend Shared Function UninstallIdentifierPath() As String
        Return "Software\"
    End Function
    Friend Shared Function UpdateCanceledMessage() As String
        Return "UpdateCanceledMessage"
    End Function
    Friend Shared Function UpdateCanceledMessageAlt() As String
        Return "UpdateCanceledMessageAlt"
    End Function
    Friend Shared Function UpdateCanceledNote() As String
        Return "UpdateCanceledNote"
    End Function
    Friend Shared Function UpdateErrorPrefix() As String
        Return "UpdateErrorPrefix"
    End Function
    Friend Shared Function UpdateErrorReplaceFrom() As String
        Return "UpdateErrorReplaceFrom"
    End Function
    Friend Shared Function UpdateErrorReplaceTo() As String
        Return "UpdateErrorReplaceTo"
    End Function
    Friend Shared Function UpdateErrorTitle() As String
        Return "UpdateErrorTitle"
    End Function
    Friend Shared Function UpdateNoticePrefix() As String
        Return "UpdateNoticePrefix"
    End Function
    Friend Shared Function UpdateNoticeSuffix() As String
        Return "UpdateNoticeSuffix"
    End Function
    Friend Shared Function UpdateRequiredNotice() As String
        Return "UpdateRequiredNotice"
    End Function
    Friend Shared Function UpdateSetting() As String
        Return "UpdateSetting"
    End Function
    Friend Shared Function UpdateSettingMarker() As String
        Return "UpdateSettingMarker"
    End Function
    Friend Shared Function UpdateTitle() As String
        Return "UpdateTitle"
    End Function
    Friend Shared Function UpdaterCopyFileName() As String
        Return "UpdaterCopyFileName"
    End Function
    Friend Shared Function UpdaterFileName() As String
        Return "UpdaterFileName"
    End Function
    Friend Shared Function UserIdFormat() As String
        ' With String.Format this yields the argument's text unchanged; for example, 42 gives
        ' "42".
        Return "{0}"
    End Function
    Friend Shared Function VersionFormat() As String
        ' Two placeholders joined by VersionSeparator's character. 3 and 2 give "3.2", and
        ' splitting that on VersionSeparator gives back "3" and "2".
        Return "{0}.{1}"
    End Function
    Friend Shared Function VersionPrefix() As String
        Return "VersionPrefix"
    End Function
    Friend Shared Function VersionSeparator() As String
        Return "."
    End Function
    Friend Shared Function VersionSuffix() As String
        Return "VersionSuffix"
    End Function
    Friend Shared Function WrapPrefix() As String
        Return ""
    End Function
    Friend Shared Function WrapSuffix() As String
        Return ""
    End Function
    Friend Shared Function YearAboveMaximum() As String
        Return "YearAboveMaximum"
    End Function
    Friend Shared Function YearBelowMinimum() As String
        Return "YearBelowMinimum"
    End Function
    Friend Shared Function lt() As String
        ' One letter A; pm returns twelve of this same letter.
        Return "A"
    End Function
    Friend Shared Function ms() As String
        Return "ms"
    End Function
    Friend Shared Function mt() As String
        ' A fixed prefix followed by one placeholder. Members mt to mw, nt to ob, and op all
        ' follow this same one-argument pattern, so String.Format needs exactly one argument for
        ' each of them.
        Return "mt: {0}"
    End Function
    Friend Shared Function mu() As String
        Return "mu: {0}"
    End Function
    Friend Shared Function mv() As String
        Return "mv: {0}"
    End Function
    Friend Shared Function mw() As String
        Return "mw: {0}"
    End Function
    Friend Shared Function mx() As String
        Return "mx"
    End Function
    Friend Shared Function [my]() As String
        Return "my"
    End Function
    Friend Shared Function mz() As String
        Return "mz"
    End Function
    Friend Shared Function na() As String
        Return "na"
    End Function
    Friend Shared Function nb() As String
        Return "nb"
    End Function
    Friend Shared Function nc() As String
        Return "nc"
    End Function
    Friend Shared Function nd() As String
        Return "nd"
    End Function
    Friend Shared Function ne() As String
        Return "ne"
    End Function
    Friend Shared Function nf() As String
        Return "nf"
    End Function
    Friend Shared Function ng() As String
        Return "ng"
    End Function
    Friend Shared Function ni() As String
        ' Two placeholders separated by the FieldSeparator character, so 5 and 7 give "5,7". nq
        ' extends the pattern to a third field.
        Return "{0},{1}"
    End Function
    Friend Shared Function nj() As String
        Return "nj"
    End Function
    Friend Shared Function nk() As String
        ' Equals nr() followed by a backslash, so nr() & PathSeparator() produces this value. oh
        ' and ov have the same relation.
        Return "\nr\"
    End Function
    Friend Shared Function nl() As String
        Return "nl"
    End Function
    Friend Shared Function nm() As String
        Return "nm"
    End Function
    Friend Shared Function nn() As String
        ' Twelve spaces; no() builds the same kind of string with twenty.
        Return New String(" "c, 12)
    End Function
    Friend Shared Function no() As String
        Return New String(" "c, 20)
    End Function
    Friend Shared Function nq() As String
        Return "{0},{1},{2}"
    End Function
    Friend Shared Function nr() As String
        Return "\nr"
    End Function
    Friend Shared Function ns() As String
        Return "ns"
    End Function
    Friend Shared Function nt() As String
        Return "nt: {0}"
    End Function
    Friend Shared Function nu() As String
        Return "nu: {0}"
    End Function
    Friend Shared Function nv() As String
        Return "nv: {0}"
    End Function
    Friend Shared Function nw() As String
        Return "nw: {0}"
    End Function
    Friend Shared Function nx() As String
        Return "nx: {0}"
    End Function
    Friend Shared Function ny() As String
        Return "ny: {0}"
    End Function
    Friend Shared Function nz() As String
        Return "nz: {0}"
    End Function
    Friend Shared Function oa() As String
        Return "oa: {0}"
    End Function
    Friend Shared Function ob() As String
        Return "ob: {0}"
    End Function
    Friend Shared Function oc() As String
        Return "oc"
    End Function
    Friend Shared Function od() As String
        Return "od"
    End Function
    Friend Shared Function oe() As String
        Return "oe"
    End Function
    Friend Shared Function [of]() As String
        Return "of"
    End Function
    Friend Shared Function og() As String
        Return "og"
    End Function
    Friend Shared Function oh() As String
        Return "\ov\"
    End Function
    Friend Shared Function oo() As String
        Return "oo"
    End Function
    Friend Shared Function op() As String
        Return "op: {0}"
    End Function
    Friend Shared Function oq() As String
        Return "oq"
    End Function
    Friend Shared Function os() As String
        Return "os"
    End Function
    Friend Shared Function ot() As String
        Return "ot"
    End Function
    Friend Shared Function ou() As String
        Return "ou"
    End Function
    Friend Shared Function ov() As String
        Return "\ov"
    End Function
    Friend Shared Function pm() As String
        ' Twelve copies of the letter returned by lt().
        Return New String("A"c, 12)
    End Function
    Friend Shared Function έ() As String
        ' Same CRLF value as ItemSeparator. π and ю below likewise repeat FieldSeparator and
        ' PathSeparator.
        Return vbCrLf
    End Function
    Friend Shared Function π() As String
        Return ","
    End Function
    Friend Shared Function ю() As String
        Return "\"
    End Function

End Class
