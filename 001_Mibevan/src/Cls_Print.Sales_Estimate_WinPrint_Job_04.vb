' Builds a configured PrintDocument for a sales estimate using the print settings held in
' SalesEst_Print_Ini. For roll-sheet paper it first runs the page handler once against a throwaway
' bitmap sized to the printable area. It then sets a custom paper size from the configured width
' and PC_Height as left by that pass. Only after that does it attach the same handler for real
' printing.
Partial Public Class Cls_Print


#Region "Sales Estimate"


   Private Function Sales_Estimate_WinPrint_Job_04() As System.Drawing.Printing.PrintDocument

      Dim RawPrint As New System.Drawing.Printing.PrintDocument()
      ' An empty name leaves the system default printer in place.
      If SalesEst_Print_Ini.Printer_Name <> String.Empty Then
         RawPrint.PrinterSettings.PrinterName = SalesEst_Print_Ini.Printer_Name
      End If

      Dim PA As RectangleF = Printable_Area(RawPrint)
      Dim mIMG As New System.Drawing.Bitmap(Convert.ToInt32(Math.Floor(PA.Width)), Convert.ToInt32(Math.Floor(PA.Height)))
      Dim mG As Graphics = Graphics.FromImage(mIMG)
      Dim k1 As System.Drawing.Rectangle = New System.Drawing.Rectangle(PA.X, PA.Y, PA.Width, PA.Height)
      Dim k2 As System.Drawing.Rectangle = New System.Drawing.Rectangle(PA.X, PA.Y, PA.Width, PA.Height)
      Dim vPS As System.Drawing.Printing.PageSettings = New System.Drawing.Printing.PageSettings()

      RawPrint.DefaultPageSettings.Margins.Left = SalesEst_Print_Ini.Margin_left
      RawPrint.DefaultPageSettings.Margins.Top = SalesEst_Print_Ini.Margin_Top
      RawPrint.DefaultPageSettings.Margins.Right = SalesEst_Print_Ini.Margin_Right
      ' StandardPrintController prints without the default progress dialog.
      RawPrint.PrintController = New System.Drawing.Printing.StandardPrintController()
      RawPrint.OriginAtMargins = True

      If SalesEst_Print_Ini.RollSheet = True Then
         ' A zero width falls back to the default paper's width.
         If SalesEst_Print_Ini.Document_Width = 0 Then SalesEst_Print_Ini.Document_Width = RawPrint.DefaultPageSettings.PaperSize.Width
         ' The handler is not yet attached here, so this dry run draws only into the bitmap.
         Print_PrintPage_Sales_Estimate_WinPrint_Job_04(RawPrint, New Drawing.Printing.PrintPageEventArgs(mG, k1, k2, vPS))
         RawPrint.DefaultPageSettings.PaperSize = New Drawing.Printing.PaperSize("Custom Paper Size", SalesEst_Print_Ini.Document_Width, PC_Height)
      End If

      mG.Dispose()
      mIMG.Dispose()

      AddHandler RawPrint.PrintPage, AddressOf Print_PrintPage_Sales_Estimate_WinPrint_Job_04

      Return RawPrint

   End Function

#End Region

End Class
