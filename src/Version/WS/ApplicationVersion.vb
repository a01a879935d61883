' Calls a remote application-version service over SOAP to ask whether an application version is
' valid and which newer versions exist. ApplicationVersion offers each of its two operations as a
' blocking call, a Begin/End pair and an event-based Async method whose completion raises a
' matching event. The blocking methods and the event args read the same results array: slot 0
' holds the Integer return value and, for NewVersions, slot 1 holds the Version array. The
' constructor, Url and UseDefaultCredentials share a flag that decides whether default credentials
' are switched off when the URL moves away from a localhost endpoint.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Version.WS
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ApplicationVersionSoap", [Namespace]:="http://www.jalrato.com.au/CoApplicationVersion/ApplicationVersion")>  _
    Public Class ApplicationVersion
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each callback is created on the first async call of its operation and reused by every
        ''' later one.
        ''' </summary>
        Private IsValidVersionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private NewVersionsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once UseDefaultCredentials has been written through this class, or once the
        ''' constructor found the URL not local. While it is False, moving Url from a localhost
        ''' endpoint to a non-local one turns default credentials back off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' The fixed endpoint is http with no port given, so its port is 80, below 1024.
        ''' IsLocalFileSystemWebService therefore returns False, the else branch runs, and the flag
        ''' becomes True, so later Url changes leave credentials alone.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = "http://www.jalrato.com.au/CoApplicationVersion/ApplicationVersion.asmx"
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' The setter call on the line above goes through the shadowed property, which sets
                ' the flag to True, so this reset must come after it for the local case to stay
                ' non-explicit.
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
                ' The test uses the old URL, read before the new value is stored. Example: the old
                ' URL has host localhost and port 8080, nobody has set UseDefaultCredentials, and
                ' the new host is another machine, so default credentials are turned off. It
                ' writes MyBase directly so the flag stays False. When the first two tests pass, a
                ' new value that isn't an absolute URI makes the Uri constructor throw and the URL
                ' stays unchanged.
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
                ' Any write, even of the current value, marks the choice as explicit, and after
                ' that Url changes no longer alter it.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        Public Event IsValidVersionCompleted As IsValidVersionCompletedEventHandler
        
        Public Event NewVersionsCompleted As NewVersionsCompletedEventHandler
        
        ''' <summary>
        ''' Invoke finds the SOAP action and namespaces in this attribute on the method named by the
        ''' string, so the string must keep matching the method name. The call blocks until the
        ''' reply arrives, and faults or transport errors come back as exceptions.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.jalrato.com.au/CoApplicationVersion/ApplicationVersion/IsV"& _ 
            "alidVersion", RequestNamespace:="http://www.jalrato.com.au/CoApplicationVersion/ApplicationVersion", ResponseNamespace:="http://www.jalrato.com.au/CoApplicationVersion/ApplicationVersion", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IsValidVersion(ByVal AppName As String, ByVal AppVersion As Integer) As Integer
            Dim results() As Object = Me.Invoke("IsValidVersion", New Object() {AppName, AppVersion})
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Starts the same request without blocking. EndIsValidVersion must be called with the
        ''' returned IAsyncResult to get the value or the exception.
        ''' </summary>
        Public Function BeginIsValidVersion(ByVal AppName As String, ByVal AppVersion As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("IsValidVersion", New Object() {AppName, AppVersion}, callback, asyncState)
        End Function
        
        Public Function EndIsValidVersion(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState. Use the other overload with a distinct userState to tell
        ''' concurrent calls apart in the event and to cancel one of them.
        ''' </summary>
        Public Overloads Sub IsValidVersionAsync(ByVal AppName As String, ByVal AppVersion As Integer)
            Me.IsValidVersionAsync(AppName, AppVersion, Nothing)
        End Sub
        
        ''' <summary>
        ''' InvokeAsync returns at once. When the reply arrives, the cached callback runs
        ''' OnIsValidVersionOperationCompleted with an InvokeCompletedEventArgs.
        ''' </summary>
        Public Overloads Sub IsValidVersionAsync(ByVal AppName As String, ByVal AppVersion As Integer, ByVal userState As Object)
            If (Me.IsValidVersionOperationCompleted Is Nothing) Then
                Me.IsValidVersionOperationCompleted = AddressOf Me.OnIsValidVersionOperationCompleted
            End If
            Me.InvokeAsync("IsValidVersion", New Object() {AppName, AppVersion}, Me.IsValidVersionOperationCompleted, userState)
        End Sub
        
        Private Sub OnIsValidVersionOperationCompleted(ByVal arg As Object)
            ' IsValidVersionCompletedEvent is the event's backing delegate. With no handler
            ' attached, the reply and any error are dropped; otherwise they are wrapped in
            ' IsValidVersionCompletedEventArgs, whose Result rethrows the error.
            If (Not (Me.IsValidVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent IsValidVersionCompleted(Me, New IsValidVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Versions is sent with the request and then replaced by slot 1 of the reply, so the
        ''' caller's variable ends up holding the array the service returned, Nothing included. Slot
        ''' 0 is the Integer return value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.jalrato.com.au/CoApplicationVersion/ApplicationVersion/NewVe"& _ 
            "rsions", RequestNamespace:="http://www.jalrato.com.au/CoApplicationVersion/ApplicationVersion", ResponseNamespace:="http://www.jalrato.com.au/CoApplicationVersion/ApplicationVersion", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function NewVersions(ByVal AppName As String, ByVal AppVersion As Integer, ByRef Versions() As Version) As Integer
            Dim results() As Object = Me.Invoke("NewVersions", New Object() {AppName, AppVersion, Versions})
            Versions = CType(results(1),Version())
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Versions is passed ByVal here; the returned array is only available through the ByRef
        ''' parameter of EndNewVersions.
        ''' </summary>
        Public Function BeginNewVersions(ByVal AppName As String, ByVal AppVersion As Integer, ByVal Versions() As Version, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("NewVersions", New Object() {AppName, AppVersion, Versions}, callback, asyncState)
        End Function
        
        Public Function EndNewVersions(ByVal asyncResult As System.IAsyncResult, ByRef Versions() As Version) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Versions = CType(results(1),Version())
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub NewVersionsAsync(ByVal AppName As String, ByVal AppVersion As Integer, ByVal Versions() As Version)
            Me.NewVersionsAsync(AppName, AppVersion, Versions, Nothing)
        End Sub
        
        ''' <summary>
        ''' Versions is sent but cannot be written back, so handlers read the returned array from
        ''' NewVersionsCompletedEventArgs.Versions.
        ''' </summary>
        Public Overloads Sub NewVersionsAsync(ByVal AppName As String, ByVal AppVersion As Integer, ByVal Versions() As Version, ByVal userState As Object)
            If (Me.NewVersionsOperationCompleted Is Nothing) Then
                Me.NewVersionsOperationCompleted = AddressOf Me.OnNewVersionsOperationCompleted
            End If
            Me.InvokeAsync("NewVersions", New Object() {AppName, AppVersion, Versions}, Me.NewVersionsOperationCompleted, userState)
        End Sub
        
        Private Sub OnNewVersionsOperationCompleted(ByVal arg As Object)
            ' Raises the event only when a handler is attached, passing the whole results array so
            ' that both the Integer and the Versions slot reach the args.
            If (Not (Me.NewVersionsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent NewVersionsCompleted(Me, New NewVersionsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending Async call started with this userState. Its event then reports
        ''' Cancelled, and reading Result or Versions throws InvalidOperationException.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Returns True only for an absolute URI whose host is localhost in any letter case and
        ''' whose port is 1024 or higher; Nothing returns False. Example: host localhost on port
        ''' 8080 gives True, and host localhost on port 80 gives False.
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
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub IsValidVersionCompletedEventHandler(ByVal sender As Object, ByVal e As IsValidVersionCompletedEventArgs)
    
    ''' <summary>
    ''' Single-slot reply: Result is slot 0 and is read only after RaiseExceptionIfNecessary passes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IsValidVersionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub NewVersionsCompletedEventHandler(ByVal sender As Object, ByVal e As NewVersionsCompletedEventArgs)
    
    ''' <summary>
    ''' Two-slot layout matching the blocking NewVersions: slot 0 is the Integer and slot 1 is the
    ''' Version array, both guarded by the same error check.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class NewVersionsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Integer)
            End Get
        End Property
        
        Public ReadOnly Property Versions() As Version()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),Version())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' One entry in the NewVersions reply, read by XmlSerializer into its public read/write
    ''' properties in the namespace on XmlTypeAttribute. Inside this namespace, Version names this
    ''' class rather than System.Version, which Imports System also brings in, and the casts above
    ''' rely on that. ReleaseDate and ValidUntil stay at Date.MinValue when absent, and the strings
    ''' stay Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.jalrato.com.au/CoApplicationVersion/ApplicationVersion")>  _
    Public Class Version
        
        Private nameField As String
        
        Private releaseNoteField As String
        
        Private releaseDateField As Date
        
        Private validUntilField As Date
        
        Private uRLField As String
        
        Private localFilenameField As String
        
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        Public Property ReleaseNote() As String
            Get
                Return Me.releaseNoteField
            End Get
            Set
                Me.releaseNoteField = value
            End Set
        End Property
        
        Public Property ReleaseDate() As Date
            Get
                Return Me.releaseDateField
            End Get
            Set
                Me.releaseDateField = value
            End Set
        End Property
        
        Public Property ValidUntil() As Date
            Get
                Return Me.validUntilField
            End Get
            Set
                Me.validUntilField = value
            End Set
        End Property
        
        Public Property URL() As String
            Get
                Return Me.uRLField
            End Get
            Set
                Me.uRLField = value
            End Set
        End Property
        
        Public Property LocalFilename() As String
            Get
                Return Me.localFilenameField
            End Get
            Set
                Me.localFilenameField = value
            End Set
        End Property
    End Class
    
End Namespace
