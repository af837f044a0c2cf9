''' <summary>
''' Holds shared limits: a status-code enum plus constant upper bounds for Short, Integer and Date
''' values.
''' </summary>
Class LimitConstants

    Friend Enum StatusCode

        None = 0
        Pending = 1
        Active = 2
        Suspended = 3
        Closed = 4
        Archived = 5
        Expired = 6
        Failed = 7
        Retried = 8
        Cancelled = 9
        Level10 = 10
        Level11 = 11
        Level12 = 12
        ''' <summary>
        ''' The codes run without gaps from 0 to 12, then jump to 50, 70 and 100.
        ''' </summary>
        Level50 = 50
        Level70 = 70
        Level100 = 100

    End Enum
    ''' <summary>
    ''' These mirror the framework maxima as compile-time constants.
    ''' </summary>
    Friend Const ShortMaxValue As Short = Short.MaxValue
    Friend Const IntMaxValue As Integer = Integer.MaxValue
    ''' <summary>
    ''' Latest date value allowed = 2130/12/31
    ''' </summary>
    Friend Const UpperDateLimit As Date = #12/31/2130#
    Friend Const ReferenceDate As Date = #1/1/2011#

End Class
