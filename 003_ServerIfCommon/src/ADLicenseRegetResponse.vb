''' <summary>
''' Reply to a license reget request, converted to and from XML. It carries the login reply, a
''' license code, a server message, a success flag and information message lines. LicenseCode and
''' Information are created with each instance, so after construction or deserialization they are
''' empty objects rather than Nothing. LoginResponse and ServerMsg can stay Nothing.
''' </summary>
Public Class ADLicenseRegetResponse

    ''' <summary>
    ''' ログイン応答データ
    ''' </summary>
    Public LoginResponse As ADLoginResponse

    ''' <summary>
    ''' ライセンス応答コード
    ''' </summary>
    Public LicenseCode As New LicenseCode()

    ''' <summary>
    ''' サーバーからのメッセージ
    ''' </summary>
    Public ServerMsg As String

    ''' <summary>
    ''' 応答情報
    ''' (True:成功/False:失敗)
    ''' </summary>
    Public Status As Boolean

    ''' <summary>
    ''' ライセンス情報メッセージ
    ''' </summary>
    Public Information As New List(Of String)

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
            GetType(ADLicenseRegetResponse))

        'StreamWriterの代わりにStringWriterを用意
        'シリアライズ先はstringオブジェクト
        Dim desc As New System.Text.StringBuilder()
        Dim writer As New System.IO.StringWriter(desc)
        serializer.Serialize(writer, Me)
        ' Closing the StringWriter does not discard desc, so its text can still be read on the
        ' next line.
        writer.Close()

        Return desc.ToString()

    End Function

    ''' <summary>
    ''' Xml形式文字列をクラスオブジェクトへ(デシリアライズ)する関数
    ''' </summary>
    ''' <param name="pXmlStr">Xml形式の文字列</param>
    ''' <returns>ADLicenseRegetResponseオブジェクト</returns>
    Public Shared Function XmlDeserialize(ByVal pXmlStr As String) As ADLicenseRegetResponse

        Dim retobj As ADLicenseRegetResponse = Nothing
        Try
            ' Building a serializer for this type also requires each referenced type, such as
            ' ADLoginResponse and LicenseCode, to be serializable by XmlSerializer. Any failure
            ' here lands in the empty Catch and yields Nothing.
            Dim s As New System.Xml.Serialization.XmlSerializer(GetType(ADLicenseRegetResponse))
            Dim bytes As Byte() = System.Text.Encoding.Unicode.GetBytes(pXmlStr)
            Dim ms As New System.IO.MemoryStream(bytes)
            retobj = DirectCast(s.Deserialize(ms), ADLicenseRegetResponse)
            ms.Close()
        Catch ex As Exception

        Finally
            ' The Finally assignment makes Nothing the result for malformed or mismatched XML
            ' instead of an exception.
            XmlDeserialize = retobj
        End Try

    End Function

End Class
