' Completion callbacks for asynchronous rating and accessorial calls. Each operation pairs a
' delegate in the (sender, e) event shape with an AsyncCompletedEventArgs subclass that carries
' the reply. The code that finishes a call builds the args from the array of returned values plus
' any error, the cancel flag and the caller state, then raises the event through the matching
' delegate. Handlers read typed values from Result, and two operations also expose a second
' property. Every read first rethrows a stored failure, so a handler should check Error or
' Cancelled before touching results.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

''' <summary>
''' A handler must match this signature to receive RateQuote completion; e carries the outcome and
''' sender is whatever object the raising code passes.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.79.0")> _
Public Delegate Sub RateQuoteCompletedEventHandler(ByVal sender As Object, ByVal e As RateQuoteCompletedEventArgs)

''' <summary>
''' DebuggerStepThrough makes the debugger step over these members, so break inside a handler to
''' inspect a result.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.79.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class RateQuoteCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    ''' <summary>
    ''' Raw values from the call in reply order; element 0 is the return value read by Result, and
    ''' the array reference is stored as given.
    ''' </summary>
    Private results() As Object

    ''' <summary>
    ''' Friend, so only code in this assembly can create the args; exception, cancelled and
    ''' userState go to the base class, which exposes them as Error, Cancelled and UserState.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    Public ReadOnly Property Result() As RatingResults()
        Get
            ' Throws before any cast if the call failed or was cancelled: a stored exception
            ' surfaces wrapped in a TargetInvocationException, and cancellation raises
            ' InvalidOperationException.
            Me.RaiseExceptionIfNecessary()
            ' CType yields Nothing if element 0 is Nothing and throws InvalidCastException if it
            ' holds another type; an empty array gives IndexOutOfRangeException.
            Return CType(Me.results(0), RatingResults())
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.79.0")> _
Public Delegate Sub RateQuoteXMLCompletedEventHandler(ByVal sender As Object, ByVal e As RateQuoteXMLCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.79.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class RateQuoteXMLCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    ''' <summary>
    ''' Same layout as in RateQuoteCompletedEventArgs, but element 0 must hold a dsEVDARIARating.
    ''' </summary>
    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    Public ReadOnly Property Result() As dsEVDARIARating
        Get
            Me.RaiseExceptionIfNecessary()
            ' If the stored element is a different type, the InvalidCastException is thrown here
            ' in the handler, not where the call completed.
            Return CType(Me.results(0), dsEVDARIARating)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.79.0")> _
Public Delegate Sub RateQuoteDirectionCompletedEventHandler(ByVal sender As Object, ByVal e As RateQuoteDirectionCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.79.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class RateQuoteDirectionCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    ''' <summary>
    ''' RateQuoteDirection yields the same RatingResults array type as RateQuote, so handler code
    ''' can share logic between the two.
    ''' </summary>
    Public ReadOnly Property Result() As RatingResults()
        Get
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(0), RatingResults())
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.79.0")> _
Public Delegate Sub RateQuoteMultiModeCompletedEventHandler(ByVal sender As Object, ByVal e As RateQuoteMultiModeCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.79.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class RateQuoteMultiModeCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    ''' <summary>
    ''' Holds two values: element 0 for Result and element 1 for adsLMIMMRating, both cast to
    ''' dsLMIMMRating.
    ''' </summary>
    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    Public ReadOnly Property Result() As dsLMIMMRating
        Get
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(0), dsLMIMMRating)
        End Get
    End Property

    Public ReadOnly Property adsLMIMMRating() As dsLMIMMRating
        Get
            Me.RaiseExceptionIfNecessary()
            ' Reads the second element, so the array must hold at least two items; with only one,
            ' this throws IndexOutOfRangeException even though Result works. It applies the same
            ' error check as Result first.
            Return CType(Me.results(1), dsLMIMMRating)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.79.0")> _
Public Delegate Sub RateQuoteAccessorialsCompletedEventHandler(ByVal sender As Object, ByVal e As RateQuoteAccessorialsCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.79.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class RateQuoteAccessorialsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    ''' <summary>
    ''' As in the multi-mode args, element 0 backs Result and element 1 backs adsNFSRating, both as
    ''' dsNFSAccessorialRating.
    ''' </summary>
    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    Public ReadOnly Property Result() As dsNFSAccessorialRating
        Get
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(0), dsNFSAccessorialRating)
        End Get
    End Property

    Public ReadOnly Property adsNFSRating() As dsNFSAccessorialRating
        Get
            Me.RaiseExceptionIfNecessary()
            ' Needs at least two elements in results; with fewer it throws
            ' IndexOutOfRangeException after the error check passes.
            Return CType(Me.results(1), dsNFSAccessorialRating)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.79.0")> _
Public Delegate Sub GetInputDocumentXMLCompletedEventHandler(ByVal sender As Object, ByVal e As GetInputDocumentXMLCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.79.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class GetInputDocumentXMLCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    ''' <summary>
    ''' GetInputDocumentXML returns the same dsEVDARIARating type as RateQuoteXML and
    ''' GetAccessorialsXML.
    ''' </summary>
    Public ReadOnly Property Result() As dsEVDARIARating
        Get
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(0), dsEVDARIARating)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.79.0")> _
Public Delegate Sub GetAccessorialsCompletedEventHandler(ByVal sender As Object, ByVal e As GetAccessorialsCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.79.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class GetAccessorialsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    Public ReadOnly Property Result() As Accessorials()
        Get
            Me.RaiseExceptionIfNecessary()
            ' Result is an Accessorials array; a Nothing element gives Nothing rather than an
            ' empty array, so handlers must test for it.
            Return CType(Me.results(0), Accessorials())
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.79.0")> _
Public Delegate Sub GetAccessorialsXMLCompletedEventHandler(ByVal sender As Object, ByVal e As GetAccessorialsXMLCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.79.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class GetAccessorialsXMLCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    Public ReadOnly Property Result() As dsEVDARIARating
        Get
            Me.RaiseExceptionIfNecessary()
            ' Cancellation is checked before the cast here too, so a cancelled call never reaches
            ' element 0.
            Return CType(Me.results(0), dsEVDARIARating)
        End Get
    End Property
End Class
