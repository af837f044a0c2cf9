''' <summary>
''' ライセンス管理の共有状態（005 の AppSettings にあたる）
''' </summary>
Friend NotInheritable Class LookupKeys

    ''' <summary>
    ''' サーバー接続の状態
    ''' </summary>
    Friend Class LicenseControl
        ''' <summary>
        ''' ライセンスサーバーと通信できた
        ''' </summary>
        Friend bServerIf As Boolean
    End Class

    Friend Shared ReadOnly UserLicCtl As New LicenseControl()

    ''' <summary>
    ''' ログイン中のユーザーID（ライセンスコードの利用者コードの照合元）
    ''' </summary>
    Friend Shared AllowedRegion As String = ""

End Class
