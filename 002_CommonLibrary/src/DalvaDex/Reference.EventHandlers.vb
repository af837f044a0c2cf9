' Declares the delegate types that tool-generated web-service client code, marked with
' GeneratedCodeAttribute from System.Web.Services, uses for its asynchronous-call completion
' events. Each delegate pairs an Object sender with its own CompletedEventArgs type, named after
' the same operation. Because of that pairing, a handler written for one operation's args type
' cannot be attached to a different operation's event. The types hold no state and require no call
' order; they only fix handler signatures.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace DalvaDex

    ''' <summary>
    ''' The sender is typed Object, so a handler must cast it before treating it as anything
    ''' specific; the operation's results arrive only through the args parameter.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub ADLoginCompletedEventHandler(ByVal sender As Object, ByVal e As ADLoginCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub ADLicenseRequestCompletedEventHandler(ByVal sender As Object, ByVal e As ADLicenseRequestCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub ADLicenseRegetCompletedEventHandler(ByVal sender As Object, ByVal e As ADLicenseRegetCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub ADLicenseReturnCompletedEventHandler(ByVal sender As Object, ByVal e As ADLicenseReturnCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub BDLoginCompletedEventHandler(ByVal sender As Object, ByVal e As BDLoginCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub BDLicenseInfoCompletedEventHandler(ByVal sender As Object, ByVal e As BDLicenseInfoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub BDLicenseRequestCompletedEventHandler(ByVal sender As Object, ByVal e As BDLicenseRequestCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub BDLicenseReturnRequestCompletedEventHandler(ByVal sender As Object, ByVal e As BDLicenseReturnRequestCompletedEventArgs)

    ''' <summary>
    ''' The one-option return and get completions are separate delegate types with separate args
    ''' types, so one handler method fits both only if its second parameter accepts each args type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub ReturnOneOptionLicenseCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnOneOptionLicenseCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetOneOptionLicenseCompletedEventHandler(ByVal sender As Object, ByVal e As GetOneOptionLicenseCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetClientDllVersionCompletedEventHandler(ByVal sender As Object, ByVal e As GetClientDllVersionCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub CheckClientDllUpdateCompletedEventHandler(ByVal sender As Object, ByVal e As CheckClientDllUpdateCompletedEventArgs)

    ''' <summary>
    ''' Like every delegate here, this is a Sub, so a handler can send nothing back to the raiser
    ''' through a return value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub ConnectionChkCompletedEventHandler(ByVal sender As Object, ByVal e As ConnectionChkCompletedEventArgs)

End Namespace
