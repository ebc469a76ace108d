' A SOAP client proxy for a web service with two operations, each sending a string, a test-mode
' flag and an XML string and getting back one string. Each operation can be called three ways:
' blocking, through a Begin/End pair, or through an Async method that raises a typed completion
' event. The completion event args hand the reply back through a Result property, which throws
' first if the call failed or was cancelled. The constructor reads the endpoint from settings. The
' Url and UseDefaultCredentials properties share a flag, so default credentials that were switched
' on for a localhost endpoint are switched off again when the URL moves elsewhere, unless the
' caller set them explicitly.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace pfpWebService
    
    ''' <summary>
    ''' The base class does the SOAP serialization and HTTP transport; the binding attribute ties
    ''' these methods to the ServiceSoap binding in the given namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSoap", [Namespace]:="http://belremex.com/pfpWebServices"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion delegate, created on the first Async call and reused for later calls.
        ''' </summary>
        Private pfpBasicRequestOperationCompleted As System.Threading.SendOrPostCallback
        
        Private pfpAdministrationOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only when the constructor itself switched default credentials on for a local
        ''' endpoint; any explicit assignment sets it to True.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' The assignment runs through the shadowed Url setter below, not straight into the
            ' base property.
            Me.Url = Global.zalteTia.My.MySettings.Default.zalteTia_com_belremex_Service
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
                ' All three conditions must hold: the current URL is local, credentials were set
                ' automatically, and the new URL is not local. Moving from localhost:8080 to a
                ' remote host therefore clears credentials. Writing to MyBase leaves the flag
                ' False.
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
                ' Any assignment, even of the current value, marks the setting as explicit, so
                ' later Url changes no longer touch it.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        Public Event pfpBasicRequestCompleted As pfpBasicRequestCompletedEventHandler
        
        Public Event pfpAdministrationCompleted As pfpAdministrationCompletedEventHandler
        
        ''' <summary>
        ''' Document/literal with wrapped parameters: the arguments travel as child elements of one
        ''' wrapper element in the request namespace, under the SOAPAction shown.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://belremex.com/pfpWebServices/pfpBasicRequest", RequestNamespace:="http://belremex.com/pfpWebServices", ResponseNamespace:="http://belremex.com/pfpWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function pfpBasicRequest(ByVal ClientReleaseVersion As String, ByVal TestMode As Boolean, ByVal DataXML As String) As String
            ' The object array order must match the method's parameter order. Invoke returns the
            ' reply values, and element 0 is the operation's return string.
            Dim results() As Object = Me.Invoke("pfpBasicRequest", New Object() {ClientReleaseVersion, TestMode, DataXML})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginpfpBasicRequest(ByVal ClientReleaseVersion As String, ByVal TestMode As Boolean, ByVal DataXML As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' asyncState comes back in the returned IAsyncResult. EndpfpBasicRequest must get that
            ' same IAsyncResult.
            Return Me.BeginInvoke("pfpBasicRequest", New Object() {ClientReleaseVersion, TestMode, DataXML}, callback, asyncState)
        End Function
        
        Public Function EndpfpBasicRequest(ByVal asyncResult As System.IAsyncResult) As String
            ' EndInvoke waits for the call if it has not finished and rethrows any SOAP or
            ' transport error.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub pfpBasicRequestAsync(ByVal ClientReleaseVersion As String, ByVal TestMode As Boolean, ByVal DataXML As String)
            Me.pfpBasicRequestAsync(ClientReleaseVersion, TestMode, DataXML, Nothing)
        End Sub
        
        Public Overloads Sub pfpBasicRequestAsync(ByVal ClientReleaseVersion As String, ByVal TestMode As Boolean, ByVal DataXML As String, ByVal userState As Object)
            If (Me.pfpBasicRequestOperationCompleted Is Nothing) Then
                Me.pfpBasicRequestOperationCompleted = AddressOf Me.OnpfpBasicRequestOperationCompleted
            End If
            ' When the call finishes, the base class calls the cached delegate with an
            ' InvokeCompletedEventArgs. userState is returned in the event args and is the key
            ' CancelAsync uses.
            Me.InvokeAsync("pfpBasicRequest", New Object() {ClientReleaseVersion, TestMode, DataXML}, Me.pfpBasicRequestOperationCompleted, userState)
        End Sub
        
        Private Sub OnpfpBasicRequestOperationCompleted(ByVal arg As Object)
            ' pfpBasicRequestCompletedEvent is the hidden delegate field behind the event; with no
            ' handler attached, the reply is discarded.
            If (Not (Me.pfpBasicRequestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error, Cancelled and UserState are copied as-is into the typed args, so handlers
                ' see failures there and not as thrown exceptions.
                RaiseEvent pfpBasicRequestCompleted(Me, New pfpBasicRequestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://belremex.com/pfpWebServices/pfpAdministration", RequestNamespace:="http://belremex.com/pfpWebServices", ResponseNamespace:="http://belremex.com/pfpWebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function pfpAdministration(ByVal Funktion As String, ByVal TestMode As Boolean, ByVal DataXML As String) As String
            ' Same mechanics as pfpBasicRequest. Funktion is the first value in the argument
            ' array, TestMode the second and DataXML the third.
            Dim results() As Object = Me.Invoke("pfpAdministration", New Object() {Funktion, TestMode, DataXML})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginpfpAdministration(ByVal Funktion As String, ByVal TestMode As Boolean, ByVal DataXML As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("pfpAdministration", New Object() {Funktion, TestMode, DataXML}, callback, asyncState)
        End Function
        
        Public Function EndpfpAdministration(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub pfpAdministrationAsync(ByVal Funktion As String, ByVal TestMode As Boolean, ByVal DataXML As String)
            Me.pfpAdministrationAsync(Funktion, TestMode, DataXML, Nothing)
        End Sub
        
        Public Overloads Sub pfpAdministrationAsync(ByVal Funktion As String, ByVal TestMode As Boolean, ByVal DataXML As String, ByVal userState As Object)
            ' Lazy delegate setup, as in pfpBasicRequestAsync.
            If (Me.pfpAdministrationOperationCompleted Is Nothing) Then
                Me.pfpAdministrationOperationCompleted = AddressOf Me.OnpfpAdministrationOperationCompleted
            End If
            Me.InvokeAsync("pfpAdministration", New Object() {Funktion, TestMode, DataXML}, Me.pfpAdministrationOperationCompleted, userState)
        End Sub
        
        Private Sub OnpfpAdministrationOperationCompleted(ByVal arg As Object)
            ' No handler attached means the completion is silently dropped.
            If (Not (Me.pfpAdministrationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent pfpAdministrationCompleted(Me, New pfpAdministrationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels the pending Async call started with this userState; its completion event
            ' then reports Cancelled.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether the URL counts as a local endpoint. It is local only if the host is
        ''' localhost (any letter case) and the port is 1024 or higher.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' The reference comparison "Is String.Empty" matches only that exact instance, so
            ' another empty string reaches the Uri constructor.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed string makes the Uri constructor throw, so a bad URL fails
            ' in the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Typed completion args for pfpBasicRequestAsync. They wrap the base class's reply array and
    ''' expose element 0 as a string.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class pfpBasicRequestCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' Throws if the call failed (wrapping Error) or was cancelled, so Result is read
                ' only after a successful call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same shape as pfpBasicRequestCompletedEventArgs, for pfpAdministrationAsync.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class pfpAdministrationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' As above, reading Result after an error or cancellation throws instead of
                ' returning a value.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
End Namespace
