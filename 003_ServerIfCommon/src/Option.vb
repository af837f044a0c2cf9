''' <summary>
''' One optional feature of a license, with an id, name, usable flag, type and server message. It is
''' used in the option lists of the login, license request and license code data.
''' </summary>
Public Class [Option]

    ''' <summary>
    ''' オプションID( 0:機能累積型
    '''               0以外:使用数カウント型 )
    ''' </summary>
    Public OptionID As Byte

    ''' <summary>
    ''' オプション名称
    ''' </summary>
    Public OptionName As String

    ''' <summary>
    ''' オプション機能の使用可否
    ''' </summary>
    Public Usable As Boolean

    ''' <summary>
    ''' オプションタイプ
    ''' </summary>
    Public OptionType As Integer

    ''' <summary>
    ''' サーバーからのメッセージ
    ''' </summary>
    Public ServerMsg As String

    Public Sub New(ByVal pOptionID As Byte,
                   ByVal pOptionName As String,
                   ByVal pUsable As Boolean,
                   Optional ByVal pOptionType As Integer = 0)
        ' pOptionType defaults to 0 when omitted.
        Me.OptionID = pOptionID
        Me.OptionName = pOptionName
        Me.Usable = pUsable
        Me.OptionType = pOptionType
    End Sub

    ''' <summary>
    ''' Builds an option known only by its id: no name, not usable, type 0.
    ''' </summary>
    Public Sub New(ByVal pOptionID As Byte)
        Me.OptionID = pOptionID
        Me.OptionName = Nothing
        Me.Usable = False
        Me.OptionType = 0
    End Sub

    ''' <summary>
    ''' Needed by XmlSerializer when an option list is read back from XML.
    ''' </summary>
    Public Sub New()

    End Sub

End Class
