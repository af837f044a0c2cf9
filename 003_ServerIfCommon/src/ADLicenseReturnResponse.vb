''' <summary>
''' Reply to a license return, converted to and from XML, bundling the login reply with the return
''' outcome. LicenseReturnResponse is created with each instance but LoginResponse is not. A reply
''' built here therefore carries an empty return result and no login reply until a caller sets them.
''' </summary>
Public Class ADLicenseReturnResponse

    ''' <summary>
    ''' ログイン応答データ
    ''' </summary>
    Public LoginResponse As ADLoginResponse

    ''' <summary>
    ''' ライセンス返却応答データ
    ''' </summary>
    Public LicenseReturnResponse As New LicenseReturnResponse()

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' クラスオブジェクトをシリアライズ(XML形式の文字列へ変換)する関数
    ''' </summary>
    ''' <returns>XML形式の文字列</returns>
    Public Function XmlSerialize() As String

        'シリアライズ オブジェクト
        Dim serializer As New System.Xml.Serialization.XmlSerializer( _
            GetType(ADLicenseReturnResponse))

        'StreamWriterの代わりにStringWriterを用意
        'シリアライズ先はstringオブジェクト
        Dim desc As New System.Text.StringBuilder()
        Dim writer As New System.IO.StringWriter(desc)
        serializer.Serialize(writer, Me)
        ' Closing the writer leaves the StringBuilder's text intact for the return below.
        writer.Close()

        Return desc.ToString()

    End Function

    ''' <summary>
    ''' Xml形式文字列をクラスオブジェクトへ(デシリアライズ)する関数
    ''' </summary>
    ''' <param name="pXmlStr">Xml形式の文字列</param>
    ''' <returns>ADLicenseReturnResponseオブジェクト</returns>
    Public Shared Function XmlDeserialize(ByVal pXmlStr As String) As ADLicenseReturnResponse

        Dim retobj As ADLicenseReturnResponse = Nothing
        Try
            Dim s As New System.Xml.Serialization.XmlSerializer(GetType(ADLicenseReturnResponse))
            Dim bytes As Byte() = System.Text.Encoding.Unicode.GetBytes(pXmlStr)
            Dim ms As New System.IO.MemoryStream(bytes)
            retobj = DirectCast(s.Deserialize(ms), ADLicenseReturnResponse)
            ms.Close()
        Catch ex As Exception

        Finally
            ' Failed deserialization returns Nothing rather than throwing, so callers must test
            ' the result.
            XmlDeserialize = retobj
        End Try

    End Function


End Class
