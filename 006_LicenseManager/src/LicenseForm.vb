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
        If regionCode = Licensing.LicenseStringUtil.ExtractMaskedChars(LookupKeys.AllowedRegion, 170) Then
            Return True
        Else
            System.Windows.Forms.MessageBox.Show(StringTable.TextAt3582Length124(), StringTable.TextAt3678Length8(), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Return False
        End If
    End Function
    Private Sub LicenseForm_Load(sender As Object, e As EventArgs)
        Me.Icon = CommonClass.SetFormIcon()
    End Sub

    ''' <summary>
    ''' A result of 0 set before showing hides the form at once, as in the licence dialog of 005.
    ''' </summary>
    Private Sub LicenseForm_Shown(sender As Object, e As EventArgs)
        If LastResult = 0 Then Hide()
    End Sub

    Private Sub LicenseForm_FormClosed(sender As Object, e As FormClosedEventArgs)
        If LastResult <> 1 Then LastResult = 2
    End Sub

    Private Sub CloseButton_Click(sender As Object, e As EventArgs)
        LastResult = 2
        Close()
    End Sub

    ''' <summary>
    ''' Decodes the licence code and checks the user code it carries against the logged-in user.
    ''' An accepted code is kept in LicenseKey with the result 1.
    ''' </summary>
    Private Sub OkButton_Click(sender As Object, e As EventArgs)
        Dim code As String = LicenseCode_TextBox.Text.Trim()
        Dim license As New Licensing.LicenseData(Licensing.AppConstants.SettingsFileName, Licensing.AppConstants.ExecutableFileName)
        If Not license.TryDecode(code) Then
            System.Windows.Forms.MessageBox.Show(StringTable.TextAt3582Length124(), StringTable.TextAt3678Length8(), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        ElseIf IsAllowedRegion(license.TextEncodingName) Then
            LicenseKey = code
            LastResult = 1
            Close()
        End If
    End Sub

    ''' <summary>
    ''' Shows the request code form of the licensing library for the current application.
    ''' </summary>
    Private Sub LicenseRequestCode_Button_Click(sender As Object, e As EventArgs)
        If Licensing.AppSettings.LicenseClient Is Nothing Then Dim host As New ClientDll.ClientDllIf()
        Using requestForm As New Licensing.LicenseRequestForm() With {.AppName = If(CurrentLicense Is Nothing OrElse CurrentLicense.Info Is Nothing, "", CurrentLicense.Info.ApplicationName)}
            requestForm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' The visible button of the form (OK is hidden in the designer): takes the entered code.
    ''' </summary>
    Private Sub LicenseGetButton_Click(sender As Object, e As EventArgs)
        OkButton_Click(sender, e)
    End Sub
End Class
