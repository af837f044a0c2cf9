''' <summary>
''' Request for a license, sent as XML: a login request plus a maintenance category and a list of
''' options. The parameterized constructor fills the LoginRequest that is created with the instance.
''' It leaves NewPassword, ClientDLLVersion, MaintenanceId and Options at their defaults. The
''' parameterless constructor is there for XmlSerializer, which needs one to rebuild the object in
''' XmlDeserialize.
''' </summary>
Public Class ADLicenseRequest

    ''' <summary>
    ''' ログイン要求データ
    ''' </summary>
    Public LoginRequest As New ADLoginRequest()

    ''' <summary>
    ''' 有効なメンテナンスの区分
    ''' </summary>
    Public MaintenanceId As Integer

    ''' <summary>
    ''' オプションリスト
    ''' </summary>
    Public Options As New List(Of [Option])

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New(ByVal pUserID As String, _
                   ByVal pPassword As String, _
                   ByVal pApplicationID As UShort, _
                   ByVal pApplicationVersion As Short, _
                   ByVal pApplicationRevision As Short, _
                   ByVal pMacAddress As Byte())
        ' LoginRequest is created with the instance, so these assignments never meet a Nothing
        ' reference.
        Me.LoginRequest.UserID = pUserID
        Me.LoginRequest.Password = pPassword
        Me.LoginRequest.ApplicationID = pApplicationID
        Me.LoginRequest.ApplicationVersion = pApplicationVersion
        Me.LoginRequest.ApplicationRevision = pApplicationRevision
        Me.LoginRequest.MacAddress = pMacAddress
    End Sub

    Public Sub New()

    End Sub

    ''' <summary>
    ''' クラスオブジェクトをシリアライズ(XML形式の文字列へ変換)する関数
    ''' </summary>
    ''' <returns>XML形式の文字列</returns>
    Public Function XmlSerialize() As String

        'シリアライズ オブジェクト
        Dim serializer As New System.Xml.Serialization.XmlSerializer( _
            GetType(ADLicenseRequest))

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
    ''' <returns>ADLicenseRequestオブジェクト</returns>
    Public Shared Function XmlDeserialize(ByVal pXmlStr As String) As ADLicenseRequest

        Dim retobj As ADLicenseRequest = Nothing
        Try
            Dim s As New System.Xml.Serialization.XmlSerializer(GetType(ADLicenseRequest))
            Dim bytes As Byte() = System.Text.Encoding.Unicode.GetBytes(pXmlStr)
            Dim ms As New System.IO.MemoryStream(bytes)
            ' DirectCast succeeds because the serializer was built for ADLicenseRequest. XML whose
            ' root element does not match makes Deserialize throw, and the result stays Nothing.
            retobj = DirectCast(s.Deserialize(ms), ADLicenseRequest)
            ms.Close()
        Catch ex As Exception

        Finally
            ' The Finally assignment gives callers Nothing rather than an exception for bad input.
            XmlDeserialize = retobj
        End Try

    End Function


End Class
