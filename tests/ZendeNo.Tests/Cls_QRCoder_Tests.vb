Imports Xunit
Imports ZendeNo

''' <summary>The UPI payment QR code printed on bills, read back with a QR reader.</summary>
Public Class Cls_QRCoder_Tests

    <Fact>
    Public Sub Upi_Qr_Code_Asks_For_The_Amount_With_A_Dot_Whatever_The_Culture()
        Dim Culture = Threading.Thread.CurrentThread.CurrentCulture
        Try
            ' de-DE writes 150.5 as 150,5, so the amount must come out with a dot anyway.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
            Dim Qr As Bitmap = New Cls_QRCoder().Get_UPI_QR_Code("shop@upi", 150.5, "")
            Assert.Equal("upi://pay?pa=shop@upi&am=150.5", New ZXing.BarcodeReader().Decode(Qr).Text)
        Finally
            ' The thread culture is restored even on failure, so later tests keep theirs.
            Threading.Thread.CurrentThread.CurrentCulture = Culture
        End Try
    End Sub

    <Fact>
    Public Sub Upi_Qr_Code_Carries_The_Payment_Link()
        Dim Qr As Bitmap = New Cls_QRCoder().Get_UPI_QR_Code("shop@upi", 150.5, "Bill 12")
        Dim Result = New ZXing.BarcodeReader().Decode(Qr)
        ' The note goes in tn with its space percent-encoded; an empty note leaves tn out.
        Assert.Equal("upi://pay?pa=shop@upi&am=150.5&tn=Bill%2012", Result.Text)
    End Sub
End Class
