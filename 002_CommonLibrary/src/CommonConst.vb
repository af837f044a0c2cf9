''' <summary>
''' 共通定数
''' </summary>
Public Class CommonConst

    ''' <summary>
    ''' プロキシ等のサーバー接続設定のレジストリキー（HKEY_CURRENT_USER 配下）
    ''' </summary>
    Public Const KEY_SERVER As String = "Software\Security\Server"

    ''' <summary>
    ''' IIS パスのレジストリキー
    ''' </summary>
    Public Const KEY_HKEY_IIS As String = "Software\Security\IIS"

    ''' <summary>
    ''' 一時ファイルフォルダ
    ''' </summary>
    Public Shared ReadOnly FILES_TEMP As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "FILES_TEMP")

    ''' <summary>
    ''' ユーザーエージェントファイル名
    ''' </summary>
    Public Const FILENAME_USERAGENT As String = "FILENAME_USERAGENT"

    ''' <summary>
    ''' 接続確認（ConnectionChk）の正常応答
    ''' </summary>
    Public Const Status_Normal As String = "OK"

    ''' <summary>
    ''' HTTP エラー応答の例外メッセージの接頭辞（続く3文字がステータスコード）
    ''' </summary>
    Public Const errEx521 As String = "The request failed with HTTP status "

    ''' <summary>
    ''' HTTP 404 のステータスコード
    ''' </summary>
    Public Const errEx404 As String = "404"

End Class
