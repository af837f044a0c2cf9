' Checks that the web service behind WebReferences answers, trying up to ServerRetry times on a
' first URL and then on a second, with proxy and Expect100Continue settings read from the registry
' at the start of each run. ServerConnect or Reconnection starts a fresh run: attempts logged in
' ConStr move into the ErrStr history, and LoginConect walks the servers, logging each attempt and
' waiting between them. LoginReconect later marks the last logged attempt as a database failure
' and resumes LoginConect from the next unused attempt. When the wait dialog exists, it shows a
' countdown while LastWait blocks.
Imports System.IO
Imports System.Net
Imports System.Windows.Forms

Partial Public Class ClientServerConnect

    ''' <summary>
    ''' Label that LastWait writes the remaining seconds into; it is late-bound as Object and set to
    ''' Nothing when the dialog is closed, which turns the countdown off.
    ''' </summary>
    Public TextObj As Object
    '通信中モーダルウィンドウオブジェクト
    Public WaitDialog As WaitDialog
    'デフォルトのダイヤログテキスト
    Public WaitDialogText As String
    Public WebReferences As New DalvaDex.ServerIF
    'リトライ回数
    Public ServerRetry As Integer = 2
    'リトライインターバル
    Public ServerRetryinterval As Integer = 30

    Public ServerUrl1 As String
    ''' <summary>
    ''' ServerUrl2 is optional: when it is empty, LoginConect gives up after the first server's
    ''' attempts, and waits are not doubled.
    ''' </summary>
    Public ServerUrl2 As String

    Public Msg As String

    Public LoginCnt As Integer
    Public ChangeExpect100ContinueFlg As Boolean = False

    ''' <summary>
    ''' One record per connection attempt. Because this is a value type, an item taken from a list
    ''' is a copy and must be written back, as LoginTimeSet and LoginReconect do.
    ''' </summary>
    Private Structure ConectStr
        Public SVID As Integer
        Public SVURL As String
        Public fIisErr As Boolean
        Public fDbErr As Boolean
        Public StartDt As DateTime
        Public AnserDt As DateTime
        Public ExMsg As String
    End Structure

    Private fPreConect As Boolean
    ''' <summary>
    ''' Attempts of the current run, in order; its Count tells LoginReconect which server and
    ''' attempt to resume at.
    ''' </summary>
    Private ConStr As New List(Of ConectStr)
    ''' <summary>
    ''' Attempts of earlier runs; only the last entry is read, by GetSvUrl.
    ''' </summary>
    Private ErrStr As New List(Of ConectStr)
    Private ProxyReg As New ProxyRegistry
    Private ProxyInf As New ProxyRegistry.ProxyInformation

    '通信開始

    ''' <summary>
    ''' クライアントサーバー通信初回実行関数
    ''' クライアントはこの関数を必ず呼び出してください　他のメソットはエラー時のリトライ等内部処理用のためコールしないでください
    ''' </summary>
    ''' <returns>　通信可能の場合Trueを返す　Falseの場合通信不能なのでFormの破棄等終了処理を行ってください</returns>
    Public Function ServerConnect() As Boolean
        Return (ServerConnect(False))

    End Function

    ''' <summary>
    ''' クライアントサーバー通信初回実行関数
    ''' クライアントはこの関数を必ず呼び出してください　他のメソットはエラー時のリトライ等内部処理用のためコールしないでください
    ''' </summary>
    ''' <param name="Dialog">Dialog 呼び出し元ウィンドモード　MDIの場合はTrueをセットする　</param>
    ''' <returns>　通信可能の場合Trueを返す　Falseの場合通信不能なのでFormの破棄等終了処理を行ってください</returns>
    Public Function ServerConnect(Dialog As Boolean) As Boolean
        '初期化
        If Dialog Then
            WaitFrmShow()
        Else
            WaitFrmClose()
        End If
        For Each o In ConStr
            ErrStr.Add(o)
        Next
        ConStr.Clear()

        LoginCnt = 0

        'ログインテスト
        Return LoginConect(1, 1)

    End Function


    ''' <summary>
    ''' Slot 1 reuses the URL that the previous run ended on, or ServerUrl1 if there was no earlier
    ''' run. Slot 2 is the other URL, so after a run that ended on ServerUrl2 the slots swap.
    ''' </summary>
    Private Function GetSvUrl(SvNo As Integer) As String
        Dim RtnStr As String

        If SvNo = 1 Then
            If ErrStr.Count > 0 Then
                Dim o As ConectStr = ErrStr(ErrStr.Count - 1)
                ' Beyond 11 entries the oldest 10 are dropped, which keeps the history bounded; o
                ' was copied beforehand and is unaffected.
                If ErrStr.Count > 11 Then
                    ErrStr.RemoveRange(0, 10)

                End If
                RtnStr = o.SVURL
            Else
                RtnStr = ServerUrl1
            End If
        Else
            If ErrStr.Count > 0 Then
                If ErrStr(ErrStr.Count - 1).SVURL = ServerUrl2 Then
                    RtnStr = ServerUrl1
                Else
                    RtnStr = ServerUrl2
                End If
            Else
                RtnStr = ServerUrl2
            End If
        End If
        Return RtnStr
    End Function

    Private Function DefProxy(Optional fChange As Boolean = False) As WebProxy

        With ProxyInf


            ' With fChange, the current UseNum is handed to ProxyReg.ChangeUseNum before the
            ' settings are read again; LoginConect uses this for its single proxy switch.
            If fChange Then
                ProxyReg.ChangeUseNum(.UseNum)
            End If

            ProxyReg.RegistryKey = CommonConst.KEY_SERVER
            ProxyReg.GetProxyInfo(.Use, .Address, .Port, .UserName, .Password, .UserAuth, .Address2, .Port2, .UserName2, .Password2, .UseNum)

            If .Use Then
                Dim Rtn As WebProxy = Nothing

                If .UserAuth Then
                    ' UseNum 0 or 1 selects the first proxy and 2 the second; any other value
                    ' leaves Rtn as Nothing, so no proxy is used even though Use is set.
                    If .UseNum = 0 Or .UseNum = 1 Then
                        Rtn = New WebProxy(.Address, CInt(.Port))
                        Rtn.Credentials = New NetworkCredential(.UserName, .Password)

                    ElseIf .UseNum = 2 Then
                        Rtn = New WebProxy(.Address2, CInt(.Port2))
                        Rtn.Credentials = New NetworkCredential(.UserName2, .Password2)
                    End If
                Else
                    If .UseNum = 0 Or .UseNum = 1 Then
                        Rtn = New WebProxy(.Address, CInt(.Port))

                    ElseIf .UseNum = 2 Then
                        Rtn = New WebProxy(.Address2, CInt(.Port2))
                        Rtn.Credentials = New NetworkCredential(.UserName2, .Password2)
                    End If
                End If
                Return Rtn
            Else
                Return Nothing
            End If
        End With
    End Function

    '2017.05.08 最後の success 　通信遅延を防ぐためexpect100continueをtrueにする
    Private Function LoginConect(Num As Integer, StartY As Integer) As Boolean


        ' Tries server slots Num to 2, starting at attempt StartY on the first slot, and returns
        ' True on the first normal answer; fWait records that LastWait may have shown the dialog,
        ' so it is hidden on every exit.
        Dim fWait As Boolean = False
        Dim ReConectCount As Integer
        Me.WebReferences.Proxy = DefProxy()
        ' This is a process-wide setting that covers every later request; it is read again on each
        ' run, so a change made below only takes effect on the next run.
        System.Net.ServicePointManager.Expect100Continue = ProxyReg.GetExpect100Continue()
        ChangeExpect100ContinueFlg = False

        If Not Directory.Exists(CommonConst.FILES_TEMP) Then
            Directory.CreateDirectory(CommonConst.FILES_TEMP)
        End If

        ' When the user agent file exists, its first line replaces the service's user agent.
        Dim UserAgentFileName As String = IISPathGet() & CommonConst.FILENAME_USERAGENT
        If File.Exists(UserAgentFileName) Then
            Me.WebReferences.UserAgent = GetUserAgentFromFile(UserAgentFileName)
        End If

        For i1 As Integer = Num To 2
            '切り替えリトライが無しの場合
            If i1 = 2 And ServerUrl2 = "" Then
                If fWait Then
                    HideWaitDialog()
                End If

                Return (False)
            End If
            For i2 As Integer = StartY To ServerRetry
                WebReferences.Url = (GetSvUrl(i1))
                '2021.01.25 ConnectionChkの前にDBのurlが無いと切り替えができない
                If WebReferences.Url <> "" Then
                    Dim c1 As ConectStr
                    c1 = Nothing
                    c1.SVID = i1
                    c1.SVURL = WebReferences.Url
                    c1.StartDt = Now
                    Try
                        Dim Anser As String

                        Anser = WebReferences.ConnectionChk()
                        c1.AnserDt = Now

                        If Anser = CommonConst.Status_Normal Then
                            ConStr.Add(c1)
                            If fWait Then
                                HideWaitDialog()
                            End If
                            Return (True)
                        Else
                            c1.fIisErr = True
                            ConStr.Add(c1)

                        End If
                    Catch ex As Exception
                        c1.fIisErr = True
                        c1.ExMsg = ex.Message
                        ConStr.Add(c1)
                        Dim ErrMsg As String = ""

                        If ex.Message.IndexOf(CommonConst.errEx521) >= 0 Then
                            ' For exception text containing errEx521, the three characters after
                            ' it are taken as a status code.
                            ErrMsg = Mid(ex.Message, Len(CommonConst.errEx521) + 1, 3)

                        End If

                        ' On that code, with Expect100Continue on, the registry setting is turned
                        ' off, the flag is raised for the caller, and the run ends as failed, so
                        ' that the next run picks up the change.
                        If ErrMsg = CommonConst.errEx404 AndAlso ProxyReg.GetExpect100Continue() = True Then
                            '2017.05.09 PostやDataSetメソットでタイムアウトした場合で expect100continue true が設定されている時のみ

                            ProxyReg.SetExpect100Continue(False)
                            ChangeExpect100ContinueFlg = True
                            GoTo LOGIN_NG
                        End If

                    End Try

                    ' The first failure made through a proxy, when a second proxy address exists,
                    ' switches proxy and retries at once without waiting; the switch still uses up
                    ' an attempt number, because i2 advances.
                    If Not (WebReferences.Proxy Is Nothing) And ProxyInf.Address2 <> "" AndAlso ReConectCount = 0 Then
                        WebReferences.Proxy = DefProxy(True)
                        ReConectCount += 1
                    Else
                        If i2 = ServerRetry Then
                            Exit For
                        Else
                            fWait = True
                            ' The wait runs from the attempt's start, so time spent in
                            ' ConnectionChk counts. With defaults (2 tries, 30 s) and a second URL
                            ' set, attempt 1 on slot 1 waits 30*1*2 = 60 s; on slot 2 it waits 30
                            ' s.
                            LastWait(c1.StartDt, ServerRetryinterval * (ServerRetry - i2) * (2 - IIf(ServerUrl2 = "", 1, IIf(i1 = 2, 1, 0))), 0)
                        End If
                    End If


                End If


            Next
            ' The resumed attempt number applies only to the first slot; the next slot starts at
            ' attempt 1.
            StartY = 1
        Next

