' Draws one complete sales bill on a print page in response to a PrintPage event, moving one
' vertical cursor, Prn_Y_Axis, down the page from the header and item grid through totals,
' payments, tax, customer, delivery and footer sections. Bill data comes mainly from row 0 of
' Dv_Head and the rows of Dv_Dtl, and layout comes from Sales_Print_Ini and the Config_Var_*
' values. The item loop draws the sale rows and also fills delimited strings that later sections
' split back into tables, so it must run before those sections. HasMorePages is never set, so
' everything lands on one page, and the final height is left in PC_Height.
Partial Public Class Cls_Print
    ''' <summary>
    ''' Handles one PrintPage event for this bill layout. Only the margin width is read from e. All
    ''' drawing starts at X = 0 and Y = 0 of e.Graphics, and every position below is an offset from
    ''' that origin. An exception anywhere in the body is caught at the end and reported through
    ''' Mod_Message, and the page keeps whatever was drawn before the failure.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_04(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim PrnTxt As String
        Dim PrintTxt1 As String
        ' Four text accumulators are filled by the item loop and printed after the totals. Each
        ' holds records separated by vbCrLf, and the fields of a record are separated by "-+-".
        ' StrPrn_Detail_0 holds return rows and their discount records, Strprn_itemName holds
        ' customer offer records, strprn_FreeQty holds delivered quantities and Pass_Item_Disp
        ' holds pass items. An empty accumulator means its section is skipped.
        Dim StrPrn_Detail_0 As String = ""
        Dim Strprn_itemName As String = ""
        Dim strprn_FreeQty As String = ""
        Dim Pass_Item_Disp As String = ""

        Dim X As Integer
        Dim lng_Item_Code As Long
        Dim itemName As String
        Dim itemNameRegional As String
        Dim IntputQty As Double
        Dim OfferQty As Double
        Dim ITSlNo As Integer
        Dim Remind_Qty As Integer
        Dim Is_Remind As Integer
        Dim PrintItemDecimal As Integer
        ' Holds the largest item_decimal among the printed sale rows, starting at 0. It sets the
        ' decimal places of the bill's total quantity, so a bill that mixes a 0-decimal item with
        ' a 3-decimal item prints its total with the "#0.000" pattern.
        Dim IntMaxDecimalPlace As Integer
        Dim Settle_Qty As Double
        Dim itemNameTamil As String
        ' Running sum of Bill_Net_Amt over the pass items. It is printed as the total under the
        ' Pass Item List.
        Dim Int_PassItemAmt As Double

        Dim Bill_Selling As Double
        Dim Bill_Mrp As Double
        Dim Bill_Item_Disc_Perc As Double
        Dim Item_Basic_Amt As Double
        Dim Item_Net_Amt As Double
        Dim Item_Disc_Amt As Double
        Dim Item_Disc2_Amt As Double
        Dim Item_Exchange_Amt As Double
        Dim Item_Vat_Amt As Double

        Dim prn_pageWidth As Integer
        ' Vertical cursor for the whole page. Each section places its first row from this value
        ' and advances it past what it drew. Several sections instead re-derive it from the bottom
        ' (Top + Height) of the last rectangle. Either way, the order of the sections in the code
        ' fixes their vertical order on paper.
        Dim Prn_Y_Axis As Integer
        Dim Prn_X_Axis As Integer
        ' Row height in page units, reset by section. It is 15 for the header, 20 for the bill
        ' boxes and column header, Sales_Print_Ini.LineItemHeight for item rows, 15 for the
        ' totals, 20 for payments and the later blocks, and 15 again for the footer messages.
        Dim Prn_Row_Height As Integer
        Dim Empty_Line As String
        Dim Arr_Print() As String
        Dim Arr_Det() As String

        Dim RectMain As New Rectangle

        Dim Col1 As New Rectangle
        Dim Col2 As New Rectangle
        Dim Col3 As New Rectangle
        Dim Col4 As New Rectangle
        Dim Col6 As New Rectangle

        ' The three formats all center text vertically in its rectangle and differ only in
        ' horizontal placement: left, right or center. Right alignment is what lines up the
        ' numeric columns without measuring the text.
        Dim sfAlign As New StringFormat()
        Dim sfAlignR As New StringFormat()
        Dim sfAlignC As New StringFormat()

        ' A single pen is shared by most boxes and separators. Its Color and DashStyle are changed
        ' just before each use and are never restored, so each draw inherits the last settings.
        ' For example, the dotted style set between item rows stays in force until the solid style
        ' is set again for the quantity box and the net total box.
        Dim pn As Pen = New Pen(Color.Gray, 1)
        Dim Rect_Item As New Rectangle

        Dim Font_Name As String

        Dim oImage As Image

        ' Despite its name, this is the sum of Item_Basic_Amt over the rows that go to the return
        ' list, where neither quantity is positive. A nonzero value turns on the Sales/Return
        ' section, and the sum is subtracted from Bill_Basic_Amt to give the Sales figure.
        Dim Total_Offer_Qty As Double
        ' Savings figure printed as "You have Saved". It starts with the two bill-level cash
        ' discounts. For each sale row it grows by the MRP-over-selling difference times the
        ' quantity and by the row's two item discounts. Exchange amounts are never added.
        Dim Total_Offer As Double
        Dim Total_Dis_Amt As Double

        Dim f1 As Font
        Dim f4 As Font
        Dim f5 As Font

        Dim s As String

        ' Only the width of the margin box is used. Column widths below are fractions of it, so a
        ' page width of 300 gives a 0.43 description column of 129 and a 0.17 amount column of 51.
        ' The fractional results are converted to whole numbers when they are passed to Rectangle.
        prn_pageWidth = e.MarginBounds.Width
        Prn_X_Axis = 0
        Prn_Y_Axis = 0
        Prn_Row_Height = 15
        Empty_Line = ""

        sfAlign.Alignment = StringAlignment.Near
        sfAlign.LineAlignment = StringAlignment.Center
        sfAlignR.Alignment = StringAlignment.Far
        sfAlignR.LineAlignment = StringAlignment.Center
        sfAlignC.Alignment = StringAlignment.Center
        sfAlignC.LineAlignment = StringAlignment.Center

        ' Default face for the fixed headings, and the fallback for any configured column font
        ' whose name is empty.
        Font_Name = "Times New Roman"


        Try
            ' Receives the same sender and event arguments and is called before anything else is
            ' drawn, so all page content below is painted after it.
            Fill_Printpage_White(sender, e)

            ' An optional header image is loaded from the configured path on every page. A zero
            ' width stretches it from its left offset to the right edge, and a zero height uses
            ' 50. For a 300 page with left 20 and width 0, the image box is 280 wide. The image is
            ' disposed right after it is drawn.
            If Sales_Print_Ini.Image <> String.Empty Then
                oImage = Bitmap.FromFile(Sales_Print_Ini.Image)
                RectMain = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, prn_pageWidth - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(oImage, RectMain)
                oImage.Dispose()
            End If

            PrnTxt = ""
            ' When present, the title always takes the first row at Y = 0, centered and
            ' underlined. It does not move the cursor, and the company lines below are placed at
            ' their configured positions regardless of it.
            If Trim(Prop_CompTitle) <> String.Empty Then
                PrnTxt = Prop_CompTitle
                f1 = New Font(Font_Name, 8, FontStyle.Underline)
                RectMain = New Rectangle(0, 0, prn_pageWidth, Prn_Row_Height)
                e.Graphics.DrawString(PrnTxt, f1, Brushes.Black, RectMain, sfAlignC)
            End If

            PrnTxt = ""
            PrnTxt = Prop_CompName
            ' A top of -999 marks the company name as hidden. The text is blanked, but the font,
            ' the rectangle and the draw call still run with an empty string.
            If Sales_Print_Ini.CompName_Top = -999 Then PrnTxt = ""
            ' Bold is the default. A CompName_Font_Bold of 0 replaces the font with a regular one
            ' of the same face and size.
            f1 = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then f1 = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' A width of 0 means "to the right edge". It is derived on each call, without changing
            ' Sales_Print_Ini.
            Dim CompName_Width As Integer = Sales_Print_Ini.CompName_Width
            ' Worked example: with CompName_Left 20 on a 300 page and a configured width of 0, the
            ' name box is 280 wide.
            If CompName_Width = 0 Then CompName_Width = prn_pageWidth - Sales_Print_Ini.CompName_Left
            RectMain = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, CompName_Width, Sales_Print_Ini.CompName_Height)
            ' Alignment is chosen from the first character only, ignoring case. "Left" or "l"
            ' draws left, anything starting with R draws right, and anything else, including an
            ' empty setting, centers. The same three-way choice repeats for the tag line and both
            ' address lines.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(PrnTxt, f1, Brushes.Black, RectMain, sfAlign)
            Else
                If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(PrnTxt, f1, Brushes.Black, RectMain, sfAlignR)
                Else
                    e.Graphics.DrawString(PrnTxt, f1, Brushes.Black, RectMain, sfAlignC)
                End If
            End If

            ' The tag line block is skipped entirely when the property is blank. When
            ' CompTagLine_Top is -999 the block still runs, but it draws an empty string.
            If Trim(Prop_CompTagLine) <> String.Empty Then
                PrnTxt = Prop_CompTagLine
                If Sales_Print_Ini.CompTagLine_Top = -999 Then PrnTxt = ""
                f1 = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Bold)
                If Sales_Print_Ini.CompTagLine_Font_Bold = 0 Then f1 = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Regular)
                Dim CompTagLine_Width As Integer = Sales_Print_Ini.CompTagLine_Width
                If CompTagLine_Width = 0 Then CompTagLine_Width = prn_pageWidth - Sales_Print_Ini.CompTagLine_Left
                RectMain = New Rectangle(Sales_Print_Ini.CompTagLine_Left, Sales_Print_Ini.CompTagLine_Top, CompTagLine_Width, Sales_Print_Ini.CompTagLine_Height)
                If Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(PrnTxt, f1, Brushes.Black, RectMain, sfAlign)
                Else
                    If Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "R".ToUpper Then
                        e.Graphics.DrawString(PrnTxt, f1, Brushes.Black, RectMain, sfAlignR)
                    Else
                        e.Graphics.DrawString(PrnTxt, f1, Brushes.Black, RectMain, sfAlignC)
                    End If
                End If
            End If

            f1 = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then f1 = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            PrnTxt = Prop_CompAddr
            Dim CompAddr1_Width As Integer = Sales_Print_Ini.CompAddr1_Width
            If CompAddr1_Width = 0 Then CompAddr1_Width = prn_pageWidth - Sales_Print_Ini.CompAddr1_Left
            RectMain = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(PrnTxt, f1, Brushes.Black, RectMain, sfAlign)
            Else
                If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(PrnTxt, f1, Brushes.Black, RectMain, sfAlignR)
                Else
                    e.Graphics.DrawString(PrnTxt, f1, Brushes.Black, RectMain, sfAlignC)
                End If
            End If

            f1 = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then f1 = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            ' Place, city and pin are trimmed and joined with single spaces, so an empty part
            ' leaves two adjacent spaces between the remaining parts.
            PrnTxt = Prop_CompPlace.Trim + " " + Prop_CompCity.Trim + " " + Prop_CompPin.Trim
            Dim CompAddr2_Width As Integer = Sales_Print_Ini.CompAddr2_Width
            If CompAddr2_Width = 0 Then CompAddr2_Width = prn_pageWidth - Sales_Print_Ini.CompAddr2_Left
            RectMain = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(PrnTxt, f1, Brushes.Black, RectMain, sfAlign)
            Else
                If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(PrnTxt, f1, Brushes.Black, RectMain, sfAlignR)
                Else
                    e.Graphics.DrawString(PrnTxt, f1, Brushes.Black, RectMain, sfAlignC)
                End If
            End If

            ' The flowing layout starts from the top of the address 2 rectangle, not its bottom.
            ' With address 2 at top 80 and rows of 15, the phone row is drawn at 95 and the grey
            ' rule under it at 110. The configured address height therefore does not push later
            ' content down.
            Prn_X_Axis = 0
            Prn_Y_Axis = RectMain.Y


            f4 = New Font(Font_Name, 8, FontStyle.Regular)
            PrnTxt = ""

            Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
            RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
            ' An empty string is drawn left-aligned in this row. The phone text shares the same
            ' rectangle, right-aligned, and is blanked when no phone is set, which leaves the row
            ' empty but still occupied.
            e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, RectMain, sfAlign)
            PrnTxt = "Ph " + Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then PrnTxt = ""
            e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, RectMain, sfAlignR)
            Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
            e.Graphics.DrawLine(Pens.Gray, Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Y_Axis)

            ' On a duplicate print, the DUPLICATE marker adds one centered row. Otherwise nothing
            ' is added, and the bill boxes start one row below the rule.
            If Prop_Duplicate Then
                PrnTxt = "DUPLICATE"
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, RectMain, sfAlignC)
            End If
            Prn_Row_Height = 20
            f5 = New Font(Font_Name, 8, FontStyle.Bold)
            If Trim(CStr(Dv_Head(0)("Bill_Paym_Type").ToString) & "") = "SP" Then
                PrnTxt = "SPLIT BILL"
            ElseIf Trim(CStr(Dv_Head(0)("Bill_Paym_Type").ToString) & "") = "CA" Then
                PrnTxt = "CASH BILL"
            ElseIf Trim(CStr(Dv_Head(0)("Bill_Paym_Type").ToString) & "") = "CC" Then
                PrnTxt = "CARD BILL"
            ElseIf Trim(CStr(Dv_Head(0)("Bill_Paym_Type").ToString) & "") = "WL" Then
                PrnTxt = "WALLET BILL"
            Else
                PrnTxt = "CREDIT BILL"
            End If
            If Sales_Print_Ini.Print_Tender_Dtl = False Then
                PrnTxt = "BILL"
            End If

            Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height

            RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth * 0.35, Prn_Row_Height)
            pn.DashStyle = Drawing2D.DashStyle.Solid
            pn.Color = Color.Black

            s = Trim(Dv_Head(0)("Bill_Ref_No").ToString)

            PrnTxt = s.Trim
            f5 = New Font(Font_Name, 8, FontStyle.Regular)
            ' The bill reference box covers the right 79 percent of the width. On a 300 page it
            ' starts at 63 and is 237 wide, which leaves exactly the 63-wide "Estd" label box to
            ' its left.
            RectMain = New Rectangle(prn_pageWidth - (prn_pageWidth * 0.79), Prn_Y_Axis, prn_pageWidth * 0.79, Prn_Row_Height)
            pn.Color = Color.Gray
            e.Graphics.DrawRectangle(pn, RectMain)
            e.Graphics.DrawString(PrnTxt, f5, Brushes.Black, RectMain, sfAlignC)

            PrnTxt = "Estd"
            RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth * 0.21, Prn_Row_Height)
            pn.Color = Color.LightGray
            ' Pen.Brush follows the pen's current color, so setting LightGray first makes this
            ' fill a shaded label background. The color is then switched before the border is
            ' drawn.
            e.Graphics.FillRectangle(pn.Brush, RectMain)
            pn.Color = Color.Gray
            e.Graphics.DrawRectangle(pn, RectMain)
            e.Graphics.DrawString(PrnTxt, f5, Brushes.Black, RectMain, sfAlign)
            ' The next row starts 5 units below the reference row.
            Prn_Y_Axis = RectMain.Top + RectMain.Height + 5
            PrnTxt = "Date"
            ' The date/time row and the cashier/counter row split the width into 21, 30, 23 and 26
            ' percent, which add up to the full width. Each box starts where the previous one
            ' ends, so changing one fraction shifts every box to its right.
            RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth * 0.21, Prn_Row_Height)
            pn.Color = Color.LightGray
            e.Graphics.FillRectangle(pn.Brush, RectMain)
            pn.Color = Color.Black
            e.Graphics.DrawRectangle(pn, RectMain)
            e.Graphics.DrawString(PrnTxt, f5, Brushes.Black, RectMain, sfAlign)
            ' Bill_Date is formatted day first with a four-digit year. Bill_Time is formatted in
            ' 12-hour form with an AM/PM designator, so only those parts of each value appear.
            PrnTxt = Format(Dv_Head(0)("Bill_Date"), "dd/MM/yyyy")
            RectMain = New Rectangle(RectMain.Left + RectMain.Width, Prn_Y_Axis, prn_pageWidth * 0.3, Prn_Row_Height)
            pn.Color = Color.Gray
            e.Graphics.DrawRectangle(pn, RectMain)
            e.Graphics.DrawString(PrnTxt, f5, Brushes.Black, RectMain, sfAlign)


            PrnTxt = "Time"
            RectMain = New Rectangle(RectMain.Left + RectMain.Width, Prn_Y_Axis, prn_pageWidth * 0.23, Prn_Row_Height)
            pn.Color = Color.LightGray
            e.Graphics.FillRectangle(pn.Brush, RectMain)
            pn.Color = Color.Black
            e.Graphics.DrawRectangle(pn, RectMain)
            e.Graphics.DrawString(PrnTxt, f5, Brushes.Black, RectMain, sfAlign)
            PrnTxt = Format(Dv_Head(0)("Bill_Time"), "hh:mm:ss tt")
            RectMain = New Rectangle(RectMain.Left + RectMain.Width, Prn_Y_Axis, prn_pageWidth * 0.26, Prn_Row_Height)
            pn.Color = Color.Gray
            e.Graphics.DrawRectangle(pn, RectMain)
            e.Graphics.DrawString(PrnTxt, f5, Brushes.Black, RectMain, sfAlign)

            ' The cashier row sits directly below the date row, with no gap.
            Prn_Y_Axis = RectMain.Top + RectMain.Height
            PrnTxt = "Cashier"
            RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth * 0.21, Prn_Row_Height)
            pn.Color = Color.LightGray
            e.Graphics.FillRectangle(pn.Brush, RectMain)
            pn.Color = Color.Black
            e.Graphics.DrawRectangle(pn, RectMain)
            e.Graphics.DrawString(PrnTxt, f5, Brushes.Black, RectMain, sfAlign)
            ' Cashier shows Login_Id rather than a field of Dv_Head.
            PrnTxt = Login_Id
            RectMain = New Rectangle(RectMain.Left + RectMain.Width, Prn_Y_Axis, prn_pageWidth * 0.3, Prn_Row_Height)
            pn.Color = Color.Gray
            e.Graphics.DrawRectangle(pn, RectMain)
            e.Graphics.DrawString(PrnTxt, f5, Brushes.Black, RectMain, sfAlign)

            PrnTxt = "Counter"
            RectMain = New Rectangle(RectMain.Left + RectMain.Width, Prn_Y_Axis, prn_pageWidth * 0.23, Prn_Row_Height)
            pn.Color = Color.LightGray
            e.Graphics.FillRectangle(pn.Brush, RectMain)
            pn.Color = Color.Black
            e.Graphics.DrawRectangle(pn, RectMain)
            e.Graphics.DrawString(PrnTxt, f5, Brushes.Black, RectMain, sfAlign)
            PrnTxt = Trim(Dv_Head(0)("Ctr_Code").ToString)
            RectMain = New Rectangle(RectMain.Left + RectMain.Width, Prn_Y_Axis, prn_pageWidth * 0.26, Prn_Row_Height)
            pn.Color = Color.Gray
            e.Graphics.DrawRectangle(pn, RectMain)
            e.Graphics.DrawString(PrnTxt, f5, Brushes.Black, RectMain, sfAlign)


            ' A 10-unit gap separates the header boxes from the shaded column header band, which
            ' is one row high and full width.
            Prn_Y_Axis = RectMain.Top + RectMain.Height + 10
            RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
            pn.Color = Color.LightGray
            e.Graphics.FillRectangle(pn.Brush, RectMain)
            pn.Color = Color.Gray
            e.Graphics.DrawRectangle(pn, RectMain)
            f5 = New Font(Font_Name, 9, FontStyle.Bold)
            PrnTxt = "Description"

            ' Four column layouts follow from the Print MRP and Print Rate config values, both
            ' read with Val. With both at 1 on a 300 page, the columns are description 0-129, qty
            ' 129-165, rate 165-207, MRP 207-249 and amount 249-300. Both at 0 drops rate and MRP,
            ' and MRP-only puts MRP before qty. The last branch serves rate-only and any other
            ' values. A column not set by the chosen branch keeps its previous rectangle, and its
            ' heading is not drawn for those settings.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth * 0.43, Prn_Row_Height)
                Col2 = New Rectangle(Col1.Left + Col1.Width, Col1.Top, prn_pageWidth * 0.12, Prn_Row_Height)
                Col3 = New Rectangle(Col2.Left + Col2.Width, Col2.Top, prn_pageWidth * 0.14, Prn_Row_Height)
                Col4 = New Rectangle(Col3.Left + Col3.Width, Col3.Top, prn_pageWidth * 0.14, Prn_Row_Height)
                Col6 = New Rectangle(Col4.Left + Col4.Width, Col4.Top, prn_pageWidth * 0.17, Prn_Row_Height)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth * 0.6, Prn_Row_Height)
                Col2 = New Rectangle(Col1.Left + Col1.Width, Col1.Top, prn_pageWidth * 0.2, Prn_Row_Height)
                Col6 = New Rectangle(Col2.Left + Col2.Width, Col2.Top, prn_pageWidth * 0.2, Prn_Row_Height)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth * 0.5, Prn_Row_Height)
                Col4 = New Rectangle(Col1.Left + Col1.Width, Col1.Top, prn_pageWidth * 0.17, Prn_Row_Height)
                Col2 = New Rectangle(Col4.Left + Col4.Width, Col4.Top, prn_pageWidth * 0.13, Prn_Row_Height)
                Col6 = New Rectangle(Col2.Left + Col2.Width, Col2.Top, prn_pageWidth * 0.2, Prn_Row_Height)
            Else

                Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth * 0.5, Prn_Row_Height)
                Col2 = New Rectangle(Col1.Left + Col1.Width, Col1.Top, prn_pageWidth * 0.17, Prn_Row_Height)
                Col3 = New Rectangle(Col2.Left + Col2.Width, Col2.Top, prn_pageWidth * 0.13, Prn_Row_Height)
                Col6 = New Rectangle(Col3.Left + Col3.Width, Col3.Top, prn_pageWidth * 0.2, Prn_Row_Height)

            End If
            ' When a column's Print entry in Sales_Print_Ini is 1, its configured left and width
            ' replace the computed rectangle, while the top and height stay on this row. The
            ' entries are strings read with Val. The .Print, .Left and .Width members select which
            ' entry of each column array is read.
            With Sales_Print_Ini
                If Val(.Print_Item_Desc(.Print)) = 1 Then
                    Col1 = New Rectangle(Val(.Print_Item_Desc(.Left)), Prn_Y_Axis, Val(.Print_Item_Desc(.Width)), Prn_Row_Height)
                End If
                If Val(.Print_Item_Rate(.Print)) = 1 Then
                    Col3 = New Rectangle(Val(.Print_Item_Rate(.Left)), Prn_Y_Axis, Val(.Print_Item_Rate(.Width)), Prn_Row_Height)
                End If
                If Val(.Print_Item_MRP(.Print)) = 1 Then
                    Col4 = New Rectangle(Val(.Print_Item_MRP(.Left)), Prn_Y_Axis, Val(.Print_Item_MRP(.Width)), Prn_Row_Height)
                End If
                If Val(.Print_Item_Qty(.Print)) = 1 Then
                    Col2 = New Rectangle(Val(.Print_Item_Qty(.Left)), Prn_Y_Axis, Val(.Print_Item_Qty(.Width)), Prn_Row_Height)
                End If
                If Val(.Print_Item_Amt(.Print)) = 1 Then
                    Col6 = New Rectangle(Val(.Print_Item_Amt(.Left)), Prn_Y_Axis, Val(.Print_Item_Amt(.Width)), Prn_Row_Height)
                End If
            End With
            ' Headings are drawn into whichever rectangles were chosen above. Rate and MRP
            ' headings appear only for config value 1, while Qty and Amount always appear,
            ' right-aligned to match the values below them.
            e.Graphics.DrawString("Description", f5, Brushes.Black, Col1, sfAlign)

            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                e.Graphics.DrawString("Rate", f5, Brushes.Black, Col3, sfAlignR)
            End If
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                e.Graphics.DrawString("Mrp", f5, Brushes.Black, Col4, sfAlignR)
            End If
            e.Graphics.DrawString("Qty", f5, Brushes.Black, Col2, sfAlignR)
            e.Graphics.DrawString("Amount", f5, Brushes.Black, Col6, sfAlignR)
            ' Rect_Item starts at the bottom of the column header with zero height. After the
            ' loop, its height is stretched to the bottom of the last drawn amount cell so that it
            ' outlines the whole item grid.
            Rect_Item = New Rectangle(Col1.Left, Col1.Top + Col1.Height, prn_pageWidth, 0)

            Dim Total_Dis_Amt_Value As Double

            Dim Bill_Basic_Amt As Double
            Dim Bill_Net_Amt As Double
            Dim Bill_Item_Disc_Amt As Double
            Dim Bill_Cash_Disc1_Perc As Double
            Dim Bill_Cash_Disc1_Amt As Double

            Dim Bill_Item_Disc2_Amt As Double
            Dim Bill_Cash_Disc2_Perc As Double
            Dim Bill_Cash_Disc2_Amt As Double

            Dim Bill_Exchange_amt As Double
            Dim Bill_Total_Qty As Double
            Dim Bill_Vat_amt As Double
            Dim Bill_Pay_SrvChrg_Amt As Double
            Dim Bill_TCS_Amt As Double
            Dim Bill_Packing_Amt As Double
            Dim Bill_Freight_Amt As Double
            Dim Bill_ROf_Amt As Double
            Dim Bill_RDem_Amt As Double

            Dim Bill_Tender_Amt As Double
            Dim Bill_Balance_Amt As Double

            ITSlNo = 0

            ' Head totals are read as text with & "", so a null field becomes an empty string, and
            ' Val turns that into 0. Val also stops at the first character that is not part of a
            ' number instead of throwing.
            Bill_Basic_Amt = Val(Dv_Head(0)("Bill_Basic_Amt").ToString & "")
            Bill_Net_Amt = Val(Dv_Head(0)("Bill_Net_Amt").ToString & "")
            Bill_Item_Disc_Amt = Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString & "")
            Bill_Cash_Disc1_Perc = Val(Dv_Head(0)("Bill_Cash_Disc1_Perc").ToString & "")
            Bill_Cash_Disc1_Amt = Val(Dv_Head(0)("Bill_Cash_Disc1_Amt").ToString & "")
            Bill_Item_Disc2_Amt = Val(Dv_Head(0)("Bill_Item_Disc2_Amt").ToString & "")
            Bill_Cash_Disc2_Perc = Val(Dv_Head(0)("Bill_Cash_Disc2_Perc").ToString & "")
            Bill_Cash_Disc2_Amt = Val(Dv_Head(0)("Bill_Cash_Disc2_Amt").ToString & "")
            Bill_Exchange_amt = Val(Dv_Head(0)("Bill_Exchange_amt").ToString & "")
            Bill_Vat_amt = Val(Dv_Head(0)("Bill_Vat_Amt").ToString & "")
            Bill_Pay_SrvChrg_Amt = Val(Dv_Head(0)("Bill_Paym_SrvChrg_Amt").ToString & "")
            Bill_TCS_Amt = Val(Dv_Head(0)("Bill_TCS_Amt").ToString & "")
            Bill_Packing_Amt = Val(Dv_Head(0)("Bill_Packing_Amt").ToString & "")
            Bill_Freight_Amt = Val(Dv_Head(0)("Bill_Freight_Amt").ToString & "")
            Bill_ROf_Amt = Val(Dv_Head(0)("Bill_Round_Off_Amt").ToString & "")
            Bill_RDem_Amt = Val(Dv_Head(0)("Bill_Redeem_Dis_amt").ToString & "")

            Bill_Tender_Amt = Val(Dv_Head(0)("Bill_Paym_Cash_Tender").ToString & "")
            Bill_Balance_Amt = Val(Dv_Head(0)("Bill_Paym_Cash_Return").ToString & "")
            ' The bill's total quantity is taken from the head row as stored; it is not summed
            ' from the detail rows.
            Bill_Total_Qty = Val(Dv_Head(0)("Bill_Total_Qty").ToString & "")
            f1 = New Font(Font_Name, 8, FontStyle.Regular)
            ' Item rows use the configured line height. The extra sub-lines (free qty, discounts,
            ' exchange, delivered) use a fixed height of 15 instead.
            Prn_Row_Height = Sales_Print_Ini.LineItemHeight

            Total_Offer = Bill_Cash_Disc1_Amt + Bill_Cash_Disc2_Amt

            Dim FirstFont_Name As String = Font_Name
            Dim FirstFont_Size As Integer = 8
            Dim FirstFont_Bold As Boolean = False
            Dim FirstFont_Style As FontStyle
            ' The per-column fonts start as the 8-point regular f1 and are replaced only by
            ' configured overrides inside the loop. The last fonts assigned carry over to later
            ' rows and are reused for the Sales line, the return records and the Return total.
            Dim Font_Item_Desc As Font = f1
            Dim Font_Item_Rate As Font = f1
            Dim Font_Item_MRP As Font = f1
            Dim Font_Item_Qty As Font = f1
            Dim Font_Item_Amt As Font = f1

            ' Every detail row is visited once. A row with a nonzero Bill_Void_Qty is skipped
            ' completely, so it adds nothing to the grid, the accumulators, the savings or ITSlNo.
            For Y As Integer = 0 To Dv_Dtl.Count - 1
                If Val(Dv_Dtl(Y)("Bill_Void_Qty").ToString & "") = 0 Then
                    lng_Item_Code = Val(Dv_Dtl(Y)("Bill_Item_Code").ToString & "")

                    itemName = Trim(Dv_Dtl(Y)("Bill_Item_Name").ToString & "").ToUpper

                    IntputQty = Val(Dv_Dtl(Y)("Bill_Qty").ToString & "")
                    OfferQty = Val(Dv_Dtl(Y)("Bill_Free_Qty").ToString & "")

                    Bill_Selling = Val(Dv_Dtl(Y)("Bill_Selling").ToString & "")
                    Bill_Mrp = Val(Dv_Dtl(Y)("Bill_Mrp").ToString & "")
                    Bill_Item_Disc_Perc = Val(Dv_Dtl(Y)("Bill_Item_Disc_Perc").ToString & "")
                    Item_Disc_Amt = Val(Dv_Dtl(Y)("Bill_Item_Disc_Amt").ToString & "")
                    Item_Disc2_Amt = Val(Dv_Dtl(Y)("Bill_Item_Disc2_Amt").ToString & "")
                    Item_Exchange_Amt = Val(Dv_Dtl(Y)("Bill_Exchange_amt").ToString & "")
                    Item_Basic_Amt = Val(Dv_Dtl(Y)("Bill_Basic_Amt").ToString & "")
                    Item_Net_Amt = Val(Dv_Dtl(Y)("Bill_Net_Amt").ToString & "")
                    Item_Vat_Amt = Val(Dv_Dtl(Y)("Bill_Vat_Amt").ToString & "")
                    ' A non-empty Bill_Cust_Offer value makes this row add a record to the
                    ' Customer Offers table, but only if the row is printed in the grid.
                    itemNameTamil = Trim(Dv_Dtl(Y)("Bill_Cust_Offer").ToString & "")

                    ' Looks up the item master by code. A negative result means no master row, and
                    ' the defaults set here then stand: quantities format with no decimals, there
                    ' is no pass-item check and there is no regional name.
                    X = Dv_Item.Find(lng_Item_Code)
                    PrintItemDecimal = 0
                    Is_Remind = 0
                    Remind_Qty = 0
                    itemNameRegional = String.Empty

                    If X >= 0 Then
                        PrintItemDecimal = Val(Dv_Item(X)("item_decimal").ToString & "")
                        Is_Remind = Val(Dv_Item(X)("item_is_remind").ToString & "")
                        Remind_Qty = Val(Dv_Item(X)("item_remind_qty").ToString & "")
                        ' A regional short name replaces the printed description only when the
                        ' item's Item_ID is not "0", a regional font name is set in
                        ' Prop_Regional_Langauge, and the short name itself is not blank.
                        If Trim(Dv_Item(X)("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item(X)("item_lngShort_Name").ToString & "") <> "" Then itemNameRegional = Trim(Dv_Item(X)("item_lngShort_Name").ToString & "")
                    End If

                    ' MRP is raised to the selling price when it is lower, so the
                    ' MRP-minus-selling saving added below is never negative. With selling 55 and
                    ' MRP 50, the row prints MRP 55 and saves 0.
                    If Bill_Mrp < Bill_Selling Then Bill_Mrp = Bill_Selling
                    Settle_Qty = 0
                    ' Finds the delivered quantity for this line by Bill_sno. Formatting it and
                    ' assigning the text back to the Double rounds it to the item's decimals:
                    ' 2.456 becomes 2.46 with two decimals and 2 with none.
                    If Dv_DelivDtl.Count > 0 Then
                        X = Dv_DelivDtl.Find(Val(Dv_Dtl(Y)("Bill_sno").ToString & ""))
                        If X >= 0 Then
                            Settle_Qty = CDbl(Dv_DelivDtl(X)("Deliv_Qty").ToString)
                            Settle_Qty = Format(Settle_Qty, IIf(PrintItemDecimal = 0, "#0", "#0." & New String("0", PrintItemDecimal)))
                        End If
                    End If

                    ' The serial counts every non-void row, returns included. It decides whether a
                    ' dotted separator is drawn, numbers the customer offer records, and is
                    ' printed as the Items count in the quantity box.
                    ITSlNo = ITSlNo + 1
                    ' Rows with a positive billed or free quantity are drawn in the grid. A row
                    ' with neither, meaning both quantities are zero or negative, is added to the
                    ' return records printed under Sales/Return instead.
                    If IntputQty > 0 Or OfferQty > 0 Then
                        ' The quantity text uses the item's decimal count: 0 gives "#0" and 3
                        ' gives "#0.000". So 1.25 prints as 1 in the first case and 1.250 in the
                        ' second.
                        PrintTxt1 = Format(IntputQty, IIf(PrintItemDecimal = 0, "#0", "#0." & New String("0", PrintItemDecimal)))
                        If PrintItemDecimal > IntMaxDecimalPlace Then IntMaxDecimalPlace = PrintItemDecimal
                        PrnTxt = LSet(Mid(itemName, 1, prn_pageWidth - 22), prn_pageWidth - 22) + RSet(Format(Bill_Selling, Format_AmtWithPaise), 7) + RSet(PrintTxt1, 7) + RSet(Format(Item_Basic_Amt, Format_AmtWithPaise), 8)

                        ' The new row starts at the bottom of Col1. For the first row, Col1 is the
                        ' column header. After that, it is the last sub-line of the previous sale
                        ' row, because every sub-line below reassigns Col1.
                        Prn_Y_Axis = Col1.Top + Col1.Height
                        ' A dotted grey rule separates rows, but never above the first counted
                        ' row. Since ITSlNo also counts return rows, a sale printed after a return
                        ' still gets a rule. The pen keeps the dotted style until it is set solid
                        ' again.
                        If ITSlNo > 1 Then
                            pn.Color = Color.Gray
                            pn.DashStyle = Drawing2D.DashStyle.Dot
                            e.Graphics.DrawLine(pn, Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Y_Axis)
                        End If

                        ' The column rectangles are rebuilt at the new top using the same four
                        ' layouts as the header, so the values stay under their headings.
                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                            Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth * 0.43, Prn_Row_Height)
                            Col2 = New Rectangle(Col1.Left + Col1.Width, Col1.Top, prn_pageWidth * 0.12, Prn_Row_Height)
                            Col3 = New Rectangle(Col2.Left + Col2.Width, Col2.Top, prn_pageWidth * 0.14, Prn_Row_Height)
                            Col4 = New Rectangle(Col3.Left + Col3.Width, Col3.Top, prn_pageWidth * 0.14, Prn_Row_Height)
                            Col6 = New Rectangle(Col4.Left + Col4.Width, Col4.Top, prn_pageWidth * 0.17, Prn_Row_Height)
                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                            Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth * 0.6, Prn_Row_Height)
                            Col2 = New Rectangle(Col1.Left + Col1.Width, Col1.Top, prn_pageWidth * 0.2, Prn_Row_Height)
                            Col6 = New Rectangle(Col2.Left + Col2.Width, Col2.Top, prn_pageWidth * 0.2, Prn_Row_Height)
                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                            Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth * 0.5, Prn_Row_Height)
                            Col4 = New Rectangle(Col1.Left + Col1.Width, Col1.Top, prn_pageWidth * 0.17, Prn_Row_Height)
                            Col2 = New Rectangle(Col4.Left + Col4.Width, Col4.Top, prn_pageWidth * 0.13, Prn_Row_Height)
                            Col6 = New Rectangle(Col2.Left + Col2.Width, Col2.Top, prn_pageWidth * 0.2, Prn_Row_Height)
                        Else

                            Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth * 0.5, Prn_Row_Height)
                            Col2 = New Rectangle(Col1.Left + Col1.Width, Col1.Top, prn_pageWidth * 0.17, Prn_Row_Height)
                            Col3 = New Rectangle(Col2.Left + Col2.Width, Col2.Top, prn_pageWidth * 0.13, Prn_Row_Height)
                            Col6 = New Rectangle(Col3.Left + Col3.Width, Col3.Top, prn_pageWidth * 0.2, Prn_Row_Height)

                        End If
                        ' Configured columns also take their own height and font here. An empty
                        ' font name falls back to the default face, and a size of 0 or less falls
                        ' back to 8. Sizes are stored as whole numbers, so a configured "9.6"
                        ' becomes 10. Any nonzero FontBold entry gives bold.
                        With Sales_Print_Ini
                            If Val(.Print_Item_Desc(.Print)) = 1 Then
                                Col1 = New Rectangle(Val(.Print_Item_Desc(.Left)), Prn_Y_Axis, Val(.Print_Item_Desc(.Width)), Val(.Print_Item_Desc(.Height)))
                                FirstFont_Name = .Print_Item_Desc(.FontName)
                                If FirstFont_Name = String.Empty Then FirstFont_Name = Font_Name
                                FirstFont_Size = Val(.Print_Item_Desc(.FontSize))
                                If FirstFont_Size <= 0 Then FirstFont_Size = 8
                                FirstFont_Bold = If(Val(.Print_Item_Desc(.FontBold)) <> 0, True, False)
                                FirstFont_Style = FontStyle.Regular
                                If FirstFont_Bold Then FirstFont_Style = FontStyle.Bold
                                Font_Item_Desc = New Font(FirstFont_Name, FirstFont_Size, FirstFont_Style)
                            End If
                            If Val(.Print_Item_Rate(.Print)) = 1 Then
                                Col3 = New Rectangle(Val(.Print_Item_Rate(.Left)), Prn_Y_Axis, Val(.Print_Item_Rate(.Width)), Val(.Print_Item_Rate(.Height)))
                                FirstFont_Name = .Print_Item_Rate(.FontName)
                                If FirstFont_Name = String.Empty Then FirstFont_Name = Font_Name
                                FirstFont_Size = Val(.Print_Item_Rate(.FontSize))
                                If FirstFont_Size <= 0 Then FirstFont_Size = 8
                                FirstFont_Bold = If(Val(.Print_Item_Rate(.FontBold)) <> 0, True, False)
                                FirstFont_Style = FontStyle.Regular
                                If FirstFont_Bold Then FirstFont_Style = FontStyle.Bold
                                Font_Item_Rate = New Font(FirstFont_Name, FirstFont_Size, FirstFont_Style)
                            End If
                            If Val(.Print_Item_MRP(.Print)) = 1 Then
                                Col4 = New Rectangle(Val(.Print_Item_MRP(.Left)), Prn_Y_Axis, Val(.Print_Item_MRP(.Width)), Val(.Print_Item_MRP(.Height)))
                                FirstFont_Name = .Print_Item_MRP(.FontName)
                                If FirstFont_Name = String.Empty Then FirstFont_Name = Font_Name
                                FirstFont_Size = Val(.Print_Item_MRP(.FontSize))
                                If FirstFont_Size <= 0 Then FirstFont_Size = 8
                                FirstFont_Bold = If(Val(.Print_Item_MRP(.FontBold)) <> 0, True, False)
                                FirstFont_Style = FontStyle.Regular
                                If FirstFont_Bold Then FirstFont_Style = FontStyle.Bold
                                Font_Item_MRP = New Font(FirstFont_Name, FirstFont_Size, FirstFont_Style)
                            End If
                            If Val(.Print_Item_Qty(.Print)) = 1 Then
                                Col2 = New Rectangle(Val(.Print_Item_Qty(.Left)), Prn_Y_Axis, Val(.Print_Item_Qty(.Width)), Val(.Print_Item_Qty(.Height)))
                                FirstFont_Name = .Print_Item_Qty(.FontName)
                                If FirstFont_Name = String.Empty Then FirstFont_Name = Font_Name
                                FirstFont_Size = Val(.Print_Item_Qty(.FontSize))
                                If FirstFont_Size <= 0 Then FirstFont_Size = 8
                                FirstFont_Bold = If(Val(.Print_Item_Qty(.FontBold)) <> 0, True, False)
                                FirstFont_Style = FontStyle.Regular
                                If FirstFont_Bold Then FirstFont_Style = FontStyle.Bold
                                Font_Item_Qty = New Font(FirstFont_Name, FirstFont_Size, FirstFont_Style)
                            End If
                            If Val(.Print_Item_Amt(.Print)) = 1 Then
                                Col6 = New Rectangle(Val(.Print_Item_Amt(.Left)), Prn_Y_Axis, Val(.Print_Item_Amt(.Width)), Val(.Print_Item_Amt(.Height)))
                                FirstFont_Name = .Print_Item_Amt(.FontName)
                                If FirstFont_Name = String.Empty Then FirstFont_Name = Font_Name
                                FirstFont_Size = Val(.Print_Item_Amt(.FontSize))
                                If FirstFont_Size <= 0 Then FirstFont_Size = 8
                                FirstFont_Bold = If(Val(.Print_Item_Amt(.FontBold)) <> 0, True, False)
                                FirstFont_Style = FontStyle.Regular
                                If FirstFont_Bold Then FirstFont_Style = FontStyle.Bold
                                Font_Item_Amt = New Font(FirstFont_Name, FirstFont_Size, FirstFont_Style)
                            End If
                        End With
                        ' Draws a normal sale row: the description first, then rate and MRP if
                        ' enabled, then quantity and basic amount, each in its column's font. The
                        ' description is the regional short name, when present, drawn in the
                        ' regional font at Language_Font_Size with f1's style.
                        If IntputQty > 0 Then
                            If itemNameRegional <> "" Then
                                Draw_With_Temp_Font(e.Graphics, itemNameRegional, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, f1.Style), Brushes.Black, Col1, sfAlign)
                            Else
                                e.Graphics.DrawString(itemName, Font_Item_Desc, Brushes.Black, Col1, sfAlign)
                            End If

                            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                                e.Graphics.DrawString(Format(Bill_Selling, Format_AmtWithPaise), Font_Item_Rate, Brushes.Black, Col3, sfAlignR)
                            End If
                            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then

                                e.Graphics.DrawString(Format(Bill_Mrp, Format_AmtWithPaise), Font_Item_MRP, Brushes.Black, Col4, sfAlignR)
                            End If

                            e.Graphics.DrawString(PrintTxt1, Font_Item_Qty, Brushes.Black, Col2, sfAlignR)
                            e.Graphics.DrawString(Format(Item_Basic_Amt, Format_AmtWithPaise), Font_Item_Amt, Brushes.Black, Col6, sfAlignR)

                            ' Adds the MRP saving for the billed quantity. MRP 60, selling 50 and
                            ' quantity 2 add 20 to the savings.
                            Total_Offer += (Bill_Mrp - Bill_Selling) * IntputQty
                        ElseIf OfferQty > 0 And IntputQty = 0 Then
                            PrintTxt1 = Format(OfferQty, IIf(PrintItemDecimal = 0, "#0", "#0." & New String("0", PrintItemDecimal)))
                            If itemNameRegional <> "" Then
                                Draw_With_Temp_Font(e.Graphics, itemNameRegional, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontStyle.Bold), Brushes.Black, Col1, sfAlign)
                            Else
                                Draw_With_Temp_Font(e.Graphics, itemName, New Font(Font_Item_Desc.Name, Font_Item_Desc.Size, FontStyle.Bold), Brushes.Black, Col1, sfAlign)
                            End If

                            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                                Draw_With_Temp_Font(e.Graphics, Format(Bill_Selling, Format_AmtWithPaise), New Font(Font_Item_Rate.Name, Font_Item_Rate.Size, FontStyle.Bold), Brushes.Black, Col3, sfAlignR)
                            End If
                            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then

                                Draw_With_Temp_Font(e.Graphics, Format(Bill_Mrp, Format_AmtWithPaise), New Font(Font_Item_MRP.Name, Font_Item_MRP.Size, FontStyle.Bold), Brushes.Black, Col4, sfAlignR)
                            End If

                            Draw_With_Temp_Font(e.Graphics, PrintTxt1, New Font(Font_Item_Qty.Name, Font_Item_Qty.Size, FontStyle.Bold), Brushes.Black, Col2, sfAlignR)
                            Draw_With_Temp_Font(e.Graphics, "Free", New Font(Font_Item_Amt.Name, Font_Item_Amt.Size + 1, FontStyle.Bold), Brushes.Black, Col6, sfAlignR)
                        End If
                        ' When a row has both a billed and a free quantity, a 15-high "Free Qty"
                        ' sub-line follows, with the free quantity in the quantity column. Its
                        ' label cell reaches from the left edge to the left of the quantity
                        ' column.
                        If OfferQty > 0 And IntputQty > 0 Then
                            PrintTxt1 = Format(OfferQty, IIf(PrintItemDecimal = 0, "#0", "#0." & New String("0", PrintItemDecimal)))
                            Prn_Y_Axis = Col1.Top + Col1.Height
                            Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, Col2.Left, 15)
                            Col3 = New Rectangle(Col3.Left, Col1.Top, Col3.Width, 15)
                            Col2 = New Rectangle(Col2.Left, Col3.Top, Col2.Width, 15)
                            Col6 = New Rectangle(Col6.Left, Col2.Top, Col6.Width, 15)
                            PrnTxt = "Free Qty"
                            Draw_With_Temp_Font(e.Graphics, PrnTxt, New Font(Font_Item_Desc.Name, Font_Item_Desc.Size + 1, FontStyle.Bold), Brushes.Black, Col1, sfAlign)
                            Draw_With_Temp_Font(e.Graphics, PrintTxt1, New Font(Font_Item_Amt.Name, Font_Item_Amt.Size + 1, FontStyle.Bold), Brushes.Black, Col2, sfAlignR)

                        End If
                        ' The item discount sub-line is printed only when Print_ItemDiscount is
                        ' set, but the discount is added to the savings either way. A nonzero
                        ' percentage is appended, so 10 percent reads "Discount 10.00 %". The
                        ' label cell stretches to the amount column.
                        If Item_Disc_Amt <> 0 Then
                            If Sales_Print_Ini.Print_ItemDiscount Then

                                Prn_Y_Axis = Col1.Top + Col1.Height
                                Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, Col6.Left, 15)
                                Col3 = New Rectangle(Col3.Left, Col1.Top, Col3.Width, 15)
                                Col2 = New Rectangle(Col2.Left, Col3.Top, Col2.Width, 15)
                                Col6 = New Rectangle(Col6.Left, Col2.Top, Col6.Width, 15)
                                PrnTxt = "Discount"
                                If Bill_Item_Disc_Perc <> 0 Then PrnTxt = PrnTxt + " " + Format(Bill_Item_Disc_Perc, "#0.00") + " %"
                                e.Graphics.DrawString(PrnTxt, Font_Item_Desc, Brushes.Black, Col1, sfAlign)
                                e.Graphics.DrawString(Format(Item_Disc_Amt, Format_AmtWithPaise), Font_Item_Amt, Brushes.Black, Col6, sfAlignR)
                            End If
                            Total_Offer = Total_Offer + Item_Disc_Amt
                        End If
                        ' The second item discount, labelled "Offer Dis", follows the same
                        ' printing and savings rules as the first.
                        If Item_Disc2_Amt <> 0 Then
                            If Sales_Print_Ini.Print_ItemDiscount Then

                                Prn_Y_Axis = Col1.Top + Col1.Height
                                Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, Col6.Left, 15)
                                Col3 = New Rectangle(Col3.Left, Col1.Top, Col3.Width, 15)
                                Col2 = New Rectangle(Col2.Left, Col3.Top, Col2.Width, 15)
                                Col6 = New Rectangle(Col6.Left, Col2.Top, Col6.Width, 15)
                                PrnTxt = "Offer Dis"
                                e.Graphics.DrawString(PrnTxt, Font_Item_Desc, Brushes.Black, Col1, sfAlign)
                                e.Graphics.DrawString(Format(Item_Disc2_Amt, Format_AmtWithPaise), Font_Item_Amt, Brushes.Black, Col6, sfAlignR)
                            End If
                            Total_Offer = Total_Offer + Item_Disc2_Amt
                        End If
                        ' The exchange sub-line prints whenever its amount is nonzero, regardless
                        ' of Print_ItemDiscount, and it is not counted in the savings.
                        If Item_Exchange_Amt <> 0 Then
                            Prn_Y_Axis = Col1.Top + Col1.Height
                            Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, Col6.Left, 15)
                            Col3 = New Rectangle(Col3.Left, Col1.Top, Col3.Width, 15)
                            Col2 = New Rectangle(Col2.Left, Col3.Top, Col2.Width, 15)
                            Col6 = New Rectangle(Col6.Left, Col2.Top, Col6.Width, 15)
                            PrnTxt = "Exchange Dis"
                            e.Graphics.DrawString(PrnTxt, Font_Item_Desc, Brushes.Black, Col1, sfAlign)
                            e.Graphics.DrawString(Format(Item_Exchange_Amt, Format_AmtWithPaise), Font_Item_Amt, Brushes.Black, Col6, sfAlignR)
                        End If
                        ' With a delivery prefix configured, the delivered quantity prints inline
                        ' under the item as the prefix followed by the quantity. Settle_Qty is
                        ' then cleared so the next block does not list it again. Without a prefix,
                        ' the quantity goes to the Delivered Product List instead.
                        If Sales_Print_Ini.Print_Delivery_Prefix <> "" And Val(Settle_Qty) > 0 Then
                            PrintTxt1 = Format(Settle_Qty, IIf(PrintItemDecimal = 0, "#0", "#0." & New String("0", PrintItemDecimal)))
                            PrintTxt1 = Sales_Print_Ini.Print_Delivery_Prefix + " " + PrintTxt1

                            Prn_Y_Axis = Col1.Top + Col1.Height
                            Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, Col2.Left, 15)
                            Col3 = New Rectangle(Col3.Left, Col1.Top, Col3.Width, 15)
                            Col2 = New Rectangle(Col2.Left, Col3.Top, Col2.Width, 15)
                            Col6 = New Rectangle(Col6.Left, Col2.Top, Col6.Width, 15)
                            PrnTxt = "Delivered"

                            Draw_With_Temp_Font(e.Graphics, PrnTxt, New Font(Font_Item_Desc.Name, Font_Item_Desc.Size + 1, FontStyle.Bold), Brushes.Black, Col1, sfAlign)
                            Draw_With_Temp_Font(e.Graphics, PrintTxt1, New Font(Font_Item_Qty.Name, Font_Item_Qty.Size + 1, FontStyle.Bold), Brushes.Black, Col2, sfAlignR)
                            Settle_Qty = 0
                        End If
                        If Val(Settle_Qty) > 0 Then
                            PrintTxt1 = Format(Val(Settle_Qty), IIf(PrintItemDecimal = 0, "#0", "#0." & New String("0", PrintItemDecimal)))
                            ' Builds a delivered record: the name cut or padded to 18 characters,
                            ' the rate padded to 7 and the quantity right-set to 7, in that order.
                            ' The delivery section reads these fields back by position.
                            If strprn_FreeQty <> String.Empty Then strprn_FreeQty += vbCrLf
                            strprn_FreeQty = strprn_FreeQty + LSet(Mid(itemName, 1, 18), 18) + "-+-" + Format(Bill_Selling, Format_AmtWithPaise).PadLeft(7) + "-+-" + RSet(PrintTxt1, 7)
                        End If
                        ' Bill_Cust_Offer text is collected with the serial number for the
                        ' Customer Offers table. The record is serial, offer text (20 chars) and
                        ' billed quantity.
                        If itemNameTamil <> String.Empty Then
                            If Strprn_itemName <> String.Empty Then Strprn_itemName += vbCrLf
                            Strprn_itemName = Strprn_itemName + LSet(ITSlNo, 5) + "-+-" + Mid(itemNameTamil, 1, 20) + "-+-" + RSet(Format(IntputQty, IIf(PrintItemDecimal = 0, "#0", "#0." & New String("0", PrintItemDecimal))), 7)
                        End If
                        ' An item flagged for reminding joins the pass list when its billed
                        ' quantity exceeds its remind quantity. With a remind quantity of 5, a
                        ' quantity of 6 is listed and 5 is not. The row's net amount is added to
                        ' the pass list total.
                        If Val(Is_Remind) > 0 And Val(Remind_Qty) < Val(IntputQty) Then
                            PrintTxt1 = Format(Val(IntputQty), IIf(PrintItemDecimal = 0, "#0", "#0." & New String("0", PrintItemDecimal)))
                            If Pass_Item_Disp <> String.Empty Then Pass_Item_Disp += vbCrLf
                            Pass_Item_Disp = Pass_Item_Disp + LSet(Mid(itemName, 1, 18), 18) + "-+-" + RSet(PrintTxt1, 7) + "-+-" + Format(Item_Net_Amt, Format_AmtWithPaise).PadLeft(7)
                            Int_PassItemAmt = Val(Int_PassItemAmt) + Val(Item_Net_Amt)
                        End If
                    Else
                        ' Builds a return record with four fields that the return loop reads by
                        ' position: the name cut to 18 characters (the regional short name when
                        ' set), the rate, the quantity and the basic amount.
                        PrintTxt1 = Format(IntputQty, IIf(PrintItemDecimal = 0, "#0", "#0." & New String("0", PrintItemDecimal)))
                        If StrPrn_Detail_0 <> String.Empty Then StrPrn_Detail_0 += vbCrLf

                        If itemNameRegional <> "" Then
                            StrPrn_Detail_0 = StrPrn_Detail_0 + LSet(Mid(itemNameRegional, 1, 18), 18) + "-+-" + Format(Bill_Selling, Format_AmtWithPaise).PadLeft(7) + "-+-" + RSet(PrintTxt1, 7) + "-+-" + Format(Item_Basic_Amt, Format_AmtWithPaise).PadLeft(8)

                        Else
                            StrPrn_Detail_0 = StrPrn_Detail_0 + LSet(Mid(itemName, 1, 18), 18) + "-+-" + Format(Bill_Selling, Format_AmtWithPaise).PadLeft(7) + "-+-" + RSet(PrintTxt1, 7) + "-+-" + Format(Item_Basic_Amt, Format_AmtWithPaise).PadLeft(8)

                        End If

                        If Item_Disc_Amt <> 0 Then
                            ' Discount records use "0" as placeholder rate and quantity. The
                            ' return loop recognises them by the "Discount" and "Off Disc" names and
                            ' prints only the label and amount.
                            StrPrn_Detail_0 = StrPrn_Detail_0 + vbCrLf + "Discount-+-0-+-0-+-" + Format(Item_Disc_Amt, Format_AmtWithPaise).PadLeft(8)
                        End If

                        If Item_Disc2_Amt <> 0 Then
                            StrPrn_Detail_0 = StrPrn_Detail_0 + vbCrLf + "Off Disc-+-0-+-0-+-" + Format(Item_Disc2_Amt, Format_AmtWithPaise).PadLeft(8)
                        End If

                        ' Accumulates the basic amounts of return rows. The Sales figure is
                        ' Bill_Basic_Amt minus this sum.
                        Total_Offer_Qty += Item_Basic_Amt
                    End If

                    Total_Dis_Amt_Value += Item_Basic_Amt
                    Total_Dis_Amt = Total_Dis_Amt + Item_Disc_Amt + Item_Disc2_Amt
                End If
            Next
            ' Only the height changes. It runs to the bottom of the last Col6, which is the last
            ' sub-line drawn for a sale row. With no sale rows, Col6 is still the header cell and
            ' the outline has zero height.
            Rect_Item = New Rectangle(Rect_Item.Left, Rect_Item.Top, Rect_Item.Width, Col6.Top + Col6.Height - Rect_Item.Top)
            e.Graphics.DrawRectangle(Pens.Gray, Rect_Item)
            Prn_Y_Axis = Rect_Item.Top + Rect_Item.Height + 3
            ' The return section appears only when the returned amounts sum to nonzero. The Sales
            ' line shows Bill_Basic_Amt minus that sum, so a basic total of 400 with returns
            ' summing to -100 shows 500.
            If Total_Offer_Qty <> 0 Then

                Prn_Y_Axis = Rect_Item.Top + Rect_Item.Height + 2
                Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth * 0.67, Prn_Row_Height)
                Col6 = New Rectangle(Col1.Left + Col1.Width, Col1.Top, prn_pageWidth * 0.33, Prn_Row_Height)
                PrnTxt = "Sales : "
                e.Graphics.DrawString(PrnTxt, Font_Item_Desc, Brushes.Black, Col1, sfAlignR)
                PrnTxt = Format(Bill_Basic_Amt - Total_Offer_Qty, Format_AmtWithPaise)
                e.Graphics.DrawString(PrnTxt, Font_Item_Amt, Brushes.Black, Col6, sfAlignR)

                ' The cursor advances here and again before each record, so one blank row
                ' separates the Sales line from the first return record.
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                Arr_Print = Split(StrPrn_Detail_0, vbCrLf)

                For X = 0 To UBound(Arr_Print)

                    Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                    ' Each record is split back into its four fields by position. The rate and
                    ' amount are converted from text for formatting, and the quantity prints as
                    ' stored. The fixed 50/17/13/20 layout is always used here, ignoring the
                    ' config flags and the column overrides.
                    Arr_Det = Split(Arr_Print(X), "-+-")
                    itemName = Trim(Arr_Det(0))
                    Bill_Selling = Trim(Arr_Det(1))
                    PrintTxt1 = Trim(Arr_Det(2))
                    Item_Basic_Amt = Trim(Arr_Det(3))
                    Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth * 0.5, Prn_Row_Height)
                    Col2 = New Rectangle(Col1.Left + Col1.Width, Col1.Top, prn_pageWidth * 0.17, Prn_Row_Height)
                    Col3 = New Rectangle(Col2.Left + Col2.Width, Col2.Top, prn_pageWidth * 0.13, Prn_Row_Height)
                    Col6 = New Rectangle(Col3.Left + Col3.Width, Col3.Top, prn_pageWidth * 0.2, Prn_Row_Height)

                    ' Discount records are recognised by their label, compared without regard to
                    ' case. They show only the label and the amount.
                    If Trim(itemName).ToUpper <> Trim("Discount").ToUpper And Trim(itemName).ToUpper <> Trim("Off Disc").ToUpper Then
                        e.Graphics.DrawString(itemName, Font_Item_Desc, Brushes.Black, Col1, sfAlign)
                        e.Graphics.DrawString(Format(Val(Bill_Selling), Format_AmtWithPaise), Font_Item_Rate, Brushes.Black, Col3, sfAlignR)
                        e.Graphics.DrawString(PrintTxt1, Font_Item_Qty, Brushes.Black, Col2, sfAlignR)
                        e.Graphics.DrawString(Format(Val(Item_Basic_Amt), Format_AmtWithPaise), Font_Item_Amt, Brushes.Black, Col6, sfAlignR)
                    Else
                        PrnTxt = itemName
                        e.Graphics.DrawString(PrnTxt, Font_Item_Desc, Brushes.Black, Col1, sfAlign)
                        e.Graphics.DrawString(Format(Val(Item_Basic_Amt), Format_AmtWithPaise), Font_Item_Amt, Brushes.Black, Col6, sfAlignR)
                    End If
                Next

                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                ' A UBound greater than 0 means at least two records, so a single return with no
                ' discount lines shows no Return total.
                If UBound(Arr_Print) > 0 Then

                    Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth * 0.67, Prn_Row_Height)
                    Col6 = New Rectangle(Col1.Left + Col1.Width, Col1.Top, prn_pageWidth * 0.33, Prn_Row_Height)
                    PrnTxt = "Return : "
                    e.Graphics.DrawString(PrnTxt, Font_Item_Desc, Brushes.Black, Col1, sfAlignR)
                    PrnTxt = Format(Total_Offer_Qty, Format_AmtWithPaise)
                    e.Graphics.DrawString(PrnTxt, Font_Item_Amt, Brushes.Black, Col6, sfAlignR)
                    Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height

                End If

            End If
            ' Totals rows are 15 high. The gross total sits in the last amount column, widened 5
            ' units to the left. Every later adjustment reuses that column position, with its
            ' label in a 100-wide box just to its left.
            Prn_Row_Height = 15
            RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
            f4 = New Font(Font_Name, 8, FontStyle.Regular)
            ' The tax note is dropped when Prop_Print_Vat_Details is False.
            PrnTxt = "E & O.E., #Incl Gst"
            If Prop_Print_Vat_Details = False Then PrnTxt = "E & O.E."
            e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, RectMain, sfAlign)
            Col6 = New Rectangle(Col6.Left - 5, Prn_Y_Axis, Col6.Width + 5, Prn_Row_Height)

            PrnTxt = RSet(Format(Bill_Basic_Amt, Format_AmtWithPaise), 12)
            f4 = New Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col6, sfAlignR)

            RectMain = New Rectangle(Col6.Left - 100, Prn_Y_Axis, 100, Prn_Row_Height)
            f4 = New Font(Font_Name, 8, FontStyle.Regular)
            PrnTxt = "Total : "
            e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, RectMain, sfAlignR)

            ' Each adjustment adds a row only when its amount is nonzero, in a fixed order:
            ' service charge, TCS, packing, freight, item discounts, cash discounts, exchange,
            ' redemption and round off. The (+) and (-) signs are labels only, and the amounts
            ' print as stored using "#####.00". So 0.5 shows as ".50" and 1234.5 as "1234.50".
            If Not Val(Bill_Pay_SrvChrg_Amt) = 0 Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                Col6 = New Rectangle(Col6.Left, Prn_Y_Axis, Col6.Width, Prn_Row_Height)
                PrnTxt = RSet(Format(Bill_Pay_SrvChrg_Amt, "#####.00"), 10)
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col6, sfAlignR)

                RectMain = New Rectangle(Col6.Left - 100, Prn_Y_Axis, 100, Prn_Row_Height)
                PrnTxt = "(+) SrvChrg  :"
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, RectMain, sfAlignR)
            End If
            If Not Val(Bill_TCS_Amt) = 0 Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                Col6 = New Rectangle(Col6.Left, Prn_Y_Axis, Col6.Width, Prn_Row_Height)
                PrnTxt = RSet(Format(Bill_TCS_Amt, "#####.00"), 10)
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col6, sfAlignR)

                RectMain = New Rectangle(Col6.Left - 100, Prn_Y_Axis, 100, Prn_Row_Height)
                PrnTxt = "(+) TCS      :"
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, RectMain, sfAlignR)
            End If

            If Not Val(Bill_Packing_Amt) = 0 Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                Col6 = New Rectangle(Col6.Left, Prn_Y_Axis, Col6.Width, Prn_Row_Height)
                PrnTxt = RSet(Format(Bill_Packing_Amt, "#####.00"), 10)
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col6, sfAlignR)

                RectMain = New Rectangle(Col6.Left - 100, Prn_Y_Axis, 100, Prn_Row_Height)
                PrnTxt = "(+) Packing  :"
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, RectMain, sfAlignR)
            End If

            If Not Val(Bill_Freight_Amt) = 0 Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                Col6 = New Rectangle(Col6.Left, Prn_Y_Axis, Col6.Width, Prn_Row_Height)
                PrnTxt = RSet(Format(Bill_Freight_Amt, "#####.00"), 10)
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col6, sfAlignR)

                RectMain = New Rectangle(Col6.Left - 100, Prn_Y_Axis, 100, Prn_Row_Height)
                PrnTxt = "(+) Freight  :"
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, RectMain, sfAlignR)
            End If

            If Not Val(Bill_Item_Disc_Amt) = 0 Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                Col6 = New Rectangle(Col6.Left, Prn_Y_Axis, Col6.Width, Prn_Row_Height)
                PrnTxt = RSet(Format(Bill_Item_Disc_Amt, "#####.00"), 10)
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col6, sfAlignR)

                RectMain = New Rectangle(Col6.Left - 100, Prn_Y_Axis, 100, Prn_Row_Height)
                PrnTxt = "(-) Item Dis :"
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, RectMain, sfAlignR)
            End If

            If Not Val(Bill_Item_Disc2_Amt) = 0 Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                Col6 = New Rectangle(Col6.Left, Prn_Y_Axis, Col6.Width, Prn_Row_Height)
                PrnTxt = RSet(Format(Bill_Item_Disc2_Amt, "#####.00"), 10)
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col6, sfAlignR)

                RectMain = New Rectangle(Col6.Left - 100, Prn_Y_Axis, 100, Prn_Row_Height)
                PrnTxt = "(-) I.Off Dis:"
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, RectMain, sfAlignR)
            End If

            If Not Val(Bill_Cash_Disc1_Amt) = 0 Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                Col6 = New Rectangle(Col6.Left, Prn_Y_Axis, Col6.Width, Prn_Row_Height)
                PrnTxt = RSet(Format(Bill_Cash_Disc1_Amt, "#####.00"), 10)
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col6, sfAlignR)

                RectMain = New Rectangle(Col6.Left - 100, Prn_Y_Axis, 100, Prn_Row_Height)
                PrnTxt = "(-) Cash Dis :"
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, RectMain, sfAlignR)
            End If

            If Not Val(Bill_Cash_Disc2_Amt) = 0 Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                Col6 = New Rectangle(Col6.Left, Prn_Y_Axis, Col6.Width, Prn_Row_Height)
                PrnTxt = RSet(Format(Bill_Cash_Disc2_Amt, "#####.00"), 10)
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col6, sfAlignR)

                RectMain = New Rectangle(Col6.Left - 100, Prn_Y_Axis, 100, Prn_Row_Height)
                PrnTxt = "(-) Offr Dis :"
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, RectMain, sfAlignR)
            End If

            If Not Val(Bill_Exchange_amt) = 0 Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                Col6 = New Rectangle(Col6.Left, Prn_Y_Axis, Col6.Width, Prn_Row_Height)
                PrnTxt = RSet(Format(Bill_Exchange_amt, "#####.00"), 10)
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col6, sfAlignR)
                RectMain = New Rectangle(Col6.Left - 100, Prn_Y_Axis, 100, Prn_Row_Height)
                PrnTxt = "(-) Exchange :"
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, RectMain, sfAlignR)
            End If

            If Not Val(Bill_RDem_Amt) = 0 Then

                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                Col6 = New Rectangle(Col6.Left, Prn_Y_Axis, Col6.Width, Prn_Row_Height)
                PrnTxt = RSet(Format(Bill_RDem_Amt, "#####.00"), 10)
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col6, sfAlignR)


                RectMain = New Rectangle(Col6.Left - 100, Prn_Y_Axis, 100, Prn_Row_Height)
                PrnTxt = "(-) Loya Dis :"
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, RectMain, sfAlignR)

            End If

            If Not Val(Bill_ROf_Amt) = 0 Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                Col6 = New Rectangle(Col6.Left, Prn_Y_Axis, Col6.Width, Prn_Row_Height)
                PrnTxt = RSet(Format(Bill_ROf_Amt, "#####.00"), 10)
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col6, sfAlignR)

                RectMain = New Rectangle(Col6.Left - 100, Prn_Y_Axis, 100, Prn_Row_Height)
                PrnTxt = "Round Off:"
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, RectMain, sfAlignR)

            End If

            ' The quantity box, 40 percent wide and two rows high, appears only when the total
            ' quantity is nonzero. Its label and total are drawn only when Print_Tot_Qty is set,
            ' while the Items line with the serial count is always drawn inside it.
            If Bill_Total_Qty <> 0 Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth * 0.4, Prn_Row_Height * 2)
                pn.Color = Color.Gray
                pn.DashStyle = Drawing2D.DashStyle.Solid
                e.Graphics.DrawRectangle(pn, RectMain)
                ' The total quantity uses the largest decimal count of any printed sale row, for
                ' example "#0.000" if one item had three decimals.
                PrintTxt1 = Format(Bill_Total_Qty, IIf(IntMaxDecimalPlace = 0, "#0", "#0." & New String("0", IntMaxDecimalPlace)))
                PrnTxt = "Qty : "
                Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth * 0.4 * 0.6, Prn_Row_Height)
                If Sales_Print_Ini.Print_Tot_Qty Then e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col1, sfAlign)
                PrnTxt = PrintTxt1
                Col1 = New Rectangle(Col1.Left + Col1.Width, Prn_Y_Axis, prn_pageWidth * 0.4 * 0.4, Prn_Row_Height)
                f4 = New Font(Font_Name, 10, FontStyle.Bold)
                If Sales_Print_Ini.Print_Tot_Qty Then e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col1, sfAlign)

                PrnTxt = "Items : "
                Col1 = New Rectangle(Prn_X_Axis, Col1.Top + Col1.Height, prn_pageWidth * 0.4 * 0.6, Prn_Row_Height)
                f4 = New Font(Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col1, sfAlign)

                PrnTxt = CStr(ITSlNo)
                Col1 = New Rectangle(Col1.Left + Col1.Width, Col1.Top, prn_pageWidth * 0.4 * 0.4, Prn_Row_Height)
                f4 = New Font(Font_Name, 10, FontStyle.Bold)
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col1, sfAlign)
            End If

            ' Without a quantity box, the cursor moves down one row. With the box, the net total
            ' shares its row on the right. On a 300 page the total box starts at 125 and is 175
            ' wide, clear of the 120-wide quantity box.
            If Bill_Total_Qty = 0 Then Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
            RectMain = New Rectangle(prn_pageWidth - (prn_pageWidth * 0.6) + 5, Prn_Y_Axis, prn_pageWidth * 0.6 - 5, Prn_Row_Height * 2)
            pn.Color = Color.Gray
            pn.DashStyle = Drawing2D.DashStyle.Solid
            f4 = New Font(Font_Name, 12, FontStyle.Bold)

            ' A configured net total font can replace the default 12-point bold. An empty name
            ' falls back to the default face, and a size of 0 or less falls back to 12.
            If Val(Sales_Print_Ini.Print_Bill_Net_Amt(Sales_Print_Ini.Print)) = 1 Then
                FirstFont_Name = Sales_Print_Ini.Print_Bill_Net_Amt(Sales_Print_Ini.FontName)
                If FirstFont_Name = String.Empty Then FirstFont_Name = Font_Name
                FirstFont_Size = Val(Sales_Print_Ini.Print_Bill_Net_Amt(Sales_Print_Ini.FontSize))
                If FirstFont_Size <= 0 Then FirstFont_Size = 12
                FirstFont_Bold = If(Val(Sales_Print_Ini.Print_Bill_Net_Amt(Sales_Print_Ini.FontBold)) <> 0, True, False)
                FirstFont_Style = FontStyle.Regular
                If FirstFont_Bold Then FirstFont_Style = FontStyle.Bold
                f4 = New Font(FirstFont_Name, FirstFont_Size, FirstFont_Style)

            End If

            e.Graphics.DrawRectangle(pn, RectMain)
            ' The net amount is right-set to 12 characters after the label, and the whole text is
            ' right-aligned in the two-row box.
            PrnTxt = "Total : " + RSet(Format(Bill_Net_Amt, Format_AmtWithPaise), 12)

            e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, RectMain, sfAlignR)

            Prn_Row_Height = 20
            Prn_Y_Axis = RectMain.Top + RectMain.Height + 5

            ' Payment details print only when Print_Tender_Dtl is set. They consist of a shaded
            ' heading row followed by one 20-high row per payment.
            If Sales_Print_Ini.Print_Tender_Dtl Then
                RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                pn.Color = Color.LightGray
                e.Graphics.FillRectangle(pn.Brush, RectMain)
                pn.Color = Color.Gray
                e.Graphics.DrawRectangle(pn, RectMain)
                f4 = New Font(Font_Name, 10, FontStyle.Bold)
                e.Graphics.DrawString("Payment Details", f4, Brushes.Black, RectMain, sfAlign)


                Prn_Y_Axis = RectMain.Top + RectMain.Height
                For X1 As Integer = 0 To Dv_Paym.Count - 1
                    ' Each payment row shows the tender description, looked up by tender code, cut
                    ' or padded to 13 characters and followed by a colon. The amount is right-set
                    ' to 10 characters but drawn left-aligned in a 30 percent column.
                    X = Dv_Tender.Find(Dv_Paym(X1)("Bill_Paym_TenderCode").ToString)
                    Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth * 0.4, Prn_Row_Height)
                    PrnTxt = LSet(Mid(Dv_Tender(X)("Description").ToString, 1, 13), 13) + ":"
                    e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col1, sfAlign)

                    Col3 = New Rectangle(Col1.Left + Col1.Width, Col1.Top, prn_pageWidth * 0.3, Prn_Row_Height)
                    PrnTxt = RSet(Format(Val(Dv_Paym(X1)("Bill_Paym_Amount").ToString), Format_AmtWithPaise), 10)

                    e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col3, sfAlign)
                    Prn_Y_Axis = Col1.Top + Col1.Height
                Next

                ' The outline runs from under the heading to the bottom of the last payment row.
                ' With three rows of 20, it is 60 high.
                Rect_Item = New Rectangle(RectMain.Left, RectMain.Top + RectMain.Height, prn_pageWidth, Col1.Top - RectMain.Top)
                e.Graphics.DrawRectangle(Pens.Gray, Rect_Item)


                ' Tender and Balance rows print only when a cash return amount exists, and the
                ' second outline then spans them. Otherwise that outline is drawn with zero height
                ' at the bottom of the payments.
                If Not Val(Bill_Balance_Amt) = 0 Then

                    RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                    Col1 = New Rectangle(prn_pageWidth - (prn_pageWidth * 0.3), Prn_Y_Axis, prn_pageWidth * 0.3, Prn_Row_Height)
                    PrnTxt = RSet(Format(Bill_Tender_Amt, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col1, sfAlignR)

                    Col3 = New Rectangle(Col1.Left - 100, Col1.Top, 100, Prn_Row_Height)
                    PrnTxt = "Tender :"
                    e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col3, sfAlignR)

                    Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height

                    RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                    Col1 = New Rectangle(prn_pageWidth - (prn_pageWidth * 0.3), Prn_Y_Axis, prn_pageWidth * 0.3, Prn_Row_Height)
                    PrnTxt = RSet(Format(Bill_Balance_Amt, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col1, sfAlignR)

                    Col3 = New Rectangle(Col1.Left - 100, Col1.Top, 100, Prn_Row_Height)
                    PrnTxt = "Balance :"
                    e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col3, sfAlignR)

                    Prn_Y_Axis = Col1.Top + Col1.Height
                End If

                Rect_Item = New Rectangle(Rect_Item.Left, Rect_Item.Top + Rect_Item.Height, prn_pageWidth, Prn_Y_Axis - (Rect_Item.Top + Rect_Item.Height))
                e.Graphics.DrawRectangle(Pens.Gray, Rect_Item)
            End If

            ' The tax summary needs Prop_Print_Tax_Summary = 1 and at least one Dv_TaxSum row. The
            ' column widths are 15, 27, 17, 17 and 17 percent, so the grid leaves 7 percent free
            ' on the right.
            If Prop_Print_Tax_Summary = 1 Then
                If Dv_TaxSum.Count > 0 Then

                    Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                    RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)

                    Col1 = New Rectangle(0, Prn_Y_Axis, prn_pageWidth * 0.15, Prn_Row_Height)
                    Col2 = New Rectangle(Col1.Left + Col1.Width, Prn_Y_Axis, prn_pageWidth * 0.27, Prn_Row_Height)
                    Col3 = New Rectangle(Col2.Left + Col2.Width, Prn_Y_Axis, prn_pageWidth * 0.17, Prn_Row_Height)
                    Col4 = New Rectangle(Col3.Left + Col3.Width, Prn_Y_Axis, prn_pageWidth * 0.17, Prn_Row_Height)
                    Col6 = New Rectangle(Col4.Left + Col4.Width, Prn_Y_Axis, prn_pageWidth * 0.17, Prn_Row_Height)

                    f4 = New Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString("Tax%", f4, Brushes.Black, Col1, sfAlignR)
                    e.Graphics.DrawString("Amt", f4, Brushes.Black, Col2, sfAlignR)
                    e.Graphics.DrawString("Gst", f4, Brushes.Black, Col3, sfAlignR)
                    e.Graphics.DrawString("SGst", f4, Brushes.Black, Col4, sfAlignR)
                    e.Graphics.DrawString("CGst", f4, Brushes.Black, Col6, sfAlignR)
                    e.Graphics.DrawRectangle(Pens.Gray, RectMain)

                    f4 = New Font(Font_Name, 8, FontStyle.Regular)

                    Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                    For X = 0 To Dv_TaxSum.Count - 1
                        Col1 = New Rectangle(0, Prn_Y_Axis, prn_pageWidth * 0.15, Prn_Row_Height)
                        Col2 = New Rectangle(Col1.Left + Col1.Width, Prn_Y_Axis, RectMain.Width * 0.27, Prn_Row_Height)
                        Col3 = New Rectangle(Col2.Left + Col2.Width, Prn_Y_Axis, RectMain.Width * 0.17, Prn_Row_Height)
                        Col4 = New Rectangle(Col3.Left + Col3.Width, Prn_Y_Axis, prn_pageWidth * 0.17, Prn_Row_Height)
                        Col6 = New Rectangle(Col4.Left + Col4.Width, Prn_Y_Axis, prn_pageWidth * 0.17, Prn_Row_Height)

                        ' The tax rate is shown with two decimals, so 5 prints as 5.00.
                        PrnTxt = Format(Val(Dv_TaxSum(X)("Bill_Vat_Perc") & ""), "#0.00")
                        e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col1, sfAlignR)

                        ' The taxable amount is the net amount less TCS, packing, freight, tax and
                        ' the three cess amounts. A net of 118 with tax 18 and the rest 0 shows
                        ' 100.
                        PrnTxt = Format(Val(Dv_TaxSum(X)("Bill_Net_Amt") & "") - Val(Dv_TaxSum(X)("Bill_TCS_Amt") & "") - Val(Dv_TaxSum(X)("Bill_Packing_Amt") & "") - Val(Dv_TaxSum(X)("Bill_Freight_Amt") & "") - Val(Dv_TaxSum(X)("Bill_Vat_Amt") & "") - Val(Dv_TaxSum(X)("Bill_Cess_Amt") & "") - Val(Dv_TaxSum(X)("Bill_AddlCess_Amt") & "") - Val(Dv_TaxSum(X)("Bill_OthCess_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col2, sfAlignR)

                        PrnTxt = Format(Val(Dv_TaxSum(X)("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col3, sfAlignR)

                        PrnTxt = Format(Val(Dv_TaxSum(X)("bill_sgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col4, sfAlignR)

                        PrnTxt = Format(Val(Dv_TaxSum(X)("bill_cgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col6, sfAlignR)


                        Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                        ' A nonzero cess adds a sub-row with its rate and its amount under the Gst
                        ' column. If the additional cess is also nonzero, it appears in the last
                        ' two columns of that same sub-row.
                        If Val(Dv_TaxSum(X)("Bill_Cess_Amt") & "") <> 0 Then
                            Col1 = New Rectangle(0, Prn_Y_Axis, prn_pageWidth * 0.15, Prn_Row_Height)
                            Col2 = New Rectangle(Col1.Left + Col1.Width, Prn_Y_Axis, RectMain.Width * 0.27, Prn_Row_Height)
                            Col3 = New Rectangle(Col2.Left + Col2.Width, Prn_Y_Axis, RectMain.Width * 0.17, Prn_Row_Height)
                            Col4 = New Rectangle(Col3.Left + Col3.Width, Prn_Y_Axis, prn_pageWidth * 0.17, Prn_Row_Height)
                            Col6 = New Rectangle(Col4.Left + Col4.Width, Prn_Y_Axis, prn_pageWidth * 0.17, Prn_Row_Height)

                            PrnTxt = "+ Cess "
                            PrnTxt = PrnTxt + Format(Val(Dv_TaxSum(X)("Bill_Cess_Perc") & ""), "#0.00")
                            e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col1, sfAlignR)

                            PrnTxt = Format(Val(Dv_TaxSum(X)("Bill_Cess_Amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col3, sfAlignR)

                            If Val(Dv_TaxSum(X)("Bill_AddlCess_Amt") & "") <> 0 Then
                                PrnTxt = "Addl Cess"
                                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col4, sfAlignR)

                                PrnTxt = Format(Val(Dv_TaxSum(X)("Bill_AddlCess_Amt") & ""), Format_AmtWithPaise)
                                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col6, sfAlignR)
                            End If

                            Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                        End If

                    Next
                End If
            End If

            ' A config value of 0 suppresses the savings line. Otherwise the line shows only when
            ' the total is positive, with the label in a 40 percent box and the amount, in
            ' 12-point bold, filling the rest of the width.
            If Val(Config_Var_Print_U_Have_Saved_Value) = 0 Then Total_Offer = 0

            If Val(Total_Offer) > 0 Then

                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                PrnTxt = "You have Saved "

                RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth * 0.4, Prn_Row_Height)

                f4 = New Font(Font_Name, 10, FontStyle.Regular)

                e.Graphics.DrawRectangle(Pens.Gray, RectMain)
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, RectMain, sfAlign)

                PrnTxt = Format(Total_Offer, Format_AmtWithPaise)
                RectMain = New Rectangle(RectMain.Left + RectMain.Width, Prn_Y_Axis, prn_pageWidth - RectMain.Width, Prn_Row_Height)
                f4 = New Font(Font_Name, 12, FontStyle.Bold)
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, RectMain, sfAlign)
                e.Graphics.DrawRectangle(Pens.Gray, RectMain)
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height

            End If

            f4 = New Font(Font_Name, 8, FontStyle.Regular)
            ' All customer details, outstanding, due and loyalty lines need a customer row. Each
            ' optional line adds a row only when its switch is on and its field is not empty, so
            ' missing fields leave no gaps.
            If Dv_Cust.Count > 0 Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                If Dv_Cust(0)("Cust_Name").ToString <> String.Empty Then
                    PrnTxt = Mid(Dv_Cust(0)("Cust_Name").ToString, 1, prn_pageWidth)
                    RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                    e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, RectMain, sfAlign)
                    Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                End If

                f4 = New Font(Font_Name, 8, FontStyle.Regular)
                If Sales_Print_Ini.Print_Cust_Address1 Then
                    If Dv_Cust(0)("Cust_Address_1").ToString <> String.Empty Then
                        PrnTxt = Mid(Dv_Cust(0)("Cust_Address_1").ToString, 1, prn_pageWidth)
                        RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                        e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, RectMain, sfAlign)
                        Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                    End If
                End If

                If Sales_Print_Ini.Print_Cust_Address2 Then
                    If Dv_Cust(0)("Cust_Address_2").ToString <> String.Empty Then
                        PrnTxt = Mid(Dv_Cust(0)("Cust_Address_2").ToString, 1, prn_pageWidth)
                        RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                        e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, RectMain, sfAlign)
                        Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                    End If
                End If


                If Sales_Print_Ini.Print_Cust_PlaceCity Then


                    If Dv_Cust(0)("Cust_Address_3").ToString <> String.Empty Then
                        PrnTxt = Mid(Dv_Cust(0)("Cust_Address_3").ToString, 1, prn_pageWidth)
                        RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                        e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, RectMain, sfAlign)
                        Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                    End If
                    If Dv_Cust(0)("Cust_Place").ToString <> String.Empty Then
                        PrnTxt = Mid(Dv_Cust(0)("Cust_Place").ToString, 1, prn_pageWidth)
                        RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                        e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, RectMain, sfAlign)
                        Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                    End If
                End If


                If Sales_Print_Ini.Print_Cust_Phone Then


                    If Dv_Cust(0)("Cust_Mobile").ToString <> String.Empty Then
                        PrnTxt = Mid(Dv_Cust(0)("Cust_Mobile").ToString, 1, prn_pageWidth)
                        RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                        e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, RectMain, sfAlign)
                        Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                    End If
                End If
                ' Outstanding and pending due each print only when their switch is on and the
                ' first row's amount is nonzero.
                If Prop_Pending_Outstanding And Dv_CustOut_Pend.Count > 0 Then
                    If Not Val(Dv_CustOut_Pend(0)("out_Amt").ToString & "") = 0 Then
                        PrnTxt = "Outstanding : " + Format(Val(Dv_CustOut_Pend(0)("out_Amt").ToString & ""), Format_AmtWithPaise)
                        RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                        e.Graphics.DrawString(PrnTxt, New Font(Font_Name, 10, FontStyle.Bold), Brushes.Black, RectMain, sfAlign)
                        Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                    End If
                End If
                If Prop_Pending_Due And Dv_CustDue_Pend.Count > 0 Then
                    If Not Val(Dv_CustDue_Pend(0)("due_Amt").ToString & "") = 0 Then
                        PrnTxt = "Due Pending : " + Format(Val(Dv_CustDue_Pend(0)("due_Amt").ToString & ""), Format_AmtWithPaise)
                        RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                        e.Graphics.DrawString(PrnTxt, New Font(Font_Name, 10, FontStyle.Bold), Brushes.Black, RectMain, sfAlign)
                        Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                    End If
                End If
                ' The loyalty box needs config value 1 and a row in either loyalty view. It is two
                ' rows high, with the first row shaded for the headings.
                If Val(Config_Var_Print_Loyalty_Value) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then

                    RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                    pn.Color = Color.LightGray
                    e.Graphics.FillRectangle(pn.Brush, RectMain)

                    RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height * 2)
                    pn.Color = Color.Gray
                    e.Graphics.DrawRectangle(pn, RectMain)

                    Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth * 0.4, Prn_Row_Height)

                    ' With the opening switch on, the box has three cells that are 40, 30 and 30
                    ' percent wide. With it off, there is a single 40 percent Total Points cell.
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        PrnTxt = "Points Opening"
                        pn.Color = Color.Gray
                        e.Graphics.DrawRectangle(pn, Col1)
                        e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col1, sfAlignC)

                        Col2 = New Rectangle(Col1.Left + Col1.Width, Col1.Top, prn_pageWidth * 0.3, Prn_Row_Height)
                        PrnTxt = "Earned"
                        pn.Color = Color.Gray
                        e.Graphics.DrawRectangle(pn, Col2)
                        e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col2, sfAlignC)

                        Col3 = New Rectangle(Col2.Left + Col2.Width, Col2.Top, prn_pageWidth * 0.3, Prn_Row_Height)
                        PrnTxt = "Closing"
                    Else
                        Col3 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth * 0.4, Prn_Row_Height)
                        PrnTxt = "Total Points"
                    End If

                    pn.Color = Color.Gray
                    e.Graphics.DrawRectangle(pn, Col3)
                    e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col3, sfAlignC)

                    Prn_Y_Axis = Col1.Top + Col1.Height
                    Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth * 0.4, Prn_Row_Height)
                    f4 = New Font(Font_Name, 10, FontStyle.Bold)

                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        PrnTxt = String.Empty
                        ' Opening points are derived as the head points minus this bill's detail
                        ' points. For example, 150 and 20 give an opening of 130, earned 20 and
                        ' closing 150. When the head has no points the subtraction is skipped, and
                        ' any zero shows as a blank cell.
                        If Dv_Loyprg_Head.Count > 0 Then PrnTxt = CStr(Val(Dv_Loyprg_Head(0)("loyprg_points")))
                        If Dv_Loyprg_Dtl.Count > 0 And Not Val(PrnTxt) = 0 Then PrnTxt = CStr(Val(PrnTxt) - Val(Dv_Loyprg_Dtl(0)("loyprg_points")))
                        If Val(PrnTxt) = 0 Then PrnTxt = String.Empty
                        pn.Color = Color.Gray
                        e.Graphics.DrawRectangle(pn, Col1)
                        e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col1, sfAlignC)


                        Col2 = New Rectangle(Col1.Left + Col1.Width, Col1.Top, prn_pageWidth * 0.3, Prn_Row_Height)
                        PrnTxt = String.Empty
                        If Dv_Loyprg_Dtl.Count > 0 Then PrnTxt = CStr(Val(Dv_Loyprg_Dtl(0)("loyprg_points")))
                        If Val(PrnTxt) = 0 Then PrnTxt = String.Empty
                        pn.Color = Color.Gray
                        e.Graphics.DrawRectangle(pn, Col2)
                        e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col2, sfAlignC)

                        Col3 = New Rectangle(Col2.Left + Col2.Width, Col2.Top, prn_pageWidth * 0.3, Prn_Row_Height)
                    Else
                        Col3 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth * 0.4, Prn_Row_Height)
                    End If

                    PrnTxt = String.Empty
                    If Dv_Loyprg_Head.Count > 0 Then PrnTxt = CStr(Val(Dv_Loyprg_Head(0)("loyprg_points")))
                    If Val(PrnTxt) = 0 Then PrnTxt = String.Empty
                    pn.Color = Color.Gray
                    e.Graphics.DrawRectangle(pn, Col3)
                    e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col3, sfAlignC)

                    f4 = New Font(Font_Name, 8, FontStyle.Regular)
                    Prn_Y_Axis = Col1.Top + Col1.Height
                End If
            End If


            ' The customer offers table has a 40-wide serial column, the offer text in 70 percent
            ' of the remaining width, and the billed quantity in what is left. On a 300 page, the
            ' columns are 40, 182 and 78 wide.
            If Strprn_itemName <> String.Empty Then

                Prn_Y_Axis = Prn_Y_Axis + 10
                RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                pn.Color = Color.Gray
                e.Graphics.DrawRectangle(pn, RectMain)
                f4 = New Font(Font_Name, 10, FontStyle.Bold)
                PrnTxt = "Customer Offers"
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, RectMain, sfAlign)

                Prn_Y_Axis = RectMain.Top + RectMain.Height
                RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                pn.Color = Color.LightGray
                e.Graphics.FillRectangle(pn.Brush, RectMain)

                pn.Color = Color.Gray
                e.Graphics.DrawRectangle(pn, RectMain)

                Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, 40, Prn_Row_Height)
                Col2 = New Rectangle(Col1.Left + Col1.Width, Col1.Top, (prn_pageWidth - 40) * 0.7, Prn_Row_Height)
                Col3 = New Rectangle(Col2.Left + Col2.Width, Col2.Top, prn_pageWidth - Col1.Width - Col2.Width, Prn_Row_Height)

                PrnTxt = "Sno."
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col1, sfAlign)

                PrnTxt = "Customer Offer List"
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col2, sfAlign)

                PrnTxt = "BillQty"
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col3, sfAlign)

                f4 = New Font(Font_Name, 8, FontStyle.Regular)
                ' Records are split back into serial, offer text and quantity by position and
                ' printed as stored.
                Arr_Print = Split(Strprn_itemName, vbCrLf)

                For X = 0 To UBound(Arr_Print)

                    Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                    Arr_Det = Split(Arr_Print(X), "-+-")

                    itemName = Trim(Arr_Det(0))
                    PrintTxt1 = Trim(Arr_Det(1))
                    PrnTxt = Trim(Arr_Det(2))

                    Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, 40, Prn_Row_Height)
                    Col2 = New Rectangle(Col1.Left + Col1.Width, Col1.Top, (prn_pageWidth - 40) * 0.7, Prn_Row_Height)
                    Col3 = New Rectangle(Col2.Left + Col2.Width, Col2.Top, prn_pageWidth - Col1.Width - Col2.Width, Prn_Row_Height)
                    e.Graphics.DrawString(itemName, f4, Brushes.Black, Col1, sfAlign)
                    e.Graphics.DrawString(PrintTxt1, f4, Brushes.Black, Col2, sfAlign)
                    e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col3, sfAlign)

                Next

                ' The final outline starts at the shaded column header row and ends at the bottom
                ' of the last record.
                RectMain = New Rectangle(Prn_X_Axis, RectMain.Top, prn_pageWidth, Col2.Top + Col2.Height - RectMain.Top)
                e.Graphics.DrawRectangle(pn, RectMain)
                Prn_Y_Axis = RectMain.Top + RectMain.Height

            End If
            If Dv_Deliv.Count > 0 Then
                ' The delivery section prints only when there is a delivery row and at least one
                ' of the following: crates, delivered items, a nonzero Deliv_By, or remarks.
                If Dv_Crate.Count > 0 Or strprn_FreeQty <> String.Empty Or Val(Dv_Deliv(0)("Deliv_By").ToString) > 0 Or Dv_Deliv(0)("deliv_remarks").ToString <> String.Empty Then
                    Prn_Y_Axis = Prn_Y_Axis + 10
                    RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                    pn.Color = Color.Gray
                    e.Graphics.DrawRectangle(pn, RectMain)
                    f4 = New Font(Font_Name, 10, FontStyle.Bold)
                    PrnTxt = "Home Delivery Bill"
                    e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, RectMain, sfAlign)
                    f4 = New Font(Font_Name, 8, FontStyle.Regular)
                    Prn_Y_Axis = RectMain.Top + RectMain.Height
                    If strprn_FreeQty <> String.Empty Then
                        RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                        pn.Color = Color.Gray
                        e.Graphics.DrawRectangle(pn, RectMain)
                        f4 = New Font(Font_Name, 10, FontStyle.Bold)
                        PrnTxt = "Delivered Product List"
                        e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, RectMain, sfAlign)
                        Prn_Y_Axis = RectMain.Top + RectMain.Height

                        RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                        pn.Color = Color.LightGray
                        e.Graphics.FillRectangle(pn.Brush, RectMain)
                        pn.Color = Color.Gray
                        e.Graphics.DrawRectangle(pn, RectMain)

                        ' Delivered items use columns of 50 percent for the product, 13 for the
                        ' quantity and 17 for the rate. The fields are read by position as name,
                        ' rate and quantity.
                        Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth * 0.5, Prn_Row_Height)
                        Col2 = New Rectangle(Col1.Left + Col1.Width, Col1.Top, prn_pageWidth * 0.13, Prn_Row_Height)
                        Col3 = New Rectangle(Col2.Left + Col2.Width, Col2.Top, prn_pageWidth * 0.17, Prn_Row_Height)

                        PrnTxt = "Product"
                        e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col1, sfAlign)

                        PrnTxt = "Rate"
                        e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col3, sfAlignR)

                        PrnTxt = "Qty"
                        e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col2, sfAlignR)

                        f4 = New Font(Font_Name, 8, FontStyle.Regular)
                        Arr_Print = Split(strprn_FreeQty, vbCrLf)

                        For X = 0 To UBound(Arr_Print)

                            Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                            Arr_Det = Split(Arr_Print(X), "-+-")

                            itemName = Trim(Arr_Det(0))
                            Bill_Selling = Trim(Arr_Det(1))
                            PrintTxt1 = Trim(Arr_Det(2))

                            Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth * 0.5, Prn_Row_Height)
                            Col2 = New Rectangle(Col1.Left + Col1.Width, Col1.Top, prn_pageWidth * 0.13, Prn_Row_Height)
                            Col3 = New Rectangle(Col2.Left + Col2.Width, Col2.Top, prn_pageWidth * 0.17, Prn_Row_Height)
                            e.Graphics.DrawString(itemName, f4, Brushes.Black, Col1, sfAlign)
                            e.Graphics.DrawString(Format(Val(Bill_Selling), Format_AmtWithPaise), f4, Brushes.Black, Col3, sfAlignR)
                            e.Graphics.DrawString(PrintTxt1, f4, Brushes.Black, Col2, sfAlignR)
                        Next

                        RectMain = New Rectangle(Prn_X_Axis, RectMain.Top, prn_pageWidth, Col2.Top + Col2.Height - RectMain.Top)
                        e.Graphics.DrawRectangle(pn, RectMain)

                    End If

                    ' Each delivery sub-row is placed at the bottom of the previous RectMain, so
                    ' the deliverer, remarks and crates appear on paper in that order. The
                    ' deliverer's name is cut or padded to 20 characters.
                    If Val(Dv_Deliv(0)("Deliv_By").ToString) > 0 Then
                        Prn_Y_Axis = RectMain.Top + RectMain.Height
                        RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                        pn.Color = Color.Gray
                        e.Graphics.DrawRectangle(pn, RectMain)
                        Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, 78, Prn_Row_Height)
                        Col2 = New Rectangle(Col1.Left + Col1.Width, Col1.Top, prn_pageWidth - Col1.Width, Prn_Row_Height)
                        X = Dv_DelivBoy.Find(Val(Dv_Deliv(0)("Deliv_By").ToString))

                        PrnTxt = "Deliv Boy"
                        f4 = New Font(Font_Name, 10, FontStyle.Bold)
                        pn.Color = Color.Gray
                        e.Graphics.DrawRectangle(pn, Col1)
                        e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col1, sfAlign)

                        PrnTxt = LSet(Dv_DelivBoy(X)("DelBoy_Name").ToString & "", 20)
                        f4 = New Font(Font_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col2, sfAlign)
                        f4 = New Font(Font_Name, 8, FontStyle.Regular)

                    End If
                    ' Remarks are cut or padded to 20 characters and printed in 12-point bold next
                    ' to a 78-wide label cell.
                    If Dv_Deliv(0)("deliv_remarks").ToString <> String.Empty Then
                        Prn_Y_Axis = RectMain.Top + RectMain.Height
                        RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                        pn.Color = Color.Gray
                        e.Graphics.DrawRectangle(pn, RectMain)
                        Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, 78, Prn_Row_Height)
                        Col2 = New Rectangle(Col1.Left + Col1.Width, Col1.Top, prn_pageWidth - Col1.Width, Prn_Row_Height)
                        PrnTxt = "Deliv Rem"
                        f4 = New Font(Font_Name, 10, FontStyle.Bold)
                        pn.Color = Color.Gray
                        e.Graphics.DrawRectangle(pn, Col1)
                        e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col1, sfAlign)


                        PrnTxt = LSet(Dv_Deliv(0)("deliv_remarks").ToString, 20)
                        f4 = New Font(Font_Name, 12, FontStyle.Bold)
                        e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col2, sfAlign)
                        f4 = New Font(Font_Name, 8, FontStyle.Regular)

                    End If

                    ' Crate ids from every crate row are joined with commas, so ids 3 and 7 give
                    ' "3,7".
                    If Dv_Crate.Count > 0 Then
                        Prn_Y_Axis = RectMain.Top + RectMain.Height
                        RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                        pn.Color = Color.Gray
                        e.Graphics.DrawRectangle(pn, RectMain)
                        Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, 60, Prn_Row_Height)
                        Col2 = New Rectangle(Col1.Left + Col1.Width, Col1.Top, prn_pageWidth - Col1.Width, Prn_Row_Height)
                        PrnTxt = "Crate"
                        f4 = New Font(Font_Name, 10, FontStyle.Bold)
                        pn.Color = Color.Gray
                        e.Graphics.DrawRectangle(pn, Col1)
                        e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col1, sfAlign)

                        PrnTxt = ""
                        For X = 0 To Dv_Crate.Count - 1
                            If PrnTxt <> "" Then PrnTxt = PrnTxt + ","
                            PrnTxt = PrnTxt & Dv_Crate(X)("Crate_Id")
                        Next
                        f4 = New Font(Font_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(PrnTxt, New Font(f4.Name, 10, FontStyle.Bold), Brushes.Black, Col2, sfAlign)
                        f4 = New Font(Font_Name, 8, FontStyle.Regular)
                    End If
                    Prn_Y_Axis = RectMain.Top + RectMain.Height
                End If
            End If

            ' A non-empty bill note gets a double-height box, with the text cut or padded to 20
            ' characters and printed in 16-point bold.
            If Dv_Note.Count > 0 Then
                If Dv_Note(0)("Bill_Note").ToString <> String.Empty Then
                    Prn_Y_Axis = Prn_Y_Axis + 10
                    RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height * 2)
                    pn.Color = Color.Gray
                    e.Graphics.DrawRectangle(pn, RectMain)
                    Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, 78, Prn_Row_Height * 2)
                    Col2 = New Rectangle(Col1.Left + Col1.Width, Col1.Top, prn_pageWidth - Col1.Width, Prn_Row_Height * 2)

                    PrnTxt = "Note"
                    f4 = New Font(Font_Name, 10, FontStyle.Bold)
                    pn.Color = Color.Gray
                    e.Graphics.DrawRectangle(pn, Col1)
                    e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col1, sfAlign)


                    PrnTxt = LSet(Dv_Note(0)("Bill_Note").ToString, 20)
                    f4 = New Font(Font_Name, 16, FontStyle.Bold)
                    e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col2, sfAlign)
                    f4 = New Font(Font_Name, 8, FontStyle.Regular)
                    Prn_Y_Axis = RectMain.Top + RectMain.Height
                End If

            End If

            ' The pass item table uses columns of 50 percent for the product, 13 for the quantity
            ' and 17 for the amount. Fields come back by position as name, quantity and net
            ' amount, which is a different order from the delivered records. The accumulated net
            ' total then prints in bold in a box below.
            If Pass_Item_Disp <> String.Empty Then

                Prn_Y_Axis = Prn_Y_Axis + 10
                RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                pn.Color = Color.Gray
                e.Graphics.DrawRectangle(pn, RectMain)
                f4 = New Font(Font_Name, 10, FontStyle.Bold)
                PrnTxt = "Pass Item List"
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, RectMain, sfAlign)

                Prn_Y_Axis = RectMain.Top + RectMain.Height
                RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                pn.Color = Color.LightGray
                e.Graphics.FillRectangle(pn.Brush, RectMain)

                pn.Color = Color.Gray
                e.Graphics.DrawRectangle(pn, RectMain)

                Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth * 0.5, Prn_Row_Height)
                Col2 = New Rectangle(Col1.Left + Col1.Width, Col1.Top, prn_pageWidth * 0.13, Prn_Row_Height)
                Col3 = New Rectangle(Col2.Left + Col2.Width, Col2.Top, prn_pageWidth * 0.17, Prn_Row_Height)

                PrnTxt = "Product"
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col1, sfAlign)

                PrnTxt = "Qty"
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col2, sfAlignR)

                PrnTxt = "Amt"
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col3, sfAlignR)

                f4 = New Font(Font_Name, 8, FontStyle.Regular)
                Arr_Print = Split(Pass_Item_Disp, vbCrLf)

                For X = 0 To UBound(Arr_Print)

                    Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                    Arr_Det = Split(Arr_Print(X), "-+-")

                    itemName = Trim(Arr_Det(0))
                    PrintTxt1 = Trim(Arr_Det(1))
                    Bill_Selling = Trim(Arr_Det(2))

                    Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth * 0.5, Prn_Row_Height)
                    Col2 = New Rectangle(Col1.Left + Col1.Width, Col1.Top, prn_pageWidth * 0.13, Prn_Row_Height)
                    Col3 = New Rectangle(Col2.Left + Col2.Width, Col2.Top, prn_pageWidth * 0.17, Prn_Row_Height)

                    e.Graphics.DrawString(itemName, f4, Brushes.Black, Col1, sfAlign)
                    e.Graphics.DrawString(Format(Val(Bill_Selling), Format_AmtWithPaise), f4, Brushes.Black, Col3, sfAlignR)
                    e.Graphics.DrawString(PrintTxt1, f4, Brushes.Black, Col2, sfAlignR)

                Next

                RectMain = New Rectangle(Prn_X_Axis, RectMain.Top, prn_pageWidth, Col2.Top + Col2.Height - RectMain.Top)
                e.Graphics.DrawRectangle(pn, RectMain)

                Prn_Y_Axis = RectMain.Top + RectMain.Height

                RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                pn.Color = Color.Gray
                e.Graphics.DrawRectangle(pn, RectMain)
                Col1 = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth * 0.5, Prn_Row_Height)
                Col6 = New Rectangle(Col1.Left + Col1.Width, Col1.Top, prn_pageWidth * 0.33, Prn_Row_Height)
                PrnTxt = RSet(Format(Int_PassItemAmt, Format_AmtWithPaise), 10)
                f4 = New Font(Font_Name, 10, FontStyle.Bold)
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, Col6, sfAlignR)


                f4 = New Font(Font_Name, 8, FontStyle.Regular)
                Prn_Y_Axis = RectMain.Top + RectMain.Height

            End If

            f5 = New Font(Font_Name, 8, FontStyle.Bold)
            Prn_Row_Height = 15

            ' Each of the twenty configured messages adds a centered bold row only when it is
            ' non-empty, so blank messages leave no gaps.
            If Sales_Print_Ini.Message_1 <> "" Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                PrnTxt = Sales_Print_Ini.Message_1
                e.Graphics.DrawString(PrnTxt, f5, Brushes.Black, RectMain, sfAlignC)
            End If
            If Sales_Print_Ini.Message_2 <> "" Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                PrnTxt = Sales_Print_Ini.Message_2
                e.Graphics.DrawString(PrnTxt, f5, Brushes.Black, RectMain, sfAlignC)
            End If

            If Sales_Print_Ini.Message_3 <> "" Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                PrnTxt = Sales_Print_Ini.Message_3
                e.Graphics.DrawString(PrnTxt, f5, Brushes.Black, RectMain, sfAlignC)
            End If

            If Sales_Print_Ini.Message_4 <> "" Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                PrnTxt = Sales_Print_Ini.Message_4
                e.Graphics.DrawString(PrnTxt, f5, Brushes.Black, RectMain, sfAlignC)
            End If
            If Sales_Print_Ini.Message_5 <> "" Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                PrnTxt = Sales_Print_Ini.Message_5
                e.Graphics.DrawString(PrnTxt, f5, Brushes.Black, RectMain, sfAlignC)
            End If
            If Sales_Print_Ini.Message_6 <> "" Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                PrnTxt = Sales_Print_Ini.Message_6
                e.Graphics.DrawString(PrnTxt, f5, Brushes.Black, RectMain, sfAlignC)
            End If
            If Sales_Print_Ini.Message_7 <> "" Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                PrnTxt = Sales_Print_Ini.Message_7
                e.Graphics.DrawString(PrnTxt, f5, Brushes.Black, RectMain, sfAlignC)
            End If
            If Sales_Print_Ini.Message_8 <> "" Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                PrnTxt = Sales_Print_Ini.Message_8
                e.Graphics.DrawString(PrnTxt, f5, Brushes.Black, RectMain, sfAlignC)
            End If
            If Sales_Print_Ini.Message_9 <> "" Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                PrnTxt = Sales_Print_Ini.Message_9
                e.Graphics.DrawString(PrnTxt, f5, Brushes.Black, RectMain, sfAlignC)
            End If
            If Sales_Print_Ini.Message_10 <> "" Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                PrnTxt = Sales_Print_Ini.Message_10
                e.Graphics.DrawString(PrnTxt, f5, Brushes.Black, RectMain, sfAlignC)
            End If
            If Sales_Print_Ini.Message_11 <> "" Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                PrnTxt = Sales_Print_Ini.Message_11
                e.Graphics.DrawString(PrnTxt, f5, Brushes.Black, RectMain, sfAlignC)
            End If
            If Sales_Print_Ini.Message_12 <> "" Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                PrnTxt = Sales_Print_Ini.Message_12
                e.Graphics.DrawString(PrnTxt, f5, Brushes.Black, RectMain, sfAlignC)
            End If
            If Sales_Print_Ini.Message_13 <> "" Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                PrnTxt = Sales_Print_Ini.Message_13
                e.Graphics.DrawString(PrnTxt, f5, Brushes.Black, RectMain, sfAlignC)
            End If
            If Sales_Print_Ini.Message_14 <> "" Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                PrnTxt = Sales_Print_Ini.Message_14
                e.Graphics.DrawString(PrnTxt, f5, Brushes.Black, RectMain, sfAlignC)
            End If
            If Sales_Print_Ini.Message_15 <> "" Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                PrnTxt = Sales_Print_Ini.Message_15
                e.Graphics.DrawString(PrnTxt, f5, Brushes.Black, RectMain, sfAlignC)
            End If
            If Sales_Print_Ini.Message_16 <> "" Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                PrnTxt = Sales_Print_Ini.Message_16
                e.Graphics.DrawString(PrnTxt, f5, Brushes.Black, RectMain, sfAlignC)
            End If
            If Sales_Print_Ini.Message_17 <> "" Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                PrnTxt = Sales_Print_Ini.Message_17
                e.Graphics.DrawString(PrnTxt, f5, Brushes.Black, RectMain, sfAlignC)
            End If
            If Sales_Print_Ini.Message_18 <> "" Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                PrnTxt = Sales_Print_Ini.Message_18
                e.Graphics.DrawString(PrnTxt, f5, Brushes.Black, RectMain, sfAlignC)
            End If
            If Sales_Print_Ini.Message_19 <> "" Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                PrnTxt = Sales_Print_Ini.Message_19
                e.Graphics.DrawString(PrnTxt, f5, Brushes.Black, RectMain, sfAlignC)
            End If
            If Sales_Print_Ini.Message_20 <> "" Then
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
                RectMain = New Rectangle(Prn_X_Axis, Prn_Y_Axis, prn_pageWidth, Prn_Row_Height)
                PrnTxt = Sales_Print_Ini.Message_20
                e.Graphics.DrawString(PrnTxt, f5, Brushes.Black, RectMain, sfAlignC)
            End If

            ' A barcode prints when the configured height is positive. Heights below 10 are raised
            ' to 10, and the new value is stored back in Prop_Print_Barcode_Height. The image
            ' spans the middle half of the page.
            If Val(Prop_Print_Barcode_Height) > 0 Then
                Prn_Y_Axis = Prn_Y_Axis + (Prn_Row_Height * 2)
                If Val(Prop_Print_Barcode_Height) < 10 Then Prop_Print_Barcode_Height = 10
                RectMain = New Rectangle(Prn_X_Axis + (prn_pageWidth * 0.25), Prn_Y_Axis, prn_pageWidth * 0.5, Prop_Print_Barcode_Height)
                Dim C1b As New C1.Win.C1BarCode.C1BarCode
                ' The bill number is encoded with the ANSI 39 extended code type and is prefixed
                ' with "99" for delivery bills. The same text is printed below the barcode between
                ' asterisks.
                C1b.CodeType = C1.Win.C1BarCode.CodeTypeEnum.Ansi39x
                C1b.SizeMode = PictureBoxSizeMode.AutoSize
                C1b.Text = Trim(Dv_Head(0)("Bill_No").ToString)
                If Prop_Print_Barcode_DeliveryBills Then C1b.Text = "99" + C1b.Text
                ' The Using block disposes the control's image after it is drawn. The control
                ' itself is disposed once its text has been read for the caption.
                Using Barcode_Image As Image = C1b.Image
                    e.Graphics.DrawImage(Barcode_Image, RectMain)
                End Using
                RectMain = New Rectangle(RectMain.Left, RectMain.Top + RectMain.Height + 5, RectMain.Width, Prn_Row_Height)
                PrnTxt = "* " + C1b.Text + " *"
                C1b.Dispose()
                f4 = New Font(Font_Name, 10, FontStyle.Bold)
                e.Graphics.DrawString(PrnTxt, f4, Brushes.Black, RectMain, sfAlignC)

                Prn_Y_Axis = RectMain.Top + RectMain.Height
            End If
            ' The payment QR prints only for a bill with a customer code and a nonzero pending
            ' due. Without a row in Dv_CustDue_Pend no QR is printed.
            If Val(Dv_Head(0)("Bill_Cust_Code").ToString) <> 0 AndAlso Dv_CustDue_Pend.Count > 0 Then
                If Not Val(Dv_CustDue_Pend(0)("due_Amt").ToString & "") = 0 Then
                    If Sales_Print_Ini.UPIImage <> String.Empty Or Cfg_UPI_ID <> "" Then
                        ' Missing QR settings are defaulted by writing into Sales_Print_Ini and
                        ' Prop_UPI_QR_height, so they stay set for later pages. A zero left
                        ' centers the QR: on a 300 page, a 120 QR starts at 90. A nonzero
                        ' configured width also becomes the QR height.
                        If Sales_Print_Ini.UPIImage_Width <> 0 Then Prop_UPI_QR_height = Sales_Print_Ini.UPIImage_Width
                        If Sales_Print_Ini.UPIImage_Top = 0 Then Sales_Print_Ini.UPIImage_Top = 10
                        If Sales_Print_Ini.UPIImage_Left = 0 Then Sales_Print_Ini.UPIImage_Left = (prn_pageWidth - Prop_UPI_QR_height) / 2
                        If Sales_Print_Ini.UPIImage_Width = 0 Then Sales_Print_Ini.UPIImage_Width = Prop_UPI_QR_height
                        If Sales_Print_Ini.UPIImage_Height = 0 Then Sales_Print_Ini.UPIImage_Height = Prop_UPI_QR_height
                        ' The top setting is an offset below the current cursor, not an absolute
                        ' position. The cursor moves by this offset only, not by the QR height.
                        Prn_Y_Axis = Prn_Y_Axis + Sales_Print_Ini.UPIImage_Top
                        Dim UPI_QR_Image As Image = Nothing
                        ' A configured UPI ID takes priority, and a QR is generated for the
                        ' pending due amount. Otherwise, the image file is loaded from its
                        ' configured path.
                        If Cfg_UPI_ID <> "" Then
                            UPI_QR_Image = MyQrCode.Get_UPI_QR_Code(Cfg_UPI_ID, Val(Dv_CustDue_Pend(0)("due_Amt").ToString & ""), "")
                        Else
                            UPI_QR_Image = Bitmap.FromFile(Sales_Print_Ini.UPIImage)
                        End If
                        RectMain = New Rectangle(Sales_Print_Ini.UPIImage_Left, Prn_Y_Axis, IIf(Sales_Print_Ini.UPIImage_Width <> 0, Sales_Print_Ini.UPIImage_Width, prn_pageWidth - Sales_Print_Ini.UPIImage_Left), IIf(Sales_Print_Ini.UPIImage_Height <> 0, Sales_Print_Ini.UPIImage_Height, 50))
                        e.Graphics.DrawImage(UPI_QR_Image, RectMain)
                        UPI_QR_Image.Dispose()
                    End If

                End If
            End If

            ' The footer image top is an offset from the cursor. A zero width runs to the right
            ' edge, and a zero height uses 50. The cursor is not moved past the image.
            If Sales_Print_Ini.FooterImage <> String.Empty Then
                Dim oImage3 As Image
                Prn_Y_Axis = Prn_Y_Axis + Sales_Print_Ini.FooterImage_Top
                oImage3 = Bitmap.FromFile(Sales_Print_Ini.FooterImage)
                RectMain = New Rectangle(Sales_Print_Ini.FooterImage_Left, Prn_Y_Axis, IIf(Sales_Print_Ini.FooterImage_Width <> 0, Sales_Print_Ini.FooterImage_Width, prn_pageWidth - Sales_Print_Ini.FooterImage_Left), IIf(Sales_Print_Ini.FooterImage_Height <> 0, Sales_Print_Ini.FooterImage_Height, 50))
                e.Graphics.DrawImage(oImage3, RectMain)
                oImage3.Dispose()
            End If

            ' The loop runs Bottom_Skip + 1 times, so a value of 2 adds three 15-unit rows, or 45
            ' units of blank feed.
            For X = 0 To Sales_Print_Ini.Bottom_Skip
                Prn_Y_Axis = Prn_Y_Axis + Prn_Row_Height
            Next

            e.Graphics.DrawString(Empty_Line, f4, Brushes.Black, Prn_X_Axis, Prn_Y_Axis)
            ' PC_Height is set to the final cursor plus one row, so a cursor at 900 gives 915.
            PC_Height = Prn_Y_Axis + Prn_Row_Height

        Catch ex As Exception
            ' Any exception, such as a missing image file or an empty view, shows a critical
            ' message naming this method and leaves the page as drawn so far.
            Mod_Message.ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_04", ex, "", MsgBoxStyle.Critical)
            Exit Sub
        Finally
        End Try
    End Sub
End Class
