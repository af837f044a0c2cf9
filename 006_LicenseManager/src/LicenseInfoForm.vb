''' <summary>
''' 사용 라이센스 정보 확인 화면
''' </summary>
''' <remarks></remarks>
Friend Class LicenseInfoForm

    '///////////////////////////    Variables // Constants ///////////////////////////
    '0: None, 1: Start Button Click, 2: Close Button Click
    Private m_Result As Integer = 0
    '///////////////////////////    Function Define    ///////////////////////////

    ' Close Button
    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click

        ' Set before Close so the value is in place when the caller regains control.
        ExitAction = 2
        Me.Close()
    End Sub

    'Software Start
    Private Sub AppStartButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AppStartButton.Click

        ExitAction = 1
        Me.Close()
    End Sub

    ' New License Get
    Private Sub LicenseReGetButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LicenseReGetButton.Click

        Dim oldCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        Me.LicenseReGetButton.Enabled = False

        ' 서버 IF가 없는 경우는
        If Not LookupKeys.UserLicCtl.bServerIf Then
            ' The button is re-enabled only when there is no server interface; otherwise it stays
            ' disabled.
            Me.LicenseReGetButton.Enabled = True
        End If
        ' Restores the cursor saved before the wait cursor was shown.
        Cursor.Current = oldCursor
    End Sub

    Private Sub A001U01Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Icon = CommonForm.CommonClass.SetFormIcon()
        Me.AppStartButton.Select()
    End Sub

    ''' <summary>
    ''' 0 means no choice, such as closing from the title bar; 1 means start; 2 means close.
    ''' </summary>
    Public Property ExitAction() As Integer
        Get
            Return m_Result
        End Get
        Set(ByVal Value As Integer)
            m_Result = Value
        End Set
    End Property

End Class
