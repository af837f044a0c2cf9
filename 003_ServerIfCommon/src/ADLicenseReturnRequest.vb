''' <summary>
''' Request to return a license, exchanged as XML, made of a login request and the license code
''' being handed back. The parameterized constructor fills only the login part. LicenseCode starts
''' as an empty object for the caller to fill before XmlSerialize.
''' </summary>
Public Class ADLicenseReturnRequest

    ''' <summary>
    ''' ログイン要求データ
    ''' </summary>
    Public LoginRequest As New ADLoginRequest()

    ''' <summary>
    ''' ライセンスコードデータ
    ''' </summary>
    Public LicenseCode As New LicenseCode()

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New(ByVal pUserID As String, _
                   ByVal pPassword As String, _
                   ByVal pApplicationID As UShort, _
                   ByVal pApplicationVersion As Short, _
                   ByVal pMacAddress As Byte())
        Me.LoginRequest.UserID = pUserID
        Me.LoginRequest.Password = pPassword
        Me.LoginRequest.ApplicationID = pApplicationID
        Me.LoginRequest.ApplicationVersion = pApplicationVersion
        ' No revision parameter exists here, so LoginRequest.ApplicationRevision stays 0.
        ' NewPassword stays Nothing and ClientDLLVersion stays 0.
        Me.LoginRequest.MacAddress = pMacAddress
    End Sub

    ''' <summary>
    ''' Parameterless constructor required by XmlSerializer in XmlDeserialize.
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
            GetType(ADLicenseReturnRequest))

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
    ''' <returns>ADLicenseReturnRequestオブジェクト</returns>
    Public Shared Function XmlDeserialize(ByVal pXmlStr As String) As ADLicenseReturnRequest

        Dim retobj As ADLicenseReturnRequest = Nothing
        Try
            Dim s As New System.Xml.Serialization.XmlSerializer(GetType(ADLicenseReturnRequest))
            Dim bytes As Byte() = System.Text.Encoding.Unicode.GetBytes(pXmlStr)
            ' Unicode here is UTF-16, matching the utf-16 declaration that a StringWriter writes
            ' in XmlSerialize, so text from XmlSerialize reads back consistently.
            Dim ms As New System.IO.MemoryStream(bytes)
            retobj = DirectCast(s.Deserialize(ms), ADLicenseReturnRequest)
            ms.Close()
        Catch ex As Exception

        Finally
            ' Any exception above leaves retobj as Nothing, and the Finally returns it.
            XmlDeserialize = retobj
        End Try

    End Function

End Class
