''' <summary>
''' Login credentials and client identity, sent as XML on their own or nested inside the license
''' request types. The full constructor sets every field except UsingLicenseNumberChkFlag, which
''' starts False. XmlSerializer writes the MacAddress byte array as base64 text, so its bytes come
''' back unchanged through XmlDeserialize.
''' </summary>
<System.Serializable()> _
Public Class ADLoginRequest

    ''' <summary>
    ''' ユーザーID
    ''' </summary>
    Public UserID As String

    ''' <summary>
    ''' パスワード
    ''' </summary>
    Public Password As String

    ''' <summary>
    ''' 新しいパスワード
    ''' </summary>
    Public NewPassword As String

    ''' <summary>
    ''' アプリケーションID
    ''' </summary>
    Public ApplicationID As UShort

    ''' <summary>
    ''' アプリケーションのバージョン
    ''' </summary>
    Public ApplicationVersion As Short

    ''' <summary>
    ''' アプリケーションのリビジョン
    ''' </summary>
    Public ApplicationRevision As Short

    ''' <summary>
    ''' MACアドレス(物理アドレス)
    ''' </summary>
    Public MacAddress As Byte()

    ''' <summary>
    ''' クライアントDLLのバージョン
    ''' </summary>
    Public ClientDLLVersion As Short

    ''' <summary>
    ''' ライセンス確定フラグ
    ''' </summary>
    Public UsingLicenseNumberChkFlag As Boolean = False


    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New(ByVal pUserID As String, _
                   ByVal pPassword As String, _
                   ByVal pNewPassword As String, _
                   ByVal pApplicationID As UShort, _
                   ByVal pApplicationVersion As Short, _
                   ByVal pApplicationRevision As Short, _
                   ByVal pMacAddress As Byte(), _
                   ByVal pClientDLLVersion As Short)
        Me.UserID = pUserID
        Me.Password = pPassword
        ' The shorter constructors in ADLicenseRequest and ADLicenseReturnRequest never set
        ' NewPassword. There it stays Nothing, and XmlSerializer omits the element.
        Me.NewPassword = pNewPassword
        Me.ApplicationID = pApplicationID
        Me.ApplicationVersion = pApplicationVersion
        Me.ApplicationRevision = pApplicationRevision
        Me.MacAddress = pMacAddress
        Me.ClientDLLVersion = pClientDLLVersion
    End Sub

    ''' <summary>
    ''' Parameterless constructor needed by XmlSerializer, both here and when this type is rebuilt
    ''' as a field of another message.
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
            GetType(ADLoginRequest))

        'StreamWriterの代わりにStringWriterを用意
        'シリアライズ先はstringオブジェクト
        Dim desc As New System.Text.StringBuilder()
        Dim writer As New System.IO.StringWriter(desc)
        serializer.Serialize(writer, Me)
        ' The XML text comes from the StringBuilder after the writer is closed.
        writer.Close()

        Return desc.ToString()

    End Function

    ''' <summary>
    ''' Xml形式文字列をクラスオブジェクトへ(デシリアライズ)する関数
    ''' </summary>
    ''' <param name="pXmlStr">Xml形式の文字列</param>
    ''' <returns>ADLoginRequestオブジェクト</returns>
    Public Shared Function XmlDeserialize(ByVal pXmlStr As String) As ADLoginRequest

        Dim retobj As ADLoginRequest = Nothing
        Try
            Dim s As New System.Xml.Serialization.XmlSerializer(GetType(ADLoginRequest))
            Dim bytes As Byte() = System.Text.Encoding.Unicode.GetBytes(pXmlStr)
            Dim ms As New System.IO.MemoryStream(bytes)
            ' The cast matches the serializer's type, so wrong input fails inside Deserialize and
            ' is caught, leaving Nothing.
            retobj = DirectCast(s.Deserialize(ms), ADLoginRequest)
            ms.Close()
        Catch ex As Exception

        Finally
            XmlDeserialize = retobj
        End Try

    End Function

End Class
