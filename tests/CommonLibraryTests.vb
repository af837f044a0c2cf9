Imports CommonLibrary
Imports Microsoft.Win32

Public Class CommonLibraryTests

    <Fact>
    Public Sub ProxySettingsAreReadFromTheRegistryAndUseNumSwitchesSets()
        Const key As String = "Software\Security\Tests\Proxy"
        ' Passing False lets the delete succeed when the key is absent, so each run starts from
        ' only the values written below.
        Registry.CurrentUser.DeleteSubKeyTree(key, False)
        Using rk = Registry.CurrentUser.CreateSubKey(key)
            rk.SetValue("Use", "True")
            rk.SetValue("Address", "proxy1")
            rk.SetValue("Port", "8080")
            rk.SetValue("Address2", "proxy2")
            ' UseNum starts at 1; the two ChangeUseNum calls below are expected to turn it into 2
            ' and then back into 1.
            rk.SetValue("UseNum", 1)
        End Using
        Dim reg As New ProxyRegistry With {.RegistryKey = key}
        Dim info As New ProxyRegistry.ProxyInformation
        ' The assertions read info afterwards, so they rely on GetProxyInfo writing back through
        ' its arguments.
        reg.GetProxyInfo(info.Use, info.Address, info.Port, info.UserName, info.Password, info.UserAuth, info.Address2, info.Port2, info.UserName2, info.Password2, info.UseNum)
        Assert.True(info.Use)
        Assert.Equal("proxy1", info.Address)
        Assert.Equal("8080", info.Port)
        ' UserName was never written, and is expected as an empty string rather than Nothing.
        Assert.Equal("", info.UserName)
        Assert.False(info.UserAuth)
        Assert.Equal(1, info.UseNum)
        ' GetProxyInfo is called again after each change so the check sees the stored value.
        reg.ChangeUseNum(info.UseNum)
        reg.GetProxyInfo(info.Use, info.Address, info.Port, info.UserName, info.Password, info.UserAuth, info.Address2, info.Port2, info.UserName2, info.Password2, info.UseNum)
        Assert.Equal(2, info.UseNum)
        reg.ChangeUseNum(info.UseNum)
        reg.GetProxyInfo(info.Use, info.Address, info.Port, info.UserName, info.Password, info.UserAuth, info.Address2, info.Port2, info.UserName2, info.Password2, info.UseNum)
        Assert.Equal(1, info.UseNum)
        Assert.True(reg.GetExpect100Continue())
        reg.SetExpect100Continue(False)
        Assert.False(reg.GetExpect100Continue())
    End Sub

    <Fact>
    Public Sub OptionBitsRoundTripEveryOptionGiven()
        ' The highest ID is 9, so ten bits are needed, which fill two bytes.
        Dim bits As New OptionBitArray(New List(Of [Option]) From {New [Option](0, "a", True), New [Option](3, "b", False), New [Option](9, "c", True)})
        Assert.Equal(2, bits.Length)
        ' The two leading 7s check that the copy at offset 2 and the (buffer, 2, 2) constructor
        ' touch only the last two bytes.
        Dim buffer As Byte() = New Byte() {7, 7, 0, 0}
        bits.BitAray.CopyTo(buffer, 2)
        Dim back = New OptionBitArray(buffer, 2, 2).GetOption()
        Assert.Equal(New Byte() {0, 3, 9}, back.Select(Function(o) o.OptionID).ToArray())
        ' Option 3 went in as unusable yet comes back usable: only which IDs are present survives
        ' the bytes.
        Assert.True(back.All(Function(o) o.Usable))
        Assert.Equal(0, New OptionBitArray(New List(Of [Option])).Length)
    End Sub

    <Fact>
    Public Sub HexAndHashAndByteCopy()
        Assert.Equal(New Byte() {&H0, &HAB, &HFF}, BytesTools.HexToByte("00ABff"))
        Assert.Equal("900150983cd24fb0d6963f7d28e17f72", Hash.MD5("abc"))
        Dim target(4) As Byte
        Dim offset As Integer = 1
        ' ArrayCopy advances offset by the bytes written: 1 becomes 3, then 4.
        BytesTools.ArrayCopy(New Byte() {1, 2}, target, offset)
        BytesTools.ArrayCopy(New Byte() {3}, target, offset)
        Assert.Equal(4, offset)
        Assert.Equal(New Byte() {0, 1, 2, 3, 0}, target)
    End Sub

    <Fact>
    Public Sub DateValidation()
        Assert.True(Validation.Isdate(2024, 2, 29))
        Assert.False(Validation.Isdate(2023, 2, 29))
        Assert.False(Validation.Isdate(2023, 13, 1))
        Assert.False(Validation.Isdate(0, 1, 1))
        Assert.True(Validation.Isdate("2024/02/29"))
        Assert.False(Validation.Isdate("2023/02/30"))
        Assert.False(Validation.Isdate("abc"))
    End Sub

End Class
