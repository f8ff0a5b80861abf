' Wraps a remote SOAP web service so the application can call six operations either blocking or
' asynchronously. Each blocking method passes its operation name and an argument array to the base
' class Invoke, then casts the first element of the returned array to the result type. Each Async
' method caches a callback delegate the first time it runs and passes it to InvokeAsync. That
' callback repackages the base InvokeCompletedEventArgs into an operation-specific args class and
' raises the matching Completed event. The endpoint comes from application settings, and a flag
' shared by the constructor, Url and UseDefaultCredentials decides whether default credentials
' follow the URL between a local port and another host.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace TormeRixWebService

    ''' <summary>
    ''' SOAP client for the TormeRix service. Every operation has a blocking form and an Async form
    ''' whose result arrives through a matching Completed event.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="TormeRixWebServiceSoap", [Namespace]:="https://www.TormeRix.com")>  _
    Public Class TormeRixWebService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Cached completion callback for GetAdHashAsync. It stays Nothing until the first
        ''' GetAdHashAsync call creates it, and that same delegate is reused for every later call;
        ''' the five callback fields below follow the same pattern for their operations.
        ''' </summary>
        Private GetAdHashOperationCompleted As System.Threading.SendOrPostCallback

        Private UpdateAdOperationCompleted As System.Threading.SendOrPostCallback

        Private GetVer2AdHashOperationCompleted As System.Threading.SendOrPostCallback

        Private UpdateVer2AdOperationCompleted As System.Threading.SendOrPostCallback

        Private InsertFeedbackOperationCompleted As System.Threading.SendOrPostCallback

        Private CheckVersionOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' True once credentials should no longer follow the URL. It is set whenever the caller
        ''' assigns UseDefaultCredentials, and set in the constructor when the starting URL is not
        ''' local; while it is False, the Url setter may switch default credentials off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        Public Sub New()
            MyBase.New
            ' The endpoint is read from application settings, so every new client starts at
            ' whatever address the setting holds.
            Me.Url = My.MySettings.Default.FileBarricader_2006_TormeRixWebService_TormeRixWebService
            ' A local URL (localhost on port 1024 or above) gets default credentials switched on,
            ' and the flag stays False so a later move to a non-local URL switches them off again.
            ' For any other URL the flag is set True, which stops later Url changes from touching
            ' credentials.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub

        ''' <summary>
        ''' Shadows the base Url so that assigning an address can also adjust credentials.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Only the automatic case is undone: credentials switched on by the constructor
                ' for a local address are switched off when the new address is not local. Example:
                ' a client starting at localhost port 8080 that is given a remote host has them
                ' turned off, but if the caller had set UseDefaultCredentials itself, nothing
                ' changes.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes MyBase directly so the flag stays False, which the shadowing
                    ' UseDefaultCredentials setter would not do.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The test above reads MyBase.Url before this assignment, so it compares the old
                ' address with the new one.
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

        ''' <summary>
        ''' Raised from OnGetAdHashOperationCompleted; if no handler is attached when the call
        ''' finishes, the result is dropped. The other Completed events behave the same way for
        ''' their operations.
        ''' </summary>
        Public Event GetAdHashCompleted As GetAdHashCompletedEventHandler

        Public Event UpdateAdCompleted As UpdateAdCompletedEventHandler

        Public Event GetVer2AdHashCompleted As GetVer2AdHashCompletedEventHandler

        Public Event UpdateVer2AdCompleted As UpdateVer2AdCompletedEventHandler

        Public Event InsertFeedbackCompleted As InsertFeedbackCompletedEventHandler

        Public Event CheckVersionCompleted As CheckVersionCompletedEventHandler

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.TormeRix.com/GetAdHash", RequestNamespace:="https://www.TormeRix.com", ResponseNamespace:="https://www.TormeRix.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAdHash() As String
            ' New Object(-1) {} is an empty array, because the operation takes no parameters.
            ' Invoke blocks until the response is read, and a transport failure or SOAP fault is
            ' thrown from here rather than returned.
            Dim results() As Object = Me.Invoke("GetAdHash", New Object(-1) {})
            ' The return value is the first element of the results; a Nothing element casts to
            ' Nothing.
            Return CType(results(0),String)
        End Function

        Public Overloads Sub GetAdHashAsync()
            ' Passes Nothing as userState, so the Completed event carries no caller token.
            Me.GetAdHashAsync(Nothing)
        End Sub

        Public Overloads Sub GetAdHashAsync(ByVal userState As Object)
            ' The delegate is created once and kept, so repeated async calls reuse one callback.
            If (Me.GetAdHashOperationCompleted Is Nothing) Then
                Me.GetAdHashOperationCompleted = AddressOf Me.OnGetAdHashOperationCompleted
            End If
            ' Returns at once; the outcome, including an error or cancellation, arrives only
            ' through OnGetAdHashOperationCompleted.
            Me.InvokeAsync("GetAdHash", New Object(-1) {}, Me.GetAdHashOperationCompleted, userState)
        End Sub

        Private Sub OnGetAdHashOperationCompleted(ByVal arg As Object)
            ' GetAdHashCompletedEvent is the hidden delegate field behind the GetAdHashCompleted
            ' event; checking it skips building event args when nobody listens.
            If (Not (Me.GetAdHashCompletedEvent) Is Nothing) Then
                ' The base class hands this callback an InvokeCompletedEventArgs typed as Object,
                ' so the cast recovers that type.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are copied into the typed args, whose
                ' Result property throws if Error is set or Cancelled is true.
                RaiseEvent GetAdHashCompleted(Me, New GetAdHashCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.TormeRix.com/UpdateAd", RequestNamespace:="https://www.TormeRix.com", ResponseNamespace:="https://www.TormeRix.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateAd() As String
            ' Same shape as GetAdHash: no parameters, and a String read from the first result
            ' element.
            Dim results() As Object = Me.Invoke("UpdateAd", New Object(-1) {})
            Return CType(results(0),String)
        End Function

        Public Overloads Sub UpdateAdAsync()
            Me.UpdateAdAsync(Nothing)
        End Sub

        Public Overloads Sub UpdateAdAsync(ByVal userState As Object)
            If (Me.UpdateAdOperationCompleted Is Nothing) Then
                Me.UpdateAdOperationCompleted = AddressOf Me.OnUpdateAdOperationCompleted
            End If
            Me.InvokeAsync("UpdateAd", New Object(-1) {}, Me.UpdateAdOperationCompleted, userState)
        End Sub

        Private Sub OnUpdateAdOperationCompleted(ByVal arg As Object)
            If (Not (Me.UpdateAdCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UpdateAdCompleted(Me, New UpdateAdCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.TormeRix.com/GetVer2AdHash", RequestNamespace:="https://www.TormeRix.com", ResponseNamespace:="https://www.TormeRix.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetVer2AdHash() As String
            ' Same shape as GetAdHash, sent under the GetVer2AdHash operation name.
            Dim results() As Object = Me.Invoke("GetVer2AdHash", New Object(-1) {})
            Return CType(results(0),String)
        End Function

        Public Overloads Sub GetVer2AdHashAsync()
            Me.GetVer2AdHashAsync(Nothing)
        End Sub

        Public Overloads Sub GetVer2AdHashAsync(ByVal userState As Object)
            If (Me.GetVer2AdHashOperationCompleted Is Nothing) Then
                Me.GetVer2AdHashOperationCompleted = AddressOf Me.OnGetVer2AdHashOperationCompleted
            End If
            Me.InvokeAsync("GetVer2AdHash", New Object(-1) {}, Me.GetVer2AdHashOperationCompleted, userState)
        End Sub

        Private Sub OnGetVer2AdHashOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetVer2AdHashCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetVer2AdHashCompleted(Me, New GetVer2AdHashCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.TormeRix.com/UpdateVer2Ad", RequestNamespace:="https://www.TormeRix.com", ResponseNamespace:="https://www.TormeRix.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateVer2Ad() As String
            ' Same shape again: no parameters, with the String result taken from element 0.
            Dim results() As Object = Me.Invoke("UpdateVer2Ad", New Object(-1) {})
            Return CType(results(0),String)
        End Function

        Public Overloads Sub UpdateVer2AdAsync()
            Me.UpdateVer2AdAsync(Nothing)
        End Sub

        Public Overloads Sub UpdateVer2AdAsync(ByVal userState As Object)
            If (Me.UpdateVer2AdOperationCompleted Is Nothing) Then
                Me.UpdateVer2AdOperationCompleted = AddressOf Me.OnUpdateVer2AdOperationCompleted
            End If
            Me.InvokeAsync("UpdateVer2Ad", New Object(-1) {}, Me.UpdateVer2AdOperationCompleted, userState)
        End Sub

        Private Sub OnUpdateVer2AdOperationCompleted(ByVal arg As Object)
            If (Not (Me.UpdateVer2AdCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UpdateVer2AdCompleted(Me, New UpdateVer2AdCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.TormeRix.com/InsertFeedback", RequestNamespace:="https://www.TormeRix.com", ResponseNamespace:="https://www.TormeRix.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InsertFeedback(ByVal FeedbackDate As Date, ByVal FeedbackApp As String, ByVal FeedbackEmail As String, ByVal FeedbackContact As Boolean, ByVal FeedbackText As String) As Boolean
            ' The array order must match the service method's parameter order, because Invoke maps
            ' the elements to request parameters by position; the Date and Boolean values are
            ' boxed into the Object array.
            Dim results() As Object = Me.Invoke("InsertFeedback", New Object() {FeedbackDate, FeedbackApp, FeedbackEmail, FeedbackContact, FeedbackText})
            ' In Visual Basic, CType of a Nothing element to Boolean gives False, so a missing
            ' value comes back as False.
            Return CType(results(0),Boolean)
        End Function

        Public Overloads Sub InsertFeedbackAsync(ByVal FeedbackDate As Date, ByVal FeedbackApp As String, ByVal FeedbackEmail As String, ByVal FeedbackContact As Boolean, ByVal FeedbackText As String)
            Me.InsertFeedbackAsync(FeedbackDate, FeedbackApp, FeedbackEmail, FeedbackContact, FeedbackText, Nothing)
        End Sub

        Public Overloads Sub InsertFeedbackAsync(ByVal FeedbackDate As Date, ByVal FeedbackApp As String, ByVal FeedbackEmail As String, ByVal FeedbackContact As Boolean, ByVal FeedbackText As String, ByVal userState As Object)
            If (Me.InsertFeedbackOperationCompleted Is Nothing) Then
                Me.InsertFeedbackOperationCompleted = AddressOf Me.OnInsertFeedbackOperationCompleted
            End If
            ' The argument values are placed in a new array when this runs, so the request uses
            ' the values as they were at the time of the call.
            Me.InvokeAsync("InsertFeedback", New Object() {FeedbackDate, FeedbackApp, FeedbackEmail, FeedbackContact, FeedbackText}, Me.InsertFeedbackOperationCompleted, userState)
        End Sub

        Private Sub OnInsertFeedbackOperationCompleted(ByVal arg As Object)
            If (Not (Me.InsertFeedbackCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent InsertFeedbackCompleted(Me, New InsertFeedbackCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.TormeRix.com/CheckVersion", RequestNamespace:="https://www.TormeRix.com", ResponseNamespace:="https://www.TormeRix.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckVersion(ByVal productName As String, ByVal currentVersion As String) As String
            ' productName and currentVersion are sent as two positional parameters in this order.
            Dim results() As Object = Me.Invoke("CheckVersion", New Object() {productName, currentVersion})
            Return CType(results(0),String)
        End Function

        Public Overloads Sub CheckVersionAsync(ByVal productName As String, ByVal currentVersion As String)
            Me.CheckVersionAsync(productName, currentVersion, Nothing)
        End Sub

        Public Overloads Sub CheckVersionAsync(ByVal productName As String, ByVal currentVersion As String, ByVal userState As Object)
            If (Me.CheckVersionOperationCompleted Is Nothing) Then
                Me.CheckVersionOperationCompleted = AddressOf Me.OnCheckVersionOperationCompleted
            End If
            ' The userState given here comes back in CheckVersionCompletedEventArgs and is the
            ' token CancelAsync uses to pick this call.
            Me.InvokeAsync("CheckVersion", New Object() {productName, currentVersion}, Me.CheckVersionOperationCompleted, userState)
        End Sub

        Private Sub OnCheckVersionOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckVersionCompleted(Me, New CheckVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Shadows the base method without changing its behaviour; the pending call started with
        ''' this userState is cancelled, and its Completed event reports Cancelled as True.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub

        ''' <summary>
        ''' Decides whether an address counts as a local endpoint: the host must equal localhost in
        ''' an ordinal, case-insensitive comparison, and the port must be 1024 or higher.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A missing address counts as not local, so the constructor then marks credentials as
            ' explicitly chosen.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed address makes the Uri constructor throw UriFormatException,
            ' which reaches the caller of the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Example: localhost on port 8080 gives True. localhost on the default HTTP port 80
            ' gives False because the port is below 1024, and a numeric loopback address on port
            ' 8080 gives False because the host text differs.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class

    ''' <summary>
    ''' Typed completion args for GetAdHashAsync, holding the raw results array from the base class
    ''' and exposing its first element as a String.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetAdHashCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Raw response values as handed over by the callback; element 0 is the operation's return
        ''' value.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                ' Throws before the array is read, with a TargetInvocationException wrapping Error
                ' when the call failed or an InvalidOperationException when it was cancelled. So
                ' results(0) is read only after success.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Same structure as GetAdHashCompletedEventArgs, for UpdateAdAsync.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UpdateAdCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Same structure as GetAdHashCompletedEventArgs, for GetVer2AdHashAsync.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetVer2AdHashCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Same structure as GetAdHashCompletedEventArgs, for UpdateVer2AdAsync.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UpdateVer2AdCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion args for InsertFeedbackAsync; unlike the others, its Result is a Boolean.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class InsertFeedbackCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing element converts to False here, matching the blocking InsertFeedback.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion args for CheckVersionAsync, with a String Result taken from element 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CheckVersionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler signature for GetAdHashCompleted. sender is the client instance that raised the
    ''' event, and the five delegates below follow the same pattern for their operations.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetAdHashCompletedEventHandler(ByVal sender As Object, ByVal e As GetAdHashCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub UpdateAdCompletedEventHandler(ByVal sender As Object, ByVal e As UpdateAdCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetVer2AdHashCompletedEventHandler(ByVal sender As Object, ByVal e As GetVer2AdHashCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub UpdateVer2AdCompletedEventHandler(ByVal sender As Object, ByVal e As UpdateVer2AdCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub InsertFeedbackCompletedEventHandler(ByVal sender As Object, ByVal e As InsertFeedbackCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub CheckVersionCompletedEventHandler(ByVal sender As Object, ByVal e As CheckVersionCompletedEventArgs)

End Namespace
