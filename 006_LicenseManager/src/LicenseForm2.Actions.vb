''' <summary>
''' ライセンス管理画面の操作：情報更新・全て選択／全て外す・ライセンスの取得・返却・戻りコード再表示
''' （DalvaDex.ServerIF の BDLogin 系の操作で、ログイン情報は起動時に尋ねる）
''' </summary>
Partial Public Class LicenseForm2

    ''' <summary>
    ''' Shared by Login and every request. ServerUrl1 is filled from the web reference's Url in the
    ''' Load handler, the second URL is left empty, and the retry interval is 1. Login reconnects
    ''' through this object before each server action.
    ''' </summary>
    Private ReadOnly _connection As New ClientServerConnect() With {.ServerUrl2 = "", .ServerRetryinterval = 1}
    ''' <summary>
    ''' Rows are added in the same order as LicenseInfos and _localLicences. SelectedCodes relies on
    ''' this by using a row's Index as the list index.
    ''' </summary>
    Private ReadOnly _getList As New CheckedListBox_DataGridView()
    Private ReadOnly _returnList As New CheckedListBox_DataGridView()
    ''' <summary>
    ''' Set by each return response that passes login, and "" when that response accepted nothing.
    ''' ReturnCodeReDisp_Button_Click treats "" as meaning there is no code to show.
    ''' </summary>
    Private _returnCode As String = ""
    ''' <summary>
    ''' このPCのライセンス（返却タブの一覧）
    ''' </summary>
    Private ReadOnly _localLicences As New List(Of BDLicenseInfo)

    ''' <summary>
    ''' Only wires up the grids and columns and lists this PC's licences; nothing contacts the
    ''' server here.
    ''' </summary>
    Private Sub LicenseForm2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = CommonClass.SetFormIcon()
        _connection.ServerUrl1 = _connection.WebReferences.Url
        _getList.CheckedListBoxDgv = GetAppListDataGridView
        _getList.SetDataGridView()
        _returnList.CheckedListBoxDgv = ReturnAppListDataGridView
        _returnList.SetDataGridView()
        For Each view As ListView In {GetLicenseInfo_ListView, RetLicenseInfo_ListView}
            view.Columns.Add("アプリケーション", 160)
            view.Columns.Add("使用数", 60)
            view.Columns.Add("有効期限", 90)
        Next
        ShowLocalLicences()
    End Sub

    ''' <summary>
    ''' このPCのライセンスの保存先（Licensing のライセンス情報。ホストの認証・返却が読む）
    ''' </summary>
    Private Shared Function LicenceStore() As Licensing.LicenseManager
        ' Builds a new LicenseManager on every call from the Licensing settings and executable
        ' file names. Callers that need several operations keep one instance in a local variable.
        Return New Licensing.LicenseManager(Licensing.AppConstants.SettingsFileName, Licensing.AppConstants.ExecutableFileName)
    End Function

    ''' <summary>
    ''' 返却タブにこのPCのライセンスを並べる（返却済みのものは選べない）
    ''' </summary>
    Private Sub ShowLocalLicences()
        Dim store As Licensing.LicenseManager = LicenceStore()
        ' Fills _localLicences from the store. The rows below are then added in that list's order
        ' so that row indexes line up with it.
        store.ExportLicenseInfo(_localLicences)
        ReturnAppListDataGridView.Rows.Clear()
        RetLicenseInfo_ListView.Items.Clear()
        For Each info As BDLicenseInfo In _localLicences
            Dim name As String = info.ApplicationName & " " & info.ApplicationVersion
            ' The third AddRow argument is True when GetUserAppLicense returns nonzero for this ID
            ' and version. RefreshInfo passes whether seats remain in the same position, and
            ' SetAllChecks skips read-only rows.
            _returnList.AddRow(False, name, store.GetUserAppLicense(info.ApplicationID, info.ApplicationVersion, Nothing) <> 0)
            RetLicenseInfo_ListView.Items.Add(New ListViewItem(New String() {name, "", info.EndDate.ToShortDateString()}))
        Next
    End Sub

    ''' <summary>
    ''' ログインを拒否されたとき：ログイン情報を捨て（次の操作で尋ね直す）、サーバーのメッセージを示す
    ''' </summary>
    Private Sub LoginRefused(ByVal response As BDLoginResponse)
        ' Clearing the cached request makes the next Login prompt for the user ID and password
        ' again.
        LoginRequest = Nothing
        ShowMessage(response.ServerMsg)
    End Sub

    ''' <summary>
    ''' ログイン情報（未設定ならユーザーIDとパスワードを尋ねる）
    ''' </summary>
    Private Function Login() As Boolean
        ' Prompts only when no request is cached. A blank user ID or password returns False
        ' without touching the connection, and this includes Cancel, which InputBox reports as an
        ' empty string.
        If LoginRequest Is Nothing Then
            Dim userId As String = InputBox("ユーザーID", Me.Text)
            Dim password As String = InputBox("パスワード", Me.Text)
            If userId = "" OrElse password = "" Then Return False
            ' The major version is passed as a Short, so CShort throws OverflowException if it
            ' exceeds 32767.
            LoginRequest = New BDLoginRequest(userId, password, "", hardware.GetMacAddresses(), CShort(My.Application.Info.Version.Major))
        End If
        LookupKeys.AllowedRegion = LoginRequest.UserID
        ' Connects on every call, even with cached credentials, and keeps the outcome in the
        ' shared flag as well as returning it.
        LookupKeys.UserLicCtl.bServerIf = _connection.ServerConnect(True)
        If Not LookupKeys.UserLicCtl.bServerIf Then ShowMessage("ライセンスサーバーに接続できません。")
        Return LookupKeys.UserLicCtl.bServerIf
    End Function

    ''' <summary>
    ''' サーバーの拒否などを情報欄とメッセージで示す
    ''' </summary>
    Private Sub ShowMessage(ByVal message As String)
        GetInfoTextBox.Text = message
        ReturnInfoTextBox.Text = message
        MessageBox.Show(message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    ''' <summary>
    ''' ライセンス情報を取得して一覧を作り直す
    ''' </summary>
    Private Sub RefreshInfo()
        ShowLocalLicences()
        ' If Login fails, LicenseInfos keeps its previous value. If that was Nothing,
        ' LicenseGet_Button_Click sees Nothing and offers licence-code entry instead.
        If Not Login() Then Return
        Dim response As BDLicenseInfoResponse = BDLicenseInfoResponse.XmlDeserialize(_connection.WebReferences.BDLicenseInfo(New BDLicenseInfoRequest() With {.BDLoginRequest = LoginRequest}.XmlSerialize()))
        ' Reset before the status check, so a refused login leaves an empty list rather than
        ' Nothing and the grid is simply cleared.
        LicenseInfos = New List(Of BDLicenseInfo)
        If Not response.LoginResponse.Status Then
            LoginRefused(response.LoginResponse)
        Else
            NameLabel.Text = "【" & response.LoginResponse.UserName & "】"
            LicenseInfos = response.LicenseInfoList
        End If
        GetAppListDataGridView.Rows.Clear()
        GetLicenseInfo_ListView.Items.Clear()
        For Each info As BDLicenseInfo In LicenseInfos
            Dim name As String = info.ApplicationName & " " & info.ApplicationVersion
            ' A row is selectable only while seats remain: 3 of 5 used gives True, 5 of 5 gives
            ' False.
            _getList.AddRow(False, name, info.UsingLicenseNum < info.LicenseNum)
            GetLicenseInfo_ListView.Items.Add(New ListViewItem(New String() {name, info.UsingLicenseNum & "/" & info.LicenseNum, info.EndDate.ToShortDateString()}))
        Next
    End Sub

    ''' <summary>
    ''' 一覧でチェックされたライセンスのコード（オプションは一覧の情報の写し）
    ''' </summary>
    Private Function SelectedCodes(ByVal grid As DataGridView, ByVal infos As List(Of BDLicenseInfo)) As List(Of LicenseCode)
        Dim codes As New List(Of LicenseCode)
        For Each row As DataGridViewRow In grid.Rows
            ' CBool of an unset cell is False. Each new Option is a copy, so ChooseOptions
            ' changing Usable leaves the listed info's own options untouched.
            If CBool(row.Cells(0).Value) Then
                ' Row index equals list index only because the grid was filled from this same
                ' list, in order.
                Dim info As BDLicenseInfo = infos(row.Index)
                codes.Add(New LicenseCode(LoginRequest.UserID, info.ApplicationID, info.ApplicationVersion, info.ApplicationRevision, info.LicenseForm, info.EndDate, info.TransmitFlag, info.UsingLicenseID) With {.LicenseID = info.LicenseID, .OptionList = info.Options.Select(Function(o) New [Option](o.OptionID, o.OptionName, o.Usable, o.OptionType)).ToList()})
            End If
        Next
        Return codes
    End Function

    Private Sub SetAllChecks(ByVal grid As DataGridView, ByVal value As Boolean)
        For Each row As DataGridViewRow In grid.Rows
            If Not row.ReadOnly Then row.Cells(0).Value = value
        Next
    End Sub

    Private Sub GetAllCheck_Button_Click(sender As Object, e As EventArgs) Handles GetAllCheck_Button.Click
        SetAllChecks(GetAppListDataGridView, True)
    End Sub

    Private Sub GetUnCheck_Button_Click(sender As Object, e As EventArgs) Handles GetUnCheck_Button.Click
        SetAllChecks(GetAppListDataGridView, False)
    End Sub

    Private Sub ReturnAllCheck_Button_Click(sender As Object, e As EventArgs) Handles ReturnAllCheck_Button.Click
        SetAllChecks(ReturnAppListDataGridView, True)
    End Sub

    Private Sub ReturnUnCheck_Button_Click(sender As Object, e As EventArgs) Handles ReturnUnCheck_Button.Click
        SetAllChecks(ReturnAppListDataGridView, False)
    End Sub

    Private Sub NewInfo_Button_Click(sender As Object, e As EventArgs) Handles GetNewInfo_Button.Click, ReturnNewInfo_Button.Click
        RefreshInfo()
    End Sub

    ''' <summary>
    ''' チェックしたライセンスを取得する（オプションのあるものは選ばせる）。一覧がなければ先に情報更新する。
    ''' サーバーに接続できなければライセンスコードの入力画面を出し、受け付けたコードをこのPCのライセンスにする。
    ''' 取得したライセンスはこのPCのライセンスとして保存する。
    ''' </summary>
    Private Sub LicenseGet_Button_Click(sender As Object, e As EventArgs) Handles LicenseGet_Button.Click
        ' A first refresh that cannot log in leaves LicenseInfos as Nothing, so the code dialog is
        ' shown. A LastResult of 1 passes the entered key to SaveLicenseCode.
        If LicenseInfos Is Nothing Then RefreshInfo()
        If LicenseInfos Is Nothing Then
            Using codeForm As New LicenseForm()
                codeForm.ShowDialog()
                If codeForm.LastResult = 1 Then SaveLicenseCode(codeForm.LicenseKey)
            End Using
            Return
        End If
        ' Logs in again even after RefreshInfo, because Login reconnects on every call. Nothing is
        ' sent when no row is checked.
        If Not Login() Then Return
        Dim codes As List(Of LicenseCode) = SelectedCodes(GetAppListDataGridView, LicenseInfos)
        If codes.Count = 0 Then Return
        ' Only codes that carry options go through the option dialog, which edits their Usable
        ' flags in place before the request is built.
        For Each code As LicenseCode In codes.Where(Function(c) c.OptionList.Count > 0)
            ChooseOptions(code)
        Next
        Dim request As New BDLicenseRequest() With {.LoginRequest = LoginRequest, .LicenseRequestCodeList = codes}
        Dim response As BDLicenseResponse = BDLicenseResponse.XmlDeserialize(_connection.WebReferences.BDLicenseRequest(request.XmlSerialize()))
        If Not response.LoginResponse.Status Then
            LoginRefused(response.LoginResponse)
            Return
        End If
        For Each code As LicenseCode In response.LicenseCodeList
            ' Each code has its own status. Refused codes show the server message and are skipped,
            ' while the rest are saved and shown in one dialog each.
            If Not code.Status Then
                ShowMessage(code.ServerMsg)
                Continue For
            End If
            ' The name is looked up by application ID only. First throws if no listed info has
            ' that ID, and when one application has several versions the first listed name is
            ' used.
            Dim name As String = LicenseInfos.First(Function(i) i.ApplicationID = code.ApplicationID).ApplicationName
            LicenceStore().SaveLicense(code.ApplicationID, code.ApplicationVersion, code.ApplicationRevision, code, name)
            Using infoForm As New LicenseInfoForm()
                infoForm.AppNameTextBox.Text = name
                infoForm.UserNameTextBox.Text = response.LoginResponse.UserName
                infoForm.ExpirationDateTextBox.Text = code.LicenseExpire.ToShortDateString()
                infoForm.MaintenanceEndDateTextBox.Text = code.MaintenanceEndDate.ToShortDateString()
                infoForm.ShowDialog()
            End Using
        Next
        ' Rebuilds both tabs so that seat counts and local licences reflect what was just saved.
        RefreshInfo()
    End Sub

    ''' <summary>
    ''' このPCのライセンスのうちチェックしたものを返却し、戻りコードを表示する。受け付けられたものはこのPCで返却済みにする。
    ''' </summary>
    Private Sub LicenseRturn_Button_Click(sender As Object, e As EventArgs) Handles LicenseRturn_Button.Click
        If Not Login() Then Return
        Dim codes As List(Of LicenseCode) = SelectedCodes(ReturnAppListDataGridView, _localLicences)
        If codes.Count = 0 Then Return
        Dim request As New BDLicenseReturnRequest() With {.BDLoginRequest = LoginRequest, .LicenseCodeList = codes}
        Dim response As BDLicenseReturnResponse = BDLicenseReturnResponse.XmlDeserialize(_connection.WebReferences.BDLicenseReturnRequest(request.XmlSerialize()))
        If Not response.LoginResponse.Status Then
            LoginRefused(response.LoginResponse)
            Return
        End If
        Dim store As Licensing.LicenseManager = LicenceStore()
        ' Only returns the server accepted are marked as returned in the local store.
        For Each accepted As LicenseReturnResponse In response.LicenseReturnResponseList.Where(Function(r) r.Status)
            store.MarkLicenseReturned(accepted.ApplicationID, accepted.ApplicationVersion, False)
        Next
        ' Builds one line per accepted return as ApplicationID,UsingLicenseID,ServerMsg, joined by
        ' CRLF, so two accepted returns give two lines. This replaces any earlier code.
        _returnCode = String.Join(vbCrLf, response.LicenseReturnResponseList.Where(Function(r) r.Status).Select(Function(r) r.ApplicationID & "," & r.UsingLicenseID & "," & r.ServerMsg))
        For Each refused As LicenseReturnResponse In response.LicenseReturnResponseList.Where(Function(r) Not r.Status)
            ShowMessage(refused.ServerMsg)
        Next
        If _returnCode <> "" Then ReturnCodeReDisp_Button.PerformClick()
        RefreshInfo()
    End Sub

    ''' <summary>
    ''' オプション選択画面を出し、チェックのとおりにオプションを要求する
    ''' </summary>
    Friend Sub ChooseOptions(ByVal code As LicenseCode)
        ' Initial check states come from each option's Usable flag, indexed by position.
        Using optionForm As New OptionSelectForm() With {.Options = code.OptionList, .CloseEnabled = True, .OptionStates = code.OptionList.Select(Function(o, i) New OptionSelectForm.OptionState With {.Index = i, .Checked = o.Usable}).ToArray()}
            optionForm.ShowDialog()
            For i As Integer = 0 To code.OptionList.Count - 1
                ' After the dialog closes, row i of its grid is read back as option i, overwriting
                ' Usable on the code's option copies.
                code.OptionList(i).Usable = CBool(optionForm.Option_DataGridView.Rows(i).Cells(0).Value)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' 受け付けたライセンスコードを復号し、このPCのライセンスにする
    ''' </summary>
    Private Sub SaveLicenseCode(ByVal licenseKey As String)
        Dim data As New Licensing.LicenseData(Licensing.AppConstants.SettingsFileName, Licensing.AppConstants.ExecutableFileName)
        ' A key that fails to decode is dropped without any message.
        If Not data.TryDecode(licenseKey) Then Return
        LicenceStore().SaveLicense(data, CStr(data.ProductCode))
        ShowLocalLicences()
    End Sub

    ''' <summary>
    ''' 最後の返却の戻りコードを表示する
    ''' </summary>
    Private Sub ReturnCodeReDisp_Button_Click(sender As Object, e As EventArgs) Handles ReturnCodeReDisp_Button.Click
        If _returnCode = "" Then
            ShowMessage("戻りコードはありません。")
            Return
        End If
        Using infoForm As New LicenseReturnInfoForm()
            infoForm.LicenseReturnInfo_TextBox.Text = _returnCode
            infoForm.ShowDialog()
        End Using
    End Sub

End Class
