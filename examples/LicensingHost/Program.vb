''' <summary>
''' Example host: creates ClientDll.ClientDllIf with CreateObject, sets the application values,
''' asks for attestation with the user id and password of its arguments, then the option count,
''' an option id, a re-get and a return, and prints each result.
''' Usage: mono LicensingHost.exe USERID PASSWORD [show]  (show: the library shows its messages and screens)
''' </summary>
Module Program

    Private ReadOnly Host As Object = CreateObject("ClientDll.ClientDllIf")

    Private Sub Run(ByVal title As String, ByVal mode As Integer, Optional ByVal str0 As String = "", Optional ByVal str1 As String = "", Optional ByVal int0 As Integer = 0, Optional ByVal bol0 As Boolean = False)
        Dim s(9) As String, b(9) As Boolean, d(9) As Date, n(9) As Integer, x(9) As Double, msg As String = ""
        s(0) = str0 : s(1) = str1 : n(0) = int0 : b(0) = bol0
        Dim ok As Boolean = Host.CallFunction(mode, s(0), s(1), s(2), s(3), s(4), s(5), s(6), s(7), s(8), s(9),
            b(0), b(1), b(2), b(3), b(4), b(5), b(6), b(7), b(8), b(9), d(0), d(1), d(2), d(3), d(4), d(5), d(6), d(7), d(8), d(9),
            n(0), n(1), n(2), n(3), n(4), n(5), n(6), n(7), n(8), n(9), x(0), x(1), x(2), x(3), x(4), x(5), x(6), x(7), x(8), x(9), msg)
        Console.WriteLine("{0}: {1} (int0={2}, int1={3})", title, If(ok, "ok", "refused"), n(0), n(1))
    End Sub

    Sub Main(ByVal args As String())
        Host.ApplicationID = 1
        Host.ApplicationName = "LicensingHost"
        Host.ApplicationVersion = 1
        Host.ApplicationRevision = 0
        Host.ApplicationInstallationDir = AppDomain.CurrentDomain.BaseDirectory
        Dim shown As Boolean = args.Length > 2 AndAlso args(2) = "show"
        Host.SilentOption = Not shown
        ' With SilentOption the library writes its messages (the server's refusals among them) to Trace.
        Trace.Listeners.Add(New ConsoleTraceListener())
        Console.WriteLine("ClientDll version " & Host.DllVersion)
        Run("attestation", 1, args(0), args(1), bol0:=shown)
        Run("option count", 4)
        Run("option id of index 0", 5)
        Run("re-get", 2)
        Run("return", 3)
    End Sub

End Module
