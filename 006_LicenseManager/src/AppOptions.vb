''' <summary>
''' Holds ten application settings, filled all at once by the constructor and then read or replaced
''' one by one through properties. Nine properties pass their field straight through, while FlagText
''' keeps the flag as a Boolean internally and exposes it only as text, using the nested converter
''' to go both ways. No setter or constructor checks ranges or nulls.
''' </summary>
Friend Class AppOptions
    Private _enabled As Boolean
    Private _displayName As String
    Private _retryCount As Integer
    Private _maxItems As Integer
    Private _pageSize As Integer
    Private _logPath As String
    Private _serverUrl As String
    Private _port As Integer
    Private _threadCount As Integer
    ''' <summary>
    ''' Stored as a Boolean but reachable only through FlagText, so every read and write goes
    ''' through a string conversion.
    ''' </summary>
    Private _flag As Boolean

    ''' <summary>
    ''' Arguments are assigned strictly by position, and five of them are Integer, so swapping two
    ''' of them, for example port and threadCount, compiles silently.
    ''' </summary>
    Friend Sub New(enabledValue As Boolean, displayNameValue As String, retryCountValue As Integer, maxItemsValue As Integer, pageSizeValue As Integer, logPathValue As String, serverUrlValue As String, portValue As Integer, threadCountValue As Integer, flagValue As Boolean)
        _enabled = enabledValue
        _displayName = displayNameValue
        _retryCount = retryCountValue
        _maxItems = maxItemsValue
        _pageSize = pageSizeValue
        _logPath = logPathValue
        _serverUrl = serverUrlValue
        _port = portValue
        _threadCount = threadCountValue
        _flag = flagValue
    End Sub

    Friend Property Enabled() As Boolean
        Get
            Return _enabled
        End Get
        Set(value As Boolean)
            _enabled = value
        End Set
    End Property

    Friend Property DisplayName() As String
        Get
            Return _displayName
        End Get
        Set(value As String)
            _displayName = value
        End Set
    End Property

    Friend Property RetryCount() As Integer
        Get
            Return _retryCount
        End Get
        Set(value As Integer)
            _retryCount = value
        End Set
    End Property

    Friend Property MaxItems() As Integer
        Get
            Return _maxItems
        End Get
        Set(value As Integer)
            _maxItems = value
        End Set
    End Property

    Friend Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    Friend Property LogPath() As String
        Get
            Return _logPath
        End Get
        Set(value As String)
            _logPath = value
        End Set
    End Property

    Friend Property ServerUrl() As String
        Get
            Return _serverUrl
        End Get
        Set(value As String)
            _serverUrl = value
        End Set
    End Property

    Friend Property Port() As Integer
        Get
            Return _port
        End Get
        Set(value As Integer)
            _port = value
        End Set
    End Property

    Friend Property ThreadCount() As Integer
        Get
            Return _threadCount
        End Get
        Set(value As Integer)
            _threadCount = value
        End Set
    End Property

    ''' <summary>
    ''' A string that cannot be parsed makes the setter throw before the assignment, so _flag keeps
    ''' its previous value.
    ''' </summary>
    Friend Property FlagText() As String
        Get
            Return IniValueConverter.Convert(_flag)
        End Get
        Set(value As String)
            _flag = IniValueConverter.Convert(value)
        End Set
    End Property

    ''' <summary>
    ''' INIファイル文字変換
    ''' </summary>
    Friend Class IniValueConverter

        ''' <summary>
        ''' 文字列へ変換
        ''' </summary>
        Friend Shared Function Convert(bool As Boolean) As String
            ' The Visual Basic runtime turns True into "True" and False into "False".
            Return CType(bool, String)
        End Function

        ''' <summary>
        ''' ブーリアンへ変換
        ''' </summary>
        Friend Shared Function Convert(str As String) As Boolean
            ' Accepts "True" or "False" in any letter case and numeric strings, where "0" gives
            ' False and "5" gives True; any other text raises InvalidCastException.
            Return CType(str, Boolean)
        End Function
    End Class
End Class
