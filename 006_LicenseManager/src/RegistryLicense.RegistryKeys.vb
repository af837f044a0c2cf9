' Copies a registry subtree from LocalMachine into CurrentUser, and wraps opening, creating and
' deleting a subkey in either hive behind small shared helpers. CopyRegistryTree reads each level
' through OpenKey and writes it through CreateKey, then recurses into every child path. Failures
' come back through a ByRef flag rather than as exceptions. The helpers swallow their own errors:
' OpenKey and CreateKey return Nothing and DeleteKey does nothing, so callers must check for
' Nothing before using a returned key.
Partial Friend Class RegistryLicense

#Region "사용자 정보 저장"
    ''' <summary>
    ''' This code only ever sets succeeded to False, so the caller must set it to True before the
    ''' first call. Every recursive call shares the same flag, so one failed branch marks the whole
    ''' copy as failed while sibling branches still get copied.
    ''' </summary>
    Private Sub CopyRegistryTree(ByRef succeeded As Boolean, subKey As String)
        Try
            ' The source is opened read-only in LocalMachine. A missing key or an open error both
            ' come back as Nothing from OpenKey, and that is treated as a failed copy.
            Using regKey As Microsoft.Win32.RegistryKey = OpenKey(subKey, False, RegistryHive.LocalMachine)
                If regKey Is Nothing Then
                    succeeded = False
                    Return
                End If
                ' If CreateKey returns Nothing, the SetValue call below throws, and the Catch
                ' clears the flag.
                Using regKey2 As Microsoft.Win32.RegistryKey = CreateKey(subKey, RegistryHive.CurrentUser)
                    Dim valueNames As String() = regKey.GetValueNames()
                    Dim subKeyNames As String()
                    For i As Integer = 0 To valueNames.GetUpperBound(0)
                        Dim value As Object = regKey.GetValue(valueNames(i))
                        regKey2.SetValue(valueNames(i), value)
                    Next
                    subKeyNames = regKey.GetSubKeyNames()
                    For j As Integer = 0 To subKeyNames.GetUpperBound(0)
                        ' The child path is the parent path, then the separator from StringTable,
                        ' then the child name, so recursion goes as deep as the source tree.
                        CopyRegistryTree(succeeded, subKey & StringTable.TextAt1702Length2() & subKeyNames(j))
                    Next
                End Using
            End Using
        Catch ex As Exception
            succeeded = False
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Returns Nothing when creation throws or when hive matches neither case. A non-Nothing key
    ''' belongs to the caller, who must dispose it.
    ''' </summary>
    Private Shared Function CreateKey(subKey As String, Optional hive As RegistryHive = RegistryHive.CurrentUser) As Microsoft.Win32.RegistryKey
        Dim result As Microsoft.Win32.RegistryKey = Nothing
        Try
            Select Case hive
                Case RegistryHive.LocalMachine
                    result = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(subKey)
                Case RegistryHive.CurrentUser
                    result = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(subKey)
            End Select
        Catch ex As Exception
        End Try
        Return result
    End Function

    ''' <summary>
    ''' DeleteSubKeyTree removes the key together with all its descendants. Any error, including a
    ''' missing key, is silently ignored.
    ''' </summary>
    Private Shared Sub DeleteKey(subKey As String, Optional hive As RegistryHive = RegistryHive.CurrentUser)
        Try
            Select Case hive
                Case RegistryHive.LocalMachine
                    Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(subKey)
                Case RegistryHive.CurrentUser
                    Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(subKey)
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing both when the key does not exist and when opening it throws, so callers
    ''' cannot tell the two apart.
    ''' </summary>
    Private Shared Function OpenKey(subKey As String, writable As Boolean, Optional hive As RegistryHive = RegistryHive.CurrentUser) As Microsoft.Win32.RegistryKey
        Dim result As Microsoft.Win32.RegistryKey = Nothing
        Try
            Select Case hive
                Case RegistryHive.LocalMachine
                    result = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(subKey, writable)
                Case RegistryHive.CurrentUser
                    result = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(subKey, writable)
            End Select
        Catch ex As Exception
        End Try
        Return result
    End Function

End Class
