Imports System.Xml
Imports System.IO
Imports System.Xml.Serialization
Imports System.Text
Imports ServerIfCommon.Enums


''' <summary>
''' ライセンス情報取得リクエストオブジェクト
''' </summary>
Public Class BDLicenseInfoRequest
    ''' <summary>
    ''' BDログインリクエスト<BDLoginRequest>
    ''' </summary>
    ''' <remarks>ログイン要求する場合、セットする</remarks>
    Public BDLoginRequest As New BDLoginRequest()

    ''' <summary>
    ''' Public fields become elements in declaration order, and a field left Nothing is left out of
    ''' the XML. The nested login request is included in the same string.
    ''' </summary>
    Public Function XmlSerialize() As String

        Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(BDLicenseInfoRequest))
        Dim sb As New System.Text.StringBuilder()
        ' StringWriter reports UTF-16, so the XML declaration written here says utf-16.
        ' XmlDeserialize turns the text back into UTF-16 bytes to match it.
        Dim sw As New System.IO.StringWriter(sb)

        xs.Serialize(sw, Me)
        sw.Close()

        Return sb.ToString()

    End Function

    ''' <summary>
    ''' Returns Nothing on any failure, including Nothing or malformed input or a root element other
    ''' than BDLicenseInfoRequest, because every exception is caught below. Callers must check for
    ''' Nothing.
    ''' </summary>
    Public Shared Function XmlDeserialize(ByVal pXmlStr As String) As BDLicenseInfoRequest

        Dim retObj As BDLicenseInfoRequest = Nothing

        Try
            Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(BDLicenseInfoRequest))

            '文字列をデシリアライズ
            Dim d As Byte() = System.Text.Encoding.Unicode.GetBytes(pXmlStr)
            Dim ms As New System.IO.MemoryStream(d)
            retObj = CType(xs.Deserialize(ms), BDLicenseInfoRequest)
            ms.Close()

        Catch ex As Exception

        End Try

        Return retObj
    End Function

End Class

''' <summary>
''' ライセンス情報取得レスポンスオブジェクト
''' </summary>
Public Class BDLicenseInfoResponse

    ''' <summary>
    ''' ログインレスポンス
    ''' </summary>
    ''' <remarks></remarks>
    Public LoginResponse As BDLoginResponse

    ''' <summary>
    ''' 取得ライセンス一覧
    ''' </summary>
    ''' <remarks></remarks>
    Public LicenseInfoList As New List(Of BDLicenseInfo)

    Public Function XmlSerialize() As String

        Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(BDLicenseInfoResponse))
        Dim sb As New System.Text.StringBuilder()
        Dim sw As New System.IO.StringWriter(sb)

        xs.Serialize(sw, Me)
        sw.Close()

        Return sb.ToString()

    End Function

    Public Shared Function XmlDeserialize(ByVal pXmlStr As String) As BDLicenseInfoResponse

        Dim retObj As BDLicenseInfoResponse = Nothing

        Try
            Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(BDLicenseInfoResponse))

            '文字列をデシリアライズ
            Dim d As Byte() = System.Text.Encoding.Unicode.GetBytes(pXmlStr)
            Dim ms As New System.IO.MemoryStream(d)
            ' LoginResponse has no initial value, so it comes back Nothing whenever the XML has no
            ' LoginResponse element. LicenseInfoList is created by its initialiser, so an empty or
            ' absent list element still leaves an empty list.
            retObj = CType(xs.Deserialize(ms), BDLicenseInfoResponse)
            ms.Close()

        Catch ex As Exception

        End Try

        Return retObj
    End Function

End Class

''' <summary>
''' ライセンス情報クラス
''' </summary>
Public Class BDLicenseInfo
    ''' <summary>
    ''' メンテナンスID
    ''' </summary>
    ''' <remarks></remarks>
    Public MaintenanceId As Integer
    ''' <summary>
    ''' ライセンスID
    ''' </summary>
    ''' <remarks></remarks>
    Public LicenseID As Integer
    ''' <summary>
    ''' アプリケーションID
    ''' </summary>
    ''' <remarks></remarks>
    Public ApplicationID As UInt16
    ''' <summary>
    ''' アプリケーション名
    ''' </summary>
    ''' <remarks></remarks>
    Public ApplicationName As String
    ''' <summary>
    ''' バージョン
    ''' </summary>
    ''' <remarks></remarks>
    Public ApplicationVersion As Short
    ''' <summary>
    ''' リビジョン
    ''' </summary>
    ''' <remarks></remarks>
    Public ApplicationRevision As Short
    ''' <summary>
    ''' ライセンス有効期限
    ''' </summary>
    ''' <remarks></remarks>
    Public EndDate As DateTime
    ''' <summary>
    ''' メンテナンス有効期限
    ''' </summary>
    ''' <remarks></remarks>
    Public MaintenanceEndDate As DateTime
    ''' <summary>
    ''' オプション
    ''' </summary>
    ''' <remarks></remarks>
    Public Options As New List(Of [Option])
    ''' <summary>
    ''' ライセンス形態<enLicenseForm>
    ''' </summary>
    ''' <remarks></remarks>
    Public LicenseForm As Byte
    ''' <summary>
    ''' 譲渡可否<enTransferFlag >
    ''' </summary>
    ''' <remarks></remarks>
    Public TransmitFlag As Byte

    ''' <summary>
    ''' 利用ライセンスID
    ''' </summary>
    ''' <remarks></remarks>
    Public UsingLicenseID As Integer

    ''' <summary>
    ''' ライセンス数  ハード制限台数
    ''' </summary>
    ''' <remarks></remarks>
    Public LicenseNum As Short

    ''' <summary>
    ''' 認証済みライセンス数
    ''' </summary>
    ''' <remarks></remarks>
    Public UsingLicenseNum As Short

    ''' <summary>
    ''' 旧バージョンリビジョン数
    ''' </summary>
    ''' <remarks>MAJVERSION、MIDVERSIONの場合、本メンバ固定で255を返してほしい。</remarks>
    Public MaxRevition As Short

    ''' <summary>
    ''' ライセンス規約利用期限一覧
    ''' </summary>
    ''' <remarks></remarks>
    Public LicenseExpireDateList As New List(Of String)

    Public Information As New List(Of String)


End Class
