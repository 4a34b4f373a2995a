Option Strict On
Option Explicit On


Namespace AlbelioActivationService
    
    ''' <summary>
    ''' SOAP client proxy for the product activation web service. Each operation has a blocking form
    ''' that returns the server's string array and an Async form that reports through a Completed
    ''' event. Both go through the base class's Invoke or InvokeAsync, using the operation name
    ''' given in the SOAP attributes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ProductActivationServiceSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class ProductActivationService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Cached callback handed to InvokeAsync. It is created on the first ActivateProductAsync
        ''' call and reused, so later calls don't build a new delegate.
        ''' </summary>
        Private ActivateProductOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DeActivateProductOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Tracks whether a caller has set UseDefaultCredentials. While it is false, the Url setter
        ''' may switch default credentials off when the address moves away from a local URL.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' This assignment runs the shadowed Url setter below, which checks the base class's
            ' current URL before storing the new one.
            Me.Url = My.MySettings.Default.ProductKeyValidation_AlbelioActivationService_ProductActivationService
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' The UseDefaultCredentials setter has just marked the flag true, so it must be
                ' reset after that line. The credentials then count as an automatic choice that a
                ' later Url change may undo.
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
                ' Default credentials are switched off only when all three conditions hold: the
                ' old URL is local, nobody set the credentials explicitly, and the new URL is not
                ' local. Going from a localhost URL on port 8242 to a remote host turns them off;
                ' going from one local URL to another leaves them on.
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
                ' Any explicit assignment, true or false, stops the Url setter from changing
                ' credentials later.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        Public Event ActivateProductCompleted As ActivateProductCompletedEventHandler
        
        Public Event DeActivateProductCompleted As DeActivateProductCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ActivateProduct", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ActivateProduct(ByVal productKey As String, ByVal activationKey As String) As String()
            ' Invoke sends the wrapped document-literal request with the two keys in this order
            ' and blocks until the reply arrives. Element 0 of the returned objects holds the
            ' service's string array.
            Dim results() As Object = Me.Invoke("ActivateProduct", New Object() {productKey, activationKey})
            Return CType(results(0),String())
        End Function
        
        Public Overloads Sub ActivateProductAsync(ByVal productKey As String, ByVal activationKey As String)
            Me.ActivateProductAsync(productKey, activationKey, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState identifies this call for CancelAsync and is passed back in the event args.
        ''' </summary>
        Public Overloads Sub ActivateProductAsync(ByVal productKey As String, ByVal activationKey As String, ByVal userState As Object)
            If (Me.ActivateProductOperationCompleted Is Nothing) Then
                Me.ActivateProductOperationCompleted = AddressOf Me.OnActivateProductOperationCompleted
            End If
            Me.InvokeAsync("ActivateProduct", New Object() {productKey, activationKey}, Me.ActivateProductOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the InvokeCompletedEventArgs from the base class when the asynchronous call
        ''' finishes, and repackages it as the typed event args.
        ''' </summary>
        Private Sub OnActivateProductOperationCompleted(ByVal arg As Object)
            ' ActivateProductCompletedEvent is the backing delegate Visual Basic creates for the
            ' event, so this checks for subscribers; with none, nothing is raised.
            If (Not (Me.ActivateProductCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ActivateProductCompleted(Me, New ActivateProductCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DeActivateProduct", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeActivateProduct(ByVal productKey As String, ByVal activationKey As String) As String()
            ' Same request shape as ActivateProduct; only the SOAP action and operation name
            ' differ.
            Dim results() As Object = Me.Invoke("DeActivateProduct", New Object() {productKey, activationKey})
            Return CType(results(0),String())
        End Function
        
        Public Overloads Sub DeActivateProductAsync(ByVal productKey As String, ByVal activationKey As String)
            Me.DeActivateProductAsync(productKey, activationKey, Nothing)
        End Sub
        
        ''' <summary>
        ''' Mirrors ActivateProductAsync, with its own cached callback.
        ''' </summary>
        Public Overloads Sub DeActivateProductAsync(ByVal productKey As String, ByVal activationKey As String, ByVal userState As Object)
            If (Me.DeActivateProductOperationCompleted Is Nothing) Then
                Me.DeActivateProductOperationCompleted = AddressOf Me.OnDeActivateProductOperationCompleted
            End If
            Me.InvokeAsync("DeActivateProduct", New Object() {productKey, activationKey}, Me.DeActivateProductOperationCompleted, userState)
        End Sub
        
        Private Sub OnDeActivateProductOperationCompleted(ByVal arg As Object)
            ' Raises the event only when a handler is attached to DeActivateProductCompleted.
            If (Not (Me.DeActivateProductCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DeActivateProductCompleted(Me, New DeActivateProductCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending asynchronous call that was started with the same userState.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' A URL counts as local only when its host is localhost (any letter case) and its port is
        ''' 1024 or higher. For example, localhost on port 80 does not count. Null or empty input
        ''' returns false before any parsing.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed string makes the Uri constructor throw, and the exception
            ' reaches the caller, including the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Event data for ActivateProductCompleted. It keeps the raw result array from
    ''' InvokeCompletedEventArgs and exposes only its first element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ActivateProductCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String()
            Get
                ' Throws when Error is set or the call was cancelled, so callers should check
                ' those properties before reading Result.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String())
            End Get
        End Property
    End Class
    
End Namespace
