Imports LicenseManager

''' <summary>
''' Closes every modal dialog (message boxes) that opens while it lives, keeping their captions.
''' </summary>
Public Class DialogCloser
    Implements IDisposable

    Public ReadOnly Captions As New List(Of String)
    Private ReadOnly _timer As New Timer() With {.Interval = 100}

    Public Sub New()
        AddHandler _timer.Tick, Sub()
                                    For Each dialog As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
                                        Captions.Add(dialog.Text)
                                        dialog.Close()
                                    Next
                                End Sub
        _timer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Dispose()
    End Sub
End Class

Public Class LicenseManagerAppTests

    Private Shared Function NewMainForm() As LicenseForm2
        Dim form As New LicenseForm2() With {.LoginRequest = New BDLoginRequest("user0001", "secret", "", New Byte() {1}, 1)}
        form.Show()
        Return form
    End Function

    <Fact>
    Public Sub GetAndReturnReachTheServerAndShowItsRefusal()
        Using server As New StandIn(), closer As New DialogCloser(), form = NewMainForm()
            CommonFormTests.Find(Of Button)(form, "LicenseGet_Button").PerformClick()
            Assert.Contains("refuses", CommonFormTests.Find(Of TextBox)(form, "GetInfoTextBox").Text)
            Assert.True(LookupKeys.UserLicCtl.bServerIf)
            Assert.Empty(form.LicenseInfos)
            form.LicenseInfos = Nothing
            CommonFormTests.Find(Of TabControl)(form, "TabControl1").SelectedIndex = 1
            CommonFormTests.Find(Of TextBox)(form, "ReturnInfoTextBox").Text = ""
            CommonFormTests.Find(Of Button)(form, "LicenseRturn_Button").PerformClick()
            Assert.Contains("refuses", CommonFormTests.Find(Of TextBox)(form, "ReturnInfoTextBox").Text)
            Assert.Equal(2, closer.Captions.Count)
        End Using
    End Sub

    <Fact>
    Public Sub WithoutTheServerTheCodeEntryFormIsOffered()
        Using closer As New DialogCloser(), form = NewMainForm()
            CommonFormTests.Find(Of Button)(form, "LicenseGet_Button").PerformClick()
            Assert.False(LookupKeys.UserLicCtl.bServerIf)
            Assert.Contains("ライセンスコード入力", closer.Captions)
        End Using
    End Sub

    <Fact>
    Public Sub SelectAllAndNoneCheckTheEditableRows()
        Using form = NewMainForm()
            Dim grid = CommonFormTests.Find(Of DataGridView)(form, "GetAppListDataGridView")
            grid.Rows.Add(False, "App 1")
            grid.Rows.Add(False, "App 2")
            grid.Rows(1).ReadOnly = True
            CommonFormTests.Find(Of Button)(form, "GetAllCheck_Button").PerformClick()
            Assert.True(CBool(grid.Rows(0).Cells(0).Value))
            Assert.False(CBool(grid.Rows(1).Cells(0).Value))
            CommonFormTests.Find(Of Button)(form, "GetUnCheck_Button").PerformClick()
            Assert.False(CBool(grid.Rows(0).Cells(0).Value))
        End Using
    End Sub

    <Fact>
    Public Sub ReturnCodeRedisplayWithoutAReturnSaysSo()
        Using closer As New DialogCloser(), form = NewMainForm()
            CommonFormTests.Find(Of TabControl)(form, "TabControl1").SelectedIndex = 1
            CommonFormTests.Find(Of Button)(form, "ReturnCodeReDisp_Button").PerformClick()
            Assert.Equal("戻りコードはありません。", CommonFormTests.Find(Of TextBox)(form, "ReturnInfoTextBox").Text)
        End Using
    End Sub

    <Fact>
    Public Sub LicenseFormRefusesWrongCodes()
        LookupKeys.AllowedRegion = "ABCDEFGH"
        Dim otherUser As New Licensing.LicenseData(Licensing.AppConstants.SettingsFileName, Licensing.AppConstants.ExecutableFileName) With {.TextEncodingName = "ZZZZ", .ExtraData = New Byte() {1, 2}}
        otherUser.Expiry.Date = #1/1/2030#
        For Each code As String In {"WRONG", otherUser.ToEncryptedString()}
            Using closer As New DialogCloser(), form As New LicenseForm()
                form.Show()
                CommonFormTests.Find(Of TextBox)(form, "LicenseCode_TextBox").Text = code
                CommonFormTests.Find(Of Button)(form, "LicenseGetButton").PerformClick()
                Assert.NotEqual(1, form.LastResult)
                Assert.Null(form.LicenseKey)
                Assert.Single(closer.Captions)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub RegistryLicenseWritesAndReadsTheUserBlockAndOptions()
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(AppInfo.ProductKey, False)
        Dim stored As New RegistryLicense("key", "salt") With {.KeyPartA = "user0001", .KeyPartB = "long-user-id", .KeyPartC = "password", .CipherData = New Byte() {9, 8}}
        stored.CommitEntries()
        Dim loaded As New RegistryLicense("key", "salt")
        Assert.Equal("user0001", loaded.KeyPartA)
        Assert.Equal("long-user-id", loaded.KeyPartB)
        Assert.Equal("password", loaded.KeyPartC)
        Assert.Equal(New Byte() {9, 8}, loaded.CipherData)
        Assert.Equal("", New RegistryLicense("other", "salt").KeyPartA)

        Dim path As String = AppInfo.ProductKey & "\5\Options\3"
        Dim saved As New RegistryLicense.LicenseEntry.LicenseOption(path, "key", "salt") With {.OptionId = 3, .OptionName = "Option3", .Usable = True}
        saved.Save()
        Dim back As New RegistryLicense.LicenseEntry.LicenseOption(path, "key", "salt")
        back.TryLoad()
        Assert.Equal(3, back.OptionId)
        Assert.Equal("Option3", back.OptionName)
        Assert.True(back.Usable)
    End Sub

End Class
