''' <summary>
''' A stand-in for the rating web service that RateUtility calls, which can't be had here; not
''' the real service. It answers each SOAP operation from the request it is given, rating with
''' its own short lists of carriers, modes and accessorial services.
''' </summary>
Public Module Program

    Private Const ServiceNamespace As String = "http://tempuri.org/EVDARIAClientServices/EVDARIAClientServices"

    Private ReadOnly Soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"

    ' Each carrier's charge for a pound of the shipment's weight.
    Private ReadOnly Carriers As New Dictionary(Of String, Decimal) From {{"Prairie Freight", 0.18D}, {"Coastline Carriers", 0.21D}}

    ' Each mode's factor on the carriers' charge; single-mode quotes are LTL.
    Private ReadOnly Modes As New Dictionary(Of String, Decimal) From {{"LTL", 1D}, {"Truckload", 0.8D}}

    ' The accessorial services, and what each adds to a rate.
    Private ReadOnly Services As (Code As String, Name As String, Charge As Decimal)() = {("LG", "Liftgate delivery", 45D), ("RES", "Residential delivery", 60D), ("INS", "Inside delivery", 75D)}

    Private lastQuoteNumber As Integer

    Sub Main(args As String())
        Dim prefix = If(args.Length > 0, args(0), "http://localhost:8080/")
        Start(prefix)
        Console.WriteLine("Rating service stand-in listening on " & prefix)
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Answers requests on the prefix, such as http://localhost:8080/, in the background.
    ''' </summary>
    Public Sub Start(prefix As String)
        Dim listener As New HttpListener()
        listener.Prefixes.Add(prefix)
        listener.Start()
        Dim loopThread As New Thread(
            Sub()
                While listener.IsListening
                    Dim context = listener.GetContext()
                    ThreadPool.QueueUserWorkItem(Sub(state) Answer(context))
                End While
            End Sub) With {.IsBackground = True}
        loopThread.Start()
    End Sub

    ' Replies with <Op>Response, or with a SOAP fault when the operation is unknown or the body
    ' can't be read.
    Private Sub Answer(context As HttpListenerContext)
        Dim reply As XElement
        Try
            Dim request = XDocument.Load(context.Request.InputStream).Root.Element(Soap + "Body").Elements().First()
            reply = New XElement(XName.Get(request.Name.LocalName & "Response", ServiceNamespace), Operate(request))
        Catch ex As Exception
            context.Response.StatusCode = 500
            reply = New XElement(Soap + "Fault", New XElement("faultcode", "soap:Client"), New XElement("faultstring", ex.Message), New XElement("detail"))
        End Try
        context.Response.ContentType = "text/xml; charset=utf-8"
        Dim envelope As New XElement(Soap + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", Soap), New XElement(Soap + "Body", reply))
        envelope.Save(context.Response.OutputStream)
        context.Response.Close()
    End Sub

    ' The reply's elements: <Op>Result, then each ByRef parameter.
    Private Function Operate(request As XElement) As XElement()
        Dim operation = request.Name.LocalName
        Dim result = operation & "Result"
        Select Case operation
            Case "GetAccessorials"
                Return {Write(result, Services.Select(Function(s) New Accessorials With {.ServiceCode = s.Code, .Service = s.Name}).ToArray())}
            Case "GetAccessorialsXML"
                Dim document = InputDocument()
                For Each service In Services
                    document.Tables("Accessorials").Rows.Add(service.Code, service.Name)
                Next
                Return {Write(result, document)}
            Case "GetInputDocumentXML"
                Return {Write(result, InputDocument())}
            Case "RateQuote", "RateQuoteDirection"
                Dim direction = request.Element(XName.Get("ShipmentDirection", ServiceNamespace))?.Value
                If operation = "RateQuoteDirection" AndAlso direction <> "Inbound" AndAlso direction <> "Outbound" Then
                    Return {Write(result, Failure("Unknown shipment direction: " & direction))}
                End If
                Dim codes = Read(Of Accessorials())(request, "Accessorials")?.Select(Function(a) a.ServiceCode)
                Return {Write(result, Rate(request.Element(XName.Get("OriginZip", ServiceNamespace))?.Value, request.Element(XName.Get("DestinationZip", ServiceNamespace))?.Value, Read(Of Item())(request, "Items"), codes, "LTL"))}
            Case "RateQuoteXML"
                Dim document = Read(Of DataSet)(request, "adsEVDARIARating")
                AddResults(document, RateDocument(document, "LTL"))
                Return {Write(result, document)}
            Case "RateQuoteMultiMode"
                Dim document = Read(Of DataSet)(request, "adsLMIMMRating")
                Dim rates = RatesOf(document, Modes.Keys.ToArray())
                document.Merge(rates)
                Return {Write(result, rates), Write("adsLMIMMRating", document)}
            Case "RateQuoteAccessorials"
                Dim document = Read(Of DataSet)(request, "adsNFSRating")
                For Each row As DataRow In document.Tables("Accessorials").Rows
                    Dim service = Services.FirstOrDefault(Function(s) s.Code = row("ServiceCode").ToString())
                    If service.Name IsNot Nothing Then row("Service") = service.Name
                Next
                Return {Write(result, RatesOf(document, "LTL")), Write("adsNFSRating", document)}
            Case Else
                Throw New InvalidOperationException("Unknown operation: " & operation)
        End Select
    End Function

    ''' <summary>
    ''' The one rating routine of every quoting operation: a rate from each carrier in the mode,
    ''' or a single RatingResults with only ErrorMessage when the request can't be rated.
    ''' </summary>
    Private Function Rate(originZip As String, destinationZip As String, items As Item(), serviceCodes As IEnumerable(Of String), mode As String) As RatingResults()
        If items Is Nothing OrElse items.Length = 0 Then Return Failure("The shipment has no items.")
        If String.IsNullOrEmpty(originZip) OrElse String.IsNullOrEmpty(destinationZip) Then Return Failure("The origin and destination zips are both required.")
        Dim charges As Decimal = 0
        For Each code In If(serviceCodes, Enumerable.Empty(Of String)())
            Dim service = Services.FirstOrDefault(Function(s) s.Code = code)
            If service.Code Is Nothing Then Return Failure("Unknown accessorial service code: " & code)
            charges += service.Charge
        Next
        Dim weight = items.Sum(Function(i) i.Weight)
        ' A day for each 250 between the zips' three-digit prefixes, which run by distance.
        Dim days = 1 + CInt(Math.Abs(Val(Left(originZip, 3)) - Val(Left(destinationZip, 3)))) \ 250
        Return Carriers.Select(Function(c) New RatingResults With {
            .QuoteNumber = Interlocked.Increment(lastQuoteNumber),
            .Carrier = c.Key & " " & mode,
            .NetAmount = Math.Round(weight * c.Value * Modes(mode), 2) + charges,
            .ServiceDays = days}).ToArray()
    End Function

    Private Function Failure(message As String) As RatingResults()
        Return {New RatingResults With {.ErrorMessage = message}}
    End Function

    ' Rates the shipment, items and accessorials of an input document.
    Private Function RateDocument(document As DataSet, mode As String) As RatingResults()
        Dim shipment = document.Tables("Shipment").Rows.Cast(Of DataRow)().FirstOrDefault()
        Dim items = document.Tables("Items").Rows.Cast(Of DataRow)().Select(Function(row) New Item With {.Weight = CInt(row("Weight"))}).ToArray()
        Dim codes = document.Tables("Accessorials").Rows.Cast(Of DataRow)().Select(Function(row) row("ServiceCode").ToString())
        Return Rate(shipment?("OriginZip").ToString(), shipment?("DestinationZip").ToString(), items, codes, mode)
    End Function

    ' A new dataset that holds only the document's rates, in each of the modes.
    Private Function RatesOf(document As DataSet, ParamArray modes As String()) As DataSet
        Dim rates As New DataSet()
        rates.Tables.Add(document.Tables("RatingResults").Clone())
        For Each mode In modes
            AddResults(rates, RateDocument(document, mode))
        Next
        Return rates
    End Function

    Private Sub AddResults(document As DataSet, results As RatingResults())
        For Each rating In results
            document.Tables("RatingResults").Rows.Add(rating.QuoteNumber, rating.Carrier, rating.NetAmount, rating.ServiceDays, rating.ErrorMessage)
        Next
    End Sub

    ' The blank input document.
    Private Function InputDocument() As DataSet
        Dim document As New DataSet("dsEVDARIARating")
        document.Tables.Add("Shipment").Columns.AddRange({New DataColumn("ClientCode"), New DataColumn("UserName"), New DataColumn("OriginZip"), New DataColumn("DestinationZip"), New DataColumn("ShipmentDate", GetType(Date)), New DataColumn("ShipmentDirection")})
        document.Tables.Add("Items").Columns.AddRange({New DataColumn("ItemClass"), New DataColumn("Weight", GetType(Integer)), New DataColumn("Length", GetType(Integer)), New DataColumn("Width", GetType(Integer)), New DataColumn("Height", GetType(Integer))})
        document.Tables.Add("Accessorials").Columns.AddRange({New DataColumn("ServiceCode"), New DataColumn("Service")})
        document.Tables.Add("RatingResults").Columns.AddRange({New DataColumn("QuoteNumber", GetType(Integer)), New DataColumn("Carrier"), New DataColumn("NetAmount", GetType(Decimal)), New DataColumn("ServiceDays", GetType(Integer)), New DataColumn("ErrorMessage")})
        Return document
    End Function

    ' Reads a parameter as the XML serializer wrote it; Nothing when it was left out.
    Private Function Read(Of T)(request As XElement, name As String) As T
        Dim element = request.Element(XName.Get(name, ServiceNamespace))
        If element Is Nothing Then Return Nothing
        Return CType(New XmlSerializer(GetType(T), New XmlRootAttribute(name) With {.Namespace = ServiceNamespace}).Deserialize(element.CreateReader()), T)
    End Function

    Private Function Write(name As String, value As Object) As XElement
        Dim element As New XDocument()
        Dim serializer As New XmlSerializer(value.GetType(), New XmlRootAttribute(name) With {.Namespace = ServiceNamespace})
        Using writer = element.CreateWriter()
            serializer.Serialize(writer, value)
        End Using
        Return element.Root
    End Function
End Module
