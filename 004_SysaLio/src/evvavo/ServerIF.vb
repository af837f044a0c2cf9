' A SOAP client proxy that calls a remote web service over HTTP and exposes each remote operation
' in two ways: a blocking call that returns the service's string reply, and an asynchronous start
' method paired with a Completed event. Every asynchronous call creates its completion callback on
' first use and passes it to InvokeAsync. When the request finishes, the callback repackages the
' InvokeCompletedEventArgs into operation-specific event args, and only raises the event if a
' handler is attached. The constructor reads the endpoint address from application settings. The
' shadowed Url and UseDefaultCredentials properties share a flag, so that default credentials
' switched on automatically for a localhost endpoint are switched off again when the address moves
' elsewhere, unless the caller set them explicitly.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace evvavo
    
    ''' <summary>
    ''' The binding attribute names the SOAP binding these methods belong to. DebuggerStepThrough
    ''' makes the debugger step over this class's members rather than into them, so breakpoints
    ''' inside them are the way to stop here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServerIFSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class ServerIF
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each of these callback fields stays Nothing until the matching Async method first runs.
        ''' It then holds one delegate that is reused for every later asynchronous call of that
        ''' operation on this instance.
        ''' </summary>
        Private CConnectionChkOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CHelloWorldOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CADLoginOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CADLicenseRequestOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CADLicenseRegetOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CADLicenseReturnOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CBDLoginOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CBDLicenseInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CBDLicenseRequestOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CBDLicenseReturnRequestOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Set to True when the caller assigns UseDefaultCredentials, or when the constructor finds
        ''' a non-local endpoint. It stays False only while default credentials were switched on
        ''' automatically for a localhost endpoint, which is the one case where the Url setter may
        ''' undo them.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' This assignment goes through the shadowed Url setter. At this point MyBase.Url is
            ' still empty, so the setter's local-endpoint test on the old value is False and
            ' credentials are not touched yet.
            Me.Url = My.MySettings.Default.EnvironmentTest_evvavo_ServerIF
            ' For a localhost endpoint on port 1024 or above, default credentials are enabled. The
            ' flag is then forced back to False afterward, because the property setter on the
            ' previous line sets it True; leaving it False lets a later move to a remote Url
            ' revert the credentials.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For any other endpoint the flag is marked explicit, so the Url setter will never
                ' alter UseDefaultCredentials for this instance.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows hides the base property rather than overriding it, so this logic only runs when
        ''' the proxy is used through a ServerIF-typed reference; assigning Url through a
        ''' SoapHttpClientProtocol reference skips it.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold for the reset. For example, with a current Url of
                ' localhost port 8080, credentials set automatically, and a new Url on another
                ' host, UseDefaultCredentials becomes False. A new Url of localhost port 9000
                ' keeps it True.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                ' The base Url is assigned only after the test, because the test must see the old
                ' address, not the new one.
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' Any explicit assignment, True or False, marks the value as chosen by the caller,
                ' which stops the Url setter from changing it later.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Each Completed event is raised from that operation's completion callback, and only while
        ''' at least one handler is attached; otherwise the result of an asynchronous call is
        ''' dropped.
        ''' </summary>
        Public Event ConnectionChkCompleted As ConnectionChkCompletedEventHandler
        
        Public Event HelloWorldCompleted As HelloWorldCompletedEventHandler
        
        Public Event ADLoginCompleted As ADLoginCompletedEventHandler
        
        Public Event ADLicenseRequestCompleted As ADLicenseRequestCompletedEventHandler
        
        Public Event ADLicenseRegetCompleted As ADLicenseRegetCompletedEventHandler
        
        Public Event ADLicenseReturnCompleted As ADLicenseReturnCompletedEventHandler
        
        Public Event BDLoginCompleted As BDLoginCompletedEventHandler
        
        Public Event BDLicenseInfoCompleted As BDLicenseInfoCompletedEventHandler
        
        Public Event BDLicenseRequestCompleted As BDLicenseRequestCompletedEventHandler
        
        Public Event BDLicenseReturnRequestCompleted As BDLicenseReturnRequestCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ConnectionChk", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ConnectionChk() As String
            ' The operation takes no parameters, so an empty argument array is sent. The reply is
            ' unpacked as the first element of the results array, and CType gives Nothing if the
            ' service returns no value. A SOAP fault surfaces from Invoke as an exception.
            Dim results() As Object = Me.Invoke("ConnectionChk", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ConnectionChkAsync()
            ' Starting the call with a Nothing user state means there is no state object to pass
            ' back in the event or to give CancelAsync for this call.
            Me.ConnectionChkAsync(Nothing)
        End Sub
        
        Public Overloads Sub ConnectionChkAsync(ByVal userState As Object)
            ' The delegate is created lazily here, so the field is filled once and shared by all
            ' later calls.
            If (Me.CConnectionChkOperationCompleted Is Nothing) Then
                Me.CConnectionChkOperationCompleted = AddressOf Me.OnConnectionChkOperationCompleted
            End If
            ' InvokeAsync returns at once. The outcome, including any error or cancellation,
            ' arrives later only through the callback, never as an exception from this method.
            Me.InvokeAsync("ConnectionChk", New Object(-1) {}, Me.CConnectionChkOperationCompleted, userState)
        End Sub
        
        Private Sub OnConnectionChkOperationCompleted(ByVal arg As Object)
            ' ConnectionChkCompletedEvent is the backing delegate that Visual Basic generates for
            ' the event. It is Nothing when no handler is subscribed, and in that case no event
            ' args are built.
            If (Not (Me.ConnectionChkCompletedEvent) Is Nothing) Then
                ' The argument arrives typed as Object because of the SendOrPostCallback
                ' signature. The SOAP client always passes InvokeCompletedEventArgs here, so the
                ' direct cast is expected to succeed.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are copied unchanged, so handlers should
                ' check Error and Cancelled before using the results.
                RaiseEvent ConnectionChkCompleted(Me, New ConnectionChkCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/HelloWorld", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function HelloWorld() As String
            ' Same shape as ConnectionChk: no parameters, and a single string taken from the first
            ' result slot.
            Dim results() As Object = Me.Invoke("HelloWorld", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub HelloWorldAsync()
            Me.HelloWorldAsync(Nothing)
        End Sub
        
        Public Overloads Sub HelloWorldAsync(ByVal userState As Object)
            If (Me.CHelloWorldOperationCompleted Is Nothing) Then
                Me.CHelloWorldOperationCompleted = AddressOf Me.OnHelloWorldOperationCompleted
            End If
            Me.InvokeAsync("HelloWorld", New Object(-1) {}, Me.CHelloWorldOperationCompleted, userState)
        End Sub
        
        Private Sub OnHelloWorldOperationCompleted(ByVal arg As Object)
            ' The same handler-present check applies, so without a HelloWorldCompleted subscriber
            ' the reply of HelloWorldAsync is never observed.
            If (Not (Me.HelloWorldCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent HelloWorldCompleted(Me, New HelloWorldCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The attribute sets the SOAP action and document/literal wrapped style. The request
        ''' element is named after the operation and contains one child for pXmlString.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ADLogin", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ADLogin(ByVal pXmlString As Object) As String
            ' pXmlString is typed Object, so its runtime type decides how the XML serializer
            ' writes it into the request. The single value travels as the only element of the
            ' argument array.
            Dim results() As Object = Me.Invoke("ADLogin", New Object() {pXmlString})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ADLoginAsync(ByVal pXmlString As Object)
            ' Delegates to the two-argument overload with no user state, just as every
            ' single-argument Async overload in this class does.
            Me.ADLoginAsync(pXmlString, Nothing)
        End Sub
        
        Public Overloads Sub ADLoginAsync(ByVal pXmlString As Object, ByVal userState As Object)
            If (Me.CADLoginOperationCompleted Is Nothing) Then
                Me.CADLoginOperationCompleted = AddressOf Me.OnADLoginOperationCompleted
            End If
            ' The argument array is built fresh on each call, so the caller's object is captured
            ' at the moment of the call.
            Me.InvokeAsync("ADLogin", New Object() {pXmlString}, Me.CADLoginOperationCompleted, userState)
        End Sub
        
        Private Sub OnADLoginOperationCompleted(ByVal arg As Object)
            If (Not (Me.ADLoginCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ADLoginCompleted(Me, New ADLoginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ADLicenseRequest", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ADLicenseRequest(ByVal pXmlString As Object) As String
            ' A license request follows the same single-argument pattern. The string answer is
            ' returned as is, and no interpretation of its content happens in this proxy.
            Dim results() As Object = Me.Invoke("ADLicenseRequest", New Object() {pXmlString})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ADLicenseRequestAsync(ByVal pXmlString As Object)
            Me.ADLicenseRequestAsync(pXmlString, Nothing)
        End Sub
        
        Public Overloads Sub ADLicenseRequestAsync(ByVal pXmlString As Object, ByVal userState As Object)
            If (Me.CADLicenseRequestOperationCompleted Is Nothing) Then
                Me.CADLicenseRequestOperationCompleted = AddressOf Me.OnADLicenseRequestOperationCompleted
            End If
            Me.InvokeAsync("ADLicenseRequest", New Object() {pXmlString}, Me.CADLicenseRequestOperationCompleted, userState)
        End Sub
        
        Private Sub OnADLicenseRequestOperationCompleted(ByVal arg As Object)
            If (Not (Me.ADLicenseRequestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event args type is specific to this operation, so handlers receive results
                ' wrapped for ADLicenseRequest rather than a shared type.
                RaiseEvent ADLicenseRequestCompleted(Me, New ADLicenseRequestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ADLicenseReget", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ADLicenseReget(ByVal pXmlString As Object) As String
            ' This differs from ADLicenseRequest only in the operation name sent; the argument and
            ' return handling are identical.
            Dim results() As Object = Me.Invoke("ADLicenseReget", New Object() {pXmlString})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ADLicenseRegetAsync(ByVal pXmlString As Object)
            Me.ADLicenseRegetAsync(pXmlString, Nothing)
        End Sub
        
        Public Overloads Sub ADLicenseRegetAsync(ByVal pXmlString As Object, ByVal userState As Object)
            If (Me.CADLicenseRegetOperationCompleted Is Nothing) Then
                Me.CADLicenseRegetOperationCompleted = AddressOf Me.OnADLicenseRegetOperationCompleted
            End If
            ' Each operation keeps its own callback field. A completion for ADLicenseReget
            ' therefore raises only ADLicenseRegetCompleted, even when several different
            ' operations are pending at once.
            Me.InvokeAsync("ADLicenseReget", New Object() {pXmlString}, Me.CADLicenseRegetOperationCompleted, userState)
        End Sub
        
        Private Sub OnADLicenseRegetOperationCompleted(ByVal arg As Object)
            If (Not (Me.ADLicenseRegetCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ADLicenseRegetCompleted(Me, New ADLicenseRegetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ADLicenseReturn", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ADLicenseReturn(ByVal pXmlString As Object) As String
            ' The reply of ADLicenseReturn is returned as a string; any failure reported by the
            ' service arrives as an exception from Invoke.
            Dim results() As Object = Me.Invoke("ADLicenseReturn", New Object() {pXmlString})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ADLicenseReturnAsync(ByVal pXmlString As Object)
            Me.ADLicenseReturnAsync(pXmlString, Nothing)
        End Sub
        
        Public Overloads Sub ADLicenseReturnAsync(ByVal pXmlString As Object, ByVal userState As Object)
            If (Me.CADLicenseReturnOperationCompleted Is Nothing) Then
                Me.CADLicenseReturnOperationCompleted = AddressOf Me.OnADLicenseReturnOperationCompleted
            End If
            Me.InvokeAsync("ADLicenseReturn", New Object() {pXmlString}, Me.CADLicenseReturnOperationCompleted, userState)
        End Sub
        
        Private Sub OnADLicenseReturnOperationCompleted(ByVal arg As Object)
            If (Not (Me.ADLicenseReturnCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ADLicenseReturnCompleted(Me, New ADLicenseReturnCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/BDLogin", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BDLogin(ByVal pXmlString As Object) As String
            ' The BD group starts here and uses the same wrapped single-argument request as the AD
            ' group, with different operation names.
            Dim results() As Object = Me.Invoke("BDLogin", New Object() {pXmlString})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub BDLoginAsync(ByVal pXmlString As Object)
            Me.BDLoginAsync(pXmlString, Nothing)
        End Sub
        
        Public Overloads Sub BDLoginAsync(ByVal pXmlString As Object, ByVal userState As Object)
            If (Me.CBDLoginOperationCompleted Is Nothing) Then
                Me.CBDLoginOperationCompleted = AddressOf Me.OnBDLoginOperationCompleted
            End If
            Me.InvokeAsync("BDLogin", New Object() {pXmlString}, Me.CBDLoginOperationCompleted, userState)
        End Sub
        
        Private Sub OnBDLoginOperationCompleted(ByVal arg As Object)
            If (Not (Me.BDLoginCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The user state given to BDLoginAsync comes back here unchanged. Callers can use
                ' it to match a completion to the call that started it.
                RaiseEvent BDLoginCompleted(Me, New BDLoginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/BDLicenseInfo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BDLicenseInfo(ByVal pXmlString As Object) As String
            ' BDLicenseInfo returns the service's string reply through the first result slot, like
            ' the other operations.
            Dim results() As Object = Me.Invoke("BDLicenseInfo", New Object() {pXmlString})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub BDLicenseInfoAsync(ByVal pXmlString As Object)
            Me.BDLicenseInfoAsync(pXmlString, Nothing)
        End Sub
        
        Public Overloads Sub BDLicenseInfoAsync(ByVal pXmlString As Object, ByVal userState As Object)
            If (Me.CBDLicenseInfoOperationCompleted Is Nothing) Then
                Me.CBDLicenseInfoOperationCompleted = AddressOf Me.OnBDLicenseInfoOperationCompleted
            End If
            Me.InvokeAsync("BDLicenseInfo", New Object() {pXmlString}, Me.CBDLicenseInfoOperationCompleted, userState)
        End Sub
        
        Private Sub OnBDLicenseInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.BDLicenseInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent BDLicenseInfoCompleted(Me, New BDLicenseInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/BDLicenseRequest", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BDLicenseRequest(ByVal pXmlString As Object) As String
            ' The request carries pXmlString as its only parameter, and the call blocks until the
            ' reply or a fault arrives.
            Dim results() As Object = Me.Invoke("BDLicenseRequest", New Object() {pXmlString})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub BDLicenseRequestAsync(ByVal pXmlString As Object)
            Me.BDLicenseRequestAsync(pXmlString, Nothing)
        End Sub
        
        Public Overloads Sub BDLicenseRequestAsync(ByVal pXmlString As Object, ByVal userState As Object)
            If (Me.CBDLicenseRequestOperationCompleted Is Nothing) Then
                Me.CBDLicenseRequestOperationCompleted = AddressOf Me.OnBDLicenseRequestOperationCompleted
            End If
            Me.InvokeAsync("BDLicenseRequest", New Object() {pXmlString}, Me.CBDLicenseRequestOperationCompleted, userState)
        End Sub
        
        Private Sub OnBDLicenseRequestOperationCompleted(ByVal arg As Object)
            If (Not (Me.BDLicenseRequestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent BDLicenseRequestCompleted(Me, New BDLicenseRequestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The SOAP action and the operation name passed to Invoke must stay in step. Renaming one
        ''' without the other makes the request no longer match this operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/BDLicenseReturnRequest", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BDLicenseReturnRequest(ByVal pXmlString As Object) As String
            Dim results() As Object = Me.Invoke("BDLicenseReturnRequest", New Object() {pXmlString})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub BDLicenseReturnRequestAsync(ByVal pXmlString As Object)
            Me.BDLicenseReturnRequestAsync(pXmlString, Nothing)
        End Sub
        
        Public Overloads Sub BDLicenseReturnRequestAsync(ByVal pXmlString As Object, ByVal userState As Object)
            If (Me.CBDLicenseReturnRequestOperationCompleted Is Nothing) Then
                Me.CBDLicenseReturnRequestOperationCompleted = AddressOf Me.OnBDLicenseReturnRequestOperationCompleted
            End If
            ' The last of the asynchronous starters follows the same lazy-delegate and InvokeAsync
            ' sequence as the others.
            Me.InvokeAsync("BDLicenseReturnRequest", New Object() {pXmlString}, Me.CBDLicenseReturnRequestOperationCompleted, userState)
        End Sub
        
        Private Sub OnBDLicenseReturnRequestOperationCompleted(ByVal arg As Object)
            If (Not (Me.BDLicenseReturnRequestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' As with every operation here, the completion data is passed through unchanged
                ' into BDLoginReturnRequest-specific event args.
                RaiseEvent BDLicenseReturnRequestCompleted(Me, New BDLicenseReturnRequestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This forwards to the base class, which cancels the pending asynchronous call started
        ''' with this same userState object. Its Completed event, if handled, then reports
        ''' Cancelled.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether an endpoint counts as a local service. Both the constructor and the Url
        ''' setter use it to decide whether default credentials are managed automatically.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing or empty input yields False without parsing, so a proxy with no address is
            ' treated as non-local.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' The Uri constructor throws for relative or malformed text, so a bad address in
            ' settings makes the proxy's constructor fail.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
