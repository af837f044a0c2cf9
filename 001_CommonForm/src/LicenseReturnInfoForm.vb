''' <summary>
''' Shows a license return text, lets the user copy it to the clipboard, and makes closing the
''' dialog depend on a send-to-developer check box. On load, whether the text box already holds text
''' decides if the copy button is enabled. If the check box is enabled, that same test also decides
''' whether Close starts disabled and whether the check box and second label are shown. After that,
''' ticking or clearing the check box turns Close on or off. The text must be set before Load runs,
''' since Load reads it only once.
''' </summary>
Public Class LicenseReturnInfoForm

    Private Sub Close_Button_Click(sender As Object, e As EventArgs) Handles Close_Button.Click
        ' A form shown with ShowDialog is not disposed by Close, so the caller can still read the
        ' check box and text afterwards.
        Me.Close()
    End Sub

    '-----------------------------------------------------------------------------------------
    'Name								: Copy_Button_Click
    'Description						: Copy_Button 押ボタン押⇒TextBox:LicenseReturnInfo の内容をクリップボードへコピーする
    '-----------------------------------------------------------------------------------------
    Private Sub Copy_Button_Click(sender As Object, e As EventArgs) Handles Copy_Button.Click
        ' Clipboard.SetText rejects an empty string, so the copy is skipped when there is no text.
        If LicenseReturnInfo_TextBox.Text <> "" Then
            Clipboard.SetText(LicenseReturnInfo_TextBox.Text)
        End If
    End Sub

    '-----------------------------------------------------------------------------------------
    'Name								: LicenseReturnInfoForm_Load
    'Description						: フォームの初期表示時設定処理
    '-----------------------------------------------------------------------------------------
    Private Sub LicenseReturnInfoForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Icon = CommonClass.SetFormIcon               '画面左上に表示する小さなアイコン設定

        Dim hasReturnText As Boolean = True
        If LicenseReturnInfo_TextBox.Text = "" Then       'TextBox=LicenseReturnInfoに情報が入っていない場合
            hasReturnText = False
        End If
        Copy_Button.Enabled = hasReturnText            '返信用テキストが無い場合はコピーボタンを使えないようにする

        If ChkSCSend.Enabled = True Then            '「開発者へ送信する」ON 時=メール送信OK。OFF時はメール開発者に送信してもらう内容を案内
            ' With text present, Close starts disabled and the check box is shown, so the user
            ' must tick it before closing. With no text, Close is enabled and the check box and
            ' label are hidden.
            Close_Button.Enabled = Not (hasReturnText)
            ChkSCSend.Visible = (hasReturnText)
            LblInfo2.Visible = (hasReturnText)
        End If

        ' Each tag token is swapped only in the text present at load time.
        LblInfo2.Text = LblInfo2.Text.Replace("DEVELOPER_TAG", "DEVELOPER_NAME")
        LblInfo2.Text = LblInfo2.Text.Replace("MAIL_TAG", "MAIL_ADDRESS")         'ライセンス情報メールアドレス
        ChkSCSend.Text = ChkSCSend.Text.Replace("DEVELOPER_TAG", "DEVELOPER_NAME")
    End Sub

    '-----------------------------------------------------------------------------------------
    'Name								: ChkSCSend_CheckedChanged
    'Description						: 設計情報の開発者へ送信選択チェックボックスが変更された時の処理
    '-----------------------------------------------------------------------------------------
    Private Sub ChkSCSend_CheckedChanged(sender As Object, e As EventArgs) Handles ChkSCSend.CheckedChanged
        ' Clearing the box after ticking it disables Close again.
        If ChkSCSend.Checked = True Then
            Close_Button.Enabled = True             '開発者へ情報を送信する場合のみ、閉じるボタンを押下可能にする
        Else
            Close_Button.Enabled = False
        End If
    End Sub

    '-----------------------------------------------------------------------------------------
    'Name								: WndProc
    'Description						: ウィンドウメッセージ処理（既定の処理へ委譲する）
    '-----------------------------------------------------------------------------------------
    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
    End Sub
End Class
