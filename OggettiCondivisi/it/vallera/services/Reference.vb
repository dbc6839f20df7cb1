' A SOAP client proxy, built on SoapHttpClientProtocol, for a service with one RPC-style
' operation, send, which takes sender, receiver, subject and body and returns a string. The URL
' comes from application settings when the proxy is built. Url and UseDefaultCredentials hide the
' base members so that default credentials turn on automatically for a localhost endpoint on port
' 1024 or higher. They turn off again when the URL moves away from such an endpoint, unless the
' caller set them directly. Asynchronous calls go through InvokeAsync, and
' OnsendOperationCompleted raises sendCompleted with a sendCompletedEventArgs whose Result throws
' if the call failed.
Option Strict On
Option Explicit On


Namespace it.vallera.services
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ValleRaDiagnosticBinding", [Namespace]:="http://services.diagnostic.example/soap/ValleRaDiagnostic")>  _
    Public Class ValleRaDiagnostic
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Created on first use by sendAsync and reused for every later asynchronous call.
        ''' </summary>
        Private sendOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only when the constructor turned credentials on for a local URL; any set through
        ''' the UseDefaultCredentials property makes it True.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.OggettiCondivisi_it_vallera_services_ValleRaDiagnostic
            ' Setting the hidden property also sets the flag to True, so the flag is reset to
            ' False afterwards to mark the credentials as automatic rather than chosen by the
            ' caller.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a remote starting URL the flag is True, so later Url changes never touch the
                ' credentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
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
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event sendCompleted As sendCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("https://services.diagnostic.example/WebServiceSOAP/Generic.php/send", RequestNamespace:="http://www.diagnostic.example/services/WebServiceSOAP/Diagnostic.php?wsdl", ResponseNamespace:="http://www.diagnostic.example/services/WebServiceSOAP/Diagnostic.php?wsdl")>  _
        Public Function send(ByVal sender As String, ByVal receiver As String, ByVal subject As String, ByVal body As String) As <System.Xml.Serialization.SoapElementAttribute("return")> String
            ' Invoke returns the decoded reply parts; the first one is the element named "return".
            Dim results() As Object = Me.Invoke("send", New Object() {sender, receiver, subject, body})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub sendAsync(ByVal sender As String, ByVal receiver As String, ByVal subject As String, ByVal body As String)
            Me.sendAsync(sender, receiver, subject, body, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub sendAsync(ByVal sender As String, ByVal receiver As String, ByVal subject As String, ByVal body As String, ByVal userState As Object)
            If (Me.sendOperationCompleted Is Nothing) Then
                Me.sendOperationCompleted = AddressOf Me.OnsendOperationCompleted
            End If
            ' userState identifies this call; passing the same object to CancelAsync cancels it.
            Me.InvokeAsync("send", New Object() {sender, receiver, subject, body}, Me.sendOperationCompleted, userState)
        End Sub
        
        Private Sub OnsendOperationCompleted(ByVal arg As Object)
            ' sendCompletedEvent is the hidden delegate field Visual Basic creates for the event;
            ' when no handler is attached, nothing is raised.
            If (Not (Me.sendCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent sendCompleted(Me, New sendCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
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
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub sendCompletedEventHandler(ByVal sender As Object, ByVal e As sendCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class sendCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply parts taken from InvokeCompletedEventArgs; element 0 is the send result.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws when the call failed or was cancelled, instead of returning a result.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
End Namespace
