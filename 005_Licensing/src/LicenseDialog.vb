' Lets the user enter a license code, decode it into LicenseData and check it, then report the
' outcome to the caller through EndCode and, on success, through ManualLicenseCode. On load it
' sets the window title from AppName and reads the product's option file if one exists. The
' request button opens LicenseRequestForm with the same AppName. EndCode starts at -1 and becomes
' 1 only after a valid code; any other way of closing sets it to 2.
Imports System.IO

Partial Class LicenseDialog
	Dim m_AppName As String
	''' <summary>
	''' Stays -1 until the dialog closes; a caller may set it to 0 beforehand so the dialog hides
	''' itself once shown.
	''' </summary>
	Dim m_EndCode As Integer = -1
	Public ManualLicenseCode As LicenseData

	Public Sub New()
		InitializeComponent()
		' OkButton has no Handles clause, so this AddHandler is what connects it to decoding and
		' validation in OkButton_Click.
		AddHandler OkButton.Click, AddressOf OkButton_Click
	End Sub

	Private Sub LicenseRequestCode_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LicenseRequestCode_Button.Click
		Dim requestForm As New LicenseRequestForm() With {.AppName = AppName}
		requestForm.ShowDialog()
	End Sub

	Private Sub CloseButton_Click(sender As System.Object, e As System.EventArgs) Handles CloseButton.Click
		EndCode = 2
		' Shown with ShowDialog, the dialog is not disposed by Close, so the caller can still read EndCode.
		Close()
	End Sub

	Private Function ValidateLicenseCode(code As String) As Boolean
		' Accepts only an exact match with the characters that ExtractMaskedChars picks from
		' AppSettings.LicenseCodeSource under the fixed mask; any mismatch shows the invalid-code
		' message from here.
		If code = LicenseStringUtil.ExtractMaskedChars(AppSettings.LicenseCodeSource, &HAA) Then
			Return True
		End If
		MessageBox.Show(Messages.InvalidCodeMessage(), Messages.InvalidCodeCaption(), MessageBoxButtons.OK, MessageBoxIcon.Hand)
		Return False
	End Function

	''' <summary>
	''' 入力されたライセンスコードを復号し、含まれる利用者コードを照合する。正しければ EndCode 1 で閉じる。
	''' </summary>
	Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Dim license As New LicenseData(AppConstants.SettingsFileName, AppConstants.ExecutableFileName)
		' A code that fails to decode and one that decodes but fails validation both show the same
		' message, and the dialog stays open for another try.
		If Not license.TryDecode(LicenseCode_TextBox.Text.Trim()) Then
			MessageBox.Show(Messages.InvalidCodeMessage(), Messages.InvalidCodeCaption(), MessageBoxButtons.OK, MessageBoxIcon.Hand)
		ElseIf ValidateLicenseCode(license.TextEncodingName) Then
			ManualLicenseCode = license
			EndCode = 1
			Close()
		End If
	End Sub

	Private Sub LicenseDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' With license checking disabled, the title is not set and no option file is read.
		If Not AppSettings.LicenseCheckEnabled Then
			Return
		End If
		Me.Text = Messages.TitlePrefix() & AppName & Messages.TitleSuffix()
		' The option file name is the product number followed by LicenseFileName, under
		' PersonalLicensePath; when the file is absent, nothing is loaded.
		Dim text As String = Path.Combine(AppConstants.PersonalLicensePath, CStr(AppSettings.ProductNumber) & AppConstants.LicenseFileName)
		If File.Exists(text) Then
			OptionFileLoader.LoadOptionFile(text)
		End If
	End Sub

	Private Sub LicenseDialog_Shown(sender As System.Object, e As System.EventArgs) Handles MyBase.Shown
		If EndCode = 0 Then
			Hide()
		End If
	End Sub

	Private Sub LicenseDialog_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		' 閉じるボタン、ALT+F4などにより閉じたときケアしている
		If EndCode <> 1 Then
			EndCode = 2
		End If
	End Sub

	Public Property AppName() As String
		Get
			Return m_AppName
		End Get
		Set(ByVal value As String)
			m_AppName = value
		End Set
	End Property

	Public Property EndCode() As Integer
		Get
			Return m_EndCode
		End Get
		Set(ByVal value As Integer)
			m_EndCode = value
		End Set
	End Property
End Class
