Namespace evvavo

    ''' <summary>
    ''' 非同期呼び出しの完了イベントのハンドラー
    ''' </summary>
    Public Delegate Sub ConnectionChkCompletedEventHandler(ByVal sender As Object, ByVal e As ConnectionChkCompletedEventArgs)
    ''' <summary>
    ''' Each delegate pairs one operation with its own CompletedEventArgs type, so a handler for one
    ''' call's completion cannot be attached to another operation's event. The sender parameter is
    ''' the object raising the event.
    ''' </summary>
    Public Delegate Sub HelloWorldCompletedEventHandler(ByVal sender As Object, ByVal e As HelloWorldCompletedEventArgs)
    Public Delegate Sub ADLoginCompletedEventHandler(ByVal sender As Object, ByVal e As ADLoginCompletedEventArgs)
    Public Delegate Sub ADLicenseRequestCompletedEventHandler(ByVal sender As Object, ByVal e As ADLicenseRequestCompletedEventArgs)
    Public Delegate Sub ADLicenseRegetCompletedEventHandler(ByVal sender As Object, ByVal e As ADLicenseRegetCompletedEventArgs)
    Public Delegate Sub ADLicenseReturnCompletedEventHandler(ByVal sender As Object, ByVal e As ADLicenseReturnCompletedEventArgs)
    ''' <summary>
    ''' The BD delegates follow the same one-per-operation pattern as the AD group above.
    ''' </summary>
    Public Delegate Sub BDLoginCompletedEventHandler(ByVal sender As Object, ByVal e As BDLoginCompletedEventArgs)
    Public Delegate Sub BDLicenseInfoCompletedEventHandler(ByVal sender As Object, ByVal e As BDLicenseInfoCompletedEventArgs)
    Public Delegate Sub BDLicenseRequestCompletedEventHandler(ByVal sender As Object, ByVal e As BDLicenseRequestCompletedEventArgs)
    Public Delegate Sub BDLicenseReturnRequestCompletedEventHandler(ByVal sender As Object, ByVal e As BDLicenseReturnRequestCompletedEventArgs)

End Namespace
