' Shows license information in a dialog and tells its caller, through EndCode, how the dialog
' ended: 1 to start the application, 2 to end it, or the default 0 when it closes some other way.
' The re-get button asks AppSettings.iCheck to fetch the license again, and closes with 2 if no
' license remains afterwards. Text-changed handlers turn the expiration and maintenance end dates
' into remaining-day displays with red warnings. The caller reads EndCode once the form has
' closed.
Imports System.Windows.Forms
Imports CommonLibrary
Imports CommonForm

''' <summary>アプリケーション情報フォームクラス</summary>
Friend Class LicenseForm

    ''' <summary>終了コード(0:Default 1:アプリケーション起動 2:アプリケーション終了)</summary>
    Property EndCode As Integer = 0

    ''' <summary>
    ''' The expiration handler is attached after InitializeComponent, so it reacts only to text
    ''' assigned after designer setup, such as values filled in by the caller.
    ''' </summary>
    Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        Me.InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        AddHandler Me.ExpirationDateTextBox.TextChanged, AddressOf Me.ExpirationDateTextBox_TextChanged

    End Sub
#Region "フォームイベント"
    ''' <summary>フォームロード時の処理</summary>
    ''' <param name="sender">呼び出し元オブジェクト</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub F_AppInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' フォーム初期化
        Me.Icon = CommonClass.SetFormIcon()

        ' Gives the start button the initial focus when the form loads.
        Me.AppStartButton.Select()

    End Sub
#End Region
#Region "ボタンイベント"
    ''' <summary>閉じるボタンクリック時の処理</summary>
    ''' <param name="sender">呼び出し元オブジェクト</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        ' Code 2 tells the caller to end the application.
        Me.EndCode = 2
        Me.Close()
    End Sub

    ''' <summary>起動ボタンクリック時の処理</summary>
    ''' <param name="sender">呼び出し元オブジェクト</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub AppStartButton_Click(sender As Object, e As EventArgs) Handles AppStartButton.Click
        ' Code 1 tells the caller to start the application.
        Me.EndCode = 1
        Me.Close()
    End Sub

    ''' <summary>ライセンス再取得ボタンクリック時の処理</summary>
    ''' <param name="sender">呼び出し元オブジェクト</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub LicenseReGetButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LicenseReGetButton.Click

        Dim currentCursor As Cursor

        ' The current cursor is saved so it can be restored after the possibly slow license check.
        currentCursor = Cursor.Current

        Cursor.Current = Cursors.WaitCursor
        ' Disabling the button blocks repeated clicks while the check runs. Focus moves to the
        ' start button because a disabled control cannot keep it.
        Me.LicenseReGetButton.Enabled = False
        Me.AppStartButton.Focus()
        ' On failure the button is re-enabled and focused so the user can retry.
        If Not AppSettings.iCheck.CheckLicenseReGet() Then
            Me.LicenseReGetButton.Enabled = True
            Me.LicenseReGetButton.Focus()
        End If
        Cursor.Current = currentCursor
        ' This check runs whatever the re-get call returned; if no license is left, the form
        ' closes as an application end.
        If AppSettings.iCheck.IsLicenseNone Then
            Me.EndCode = 2
            Me.Close()
        End If

    End Sub
#End Region
#Region "日付表示"
    ''' <summary>保守残日数の表示書式</summary>
    Private Const MaintenanceEndDateRestFormat As String = "残り{0}日"
    ''' <summary>保守終了の表示</summary>
    Private Const MaintenanceEndDateRestBeEnd As String = "保守終了"

    ''' <summary>有効期限の変更時：残り日数を表示する（10日以下・期限切れは赤）</summary>
    Private Sub ExpirationDateTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim endDate As Date
        ' The count is reset first, so text that does not parse leaves an empty blue display.
        Me.TxtExpirationDateCnt.Text = ""
        Me.TxtExpirationDateCnt.ForeColor = Color.Blue
        If DateTime.TryParse(Me.ExpirationDateTextBox.Text, endDate) Then
            ' A date 5 days ahead shows "5" in red. A date 3 days past gives -3, which shows "0"
            ' in red. A date 30 days ahead shows "30" in blue.
            Dim restDays As Long = DateDiff(DateInterval.Day, DateTime.Today, endDate)
            Me.TxtExpirationDateCnt.Text = CStr(Math.Max(restDays, 0))
            If 10 >= restDays Then Me.TxtExpirationDateCnt.ForeColor = Color.Red
        End If
    End Sub
#End Region
#Region "プライベート関数"
    ''' <summary>情報欄のテキスト変更されたときの処理</summary>
    ''' <param name="sender">呼び出し元オブジェクト</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub InfoTextBox_TextChanged(sender As Object, e As EventArgs) Handles InfoTextBox.TextChanged

        ' 情報をHTMLに変換して格納
        Me.InfoWebBrowser.DocumentText = LicenseStringUtil.StripMarkers(Me.InfoTextBox.Text)

    End Sub

    ''' <summary>情報欄のHPジャンプのとき</summary>
    ''' <param name="sender">呼び出し元オブジェクト</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub InfoWebBrowser_Navigating(sender As Object, e As WebBrowserNavigatingEventArgs) Handles InfoWebBrowser.Navigating

        Dim document As HtmlDocument = Me.InfoWebBrowser.Document

    End Sub

    ''' <summary>情報欄の新規ウィンドウ表示のとき</summary>
    ''' <param name="sender">呼び出し元オブジェクト</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub InfoWebBrowser_NewWindow(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles InfoWebBrowser.NewWindow

    End Sub


    ''' <summary>保守終了日の変更時</summary>
    ''' <param name="sender">呼び出し元オブジェクト</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub MaintenanceEndDateTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MaintenanceEndDateTextBox.TextChanged
        Dim endDate As Date
        Dim restMessageValue As Long
        Dim restMessage As String = ""
        Dim limitColor As Color = Color.Blue

        If DateTime.TryParse(Me.MaintenanceEndDateTextBox.Text, endDate) Then
            restMessageValue = DateDiff(DateInterval.Day, DateTime.Today, endDate)

            ' A date 45 days ahead shows the remaining-days message in blue, and 5 days ahead
            ' shows it in red. A date 120 days ahead gives an empty message. A date 2 days past
            ' shows the end-of-maintenance text in red.
            If 0 <= restMessageValue And 90 >= restMessageValue Then
                restMessage = String.Format(MaintenanceEndDateRestFormat, restMessageValue)
            ElseIf 0 > restMessageValue Then
                restMessage = MaintenanceEndDateRestBeEnd
            End If

            If 10 >= restMessageValue Then
                limitColor = Color.Red
            End If
        End If

        ' Both label properties are always assigned, so text that does not parse clears the label
        ' and resets it to blue.
        Me.LblMaintenanceLimit.ForeColor = limitColor
        Me.LblMaintenanceLimit.Text = restMessage
    End Sub

#End Region

End Class
