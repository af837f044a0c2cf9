Partial Class LicenseClient
    ''' <summary>
    ''' 戻り値(起動処理返却用)
    ''' </summary>
    ''' <remarks></remarks>
    Friend Enum EndType As Integer
        ''' <summary>
        ''' The same numbers appear as literal return codes in LicenseClient, for example -52 from
        ''' CheckLiveUpdate, -53 and -54 from the login and license checks.
        ''' </summary>
        ErrEnd1 = -51
        ErrEnd2 = -52
        ErrEnd3 = -53
        ErrEnd4 = -54
        ErrEnd5 = -55
        ErrEndEtc1 = -101
        ErrEndEtc2 = -102
        ErrEndEtc3 = -103
        ErrEndEtc4 = -104
        ConnErrEnd = 0
        ProgramStart = 1
        CloseEnd = 2
        UserLicenseAdministerRunning = 3  '管理者ライセンス有
        ''' <summary>
        ''' LoginAndLoadOptions returns 4 after a password warning when no using-user name is
        ''' stored.
        ''' </summary>
        NonRegisteredUsingUserName = 4  '使用者未登録
    End Enum
End Class
