' Defines the login request a client sends and the login response returned to it, and each can
' convert itself to and from UTF-16 XML text. The request is also embedded as a field in the
' license request classes, so its fields appear there as child elements too.
Imports System.Xml
Imports System.IO
Imports System.Xml.Serialization
Imports System.Text

''' <summary>
''' ログインリクエスト
''' </summary>
''' <remarks></remarks>
<Serializable()>
Public Class BDLoginRequest

    Public Sub New(ByVal pUserID As String, ByVal pPassword As String, ByVal pNewPassword As String, ByVal pMacAddress() As Byte, ByVal pClientDLLVersion As Short)
        Me.UserID = pUserID
        Me.Password = pPassword
        Me.NewPassword = pNewPassword
        Me.MacAddress = pMacAddress
        Me.ClientDLLVersion = pClientDLLVersion
    End Sub

    ''' <summary>
    ''' XmlSerializer needs this public parameterless constructor to create the object when
    ''' deserializing. Without it, creating the serializer throws, which breaks both XML methods.
    ''' </summary>
    Public Sub New()

    End Sub

    Public UserID As String

    Public Password As String

    Public NewPassword As String

    ''' <summary>
    ''' XmlSerializer writes a byte array as base64 text and reads it back the same way.
    ''' </summary>
    Public MacAddress() As Byte

    ''' <summary>
    ''' If incoming XML holds a value outside the Short range, such as 40000, it cannot be parsed,
    ''' so XmlDeserialize returns Nothing for the whole request.
    ''' </summary>
    Public ClientDLLVersion As Short

    Public Function XmlSerialize() As String

        Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(BDLoginRequest))
        Dim sb As New System.Text.StringBuilder()
        Dim sw As New System.IO.StringWriter(sb)

        xs.Serialize(sw, Me)
        sw.Close()

        Return sb.ToString()

    End Function

    Public Shared Function XmlDeserialize(ByVal pXmlStr As String) As BDLoginRequest

        Dim retObj As BDLoginRequest = Nothing

        Try
            Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(BDLoginRequest))

            '文字列をデシリアライズ
            Dim d As Byte() = System.Text.Encoding.Unicode.GetBytes(pXmlStr)
            Dim ms As New System.IO.MemoryStream(d)
            retObj = CType(xs.Deserialize(ms), BDLoginRequest)
            ms.Close()

        Catch ex As Exception

        End Try

        Return retObj
    End Function

End Class

''' <summary>
''' ログインレスポンス
''' </summary>
''' <remarks></remarks>
Public Class BDLoginResponse

    ''' <summary>
    ''' Only Status is set here. The string fields stay Nothing and are left out of the XML, so New
    ''' BDLoginResponse(False) serializes to just Status and SQLServerConErr.
    ''' </summary>
    Public Sub New(ByVal pStatus As Boolean)
        Me.Status = pStatus
    End Sub

    Public Sub New()

    End Sub

    Public UserID As String

    Public UserLongID As String

    Public UserName As String

    Public Status As Boolean

    Public ServerMsg As String

    Public SQLServerConErr As Boolean = False

    Public Function XmlSerialize() As String

        Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(BDLoginResponse))
        Dim sb As New System.Text.StringBuilder()
        Dim sw As New System.IO.StringWriter(sb)

        xs.Serialize(sw, Me)
        sw.Close()

        Return sb.ToString()

    End Function

    Public Shared Function XmlDeserialize(ByVal pXmlStr As String) As BDLoginResponse

        Dim retObj As BDLoginResponse = Nothing

        Try
            Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(BDLoginResponse))

            '文字列をデシリアライズ
            Dim d As Byte() = System.Text.Encoding.Unicode.GetBytes(pXmlStr)
            Dim ms As New System.IO.MemoryStream(d)
            retObj = CType(xs.Deserialize(ms), BDLoginResponse)
            ms.Close()

        Catch ex As Exception

        End Try

        Return retObj
    End Function

End Class
