Imports QRCoder

Public Class Cls_QRCoder

    Sub New()

    End Sub

    ''' <summary>
    ''' Uses error correction level Q, and each module is drawn 20 pixels wide, so the bitmap grows
    ''' with the data length.
    ''' </summary>
    Public Function Get_QR_Code(ByVal Data As String) As Bitmap

        Dim qrGenerator As New QRCodeGenerator()
        Dim qrCodeData As QRCodeData = qrGenerator.CreateQrCode(Data, QRCodeGenerator.ECCLevel.Q)
        Dim QR_Code As New QRCoder.QRCode()
        QR_Code.SetQRCodeData(qrCodeData)
        Dim qrCodeImage As System.Drawing.Bitmap = QR_Code.GetGraphic(20)

        Return qrCodeImage

    End Function

    Public Function Get_UPI_QR_Code(ByVal UPI_ID As String, ByVal UPI_Amount As Double, ByVal UPI_Note As String) As Bitmap

        Dim UPI_qrGenerator_Code As String = "upi://pay?pa=<<payid>>&am=<<payamount>>"
        ' The note is added only when it is non-empty. ID and note are percent-encoded into the URI.
        If UPI_Note <> "" Then UPI_qrGenerator_Code += "&tn=" & Uri.EscapeDataString(UPI_Note)
        UPI_qrGenerator_Code = Replace(UPI_qrGenerator_Code, "<<payid>>", Uri.EscapeDataString(If(UPI_ID, "")).Replace("%40", "@"))
        ' The amount is turned into text with the invariant number format, e.g. 150.5
        ' gives "150.5" whatever the current culture.
        UPI_qrGenerator_Code = Replace(UPI_qrGenerator_Code, "<<payamount>>", UPI_Amount.ToString(System.Globalization.CultureInfo.InvariantCulture))


        Dim qrGenerator As New QRCodeGenerator()
        Dim qrCodeData As QRCodeData = qrGenerator.CreateQrCode(UPI_qrGenerator_Code, QRCodeGenerator.ECCLevel.Q)
        Dim QR_Code As New QRCoder.QRCode()
        QR_Code.SetQRCodeData(qrCodeData)
        Dim qrCodeImage As System.Drawing.Bitmap = QR_Code.GetGraphic(20)

        Return qrCodeImage

    End Function

End Class
