''' <summary>
''' Reply to a license request, carried as XML, with the login reply, a success flag, the granted
''' license code, information lines and a server message. The parameterized constructor writes only
''' into LicenseCode, converting raw byte codes into LicenseFormEnum and TransferEnum values.
''' Status, LoginResponse and the messages are left for the caller. The Serializable attribute
''' matters to binary formatters, not to the XmlSerializer used here.
''' </summary>
<System.Serializable()> _
Public Class ADLicenseResponse

    ''' <summary>
    ''' ログイン応答データ
    ''' </summary>
    Public LoginResponse As ADLoginResponse

    ''' <summary>
    ''' ライセンス取得の成否
    ''' (True:成功/False:失敗)
    ''' </summary>
    Public Status As Boolean

    ''' <summary>
    ''' ライセンスコード情報データ
    ''' </summary>
    Public LicenseCode As New LicenseCode()

    ''' <summary>
    ''' ライセンス情報メッセージリスト
    ''' </summary>
    Public Information As New List(Of String)

    ''' <summary>
    ''' サーバーからのメッセージ
    ''' </summary>
    Public ServerMsg As String

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New(ByVal pApplicationID As UShort, _
                   ByVal pLicenseForm As Byte, _
                   ByVal pLicenseExpire As DateTime, _
                   ByVal pTransmitFlag As Byte, _
                   ByVal pUsingLicenseID As Integer)
        Me.LicenseCode.ApplicationID = pApplicationID
        ' CType from Byte to an enum does not check the value, so a code with no named member is
        ' stored as is. The same holds for TransmitFlag two lines below.
        Me.LicenseCode.LicenseForm = CType(pLicenseForm, Enums.LicenseFormEnum)
        Me.LicenseCode.LicenseExpire = pLicenseExpire
        Me.LicenseCode.TransmitFlag = CType(pTransmitFlag, Enums.TransferEnum)
        Me.LicenseCode.UsingLicenseID = pUsingLicenseID
    End Sub

    ''' <summary>
    ''' Parameterless constructor required by XmlSerializer when XmlDeserialize rebuilds the object.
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
            GetType(ADLicenseResponse))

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
    ''' <returns>ADLicenseResponseオブジェクト</returns>
    Public Shared Function XmlDeserialize(ByVal pXmlStr As String) As ADLicenseResponse

        Dim retobj As ADLicenseResponse = Nothing
        Try
            Dim s As New System.Xml.Serialization.XmlSerializer(GetType(ADLicenseResponse))
            Dim bytes As Byte() = System.Text.Encoding.Unicode.GetBytes(pXmlStr)
            Dim ms As New System.IO.MemoryStream(bytes)
            ' The XML must have been produced for this type, as by XmlSerialize. Otherwise
            ' Deserialize throws and the method returns Nothing.
            retobj = DirectCast(s.Deserialize(ms), ADLicenseResponse)
            ms.Close()
        Catch ex As Exception

        Finally
            XmlDeserialize = retobj
        End Try

    End Function

End Class
