' Defines the client-side pieces for eight remote artwork operations. Each operation has a
' completion delegate and an AsyncCompletedEventArgs subclass that unpacks its reply, and the
' replies carry two XML-serialized data types, MelvaTecFile and ArtworkDetail. Each event args
' object keeps the raw results array it is given, and its typed accessors cast fixed slots of that
' array, so the slot order must match the reply's parameter order. Every accessor calls
' RaiseExceptionIfNecessary first. A failed or cancelled call therefore surfaces as an exception
' when a result is read, not when the event is raised.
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
    ''' Handler signature for the completion of an asynchronous AvailableArtwork call: sender is the
    ''' client that started it and e carries the unpacked reply. The seven delegates below have the
    ''' same shape, each bound to its own event args type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub AvailableArtworkCompletedEventHandler(ByVal sender As Object, ByVal e As AvailableArtworkCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub ArtworkByLocalFilenameCompletedEventHandler(ByVal sender As Object, ByVal e As ArtworkByLocalFilenameCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub PreviousArtworkCompletedEventHandler(ByVal sender As Object, ByVal e As PreviousArtworkCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub CheckUsernameCompletedEventHandler(ByVal sender As Object, ByVal e As CheckUsernameCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub MarkArtworkForDownloadCompletedEventHandler(ByVal sender As Object, ByVal e As MarkArtworkForDownloadCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub SetArtworkFilenameOverrideCompletedEventHandler(ByVal sender As Object, ByVal e As SetArtworkFilenameOverrideCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub MarkArtworkAsRetrievedCompletedEventHandler(ByVal sender As Object, ByVal e As MarkArtworkAsRetrievedCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub ArtworkDetailsCompletedEventHandler(ByVal sender As Object, ByVal e As ArtworkDetailsCompletedEventArgs)
    
    ''' <summary>
    ''' One file entry in an artwork reply. XmlSerializer maps each public read/write property to an
    ''' element in the namespace given on XmlTypeAttribute, so renaming a property or changing that
    ''' namespace means the matching elements are no longer read and those values stay at their
    ''' defaults. The serializer creates instances through the implicit public parameterless
    ''' constructor. SerializableAttribute also allows runtime serialization of the private fields.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.melvatec.com/AsMelvaTec/AvailableFiles")>  _
    Public Class MelvaTecFile
        
        ''' <summary>
        ''' The backing fields hold the deserialized values, and the properties below only get and
        ''' set them with no checks. Whatever the reply carries passes straight through, and string
        ''' elements that are absent stay Nothing.
        ''' </summary>
        Private sourceField As String
        
        Private artworkIdField As String
        
        Private productTypeField As String
        
        Private pageBlockField As String
        
        Private previewURLField As String
        
        Private uRLField As String
        
        ''' <summary>
        ''' Date is a value type, so when the reply omits this element it stays at Date.MinValue
        ''' rather than Nothing; a test for an absent date has to compare against that value.
        ''' </summary>
        Private buildDateField As Date
        
        Private downloadDateField As Date
        
        ''' <summary>
        ''' Both flags default to False when absent, and the class does not tie them together, so
        ''' any combination of the two can arrive.
        ''' </summary>
        Private retrievedField As Boolean
        
        Private markedForRetrievalField As Boolean
        
        Private localFileNameField As String
        
        ''' <summary>
        ''' Both integers read as 0 when their elements are absent.
        ''' </summary>
        Private planNumberField As Integer
        
        Private pageNumberField As Integer
        
        Public Property Source() As String
            Get
                Return Me.sourceField
            End Get
            Set
                Me.sourceField = value
            End Set
        End Property
        
        Public Property ArtworkId() As String
            Get
                Return Me.artworkIdField
            End Get
            Set
                Me.artworkIdField = value
            End Set
        End Property
        
        Public Property ProductType() As String
            Get
                Return Me.productTypeField
            End Get
            Set
                Me.productTypeField = value
            End Set
        End Property
        
        Public Property PageBlock() As String
            Get
                Return Me.pageBlockField
            End Get
            Set
                Me.pageBlockField = value
            End Set
        End Property
        
        Public Property PreviewURL() As String
            Get
                Return Me.previewURLField
            End Get
            Set
                Me.previewURLField = value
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
        
        Public Property BuildDate() As Date
            Get
                Return Me.buildDateField
            End Get
            Set
                Me.buildDateField = value
            End Set
        End Property
        
        Public Property DownloadDate() As Date
            Get
                Return Me.downloadDateField
            End Get
            Set
                Me.downloadDateField = value
            End Set
        End Property
        
        Public Property Retrieved() As Boolean
            Get
                Return Me.retrievedField
            End Get
            Set
                Me.retrievedField = value
            End Set
        End Property
        
        Public Property MarkedForRetrieval() As Boolean
            Get
                Return Me.markedForRetrievalField
            End Get
            Set
                Me.markedForRetrievalField = value
            End Set
        End Property
        
        Public Property LocalFileName() As String
            Get
                Return Me.localFileNameField
            End Get
            Set
                Me.localFileNameField = value
            End Set
        End Property
        
        Public Property PlanNumber() As Integer
            Get
                Return Me.planNumberField
            End Get
            Set
                Me.planNumberField = value
            End Set
        End Property
        
        Public Property PageNumber() As Integer
            Get
                Return Me.pageNumberField
            End Get
            Set
                Me.pageNumberField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Completion data for AvailableArtwork. The base class stores the error, the cancellation flag
    ''' and the caller's userState; this class adds the reply values.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AvailableArtworkCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply values in reply order: slot 0 is the MelvaTecFile array and slot 1 is the Integer
        ''' read by Result. The accessors below touch it only after RaiseExceptionIfNecessary has
        ''' passed.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly builds these objects. The exception and cancelled
        ''' arguments go to AsyncCompletedEventArgs, which consults them in
        ''' RaiseExceptionIfNecessary.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' RaiseExceptionIfNecessary throws a TargetInvocationException wrapping the error when the
        ''' call failed, or an InvalidOperationException when it was cancelled, before the array is
        ''' read. Otherwise slot 0 is cast to MelvaTecFile(). The cast returns the same array
        ''' object, so changes a handler makes to it are seen by later GetResult calls on the same
        ''' args.
        ''' </summary>
        Public Function GetResult() As MelvaTecFile()
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),MelvaTecFile())
        End Function
        
        ''' <summary>
        ''' Reads slot 1, the value after the main return, with the same error check first. Under
        ''' Option Strict Off, CType turns a Nothing slot into 0 instead of throwing.
        ''' </summary>
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),Integer)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same two-slot layout as the AvailableArtwork args: slot 0 is MelvaTecFile() and slot 1 is
    ''' the Integer.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ArtworkByLocalFilenameCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public Function GetResult() As MelvaTecFile()
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),MelvaTecFile())
        End Function
        
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),Integer)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same two-slot layout again. After an error or cancellation, both accessors throw on every
    ''' read, not only the first.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PreviousArtworkCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public Function GetResult() As MelvaTecFile()
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),MelvaTecFile())
        End Function
        
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),Integer)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Here slot 0 is a Boolean. CType converts a Nothing slot to False, so a missing value reads
    ''' as False rather than raising an error.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CheckUsernameCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public Function GetResult() As Boolean
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Slot 1 holds the Integer, as in the other two-value replies.
        ''' </summary>
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),Integer)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' These replies carry only an Integer, so Result reads slot 0 here, not slot 1 as in the args
    ''' that also have GetResult. Copying an accessor between the two kinds without changing the
    ''' index reads the wrong value or throws IndexOutOfRangeException on the one-element array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class MarkArtworkForDownloadCompletedEventArgs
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
    
    ''' <summary>
    ''' Single-slot reply like MarkArtworkForDownload: Result is slot 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SetArtworkFilenameOverrideCompletedEventArgs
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
    
    ''' <summary>
    ''' Single-slot reply as well, so Result again reads slot 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class MarkArtworkAsRetrievedCompletedEventArgs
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
    
    ''' <summary>
    ''' Slot 0 is an ArtworkDetail array rather than MelvaTecFile, and slot 1 is the Integer.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ArtworkDetailsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Casts to ArtworkDetail(), so a reply deserialized into any other array type fails here
        ''' with an InvalidCastException.
        ''' </summary>
        Public Function GetResult() As ArtworkDetail()
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),ArtworkDetail())
        End Function
        
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),Integer)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Description/value pair returned by ArtworkDetails. It is serialized the same way as
    ''' MelvaTecFile and in the same XML namespace, and both types must keep that namespace to match
    ''' the reply. Important reads False when absent, and the strings stay Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.melvatec.com/AsMelvaTec/AvailableFiles")>  _
    Public Class ArtworkDetail
        
        Private descriptionField As String
        
        Private valueField As String
        
        Private importantField As Boolean
        
        Public Property Description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
        
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
        
        Public Property Important() As Boolean
            Get
                Return Me.importantField
            End Get
            Set
                Me.importantField = value
            End Set
        End Property
    End Class
End Namespace
