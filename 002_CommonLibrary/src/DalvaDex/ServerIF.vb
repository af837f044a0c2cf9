' Wraps a remote SOAP service as a client object with thirteen operations, each taking no argument
' or one pXmlString value and returning one string. Each operation has a blocking form, which
' calls the base Invoke and casts the first result, and an Async form, which calls InvokeAsync
' with a completion delegate created once and cached. When a call ends, that delegate raises the
' matching Completed event, but only if a handler is attached. The constructor and the shadowed
' Url and UseDefaultCredentials properties share a flag, so credentials switched on automatically
' for a localhost endpoint are switched off when the endpoint moves away.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace DalvaDex
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServerIFSoap", [Namespace]:="http://tempuri.org/")>  _
    Partial Public Class ServerIF
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' One cached completion callback per asynchronous operation. Each starts as Nothing and is
        ''' filled the first time its Async method runs, so later calls reuse the same delegate
        ''' instead of allocating a new one.
        ''' </summary>
        Private ConnectionChkOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetClientDllVersionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ADLoginOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ADLicenseRequestOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ADLicenseRegetOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ADLicenseReturnOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetOneOptionLicenseOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ReturnOneOptionLicenseOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckClientDllUpdateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BDLoginOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BDLicenseInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BDLicenseRequestOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BDLicenseReturnRequestOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether UseDefaultCredentials counts as the caller's choice. False means the
        ''' constructor turned credentials on only because the endpoint was local, so the Url setter
        ''' may turn them off again. True means the Url setter must leave them alone.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            ' The base constructor must run first so the protocol object exists before Url and
            ' credentials are assigned.
            MyBase.New
            ' The endpoint comes from application settings. The assignment goes through the
            ' shadowed Url setter; at this point the base Url is still unset, so the
            ' local-to-remote check in that setter finds nothing to undo.
            Me.Url = My.MySettings.Default.CommonLibrary_DalvaDex_ServerIF
            ' A localhost endpoint on a port of 1024 or higher gets the current user's default
            ' credentials without the caller asking. For example, a settings value of localhost on
            ' port 8080 takes this branch, while localhost with no port takes the Else branch
            ' because the port defaults to 80.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Writing through Me calls the shadowed setter, which marks the flag as explicit.
                ' The next line has to come after this one to put the flag back to false.
                Me.UseDefaultCredentials = true
                ' Marks the credentials as automatic, so a later switch to a non-local Url can
                ' clear them.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local endpoint, credentials are left at the base default and treated
                ' as already decided, so the Url setter never changes them.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that changing the endpoint can undo credentials that were
        ''' enabled only because the old endpoint was local.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the old endpoint is local, credentials were
                ' never set by the caller, and the new endpoint is not local. For example, moving
                ' from localhost:8080 to a remote host clears credentials set by the constructor,
                ' but moving from localhost:8080 to localhost:9090 keeps them.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' The base property is written directly so the flag stays false. Going through
                    ' the shadowed setter would mark this automatic change as the caller's choice.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new address is stored only after the check, because the check reads the old
                ' value from MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property so that any assignment by a caller also records that the value
        ''' was chosen on purpose.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Once set, the flag is never cleared outside the constructor, so every later Url
                ' change keeps the caller's credential setting.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event ConnectionChkCompleted As ConnectionChkCompletedEventHandler
        
        '''<remarks/>
        Public Event GetClientDllVersionCompleted As GetClientDllVersionCompletedEventHandler
        
        '''<remarks/>
        Public Event ADLoginCompleted As ADLoginCompletedEventHandler
        
        '''<remarks/>
        Public Event ADLicenseRequestCompleted As ADLicenseRequestCompletedEventHandler
        
        '''<remarks/>
        Public Event ADLicenseRegetCompleted As ADLicenseRegetCompletedEventHandler
        
        '''<remarks/>
        Public Event ADLicenseReturnCompleted As ADLicenseReturnCompletedEventHandler
        
        '''<remarks/>
        Public Event GetOneOptionLicenseCompleted As GetOneOptionLicenseCompletedEventHandler
        
        '''<remarks/>
        Public Event ReturnOneOptionLicenseCompleted As ReturnOneOptionLicenseCompletedEventHandler
        
        '''<remarks/>
        Public Event CheckClientDllUpdateCompleted As CheckClientDllUpdateCompletedEventHandler
        
        '''<remarks/>
        Public Event BDLoginCompleted As BDLoginCompletedEventHandler
        
        '''<remarks/>
        Public Event BDLicenseInfoCompleted As BDLicenseInfoCompletedEventHandler
        
        '''<remarks/>
        Public Event BDLicenseRequestCompleted As BDLicenseRequestCompletedEventHandler
        
        '''<remarks/>
        Public Event BDLicenseReturnRequestCompleted As BDLicenseReturnRequestCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ConnectionChk", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ConnectionChk() As String
            ' Blocks until the service answers. An empty argument array means the request carries
            ' no parameters.
            Dim results() As Object = Me.Invoke("ConnectionChk", New Object(-1) {})
            ' The wrapped response holds a single return value at index 0. CType passes Nothing
            ' through unchanged, and it fails only if the value is not a String.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ConnectionChkAsync()
            ' Starting without a state object means the completion event sees Nothing as
            ' UserState, and this call cannot be told apart from other ConnectionChk calls that
            ' are running at the same time.
            Me.ConnectionChkAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ConnectionChkAsync(ByVal userState As Object)
            ' The delegate is bound to this instance once and then reused for every later
            ' ConnectionChk call.
            If (Me.ConnectionChkOperationCompleted Is Nothing) Then
                Me.ConnectionChkOperationCompleted = AddressOf Me.OnConnectionChkOperationCompleted
            End If
            ' Returns at once. The base class later calls the cached delegate with the outcome,
            ' and userState is carried through so the handler and CancelAsync can identify this
            ' call.
            Me.InvokeAsync("ConnectionChk", New Object(-1) {}, Me.ConnectionChkOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the base class's InvokeCompletedEventArgs for a finished ConnectionChk call and
        ''' turns it into the typed event.
        ''' </summary>
        Private Sub OnConnectionChkOperationCompleted(ByVal arg As Object)
            ' ConnectionChkCompletedEvent is the event's hidden backing field. If no handler is
            ' attached, the result and any error are dropped without being raised.
            If (Not (Me.ConnectionChkCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are passed unchanged, so a handler must
                ' check Error and Cancelled before it reads the result.
                RaiseEvent ConnectionChkCompleted(Me, New ConnectionChkCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetClientDllVersion", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetClientDllVersion() As String
            ' Same blocking pattern as ConnectionChk, with no request parameters.
            Dim results() As Object = Me.Invoke("GetClientDllVersion", New Object(-1) {})
            ' Returns the first and only element of the response. A Nothing response stays
            ' Nothing.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetClientDllVersionAsync()
            ' Passes Nothing as the state, so the completed handler cannot tell overlapping calls
            ' apart.
            Me.GetClientDllVersionAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetClientDllVersionAsync(ByVal userState As Object)
            ' The completion delegate is created on the first asynchronous call only.
            If (Me.GetClientDllVersionOperationCompleted Is Nothing) Then
                Me.GetClientDllVersionOperationCompleted = AddressOf Me.OnGetClientDllVersionOperationCompleted
            End If
            ' Starts the call without waiting. The cached delegate runs when the response, an
            ' error, or a cancellation arrives.
            Me.InvokeAsync("GetClientDllVersion", New Object(-1) {}, Me.GetClientDllVersionOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetClientDllVersionOperationCompleted(ByVal arg As Object)
            ' Without a subscriber, the finished call is discarded.
            If (Not (Me.GetClientDllVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Copies the base outcome into the typed args that the handler receives.
                RaiseEvent GetClientDllVersionCompleted(Me, New GetClientDllVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ADLogin", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ADLogin(ByVal pXmlString As Object) As String
            ' pXmlString is declared As Object and passed unchanged as the single wrapped SOAP
            ' parameter. Its content and format are left entirely to the caller and the service.
            Dim results() As Object = Me.Invoke("ADLogin", New Object() {pXmlString})
            ' The string reply is returned as-is. No parsing or checking happens here.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ADLoginAsync(ByVal pXmlString As Object)
            ' The shorter overload forwards with a Nothing userState.
            Me.ADLoginAsync(pXmlString, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ADLoginAsync(ByVal pXmlString As Object, ByVal userState As Object)
            ' The cached delegate is created once per instance.
            If (Me.ADLoginOperationCompleted Is Nothing) Then
                Me.ADLoginOperationCompleted = AddressOf Me.OnADLoginOperationCompleted
            End If
            ' The argument is packed into a one-element array in the same position as in the
            ' blocking ADLogin call.
            Me.InvokeAsync("ADLogin", New Object() {pXmlString}, Me.ADLoginOperationCompleted, userState)
        End Sub
        
        Private Sub OnADLoginOperationCompleted(ByVal arg As Object)
            ' The event is raised only when at least one handler is attached.
            If (Not (Me.ADLoginCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The handler receives the string result together with any error or cancellation
                ' from the call.
                RaiseEvent ADLoginCompleted(Me, New ADLoginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ADLicenseRequest", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ADLicenseRequest(ByVal pXmlString As Object) As String
            ' Sends pXmlString as the only parameter and blocks until a reply or an exception
            ' arrives.
            Dim results() As Object = Me.Invoke("ADLicenseRequest", New Object() {pXmlString})
            ' The reply is cast from element 0 of the results array.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ADLicenseRequestAsync(ByVal pXmlString As Object)
            ' Forwards to the two-argument overload with no state object.
            Me.ADLicenseRequestAsync(pXmlString, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ADLicenseRequestAsync(ByVal pXmlString As Object, ByVal userState As Object)
            ' The delegate is created the first time and reused afterwards.
            If (Me.ADLicenseRequestOperationCompleted Is Nothing) Then
                Me.ADLicenseRequestOperationCompleted = AddressOf Me.OnADLicenseRequestOperationCompleted
            End If
            ' Runs asynchronously; completion is reported through
            ' OnADLicenseRequestOperationCompleted.
            Me.InvokeAsync("ADLicenseRequest", New Object() {pXmlString}, Me.ADLicenseRequestOperationCompleted, userState)
        End Sub
        
        Private Sub OnADLicenseRequestOperationCompleted(ByVal arg As Object)
            ' If nothing is subscribed, the outcome is not reported anywhere.
            If (Not (Me.ADLicenseRequestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the base results so handlers get a typed ADLicenseRequest outcome.
                RaiseEvent ADLicenseRequestCompleted(Me, New ADLicenseRequestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ADLicenseReget", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ADLicenseReget(ByVal pXmlString As Object) As String
            ' Uses the same single-argument request shape as ADLicenseRequest, but with its own
            ' SOAP action.
            Dim results() As Object = Me.Invoke("ADLicenseReget", New Object() {pXmlString})
            ' Returns the service's string unchanged.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ADLicenseRegetAsync(ByVal pXmlString As Object)
            ' No userState is attached to this call.
            Me.ADLicenseRegetAsync(pXmlString, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ADLicenseRegetAsync(ByVal pXmlString As Object, ByVal userState As Object)
            ' The callback is cached, so repeated asynchronous calls do not allocate new
            ' delegates.
            If (Me.ADLicenseRegetOperationCompleted Is Nothing) Then
                Me.ADLicenseRegetOperationCompleted = AddressOf Me.OnADLicenseRegetOperationCompleted
            End If
            ' Passing the same userState to CancelAsync later targets this particular call.
            Me.InvokeAsync("ADLicenseReget", New Object() {pXmlString}, Me.ADLicenseRegetOperationCompleted, userState)
        End Sub
        
        Private Sub OnADLicenseRegetOperationCompleted(ByVal arg As Object)
            ' Only attached handlers receive the result.
            If (Not (Me.ADLicenseRegetCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled are passed through, so a failed call still reaches the
                ' handler instead of being thrown.
                RaiseEvent ADLicenseRegetCompleted(Me, New ADLicenseRegetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ADLicenseReturn", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ADLicenseReturn(ByVal pXmlString As Object) As String
            ' A blocking call whose failures come back as exceptions rather than through the
            ' event.
            Dim results() As Object = Me.Invoke("ADLicenseReturn", New Object() {pXmlString})
            ' Index 0 holds the only return value.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ADLicenseReturnAsync(ByVal pXmlString As Object)
            ' Delegates to the overload with a Nothing state.
            Me.ADLicenseReturnAsync(pXmlString, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ADLicenseReturnAsync(ByVal pXmlString As Object, ByVal userState As Object)
            ' The completion delegate is created lazily and then kept.
            If (Me.ADLicenseReturnOperationCompleted Is Nothing) Then
                Me.ADLicenseReturnOperationCompleted = AddressOf Me.OnADLicenseReturnOperationCompleted
            End If
            ' Uses the same parameter layout as the blocking ADLicenseReturn.
            Me.InvokeAsync("ADLicenseReturn", New Object() {pXmlString}, Me.ADLicenseReturnOperationCompleted, userState)
        End Sub
        
        Private Sub OnADLicenseReturnOperationCompleted(ByVal arg As Object)
            ' No subscriber means the call completes without notice.
            If (Not (Me.ADLicenseReturnCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Converts the base args into ADLicenseReturnCompletedEventArgs for the handler.
                RaiseEvent ADLicenseReturnCompleted(Me, New ADLicenseReturnCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetOneOptionLicense", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetOneOptionLicense(ByVal pXmlString As Object) As String
            ' Sends the single pXmlString parameter and waits for the service's string.
            Dim results() As Object = Me.Invoke("GetOneOptionLicense", New Object() {pXmlString})
            ' Casts the first result, which is the only one, to String.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetOneOptionLicenseAsync(ByVal pXmlString As Object)
            ' Shorter overload that starts the call with no identifying state.
            Me.GetOneOptionLicenseAsync(pXmlString, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetOneOptionLicenseAsync(ByVal pXmlString As Object, ByVal userState As Object)
            ' The delegate is bound once per proxy instance.
            If (Me.GetOneOptionLicenseOperationCompleted Is Nothing) Then
                Me.GetOneOptionLicenseOperationCompleted = AddressOf Me.OnGetOneOptionLicenseOperationCompleted
            End If
            ' Returns immediately; the outcome arrives later through the cached callback.
            Me.InvokeAsync("GetOneOptionLicense", New Object() {pXmlString}, Me.GetOneOptionLicenseOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetOneOptionLicenseOperationCompleted(ByVal arg As Object)
            ' Reporting is skipped when no handler is attached.
            If (Not (Me.GetOneOptionLicenseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes on the result, error, cancellation flag and the caller's state.
                RaiseEvent GetOneOptionLicenseCompleted(Me, New GetOneOptionLicenseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReturnOneOptionLicense", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnOneOptionLicense(ByVal pXmlString As Object) As String
            ' Blocking call with pXmlString as the only parameter.
            Dim results() As Object = Me.Invoke("ReturnOneOptionLicense", New Object() {pXmlString})
            ' The returned string is not interpreted here.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ReturnOneOptionLicenseAsync(ByVal pXmlString As Object)
            ' Starts without a state object.
            Me.ReturnOneOptionLicenseAsync(pXmlString, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ReturnOneOptionLicenseAsync(ByVal pXmlString As Object, ByVal userState As Object)
            ' The callback field is filled on first use only.
            If (Me.ReturnOneOptionLicenseOperationCompleted Is Nothing) Then
                Me.ReturnOneOptionLicenseOperationCompleted = AddressOf Me.OnReturnOneOptionLicenseOperationCompleted
            End If
            ' The call runs asynchronously; userState travels with it to the completion handler.
            Me.InvokeAsync("ReturnOneOptionLicense", New Object() {pXmlString}, Me.ReturnOneOptionLicenseOperationCompleted, userState)
        End Sub
        
        Private Sub OnReturnOneOptionLicenseOperationCompleted(ByVal arg As Object)
            ' The event fires only if someone subscribed to ReturnOneOptionLicenseCompleted.
            If (Not (Me.ReturnOneOptionLicenseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Builds the typed args from the base completion data.
                RaiseEvent ReturnOneOptionLicenseCompleted(Me, New ReturnOneOptionLicenseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckClientDllUpdate", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckClientDllUpdate(ByVal pXmlString As Object) As String
            ' Sends pXmlString and blocks until the service replies.
            Dim results() As Object = Me.Invoke("CheckClientDllUpdate", New Object() {pXmlString})
            ' Returns element 0 cast to String.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CheckClientDllUpdateAsync(ByVal pXmlString As Object)
            ' Forwards with a Nothing userState.
            Me.CheckClientDllUpdateAsync(pXmlString, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CheckClientDllUpdateAsync(ByVal pXmlString As Object, ByVal userState As Object)
            ' Creates the completion delegate once.
            If (Me.CheckClientDllUpdateOperationCompleted Is Nothing) Then
                Me.CheckClientDllUpdateOperationCompleted = AddressOf Me.OnCheckClientDllUpdateOperationCompleted
            End If
            ' Starts the request without blocking the caller.
            Me.InvokeAsync("CheckClientDllUpdate", New Object() {pXmlString}, Me.CheckClientDllUpdateOperationCompleted, userState)
        End Sub
        
        Private Sub OnCheckClientDllUpdateOperationCompleted(ByVal arg As Object)
            ' Skipped when no handler is attached.
            If (Not (Me.CheckClientDllUpdateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error must be checked before the handler reads the result, because a failed call
                ' still raises this event.
                RaiseEvent CheckClientDllUpdateCompleted(Me, New CheckClientDllUpdateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/BDLogin", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BDLogin(ByVal pXmlString As Object) As String
            ' Blocking call that carries pXmlString as its single wrapped parameter.
            Dim results() As Object = Me.Invoke("BDLogin", New Object() {pXmlString})
            ' The reply string is returned unchanged.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub BDLoginAsync(ByVal pXmlString As Object)
            ' No state is attached, so overlapping calls cannot be told apart.
            Me.BDLoginAsync(pXmlString, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub BDLoginAsync(ByVal pXmlString As Object, ByVal userState As Object)
            ' The delegate is created on first use and then reused.
            If (Me.BDLoginOperationCompleted Is Nothing) Then
                Me.BDLoginOperationCompleted = AddressOf Me.OnBDLoginOperationCompleted
            End If
            ' Completion is delivered later through OnBDLoginOperationCompleted.
            Me.InvokeAsync("BDLogin", New Object() {pXmlString}, Me.BDLoginOperationCompleted, userState)
        End Sub
        
        Private Sub OnBDLoginOperationCompleted(ByVal arg As Object)
            ' Without a handler, the outcome is dropped.
            If (Not (Me.BDLoginCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Hands the base outcome to BDLoginCompleted subscribers.
                RaiseEvent BDLoginCompleted(Me, New BDLoginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/BDLicenseInfo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BDLicenseInfo(ByVal pXmlString As Object) As String
            ' Sends pXmlString and waits for a single string result.
            Dim results() As Object = Me.Invoke("BDLicenseInfo", New Object() {pXmlString})
            ' The first result is cast to String.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub BDLicenseInfoAsync(ByVal pXmlString As Object)
            ' Shorter overload with no userState.
            Me.BDLicenseInfoAsync(pXmlString, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub BDLicenseInfoAsync(ByVal pXmlString As Object, ByVal userState As Object)
            ' The delegate is cached after the first call.
            If (Me.BDLicenseInfoOperationCompleted Is Nothing) Then
                Me.BDLicenseInfoOperationCompleted = AddressOf Me.OnBDLicenseInfoOperationCompleted
            End If
            ' Asynchronous start; the result is reported through the cached callback.
            Me.InvokeAsync("BDLicenseInfo", New Object() {pXmlString}, Me.BDLicenseInfoOperationCompleted, userState)
        End Sub
        
        Private Sub OnBDLicenseInfoOperationCompleted(ByVal arg As Object)
            ' The event is raised only when subscribed.
            If (Not (Me.BDLicenseInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the results and status for BDLicenseInfoCompleted handlers.
                RaiseEvent BDLicenseInfoCompleted(Me, New BDLicenseInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/BDLicenseRequest", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BDLicenseRequest(ByVal pXmlString As Object) As String
            ' Blocking request with one parameter; failures are thrown to the caller.
            Dim results() As Object = Me.Invoke("BDLicenseRequest", New Object() {pXmlString})
            ' Returns the only result as a String.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub BDLicenseRequestAsync(ByVal pXmlString As Object)
            ' Forwards with Nothing as the state.
            Me.BDLicenseRequestAsync(pXmlString, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub BDLicenseRequestAsync(ByVal pXmlString As Object, ByVal userState As Object)
            ' The delegate is created lazily, once.
            If (Me.BDLicenseRequestOperationCompleted Is Nothing) Then
                Me.BDLicenseRequestOperationCompleted = AddressOf Me.OnBDLicenseRequestOperationCompleted
            End If
            ' Does not wait; completion is handled by the cached delegate.
            Me.InvokeAsync("BDLicenseRequest", New Object() {pXmlString}, Me.BDLicenseRequestOperationCompleted, userState)
        End Sub
        
        Private Sub OnBDLicenseRequestOperationCompleted(ByVal arg As Object)
            ' No subscriber means no notification.
            If (Not (Me.BDLicenseRequestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Gives handlers the result along with any error or cancellation.
                RaiseEvent BDLicenseRequestCompleted(Me, New BDLicenseRequestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/BDLicenseReturnRequest", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BDLicenseReturnRequest(ByVal pXmlString As Object) As String
            ' Blocking call with pXmlString as the sole SOAP parameter.
            Dim results() As Object = Me.Invoke("BDLicenseReturnRequest", New Object() {pXmlString})
            ' Element 0 of the response is returned as a String.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub BDLicenseReturnRequestAsync(ByVal pXmlString As Object)
            ' Starts the call with no identifying state.
            Me.BDLicenseReturnRequestAsync(pXmlString, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub BDLicenseReturnRequestAsync(ByVal pXmlString As Object, ByVal userState As Object)
            ' The callback is created on first use and then kept for reuse.
            If (Me.BDLicenseReturnRequestOperationCompleted Is Nothing) Then
                Me.BDLicenseReturnRequestOperationCompleted = AddressOf Me.OnBDLicenseReturnRequestOperationCompleted
            End If
            ' Returns at once; userState identifies the call for the handler and for CancelAsync.
            Me.InvokeAsync("BDLicenseReturnRequest", New Object() {pXmlString}, Me.BDLicenseReturnRequestOperationCompleted, userState)
        End Sub
        
        Private Sub OnBDLicenseReturnRequestOperationCompleted(ByVal arg As Object)
            ' The outcome is reported only when a handler is attached.
            If (Not (Me.BDLicenseReturnRequestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Builds the typed args for BDLicenseReturnRequestCompleted from the base outcome.
                RaiseEvent BDLicenseReturnRequestCompleted(Me, New BDLicenseReturnRequestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels the pending asynchronous call that was started with this same userState. Its
            ' Completed event, if handled, then arrives with Cancelled set.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether an address points at this machine's localhost on a port of 1024 or
        ''' higher. Only the constructor and the Url setter use it, to decide whether credentials
        ''' are enabled automatically.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A missing address counts as not local, so the Uri constructor below is not reached
            ' for it.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' The address must be absolute. A relative or malformed string makes the Uri
            ' constructor throw, and the exception reaches whoever set Url.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            ' Any other host or port combination counts as remote.
            Return false
        End Function
    End Class
    
End Namespace
