''' <summary>
''' フォーム共通処理
''' </summary>
Public Class CommonClass

    ''' <summary>
    ''' 画面左上に表示するアイコン（空白のプレースホルダー FormIcon.ico）
    ''' </summary>
    Public Shared Function SetFormIcon() As Icon
        ' The resource name is the default namespace plus the file name. If no such embedded
        ' resource exists, the stream is Nothing and New Icon throws. The stream is disposed when
        ' the Using block exits, after the Icon is returned.
        Using s As IO.Stream = GetType(CommonClass).Assembly.GetManifestResourceStream("CommonForm.FormIcon.ico")
            Return New Icon(s)
        End Using
    End Function

    ''' <summary>
    ''' テキストを1行としてファイルへ書き込む（pAppend True で追記）
    ''' </summary>
    Public Shared Sub SaveTxtFile(ByVal pPath As String, ByVal pText As String, ByVal pAppend As Boolean)
        ' With pAppend False the file is created or overwritten; with True it is appended to, and
        ' created if absent. WriteLine adds a line break after pText, so each call adds one line,
        ' or more if pText itself contains breaks.
        Using sw As New IO.StreamWriter(pPath, pAppend, System.Text.Encoding.UTF8)
            sw.WriteLine(pText)
        End Using
    End Sub

End Class

''' <summary>
''' 入力設定
''' </summary>
Public Class SettingEdit
    ''' <summary>
    ''' チェックを切り替えるキー（Enter）
    ''' </summary>
    Public Const EnterOK As String = vbCr
End Class

''' <summary>
''' メッセージとボタンを表示する問い合わせ画面の共通部分
''' </summary>
Public Class MessageAskForm
    Inherits Form

    ''' <summary>
    ''' Fills whatever space the bottom-docked button strip leaves.
    ''' </summary>
    Private ReadOnly _label As New Label With {.Dock = DockStyle.Fill, .Padding = New Padding(12)}
    ''' <summary>
    ''' RightToLeft flow puts the first button added at the right edge and each later one to its
    ''' left.
    ''' </summary>
    Private ReadOnly _buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 40, .FlowDirection = FlowDirection.RightToLeft}

    Public Sub New()
        Me.Icon = CommonClass.SetFormIcon()
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ClientSize = New Size(420, 180)
        ' The Fill label is added before the Bottom strip so the label sits in front in z-order.
        ' Docking then lays out the strip first, and the label fills only what remains; reversing
        ' the order would let the label cover the buttons.
        Me.Controls.Add(_label)
        Me.Controls.Add(_buttons)
    End Sub

    ''' <summary>
    ''' pText を表示し、押されたボタンの結果を返す（ボタンは pResults の順に右から並べる）
    ''' </summary>
    Protected Function Ask(ByVal pText As String, ByVal ParamArray pResults() As DialogResult) As DialogResult
        _label.Text = pText
        ' Clearing first lets the same form ask again without piling up the previous call's
        ' buttons.
        _buttons.Controls.Clear()
        For Each result As DialogResult In pResults
            ' The button text is the enum name, e.g. DialogResult.Yes shows "Yes". Setting
            ' DialogResult makes a click close ShowDialog with that value.
            _buttons.Controls.Add(New Button With {.Text = result.ToString(), .DialogResult = result})
        Next
        ' The last result passed becomes the Enter-key button, which with RightToLeft is the
        ' leftmost. At least one result is required, otherwise indexing Count - 1 = -1 throws.
        Me.AcceptButton = CType(_buttons.Controls(_buttons.Controls.Count - 1), Button)
        Return Me.ShowDialog()
    End Function

End Class

''' <summary>
''' ライセンス返却の問い合わせ（はい／いいえ）
''' </summary>
Public Class LicenseReturnMsgForm2
    Inherits MessageAskForm

    Public Overloads Function Show(ByVal pMessage As String) As DialogResult
        ' No appears on the right and Yes to its left, and Yes is the Enter default.
        Return Ask(pMessage, DialogResult.No, DialogResult.Yes)
    End Function

End Class

''' <summary>
''' ライブアップデートの案内
''' InfoType 1:更新必須（OK／キャンセル） 2:更新あり（はい／いいえ／キャンセル）
''' </summary>
Public Class LiveUpdateInfoForm
    Inherits MessageAskForm

    ''' <summary>
    ''' 呼び出し元の画面種別
    ''' </summary>
    Public FormType As Integer

    Public InfoType As Integer

    ''' <summary>
    ''' InfoType 1 gives Cancel at the right with OK to its left as default. Any other value gives
    ''' Cancel, No, Yes from the right, with Yes as default.
    ''' </summary>
    Public Overloads Function Show(ByVal pText As String) As DialogResult
        If InfoType = 1 Then Return Ask(pText, DialogResult.Cancel, DialogResult.OK)
        Return Ask(pText, DialogResult.Cancel, DialogResult.No, DialogResult.Yes)
    End Function

End Class
