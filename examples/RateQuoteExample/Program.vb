''' <summary>
''' The library's example: lists the accessorial services, then quotes one shipment of two items
''' with the first of them. The Url comes from the setting, or from the first argument.
''' </summary>
Module Program

    Sub Main(args As String())
        Dim rating As New RateUtility()
        If args.Length > 0 Then rating.Url = args(0)

        Dim services = rating.GetAccessorials()
        Console.WriteLine("Accessorial services:")
        For Each service In services
            Console.WriteLine("  {0,-5} {1}", service.ServiceCode, service.Service)
        Next

        Dim items = {New Item With {.ItemClass = "50", .Weight = 500, .Length = 48, .Width = 40, .Height = 48},
                     New Item With {.ItemClass = "70", .Weight = 220, .Length = 40, .Width = 30, .Height = 36}}
        Console.WriteLine("Quotes from 30301 to 94105 with {0}:", services(0).Service)
        For Each result In rating.RateQuote("DEMO", "example", "30301", "94105", Date.Today, items, {services(0)})
            If result.ErrorMessage IsNot Nothing Then
                Console.WriteLine("  " & result.ErrorMessage)
            Else
                Console.WriteLine("  #{0} {1}: {2:0.00} in {3} days", result.QuoteNumber, result.Carrier, result.NetAmount, result.ServiceDays)
            End If
        Next
    End Sub
End Module
