' Validation helpers that answer yes/no questions about running processes, number and date
' strings, account ID and password format, and MAC addresses. The process checks read
' Process.GetProcesses, and the counting variant also asks WMI for each process's owner so that
' only processes of the current user and domain are counted. Each helper is a standalone Shared
' function. The public Isdate overloads forward to private helpers at the end of the class.
Imports System.Management

Partial Public NotInheritable Class Validation

    ''' <summary>
    ''' 指定された名称を含むプロセスが存在するかを返す。
    ''' </summary>
    Public Shared Function IsProcessNameRunning(ByVal pProcessName As String) As Boolean
        ' The match is a case-sensitive substring test, so "note" matches a process named
        ' "notepad". A process whose name cannot be read is skipped rather than ending the search.
        For Each CheckProcess As Process In Process.GetProcesses()
            Try
                If CheckProcess.ProcessName.IndexOf(pProcessName) >= 0 Then
                    Return True
                End If
            Catch ex As Exception
            End Try
        Next

        Return False
    End Function

    ''' <summary>
    ''' 指定されたプロダクト・ファイル名のプロセスの存在数を返す。
    ''' </summary>
    Public Shared Function IsProcessNameRunningEx( _
            ByVal ProductName As String, ByVal OriFileName As String, _
            ByRef RunningProductName As String) As Integer

        ' Pairs the comma-separated product names and original file names by position. It counts
        ' the matching processes owned by the current user and domain. RunningProductName receives
        ' the product name of the last match and is left untouched when nothing is counted.
        Dim ProcessCount As Integer = 0

        If ProductName = "" And OriFileName = "" Then
            Return ProcessCount
        End If

        Dim AllProcess() As Process = Process.GetProcesses()
        Dim ProductNames() As String = ProductName.Split(New Char() {","c})
        Dim FileNames() As String = OriFileName.Split(New Char() {","c})

        ' Only complete pairs are checked: with ProductName "A,B" and OriFileName "a.exe",
        ' NameCount is 1 and B is ignored.
        Dim NameCount As Integer = ProductNames.Length
        If FileNames.Length < ProductNames.Length Then
            NameCount = FileNames.Length
        End If

        Try
        For i As Integer = 0 To NameCount - 1
            ' A WMI query is built around the file name. Its results supply a process ID and an
            ' owner lookup for each matching process.
            Dim ProcessList As ManagementObjectCollection = New ManagementObjectSearcher("" & FileNames(i) & "").Get()

            For Each CheckProcess As Process In AllProcess
                Try
                    ' Reading MainModule can throw for processes that have exited or belong to
                    ' other accounts. The Try skips such a process and moves on to the next one.
                    If String.Compare(CheckProcess.MainModule.FileVersionInfo.ProductName, ProductNames(i), True) = 0 And _
                       String.Compare(CheckProcess.MainModule.FileVersionInfo.OriginalFilename, FileNames(i), True) = 0 Then
                        For Each ProcessObject As ManagementObject In ProcessList
                            ' The Process object and the WMI object are linked through the process
                            ' ID, so the owner lookup belongs to the same process that passed the
                            ' version-info test.
                            Dim ProcessId As Integer = Integer.Parse(ProcessObject("").ToString())
                            If CheckProcess.Id = ProcessId Then
                                Dim OwnerInfo(2) As Object
                                ' The invoked method fills OwnerInfo with the user name at index 0
                                ' and the domain at index 1.
                                ProcessObject.InvokeMethod("", OwnerInfo)
                                Dim OwnerUser As String = OwnerInfo(0).ToString()
                                Dim OwnerDomain As String = OwnerInfo(1).ToString()
                                ' The user name is compared ignoring case, while the domain name
                                ' is compared case-sensitively.
                                If String.Compare(Environment.UserName, OwnerUser, True) = 0 And _
                                   String.Compare(Environment.UserDomainName, OwnerDomain) = 0 Then
                                    RunningProductName = ProductNames(i)
                                    ProcessCount += 1
                                End If
                            End If
                        Next
                    End If
                Catch ex As Exception
                End Try
            Next
        Next

        ' The fallback runs only when the version-info pass found nothing. It matches on a WMI
        ' instance property against the file name instead, so processes whose MainModule cannot be
        ' read can still be counted.
        If ProcessCount = 0 Then
            For n As Integer = 0 To NameCount - 1
                Dim ProcessList2 As ManagementObjectCollection = New ManagementObjectSearcher("" & FileNames(n) & "").Get()
                Dim ProcessClass As New ManagementClass("")
                Dim ProcessInstances As ManagementObjectCollection = ProcessClass.GetInstances()

                For Each ProcessInstance As ManagementObject In ProcessInstances
                    Try
                        If String.Compare(ProcessInstance("").ToString(), FileNames(n), True) = 0 Then
                            For Each ProcessObject As ManagementObject In ProcessList2
                                Dim ProcessId As Integer = Integer.Parse(ProcessObject("").ToString())
                                If CInt(ProcessInstance("").ToString()) = ProcessId Then
                                    Dim OwnerInfo(2) As Object
                                    ProcessObject.InvokeMethod("", OwnerInfo)
                                    Dim OwnerUser As String = OwnerInfo(0).ToString()
                                    Dim OwnerDomain As String = OwnerInfo(1).ToString()
                                    If String.Compare(Environment.UserName, OwnerUser, True) = 0 And _
                                       String.Compare(Environment.UserDomainName, OwnerDomain) = 0 Then
                                        RunningProductName = ProductNames(n)
                                        ProcessCount += 1
                                    End If
                                End If
                            Next
                        End If
                    Catch ex As Exception
                    End Try
                    ' Each instance is disposed after it has been examined, including when the Try
                    ' above swallowed an error.
                    ProcessInstance.Dispose()
                Next

                ProcessInstances.Dispose()
                ProcessClass.Dispose()
            Next
        End If

        Catch ex As NotImplementedException
            ' WMI (System.Management) is not implemented under Mono, so no process can be matched
            ' there and none is counted.
        End Try

        Return ProcessCount
    End Function

    ''' <summary>
    ''' 指定されたプロダクト・ファイル名のファイルパスを返す。
    ''' 戻り値 ファイルパス
    ''' </summary>
    Public Shared Function GetProcessFilePath(ByVal ProductName As String, ByVal OriFileName As String) As String
        ' Returns the full file path of the first running process whose product name and original
        ' file name match, or "" when none does.
        Dim FilePath As String = ""
        If ProductName = "" And OriFileName = "" Then
            Return FilePath
        End If

        For Each CheckProcess As Process In Process.GetProcesses()
            Try
                ' The product name uses the = operator, while the original file name is compared
                ' ignoring case.
                If CheckProcess.MainModule.FileVersionInfo.ProductName = ProductName And _
                   String.Compare(CheckProcess.MainModule.FileVersionInfo.OriginalFilename, OriFileName, True) = 0 Then
                    FilePath = CheckProcess.MainModule.FileVersionInfo.FileName
                    Exit For
                End If
            Catch ex As Exception
            End Try
        Next

        Return FilePath
    End Function

    ''' <summary>
    ''' 数値変換可能な文字列かチェック
    ''' </summary>
    Public Shared Function IsNumeric(ByVal stTarget As String) As Boolean
        Dim dNullable As Double = 0
        ' NumberStyles.Any with a Nothing provider parses by the current culture. Currency
        ' symbols, group separators, parentheses and exponents are all accepted, so "(1,234)"
        ' counts as numeric.
        Return Double.TryParse(stTarget, System.Globalization.NumberStyles.Any, Nothing, dNullable)
    End Function

    ''' <summary>
    ''' 数値変換可能なObjectかチェック
    ''' </summary>
    Public Shared Function IsNumeric(ByVal oTarget As Object) As Boolean
        ' The object is judged by its ToString text, using the same rules as the string overload.
        Return IsNumeric(oTarget.ToString())
    End Function

    ''' <summary>
    ''' 日付変換可能な文字列チェック
    ''' </summary>
    Public Shared Function Isdate(ByVal pDateStr As String) As Boolean
        Return IsDateString(pDateStr)
    End Function

    ''' <summary>
    ''' 日付変換可能かチェック
    ''' </summary>
    Public Shared Function Isdate(ByVal iYear As Integer, ByVal iMonth As Integer, ByVal iDay As Integer) As Boolean
        Return IsDateValue(iYear, iMonth, iDay)
    End Function

    ''' <summary>
    ''' 応答するOS のID文字列をチェック（日本語NG・英数のみ）
    ''' OS のID文字列ルール
    ''' 　8文字～20文字
    ''' 　使用可能文字：英数及び空白のみ。
    ''' 　大文字と小文字の英字は区別する。
    ''' 　IDを設定する際に入力確認を行う場合は入力を2回行いチェックする。
    ''' </summary>
    Public Shared Function IsUserId(ByVal pUserId As String) As Boolean
        ' Accepts 8 to 20 characters drawn only from ASCII digits, ASCII letters and space. For
        ' example, "user 0001" passes, but a 7-character ID or one containing "_" fails.
        If pUserId.Length >= 8 And pUserId.Length <= 20 Then
            For Each IdChar As Char In pUserId
                If IdChar < "0"c OrElse IdChar > "9"c Then
                    If IdChar < "A"c OrElse IdChar > "Z"c Then
                        If IdChar < "a"c OrElse IdChar > "z"c Then
                            If IdChar <> " "c Then
                                Return False
                            End If
                        End If
                    End If
                End If
            Next
        Else
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' OSのパスワード文字列をチェック（日本語NG・英数のみ）
    ''' OSのパスワード文字列ルール
    ''' 　6文字～12文字
    ''' 　使用可能文字：英数のみ。
    ''' 　大文字と小文字の英字は区別する。
    ''' 　パスワードを設定する場合に入力確認を行う場合は入力を2回行いチェックする。
    ''' </summary>
    Public Shared Function IsUserPassword(ByVal pPasword As String) As Boolean
        ' Accepts 6 to 12 ASCII letters or digits; unlike the ID check, a space is rejected.
        If pPasword.Length >= 6 And pPasword.Length <= 12 Then
            For Each PassChar As Char In pPasword
                If PassChar < "0"c OrElse PassChar > "9"c Then
                    If PassChar < "A"c OrElse PassChar > "Z"c Then
                        If PassChar < "a"c OrElse PassChar > "z"c Then
                            Return False
                        End If
                    End If
                End If
            Next
        Else
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' MACアドレス比較
    ''' ※同じMACアドレスが存在した場合、trueを返却。
    ''' </summary>
    Public Shared Function MacAddressIsEquals(ByVal pDbAdr As String, ByVal pAdr() As Byte) As Boolean
        ' BitConverter.ToString renders the bytes as hyphen-separated hex pairs, for example
        ' "00-1A-2B-3C-4D-5E".
        Dim currAdr As String = BitConverter.ToString(pAdr)

        Dim cmpAdr As String = pDbAdr.Trim()
        ' When the stored address starts with the fixed 11-character prefix, the first 12
        ' characters of both strings are dropped. Only the tail after the fourth pair is compared,
        ' such as "4D-5E".
        If cmpAdr.Substring(0, 11) = "" Then
            cmpAdr = cmpAdr.Substring(12)
            currAdr = currAdr.Substring(12)
        End If

        If cmpAdr = currAdr Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Shared Function IsDateString(ByVal pDateStr As String) As Boolean
        Dim dt As DateTime
        ' Parsing uses the current culture's date formats, so the same text can pass on one
        ' machine and fail on another.
        Return DateTime.TryParse(pDateStr, dt)
    End Function

    Private Shared Function IsDateValue(ByVal iYear As Integer, ByVal iMonth As Integer, ByVal iDay As Integer) As Boolean
        ' The range guard keeps DaysInMonth from throwing for a year outside 1–9999 or a month
        ' outside 1–12.
        If iYear < 1 OrElse iYear > 9999 OrElse iMonth < 1 OrElse iMonth > 12 OrElse iDay < 1 Then Return False
        ' Month 2 of a non-leap year has 28 days, so day 29 returns False.
        Return iDay <= DateTime.DaysInMonth(iYear, iMonth)
    End Function

End Class
