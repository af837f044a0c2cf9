Imports Licensing

Public Class LicensingTests

    Private Shared Function NewData(ByVal userCode As String) As LicenseData
        ' userCode goes into TextEncodingName; the other fields and option 3 are what the round
        ' trip compares.
        Dim data As New LicenseData(AppConstants.SettingsFileName, AppConstants.ExecutableFileName) With {
            .ProductCode = 7, .Version = 2, .Revision = 1, .TextEncodingName = userCode, .ExtraData = New Byte() {1, 2, 3, 4, 5, 6},
            .LicenseForm = Enums.LicenseFormEnum.Limited, .TransferMode = Enums.TransferEnum.Transfer, .UserCount = 5}
        data.Expiry.Date = #3/31/2030#
        data.Options.Add(New [Option](3, "", True))
        Return data
    End Function

    <Fact>
    Public Sub LicenseDataRoundTripsAndATamperedCodeIsRefused()
        Dim code As String = NewData("ACEG").ToEncryptedString()
        ' Decoding uses a fresh instance built with the same two names as the encoder.
        Dim back As New LicenseData(AppConstants.SettingsFileName, AppConstants.ExecutableFileName)
        Assert.True(back.TryDecode(code))
        Assert.Equal(#3/31/2030#, back.Expiry.Date)
        Assert.Equal(7US, back.ProductCode)
        Assert.Equal("ACEG", back.TextEncodingName)
        Assert.Equal(Enums.LicenseFormEnum.Limited, back.LicenseForm)
        Assert.Equal(Enums.TransferEnum.Transfer, back.TransferMode)
        Assert.Equal(5, back.UserCount)
        Assert.Equal(3, back.Options.Single().OptionID)
        ' The fourth character from the end becomes "A", or "B" if it already was "A", so exactly
        ' one character differs.
        Dim tampered As String = code.Substring(0, code.Length - 4) & If(code(code.Length - 4) = "A"c, "B", "A") & code.Substring(code.Length - 3)
        Assert.False(New LicenseData(AppConstants.SettingsFileName, AppConstants.ExecutableFileName).TryDecode(tampered))
        ' The same code fails with other constructor arguments, so decoding depends on them as
        ' well as on the text.
        Assert.False(New LicenseData("other", "key").TryDecode(code))
    End Sub

    <Fact>
    Public Sub RequestCodeCarriesTheMachineIdAndTheHostsApplication()
        ' The host's ID 21, version 3 and revision 4 must come out of the request code.
        Dim host As New ClientDll.ClientDllIf() With {.ApplicationID = 21, .ApplicationVersion = 3, .ApplicationRevision = 4}
        AppSettings.UserId = "ABCDEFGH"
        AppSettings.Password = "12345678"
        AppSettings.Options = New List(Of [Option]) From {New [Option](2) With {.OptionName = "Two"}, New [Option](6) With {.OptionName = "Six"}}
        Dim code As String
        Using form As New LicenseRequestForm() With {.AppName = "App"}
            form.Show()
            ' The button builds the request code into the text box.
            CommonFormTests.Find(Of Button)(form, "CodeMakeButton").PerformClick()
            code = CommonFormTests.Find(Of TextBox)(form, "LicenseRequestCodeTextBox").Text
        End Using
        Dim codec As New LicenseCodec(AppConstants.SettingsFileName, AppConstants.ExecutableFileName)
        Assert.True(codec.TryDecode(code))
        Assert.Equal(21US, codec.ApplicationId)
        Assert.Equal(3S, codec.MajorVersion)
        Assert.Equal(4S, codec.MinorVersion)
        ' ProductCode keeps every other character of UserId: "ABCDEFGH" gives "ACEG" (positions 0,
        ' 2, 4, 6).
        Assert.Equal("ACEG", codec.ProductCode)
        ' SerialNumber carries the password set above.
        Assert.Equal("12345678", codec.SerialNumber)
        Assert.Equal(New Byte() {2, 6}, codec.Options.Select(Function(o) o.OptionID).ToArray())
        ' Only the MAC bytes from the fifth on are compared.
        Assert.Equal(CommonLibrary.hardware.GetMacAddresses().Skip(4), codec.MacAddress2.Skip(4))
    End Sub

    <Fact>
    Public Sub LicenseDialogRefusesWrongCodes()
        ' No DialogCloser runs here, so each click must return without a modal box waiting for
        ' input.
        AppSettings.SilentOption = True
        AppSettings.UserId = "ABCDEFGH"
        ' Three refusals: malformed, empty, and a valid code for "ZZZZ" instead of "ACEG", the
        ' code this UserId gives.
        For Each code As String In {"WRONG", "", NewData("ZZZZ").ToEncryptedString()}
            Using dialog As New LicenseDialog()
                dialog.Show()
                CommonFormTests.Find(Of TextBox)(dialog, "LicenseCode_TextBox").Text = code
                CommonFormTests.Find(Of Button)(dialog, "OkButton").PerformClick()
                Assert.NotEqual(1, dialog.EndCode)
                Assert.Null(dialog.ManualLicenseCode)
            End Using
        Next
    End Sub

End Class

Public Class LicenseManagerTests

    <Fact>
    Public Sub ReturnedEntryAndItsOptionsAreSavedAndReadBack()
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(AppConstants.ConfigName, False)
        ' Application 77's key holds the entry under "2", the version looked up below.
        Dim appKey As String = AppConstants.ConfigName & "\77"
        Dim entry As New Licensing.LicenseManager.ApplicationLicense.LicenseEntry(appKey, "2", AppConstants.SettingsFileName, AppConstants.ExecutableFileName) With {
            .Version = 2, .Revision = 5, .UsingLicenseId = 123, .LicenseExpirationDate = #6/30/2031#, .ApplicationName = "App", .InstallationDir = "C:\App",
            .LicenseForm = Enums.LicenseFormEnum.Limited, .TransmitFlag = Enums.TransferEnum.Transfer, .AvailableFlag = False}
        entry.LicenseRegistrationDate = #1/2/2025#
        entry.kd()

        ' A new manager must find the entry through application 77 and version 2.
        Dim manager As New Licensing.LicenseManager(AppConstants.SettingsFileName, AppConstants.ExecutableFileName)
        Dim loaded = manager.FindLicenseEntry(77, 2)
        Assert.Equal(123, loaded.UsingLicenseId)
        Assert.Equal(#6/30/2031#, loaded.LicenseExpirationDate)
        Assert.Equal("C:\App", loaded.InstallationDir)
        Assert.Equal(Enums.TransferEnum.Transfer, loaded.TransmitFlag)
        ' AvailableFlag False gives 0 for version 2, as does version 3, which has no entry.
        Assert.Equal(0, manager.GetUserAppLicense(77, 2, Nothing))
        Assert.Equal(0, manager.GetUserAppLicense(77, 3, Nothing))

        manager.AddOptionLicense(77, 2, 4, "Option4")
        ' RefreshApplication comes before FindOption so the entry sees the option just added.
        manager.RefreshApplication(77, 2)
        Assert.True(manager.FindLicenseEntry(77, 2).FindOption(4).Status)
        manager.RemoveOptionLicense(77, 2, 4)
        ' A fresh manager still finds option 4 by name after removal, but with Status False:
        ' removal keeps the record.
        Dim reloaded As New Licensing.LicenseManager(AppConstants.SettingsFileName, AppConstants.ExecutableFileName)
        Dim opt = reloaded.FindLicenseEntry(77, 2).FindOption(4)
        Assert.Equal("Option4", opt.OptionName)
        Assert.False(opt.Status)
    End Sub

End Class
