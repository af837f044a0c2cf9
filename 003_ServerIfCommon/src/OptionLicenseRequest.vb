''' <summary>
''' XML変換の共通処理（クライアントDLL更新確認・オプションライセンス取得／返却の要求と応答）
''' </summary>
Public Class XmlText

    ''' <summary>
    ''' クラスオブジェクトをXML形式の文字列へ変換する
    ''' </summary>
    Public Shared Function Serialize(ByVal pObj As Object) As String
        ' The serializer is built for the runtime type, so calling through a base reference still
        ' writes the derived class's fields. OptionLicenseResponseBase.XmlSerialize relies on this
        ' when it passes Me.
        Dim xs As New System.Xml.Serialization.XmlSerializer(pObj.GetType())
        ' StringWriter reports UTF-16, so the XML declaration says utf-16, and Deserialize encodes
        ' with Encoding.Unicode to agree with it.
        Dim sw As New System.IO.StringWriter()
        xs.Serialize(sw, pObj)
        sw.Close()
        ' The accumulated text is still readable after Close, because the writer's buffer remains.
        Return sw.ToString()
    End Function

    ''' <summary>
    ''' XML形式の文字列をクラスオブジェクトへ変換する（失敗時はNothing）
    ''' </summary>
    Public Shared Function Deserialize(Of T As Class)(ByVal pXmlStr As String) As T
        ' Any failure is swallowed and returns Nothing, including malformed XML, a root element of
        ' another type, Nothing input, or the empty string a failed exchange produces. Every
        ' XmlDeserialize caller must therefore test for Nothing.
        Try
            Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(T))
            ' These UTF-16LE bytes match the utf-16 declaration that Serialize writes.
            Using ms As New System.IO.MemoryStream(System.Text.Encoding.Unicode.GetBytes(pXmlStr))
                Return CType(xs.Deserialize(ms), T)
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Class

''' <summary>
''' 応答の共通項目
''' </summary>
Public MustInherit Class OptionLicenseResponseBase
    ''' <summary>
    ''' 処理結果（1:成功）
    ''' </summary>
    Public Ret As Integer
    ''' <summary>
    ''' ステータス
    ''' </summary>
    Public Status As Boolean
    ''' <summary>
    ''' サーバメッセージ
    ''' </summary>
    Public ServerMsg As String = ""

    ''' <summary>
    ''' Every response class inherits this, so the output carries Ret, Status and ServerMsg plus the
    ''' derived class's fields.
    ''' </summary>
    Public Function XmlSerialize() As String
        Return XmlText.Serialize(Me)
    End Function
End Class

''' <summary>
''' クライアントDLL更新確認 要求
''' </summary>
Public Class CheckClientDllUpdateRequest
    ''' <summary>
    ''' クライアントDLLバージョン
    ''' </summary>
    Public ClientdllVersion As Short

    Public Sub New(ByVal pClientdllVersion As Short)
        Me.ClientdllVersion = pClientdllVersion
    End Sub
    ''' <summary>
    ''' XmlSerializer needs a public parameterless constructor to create the object before filling
    ''' its fields; the same applies to the other request classes.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Function XmlSerialize() As String
        Return XmlText.Serialize(Me)
    End Function
    ''' <summary>
    ''' Returns Nothing when the text is not a valid CheckClientDllUpdateRequest document.
    ''' </summary>
    Public Shared Function XmlDeserialize(ByVal pXmlStr As String) As CheckClientDllUpdateRequest
        Return XmlText.Deserialize(Of CheckClientDllUpdateRequest)(pXmlStr)
    End Function
End Class

''' <summary>
''' クライアントDLL更新確認 応答（Ret 0:更新なし）
''' </summary>
Public Class CheckClientDllUpdateResponse
    Inherits OptionLicenseResponseBase
    Public Shared Function XmlDeserialize(ByVal pXmlStr As String) As CheckClientDllUpdateResponse
        Return XmlText.Deserialize(Of CheckClientDllUpdateResponse)(pXmlStr)
    End Function
End Class

''' <summary>
''' オプションライセンス取得 要求
''' </summary>
Public Class GetOneOptionLicenseRequest
    ''' <summary>
    ''' 使用ライセンスID
    ''' </summary>
    Public UsingLicenseID As Integer
    ''' <summary>
    ''' オプションID
    ''' </summary>
    Public OptionID As Integer

    ''' <summary>
    ''' ReturnOneOptionLicenseRequest reuses this constructor through MyBase.New.
    ''' </summary>
    Public Sub New(ByVal pUsingLicenseID As Integer, ByVal pOptionID As Integer)
        Me.UsingLicenseID = pUsingLicenseID
        Me.OptionID = pOptionID
    End Sub
    Public Sub New()
    End Sub

    ''' <summary>
    ''' ReturnOneOptionLicenseRequest inherits this method, and because Serialize uses the runtime
    ''' type, its MacAddress field is written too.
    ''' </summary>
    Public Function XmlSerialize() As String
        Return XmlText.Serialize(Me)
    End Function
    Public Shared Function XmlDeserialize(ByVal pXmlStr As String) As GetOneOptionLicenseRequest
        Return XmlText.Deserialize(Of GetOneOptionLicenseRequest)(pXmlStr)
    End Function
End Class

''' <summary>
''' オプションライセンス取得 応答
''' </summary>
Public Class GetOneOptionLicenseResponse
    Inherits OptionLicenseResponseBase
    ''' <summary>
    ''' オプション名称
    ''' </summary>
    Public OptionName As String
    Public Shared Function XmlDeserialize(ByVal pXmlStr As String) As GetOneOptionLicenseResponse
        Return XmlText.Deserialize(Of GetOneOptionLicenseResponse)(pXmlStr)
    End Function
End Class

''' <summary>
''' オプションライセンス返却 要求
''' </summary>
Public Class ReturnOneOptionLicenseRequest
    Inherits GetOneOptionLicenseRequest
    ''' <summary>
    ''' MACアドレス
    ''' </summary>
    Public MacAddress As Byte()

    ''' <summary>
    ''' XmlSerializer writes MacAddress as base64Binary text.
    ''' </summary>
    Public Sub New(ByVal pUsingLicenseID As Integer, ByVal pOptionID As Integer, ByVal pMacAddress As Byte())
        MyBase.New(pUsingLicenseID, pOptionID)
        Me.MacAddress = pMacAddress
    End Sub
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Shadows hides the base class's shared XmlDeserialize, which takes the same parameter but
    ''' returns the base type. Called through the base class name on this XML, that method would
    ''' return Nothing, because the root element name differs.
    ''' </summary>
    Public Shared Shadows Function XmlDeserialize(ByVal pXmlStr As String) As ReturnOneOptionLicenseRequest
        Return XmlText.Deserialize(Of ReturnOneOptionLicenseRequest)(pXmlStr)
    End Function
End Class

''' <summary>
''' オプションライセンス返却 応答
''' </summary>
Public Class ReturnOneOptionLicenseResponse
    Inherits OptionLicenseResponseBase
    ''' <summary>
    ''' Like the other response parsers, this returns Nothing for unparsable text.
    ''' </summary>
    Public Shared Function XmlDeserialize(ByVal pXmlStr As String) As ReturnOneOptionLicenseResponse
        Return XmlText.Deserialize(Of ReturnOneOptionLicenseResponse)(pXmlStr)
    End Function
End Class
