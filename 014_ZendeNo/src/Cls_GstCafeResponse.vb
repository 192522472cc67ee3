''' <summary>
''' The parts of an e-invoice / e-way bill reply that the GST portal calls fill in.
''' </summary>
Public Class Cls_GstCafeResponse
    Public Property StatusCd As String = ""
    Public Property Status As String = ""
    Public Property ErrorDetails As String = ""
    Public Property AckNo As String = ""
    Public Property AckDate As Date
    Public Property IRN As String = ""
    Public Property SignedInvoice As String = ""
    Public Property SignedQRCode As String = ""
    Public Property JwtIssuer As String = ""
    Public Property EwbNo As String = ""
    Public Property EwbDt As String = ""
    Public Property EwbValidTill As String = ""
    Public Property Remarks As String = ""
End Class
