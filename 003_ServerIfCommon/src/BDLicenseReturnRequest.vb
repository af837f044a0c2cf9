' Carries a license return request and its result between client and server as XML text. The
' request bundles login credentials, written under the element name BDLoginRequest, with the
' LicenseCode entries to return. The response holds the login response and a list of
' LicenseReturnResponse results. XmlSerialize and the shared XmlDeserialize form a round trip: the
' text one writes is what the other reads, and a failed read gives Nothing.
Imports System.Xml
Imports System.IO
Imports System.Xml.Serialization
Imports System.Text

''' <summary>
''' ライセンス返却リクエストオブジェクト
''' </summary>
''' <remarks></remarks>
Public Class BDLicenseReturnRequest
    ''' <summary>
    ''' ログインリクエスト<BDLoginRequest>
    ''' </summary>
    ''' <remarks></remarks>
    Public BDLoginRequest As New BDLoginRequest()

    ''' <summary>
    ''' ライセンス認証依頼リスト
    ''' </summary>
    Public LicenseCodeList As New List(Of LicenseCode)

    ''' <summary>
    ''' シリアル化関数
    ''' </summary>
    ''' <returns>String:シリアル化した文字列</returns>
    ''' <remarks>自身をシリアル化して、その文字列を返す</remarks>
    Public Function XmlSerialize() As String

        ' The root element is named after the class, so the receiver must deserialize with this
        ' same type. Text produced by BDLicenseRequest fails here, and XmlDeserialize returns
        ' Nothing for it.
        Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(BDLicenseReturnRequest))
        Dim sb As New System.Text.StringBuilder()
        Dim sw As New System.IO.StringWriter(sb)

        xs.Serialize(sw, Me)
        sw.Close()

        Return sb.ToString()

    End Function

    ''' <summary>
    ''' デシリアライズ関数
    ''' </summary>
    ''' <param name="pXmlStr">シリアライズされたXML文字列</param>
    ''' <returns>BDLicenseReturnRequest:デシリアライズ後のオブジェクト</returns>
    ''' <remarks>デシリアライズしてオブジェクトを返す</remarks>
    Public Shared Function XmlDeserialize(ByVal pXmlStr As String) As BDLicenseReturnRequest

        Dim retObj As BDLicenseReturnRequest = Nothing

        Try
            Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(BDLicenseReturnRequest))

            '文字列をデシリアライズ
            Dim d As Byte() = System.Text.Encoding.Unicode.GetBytes(pXmlStr)
            ' Encoding.Unicode gives UTF-16 little-endian bytes, which agree with the utf-16
            ' declaration that XmlSerialize writes, so the serializer reads the string back
            ' unchanged.
            Dim ms As New System.IO.MemoryStream(d)
            retObj = CType(xs.Deserialize(ms), BDLicenseReturnRequest)
            ms.Close()

        Catch ex As Exception

        End Try

        Return retObj
    End Function
End Class

''' <summary>
''' ライセンス返却レスポンスオブジェクト
''' </summary>
Public Class BDLicenseReturnResponse

    ''' <summary>
    ''' ログインレスポンス<BDLoginResponse>
    ''' </summary>
    ''' <remarks></remarks>
    Public LoginResponse As BDLoginResponse

    ''' <summary>
    ''' ライセンス返却結果リスト
    ''' </summary>
    ''' <remarks></remarks>
    Public LicenseReturnResponseList As New List(Of LicenseReturnResponse)

    ''' <summary>
    ''' シリアル化関数
    ''' </summary>
    ''' <returns>String:シリアル化した文字列</returns>
    ''' <remarks>自身をシリアル化して、その文字列を返す</remarks>
    Public Function XmlSerialize() As String

        ' LoginResponse has no initializer. Until it is set it stays Nothing, no LoginResponse
        ' element is written, and after a round trip it is Nothing again.
        Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(BDLicenseReturnResponse))
        Dim sb As New System.Text.StringBuilder()
        Dim sw As New System.IO.StringWriter(sb)

        xs.Serialize(sw, Me)
        sw.Close()

        Return sb.ToString()

    End Function

    ''' <summary>
    ''' デシリアライズ関数
    ''' </summary>
    ''' <param name="pXmlStr">シリアライズされたXML文字列</param>
    ''' <returns>BDLicenseReturnResponse:デシリアライズ後のオブジェクト</returns>
    ''' <remarks>デシリアライズしてオブジェクトを返す</remarks>
    Public Shared Function XmlDeserialize(ByVal pXmlStr As String) As BDLicenseReturnResponse

        Dim retObj As BDLicenseReturnResponse = Nothing

        Try
            Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(BDLicenseReturnResponse))

            '文字列をデシリアライズ
            Dim d As Byte() = System.Text.Encoding.Unicode.GetBytes(pXmlStr)
            Dim ms As New System.IO.MemoryStream(d)
            retObj = CType(xs.Deserialize(ms), BDLicenseReturnResponse)
            ms.Close()

        Catch ex As Exception

        End Try

        Return retObj
    End Function

End Class
