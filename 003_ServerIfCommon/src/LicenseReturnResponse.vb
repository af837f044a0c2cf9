''' <summary>
''' This class has no XML methods of its own. It is serialized as a member of
''' ADLicenseReturnResponse.
''' </summary>
Public Class LicenseReturnResponse

    ''' <summary>
    ''' ライセンス返却成否
    ''' (True:成功/False:失敗)
    ''' </summary>
    Public Status As Boolean

    ''' <summary>
    ''' サーバーメッセージ
    ''' </summary>
    Public ServerMsg As String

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
    ''' 使用ライセンスID
    ''' </summary>
    Public UsingLicenseID As Integer

    ''' <summary>
    ''' XmlSerializer needs this constructor to rebuild the nested object.
    ''' </summary>
    Public Sub New()

    End Sub
End Class
