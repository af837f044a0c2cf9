''' <summary>
''' Supplies fixed limits and a log-category enum for licensing logs. LogRecord declares no members
''' of its own and takes everything from AppConstants. LogConstants groups numeric and date bounds
''' with LogSaveType, whose values 0–12 mark logins, lendings, returns and related changes, while
''' 50, 70 and 100 mark manual operation, automatic operation and error logs.
''' </summary>
Friend Class LogRecord
    Inherits AppConstants
End Class

''' <summary>定数たち</summary>
Friend Class LogConstants

    ''' <summary>
    ''' Equals 32767, the largest value an Int16 can hold.
    ''' </summary>
    Friend Const MaxShortValue As Int16 = Int16.MaxValue

    ''' <summary>
    ''' Equals 2147483647; adding one to it in VB's default checked arithmetic throws
    ''' OverflowException.
    ''' </summary>
    Friend Const MaxIntValue As Int32 = Int32.MaxValue

    ''' <summary>
    ''' VB date literals are always read as month/day/year, whatever the machine's culture, so this
    ''' bound does not shift with locale settings.
    ''' </summary>
    Friend Const UpperDateBound As Date = #12/31/2130#

    ''' <summary>
    ''' The earlier end of the range paired with UpperDateBound, using the same month/day/year
    ''' literal rule.
    ''' </summary>
    Friend Const LowerDateBound As Date = #1/1/2011#

    ''' <summary>ログ書込み条件</summary>
    Friend Enum LogSaveType
        ''' <summary>A層でのログイン実績</summary>
        ALogin = 0
        ''' <summary>A貸出(貸出)</summary>
        ALiGet = 1
        ''' <summary>A貸出(再貸出)</summary>
        ALiReGet = 2
        ''' <summary>A返却</summary>
        AccountLinkReturn = 3
        ''' <summary>B貸出(貸出)</summary>
        BLiGet = 4
        ''' <summary>B貸出(再貸出)</summary>
        BLiReGet = 5
        ''' <summary>B返却</summary>
        BindingLinkReturn = 6
        ''' <summary>管理変更(メンバー貸出)</summary>
        MLiGet = 7
        ''' <summary>管理変更(メンバー返却)</summary>
        MemberLinkReturn = 8
        ''' <summary>管理変更(メンバー使用者削除)</summary>
        MUseDel = 9
        ''' <summary>B層でのログイン実績</summary>
        BLogin = 10
        ''' <summary>パス更新</summary>
        PassRenew = 11
        ''' <summary>E返却</summary>
        ExtraLinkReturn = 12

        ''' <summary>操作ログ(手動)</summary>
        Operation = 50
        ''' <summary>操作ログ(自動)</summary>
        OpAuto = 70
        ''' <summary>エラーログ</summary>
        Err = 100
    End Enum

End Class
