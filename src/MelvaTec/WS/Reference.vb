' Client-side SOAP proxy that sends artwork and login operations as document/literal wrapped
' requests to one fixed endpoint and turns each reply back into typed values. Every operation
' comes in three forms that build the same parameter array: a blocking call through Invoke, a
' Begin/End pair for the callback pattern, and an InvokeAsync overload pair whose completion runs
' through a lazily cached callback field into a public Completed event. A reply arrives as an
' object array: slot 0 holds the return value and, for operations with a ByRef Result, slot 1
' holds that integer. The shadowed Url and UseDefaultCredentials properties share a flag that
' decides whether moving the endpoint off a local host on a high port turns default credentials
' off.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace MelvaTec.WS
    
    ''' <summary>
    ''' The binding name and namespace here must match the service description, because every
    ''' request element and SOAP action below is qualified with that same namespace.
    ''' DebuggerStepThrough makes the debugger step over these members instead of into them, so a
    ''' breakpoint is needed to stop inside one.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="MelvaTecSoap", [Namespace]:="http://www.printshare.example/AsMelvaTec/AvailableFiles")>  _
    Public Class MelvaTec
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each of these eight callback fields starts as Nothing and is filled the first time its
        ''' XxxAsync overload runs. Later async calls reuse the same delegate, and that delegate is
        ''' how the base class's completion is routed back to the matching OnXxxOperationCompleted
        ''' method.
        ''' </summary>
        Private CheckUsernameOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AvailableArtworkOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ArtworkByLocalFilenameOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetArtworkFilenameOverrideOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MarkArtworkForDownloadOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MarkArtworkAsRetrievedOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PreviousArtworkOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ArtworkDetailsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the caller has chosen UseDefaultCredentials, or once the constructor finds the
        ''' endpoint is not local. While it is False, the Url setter may switch default credentials
        ''' off when the endpoint leaves the local host.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Sets the fixed endpoint through the shadowed Url setter and then records whether
        ''' credentials should still follow later URL changes.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' With this https address the port is 443 and the host is not localhost, so
            ' IsLocalFileSystemWebService returns False and the Else branch sets the flag to True.
            ' Later Url changes therefore never touch credentials unless the caller first targets
            ' a local host.
            Me.Url = "https://printshare.example/AsMelvaTec/MelvaTec.asmx"
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Only reached for a localhost URL on port 1024 or above. Default credentials are
                ' switched on, and the flag stays False so a later move to a non-local URL can
                ' switch them back off.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that changing the endpoint can also adjust credentials. The
        ''' getter only passes through to the base value.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the explicit-set flag stays False.
                    ' Going through Me.UseDefaultCredentials would mark the choice as the
                    ' caller's.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The base URL is assigned only after the check, because the check compares the
                ' old value with the new one.
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' Any assignment, even False, counts as the caller's choice. From then on the Url
                ' setter never changes credentials.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Each Completed event is raised on the completion path of its XxxAsync call only.
        ''' Begin/End and the blocking calls never raise these events.
        ''' </summary>
        Public Event CheckUsernameCompleted As CheckUsernameCompletedEventHandler
        
        Public Event AvailableArtworkCompleted As AvailableArtworkCompletedEventHandler
        
        Public Event ArtworkByLocalFilenameCompleted As ArtworkByLocalFilenameCompletedEventHandler
        
        Public Event SetArtworkFilenameOverrideCompleted As SetArtworkFilenameOverrideCompletedEventHandler
        
        Public Event MarkArtworkForDownloadCompleted As MarkArtworkForDownloadCompletedEventHandler
        
        Public Event MarkArtworkAsRetrievedCompleted As MarkArtworkAsRetrievedCompletedEventHandler
        
        Public Event PreviousArtworkCompleted As PreviousArtworkCompletedEventHandler
        
        Public Event ArtworkDetailsCompleted As ArtworkDetailsCompletedEventHandler
        
        ''' <summary>
        ''' The SOAP action string, the request and response namespaces, and the Wrapped literal
        ''' style decide the wire format. They must match the service, and the same pattern repeats
        ''' on every operation below.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.printshare.example/AsMelvaTec/AvailableFiles/CheckUsername", RequestNamespace:="http://www.printshare.example/AsMelvaTec/AvailableFiles", ResponseNamespace:="http://www.printshare.example/AsMelvaTec/AvailableFiles", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckUsername(ByVal Username As String, ByVal Password As String, ByRef Result As Integer) As Boolean
            ' Invoke finds this method by the name string, so the string must stay equal to the
            ' method name. The array order must also follow the parameter list, because the base
            ' class pairs values with parameters by position. Result is sent along with the inputs
            ' because it is declared ByRef.
            Dim results() As Object = Me.Invoke("CheckUsername", New Object() {Username, Password, Result})
            ' Slot 1 carries the ByRef Result back from the response; slot 0 is the Boolean return
            ' value. A missing or mistyped element makes CType throw instead of returning a
            ' default.
            Result = CType(results(1),Integer)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Result is ByVal here because Begin only sends it. The value that comes back is read in
        ''' EndCheckUsername.
        ''' </summary>
        Public Function BeginCheckUsername(ByVal Username As String, ByVal Password As String, ByVal Result As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CheckUsername", New Object() {Username, Password, Result}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must receive the IAsyncResult from BeginCheckUsername. It unpacks slots 0 and 1 the same
        ''' way the blocking call does, and a fault from the server is raised here, not in Begin.
        ''' </summary>
        Public Function EndCheckUsername(ByVal asyncResult As System.IAsyncResult, ByRef Result As Integer) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Result = CType(results(1),Integer)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' The overload without state passes Nothing as userState, so a later CancelAsync cannot
        ''' pick this call out by its state.
        ''' </summary>
        Public Overloads Sub CheckUsernameAsync(ByVal Username As String, ByVal Password As String, ByVal Result As Integer)
            Me.CheckUsernameAsync(Username, Password, Result, Nothing)
        End Sub
        
        Public Overloads Sub CheckUsernameAsync(ByVal Username As String, ByVal Password As String, ByVal Result As Integer, ByVal userState As Object)
            ' The delegate is created once per proxy instance and cached, so repeated calls do not
            ' build a new delegate each time.
            If (Me.CheckUsernameOperationCompleted Is Nothing) Then
                Me.CheckUsernameOperationCompleted = AddressOf Me.OnCheckUsernameOperationCompleted
            End If
            ' Returns at once. The base class later calls the cached callback with an
            ' InvokeCompletedEventArgs that carries results, error, cancellation and the given
            ' userState.
            Me.InvokeAsync("CheckUsername", New Object() {Username, Password, Result}, Me.CheckUsernameOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when the async call finishes. It wraps the base completion data in the
        ''' operation-specific event args and raises the public event.
        ''' </summary>
        Private Sub OnCheckUsernameOperationCompleted(ByVal arg As Object)
            ' CheckUsernameCompletedEvent is the hidden backing field VB creates for the event.
            ' When no handler is attached, the results are dropped without being cast or read.
            If (Not (Me.CheckUsernameCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The error and cancelled flags are passed through unchanged. A handler must check
                ' them before reading results, since a failed call may carry no usable result
                ' array.
                RaiseEvent CheckUsernameCompleted(Me, New CheckUsernameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes publisher and artwork credentials plus two Boolean filters and returns an array of
        ''' MelvaTecFile. The status integer arrives separately through Result.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.printshare.example/AsMelvaTec/AvailableFiles/AvailableArtwork", RequestNamespace:="http://www.printshare.example/AsMelvaTec/AvailableFiles", ResponseNamespace:="http://www.printshare.example/AsMelvaTec/AvailableFiles", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AvailableArtwork(ByVal PublisherId As String, ByVal PublisherPassword As String, ByVal ArtworkId As String, ByVal ArtworkPassword As String, ByVal ArtworkSource As String, ByVal UncollectedOnly As Boolean, ByVal SameSource As Boolean, ByRef Result As Integer) As MelvaTecFile()
            ' Eight values in declaration order. The two Booleans and Result are boxed into the
            ' object array and serialized as their own elements.
            Dim results() As Object = Me.Invoke("AvailableArtwork", New Object() {PublisherId, PublisherPassword, ArtworkId, ArtworkPassword, ArtworkSource, UncollectedOnly, SameSource, Result})
            Result = CType(results(1),Integer)
            ' Slot 0 is cast to the array type, so a response that carries no array yields Nothing
            ' rather than an empty array. Callers should test for Nothing before looping.
            Return CType(results(0),MelvaTecFile())
        End Function
        
        ''' <summary>
        ''' Same array as the blocking call. Pair it with EndAvailableArtwork to collect both the
        ''' file array and Result.
        ''' </summary>
        Public Function BeginAvailableArtwork(ByVal PublisherId As String, ByVal PublisherPassword As String, ByVal ArtworkId As String, ByVal ArtworkPassword As String, ByVal ArtworkSource As String, ByVal UncollectedOnly As Boolean, ByVal SameSource As Boolean, ByVal Result As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("AvailableArtwork", New Object() {PublisherId, PublisherPassword, ArtworkId, ArtworkPassword, ArtworkSource, UncollectedOnly, SameSource, Result}, callback, asyncState)
        End Function
        
        Public Function EndAvailableArtwork(ByVal asyncResult As System.IAsyncResult, ByRef Result As Integer) As MelvaTecFile()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Result = CType(results(1),Integer)
            Return CType(results(0),MelvaTecFile())
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState; the nine-argument overload does the work.
        ''' </summary>
        Public Overloads Sub AvailableArtworkAsync(ByVal PublisherId As String, ByVal PublisherPassword As String, ByVal ArtworkId As String, ByVal ArtworkPassword As String, ByVal ArtworkSource As String, ByVal UncollectedOnly As Boolean, ByVal SameSource As Boolean, ByVal Result As Integer)
            Me.AvailableArtworkAsync(PublisherId, PublisherPassword, ArtworkId, ArtworkPassword, ArtworkSource, UncollectedOnly, SameSource, Result, Nothing)
        End Sub
        
        ''' <summary>
        ''' Works like the other async starters. The cached callback leads to
        ''' OnAvailableArtworkOperationCompleted, which raises AvailableArtworkCompleted.
        ''' </summary>
        Public Overloads Sub AvailableArtworkAsync(ByVal PublisherId As String, ByVal PublisherPassword As String, ByVal ArtworkId As String, ByVal ArtworkPassword As String, ByVal ArtworkSource As String, ByVal UncollectedOnly As Boolean, ByVal SameSource As Boolean, ByVal Result As Integer, ByVal userState As Object)
            If (Me.AvailableArtworkOperationCompleted Is Nothing) Then
                Me.AvailableArtworkOperationCompleted = AddressOf Me.OnAvailableArtworkOperationCompleted
            End If
            Me.InvokeAsync("AvailableArtwork", New Object() {PublisherId, PublisherPassword, ArtworkId, ArtworkPassword, ArtworkSource, UncollectedOnly, SameSource, Result}, Me.AvailableArtworkOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Skips all work when nothing subscribes to AvailableArtworkCompleted; otherwise it
        ''' repackages the base completion data.
        ''' </summary>
        Private Sub OnAvailableArtworkOperationCompleted(ByVal arg As Object)
            If (Not (Me.AvailableArtworkCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AvailableArtworkCompleted(Me, New AvailableArtworkCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The action string is split over two lines and joined with &amp;. The joined text must
        ''' equal the SOAP action the service expects.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.printshare.example/AsMelvaTec/AvailableFiles/ArtworkByLocalFilenam"& _ 
            "e", RequestNamespace:="http://www.printshare.example/AsMelvaTec/AvailableFiles", ResponseNamespace:="http://www.printshare.example/AsMelvaTec/AvailableFiles", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ArtworkByLocalFilename(ByVal PublisherId As String, ByVal PublisherPassword As String, ByVal LocalFilename As String, ByRef Result As Integer) As MelvaTecFile()
            ' Looks up artwork by a local file name instead of an artwork id. The reply follows
            ' the same slot 0 array and slot 1 Result layout as AvailableArtwork.
            Dim results() As Object = Me.Invoke("ArtworkByLocalFilename", New Object() {PublisherId, PublisherPassword, LocalFilename, Result})
            Result = CType(results(1),Integer)
            Return CType(results(0),MelvaTecFile())
        End Function
        
        Public Function BeginArtworkByLocalFilename(ByVal PublisherId As String, ByVal PublisherPassword As String, ByVal LocalFilename As String, ByVal Result As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ArtworkByLocalFilename", New Object() {PublisherId, PublisherPassword, LocalFilename, Result}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Unpacks an ArtworkByLocalFilename reply begun with BeginArtworkByLocalFilename. Passing
        ''' an IAsyncResult from another operation would mismatch the slots.
        ''' </summary>
        Public Function EndArtworkByLocalFilename(ByVal asyncResult As System.IAsyncResult, ByRef Result As Integer) As MelvaTecFile()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Result = CType(results(1),Integer)
            Return CType(results(0),MelvaTecFile())
        End Function
        
        Public Overloads Sub ArtworkByLocalFilenameAsync(ByVal PublisherId As String, ByVal PublisherPassword As String, ByVal LocalFilename As String, ByVal Result As Integer)
            Me.ArtworkByLocalFilenameAsync(PublisherId, PublisherPassword, LocalFilename, Result, Nothing)
        End Sub
        
        ''' <summary>
        ''' Caches its own callback field, separate from the other operations, so completions never
        ''' cross between events.
        ''' </summary>
        Public Overloads Sub ArtworkByLocalFilenameAsync(ByVal PublisherId As String, ByVal PublisherPassword As String, ByVal LocalFilename As String, ByVal Result As Integer, ByVal userState As Object)
            If (Me.ArtworkByLocalFilenameOperationCompleted Is Nothing) Then
                Me.ArtworkByLocalFilenameOperationCompleted = AddressOf Me.OnArtworkByLocalFilenameOperationCompleted
            End If
            Me.InvokeAsync("ArtworkByLocalFilename", New Object() {PublisherId, PublisherPassword, LocalFilename, Result}, Me.ArtworkByLocalFilenameOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises ArtworkByLocalFilenameCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnArtworkByLocalFilenameOperationCompleted(ByVal arg As Object)
            If (Not (Me.ArtworkByLocalFilenameCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ArtworkByLocalFilenameCompleted(Me, New ArtworkByLocalFilenameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' An operation without a ByRef parameter, so its reply has only slot 0.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.printshare.example/AsMelvaTec/AvailableFiles/SetArtworkFilenameOve"& _ 
            "rride", RequestNamespace:="http://www.printshare.example/AsMelvaTec/AvailableFiles", ResponseNamespace:="http://www.printshare.example/AsMelvaTec/AvailableFiles", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetArtworkFilenameOverride(ByVal PublisherId As String, ByVal PublisherPassword As String, ByVal ArtworkId As String, ByVal Filename As String) As Integer
            ' Slot 0 is the only element read; the integer status comes back as the function's
            ' return value, not through a ByRef.
            Dim results() As Object = Me.Invoke("SetArtworkFilenameOverride", New Object() {PublisherId, PublisherPassword, ArtworkId, Filename})
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginSetArtworkFilenameOverride(ByVal PublisherId As String, ByVal PublisherPassword As String, ByVal ArtworkId As String, ByVal Filename As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SetArtworkFilenameOverride", New Object() {PublisherId, PublisherPassword, ArtworkId, Filename}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Reads only slot 0, in line with the blocking SetArtworkFilenameOverride.
        ''' </summary>
        Public Function EndSetArtworkFilenameOverride(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub SetArtworkFilenameOverrideAsync(ByVal PublisherId As String, ByVal PublisherPassword As String, ByVal ArtworkId As String, ByVal Filename As String)
            Me.SetArtworkFilenameOverrideAsync(PublisherId, PublisherPassword, ArtworkId, Filename, Nothing)
        End Sub
        
        ''' <summary>
        ''' The parameter array here must stay the same as in the blocking and Begin forms so the
        ''' server sees one request shape.
        ''' </summary>
        Public Overloads Sub SetArtworkFilenameOverrideAsync(ByVal PublisherId As String, ByVal PublisherPassword As String, ByVal ArtworkId As String, ByVal Filename As String, ByVal userState As Object)
            If (Me.SetArtworkFilenameOverrideOperationCompleted Is Nothing) Then
                Me.SetArtworkFilenameOverrideOperationCompleted = AddressOf Me.OnSetArtworkFilenameOverrideOperationCompleted
            End If
            Me.InvokeAsync("SetArtworkFilenameOverride", New Object() {PublisherId, PublisherPassword, ArtworkId, Filename}, Me.SetArtworkFilenameOverrideOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises SetArtworkFilenameOverrideCompleted with the base results, error, cancelled flag
        ''' and user state.
        ''' </summary>
        Private Sub OnSetArtworkFilenameOverrideOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetArtworkFilenameOverrideCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetArtworkFilenameOverrideCompleted(Me, New SetArtworkFilenameOverrideCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Another status-only operation. Its reply is a single integer in slot 0.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.printshare.example/AsMelvaTec/AvailableFiles/MarkArtworkForDownloa"& _ 
            "d", RequestNamespace:="http://www.printshare.example/AsMelvaTec/AvailableFiles", ResponseNamespace:="http://www.printshare.example/AsMelvaTec/AvailableFiles", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MarkArtworkForDownload(ByVal PublisherId As String, ByVal PublisherPassword As String, ByVal ArtworkId As String, ByVal LocalFilename As String) As Integer
            ' Sends the artwork id along with the local file name under which it is to be
            ' recorded. The server's integer reply is returned as-is.
            Dim results() As Object = Me.Invoke("MarkArtworkForDownload", New Object() {PublisherId, PublisherPassword, ArtworkId, LocalFilename})
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginMarkArtworkForDownload(ByVal PublisherId As String, ByVal PublisherPassword As String, ByVal ArtworkId As String, ByVal LocalFilename As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("MarkArtworkForDownload", New Object() {PublisherId, PublisherPassword, ArtworkId, LocalFilename}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Collects the integer from a BeginMarkArtworkForDownload call; a fault from the server is
        ''' raised here.
        ''' </summary>
        Public Function EndMarkArtworkForDownload(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub MarkArtworkForDownloadAsync(ByVal PublisherId As String, ByVal PublisherPassword As String, ByVal ArtworkId As String, ByVal LocalFilename As String)
            Me.MarkArtworkForDownloadAsync(PublisherId, PublisherPassword, ArtworkId, LocalFilename, Nothing)
        End Sub
        
        ''' <summary>
        ''' Lazily caches OnMarkArtworkForDownloadOperationCompleted as this operation's completion
        ''' callback, then starts the request.
        ''' </summary>
        Public Overloads Sub MarkArtworkForDownloadAsync(ByVal PublisherId As String, ByVal PublisherPassword As String, ByVal ArtworkId As String, ByVal LocalFilename As String, ByVal userState As Object)
            If (Me.MarkArtworkForDownloadOperationCompleted Is Nothing) Then
                Me.MarkArtworkForDownloadOperationCompleted = AddressOf Me.OnMarkArtworkForDownloadOperationCompleted
            End If
            Me.InvokeAsync("MarkArtworkForDownload", New Object() {PublisherId, PublisherPassword, ArtworkId, LocalFilename}, Me.MarkArtworkForDownloadOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards completion to MarkArtworkForDownloadCompleted handlers, if any are attached.
        ''' </summary>
        Private Sub OnMarkArtworkForDownloadOperationCompleted(ByVal arg As Object)
            If (Not (Me.MarkArtworkForDownloadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent MarkArtworkForDownloadCompleted(Me, New MarkArtworkForDownloadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The trailing &amp; "" adds nothing, so the action string ends with the operation name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.printshare.example/AsMelvaTec/AvailableFiles/MarkArtworkAsRetrieved"& _ 
            "", RequestNamespace:="http://www.printshare.example/AsMelvaTec/AvailableFiles", ResponseNamespace:="http://www.printshare.example/AsMelvaTec/AvailableFiles", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MarkArtworkAsRetrieved(ByVal PublisherId As String, ByVal PublisherPassword As String, ByVal ArtworkId As String) As Integer
            ' Takes three inputs, so the array holds three elements. The integer in slot 0 is the
            ' whole result.
            Dim results() As Object = Me.Invoke("MarkArtworkAsRetrieved", New Object() {PublisherId, PublisherPassword, ArtworkId})
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginMarkArtworkAsRetrieved(ByVal PublisherId As String, ByVal PublisherPassword As String, ByVal ArtworkId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("MarkArtworkAsRetrieved", New Object() {PublisherId, PublisherPassword, ArtworkId}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Reads the slot 0 integer from a BeginMarkArtworkAsRetrieved call.
        ''' </summary>
        Public Function EndMarkArtworkAsRetrieved(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub MarkArtworkAsRetrievedAsync(ByVal PublisherId As String, ByVal PublisherPassword As String, ByVal ArtworkId As String)
            Me.MarkArtworkAsRetrievedAsync(PublisherId, PublisherPassword, ArtworkId, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same lazy callback caching as the other operations, using
        ''' MarkArtworkAsRetrievedOperationCompleted.
        ''' </summary>
        Public Overloads Sub MarkArtworkAsRetrievedAsync(ByVal PublisherId As String, ByVal PublisherPassword As String, ByVal ArtworkId As String, ByVal userState As Object)
            If (Me.MarkArtworkAsRetrievedOperationCompleted Is Nothing) Then
                Me.MarkArtworkAsRetrievedOperationCompleted = AddressOf Me.OnMarkArtworkAsRetrievedOperationCompleted
            End If
            Me.InvokeAsync("MarkArtworkAsRetrieved", New Object() {PublisherId, PublisherPassword, ArtworkId}, Me.MarkArtworkAsRetrievedOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises MarkArtworkAsRetrievedCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnMarkArtworkAsRetrievedOperationCompleted(ByVal arg As Object)
            If (Not (Me.MarkArtworkAsRetrievedCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent MarkArtworkAsRetrievedCompleted(Me, New MarkArtworkAsRetrievedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Hours is an Integer that is sent unchanged. No range check is made here, so zero or
        ''' negative values reach the server as given.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.printshare.example/AsMelvaTec/AvailableFiles/PreviousArtwork", RequestNamespace:="http://www.printshare.example/AsMelvaTec/AvailableFiles", ResponseNamespace:="http://www.printshare.example/AsMelvaTec/AvailableFiles", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PreviousArtwork(ByVal PublisherId As String, ByVal PublisherPassword As String, ByVal Hours As Integer, ByRef Result As Integer) As MelvaTecFile()
            ' The reply layout is the same as AvailableArtwork: a MelvaTecFile array in slot 0 and
            ' Result in slot 1.
            Dim results() As Object = Me.Invoke("PreviousArtwork", New Object() {PublisherId, PublisherPassword, Hours, Result})
            Result = CType(results(1),Integer)
            Return CType(results(0),MelvaTecFile())
        End Function
        
        ''' <summary>
        ''' Hours and Result travel by value in the request. Result's new value is available only
        ''' from EndPreviousArtwork.
        ''' </summary>
        Public Function BeginPreviousArtwork(ByVal PublisherId As String, ByVal PublisherPassword As String, ByVal Hours As Integer, ByVal Result As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PreviousArtwork", New Object() {PublisherId, PublisherPassword, Hours, Result}, callback, asyncState)
        End Function
        
        Public Function EndPreviousArtwork(ByVal asyncResult As System.IAsyncResult, ByRef Result As Integer) As MelvaTecFile()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Result = CType(results(1),Integer)
            Return CType(results(0),MelvaTecFile())
        End Function
        
        Public Overloads Sub PreviousArtworkAsync(ByVal PublisherId As String, ByVal PublisherPassword As String, ByVal Hours As Integer, ByVal Result As Integer)
            Me.PreviousArtworkAsync(PublisherId, PublisherPassword, Hours, Result, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts PreviousArtwork without blocking; its completion goes through the cached
        ''' PreviousArtworkOperationCompleted delegate.
        ''' </summary>
        Public Overloads Sub PreviousArtworkAsync(ByVal PublisherId As String, ByVal PublisherPassword As String, ByVal Hours As Integer, ByVal Result As Integer, ByVal userState As Object)
            If (Me.PreviousArtworkOperationCompleted Is Nothing) Then
                Me.PreviousArtworkOperationCompleted = AddressOf Me.OnPreviousArtworkOperationCompleted
            End If
            Me.InvokeAsync("PreviousArtwork", New Object() {PublisherId, PublisherPassword, Hours, Result}, Me.PreviousArtworkOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises PreviousArtworkCompleted with the base completion data, only when there are
        ''' subscribers.
        ''' </summary>
        Private Sub OnPreviousArtworkOperationCompleted(ByVal arg As Object)
            If (Not (Me.PreviousArtworkCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PreviousArtworkCompleted(Me, New PreviousArtworkCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The only operation whose array holds ArtworkDetail elements. The XmlSerializer builds
        ''' the response from the method's declared return type.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.printshare.example/AsMelvaTec/AvailableFiles/ArtworkDetails", RequestNamespace:="http://www.printshare.example/AsMelvaTec/AvailableFiles", ResponseNamespace:="http://www.printshare.example/AsMelvaTec/AvailableFiles", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ArtworkDetails(ByVal PublisherId As String, ByVal PublisherPassword As String, ByVal ArtworkId As String, ByRef Result As Integer) As ArtworkDetail()
            ' Returns ArtworkDetail elements, not MelvaTecFile, so the cast at index 0 must
            ' stay on ArtworkDetail().
            Dim results() As Object = Me.Invoke("ArtworkDetails", New Object() {PublisherId, PublisherPassword, ArtworkId, Result})
            ' Slot 1 is read before slot 0, but both come from the same array, so the order does
            ' not affect the values.
            Result = CType(results(1),Integer)
            Return CType(results(0),ArtworkDetail())
        End Function
        
        Public Function BeginArtworkDetails(ByVal PublisherId As String, ByVal PublisherPassword As String, ByVal ArtworkId As String, ByVal Result As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ArtworkDetails", New Object() {PublisherId, PublisherPassword, ArtworkId, Result}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must use the same ArtworkDetail() cast as the blocking call. A MelvaTecFile() cast would
        ''' fail at runtime.
        ''' </summary>
        Public Function EndArtworkDetails(ByVal asyncResult As System.IAsyncResult, ByRef Result As Integer) As ArtworkDetail()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Result = CType(results(1),Integer)
            Return CType(results(0),ArtworkDetail())
        End Function
        
        Public Overloads Sub ArtworkDetailsAsync(ByVal PublisherId As String, ByVal PublisherPassword As String, ByVal ArtworkId As String, ByVal Result As Integer)
            Me.ArtworkDetailsAsync(PublisherId, PublisherPassword, ArtworkId, Result, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts ArtworkDetails and routes completion to ArtworkDetailsCompleted through its own
        ''' cached callback.
        ''' </summary>
        Public Overloads Sub ArtworkDetailsAsync(ByVal PublisherId As String, ByVal PublisherPassword As String, ByVal ArtworkId As String, ByVal Result As Integer, ByVal userState As Object)
            If (Me.ArtworkDetailsOperationCompleted Is Nothing) Then
                Me.ArtworkDetailsOperationCompleted = AddressOf Me.OnArtworkDetailsOperationCompleted
            End If
            Me.InvokeAsync("ArtworkDetails", New Object() {PublisherId, PublisherPassword, ArtworkId, Result}, Me.ArtworkDetailsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The handler receives ArtworkDetailsCompletedEventArgs built from the base results, so
        ''' its result array holds ArtworkDetail items.
        ''' </summary>
        Private Sub OnArtworkDetailsOperationCompleted(ByVal arg As Object)
            If (Not (Me.ArtworkDetailsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ArtworkDetailsCompleted(Me, New ArtworkDetailsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels pending XxxAsync calls started with this userState. Begin/End and blocking calls
        ''' are not tracked by state, so this does not stop them.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Treats a URL as local only when its host is localhost, compared without case, and its
        ''' port is 1024 or above.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing and the String.Empty reference both count as not local. This keeps a blank
            ' URL away from the Uri constructor below.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Any other string that is not an absolute URI makes the Uri constructor throw a
            ' UriFormatException. That exception goes straight out of the Url setter and the
            ' constructor.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
