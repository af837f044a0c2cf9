Imports Microsoft.Win32

''' <summary>
''' プロキシ設定（レジストリ HKEY_CURRENT_USER\RegistryKey）の読み書き
''' 2組のプロキシ設定を持ち、UseNum で使用する組を切り替える。
''' </summary>
Public Class ProxyRegistry

    ''' <summary>
    ''' プロキシ設定
    ''' </summary>
    Public Structure ProxyInformation
        ''' <summary>
        ''' These fields mirror GetProxyInfo's parameters. The unsuffixed address, port and user
        ''' fields are the first set, the fields ending in 2 are the second, and UseNum records
        ''' which set is active.
        ''' </summary>
        Public Use As Boolean
        Public Address As String
        Public Port As String
        Public UserName As String
        Public Password As String
        Public UserAuth As Boolean
        Public Address2 As String
        Public Port2 As String
        Public UserName2 As String
        Public Password2 As String
        Public UseNum As Integer
    End Structure

    ''' <summary>
    ''' 設定を保持するレジストリキー（HKEY_CURRENT_USER 配下）
    ''' </summary>
    Public RegistryKey As String = CommonConst.KEY_SERVER

    ''' <summary>
    ''' プロキシ設定を取得する（値がない項目は空文字・False・0）
    ''' </summary>
    Public Sub GetProxyInfo(ByRef pUse As Boolean, ByRef pAddress As String, ByRef pPort As String,
                            ByRef pUserName As String, ByRef pPassword As String, ByRef pUserAuth As Boolean,
                            ByRef pAddress2 As String, ByRef pPort2 As String, ByRef pUserName2 As String,
                            ByRef pPassword2 As String, ByRef pUseNum As Integer)
        ' CreateSubKey opens the key or creates it empty, so a first run reads every default
        ' instead of failing on a missing key.
        Using rk As RegistryKey = Registry.CurrentUser.CreateSubKey(RegistryKey)
            ' CBool, CStr and CInt convert whatever type the registry holds, so a value stored as
            ' the string "True" still reads as True.
            pUse = CBool(rk.GetValue("Use", False))
            pAddress = CStr(rk.GetValue("Address", ""))
            pPort = CStr(rk.GetValue("Port", ""))
            pUserName = CStr(rk.GetValue("UserName", ""))
            pPassword = CStr(rk.GetValue("Password", ""))
            pUserAuth = CBool(rk.GetValue("UserAuth", False))
            pAddress2 = CStr(rk.GetValue("Address2", ""))
            pPort2 = CStr(rk.GetValue("Port2", ""))
            pUserName2 = CStr(rk.GetValue("UserName2", ""))
            pPassword2 = CStr(rk.GetValue("Password2", ""))
            ' 0 means no set has been chosen yet; ChangeUseNum only ever writes 1 or 2.
            pUseNum = CInt(rk.GetValue("UseNum", 0))
        End Using
    End Sub

    ''' <summary>
    ''' 使用するプロキシ設定を切り替える（2組目使用中なら1組目へ、それ以外は2組目へ）
    ''' </summary>
    Public Sub ChangeUseNum(ByVal pUseNum As Integer)
        Using rk As RegistryKey = Registry.CurrentUser.CreateSubKey(RegistryKey)
            ' Writes the opposite of the value passed in, not of the stored value: 2 becomes 1,
            ' and 1, 0 or anything else becomes 2.
            rk.SetValue("UseNum", If(pUseNum = 2, 1, 2))
        End Using
    End Sub

    ''' <summary>
    ''' Expect100Continue の設定を取得する（未設定時 True）
    ''' </summary>
    Public Function GetExpect100Continue() As Boolean
        Using rk As RegistryKey = Registry.CurrentUser.CreateSubKey(RegistryKey)
            Return CBool(rk.GetValue("Expect100Continue", True))
        End Using
    End Function

    ''' <summary>
    ''' Expect100Continue の設定を保存する
    ''' </summary>
    Public Sub SetExpect100Continue(ByVal pValue As Boolean)
        Using rk As RegistryKey = Registry.CurrentUser.CreateSubKey(RegistryKey)
            ' The value is stored as the text "True" or "False", which GetExpect100Continue turns
            ' back into a Boolean with CBool. For example, SetExpect100Continue(False) followed by
            ' GetExpect100Continue returns False.
            rk.SetValue("Expect100Continue", pValue.ToString())
        End Using
    End Sub

End Class