LOGIN_NG:
        If fWait Then
            HideWaitDialog()
        End If

        Return (False)

    End Function

    ''' <summary>
    ''' The dialog is created once and kept for later runs until WaitFrmClose disposes it.
    ''' </summary>
    Private Sub WaitFrmShow()
        If WaitDialog Is Nothing Then
            WaitDialog = New WaitDialog
            WaitDialog.Text = WaitDialogText
            TextObj = WaitDialog.Label1
        End If

    End Sub

    Private Sub WaitFrmClose()

        HideWaitDialog()
        If WaitDialog IsNot Nothing Then WaitDialog.Dispose()
        WaitDialog = Nothing
        TextObj = WaitDialog
    End Sub

    Private Sub ShowWaitDialog()

        If WaitDialog IsNot Nothing Then
            WaitDialog.Show()
            ' DoEvents lets the dialog paint before the blocking wait that follows.
            Application.DoEvents()
        End If
    End Sub

    Public Sub LoginTimeSet()

        Dim c1 As ConectStr
        ' Throws when ConStr is empty. The last record is removed and added again because the
        ' copied structure has to be stored back.
        c1 = ConStr(ConStr.Count - 1)
        ConStr.RemoveAt(ConStr.Count - 1)
        c1.StartDt = Now
        ConStr.Add(c1)
    End Sub

    '通信再開
    Public Function LoginReconect()

        ' Flags the last attempt as a database error, then either gives up or resumes LoginConect
        ' at the attempt after the last one logged.
        Dim c1 As ConectStr = ConStr(ConStr.Count - 1)
        c1.fDbErr = True
        ConStr(ConStr.Count - 1) = c1
        ' Once every attempt on both servers is used (four entries with the default of 2 tries),
        ' the method gives up.
        If ConStr.Count = (ServerRetry * 2) Then
            ConnectErrMsg()
            Return (False)
        Else
            LastWait(c1.StartDt, -1, 0)
            HideWaitDialog()
            Dim W As Boolean
            ' With ServerRetry 2: one entry resumes at slot 1, attempt 2; two entries at slot 2,
            ' attempt 1; three entries at slot 2, attempt 2.
            If ConStr.Count >= ServerRetry Then
                W = LoginConect(2, ConStr.Count - ServerRetry + 1)
            Else
                W = LoginConect(1, ConStr.Count + 1)
            End If
            If Not W Then
                ConnectErrMsg()
            End If
            Return (W)
        End If
    End Function

    Private Sub ConnectErrMsg()

        MessageBox.Show("", "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
    End Sub

    Public Function Reconnection() As Boolean
        Return (Reconnection(False))

    End Function

    '通信再開　クライアントから特定条件で評価した任意の時に呼び出す
    Public Function Reconnection(Dialog As Boolean) As Boolean

        ' Unlike ServerConnect, this shows the error box on failure and leaves LoginCnt unchanged.
        If Dialog Then
            WaitFrmShow()
        Else
            WaitFrmClose()
        End If
        For Each o In ConStr
            ErrStr.Add(o)
        Next
        ConStr.Clear()

        Dim r As Boolean = LoginConect(1, 1)
        If Not r Then
            ConnectErrMsg()
        End If
        Return (r)

    End Function

    Public Sub HideWaitDialog()

        If WaitDialog IsNot Nothing Then
            WaitDialog.Hide()
            Application.DoEvents()
        End If
    End Sub

    Public Function GetUserAgentFromFile(FilePath As String) As String

        Dim Rtn As String = ""
        ReadUserAgentFile(FilePath, Rtn)
        Return (Rtn)

    End Function
    Friend Function IISPathGet() As String
        Dim rstr As String = ""
        Dim rk As Microsoft.Win32.RegistryKey
        Dim Key As String = CommonConst.KEY_HKEY_IIS

        ' The CurrentUser key is opened for writing; the LocalMachine fallbacks, including the
        ' Wow6432Node form of the key, are opened read-only.
        rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Key, True)
        '64bit対応　→　C:\Windows\Sysytem32のアプリは32bitアプリより呼び出された場合 Softwareの位置は微妙に変わる
        '    64bitでは32bitアプリから呼び出された場合各キーの　"Software\"　⇒　"Software\Wow6432Node\"　に切り替わる
        If rk Is Nothing Then
            Dim rk2 As Microsoft.Win32.RegistryKey

            rk2 = Microsoft.Win32.Registry.LocalMachine
            rk = rk2.OpenSubKey(Key, False)
            If rk Is Nothing Then
                Key = Key.Replace("Software", "Software\Wow6432Node")
                rk = rk2.OpenSubKey(Key, False)
                If rk Is Nothing Then
                    Return (rstr)
                End If
            End If

        End If

        ' A missing value gives Nothing, which the & concatenation in LoginConect treats as empty.
        rstr = CType(rk.GetValue(""), String)
        rk.Close()

        Return (rstr)
    End Function

    ''' <summary>
    ''' pStartDt から pWaitSec + pAddSec 秒経つまで待機する（待機中は待機ダイアログに残り秒数を表示）
    ''' </summary>
    Public Sub LastWait(pStartDt As DateTime, pWaitSec As Integer, pAddSec As Integer)
        ' Returns without showing the dialog when the end time has passed. Otherwise it pumps
        ' messages every 100 ms until the end time, so the UI stays responsive while the caller
        ' blocks.
        Dim endDt As DateTime = pStartDt.AddSeconds(pWaitSec + pAddSec)
        If endDt <= Now Then Return
        ShowWaitDialog()
        Do While Now < endDt
            ' The remaining time is rounded up, so 60.3 s shows as 61.
            If TextObj IsNot Nothing Then TextObj.Text = CStr(Math.Ceiling((endDt - Now).TotalSeconds))
            Application.DoEvents()
            System.Threading.Thread.Sleep(100)
        Loop
    End Sub

    ''' <summary>
    ''' ユーザーエージェントファイルの1行目を読む（ファイルがなければ pUserAgent はそのまま）
    ''' </summary>
    Public Shared Sub ReadUserAgentFile(pFilePath As String, ByRef pUserAgent As String)
        If File.Exists(pFilePath) Then
            Using sr As New StreamReader(pFilePath)
                ' An empty file gives a null first line, which becomes an empty string, so the
                ' value is overwritten rather than left as it was.
                pUserAgent = If(sr.ReadLine(), "").Trim()
            End Using
        End If
    End Sub

End Class
