' A SOAP client for a web service with two operations, MSWSRevoke and MSWSRegister, each taking
' one string and returning one string, callable either synchronously or asynchronously. The
' synchronous functions send the request through Invoke and return the first reply element. The
' asynchronous subs hand the same arguments to InvokeAsync with a cached callback, which wraps the
' outcome in a typed event args object and raises the matching Completed event. The endpoint comes
' from application settings, and a private flag decides whether changing Url may also switch off
' default credentials.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WelsaLioWS
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="WelsaLioWebServiceSoap", [Namespace]:="http://www.vendor.example/")>  _
    Public Class WelsaLioWebService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        Private MSWSRevokeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MSWSRegisterOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Becomes true once a caller assigns UseDefaultCredentials, or at construction when the
        ''' starting URL is not local; only while it is false may the Url setter clear default
        ''' credentials by itself.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' Assigning through the shadowed Url property runs its setter, before the credential
            ' flag below is decided.
            Me.Url = Global.WelsaLio.MySettings.Default.WelsaLio_WelsaLioWS_WelsaLioWebService
            ' A local endpoint gets default credentials automatically, but the flag stays false so
            ' that a later move to a remote URL can undo it; any other endpoint counts as an
            ' explicit choice, and credentials are left alone.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Compares the old URL with the new one before replacing it, and clears
                ' credentials only when all three hold. For example, moving from localhost port
                ' 8080 to another host clears them, while moving between two localhost ports keeps
                ' them.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any assignment, even of the current value, stops the Url setter from changing
                ' credentials afterwards.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        Public Event MSWSRevokeCompleted As MSWSRevokeCompletedEventHandler
        
        Public Event MSWSRegisterCompleted As MSWSRegisterCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.vendor.example/MSWSRevoke", RequestNamespace:="http://www.vendor.example/", ResponseNamespace:="http://www.vendor.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MSWSRevoke(ByVal strData As String) As String
            ' Invoke looks up this method's SOAP attribute by the name passed in, so the string
            ' must match the method name.
            Dim results() As Object = Me.Invoke("MSWSRevoke", New Object() {strData})
            ' The wrapped reply holds a single element, the string result; a SOAP fault surfaces
            ' as an exception from Invoke instead.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub MSWSRevokeAsync(ByVal strData As String)
            Me.MSWSRevokeAsync(strData, Nothing)
        End Sub
        
        Public Overloads Sub MSWSRevokeAsync(ByVal strData As String, ByVal userState As Object)
            ' The callback delegate is created on the first async call and reused for every later
            ' one.
            If (Me.MSWSRevokeOperationCompleted Is Nothing) Then
                Me.MSWSRevokeOperationCompleted = AddressOf Me.OnMSWSRevokeOperationCompleted
            End If
            ' Returns at once; the outcome arrives later through OnMSWSRevokeOperationCompleted.
            Me.InvokeAsync("MSWSRevoke", New Object() {strData}, Me.MSWSRevokeOperationCompleted, userState)
        End Sub
        
        Private Sub OnMSWSRevokeOperationCompleted(ByVal arg As Object)
            ' With no subscribers the outcome is dropped, including any error.
            If (Not (Me.MSWSRevokeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error, cancellation and user state pass straight through, so a failure shows up
                ' only when a handler reads Result.
                RaiseEvent MSWSRevokeCompleted(Me, New MSWSRevokeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.vendor.example/MSWSRegister", RequestNamespace:="http://www.vendor.example/", ResponseNamespace:="http://www.vendor.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MSWSRegister(ByVal strData As String) As String
            ' Same pattern as MSWSRevoke, with the operation name matching this method.
            Dim results() As Object = Me.Invoke("MSWSRegister", New Object() {strData})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub MSWSRegisterAsync(ByVal strData As String)
            Me.MSWSRegisterAsync(strData, Nothing)
        End Sub
        
        Public Overloads Sub MSWSRegisterAsync(ByVal strData As String, ByVal userState As Object)
            If (Me.MSWSRegisterOperationCompleted Is Nothing) Then
                Me.MSWSRegisterOperationCompleted = AddressOf Me.OnMSWSRegisterOperationCompleted
            End If
            ' Uses its own cached callback, so Register completions never raise the Revoke event.
            Me.InvokeAsync("MSWSRegister", New Object() {strData}, Me.MSWSRegisterOperationCompleted, userState)
        End Sub
        
        Private Sub OnMSWSRegisterOperationCompleted(ByVal arg As Object)
            ' Nothing is raised when no handler is attached.
            If (Not (Me.MSWSRegisterCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent MSWSRegisterCompleted(Me, New MSWSRegisterCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels only the pending call started with an equal userState; calls made through the
        ''' one-argument overloads used Nothing.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' A URL counts as local only when its host is localhost (in any letter case) and its port
        ''' is 1024 or higher; localhost on port 80 counts as remote. Nothing or an empty string
        ''' returns false, while other unparsable text makes the Uri constructor throw.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Signature handlers must match to subscribe to MSWSRevokeCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub MSWSRevokeCompletedEventHandler(ByVal sender As Object, ByVal e As MSWSRevokeCompletedEventArgs)
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class MSWSRevokeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply array from the call; element 0 holds the string result.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' Throws InvalidOperationException if the call was cancelled, or
                ' TargetInvocationException wrapping the call's error, before the results array is
                ' read.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Signature handlers must match to subscribe to MSWSRegisterCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub MSWSRegisterCompletedEventHandler(ByVal sender As Object, ByVal e As MSWSRegisterCompletedEventArgs)
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class MSWSRegisterCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Kept as given; only Result reads it.
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' The same guard as in the Revoke args: errors and cancellation throw here rather
                ' than returning a value.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
End Namespace
