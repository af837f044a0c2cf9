Imports ClientDll
Imports Licensing

''' <summary>
''' The host programs' calls through ClientDllIf.CallFunction, against the licence server stand-in.
''' </summary>
Public Class ClientDllIfTests
    Implements IClassFixture(Of StandIn)

    ''' <summary>
    ''' CallFunction writes its outputs back into the array elements passed to it, so each result is
    ''' read from these arrays after the call.
    ''' </summary>
    Friend Class Result
        Public Ok As Boolean
        Public Str(9) As String
        Public Bol(9) As Boolean
        Public Dt(9) As Date
        Public Int(9) As Integer
        Public Dbl(9) As Double
        Public Msg As String
    End Class

    ''' <summary>
    ''' Only Str 0–1, Int 0–1 and Bol 0 are set; every other slot starts at its type's default
    ''' (Nothing, 0, False, Date's minimum).
    ''' </summary>
    Friend Shared Function CallMode(ByVal host As ClientDllIf, ByVal mode As Integer, Optional ByVal str0 As String = "", Optional ByVal str1 As String = "", Optional ByVal int0 As Integer = 0, Optional ByVal int1 As Integer = 0, Optional ByVal bol0 As Boolean = False) As Result
        Dim r As New Result()
        r.Str(0) = str0 : r.Str(1) = str1 : r.Int(0) = int0 : r.Int(1) = int1 : r.Bol(0) = bol0
        r.Ok = host.CallFunction(mode, r.Str(0), r.Str(1), r.Str(2), r.Str(3), r.Str(4), r.Str(5), r.Str(6), r.Str(7), r.Str(8), r.Str(9),
            r.Bol(0), r.Bol(1), r.Bol(2), r.Bol(3), r.Bol(4), r.Bol(5), r.Bol(6), r.Bol(7), r.Bol(8), r.Bol(9),
            r.Dt(0), r.Dt(1), r.Dt(2), r.Dt(3), r.Dt(4), r.Dt(5), r.Dt(6), r.Dt(7), r.Dt(8), r.Dt(9),
            r.Int(0), r.Int(1), r.Int(2), r.Int(3), r.Int(4), r.Int(5), r.Int(6), r.Int(7), r.Int(8), r.Int(9),
            r.Dbl(0), r.Dbl(1), r.Dbl(2), r.Dbl(3), r.Dbl(4), r.Dbl(5), r.Dbl(6), r.Dbl(7), r.Dbl(8), r.Dbl(9), r.Msg)
        Return r
    End Function

    Friend Shared Function NewHost() As ClientDllIf
        ' ApplicationID 31 is the id that RegetIsRefusedAndLeavesTheLocalLicenceAvailable saves
        ' its licence under. With SilentOption, messages go to Trace, where TraceCapture reads
        ' them.
        Return New ClientDllIf() With {.ApplicationID = 31, .ApplicationName = "TestHost", .ApplicationVersion = 1, .ApplicationRevision = 0, .SilentOption = True}
    End Function

    <Fact>
    Public Sub AttestationIsRefusedByTheServer()
        Dim r = CallMode(NewHost(), 1, "user0001", "password")
        Assert.False(r.Ok)
        ' The refused attestation writes -1 back over the 0 passed in Int(0), yet AppSettings
        ' still keeps the user id.
        Assert.Equal(-1, r.Int(0))
        Assert.Equal("user0001", AppSettings.UserId)
    End Sub

    <Fact>
    Public Sub RegetAndReturnWithoutALicenceFail()
        Dim host = NewHost()
        ' No licence has been saved for this host, so re-get (mode 2) and return (mode 3) both
        ' fail, and the return leaves Int(0) at 0.
        Assert.False(CallMode(host, 2).Ok)
        Dim returned = CallMode(host, 3)
        Assert.False(returned.Ok)
        Assert.Equal(0, returned.Int(0))
    End Sub

    <Fact>
    Public Sub RegetIsRefusedAndLeavesTheLocalLicenceAvailable()
        Dim host = NewHost()
        Dim store As New Licensing.LicenseManager(AppConstants.SettingsFileName, AppConstants.ExecutableFileName)
        ' This stores a licence for application 31, version 1, revision 0, expiring a year from
        ' today, with using licence id 8, so the re-get has something to send.
        store.SaveLicense(31, 1, 0, New LicenseCode() With {.LicenseExpire = Today.AddYears(1), .UsingLicenseID = 8}, "TestHost")
        Using log As New TraceCapture()
            Assert.False(CallMode(host, 2).Ok)
            Assert.Contains("refuses", log.Text)
        End Using
        ' A fresh LicenseManager still reports 1 for application 31, showing that the server's
        ' refusal did not remove the stored licence.
        Assert.Equal(1, New Licensing.LicenseManager(AppConstants.SettingsFileName, AppConstants.ExecutableFileName).GetUserAppLicense(31, 1, Nothing))
    End Sub

    <Fact>
    Public Sub LicenceRequestCarriesTheHostsRegisteredOptions()
        Dim host = NewHost()
        CallMode(host, 6, "first", int0:=3, int1:=1)
        CallMode(host, 6, "second", int0:=5, int1:=1)
        Using log As New TraceCapture()
            Assert.Equal(0, AppSettings.LicenseClient.RequestLicense())
            Assert.Contains("(2 options asked for)", log.Text)
        End Using
    End Sub

    <Fact>
    Public Sub OptionCountsAndIds()
        Dim host = NewHost()
        ' On a fresh host, mode 4 writes 0 over the 9 passed in. Mode 5 for index 0 succeeds but
        ' gives -1 in Int(1), because no option exists yet.
        Assert.Equal(0, CallMode(host, 4, int0:=9).Int(0))
        Dim id = CallMode(host, 5, int0:=0)
        Assert.True(id.Ok)
        Assert.Equal(-1, id.Int(1))
        Dim added = CallMode(host, 6, "opt", int0:=3, int1:=1)
        Assert.True(added.Ok)
        Assert.Equal(3, AppSettings.OptionInfo(0).ID)
        Assert.Equal(0, CallMode(host, 10, int0:=9).Int(0))
        Assert.False(CallMode(host, 11, int0:=0).Ok)
        ' An unknown mode such as 99 returns False.
        Assert.False(CallMode(host, 99).Ok)
    End Sub

    <Fact>
    Public Sub ErrorTestModes()
        Dim host = NewHost()
        ' Mode 9 fails both for int0 0 and for int0 5.
        Assert.False(CallMode(host, 9, int0:=0).Ok)
        Assert.False(CallMode(host, 9, int0:=5).Ok)
    End Sub

End Class

''' <summary>
''' The library's screens, with the licence server stand-in stopped or given a newer client version.
''' </summary>
Public Class ClientDllIfScreenTests

    <Fact>
    Public Sub WithoutAServerTheLicenceCodeDialogOpensAndAWrongCodeFails()
        ' This class takes no StandIn fixture. SilentOption False lets the library show its
        ' licence code dialog.
        Dim host = New ClientDllIf() With {.ApplicationID = 41, .ApplicationName = "NoServerHost", .ApplicationVersion = 1, .SilentOption = False}
        Dim opened As LicenseDialog = Nothing
        ' CallMode blocks inside the modal dialog, and this WinForms timer still ticks on the UI
        ' thread while that dialog pumps messages. It polls every 100 ms until the dialog is
        ' visible, then stops, so the handler acts once.
        Dim timer As New Timer() With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   opened = Application.OpenForms.OfType(Of LicenseDialog)().FirstOrDefault(Function(f) f.Visible)
                                   If opened Is Nothing Then Return
                                   timer.Stop()
                                   ' The refusal of the wrong code goes to Trace instead of a modal box.
                                   AppSettings.SilentOption = True
                                   CommonFormTests.Find(Of TextBox)(opened, "LicenseCode_TextBox").Text = "WRONG"
                                   CommonFormTests.Find(Of Button)(opened, "OkButton").PerformClick()
                                   ' If OK did not close the dialog, Close is clicked, so the
                                   ' blocking CallMode can return.
                                   If opened.Visible Then CommonFormTests.Find(Of Button)(opened, "CloseButton").PerformClick()
                               End Sub
        timer.Start()
        Dim r = ClientDllIfTests.CallMode(host, 1, "user0001", "password", bol0:=True)
        timer.Dispose()
        Assert.NotNull(opened)
        ' After the wrong code, EndCode is 2, and Int(0) comes back 0 rather than the -1 of a
        ' server refusal.
        Assert.Equal(2, opened.EndCode)
        Assert.False(r.Ok)
        Assert.Equal(0, r.Int(0))
    End Sub

    <Fact>
    Public Sub UpdateInformationShowsOnlyForANewerClientVersionOnTheServer()
        Dim port As Integer = New Uri(New CommonLibrary.DalvaDex.ServerIF().Url).Port
        Dim client As New LicenseClient()
        AppSettings.SilentOption = True
        Using server As New LicenseServer.StandInServer(port, 1002), log As New TraceCapture()
            Assert.Equal(1, client.CheckLiveUpdate())
            Assert.Contains("NewVersionPrefix", log.Text)
        End Using
        Using server As New LicenseServer.StandInServer(port, 1001), log As New TraceCapture()
            Assert.Equal(1, client.CheckLiveUpdate())
            Assert.DoesNotContain("NewVersion", log.Text)
        End Using
    End Sub

End Class

''' <summary>
''' Collects what the library writes to Trace (its messages when they are not shown).
''' </summary>
Friend Class TraceCapture
    Implements IDisposable

    Private ReadOnly _writer As New IO.StringWriter()
    ''' <summary>
    ''' The listener is added in New and removed in Dispose; Text flushes it first, so buffered
    ''' output is included.
    ''' </summary>
    Private ReadOnly _listener As New TextWriterTraceListener(_writer)

    Public Sub New()
        Trace.Listeners.Add(_listener)
    End Sub

    Public ReadOnly Property Text As String
        Get
            _listener.Flush()
            Return _writer.ToString()
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        Trace.Listeners.Remove(_listener)
    End Sub
End Class
