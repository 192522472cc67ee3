' Draws one page of a sales bill with GDI+ inside a PrintPage handler of the partial Cls_Print
' class. Bill data comes from data views reached by name (Dv_Head, Dv_Dtl, Dv_Item, Dv_Paym,
' Dv_TaxSum, Dv_Cust, the loyalty, delivery and note views), and positions, fonts and switches
' come from Sales_Print_Ini and the configuration variables. Drawing runs strictly top to bottom:
' after each block a running vertical position is advanced, so every section's top depends on the
' height of everything drawn above it. The item loop draws sold lines at once, but it buffers
' returns, customer offers, pass items and delivered quantities as CRLF-separated records with
' "-+-" between fields, and later sections split and redraw those records. The final height is
' stored in PC_Height, and any exception goes to ShowErrorMsg.
Imports System.Data.OleDb
Imports Bpartner.Cls_Bpartner
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports Newtonsoft.Json
Imports Bpartner.ModConfigVariable
Imports ZendeNo.Common_SL
Partial Public Class Cls_Print
    ''' <summary>
    ''' Handles one PrintPage event for the sales layout. It draws the whole bill on e.Graphics and
    ''' never sets e.HasMorePages, so the print job ends after this single page however long the
    ''' bill is. Horizontal positions start at 0, and widths are fractions of e.MarginBounds.Width,
    ''' assigned to Integer rectangle arguments. Because Option Strict is off those Doubles are
    ''' rounded implicitly: with a margin width of 300, a 0.35 share becomes 105. Most locals are
    ''' reused across sections, so the value they hold at any point depends on which sections ran
    ''' before.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_06(sender As Object, e As PrintPageEventArgs)
        ' Holds the margin width at first, so header blocks whose configured width is 0 can
        ' stretch from their own left edge to the right margin. Once the header is drawn it is set
        ' to 0 and from then on serves as the left edge of every full-width row.
        Dim iPointLeft As Integer = e.MarginBounds.Width
        Dim iPointTop As Integer = 0
        Dim iPointTempTop As Integer = 0
        ' Row height used by the current section. It changes as the page goes down: 15 in the
        ' header, 20 for the bill block and column headings, Sales_Print_Ini.LineItemHeight for
        ' item rows and the return list, 15 for the totals, 20 from the net total down through the
        ' customer, delivery and note sections, and 15 again for the messages, barcode and bottom
        ' skip.
        Dim iDefaultLine1Height As Integer = 15
        Dim iTop As Integer

        Dim sFont As Font
        Dim sLine As String
        ' Buffer for return and zero-quantity lines. Each record holds four "-+-" fields (name,
        ' rate, qty, amount), and records are joined by CRLF. The return section after the item
        ' grid splits this buffer again.
        Dim sOpenLine As String = String.Empty
        ' Buffer for customer-offer records in the form Sno-+-offer text-+-billed qty. It is drawn
        ' under "Customer Offers" only when it is not empty.
        Dim sPrintLine As String = String.Empty
        ' Buffer for pass items, in the form name-+-qty-+-net amount. It is filled only for
        ' reminder items whose billed qty is above their reminder qty, and is drawn as the "Pass
        ' Item List".
        Dim sPassLine As String = String.Empty
        Dim lPassAmount As Double = 0
        Dim iAvl As Integer
        Dim lItemCode As Long
        Dim sItemName As String
        Dim sLngName As String
        Dim dRate As Double
        Dim dMrp As Double
        Dim dQty As Double
        Dim dFreeQty As Double
        Dim dBillQty As Double
        Dim sQty As String
        Dim sAmount As String
        Dim dDiscPerc As Double
        Dim dDiscAmt As Double
        Dim dOffDiscAmt As Double
        Dim dExchAmt As Double
        Dim dBasic_Amt As Double
        Dim dItemNetAmt As Double
        Dim dVatAmt As Double
        Dim iDecimal As Integer
        ' Largest item decimal count among the sold lines. It stays 0 unless one of those lines
        ' has a decimal item, and it sets how many decimals the total-quantity box shows.
        Dim iDecimalMax As Integer
        Dim sStr As String
        Dim sCustOffer As String
        Dim iPos As Integer
        Dim iUomDecimal As Integer
        Dim iIsRemind As Integer
        Dim iRemindQty As Integer

        Dim dTot_Qty As Double
        Dim dTot_Amt As Double = 0
        Dim dTot_LineDisc_Amt As Double = 0
        Dim dTot_Return_Amt As Double = 0
        Dim dTot_ItemDisc_Amt As Double = 0
        Dim dTot_AddnlDisc_Amt As Double = 0
        Dim dOffer_Dis As Double
        Dim dCashDisc1_Perc As Double
        Dim dCashDisc1_Amt As Double
        Dim dCashDisc2_Perc As Double
        Dim dCashDisc2_Amt As Double
        Dim dExchange_Amt As Double
        Dim dNet_Amount As Double
        Dim dTot_Basic_Amt As Double
        Dim dTot_Vat_Amt As Double
        Dim dSrvChrg_Amt As Double
        Dim dTCS_Amt As Double
        Dim dPacking_Amt As Double
        Dim dFreight_Amt As Double
        Dim dRoundOff_Amt As Double
        Dim dRedeem_Amt As Double
        Dim dTenderAmt As Double
        Dim dBalanceAmt As Double

        Dim iSno As Integer
        ' Buffer for delivered-quantity records in the form name-+-rate-+-qty. It is filled only
        ' when no delivery prefix is configured, and it is drawn inside the Home Delivery block.
        Dim sDeliv_Line As String = String.Empty
        Dim dDeliveredQty As Double = 0
        Dim iIndex As Integer

        Dim iBarcode_Height As Integer
        Dim sSummary_Line As String
        Dim iTaxSumIndx As Integer
        ' A Double, despite its prefix. It gathers the "You have Saved" figure: the header's two
        ' cash discounts, plus each sold line's MRP-over-rate margin times qty, plus every line's
        ' item discount and offer discount.
        Dim iCashDisc_Print_Amount As Double = 0

        Dim lyPrintPoints As Boolean = False
        Dim lyOpenPoints As Integer = 0

        Dim FontName As String = "Times New Roman"
        Dim iFontSize As Integer
        Dim bFontBold As Boolean
        Dim sFtName As String
        Dim fsStyle As FontStyle

        Dim sArray, sCols As Array
        Dim ij As Integer

        ' All three formats centre text vertically in its cell and differ only in horizontal
        ' alignment: near (left), far (right) and centred. Because of this, label and value cells
        ' that share a row line up on a common baseline.
        Dim sFormat As StringFormat = New StringFormat
        sFormat.Alignment = StringAlignment.Near
        sFormat.LineAlignment = StringAlignment.Center
        Dim rightFormat As StringFormat = New StringFormat
        rightFormat.Alignment = StringAlignment.Far
        rightFormat.LineAlignment = StringAlignment.Center
        Dim centerFormat As StringFormat = New StringFormat
        centerFormat.Alignment = StringAlignment.Center
        centerFormat.LineAlignment = StringAlignment.Center

        Dim rectCanvas As Rectangle
        ' A single pen shared by the whole page. Its Color and DashStyle are changed just before
        ' each use, and FillRectangle calls take SPen.Brush, which follows the pen's current
        ' colour. That is why each fill is preceded by a colour assignment, and moving one of
        ' those assignments would recolour the fill that follows it.
        Dim SPen As Pen = New Pen(Color.Gray, 1)

        ' Column rectangles reused by every section: the item grid, return list, payment rows, tax
        ' summary (where the MRP rectangle holds the CGst column), loyalty cells and the later
        ' lists. Each section rebuilds the ones it uses, so no section can rely on values left
        ' over from another.
        Dim rectColLN As Rectangle
        Dim rectColPro As Rectangle
        Dim rectColQty As Rectangle
        Dim rectColMrp As Rectangle
        Dim rectColRate As Rectangle
        Dim rectColAmount As Rectangle
        Try
            ' Runs before any drawing, so anything it paints lies beneath the logo and text.
            fill_Printpage_White(sender, e)

            ' An empty Image setting means no logo. Any other value is read as a file path and
            ' loaded again on every page.
            If Sales_Print_Ini.Image <> String.Empty Then
                Dim imgLogo As System.Drawing.Image

                imgLogo = System.Drawing.Image.FromFile(Sales_Print_Ini.Image)
                ' A configured width or height of 0 falls back to a default. The width becomes the
                ' space from Image_Left to the right margin, for example 300 - 20 = 280, and the
                ' height becomes 50.
                rectCanvas = New Rectangle(Sales_Print_Ini.Image_Left,
                                           Sales_Print_Ini.Image_Top,
                                           IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, iPointLeft - Sales_Print_Ini.Image_Left),
                                           IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(imgLogo, rectCanvas)
                ' The image is disposed straight after drawing, which releases the file handle
                ' that Image.FromFile holds until disposal.
                imgLogo.Dispose()

            End If
            sLine = ""

            ' When set, the optional title line is centred in a band 15 units high across the full
            ' margin width at the very top, in 8pt underlined Times New Roman.
            If Trim(Prop_CompTitle) <> String.Empty Then
                sLine = Prop_CompTitle
                sFont = New Font(FontName, 8, FontStyle.Underline)
                rectCanvas = New Rectangle(0, 0, iPointLeft, iDefaultLine1Height)
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, centerFormat)
            End If

            sLine = ""
            sLine = Prop_CompName
            ' A CompName_Top of -999 blanks the text. The rectangle is still built at that top and
            ' an empty string is drawn into it, so nothing shows.
            If Sales_Print_Ini.CompName_Top = -999 Then sLine = ""
            ' The font is first built bold and then replaced with a regular one when
            ' CompName_Font_Bold is 0, so any non-zero flag gives bold. The tagline and both
            ' address lines use the same pattern.
            sFont = New Font(Sales_Print_Ini.CompName_Font_Name, CInt(Sales_Print_Ini.CompName_Font_Size), FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then
                sFont = New Font(Sales_Print_Ini.CompName_Font_Name, CInt(Sales_Print_Ini.CompName_Font_Size), FontStyle.Regular)
            End If
            ' Width 0 means from Left to the right margin. It is derived on each call, without
            ' changing Sales_Print_Ini. The tagline and both address blocks follow the same rule.
            Dim CompName_Width As Integer = Sales_Print_Ini.CompName_Width
            If CompName_Width = 0 Then
                CompName_Width = iPointLeft - Sales_Print_Ini.CompName_Left
            End If
            rectCanvas = New Rectangle(Sales_Print_Ini.CompName_Left,
                                       Sales_Print_Ini.CompName_Top,
                                       CompName_Width,
                                       Sales_Print_Ini.CompName_Height)
            ' Only the first character of the align setting counts, compared in upper case: "L" or
            ' "Left" aligns left, "R" aligns right, and anything else, including an empty setting,
            ' centres the text.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, sFormat)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, rightFormat)
            Else
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, centerFormat)
            End If


            ' The tagline block is skipped entirely when the property is blank. Inside it, a top
            ' of -999 blanks the text in the same way as for the company name.
            If Trim(Prop_CompTagLine) <> String.Empty Then
                sLine = Prop_CompTagLine
                If Sales_Print_Ini.CompTagLine_Top = -999 Then sLine = ""
                sFont = New Font(Sales_Print_Ini.CompTagLine_Font_Name, CInt(Sales_Print_Ini.CompTagLine_Font_Size), FontStyle.Bold)
                If Sales_Print_Ini.CompTagLine_Font_Bold = 0 Then
                    sFont = New Font(Sales_Print_Ini.CompTagLine_Font_Name, CInt(Sales_Print_Ini.CompTagLine_Font_Size), FontStyle.Regular)
                End If
                Dim CompTagLine_Width As Integer = Sales_Print_Ini.CompTagLine_Width
                If CompTagLine_Width = 0 Then
                    CompTagLine_Width = iPointLeft - Sales_Print_Ini.CompTagLine_Left
                End If
                rectCanvas = New Rectangle(Sales_Print_Ini.CompTagLine_Left,
                                           Sales_Print_Ini.CompTagLine_Top,
                                           CompTagLine_Width,
                                           Sales_Print_Ini.CompTagLine_Height)
                If Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, sFormat)
                ElseIf Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, rightFormat)
                Else
                    e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, centerFormat)
                End If

            End If

            sFont = New Font(Sales_Print_Ini.CompAddr1_Font_Name, CInt(Sales_Print_Ini.CompAddr1_Font_Size), FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then
                sFont = New Font(Sales_Print_Ini.CompAddr1_Font_Name, CInt(Sales_Print_Ini.CompAddr1_Font_Size), FontStyle.Regular)
            End If
            ' The first address line prints the whole company address property in its own
            ' configured box, with the same alignment rule as the name.
            sLine = Prop_CompAddr
            Dim CompAddr1_Width As Integer = Sales_Print_Ini.CompAddr1_Width
            If CompAddr1_Width = 0 Then
                CompAddr1_Width = iPointLeft - Sales_Print_Ini.CompAddr1_Left
            End If
            rectCanvas = New Rectangle(Sales_Print_Ini.CompAddr1_Left,
                                       Sales_Print_Ini.CompAddr1_Top,
                                       CompAddr1_Width,
                                       Sales_Print_Ini.CompAddr1_Height)

            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, sFormat)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, rightFormat)
            Else
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, centerFormat)
            End If

            sFont = New Font(Sales_Print_Ini.CompAddr2_Font_Name, CInt(Sales_Print_Ini.CompAddr2_Font_Size), FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then
                sFont = New Font(Sales_Print_Ini.CompAddr2_Font_Name, CInt(Sales_Print_Ini.CompAddr2_Font_Size), FontStyle.Regular)
            End If
            ' Place, city and pin are trimmed and joined with single spaces, so an empty part
            ' leaves an extra space in the joined line.
            sLine = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            Dim CompAddr2_Width As Integer = Sales_Print_Ini.CompAddr2_Width
            If CompAddr2_Width = 0 Then
                CompAddr2_Width = iPointLeft - Sales_Print_Ini.CompAddr2_Left
            End If
            rectCanvas = New Rectangle(Sales_Print_Ini.CompAddr2_Left,
                                       Sales_Print_Ini.CompAddr2_Top,
                                       CompAddr2_Width,
                                       Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, sFormat)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, rightFormat)
            Else
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, centerFormat)
            End If


            ' From here on rows start at the left edge. The vertical position is taken from the
            ' top of the last rectangle built, which is the second address box. Drawing another
            ' header box after it would move the GSTin row.
            iPointLeft = 0
            iPointTop = rectCanvas.Top
            sFont = New Font(FontName, 8, FontStyle.Regular)
            sLine = "GSTin : " + Prop_CompTin.Trim
            If Prop_CompTin.Trim = "" Then sLine = ""
            ' The GSTin text is blanked when the number is empty or when VAT/GST details are
            ' turned off.
            If Prop_Print_Vat_Details = False Then sLine = ""
            ' The GSTin row sits one 15-unit row below the top of the second address box, whatever
            ' that box's configured height is.
            iPointTop = iPointTop + iDefaultLine1Height
            rectCanvas = New Rectangle(iPointLeft, iPointTop, e.MarginBounds.Width, iDefaultLine1Height)
            e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, sFormat)

            sLine = "Ph " + Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then sLine = ""
            ' The phone number is drawn into the same rectangle as the GSTin, right-aligned, so
            ' the two share one row at opposite ends.
            e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, rightFormat)
            iPointTop = iPointTop + iDefaultLine1Height
            ' A gray rule across the full width closes the header. The duplicate marker and the
            ' bill block are placed below it.
            e.Graphics.DrawLine(Pens.Gray, iPointLeft, iPointTop, e.MarginBounds.Width, iPointTop)

            ' When this is a duplicate print, one centred "DUPLICATE" row is added and pushes
            ' everything below it down one row.
            If Prop_Duplicate = True Then
                sLine = "DUPLICATE"
                iPointTop = iPointTop + iDefaultLine1Height
                rectCanvas = New Rectangle(iPointLeft, iPointTop, e.MarginBounds.Width, iDefaultLine1Height)
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, centerFormat)
            End If

            iDefaultLine1Height = 20
            sFont = New Font(FontName, 8, FontStyle.Bold)
            ' Maps the payment-type code to a caption: SP split, CA cash, CC card, WL wallet. Any
            ' other code, including an empty one, prints "CREDIT BILL".
            If Trim(Dv_Head(0)("Bill_Paym_Type").ToString) = "SP" Then
                sLine = "SPLIT BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString) = "CA" Then
                sLine = "CASH BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString) = "CC" Then
                sLine = "CARD BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString) = "WL" Then
                sLine = "WALLET BILL"
            Else
                sLine = "CREDIT BILL"
            End If
            ' When tender details are turned off the caption is just "BILL", so the payment type
            ' is not shown anywhere on the page.
            If Sales_Print_Ini.Print_Tender_Dtl = False Then
                sLine = "BILL"
            End If

            iPointTop = iPointTop + iDefaultLine1Height
            ' The caption box covers the left 35% of the width and is filled with the pen's black
            ' brush, so the caption is drawn in white to stay readable.
            rectCanvas = New Rectangle(iPointLeft, iPointTop, e.MarginBounds.Width * 0.35, iDefaultLine1Height)
            SPen.DashStyle = Drawing2D.DashStyle.Solid
            SPen.Color = Color.Black
            e.Graphics.FillRectangle(SPen.Brush, rectCanvas)
            e.Graphics.DrawString(sLine, sFont, Brushes.White, rectCanvas, centerFormat)

            sStr = Trim(Dv_Head(0)("Bill_Ref_No").ToString)
            sLine = sStr.Trim
            sFont = New Font(FontName, 8, FontStyle.Regular)
            ' The bill number box is right-aligned to the margin. With a width of 300 it runs from
            ' 195 to 300 (300 - 105), and the "Bill No" label takes the 90 units just to its left,
            ' right-aligned against the box.
            rectCanvas = New Rectangle(e.MarginBounds.Width - e.MarginBounds.Width * 0.35,
                                       iPointTop,
                                       e.MarginBounds.Width * 0.35,
                                       iDefaultLine1Height)
            SPen.Color = Color.Gray
            e.Graphics.DrawRectangle(SPen, rectCanvas)
            e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, centerFormat)
            sLine = "Bill No"
            rectCanvas = New Rectangle(rectCanvas.Left - e.MarginBounds.Width * 0.3,
                                       iPointTop,
                                       e.MarginBounds.Width * 0.3,
                                       iDefaultLine1Height)

            e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, rightFormat)

            ' The date/time row starts 5 units below the caption row, which leaves a small gap.
            iPointTop = rectCanvas.Top + rectCanvas.Height + 5
            sLine = "Date"
            ' The row is four cells wide, at 21%, 30%, 23% and 26% of the width, which adds up to
            ' 100%. With a width of 300 the cells are 63, 90, 69 and 78 units. Each cell starts at
            ' the previous cell's right edge. Label cells are filled light gray with a black
            ' outline, and value cells have only a gray outline.
            rectCanvas = New Rectangle(iPointLeft,
                                       iPointTop,
                                       e.MarginBounds.Width * 0.21,
                                       iDefaultLine1Height)
            SPen.Color = Color.LightGray
            e.Graphics.FillRectangle(SPen.Brush, rectCanvas)
            SPen.Color = Color.Black
            e.Graphics.DrawRectangle(SPen, rectCanvas)
            e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, sFormat)

            ' The bill date prints as day/month/four-digit year, for example 05/03/2024 for 5
            ' March.
            sLine = Format(Dv_Head(0)("Bill_Date"), "dd/MM/yyyy")
            rectCanvas = New Rectangle(rectCanvas.Left + rectCanvas.Width,
                                       iPointTop,
                                       e.MarginBounds.Width * 0.3,
                                       iDefaultLine1Height)
            SPen.Color = Color.Gray
            e.Graphics.DrawRectangle(SPen, rectCanvas)
            e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, sFormat)

            sLine = "Time"
            rectCanvas = New Rectangle(rectCanvas.Left + rectCanvas.Width,
                                       iPointTop,
                                       e.MarginBounds.Width * 0.23,
                                       iDefaultLine1Height)
            SPen.Color = Color.LightGray
            e.Graphics.FillRectangle(SPen.Brush, rectCanvas)
            SPen.Color = Color.Black
            e.Graphics.DrawRectangle(SPen, rectCanvas)
            e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, sFormat)
            ' The time uses a 12-hour clock with an AM/PM designator, so 14:05:09 prints as
            ' 02:05:09 PM.
            sLine = Format(Dv_Head(0)("Bill_Time"), "hh:mm:ss tt")
            rectCanvas = New Rectangle(rectCanvas.Left + rectCanvas.Width,
                                       iPointTop,
                                       e.MarginBounds.Width * 0.26,
                                       iDefaultLine1Height)
            SPen.Color = Color.Gray
            e.Graphics.DrawRectangle(SPen, rectCanvas)
            e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, sFormat)

            ' The cashier/counter row sits directly under the date/time row with no gap, so the
            ' two rows form one block.
            iPointTop = rectCanvas.Top + rectCanvas.Height
            sLine = "Cashier"
            rectCanvas = New Rectangle(iPointLeft,
                                       iPointTop,
                                       e.MarginBounds.Width * 0.21,
                                       iDefaultLine1Height)
            SPen.Color = Color.LightGray
            e.Graphics.FillRectangle(SPen.Brush, rectCanvas)
            SPen.Color = Color.Black
            e.Graphics.DrawRectangle(SPen, rectCanvas)
            e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, sFormat)

            ' The cashier cell shows the signed-in Login_Id of the machine printing, not a value
            ' read from the bill header.
            sLine = Login_Id
            rectCanvas = New Rectangle(rectCanvas.Left + rectCanvas.Width,
                                       iPointTop,
                                       e.MarginBounds.Width * 0.3,
                                       iDefaultLine1Height)
            SPen.Color = Color.Gray
            e.Graphics.DrawRectangle(SPen, rectCanvas)
            e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, sFormat)

            sLine = "Counter"
            rectCanvas = New Rectangle(rectCanvas.Left + rectCanvas.Width,
                                       iPointTop,
                                       e.MarginBounds.Width * 0.23,
                                       iDefaultLine1Height)
            SPen.Color = Color.LightGray
            e.Graphics.FillRectangle(SPen.Brush, rectCanvas)
            SPen.Color = Color.Black
            e.Graphics.DrawRectangle(SPen, rectCanvas)
            e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, sFormat)

            ' The counter code comes from the bill header, trimmed.
            sLine = Trim(Dv_Head(0)("Ctr_Code").ToString)

            rectCanvas = New Rectangle(rectCanvas.Left + rectCanvas.Width,
                                       iPointTop,
                                       e.MarginBounds.Width * 0.26,
                                       iDefaultLine1Height)
            SPen.Color = Color.Gray
            e.Graphics.DrawRectangle(SPen, rectCanvas)
            e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, sFormat)

            ' A 10-unit gap, then a light gray band across the full width that holds the item
            ' column headings.
            iPointTop = rectCanvas.Top + rectCanvas.Height + 10
            rectCanvas = New Rectangle(iPointLeft,
                                       iPointTop,
                                       e.MarginBounds.Width,
                                       iDefaultLine1Height)
            SPen.Color = Color.LightGray
            e.Graphics.FillRectangle(SPen.Brush, rectCanvas)
            SPen.Color = Color.Gray
            e.Graphics.DrawRectangle(SPen, rectCanvas)

            sFont = New Font(FontName, 9, FontStyle.Bold)
            sLine = "Description"
            ' The MRP and Rate switches choose one of four column layouts, and each layout's
            ' widths add up to 100%. With both on and a width of 300, the columns are 129, 42, 42,
            ' 36 and 51 units: description, MRP, rate, qty, amount.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                rectColPro = New Rectangle(iPointLeft, iPointTop, e.MarginBounds.Width * 0.43, iDefaultLine1Height)
                rectColMrp = New Rectangle(rectColPro.Left + rectColPro.Width,
                                           rectColPro.Top,
                                           e.MarginBounds.Width * 0.14,
                                           iDefaultLine1Height)
                rectColRate = New Rectangle(rectColMrp.Left + rectColMrp.Width,
                                            rectColMrp.Top,
                                            e.MarginBounds.Width * 0.14,
                                            iDefaultLine1Height)
                rectColQty = New Rectangle(rectColRate.Left + rectColRate.Width,
                                           rectColRate.Top,
                                           e.MarginBounds.Width * 0.12,
                                           iDefaultLine1Height)
                rectColAmount = New Rectangle(rectColQty.Left + rectColQty.Width,
                                              rectColQty.Top,
                                              e.MarginBounds.Width * 0.17,
                                              iDefaultLine1Height)

            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                ' Neither MRP nor Rate: the description takes 60%, and qty and amount take 20%
                ' each. The MRP and rate rectangles are not rebuilt here.
                rectColPro = New Rectangle(iPointLeft,
                                           iPointTop,
                                           e.MarginBounds.Width * 0.6,
                                           iDefaultLine1Height)
                rectColQty = New Rectangle(rectColPro.Left + rectColPro.Width,
                                           rectColPro.Top,
                                           e.MarginBounds.Width * 0.2,
                                           iDefaultLine1Height)
                rectColAmount = New Rectangle(rectColQty.Left + rectColQty.Width,
                                              rectColQty.Top,
                                              e.MarginBounds.Width * 0.2,
                                              iDefaultLine1Height)

            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                ' MRP without Rate: description 50%, MRP 17%, qty 13%, amount 20%.
                rectColPro = New Rectangle(iPointLeft,
                                           iPointTop,
                                           e.MarginBounds.Width * 0.5,
                                           iDefaultLine1Height)
                rectColMrp = New Rectangle(rectColPro.Left + rectColPro.Width,
                                           rectColPro.Top,
                                           e.MarginBounds.Width * 0.17,
                                           iDefaultLine1Height)
                rectColQty = New Rectangle(rectColMrp.Left + rectColMrp.Width,
                                           rectColMrp.Top,
                                           e.MarginBounds.Width * 0.13,
                                           iDefaultLine1Height)
                rectColAmount = New Rectangle(rectColQty.Left + rectColQty.Width,
                                              rectColQty.Top,
                                              e.MarginBounds.Width * 0.2,
                                              iDefaultLine1Height)

            Else
                ' Every remaining combination ends here, including Rate without MRP and switch
                ' values other than 0 or 1. The layout is description 50%, rate 17%, qty 13%,
                ' amount 20%.
                rectColPro = New Rectangle(iPointLeft,
                                           iPointTop,
                                           e.MarginBounds.Width * 0.5,
                                           iDefaultLine1Height)
                rectColRate = New Rectangle(rectColPro.Left + rectColPro.Width,
                                            rectColPro.Top,
                                            e.MarginBounds.Width * 0.17,
                                            iDefaultLine1Height)
                rectColQty = New Rectangle(rectColRate.Left + rectColRate.Width,
                                           rectColRate.Top,
                                           e.MarginBounds.Width * 0.13,
                                           iDefaultLine1Height)
                rectColAmount = New Rectangle(rectColQty.Left + rectColQty.Width,
                                              rectColQty.Top,
                                              e.MarginBounds.Width * 0.2,
                                              iDefaultLine1Height)

            End If

            ' For each column whose Print flag is 1, the percentage rectangle is replaced by the
            ' configured absolute left and width. The heading height stays at the section row
            ' height, so one column can be moved without affecting the others.
            With Sales_Print_Ini
                If Val(.Print_Item_Desc(.Print)) = 1 Then
                    rectColPro = New Rectangle(Val(.Print_Item_Desc(.Left)),
                                               iPointTop,
                                               Val(.Print_Item_Desc(.Width)),
                                               iDefaultLine1Height)
                End If
                If Val(.Print_Item_Rate(.Print)) = 1 Then
                    rectColRate = New Rectangle(Val(.Print_Item_Rate(.Left)),
                                                iPointTop,
                                                Val(.Print_Item_Rate(.Width)),
                                                iDefaultLine1Height)
                End If
                If Val(.Print_Item_MRP(.Print)) = 1 Then
                    rectColMrp = New Rectangle(Val(.Print_Item_MRP(.Left)),
                                               iPointTop,
                                               Val(.Print_Item_MRP(.Width)),
                                               iDefaultLine1Height)
                End If
                If Val(.Print_Item_Qty(.Print)) = 1 Then
                    rectColQty = New Rectangle(Val(.Print_Item_Qty(.Left)),
                                               iPointTop,
                                               Val(.Print_Item_Qty(.Width)),
                                               iDefaultLine1Height)
                End If
                If Val(.Print_Item_Amt(.Print)) = 1 Then
                    rectColAmount = New Rectangle(Val(.Print_Item_Amt(.Left)),
                                              iPointTop,
                                              Val(.Print_Item_Amt(.Width)),
                                              iDefaultLine1Height)
                End If
            End With

            ' The Rate and MRP headings are drawn only when their configuration switches are 1,
            ' even if Sales_Print_Ini gives them a rectangle. Description, Qty and Amt headings
            ' are always drawn.
            e.Graphics.DrawString("Description", sFont, Brushes.Black, rectColPro, sFormat)
            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                e.Graphics.DrawString("Rate", sFont, Brushes.Black, rectColRate, rightFormat)
            End If
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                e.Graphics.DrawString("MRP", sFont, Brushes.Black, rectColMrp, rightFormat)
            End If
            e.Graphics.DrawString("Qty", sFont, Brushes.Black, rectColQty, rightFormat)
            e.Graphics.DrawString("Amt", sFont, Brushes.Black, rectColAmount, rightFormat)
            ' Marks where the item grid starts: just under the heading band, with zero height.
            ' After the loop its height is stretched to the bottom of the last amount cell so that
            ' one outline encloses every row.
            rectColLN = New Rectangle(rectColPro.Left,
                                      rectColPro.Top + rectColPro.Height,
                                      e.MarginBounds.Width,
                                      0)

            iAvl = 0
            ' Bill-level totals are read once from the first header row. Val turns each field's
            ' text into a number and gives 0 for empty text, so a missing figure simply hides its
            ' summary row later on.
            dTot_Basic_Amt = Val(Dv_Head(0)("Bill_Basic_Amt").ToString)
            dNet_Amount = Val(Dv_Head(0)("Bill_Net_Amt").ToString)
            dTot_ItemDisc_Amt = Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString)
            dCashDisc1_Perc = Val(Dv_Head(0)("Bill_Cash_Disc1_Perc").ToString)
            dCashDisc1_Amt = Val(Dv_Head(0)("Bill_Cash_Disc1_Amt").ToString)
            dTot_AddnlDisc_Amt = Val(Dv_Head(0)("Bill_Item_Disc2_Amt").ToString)
            dCashDisc2_Perc = Val(Dv_Head(0)("Bill_Cash_Disc2_Perc").ToString)
            dCashDisc2_Amt = Val(Dv_Head(0)("Bill_Cash_Disc2_Amt").ToString)
            dExchange_Amt = Val(Dv_Head(0)("Bill_Exchange_amt").ToString)
            dTot_Vat_Amt = Val(Dv_Head(0)("Bill_Vat_Amt").ToString)
            dSrvChrg_Amt = Val(Dv_Head(0)("Bill_Paym_SrvChrg_Amt").ToString)
            dTCS_Amt = Val(Dv_Head(0)("Bill_TCS_Amt").ToString)
            dPacking_Amt = Val(Dv_Head(0)("Bill_Packing_Amt").ToString)
            dFreight_Amt = Val(Dv_Head(0)("Bill_Freight_Amt").ToString)
            dRoundOff_Amt = Val(Dv_Head(0)("Bill_Round_Off_Amt").ToString)
            dRedeem_Amt = Val(Dv_Head(0)("Bill_Redeem_Dis_amt").ToString)
            dTenderAmt = Val(Dv_Head(0)("Bill_Paym_Cash_Tender").ToString)
            dBalanceAmt = Val(Dv_Head(0)("Bill_Paym_Cash_Return").ToString)
            dTot_Qty = Val(Dv_Head(0)("Bill_Total_Qty").ToString)

            sFont = New Font(FontName, 8, FontStyle.Regular)
            ' Item rows use the configured line height, not the fixed 20 used for the headings.
            iDefaultLine1Height = Sales_Print_Ini.LineItemHeight
            ' The savings figure starts with both header cash discounts. The item loop then adds
            ' each line's MRP margin and line discounts to it.
            iCashDisc_Print_Amount = dCashDisc1_Amt + dCashDisc2_Amt

            ' Defaults for the per-column font settings: the name falls back to Times New Roman,
            ' the size to 8 and the style to regular.
            Dim sFName As String = FontName
            Dim iFSize As Integer = 8
            Dim bFBold As Boolean = False

            Dim fntTemp, fntRate, fntMrp, fntQty, fntAmt As Font

            ' All per-column fonts start as the shared 8pt regular font. A column with no
            ' configured override keeps that font for every row.
            fntTemp = sFont
            fntRate = sFont
            fntMrp = sFont
            fntQty = sFont
            fntAmt = sFont

            ' Walks every detail row in view order. Each row either draws at once (sold or free
            ' quantity) or is buffered as a return record, and every non-void row adds to the
            ' running totals.
            For i = 0 To Dv_Dtl.Count - 1
                ' Voided lines are skipped before anything else, so they take no row, do not count
                ' toward the Items total and add nothing to any buffer or total.
                If Val(Dv_Dtl(i)("Bill_Void_Qty").ToString) <> 0 Then Continue For
                lItemCode = Val(Dv_Dtl(i)("Bill_Item_Code").ToString)
                sItemName = Trim(Dv_Dtl(i)("Bill_Item_Name").ToString).ToUpper
                dQty = Val(Dv_Dtl(i)("Bill_Qty").ToString)
                dFreeQty = Val(Dv_Dtl(i)("Bill_Free_Qty").ToString)
                dRate = Val(Dv_Dtl(i)("Bill_Selling").ToString)
                dMrp = Val(Dv_Dtl(i)("Bill_Mrp").ToString)
                dDiscPerc = Val(Dv_Dtl(i)("Bill_Item_Disc_Perc").ToString)
                dDiscAmt = Val(Dv_Dtl(i)("Bill_Item_Disc_Amt").ToString)
                dOffDiscAmt = Val(Dv_Dtl(i)("Bill_Item_Disc2_Amt").ToString)
                dExchAmt = Val(Dv_Dtl(i)("Bill_Exchange_amt").ToString)
                dBasic_Amt = Val(Dv_Dtl(i)("Bill_Basic_Amt").ToString)
                dItemNetAmt = Val(Dv_Dtl(i)("Bill_Net_Amt").ToString)
                dVatAmt = Val(Dv_Dtl(i)("Bill_Vat_Amt").ToString)
                sCustOffer = Trim(Dv_Dtl(i)("Bill_Cust_Offer").ToString)

                ' Looks up the item master by item code. A negative result, meaning no match,
                ' leaves decimals at 0, reminders off and no regional name, so the line still
                ' prints with whole-number quantities and the bill name.
                iPos = Dv_Item.Find(lItemCode)
                iDecimal = 0
                iIsRemind = 0
                iRemindQty = 0
                sLngName = String.Empty
                If iPos >= 0 Then
                    iDecimal = Val(Dv_Item(iPos)("item_decimal").ToString)
                    iIsRemind = Val(Dv_Item(iPos)("item_is_remind").ToString)
                    iRemindQty = Val(Dv_Item(iPos)("item_remind_qty").ToString)
                    ' The regional short name is used only when all three hold: the item id is not
                    ' "0", a regional language font is set, and the short name is not blank.
                    ' Otherwise the upper-cased bill item name prints.
                    If Trim(Dv_Item(iPos)("Item_ID").ToString) <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item(iPos)("item_lngShort_Name").ToString) <> "" Then
                        sLngName = Trim(Dv_Item(iPos)("item_lngShort_Name").ToString)
                    End If
                End If
                ' MRP is raised to the selling rate when it is lower. This way the MRP column
                ' never shows less than the rate, and the savings margin added later, (MRP - rate)
                ' × qty, can never be negative.
                If dMrp < dRate Then
                    dMrp = dRate
                End If

                dDeliveredQty = 0

                ' Delivered quantity is looked up by the line's serial number only when delivery
                ' detail rows exist. It stays 0 for lines with no match.
                If Dv_DelivDtl.Count > 0 Then
                    iPos = Dv_DelivDtl.Find(Val(Dv_Dtl(i)("Bill_sno").ToString))
                    If iPos >= 0 Then
                        dDeliveredQty = Dv_DelivDtl(iPos)("Deliv_Qty").ToString
                        ' Rounds the delivered qty to the item's decimals by formatting it and
                        ' converting it back. With 2 decimals, 2.456 becomes "2.46", which is
                        ' 2.46; with 0 decimals the "#0" pattern turns 2.6 into 3.
                        dDeliveredQty = Format(dDeliveredQty, IIf(iDecimal = 0, "#0", "#0." & StrDup(iDecimal, "0")))
                    End If
                End If

                ' Counts every non-void line, returns included, before the branch below. This
                ' count is the offer serial number and the Items figure printed under the totals.
                iAvl += 1
                ' Lines with a positive paid or free quantity draw as item rows. Lines where both
                ' are zero or negative, which are returns and empty lines, go to the buffered
                ' return list.
                If dQty > 0 Or dFreeQty > 0 Then
                    ' The quantity pattern uses the item's decimal count: 0 gives "#0", so 3
                    ' prints "3", and 3 gives "#0.000", so 1.5 prints "1.500".
                    sQty = Format(dQty, IIf(iDecimal = 0, "#0", "#0." & StrDup(iDecimal, "0")))

                    If iDecimal > iDecimalMax Then
                        iDecimalMax = iDecimal
                    End If

                    sLine = LSet(Mid(sItemName, 1, e.MarginBounds.Width - 22), e.MarginBounds.Width - 22) +
                           RSet(Format(dRate, Format_AmtWithPaise), 7) +
                           RSet(sQty, 7) +
                           RSet(Format(dBasic_Amt, Format_AmtWithPaise), 8)

                    ' Each row starts directly under the bottom of the previous description cell.
                    ' This follows any extra sub-rows (free qty, discounts, delivered) that the
                    ' previous line added.
                    iTop = rectColPro.Top + rectColPro.Height
                    ' A dotted gray separator goes above every row except when no earlier non-void
                    ' line has been counted. A return line that comes first also counts, so the
                    ' next sold row then gets a separator.
                    If iAvl > 1 Then
                        SPen.Color = Color.Gray
                        SPen.DashStyle = Drawing2D.DashStyle.Dot
                        e.Graphics.DrawLine(SPen, iPointLeft, iTop, e.MarginBounds.Width, iTop)
                    End If
                    ' Column rectangles are rebuilt for each row with the same percentages as the
                    ' headings, so values stay under their headings. Only the top changes from row
                    ' to row.
                    If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                        rectColPro = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width * 0.43, iDefaultLine1Height)
                        rectColMrp = New Rectangle(rectColPro.Left + rectColPro.Width, rectColPro.Top, e.MarginBounds.Width * 0.14, iDefaultLine1Height)
                        rectColRate = New Rectangle(rectColMrp.Left + rectColMrp.Width,
                                                rectColMrp.Top,
                                                e.MarginBounds.Width * 0.14,
                                                iDefaultLine1Height)
                        rectColQty = New Rectangle(rectColRate.Left + rectColRate.Width, rectColRate.Top, e.MarginBounds.Width * 0.12, iDefaultLine1Height)
                        rectColAmount = New Rectangle(rectColQty.Left + rectColQty.Width, rectColQty.Top, e.MarginBounds.Width * 0.17, iDefaultLine1Height)

                    ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                        rectColPro = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width * 0.6, iDefaultLine1Height)
                        rectColQty = New Rectangle(rectColPro.Left + rectColPro.Width, rectColPro.Top, e.MarginBounds.Width * 0.2, iDefaultLine1Height)
                        rectColAmount = New Rectangle(rectColQty.Left + rectColQty.Width, rectColQty.Top, e.MarginBounds.Width * 0.2, iDefaultLine1Height)

                    ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                        rectColPro = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width * 0.5, iDefaultLine1Height)
                        rectColMrp = New Rectangle(rectColPro.Left + rectColPro.Width, rectColPro.Top, e.MarginBounds.Width * 0.17, iDefaultLine1Height)
                        rectColQty = New Rectangle(rectColMrp.Left + rectColMrp.Width, rectColMrp.Top, e.MarginBounds.Width * 0.13, iDefaultLine1Height)
                        rectColAmount = New Rectangle(rectColQty.Left + rectColQty.Width, rectColQty.Top, e.MarginBounds.Width * 0.2, iDefaultLine1Height)

                    Else
                        rectColPro = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width * 0.5, iDefaultLine1Height)
                        rectColRate = New Rectangle(rectColPro.Left + rectColPro.Width, rectColPro.Top, e.MarginBounds.Width * 0.17, iDefaultLine1Height)
                        rectColQty = New Rectangle(rectColRate.Left + rectColRate.Width, rectColRate.Top, e.MarginBounds.Width * 0.13, iDefaultLine1Height)
                        rectColAmount = New Rectangle(rectColQty.Left + rectColQty.Width, rectColQty.Top, e.MarginBounds.Width * 0.2, iDefaultLine1Height)

                    End If

                    ' Configured columns override position and, unlike the headings, also take a
                    ' configured height, font name, size and bold flag. Each non-positive size
                    ' falls back to 8, and an empty name falls back to Times New Roman. New Font
                    ' objects are created for every row.
                    With Sales_Print_Ini
                        If Val(.Print_Item_Desc(.Print)) = 1 Then
                            rectColPro = New Rectangle(Val(.Print_Item_Desc(.Left)),
                                                       iTop,
                                                       Val(.Print_Item_Desc(.Width)),
                                                       Val(.Print_Item_Desc(.Height)))
                            sFName = .Print_Item_Desc(.FontName)
                            If sFName = String.Empty Then sFName = FontName
                            iFSize = Val(.Print_Item_Desc(.FontSize))
                            If iFSize <= 0 Then iFSize = 8
                            bFBold = Not (Val(.Print_Item_Desc(.FontBold)) = 0)
                            fsStyle = FontStyle.Regular
                            If bFBold = True Then fsStyle = FontStyle.Bold
                            fntTemp = New Font(sFName, iFSize, fsStyle)
                        End If
                        If Val(.Print_Item_Rate(.Print)) = 1 Then
                            rectColRate = New Rectangle(Val(.Print_Item_Rate(.Left)),
                                                        iTop,
                                                        Val(.Print_Item_Rate(.Width)),
                                                        Val(.Print_Item_Rate(.Height)))
                            sFName = .Print_Item_Rate(.FontName)
                            If sFName = String.Empty Then sFName = FontName
                            iFSize = Val(.Print_Item_Rate(.FontSize))
                            If iFSize <= 0 Then iFSize = 8
                            bFBold = Not (Val(.Print_Item_Rate(.FontBold)) = 0)
                            fsStyle = FontStyle.Regular
                            If bFBold = True Then fsStyle = FontStyle.Bold
                            fntRate = New Font(sFName, iFSize, fsStyle)
                        End If
                        If Val(.Print_Item_MRP(.Print)) = 1 Then
                            rectColMrp = New Rectangle(Val(.Print_Item_MRP(.Left)),
                                                       iTop,
                                                       Val(.Print_Item_MRP(.Width)),
                                                       Val(.Print_Item_MRP(.Height)))
                            sFName = .Print_Item_MRP(.FontName)
                            If sFName = String.Empty Then sFName = FontName
                            iFSize = Val(.Print_Item_MRP(.FontSize))
                            If iFSize <= 0 Then iFSize = 8
                            bFBold = Not (Val(.Print_Item_MRP(.FontBold)) = 0)
                            fsStyle = FontStyle.Regular
                            If bFBold = True Then fsStyle = FontStyle.Bold
                            fntMrp = New Font(sFName, iFSize, fsStyle)
                        End If
                        If Val(.Print_Item_Qty(.Print)) = 1 Then
                            rectColQty = New Rectangle(Val(.Print_Item_Qty(.Left)),
                                                       iTop,
                                                       Val(.Print_Item_Qty(.Width)),
                                                       Val(.Print_Item_Qty(.Height)))
                            sFName = .Print_Item_Qty(.FontName)
                            If sFName = String.Empty Then sFName = FontName
                            iFSize = Val(.Print_Item_Qty(.FontSize))
                            If iFSize <= 0 Then iFSize = 8
                            bFBold = Not (Val(.Print_Item_Qty(.FontBold)) = 0)
                            fsStyle = FontStyle.Regular
                            If bFBold = True Then fsStyle = FontStyle.Bold
                            fntQty = New Font(sFName, iFSize, fsStyle)
                        End If
                        If Val(.Print_Item_Amt(.Print)) = 1 Then
                            rectColAmount = New Rectangle(Val(.Print_Item_Amt(.Left)),
                                                      iTop,
                                                      Val(.Print_Item_Amt(.Width)),
                                                      Val(.Print_Item_Amt(.Height)))
                            sFName = .Print_Item_Amt(.FontName)
                            If sFName = String.Empty Then sFName = FontName
                            iFSize = Val(.Print_Item_Amt(.FontSize))
                            If iFSize <= 0 Then iFSize = 8
                            bFBold = Not (Val(.Print_Item_Amt(.FontBold)) = 0)
                            fsStyle = FontStyle.Regular
                            If bFBold = True Then fsStyle = FontStyle.Bold
                            fntAmt = New Font(sFName, iFSize, fsStyle)
                        End If
                    End With

                    ' A paid line prints its name in bold, using the description column's font
                    ' family and size. Rate and MRP print only when their switches are on; qty and
                    ' the basic amount always print.
                    If dQty > 0 Then
                        If sLngName <> "" Then
                            ' The regional name uses the regional language setting as the font
                            ' family, at Language_Font_Size, in the shared font's regular style. A
                            ' free-only line, by contrast, draws its regional name bold.
                            Draw_With_Temp_Font(e.Graphics, sLngName, New Font(Prop_Regional_Langauge, CInt(Sales_Print_Ini.Language_Font_Size), sFont.Style), Brushes.Black, rectColPro, sFormat)
                        Else
                            Draw_With_Temp_Font(e.Graphics, sItemName, New Font(fntTemp.Name, fntTemp.Size, FontStyle.Bold), Brushes.Black, rectColPro, sFormat)
                        End If
                        If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                            e.Graphics.DrawString(Format(dRate, Format_AmtWithPaise), fntRate, Brushes.Black, rectColRate, rightFormat)
                        End If
                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                            e.Graphics.DrawString(Format(dMrp, Format_AmtWithPaise), fntMrp, Brushes.Black, rectColMrp, rightFormat)
                        End If
                        e.Graphics.DrawString(sQty, fntQty, Brushes.Black, rectColQty, rightFormat)
                        e.Graphics.DrawString(Format(dBasic_Amt, Format_AmtWithPaise), fntAmt, Brushes.Black, rectColAmount, rightFormat)

                        ' Adds this line's MRP margin to the savings. For example, MRP 50, rate 45
                        ' and qty 2 add 10. Free-only lines skip this step.
                        iCashDisc_Print_Amount = iCashDisc_Print_Amount + ((dMrp - dRate) * dQty)
                    ElseIf dFreeQty > 0 And dQty = 0 Then

                        ' Free-only line: the qty column shows the free quantity, everything is
                        ' drawn bold, and the amount column carries the word "Free" one point
                        ' larger instead of a price.
                        sQty = Format(dFreeQty, IIf(iDecimal = 0, "#0", "#0." & StrDup(iDecimal, "0")))
                        If sLngName <> "" Then
                            Draw_With_Temp_Font(e.Graphics, sLngName, New Font(Prop_Regional_Langauge, CInt(Sales_Print_Ini.Language_Font_Size), FontStyle.Bold), Brushes.Black, rectColPro, sFormat)
                        Else
                            Draw_With_Temp_Font(e.Graphics, sItemName, New Font(fntTemp.Name, fntTemp.Size, FontStyle.Bold), Brushes.Black, rectColPro, sFormat)
                        End If
                        If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                            Draw_With_Temp_Font(e.Graphics, Format(dRate, Format_AmtWithPaise), New Font(fntRate.Name, fntRate.Size, FontStyle.Bold), Brushes.Black, rectColRate, rightFormat)
                        End If
                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                            Draw_With_Temp_Font(e.Graphics, Format(dMrp, Format_AmtWithPaise), New Font(fntMrp.Name, fntMrp.Size, FontStyle.Bold), Brushes.Black, rectColMrp, rightFormat)
                        End If
                        Draw_With_Temp_Font(e.Graphics, sQty, New Font(fntQty.Name, fntQty.Size, FontStyle.Bold), Brushes.Black, rectColQty, rightFormat)
                        Draw_With_Temp_Font(e.Graphics, "Free", New Font(fntAmt.Name, fntAmt.Size + 1, FontStyle.Bold), Brushes.Black, rectColAmount, rightFormat)
                    End If

                    ' A line with both paid and free quantity gets an extra 15-unit sub-row under
                    ' it. The sub-row shows "Free Qty" and the free amount in the qty column, one
                    ' point larger and bold.
                    If dFreeQty > 0 And dQty > 0 Then
                        sQty = Format(dFreeQty, IIf(iDecimal = 0, "#0", "#0." & StrDup(iDecimal, "0")))

                        iTop = rectColPro.Top + rectColPro.Height
                        ' The sub-row label spans from the left edge up to the qty column: because
                        ' rows start at 0, the width equals the qty column's left. Rate, qty and
                        ' amount keep their horizontal positions but move down to the new top.
                        rectColPro = New Rectangle(iPointLeft, iTop, rectColQty.Left, 15)
                        rectColRate = New Rectangle(rectColRate.Left, rectColPro.Top, rectColRate.Width, 15)
                        rectColQty = New Rectangle(rectColQty.Left, rectColRate.Top, rectColQty.Width, 15)
                        rectColAmount = New Rectangle(rectColAmount.Left, rectColQty.Top, rectColAmount.Width, 15)

                        sLine = "Free Qty"
                        Draw_With_Temp_Font(e.Graphics, sLine, New Font(fntTemp.Name, fntTemp.Size + 1, FontStyle.Bold), Brushes.Black, rectColPro, sFormat)
                        Draw_With_Temp_Font(e.Graphics, sQty, New Font(fntQty.Name, fntQty.Size + 1, FontStyle.Bold), Brushes.Black, rectColQty, rightFormat)

                    End If

                    ' Item discount sub-row. It prints only when Print_ItemDiscount is on, and its
                    ' label spans up to the amount column.
                    If dDiscAmt <> 0 Then
                        If Sales_Print_Ini.Print_ItemDiscount = True Then
                            iTop = rectColPro.Top + rectColPro.Height
                            rectColPro = New Rectangle(iPointLeft, iTop, rectColAmount.Left, 15)
                            rectColRate = New Rectangle(rectColRate.Left, rectColPro.Top, rectColRate.Width, 15)
                            rectColQty = New Rectangle(rectColQty.Left, rectColRate.Top, rectColQty.Width, 15)
                            rectColAmount = New Rectangle(rectColAmount.Left, rectColQty.Top, rectColAmount.Width, 15)

                            sLine = "Discount"
                            ' A non-zero percentage is appended with two decimals, so 10 percent
                            ' prints as "Discount 10.00 %". A flat discount prints as "Discount"
                            ' alone.
                            If dDiscPerc <> 0 Then
                                sLine = sLine + " " + Format(dDiscPerc, "#0.00") + " %"
                            End If
                            e.Graphics.DrawString(sLine, fntTemp, Brushes.Black, rectColPro, sFormat)
                            e.Graphics.DrawString(Format(dDiscAmt, Format_AmtWithPaise), fntAmt, Brushes.Black, rectColAmount, rightFormat)
                        End If
                        ' The discount counts toward the savings even when its sub-row is hidden,
                        ' so "You have Saved" stays the same whether or not discounts are printed.
                        iCashDisc_Print_Amount = iCashDisc_Print_Amount + dDiscAmt
                    End If


                    ' The offer discount follows the same rules as the item discount: its row
                    ' appears only when Print_ItemDiscount is on, and its amount is always added
                    ' to the savings.
                    If dOffDiscAmt <> 0 Then
                        If Sales_Print_Ini.Print_ItemDiscount = True Then
                            iTop = rectColPro.Top + rectColPro.Height
                            rectColPro = New Rectangle(iPointLeft, iTop, rectColAmount.Left, 15)
                            rectColRate = New Rectangle(rectColRate.Left, rectColPro.Top, rectColRate.Width, 15)
                            rectColQty = New Rectangle(rectColQty.Left, rectColRate.Top, rectColQty.Width, 15)
                            rectColAmount = New Rectangle(rectColAmount.Left, rectColQty.Top, rectColAmount.Width, 15)

                            sLine = "Offer Dis"
                            e.Graphics.DrawString(sLine, fntTemp, Brushes.Black, rectColPro, sFormat)
                            e.Graphics.DrawString(Format(dOffDiscAmt, Format_AmtWithPaise), fntAmt, Brushes.Black, rectColAmount, rightFormat)
                        End If
                        iCashDisc_Print_Amount = iCashDisc_Print_Amount + dOffDiscAmt
                    End If

                    ' The exchange deduction sub-row prints whenever it is non-zero, with no
                    ' switch. It is not added to the savings figure.
                    If dExchAmt <> 0 Then
                        iTop = rectColPro.Top + rectColPro.Height
                        rectColPro = New Rectangle(iPointLeft, iTop, rectColAmount.Left, 15)
                        rectColRate = New Rectangle(rectColRate.Left, rectColPro.Top, rectColRate.Width, 15)
                        rectColQty = New Rectangle(rectColQty.Left, rectColRate.Top, rectColQty.Width, 15)
                        rectColAmount = New Rectangle(rectColAmount.Left, rectColQty.Top, rectColAmount.Width, 15)

                        sLine = "Exchange Dis"
                        e.Graphics.DrawString(sLine, fntTemp, Brushes.Black, rectColPro, sFormat)
                        e.Graphics.DrawString(Format(dExchAmt, Format_AmtWithPaise), fntAmt, Brushes.Black, rectColAmount, rightFormat)
                    End If


                    ' With a delivery prefix configured, the delivered quantity prints as a bold
                    ' sub-row here, for example the prefix then " 2". Clearing the quantity
                    ' afterwards keeps the same line out of the Home Delivery list further down.
                    If Sales_Print_Ini.Print_Delivery_Prefix <> "" And Val(dDeliveredQty) > 0 Then
                        sQty = Format(dDeliveredQty, IIf(iDecimal = 0, "#0", "#0." & StrDup(iDecimal, "0")))
                        sQty = Sales_Print_Ini.Print_Delivery_Prefix + " " + sQty

                        iTop = rectColPro.Top + rectColPro.Height
                        rectColPro = New Rectangle(iPointLeft, iTop, rectColQty.Left, 15)
                        rectColRate = New Rectangle(rectColRate.Left, rectColPro.Top, rectColRate.Width, 15)
                        rectColQty = New Rectangle(rectColQty.Left, rectColRate.Top, rectColQty.Width, 15)
                        rectColAmount = New Rectangle(rectColAmount.Left, rectColQty.Top, rectColAmount.Width, 15)

                        sLine = "Delivered"
                        Draw_With_Temp_Font(e.Graphics, sLine, New Font(fntTemp.Name, fntTemp.Size + 1, FontStyle.Bold), Brushes.Black, rectColPro, sFormat)
                        Draw_With_Temp_Font(e.Graphics, sQty, New Font(fntQty.Name, fntQty.Size + 1, FontStyle.Bold), Brushes.Black, rectColQty, rightFormat)
                        dDeliveredQty = 0
                    End If


                    ' Reached with a non-zero quantity only when no prefix is configured. The line
                    ' is then queued for the Delivered Product List, with its name padded or cut
                    ' to 18 characters.
                    If Val(dDeliveredQty) > 0 Then
                        sQty = Format(Val(dDeliveredQty), IIf(iDecimal = 0, "#0", "#0." & StrDup(iDecimal, "0")))
                        If sDeliv_Line <> String.Empty Then sDeliv_Line += Chr(13) + Chr(10)
                        sDeliv_Line = sDeliv_Line + LSet(Mid(sItemName, 1, 18), 18) + "-+-" + Format(dRate, Format_AmtWithPaise).PadLeft(7) + "-+-" + RSet(sQty, 7)
                    End If


                    ' Lines with a customer offer queue a record whose offer text is cut to 20
                    ' characters and whose qty uses the item's decimals.
                    If sCustOffer <> String.Empty Then
                        If sPrintLine <> String.Empty Then sPrintLine = sPrintLine + Chr(13) + Chr(10)
                        ' BillQty is the billed qty. The Sno is iAvl, the count of non-void lines so
                        ' far including returns, padded to 5 characters.
                        sPrintLine = sPrintLine + LSet(iAvl, 5) + "-+-" + Mid(sCustOffer, 1, 20) + "-+-" + RSet(Format(dQty, IIf(iDecimal = 0, "#0", "#0." & StrDup(iDecimal, "0"))), 7)
                    End If

                    ' Reminder items whose billed qty is above their reminder qty join the pass
                    ' list. For example, a reminder qty of 5 and a billed qty of 6 qualify, but 5
                    ' and 5 do not.
                    If Val(iIsRemind) > 0 And Val(iRemindQty) < Val(dQty) Then
                        sQty = Format(Val(dQty), IIf(iDecimal = 0, "#0", "#0." & StrDup(iDecimal, "0")))
                        If sPassLine <> String.Empty Then sPassLine += Chr(13) + Chr(10)
                        sPassLine = sPassLine + LSet(Mid(sItemName, 1, 18), 18) + "-+-" + RSet(sQty, 7) + "-+-" + Format(dItemNetAmt, Format_AmtWithPaise).PadLeft(7)

                        ' lPassAmount is a Double, so the pass total keeps the paise of every
                        ' line: 10 plus 20.50 stores 30.50.
                        lPassAmount = Val(lPassAmount) + Val(dItemNetAmt)
                    End If
                Else
                    ' Return or zero-quantity lines become one four-field record. Extra Discount
                    ' and Off Disc records follow when those amounts are not zero. Nothing is
                    ' drawn for these lines until the loop ends.
                    sQty = Format(dQty, IIf(iDecimal = 0, "#0", "#0." & StrDup(iDecimal, "0")))
                    If sOpenLine <> String.Empty Then sOpenLine = sOpenLine + Chr(13) + Chr(10)
                    ' The regional name is used when one was found; otherwise the bill name is
                    ' used. Either way it is cut to 18 characters, which is the width of the first
                    ' field.
                    If sLngName <> "" Then
                        sOpenLine = sOpenLine + LSet(Mid(sLngName, 1, 18), 18) + "-+-" + Format(dRate, Format_AmtWithPaise).PadLeft(7) + "-+-" + RSet(sQty, 7) +
                                  "-+-" + Format(dBasic_Amt, Format_AmtWithPaise).PadLeft(8)
                    Else
                        sOpenLine = sOpenLine + LSet(Mid(sItemName, 1, 18), 18) + "-+-" + Format(dRate, Format_AmtWithPaise).PadLeft(7) + "-+-" + RSet(sQty, 7) +
                              "-+-" + Format(dBasic_Amt, Format_AmtWithPaise).PadLeft(8)
                    End If

                    ' Discount records put "0" in the rate and qty fields so that every record
                    ' splits into four fields. The redraw loop tells these records apart by their
                    ' first field.
                    If dDiscAmt <> 0 Then
                        sOpenLine = sOpenLine + Chr(13) + Chr(10) + "Discount" + "-+-" + "0" + "-+-" + "0" + "-+-" +
                                Format(dDiscAmt, Format_AmtWithPaise).PadLeft(8)
                    End If
                    If dOffDiscAmt <> 0 Then
                        sOpenLine = sOpenLine + Chr(13) + Chr(10) + "Off Disc" + "-+-" + "0" + "-+-" + "0" + "-+-" +
                                Format(dOffDiscAmt, Format_AmtWithPaise).PadLeft(8)
                    End If
                    ' Sums the basic amounts of the buffered lines. A non-zero sum switches on the
                    ' Sales/Return section below the grid.
                    dTot_Return_Amt += dBasic_Amt

                End If
                ' Every non-void line, sold or returned, adds its basic amount and both line
                ' discounts to these running totals.
                dTot_Amt += dBasic_Amt
                dTot_LineDisc_Amt = dTot_LineDisc_Amt + dDiscAmt + dOffDiscAmt

            Next i


            ' Stretches the grid outline from the heading band down to the bottom of the last
            ' amount cell, which includes any sub-rows of the final line.
            rectColLN = New Rectangle(rectColLN.Left, rectColLN.Top, rectColLN.Width, rectColAmount.Top + rectColAmount.Height - rectColLN.Top)

            e.Graphics.DrawRectangle(Pens.Gray, rectColLN)

            ' The next row starts 3 units under the grid. When the return section is drawn it
            ' starts 2 units under the grid instead.
            iTop = rectColLN.Top + rectColLN.Height + 3
            If dTot_Return_Amt <> 0 Then
                iTop = rectColLN.Top + rectColLN.Height + 2
                rectColPro = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width * 0.67, iDefaultLine1Height)
                rectColAmount = New Rectangle(rectColPro.Left + rectColPro.Width, rectColPro.Top, e.MarginBounds.Width * 0.33, iDefaultLine1Height)
                sLine = "Sales : "
                e.Graphics.DrawString(sLine, fntTemp, Brushes.Black, rectColPro, rightFormat)
                ' Sales is the header basic total minus the return sum. With a header basic of 900
                ' and return lines summing to -100, Sales prints 1000.
                sLine = Format(dTot_Basic_Amt - dTot_Return_Amt, Format_AmtWithPaise)
                e.Graphics.DrawString(sLine, fntAmt, Brushes.Black, rectColAmount, rightFormat)

                iTop = iTop + iDefaultLine1Height
                ' Splits the return buffer back into records. Every record, including Discount and
                ' Off Disc records, takes one row, and one blank row follows the Sales row.
                sArray = Split(sOpenLine, Chr(13) + Chr(10))
                For ij = 0 To UBound(sArray)
                    iTop = iTop + iDefaultLine1Height
                    sCols = Split(sArray(ij), "-+-")

                    sItemName = Trim(sCols(0))
                    ' The rate and amount fields are text, implicitly converted to Double here.
                    ' The "0" placeholders in discount records convert to 0.
                    dRate = Trim(sCols(1))
                    sQty = Trim(sCols(2))
                    dBasic_Amt = Trim(sCols(3))
                    ' Return rows use a fixed 50/17/13/20 layout and ignore the MRP/Rate switches
                    ' and the column overrides, though they use the per-column fonts.
                    rectColPro = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width * 0.5, iDefaultLine1Height)
                    rectColRate = New Rectangle(rectColPro.Left + rectColPro.Width, rectColPro.Top, e.MarginBounds.Width * 0.17, iDefaultLine1Height)
                    rectColQty = New Rectangle(rectColRate.Left + rectColRate.Width, rectColRate.Top, e.MarginBounds.Width * 0.13, iDefaultLine1Height)
                    rectColAmount = New Rectangle(rectColQty.Left + rectColQty.Width, rectColQty.Top, e.MarginBounds.Width * 0.2, iDefaultLine1Height)

                    ' Records named Discount or Off Disc print as a label plus amount. Every
                    ' other record prints as a full row with rate, qty and amount.
                    If Trim(sItemName).ToUpper <> Trim("Discount").ToUpper And Trim(sItemName).ToUpper <> Trim("Off Disc").ToUpper Then
                        e.Graphics.DrawString(sItemName, fntTemp, Brushes.Black, rectColPro, sFormat)
                        e.Graphics.DrawString(Format(Val(dRate), Format_AmtWithPaise), fntRate, Brushes.Black, rectColRate, rightFormat)
                        e.Graphics.DrawString(sQty, fntQty, Brushes.Black, rectColQty, rightFormat)
                        e.Graphics.DrawString(Format(Val(dBasic_Amt), Format_AmtWithPaise), fntAmt, Brushes.Black, rectColAmount, rightFormat)
                    Else
                        sLine = sItemName
                        e.Graphics.DrawString(sLine, fntTemp, Brushes.Black, rectColPro, sFormat)
                        e.Graphics.DrawString(Format(Val(dBasic_Amt), Format_AmtWithPaise), fntAmt, Brushes.Black, rectColAmount, rightFormat)
                    End If
                Next ij
                iTop = iTop + iDefaultLine1Height
                ' The Return total prints only when the buffer holds two or more records. A single
                ' return line with no discount shows just its own row.
                If UBound(sArray) > 0 Then
                    rectColPro = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width * 0.67, iDefaultLine1Height)
                    rectColAmount = New Rectangle(rectColPro.Left + rectColPro.Width, rectColPro.Top, e.MarginBounds.Width * 0.33, iDefaultLine1Height)
                    sLine = "Return : "
                    e.Graphics.DrawString(sLine, fntTemp, Brushes.Black, rectColPro, rightFormat)
                    sLine = Format(dTot_Return_Amt, Format_AmtWithPaise)
                    e.Graphics.DrawString(sLine, fntAmt, Brushes.Black, rectColAmount, rightFormat)

                    iTop = iTop + iDefaultLine1Height

                End If
            End If

            ' The totals block goes back to 15-unit rows.
            iDefaultLine1Height = 15
            rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width,
                                       iDefaultLine1Height)
            ' The footer note drops the GST mention when VAT/GST details are turned off.
            sLine = "E & O.E., #Incl Gst"
            If Prop_Print_Vat_Details = False Then sLine = "E & O.E."
            e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, sFormat)


            ' The bill total shares the footer-note row. Its cell starts 5 units left of the last
            ' amount column, and the "Total : " label takes the 100 units to its left,
            ' right-aligned.
            rectColAmount = New Rectangle(rectColAmount.Left - 5, iTop, rectColAmount.Width + 5, iDefaultLine1Height)
            sLine = RSet(Format(dTot_Basic_Amt, Format_AmtWithPaise), 12)

            sFont = New Font(FontName, 8, FontStyle.Bold)
            e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColAmount, rightFormat)
            rectCanvas = New Rectangle(rectColAmount.Left - 100, iTop, 100, iDefaultLine1Height)
            sFont = New Font(FontName, 8, FontStyle.Regular)
            sLine = "Total : "
            e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, rightFormat)

            ' Each non-zero adjustment adds one row under the previous one: additions first
            ' (service charge, TCS, packing, freight), then deductions (item, offer, cash and
            ' promotional discounts, exchange, loyalty redemption), then round-off.
            If Val(dSrvChrg_Amt) <> 0 Then
                iTop = iTop + iDefaultLine1Height
                rectColAmount = New Rectangle(rectColAmount.Left, iTop, rectColAmount.Width, iDefaultLine1Height)

                ' The "#####.00" pattern always shows two decimals but no forced leading zero:
                ' 12.5 prints "12.50" and 0.5 prints ".50". RSet pads on the left to 10
                ' characters.
                sLine = RSet(Format(dSrvChrg_Amt, "#####.00"), 10)
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColAmount, rightFormat)
                rectCanvas = New Rectangle(rectColAmount.Left - 100, iTop, 100, iDefaultLine1Height)
                sLine = "(+) SrvChrg  :"
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, rightFormat)
            End If

            If Val(dTCS_Amt) <> 0 Then
                iTop = iTop + iDefaultLine1Height
                rectColAmount = New Rectangle(rectColAmount.Left, iTop, rectColAmount.Width, iDefaultLine1Height)

                sLine = RSet(Format(dTCS_Amt, "#####.00"), 10)
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColAmount, rightFormat)
                rectCanvas = New Rectangle(rectColAmount.Left - 100, iTop, 100, iDefaultLine1Height)
                sLine = "(+) TCS      :"
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, rightFormat)
            End If

            If Val(dPacking_Amt) <> 0 Then
                iTop = iTop + iDefaultLine1Height
                rectColAmount = New Rectangle(rectColAmount.Left, iTop, rectColAmount.Width, iDefaultLine1Height)

                sLine = RSet(Format(dPacking_Amt, "#####.00"), 10)
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColAmount, rightFormat)
                rectCanvas = New Rectangle(rectColAmount.Left - 100, iTop, 100, iDefaultLine1Height)
                sLine = "(+) Packing  :"
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, rightFormat)
            End If

            If Val(dFreight_Amt) <> 0 Then
                iTop = iTop + iDefaultLine1Height
                rectColAmount = New Rectangle(rectColAmount.Left, iTop, rectColAmount.Width, iDefaultLine1Height)

                sLine = RSet(Format(dFreight_Amt, "#####.00"), 10)
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColAmount, rightFormat)
                rectCanvas = New Rectangle(rectColAmount.Left - 100, iTop, 100, iDefaultLine1Height)
                sLine = "(+) Freight  :"
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, rightFormat)
            End If

            ' These deduction rows come from header totals, not from the item loop, so they print
            ' even when Print_ItemDiscount hides the per-line discount rows.
            If Val(dTot_ItemDisc_Amt) <> 0 Then
                iTop = iTop + iDefaultLine1Height
                rectColAmount = New Rectangle(rectColAmount.Left, iTop, rectColAmount.Width, iDefaultLine1Height)
                sLine = RSet(Format(dTot_ItemDisc_Amt, "#####.00"), 10)
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColAmount, rightFormat)
                rectCanvas = New Rectangle(rectColAmount.Left - 100, iTop, 100, iDefaultLine1Height)
                sLine = "(-) Item Dis :"
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, rightFormat)

            End If

            If Val(dTot_AddnlDisc_Amt) <> 0 Then
                iTop = iTop + iDefaultLine1Height
                rectColAmount = New Rectangle(rectColAmount.Left, iTop, rectColAmount.Width, iDefaultLine1Height)
                sLine = RSet(Format(dTot_AddnlDisc_Amt, "#####.00"), 10)
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColAmount, rightFormat)
                rectCanvas = New Rectangle(rectColAmount.Left - 100, iTop, 100, iDefaultLine1Height)
                sLine = "(-) I.Off Dis:"
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, rightFormat)
            End If

            If Val(dCashDisc1_Amt) <> 0 Then
                iTop = iTop + iDefaultLine1Height
                rectColAmount = New Rectangle(rectColAmount.Left, iTop, rectColAmount.Width, iDefaultLine1Height)

                sLine = RSet(Format(dCashDisc1_Amt, "#####.00"), 10)
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColAmount, rightFormat)
                rectCanvas = New Rectangle(rectColAmount.Left - 100, iTop, 100, iDefaultLine1Height)
                sLine = "(-) Cash Dis :"
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, rightFormat)
            End If

            If Val(dCashDisc2_Amt) <> 0 Then
                iTop = iTop + iDefaultLine1Height
                rectColAmount = New Rectangle(rectColAmount.Left, iTop, rectColAmount.Width, iDefaultLine1Height)
                sLine = RSet(Format(dCashDisc2_Amt, "#####.00"), 10)
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColAmount, rightFormat)
                rectCanvas = New Rectangle(rectColAmount.Left - 100, iTop, 100, iDefaultLine1Height)
                sLine = "(-) Offr Dis :"
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, rightFormat)

            End If

            If Val(dExchange_Amt) <> 0 Then
                iTop = iTop + iDefaultLine1Height
                rectColAmount = New Rectangle(rectColAmount.Left, iTop, rectColAmount.Width, iDefaultLine1Height)
                sLine = RSet(Format(dExchange_Amt, "#####.00"), 10)
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColAmount, rightFormat)
                rectCanvas = New Rectangle(rectColAmount.Left - 100, iTop, 100, iDefaultLine1Height)
                sLine = "(-) Exchange :"
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, rightFormat)
            End If

            If Val(dRedeem_Amt) <> 0 Then
                iTop = iTop + iDefaultLine1Height
                rectColAmount = New Rectangle(rectColAmount.Left, iTop, rectColAmount.Width, iDefaultLine1Height)
                sLine = RSet(Format(dRedeem_Amt, "#####.00"), 10)
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColAmount, rightFormat)
                rectCanvas = New Rectangle(rectColAmount.Left - 100, iTop, 100, iDefaultLine1Height)
                sLine = "(-) Loya Dis :"
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, rightFormat)

            End If


            ' Round-off prints its value with its sign as stored, and no (+) or (-) label.
            If Val(dRoundOff_Amt) <> 0 Then
                iTop = iTop + iDefaultLine1Height
                rectColAmount = New Rectangle(rectColAmount.Left, iTop, rectColAmount.Width, iDefaultLine1Height)
                sLine = RSet(Format(dRoundOff_Amt, "#####.00"), 10)
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColAmount, rightFormat)
                rectCanvas = New Rectangle(rectColAmount.Left - 100, iTop, 100, iDefaultLine1Height)
                sLine = "Round Off:"
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, rightFormat)
            End If


            ' A non-zero total qty opens a two-row box on the left 40% of the width. The net total
            ' box is then drawn at the same top, to its right.
            If dTot_Qty <> 0 Then
                iTop = iTop + iDefaultLine1Height
                rectCanvas = New Rectangle(iPointLeft, iTop,
                                           e.MarginBounds.Width * 0.4, iDefaultLine1Height * 2)
                SPen.Color = Color.Gray
                SPen.DashStyle = Drawing2D.DashStyle.Solid
                e.Graphics.DrawRectangle(SPen, rectCanvas)
                ' Total qty uses the largest decimal count seen among sold lines. If one item uses
                ' 3 decimals and the rest use 0, a total of 7.5 prints "7.500".
                sQty = Format(dTot_Qty, IIf(iDecimalMax = 0, "#0", "#0." & StrDup(iDecimalMax, "0")))

                sLine = "Qty : "
                ' The box is split 60/40 into label and value. With a width of 300 the box is 120
                ' units, the label cell 72 and the value cell 48.
                rectColPro = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width * 0.4 * 0.6, iDefaultLine1Height)
                ' The "Qty : " label and its value print only when Print_Tot_Qty is on; the box
                ' outline and the Items row print regardless.
                If Sales_Print_Ini.Print_Tot_Qty = True Then
                    e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColPro, sFormat)
                End If

                sLine = sQty
                rectColPro = New Rectangle(rectColPro.Left + rectColPro.Width,
                                           iTop,
                                           e.MarginBounds.Width * 0.4 * 0.4,
                                           iDefaultLine1Height)
                sFont = New Font(FontName, 10, FontStyle.Bold)
                If Sales_Print_Ini.Print_Tot_Qty = True Then
                    e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColPro, sFormat)
                End If

                sLine = "Items : "
                rectColPro = New Rectangle(iPointLeft, rectColPro.Top + rectColPro.Height, e.MarginBounds.Width * 0.4 * 0.6, iDefaultLine1Height)
                sFont = New Font(FontName, 8, FontStyle.Regular)
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColPro, sFormat)
                ' Items is the count of non-void lines, returns included, and prints in 10pt bold.
                sLine = iAvl
                rectColPro = New Rectangle(rectColPro.Left + rectColPro.Width,
                                           rectColPro.Top,
                                           e.MarginBounds.Width * 0.4 * 0.4,
                                           iDefaultLine1Height)
                sFont = New Font(FontName, 10, FontStyle.Bold)
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColPro, sFormat)
            End If

            ' Without a qty box, the net total moves down one row. With one, the top was already
            ' advanced, so both boxes share the same top.
            If dTot_Qty = 0 Then iTop = iTop + iDefaultLine1Height
            ' The net total box covers the right 60% of the width minus 5 units, starting 5 units
            ' right of the qty box. With a width of 300 it runs from 125 to 300 and is two rows
            ' tall.
            rectCanvas = New Rectangle(e.MarginBounds.Width - e.MarginBounds.Width * 0.6 + 5,
                                          iTop,
                                          e.MarginBounds.Width * 0.6 - 5,
                                          iDefaultLine1Height * 2)
            SPen.Color = Color.Gray
            SPen.DashStyle = Drawing2D.DashStyle.Solid
            sFont = New Font(FontName, 12, FontStyle.Bold)
            With Sales_Print_Ini
                If Val(.Print_Bill_Net_Amt(.Print)) = 1 Then
                    sFName = .Print_Bill_Net_Amt(.FontName)
                    If sFName = String.Empty Then sFName = FontName
                    iFSize = Val(.Print_Bill_Net_Amt(.FontSize))
                    If iFSize <= 0 Then iFSize = 12
                    bFBold = Not (Val(.Print_Bill_Net_Amt(.FontBold)) = 0)
                    ' The net total prints bold only when FontBold is set. The size defaults to 12.
                    fsStyle = FontStyle.Regular
                    If bFBold = True Then fsStyle = FontStyle.Bold
                    sFont = New Font(sFName, iFSize, fsStyle)
                End If
            End With
            e.Graphics.DrawRectangle(SPen, rectCanvas)
            ' The net amount comes from the header net field and is right-aligned after the "Total
            ' : " text, padded to 12 characters.
            sLine = "Total : " + RSet(Format(dNet_Amount, Format_AmtWithPaise), 12)
            e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, rightFormat)
            ' From here rows are 20 units high. The next section starts 5 units under the net
            ' total box.
            iDefaultLine1Height = 20
            iTop = rectCanvas.Top + rectCanvas.Height + 5

            ' Payment details print only with tender details on. Under a light gray "Payment
            ' Details" band there is one row per payment.
            If Sales_Print_Ini.Print_Tender_Dtl = True Then
                rectCanvas = New Rectangle(iPointLeft,
                                       iTop,
                                       e.MarginBounds.Width,
                                       iDefaultLine1Height)
                SPen.Color = Color.LightGray
                e.Graphics.FillRectangle(SPen.Brush, rectCanvas)
                SPen.Color = Color.Gray
                e.Graphics.DrawRectangle(SPen, rectCanvas)

                sFont = New Font(FontName, 10, FontStyle.Bold)
                e.Graphics.DrawString("Payment Details", sFont, Brushes.Black, rectCanvas, sFormat)
                iTop = rectCanvas.Top + rectCanvas.Height

                For i = 0 To Dv_Paym.Count - 1
                    ' Each payment's tender code is looked up in the tender view. The description
                    ' is cut or padded to 13 characters and followed by a colon, so the amounts
                    ' line up.
                    iPos = Dv_Tender.Find(Dv_Paym(i)("Bill_Paym_TenderCode").ToString)
                    rectColPro = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width * 0.4, iDefaultLine1Height)
                    sLine = LSet(Mid(Dv_Tender(iPos)("Description").ToString, 1, 13), 13) + ":"
                    e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColPro, sFormat)
                    rectColRate = New Rectangle(rectColPro.Left + rectColPro.Width,
                                                         rectColPro.Top,
                                                         e.MarginBounds.Width * 0.3,
                                                         iDefaultLine1Height)
                    ' Payment amounts are padded to 10 characters but drawn left-aligned in a 30%
                    ' column that starts at 40% of the width.
                    sLine = RSet(Format(Val(Dv_Paym(i)("Bill_Paym_Amount").ToString), Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColRate, sFormat)
                    iTop = rectColPro.Top + rectColPro.Height
                Next
                ' Outlines the payment rows. The height runs from under the band to the top of the
                ' last row, which equals the row count times the row height.
                rectColLN = New Rectangle(rectCanvas.Left,
                                          rectCanvas.Top + rectCanvas.Height,
                                          e.MarginBounds.Width,
                                          rectColPro.Top - rectCanvas.Top)
                e.Graphics.DrawRectangle(Pens.Gray, rectColLN)

                ' A non-zero change amount adds two right-aligned rows, cash tendered and balance,
                ' each with a 100-unit label to its left. A second outline then encloses these
                ' rows.
                If Val(dBalanceAmt) <> 0 Then
                    rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                    rectColPro = New Rectangle(e.MarginBounds.Width - e.MarginBounds.Width * 0.3,
                                                                iTop,
                                                                e.MarginBounds.Width * 0.3,
                                                                iDefaultLine1Height)
                    sLine = RSet(Format(dTenderAmt, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColPro, rightFormat)
                    rectColRate = New Rectangle(rectColPro.Left - 100, rectColPro.Top, 100, iDefaultLine1Height)
                    sLine = "Tender :"
                    e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColRate, rightFormat)
                    iTop = iTop + iDefaultLine1Height
                    rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                    rectColPro = New Rectangle(e.MarginBounds.Width - e.MarginBounds.Width * 0.3,
                                                                iTop,
                                                                e.MarginBounds.Width * 0.3,
                                                                iDefaultLine1Height)
                    sLine = RSet(Format(dBalanceAmt, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColPro, rightFormat)
                    rectColRate = New Rectangle(rectColPro.Left - 100, rectColPro.Top, 100, iDefaultLine1Height)
                    sLine = "Balance :"
                    e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColRate, rightFormat)
                    iTop = rectColPro.Top + rectColPro.Height
                End If
                rectColLN = New Rectangle(rectColLN.Left,
                                          rectColLN.Top + rectColLN.Height,
                                          e.MarginBounds.Width,
                                          iTop - (rectColLN.Top + rectColLN.Height))
                e.Graphics.DrawRectangle(Pens.Gray, rectColLN)
            End If

            ' The GST summary prints only when the tax-summary switch is exactly 1 and there are
            ' summary rows.
            If Prop_Print_Tax_Summary = 1 Then
                If Dv_TaxSum.Count > 0 Then
                    iTop = iTop + iDefaultLine1Height

                    rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)

                    ' Five columns: Tax% 15%, taxable amount 27%, GST 17%, SGST 17%, CGST 17%.
                    ' They cover 93% of the width, and all headings are right-aligned.
                    rectColPro = New Rectangle(0,
                                               iTop,
                                               e.MarginBounds.Width * 0.15,
                                               iDefaultLine1Height)
                    rectColRate = New Rectangle(rectColPro.Left + rectColPro.Width,
                                                iTop,
                                                e.MarginBounds.Width * 0.27,
                                                iDefaultLine1Height)
                    rectColQty = New Rectangle(rectColRate.Left + rectColRate.Width,
                                               iTop,
                                               e.MarginBounds.Width * 0.17,
                                               iDefaultLine1Height)
                    rectColAmount = New Rectangle(rectColQty.Left + rectColQty.Width,
                                                  iTop,
                                                  e.MarginBounds.Width * 0.17,
                                                  iDefaultLine1Height)
                    rectColMrp = New Rectangle(rectColAmount.Left + rectColAmount.Width,
                                                  iTop,
                                                  e.MarginBounds.Width * 0.17,
                                                  iDefaultLine1Height)

                    sFont = New Font(FontName, 8, FontStyle.Bold)

                    e.Graphics.DrawString("Tax%", sFont, Brushes.Black, rectColPro, rightFormat)
                    e.Graphics.DrawString("Amt", sFont, Brushes.Black, rectColRate, rightFormat)
                    e.Graphics.DrawString("Gst", sFont, Brushes.Black, rectColQty, rightFormat)
                    e.Graphics.DrawString("SGst", sFont, Brushes.Black, rectColAmount, rightFormat)
                    e.Graphics.DrawString("CGst", sFont, Brushes.Black, rectColMrp, rightFormat)

                    e.Graphics.DrawRectangle(Pens.Gray, rectCanvas)

                    sFont = New Font(FontName, 8, FontStyle.Regular)

                    iTop = iTop + iDefaultLine1Height

                    For hh = 0 To Dv_TaxSum.Count - 1
                        rectColPro = New Rectangle(0,
                                                  iTop,
                                                  e.MarginBounds.Width * 0.15,
                                                  iDefaultLine1Height)
                        ' rectCanvas still spans the full margin width here, so rectCanvas.Width
                        ' gives the same widths as e.MarginBounds.Width.
                        rectColRate = New Rectangle(rectColPro.Left + rectColPro.Width,
                                                   iTop,
                                                   rectCanvas.Width * 0.27,
                                                   iDefaultLine1Height)
                        rectColQty = New Rectangle(rectColRate.Left + rectColRate.Width,
                                                    iTop,
                                                    rectCanvas.Width * 0.17,
                                                    iDefaultLine1Height)
                        rectColAmount = New Rectangle(rectColQty.Left + rectColQty.Width,
                                                  iTop,
                                                  e.MarginBounds.Width * 0.17,
                                                  iDefaultLine1Height)
                        rectColMrp = New Rectangle(rectColAmount.Left + rectColAmount.Width,
                                                  iTop,
                                                  e.MarginBounds.Width * 0.17,
                                                  iDefaultLine1Height)

                        ' Appending "" turns a database null into empty text, which Val reads as
                        ' 0. Every field in this loop is read this way.
                        sLine = Format(Val(Dv_TaxSum(hh)("Bill_Vat_Perc") & ""), "#0.00")

                        e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColPro, rightFormat)

                        ' The taxable amount is the row's net minus TCS, packing, freight, GST and
                        ' all three cesses. For example, a net of 1180 with GST 180 and no other
                        ' charges prints 1000.
                        sLine = Format(Val(Dv_TaxSum(hh)("Bill_Net_Amt") & "") - Val(Dv_TaxSum(hh)("Bill_TCS_Amt") & "") - Val(Dv_TaxSum(hh)("Bill_Packing_Amt") & "") - Val(Dv_TaxSum(hh)("Bill_Freight_Amt") & "") - Val(Dv_TaxSum(hh)("Bill_Vat_Amt") & "") - Val(Dv_TaxSum(hh)("Bill_Cess_Amt") & "") - Val(Dv_TaxSum(hh)("Bill_AddlCess_Amt") & "") - Val(Dv_TaxSum(hh)("Bill_OthCess_Amt") & ""), Mibevan.ModCommon_Variables.Format_AmtWithPaise)
                        e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColRate, rightFormat)

                        sLine = Format(Val(Dv_TaxSum(hh)("Bill_Vat_Amt") & ""), Mibevan.ModCommon_Variables.Format_AmtWithPaise)
                        e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColQty, rightFormat)

                        sLine = Format(Val(Dv_TaxSum(hh)("bill_sgst_amt") & ""), Mibevan.ModCommon_Variables.Format_AmtWithPaise)
                        e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColAmount, rightFormat)

                        sLine = Format(Val(Dv_TaxSum(hh)("bill_cgst_amt") & ""), Mibevan.ModCommon_Variables.Format_AmtWithPaise)
                        e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColMrp, rightFormat)

                        iTop = iTop + iDefaultLine1Height
                        ' A non-zero cess adds a second row: "+ Cess" with its percent under Tax%,
                        ' and the cess amount under GST. Additional cess appears only inside this
                        ' row, so it is not printed when cess is zero.
                        If Val(Dv_TaxSum(hh)("Bill_Cess_Amt") & "") <> 0 Then
                            rectColPro = New Rectangle(0,
                                                  iTop,
                                                  e.MarginBounds.Width * 0.15,
                                                  iDefaultLine1Height)
                            rectColRate = New Rectangle(rectColPro.Left + rectColPro.Width,
                                                       iTop,
                                                       rectCanvas.Width * 0.27,
                                                       iDefaultLine1Height)
                            rectColQty = New Rectangle(rectColRate.Left + rectColRate.Width,
                                                        iTop,
                                                        rectCanvas.Width * 0.17,
                                                        iDefaultLine1Height)
                            rectColAmount = New Rectangle(rectColQty.Left + rectColQty.Width,
                                                  iTop,
                                                  e.MarginBounds.Width * 0.17,
                                                  iDefaultLine1Height)
                            rectColMrp = New Rectangle(rectColAmount.Left + rectColAmount.Width,
                                                  iTop,
                                                  e.MarginBounds.Width * 0.17,
                                                  iDefaultLine1Height)
                            sLine = "+ Cess "
                            sLine = sLine + Format(Val(Dv_TaxSum(hh)("Bill_Cess_Perc") & ""), "#0.00")
                            e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColPro, rightFormat)

                            sLine = Format(Val(Dv_TaxSum(hh)("Bill_Cess_Amt") & ""), Mibevan.ModCommon_Variables.Format_AmtWithPaise)
                            e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColQty, rightFormat)

                            If Val(Dv_TaxSum(hh)("Bill_AddlCess_Amt") & "") <> 0 Then
                                sLine = "Addl Cess"

                                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColAmount, rightFormat)

                                sLine = Format(Val(Dv_TaxSum(hh)("Bill_AddlCess_Amt") & ""), Mibevan.ModCommon_Variables.Format_AmtWithPaise)
                                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColMrp, rightFormat)

                            End If
                            iTop = iTop + iDefaultLine1Height
                        End If

                    Next
                End If
            End If


            ' With the "You have saved" switch at 0 the figure is zeroed. The row then never
            ' prints, and neither does a negative figure.
            If Val(Config_Var_Print_U_Have_Saved_Value) = 0 Then iCashDisc_Print_Amount = 0
            If Val(iCashDisc_Print_Amount) > 0 Then
                iTop = iTop + iDefaultLine1Height
                sLine = "You have Saved "
                rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width * 0.4, iDefaultLine1Height)
                sFont = New Font(FontName, 10, FontStyle.Regular)
                e.Graphics.DrawRectangle(Pens.Gray, rectCanvas)
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, sFormat)

                sLine = Format(iCashDisc_Print_Amount, Format_AmtWithPaise)
                ' The saved amount goes in 12pt bold in the remaining 60% of the width, beside the
                ' 40% label cell.
                rectCanvas = New Rectangle(rectCanvas.Left + rectCanvas.Width, iTop, e.MarginBounds.Width - rectCanvas.Width, iDefaultLine1Height)
                sFont = New Font(FontName, 12, FontStyle.Bold)
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, sFormat)
                e.Graphics.DrawRectangle(Pens.Gray, rectCanvas)

                iTop = iTop + iDefaultLine1Height
            End If

            sFont = New Font(FontName, 8, FontStyle.Regular)

            ' The customer block and the loyalty block inside it print only when a customer row
            ' exists. The first customer row is used.
            If Dv_Cust.Count > 0 Then

                ' The Cust ID row always takes space, even when the id is empty.
                iTop = iTop + iDefaultLine1Height
                sLine = ""
                If Dv_Cust(0)("Cust_Id").ToString <> String.Empty Then
                    ' Mid caps the text at a character count equal to the margin width value. This
                    ' only limits very long values; the rectangle still clips the drawing.
                    sLine = "Cust ID : " + Mid(Dv_Cust(0)("Cust_Id").ToString, 1, e.MarginBounds.Width)
                End If
                rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                sFont = New Font(FontName, 8, FontStyle.Bold)
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, sFormat)
                iTop = iTop + iDefaultLine1Height
                If Dv_Cust(0)("Cust_Name").ToString <> String.Empty Then
                    sLine = Mid(Dv_Cust(0)("Cust_Name").ToString, 1, e.MarginBounds.Width)
                    rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                    e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, sFormat)

                    iTop = iTop + iDefaultLine1Height
                End If
                sFont = New Font(FontName, 8, FontStyle.Regular)

                ' Each address, place and phone line prints only when its Sales_Print_Ini switch
                ' is on and the field is not empty, so skipped lines leave no gap.
                If Sales_Print_Ini.Print_Cust_Address1 = True Then
                    If Dv_Cust(0)("Cust_Address_1").ToString <> String.Empty Then
                        sLine = Mid(Dv_Cust(0)("Cust_Address_1").ToString, 1, e.MarginBounds.Width)
                        rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                        e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, sFormat)

                        iTop = iTop + iDefaultLine1Height
                    End If
                End If

                If Sales_Print_Ini.Print_Cust_Address2 = True Then
                    If Dv_Cust(0)("Cust_Address_2").ToString <> String.Empty Then
                        sLine = Mid(Dv_Cust(0)("Cust_Address_2").ToString, 1, e.MarginBounds.Width)
                        rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                        e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, sFormat)

                        iTop = iTop + iDefaultLine1Height
                    End If
                End If

                If Sales_Print_Ini.Print_Cust_PlaceCity = True Then
                    If Dv_Cust(0)("Cust_Address_3").ToString <> String.Empty Then
                        sLine = Mid(Dv_Cust(0)("Cust_Address_3").ToString, 1, e.MarginBounds.Width)
                        rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                        e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, sFormat)

                        iTop = iTop + iDefaultLine1Height
                    End If

                    If Dv_Cust(0)("Cust_Place").ToString <> String.Empty Then
                        sLine = Mid(Dv_Cust(0)("Cust_Place").ToString, 1, e.MarginBounds.Width)
                        rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                        e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, sFormat)

                        iTop = iTop + iDefaultLine1Height
                    End If
                End If

                If Sales_Print_Ini.Print_Cust_Phone = True Then
                    If Dv_Cust(0)("Cust_Mobile").ToString <> String.Empty Then
                        sLine = Mid(Dv_Cust(0)("Cust_Mobile").ToString, 1, e.MarginBounds.Width)
                        rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                        e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, sFormat)

                        iTop = iTop + iDefaultLine1Height
                    End If
                End If

                ' Outstanding and due pending each need their property switch, at least one row,
                ' and a non-zero amount. Both print in 10pt bold.
                If Prop_Pending_Outstanding = True And Dv_CustOut_Pend.Count > 0 Then
                    If Val(Dv_CustOut_Pend(0)("out_Amt").ToString & "") <> 0 Then
                        sLine = "Outstanding : " + Format(Val(Dv_CustOut_Pend(0)("out_Amt").ToString & ""), Mibevan.ModCommon_Variables.Format_AmtWithPaise)
                        rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                        e.Graphics.DrawString(sLine, New Font(FontName, 10, FontStyle.Bold), Brushes.Black, rectCanvas, sFormat)
                        iTop = iTop + iDefaultLine1Height
                    End If
                End If

                If Prop_Pending_Due = True And Dv_CustDue_Pend.Count > 0 Then
                    If Val(Dv_CustDue_Pend(0)("due_Amt").ToString & "") <> 0 Then
                        sLine = "Due Pending : " + Format(Val(Dv_CustDue_Pend(0)("due_Amt").ToString & ""), Mibevan.ModCommon_Variables.Format_AmtWithPaise)
                        rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                        e.Graphics.DrawString(sLine, New Font(FontName, 10, FontStyle.Bold), Brushes.Black, rectCanvas, sFormat)
                        iTop = iTop + iDefaultLine1Height
                    End If
                End If

                ' Loyalty needs the loyalty switch at 1 and at least one loyalty row, head or
                ' detail. It draws a gray heading row and a value row inside a two-row outline.
                If Val(Config_Var_Print_Loyalty_Value) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then
                    rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)

                    SPen.Color = Color.LightGray
                    e.Graphics.FillRectangle(SPen.Brush, rectCanvas)
                    rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height * 2)
                    SPen.Color = Color.Gray
                    e.Graphics.DrawRectangle(SPen, rectCanvas)
                    rectColPro = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width * 0.4, iDefaultLine1Height)
                    ' With the opening switch on, the headings are Opening (40%), Earned (30%) and
                    ' Closing (30%). Otherwise a single 40% "Total Points" cell is used.
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        sLine = "Points Opening"
                        SPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(SPen, rectColPro)
                        e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColPro, centerFormat)
                        rectColQty = New Rectangle(rectColPro.Left + rectColPro.Width,
                                                    rectColPro.Top,
                                                    e.MarginBounds.Width * 0.3,
                                                    iDefaultLine1Height)
                        sLine = "Earned"
                        SPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(SPen, rectColQty)
                        e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColQty, centerFormat)
                        rectColMrp = New Rectangle(rectColQty.Left + rectColQty.Width,
                                                    rectColQty.Top,
                                                    e.MarginBounds.Width * 0.3,
                                                    iDefaultLine1Height)
                        sLine = "Closing"
                    Else
                        rectColMrp = New Rectangle(iPointLeft,
                                                    iTop,
                                                    e.MarginBounds.Width * 0.4,
                                                    iDefaultLine1Height)
                        sLine = "Total Points"

                    End If
                    SPen.Color = Color.Gray
                    e.Graphics.DrawRectangle(SPen, rectColMrp)
                    e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColMrp, centerFormat)

                    ' Moves down to the value row, which is drawn in 10pt bold.
                    iTop = rectColPro.Top + rectColPro.Height
                    rectColPro = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width * 0.4, iDefaultLine1Height)
                    sFont = New Font(FontName, 10, FontStyle.Bold)

                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then

                        sLine = String.Empty
                        ' Opening is head points minus detail points, computed only when head
                        ' points are not zero. For example, 150 head and 20 detail give an opening
                        ' of 130, earned 20 and closing 150.
                        If Dv_Loyprg_Head.Count > 0 Then
                            sLine = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                        End If
                        If Dv_Loyprg_Dtl.Count > 0 And Val(sLine) <> 0 Then
                            sLine = Val(sLine) - Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                        End If

                        ' A zero value prints as a blank cell instead of "0". Earned and closing
                        ' follow the same rule.
                        If Val(sLine) = 0 Then sLine = String.Empty
                        SPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(SPen, rectColPro)
                        e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColPro, centerFormat)


                        rectColQty = New Rectangle(rectColPro.Left + rectColPro.Width,
                                                   rectColPro.Top,
                                                   e.MarginBounds.Width * 0.3,
                                                   iDefaultLine1Height)
                        sLine = String.Empty
                        If Dv_Loyprg_Dtl.Count > 0 Then
                            sLine = Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                        End If
                        If Val(sLine) = 0 Then sLine = String.Empty
                        SPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(SPen, rectColQty)
                        e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColQty, centerFormat)

                        rectColMrp = New Rectangle(rectColQty.Left + rectColQty.Width,
                                                   rectColQty.Top,
                                                   e.MarginBounds.Width * 0.3,
                                                   iDefaultLine1Height)
                    Else
                        rectColMrp = New Rectangle(iPointLeft,
                                                   iTop,
                                                   e.MarginBounds.Width * 0.4,
                                                   iDefaultLine1Height)
                    End If

                    ' Closing, or Total Points, shows the head points as they are.
                    sLine = String.Empty
                    If Dv_Loyprg_Head.Count > 0 Then
                        sLine = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                    End If
                    If Val(sLine) = 0 Then sLine = String.Empty
                    SPen.Color = Color.Gray
                    e.Graphics.DrawRectangle(SPen, rectColMrp)
                    e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColMrp, centerFormat)

                    sFont = New Font(FontName, 8, FontStyle.Regular)
                    ' The next section starts directly under the loyalty value row.
                    iTop = rectColPro.Top + rectColPro.Height

                End If

            End If

            ' Customer offers start 10 units under the previous section, with a titled row and a
            ' gray heading band.
            If sPrintLine <> String.Empty Then
                iTop = iTop + 10
                rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                SPen.Color = Color.Gray
                e.Graphics.DrawRectangle(SPen, rectCanvas)
                sFont = New Font(FontName, 10, FontStyle.Bold)
                sLine = "Customer Offers"
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, sFormat)
                iTop = rectCanvas.Top + rectCanvas.Height
                rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                SPen.Color = Color.LightGray
                e.Graphics.FillRectangle(SPen.Brush, rectCanvas)
                SPen.Color = Color.Gray
                e.Graphics.DrawRectangle(SPen, rectCanvas)

                ' Sno takes a fixed 40 units, the offer text 70% of the rest, and BillQty whatever
                ' width remains. With a width of 300 that is 40, 182 and 78.
                rectColPro = New Rectangle(iPointLeft, iTop, 40, iDefaultLine1Height)
                rectColQty = New Rectangle(rectColPro.Left + rectColPro.Width,
                                           rectColPro.Top,
                                           (e.MarginBounds.Width - 40) * 0.7,
                                           iDefaultLine1Height)
                rectColRate = New Rectangle(rectColQty.Left + rectColQty.Width,
                                            rectColQty.Top,
                                            e.MarginBounds.Width - rectColPro.Width - rectColQty.Width,
                                            iDefaultLine1Height)

                sLine = "Sno."
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColPro, sFormat)
                sLine = "Customer Offer List"
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColQty, sFormat)
                sLine = "BillQty"
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColRate, sFormat)
                sFont = New Font(FontName, 8, FontStyle.Regular)

                ' Each offer record splits into three fields, which are drawn left-aligned, one
                ' row per record.
                sArray = Split(sPrintLine, Chr(13) + Chr(10))
                For ik = 0 To UBound(sArray)
                    iTop = iTop + iDefaultLine1Height
                    sCols = Split(sArray(ik), "-+-")

                    sItemName = Trim(sCols(0))
                    sQty = Trim(sCols(1))
                    sLine = Trim(sCols(2))
                    rectColPro = New Rectangle(iPointLeft, iTop, 40, iDefaultLine1Height)
                    rectColQty = New Rectangle(rectColPro.Left + rectColPro.Width,
                                               rectColPro.Top,
                                               (e.MarginBounds.Width - 40) * 0.7,
                                               iDefaultLine1Height)
                    rectColRate = New Rectangle(rectColQty.Left + rectColQty.Width,
                                                rectColQty.Top,
                                                e.MarginBounds.Width - rectColPro.Width - rectColQty.Width,
                                                iDefaultLine1Height)
                    e.Graphics.DrawString(sItemName, sFont, Brushes.Black, rectColPro, sFormat)
                    e.Graphics.DrawString(sQty, sFont, Brushes.Black, rectColQty, sFormat)
                    e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColRate, sFormat)
                Next ik
                ' The outline runs from the heading band's top to the bottom of the last offer
                ' row.
                rectCanvas = New Rectangle(iPointLeft,
                                           rectCanvas.Top,
                                           e.MarginBounds.Width,
                                           rectColQty.Top + rectColQty.Height - rectCanvas.Top)
                e.Graphics.DrawRectangle(SPen, rectCanvas)
                iTop = rectCanvas.Top + rectCanvas.Height
            End If

            ' The Home Delivery block needs a delivery row plus at least one of these: crates,
            ' delivered lines, a delivery person id above 0, or non-empty remarks.
            If Dv_Deliv.Count > 0 Then
                If Dv_Crate.Count > 0 Or sDeliv_Line <> String.Empty Or Val(Dv_Deliv(0)("Deliv_By").ToString) > 0 Or Dv_Deliv(0)("deliv_remarks").ToString <> String.Empty Then
                    iTop = iTop + 10
                    rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                    SPen.Color = Color.Gray
                    e.Graphics.DrawRectangle(SPen, rectCanvas)
                    sFont = New Font(FontName, 10, FontStyle.Bold)
                    sLine = "Home Delivery Bill"
                    e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, sFormat)
                    sFont = New Font(FontName, 8, FontStyle.Regular)
                    iTop = rectCanvas.Top + rectCanvas.Height

                    ' The delivered-product list uses the 50/17/13 layout (product, rate, qty) and
                    ' has no amount column.
                    If sDeliv_Line <> String.Empty Then
                        rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                        SPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(SPen, rectCanvas)
                        sFont = New Font(FontName, 10, FontStyle.Bold)
                        sLine = "Delivered Product List"
                        e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, sFormat)
                        iTop = rectCanvas.Top + rectCanvas.Height
                        rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                        SPen.Color = Color.LightGray
                        e.Graphics.FillRectangle(SPen.Brush, rectCanvas)
                        SPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(SPen, rectCanvas)

                        rectColPro = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width * 0.5, iDefaultLine1Height)
                        rectColRate = New Rectangle(rectColPro.Left + rectColPro.Width,
                                                    rectColPro.Top,
                                                    e.MarginBounds.Width * 0.17,
                                                    iDefaultLine1Height)
                        rectColQty = New Rectangle(rectColRate.Left + rectColRate.Width,
                                                   rectColRate.Top,
                                                   e.MarginBounds.Width * 0.13,
                                                   iDefaultLine1Height)

                        sLine = "Product"
                        e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColPro, sFormat)
                        sLine = "Rate"
                        e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColRate, rightFormat)
                        sLine = "Qty"
                        e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColQty, rightFormat)
                        sFont = New Font(FontName, 8, FontStyle.Regular)

                        ' Each delivered record splits into name, rate and qty. The rate text
                        ' converts to Double and is formatted back with paise.
                        sArray = Split(sDeliv_Line, Chr(13) + Chr(10))
                        For id = 0 To UBound(sArray)
                            iTop = iTop + iDefaultLine1Height
                            sCols = Split(sArray(id), "-+-")

                            sItemName = Trim(sCols(0))
                            dRate = Trim(sCols(1))
                            sQty = Trim(sCols(2))
                            rectColPro = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width * 0.5, iDefaultLine1Height)
                            rectColRate = New Rectangle(rectColPro.Left + rectColPro.Width,
                                                        rectColPro.Top,
                                                        e.MarginBounds.Width * 0.17,
                                                        iDefaultLine1Height)
                            rectColQty = New Rectangle(rectColRate.Left + rectColRate.Width,
                                                       rectColRate.Top,
                                                       e.MarginBounds.Width * 0.13,
                                                       iDefaultLine1Height)
                            e.Graphics.DrawString(sItemName, sFont, Brushes.Black, rectColPro, sFormat)
                            e.Graphics.DrawString(Format(Val(dRate), Format_AmtWithPaise), sFont, Brushes.Black, rectColRate, rightFormat)
                            e.Graphics.DrawString(sQty, sFont, Brushes.Black, rectColQty, rightFormat)
                        Next id
                        rectCanvas = New Rectangle(iPointLeft,
                                                   rectCanvas.Top,
                                                   e.MarginBounds.Width,
                                                   rectColQty.Top + rectColQty.Height - rectCanvas.Top)
                        e.Graphics.DrawRectangle(SPen, rectCanvas)
                    End If

                    If Val(Dv_Deliv(0)("Deliv_By").ToString) > 0 Then
                        ' Each sub-box (person, remarks, crates) is placed at the bottom of the
                        ' previous rectCanvas. This keeps the order list, person, remarks, crates,
                        ' and skipped parts leave no gap.
                        iTop = rectCanvas.Top + rectCanvas.Height
                        rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                        SPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(SPen, rectCanvas)
                        rectColPro = New Rectangle(iPointLeft, iTop, 78, iDefaultLine1Height)
                        rectColRate = New Rectangle(rectColPro.Left + rectColPro.Width,
                                                    rectColPro.Top,
                                                    e.MarginBounds.Width - rectColPro.Width,
                                                    iDefaultLine1Height)
                        ' The delivery person id is looked up in its view, and the name is padded
                        ' to 20 characters next to a 78-unit "Deliv Boy" label.
                        iPos = Dv_DelivBoy.Find(Val(Dv_Deliv(0)("Deliv_By").ToString))
                        sLine = "Deliv Boy"
                        sFont = New Font(FontName, 10, FontStyle.Bold)
                        SPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(SPen, rectColPro)
                        e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColPro, sFormat)
                        sLine = LSet(Dv_DelivBoy(iPos)("DelBoy_Name").ToString & "", 20)
                        sFont = New Font(FontName, 8, FontStyle.Bold)
                        e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColRate, sFormat)
                        sFont = New Font(FontName, 8, FontStyle.Regular)
                    End If

                    If Dv_Deliv(0)("deliv_remarks").ToString <> String.Empty Then
                        iTop = rectCanvas.Top + rectCanvas.Height
                        rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                        SPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(SPen, rectCanvas)
                        rectColPro = New Rectangle(iPointLeft, iTop, 78, iDefaultLine1Height)
                        rectColRate = New Rectangle(rectColPro.Left + rectColPro.Width,
                                                    rectColPro.Top,
                                                    e.MarginBounds.Width - rectColPro.Width,
                                                    iDefaultLine1Height)
                        sLine = "Deliv Rem"
                        sFont = New Font(FontName, 10, FontStyle.Bold)
                        SPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(SPen, rectColPro)
                        e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColPro, sFormat)
                        ' Remarks print in 12pt bold. LSet pads or cuts them to exactly 20
                        ' characters.
                        sLine = LSet(Dv_Deliv(0)("deliv_remarks").ToString, 20)
                        sFont = New Font(FontName, 12, FontStyle.Bold)
                        e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColRate, sFormat)
                        sFont = New Font(FontName, 8, FontStyle.Regular)
                    End If

                    If Dv_Crate.Count > 0 Then
                        iTop = rectCanvas.Top + rectCanvas.Height
                        rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                        SPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(SPen, rectCanvas)
                        rectColPro = New Rectangle(iPointLeft, iTop, 60, iDefaultLine1Height)
                        rectColRate = New Rectangle(rectColPro.Left + rectColPro.Width,
                                                    rectColPro.Top,
                                                    e.MarginBounds.Width - rectColPro.Width,
                                                    iDefaultLine1Height)
                        sLine = "Crate"
                        sFont = New Font(FontName, 10, FontStyle.Bold)
                        SPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(SPen, rectColPro)
                        e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColPro, sFormat)
                        sLine = ""
                        ' Crate ids are joined with commas and no spaces, so ids 4 and 7 print as
                        ' "4,7".
                        For ic = 0 To Dv_Crate.Count - 1
                            If sLine <> "" Then sLine += ","
                            sLine = sLine & Dv_Crate(ic)("Crate_Id")
                        Next
                        sFont = New Font(FontName, 8, FontStyle.Bold)
                        e.Graphics.DrawString(sLine, New Font(sFont.Name, 10, FontStyle.Bold), Brushes.Black, rectColRate, sFormat)
                        sFont = New Font(FontName, 8, FontStyle.Regular)
                    End If
                    iTop = rectCanvas.Top + rectCanvas.Height
                End If
            End If

            ' The bill note prints in a two-row box with a 78-unit label and the text in 16pt
            ' bold. LSet pads or cuts the text to 20 characters.
            If Dv_Note.Count > 0 Then
                If Dv_Note(0)("Bill_Note").ToString <> String.Empty Then
                    iTop = iTop + 10
                    rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height * 2)
                    SPen.Color = Color.Gray
                    e.Graphics.DrawRectangle(SPen, rectCanvas)
                    rectColPro = New Rectangle(iPointLeft, iTop, 78, iDefaultLine1Height * 2)
                    rectColRate = New Rectangle(rectColPro.Left + rectColPro.Width,
                                                rectColPro.Top,
                                                e.MarginBounds.Width - rectColPro.Width,
                                                iDefaultLine1Height * 2)
                    sLine = "Note"
                    sFont = New Font(FontName, 10, FontStyle.Bold)
                    SPen.Color = Color.Gray
                    e.Graphics.DrawRectangle(SPen, rectColPro)
                    e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColPro, sFormat)
                    sLine = LSet(Dv_Note(0)("Bill_Note").ToString, 20)
                    sFont = New Font(FontName, 16, FontStyle.Bold)
                    e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColRate, sFormat)
                    sFont = New Font(FontName, 8, FontStyle.Regular)
                    iTop = rectCanvas.Top + rectCanvas.Height
                End If
            End If

            ' The pass item list repeats the reminder items with qty and net amount, then adds a
            ' closing row with their total.
            If sPassLine <> String.Empty Then
                iTop = iTop + 10
                rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                SPen.Color = Color.Gray
                e.Graphics.DrawRectangle(SPen, rectCanvas)
                sFont = New Font(FontName, 10, FontStyle.Bold)
                sLine = "Pass Item List"

                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, sFormat)
                iTop = rectCanvas.Top + rectCanvas.Height
                rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                SPen.Color = Color.LightGray
                e.Graphics.FillRectangle(SPen.Brush, rectCanvas)
                SPen.Color = Color.Gray
                e.Graphics.DrawRectangle(SPen, rectCanvas)

                rectColPro = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width * 0.5, iDefaultLine1Height)

                rectColQty = New Rectangle(rectColPro.Left + rectColPro.Width,
                                           rectColPro.Top,
                                           e.MarginBounds.Width * 0.13,
                                           iDefaultLine1Height)

                rectColAmount = New Rectangle(rectColQty.Left + rectColQty.Width,
                                              rectColQty.Top,
                                              e.MarginBounds.Width * 0.2,
                                              iDefaultLine1Height)

                sLine = "Product"
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColPro, sFormat)
                sLine = "Qty"
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColQty, rightFormat)
                sLine = "Amt"
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColAmount, rightFormat)
                sFont = New Font(FontName, 8, FontStyle.Regular)

                sArray = Split(sPassLine, Chr(13) + Chr(10))
                For jk = 0 To UBound(sArray)
                    iTop = iTop + iDefaultLine1Height
                    sCols = Split(sArray(jk), "-+-")

                    sItemName = Trim(sCols(0))
                    sQty = Trim(sCols(1))
                    ' The third pass field is the line's net amount. It is held in the rate
                    ' variable only to be converted and formatted.
                    dRate = Trim(sCols(2))
                    rectColPro = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width * 0.5, iDefaultLine1Height)
                    rectColQty = New Rectangle(rectColPro.Left + rectColPro.Width,
                                               rectColPro.Top, e.MarginBounds.Width * 0.13,
                                               iDefaultLine1Height)
                    rectColAmount = New Rectangle(rectColQty.Left + rectColQty.Width,
                                                  rectColQty.Top,
                                                  e.MarginBounds.Width * 0.2,
                                                  iDefaultLine1Height)
                    e.Graphics.DrawString(sItemName, sFont, Brushes.Black, rectColPro, sFormat)

                    e.Graphics.DrawString(Format(Val(dRate), Format_AmtWithPaise), sFont, Brushes.Black, rectColAmount, rightFormat)
                    e.Graphics.DrawString(sQty, sFont, Brushes.Black, rectColQty, rightFormat)

                Next jk
                rectCanvas = New Rectangle(iPointLeft,
                                           rectCanvas.Top,
                                           e.MarginBounds.Width,
                                           rectColQty.Top + rectColQty.Height - rectCanvas.Top)
                e.Graphics.DrawRectangle(SPen, rectCanvas)
                iTop = rectCanvas.Top + rectCanvas.Height

                rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                SPen.Color = Color.Gray
                e.Graphics.DrawRectangle(SPen, rectCanvas)
                rectColPro = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width * 0.5, iDefaultLine1Height)
                rectColAmount = New Rectangle(rectColPro.Left + rectColPro.Width, rectColPro.Top, e.MarginBounds.Width * 0.33, iDefaultLine1Height)
                ' The pass total is right-aligned in a 33% column that starts at mid-width, in
                ' 10pt bold. It carries no label.
                sLine = RSet(Format(lPassAmount, Format_AmtWithPaise), 10)

                sFont = New Font(FontName, 10, FontStyle.Bold)
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectColAmount, rightFormat)
                sFont = New Font(FontName, 8, FontStyle.Regular)
                iTop = rectCanvas.Top + rectCanvas.Height

            End If
            ' The messages block goes back to 15-unit bold rows. Each of the 20 messages that is
            ' not empty takes one centred row, and empty ones take no space.
            sFont = New Font(FontName, 8, FontStyle.Bold)
            iDefaultLine1Height = 15
            If Sales_Print_Ini.Message_1 <> "" Then
                iTop = iTop + iDefaultLine1Height
                rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                sLine = Sales_Print_Ini.Message_1
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, centerFormat)
            End If

            If Sales_Print_Ini.Message_2 <> "" Then
                iTop = iTop + iDefaultLine1Height
                rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                sLine = Sales_Print_Ini.Message_2
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, centerFormat)
            End If

            If Sales_Print_Ini.Message_3 <> "" Then
                iTop = iTop + iDefaultLine1Height
                rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                sLine = Sales_Print_Ini.Message_3
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, centerFormat)
            End If

            If Sales_Print_Ini.Message_4 <> "" Then
                iTop = iTop + iDefaultLine1Height
                rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                sLine = Sales_Print_Ini.Message_4
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, centerFormat)
            End If

            If Sales_Print_Ini.Message_5 <> "" Then
                iTop = iTop + iDefaultLine1Height
                rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                sLine = Sales_Print_Ini.Message_5
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, centerFormat)
            End If

            If Sales_Print_Ini.Message_6 <> "" Then
                iTop = iTop + iDefaultLine1Height
                rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                sLine = Sales_Print_Ini.Message_6
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, centerFormat)
            End If

            If Sales_Print_Ini.Message_7 <> "" Then
                iTop = iTop + iDefaultLine1Height
                rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                sLine = Sales_Print_Ini.Message_7
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, centerFormat)
            End If

            If Sales_Print_Ini.Message_8 <> "" Then
                iTop = iTop + iDefaultLine1Height
                rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                sLine = Sales_Print_Ini.Message_8
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, centerFormat)
            End If

            If Sales_Print_Ini.Message_9 <> "" Then
                iTop = iTop + iDefaultLine1Height
                rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                sLine = Sales_Print_Ini.Message_9
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, centerFormat)
            End If

            If Sales_Print_Ini.Message_10 <> "" Then
                iTop = iTop + iDefaultLine1Height
                rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                sLine = Sales_Print_Ini.Message_10
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, centerFormat)
            End If

            If Sales_Print_Ini.Message_11 <> "" Then
                iTop = iTop + iDefaultLine1Height
                rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                sLine = Sales_Print_Ini.Message_11
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, centerFormat)
            End If

            If Sales_Print_Ini.Message_12 <> "" Then
                iTop = iTop + iDefaultLine1Height
                rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                sLine = Sales_Print_Ini.Message_12
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, centerFormat)
            End If

            If Sales_Print_Ini.Message_13 <> "" Then
                iTop = iTop + iDefaultLine1Height
                rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                sLine = Sales_Print_Ini.Message_13
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, centerFormat)
            End If

            If Sales_Print_Ini.Message_14 <> "" Then
                iTop = iTop + iDefaultLine1Height
                rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                sLine = Sales_Print_Ini.Message_14
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, centerFormat)
            End If

            If Sales_Print_Ini.Message_15 <> "" Then
                iTop = iTop + iDefaultLine1Height
                rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                sLine = Sales_Print_Ini.Message_15
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, centerFormat)
            End If

            If Sales_Print_Ini.Message_16 <> "" Then
                iTop = iTop + iDefaultLine1Height
                rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                sLine = Sales_Print_Ini.Message_16
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, centerFormat)
            End If

            If Sales_Print_Ini.Message_17 <> "" Then
                iTop = iTop + iDefaultLine1Height
                rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                sLine = Sales_Print_Ini.Message_17
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, centerFormat)
            End If

            If Sales_Print_Ini.Message_18 <> "" Then
                iTop = iTop + iDefaultLine1Height
                rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                sLine = Sales_Print_Ini.Message_18
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, centerFormat)
            End If

            If Sales_Print_Ini.Message_19 <> "" Then
                iTop = iTop + iDefaultLine1Height
                rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                sLine = Sales_Print_Ini.Message_19
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, centerFormat)
            End If

            If Sales_Print_Ini.Message_20 <> "" Then
                iTop = iTop + iDefaultLine1Height
                rectCanvas = New Rectangle(iPointLeft, iTop, e.MarginBounds.Width, iDefaultLine1Height)
                sLine = Sales_Print_Ini.Message_20
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, centerFormat)
            End If

            ' The barcode prints only when its height setting is positive, after a gap of two
            ' rows.
            If Val(Prop_Print_Barcode_Height) > 0 Then
                iTop = iTop + iDefaultLine1Height * 2
                ' Heights from 1 to 9 are raised to 10. This writes back to the shared
                ' Prop_Print_Barcode_Height, so later prints see the raised value.
                If Val(Prop_Print_Barcode_Height) < 10 Then Prop_Print_Barcode_Height = 10
                ' The barcode is centred in the middle half of the width, from 25% to 75%. With a
                ' width of 300 it spans 75 to 225.
                rectColPro = New Rectangle(iPointLeft + e.MarginBounds.Width * 0.25, iTop, e.MarginBounds.Width * 0.5, Prop_Print_Barcode_Height)
                Dim barcode As New C1.Win.C1BarCode.C1BarCode
                barcode.CodeType = C1.Win.C1BarCode.CodeTypeEnum.Code128
                barcode.SizeMode = PictureBoxSizeMode.AutoSize
                barcode.Text = Trim(Dv_Head(0)("Bill_No").ToString)
                ' When the delivery-bills switch is on, "99" goes in front of the bill number, so
                ' bill 1234 encodes as 991234.
                If ZendeNo.Common_SL.Prop_Print_Barcode_DeliveryBills Then
                    barcode.Text = "99" + barcode.Text
                End If
                ' The Code128 image from the barcode control is stretched into the rectangle, and
                ' its caption is drawn 5 units under it.
                Dim imgBarcode As System.Drawing.Image = barcode.Image
                e.Graphics.DrawImage(imgBarcode, rectColPro)
                imgBarcode.Dispose()
                rectCanvas = New Rectangle(rectColPro.Left, rectColPro.Top + rectColPro.Height + 5, rectColPro.Width, iDefaultLine1Height)
                ' The caption reads the barcode text between asterisks, for example "* 1234 *". It
                ' is read before the control is disposed.
                sLine = "* " + barcode.Text + " *"
                barcode.Dispose()
                sFont = New Font(FontName, 10, FontStyle.Bold)
                e.Graphics.DrawString(sLine, sFont, Brushes.Black, rectCanvas, centerFormat)

            End If

            ' A footer image goes at the current position plus FooterImage_Top. A width of 0
            ' reaches to the right margin, and a height of 0 defaults to 50.
            If Sales_Print_Ini.FooterImage <> String.Empty Then
                iTop = iTop + Sales_Print_Ini.FooterImage_Top
                Dim imgLogo As System.Drawing.Image

                imgLogo = System.Drawing.Image.FromFile(Sales_Print_Ini.FooterImage)
                rectCanvas = New Rectangle(Sales_Print_Ini.FooterImage_Left,
                                           iTop,
                                           IIf(Sales_Print_Ini.FooterImage_Width <> 0, Sales_Print_Ini.FooterImage_Width, e.MarginBounds.Width - Sales_Print_Ini.FooterImage_Left),
                                           IIf(Sales_Print_Ini.FooterImage_Height <> 0, Sales_Print_Ini.FooterImage_Height, 50))
                e.Graphics.DrawImage(imgLogo, rectCanvas)
                imgLogo.Dispose()
            End If

            ' The loop adds Bottom_Skip + 1 rows of 15. A setting of 3 adds 60 units, 0 still adds
            ' one row, and a negative value adds none.
            For i = 0 To Sales_Print_Ini.Bottom_Skip
                iTop = iTop + iDefaultLine1Height
            Next

            e.Graphics.DrawString("", sFont, Brushes.Black, iPointLeft, iTop)

            ' Stores the page height used, the final position plus one row, in PC_Height for code
            ' outside this method.
            PC_Height = iTop + iDefaultLine1Height
        Catch ex As Exception
            ' Any failure stops drawing where it happened and is reported with this method's name.
            ' The page keeps whatever was drawn before the error.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_06", ex, "", MsgBoxStyle.Critical)
        Finally
        End Try
    End Sub

End Class
