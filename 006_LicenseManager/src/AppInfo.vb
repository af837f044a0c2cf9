''' <summary>
''' ライセンス管理の対象アプリケーション（LicenseForm2 で選んだ1件）と製品のレジストリキー
''' </summary>
Public Class AppInfo

    ''' <summary>
    ''' 製品のレジストリキー（HKEY_CURRENT_USER 配下）
    ''' </summary>
    Friend Const ProductKey As String = "Software\Security\LicenseManager"

    ''' <summary>
    ''' サーバーから得たライセンス情報
    ''' </summary>
    Friend Info As ServerIfCommon.BDLicenseInfo

End Class

''' <summary>
''' メッセージ変更の通知（フォーム名の表示）
''' </summary>
Public Delegate Sub ButtonClickHandler(ByVal message As String)

''' <summary>
''' フォームの使用可否の変更の通知
''' </summary>
Public Delegate Sub FormEnabledChangeHandler(ByVal enabled As Boolean)
