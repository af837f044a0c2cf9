''' <summary>
''' Request message that pairs a login request with a license code and converts to and from XML text
''' with XmlSerializer. XmlSerialize writes the public fields into a StringBuilder through a
''' StringWriter. The shared XmlDeserialize reverses this and returns Nothing on any failure.
''' </summary>
Public Class ADLicenseRegetRequest

    ''' <summary>
    ''' ログイン要求データ
    ''' </summary>
    Public LoginRequest As ADLoginRequest

    ''' <summary>
    ''' ライセンスコード情報データ
    ''' </summary>
    Public LicenseCode As LicenseCode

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
            GetType(ADLicenseRegetRequest))

        'StreamWriterの代わりにStringWriterを用意
        'シリアライズ先はstringオブジェクト
        Dim desc As New System.Text.StringBuilder()
        Dim writer As New System.IO.StringWriter(desc)
        serializer.Serialize(writer, Me)
        writer.Close()

        Return desc.ToString()

    End Function

    ''' <summary>
    ''' Xml形式文字列をクラスオブジェクトへ(デシリアライズ)する関数
    ''' </summary>
    ''' <param name="pXmlStr">Xml形式の文字列</param>
    ''' <returns>ADLicenseRegetRequestオブジェクト</returns>
    Public Shared Function XmlDeserialize(ByVal pXmlStr As String) As ADLicenseRegetRequest

        Dim retobj As ADLicenseRegetRequest = Nothing
        Try
            Dim s As New System.Xml.Serialization.XmlSerializer(GetType(ADLicenseRegetRequest))
            ' The text is turned into UTF-16 bytes so the serializer can read it from a stream. A
            ' Nothing pXmlStr makes GetBytes throw, and the empty Catch turns that into a Nothing
            ' result.
            Dim bytes As Byte() = System.Text.Encoding.Unicode.GetBytes(pXmlStr)
            Dim ms As New System.IO.MemoryStream(bytes)
            retobj = DirectCast(s.Deserialize(ms), ADLicenseRegetRequest)
            ms.Close()
        Catch ex As Exception

        Finally
            ' The function name is assigned in Finally, so the result is retobj whether or not
            ' deserialization threw. Callers must check for Nothing.
            XmlDeserialize = retobj
        End Try

    End Function

End Class
