' Exposes license handling to a COM host through one shared LicenseClient and settings held in
' AppSettings. The host first sets the application identity properties, which write straight into
' AppSettings. It then calls attestation, re-acquisition or return, and reads results back through
' the read-only properties and option queries. CallFunction is one entry point that takes a
' numeric mode and fixed ByRef slots, and it routes each mode to the same methods. RunCommand is
' the Friend counterpart, and it takes option data from the Tmp* properties. Registered options
' build up in AppSettings.OptionInfo, which ApplicationID and ClearOptions reset.
Imports Licensing

Namespace Global.ClientDll
''' <summary>
''' The three GUIDs are the class, interface and event IDs under which COM clients bind to this
''' type, so changing them breaks registered hosts.
''' </summary>
<Global.Microsoft.VisualBasic.ComClass("d4cfdaec-48cc-4019-8b32-47dbc2524821", "c8fa93d5-b9bb-469a-b688-71a6bd1d3a24", "aa6382a0-b181-4cfd-8a92-4d34505e8191")> _
Public Class ClientDllIf

    ''' <summary>
    ''' These fields are staged by TmpOptionID, TmpOptionName and TmpOptionType and are read only by
    ''' RunCommand commands 3, 6 and 7, so those setters must run first.
    ''' </summary>
    Private _optionId As Long
    Friend _optionName As String
    Friend _optionType As Integer

    ''' <summary>
    ''' ホストが作成したとき、ライセンス処理の LicenseClient を用意する
    ''' </summary>
    Public Sub New()
        AppSettings.LicenseClient = New LicenseClient()
    End Sub

    Public WriteOnly Property ApplicationID() As Integer
        Set(ByVal Value As Integer)
            ' CUShort throws OverflowException for values outside 0 to 65535.
            AppSettings.AppId = CUShort(Value)
            ' Resetting OptionInfo to one element discards any options already added, so set
            ' ApplicationID before registering options.
            ReDim AppSettings.OptionInfo(0)
        End Set
    End Property
    Public WriteOnly Property ApplicationName() As String
        Set(ByVal Value As String)
            AppSettings.AppName = Value
        End Set
    End Property
    Public WriteOnly Property ApplicationVersion() As Short
        Set(ByVal Value As Short)
            AppSettings.AppVersion = Value
        End Set
    End Property
    Public WriteOnly Property ApplicationRevision() As Short
        Set(ByVal Value As Short)
            AppSettings.AppRevision = Value
        End Set
    End Property
    Public ReadOnly Property DllVersion() As String
        Get
            ' Reports the four-part version of the assembly that contains this class, not the
            ' host's version.
            Return System.Reflection.Assembly.GetExecutingAssembly.GetName().Version.ToString()
        End Get
    End Property

    Public WriteOnly Property ApplicationInstallationDir() As String
        Set(ByVal Value As String)
            AppSettings.InstallationDir = Value
        End Set
    End Property

    Public WriteOnly Property OptionExist() As Boolean
        Set(ByVal Value As Boolean)
            AppSettings.OptionExist = Value
        End Set
    End Property

    Public ReadOnly Property UserName() As String
        Get
            Return AppSettings.UserName
        End Get
    End Property

    Public ReadOnly Property LicenseForm() As Byte
        Get
            Return AppSettings.LicenseForm
        End Get
    End Property

    Public ReadOnly Property ExpirationDate() As Date
        Get
            Return AppSettings.ExpirationDate
        End Get
    End Property

    Public Property SilentOption() As Boolean
        Get
            Return AppSettings.SilentOption
        End Get
        Set(ByVal Value As Boolean)
            AppSettings.SilentOption = Value
        End Set
    End Property

    Public Function LicenseAttestation() As Integer
        ' Without a LicenseClient this returns 0 and contacts nothing; CallFunction mode 1 treats
        ' only 1 as success.
        If AppSettings.LicenseClient IsNot Nothing Then
            Return AppSettings.LicenseClient.SendToServerExpandedAttestLicenseRequest()
        Else
            Return 0
        End If
    End Function
    Public Function LicenseReget() As Integer
        Return CType(AppSettings.LicenseClient.RegetLicense(), Integer)
    End Function
    Public Function LicenseReturn() As Integer
        Return AppSettings.LicenseClient.LicenseReturn()
    End Function

    Public Function GetOptionNum() As Integer
        ' Returns 0 until a response has filled ResponseOptions.
        If AppSettings.ResponseOptions Is Nothing Then
            Return 0
        Else
            Return AppSettings.ResponseOptions.Count
        End If
    End Function

    Public Function GetOptionId(ByVal Index As Integer) As Integer
        ' Any failure, such as an index past Count or a missing list, yields -1 instead of an
        ' exception.
        Try
            Return AppSettings.ResponseOptions(Index).OptionID
        Catch
            Return -1
        End Try
    End Function


    Public Function ErrorTest(ByVal pMode As Integer) As Boolean
        ' Both modes divide zero by zero as Double, which gives NaN, and CInt rejects NaN with an
        ' OverflowException. Mode 0 lets the exception escape, and mode 1 shows it before
        ' rethrowing. Other modes return False because nothing is assigned.
        Select Case pMode
            Case 0
                Dim P As Integer = 0
                Dim pA As Integer = CInt(0 / P)
            Case 1
                Try
                    Dim P As Integer = 0
                    Dim pA As Integer = CInt(0.0 / P)
                Catch ex As Exception
                    MessageBox.Show(ex.Message, Messages.ErrorCaption())
                    Throw ex
                End Try
        End Select
    End Function

    ''' <summary>
    ''' The numbered ByRef slots act as both inputs and outputs, depending on mode. Modes 7 and 8
    ''' are not handled.
    ''' </summary>
    Public Function CallFunction(ByVal mode As Integer,
                                 ByRef str0 As String, ByRef str1 As String, ByRef str2 As String, ByRef str3 As String, ByRef str4 As String,
                                 ByRef str5 As String, ByRef str6 As String, ByRef str7 As String, ByRef str8 As String, ByRef str9 As String,
                                 ByRef bol0 As Boolean, ByRef bol1 As Boolean, ByRef bol2 As Boolean, ByRef bol3 As Boolean, ByRef bol4 As Boolean,
                                 ByRef bol5 As Boolean, ByRef bol6 As Boolean, ByRef bol7 As Boolean, ByRef bol8 As Boolean, ByRef bol9 As Boolean,
                                 ByRef dt0 As Date, ByRef dt1 As Date, ByRef dt2 As Date, ByRef dt3 As Date, ByRef dt4 As Date,
                                 ByRef dt5 As Date, ByRef dt6 As Date, ByRef dt7 As Date, ByRef dt8 As Date, ByRef dt9 As Date,
                                 ByRef int0 As Integer, ByRef int1 As Integer, ByRef int2 As Integer, ByRef int3 As Integer, ByRef int4 As Integer,
                                 ByRef int5 As Integer, ByRef int6 As Integer, ByRef int7 As Integer, ByRef int8 As Integer, ByRef int9 As Integer,
                                 ByRef dbl0 As Double, ByRef dbl1 As Double, ByRef dbl2 As Double, ByRef dbl3 As Double, ByRef dbl4 As Double,
                                 ByRef dbl5 As Double, ByRef dbl6 As Double, ByRef dbl7 As Double, ByRef dbl8 As Double, ByRef dbl9 As Double,
                                 ByRef msg As String) As Boolean
        ' The result starts True, so modes 4, 5, 6 and 10 to 13 report success unless they throw.
        Dim result As Boolean = True
        Try
            ' InteractiveMode is forced True on every call, and only mode 1 overrides it with
            ' bol0.
            AppSettings.InteractiveMode = True
            Select Case mode
                Case 1
                    AppSettings.RequestUserId = str0
                    AppSettings.RequestPassword = str1
                    AppSettings.InteractiveMode = bol0
                    int0 = LicenseAttestation()
                    ' For example, attestation returning 1 sets int0 = 1 and result True, while 0
                    ' gives False.
                    result = (int0 = 1)
                Case 2
                    result = (LicenseReget() <> 0)
                Case 3
                    int0 = LicenseReturn()
                    ' A return count of 0 or a negative code counts as failure.
                    result = (int0 > 0)
                Case 4
                    int0 = GetOptionNum()
                Case 5
                    ' Modes 5, 11, 12 and 13 read an index from int0 and write their answer to
                    ' int1.
                    int1 = GetOptionId(int0)
                Case 6
                    ' Mode 6 takes the ID from int0, the name from str0 and the type from int1,
                    ' and it writes AddOptionInfo's status to int2.
                    int2 = AddOptionInfo(int0, str0, int1)
                Case 9
                    result = ErrorTest(int0)
                Case 10
                    int0 = OptionNum()
                Case 11
                    int1 = GetOptionIdByIndex(int0)
                Case 12
                    int1 = GetCertificationLevel(int0)
                Case 13
                    int1 = GetIdUnit(int0)
                Case Else
                    result = False
            End Select
        Catch ex As Exception
            ' Every exception is shown to the user and turned into False, so callers never see it.
            MessageBox.Show(ex.Message)
            result = False
        End Try
        Return result
    End Function

    Private Function OptionNum() As Short
        Return AppSettings.LicenseClient.ResponseOption()
    End Function
    Private Function OptionID(ByVal Index As Short) As Short
        Return AppSettings.LicenseClient.ResponseOption(Index)
    End Function

    Private Function AddOptionInfo(ByVal optionId As Integer, ByVal optionName As String, ByVal optionType As Integer) As Short
        ' ReDim Preserve grows the array by one and fills the slot before the new last one. For
        ' example, after ApplicationID, length 1 becomes 2 and index 0 is filled, then length 3
        ' fills index 1. The trailing element is always left unfilled. OptionInfo must be
        ' non-empty beforehand, or index count-1 is -1.
        Dim count As Integer = AppSettings.OptionInfo.Length
        ReDim Preserve AppSettings.OptionInfo(count)
        AppSettings.OptionInfo(count - 1).ID = optionId
        AppSettings.OptionInfo(count - 1).Name = optionName
        AppSettings.OptionInfo(count - 1).Type = optionType
        Return 0
    End Function

    Private Function GetOptionIdByIndex(ByVal Index As Integer) As Short
        Return AppSettings.LicenseClient.ResponseOption(Index)
    End Function
    Private Function GetIdUnit(ByVal Index As Integer) As Short
        Return AppSettings.LicenseClient.ResponseIDUnit(Index)
    End Function
    Private Function GetCertificationLevel(ByVal Index As Integer) As Short
        Return AppSettings.LicenseClient.ResponseCertificationLevel(Index)
    End Function
    ''' <summary>
    ''' The result is an Integer boxed as Object. An unmatched command or any exception gives 0.
    ''' </summary>
    Friend Function RunCommand(ByVal command As Integer, Optional ByRef str1 As String = "", Optional ByRef str2 As String = "", Optional ByRef str3 As String = "", Optional ByRef str4 As String = "", Optional ByRef str5 As String = "", Optional ByRef str6 As String = "", Optional ByRef str7 As String = "", Optional ByRef str8 As String = "", Optional ByRef str9 As String = "", Optional ByRef str10 As String = "") As Object
        Dim i As Integer = 0
        Try
            Select Case command
                Case 1
                    i = AppSettings.LicenseClient.ResponseCertificationNum()
                Case 2
                    i = AppSettings.LicenseClient.ResponseOptionNum()
                Case 3
                    ' Commands 3, 6 and 7 use the staged Tmp* values. A _optionId outside the
                    ' Integer range makes CInt throw, which is caught and returns 0.
                    AddOption(CInt(_optionId), _optionName, _optionType)
                    i = 1
                Case 4
                    ClearOptions()
                    i = 1
                Case 5
                    i = AppSettings.LicenseClient.ResponseOptionID()
                Case 6
                    i = AppSettings.LicenseClient.ReadIDUnit(CInt(_optionId))
                Case 7
                    i = AppSettings.LicenseClient.ReadCertificationLevel(CInt(_optionId))
                Case 8
                    i = AppSettings.LicenseClient.GetExpansionLevel()
            End Select
        Catch ex As Exception
            i = 0
        End Try
        Return i
    End Function

    Friend WriteOnly Property UserID() As String
        Set(ByVal Value As String)
            AppSettings.UserId = Value
        End Set
    End Property
    Friend WriteOnly Property Password() As String
        Set(ByVal Value As String)
            AppSettings.Password = Value
        End Set
    End Property
    Friend WriteOnly Property NewPassword() As String
        Set(ByVal Value As String)
            AppSettings.NewPassword = Value
        End Set
    End Property
    Friend WriteOnly Property UsingUserName() As String
        Set(ByVal Value As String)
            AppSettings.UsingUserName = Value
        End Set
    End Property
    Friend WriteOnly Property TmpOptionID() As Long
        Set(ByVal Value As Long)
            _optionId = Value
        End Set
    End Property
    Friend WriteOnly Property TmpOptionName() As String
        Set(ByVal Value As String)
            _optionName = Value
        End Set
    End Property
    Friend WriteOnly Property TmpOptionType() As Integer
        Set(ByVal Value As Integer)
            _optionType = Value
        End Set
    End Property
    Private Sub AddOption(ByVal optionId As Integer, ByVal optionName As String, ByVal optionType As Integer)
        AddOptionInfo(optionId, optionName, optionType)
    End Sub
    Private Sub ClearOptions()
        ' Leaves the same single-element array that the ApplicationID setter creates, so
        ' AddOptionInfo can append again.
        ReDim AppSettings.OptionInfo(0)
    End Sub
End Class
End Namespace
