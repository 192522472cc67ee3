' Prints a price label for a purchase receipt (GRN), listing each received item with its batch
' selling price, in two ways. The text job builds a fixed 40-column report string and writes it to
' PriceLabelPrint.txt under MyappPath. Unless Prop_Preview is set, it then sends that file raw to
' the printer or runs PriceLabelPrint.bat. The Windows job returns a PrintDocument whose PrintPage
' handler draws the same content with GDI+, laid out from PriceLabel_Print_Ini. Both read the
' current purchase from the shared views Dv_Head (row 0), Dv_Dtl, Dv_Cust, Dv_Item, Dv_Batch and
' Dv_Batch_Dtl, which must be sorted on the keys passed to Find; the page handler keeps its place
' between pages in More_Page_CurRow.
Imports Bpartner.ModConnect
Imports System.Drawing.Printing

Partial Public Class Cls_Print



#Region "Price Label Print Job - 01 "

    ''' <summary>
    ''' Builds the plain-text label from Purchase_Print_Ini settings, not PriceLabel_Print_Ini. The
    ''' file is written even in preview; only the send step depends on Prop_Preview. Any exception
    ''' ends the job and goes to ShowErrorMsg.
    ''' </summary>
    Private Sub Purchase_PriceLabel_DosPrint_Job_01()
        ' The dialog is never shown; it only carries the PrinterSettings used for raw printing,
        ' whose printer is the system default unless the ini names one.
        Dim objPrintDialog As New PrintDialog
        Try
            '-------------------------
            objPrintDialog.PrinterSettings = New System.Drawing.Printing.PrinterSettings() ''code block for prining...

            If Purchase_Print_Ini.Printer_Name <> String.Empty Then
                objPrintDialog.PrinterSettings.PrinterName = Purchase_Print_Ini.Printer_Name
            End If
            objPrintDialog.AllowSelection = True

            Dim Prt_Content As String = ""
            Dim PrintLen As Integer

            PrintLen = 40
            Prt_Content = ""
            ' Centres the company name in 40 columns; the halves are Doubles rounded to an Integer
            ' count, so a 15-character name gets 20 - 7.5 = 12.5, which banker's rounding makes 12
            ' spaces.
            Prt_Content = Prt_Content + vbCrLf + Space(PrintLen / 2 - Len(Prop_CompName) / 2) + Prop_CompName
            Dim FullDesc As String = "Price Label".ToUpper

            ' "PRICE LABEL" has 11 characters, so 20 - 5.5 = 14.5 rounds to 14 leading spaces.
            Prt_Content = Prt_Content + vbCrLf + Space(PrintLen / 2 - FullDesc.Length / 2) + FullDesc
            Prt_Content = Prt_Content + vbCrLf

            ' The head row's distributor code is found in Dv_Cust, and Cust_Code is then reused to
            ' hold the distributor name.
            Dim Cust_Code As String = Dv_Head(0)("Purc_Dist_Code")
            Dim Pos As Integer = Dv_Cust.Find(Cust_Code)
            Cust_Code = IIf(Dv_Cust(Pos)("Dist_Name").ToString = "", "", Dv_Cust(Pos)("Dist_Name").ToString)

            ' "Dist    " takes 8 columns and LSet pads or cuts the name to the remaining 32,
            ' keeping the line at 40.
            Prt_Content = Prt_Content + vbCrLf + "Dist    " + LSet(Cust_Code, PrintLen - 8)
            Prt_Content = Prt_Content + vbCrLf + "GRN Dt  : " + Format(Dv_Head(0)("Purc_Date"), "dd/MM/yyyy")
            ' Val keeps only the leading numeric part of the reference, so "00123" prints as
            ' "123", padded to 10 columns.
            Prt_Content = Prt_Content + vbCrLf + "GRN No  : " + LSet(Val(Dv_Head(0)("Purc_Ref_no")), 10)

            Prt_Content = Prt_Content + vbCrLf + New String("=", PrintLen)

            ' The heading is 20 characters, then 13 spaces, then "Selling" (7), filling exactly 40
            ' columns so Selling sits over the right-aligned amount column.
            FullDesc = "Sno  Description    " + (Space(PrintLen - 27)) + "Selling"
            Prt_Content = Prt_Content + vbCrLf + FullDesc

            Prt_Content = Prt_Content + vbCrLf + New String("=", PrintLen)

            Dim I As Integer
            Dim Pos_Batch_Dtl, Pos_Batch As Object
            Dim Pos_Item As String
            Dim BatchDtlCode, BatchCode, Item_Name, Unit_Name As String
            Dim Item_Code As Long
            Dim Item_Decimal As Integer
            Dim Sno As Integer = 0
            Dim Qty, Free_Qty, Mrp, Cost, Selling, Taxable, ROI As Double
            Dim Item_Tax, NetAmt, Cash_Disc, TotalCost As Double
            Dim Disc_Amt As Double
            Dim Tax_Amt As Double
            Dim Net_Amt As Double
            Dim SellVal As Double
            Dim Tot_Qty, Tot_Free_Qty, Tot_Disc_Amt, Tot_Tax_Amt, Tot_Net_Amt, Tot_SellVal As Double
            Dim NewBarcode As String
            Dim itemMRP_Vat, ChkTaxVat As Double

            ' Each detail row resolves detail to batch detail to batch through two Find calls; a
            ' -1 at either step leaves MRP and selling at zero, and the row still prints with a
            ' zero price.
            For I = 0 To Dv_Dtl.Count - 1

                BatchDtlCode = Val(Dv_Dtl(I)("Purc_BatchDtl_Code").ToString & "")
                Pos_Batch_Dtl = Dv_Batch_Dtl.Find(BatchDtlCode)
                If Pos_Batch_Dtl >= 0 Then
                    BatchCode = Val(Dv_Batch_Dtl(Pos_Batch_Dtl)("BatchDtl_Batch_Code").ToString & "")
                    Pos_Batch = Dv_Batch.Find(BatchCode)
                Else
                    Pos_Batch = -1
                End If

                Item_Code = Val(Dv_Dtl(I)("Purc_Item_Code").ToString & "")
                ' Both Find calls use the same item code and give the same position; the item name
                ' and decimal count come from that row.
                Pos = Dv_Item.Find(Item_Code)
                Item_Name = IIf(Dv_Item(Pos)("Item_Name").ToString = "", "", Dv_Item(Pos)("Item_Name").ToString)
                Pos = Dv_Item.Find(Item_Code)
                Item_Decimal = Val(Dv_Item(Pos)("item_decimal").ToString & "")

                Qty = Val(Dv_Dtl(I)("Purc_Recd_Qty").ToString & "")
                Free_Qty = Val(Dv_Dtl(I)("Purc_Free_Qty").ToString & "")
                Cost = Val(Dv_Dtl(I)("Purc_Cost").ToString & "")

                ' Resetting these on each pass stops a row with no batch from carrying over the
                ' previous row's prices.
                Mrp = 0.0
                Selling = 0.0
                Tax_Amt = 0.0
                ROI = 0.0
                If Pos_Batch >= 0 Then
                    Mrp = Val(Dv_Batch(Pos_Batch)("Batch_Mrp").ToString & "")
                    Selling = Val(Dv_Batch(Pos_Batch)("Batch_Selling").ToString & "")
                End If
                If Pos_Batch_Dtl >= 0 Then
                    ' Per-unit figure: batch taxable plus tax, plus this row's two cash discounts
                    ' spread over the received quantity. The Qty > 0 test avoids dividing by zero.
                    ' With taxable 50, tax 5, discounts 10 and 0 and Qty 4, it gives 55 + 2.5 =
                    ' 57.5.
                    Tax_Amt = Val(Dv_Batch_Dtl(Pos_Batch_Dtl)("BatchDtl_Pur_Taxable").ToString & "") + Val(Dv_Batch_Dtl(Pos_Batch_Dtl)("BatchDtl_Pur_Tax_Amt").ToString & "")
                    ROI = Val(Dv_Batch_Dtl(Pos_Batch_Dtl)("BatchDtl_ROI").ToString & "")
                    If Qty > 0 Then
                        Tax_Amt = Tax_Amt + (Val(Dv_Dtl(I)("Purc_Cash_Disc1_Amt").ToString & "") + Val(Dv_Dtl(I)("Purc_Cash_Disc2_Amt").ToString & "")) / Qty
                    End If
                End If

                ' The row discount is item discount plus both cash discounts, and the row tax is
                ' VAT plus freight.
                Disc_Amt = Val(Dv_Dtl(I)("Purc_Item_Disc_Amt").ToString & "") + Val(Dv_Dtl(I)("Purc_Cash_Disc1_Amt").ToString & "") + Val(Dv_Dtl(I)("Purc_Cash_Disc2_Amt").ToString & "")
                Item_Tax = Val(Dv_Dtl(I)("Purc_Vat_Amt").ToString & "") + Val(Dv_Dtl(I)("Purc_Freight_Amt").ToString & "")
                NetAmt = Val(Dv_Dtl(I)("Purc_Net_Amt").ToString & "")

                ' Selling value counts free goods too: a selling price of 12 with 10 received and
                ' 2 free gives 144.
                SellVal = Val(Selling) * Val(Qty + Free_Qty)
                Sno = Sno + 1

                ' The quantity format follows the item's decimal count: 0 gives "#0" and 2 gives
                ' "#0.00", so 5 prints as "5.00".
                Dim QtyFmt As String = Format(Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                ' Column widths are 5 + 28 + 7 = 40, matching PrintLen. LSet pads or cuts to its
                ' width. The amount is right-aligned in 7 columns, and a longer amount is printed
                ' whole, so "12345.67" prints as "12345.67".
                Prt_Content = Prt_Content + vbCrLf + LSet(Sno, 5)
                Prt_Content = Prt_Content + LSet(Item_Name, PrintLen - 12)
                Prt_Content = Prt_Content + Format(Selling, Format_AmtWithPaise).PadLeft(7)

                ' These totals accumulate across all rows of the receipt.
                Tot_Qty = Val(Tot_Qty) + Qty
                Tot_Free_Qty = Val(Tot_Free_Qty) + Free_Qty
                Tot_Disc_Amt = Val(Tot_Disc_Amt) + Disc_Amt
                Tot_Tax_Amt = Val(Tot_Tax_Amt) + Item_Tax
                Tot_Net_Amt = Val(Tot_Net_Amt) + NetAmt
                Tot_SellVal = Val(Tot_SellVal) + SellVal

            Next

            Prt_Content = Prt_Content + vbCrLf + New String("=", PrintLen)

            ' Adds eight line breaks after the closing rule, as K runs from 0 to 7, before the
            ' optional auto-cut text.
            Dim K As Integer = 0
            While (K <= 7)
                Prt_Content = Prt_Content + vbCrLf
                K = K + 1
            End While

            ' The Auto_Cut text from the ini is appended exactly as stored, on its own line after
            ' the blank lines.
            If Purchase_Print_Ini.Auto_Cut <> String.Empty Then
                Prt_Content = Prt_Content + vbCrLf + Purchase_Print_Ini.Auto_Cut
            End If

            ' Pos_Item is reused as the output path; a StreamWriter opened this way overwrites any
            ' earlier PriceLabelPrint.txt.
            Pos_Item = MyappPath + "\" + "PriceLabelPrint.txt"
            Dim objWriter As New System.IO.StreamWriter(Pos_Item)
            objWriter.WriteLine(Prt_Content)
            objWriter.Close()
            objWriter.Dispose()

            If Prop_Preview = False Then
                ' Raw mode hands the text file to DosPrint.SendFileToPrinter with the printer name
                ' from the dialog settings. Otherwise the batch file beside the application is
                ' started hidden, quoted with Chr(34) so a path with spaces still works.
                If Purchase_Print_Ini.RawPrint = True Then
                    DosPrint.SendFileToPrinter(objPrintDialog.PrinterSettings.PrinterName, Pos_Item)
                Else
                    CmdPromopt_Process.StartInfo.FileName = Chr(34) + MyappPath + "\" + "PriceLabelPrint.bat" + Chr(34)
                    CmdPromopt_Process.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    CmdPromopt_Process.Start()
                    ' Close frees the Process component right after Start, without waiting for the
                    ' batch to finish and without stopping it.
                    CmdPromopt_Process.Close()
                End If
            End If

        Catch ex As Exception
            ShowErrorMsg("Printing", "Purchase_PriceLabel_DosPrint_Job_01", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub


    ''' <summary>
    ''' Prepares but does not print the Windows-driver version; the caller prints or previews the
    ''' returned document. The printer name and the left, top and right margins come from
    ''' PriceLabel_Print_Ini, and the bottom margin keeps its default. Each call attaches the page
    ''' handler to a new document.
    ''' </summary>
    Private Function Purchase_PriceLabel_WinPrint_Job_01() As System.Drawing.Printing.PrintDocument

        Dim Doc_PrintDocument As New Printing.PrintDocument
        '-------------------------
        If PriceLabel_Print_Ini.Printer_Name <> String.Empty Then
            Doc_PrintDocument.PrinterSettings.PrinterName = PriceLabel_Print_Ini.Printer_Name
        End If
        Dim PrintableArea As RectangleF = Printable_Area(Doc_PrintDocument)
        Dim myBitmap = New Bitmap(Convert.ToInt32(Math.Floor(PrintableArea.Width)), Convert.ToInt32(Math.Floor(PrintableArea.Height)))
        Dim myGraphics = Graphics.FromImage(myBitmap)
        myGraphics.Dispose()
        myBitmap.Dispose()
        Dim clipRect As Rectangle = New Rectangle(CInt(PrintableArea.X), CInt(PrintableArea.Y), CInt(PrintableArea.Width), CInt(PrintableArea.Height))
        Dim screenRect As Rectangle = New Rectangle(CInt(PrintableArea.X), CInt(PrintableArea.Y), CInt(PrintableArea.Width), CInt(PrintableArea.Height))
        Dim ps As PageSettings = New PageSettings()
        ' PrintDocument margins are in hundredths of an inch, so the ini values are read in that
        ' unit.
        Doc_PrintDocument.DefaultPageSettings.Margins.Left = PriceLabel_Print_Ini.Margin_left
        Doc_PrintDocument.DefaultPageSettings.Margins.Top = PriceLabel_Print_Ini.Margin_Top
        Doc_PrintDocument.DefaultPageSettings.Margins.Right = PriceLabel_Print_Ini.Margin_Right

        Doc_PrintDocument.PrintController = New StandardPrintController() ''REMOVE A PRINT ALERT WINDOW.....
        ' With OriginAtMargins, the handler's (0,0) is the top-left margin corner. That is why it
        ' draws from 0 and compares positions against MarginBounds.Height rather than
        ' MarginBounds.Bottom.
        Doc_PrintDocument.OriginAtMargins = True
        AddHandler Doc_PrintDocument.PrintPage, AddressOf Print_PrintPage_Purchase_PriceLabel_WinPrint_Job_01

        Return Doc_PrintDocument

    End Function

    ''' <summary>
    ''' Draws the rows from More_Page_CurRow on. When the next row would pass the page bottom, it
    ''' keeps that row in More_Page_CurRow and sets HasMorePages so printing continues.
    ''' </summary>
    Private Sub Print_PrintPage_Purchase_PriceLabel_WinPrint_Job_01(ByVal sender As Object, ByVal e As Printing.PrintPageEventArgs)
        Dim Str As String
        Dim LftMargin, RgtMargin, Wid As Integer
        Dim CurY, CurX As Integer
        ' A row height of 15 units is the basic step; the header and detail rows move down by
        ' multiples of it plus small gaps.
        Dim RowIncr As Integer = 15
        Dim FullDesc As String
        Dim Pos_Item, Pos_Batch, Pos_Batch_Dtl As Object, Pos_Tax As Object
        Dim Unit_Name, Item_Name, Item_Code, Batch_Code, Batch_Dtl_Code, MRP_Total() As String
        Dim Disc_Name, Disc_Amt_Total() As String
        Dim Qty, Free_Qty, Mrp, Cost, Selling, Cash_Disc, Discount, Taxable, ROI As Double
        Dim Item_Tax, Net_Amt, SellVal, TotalCost As Double
        Dim Tot_Qty, Tot_Free_Qty, Tot_Disc_Amt, Tot_Tax_Amt, Tot_Net_Amt, Tot_SellVal As Double
        Dim I As Integer
        Dim DtStr, FromDtStr, ToDtStr As String
        Dim Cnt As Integer
        Dim Sno As String
        Dim APos As Integer
        Dim blt As Long
        Dim Item_Decimal As Integer
        Dim itemMRP_Vat, ChkTaxVat As Double
        Dim IteMRP_Discount, ChkDiscount As Double
        Dim IteMRP_Taxable, ChkTaxable As Double
        Dim ItemMrp_Total, ItemSellVal_Total As Double
        Dim ItemQty_Total, ItemFree_Qty_Total, ItemDiscount_Total, ItemTax_Total, ItemNet_Total As Double
        Dim ItemQty_Total1, ItemFree_Qty_Total1, ItemDiscount_Total1, ItemTax_Total1, ItemNet_Total1 As Double
        Dim Qt, MR, Pr, CB, VP, TA, TD, NA As Double

        ' Coordinates are relative to the margin origin, so the left edge is 0 and both the right
        ' edge and the usable width equal the margin width.
        LftMargin = 0
        RgtMargin = e.MarginBounds.Width
        Wid = e.MarginBounds.Width
        CurX = 0
        CurY = 0

        Dim FormatDivision As New System.Drawing.StringFormat
        Dim LeftFormat As New System.Drawing.StringFormat
        Dim RightFormat As New System.Drawing.StringFormat


        Dim CenterRect As New System.Drawing.Rectangle
        Dim Pn_Line As New System.Drawing.Pen(Color.Gray, 1.0F)

        Dim HeadRect As New System.Drawing.Rectangle
        Dim DetSnoRect As New System.Drawing.Rectangle
        Dim DetDescRect As New System.Drawing.Rectangle
        Dim DetPackRect As New System.Drawing.Rectangle
        Dim DetBatchRect As New System.Drawing.Rectangle
        Dim DetExpRect As New System.Drawing.Rectangle
        Dim DetMrpRect As New System.Drawing.Rectangle
        Dim DetQtyRect As New System.Drawing.Rectangle
        Dim DetFreeRect As New System.Drawing.Rectangle
        Dim DetCostRect As New System.Drawing.Rectangle
        Dim DetDiscRect As New System.Drawing.Rectangle
        Dim DetTaxRect As New System.Drawing.Rectangle
        Dim DetNetRect As New System.Drawing.Rectangle
        Dim DetSellRect As New System.Drawing.Rectangle

        Dim TaxNosRect As New System.Drawing.Rectangle

        Dim TaleDesRect As New System.Drawing.Rectangle
        Dim TaleRight As New System.Drawing.Rectangle

        Dim FontName As String = "Verdana"
        Dim Font_Height As Font

        ' The format names do not match their alignment: FormatDivision draws left-aligned,
        ' LeftFormat right-aligned and RightFormat centred. All three centre text vertically.
        FormatDivision.Alignment = Drawing.StringAlignment.Near
        FormatDivision.LineAlignment = Drawing.StringAlignment.Center
        LeftFormat.Alignment = Drawing.StringAlignment.Far
        LeftFormat.LineAlignment = Drawing.StringAlignment.Center
        RightFormat.Alignment = Drawing.StringAlignment.Center
        RightFormat.LineAlignment = Drawing.StringAlignment.Center

        Try

            ' An ini image is loaded from file and drawn at its ini position on each page. A width
            ' of 0 stretches it to the right margin (Wid 300 with Image_Left 20 gives 280), and a
            ' height of 0 means 50.
            If PriceLabel_Print_Ini.Image <> String.Empty Then
                Dim img As Image
                img = Image.FromFile(PriceLabel_Print_Ini.Image)
                CenterRect = New Rectangle(PriceLabel_Print_Ini.Image_Left, PriceLabel_Print_Ini.Image_Top, IIf(PriceLabel_Print_Ini.Image_Width <> 0, PriceLabel_Print_Ini.Image_Width, Wid - PriceLabel_Print_Ini.Image_Left), IIf(PriceLabel_Print_Ini.Image_Height <> 0, PriceLabel_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(img, CenterRect)
                img.Dispose()
            End If

            '---- Company Name --------------
            Str = ""
            Str = Prop_CompName
            ' A CompName_Top of -999 blanks the name, and the heading below then starts from the
            ' top of the page.
            If PriceLabel_Print_Ini.CompName_Top = -999 Then
                Str = ""
            End If
            ' The font is bold unless CompName_Font_Bold is 0, in which case it is swapped for the
            ' regular face. Every later font change also passes the current font to
            ' Replace_Print_Font.
            Font_Height = New System.Drawing.Font(PriceLabel_Print_Ini.CompName_Font_Name, PriceLabel_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If PriceLabel_Print_Ini.CompName_Font_Bold = 0 Then
                Font_Height = Replace_Print_Font(Font_Height, New System.Drawing.Font(PriceLabel_Print_Ini.CompName_Font_Name, PriceLabel_Print_Ini.CompName_Font_Size, FontStyle.Regular))
            End If
            ' A width of 0 is replaced by the space up to the right margin and written back into
            ' PriceLabel_Print_Ini, so later pages and jobs see the stored width.
            If PriceLabel_Print_Ini.CompName_Width = 0 Then
                PriceLabel_Print_Ini.CompName_Width = Wid - PriceLabel_Print_Ini.CompName_Left
            End If
            CenterRect = New Rectangle(PriceLabel_Print_Ini.CompName_Left, PriceLabel_Print_Ini.CompName_Top, PriceLabel_Print_Ini.CompName_Width, PriceLabel_Print_Ini.CompName_Height)
            ' Only the first letter of CompName_Align counts: L means left, R means right, and
            ' anything else, empty included, is centred.
            If Mid(PriceLabel_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str, Font_Height, Brushes.Black, CenterRect, FormatDivision)  'Company
            ElseIf Mid(PriceLabel_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str, Font_Height, Brushes.Black, CenterRect, LeftFormat)  'Company
            Else
                e.Graphics.DrawString(Str, Font_Height, Brushes.Black, CenterRect, RightFormat)  'Company
            End If
            ' The title is drawn two rows (30 units) below the top of the company rectangle, or of
            ' the page when the name is blanked.
            If PriceLabel_Print_Ini.CompName_Top <> -999 Then
                CurY = CenterRect.Y
            End If
            CurY = CurY + (RowIncr * 2)

            Dim HeadStr As String = "Price Label".ToUpper

            ' The title is centred across the full width in one row, with a rule drawn under it.
            CenterRect = New Rectangle(LftMargin, CurY, RgtMargin, RowIncr)
            Font_Height = Replace_Print_Font(Font_Height, New System.Drawing.Font(FontName, 8, FontStyle.Bold))
            e.Graphics.DrawString(HeadStr, Font_Height, Brushes.Black, CenterRect, RightFormat)
            CurY = CurY + RowIncr
            e.Graphics.DrawLine(Pens.Gray, LftMargin, CurY, RgtMargin, CurY)

            '---- Customer Name-------------
            CurY = CurY + 4
            ' The distributor name is drawn in bold 10pt in the left 34% of the width and clipped
            ' by that rectangle.
            CenterRect = New Rectangle(LftMargin, CurY, CInt(RgtMargin * 0.34), RowIncr)
            HeadRect = New Rectangle(CenterRect.Left, CenterRect.Top, CenterRect.Width, CenterRect.Height)
            ' Looks up the distributor in Dv_Cust by Purc_Dist_Code, as the text job does.
            Str = Dv_Cust(Dv_Cust.Find(Dv_Head(0)("Purc_Dist_Code")))("Dist_Name").ToString
            Font_Height = Replace_Print_Font(Font_Height, New System.Drawing.Font(FontName, 10, FontStyle.Bold))
            e.Graphics.DrawString(Str, Font_Height, Brushes.Black, HeadRect, FormatDivision)  'Customer Name

            CurY = CurY + RowIncr + 5
            CenterRect = New Rectangle(LftMargin, CurY, RgtMargin, RowIncr)
            ' Each GRN row splits into a 40% label cell and a 60% value cell that starts where the
            ' label ends. The second row reuses both rectangles, moved down one row height.
            HeadRect = New Rectangle(CenterRect.Left, CenterRect.Top, CInt(CenterRect.Width * 0.4), CenterRect.Height)
            Str = "G.R.N Date"
            Font_Height = Replace_Print_Font(Font_Height, New System.Drawing.Font(FontName, 8, FontStyle.Regular))
            e.Graphics.DrawString(Str, Font_Height, Brushes.Black, HeadRect, FormatDivision)
            TaleRight = New Rectangle(HeadRect.Left + HeadRect.Width, HeadRect.Top, CInt(CenterRect.Width * 0.6), HeadRect.Height)
            Str = Format(Dv_Head(0)("Purc_Date"), "dd/MM/yyyy")
            Font_Height = Replace_Print_Font(Font_Height, New System.Drawing.Font(FontName, 8, FontStyle.Bold))
            e.Graphics.DrawString(Str, Font_Height, Brushes.Black, TaleRight, FormatDivision)

            HeadRect = New Rectangle(HeadRect.Left, HeadRect.Top + HeadRect.Height, HeadRect.Width, HeadRect.Height)
            Str = "G.R.N Number"
            Font_Height = Replace_Print_Font(Font_Height, New System.Drawing.Font(FontName, 8, FontStyle.Regular))
            e.Graphics.DrawString(Str, Font_Height, Brushes.Black, HeadRect, FormatDivision)
            TaleRight = New Rectangle(TaleRight.Left, TaleRight.Top + TaleRight.Height, TaleRight.Width, TaleRight.Height)
            ' The reference number is drawn as stored, so unlike the text job it keeps leading
            ' zeros and any non-numeric part.
            Str = Dv_Head(0)("Purc_Ref_no").ToString
            Font_Height = Replace_Print_Font(Font_Height, New System.Drawing.Font(FontName, 8, FontStyle.Bold))
            e.Graphics.DrawString(Str, Font_Height, Brushes.Black, TaleRight, FormatDivision)

            CurY = HeadRect.Top + HeadRect.Height + 3
            e.Graphics.DrawLine(Pens.Gray, LftMargin, CurY, RgtMargin, CurY)

            ' The columns split 10% Sno, 60% Description and 30% Selling. With a width of 300, the
            ' cells start at 0, 30 and 210 and are 30, 180 and 90 wide. Every detail row reuses
            ' this split.
            TaxNosRect = New Rectangle(LftMargin, CurY + 2, CInt(RgtMargin * 0.1), RowIncr)
            HeadRect = New Rectangle(TaxNosRect.Left + TaxNosRect.Width, TaxNosRect.Top, CInt(RgtMargin * 0.6), RowIncr)
            DetCostRect = New Rectangle(HeadRect.Left + HeadRect.Width, HeadRect.Top, CInt(RgtMargin * 0.3), RowIncr)

            Font_Height = Replace_Print_Font(Font_Height, New System.Drawing.Font(FontName, 8, FontStyle.Bold))

            e.Graphics.DrawString("Sno", Font_Height, Brushes.Black, TaxNosRect, FormatDivision)
            e.Graphics.DrawString("Description", Font_Height, Brushes.Black, HeadRect, FormatDivision)
            e.Graphics.DrawString("Selling", Font_Height, Brushes.Black, DetCostRect, LeftFormat)

            CurY = CurY + RowIncr + 5
            e.Graphics.DrawLine(Pens.Gray, LftMargin, CurY, RgtMargin, CurY)


            Sno = 0
            Cnt = 0

            '------------Details----------------------
            Font_Height = Replace_Print_Font(Font_Height, New System.Drawing.Font(FontName, 8, FontStyle.Regular))
            RowIncr = 15
            ' Starts at the row where the previous page stopped, which is 0 on the first page.
            ' Every page redraws the image, company name and GRN header before its rows.
            For I = More_Page_CurRow To Dv_Dtl.Count - 1

                Batch_Dtl_Code = Val(Dv_Dtl(I)("Purc_BatchDtl_Code").ToString & "")
                Pos_Batch_Dtl = Dv_Batch_Dtl.Find(Batch_Dtl_Code)
                If Pos_Batch_Dtl >= 0 Then
                    Batch_Code = Val(Dv_Batch_Dtl(Pos_Batch_Dtl)("BatchDtl_Batch_Code").ToString & "")
                    Pos_Batch = Dv_Batch.Find(Batch_Code)
                Else
                    Pos_Batch = -1
                End If

                blt = Val(Dv_Dtl(I)("Purc_Item_Code").ToString & "")
                APos = Dv_Item.Find(blt)
                Item_Name = Dv_Item(APos)("Item_Name").ToString & ""
                Item_Code = Dv_Item(APos)("Item_Id").ToString & ""
                APos = Dv_Item.Find(blt)
                Item_Decimal = Val(Dv_Item(APos)("item_decimal").ToString & "")

                Qty = Val(Dv_Dtl(I)("Purc_Recd_Qty").ToString & "")
                Free_Qty = Val(Dv_Dtl(I)("Purc_Free_Qty").ToString & "")
                Cost = Val(Dv_Dtl(I)("Purc_Cost").ToString & "")
                itemMRP_Vat = Val(Dv_Dtl(I)("Purc_Vat_Perc").ToString & "")

                Taxable = 0.0
                Discount = 0.0
                ROI = 0.0
                Mrp = 0.0
                Selling = 0.0
                Cash_Disc = 0.0
                TotalCost = 0.0

                If Pos_Batch >= 0 Then
                    Mrp = Val(Dv_Batch(Pos_Batch)("Batch_Mrp").ToString & "")
                    Selling = Val(Dv_Batch(Pos_Batch)("Batch_Selling").ToString & "")
                End If
                ' Sno comes from the row index, so numbering continues across pages, while Cnt
                ' restarts at 0 on each page.
                Sno = I + 1

                APos = Dv_Item.Find(blt)
                Item_Decimal = Val(Dv_Item(APos)("item_decimal").ToString & "")
                Str = Format(Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                DtStr = Format(Discount, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))

                ' Each row is placed 4 units below the previous row's HeadRect; for a page's first
                ' row, HeadRect is still the column-heading cell.
                CurY = HeadRect.Top + HeadRect.Height + 4
                ' A row whose CurY + 21 passes the margin height moves to the next page. The I >
                ' More_Page_CurRow test lets a page's first row print regardless, so a page too
                ' short for one row cannot repeat the same row forever.
                If I > More_Page_CurRow AndAlso CurY + RowIncr + 6 > e.MarginBounds.Height Then
                    More_Page_CurRow = I
                    e.HasMorePages = True
                    Return
                End If

                Cnt = Cnt + 1
                ' Every second row on a page is shaded light gray, from 2 units above the text for
                ' RowIncr + 6 units, before its text is drawn on top.
                If Val(Cnt Mod 2) = 0 Then
                    CenterRect = New Rectangle(LftMargin, CurY - 2, RgtMargin, RowIncr + 6)
                    Pn_Line.DashStyle = Drawing2D.DashStyle.Solid
                    Pn_Line.Color = Color.LightGray
                    e.Graphics.FillRectangle(Pn_Line.Brush, CenterRect)
                End If

                TaxNosRect = New Rectangle(LftMargin, CurY + 2, CInt(RgtMargin * 0.1), RowIncr)
                HeadRect = New Rectangle(TaxNosRect.Left + TaxNosRect.Width, TaxNosRect.Top, CInt(RgtMargin * 0.6), RowIncr)
                DetCostRect = New Rectangle(HeadRect.Left + HeadRect.Width, HeadRect.Top, CInt(RgtMargin * 0.3), RowIncr)
                e.Graphics.DrawString(Sno, Font_Height, Brushes.Black, TaxNosRect, FormatDivision)
                e.Graphics.DrawString(Item_Name, Font_Height, Brushes.Black, HeadRect, FormatDivision)  'Prod_Name
                ' The selling price is drawn right-aligned in the last column, formatted with
                ' Format_AmtWithPaise.
                e.Graphics.DrawString(Format(Val(Selling), Format_AmtWithPaise), Font_Height, Brushes.Black, DetCostRect, LeftFormat)  'selling

                Tot_Qty = Val(Tot_Qty) + Qty
                Tot_Free_Qty = Val(Tot_Free_Qty) + Free_Qty
                Tot_Disc_Amt = Val(Tot_Disc_Amt) + Discount
                Tot_Tax_Amt = Val(Tot_Tax_Amt) + Item_Tax
                Tot_Net_Amt = Val(Tot_Net_Amt) + Net_Amt
                Tot_SellVal = Val(Tot_SellVal) + SellVal
            Next

            ' After the last row this resets to 0, so the next print using this handler starts at
            ' the first row. HasMorePages stays False, which ends the job.
            More_Page_CurRow = 0
            CurY = CurY + RowIncr + 4
            e.Graphics.DrawLine(Pens.Gray, LftMargin, CurY, RgtMargin, CurY)

            ' PC_Height records the bottom of the drawn content plus one row height.
            PC_Height = CurY + RowIncr


            Return

        Catch ex As Exception
            ' An error is reported and ends the job, since HasMorePages is left unset.
            ShowErrorMsg("Printing", "Print_PrintPage_Purchase_PriceLabel_WinPrint_Job_01", ex, "", MsgBoxStyle.Critical)
            Return
        Finally
            ' The current font and the pen are created for each page and disposed here, whether or
            ' not drawing failed.
            If Font_Height IsNot Nothing Then Font_Height.Dispose()
            Pn_Line.Dispose()
        End Try
    End Sub


#End Region

End Class
