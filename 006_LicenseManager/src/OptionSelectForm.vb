Imports System.ComponentModel
Imports CommonForm
Imports ServerIfCommon

Friend Class OptionSelectForm
    Friend CloseEnabled As Boolean
    Friend Options As New List(Of [Option])
    Public Structure OptionState
        Dim Index As Integer
        Dim Checked As Boolean
    End Structure

    ''' <summary>
    ''' Option用
    ''' </summary>
    ''' <remarks></remarks>
    Public OptionStates() As OptionState

    Dim checkDataGridView As CheckedListBox_DataGridView = New CheckedListBox_DataGridView
    Dim m_CurrentIndex As Integer = 0

    ''' <summary>
    ''' 説明文言
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Friend WriteOnly Property StatusText() As String
        Set(value As String)
            ' Only the first set has any effect, because the "###" placeholder is gone once it has
            ' been replaced.
            Me.Label1.Text = Me.Label1.Text.Replace("###", value)
        End Set
    End Property

    Friend Property CurrentIndex() As Integer
        Get
            Return m_CurrentIndex
        End Get
        Set(ByVal value As Integer)
            m_CurrentIndex = value
        End Set
    End Property

    ''' <summary>
    ''' フォームロード時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OptionSelectForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        'フォームアイコン設定
        Me.Icon = CommonClass.SetFormIcon()

        '全行削除
        Me.Option_DataGridView.Rows.Clear()
        '全列削除
        Me.Option_DataGridView.Columns.Clear()

        '汎用チェックリストボックス
        checkDataGridView.CheckedListBoxDgv = Me.Option_DataGridView

        ' Runs after the grid is cleared and assigned, and before AddRow, so the rows land in the
        ' fresh column layout.
        checkDataGridView.SetDataGridView()

        ' OptionStates must hold at least Options.Count entries in the same order as Options, or
        ' this loop throws. Unusable options are forced unchecked before any rows are built.
        For ii As Integer = 0 To Me.Options.Count - 1
            If Me.Options(ii).Usable = False Then
                OptionStates(ii).Checked = False
            End If
        Next

        For ii As Integer = 0 To Me.Options.Count - 1
            checkDataGridView.AddRow(OptionStates(ii).Checked, Me.Options(ii).OptionName, Me.Options(ii).Usable, 0)
        Next

        Me.LoginButton.Focus()

        ' With CloseButton hidden, AllCloseButton takes over the "閉じる" caption.
        If Me.CloseEnabled = False Then
            Me.CloseButton.Visible = False
            Me.AllCloseButton.Text = "閉じる"

        Else
            Me.CloseButton.Visible = True
        End If

    End Sub



    ''' <summary>
    ''' 閉じるボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        ' Shown with ShowDialog, the form is not disposed by Close: its fields stay available to the caller.
        Me.Close()
    End Sub

    ''' <summary>
    ''' ログインボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LoginButton_Click(sender As Object, e As EventArgs) Handles LoginButton.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' 全閉じるボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub AllCloseButton_Click(sender As Object, e As EventArgs) Handles AllCloseButton.Click
        Me.Close()

    End Sub

   
End Class
