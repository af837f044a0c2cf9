' Runs a connectivity check for the application: a BtnAct click calls ConnectTest, which sends
' ConnectionChk to each configured check URL through a proxy that SetProxy builds from registry
' settings. On failure ConnectTest retries and may switch to the second proxy set. The accumulated
' log text is shown in TxtCheckResult and may be appended to a log file. _proxyInfo is shared
' state: SetProxy fills it, and ConnectTest reads it afterwards to decide whether switching is
' possible.
Partial Public Class EnvironmentTestForm
    Private Shared ReadOnly _checkUrl As String = CHECK_URL
    Private Shared ReadOnly _checkUrl2 As String = CHECK_URL2

    Private _serverIf As New evvavo.ServerIF                  'サービスクラス
    Private _proxyRegistry As New ProxyRegistry
    Private _proxyInfo As ProxyRegistry.ProxyInformation
    Private _count As Integer = 0
    Private _maxCount As Integer = 2
    Private _message As String
    Private _logOutput As String = CStr(False)
    Private IsUploadResult As Boolean = False

    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = SetFormIcon()

        Me.Text = Me.Text & String.Format(" Ver{0}.{1}.{2}.{3}",
                                        My.Application.Info.Version.Major,
                                        My.Application.Info.Version.Minor,
                                        My.Application.Info.Version.Build,
                                        My.Application.Info.Version.MajorRevision)

        Me.Text = Me.Text.Replace(REPLACE_SYSTEM, APP_TITLE)
        LblInfo.Text = LblInfo.Text.Replace(REPLACE_SYSTEM, APP_TITLE)
    End Sub

    Private Sub BtnAct_Click(sender As Object, e As EventArgs) Handles BtnAct.Click
        BtnAct.Enabled = False
        TxtCheckResult.Text = ""
        ConnectTest()
        ' The button is enabled again only after a successful check; after a failure it stays
        ' disabled and only BtnEnd remains usable.
        BtnAct.Enabled = IsUploadResult
    End Sub

    ''' <summary>
    ''' End terminates the whole process at once, without raising the form's closing events.
    ''' </summary>
    Private Sub BtnEnd_Click(sender As Object, e As EventArgs) Handles BtnEnd.Click
        End
    End Sub

#Region "通信チェック"
    ''' <summary>
    ''' 接続確認先（_checkUrl、_checkUrl2 の順）へ ConnectionChk を送り、失敗時は _maxCount 回まで
    ''' （プロキシの2組目があれば切り替えて）再試行する。結果をログと TxtCheckResult へ出す。
    ''' </summary>
    Private Sub ConnectTest()
        Dim success As Boolean = False
        Dim userAgent As String = GetUserAgentFromFile(CommonConst.FILENAME_USERAGENT)
        ' An empty user-agent result keeps ServerIF's own default.
        If userAgent <> "" Then _serverIf.UserAgent = userAgent
        _message = ""
        ' The URLs are tried in this fixed order, and an empty entry is skipped. If the first URL
        ' fails _maxCount times and the second succeeds at once, the log holds three attempt lines
        ' and then "通信成功".
        For Each url As String In New String() {_checkUrl, _checkUrl2}
            If url = "" Then Continue For
            _serverIf.Url = url
            ' SetProxy rereads the registry for each URL, and this also refreshes _proxyInfo
            ' before the switch test below reads Address2.
            _serverIf.Proxy = SetProxy()
            ' The counter restarts for each URL, but success carries over, so one success ends
            ' both loops.
            _count = 0
            Do While Not success AndAlso _count < _maxCount
                _count += 1
                Dim answer As String
                Try
                    answer = _serverIf.ConnectionChk()
                    ' Only an answer exactly equal to Status_Normal counts as success; an
                    ' exception's message is logged as the answer and counts as a failure.
                    success = (answer = CommonConst.Status_Normal)
                Catch ex As Exception
                    answer = ex.Message
                End Try
                _message &= String.Format("{0:yyyy/MM/dd HH:mm:ss} {1} ({2}/{3}) {4}", Now, url, _count, _maxCount, answer) & vbCrLf
                ' A switch happens only when a proxy is in use and a second address is configured,
                ' so the next attempt goes through the other proxy set.
                If Not success AndAlso _serverIf.Proxy IsNot Nothing AndAlso _proxyInfo.Address2 <> "" Then
                    _serverIf.Proxy = SetProxy(True)
                End If
            Loop
            If success Then Exit For
        Next
        _message &= If(success, "通信成功", "通信失敗") & vbCrLf
        SetLogValue(_message)
        TxtCheckResult.Text = _message
        IsUploadResult = success
    End Sub
#End Region

#Region "プロキシ設定・取得"
    Private Function SetProxy(Optional switchProxy As Boolean = False) As System.Net.WebProxy
        If switchProxy Then
            ' ChangeUseNum receives the current selection before GetProxyInfo rereads it, so the
            ' proxy built below follows whatever selection that call stored.
            Call _proxyRegistry.ChangeUseNum(_proxyInfo.UseNum)
        End If

        ' The key must be set before GetProxyInfo reads from it.
        _proxyRegistry.RegistryKey = APP_PROXY_REG_KEY
        Call _proxyRegistry.GetProxyInfo(_proxyInfo.Use, _proxyInfo.Address, _proxyInfo.Port, _proxyInfo.UserName, _proxyInfo.Password, _proxyInfo.UserAuth, _proxyInfo.Address2, _proxyInfo.Port2, _proxyInfo.UserName2, _proxyInfo.Password2, _proxyInfo.UseNum)

        If _proxyInfo.Use = True Then
            Dim wp As System.Net.WebProxy = Nothing
            If _proxyInfo.UserAuth = True Then  'ユーザー認証あり
                ' UseNum 0 or 1 selects the first address set and 2 selects the second. Any other
                ' value leaves wp as Nothing, so the result matches a disabled proxy.
                If _proxyInfo.UseNum = 0 Or _proxyInfo.UseNum = 1 Then
                    'プロキシ設定
                    wp = New System.Net.WebProxy(_proxyInfo.Address, CInt(_proxyInfo.Port))
                    'ユーザー名、パスワードをセットする場合
                    wp.Credentials = New System.Net.NetworkCredential(_proxyInfo.UserName, _proxyInfo.Password)
                ElseIf _proxyInfo.UseNum = 2 Then 'タイプ2
                    'プロキシ設定
                    wp = New System.Net.WebProxy(_proxyInfo.Address2, CInt(_proxyInfo.Port2))
                    'ユーザー名、パスワードをセットする場合
                    wp.Credentials = New System.Net.NetworkCredential(_proxyInfo.UserName2, _proxyInfo.Password2)
                End If
            Else                        'ユーザー認証なし
                ' CInt throws on non-numeric port text. SetProxy runs outside ConnectTest's Try,
                ' so that exception escapes to BtnAct_Click.
                If _proxyInfo.UseNum = 0 Or _proxyInfo.UseNum = 1 Then
                    'プロキシ設定
                    wp = New System.Net.WebProxy(_proxyInfo.Address, CInt(_proxyInfo.Port))
                ElseIf _proxyInfo.UseNum = 2 Then 'タイプ2
                    'プロキシ設定
                    wp = New System.Net.WebProxy(_proxyInfo.Address2, CInt(_proxyInfo.Port2))
                    'ユーザー名、パスワードをセットする場合
                    wp.Credentials = New System.Net.NetworkCredential(_proxyInfo.UserName2, _proxyInfo.Password2)
                End If
            End If
            Return wp
        Else
            Return Nothing
        End If
    End Function
#End Region

#Region "ユーザーエージェント"
    Public Function GetUserAgentFromFile(FilePath As String) As String
        ' The result starts empty and is passed to ReadUserAgentFile to fill.
        GetUserAgentFromFile = ""
        'ユーザーエージェント取得
        Call ReadUserAgentFile(FilePath, GetUserAgentFromFile)
    End Function
#End Region

#Region "ログ出力"
    Private Sub SetLogValue(Str As String)
        ' CBool parses the stored text, so _logOutput must hold a value CBool accepts, such as
        ' "True" or "False".
        If CBool(_logOutput) = True Then
            Try
                ' The file is opened in append mode with the system default encoding. Any write
                ' error is swallowed, so a logging failure never changes the check result.
                Dim sw As New System.IO.StreamWriter(LOG_FILE_NAME, True, System.Text.Encoding.Default)
                sw.Write(Str)
                sw.Close()
            Catch ex As Exception
            End Try
        End If
    End Sub
#End Region

End Class
