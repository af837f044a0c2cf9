''' <summary>
''' Checks the shared message types. A LicenseCode built with the Limited form byte reads back as
''' Limited with TransmitFlag Transfer, and SetEXPIRATION_DATE_Transfer leaves the NoMaintenanceDate
''' sentinel untouched even with a 30-day shift, while other dates move by the given days: 1/1/2030
''' with -1 becomes 12/31/2029. Licence responses and option requests keep their IDs, names, flags,
''' messages and MAC bytes through XmlSerialize and XmlDeserialize, and XmlDeserialize returns
''' Nothing for empty or non-XML text rather than throwing.
''' </summary>
Public Class ServerIfCommonTests

    <Fact>
    Public Sub LicenseCodeKeepsTheSentinelAndShiftsOtherDates()
        Dim code As New LicenseCode("user", 7US, 2S, 1S, CByte(Enums.LicenseFormEnum.Limited), #1/1/2030#, 1, 5)
        Assert.Equal(Enums.LicenseFormEnum.Limited, code.LicenseForm)
        Assert.Equal(Enums.TransferEnum.Transfer, code.TransmitFlag)
        code.SetEXPIRATION_DATE_Transfer(LicenseCode.NoMaintenanceDate, 30)
        Assert.Equal(LicenseCode.NoMaintenanceDate, code.MaintenanceEndDate)
        code.SetEXPIRATION_DATE_Transfer(#1/1/2030#, -1)
        Assert.Equal(#12/31/2029#, code.MaintenanceEndDate)
    End Sub

    <Fact>
    Public Sub LicenseResponseCarriesItsOptionsThroughXml()
        Dim response As New ADLicenseRegetResponse()
        response.LicenseCode.OptionList.Add(New [Option](3, "opt", True, 2))
        response.Status = True
        Dim back = ADLicenseRegetResponse.XmlDeserialize(response.XmlSerialize())
        Assert.True(back.Status)
        Assert.Equal(3, back.LicenseCode.OptionList(0).OptionID)
        Assert.Equal("opt", back.LicenseCode.OptionList(0).OptionName)
        Assert.Null(ADLicenseRegetResponse.XmlDeserialize("not xml"))
    End Sub

    <Fact>
    Public Sub OptionLicenseMessagesRoundTrip()
        Dim request = ReturnOneOptionLicenseRequest.XmlDeserialize(New ReturnOneOptionLicenseRequest(12, 4, New Byte() {1, 2}).XmlSerialize())
        Assert.Equal(12, request.UsingLicenseID)
        Assert.Equal(4, request.OptionID)
        Assert.Equal(New Byte() {1, 2}, request.MacAddress)
        Dim response As New GetOneOptionLicenseResponse() With {.Ret = -1, .Status = False, .ServerMsg = "no"}
        Dim back = GetOneOptionLicenseResponse.XmlDeserialize(response.XmlSerialize())
        Assert.Equal(-1, back.Ret)
        Assert.False(back.Status)
        Assert.Equal("no", back.ServerMsg)
        Assert.Null(CheckClientDllUpdateResponse.XmlDeserialize(""))
    End Sub

End Class
