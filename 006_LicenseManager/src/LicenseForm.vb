Partial Friend Class LicenseForm

    Private _licenseKey As String
    ''' <summary>
    ''' Stays -1 until LastResult is set.
    ''' </summary>
    Private _lastResult As Integer = -1
    Public CurrentLicense As AppInfo

    Public Sub New()
        InitializeComponent()
        ' InitializeComponent must run before these AddHandler calls, because the buttons are
        ' Nothing until it creates them.
        AddHandler Load, AddressOf LicenseForm_Load
        AddHandler Shown, AddressOf LicenseForm_Shown
        AddHandler FormClosed, AddressOf LicenseForm_FormClosed
        AddHandler CloseButton.Click, AddressOf CloseButton_Click
        AddHandler OkButton.Click, AddressOf OkButton_Click
        AddHandler LicenseRequestCode_Button.Click, AddressOf LicenseRequestCode_Button_Click
        AddHandler LicenseGetButton.Click, AddressOf LicenseGetButton_Click
    End Sub

    Public Property LicenseKey() As String
        Get
            Return _licenseKey
        End Get
        Set(ByVal value As String)
            _licenseKey = value
        End Set
    End Property

    Public Property LastResult() As Integer
        Get
            Return _lastResult
        End Get
        Set(ByVal value As Integer)
            _lastResult = value
        End Set
    End Property


    ''' <summary>
    ''' Shows the error box itself before returning False, so callers need not report the refusal
    ''' again.
    ''' </summary>
    Private Function IsAllowedRegion(ByVal regionCode As String) As Boolean
        If regionCode = TextLookup.GetText(LookupKeys.AllowedRegion, 170) Then
            Return True
        Else
            System.Windows.Forms.MessageBox.Show(StringTable.TextAt3582Length124(), StringTable.TextAt3678Length8(), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Return False
        End If
    End Function
End Class
