''' <summary>
''' enum同士を関連付けするためのクラス
''' </summary>
''' <remarks></remarks>
Public Class Enums

    ''' <summary>
    ''' ライセンス形態Enum
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum LicenseFormEnum As Byte
        ''' <summary>
        ''' メンテナンス対象
        ''' </summary>
        ''' <remarks></remarks>
        Maintenance = 0
        ''' <summary>
        ''' メンテナンス対象外
        ''' </summary>
        ''' <remarks></remarks>
        NoMaintenance
        ''' <summary>
        ''' デモライセンス
        ''' </summary>
        ''' <remarks></remarks>
        Demo
        ''' <summary>
        ''' 回線代理店用ライセンス
        ''' </summary>
        Agency
        ''' <summary>
        ''' 期限付きライセンス
        ''' </summary>
        Limited
        ''' <summary>
        ''' 試用ライセンス
        ''' </summary>
        Trial
        ''' <summary>
        ''' 次期バージョン用ライセンス
        ''' </summary>
        License_Next
    End Enum

    ''' <summary>
    ''' ライセンス譲渡可否Enum
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum TransferEnum As Byte
        ''' <summary>
        ''' 譲渡不可
        ''' </summary>
        ''' <remarks></remarks>
        NoTransfer = 0
        ''' <summary>
        ''' レンタル（引っ越し）
        ''' </summary>
        ''' <remarks></remarks>
        Transfer = 1
        ''' <summary>
        ''' レンタル譲渡（他社へ交換、返却）
        ''' </summary>
        ''' <remarks></remarks>
        TransferReTransfer = 3
    End Enum

End Class
