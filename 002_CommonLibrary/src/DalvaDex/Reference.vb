' Thirteen event-argument classes carry the outcome of an asynchronous web-service call to whoever
' handles its completion event. Each keeps the object array it was built with and exposes the
' first element as a String through its Result property. Reading Result first runs the base
' class's failure check, so an error or cancellation is thrown before any result is read. Every
' class nests its own ResultReader helper, which does the check, the cast and the conversion. All
' thirteen classes have the same shape, so a change to one reading path usually has to be made in
' each of them.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace DalvaDex
    
    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these members rather than into them.
    ''' DesignerCategory("code") makes the designer open the file as code instead of as a design
    ''' surface.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ConnectionChkCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the array reference passed to the constructor, not a copy, so later changes to
        ''' that array by its owner show through Result. Only element 0 is ever read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly can build the arguments. The exception, cancelled
        ''' flag and user state go to the base class, which later decides whether reading Result
        ''' throws.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Nothing is cached: each read repeats the failure check and the conversion, so
                ' two reads of a failed call throw twice.
                Return ResultReader.GetResult(Me)
            End Get
        End Property

        ''' <summary>
        ''' Each result class has its own nested ResultReader, so the thirteen helpers share a name
        ''' without clashing. Its methods take Object and cast back to the enclosing type.
        ''' </summary>
        Friend Class ResultReader
            ''' <summary>
            ''' Passing anything other than this class makes the DirectCast throw
            ''' InvalidCastException before any failure check runs.
            ''' </summary>
            Friend Shared Sub RaiseIfFailed(ByVal args As Object)
                ' The base class throws TargetInvocationException wrapping Error when Error is
                ' set. Otherwise, if the call was cancelled, it throws InvalidOperationException,
                ' and it returns normally when neither applies.
                DirectCast(args, ConnectionChkCompletedEventArgs).RaiseExceptionIfNecessary
            End Sub
            ''' <summary>
            ''' With Option Strict Off the conversion is late-bound: a String comes back unchanged,
            ''' Nothing stays Nothing, and a boxed Integer 42 becomes "42".
            ''' </summary>
            Friend Shared Function AsString(ByVal value As Object) As String
                Return CType(value,  String)
            End Function
            ''' <summary>
            ''' Order matters: the failure check must come before indexing, so an error or
            ''' cancellation is what the caller sees, not whatever the array holds.
            ''' </summary>
            Friend Shared Function GetResult(ByVal args As Object) As String
                RaiseIfFailed(args)
                ' For results = {"OK"} this returns "OK". An empty array throws
                ' IndexOutOfRangeException, and a Nothing array throws NullReferenceException.
                Return AsString(DirectCast(args, ConnectionChkCompletedEventArgs).results(0))
            End Function
        End Class
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetClientDllVersionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Set once in the constructor and never replaced, since no member writes to it again.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' The exception argument may be Nothing for a successful call. Then only the cancelled
        ''' flag can still make Result throw.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' A handler should read Result only after it has checked Error or Cancelled
                ' itself, or it should be ready to catch what GetResult throws.
                Return ResultReader.GetResult(Me)
            End Get
        End Property

        Friend Class ResultReader
            Friend Shared Sub RaiseIfFailed(ByVal args As Object)
                ' When both an error and cancellation are set, the error wins, because the base
                ' check tests Error first.
                DirectCast(args, GetClientDllVersionCompletedEventArgs).RaiseExceptionIfNecessary
            End Sub
            Friend Shared Function AsString(ByVal value As Object) As String
                Return CType(value,  String)
            End Function
            Friend Shared Function GetResult(ByVal args As Object) As String
                RaiseIfFailed(args)
                ' Extra elements are ignored. With results = {"a", "b"}, Result returns "a".
                Return AsString(DirectCast(args, GetClientDllVersionCompletedEventArgs).results(0))
            End Function
        End Class
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ADLoginCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The array's element type is Object, so element 0 can hold any value. The conversion in
        ''' AsString decides what Result returns.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The user state passed here comes back unchanged through the inherited UserState
            ' property, so a handler can match the event to the call that started it.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Delegates to the nested reader so that checking and converting stay in one place
                ' for this class.
                Return ResultReader.GetResult(Me)
            End Get
        End Property

        Friend Class ResultReader
            Friend Shared Sub RaiseIfFailed(ByVal args As Object)
                DirectCast(args, ADLoginCompletedEventArgs).RaiseExceptionIfNecessary
            End Sub
            Friend Shared Function AsString(ByVal value As Object) As String
                Return CType(value,  String)
            End Function
            Friend Shared Function GetResult(ByVal args As Object) As String
                RaiseIfFailed(args)
                ' If results(0) is Nothing, Result returns Nothing rather than an empty string, so
                ' callers must test for Nothing before they use string members.
                Return AsString(DirectCast(args, ADLoginCompletedEventArgs).results(0))
            End Function
        End Class
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ADLicenseRequestCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The array is taken as given. Its length is not checked until Result is read.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Reading Result on a cancelled call throws InvalidOperationException even if the
                ' array holds a value.
                Return ResultReader.GetResult(Me)
            End Get
        End Property

        Friend Class ResultReader
            Friend Shared Sub RaiseIfFailed(ByVal args As Object)
                DirectCast(args, ADLicenseRequestCompletedEventArgs).RaiseExceptionIfNecessary
            End Sub
            Friend Shared Function AsString(ByVal value As Object) As String
                Return CType(value,  String)
            End Function
            Friend Shared Function GetResult(ByVal args As Object) As String
                RaiseIfFailed(args)
                ' Same path as the other classes: check, then cast, then convert element 0.
                Return AsString(DirectCast(args, ADLicenseRequestCompletedEventArgs).results(0))
            End Function
        End Class
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ADLicenseRegetCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Only this constructor fills the field, and because it is Friend, outside code cannot
            ' build these arguments with a chosen array.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Return ResultReader.GetResult(Me)
            End Get
        End Property

        Friend Class ResultReader
            Friend Shared Sub RaiseIfFailed(ByVal args As Object)
                ' Throws from inside Result, so the exception reaches the code that read the
                ' property, not the code that raised the event.
                DirectCast(args, ADLicenseRegetCompletedEventArgs).RaiseExceptionIfNecessary
            End Sub
            Friend Shared Function AsString(ByVal value As Object) As String
                Return CType(value,  String)
            End Function
            Friend Shared Function GetResult(ByVal args As Object) As String
                RaiseIfFailed(args)
                ' For results = {Nothing} the conversion yields Nothing, and no exception is
                ' raised.
                Return AsString(DirectCast(args, ADLicenseRegetCompletedEventArgs).results(0))
            End Function
        End Class
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ADLicenseReturnCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The inherited Error, Cancelled and UserState properties stay readable even when
            ' reading Result would throw.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Return ResultReader.GetResult(Me)
            End Get
        End Property

        Friend Class ResultReader
            Friend Shared Sub RaiseIfFailed(ByVal args As Object)
                ' A TargetInvocationException from here keeps the original error as its
                ' InnerException, which is where the cause is found.
                DirectCast(args, ADLicenseReturnCompletedEventArgs).RaiseExceptionIfNecessary
            End Sub
            Friend Shared Function AsString(ByVal value As Object) As String
                Return CType(value,  String)
            End Function
            Friend Shared Function GetResult(ByVal args As Object) As String
                RaiseIfFailed(args)
                ' An array whose first element is a value with no String conversion makes the
                ' late-bound conversion throw InvalidCastException.
                Return AsString(DirectCast(args, ADLicenseReturnCompletedEventArgs).results(0))
            End Function
        End Class
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetOneOptionLicenseCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Passing a non-Nothing exception here makes every later read of Result throw
            ' TargetInvocationException.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Return ResultReader.GetResult(Me)
            End Get
        End Property

        Friend Class ResultReader
            Friend Shared Sub RaiseIfFailed(ByVal args As Object)
                DirectCast(args, GetOneOptionLicenseCompletedEventArgs).RaiseExceptionIfNecessary
            End Sub
            Friend Shared Function AsString(ByVal value As Object) As String
                Return CType(value,  String)
            End Function
            Friend Shared Function GetResult(ByVal args As Object) As String
                RaiseIfFailed(args)
                ' Element 0 is converted, not just cast, so a numeric value such as 7 comes back
                ' as "7" rather than failing.
                Return AsString(DirectCast(args, GetOneOptionLicenseCompletedEventArgs).results(0))
            End Function
        End Class
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ReturnOneOptionLicenseCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Keeps the reference, so the caller should not reuse or clear the array while
            ' handlers may still read Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Return ResultReader.GetResult(Me)
            End Get
        End Property

        Friend Class ResultReader
            Friend Shared Sub RaiseIfFailed(ByVal args As Object)
                DirectCast(args, ReturnOneOptionLicenseCompletedEventArgs).RaiseExceptionIfNecessary
            End Sub
            Friend Shared Function AsString(ByVal value As Object) As String
                Return CType(value,  String)
            End Function
            Friend Shared Function GetResult(ByVal args As Object) As String
                RaiseIfFailed(args)
                ' Reads the field through the cast argument, which is why the helper can reach the
                ' Private field from inside the nested class.
                Return AsString(DirectCast(args, ReturnOneOptionLicenseCompletedEventArgs).results(0))
            End Function
        End Class
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CheckClientDllUpdateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws rather than returning Nothing on failure, so Nothing from this property
                ' means the call succeeded and element 0 was Nothing.
                Return ResultReader.GetResult(Me)
            End Get
        End Property

        Friend Class ResultReader
            Friend Shared Sub RaiseIfFailed(ByVal args As Object)
                DirectCast(args, CheckClientDllUpdateCompletedEventArgs).RaiseExceptionIfNecessary
            End Sub
            Friend Shared Function AsString(ByVal value As Object) As String
                Return CType(value,  String)
            End Function
            Friend Shared Function GetResult(ByVal args As Object) As String
                RaiseIfFailed(args)
                ' An empty results array gives IndexOutOfRangeException here, after the failure
                ' check has passed.
                Return AsString(DirectCast(args, CheckClientDllUpdateCompletedEventArgs).results(0))
            End Function
        End Class
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class BDLoginCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' As in every class here, only the first array element later becomes the result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Return ResultReader.GetResult(Me)
            End Get
        End Property

        Friend Class ResultReader
            Friend Shared Sub RaiseIfFailed(ByVal args As Object)
                DirectCast(args, BDLoginCompletedEventArgs).RaiseExceptionIfNecessary
            End Sub
            Friend Shared Function AsString(ByVal value As Object) As String
                Return CType(value,  String)
            End Function
            Friend Shared Function GetResult(ByVal args As Object) As String
                RaiseIfFailed(args)
                ' With Error Nothing, Cancelled False and results = {"x"}, the check passes and
                ' "x" is returned.
                Return AsString(DirectCast(args, BDLoginCompletedEventArgs).results(0))
            End Function
        End Class
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class BDLicenseInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Nothing here validates the array, so a Nothing array fails only when Result is read.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Return ResultReader.GetResult(Me)
            End Get
        End Property

        Friend Class ResultReader
            Friend Shared Sub RaiseIfFailed(ByVal args As Object)
                DirectCast(args, BDLicenseInfoCompletedEventArgs).RaiseExceptionIfNecessary
            End Sub
            Friend Shared Function AsString(ByVal value As Object) As String
                Return CType(value,  String)
            End Function
            Friend Shared Function GetResult(ByVal args As Object) As String
                RaiseIfFailed(args)
                ' The cast to this exact class means a reader from another class cannot be mixed
                ' in by mistake at run time.
                Return AsString(DirectCast(args, BDLicenseInfoCompletedEventArgs).results(0))
            End Function
        End Class
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class BDLicenseRequestCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The base constructor runs first, so the failure state is fixed before the results
            ' are stored.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Return ResultReader.GetResult(Me)
            End Get
        End Property

        Friend Class ResultReader
            Friend Shared Sub RaiseIfFailed(ByVal args As Object)
                DirectCast(args, BDLicenseRequestCompletedEventArgs).RaiseExceptionIfNecessary
            End Sub
            Friend Shared Function AsString(ByVal value As Object) As String
                Return CType(value,  String)
            End Function
            Friend Shared Function GetResult(ByVal args As Object) As String
                RaiseIfFailed(args)
                ' Returns the converted element 0, which is subject to the same Nothing and
                ' empty-array cases as the classes above.
                Return AsString(DirectCast(args, BDLicenseRequestCompletedEventArgs).results(0))
            End Function
        End Class
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class BDLicenseReturnRequestCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The last class follows the same rules: store the array, and defer every check to
            ' Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Return ResultReader.GetResult(Me)
            End Get
        End Property

        Friend Class ResultReader
            Friend Shared Sub RaiseIfFailed(ByVal args As Object)
                ' Error is checked before the cancelled flag, so only one of the two exceptions is
                ' ever raised.
                DirectCast(args, BDLicenseReturnRequestCompletedEventArgs).RaiseExceptionIfNecessary
            End Sub
            Friend Shared Function AsString(ByVal value As Object) As String
                Return CType(value,  String)
            End Function
            Friend Shared Function GetResult(ByVal args As Object) As String
                RaiseIfFailed(args)
                ' With results = {42} and no failure, Result returns "42" through the late-bound
                ' conversion.
                Return AsString(DirectCast(args, BDLicenseReturnRequestCompletedEventArgs).results(0))
            End Function
        End Class
    End Class
    
End Namespace
