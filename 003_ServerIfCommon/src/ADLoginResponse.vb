''' <summary>
''' The attribute does not affect XmlSerializer, which uses the public fields only.
''' </summary>
<System.Serializable()> _
Public Class ADLoginResponse

    ''' <summary>
    ''' ユーザーID
    ''' </summary>
    Public UserID As String

    ''' <summary>
    ''' ユーザー名称（11桁ID）
    ''' </summary>
    Public UserLongID As String

    ''' <summary>
    ''' ユーザー名称（漢字）
    ''' </summary>
    Public UserName As String

    ''' <summary>
    ''' 応答情報
    ''' (True:成功/False:失敗)
    ''' </summary>
    Public Status As Boolean

    ''' <summary>
    ''' 有効なメンテナンスの区分
    ''' </summary>
    Public MaintenanceId As Integer

    ''' <summary>
    ''' オプションリスト
    ''' </summary>
    Public Options As New List(Of [Option])

    ''' <summary>
    ''' サーバーからのメッセージ
    ''' </summary>
    Public ServerMsg As String

    ''' <summary>
    ''' リターンコード
    ''' </summary>
    ''' <remarks>0：正常終了
    '''          0以外：エラーコード
    ''' ライセンスマネージャーから応答があった場合、このパラメータに設定される
    ''' </remarks>
    Public RetCode As Integer

    ''' <summary>
    ''' SQLServer接続エラー
    ''' </summary>
    Public SQLServerConErr As Boolean = False


    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New(ByVal pStatus As Boolean)
        ' Only Status is set, so a response built with False still carries RetCode 0, Options
        ' empty and SQLServerConErr False.
        Me.Status = pStatus
    End Sub

    ''' <summary>
    ''' XmlSerializer needs this constructor. Options is created before the XML is read.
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
            GetType(ADLoginResponse))

        'StreamWriterの代わりにStringWriterを用意
        'シリアライズ先はstringオブジェクト
        Dim desc As New System.Text.StringBuilder()
        Dim writer As New System.IO.StringWriter(desc)
        ' Serialization failures are not caught here.
        serializer.Serialize(writer, Me)
        writer.Close()

        Return desc.ToString()

    End Function

    ''' <summary>
    ''' Xml形式文字列をクラスオブジェクトへ(デシリアライズ)する関数
    ''' </summary>
    ''' <param name="pXmlStr">Xml形式の文字列</param>
    ''' <returns>ADLoginResponseオブジェクト</returns>
    Public Shared Function XmlDeserialize(ByVal pXmlStr As String) As ADLoginResponse

        Dim retobj As ADLoginResponse = Nothing
        Try
            Dim s As New System.Xml.Serialization.XmlSerializer(GetType(ADLoginResponse))
            Dim bytes As Byte() = System.Text.Encoding.Unicode.GetBytes(pXmlStr)
            Dim ms As New System.IO.MemoryStream(bytes)
            retobj = DirectCast(s.Deserialize(ms), ADLoginResponse)
            ms.Close()
        Catch ex As Exception

        Finally
            ' Returns Nothing, not an exception, for any unreadable input including Nothing.
            XmlDeserialize = retobj
        End Try

    End Function
End Class
