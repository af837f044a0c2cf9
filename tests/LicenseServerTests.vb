Imports CommonLibrary
Imports LicenseServer

''' <summary>
''' Starts the licence server stand-in at the address of the clients' settings (port 18080) for the tests that need it.
''' </summary>
Public Class StandIn
    Implements IDisposable

    Public ReadOnly Server As StandInServer
    Public ReadOnly Url As String

    Public Sub New()
        ' The URL is the generated client's default and the server takes its port, so clients
        ' reach it without extra settings.
        Url = New DalvaDex.ServerIF().Url
        Server = New StandInServer(New Uri(Url).Port)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Dispose()
    End Sub
End Class

Public Class LicenseServerTests
    Implements IClassFixture(Of StandIn)

    Private ReadOnly _url As String

    Public Sub New(ByVal standIn As StandIn)
        _url = standIn.Url
    End Sub

    <Fact>
    Public Sub ConnectionCheckAnswersNormalAndLoginIsRefused()
        Dim client As New ClientServerConnect() With {.ServerUrl1 = _url, .ServerUrl2 = ""}
        Assert.True(client.ServerConnect(False))
        Dim service As New DalvaDex.ServerIF() With {.Url = _url}
        Assert.Equal(CommonConst.Status_Normal, service.ConnectionChk())
        ' The request goes out as XML and the answer is parsed back; the refusal still echoes the
        ' user ID and a message.
        Dim answer = BDLoginResponse.XmlDeserialize(service.BDLogin(New BDLoginRequest("user0001", "pw", "", New Byte() {1}, 1).XmlSerialize()))
        Assert.False(answer.Status)
        Assert.Equal("user0001", answer.UserID)
        Assert.NotEmpty(answer.ServerMsg)
    End Sub

    <Fact>
    Public Sub EncryptedRequestsGetEncryptedRefusals()
        ' Both sides share the key and IV, so the request is encrypted and the answer decrypted
        ' with the same cipher.
        Dim cipher As New TripleDesCipher(TripleDesCipher.CryptoConfigEnum.TripleDES) With {.Key = StandInServer.CipherKey, .IV = StandInServer.CipherIV}
        Dim service As New DalvaDex.ServerIF() With {.Url = _url}
        Dim request = cipher.Encrypt(New GetOneOptionLicenseRequest(5, 3).XmlSerialize())
        Dim answer = GetOneOptionLicenseResponse.XmlDeserialize(cipher.Decrypt(service.GetOneOptionLicense(request)))
        Assert.Equal(0, answer.Ret)
        Assert.Contains("option 3", answer.ServerMsg)
        ' The update check travels as plain XML, without the cipher.
        Dim update = CheckClientDllUpdateResponse.XmlDeserialize(service.CheckClientDllUpdate(New CheckClientDllUpdateRequest(1).XmlSerialize()))
        Assert.True(update.Status)
        Assert.Equal(0, update.Ret)
    End Sub

    <Fact>
    Public Sub UnreadableRequestGetsAFaultAtOnce()
        ' The five-second timeout makes a hang fail fast; a SOAP fault is expected at once
        ' instead.
        Dim service As New DalvaDex.ServerIF() With {.Url = _url, .Timeout = 5000}
        Assert.ThrowsAny(Of Web.Services.Protocols.SoapException)(Function() service.ADLogin("not a request"))
    End Sub

    <Fact>
    Public Sub ConnectFailsWhenNothingListens()
        ' Nothing listens on port 1, and a zero retry interval keeps the failure quick.
        Dim client As New ClientServerConnect() With {.ServerUrl1 = "http://127.0.0.1:1/ServerIF.asmx", .ServerUrl2 = "", .ServerRetryinterval = 0}
        Assert.False(client.ServerConnect(False))
    End Sub

End Class
