''' <summary>
''' Re-exposes ServerIfCommon.Enums through inheritance, adding no members.
''' </summary>
Public Class Enums
    Inherits ServerIfCommon.Enums

End Class
