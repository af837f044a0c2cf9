' STAND-IN: this is not the licence server of the product. It stands in for the web service
' ServerIF (SOAP 1.1, namespace http://tempuri.org/), which cannot be had here, so that the
' suite's programs can run against this machine. As the stand-in of a licence server it ALWAYS
' REFUSES: every login, licence request, re-get, return and option request is answered with a
' refusal and a server message. ConnectionChk and HelloWorld answer normally; the version check
' answers the latest client version of its data (second argument, default 0: no newer version) and
' the update check compares the client's version with it. A request whose answer cannot be built
' gets a SOAP fault. Start: mono LicenseServer.exe [port [latest client version]]; stop: Enter or end of input.

''' <summary>
''' 起動処理（引数: ポート番号。省略時はクライアント設定のアドレスのポート、最新のクライアントDLLバージョン。省略時は 0）
''' </summary>
Public Module Program

    Public Sub Main(ByVal args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), New Uri(New DalvaDex.ServerIF().Url).Port)
        Using server As New StandInServer(port, If(args.Length > 1, CShort(args(1)), 0S))
            Console.WriteLine("Licence server stand-in listening on " & server.Prefix & " (Enter to stop)")
            Console.ReadLine()
        End Using
    End Sub

End Module

''' <summary>
''' HttpListener で ServerIF の各操作に答える
''' </summary>
Public Class StandInServer
    Implements IDisposable

    ''' <summary>
    ''' 005 の通信暗号と同じ鍵（Licensing の Messages.ExecutableFile / SettingsFile）
    ''' </summary>
    Public Const CipherKey As String = "ExecutableFile"
    Public Const CipherIV As String = "SettingsFile"

    Private Const RefusedMessage As String = "The licence server stand-in refuses every licence request."
    Private ReadOnly _listener As New Net.HttpListener()
    Private _stopped As Boolean
    Public ReadOnly Prefix As String
    ''' <summary>
    ''' 最新のクライアントDLLバージョン（GetClientDllVersion の答え、CheckClientDllUpdate の比較先）
    ''' </summary>
    Public ReadOnly LatestClientVersion As Short

    Public Sub New(ByVal port As Integer, Optional ByVal latestClientVersion As Short = 0)
        Me.LatestClientVersion = latestClientVersion
        Prefix = "http://127.0.0.1:" & port & "/"
        _listener.Prefixes.Add(Prefix)
        _listener.Start()
        Dim worker As New Threading.Thread(AddressOf Listen) With {.IsBackground = True}
        worker.Start()
    End Sub

    Private Sub Listen()
        Do Until _stopped
            Try
                Dim context As Net.HttpListenerContext = _listener.GetContext()
                Dim answerText As String
                Try
                    Using reader As New IO.StreamReader(context.Request.InputStream)
                        answerText = Answer(reader.ReadToEnd())
                    End Using
                Catch ex As Exception
                    '応答を作れない要求には SOAP フォールトで答える
                    context.Response.StatusCode = 500
                    answerText = Fault(ex.Message)
                End Try
                Dim bytes As Byte() = Text.Encoding.UTF8.GetBytes(answerText)
                context.Response.ContentType = "text/xml; charset=utf-8"
                context.Response.OutputStream.Write(bytes, 0, bytes.Length)
                context.Response.Close()
            Catch ex As Exception When Not _stopped
                Console.Error.WriteLine(ex.Message)
            Catch ex As Exception
            End Try
        Loop
    End Sub

    ''' <summary>
    ''' SOAP 要求から操作名とパラメータを読み、応答の SOAP 文書を返す
    ''' </summary>
    Private Shared ReadOnly soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"

    Public Function Answer(ByVal soapRequest As String) As String
        Dim tns As XNamespace = "http://tempuri.org/"
        Dim operation As XElement = XDocument.Parse(soapRequest).Root.Element(soap + "Body").Elements().First()
        Dim parameter As XElement = operation.Elements().FirstOrDefault()
        Dim payload As String = If(parameter Is Nothing, "", parameter.Value)
        Dim cipher As New TripleDesCipher(TripleDesCipher.CryptoConfigEnum.TripleDES) With {.Key = CipherKey, .IV = CipherIV}
        Dim encrypted As Boolean = payload <> "" AndAlso Not payload.StartsWith("<")
        If encrypted Then payload = cipher.Decrypt(payload)
        Dim name As String = operation.Name.LocalName
        Dim result As String = Respond(name, payload)
        If encrypted OrElse name = "GetClientDllVersion" Then result = cipher.Encrypt(result)
        Return New XDocument(New XElement(soap + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", soap.NamespaceName),
            New XElement(soap + "Body", New XElement(tns + (name & "Response"), New XElement(tns + (name & "Result"), result))))).ToString()
    End Function

    Private Shared Function Fault(ByVal message As String) As String
        Return New XDocument(New XElement(soap + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", soap.NamespaceName),
            New XElement(soap + "Body", New XElement(soap + "Fault", New XElement("faultcode", "soap:Server"), New XElement("faultstring", message))))).ToString()
    End Function

    Private Shared Function Refused(ByVal userId As String) As BDLoginResponse
        Return New BDLoginResponse(False) With {.UserID = userId, .ServerMsg = RefusedMessage}
    End Function

    Private Shared Function RefusedAD(ByVal request As ADLoginRequest) As ADLoginResponse
        Return New ADLoginResponse(False) With {.UserID = If(request Is Nothing, "", request.UserID), .ServerMsg = RefusedMessage, .RetCode = -1}
    End Function

    ''' <summary>
    ''' 操作ごとの応答（要求の内容から作る）
    ''' </summary>
    Private Function Respond(ByVal name As String, ByVal payload As String) As String
        Select Case name
            Case "ConnectionChk"
                Return CommonConst.Status_Normal
            Case "HelloWorld"
                Return "Hello World"
            Case "GetClientDllVersion"
                Return New GetClientDllVersionResponse(LatestClientVersion).XmlSerialize()
            Case "CheckClientDllUpdate"
                '1: 更新あり（スタンドインの版が新しい） 0: 更新なし
                Dim request = CheckClientDllUpdateRequest.XmlDeserialize(payload)
                Return New CheckClientDllUpdateResponse() With {.Status = True, .Ret = If(LatestClientVersion > request.ClientdllVersion, 1, 0)}.XmlSerialize()
            Case "ADLogin"
                Return RefusedAD(ADLoginRequest.XmlDeserialize(payload)).XmlSerialize()
            Case "ADLicenseRequest"
                Dim request = ADLicenseRequest.XmlDeserialize(payload)
                Dim asked As List(Of [Option]) = If(request.Options, New List(Of [Option]))
                Dim response As New ADLicenseResponse() With {.LoginResponse = RefusedAD(request.LoginRequest), .Status = False, .ServerMsg = RefusedMessage & " (" & asked.Count & " options asked for)"}
                response.LicenseCode.UserID = request.LoginRequest?.UserID
                response.LicenseCode.ApplicationID = If(request.LoginRequest?.ApplicationID, 0US)
                For Each opt As [Option] In asked
                    response.LicenseCode.OptionList.Add(New [Option](opt.OptionID, opt.OptionName, False, opt.OptionType))
                Next
                Return response.XmlSerialize()
            Case "ADLicenseReget"
                Dim request = ADLicenseRegetRequest.XmlDeserialize(payload)
                Dim response As New ADLicenseRegetResponse() With {.LoginResponse = RefusedAD(request.LoginRequest), .Status = False, .ServerMsg = RefusedMessage}
                If request.LicenseCode IsNot Nothing Then response.LicenseCode.UsingLicenseID = request.LicenseCode.UsingLicenseID
                Return response.XmlSerialize()
            Case "ADLicenseReturn"
                Dim request = ADLicenseReturnRequest.XmlDeserialize(payload)
                Dim response As New ADLicenseReturnResponse() With {.LoginResponse = RefusedAD(request.LoginRequest)}
                response.LicenseReturnResponse.UserID = request.LoginRequest?.UserID
                response.LicenseReturnResponse.UsingLicenseID = If(request.LicenseCode?.UsingLicenseID, 0)
                response.LicenseReturnResponse.ServerMsg = RefusedMessage
                Return response.XmlSerialize()
            Case "GetOneOptionLicense"
                Dim request = GetOneOptionLicenseRequest.XmlDeserialize(payload)
                Return New GetOneOptionLicenseResponse() With {.Status = True, .Ret = 0, .ServerMsg = RefusedMessage & " (option " & request.OptionID & ")"}.XmlSerialize()
            Case "ReturnOneOptionLicense"
                Dim request = ReturnOneOptionLicenseRequest.XmlDeserialize(payload)
                Return New ReturnOneOptionLicenseResponse() With {.Status = True, .Ret = 0, .ServerMsg = RefusedMessage & " (option " & request.OptionID & ")"}.XmlSerialize()
            Case "BDLogin"
                Return Refused(BDLoginRequest.XmlDeserialize(payload).UserID).XmlSerialize()
            Case "BDLicenseInfo"
                Return New BDLicenseInfoResponse() With {.LoginResponse = Refused(BDLicenseInfoRequest.XmlDeserialize(payload).BDLoginRequest?.UserID)}.XmlSerialize()
            Case "BDLicenseRequest"
                Dim request = BDLicenseRequest.XmlDeserialize(payload)
                Dim response As New BDLicenseResponse() With {.LoginResponse = Refused(request.LoginRequest?.UserID)}
                For Each code As LicenseCode In request.LicenseRequestCodeList
                    code.Status = False
                    code.ServerMsg = RefusedMessage
                    response.LicenseCodeList.Add(code)
                Next
                Return response.XmlSerialize()
            Case "BDLicenseReturnRequest"
                Dim request = BDLicenseReturnRequest.XmlDeserialize(payload)
                Dim response As New BDLicenseReturnResponse() With {.LoginResponse = Refused(request.BDLoginRequest?.UserID)}
                For Each code As LicenseCode In request.LicenseCodeList
                    response.LicenseReturnResponseList.Add(New LicenseReturnResponse() With {.Status = False, .ServerMsg = RefusedMessage, .UserID = code.UserID, .LicenseID = code.LicenseID, .ApplicationID = code.ApplicationID, .ApplicationVersion = code.ApplicationVersion, .ApplicationRevision = code.ApplicationRevision, .UsingLicenseID = code.UsingLicenseID})
                Next
                Return response.XmlSerialize()
        End Select
        Throw New NotSupportedException(name)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _stopped = True
        _listener.Close()
    End Sub

End Class
