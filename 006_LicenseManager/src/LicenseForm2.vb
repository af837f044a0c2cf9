' Declares the controls, state fields and events of a Windows Forms window with two tab pages.
' Each tab pairs a DataGridView, check and uncheck buttons and an action button with a ListView, a
' TextBox and a WebBrowser, laid out in split containers. Login and license data, a selection list
' and several Boolean flags are kept as fields. Callers within the assembly can set the Friend
' fields, and two events let other forms subscribe to changes.
Imports ServerIfCommon
Imports ClientDll
Imports System.ComponentModel
Imports System.Web.Services
Imports CommonLibrary
Imports CommonLibrary.ConvertClass
Imports CommonLibrary.FileOperation


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class LicenseForm2
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Form disposal still runs if disposing the
        ' component container throws.
        Try
            ' Managed components are released only on an explicit Dispose call, not from the
            ' finalizer, and a container left as Nothing because no components were added is
            ' skipped.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls. Friend access lets other code in the
    ''' assembly reach them directly.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GetNewInfo_Button As System.Windows.Forms.Button
    Friend WithEvents NameLabel As System.Windows.Forms.Label
    Friend WithEvents GetUnCheck_Button As System.Windows.Forms.Button
    Friend WithEvents GetAllCheck_Button As System.Windows.Forms.Button
    Friend WithEvents GetApp_GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents AppNameLabel As System.Windows.Forms.Label
    Friend WithEvents GetAppListDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents LicenseGet_Button As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ReturnAppListDataGridView As DataGridView
    Friend WithEvents ReturnUnCheck_Button As Button
    Friend WithEvents ReturnAllCheck_Button As Button
    Friend WithEvents LicenseRturn_Button As Button
    Friend WithEvents ReturnNewInfo_Button As Button
    Friend WithEvents ReturnApp_GroupBox As GroupBox
    Friend WithEvents Label9 As Label
    Friend WithEvents ReturnCodeReDisp_Button As Button
    Friend WithEvents MainLiGetSplitContainer As SplitContainer
    Friend WithEvents MainLiRetSplitContainer As SplitContainer
    Friend WithEvents GetAppInfoSplitContainer As SplitContainer
    Friend WithEvents GetLicenseInfo_ListView As ListView
    Friend WithEvents GetLicenseInfoLabel As Label
    Friend WithEvents GetInfoPanel As Panel
    Friend WithEvents GetInfoWebBrowser As WebBrowser
    Friend WithEvents GetInfoTextBox As TextBox
    Friend WithEvents GetInfoLabel As Label
    Friend WithEvents RetAppInfoSplitContainer As SplitContainer
    Friend WithEvents ReturnLicenseInfoLabel As Label
    Friend WithEvents RetLicenseInfo_ListView As ListView
    Friend WithEvents ReturnInfoPanel As Panel
    Friend WithEvents ReturnInfoWebBrowser As WebBrowser
    Friend WithEvents ReturnInfoTextBox As TextBox
    Friend WithEvents ReturnInfoLabel As Label

#Region "メンバー変数"
    ''' <summary>
    ''' Nothing here initializes these fields, so the request and the license list stay Nothing
    ''' until code outside this declaration assigns them.
    ''' </summary>
    Friend LoginRequest As ServerIfCommon.BDLoginRequest
    Friend LicenseInfos As List(Of ServerIfCommon.BDLicenseInfo)
    Friend IsRefreshing As Boolean

    Private _firstColumnHeader As System.Windows.Forms.ColumnHeader
    Private _secondColumnHeader As System.Windows.Forms.ColumnHeader
    Private _thirdColumnHeader As System.Windows.Forms.ColumnHeader
    ''' <summary>
    ''' These private flags start as False.
    ''' </summary>
    Private _isChecking As Boolean
    Private _isProcessing As Boolean
    ''' <summary>
    ''' IsGetting and IsReturning are Friend, so code elsewhere in the assembly can read or set
    ''' them, and both start as False.
    ''' </summary>
    Friend IsGetting As Boolean
    Friend IsReturning As Boolean
    ''' <summary>
    ''' SelectedApps starts as Nothing rather than an empty list, so it must be assigned before
    ''' items are added or counted.
    ''' </summary>
    Friend SelectedApps As List(Of AppInfo)
    Friend SelectedAppName As String
    Friend IsFormEnabled As Boolean


#End Region

#Region "イベント"

    ''' <summary> MainFormに適用するイベント(リアルタイムでフォーム名を表示させるため) </summary>
    Event MsgChange As ButtonClickHandler
    ''' <summary>
    ''' Subscribers attach with AddHandler, or with Handles through a WithEvents reference to this
    ''' form.
    ''' </summary>
    Event FormEnabledChange As FormEnabledChangeHandler

#End Region

End Class
