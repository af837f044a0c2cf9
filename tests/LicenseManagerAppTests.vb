Imports LicenseManager

''' <summary>
''' Closes every modal dialog (message boxes) that opens while it lives, keeping their captions.
''' </summary>
Public Class DialogCloser
    Implements IDisposable

    ''' <summary>
    ''' Captions are recorded in closing order; tests compare the count before and after an action
    ''' to see how many boxes it raised.
    ''' </summary>
    Public ReadOnly Captions As New List(Of String)
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread's message loop, which keeps running inside a
    ''' modal dialog, so the handler can close dialogs that block the code under test.
    ''' </summary>
    Private ReadOnly _timer As New Timer() With {.Interval = 100}

    Public Sub New()
        AddHandler _timer.Tick, Sub()
                                    ' The list is copied first because closing a form changes
                                    ' Application.OpenForms while it is being enumerated.
                                    For Each dialog As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
                                        Captions.Add(dialog.Text)
                                        dialog.Close()
                                    Next
                                End Sub
        _timer.Start()
    End Sub

    ''' <summary>
    ''' Disposing the timer ends the watching; dialogs opened afterwards stay open.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Dispose()
    End Sub
End Class

Public Class LicenseManagerAppTests

    Private Shared Function NewMainForm() As LicenseForm2
        ' The preset login lets the form act for user0001; refusal tests below expect it to be
        ' cleared.
        Dim form As New LicenseForm2() With {.LoginRequest = New BDLoginRequest("user0001", "secret", "", New Byte() {1}, 1)}
        form.Show()
        Return form
    End Function

    Private Shared Function LicenceStore() As Licensing.LicenseManager
        ' Each call builds a new manager, so a check through it sees what another instance reads
        ' after a change.
        Return New Licensing.LicenseManager(Licensing.AppConstants.SettingsFileName, Licensing.AppConstants.ExecutableFileName)
    End Function

    ''' <summary>
    ''' This PC's store holds one licence, as a grant of application 61 version 2 would carry it.
    ''' </summary>
    Private Shared Sub RecordOneLicence()
        ' Clearing the configuration key leaves the saved licence below as the store's only one.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(Licensing.AppConstants.ConfigName, False)
        ' Licence ID 77 and usable option 4 are what the return tab test reads back through
        ' ExportLicenseInfo.
        Dim granted As New LicenseCode("user0001", 61, 2, 1, 1, Today.AddYears(1), 0, 77) With {.OptionList = New List(Of [Option]) From {New [Option](4, "Option4", True)}}
        LicenceStore().SaveLicense(61, 2, 1, granted, "Granted")
    End Sub

    <Fact>
    Public Sub ReturnTabListsThisPCsLicencesAndAReturnedOneIsRefusedToHosts()
        RecordOneLicence()
        Using form = NewMainForm()
            Dim grid = CommonFormTests.Find(Of DataGridView)(form, "ReturnAppListDataGridView")
            ' The second column shows the saved name with the version, "Granted" and 2.
            Assert.Equal("Granted 2", CStr(grid.Rows.Cast(Of DataGridViewRow)().Single().Cells(1).Value))
        End Using
        Dim listed As New List(Of BDLicenseInfo)
        Dim store = LicenceStore()
        store.ExportLicenseInfo(listed)
        Assert.Equal(77, listed.Single().UsingLicenseID)
        Assert.Equal(4, listed.Single().Options.Single(Function(o) o.Usable).OptionID)
        Assert.Equal(1, store.GetUserAppLicense(61, 2, Nothing))
        store.MarkLicenseReturned(61, 2, False)
        ' A new manager reports 0, so the return was stored, not only held by the instance that
        ' marked it.
        Assert.Equal(0, LicenceStore().GetUserAppLicense(61, 2, Nothing))
    End Sub

    <Fact>
    Public Sub OptionTicksReachTheRequestAndTheMainWindowAnswersAgain()
        Dim code As New LicenseCode() With {.OptionList = New List(Of [Option]) From {New [Option](1, "One", True), New [Option](2, "Two", True)}}
        ' ChooseOptions does not return until the option dialog closes, so the untick and the
        ' click come from this timer.
        Dim timer As New Timer() With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim optionForm = Application.OpenForms.OfType(Of OptionSelectForm)().FirstOrDefault(Function(f) f.Visible)
                                   If optionForm Is Nothing Then Return
                                   ' Stopping first keeps the dialog from being handled twice.
                                   timer.Stop()
                                   optionForm.Option_DataGridView.Rows(1).Cells(0).Value = False
                                   CommonFormTests.Find(Of Button)(optionForm, "LoginButton").PerformClick()
                               End Sub
        timer.Start()
        Using form = NewMainForm()
            form.ChooseOptions(code)
            ' Once the dialog is gone the main form must be enabled again.
            Assert.True(form.Enabled)
        End Using
        timer.Dispose()
        Assert.True(code.OptionList(0).Usable)
        Assert.False(code.OptionList(1).Usable)
    End Sub

    <Fact>
    Public Sub GetAndReturnShowTheServersRefusalAndARefusedLoginIsAskedAgain()
        RecordOneLicence()
        ' The Using order disposes the form first, then the closer, then the server.
        Using server As New StandIn(), closer As New DialogCloser(), form = NewMainForm()
            CommonFormTests.Find(Of Button)(form, "LicenseGet_Button").PerformClick()
            Assert.Contains("refuses", CommonFormTests.Find(Of TextBox)(form, "GetInfoTextBox").Text)
            ' The refusal came from the server, so bServerIf records that it was reached; the
            ' failed login also empties the licence list and drops LoginRequest.
            Assert.True(LookupKeys.UserLicCtl.bServerIf)
            Assert.Empty(form.LicenseInfos)
            Assert.Null(form.LoginRequest)
            Dim shown As Integer = closer.Captions.Count
            CommonFormTests.Find(Of Button)(form, "GetNewInfo_Button").PerformClick()
            ' With LoginRequest cleared, this button raises two message boxes, both closed by the
            ' closer.
            Assert.Equal(shown + 2, closer.Captions.Count)
            ' The login is restored and the return tab, index 1, selected, so the first row, the
            ' licence saved above, can be ticked.
            form.LoginRequest = New BDLoginRequest("user0001", "secret", "", New Byte() {1}, 1)
            CommonFormTests.Find(Of TabControl)(form, "TabControl1").SelectedIndex = 1
            CommonFormTests.Find(Of DataGridView)(form, "ReturnAppListDataGridView").Rows(0).Cells(0).Value = True
            ' Clearing the box first proves the refusal text comes from this return attempt.
            CommonFormTests.Find(Of TextBox)(form, "ReturnInfoTextBox").Text = ""
            CommonFormTests.Find(Of Button)(form, "LicenseRturn_Button").PerformClick()
            Assert.Contains("refuses", CommonFormTests.Find(Of TextBox)(form, "ReturnInfoTextBox").Text)
        End Using
        ' A refused return leaves the licence held, so a fresh manager still reports 1.
        Assert.Equal(1, LicenceStore().GetUserAppLicense(61, 2, Nothing))
    End Sub

    <Fact>
    Public Sub WithoutTheServerTheCodeEntryFormIsOffered()
        Using closer As New DialogCloser(), form = NewMainForm()
            CommonFormTests.Find(Of Button)(form, "LicenseGet_Button").PerformClick()
            ' Without StandIn no server answers, so the form falls back to the code entry dialog
            ' captioned "FormTitleText".
            Assert.False(LookupKeys.UserLicCtl.bServerIf)
            Assert.Contains("FormTitleText", closer.Captions)
        End Using
    End Sub

    <Fact>
    Public Sub SelectAllAndNoneCheckTheEditableRows()
        Using form = NewMainForm()
            Dim grid = CommonFormTests.Find(Of DataGridView)(form, "GetAppListDataGridView")
            grid.Rows.Add(False, "App 1")
            grid.Rows.Add(False, "App 2")
            ' The read-only row must be skipped by select all; unticking is checked on row 0 only.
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
            ' Without a return code the box gets this fixed message instead.
            Assert.Equal("戻りコードはありません。", CommonFormTests.Find(Of TextBox)(form, "ReturnInfoTextBox").Text)
        End Using
    End Sub

    <Fact>
    Public Sub LicenseFormRefusesWrongCodes()
        ' The second code is well formed but carries "ZZZZ" while "ABCDEFGH" is set here, so it
        ' tests refusal of another user's code, not only of bad format.
        LookupKeys.AllowedRegion = "ABCDEFGH"
        Dim otherUser As New Licensing.LicenseData(Licensing.AppConstants.SettingsFileName, Licensing.AppConstants.ExecutableFileName) With {.TextEncodingName = "ZZZZ", .ExtraData = New Byte() {1, 2}}
        otherUser.Expiry.Date = #1/1/2030#
        For Each code As String In {"WRONG", otherUser.ToEncryptedString()}
            Using closer As New DialogCloser(), form As New LicenseForm()
                form.Show()
                CommonFormTests.Find(Of TextBox)(form, "LicenseCode_TextBox").Text = code
                CommonFormTests.Find(Of Button)(form, "LicenseGetButton").PerformClick()
                ' Each refusal must leave no key, a result other than 1, and exactly one message
                ' box.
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
        ' CommitEntries writes the values; a new instance with the same key and salt reads them
        ' back, while "other" yields an empty KeyPartA.
        stored.CommitEntries()
        Dim loaded As New RegistryLicense("key", "salt")
        Assert.Equal("user0001", loaded.KeyPartA)
        Assert.Equal("long-user-id", loaded.KeyPartB)
        Assert.Equal("password", loaded.KeyPartC)
        Assert.Equal(New Byte() {9, 8}, loaded.CipherData)
        Assert.Equal("", New RegistryLicense("other", "salt").KeyPartA)

        ' The option is stored under its own path below application 5's Options key.
        Dim path As String = AppInfo.ProductKey & "\5\Options\3"
        Dim saved As New RegistryLicense.LicenseEntry.LicenseOption(path, "key", "salt") With {.OptionId = 3, .OptionName = "Option3", .Usable = True}
        saved.Save()
        Dim back As New RegistryLicense.LicenseEntry.LicenseOption(path, "key", "salt")
        ' Values are compared only after TryLoad reads them.
        back.TryLoad()
        Assert.Equal(3, back.OptionId)
        Assert.Equal("Option3", back.OptionName)
        Assert.True(back.Usable)
    End Sub

End Class
