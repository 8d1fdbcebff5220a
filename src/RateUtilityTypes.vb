' Defines three plain data classes that carry freight rating values as XML. Each class keeps its
' values in private fields and exposes them through public read/write properties with no checks,
' and XmlSerializer reads and writes those properties, so each XML element takes its property's
' name. Item describes one piece of freight by a class string, a weight and three dimensions.
' RatingResults holds one quote with its carrier, amount, day count and error text, and
' Accessorials pairs a service code with its service text. All three share one XML type namespace,
' so their values deserialize only from XML that uses that same namespace.
Imports System.Web.Services
Imports System.ComponentModel
Imports System.Web.Services.Protocols
Imports System.Xml
Imports System.Xml.Serialization

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.79.0"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/EVDARIAClientServices/EVDARIAClientServices")> _
Partial Public Class Item

    Inherits Object

    ''' <summary>
    ''' Stays Nothing until set, and XmlSerializer leaves a null string element out of its output.
    ''' </summary>
    Private itemClassField As String

    ''' <summary>
    ''' Integer fields start at 0, and the setters store zero or negative values unchanged, so an
    ''' unset weight or dimension reads the same as a real 0.
    ''' </summary>
    Private weightField As Integer

    Private lengthField As Integer

    Private widthField As Integer

    Private heightField As Integer

    '''<remarks/>
    Public Property ItemClass() As String
        Get
            Return Me.itemClassField
        End Get
        Set(ByVal value As String)
            Me.itemClassField = value
        End Set
    End Property

    '''<remarks/>
    Public Property Weight() As Integer
        Get
            Return Me.weightField
        End Get
        Set(ByVal value As Integer)
            Me.weightField = value
        End Set
    End Property

    '''<remarks/>
    Public Property Length() As Integer
        Get
            Return Me.lengthField
        End Get
        Set(ByVal value As Integer)
            Me.lengthField = value
        End Set
    End Property

    '''<remarks/>
    Public Property Width() As Integer
        Get
            Return Me.widthField
        End Get
        Set(ByVal value As Integer)
            Me.widthField = value
        End Set
    End Property

    '''<remarks/>
    Public Property Height() As Integer
        Get
            Return Me.heightField
        End Get
        Set(ByVal value As Integer)
            Me.heightField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.79.0"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/EVDARIAClientServices/EVDARIAClientServices")> _
Partial Public Class RatingResults

    Inherits Object

    ''' <summary>
    ''' Stays 0 when the XML being read has no element for it.
    ''' </summary>
    Private quoteNumberField As Integer

    Private carrierField As String

    ''' <summary>
    ''' Decimal keeps the amount exact in base ten, so money sums do not pick up binary
    ''' floating-point rounding.
    ''' </summary>
    Private netAmountField As Decimal

    Private serviceDaysField As Integer

    ''' <summary>
    ''' This message is stored apart from the numeric fields, so a result that carries a message can
    ''' still report 0 for QuoteNumber, NetAmount and ServiceDays.
    ''' </summary>
    Private errorMessageField As String

    '''<remarks/>
    Public Property QuoteNumber() As Integer
        Get
            Return Me.quoteNumberField
        End Get
        Set(ByVal value As Integer)
            Me.quoteNumberField = value
        End Set
    End Property

    '''<remarks/>
    Public Property Carrier() As String
        Get
            Return Me.carrierField
        End Get
        Set(ByVal value As String)
            Me.carrierField = value
        End Set
    End Property

    '''<remarks/>
    Public Property NetAmount() As Decimal
        Get
            Return Me.netAmountField
        End Get
        Set(ByVal value As Decimal)
            Me.netAmountField = value
        End Set
    End Property

    '''<remarks/>
    Public Property ServiceDays() As Integer
        Get
            Return Me.serviceDaysField
        End Get
        Set(ByVal value As Integer)
            Me.serviceDaysField = value
        End Set
    End Property

    '''<remarks/>
    Public Property ErrorMessage() As String
        Get
            Return Me.errorMessageField
        End Get
        Set(ByVal value As String)
            Me.errorMessageField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.79.0"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/EVDARIAClientServices/EVDARIAClientServices")> _
Partial Public Class Accessorials

    Inherits Object

    ''' <summary>
    ''' The code and its service text are set independently, and nothing here checks that a given
    ''' code matches a given text.
    ''' </summary>
    Private serviceCodeField As String

    Private serviceField As String

    '''<remarks/>
    Public Property ServiceCode() As String
        Get
            Return Me.serviceCodeField
        End Get
        Set(ByVal value As String)
            Me.serviceCodeField = value
        End Set
    End Property

    '''<remarks/>
    Public Property Service() As String
        Get
            Return Me.serviceField
        End Get
        Set(ByVal value As String)
            Me.serviceField = value
        End Set
    End Property
End Class
