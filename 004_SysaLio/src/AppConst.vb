''' <summary>
''' 環境チェックの定数
''' </summary>
Module AppConst

    ''' <summary>
    ''' 接続確認先（環境チェックの設定）
    ''' </summary>
    Public ReadOnly CHECK_URL As String = My.Settings.EnvironmentTest_evvavo_ServerIF

    ''' <summary>
    ''' 2番目の接続確認先（CommonLibrary のサーバー設定）
    ''' </summary>
    Public ReadOnly CHECK_URL2 As String = New CommonLibrary.DalvaDex.ServerIF().Url

    ''' <summary>
    ''' 画面の文字列中でシステム名に置き換える目印
    ''' </summary>
    Public Const REPLACE_SYSTEM As String = "REPLACE_SYSTEM"

    ''' <summary>
    ''' システム名
    ''' </summary>
    Public Const APP_TITLE As String = "SysaLio"

    ''' <summary>
    ''' プロキシ設定のレジストリキー（CommonLibrary と共通）
    ''' </summary>
    Public Const APP_PROXY_REG_KEY As String = CommonConst.KEY_SERVER

    ''' <summary>
    ''' ログファイル名
    ''' </summary>
    Public Const LOG_FILE_NAME As String = "SysaLio.log"

End Module
