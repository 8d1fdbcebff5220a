''' <summary>
''' The rating documents that the service takes and sends back. Their tables travel with them,
''' as the inline schema and diffgram of the reply, so none is declared here.
''' </summary>
Public Class dsEVDARIARating
    Inherits System.Data.DataSet
End Class

Public Class dsLMIMMRating
    Inherits System.Data.DataSet
End Class

Public Class dsNFSAccessorialRating
    Inherits System.Data.DataSet
End Class
