' Carries a license authentication request and its response between client and server as XML text.
' The request pairs a nested login request with a list of LicenseCode entries, and the response
' pairs a login response with a list of LicenseCode results. Each side turns itself into UTF-16
' XML with XmlSerialize, and the receiver rebuilds it with the matching shared XmlDeserialize,
' which gives Nothing instead of throwing when the text cannot be read. Root and child element
' names come from the class and field names, so renaming either changes the text that both sides
' exchange.
Imports System.Xml
Imports System.IO
Imports System.Xml.Serialization
Imports System.Text

''' <summary>
''' ライセンス認証依頼(pcap用)リクエストオブジェクト
''' </summary>
''' <remarks></remarks>
Public Class BDLicenseRequest

    ''' <summary>
    ''' ログインリクエスト
    ''' </summary>
    ''' <remarks></remarks>
    Public LoginRequest As New BDLoginRequest

    ''' <summary>
    ''' ライセンス認証依頼リスト
    ''' </summary>
    Public LicenseRequestCodeList As New List(Of LicenseCode)

    ''' <summary>
    ''' シリアル化関数
    ''' </summary>
    ''' <returns>String:シリアル化した文字列</returns>
    ''' <remarks>自身をシリアル化して、その文字列を返す</remarks>
    Public Function XmlSerialize() As String

        ' XmlSerializer writes public fields only: an empty but non-Nothing LicenseRequestCodeList
        ' still produces its element, while a field that is Nothing is left out.
        Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(BDLicenseRequest))
        Dim sb As New System.Text.StringBuilder()
        ' A StringWriter reports UTF-16 as its encoding, so the written declaration says utf-16,
        ' which matches the bytes that XmlDeserialize builds from the string.
        Dim sw As New System.IO.StringWriter(sb)

        xs.Serialize(sw, Me)
        sw.Close()

        Return sb.ToString()

    End Function

    ''' <summary>
    ''' デシリアライズ関数
    ''' </summary>
    ''' <param name="pXmlStr">シリアライズされたXML文字列</param>
    ''' <returns>BDLicenseRequest:デシリアライズ後のオブジェクト</returns>
    ''' <remarks>デシリアライズしてオブジェクトを返す</remarks>
    Public Shared Function XmlDeserialize(ByVal pXmlStr As String) As BDLicenseRequest

        Dim retObj As BDLicenseRequest = Nothing

        Try
            Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(BDLicenseRequest))

            '文字列をデシリアライズ
            Dim d As Byte() = System.Text.Encoding.Unicode.GetBytes(pXmlStr)
            Dim ms As New System.IO.MemoryStream(d)
            ' Any failure falls into the empty Catch and the caller gets Nothing, so it must check
            ' for Nothing. A Nothing input fails because GetBytes throws, and an empty string
            ' fails because there is no root element.
            retObj = CType(xs.Deserialize(ms), BDLicenseRequest)
            ms.Close()

        Catch ex As Exception

        End Try

        Return retObj
    End Function
End Class

''' <summary>
''' ライセンス認証依頼(pcap用)レスポンスオブジェクト
''' </summary>
Public Class BDLicenseResponse

    ''' <summary>
    ''' ログインレスポンス
    ''' </summary>
    ''' <remarks></remarks>
    Public LoginResponse As BDLoginResponse

    ''' <summary>
    ''' ライセンス認証依頼レスポンスリスト
    ''' </summary>
    ''' <remarks></remarks>
    Public LicenseCodeList As New List(Of LicenseCode)

    ''' <summary>
    ''' シリアル化関数
    ''' </summary>
    ''' <returns>String:シリアル化した文字列</returns>
    ''' <remarks>自身をシリアル化して、その文字列を返す</remarks>
    Public Function XmlSerialize() As String

        Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(BDLicenseResponse))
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
    ''' <returns>BDLicenseResponse:デシリアライズ後のオブジェクト</returns>
    ''' <remarks>デシリアライズしてオブジェクトを返す</remarks>
    Public Shared Function XmlDeserialize(ByVal pXmlStr As String) As BDLicenseResponse

        Dim retObj As BDLicenseResponse = Nothing

        Try
            Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(BDLicenseResponse))

            '文字列をデシリアライズ
            Dim d As Byte() = System.Text.Encoding.Unicode.GetBytes(pXmlStr)
            Dim ms As New System.IO.MemoryStream(d)
            retObj = CType(xs.Deserialize(ms), BDLicenseResponse)
            ms.Close()

        Catch ex As Exception

        End Try

        Return retObj
    End Function

End Class
