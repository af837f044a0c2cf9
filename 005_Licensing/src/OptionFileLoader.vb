' Moves option ID lists between the UI, files and AppSettings.Options. ExportOptionsToBytes
' matches checked grid rows by name against the loaded options. LoadOptionFile reads a file that
' is double hex-encoded, checks the first record against AppSettings.AppId, and rebuilds
' AppSettings.Options from the rest.
Imports System.Windows.Forms

Friend Class OptionFileLoader
    Friend Shared Function ExportOptionsToBytes(ByRef grid As System.Windows.Forms.DataGridView) As Byte()
        Dim optionIds As New System.Collections.Generic.List(Of Byte)
        For dmy As Integer = 0 To grid.Rows.Count - 1
            ' Column 0 is read as the check state and column 1 as the option name. A name that
            ' matches several options adds each of their IDs.
            If CType(grid(0, dmy).Value, Boolean) = True Then
                For Each dmy3 As ServerIfCommon.Option In AppSettings.Options
                    If dmy3.OptionName = grid(1, dmy).Value.ToString Then
                        optionIds.Add(dmy3.OptionID)
                    End If
                Next
            End If
        Next
        Return CType(ArrayList.Adapter(optionIds).ToArray(GetType(Byte)), Byte())
    End Function
    Friend Shared Function LoadOptionFile(ByVal fileName As String) As Integer
        Dim stream As System.IO.FileStream

        Dim fileBytes As Byte()
        Try
            stream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            ' An empty file gives a zero-length array, and any open or read failure returns -1.
            fileBytes = New Byte(CInt(stream.Length - 1)) {}
            stream.Read(fileBytes, 0, fileBytes.Length)
            stream.Close()
        Catch ex As Exception
            Trace.WriteLine(ex.Message)
            Return -1
        End Try
        Dim hexBytes As Byte()
        Dim byteText As Byte()
        hexBytes = CommonLibrary.BytesTools.HexToByte(System.Text.Encoding.UTF8.GetString(fileBytes))
        ' The file text is hex of hex text, so decoding runs twice before the CR split.
        byteText = CommonLibrary.BytesTools.HexToByte(System.Text.Encoding.UTF8.GetString(hexBytes))
        Dim ss As String() = System.Text.Encoding.UTF8.GetString(byteText).Split(ControlChars.Cr)

        '最初のレコードは必ず契約ID
        If IsNumeric(ss(0)) Then
            ' A non-numeric first record skips this check. On a mismatch the earlier Options list
            ' is kept.
            If AppSettings.AppId <> CInt(ss(0)) Then
                MessageBox.Show(Messages.ApplicationMismatchMessage(), Messages.ApplicationMismatchCaption(), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return -1
            End If
        End If

        AppSettings.Options = New System.Collections.Generic.List(Of ServerIfCommon.Option)

        For dmy As Integer = 1 To ss.Length - 1 'ss(0)は契約ID
            ss(dmy) = ss(dmy).Replace(Messages.LineTrimText(), "")
            If ss(dmy).Length > 0 Then
                Dim xx() As String = Split(ss(dmy), Messages.FieldSeparator())
                ' Records that do not split into exactly two fields are skipped. CByte throws,
                ' uncaught here, for IDs outside 0 to 255.
                If xx.Length = 2 Then
                    Dim z As New ServerIfCommon.Option
                    z.OptionID = CByte(xx(0))
                    z.OptionName = xx(1)
                    z.OptionName = z.OptionName.Replace(Messages.NameTrimText(), "")
                    AppSettings.Options.Add(z)
                End If
            End If
        Next
        ' The result can be 0 when the application check passes but no record is valid.
        Return AppSettings.Options.Count
    End Function
End Class
