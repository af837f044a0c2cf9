' Exchanges a client DLL version number between client and server. The request carries the
' client's value, and the response carries a version together with a status flag and a server
' message. Both types round-trip through UTF-16 XML text with XmlSerialize and the shared
' XmlDeserialize, which returns Nothing on any failure.
Imports System.Xml
Imports System.IO
Imports System.Xml.Serialization
Imports System.Text

''' <summary>
''' 暗号化フォーマットバージョン取得処理 要求
''' </summary>
''' <remarks></remarks>
<Serializable()>
Public Class GetClientDllVersionRequest
    Public Sub New(ByVal pClientdllVersion As Short)
        Me.ClientdllVersion = pClientdllVersion

    End Sub
    ''' <summary>
    ''' XmlSerializer needs this constructor for deserialization. ClientdllVersion is then 0 unless
    ''' the XML supplies a value.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' クライアントDLLバージョン <Short>
    ''' </summary>
    ''' <remarks></remarks>
    Public ClientdllVersion As Short


    Public Function XmlSerialize() As String

        Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(GetClientDllVersionRequest))
        Dim sb As New System.Text.StringBuilder()
        Dim sw As New System.IO.StringWriter(sb)

        xs.Serialize(sw, Me)
        sw.Close()

        Return sb.ToString()

    End Function

    Public Shared Function XmlDeserialize(ByVal pXmlStr As String) As GetClientDllVersionRequest

        Dim retObj As GetClientDllVersionRequest = Nothing

        Try
            Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(GetClientDllVersionRequest))

            '文字列をデシリアライズ
            Dim d As Byte() = System.Text.Encoding.Unicode.GetBytes(pXmlStr)
            Dim ms As New System.IO.MemoryStream(d)
            retObj = CType(xs.Deserialize(ms), GetClientDllVersionRequest)
            ms.Close()

        Catch ex As Exception

        End Try

        Return retObj
    End Function

End Class

''' <summary>
''' 暗号化フォーマットバージョン取得処理 応答
''' </summary>
''' <remarks></remarks>
<Serializable()>
Public Class GetClientDllVersionResponse
    Public Sub New(ByVal pClientdllVersion As Short)
        Me.ClientdllVersion = pClientdllVersion
        ' Status is set to True and ServerMsg to empty, so a response built with a version reports
        ' success unless a caller changes them.
        Me.Status = True
        Me.ServerMsg = ""
    End Sub
    ''' <summary>
    ''' XmlSerializer calls this constructor before it fills the fields, so elements missing from
    ''' the XML keep these defaults. A response whose text lacks Status deserializes with Status
    ''' True and an empty ServerMsg, not False and Nothing.
    ''' </summary>
    Public Sub New()
        Me.ClientdllVersion = 0
        Me.Status = True
        Me.ServerMsg = ""
    End Sub

    ''' <summary>
    ''' クライアントDLLバージョン <Short>
    ''' </summary>
    ''' <remarks></remarks>
    Public ClientdllVersion As Short
    ''' <summary>
    ''' ステータス <Boolean>
    ''' </summary>
    ''' <remarks></remarks>
    Public Status As Boolean
    ''' <summary>
    ''' サーバメッセージ <String>
    ''' </summary>
    ''' <remarks></remarks>
    Public ServerMsg As String

    Public Function XmlSerialize() As String

        Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(GetClientDllVersionResponse))
        Dim sb As New System.Text.StringBuilder()
        Dim sw As New System.IO.StringWriter(sb)

        xs.Serialize(sw, Me)
        sw.Close()

        Return sb.ToString()

    End Function

    Public Shared Function XmlDeserialize(ByVal pXmlStr As String) As GetClientDllVersionResponse

        Dim retObj As GetClientDllVersionResponse = Nothing

        Try
            ' A Nothing result means the text could not be read, which is a different case from a
            ' readable response with Status False. Callers need to check both.
            Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(GetClientDllVersionResponse))

            '文字列をデシリアライズ
            Dim d As Byte() = System.Text.Encoding.Unicode.GetBytes(pXmlStr)
            Dim ms As New System.IO.MemoryStream(d)
            retObj = CType(xs.Deserialize(ms), GetClientDllVersionResponse)
            ms.Close()

        Catch ex As Exception

        End Try

        Return retObj
    End Function

End Class
