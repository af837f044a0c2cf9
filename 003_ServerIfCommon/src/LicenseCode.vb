''' <summary>
''' License data for one application: user and version identity, options, license form, expiry
''' dates, transfer mode and the server's verdict. It is nested in the license request, response and
''' return messages and travels inside their XML. SetEXPIRATION_DATE_Transfer derives
''' MaintenanceEndDate from an end date plus extra days while keeping the marker constant intact.
''' DebugDump renders the fields as text lines.
''' </summary>
Public Class LicenseCode

    ''' <summary>
    ''' ユーザーID
    ''' </summary>
    Public UserID As String

    ''' <summary>
    ''' ライセンスID
    ''' </summary>
    Public LicenseID As Integer

    ''' <summary>
    ''' アプリケーションID
    ''' </summary>
    Public ApplicationID As UShort

    ''' <summary>
    ''' アプリケーションバージョン
    ''' </summary>
    Public ApplicationVersion As Short

    ''' <summary>
    ''' アプリケーションリビジョン
    ''' </summary>
    Public ApplicationRevision As Short

    ''' <summary>
    ''' オプションリスト
    ''' </summary>
    Public OptionList As New List(Of [Option])

    ''' <summary>
    ''' ライセンス形態
    ''' </summary>
    Public LicenseForm As Enums.LicenseFormEnum

    ''' <summary>
    ''' ライセンスの有効期限
    ''' </summary>
    Public LicenseExpire As DateTime

    ''' <summary>
    ''' メンテナンスの有効期限
    ''' </summary>
    Public MaintenanceEndDate As DateTime

    ''' <summary>
    ''' 移行モード設定
    ''' </summary>
    Public TransmitFlag As Enums.TransferEnum

    ''' <summary>
    ''' 使用ライセンスID
    ''' </summary>
    Public UsingLicenseID As Integer

    ''' <summary>
    ''' ライセンスコード取得成否
    ''' (True:成功/False:失敗)
    ''' </summary>
    Public Status As Boolean

    ''' <summary>
    ''' ライセンスコード再取得成否
    ''' (True:要/False:不要)
    ''' </summary>
    Public ReGet As Boolean = False

    ''' <summary>
    ''' サーバーからのメッセージ
    ''' </summary>
    Public ServerMsg As String

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New(ByVal pUserID As String,
                   ByVal pApplicationID As UShort,
                   ByVal pApplicationVersion As Short,
                   ByVal pApplicationRevision As Short,
                   ByVal pLicenseForm As Byte,
                   ByVal pLicenseExpire As DateTime,
                   ByVal pTransmitFlag As Byte,
                   ByVal pUsingLicenseID As Integer)
        ' LicenseID, OptionList, MaintenanceEndDate, Status, ReGet and ServerMsg are not set here.
        ' They keep their defaults: 0, an empty list, DateTime.MinValue, False, False and Nothing.
        Me.UserID = pUserID
        Me.ApplicationID = pApplicationID
        Me.ApplicationVersion = pApplicationVersion
        Me.ApplicationRevision = pApplicationRevision

        ' The byte codes are cast to the enums without validation, so an undefined code is stored
        ' unchanged.
        Me.LicenseForm = CType(pLicenseForm, Enums.LicenseFormEnum)
        Me.LicenseExpire = pLicenseExpire
        Me.TransmitFlag = CType(pTransmitFlag, Enums.TransferEnum)
        Me.UsingLicenseID = pUsingLicenseID
    End Sub

    ''' <summary>
    ''' Parameterless constructor required by XmlSerializer when this type is rebuilt inside a
    ''' message.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' ライセンスの有効期限なしの場合の定数
    ''' </summary>
    Public Const NoMaintenanceDate = #12/31/2130#

    ''' <summary>
    ''' 移行モードによる有効期限の設定
    ''' </summary>
    Public Sub SetEXPIRATION_DATE_Transfer(pEndDate As DateTime, pAdditionalDate As Integer)
        ' The marker date is passed through unchanged, so adding days never moves it. Any other
        ' date is shifted by pAdditionalDate days.
        If pEndDate = NoMaintenanceDate Then
            Me.MaintenanceEndDate = LicenseCode.NoMaintenanceDate
        Else
            ' DateAdd with DateInterval.Day keeps the time of day of pEndDate. For example, 30
            ' moves the date 30 days later, a negative value moves it earlier and 0 leaves it
            ' unchanged.
            Me.MaintenanceEndDate = DateAdd(DateInterval.Day, pAdditionalDate, pEndDate)
        End If
    End Sub

    ''' <summary>
    ''' デバッグ用メンバー内容
    ''' </summary>
    Public Function DebugDump() As String

        ' VB string concatenation treats a Nothing string as empty, so a missing UserID,
        ' OptionName or ServerMsg prints as blank instead of throwing.
        Dim ret As String = ""

        ret = ret + "UserID : " + Me.UserID + vbCrLf
        ret = ret + "LicenseID: " + CType(Me.LicenseID, String) + vbCrLf
        ret = ret + "ApplicationID: " + CType(Me.ApplicationID, String) + vbCrLf
        ret = ret + "ApplicationVersion: " + CType(Me.ApplicationVersion, String) + vbCrLf
        ret = ret + "ApplicationRevision: " + CType(Me.ApplicationRevision, String) + vbCrLf
        ' Each option adds three lines in list order, and an empty OptionList adds nothing.
        For Each ditem As [Option] In OptionList
            ret = ret + "OptionID :" + CType(ditem.OptionID, String) + "," + CType(ditem.Usable, String) + "," + CType(ditem.OptionType, String) + vbCrLf
            ret = ret + "OptionName :" + ditem.OptionName + "," + vbCrLf
            ret = ret + "ServerMsg :" + ditem.ServerMsg + vbCrLf
        Next
        ' In VB, converting an enum to String yields its underlying number, not the member name,
        ' so LicenseForm and TransmitFlag print as numbers.
        ret = ret + "LicenseForm : " + CType(Me.LicenseForm, String) + vbCrLf
        ' Dates are converted with VB's rules, so their text depends on the current culture.
        ret = ret + "LicenseExpire: " + CType(Me.LicenseExpire, String) + vbCrLf
        ret = ret + "MaintenanceEndDate : " + CType(Me.MaintenanceEndDate, String) + vbCrLf
        ret = ret + "TransmitFlag : " + CType(Me.TransmitFlag, String) + vbCrLf
        ret = ret + "UsingLicenseID : " + CType(Me.UsingLicenseID, String) + vbCrLf
        ret = ret + "Status : " + CType(Me.Status, String) + vbCrLf
        ret = ret + "ServerMsg : " + Me.ServerMsg + vbCrLf

        Return ret
    End Function

End Class
