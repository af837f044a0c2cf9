Imports CommonForm

Public Class CommonFormTests

    Friend Shared Function Find(Of T As Control)(ByVal form As Control, ByVal name As String) As T
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    <Fact>
    Public Sub ReturnInfoFormShowsItsCodeAndCopiesIt()
        Using form As New LicenseReturnInfoForm()
            form.LicenseReturnInfo_TextBox.Text = "RETURN-CODE-123"
            form.Show()
            Dim closeButton = Find(Of Button)(form, "Close_Button")
            Assert.True(Find(Of Button)(form, "Copy_Button").Enabled)
            Assert.False(closeButton.Enabled)
            form.ChkSCSend.Checked = True
            Assert.True(closeButton.Enabled)
            Find(Of Button)(form, "Copy_Button").PerformClick()
            Assert.Equal("RETURN-CODE-123", Clipboard.GetText())
            closeButton.PerformClick()
            Assert.False(form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ReturnInfoFormWithoutCodeCannotCopy()
        Using form As New LicenseReturnInfoForm()
            form.Show()
            Assert.False(Find(Of Button)(form, "Copy_Button").Enabled)
            Assert.True(Find(Of Button)(form, "Close_Button").Enabled)
            Assert.False(form.ChkSCSend.Visible)
        End Using
    End Sub

End Class
