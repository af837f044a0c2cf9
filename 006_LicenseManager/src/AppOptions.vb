''' <summary>
''' Settings are held as written: no property validates ranges, so zero, negative or Nothing
''' values pass through unchanged.
''' </summary>
Friend Class AppOptions
    Private _isChangePricePriority As Boolean
    Private _minStockUnit As String
    Private _minStockNum As Integer
    Private _minStockTypeNum As Integer
    Private _sortTypeMax As Integer
    Private _sortBrand As String
    Private _sortMaterial As String
    Private _sortDopaj As Integer
    Private _sortBikou As Integer
    Private _countDisplayDopaj As Boolean

    ''' <summary>
    ''' Arguments are stored in declaration order; callers pass ten positional values, so
    ''' swapping two Integer arguments compiles but fills the wrong setting.
    ''' </summary>
    Friend Sub New(enabledValue As Boolean, displayNameValue As String, retryCountValue As Integer, maxItemsValue As Integer, pageSizeValue As Integer, logPathValue As String, serverUrlValue As String, portValue As Integer, threadCountValue As Integer, flagValue As Boolean)
        _isChangePricePriority = enabledValue
        _minStockUnit = displayNameValue
        _minStockNum = retryCountValue
        _minStockTypeNum = maxItemsValue
        _sortTypeMax = pageSizeValue
        _sortBrand = logPathValue
        _sortMaterial = serverUrlValue
        _sortDopaj = portValue
        _sortBikou = threadCountValue
        _countDisplayDopaj = flagValue
    End Sub

    Friend Property Enabled() As Boolean
        Get
            Return _isChangePricePriority
        End Get
        Set(value As Boolean)
            _isChangePricePriority = value
        End Set
    End Property

    Friend Property DisplayName() As String
        Get
            Return _minStockUnit
        End Get
        Set(value As String)
            _minStockUnit = value
        End Set
    End Property

    Friend Property RetryCount() As Integer
        Get
            Return _minStockNum
        End Get
        Set(value As Integer)
            _minStockNum = value
        End Set
    End Property

    Friend Property MaxItems() As Integer
        Get
            Return _minStockTypeNum
        End Get
        Set(value As Integer)
            _minStockTypeNum = value
        End Set
    End Property

    Friend Property PageSize() As Integer
        Get
            Return _sortTypeMax
        End Get
        Set(value As Integer)
            _sortTypeMax = value
        End Set
    End Property

    Friend Property LogPath() As String
        Get
            Return _sortBrand
        End Get
        Set(value As String)
            _sortBrand = value
        End Set
    End Property

    Friend Property ServerUrl() As String
        Get
            Return _sortMaterial
        End Get
        Set(value As String)
            _sortMaterial = value
        End Set
    End Property

    Friend Property Port() As Integer
        Get
            Return _sortDopaj
        End Get
        Set(value As Integer)
            _sortDopaj = value
        End Set
    End Property

    Friend Property ThreadCount() As Integer
        Get
            Return _sortBikou
        End Get
        Set(value As Integer)
            _sortBikou = value
        End Set
    End Property

    ''' <summary>
    ''' Only the flag is exposed as text for the settings file; the other settings keep their
    ''' own types.
    ''' </summary>
    Friend Property FlagText() As String
        Get
            ' Yields "True" or "False", which the setter reads back to the same value.
            Return IniValueConverter.Convert(_countDisplayDopaj)
        End Get
        Set(value As String)
            ' If the text cannot be converted, the exception leaves the previous flag value in
            ' place.
            _countDisplayDopaj = IniValueConverter.Convert(value)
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
            ' VB conversion writes the words "True" or "False", not 1 or 0.
            Return CType(bool, String)
        End Function

        ''' <summary>
        ''' ブーリアンへ変換
        ''' </summary>
        Friend Shared Function Convert(str As String) As Boolean
            ' Accepts "True"/"False" in any case and numeric text, where nonzero means True;
            ' other text, including an empty string, throws InvalidCastException.
            Return CType(str, Boolean)
        End Function
    End Class
End Class
