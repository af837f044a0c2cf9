''' <summary>
''' Adds nothing to AppInfo but an empty public parameterless constructor.
''' </summary>
Class DerivedComponent
    Inherits AppInfo

    Public Sub New()
    End Sub

End Class
