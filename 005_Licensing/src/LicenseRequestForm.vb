Imports CommonForm
Imports ServerIfCommon

Partial Friend Class LicenseRequestForm
    ''' <summary>
    ''' This wrapper only works after Load binds it to the grid.
    ''' </summary>
    Private CheckedListBox As CheckedListBox_DataGridView = New CheckedListBox_DataGridView

    Private _AppName As String
    ''' <summary>
    ''' 当フォームを表示するアプリケーション名を設定する。
    ''' </summary>
    ''' <value>アプリケーション名</value>
    ''' <returns>アプリケーション名</returns>
    Public Property AppName() As String
        Get
            Return _AppName
        End Get
        Set(ByVal value As String)
            _AppName = value
        End Set
    End Property

    ''' <summary>
    ''' 開始時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub LicenseRequestForm_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        '製品バージョンの設定
        Me.Text = String.Concat(GetUNS_Installer_Failure_Form_Text(), " (", Me.AppName, CMN_INSTALL_VERSION_INFO.CMN_PRODUCT_VERSION, ")")

        'CheckedListBoxのデータグリッドビューの設定
        CheckedListBox.CheckedListBoxDgv = Me.CheckedListBoxDataGridView

        'CheckedListBoxコントロールの表記初期化
        CheckedListBox.SetDataGridView()

        'CheckedListBoxコントロールにオプション製品リストを追加、ライセンス認証済み製品を（あらかじめ）選択済みにする
        If AppSettings.Op_Prods IsNot Nothing Then
            If AppSettings.Op_Prods.Count > 0 Then
                For Each item As [Option] In AppSettings.Op_Prods
                    CheckedListBox.AddRow(True, item.OptionName, True, 0)
                Next
                'CheckedListBoxコントロールの表示を更新して、データをフレッシュする（でないと棒状アイコンが表示されたり）
                Me.CheckedListBoxDataGridView.Select()
            ElseIf AppSettings.Op_Prods.Count = 0 Then
                ' With no option products, the grid has no rows and stays disabled.
                Me.CheckedListBoxDataGridView.Enabled = False
            End If
        Else
            Me.CheckedListBoxDataGridView.Enabled = False
        End If
        ' Closing is locked until the confirmation box is ticked. That box only appears once a
        ' code has been made.
        Me.CloseButton.Enabled = False
        Me.ChkSCSend.Visible = False
        Me.LblInfo2.Visible = False
    End Sub

    ''' <summary>
    ''' [申請コード発行] ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub CodeMakeButton_Click(sender As System.Object, e As System.EventArgs) Handles CodeMakeButton.Click
        Dim retstr() As Byte
        Dim cryptStr As String

        '申請コードの生成
        retstr = OptionFileLoader.ExportOptionsToBytes(Me.CheckedListBoxDataGridView)

        cryptStr = AppSettings.LicenseClient.BuildLicenseRequestPacket(retstr)
        Me.LicenseRequestCodeTextBox.Text = cryptStr

        ' The warning and confirmation box appear only after a code exists.
        Me.ChkSCSend.Visible = True
        Me.LblInfo2.Visible = True
    End Sub

    ''' <summary>
    ''' [コピー] ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub CopyButton_Click(sender As System.Object, e As System.EventArgs) Handles CopyButton.Click
        'クリップボードにコピー
        If Me.LicenseRequestCodeTextBox.Text <> "" Then Clipboard.SetText(Me.LicenseRequestCodeTextBox.Text)
    End Sub

    ''' <summary>
    ''' [閉じる] ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub CloseButton_Click(sender As System.Object, e As System.EventArgs) Handles CloseButton.Click
        ' Closes the form like the X button; shown with ShowDialog, it is not disposed and can be
        ' shown again.
        Me.Close()
    End Sub

    ''' <summary>
    ''' ChangeServerアプローチチェックボックスをクリックした時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ChkSCSend_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ChkSCSend.CheckedChanged
        ' The Close button follows the tick both ways, so unticking it locks closing again.
        If Me.ChkSCSend.Checked Then
            Me.CloseButton.Enabled = True
        Else
            Me.CloseButton.Enabled = False
        End If
    End Sub

    '[Xボタン] で閉じられた時（キャンセル相当）に、再表示できるようにする
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Const WM_SYSCOMMAND As Integer = &H112
        Const SC_CLOSE As Integer = &HF060

        ' The X button closes the form like the close button. All other messages go to the base
        ' handler.
        If m.Msg = WM_SYSCOMMAND AndAlso m.WParam.ToInt32() = SC_CLOSE Then
            '[✖]（Xボタン）がクリックされた時の処理
            Me.Close()
        Else
            MyBase.WndProc(m)
        End If
    End Sub
    ''' <summary>
    ''' 画面タイトル
    ''' </summary>
    Private Shared Function GetUNS_Installer_Failure_Form_Text() As String
        Return "GetUNS_Installer_Failure_Form_Text"
    End Function
End Class
