' Wraps a remote SOAP rating service as a client class. Each blocking method sends a named
' operation and its arguments through the base Invoke, then casts the first returned element to
' the declared type. Each Async pair starts the same operation through InvokeAsync and reports
' back through an event. The asynchronous path runs caller, XxxAsync overload, InvokeAsync, cached
' SendOrPostCallback, OnXxxOperationCompleted, RaiseEvent; each callback is created on first use
' and shared by every later call of that operation. The endpoint address comes from application
' settings at construction. The Url and UseDefaultCredentials properties share one flag that
' decides whether default credentials are dropped when the address leaves a localhost high port.
Option Strict On
Option Explicit On



''' <summary>
''' The SOAP action and the request and response namespaces in each method's attribute are what is
''' sent on the wire, so any change to an operation must keep them in step with the service
''' description. DebuggerStepThrough keeps the debugger from stepping into these members.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.79.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="RateUtilitySoap", [Namespace]:="http://tempuri.org/EVDARIAClientServices/EVDARIAClientServices")>  _
Public Class RateUtility
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    ''' <summary>
    ''' There is one completion callback field per asynchronous operation. Each stays Nothing until
    ''' that operation's first Async call, and is then reused, so repeated calls do not allocate new
    ''' delegates.
    ''' </summary>
    Private RateQuoteOperationCompleted As System.Threading.SendOrPostCallback
    
    Private RateQuoteXMLOperationCompleted As System.Threading.SendOrPostCallback
    
    Private RateQuoteDirectionOperationCompleted As System.Threading.SendOrPostCallback
    
    Private RateQuoteMultiModeOperationCompleted As System.Threading.SendOrPostCallback
    
    Private RateQuoteAccessorialsOperationCompleted As System.Threading.SendOrPostCallback
    
    Private GetInputDocumentXMLOperationCompleted As System.Threading.SendOrPostCallback
    
    Private GetAccessorialsOperationCompleted As System.Threading.SendOrPostCallback
    
    Private GetAccessorialsXMLOperationCompleted As System.Threading.SendOrPostCallback
    
    ''' <summary>
    ''' True once the credential setting counts as decided, either by the caller or by the
    ''' constructor for a non-local address. While it is False, the Url setter may turn default
    ''' credentials off by itself when the address leaves a local one.
    ''' </summary>
    Private useDefaultCredentialsSetExplicitly As Boolean
    
    Public Sub New()
        MyBase.New
        ' Assigning through Me.Url runs the shadowed setter. Its credential check only acts when
        ' the base URL is already local, so this first assignment just stores the settings value
        ' unless the base address already looks local.
        Me.Url = My.MySettings.Default.evdaria_wsEVDARIA_RateUtility
        If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
            ' Setting through the shadowed property also sets the explicit flag to True. That is
            ' why the next line must run afterwards to clear it: default credentials here are an
            ' automatic choice, not the caller's.
            Me.UseDefaultCredentials = true
            Me.useDefaultCredentialsSetExplicitly = false
        Else
            ' A non-local starting address marks the credential setting as already decided. Later
            ' Url changes therefore never switch default credentials off on their own.
            Me.useDefaultCredentialsSetExplicitly = true
        End If
    End Sub
    
    Public Shadows Property Url() As String
        Get
            Return MyBase.Url
        End Get
        Set
            ' All three conditions must hold: the old address is localhost on port 1024 or above,
            ' the caller never set credentials, and the new address is not such a localhost.
            ' Example: moving from localhost:8080 to a remote host turns default credentials off,
            ' while moving from localhost:8080 to localhost:9090 leaves them as they were.
            If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                        AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                        AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                ' Writes the base property directly rather than the shadowed one, so the explicit
                ' flag stays False.
                MyBase.UseDefaultCredentials = false
            End If
            ' The address is stored only after the credential decision, because that check needs
            ' the old value still held in MyBase.Url.
            MyBase.Url = value
        End Set
    End Property
    
    ''' <summary>
    ''' Shadows only hides the base property. Code holding this object as a SoapHttpClientProtocol
    ''' writes the base property directly and leaves the explicit flag unchanged.
    ''' </summary>
    Public Shadows Property UseDefaultCredentials() As Boolean
        Get
            Return MyBase.UseDefaultCredentials
        End Get
        Set
            MyBase.UseDefaultCredentials = value
            ' From here on the Url setter will not switch default credentials off by itself.
            Me.useDefaultCredentialsSetExplicitly = true
        End Set
    End Property
    
    ''' <summary>
    ''' Each event is raised when the matching Async call finishes, and only if at least one handler
    ''' is attached at the moment the response is handled.
    ''' </summary>
    Public Event RateQuoteCompleted As RateQuoteCompletedEventHandler
    
    Public Event RateQuoteXMLCompleted As RateQuoteXMLCompletedEventHandler
    
    Public Event RateQuoteDirectionCompleted As RateQuoteDirectionCompletedEventHandler
    
    Public Event RateQuoteMultiModeCompleted As RateQuoteMultiModeCompletedEventHandler
    
    Public Event RateQuoteAccessorialsCompleted As RateQuoteAccessorialsCompletedEventHandler
    
    Public Event GetInputDocumentXMLCompleted As GetInputDocumentXMLCompletedEventHandler
    
    Public Event GetAccessorialsCompleted As GetAccessorialsCompletedEventHandler
    
    Public Event GetAccessorialsXMLCompleted As GetAccessorialsXMLCompletedEventHandler
    
    ''' <summary>
    ''' Arguments are passed in declaration order, which must match the child order of the wrapped
    ''' request element. Because XmlArrayItem sets IsNullable to False, Nothing entries in
    ''' Accessorials are not written as nil elements.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EVDARIAClientServices/EVDARIAClientServices/RateQuote", RequestNamespace:="http://tempuri.org/EVDARIAClientServices/EVDARIAClientServices", ResponseNamespace:="http://tempuri.org/EVDARIAClientServices/EVDARIAClientServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function RateQuote(ByVal ClientCode As String, ByVal UserName As String, ByVal OriginZip As String, ByVal DestinationZip As String, ByVal ShipmentDate As Date, ByVal Items() As Item, <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> ByVal Accessorials() As Accessorials) As <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> RatingResults()
        ' Invoke blocks until the response is read and throws a SoapException on a SOAP fault.
        ' Element 0 of results holds the return value.
        Dim results() As Object = Me.Invoke("RateQuote", New Object() {ClientCode, UserName, OriginZip, DestinationZip, ShipmentDate, Items, Accessorials})
        Return CType(results(0),RatingResults())
    End Function
    
    ''' <summary>
    ''' Passes Nothing as userState, so a handler cannot tell overlapping RateQuote calls started
    ''' this way apart.
    ''' </summary>
    Public Overloads Sub RateQuoteAsync(ByVal ClientCode As String, ByVal UserName As String, ByVal OriginZip As String, ByVal DestinationZip As String, ByVal ShipmentDate As Date, ByVal Items() As Item, ByVal Accessorials() As Accessorials)
        Me.RateQuoteAsync(ClientCode, UserName, OriginZip, DestinationZip, ShipmentDate, Items, Accessorials, Nothing)
    End Sub
    
    Public Overloads Sub RateQuoteAsync(ByVal ClientCode As String, ByVal UserName As String, ByVal OriginZip As String, ByVal DestinationZip As String, ByVal ShipmentDate As Date, ByVal Items() As Item, ByVal Accessorials() As Accessorials, ByVal userState As Object)
        ' Lazily binds the completion callback once and keeps it for all later RateQuote calls on
        ' this instance.
        If (Me.RateQuoteOperationCompleted Is Nothing) Then
            Me.RateQuoteOperationCompleted = AddressOf Me.OnRateQuoteOperationCompleted
        End If
        ' InvokeAsync returns at once. The callback is later posted to the synchronization context
        ' that was current when this call was made, so handlers attached from a UI thread run on
        ' that thread.
        Me.InvokeAsync("RateQuote", New Object() {ClientCode, UserName, OriginZip, DestinationZip, ShipmentDate, Items, Accessorials}, Me.RateQuoteOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Receives the InvokeCompletedEventArgs built by the base class and repackages its Results,
    ''' Error, Cancelled and UserState into this operation's own event args.
    ''' </summary>
    Private Sub OnRateQuoteOperationCompleted(ByVal arg As Object)
        ' RateQuoteCompletedEvent is the hidden backing delegate VB creates for the event. It is
        ' Nothing when no handler is attached, and in that case the response is dropped without
        ' notice.
        If (Not (Me.RateQuoteCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent RateQuoteCompleted(Me, New RateQuoteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Same request and response pattern as RateQuote, but a single dataset travels as both the
    ''' input and the output.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EVDARIAClientServices/EVDARIAClientServices/RateQuoteXML", RequestNamespace:="http://tempuri.org/EVDARIAClientServices/EVDARIAClientServices", ResponseNamespace:="http://tempuri.org/EVDARIAClientServices/EVDARIAClientServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function RateQuoteXML(ByVal adsEVDARIARating As dsEVDARIARating) As dsEVDARIARating
        Dim results() As Object = Me.Invoke("RateQuoteXML", New Object() {adsEVDARIARating})
        Return CType(results(0),dsEVDARIARating)
    End Function
    
    Public Overloads Sub RateQuoteXMLAsync(ByVal adsEVDARIARating As dsEVDARIARating)
        Me.RateQuoteXMLAsync(adsEVDARIARating, Nothing)
    End Sub
    
    ''' <summary>
    ''' Follows the same lazy callback and InvokeAsync sequence as RateQuoteAsync, with the dataset
    ''' as the only argument.
    ''' </summary>
    Public Overloads Sub RateQuoteXMLAsync(ByVal adsEVDARIARating As dsEVDARIARating, ByVal userState As Object)
        If (Me.RateQuoteXMLOperationCompleted Is Nothing) Then
            Me.RateQuoteXMLOperationCompleted = AddressOf Me.OnRateQuoteXMLOperationCompleted
        End If
        Me.InvokeAsync("RateQuoteXML", New Object() {adsEVDARIARating}, Me.RateQuoteXMLOperationCompleted, userState)
    End Sub
    
    Private Sub OnRateQuoteXMLOperationCompleted(ByVal arg As Object)
        If (Not (Me.RateQuoteXMLCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent RateQuoteXMLCompleted(Me, New RateQuoteXMLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Identical to RateQuote except that ShipmentDirection is sent between ShipmentDate and Items.
    ''' The argument array below must keep that position.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EVDARIAClientServices/EVDARIAClientServices/RateQuoteDirection", RequestNamespace:="http://tempuri.org/EVDARIAClientServices/EVDARIAClientServices", ResponseNamespace:="http://tempuri.org/EVDARIAClientServices/EVDARIAClientServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function RateQuoteDirection(ByVal ClientCode As String, ByVal UserName As String, ByVal OriginZip As String, ByVal DestinationZip As String, ByVal ShipmentDate As Date, ByVal ShipmentDirection As String, ByVal Items() As Item, <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> ByVal Accessorials() As Accessorials) As <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> RatingResults()
        Dim results() As Object = Me.Invoke("RateQuoteDirection", New Object() {ClientCode, UserName, OriginZip, DestinationZip, ShipmentDate, ShipmentDirection, Items, Accessorials})
        Return CType(results(0),RatingResults())
    End Function
    
    Public Overloads Sub RateQuoteDirectionAsync(ByVal ClientCode As String, ByVal UserName As String, ByVal OriginZip As String, ByVal DestinationZip As String, ByVal ShipmentDate As Date, ByVal ShipmentDirection As String, ByVal Items() As Item, ByVal Accessorials() As Accessorials)
        Me.RateQuoteDirectionAsync(ClientCode, UserName, OriginZip, DestinationZip, ShipmentDate, ShipmentDirection, Items, Accessorials, Nothing)
    End Sub
    
    Public Overloads Sub RateQuoteDirectionAsync(ByVal ClientCode As String, ByVal UserName As String, ByVal OriginZip As String, ByVal DestinationZip As String, ByVal ShipmentDate As Date, ByVal ShipmentDirection As String, ByVal Items() As Item, ByVal Accessorials() As Accessorials, ByVal userState As Object)
        If (Me.RateQuoteDirectionOperationCompleted Is Nothing) Then
            Me.RateQuoteDirectionOperationCompleted = AddressOf Me.OnRateQuoteDirectionOperationCompleted
        End If
        Me.InvokeAsync("RateQuoteDirection", New Object() {ClientCode, UserName, OriginZip, DestinationZip, ShipmentDate, ShipmentDirection, Items, Accessorials}, Me.RateQuoteDirectionOperationCompleted, userState)
    End Sub
    
    Private Sub OnRateQuoteDirectionOperationCompleted(ByVal arg As Object)
        If (Not (Me.RateQuoteDirectionCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent RateQuoteDirectionCompleted(Me, New RateQuoteDirectionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' The dataset is both sent and received back, so the caller's variable is replaced by the
    ''' server's copy.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EVDARIAClientServices/EVDARIAClientServices/RateQuoteMultiMode", RequestNamespace:="http://tempuri.org/EVDARIAClientServices/EVDARIAClientServices", ResponseNamespace:="http://tempuri.org/EVDARIAClientServices/EVDARIAClientServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function RateQuoteMultiMode(ByRef adsLMIMMRating As dsLMIMMRating) As dsLMIMMRating
        ' With a ByRef parameter, the results array holds the return value at index 0 and the
        ' updated parameter at index 1.
        Dim results() As Object = Me.Invoke("RateQuoteMultiMode", New Object() {adsLMIMMRating})
        ' The caller's variable is overwritten before the return value is cast. If the cast fails,
        ' the variable has already changed.
        adsLMIMMRating = CType(results(1),dsLMIMMRating)
        Return CType(results(0),dsLMIMMRating)
    End Function
    
    ''' <summary>
    ''' The asynchronous overloads take the dataset ByVal, so the caller's variable is never
    ''' replaced. The returned values reach only the completed event.
    ''' </summary>
    Public Overloads Sub RateQuoteMultiModeAsync(ByVal adsLMIMMRating As dsLMIMMRating)
        Me.RateQuoteMultiModeAsync(adsLMIMMRating, Nothing)
    End Sub
    
    Public Overloads Sub RateQuoteMultiModeAsync(ByVal adsLMIMMRating As dsLMIMMRating, ByVal userState As Object)
        If (Me.RateQuoteMultiModeOperationCompleted Is Nothing) Then
            Me.RateQuoteMultiModeOperationCompleted = AddressOf Me.OnRateQuoteMultiModeOperationCompleted
        End If
        Me.InvokeAsync("RateQuoteMultiMode", New Object() {adsLMIMMRating}, Me.RateQuoteMultiModeOperationCompleted, userState)
    End Sub
    
    Private Sub OnRateQuoteMultiModeOperationCompleted(ByVal arg As Object)
        If (Not (Me.RateQuoteMultiModeCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent RateQuoteMultiModeCompleted(Me, New RateQuoteMultiModeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Same ByRef pattern as RateQuoteMultiMode, applied to the dsNFSAccessorialRating dataset.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EVDARIAClientServices/EVDARIAClientServices/RateQuoteAccessorials", RequestNamespace:="http://tempuri.org/EVDARIAClientServices/EVDARIAClientServices", ResponseNamespace:="http://tempuri.org/EVDARIAClientServices/EVDARIAClientServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function RateQuoteAccessorials(ByRef adsNFSRating As dsNFSAccessorialRating) As dsNFSAccessorialRating
        Dim results() As Object = Me.Invoke("RateQuoteAccessorials", New Object() {adsNFSRating})
        ' As in RateQuoteMultiMode, index 1 carries the updated ByRef dataset and index 0 the
        ' function result.
        adsNFSRating = CType(results(1),dsNFSAccessorialRating)
        Return CType(results(0),dsNFSAccessorialRating)
    End Function
    
    Public Overloads Sub RateQuoteAccessorialsAsync(ByVal adsNFSRating As dsNFSAccessorialRating)
        Me.RateQuoteAccessorialsAsync(adsNFSRating, Nothing)
    End Sub
    
    ''' <summary>
    ''' Starts RateQuoteAccessorials without blocking. The result arrives only through
    ''' RateQuoteAccessorialsCompleted.
    ''' </summary>
    Public Overloads Sub RateQuoteAccessorialsAsync(ByVal adsNFSRating As dsNFSAccessorialRating, ByVal userState As Object)
        If (Me.RateQuoteAccessorialsOperationCompleted Is Nothing) Then
            Me.RateQuoteAccessorialsOperationCompleted = AddressOf Me.OnRateQuoteAccessorialsOperationCompleted
        End If
        Me.InvokeAsync("RateQuoteAccessorials", New Object() {adsNFSRating}, Me.RateQuoteAccessorialsOperationCompleted, userState)
    End Sub
    
    Private Sub OnRateQuoteAccessorialsOperationCompleted(ByVal arg As Object)
        If (Not (Me.RateQuoteAccessorialsCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent RateQuoteAccessorialsCompleted(Me, New RateQuoteAccessorialsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EVDARIAClientServices/EVDARIAClientServices/GetInputDocumentXML", RequestNamespace:="http://tempuri.org/EVDARIAClientServices/EVDARIAClientServices", ResponseNamespace:="http://tempuri.org/EVDARIAClientServices/EVDARIAClientServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetInputDocumentXML() As dsEVDARIARating
        ' An empty argument array (upper bound -1) sends a request with no parameters. The
        ' response is cast to the same dataset type that RateQuoteXML accepts.
        Dim results() As Object = Me.Invoke("GetInputDocumentXML", New Object(-1) {})
        Return CType(results(0),dsEVDARIARating)
    End Function
    
    Public Overloads Sub GetInputDocumentXMLAsync()
        Me.GetInputDocumentXMLAsync(Nothing)
    End Sub
    
    ''' <summary>
    ''' Nothing is sent but the operation name. The userState argument exists only so the completed
    ''' handler and CancelAsync can identify this call.
    ''' </summary>
    Public Overloads Sub GetInputDocumentXMLAsync(ByVal userState As Object)
        If (Me.GetInputDocumentXMLOperationCompleted Is Nothing) Then
            Me.GetInputDocumentXMLOperationCompleted = AddressOf Me.OnGetInputDocumentXMLOperationCompleted
        End If
        Me.InvokeAsync("GetInputDocumentXML", New Object(-1) {}, Me.GetInputDocumentXMLOperationCompleted, userState)
    End Sub
    
    Private Sub OnGetInputDocumentXMLOperationCompleted(ByVal arg As Object)
        If (Not (Me.GetInputDocumentXMLCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent GetInputDocumentXMLCompleted(Me, New GetInputDocumentXMLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Fetches the list of accessorials with no input. Array items marked IsNullable False are read
    ''' as non-nil elements.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EVDARIAClientServices/EVDARIAClientServices/GetAccessorials", RequestNamespace:="http://tempuri.org/EVDARIAClientServices/EVDARIAClientServices", ResponseNamespace:="http://tempuri.org/EVDARIAClientServices/EVDARIAClientServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetAccessorials() As <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> Accessorials()
        Dim results() As Object = Me.Invoke("GetAccessorials", New Object(-1) {})
        Return CType(results(0),Accessorials())
    End Function
    
    Public Overloads Sub GetAccessorialsAsync()
        Me.GetAccessorialsAsync(Nothing)
    End Sub
    
    ''' <summary>
    ''' Shares the lazy callback pattern of the other Async methods, using its own field so
    ''' completions of different operations never cross.
    ''' </summary>
    Public Overloads Sub GetAccessorialsAsync(ByVal userState As Object)
        If (Me.GetAccessorialsOperationCompleted Is Nothing) Then
            Me.GetAccessorialsOperationCompleted = AddressOf Me.OnGetAccessorialsOperationCompleted
        End If
        Me.InvokeAsync("GetAccessorials", New Object(-1) {}, Me.GetAccessorialsOperationCompleted, userState)
    End Sub
    
    Private Sub OnGetAccessorialsOperationCompleted(ByVal arg As Object)
        If (Not (Me.GetAccessorialsCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent GetAccessorialsCompleted(Me, New GetAccessorialsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Returns the same dataset type as GetInputDocumentXML and RateQuoteXML, rather than the array
    ''' returned by GetAccessorials.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EVDARIAClientServices/EVDARIAClientServices/GetAccessorialsXML", RequestNamespace:="http://tempuri.org/EVDARIAClientServices/EVDARIAClientServices", ResponseNamespace:="http://tempuri.org/EVDARIAClientServices/EVDARIAClientServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetAccessorialsXML() As dsEVDARIARating
        Dim results() As Object = Me.Invoke("GetAccessorialsXML", New Object(-1) {})
        Return CType(results(0),dsEVDARIARating)
    End Function
    
    Public Overloads Sub GetAccessorialsXMLAsync()
        Me.GetAccessorialsXMLAsync(Nothing)
    End Sub
    
    ''' <summary>
    ''' As with every Async method here, the callback field is bound once and then reused by each
    ''' later call.
    ''' </summary>
    Public Overloads Sub GetAccessorialsXMLAsync(ByVal userState As Object)
        If (Me.GetAccessorialsXMLOperationCompleted Is Nothing) Then
            Me.GetAccessorialsXMLOperationCompleted = AddressOf Me.OnGetAccessorialsXMLOperationCompleted
        End If
        Me.InvokeAsync("GetAccessorialsXML", New Object(-1) {}, Me.GetAccessorialsXMLOperationCompleted, userState)
    End Sub
    
    Private Sub OnGetAccessorialsXMLOperationCompleted(ByVal arg As Object)
        If (Not (Me.GetAccessorialsXMLCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent GetAccessorialsXMLCompleted(Me, New GetAccessorialsXMLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Forwards to the base, which cancels the pending call started with the same userState. Calls
    ''' started through the overloads without userState all share Nothing as their state.
    ''' </summary>
    Public Shadows Sub CancelAsync(ByVal userState As Object)
        MyBase.CancelAsync(userState)
    End Sub
    
    Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
        ' Returns before parsing, so a Nothing address never reaches the Uri constructor.
        If ((url Is Nothing)  _
                    OrElse (url Is String.Empty)) Then
            Return false
        End If
        ' New Uri throws UriFormatException for a relative or malformed address. That exception
        ' propagates out of the constructor and the Url setter.
        Dim wsUri As System.Uri = New System.Uri(url)
        If ((wsUri.Port >= 1024)  _
                    AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
            Return true
        End If
        Return false
    End Function
End Class
