''' <summary>
''' Each job of RateUtility, called as a caller would against the rating service stand-in.
''' </summary>
Public Class RateUtilityTests

    ' The stand-in, started once for the run on a free localhost port.
    Private Shared ReadOnly StandInUrl As New Lazy(Of String)(
        Function()
            ' Port 0 lets the operating system choose a free loopback port. The probe is stopped
            ' before the server starts so that HttpListener can take the same port.
            Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            probe.Start()
            Dim port = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
            probe.Stop()
            ' Start only launches a background listener thread and returns, and the Lazy runs this
            ' function on the first read of Value, so every test in the run shares one server. The
            ' server answers any path under the prefix, so the RateUtility.asmx suffix only
            ' completes the Url.
            RateUtilityService.Program.Start("http://localhost:" & port & "/")
            Return "http://localhost:" & port & "/RateUtility.asmx"
        End Function)

    Private Shared ReadOnly TwoItems As Item() = {New Item With {.ItemClass = "50", .Weight = 500}, New Item With {.ItemClass = "70", .Weight = 220}}

    ''' <summary>
    ''' Each test gets its own RateUtility pointed at the shared server, and the first call here is
    ''' what starts that server.
    ''' </summary>
    Private Shared Function NewRateUtility() As RateUtility
        Dim rating As New RateUtility()
        rating.Url = StandInUrl.Value
        Return rating
    End Function

    ' Waits for an async call's completion event.
    Private Shared Function Completed(Of T)(done As TaskCompletionSource(Of T)) As T
        ' Wait returns False after 20 seconds rather than throwing, so a completion event that
        ' never comes fails this assert with its message instead of blocking the run.
        Assert.True(done.Task.Wait(TimeSpan.FromSeconds(20)), "the completion event was not raised")
        Return done.Task.Result
    End Function

    ' The blank input document filled with one shipment of two items and the Liftgate service.
    Private Shared Function Shipment(Of T As DataSet)(rating As RateUtility, document As T) As T
        ' Merge brings in the four empty tables and their typed columns. Without it, the Rows.Add
        ' calls below would find no tables. Values are given in column order: ClientCode,
        ' UserName, OriginZip, DestinationZip, ShipmentDate and ShipmentDirection.
        document.Merge(rating.GetInputDocumentXML())
        document.Tables("Shipment").Rows.Add("DEMO", "tests", "30301", "94105", Date.Today, "Outbound")
        document.Tables("Items").Rows.Add("50", 500, 48, 40, 48)
        document.Tables("Items").Rows.Add("70", 220, 40, 30, 36)
        ' Only ServiceCode is given and Service stays empty, so RateQuoteAccessorials has a name
        ' to fill in.
        document.Tables("Accessorials").Rows.Add("LG")
        Return document
    End Function

    <Fact>
    Public Sub UrlComesFromTheSettingAndDecidesDefaultCredentials()
        Dim rating As New RateUtility()
        ' The assertions expect UseDefaultCredentials to follow the Url: True for the default and
        ' for port 9090, False for port 80.
        Assert.Equal("http://localhost:8080/RateUtility.asmx", rating.Url)
        Assert.True(rating.UseDefaultCredentials)
        rating.Url = "http://localhost:9090/RateUtility.asmx"
        Assert.True(rating.UseDefaultCredentials)
        rating.Url = "http://localhost:80/RateUtility.asmx"
        Assert.False(rating.UseDefaultCredentials)

        ' Once set to True by the caller, it is expected to stay True after the Url moves to
        ' another host.
        Dim chosen As New RateUtility()
        chosen.UseDefaultCredentials = True
        chosen.Url = "http://rates.example.com/RateUtility.asmx"
        Assert.True(chosen.UseDefaultCredentials)
    End Sub

    <Fact>
    Public Sub RateQuoteRatesEachCarrier()
        Dim rating = NewRateUtility()
        Dim liftgate = {New Accessorials With {.ServiceCode = "LG"}}
        ' Worked numbers: the weights are 500 + 220 = 720, so the first carrier's rate is 720 ×
        ' 0.18 × 1 (LTL) = 129.60, plus 45 for Liftgate, giving 174.60. Zip prefixes 303 and 941
        ' differ by 638, and 1 + 638 \ 250 = 3 days. Quote numbers come from a shared counter, so
        ' they differ.
        Dim results = rating.RateQuote("DEMO", "tests", "30301", "94105", Date.Today, TwoItems, liftgate)
        Assert.Equal(2, results.Length)
        Assert.All(results, Sub(r) Assert.Null(r.ErrorMessage))
        Assert.Equal(720 * 0.18D + 45D, results(0).NetAmount)
        Assert.Equal(3, results(0).ServiceDays)
        Assert.NotEqual(results(0).QuoteNumber, results(1).QuoteNumber)

        Dim done As New TaskCompletionSource(Of RateQuoteCompletedEventArgs)()
        AddHandler rating.RateQuoteCompleted, Sub(sender, e) done.SetResult(e)
        ' The handler completes the TaskCompletionSource from the event. The results are compared
        ' by carrier and amount only, because every call draws new quote numbers.
        rating.RateQuoteAsync("DEMO", "tests", "30301", "94105", Date.Today, TwoItems, liftgate)
        Dim again = Completed(done).Result
        Assert.Equal(results.Select(Function(r) r.Carrier & r.NetAmount), again.Select(Function(r) r.Carrier & r.NetAmount))
    End Sub

    <Fact>
    Public Sub RateQuoteDirectionRatesAnOutboundShipment()
        ' The prefixes 303 and 303 differ by 0, which gives 1 day. Nothing for accessorials adds
        ' no charges, leaving 129.60.
        Dim results = NewRateUtility().RateQuoteDirection("DEMO", "tests", "30301", "30310", Date.Today, "Outbound", TwoItems, Nothing)
        Assert.Equal(2, results.Length)
        Assert.Equal(720 * 0.18D, results(0).NetAmount)
        Assert.Equal(1, results(0).ServiceDays)
    End Sub

    <Fact>
    Public Sub RejectedRequestsComeBackAsAnErrorMessageAlone()
        Dim rating = NewRateUtility()
        ' Each request fails a different check: no items, a missing origin zip, a direction that
        ' is neither Inbound nor Outbound, and an unknown code. Each comes back as one result with
        ' only ErrorMessage set, so NetAmount keeps its default of 0.
        For Each rejected In {rating.RateQuote("DEMO", "tests", "30301", "94105", Date.Today, New Item() {}, Nothing),
                              rating.RateQuote("DEMO", "tests", Nothing, "94105", Date.Today, TwoItems, Nothing),
                              rating.RateQuoteDirection("DEMO", "tests", "30301", "94105", Date.Today, "Sideways", TwoItems, Nothing),
                              rating.RateQuote("DEMO", "tests", "30301", "94105", Date.Today, TwoItems, {New Accessorials With {.ServiceCode = "XX"}})}
            Dim result = Assert.Single(rejected)
            Assert.False(String.IsNullOrEmpty(result.ErrorMessage))
            Assert.Null(result.Carrier)
            Assert.Equal(0D, result.NetAmount)
        Next
    End Sub

    <Fact>
    Public Sub RateQuoteXMLSendsTheDocumentBackRated()
        Dim rating = NewRateUtility()
        ' The service appends its rates to the document's own RatingResults table and returns the
        ' whole document, so the Shipment row comes back as well.
        Dim rated = rating.RateQuoteXML(Shipment(rating, New dsEVDARIARating()))
        Assert.Equal("30301", rated.Tables("Shipment").Rows(0)("OriginZip"))
        Dim rates = rated.Tables("RatingResults").Rows
        Assert.Equal(2, rates.Count)
        Assert.Equal(720 * 0.18D + 45D, rates(0)("NetAmount"))
    End Sub

    <Fact>
    Public Sub RateQuoteMultiModeReplacesTheCallersDocument()
        Dim rating = NewRateUtility()
        Dim document = Shipment(rating, New dsLMIMMRating())
        Dim sent = document
        ' The document parameter is ByRef and gets replaced by the service's copy, while sent
        ' keeps the original. Two carriers × two modes = 4 rate rows, which appear both in the
        ' result and merged into the new document.
        Dim result = rating.RateQuoteMultiMode(document)
        Assert.NotSame(sent, document)
        Assert.Equal({"RatingResults"}, result.Tables.Cast(Of DataTable)().Select(Function(t) t.TableName))
        Assert.Equal(4, result.Tables("RatingResults").Rows.Count)
        Assert.Equal(4, document.Tables("RatingResults").Rows.Count)
        Assert.Equal(2, document.Tables("Items").Rows.Count)

        Dim done As New TaskCompletionSource(Of RateQuoteMultiModeCompletedEventArgs)()
        AddHandler rating.RateQuoteMultiModeCompleted, Sub(sender, e) done.SetResult(e)
        ' The original is sent again, still without rates. The event args carry the returned rates
        ' and the ByRef document separately, as Result and adsLMIMMRating.
        rating.RateQuoteMultiModeAsync(sent)
        Dim args = Completed(done)
        Assert.Null(args.Result.Tables("Items"))
        Assert.Equal(2, args.adsLMIMMRating.Tables("Items").Rows.Count)
    End Sub

    <Fact>
    Public Sub RateQuoteAccessorialsNamesTheCallersServices()
        Dim rating = NewRateUtility()
        Dim document = Shipment(rating, New dsNFSAccessorialRating())
        Dim sent = document
        ' The service names each known code in the caller's document and returns it through the
        ' ByRef parameter. The result holds only the rates.
        Dim result = rating.RateQuoteAccessorials(document)
        Assert.Equal("Liftgate delivery", document.Tables("Accessorials").Rows(0)("Service"))
        Assert.Equal(720 * 0.18D + 45D, result.Tables("RatingResults").Rows(0)("NetAmount"))
        Assert.Null(result.Tables("Accessorials"))

        Dim done As New TaskCompletionSource(Of RateQuoteAccessorialsCompletedEventArgs)()
        AddHandler rating.RateQuoteAccessorialsCompleted, Sub(sender, e) done.SetResult(e)
        rating.RateQuoteAccessorialsAsync(sent)
        Dim args = Completed(done)
        Assert.Null(args.Result.Tables("Accessorials"))
        Assert.Equal("Liftgate delivery", args.adsNFSRating.Tables("Accessorials").Rows(0)("Service"))
    End Sub

    <Fact>
    Public Sub GetInputDocumentXMLIsBlank()
        Dim document = NewRateUtility().GetInputDocumentXML()
        ' The table order matches the order in which the service adds them, and Weight keeps its
        ' Integer type after the round trip.
        Assert.Equal({"Shipment", "Items", "Accessorials", "RatingResults"}, document.Tables.Cast(Of DataTable)().Select(Function(t) t.TableName))
        Assert.All(document.Tables.Cast(Of DataTable)(), Sub(t) Assert.Empty(t.Rows))
        Assert.Equal(GetType(Integer), document.Tables("Items").Columns("Weight").DataType)
    End Sub

    <Fact>
    Public Sub GetAccessorialsListsTheServices()
        Dim services = NewRateUtility().GetAccessorials()
        Assert.NotEmpty(services)
        Assert.All(services, Sub(s) Assert.False(String.IsNullOrEmpty(s.ServiceCode) OrElse String.IsNullOrEmpty(s.Service)))
    End Sub

    <Fact>
    Public Sub GetAccessorialsXMLListsTheSameServices()
        Dim rating = NewRateUtility()
        Dim rows = rating.GetAccessorialsXML().Tables("Accessorials").Rows.Cast(Of DataRow)()
        ' Codes and names are compared pairwise in order, and both lists come from the service's
        ' one list of services.
        Assert.Equal(rating.GetAccessorials().Select(Function(s) s.ServiceCode & s.Service), rows.Select(Function(r) r("ServiceCode").ToString() & r("Service").ToString()))
    End Sub

    <Fact>
    Public Sub CancelAsyncReportsCancelled()
        Dim rating = NewRateUtility()
        Dim state As New Object()
        Dim done As New TaskCompletionSource(Of GetAccessorialsCompletedEventArgs)()
        AddHandler rating.GetAccessorialsCompleted, Sub(sender, e) done.SetResult(e)
        ' The same state object both tags the call and selects it for CancelAsync, and it is
        ' expected back as UserState.
        rating.GetAccessorialsAsync(state)
        rating.CancelAsync(state)
        Dim args = Completed(done)
        Assert.True(args.Cancelled)
        Assert.Same(state, args.UserState)
    End Sub

    <Fact>
    Public Sub SoapFaultRaisesSoapExceptionOrGivesError()
        Dim rating = NewRateUtility()
        ' An empty dataset has no Shipment table, so rating it fails on the server, which replies
        ' with a SOAP fault and status 500. The synchronous call raises that fault as
        ' SoapException.
        Assert.Throws(Of SoapException)(Function() rating.RateQuoteXML(New dsEVDARIARating()))

        Dim done As New TaskCompletionSource(Of RateQuoteXMLCompletedEventArgs)()
        AddHandler rating.RateQuoteXMLCompleted, Sub(sender, e) done.SetResult(e)
        rating.RateQuoteXMLAsync(New dsEVDARIARating())
        Dim args = Completed(done)
        Assert.IsType(Of SoapException)(args.Error)
        ' Reading Result on completion args that carry an Error throws, rather than returning
        ' Nothing.
        Assert.ThrowsAny(Of Exception)(Function() args.Result)
    End Sub
End Class
