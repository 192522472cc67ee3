' Renders one complete sales receipt onto the page graphics in a single pass, reading the bill
' from shared data views (Dv_Head, Dv_Dtl, Dv_Item, Dv_Paym, Dv_TaxSum, Dv_Cust and others) and
' its layout from Sales_Print_Ini and the Config_Var_ settings. A running CurY carries the
' vertical position from the header boxes through the item table, totals, payments, tax summary,
' customer, loyalty and delivery blocks, down to the messages, barcode and images. While it draws
' items, the row loop also fills CRLF-separated text buffers whose fields are joined with "-+-".
' Later sections split those buffers to print returns, salesmen, offers, deliveries and reminder
' items, and Option Strict Off lets the split text convert back to numbers. The final CurY is
' stored in PC_Height, which Sales_WinPrint_Job_01 reads after an off-screen pass on a bitmap to
' size a roll page.
Option Strict Off
Option Explicit On

Imports C1.Win.C1BarCode
Imports System.Drawing.Printing

Partial Public Class Cls_Print

#Region "Sales Thermal Print Job"

    ''' <summary>
    ''' Draws the whole sales bill in one PrintPage call, moving CurY down section by section.
    ''' HasMorePages is never set here, so all of it goes on one page. Any exception is shown
    ''' through ShowErrorMsg and the handler returns normally with whatever had been drawn.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_01(sender As Object, e As PrintPageEventArgs)
        ' Reused as the text for the title, company name, tag line and both address lines. Each
        ' header block sets it just before its DrawString, and a -999 top blanks it so that an
        ' empty string is drawn in place of the text.
        Dim Company_Name As String
        ' Holds the header text being drawn. It is reused across the fssai, GSTin, phone,
        ' DUPLICATE, band, bill-number and date/time/cashier/counter boxes, and each box sets it
        ' immediately before drawing, so no value is meant to survive from one box to the next.
        Dim Str_Heading As String = ""

        ' Every X position starts at Page_Margin (0) and runs to Line_Width; the margin's left
        ' offset is not added. With Line_Width 280, a 35% box is 98 wide.
        Dim Line_Width As Int32 = e.MarginBounds.Width
        ' Top of the next line, in page units. Some sections add Item_Line_Height before drawing
        ' (header lines, return rows, messages), while others jump to the bottom of the last
        ' rectangle drawn (gRect_Item or gRect_Temp). Before moving a block, check which of these
        ' rules its neighbours follow, or gaps and overlaps appear.
        Dim CurY As Integer = 0
        ' Item_Line_Height changes by section: 15 for the header lines, 20 from the bill-type
        ' band, LineItemHeight for the items, 15 for the totals, 20 for payments and the customer
        ' blocks, and 15 for the footer messages. A block moved to another section takes that
        ' section's height.
        Dim Item_Line_Height As Integer = 15

        ' Scratch text reused by the item loop, the totals, the payments and every footer section.
        ' In the offers list it carries the quantity field. Every use assigns it first, so nothing
        ' in it is carried between sections.
        Dim Str_Detail As String = ""
        ' Loop counter shared by the item loop, the payment loop, the coupon loop and the
        ' Bottom_Skip loop. These loops run one after another, so none of them depends on the
        ' value another leaves behind.
        Dim idx As Integer
        ' Loop counter for the split buffers (returns, salesmen, offers, delivered items, pass
        ' list) and for the tax summary and crate rows.
        Dim Jcount As Integer

        ' Decimal places from the item master for the current row. It is reset to 0 before each
        ' lookup, so an item missing from Dv_Item prints its quantities as whole numbers, for
        ' example 1.5 as "2".
        Dim Stock_Decimal As Integer
        ' Ser_Imei_No of the current row, printed as the "Imei #" sub-line. It is cleared for
        ' every row and filled only when online and Dv_Serial has a match.
        Dim Serial As String
        ' Return buffer. It gets one CRLF-separated line for each row without a positive Qty or
        ' FreeQty, plus optional discount lines, each with five "-+-" fields. The Return section
        ' splits it after the item body frame has been drawn.
        Dim Str_Temp As String = ""
        ' Offers buffer. It gets one CRLF-separated line for each body row with a Bill_Cust_Offer
        ' value, holding three "-+-" fields: serial, offer text and quantity. The Customer Offers
        ' table prints it.
        Dim Str_OfferAmt As String = ""
        ' Pass-item buffer. It collects reminder items whose billed quantity is above their
        ' reminder quantity, as three "-+-" fields (name, quantity, net amount), and prints them
        ' as the Pass Item List.
        Dim Str_BuyAmt As String = ""
        ' Comma-joined salesman IDs gathered from every non-void row, whether it prints in the
        ' body or goes to returns. CRLF breaks are added once the text passes 40 characters, and
        ' the Sales Man Details block prints one line per break.
        Dim Str_Salesman_ID As String = ""
        ' Delivered-items buffer holding name, rate and quantity on each line. It is filled only
        ' when Print_Delivery_Prefix is empty, and it prints under Delivered Product List inside
        ' the delivery block.
        Dim Str_Delivered As String = ""
        ' Tender description from Dv_Tender for the current payment row. " Return" is appended
        ' when the payment amount is negative.
        Dim Tender_Desc As String

        ' Key for Dv_Item.Find. DataView.Find searches on the view's Sort columns and throws when
        ' no Sort is set, so Dv_Item must be sorted by item code for this lookup to return the
        ' matching master row.
        Dim Item_Code As Long
        ' Upper-cased item name from the bill row. It is replaced by the master short name when
        ' blank, and by the master full name in HSN mode. Later it is reused as the first field
        ' when return, offer, delivered and pass-list lines are read back.
        Dim Item_Name As String
        ' Reminder flag from the item master, 0 when the item is not found. A positive flag,
        ' together with Qty above Reminder_Qty, adds the item to Str_BuyAmt.
        Dim Is_Reminder As Integer
        ' Whole-number reminder threshold read through CInt, so a stored 2.5 becomes 2 and a
        ' billed quantity of 2.4 then counts as above it.
        Dim Reminder_Qty As Integer
        ' HSN code from the master, upper-cased. It prints in the description column only in HSN
        ' mode, and stays blank when the item is not in Dv_Item.
        Dim HSN_Code As String
        ' Regional-language short name. When it is non-empty, the description is drawn through
        ' Draw_With_Temp_Font with Prop_Regional_Langauge as the font family and
        ' Sales_Print_Ini.Language_Font_Size, both in the body and in the Return section.
        Dim Item_ShortName As String
        ' Holds the row's Bill_Cust_Offer text. A non-empty value adds the row to the offers list,
        ' numbered by Tot_Items.
        Dim Item_Group_Header As String

        ' Formatted quantity for the current cell. It is also reused for free, delivered and
        ' return quantities and, when the offers section reads its lines back, for the offer-text
        ' field.
        Dim Str_Qty As String

        ' Paid quantity. A row with zero or negative Qty and no positive FreeQty goes to the
        ' Return section instead of the body.
        Dim Qty As Double
        ' Free quantity. With zero Qty, a positive value prints a "Free" row. With positive Qty,
        ' it adds a "Free Qty" sub-line under the item.
        Dim FreeQty As Double
        Dim Selling As Double
        ' MRP from the bill row. It is raised to Selling when lower, so the saving added for each
        ' paid row is never negative.
        Dim Mrp As Double
        ' Item discount percentage. It is shown after "Discount" only when it is non-zero and
        ' Print_ItemDiscountPerc is on.
        Dim vDiscPerc As Double
        ' First item discount amount. A non-zero value adds a Discount sub-line when
        ' Print_ItemDiscount is on, and in the body it is always added to the saving.
        Dim vDiscAmt As Double
        ' Second item discount (Bill_Item_Disc2_Amt). It prints as "Offer Dis" in the body, or is
        ' stored as "Off Disc" in the return buffer.
        Dim vDiscAmt2 As Double
        ' Holds the row's Bill_Exchange_amt. It prints as "Exchange Dis" whenever it is non-zero
        ' and is never added to the saving.
        Dim vDiscAmt3 As Double
        ' Row basic amount. It is the value in the Amt column, and for return rows it is the
        ' figure summed into Item_Amt.
        Dim Basic As Double
        ' Row net amount (Bill_Net_Amt). It is used only as the amount field of the pass-item
        ' list.
        Dim Item_End_Amt As Double
        ' Row tax rate. In HSN mode it prints with two decimals when grouping by tax is off.
        Dim vatperc As Double
        Dim vatAmt As Double
        ' Running sum of Basic over return rows only, starting from the Double default of 0. A
        ' non-zero total switches on the Sales/Return summary under the body frame.
        Dim Item_Amt As Double
        ' Customer saving. It is made up of both bill cash discounts, plus (Mrp - Selling) * Qty
        ' for each paid row, plus each body row's first and second item discounts. It is forced to
        ' 0 when the saved message is turned off.
        Dim Cust_Saved_Amt As Double

        'Health Line
        Dim ItemMfgID As String
        Dim ItemMfgDate As String
        Dim ItemBat As String

        ' Result of the latest DataView.Find. It is reused across the Dv_Item, Dv_Serial,
        ' Dv_DelivDtl, Dv_SalesMan_Dtl, Dv_SalesMan_Mast, Dv_Tender and Dv_DelivBoy lookups, and a
        ' negative value means no match.
        Dim Arr_Idx As Integer

        ' Lines of a buffer after Split on CRLF. UBound gives the last index, so a buffer with no
        ' CRLF yields exactly one line, and each footer loop runs from 0 to that bound.
        Dim Str_Arr As Array
        ' Fields of one buffer line after Split on "-+-". The readers index fixed positions, so
        ' every writer of a buffer must emit the same number of fields on every line, or the read
        ' throws an index error and the page ends in the Catch.
        Dim Str_Arr1 As Array

        ' Font for labels and default text. Many sections replace it, and a section that does not
        ' set it inherits whatever the previous section left.
        Dim Cur_Font As System.Drawing.Font

        ' Bill-level totals are read once from Dv_Head row 0 through Val(... & ""). A DBNull or
        ' empty value therefore reads as 0, and the matching adjustment line under the total is
        ' skipped.
        Dim Bill_Basic_Amt As Double
        Dim Bill_Net_Amt As Double
        Dim Bill_Item_Disc As Double
        Dim Cash_Disc1_Perc As Double
        Dim Cash_Disc1_Amt As Double
        Dim Item_Disc_Amt As Double
        Dim Cash_Disc2_Perc As Double
        Dim Cash_Disc2_Amt As Double
        Dim Bill_Exch_Amt As Double
        Dim Bill_Vat_Amt As Double
        Dim Bill_OthCess_Amt As Double
        Dim Bill_Serv_Amt As Double
        Dim Bill_TCS_Amt As Double
        Dim Bill_Packing_Amt As Double
        Dim Bill_Freight_Amt As Double
        Dim Bill_Price_DiffAmt As Double
        Dim Bill_Round_Off_Amt As Double
        Dim Bill_Redeem_Dis_Amt As Double
        ' Cash tendered and change returned. The Tender and Balance lines print only when the
        ' returned amount is non-zero.
        Dim Bill_Paym_Cash_Tender As Double
        Dim Bill_Paym_Cash_Return As Double

        ' Total quantity comes from the header's Bill_Total_Qty, not from summing the printed
        ' rows. A zero value hides the whole Qty/Items box.
        Dim Total_Qty As Double
        ' -99.99 never equals a real rate, so with grouping on, the first printed row always gets
        ' a "GST @" heading.
        Dim Prv_Vat_Perc As Double = -99.99

        ' Bill reference number shown in the header box. The barcode encodes Bill_No instead.
        Dim Str_Bill_Ref_No As String

        ' Left edge of every full-width line, fixed at 0. Sales_WinPrint_Job_01 sets
        ' OriginAtMargins, so 0 is the left margin.
        Dim Page_Margin As Int32 = 0
        ' Holds the most decimal places among printed rows, for the total quantity. Items with 0
        ' and 3 decimals make Total_Qty print with three decimals.
        Dim Max_StockDecimal As Int32 = 0
        ' Count of non-void rows. It also becomes the serial number written into each offers line,
        ' so serials follow row order, counting returns.
        Dim Tot_Items As Integer

        'Print Color 
        Dim pen As New Pen(Color.Gray, 1)

        ' Default family for every hard-coded font, and the fallback when an override leaves
        ' FontName empty.
        Dim sFont As String = "Times New Roman"
        ' Scratch values for the override blocks. Each block sets all of them before building its
        ' font, so no block relies on another block's values.
        Dim sFontName As String = sFont
        Dim sFontSize As Integer = 8
        Dim sFontBold As Boolean = False
        Dim gFontStyle As FontStyle

        Dim gStrFormat_Head_Near As StringFormat = New StringFormat() ' For Addresslines
        Dim gStrFormat_Head_Far As StringFormat = New StringFormat() ' For Time,Date
        Dim gStrFormat_Head_Center As StringFormat = New StringFormat() ' For Top Head and Tax
        Dim gStrFormat_Detail As StringFormat = New StringFormat()

        ' Rectangle for single boxes in the header, totals and footer sections, rebuilt before
        ' each use. Several frames use its Top as the start of a framed block.
        Dim gRect_Temp As New Rectangle
        ' Frame rectangle. It first frames the item body, from under the column headings to the
        ' last amount cell, and is then reused for the two payment frames.
        Dim gRect_Body_Rect As New Rectangle
        ' Description column box. After each item it marks that item's last drawn line, which is
        ' where the next item, group heading or sub-line begins.
        Dim gRect_Item As New Rectangle
        ' Numeric column boxes, rebuilt for each item from the same percentage split as the
        ' headings. They are then reused as generic boxes by the Return, tax summary, loyalty,
        ' offers, delivery and pass-list sections.
        Dim gRect_Qty As New Rectangle
        Dim gRect_Rate As New Rectangle
        Dim gRect_Mrp As New Rectangle
        Dim gRect_Amt As New Rectangle
        ' Boxes for the GSTin and phone text. Both default to the same full-width line and are
        ' replaced only by their Print 1 overrides.
        Dim gRect_Print_GSTin As New Rectangle
        Dim gRect_Print_CompPhone As New Rectangle

        ' Fonts for GSTin, phone, and the bill number, date, time, cashier and counter values.
        ' Each starts as the current Cur_Font and is replaced only when its setting has Print
        ' equal to 1.
        Dim gFont_Print_GSTin As Font
        Dim gFont_Print_CompPhone As Font
        Dim gFont_Print_CtrBillNo As Font
        Dim gFont_Print_BillDate As Font
        Dim gFont_Print_BillTime As Font
        Dim gFont_Print_Cashier As Font
        Dim gFont_Print_Counter As Font
        ' Item column fonts. They start as 8pt regular before the row loop and change only through
        ' the Print_Item_ overrides, which are applied the same way on every row.
        Dim gFont_Print_Language_Desc As Font
        Dim gFont_Print_Language_Rate As Font
        Dim gFont_Print_Language_Mrp As Font
        Dim gFont_Print_Language_Qty As Font
        Dim gFont_Print_Language_Amt As Font

        ' Every format also centres text vertically, so a box taller than the text leaves equal
        ' space above and below.
        gStrFormat_Head_Near.Alignment = StringAlignment.Near
        gStrFormat_Head_Near.LineAlignment = StringAlignment.Center
        gStrFormat_Head_Far.Alignment = StringAlignment.Far
        gStrFormat_Head_Far.LineAlignment = StringAlignment.Center
        gStrFormat_Head_Center.Alignment = StringAlignment.Center
        gStrFormat_Head_Center.LineAlignment = StringAlignment.Center

        ' Everything down to the end of the page sits in one Try. An exception anywhere skips the
        ' rest of the receipt and leaves PC_Height at whatever value it had before this call.
        Try
            ' Monitor log entries bracket the heading, detail, total, tender, tax summary,
            ' customer and message stages, timestamped to the minute.
            If Monitor_Log Then MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Heading Started ...")
            ' The page is cleared to white before anything else so later fills and text sit on a
            ' known background.
            Fill_Printpage_White(sender, e)

            If Not Sales_Print_Ini.Image = String.Empty Then
                Dim CompImg As Image
                ' The image is loaded from disk on every print. A missing or unreadable file
                ' throws, and the Catch then ends the page at this point.
                CompImg = Image.FromFile(Sales_Print_Ini.Image)
                ' A zero width stretches the image to the right edge from Image_Left; a zero
                ' height becomes 50. Example: Line_Width 280 and Image_Left 20 give 260 by 50.
                gRect_Temp = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, Line_Width - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                ' DrawImage scales the picture to fill the rectangle exactly, so a width and
                ' height that differ from the image's proportions stretch it.
                e.Graphics.DrawImage(CompImg, gRect_Temp)
                ' The logo does not move CurY. The header boxes that follow are placed by their
                ' own Top settings, so the logo can sit under or beside them.
                CompImg.Dispose()
            End If

            Company_Name = ""
            ' The title always sits at the top (CurY 0) in 8pt underline. It is not placed by any
            ' Sales_Print_Ini setting.
            If Trim(Prop_CompTitle) <> String.Empty Then
                ' The title comes from Prop_CompTitle. A blank or all-space title draws nothing
                ' and leaves no gap, because CurY is not advanced here.
                Company_Name = Prop_CompTitle
                Cur_Font = New System.Drawing.Font(sFont, 8, FontStyle.Underline)
                ' The title box is one 15-unit line at CurY 0, so a company name whose Top is
                ' below 15 overlaps it.
                gRect_Temp = New Rectangle(0, CurY, Line_Width, Item_Line_Height)
                e.Graphics.DrawString(Company_Name, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Center)
            End If

            Company_Name = ""

            ' The company name is drawn even when Prop_CompName is empty. Only a -999 top turns it
            ' off.
            Company_Name = Prop_CompName
            ' A top of -999 hides the company name by drawing an empty string. The font and box
            ' are still built.
            If Sales_Print_Ini.CompName_Top = -999 Then
                Company_Name = ""
            End If

            ' A non-zero CompName_Font_Bold keeps the bold font, and 0 replaces it with regular.
            ' The size is used as given with no fallback, so it must be above 0 for the Font
            ' constructor, or the page ends in the Catch.
            Cur_Font = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then
                Cur_Font = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            End If
            ' A zero width is replaced by the rest of the line on each call, without changing
            ' Sales_Print_Ini. Example: Line_Width 280 and CompName_Left 10 give 270.
            Dim CompName_Width As Integer = Sales_Print_Ini.CompName_Width
            If CompName_Width = 0 Then CompName_Width = Line_Width - Sales_Print_Ini.CompName_Left
            ' Left, Top and Height are absolute page positions taken from Sales_Print_Ini. They do
            ' not depend on CurY or on the title.
            gRect_Temp = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, CompName_Width, Sales_Print_Ini.CompName_Height)
            ' Only the first letter of the alignment setting counts, in any case. L is near, R is
            ' far, and anything else, including blank, is centred. The same rule applies to every
            ' alignment setting below.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Company_Name, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Company_Name, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Far)
            Else
                e.Graphics.DrawString(Company_Name, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Center)
            End If

            Company_Name = ""
            'TagLine
            If Trim(Prop_CompTagLine) <> String.Empty Then
                ' The whole tag line, box included, is skipped when Prop_CompTagLine is blank.
                Company_Name = Prop_CompTagLine

                ' A top of -999 hides the tag line the same way as the company name.
                If Sales_Print_Ini.CompTagLine_Top = -999 Then
                    Company_Name = ""
                End If

                ' The tag line is bold unless CompTagLine_Font_Bold is 0, the same rule as the
                ' company name.
                Cur_Font = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Bold)
                If Sales_Print_Ini.CompTagLine_Font_Bold = 0 Then
                    Cur_Font = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Regular)
                End If
                ' A zero width is filled in on each call, as for the company name.
                Dim CompTagLine_Width As Integer = Sales_Print_Ini.CompTagLine_Width
                If CompTagLine_Width = 0 Then CompTagLine_Width = Line_Width - Sales_Print_Ini.CompTagLine_Left
                ' The tag line box is placed from its own Left, Top and Height settings,
                ' independent of the company name box.
                gRect_Temp = New Rectangle(Sales_Print_Ini.CompTagLine_Left, Sales_Print_Ini.CompTagLine_Top, CompTagLine_Width, Sales_Print_Ini.CompTagLine_Height)
                If Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(Company_Name, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)
                ElseIf Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(Company_Name, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Far)
                Else
                    e.Graphics.DrawString(Company_Name, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Center)
                End If
            End If

            'Addr1
            Cur_Font = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then
                Cur_Font = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            End If
            Company_Name = Prop_CompAddr
            Dim CompAddr1_Width As Integer = Sales_Print_Ini.CompAddr1_Width
            If CompAddr1_Width = 0 Then CompAddr1_Width = Line_Width - Sales_Print_Ini.CompAddr1_Left
            ' Like the other header boxes, address 1 sits at its configured Top whatever CurY
            ' holds.
            gRect_Temp = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Company_Name, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Company_Name, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Far)
            Else
                e.Graphics.DrawString(Company_Name, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Center)
            End If

            'Addr2
            Cur_Font = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then
                Cur_Font = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            End If
            ' Place, city and PIN are joined with single spaces, so an empty part leaves a doubled
            ' or trailing space.
            Company_Name = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            Dim CompAddr2_Width As Integer = Sales_Print_Ini.CompAddr2_Width
            If CompAddr2_Width = 0 Then CompAddr2_Width = Line_Width - Sales_Print_Ini.CompAddr2_Left
            ' This box's Top becomes the base of CurY for everything below. CompAddr2_Top
            ' therefore decides where the fssai or GSTin line and all later sections begin, and
            ' moving address 2 moves the whole bill body.
            gRect_Temp = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Company_Name, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Company_Name, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Far)
            Else
                e.Graphics.DrawString(Company_Name, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Center)
            End If

            ' Resets the left edge to 0 before the running layout starts.
            Page_Margin = 0

            ' CurY continues from the top of the address-2 box, not its bottom. Each following
            ' line adds Item_Line_Height before it is drawn.
            CurY = gRect_Temp.Y

            ' The fssai line appears only when the number is set, and then pushes everything below
            ' down one line.
            If Not Prop_CompFssai.Trim = "" Then
                ' The fssai line uses a fixed 10pt bold font, independent of Sales_Print_Ini.
                Cur_Font = New System.Drawing.Font(sFont, 10, FontStyle.Bold)
                Str_Heading = "fssai : " & Prop_CompFssai.Trim
                ' With address 2 at top 60, the fssai line sits at 75 and the GSTin line at 90.
                CurY = CurY + Item_Line_Height
                gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                e.Graphics.DrawString(Str_Heading, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Center)
            End If

            ' 8pt regular is the GSTin/phone default. It also stays in Cur_Font for the DUPLICATE
            ' line, because the overrides build separate fonts and never touch Cur_Font.
            Cur_Font = New System.Drawing.Font(sFont, 8, FontStyle.Regular)
            ' The GSTin text is blanked when there is no number or VAT details are off. Its box
            ' still takes a line.
            Str_Heading = "GSTin : " & Prop_CompTin.Trim
            ' An empty tax number or Prop_Print_Vat_Details being off blanks the text. Both checks
            ' run, so either one alone hides it.
            If Prop_CompTin.Trim = "" Then Str_Heading = ""
            If Not Prop_Print_Vat_Details Then Str_Heading = ""
            ' Without fssai and with address 2 at top 60, the GSTin line sits at 75.
            CurY = CurY + Item_Line_Height
            gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)

            ' Both lines share this one Font object until an override builds its own.
            gFont_Print_GSTin = Cur_Font
            gFont_Print_CompPhone = Cur_Font

            ' Inside this With block, members such as .Print, .Left and .FontName serve as indexes
            ' into the Sales_Print_Ini(...) and .Print_Head_ lookups. Each looked-up value is read
            ' through Val or compared as text.
            With Sales_Print_Ini
                gRect_Print_GSTin = gRect_Temp
                gRect_Print_CompPhone = gRect_Temp
                ' gStrFormat_Detail only points at one of the three shared StringFormat objects;
                ' nothing is copied. Setting Alignment or LineAlignment through gStrFormat_Detail
                ' would change that shared format for every later DrawString that uses it. The
                ' format created where gStrFormat_Detail is declared is never used once this line
                ' runs.
                gStrFormat_Detail = gStrFormat_Head_Near

                ' When the Print value read here is 1, the GSTin line takes its own box, font and
                ' alignment from these settings. An empty font name falls back to sFont, and a
                ' size of 0 or less falls back to 8. Any non-zero FontBold means bold.
                If Val(Sales_Print_Ini(.Print)) = 1 Then
                    ' Val then CInt turns each stored value into whole units. A missing or
                    ' non-numeric value becomes 0, giving a box with zero size or position for
                    ' that part.
                    gRect_Print_GSTin = New Rectangle(CInt(Val(Sales_Print_Ini(.Left))), CInt(Val(Sales_Print_Ini(.Top))), CInt(Val(Sales_Print_Ini(.Width))), CInt(Val(Sales_Print_Ini(.Height))))
                    sFontName = Sales_Print_Ini(.FontName)
                    If sFontName = String.Empty Then sFontName = sFont
                    sFontSize = CInt(Val(Sales_Print_Ini(.FontSize)))
                    If Not (sFontSize > 0) Then sFontSize = 8
                    sFontBold = Not (Val(Sales_Print_Ini(.FontBold)) = 0)
                    gFontStyle = FontStyle.Regular
                    If sFontBold = True Then gFontStyle = FontStyle.Bold
                    gFont_Print_GSTin = New Font(sFontName, sFontSize, gFontStyle)

                    If Mid(Sales_Print_Ini(.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        gStrFormat_Detail = gStrFormat_Head_Near
                    ElseIf Mid(Sales_Print_Ini(.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        gStrFormat_Detail = gStrFormat_Head_Far
                    Else
                        gStrFormat_Detail = gStrFormat_Head_Center
                    End If
                End If

                ' With no override, GSTin is left-aligned in the full-width line, and phone uses
                ' the same line from the right.
                e.Graphics.DrawString(Str_Heading, gFont_Print_GSTin, Brushes.Black, gRect_Print_GSTin, gStrFormat_Detail)

                ' Phone text is "Ph " plus the trimmed number, and blank when the number is empty.
                ' Unlike GSTin, it ignores Prop_Print_Vat_Details.
                Str_Heading = "Ph " & Prop_CompPhone.Trim
                If Prop_CompPhone.Trim = "" Then Str_Heading = ""
                ' Phone defaults to right alignment in the same box as GSTin, so the two share one
                ' line: GSTin on the left, phone on the right.
                gStrFormat_Detail = gStrFormat_Head_Far
                ' The phone override reads .Print_Head_Phone with the same index names and
                ' fallbacks as GSTin: font sFont, size 8, and bold for any non-zero FontBold.
                If Val(.Print_Head_Phone(.Print)) = 1 Then
                    gRect_Print_CompPhone = New Rectangle(CInt(Val(.Print_Head_Phone(.Left))), CInt(Val(.Print_Head_Phone(.Top))), CInt(Val(.Print_Head_Phone(.Width))), CInt(Val(.Print_Head_Phone(.Height))))
                    sFontName = .Print_Head_Phone(.FontName)
                    If sFontName = String.Empty Then sFontName = sFont
                    sFontSize = CInt(Val(.Print_Head_Phone(.FontSize)))
                    If Not (sFontSize > 0) Then sFontSize = 8
                    sFontBold = Not (Val(.Print_Head_Phone(.FontBold)) = 0)
                    gFontStyle = FontStyle.Regular
                    If sFontBold = True Then gFontStyle = FontStyle.Bold
                    gFont_Print_CompPhone = New Font(sFontName, sFontSize, gFontStyle)

                    If Mid(.Print_Head_Phone(.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        gStrFormat_Detail = gStrFormat_Head_Near
                    ElseIf Mid(.Print_Head_Phone(.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        gStrFormat_Detail = gStrFormat_Head_Far
                    Else
                        gStrFormat_Detail = gStrFormat_Head_Center
                    End If
                End If

                e.Graphics.DrawString(Str_Heading, gFont_Print_CompPhone, Brushes.Black, gRect_Print_CompPhone, gStrFormat_Detail)

                ' With either line custom-placed, CurY goes to the lower of the two box bottoms.
                ' Example: GSTin at 60+15 and phone at 60+20 give CurY 80. Otherwise CurY moves
                ' down one line.
                If Val(Sales_Print_Ini(.Print)) = 1 Or Val(.Print_Head_Phone(.Print)) = 1 Then
                    CurY = gRect_Print_GSTin.Top + gRect_Print_GSTin.Height
                    If CurY < gRect_Print_CompPhone.Top + gRect_Print_CompPhone.Height Then CurY = gRect_Print_CompPhone.Top + gRect_Print_CompPhone.Height
                Else
                    ' Without overrides, CurY moves to the bottom of the shared GSTin/phone line,
                    ' where the rule is drawn.
                    CurY = CurY + Item_Line_Height
                End If
            End With

            ' A solid grey rule runs across the full width at the bottom of the GSTin/phone line.
            e.Graphics.DrawLine(Pens.Gray, Page_Margin, CurY, Line_Width, CurY)

            ' DUPLICATE is added only when Prop_Duplicate is True. It takes one 15-unit line,
            ' centred below the rule, and pushes the band down by that line.
            If Prop_Duplicate = True Then
                Str_Heading = "DUPLICATE"

                CurY = CurY + Item_Line_Height
                gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                e.Graphics.DrawString(Str_Heading, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Center)

            End If

            ' From here the band, bill number and date rows are 20 high.
            Item_Line_Height = 20

            Cur_Font = New System.Drawing.Font(sFont, 8, FontStyle.Bold)
            ' Every header value reads Dv_Head row 0, so Dv_Head must hold the bill's header row
            ' before printing starts.
            If Trim(Dv_Head.Item(0).Item("Bill_Paym_Type").ToString & "") = "SP" Then
                Str_Heading = "SPLIT BILL"
            ElseIf Trim(Dv_Head.Item(0).Item("Bill_Paym_Type").ToString & "") = "CA" Then
                Str_Heading = "CASH BILL"
            ElseIf Trim(Dv_Head.Item(0).Item("Bill_Paym_Type").ToString & "") = "CC" Then
                Str_Heading = "CARD BILL"
            ElseIf Trim(Dv_Head.Item(0).Item("Bill_Paym_Type").ToString & "") = "WL" Then
                Str_Heading = "WALLET BILL"
            Else
                Str_Heading = "CREDIT BILL"
            End If
            If Sales_Print_Ini.Print_Tender_Dtl = False Then Str_Heading = "BILL"
            Str_Heading = "TAX INVOICE"
            CurY = CurY + Item_Line_Height
            ' The bill-type band is the left 35% of the line: 98 wide at Line_Width 280.
            gRect_Temp = New Rectangle(Page_Margin, CurY, CInt(Line_Width * 0.35), Item_Line_Height)
            ' This pen is shared by all later fills and borders. Each block sets its colour, and
            ' where it matters its dash style, before use, and the setting carries into later
            ' blocks that do not reset it.
            pen.DashStyle = Drawing2D.DashStyle.Solid
            pen.Color = Color.Black
            ' FillRectangle uses the pen's brush, so the colour set on pen just before each fill
            ' decides the shade. The white text only reads on the black fill made here.
            e.Graphics.FillRectangle(pen.Brush, gRect_Temp)
            e.Graphics.DrawString(Str_Heading, Cur_Font, Brushes.White, gRect_Temp, gStrFormat_Head_Center)

            'Bill No, Date, Time, Cashier, Counter
            Str_Bill_Ref_No = Trim((Dv_Head.Item(0).Item("Bill_Ref_No").ToString()))
            Str_Heading = Str_Bill_Ref_No.Trim

            ' 8pt regular is used for the labels and as the default value font in the bill-number
            ' and date/time rows.
            Cur_Font = New System.Drawing.Font(sFont, 8, FontStyle.Regular)
            ' The bill number box is the right 35%: at Line_Width 280 it starts at 182 and is 98
            ' wide.
            gRect_Temp = New Rectangle(CInt(Line_Width - Line_Width * 0.35), CurY, CInt(Line_Width * 0.35), Item_Line_Height)
            ' Grey border for the bill-number value box.
            pen.Color = Color.Gray
            With Sales_Print_Ini
                ' The bill-number override changes only the font. The box keeps its computed
                ' position in the right 35%.
                gFont_Print_CtrBillNo = Cur_Font
                If Val(.Print_Head_BillNo(.Print)) = 1 Then
                    sFontName = .Print_Head_BillNo(.FontName)
                    If sFontName = String.Empty Then sFontName = sFont
                    sFontSize = CInt(Val(.Print_Head_BillNo(.FontSize)))
                    If Not (sFontSize > 0) Then sFontSize = 8
                    sFontBold = Not (Val(.Print_Head_BillNo(.FontBold)) = 0)
                    gFontStyle = FontStyle.Regular
                    If sFontBold = True Then gFontStyle = FontStyle.Bold
                    gFont_Print_CtrBillNo = New Font(sFontName, sFontSize, gFontStyle)
                End If
                ' The counter/bill-number setting is checked after the bill-number one, so when
                ' both are on, its font and its Ctr_Code/Bill_Ref_No text are used.
                If Val(.Print_Head_CtrBillNo(.Print)) = 1 Then
                    ' The counter code and reference number are joined with "/". For example,
                    ' counter C1 and bill 1024 give "C1/1024".
                    Str_Heading = Trim(Dv_Head.Item(0).Item("Ctr_Code").ToString()) & "/" & Trim((Dv_Head.Item(0).Item("Bill_Ref_No").ToString()))
                    sFontName = .Print_Head_CtrBillNo(.FontName)
                    If sFontName = String.Empty Then sFontName = sFont
                    sFontSize = CInt(Val(.Print_Head_CtrBillNo(.FontSize)))
                    If Not (sFontSize > 0) Then sFontSize = 8
                    sFontBold = Not (Val(.Print_Head_CtrBillNo(.FontBold)) = 0)
                    gFontStyle = FontStyle.Regular
                    If sFontBold = True Then gFontStyle = FontStyle.Bold
                    gFont_Print_CtrBillNo = New Font(sFontName, sFontSize, gFontStyle)
                End If
            End With
            ' Draws the grey outline first, then the centred bill-number text inside it.
            e.Graphics.DrawRectangle(pen, gRect_Temp)
            e.Graphics.DrawString(Str_Heading, gFont_Print_CtrBillNo, Brushes.Black, gRect_Temp, gStrFormat_Head_Center)

            Str_Heading = "Bill No"
            ' The "Bill No" label fills the 30% just left of the number box and is right-aligned
            ' against it: 98 to 182 at width 280.
            gRect_Temp = New Rectangle(CInt(gRect_Temp.Left - Line_Width * 0.3), CurY, CInt(Line_Width * 0.3), Item_Line_Height)
            ' The "Bill No" label uses Cur_Font (8pt regular), never the bill-number override
            ' font.
            e.Graphics.DrawString(Str_Heading, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Far)

            ' The next rows start 5 units below the band. A band at 100 with height 20 gives 125.
            CurY = gRect_Temp.Top + gRect_Temp.Height + 5

            Str_Heading = "Date"
            ' The date/time and cashier/counter rows are split 21%, 30%, 23% and 26%, which fills
            ' the line. At 280 the widths are 59, 84, 64 and 73, summing to 280. Labels get a
            ' light grey fill and values a grey border.
            gRect_Temp = New Rectangle(Page_Margin, CurY, CInt(Line_Width * 0.21), Item_Line_Height)
            ' The light-grey fill goes first and the black border second, so the border is drawn
            ' over the fill's edge.
            pen.Color = Color.LightGray
            e.Graphics.FillRectangle(pen.Brush, gRect_Temp)
            pen.Color = Color.Black
            e.Graphics.DrawRectangle(pen, gRect_Temp)
            e.Graphics.DrawString(Str_Heading, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)

            ' Format with "dd/MM/yyyy" fixes day/month/year order with a four-digit year, whatever
            ' the machine's date settings.
            Str_Heading = Format((Dv_Head.Item(0).Item("Bill_Date")), "dd/MM/yyyy")

            ' Each value box starts at the previous box's right edge. At 280 the date value spans
            ' 59 to 143.
            gRect_Temp = New Rectangle(gRect_Temp.Left + gRect_Temp.Width, CurY, CInt(Line_Width * 0.3), Item_Line_Height)
            pen.Color = Color.Gray
            With Sales_Print_Ini
                gFont_Print_BillDate = Cur_Font
                ' The date override changes only the font, like the bill number.
                If Val(.Print_Head_BillDate(.Print)) = 1 Then
                    sFontName = .Print_Head_BillDate(.FontName)
                    If sFontName = String.Empty Then sFontName = sFont
                    sFontSize = CInt(Val(.Print_Head_BillDate(.FontSize)))
                    If Not (sFontSize > 0) Then sFontSize = 8
                    sFontBold = Not (Val(.Print_Head_BillDate(.FontBold)) = 0)
                    gFontStyle = FontStyle.Regular
                    If sFontBold = True Then gFontStyle = FontStyle.Bold
                    gFont_Print_BillDate = New Font(sFontName, sFontSize, gFontStyle)
                End If
            End With
            e.Graphics.DrawRectangle(pen, gRect_Temp)
            e.Graphics.DrawString(Str_Heading, gFont_Print_BillDate, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)

            Str_Heading = "Time"
            ' At 280 the Time label spans 143 to 207 and its value 207 to 280.
            gRect_Temp = New Rectangle(gRect_Temp.Left + gRect_Temp.Width, CurY, CInt(Line_Width * 0.23), Item_Line_Height)
            pen.Color = Color.LightGray
            e.Graphics.FillRectangle(pen.Brush, gRect_Temp)
            pen.Color = Color.Black
            e.Graphics.DrawRectangle(pen, gRect_Temp)
            e.Graphics.DrawString(Str_Heading, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)

            ' "hh" with "tt" gives 12-hour time with AM/PM.
            Str_Heading = Format((Dv_Head.Item(0).Item("Bill_Time")), "hh:mm:ss tt")

            gRect_Temp = New Rectangle(gRect_Temp.Left + gRect_Temp.Width, CurY, CInt(Line_Width * 0.26), Item_Line_Height)
            pen.Color = Color.Gray
            With Sales_Print_Ini
                gFont_Print_BillTime = Cur_Font
                If Val(.Print_Head_BillTime(.Print)) = 1 Then
                    sFontName = .Print_Head_BillTime(.FontName)
                    If sFontName = String.Empty Then sFontName = sFont
                    sFontSize = CInt(Val(.Print_Head_BillTime(.FontSize)))
                    If Not (sFontSize > 0) Then sFontSize = 8
                    sFontBold = Not (Val(.Print_Head_BillTime(.FontBold)) = 0)
                    gFontStyle = FontStyle.Regular
                    If sFontBold = True Then gFontStyle = FontStyle.Bold
                    gFont_Print_BillTime = New Font(sFontName, sFontSize, gFontStyle)
                End If
            End With
            e.Graphics.DrawRectangle(pen, gRect_Temp)
            e.Graphics.DrawString(Str_Heading, gFont_Print_BillTime, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)

            ' The cashier row sits directly below the date row with no gap: date row at 125,
            ' cashier row at 145.
            CurY = gRect_Temp.Top + gRect_Temp.Height
            Str_Heading = "Cashier"
            gRect_Temp = New Rectangle(Page_Margin, CurY, CInt(Line_Width * 0.21), Item_Line_Height)
            pen.Color = Color.LightGray
            e.Graphics.FillRectangle(pen.Brush, gRect_Temp)
            pen.Color = Color.Black
            e.Graphics.DrawRectangle(pen, gRect_Temp)
            e.Graphics.DrawString(Str_Heading, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)

            ' The cashier shown comes from Login_Id, not from the bill row.
            Str_Heading = Login_Id
            ' The cashier value box is 30% wide and lines up under the date value box.
            gRect_Temp = New Rectangle(gRect_Temp.Left + gRect_Temp.Width, CurY, CInt(Line_Width * 0.3), Item_Line_Height)
            pen.Color = Color.Gray
            With Sales_Print_Ini
                gFont_Print_Cashier = Cur_Font
                If Val(.Print_Head_Cashier(.Print)) = 1 Then
                    sFontName = .Print_Head_Cashier(.FontName)
                    If sFontName = String.Empty Then sFontName = sFont
                    sFontSize = CInt(Val(.Print_Head_Cashier(.FontSize)))
                    If Not (sFontSize > 0) Then sFontSize = 8
                    sFontBold = Not (Val(.Print_Head_Cashier(.FontBold)) = 0)
                    gFontStyle = FontStyle.Regular
                    If sFontBold = True Then gFontStyle = FontStyle.Bold
                    gFont_Print_Cashier = New Font(sFontName, sFontSize, gFontStyle)
                End If
            End With
            e.Graphics.DrawRectangle(pen, gRect_Temp)
            e.Graphics.DrawString(Str_Heading, gFont_Print_Cashier, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)

            Str_Heading = "Counter"
            gRect_Temp = New Rectangle(gRect_Temp.Left + gRect_Temp.Width, CurY, CInt(Line_Width * 0.23), Item_Line_Height)
            pen.Color = Color.LightGray
            e.Graphics.FillRectangle(pen.Brush, gRect_Temp)
            pen.Color = Color.Black
            e.Graphics.DrawRectangle(pen, gRect_Temp)
            e.Graphics.DrawString(Str_Heading, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)

            ' The counter value is the trimmed Ctr_Code from the bill header.
            Str_Heading = Trim(Dv_Head.Item(0).Item("Ctr_Code").ToString())
            gRect_Temp = New Rectangle(gRect_Temp.Left + gRect_Temp.Width, CurY, CInt(Line_Width * 0.26), Item_Line_Height)
            pen.Color = Color.Gray
            With Sales_Print_Ini
                gFont_Print_Counter = Cur_Font
                If Val(.Print_Head_Counter(.Print)) = 1 Then
                    sFontName = .Print_Head_Counter(.FontName)
                    If sFontName = String.Empty Then sFontName = sFont
                    sFontSize = CInt(Val(.Print_Head_Counter(.FontSize)))
                    If Not (sFontSize > 0) Then sFontSize = 8
                    sFontBold = Not (Val(.Print_Head_Counter(.FontBold)) = 0)
                    gFontStyle = FontStyle.Regular
                    If sFontBold = True Then gFontStyle = FontStyle.Bold
                    gFont_Print_Counter = New Font(sFontName, sFontSize, gFontStyle)
                End If
            End With
            e.Graphics.DrawRectangle(pen, gRect_Temp)
            e.Graphics.DrawString(Str_Heading, gFont_Print_Counter, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)

            ' A 10-unit gap separates the info rows from the column-heading band. A cashier row at
            ' 145 with height 20 gives 175.
            CurY = gRect_Temp.Top + gRect_Temp.Height + 10

            'Taking more height for Hsn-Tax
            gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
            ' With HSN mode the header band is two lines high: "Description" on the first line,
            ' and the HSN, tax and numeric column headings on the second.
            If Val(Config_Var_Print_Hsn_Tax_Value) = 1 Then gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height * 2)
            ' A light-grey fill with a grey border sits behind the column headings. In HSN mode it
            ' spans two 20-unit lines.
            pen.Color = Color.LightGray
            e.Graphics.FillRectangle(pen.Brush, gRect_Temp)
            pen.Color = Color.Gray
            e.Graphics.DrawRectangle(pen, gRect_Temp)

            ' Column headings use 9pt bold.
            Cur_Font = New Font(sFont, 9, FontStyle.Bold)

            If Monitor_Log = True Then
                MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Heading Completed")
                MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Detail Started ...")
            End If

            'Bill Detail

            If Val(Config_Var_Print_Hsn_Tax_Value) = 1 Then
                ' In HSN mode, "Description" takes the first band line and CurY moves to the
                ' second line, where the numeric headings go.
                gRect_Item = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                e.Graphics.DrawString("Description", Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                CurY = gRect_Item.Top + gRect_Item.Height
            End If

            ' The column split depends on the MRP and rate settings, and each split fills the
            ' line: 43/14/14/12/17 with both columns, 60/20/20 with neither, and 50/17/13/20 with
            ' only one. Any other values fall to the rate-only split. An unused column rectangle
            ' is never drawn.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                ' At Line_Width 280 the widths are 120, 39, 39, 34 and 48, so MRP starts at 120,
                ' Rate at 159, Qty at 198 and Amt at 232.
                gRect_Item = New Rectangle(Page_Margin, CurY, CInt(Line_Width * 0.43), Item_Line_Height)
                gRect_Mrp = New Rectangle(gRect_Item.Left + gRect_Item.Width, gRect_Item.Top, CInt(Line_Width * 0.14), Item_Line_Height)
                gRect_Rate = New Rectangle(gRect_Mrp.Left + gRect_Mrp.Width, gRect_Mrp.Top, CInt(Line_Width * 0.14), Item_Line_Height)
                gRect_Qty = New Rectangle(gRect_Rate.Left + gRect_Rate.Width, gRect_Rate.Top, CInt(Line_Width * 0.12), Item_Line_Height)
                gRect_Amt = New Rectangle(gRect_Qty.Left + gRect_Qty.Width, gRect_Qty.Top, CInt(Line_Width * 0.17), Item_Line_Height)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                ' At 280 this gives description 168, quantity 56 and amount 56.
                gRect_Item = New Rectangle(Page_Margin, CurY, CInt(Line_Width * 0.6), Item_Line_Height)
                gRect_Qty = New Rectangle(gRect_Item.Left + gRect_Item.Width, gRect_Item.Top, CInt(Line_Width * 0.2), Item_Line_Height)
                gRect_Amt = New Rectangle(gRect_Qty.Left + gRect_Qty.Width, gRect_Qty.Top, CInt(Line_Width * 0.2), Item_Line_Height)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                ' At 280 this gives description 140, MRP 48, quantity 36 and amount 56, ending at
                ' 280.
                gRect_Item = New Rectangle(Page_Margin, CurY, CInt(Line_Width * 0.5), Item_Line_Height)
                gRect_Mrp = New Rectangle(gRect_Item.Left + gRect_Item.Width, gRect_Item.Top, CInt(Line_Width * 0.17), Item_Line_Height)
                gRect_Qty = New Rectangle(gRect_Mrp.Left + gRect_Mrp.Width, gRect_Mrp.Top, CInt(Line_Width * 0.13), Item_Line_Height)
                gRect_Amt = New Rectangle(gRect_Qty.Left + gRect_Qty.Width, gRect_Qty.Top, CInt(Line_Width * 0.2), Item_Line_Height)
            Else
                ' Same widths as the MRP-only split, with Rate in the second column. This branch
                ' also covers any setting values other than 0 and 1.
                gRect_Item = New Rectangle(Page_Margin, CurY, CInt(Line_Width * 0.5), Item_Line_Height)
                gRect_Rate = New Rectangle(gRect_Item.Left + gRect_Item.Width, gRect_Item.Top, CInt(Line_Width * 0.17), Item_Line_Height)
                gRect_Qty = New Rectangle(gRect_Rate.Left + gRect_Rate.Width, gRect_Rate.Top, CInt(Line_Width * 0.13), Item_Line_Height)
                gRect_Amt = New Rectangle(gRect_Qty.Left + gRect_Qty.Width, gRect_Qty.Top, CInt(Line_Width * 0.2), Item_Line_Height)
            End If

            ' Column overrides replace only Left and Width here; the header keeps CurY as top and
            ' the header line height.
            With Sales_Print_Ini

                'Description print
                If Val(.Print_Item_Desc(.Print)) = 1 Then
                    ' Override Left and Width are absolute page units and replace the percentage
                    ' split only for that column. The other columns keep their split, so an
                    ' override can overlap them.
                    gRect_Item = New Rectangle(CInt(Val(.Print_Item_Desc(.Left))), CurY, CInt(Val(.Print_Item_Desc(.Width))), Item_Line_Height)
                End If

                'Rate print
                If Val(.Print_Item_Rate(.Print)) = 1 Then
                    gRect_Rate = New Rectangle(CInt(Val(.Print_Item_Rate(.Left))), CurY, CInt(Val(.Print_Item_Rate(.Width))), Item_Line_Height)
                End If

                'Mrp print
                If Val(.Print_Item_MRP(.Print)) = 1 Then
                    gRect_Mrp = New Rectangle(CInt(Val(.Print_Item_MRP(.Left))), CurY, CInt(Val(.Print_Item_MRP(.Width))), Item_Line_Height)
                End If

                'Qty print
                If Val(.Print_Item_Qty(.Print)) = 1 Then
                    gRect_Qty = New Rectangle(CInt(Val(.Print_Item_Qty(.Left))), CurY, CInt(Val(.Print_Item_Qty(.Width))), Item_Line_Height)
                End If

                'Amt print
                If Val(.Print_Item_Amt(.Print)) = 1 Then
                    gRect_Amt = New Rectangle(CInt(Val(.Print_Item_Amt(.Left))), CurY, CInt(Val(.Print_Item_Amt(.Width))), Item_Line_Height)
                End If

            End With

            ' In HSN mode the description column carries the HSN code on the left and the tax % on
            ' the right. Tax % is left out when grouping by tax, because the group headings show
            ' the rate.
            If Val(Config_Var_Print_Hsn_Tax_Value) = 1 Then
                ' "Hsn Code" and "Tax %" share the description box from opposite ends.
                e.Graphics.DrawString("Hsn Code", Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                If Val(Config_Var_Print_GroupTax_Value) = 0 Then
                    e.Graphics.DrawString("Tax %", Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Far)
                End If
            Else
                e.Graphics.DrawString("Description", Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Near)
            End If
            ' The Rate and MRP headings appear only with their settings on, matching the body
            ' columns.
            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then e.Graphics.DrawString("Rate", Cur_Font, Brushes.Black, gRect_Rate, gStrFormat_Head_Far)
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString("MRP", Cur_Font, Brushes.Black, gRect_Mrp, gStrFormat_Head_Far)

            e.Graphics.DrawString("Qty", Cur_Font, Brushes.Black, gRect_Qty, gStrFormat_Head_Far)

            e.Graphics.DrawString("Amt", Cur_Font, Brushes.Black, gRect_Amt, gStrFormat_Head_Far)

            'Body Align and Margins
            gRect_Body_Rect = New Rectangle(gRect_Item.Left, gRect_Item.Top + gRect_Item.Height, Line_Width, 0)

            ' Reset before the loop. Only non-void rows are counted.
            Tot_Items = 0

            'Bill Footer
            Bill_Basic_Amt = Val(Dv_Head.Item(0).Item("Bill_Basic_Amt").ToString & "")
            ' Val on ToString & "" reads DBNull or empty as 0 and stops at the first non-numeric
            ' character, so "12abc" reads as 12.
            Bill_Net_Amt = Val(Dv_Head.Item(0).Item("Bill_Net_Amt").ToString & "")
            Bill_Item_Disc = Val(Dv_Head.Item(0).Item("Bill_Item_Disc_Amt").ToString & "")
            Cash_Disc1_Perc = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc1_Perc").ToString & "")
            Cash_Disc1_Amt = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc1_Amt").ToString & "")
            ' Bill_Item_Disc2_Amt appears among the totals as "(-) I.Off Dis".
            Item_Disc_Amt = Val(Dv_Head.Item(0).Item("Bill_Item_Disc2_Amt").ToString & "")
            Cash_Disc2_Perc = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc2_Perc").ToString & "")
            Cash_Disc2_Amt = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc2_Amt").ToString & "")
            Bill_Exch_Amt = Val(Dv_Head.Item(0).Item("Bill_Exchange_amt").ToString & "")
            Bill_Vat_Amt = Val(Dv_Head.Item(0).Item("Bill_Vat_Amt").ToString & "")
            ' The other-cess total decides whether the tax summary shows a Cess column and
            ' vat-cess rates.
            Bill_OthCess_Amt = Val(Dv_Head.Item(0).Item("Bill_OthCess_Amt").ToString & "")
            Bill_Serv_Amt = Val(Dv_Head.Item(0).Item("Bill_Paym_SrvChrg_Amt").ToString & "")
            Bill_TCS_Amt = Val(Dv_Head.Item(0).Item("Bill_TCS_Amt").ToString & "")
            Bill_Packing_Amt = Val(Dv_Head.Item(0).Item("Bill_Packing_Amt").ToString & "")
            Bill_Freight_Amt = Val(Dv_Head.Item(0).Item("Bill_Freight_Amt").ToString & "")
            Bill_Price_DiffAmt = Val(Dv_Head.Item(0).Item("Bill_Price_DiffAmt").ToString & "")
            Bill_Round_Off_Amt = Val(Dv_Head.Item(0).Item("Bill_Round_Off_Amt").ToString & "")
            ' The redeem discount prints as "(-) Loya Dis".
            Bill_Redeem_Dis_Amt = Val(Dv_Head.Item(0).Item("Bill_Redeem_Dis_amt").ToString & "")
            Bill_Paym_Cash_Tender = Val(Dv_Head.Item(0).Item("Bill_Paym_Cash_Tender").ToString & "")
            Bill_Paym_Cash_Return = Val(Dv_Head.Item(0).Item("Bill_Paym_Cash_Return").ToString & "")

            Total_Qty = Val(Dv_Head.Item(0).Item("Bill_Total_Qty").ToString & "")

            'Bill Body Style
            Cur_Font = New System.Drawing.Font(sFont, 8, FontStyle.Regular)
            ' Item rows use the configured LineItemHeight rather than the header's 20.
            Item_Line_Height = Sales_Print_Ini.LineItemHeight

            ' Savings start with the bill's two cash discounts; per-item MRP savings and item
            ' discounts are added in the loop.
            Cust_Saved_Amt = Cash_Disc1_Amt + Cash_Disc2_Amt

            ' All five item-column fonts start as this 8pt regular font and change only through
            ' the Print_Item_ overrides.
            gFont_Print_Language_Desc = Cur_Font
            gFont_Print_Language_Rate = Cur_Font
            gFont_Print_Language_Mrp = Cur_Font
            gFont_Print_Language_Qty = Cur_Font
            gFont_Print_Language_Amt = Cur_Font

            ' Rows are read in Dv_Dtl's current order. That order decides both the printing order
            ' and how the tax-rate groups form.
            For idx = 0 To Dv_Dtl.Count - 1

                ' A heading prints whenever a row's rate differs from the last printed row's rate.
                ' Rows of one rate share a single heading only when they are adjacent in Dv_Dtl
                ' order; a rate that returns after another gets a second heading. Void rows print no
                ' heading and do not update Prv_Vat_Perc. Cur_Font is left at 8pt bold after the first
                ' heading, and item names and HSN codes use it from then on.
                If Val(Config_Var_Print_GroupTax_Value) = 1 And Val(Dv_Dtl.Item(idx).Item("Bill_Void_Qty").ToString & "") = 0 And Not (Val(Prv_Vat_Perc) = Val(Dv_Dtl.Item(idx).Item("Bill_Vat_Perc").ToString & "")) Then
                    ' The heading starts at the bottom of whatever gRect_Item last marked: the
                    ' column heading for the first group, otherwise the last line of the previous
                    ' item.
                    CurY = gRect_Item.Top + gRect_Item.Height
                    ' The heading box is two item lines tall and full width, so the next item
                    ' starts below it.
                    gRect_Item = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height * 2)
                    Cur_Font = New System.Drawing.Font(sFont, 9, FontStyle.Bold)
                    e.Graphics.DrawString("GST @ " & Format(Val(Dv_Dtl.Item(idx).Item("Bill_Vat_Perc").ToString & ""), Format_AmtWithPaise) & " %", Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Center)
                    ' 8pt bold stays in Cur_Font. HSN codes, tax rates and the sub-line fonts
                    ' built from Cur_Font are therefore bold after the first heading.
                    Cur_Font = New System.Drawing.Font(sFont, 8, FontStyle.Bold)
                End If

                ' Void rows (Bill_Void_Qty non-zero) are skipped completely: they are not counted,
                ' printed, grouped or summarised.
                If Val(Dv_Dtl.Item(idx).Item("Bill_Void_Qty").ToString & "") = 0 Then

                    ' Item code is read through Val, so a non-numeric code reads as 0 and is then
                    ' looked up as 0.
                    Item_Code = Val(Dv_Dtl.Item(idx).Item("Bill_Item_Code").ToString & "")
                    Item_Name = Trim((Dv_Dtl.Item(idx).Item("Bill_Item_Name").ToString & "")).ToUpper

                    ' All row amounts are read through Val, so DBNull values become 0 and the
                    ' related sub-lines are skipped.
                    Qty = Val(Dv_Dtl.Item(idx).Item("Bill_Qty").ToString & "")
                    FreeQty = Val(Dv_Dtl.Item(idx).Item("Bill_Free_Qty").ToString & "")
                    Selling = Val(Dv_Dtl.Item(idx).Item("Bill_Selling").ToString & "")
                    Mrp = Val(Dv_Dtl.Item(idx).Item("Bill_Mrp").ToString & "")
                    vDiscPerc = Val(Dv_Dtl.Item(idx).Item("Bill_Item_Disc_Perc").ToString & "")
                    vDiscAmt = Val(Dv_Dtl.Item(idx).Item("Bill_Item_Disc_Amt").ToString & "")
                    vDiscAmt2 = Val(Dv_Dtl.Item(idx).Item("Bill_Item_Disc2_Amt").ToString & "")
                    vDiscAmt3 = Val(Dv_Dtl.Item(idx).Item("Bill_Exchange_amt").ToString & "")
                    Basic = Val(Dv_Dtl.Item(idx).Item("Bill_Basic_Amt").ToString & "")
                    Item_End_Amt = Val(Dv_Dtl.Item(idx).Item("Bill_Net_Amt").ToString & "")
                    vatperc = Val(Dv_Dtl.Item(idx).Item("Bill_Vat_Perc").ToString & "")
                    vatAmt = Val(Dv_Dtl.Item(idx).Item("Bill_Vat_Amt").ToString & "")

                    Item_Group_Header = Trim((Dv_Dtl.Item(idx).Item("Bill_Cust_Offer").ToString & ""))
                    ' Updated only inside the non-void branch, so the next heading test compares
                    ' against the last row that printed or went to returns.
                    Prv_Vat_Perc = Val(Dv_Dtl.Item(idx).Item("Bill_Vat_Perc").ToString & "")

                    ' Find returns a negative index when the item is missing. The defaults then
                    ' stand: 0 decimals, no reminder, blank HSN and no short name.
                    Arr_Idx = Dv_Item.Find(Item_Code)
                    Stock_Decimal = 0
                    Is_Reminder = 0
                    Reminder_Qty = 0
                    HSN_Code = ""
                    Item_ShortName = String.Empty

                    ' When the item is found, master values override the defaults. Rows whose
                    ' Item_ID is "0" keep the bill name and get no regional short name.
                    If Not (Arr_Idx < 0) Then

                        ' Decimals, reminder flag and threshold pass through Val and then CInt, so
                        ' fractional values are rounded to whole numbers.
                        Stock_Decimal = CInt(Val(Dv_Item.Item(Arr_Idx).Item("item_decimal").ToString & ""))
                        Is_Reminder = CInt(Val(Dv_Item.Item(Arr_Idx).Item("item_is_remind").ToString & ""))
                        Reminder_Qty = CInt(Val(Dv_Item.Item(Arr_Idx).Item("item_remind_qty").ToString & ""))
                        HSN_Code = Trim((Dv_Item.Item(Arr_Idx).Item("Item_Gst_HSN").ToString & "")).ToUpper

                        ' An item with no name on the bill falls back to the master short name.
                        If Trim(Item_Name) = "" Then Item_Name = Trim(Dv_Item.Item(Arr_Idx).Item("item_Short_name").ToString & "").ToUpper

                        ' In HSN mode the master's full name replaces the bill name, except for
                        ' items whose Item_ID is "0".
                        If Not Trim(Dv_Item.Item(Arr_Idx).Item("Item_ID").ToString & "") = "0" And (Val(Config_Var_Print_Hsn_Tax_Value) = 1) Then Item_Name = Trim(Dv_Item.Item(Arr_Idx).Item("Item_Name").ToString & "").ToUpper
                        ' The short name is used only when a regional language is set, and
                        ' Prop_Regional_Langauge is then used as the font family for it.
                        If Not Trim(Dv_Item.Item(Arr_Idx).Item("Item_ID").ToString & "") = "0" And (Not Prop_Regional_Langauge = String.Empty) And (Not Trim(Dv_Item.Item(Arr_Idx).Item("item_lngShort_Name").ToString & "") = "") Then Item_ShortName = Trim(Dv_Item.Item(Arr_Idx).Item("item_lngShort_Name").ToString & "")
                    End If

                    ' Raising MRP to the selling price keeps the per-item saving (Mrp - Selling) *
                    ' Qty from going negative. Example: MRP 90 and selling 100 become MRP 100, so
                    ' the saving is 0 and MRP prints as 100.00.
                    If Mrp < Selling Then Mrp = Selling

                    ' The four serial fields are cleared for every row, so a previous row's values
                    ' never print on this one.
                    Serial = ""
                    ItemMfgID = ""
                    ItemMfgDate = ""
                    ItemBat = ""

                    ' Serial, battery, charger and serial-number lines are only looked up when
                    ' online. Offline, all four stay empty and no sub-lines print.
                    If Not Mod_WebService.ChkOffline() Then

                        ' Dv_Serial is searched by the row's Bill_Sno. As with Dv_Item, Find needs
                        ' the view sorted on that key.
                        Arr_Idx = Dv_Serial.Find(Val(Dv_Dtl.Item(idx).Item("Bill_Sno").ToString & ""))
                        If Not (Arr_Idx < 0) Then
                            ' The variables do not match their columns. ItemBat holds
                            ' Ser_Battery_No, ItemMfgID holds Ser_Charger_No, and ItemMfgDate
                            ' holds Ser_Serial_No. The printed labels ("Battery #", "Charger #",
                            ' "Serial #") follow the columns, not the variable names.
                            Serial = Dv_Serial.Item(Arr_Idx).Item("Ser_Imei_No").ToString & ""
                            ItemBat = Dv_Serial.Item(Arr_Idx).Item("Ser_Battery_No").ToString & ""
                            ItemMfgID = Dv_Serial.Item(Arr_Idx).Item("Ser_Charger_No").ToString & ""
                            ItemMfgDate = Dv_Serial.Item(Arr_Idx).Item("Ser_Serial_No").ToString & ""
                        End If

                    End If

                    ' DelivQty is declared inside the loop but reset to 0 here for every row, so
                    ' one row's delivery never carries into the next.
                    Dim DelivQty As Double = 0

                    ' The delivery lookup runs only when Dv_DelivDtl has rows, and it is keyed by
                    ' Bill_sno.
                    If Dv_DelivDtl.Count > 0 Then
                        Arr_Idx = Dv_DelivDtl.Find(Val(Dv_Dtl.Item(idx).Item("Bill_sno").ToString & ""))
                        If Not (Arr_Idx < 0) Then
                            ' Deliv_Qty comes back as text and converts implicitly to Double under
                            ' Option Strict Off.
                            DelivQty = Dv_DelivDtl.Item(Arr_Idx).Item("Deliv_Qty").ToString
                            ' DelivQty is a Double, and Format returns a string. With Option
                            ' Strict Off, assigning the result back converts it to a number again,
                            ' so the delivered quantity is rounded to the item's decimal places.
                            ' For example, 2.456 becomes 2.46 with Stock_Decimal 2, and 2 with
                            ' Stock_Decimal 0.
                            DelivQty = Format(DelivQty, IIf(Stock_Decimal = 0, "#0", "#0." & New String("0", Stock_Decimal)))
                        End If
                    End If

                    ' Salesmen are found in two steps. The row's Bill_sno gives a SalesMan_Code in
                    ' Dv_SalesMan_Dtl, which is then looked up in Dv_SalesMan_Mast for the ID.
                    If Dv_SalesMan_Dtl.Count > 0 Then
                        Arr_Idx = Dv_SalesMan_Dtl.Find(Val(Dv_Dtl.Item(idx).Item("Bill_sno").ToString & ""))
                        If Not (Arr_Idx < 0) Then
                            Arr_Idx = Dv_SalesMan_Mast.Find(Val(Dv_SalesMan_Dtl.Item(Arr_Idx).Item("SalesMan_Code").ToString))
                            If Not (Arr_Idx < 0) Then
                                ' Each salesman ID is added once, matched case-sensitively against
                                ' a comma-bracketed copy of the list. Once the whole accumulated
                                ' text is over 40 characters, every later ID starts on a new line.
                                ' The Salesman section splits on those line breaks and prints one
                                ' line each.
                                If InStr("," & Str_Salesman_ID & ",", "," & Dv_SalesMan_Mast.Item(Arr_Idx).Item("SalesMan_Id").ToString & ",", CompareMethod.Binary) = 0 Then
                                    ' With 38 characters already collected and an ID of 5, 38 + 1
                                    ' + 5 = 44 is over 40, so a CRLF is added. The comma added
                                    ' next then begins the new line.
                                    If Len(Str_Salesman_ID & "," & Dv_SalesMan_Mast.Item(Arr_Idx).Item("SalesMan_Id").ToString) > 40 Then Str_Salesman_ID = Str_Salesman_ID & vbCrLf
                                    If Not Str_Salesman_ID = "" Then Str_Salesman_ID = Str_Salesman_ID & ","
                                    Str_Salesman_ID = Str_Salesman_ID & Dv_SalesMan_Mast.Item(Arr_Idx).Item("SalesMan_Id").ToString
                                End If
                            End If
                        End If
                    End If

                    ' Tot_Items counts every non-void row, including return rows that go to the
                    ' Return section. The "Items" figure and the offer serial numbers both use
                    ' this count.
                    Tot_Items = Tot_Items + 1
                    ' Rows with a positive paid or free quantity print in the body; all others go
                    ' to the Return section.
                    If Qty > 0 Or FreeQty > 0 Then

                        ' A zero decimal count formats as "#0", and n decimals as "#0." plus n
                        ' zeros: 1.5 becomes "1.500" with 3 and "2" with 0.
                        Str_Qty = Format(Qty, IIf(Stock_Decimal = 0, "#0", "#0." & New String("0", Stock_Decimal)))

                        ' Only body rows raise the maximum decimal count. Return rows leave it
                        ' unchanged.
                        If Stock_Decimal > Max_StockDecimal Then
                            Max_StockDecimal = Stock_Decimal
                        End If

                        Str_Detail = LSet(Mid(Item_Name, 1, Line_Width - 22), Line_Width - 22) _
                        & RSet(Format(Selling, Format_AmtWithPaise), 7) _
                        & RSet(Str_Qty, 7) _
                        & RSet(Format(Basic, Format_AmtWithPaise), 8)

                        ' Each item starts at the bottom of gRect_Item, which at this point is the
                        ' last line drawn for the previous item, including its free, discount and
                        ' delivery sub-lines.
                        CurY = gRect_Item.Top + gRect_Item.Height

                        ' A dotted separator goes above every item but the first. The pen keeps
                        ' the Dot style until the totals section sets Solid again.
                        If Tot_Items > 1 Then
                            pen.Color = Color.Gray
                            pen.DashStyle = Drawing2D.DashStyle.Dot
                            e.Graphics.DrawLine(pen, Page_Margin, CurY, Line_Width, CurY)
                        End If

                        ' In HSN mode the item name gets its own full-width line, with serial
                        ' sub-lines under it. The numeric row then follows with the HSN code in
                        ' the description column.
                        If Val(Config_Var_Print_Hsn_Tax_Value) = 1 Then
                            ' In HSN mode the description override font is built here first, so
                            ' the full-width name line already uses it.
                            With Sales_Print_Ini
                                If Val(.Print_Item_Desc(.Print)) = 1 Then
                                    sFontName = .Print_Item_Desc(.FontName)
                                    If sFontName = String.Empty Then sFontName = sFont
                                    sFontSize = CInt(Val(.Print_Item_Desc(.FontSize)))
                                    If Not (sFontSize > 0) Then sFontSize = 8
                                    sFontBold = Not (Val(.Print_Item_Desc(.FontBold)) = 0)
                                    gFontStyle = FontStyle.Regular
                                    If sFontBold = True Then gFontStyle = FontStyle.Bold
                                    gFont_Print_Language_Desc = New Font(sFontName, sFontSize, gFontStyle)
                                End If
                            End With

                            ' The name line is full width at CurY with the item line height, and
                            ' it comes before the numeric row.
                            gRect_Item = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                            If Not Item_ShortName = "" Then
                                ' Draw_With_Temp_Font receives a new Font built from
                                ' Prop_Regional_Langauge, the language size and Cur_Font's style,
                                ' so the short name turns bold after a tax heading.
                                Draw_With_Temp_Font(e.Graphics, Item_ShortName, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, Cur_Font.Style), Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                            Else
                                e.Graphics.DrawString(Item_Name, gFont_Print_Language_Desc, Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                            End If

                            If Not Serial = "" Then
                                ' Each serial sub-line moves one Item_Line_Height below the
                                ' previous one; the last one sets where the numeric row starts.
                                gRect_Item = New Rectangle(gRect_Item.Left, gRect_Item.Top + Item_Line_Height, gRect_Item.Width, Item_Line_Height)
                                ' Sub-line fonts copy Cur_Font's family and size, in bold.
                                Draw_With_Temp_Font(e.Graphics, "Imei # " & Serial, New Font(Cur_Font.Name, Cur_Font.Size, FontStyle.Bold), Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                            End If

                            If Not ItemBat = "" Then
                                gRect_Item = New Rectangle(gRect_Item.Left, gRect_Item.Top + Item_Line_Height, gRect_Item.Width, Item_Line_Height)
                                Draw_With_Temp_Font(e.Graphics, "Battery # " & ItemBat, New Font(Cur_Font.Name, Cur_Font.Size, FontStyle.Bold), Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                            End If

                            If Not ItemMfgID = "" Then
                                gRect_Item = New Rectangle(gRect_Item.Left, gRect_Item.Top + Item_Line_Height, gRect_Item.Width, Item_Line_Height)
                                Draw_With_Temp_Font(e.Graphics, "Charger # " & ItemMfgID, New Font(Cur_Font.Name, Cur_Font.Size, FontStyle.Bold), Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                            End If

                            If Not ItemMfgDate = "" Then
                                gRect_Item = New Rectangle(gRect_Item.Left, gRect_Item.Top + Item_Line_Height, gRect_Item.Width, Item_Line_Height)
                                Draw_With_Temp_Font(e.Graphics, "Serial # " & ItemMfgDate, New Font(Cur_Font.Name, Cur_Font.Size, FontStyle.Bold), Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                            End If

                            ' The numeric row starts below the name and all its sub-lines. With
                            ' the name at 200, two sub-lines and height 18, the row starts at 254.
                            CurY = gRect_Item.Top + gRect_Item.Height
                        End If

                        ' The columns are rebuilt at this item's CurY with the same split as the
                        ' header, so the numbers line up under the headings.
                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                            ' Same split as the header so the numbers sit under the headings. CurY
                            ' here is this item's numeric row top.
                            gRect_Item = New Rectangle(Page_Margin, CurY, CInt(Line_Width * 0.43), Item_Line_Height)
                            gRect_Mrp = New Rectangle(gRect_Item.Left + gRect_Item.Width, gRect_Item.Top, CInt(Line_Width * 0.14), Item_Line_Height)
                            gRect_Rate = New Rectangle(gRect_Mrp.Left + gRect_Mrp.Width, gRect_Mrp.Top, CInt(Line_Width * 0.14), Item_Line_Height)
                            gRect_Qty = New Rectangle(gRect_Rate.Left + gRect_Rate.Width, gRect_Rate.Top, CInt(Line_Width * 0.12), Item_Line_Height)
                            gRect_Amt = New Rectangle(gRect_Qty.Left + gRect_Qty.Width, gRect_Qty.Top, CInt(Line_Width * 0.17), Item_Line_Height)
                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                            gRect_Item = New Rectangle(Page_Margin, CurY, CInt(Line_Width * 0.6), Item_Line_Height)
                            gRect_Qty = New Rectangle(gRect_Item.Left + gRect_Item.Width, gRect_Item.Top, CInt(Line_Width * 0.2), Item_Line_Height)
                            gRect_Amt = New Rectangle(gRect_Qty.Left + gRect_Qty.Width, gRect_Qty.Top, CInt(Line_Width * 0.2), Item_Line_Height)
                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                            gRect_Item = New Rectangle(Page_Margin, CurY, CInt(Line_Width * 0.5), Item_Line_Height)
                            gRect_Mrp = New Rectangle(gRect_Item.Left + gRect_Item.Width, gRect_Item.Top, CInt(Line_Width * 0.17), Item_Line_Height)
                            gRect_Qty = New Rectangle(gRect_Mrp.Left + gRect_Mrp.Width, gRect_Mrp.Top, CInt(Line_Width * 0.13), Item_Line_Height)
                            gRect_Amt = New Rectangle(gRect_Qty.Left + gRect_Qty.Width, gRect_Qty.Top, CInt(Line_Width * 0.2), Item_Line_Height)
                        Else
                            gRect_Item = New Rectangle(Page_Margin, CurY, CInt(Line_Width * 0.5), Item_Line_Height)
                            gRect_Rate = New Rectangle(gRect_Item.Left + gRect_Item.Width, gRect_Item.Top, CInt(Line_Width * 0.17), Item_Line_Height)
                            gRect_Qty = New Rectangle(gRect_Rate.Left + gRect_Rate.Width, gRect_Rate.Top, CInt(Line_Width * 0.13), Item_Line_Height)
                            gRect_Amt = New Rectangle(gRect_Qty.Left + gRect_Qty.Width, gRect_Qty.Top, CInt(Line_Width * 0.2), Item_Line_Height)
                        End If

                        With Sales_Print_Ini

                            'Description print
                            If Val(.Print_Item_Desc(.Print)) = 1 Then
                                ' Per-item overrides also take their own Height setting, unlike
                                ' the header, which keeps the line height. The next item starts
                                ' below this height.
                                gRect_Item = New Rectangle(CInt(Val(.Print_Item_Desc(.Left))), CurY, CInt(Val(.Print_Item_Desc(.Width))), CInt(Val(.Print_Item_Desc(.Height))))
                                ' The description override font is rebuilt on every row from the
                                ' same settings, so it never differs between rows.
                                sFontName = .Print_Item_Desc(.FontName)
                                If sFontName = String.Empty Then sFontName = sFont
                                sFontSize = CInt(Val(.Print_Item_Desc(.FontSize)))
                                If Not (sFontSize > 0) Then sFontSize = 8
                                sFontBold = Not (Val(.Print_Item_Desc(.FontBold)) = 0)
                                gFontStyle = FontStyle.Regular
                                If sFontBold = True Then gFontStyle = FontStyle.Bold
                                gFont_Print_Language_Desc = New Font(sFontName, sFontSize, gFontStyle)
                            End If

                            'Rate print
                            If Val(.Print_Item_Rate(.Print)) = 1 Then
                                ' The rate override takes absolute Left, Width and Height, with
                                ' its top at CurY.
                                gRect_Rate = New Rectangle(CInt(Val(.Print_Item_Rate(.Left))), CurY, CInt(Val(.Print_Item_Rate(.Width))), CInt(Val(.Print_Item_Rate(.Height))))
                                sFontName = .Print_Item_Rate(.FontName)
                                If sFontName = String.Empty Then sFontName = sFont
                                sFontSize = CInt(Val(.Print_Item_Rate(.FontSize)))
                                If Not (sFontSize > 0) Then sFontSize = 8
                                sFontBold = Not (Val(.Print_Item_Rate(.FontBold)) = 0)
                                gFontStyle = FontStyle.Regular
                                If sFontBold = True Then gFontStyle = FontStyle.Bold
                                gFont_Print_Language_Rate = New Font(sFontName, sFontSize, gFontStyle)
                            End If

                            'Mrp print
                            If Val(.Print_Item_MRP(.Print)) = 1 Then
                                gRect_Mrp = New Rectangle(CInt(Val(.Print_Item_MRP(.Left))), CurY, CInt(Val(.Print_Item_MRP(.Width))), CInt(Val(.Print_Item_MRP(.Height))))
                                sFontName = .Print_Item_MRP(.FontName)
                                If sFontName = String.Empty Then sFontName = sFont
                                sFontSize = CInt(Val(.Print_Item_MRP(.FontSize)))
                                If Not (sFontSize > 0) Then sFontSize = 8
                                sFontBold = Not (Val(.Print_Item_MRP(.FontBold)) = 0)
                                gFontStyle = FontStyle.Regular
                                If sFontBold = True Then gFontStyle = FontStyle.Bold
                                gFont_Print_Language_Mrp = New Font(sFontName, sFontSize, gFontStyle)
                            End If

                            'Qty print
                            If Val(.Print_Item_Qty(.Print)) = 1 Then
                                gRect_Qty = New Rectangle(CInt(Val(.Print_Item_Qty(.Left))), CurY, CInt(Val(.Print_Item_Qty(.Width))), CInt(Val(.Print_Item_Qty(.Height))))
                                sFontName = .Print_Item_Qty(.FontName)
                                If sFontName = String.Empty Then sFontName = sFont
                                sFontSize = CInt(Val(.Print_Item_Qty(.FontSize)))
                                If Not (sFontSize > 0) Then sFontSize = 8
                                sFontBold = Not (Val(.Print_Item_Qty(.FontBold)) = 0)
                                gFontStyle = FontStyle.Regular
                                If sFontBold = True Then gFontStyle = FontStyle.Bold
                                gFont_Print_Language_Qty = New Font(sFontName, sFontSize, gFontStyle)
                            End If

                            'Amt print
                            If Val(.Print_Item_Amt(.Print)) = 1 Then
                                ' The amount box's bottom later sets the body frame's height, so
                                ' this override's Height affects the frame when the last item has
                                ' no sub-lines.
                                gRect_Amt = New Rectangle(CInt(Val(.Print_Item_Amt(.Left))), CurY, CInt(Val(.Print_Item_Amt(.Width))), CInt(Val(.Print_Item_Amt(.Height))))
                                sFontName = .Print_Item_Amt(.FontName)
                                If sFontName = String.Empty Then sFontName = sFont
                                sFontSize = CInt(Val(.Print_Item_Amt(.FontSize)))
                                If Not (sFontSize > 0) Then sFontSize = 8
                                sFontBold = Not (Val(.Print_Item_Amt(.FontBold)) = 0)
                                gFontStyle = FontStyle.Regular
                                If sFontBold = True Then gFontStyle = FontStyle.Bold
                                gFont_Print_Language_Amt = New Font(sFontName, sFontSize, gFontStyle)
                            End If

                        End With

                        ' A row with paid quantity shows rate, MRP, qty and amount in the
                        ' configured column fonts.
                        If Qty > 0 Then

                            ' HSN mode draws only the HSN code here, plus the tax rate when not
                            ' grouping, because the name already went on its own line above.
                            If Val(Config_Var_Print_Hsn_Tax_Value) = 1 Then
                                e.Graphics.DrawString(HSN_Code, Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                                If Val(Config_Var_Print_GroupTax_Value) = 0 Then
                                    ' The tax rate uses "#0.00", so 5 prints as 5.00.
                                    e.Graphics.DrawString(Format(vatperc, "#0.00"), Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Far)
                                End If
                            Else
                                If Not Item_ShortName = "" Then
                                    Draw_With_Temp_Font(e.Graphics, Item_ShortName, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, Cur_Font.Style), Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                                Else
                                    e.Graphics.DrawString(Item_Name, gFont_Print_Language_Desc, Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                                End If
                                ' Outside HSN mode the serial sub-lines go under the name, while
                                ' rate, qty and amount stay on the first line of the item.
                                CurY = gRect_Item.Top + gRect_Item.Height
                                ' Each sub-line box is one Item_Line_Height below the previous
                                ' box's top, starting from the name box.
                                If Not Serial = "" Then
                                    gRect_Item = New Rectangle(gRect_Item.Left, gRect_Item.Top + Item_Line_Height, gRect_Item.Width, Item_Line_Height)
                                    Draw_With_Temp_Font(e.Graphics, "Imei # " & Serial, New Font(Cur_Font.Name, Cur_Font.Size, FontStyle.Bold), Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                                End If

                                If Not ItemBat = "" Then
                                    gRect_Item = New Rectangle(gRect_Item.Left, gRect_Item.Top + Item_Line_Height, gRect_Item.Width, Item_Line_Height)
                                    Draw_With_Temp_Font(e.Graphics, "Battery # " & ItemBat, New Font(Cur_Font.Name, Cur_Font.Size, FontStyle.Bold), Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                                End If

                                If Not ItemMfgID = "" Then
                                    gRect_Item = New Rectangle(gRect_Item.Left, gRect_Item.Top + Item_Line_Height, gRect_Item.Width, Item_Line_Height)
                                    Draw_With_Temp_Font(e.Graphics, "Charger # " & ItemMfgID, New Font(Cur_Font.Name, Cur_Font.Size, FontStyle.Bold), Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                                End If

                                If Not ItemMfgDate = "" Then
                                    gRect_Item = New Rectangle(gRect_Item.Left, gRect_Item.Top + Item_Line_Height, gRect_Item.Width, Item_Line_Height)
                                    Draw_With_Temp_Font(e.Graphics, "Serial # " & ItemMfgDate, New Font(Cur_Font.Name, Cur_Font.Size, FontStyle.Bold), Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                                End If
                            End If

                            ' Numeric cells are drawn on the row's first line after the sub-lines,
                            ' using the column fonts.
                            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then e.Graphics.DrawString(Format(Selling, Format_AmtWithPaise), gFont_Print_Language_Rate, Brushes.Black, gRect_Rate, gStrFormat_Head_Far)
                            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString(Format(Mrp, Format_AmtWithPaise), gFont_Print_Language_Mrp, Brushes.Black, gRect_Mrp, gStrFormat_Head_Far)
                            e.Graphics.DrawString(Str_Qty, gFont_Print_Language_Qty, Brushes.Black, gRect_Qty, gStrFormat_Head_Far)
                            e.Graphics.DrawString(Format(Basic, Format_AmtWithPaise), gFont_Print_Language_Amt, Brushes.Black, gRect_Amt, gStrFormat_Head_Far)

                            ' The saving counts only paid quantity. MRP 120, selling 100 and Qty 3
                            ' add 60 to Cust_Saved_Amt; free quantity adds nothing.
                            Cust_Saved_Amt = Cust_Saved_Amt + (Mrp - Selling) * Qty
                        ElseIf (FreeQty > 0 And Qty = 0) Then
                            ' A free-only row shows the free quantity in the Qty column.
                            Str_Qty = Format(FreeQty, IIf(Stock_Decimal = 0, "#0", "#0." & New String("0", Stock_Decimal)))
                            If Val(Config_Var_Print_Hsn_Tax_Value) = 1 Then
                                e.Graphics.DrawString(HSN_Code, Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                                If Val(Config_Var_Print_GroupTax_Value) = 0 Then
                                    e.Graphics.DrawString(Format(vatperc, "#0.00"), Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Far)
                                End If
                            Else
                                If Not Item_ShortName = "" Then
                                    Draw_With_Temp_Font(e.Graphics, Item_ShortName, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, Cur_Font.Style), Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                                Else
                                    e.Graphics.DrawString(Item_Name, gFont_Print_Language_Desc, Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                                End If
                            End If

                            ' Rate and MRP on a free row are bold, in the column font's family and
                            ' size.
                            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then Draw_With_Temp_Font(e.Graphics, Format(Selling, Format_AmtWithPaise), New Font(gFont_Print_Language_Rate.Name, gFont_Print_Language_Rate.Size, FontStyle.Bold), Brushes.Black, gRect_Rate, gStrFormat_Head_Far)
                            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then Draw_With_Temp_Font(e.Graphics, Format(Mrp, Format_AmtWithPaise), New Font(gFont_Print_Language_Mrp.Name, gFont_Print_Language_Mrp.Size, FontStyle.Bold), Brushes.Black, gRect_Mrp, gStrFormat_Head_Far)

                            Draw_With_Temp_Font(e.Graphics, Str_Qty, New Font(gFont_Print_Language_Qty.Name, gFont_Print_Language_Qty.Size, FontStyle.Bold), Brushes.Black, gRect_Qty, gStrFormat_Head_Far)
                            ' The amount column shows the word "Free", one point larger, in place
                            ' of an amount.
                            Draw_With_Temp_Font(e.Graphics, "Free", New Font(gFont_Print_Language_Amt.Name, gFont_Print_Language_Amt.Size + 1, FontStyle.Bold), Brushes.Black, gRect_Amt, gStrFormat_Head_Far)
                        End If

                        'Free Qty Print
                        If FreeQty > 0 And Qty > 0 Then
                            Str_Qty = Format(FreeQty, IIf(Stock_Decimal = 0, "#0", "#0." & New String("0", Stock_Decimal)))
                            ' The free sub-line starts under the last drawn description box, which
                            ' is the last serial sub-line if there is one.
                            CurY = gRect_Item.Top + gRect_Item.Height
                            ' Sub-lines are a fixed 15 high. The label box spans from the margin
                            ' to the Qty column's left edge.
                            gRect_Item = New Rectangle(Page_Margin, CurY, gRect_Qty.Left, 15)
                            gRect_Rate = New Rectangle(gRect_Rate.Left, gRect_Item.Top, gRect_Rate.Width, 15)
                            gRect_Qty = New Rectangle(gRect_Qty.Left, gRect_Rate.Top, gRect_Qty.Width, 15)
                            gRect_Amt = New Rectangle(gRect_Amt.Left, gRect_Qty.Top, gRect_Amt.Width, 15)

                            Str_Detail = "Free Qty"
                            ' The label and the quantity print bold, one point larger than their
                            ' column fonts.
                            Draw_With_Temp_Font(e.Graphics, Str_Detail, New Font(gFont_Print_Language_Desc.Name, gFont_Print_Language_Desc.Size + 1, FontStyle.Bold), Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                            Draw_With_Temp_Font(e.Graphics, Str_Qty, New Font(gFont_Print_Language_Qty.Name, gFont_Print_Language_Qty.Size + 1, FontStyle.Bold), Brushes.Black, gRect_Qty, gStrFormat_Head_Far)

                        End If

                        'Item Discount Print 
                        If vDiscAmt <> 0 Then
                            If Sales_Print_Ini.Print_ItemDiscount = True Then
                                CurY = gRect_Item.Top + gRect_Item.Height
                                ' The discount label may run up to the amount column, since
                                ' nothing else is printed on that line.
                                gRect_Item = New Rectangle(Page_Margin, CurY, gRect_Amt.Left, 15)
                                gRect_Rate = New Rectangle(gRect_Rate.Left, gRect_Item.Top, gRect_Rate.Width, 15)
                                gRect_Qty = New Rectangle(gRect_Qty.Left, gRect_Rate.Top, gRect_Qty.Width, 15)
                                gRect_Amt = New Rectangle(gRect_Amt.Left, gRect_Qty.Top, gRect_Amt.Width, 15)

                                Str_Detail = "Discount"
                                ' The percentage is shown only when it is non-zero and
                                ' Print_ItemDiscountPerc is on.
                                If vDiscPerc <> 0 And Sales_Print_Ini.Print_ItemDiscountPerc = True Then Str_Detail = Str_Detail & " " & Format(vDiscPerc, "#0.00") & " %"

                                ' Discount text and amount use the description and amount column
                                ' fonts.
                                e.Graphics.DrawString(Str_Detail, gFont_Print_Language_Desc, Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                                e.Graphics.DrawString(Format(vDiscAmt, Format_AmtWithPaise), gFont_Print_Language_Amt, Brushes.Black, gRect_Amt, gStrFormat_Head_Far)
                            End If
                            ' The discount is added to Cust_Saved_Amt even when Print_ItemDiscount
                            ' hides the line, so the "You have Saved" figure does not depend on
                            ' that setting.
                            Cust_Saved_Amt = Cust_Saved_Amt + vDiscAmt

                        End If

                        ' The offer discount line is placed the same way as the item discount,
                        ' under any earlier sub-line.
                        If vDiscAmt2 <> 0 Then
                            If Sales_Print_Ini.Print_ItemDiscount = True Then
                                CurY = gRect_Item.Top + gRect_Item.Height
                                gRect_Item = New Rectangle(Page_Margin, CurY, gRect_Amt.Left, 15)
                                gRect_Rate = New Rectangle(gRect_Rate.Left, gRect_Item.Top, gRect_Rate.Width, 15)
                                gRect_Qty = New Rectangle(gRect_Qty.Left, gRect_Rate.Top, gRect_Qty.Width, 15)
                                gRect_Amt = New Rectangle(gRect_Amt.Left, gRect_Qty.Top, gRect_Amt.Width, 15)

                                Str_Detail = "Offer Dis"

                                e.Graphics.DrawString(Str_Detail, gFont_Print_Language_Desc, Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                                e.Graphics.DrawString(Format(vDiscAmt2, Format_AmtWithPaise), gFont_Print_Language_Amt, Brushes.Black, gRect_Amt, gStrFormat_Head_Far)
                            End If
                            Cust_Saved_Amt = Cust_Saved_Amt + vDiscAmt2
                        End If

                        ' The exchange line prints whenever the amount is non-zero, whatever
                        ' Print_ItemDiscount says, and it is not added to Cust_Saved_Amt.
                        If vDiscAmt3 <> 0 Then
                            CurY = gRect_Item.Top + gRect_Item.Height
                            gRect_Item = New Rectangle(Page_Margin, CurY, gRect_Amt.Left, 15)
                            gRect_Rate = New Rectangle(gRect_Rate.Left, gRect_Item.Top, gRect_Rate.Width, 15)
                            gRect_Qty = New Rectangle(gRect_Qty.Left, gRect_Rate.Top, gRect_Qty.Width, 15)
                            gRect_Amt = New Rectangle(gRect_Amt.Left, gRect_Qty.Top, gRect_Amt.Width, 15)

                            Str_Detail = "Exchange Dis"

                            e.Graphics.DrawString(Str_Detail, gFont_Print_Language_Desc, Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                            e.Graphics.DrawString(Format(vDiscAmt3, Format_AmtWithPaise), gFont_Print_Language_Amt, Brushes.Black, gRect_Amt, gStrFormat_Head_Far)
                        End If

                        'Delivered Qty Print
                        If Not Sales_Print_Ini.Print_Delivery_Prefix = "" And Val(DelivQty) > 0 Then
                            ' The quantity text is the prefix, a space, then the formatted
                            ' delivered quantity. Prefix D with 2 delivered gives "D 2".
                            Str_Qty = Format(DelivQty, IIf(Stock_Decimal = 0, "#0", "#0." & New String("0", Stock_Decimal)))
                            Str_Qty = Sales_Print_Ini.Print_Delivery_Prefix & " " & Str_Qty
                            CurY = gRect_Item.Top + gRect_Item.Height
                            gRect_Item = New Rectangle(Page_Margin, CurY, gRect_Qty.Left, 15)
                            gRect_Rate = New Rectangle(gRect_Rate.Left, gRect_Item.Top, gRect_Rate.Width, 15)
                            gRect_Qty = New Rectangle(gRect_Qty.Left, gRect_Rate.Top, gRect_Qty.Width, 15)
                            gRect_Amt = New Rectangle(gRect_Amt.Left, gRect_Qty.Top, gRect_Amt.Width, 15)

                            Str_Detail = "Delivered"

                            Draw_With_Temp_Font(e.Graphics, Str_Detail, New Font(gFont_Print_Language_Desc.Name, gFont_Print_Language_Desc.Size + 1, FontStyle.Bold), Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                            Draw_With_Temp_Font(e.Graphics, Str_Qty, New Font(gFont_Print_Language_Qty.Name, gFont_Print_Language_Qty.Size + 1, FontStyle.Bold), Brushes.Black, gRect_Qty, gStrFormat_Head_Far)

                            ' Zeroing DelivQty keeps the row out of the delivered list below. With
                            ' a prefix set, deliveries show inline and Str_Delivered stays empty.
                            DelivQty = 0
                        End If

                        ' A row in the delivered list holds name (first 18 characters, padded),
                        ' rate and qty, separated by "-+-". The list section splits on that
                        ' marker.
                        If Val(DelivQty) > 0 Then
                            Str_Qty = Format(Val(DelivQty), IIf(Stock_Decimal = 0, "#0", "#0." & New String("0", Stock_Decimal)))

                            If Str_Delivered <> String.Empty Then Str_Delivered = Str_Delivered & vbCrLf
                            ' The name is cut or padded to 18 characters, the rate padded to 7 and
                            ' the quantity right-set in 7.
                            Str_Delivered = Str_Delivered & LSet(Mid(Item_Name, 1, 18), 18) & "-+-" & Format(Selling, Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(Str_Qty, 7)
                        End If

                        ' A non-empty Bill_Cust_Offer adds the item to the offers list as serial
                        ' (Tot_Items), the first 20 characters of the offer, and the billed
                        ' quantity.
                        If Item_Group_Header <> String.Empty Then
                            If Str_OfferAmt <> String.Empty Then Str_OfferAmt = Str_OfferAmt & vbCrLf
                            ' The serial is left-set in 5 characters and the offer text is cut at
                            ' 20. The quantity field is the paid Qty, so a free-only row shows 0.
                            Str_OfferAmt = Str_OfferAmt & LSet(CStr(Tot_Items), 5) & "-+-" & Mid(Item_Group_Header, 1, 20) & "-+-" & RSet(Format(Qty, IIf(Stock_Decimal = 0, "#0", "#0." & New String("0", Stock_Decimal))), 7)
                        End If

                        ' A reminder item is listed when its quantity exceeds the reminder
                        ' quantity. With reminder qty 2 and Qty 5 the item is listed with its net
                        ' amount.
                        If Val(Is_Reminder) > 0 And Val(Reminder_Qty) < Val(Qty) Then
                            Str_Qty = Format(Val(Qty), IIf(Stock_Decimal = 0, "#0", "#0." & New String("0", Stock_Decimal)))
                            If Str_BuyAmt <> String.Empty Then Str_BuyAmt = Str_BuyAmt & vbCrLf
                            Str_BuyAmt = Str_BuyAmt & LSet(Mid(Item_Name, 1, 18), 18) & "-+-" & RSet(Str_Qty, 7) & "-+-" & Format(Item_End_Amt, Format_AmtWithPaise).PadLeft(7)
                        End If

                    Else
                        ' Rows with no positive Qty or FreeQty are not drawn here. They are
                        ' collected in Str_Temp and printed later in the Return section. Each row
                        ' holds five "-+-" fields: name, short name, rate, qty, amount. With a
                        ' short name the row starts with "-+-", so the name field is empty.
                        ' Without one, "-+--+-" leaves the short-name field empty. The reader
                        ' splits on "-+-" and expects all five fields.
                        Str_Qty = Format(Qty, IIf(Stock_Decimal = 0, "#0", "#0." & New String("0", Stock_Decimal)))

                        ' Lines are joined with CRLF, so the Return section's Split recovers one
                        ' line per row.
                        If Not Str_Temp = String.Empty Then Str_Temp = Str_Temp & vbCrLf

                        If Not Item_ShortName = "" Then
                            Str_Temp = Str_Temp & "-+-" & LSet(Mid(Item_ShortName, 1, 18), 18) & "-+-" & Format(Selling, Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(Str_Qty, 7) & "-+-" & Format(Basic, Format_AmtWithPaise).PadLeft(8)
                        Else
                            Str_Temp = Str_Temp & LSet(Mid(Item_Name, 1, 18), 18) & "-+-" & "-+-" & Format(Selling, Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(Str_Qty, 7) & "-+-" & Format(Basic, Format_AmtWithPaise).PadLeft(8)
                        End If

                        If Not (vDiscAmt = 0) Then
                            ' Discount lines keep the five-field layout ("Discount", blank, 0, 0,
                            ' amount). The Return section recognises the names "Discount" and
                            ' "Off Disc" and prints only the label and amount for them.
                            Str_Temp = Str_Temp & vbCrLf & "Discount-+- -+-0-+-0-+-" & Format(vDiscAmt, Format_AmtWithPaise).PadLeft(8)
                        End If

                        If Not (vDiscAmt2 = 0) Then
                            ' The second discount is stored as "Off Disc", one of the two names
                            ' the Return section prints as label and amount only.
                            Str_Temp = Str_Temp & vbCrLf & "Off Disc-+- -+-0-+-0-+-" & Format(vDiscAmt2, Format_AmtWithPaise).PadLeft(8)
                        End If

                        ' Item_Amt is the sum of Basic over return rows only. It starts at 0 and
                        ' drives both the Sales and Return figures.
                        Item_Amt = Item_Amt + Basic

                    End If

                End If

            Next

            ' The frame height runs from the header's bottom to the bottom of the last amount cell
            ' drawn in the loop.
            gRect_Body_Rect = New Rectangle(gRect_Body_Rect.Left, gRect_Body_Rect.Top, gRect_Body_Rect.Width, gRect_Amt.Top + gRect_Amt.Height - gRect_Body_Rect.Top)
            ' A grey frame goes round the whole item body. Its left comes from the heading's
            ' description box and its width is Line_Width.
            e.Graphics.DrawRectangle(Pens.Gray, gRect_Body_Rect)

            '---Sales / Sales Return Summary ----------------
            CurY = gRect_Body_Rect.Top + gRect_Body_Rect.Height + 3

            ' The Return section runs only when the return rows' Basic amounts sum to non-zero.
            ' Sales is the bill's basic amount minus that sum. Example: Bill_Basic_Amt 900 and
            ' return rows summing to -100 print Sales 1000.00 and Return -100.00.
            If Not Item_Amt = 0 Then
                ' The Sales line starts 2 units under the frame, in place of the 3-unit gap used
                ' when there are no returns.
                CurY = gRect_Body_Rect.Top + gRect_Body_Rect.Height + 2
                ' Label 67% and amount 33%, which at 280 are 188 and 92 wide.
                gRect_Item = New Rectangle(Page_Margin, CurY, CInt(Line_Width * 0.67), Item_Line_Height)
                gRect_Amt = New Rectangle(gRect_Item.Left + gRect_Item.Width, gRect_Item.Top, CInt(Line_Width * 0.33), Item_Line_Height)

                Str_Detail = "Sales : "
                e.Graphics.DrawString(Str_Detail, gFont_Print_Language_Desc, Brushes.Black, gRect_Item, gStrFormat_Head_Far)
                Str_Detail = Format(((Bill_Basic_Amt) - (Item_Amt)), Format_AmtWithPaise)
                e.Graphics.DrawString(Str_Detail, gFont_Print_Language_Amt, Brushes.Black, gRect_Amt, gStrFormat_Head_Far)

                ' CurY moves down twice before the first return line (once here, once in the
                ' loop), leaving a blank line under "Sales :".
                CurY = CurY + Item_Line_Height
                Str_Arr = Split(Str_Temp, vbCrLf)

                For Jcount = 0 To UBound(Str_Arr)
                    CurY = CurY + Item_Line_Height
                    ' Every line has five fields, so indexes 0 to 4 exist for item lines and
                    ' discount lines alike.
                    Str_Arr1 = Split(Str_Arr(Jcount), "-+-")
                    Item_Name = Trim(Str_Arr1(0))
                    Item_ShortName = Trim(Str_Arr1(1))
                    ' Option Strict Off lets the trimmed strings convert back to Double; Format
                    ' and Val then reprint them as amounts.
                    Selling = Trim(Str_Arr1(2))
                    Str_Qty = Trim(Str_Arr1(3))
                    Basic = Trim(Str_Arr1(4))

                    ' Return rows always use the 50/17/13/20 split, whatever the MRP and rate
                    ' settings.
                    gRect_Item = New Rectangle(Page_Margin, CurY, CInt(Line_Width * 0.5), Item_Line_Height)
                    gRect_Rate = New Rectangle(gRect_Item.Left + gRect_Item.Width, gRect_Item.Top, CInt(Line_Width * 0.17), Item_Line_Height)
                    gRect_Qty = New Rectangle(gRect_Rate.Left + gRect_Rate.Width, gRect_Rate.Top, CInt(Line_Width * 0.13), Item_Line_Height)
                    gRect_Amt = New Rectangle(gRect_Qty.Left + gRect_Qty.Width, gRect_Qty.Top, CInt(Line_Width * 0.2), Item_Line_Height)

                    ' Names are compared trimmed and upper-cased. An item actually named
                    ' "Discount" or "Off Disc" therefore prints as label and amount only.
                    If Not Trim(Item_Name).ToUpper = Trim("Discount").ToUpper And Not Trim(Item_Name).ToUpper = Trim("Off Disc").ToUpper Then
                        If Not Item_ShortName = "" Then
                            Draw_With_Temp_Font(e.Graphics, Item_ShortName, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, Cur_Font.Style), Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                        Else
                            e.Graphics.DrawString(Item_Name, gFont_Print_Language_Desc, Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                        End If

                        ' The stored rate text is read through Val and reprinted through Format.
                        ' The quantity prints exactly as stored.
                        e.Graphics.DrawString(Format(Val(Selling), Format_AmtWithPaise), gFont_Print_Language_Rate, Brushes.Black, gRect_Rate, gStrFormat_Head_Far)
                        e.Graphics.DrawString(Str_Qty, gFont_Print_Language_Qty, Brushes.Black, gRect_Qty, gStrFormat_Head_Far)
                        e.Graphics.DrawString(Format(Val(Basic), Format_AmtWithPaise), gFont_Print_Language_Amt, Brushes.Black, gRect_Amt, gStrFormat_Head_Far)
                    Else
                        Str_Detail = Item_Name
                        e.Graphics.DrawString(Str_Detail, gFont_Print_Language_Desc, Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                        e.Graphics.DrawString(Format(Val(Basic), Format_AmtWithPaise), gFont_Print_Language_Amt, Brushes.Black, gRect_Amt, gStrFormat_Head_Far)
                    End If
                Next

                ' CurY steps past the last return line before the optional Return total.
                CurY = CurY + Item_Line_Height
                ' The "Return :" total prints only when Str_Temp has more than one line, for
                ' example two return items, or one return item with its discount line.
                If UBound(Str_Arr) > 0 Then
                    gRect_Item = New Rectangle(Page_Margin, CurY, CInt(Line_Width * 0.67), Item_Line_Height)
                    gRect_Amt = New Rectangle(gRect_Item.Left + gRect_Item.Width, gRect_Item.Top, CInt(Line_Width * 0.33), Item_Line_Height)
                    Str_Detail = "Return : "
                    e.Graphics.DrawString(Str_Detail, gFont_Print_Language_Desc, Brushes.Black, gRect_Item, gStrFormat_Head_Far)
                    Str_Detail = Format((Item_Amt), Format_AmtWithPaise)
                    e.Graphics.DrawString(Str_Detail, gFont_Print_Language_Amt, Brushes.Black, gRect_Amt, gStrFormat_Head_Far)

                    CurY = CurY + Item_Line_Height
                End If
            End If

            '--- End Sales / Sales Return Summary ----------------

            If Monitor_Log = True Then
                MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Detail Completed")
                MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Started...")
                MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Total amount Started...")
            End If

            ' Totals and adjustment lines use height 15.
            Item_Line_Height = 15
            ' This line holds the E & O.E. note on the left and the basic total on the right.
            gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)

            ' "#Incl Gst" is dropped when VAT details are off.
            Str_Detail = "E & O.E., #Incl Gst"
            If Not Prop_Print_Vat_Details Then Str_Detail = "E & O.E."

            ' Cur_Font here is 8pt regular, or 8pt bold if any GST heading was printed, because
            ' the loop leaves it bold.
            e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)
            ' The total amount column reuses gRect_Amt from the last body, return or header cell
            ' and widens it 9 units to the left. Every adjustment line below keeps this Left, with
            ' a 100-unit label box before it. Example: Left 224, width 56 gives an amount box at
            ' 215, width 65, with the label at 115 to 215.
            gRect_Amt = New Rectangle(gRect_Amt.Left - 9, CurY, gRect_Amt.Width + 9, Item_Line_Height)

            ' The basic amount is right-set in 10 characters and drawn bold.
            Str_Detail = RSet(Format((Bill_Basic_Amt), Format_AmtWithPaise), 10)
            Cur_Font = New System.Drawing.Font(sFont, 8, FontStyle.Bold)
            e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Amt, gStrFormat_Head_Far)

            ' Each label box is the 100 units just left of the amount box and is right-aligned
            ' against it.
            gRect_Temp = New Rectangle(gRect_Amt.Left - 100, CurY, 100, Item_Line_Height)

            ' Labels and adjustment amounts use 8pt regular.
            Cur_Font = New System.Drawing.Font(sFont, 8, FontStyle.Regular)
            Str_Detail = "Total : "
            e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Far)

            ' Each adjustment prints only when non-zero, one line per amount, in the order shown.
            If Val(Bill_Serv_Amt) <> 0 Then
                ' Each adjustment line first moves CurY down 15, then rebuilds the amount box at
                ' the same Left and Width.
                CurY = CurY + Item_Line_Height
                gRect_Amt = New Rectangle(gRect_Amt.Left, CurY, gRect_Amt.Width, Item_Line_Height)
                ' "#####.00" has no required digit before the point, so amounts under 1 print
                ' without a leading zero: 0.5 prints ".50". Values print as stored, whatever sign
                ' the "(+)" or "(-)" label shows.
                Str_Detail = RSet(Format(Bill_Serv_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Amt, gStrFormat_Head_Far)
                gRect_Temp = New Rectangle(gRect_Amt.Left - 100, CurY, 100, Item_Line_Height)
                Str_Detail = "(+) SrvChrg  :"
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Far)
            End If

            ' TCS follows the service charge. The order of these blocks is the printed order.
            If Val(Bill_TCS_Amt) <> 0 Then
                CurY = CurY + Item_Line_Height
                gRect_Amt = New Rectangle(gRect_Amt.Left, CurY, gRect_Amt.Width, Item_Line_Height)
                Str_Detail = RSet(Format(Bill_TCS_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Amt, gStrFormat_Head_Far)
                gRect_Temp = New Rectangle(gRect_Amt.Left - 100, CurY, 100, Item_Line_Height)
                Str_Detail = "(+) TCS      :"
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Far)
            End If

            ' Packing amount. A DBNull read as 0 hides the line.
            If Val(Bill_Packing_Amt) <> 0 Then
                CurY = CurY + Item_Line_Height
                gRect_Amt = New Rectangle(gRect_Amt.Left, CurY, gRect_Amt.Width, Item_Line_Height)
                Str_Detail = RSet(Format(Bill_Packing_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Amt, gStrFormat_Head_Far)
                gRect_Temp = New Rectangle(gRect_Amt.Left - 100, CurY, 100, Item_Line_Height)
                Str_Detail = "(+) Packing  :"
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Far)
            End If

            If Val(Bill_Freight_Amt) <> 0 Then
                CurY = CurY + Item_Line_Height
                gRect_Amt = New Rectangle(gRect_Amt.Left, CurY, gRect_Amt.Width, Item_Line_Height)
                Str_Detail = RSet(Format(Bill_Freight_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Amt, gStrFormat_Head_Far)
                gRect_Temp = New Rectangle(gRect_Amt.Left - 100, CurY, 100, Item_Line_Height)
                Str_Detail = "(+) Freight  :"
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Far)
            End If

            ' The price difference is labelled (+) but printed as stored, so a negative value
            ' shows its own minus sign.
            If Val(Bill_Price_DiffAmt) <> 0 Then
                CurY = CurY + Item_Line_Height
                gRect_Amt = New Rectangle(gRect_Amt.Left, CurY, gRect_Amt.Width, Item_Line_Height)
                Str_Detail = RSet(Format(Bill_Price_DiffAmt, "#####.00"), 10)
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Amt, gStrFormat_Head_Far)
                gRect_Temp = New Rectangle(gRect_Amt.Left - 100, CurY, 100, Item_Line_Height)
                Str_Detail = "(+) Price Dif:"
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Far)
            End If

            ' Bill_Item_Disc_Amt appears as "(-) Item Dis". The figure is printed as stored, with
            ' no sign change.
            If Val(Bill_Item_Disc) <> 0 Then
                CurY = CurY + Item_Line_Height
                gRect_Amt = New Rectangle(gRect_Amt.Left, CurY, gRect_Amt.Width, Item_Line_Height)
                Str_Detail = RSet(Format(Bill_Item_Disc, "#####.00"), 10)
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Amt, gStrFormat_Head_Far)
                gRect_Temp = New Rectangle(gRect_Amt.Left - 100, CurY, 100, Item_Line_Height)
                Str_Detail = "(-) Item Dis :"
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Far)
            End If

            If Val(Item_Disc_Amt) <> 0 Then
                CurY = CurY + Item_Line_Height
                gRect_Amt = New Rectangle(gRect_Amt.Left, CurY, gRect_Amt.Width, Item_Line_Height)
                Str_Detail = RSet(Format(Item_Disc_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Amt, gStrFormat_Head_Far)
                gRect_Temp = New Rectangle(gRect_Amt.Left - 100, CurY, 100, Item_Line_Height)
                Str_Detail = "(-) I.Off Dis:"
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Far)
            End If

            ' Cash discount 1 is also part of the customer saving counted before the item loop.
            If Val(Cash_Disc1_Amt) <> 0 Then
                CurY = CurY + Item_Line_Height
                gRect_Amt = New Rectangle(gRect_Amt.Left, CurY, gRect_Amt.Width, Item_Line_Height)
                Str_Detail = RSet(Format(Cash_Disc1_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Amt, gStrFormat_Head_Far)
                gRect_Temp = New Rectangle(gRect_Amt.Left - 100, CurY, 100, Item_Line_Height)
                Str_Detail = "(-) Cash Dis :"
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Far)
            End If

            ' Cash discount 2 is labelled "(-) Offr Dis" and is also part of the saving.
            If Val(Cash_Disc2_Amt) <> 0 Then
                CurY = CurY + Item_Line_Height
                gRect_Amt = New Rectangle(gRect_Amt.Left, CurY, gRect_Amt.Width, Item_Line_Height)
                Str_Detail = RSet(Format(Cash_Disc2_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Amt, gStrFormat_Head_Far)
                gRect_Temp = New Rectangle(gRect_Amt.Left - 100, CurY, 100, Item_Line_Height)
                Str_Detail = "(-) Offr Dis :"
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Far)
            End If

            ' The exchange total line does not feed the saving.
            If Val(Bill_Exch_Amt) <> 0 Then
                CurY = CurY + Item_Line_Height
                gRect_Amt = New Rectangle(gRect_Amt.Left, CurY, gRect_Amt.Width, Item_Line_Height)
                Str_Detail = RSet(Format(Bill_Exch_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Amt, gStrFormat_Head_Far)
                gRect_Temp = New Rectangle(gRect_Amt.Left - 100, CurY, 100, Item_Line_Height)
                Str_Detail = "(-) Exchange :"
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Far)
            End If

            If Val(Bill_Redeem_Dis_Amt) <> 0 Then
                CurY = CurY + Item_Line_Height
                gRect_Amt = New Rectangle(gRect_Amt.Left, CurY, gRect_Amt.Width, Item_Line_Height)
                Str_Detail = RSet(Format(Bill_Redeem_Dis_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Amt, gStrFormat_Head_Far)
                gRect_Temp = New Rectangle(gRect_Amt.Left - 100, CurY, 100, Item_Line_Height)
                Str_Detail = "(-) Loya Dis :"
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Far)
            End If

            ' The Round Off label has no (+) or (-) sign. The stored value's own sign shows the
            ' direction.
            If Val(Bill_Round_Off_Amt) <> 0 Then
                CurY = CurY + Item_Line_Height
                gRect_Amt = New Rectangle(gRect_Amt.Left, CurY, gRect_Amt.Width, Item_Line_Height)
                Str_Detail = RSet(Format(Bill_Round_Off_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Amt, gStrFormat_Head_Far)
                gRect_Temp = New Rectangle(gRect_Amt.Left - 100, CurY, 100, Item_Line_Height)
                Str_Detail = "Round Off:"
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Far)
            End If

            '---------PRINT Nett Qty Piecs
            If Not Total_Qty = 0 Then
                ' The Qty/Items box is 40% wide and two lines tall, and shares its top with the
                ' Total box to its right.
                CurY = CurY + Item_Line_Height
                gRect_Temp = New Rectangle(Page_Margin, CurY, CInt(Line_Width * 0.4), Item_Line_Height * 2)
                pen.Color = Color.Gray
                pen.DashStyle = Drawing2D.DashStyle.Solid
                e.Graphics.DrawRectangle(pen, gRect_Temp)

                ' Total_Qty uses the most decimals among the printed items, so 2 plus 0.5 kg
                ' prints "2.5" when the kg item has 1 decimal.
                Str_Qty = Format(Total_Qty, IIf(Max_StockDecimal = 0, "#0", "#0." & New String("0", Max_StockDecimal)))

                Str_Detail = "Qty : "
                ' The label takes 60% and the value 40% of the box, which at 280 are 67 and 45
                ' wide.
                gRect_Item = New Rectangle(Page_Margin, CurY, CInt(Line_Width * 0.4 * (0.6)), Item_Line_Height)
                ' Print_Tot_Qty hides only the Qty label and figure. The box and the Items line
                ' still print.
                If Sales_Print_Ini.Print_Tot_Qty = True Then e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                Str_Detail = Str_Qty
                gRect_Item = New Rectangle(gRect_Item.Left + gRect_Item.Width, CurY, CInt(Line_Width * 0.4 * (0.4)), Item_Line_Height)
                Cur_Font = New System.Drawing.Font(sFont, 10, FontStyle.Bold)
                If Sales_Print_Ini.Print_Tot_Qty = True Then e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Near)

                Str_Detail = "Items : "
                ' The Items line sits on the box's second line.
                gRect_Item = New Rectangle(Page_Margin, gRect_Item.Top + gRect_Item.Height, CInt(Line_Width * 0.4 * (0.6)), Item_Line_Height)

                Cur_Font = New System.Drawing.Font(sFont, 8, FontStyle.Regular)
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                Str_Detail = CStr(Tot_Items)
                gRect_Item = New Rectangle(gRect_Item.Left + gRect_Item.Width, gRect_Item.Top, CInt(Line_Width * 0.4 * (0.4)), Item_Line_Height)

                Cur_Font = New System.Drawing.Font(sFont, 10, FontStyle.Bold)
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Near)

            End If

            'Bill Amt Print
            If Total_Qty = 0 Then CurY = CurY + Item_Line_Height
            ' At 280 the Total box starts at 117 and is 163 wide, ending at the right edge. With
            ' Total_Qty 0 it is still placed one line down.
            gRect_Temp = New Rectangle(CInt(Line_Width - Line_Width * 0.6 + 5), CurY, CInt(Line_Width * 0.6 - 5), Item_Line_Height * 2)

            pen.Color = Color.Gray
            pen.DashStyle = Drawing2D.DashStyle.Solid
            Cur_Font = New System.Drawing.Font(sFont, 12, FontStyle.Bold)

            With Sales_Print_Ini
                'Net amount
                If Val(.Print_Bill_Net_Amt(.Print)) = 1 Then
                    sFontName = .Print_Bill_Net_Amt(.FontName)
                    If sFontName = String.Empty Then sFontName = sFont
                    sFontSize = CInt(Val(.Print_Bill_Net_Amt(.FontSize)))
                    ' The net-amount override falls back to size 12, not 8, matching the default
                    ' total font.
                    If Not (sFontSize > 0) Then sFontSize = 12
                    sFontBold = Not (Val(.Print_Bill_Net_Amt(.FontBold)) = 0)
                    gFontStyle = FontStyle.Regular
                    If sFontBold = True Then gFontStyle = FontStyle.Bold
                    Cur_Font = New Font(sFontName, sFontSize, gFontStyle)
                End If
            End With

            e.Graphics.DrawRectangle(pen, gRect_Temp)
            ' RSet pads the amount to 12 characters, keeping "Total :" at a steady distance from
            ' the figure in fixed-width fonts.
            Str_Detail = "Total : " & RSet(Format(Bill_Net_Amt, Format_AmtWithPaise), 12)
            ' The text is right-aligned in the box and vertically centred across its two lines.
            e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Far)

            If Monitor_Log = True Then
                MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Total amount Completed")
                MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Tender details started...")
            End If

            ' The payment, tax summary, customer and delivery sections use 20-unit lines.
            Item_Line_Height = 20

            ' Sections below start 5 units under the two-line total box.
            CurY = gRect_Temp.Top + gRect_Temp.Height + 5

            ' With Print_Tender_Dtl off, the heading, payments, coupons and both frames are
            ' skipped, and CurY stays 5 under the total box.
            If Sales_Print_Ini.Print_Tender_Dtl = True Then

                'Tender Info Print
                gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                pen.Color = Color.LightGray
                e.Graphics.FillRectangle(pen.Brush, gRect_Temp)
                pen.Color = Color.Gray
                e.Graphics.DrawRectangle(pen, gRect_Temp)
                Cur_Font = New System.Drawing.Font(sFont, 10, FontStyle.Bold)
                ' The "Payment Details" heading is 10pt bold, and the payment, coupon, tender and
                ' balance lines keep that font.
                e.Graphics.DrawString("Payment Details", Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)

                CurY = gRect_Temp.Top + gRect_Temp.Height

                'Tender Detail
                For idx = 0 To Dv_Paym.Count - 1

                    ' The tender is looked up by code through Dv_Tender.Find. Each payment code
                    ' needs a matching row, because the index goes straight into Item.
                    Arr_Idx = Dv_Tender.Find(Dv_Paym.Item(idx).Item("Bill_Paym_TenderCode").ToString)
                    Tender_Desc = Dv_Tender.Item(Arr_Idx).Item("Description").ToString

                    ' A negative payment line is labelled with " Return" after the tender name.
                    If Val(Dv_Paym.Item(idx).Item("Bill_Paym_Amount")) < 0 Then
                        Tender_Desc = Tender_Desc.Trim & " Return"
                    End If
                    ' Name 40% (112 at 280) and amount in the next 30%, both left-aligned.
                    gRect_Item = New Rectangle(Page_Margin, CurY, CInt(Line_Width * 0.4), Item_Line_Height)
                    ' The tender name is cut or padded to 13 characters before the colon.
                    Str_Detail = LSet(Mid(Tender_Desc, 1, 13), 13) & ":"
                    e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                    gRect_Rate = New Rectangle(gRect_Item.Left + gRect_Item.Width, gRect_Item.Top, CInt(Line_Width * 0.3), Item_Line_Height)
                    ' The amount is right-set in 10 characters inside a left-aligned box, so
                    ' amounts line up in fixed-width fonts.
                    Str_Detail = RSet(Format(Val(Dv_Paym.Item(idx).Item("Bill_Paym_Amount").ToString), Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Rate, gStrFormat_Head_Near)
                    CurY = gRect_Item.Top + gRect_Item.Height
                Next

                ' Coupon denominations print as rate, count and their product: 100.00 × 3 prints
                ' 300.00.
                If Dv_Coupon_Denom.Count > 0 Then
                    ' Coupon header widths are 25/15/30%, which at 280 are 70, 42 and 84.
                    gRect_Item = New Rectangle(Page_Margin, CurY, CInt(Line_Width * 0.25), Item_Line_Height)
                    Str_Detail = "Denom"
                    e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Far)
                    gRect_Rate = New Rectangle(gRect_Item.Left + gRect_Item.Width, gRect_Item.Top, CInt(Line_Width * 0.15), Item_Line_Height)
                    Str_Detail = "Count"
                    e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Rate, gStrFormat_Head_Far)
                    gRect_Amt = New Rectangle(gRect_Rate.Left + gRect_Rate.Width, gRect_Rate.Top, CInt(Line_Width * 0.3), Item_Line_Height)
                    Str_Detail = "Amount"
                    e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Amt, gStrFormat_Head_Far)

                    CurY = gRect_Item.Top + gRect_Item.Height
                    For idx = 0 To Dv_Coupon_Denom.Count - 1
                        gRect_Item = New Rectangle(Page_Margin, CurY, CInt(Line_Width * 0.25), Item_Line_Height)
                        Str_Detail = Format(Val(Dv_Coupon_Denom.Item(idx).Item("Denom_Coupon_Rate") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Far)
                        gRect_Rate = New Rectangle(gRect_Item.Left + gRect_Item.Width, gRect_Item.Top, CInt(Line_Width * 0.15), Item_Line_Height)
                        ' The count prints through CStr(Val(...)), so 3 prints as "3" with no
                        ' decimals.
                        Str_Detail = CStr(Val(Dv_Coupon_Denom.Item(idx).Item("Denom_Coupon_Count") & ""))
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Rate, gStrFormat_Head_Far)
                        gRect_Amt = New Rectangle(gRect_Rate.Left + gRect_Rate.Width, gRect_Rate.Top, CInt(Line_Width * 0.3), Item_Line_Height)
                        Str_Detail = Format(Val(Dv_Coupon_Denom.Item(idx).Item("Denom_Coupon_Rate") & "") * Val(Dv_Coupon_Denom.Item(idx).Item("Denom_Coupon_Count") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Amt, gStrFormat_Head_Far)
                        CurY = gRect_Item.Top + gRect_Item.Height
                    Next
                End If

                ' The box starts under the "Payment Details" heading, and its height is measured
                ' from the heading's top to the last row's top. Because the heading and the rows
                ' share Item_Line_Height (20), the box ends exactly at the last row's bottom.
                ' Example: heading top 500, last row top 560, so the box runs 520 to 580.
                gRect_Body_Rect = New Rectangle(gRect_Temp.Left, gRect_Temp.Top + gRect_Temp.Height, Line_Width, gRect_Item.Top - gRect_Temp.Top)
                e.Graphics.DrawRectangle(Pens.Gray, gRect_Body_Rect)

                ' Tender and Balance print only when change was returned.
                If Not (Val(Bill_Paym_Cash_Return) = 0) Then

                    gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)

                    ' The tender amount sits in the right 30%, with its label in the 100 units
                    ' before it: at 280, label 96 to 196 and amount 196 to 280.
                    gRect_Item = New Rectangle(CInt(Line_Width - Line_Width * 0.3), CurY, CInt(Line_Width * 0.3), Item_Line_Height)
                    Str_Detail = RSet(Format((Bill_Paym_Cash_Tender), Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Far)

                    gRect_Rate = New Rectangle(gRect_Item.Left - 100, gRect_Item.Top, 100, Item_Line_Height)

                    Str_Detail = "Tender :"
                    e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Rate, gStrFormat_Head_Far)

                    CurY = CurY + Item_Line_Height

                    gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)

                    gRect_Item = New Rectangle(CInt(Line_Width - Line_Width * 0.3), CurY, CInt(Line_Width * 0.3), Item_Line_Height)
                    Str_Detail = RSet(Format((Bill_Paym_Cash_Return), Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Far)

                    gRect_Rate = New Rectangle(gRect_Item.Left - 100, gRect_Item.Top, 100, Item_Line_Height)

                    Str_Detail = "Balance :"
                    e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Rate, gStrFormat_Head_Far)

                    CurY = gRect_Item.Top + gRect_Item.Height
                End If

                ' This second frame encloses the Tender and Balance lines. With no change
                ' returned, its height is 0 and it draws as a single line.
                gRect_Body_Rect = New Rectangle(gRect_Body_Rect.Left, gRect_Body_Rect.Top + gRect_Body_Rect.Height, Line_Width, CurY - (gRect_Body_Rect.Top + gRect_Body_Rect.Height))
                e.Graphics.DrawRectangle(Pens.Gray, gRect_Body_Rect)

            End If
            If Monitor_Log = True Then
                MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Tender details Completed")
                MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Tax Summary started...")
            End If
            ' Prop_Print_Tax_Summary must equal 1 exactly, and Dv_TaxSum must have rows.
            If Prop_Print_Tax_Summary = 1 Then
                ' Print Tax Summary
                If Dv_TaxSum.Count > 0 Then
                    CurY = CurY + Item_Line_Height
                    gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                    ' Tax columns start at x 0 and take 15/27/17/17/17% of the line, 93% in all.
                    ' At 280 they are 42, 76, 48, 48 and 48, ending at 262.
                    gRect_Item = New Rectangle(0, CurY, CInt(Line_Width * 0.15), Item_Line_Height)
                    gRect_Amt = New Rectangle(gRect_Item.Left + gRect_Item.Width, CurY, CInt(Line_Width * 0.27), Item_Line_Height)
                    gRect_Mrp = New Rectangle(gRect_Amt.Left + gRect_Amt.Width, CurY, CInt(Line_Width * 0.17), Item_Line_Height)
                    gRect_Rate = New Rectangle(gRect_Mrp.Left + gRect_Mrp.Width, CurY, CInt(Line_Width * 0.17), Item_Line_Height)
                    gRect_Qty = New Rectangle(gRect_Rate.Left + gRect_Rate.Width, CurY, CInt(Line_Width * 0.17), Item_Line_Height)
                    ' Headings are 8pt bold. The SGst and CGst columns always print.
                    Cur_Font = New System.Drawing.Font(sFont, 8, FontStyle.Bold)
                    e.Graphics.DrawString("Tax%", Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Far)
                    e.Graphics.DrawString("Amt", Cur_Font, Brushes.Black, gRect_Amt, gStrFormat_Head_Far)
                    ' When the bill has any other cess, the Gst column shows that cess instead,
                    ' and the rate prints as "vat-cess". Example: "18.00-1.00".
                    If Val(Bill_OthCess_Amt) = 0 Then
                        e.Graphics.DrawString("Gst", Cur_Font, Brushes.Black, gRect_Mrp, gStrFormat_Head_Far)
                    Else
                        e.Graphics.DrawString("Cess", Cur_Font, Brushes.Black, gRect_Mrp, gStrFormat_Head_Far)
                    End If
                    e.Graphics.DrawString("SGst", Cur_Font, Brushes.Black, gRect_Rate, gStrFormat_Head_Far)
                    e.Graphics.DrawString("CGst", Cur_Font, Brushes.Black, gRect_Qty, gStrFormat_Head_Far)

                    ' Only the heading line gets a frame. The rate rows are unframed.
                    e.Graphics.DrawRectangle(Pens.Gray, gRect_Temp)

                    ' The rate rows switch to 8pt regular.
                    Cur_Font = New System.Drawing.Font(sFont, 8, FontStyle.Regular)
                    CurY = CurY + Item_Line_Height
                    For Jcount = 0 To Dv_TaxSum.Count - 1
                        gRect_Item = New Rectangle(0, CurY, CInt(Line_Width * 0.15), Item_Line_Height)
                        ' gRect_Temp.Width equals Line_Width here, so the row columns match the
                        ' headings.
                        gRect_Amt = New Rectangle(gRect_Item.Left + gRect_Item.Width, CurY, CInt(gRect_Temp.Width * 0.27), Item_Line_Height)
                        gRect_Mrp = New Rectangle(gRect_Amt.Left + gRect_Amt.Width, CurY, CInt(gRect_Temp.Width * 0.17), Item_Line_Height)
                        gRect_Rate = New Rectangle(gRect_Mrp.Left + gRect_Mrp.Width, CurY, CInt(Line_Width * 0.17), Item_Line_Height)
                        gRect_Qty = New Rectangle(gRect_Rate.Left + gRect_Rate.Width, CurY, CInt(Line_Width * 0.17), Item_Line_Height)
                        Str_Detail = Format(Val(Dv_TaxSum.Item(Jcount).Item("Bill_Vat_Perc") & ""), "#0.00")
                        ' The cess suffix depends on the bill's total other-cess, so every row
                        ' gets it once any other cess exists, even a row whose own cess is 0.
                        If Not (Val(Bill_OthCess_Amt) = 0) Then Str_Detail = Str_Detail & "-" & Format(Val(Dv_TaxSum.Item(Jcount).Item("Bill_OthCess_Perc") & ""), "#0.00")
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Far)
                        ' The taxable amount is the net amount less TCS, packing, freight, VAT and
                        ' all three cesses. Example: net 1180 with VAT 180 and nothing else gives
                        ' 1000.00.
                        Str_Detail = Format(Val(Dv_TaxSum.Item(Jcount).Item("Bill_Net_Amt") & "") _
                                            - Val(Dv_TaxSum.Item(Jcount).Item("Bill_TCS_Amt") & "") _
                                            - Val(Dv_TaxSum.Item(Jcount).Item("Bill_Packing_Amt") & "") _
                                            - Val(Dv_TaxSum.Item(Jcount).Item("Bill_Freight_Amt") & "") _
                                            - Val(Dv_TaxSum.Item(Jcount).Item("Bill_Vat_Amt") & "") _
                                            - Val(Dv_TaxSum.Item(Jcount).Item("Bill_Cess_Amt") & "") _
                                            - Val(Dv_TaxSum.Item(Jcount).Item("Bill_AddlCess_Amt") & "") _
                                            - Val(Dv_TaxSum.Item(Jcount).Item("Bill_OthCess_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Amt, gStrFormat_Head_Far)
                        If Val(Bill_OthCess_Amt) = 0 Then
                            Str_Detail = Format(Val(Dv_TaxSum.Item(Jcount).Item("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        Else
                            Str_Detail = Format(Val(Dv_TaxSum.Item(Jcount).Item("Bill_OthCess_Amt") & ""), Format_AmtWithPaise)
                        End If
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Mrp, gStrFormat_Head_Far)
                        Str_Detail = Format(Val(Dv_TaxSum.Item(Jcount).Item("bill_sgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Rate, gStrFormat_Head_Far)
                        Str_Detail = Format(Val(Dv_TaxSum.Item(Jcount).Item("bill_cgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Qty, gStrFormat_Head_Far)
                        CurY = CurY + Item_Line_Height

                        ' A row with cess adds a line under it with the cess rate and amount.
                        ' Additional cess goes on the same line in the SGST and CGST columns.
                        If Not (Val(Dv_TaxSum.Item(Jcount).Item("Bill_Cess_Amt") & "") = 0) Then
                            ' The cess line reuses the same column grid one line lower.
                            gRect_Item = New Rectangle(0, CurY, CInt(Line_Width * 0.15), Item_Line_Height)
                            gRect_Amt = New Rectangle(gRect_Item.Left + gRect_Item.Width, CurY, CInt(gRect_Temp.Width * 0.27), Item_Line_Height)
                            gRect_Mrp = New Rectangle(gRect_Amt.Left + gRect_Amt.Width, CurY, CInt(gRect_Temp.Width * 0.17), Item_Line_Height)
                            gRect_Rate = New Rectangle(gRect_Mrp.Left + gRect_Mrp.Width, CurY, CInt(Line_Width * 0.17), Item_Line_Height)
                            gRect_Qty = New Rectangle(gRect_Rate.Left + gRect_Rate.Width, CurY, CInt(Line_Width * 0.17), Item_Line_Height)
                            Str_Detail = "+ Cess "
                            ' A cess rate of 12 prints "+ Cess 12.00".
                            Str_Detail = Str_Detail & Format(Val(Dv_TaxSum.Item(Jcount).Item("Bill_Cess_Perc") & ""), "#0.00")
                            e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Far)
                            Str_Detail = Format(Val(Dv_TaxSum.Item(Jcount).Item("Bill_Cess_Amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Mrp, gStrFormat_Head_Far)
                            If Not (Val(Dv_TaxSum.Item(Jcount).Item("Bill_AddlCess_Amt") & "") = 0) Then
                                Str_Detail = "Addl Cess"
                                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Rate, gStrFormat_Head_Far)
                                Str_Detail = Format(Val(Dv_TaxSum.Item(Jcount).Item("Bill_AddlCess_Amt") & ""), Format_AmtWithPaise)
                                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Qty, gStrFormat_Head_Far)
                            End If
                            CurY = CurY + Item_Line_Height
                        End If
                    Next
                End If
            End If
            If Monitor_Log = True Then
                MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Tax Summary Completed")
                MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Customer details started...")
            End If

            ' With the saved message turned off, the amount is zeroed, and any total of 0 or less
            ' prints nothing.
            If (Val(Config_Var_Print_U_Have_Saved_Value) = 0) Then Cust_Saved_Amt = 0
            ' Only a positive saving prints. A net negative saving prints nothing.
            If Val(Cust_Saved_Amt) > 0 Then
                CurY = CurY + Item_Line_Height
                Str_Detail = "You have Saved "
                ' The label box is 40% (112 at 280), framed in grey.
                gRect_Temp = New Rectangle(Page_Margin, CurY, CInt(Line_Width * 0.4), Item_Line_Height)
                Cur_Font = New System.Drawing.Font(sFont, 10, FontStyle.Regular)
                e.Graphics.DrawRectangle(Pens.Gray, gRect_Temp)
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)

                Str_Detail = Format(Cust_Saved_Amt, Format_AmtWithPaise)
                ' The value box takes the rest of the line after the 40% label: 168 at width 280.
                gRect_Temp = New Rectangle(gRect_Temp.Left + gRect_Temp.Width, CurY, Line_Width - gRect_Temp.Width, Item_Line_Height)
                ' The saving figure is 12pt bold in the remaining width.
                Cur_Font = New System.Drawing.Font(sFont, 12, FontStyle.Bold)
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)
                e.Graphics.DrawRectangle(Pens.Gray, gRect_Temp)
                CurY = CurY + Item_Line_Height
            End If

            ' Cur_Font is reset to 8pt regular before the customer block.
            Cur_Font = New System.Drawing.Font(sFont, 8, FontStyle.Regular)

            'Customer Detail
            If Dv_Cust.Count > 0 Then
                ' The customer section runs when Dv_Cust has any row, and only row 0 is read.
                CurY = CurY + Item_Line_Height
                Str_Detail = ""
                ' An empty Cust_Id still takes a line, drawn as empty text.
                If Not Dv_Cust.Item(0).Item("Cust_Id").ToString = String.Empty Then
                    ' Mid with Line_Width as the length is a character count, so only very long
                    ' text is cut.
                    Str_Detail = "Cust ID : " & Mid(Dv_Cust.Item(0).Item("Cust_Id").ToString, 1, Line_Width)
                End If
                gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                ' 8pt bold carries on to the shipping name or customer name below.
                Cur_Font = New System.Drawing.Font(sFont, 8, FontStyle.Bold)
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)

                CurY = CurY + Item_Line_Height

                ' Online with a shipping address, the shipping name, mobile and address lines are
                ' printed. Otherwise the customer master fields are printed, each behind its own
                ' print flag. The name stays 8pt bold until the font is reset below it.
                If Not Mod_WebService.ChkOffline() And Dv_Ship_Adress.Count > 0 Then

                    ' Each shipping field prints only when non-empty and then moves CurY one line.
                    ' Empty fields leave no gap.
                    If Not Dv_Ship_Adress.Item(0).Item("CustShip_Name").ToString = String.Empty Then
                        Str_Detail = Mid(Dv_Ship_Adress.Item(0).Item("CustShip_Name").ToString, 1, Line_Width)
                        gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)
                        CurY = CurY + Item_Line_Height
                    End If

                    ' The shipping mobile respects Print_Cust_Phone. The shipping address fields
                    ' have no print flags.
                    If Sales_Print_Ini.Print_Cust_Phone = True Then
                        If Not Dv_Ship_Adress.Item(0).Item("CustShip_Mobile").ToString = String.Empty Then
                            Str_Detail = Mid(Dv_Ship_Adress.Item(0).Item("CustShip_Mobile").ToString, 1, Line_Width)

                            gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                            e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)
                            CurY = CurY + Item_Line_Height
                        End If
                    End If

                    ' The address lines switch to 8pt regular.
                    Cur_Font = New System.Drawing.Font(sFont, 8, FontStyle.Regular)
                    If Not Dv_Ship_Adress.Item(0).Item("CustShip_Address_1").ToString = String.Empty Then
                        Str_Detail = Mid(Dv_Ship_Adress.Item(0).Item("CustShip_Address_1").ToString, 1, Line_Width)

                        gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)
                        CurY = CurY + Item_Line_Height
                    End If

                    If Not Dv_Ship_Adress.Item(0).Item("CustShip_Address_2").ToString = String.Empty Then
                        Str_Detail = Mid(Dv_Ship_Adress.Item(0).Item("CustShip_Address_2").ToString, 1, Line_Width)

                        gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)
                        CurY = CurY + Item_Line_Height
                    End If

                    If Not Dv_Ship_Adress.Item(0).Item("CustShip_Address_3").ToString = String.Empty Then
                        Str_Detail = Mid(Dv_Ship_Adress.Item(0).Item("CustShip_Address_3").ToString, 1, Line_Width)

                        gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)
                        CurY = CurY + Item_Line_Height
                    End If

                    If Not Dv_Ship_Adress.Item(0).Item("CustShip_Place").ToString = String.Empty Then
                        Str_Detail = Mid(Dv_Ship_Adress.Item(0).Item("CustShip_Place").ToString, 1, Line_Width)
                        gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)
                        CurY = CurY + Item_Line_Height
                    End If

                    If Not Dv_Ship_Adress.Item(0).Item("CustShip_City").ToString = String.Empty Then
                        Str_Detail = Mid(Dv_Ship_Adress.Item(0).Item("CustShip_City").ToString, 1, Line_Width)
                        gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)
                        CurY = CurY + Item_Line_Height
                    End If

                    If Not Dv_Ship_Adress.Item(0).Item("CustShip_LandMark").ToString = String.Empty Then
                        Str_Detail = Mid(Dv_Ship_Adress.Item(0).Item("CustShip_LandMark").ToString, 1, Line_Width)
                        gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)
                        CurY = CurY + Item_Line_Height
                    End If

                Else
                    ' The customer name prints bold when present. The flags below govern the other
                    ' fields.
                    If Not Dv_Cust.Item(0).Item("Cust_Name").ToString = String.Empty Then
                        Str_Detail = Mid(Dv_Cust.Item(0).Item("Cust_Name").ToString, 1, Line_Width)
                        gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)
                        CurY = CurY + Item_Line_Height
                    End If

                    Cur_Font = New System.Drawing.Font(sFont, 8, FontStyle.Regular)

                    If Sales_Print_Ini.Print_Cust_Address1 = True Then
                        If Not Dv_Cust.Item(0).Item("Cust_Address_1").ToString = String.Empty Then
                            Str_Detail = Mid(Dv_Cust.Item(0).Item("Cust_Address_1").ToString, 1, Line_Width)
                            gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                            e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)
                            CurY = CurY + Item_Line_Height
                        End If
                    End If

                    'Print for cust_address_2
                    If Sales_Print_Ini.Print_Cust_Address2 = True Then
                        If Not Dv_Cust.Item(0).Item("Cust_Address_2").ToString = String.Empty Then
                            Str_Detail = Mid(Dv_Cust.Item(0).Item("Cust_Address_2").ToString, 1, Line_Width)
                            gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                            e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)
                            CurY = CurY + Item_Line_Height
                        End If
                    End If
                    'Print cust_address_3 and place
                    If Sales_Print_Ini.Print_Cust_PlaceCity = True Then
                        ' Print_Cust_PlaceCity controls both Cust_Address_3 and Cust_Place.
                        If Not Dv_Cust.Item(0).Item("Cust_Address_3").ToString = String.Empty Then
                            Str_Detail = Mid(Dv_Cust.Item(0).Item("Cust_Address_3").ToString, 1, Line_Width)
                            gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                            e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)
                            CurY = CurY + Item_Line_Height
                        End If
                        If Not Dv_Cust.Item(0).Item("Cust_Place").ToString = String.Empty Then
                            Str_Detail = Mid(Dv_Cust.Item(0).Item("Cust_Place").ToString, 1, Line_Width)
                            gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                            e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)
                            CurY = CurY + Item_Line_Height
                        End If
                    End If

                    If Sales_Print_Ini.Print_Cust_Phone = True Then
                        If Not Dv_Cust.Item(0).Item("Cust_Mobile").ToString = String.Empty Then
                            Str_Detail = Mid(Dv_Cust.Item(0).Item("Cust_Mobile").ToString, 1, Line_Width)
                            gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                            e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)
                            CurY = CurY + Item_Line_Height
                        End If
                    End If
                    ' The customer's GST number is always printed when present, in 10pt bold.
                    If Not Dv_Cust.Item(0).Item("Cust_Gst_Number").ToString = String.Empty Then
                        Str_Detail = Mid("GST : " & Dv_Cust.Item(0).Item("Cust_Gst_Number").ToString, 1, Line_Width)
                        gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                        ' A separate 10pt bold font is built from Cur_Font's family for the GST
                        ' line.
                        e.Graphics.DrawString(Str_Detail, New Font(Cur_Font.Name, 10, FontStyle.Bold), Brushes.Black, gRect_Temp, gStrFormat_Head_Near)
                        CurY = CurY + Item_Line_Height
                    End If

                End If 'Offline

                'Outstanding Prints
                If Prop_Pending_Outstanding And Dv_CustOut_Pend.Count > 0 Then
                    ' Outstanding prints after either customer path, when Prop_Pending_Outstanding
                    ' is on and the amount is non-zero.
                    If Not Val(Dv_CustOut_Pend.Item(0).Item("out_Amt").ToString & "") = 0 Then
                        Str_Detail = "Outstanding : " & Format(Val(Dv_CustOut_Pend.Item(0).Item("out_Amt").ToString & ""), Format_AmtWithPaise)
                        gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                        e.Graphics.DrawString(Str_Detail, New Font(sFont, 10, FontStyle.Bold), Brushes.Black, gRect_Temp, gStrFormat_Head_Near)
                        CurY = CurY + Item_Line_Height
                    End If
                End If

                ' Due pending follows the same rule, using Prop_Pending_Due and Dv_CustDue_Pend.
                If Prop_Pending_Due And Dv_CustDue_Pend.Count > 0 Then
                    If Not Val(Dv_CustDue_Pend.Item(0).Item("due_Amt").ToString & "") = 0 Then
                        Str_Detail = "Due Pending : " & Format(Val(Dv_CustDue_Pend.Item(0).Item("due_Amt").ToString & ""), Format_AmtWithPaise)
                        gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                        e.Graphics.DrawString(Str_Detail, New Font(sFont, 10, FontStyle.Bold), Brushes.Black, gRect_Temp, gStrFormat_Head_Near)
                        CurY = CurY + Item_Line_Height
                    End If
                End If

                ' The header line is filled light grey and the frame is two lines high, for the
                ' headings and the figures. Without the opening setting, only "Total Points" is
                ' shown, in the left 40%.
                If Val(Config_Var_Print_Loyalty_Value) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then
                    ' Loyalty sits inside the customer block, so it prints only when Dv_Cust has a
                    ' row.
                    gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                    pen.Color = Color.LightGray
                    e.Graphics.FillRectangle(pen.Brush, gRect_Temp)
                    gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height * 2)
                    pen.Color = Color.Gray
                    e.Graphics.DrawRectangle(pen, gRect_Temp)
                    ' Points Opening 40%, Earned 30%, Closing 30%, which at 280 are 112, 84 and
                    ' 84.
                    gRect_Item = New Rectangle(Page_Margin, CurY, CInt(Line_Width * 0.4), Item_Line_Height)
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        Str_Detail = "Points Opening"
                        pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(pen, gRect_Item)
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Center)
                        gRect_Mrp = New Rectangle(gRect_Item.Left + gRect_Item.Width, gRect_Item.Top, CInt(Line_Width * 0.3), Item_Line_Height)
                        Str_Detail = "Earned"
                        pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(pen, gRect_Mrp)
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Mrp, gStrFormat_Head_Center)
                        gRect_Amt = New Rectangle(gRect_Mrp.Left + gRect_Mrp.Width, gRect_Mrp.Top, CInt(Line_Width * 0.3), Item_Line_Height)
                        Str_Detail = "Closing"
                    Else
                        ' Without the opening setting, the single Total Points heading takes the
                        ' left 40%.
                        gRect_Amt = New Rectangle(Page_Margin, CurY, CInt(Line_Width * 0.4), Item_Line_Height)
                        Str_Detail = "Total Points"
                    End If
                    pen.Color = Color.Gray
                    e.Graphics.DrawRectangle(pen, gRect_Amt)
                    e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Amt, gStrFormat_Head_Center)
                    ' CurY moves to the figures line under the headings, then below it after the
                    ' figures are drawn.
                    CurY = gRect_Item.Top + gRect_Item.Height
                    gRect_Item = New Rectangle(Page_Margin, CurY, CInt(Line_Width * 0.4), Item_Line_Height)
                    ' The figures are 10pt bold and centred.
                    Cur_Font = New System.Drawing.Font(sFont, 10, FontStyle.Bold)
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        Str_Detail = String.Empty
                        If Dv_Loyprg_Head.Count > 0 Then Str_Detail = CStr(Val(Dv_Loyprg_Head.Item(0).Item("loyprg_points")))
                        ' Opening = the customer's current points minus the points on this bill,
                        ' computed only when current points are non-zero. Example: head 250 and
                        ' bill 50 give opening 200, earned 50, closing 250. Any zero value prints
                        ' as blank.
                        If Dv_Loyprg_Dtl.Count > 0 And Not Val(Str_Detail) = 0 Then Str_Detail = CStr(Val(Str_Detail) - Val(Dv_Loyprg_Dtl.Item(0).Item("loyprg_points")))
                        If Val(Str_Detail) = 0 Then Str_Detail = String.Empty
                        pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(pen, gRect_Item)
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Center)
                        gRect_Mrp = New Rectangle(gRect_Item.Left + gRect_Item.Width, gRect_Item.Top, CInt(Line_Width * 0.3), Item_Line_Height)
                        Str_Detail = String.Empty
                        ' Earned is the bill's points from Dv_Loyprg_Dtl row 0, blank when zero.
                        If Dv_Loyprg_Dtl.Count > 0 Then Str_Detail = CStr(Val(Dv_Loyprg_Dtl.Item(0).Item("loyprg_points")))
                        If Val(Str_Detail) = 0 Then Str_Detail = String.Empty
                        pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(pen, gRect_Mrp)
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Mrp, gStrFormat_Head_Center)
                        gRect_Amt = New Rectangle(gRect_Mrp.Left + gRect_Mrp.Width, gRect_Mrp.Top, CInt(Line_Width * 0.3), Item_Line_Height)
                    Else
                        gRect_Amt = New Rectangle(Page_Margin, CurY, CInt(Line_Width * 0.4), Item_Line_Height)
                    End If
                    Str_Detail = String.Empty
                    ' Closing, or Total Points, is the current head points, blank when zero.
                    If Dv_Loyprg_Head.Count > 0 Then Str_Detail = CStr(Val(Dv_Loyprg_Head.Item(0).Item("loyprg_points")))
                    If Val(Str_Detail) = 0 Then Str_Detail = String.Empty
                    pen.Color = Color.Gray
                    e.Graphics.DrawRectangle(pen, gRect_Amt)
                    e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Amt, gStrFormat_Head_Center)
                    Cur_Font = New System.Drawing.Font(sFont, 8, FontStyle.Regular)
                    ' CurY moves below the figures line, so the loyalty block takes two lines.
                    CurY = gRect_Item.Top + gRect_Item.Height
                End If
            End If

            'Salesman Detail
            If Not Str_Salesman_ID = String.Empty Then
                ' The salesman block starts 10 units under the previous section.
                CurY = CurY + 10
                gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                pen.Color = Color.LightGray
                e.Graphics.FillRectangle(pen.Brush, gRect_Temp)
                pen.Color = Color.Gray
                e.Graphics.DrawRectangle(pen, gRect_Temp)
                gRect_Item = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                Cur_Font = New System.Drawing.Font(sFont, 10, FontStyle.Bold)

                Str_Detail = "Sales Man Details"
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Near)

                Cur_Font = New System.Drawing.Font(sFont, 8, FontStyle.Regular)

                ' One line prints for each CRLF segment of Str_Salesman_ID, trimmed, so a segment
                ' starting with a comma keeps it.
                Str_Arr = Split(Str_Salesman_ID, vbCrLf)
                For Jcount = 0 To UBound(Str_Arr)
                    CurY = CurY + Item_Line_Height
                    Str_Detail = Trim(Str_Arr(Jcount))
                    gRect_Item = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                    e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                Next
                ' The frame runs from the heading top to the bottom of the last salesman line.
                gRect_Temp = New Rectangle(Page_Margin, gRect_Temp.Top, Line_Width, gRect_Item.Top + gRect_Item.Height - gRect_Temp.Top)
                e.Graphics.DrawRectangle(pen, gRect_Temp)
                CurY = gRect_Temp.Top + gRect_Temp.Height
            End If

            ' The offers block is built when any body row carried a Bill_Cust_Offer value.
            If Not Str_OfferAmt = String.Empty Then
                CurY = CurY + 10
                gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)

                pen.Color = Color.Gray
                e.Graphics.DrawRectangle(pen, gRect_Temp)

                Cur_Font = New System.Drawing.Font(sFont, 10, FontStyle.Bold)
                Str_Detail = "Customer Offers"
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)

                CurY = gRect_Temp.Top + gRect_Temp.Height

                gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                pen.Color = Color.LightGray
                e.Graphics.FillRectangle(pen.Brush, gRect_Temp)
                pen.Color = Color.Gray
                e.Graphics.DrawRectangle(pen, gRect_Temp)

                ' The offers table is a 40-unit serial column, then 70% of the remaining width for
                ' the offer text, with quantity after it. At 280 the quantity starts at 208.
                gRect_Item = New Rectangle(Page_Margin, CurY, 40, Item_Line_Height)
                gRect_Mrp = New Rectangle(gRect_Item.Left + gRect_Item.Width, gRect_Item.Top, CInt((Line_Width - 40) * 0.7), Item_Line_Height)
                ' The quantity column takes what is left: 72 at 280.
                gRect_Amt = New Rectangle(gRect_Mrp.Left + gRect_Mrp.Width, gRect_Mrp.Top, Line_Width - gRect_Item.Width - gRect_Mrp.Width, Item_Line_Height)

                Str_Detail = "Sno."
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Near)

                Str_Detail = "Customer Offer List"
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Mrp, gStrFormat_Head_Near)

                Str_Detail = "BillQty"
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Amt, gStrFormat_Head_Near)

                Cur_Font = New System.Drawing.Font(sFont, 8, FontStyle.Regular)

                Str_Arr = Split(Str_OfferAmt, vbCrLf)
                For Jcount = 0 To UBound(Str_Arr)

                    CurY = CurY + Item_Line_Height
                    Str_Arr1 = Split(Str_Arr(Jcount), "-+-")

                    ' Fields come in the order serial, offer text, quantity; the reused variable
                    ' names do not describe them.
                    Item_Name = Trim(Str_Arr1(0))
                    Str_Qty = Trim(Str_Arr1(1))
                    Str_Detail = Trim(Str_Arr1(2))

                    gRect_Item = New Rectangle(Page_Margin, CurY, 40, Item_Line_Height)
                    gRect_Mrp = New Rectangle(gRect_Item.Left + gRect_Item.Width, gRect_Item.Top, CInt((Line_Width - 40) * 0.7), Item_Line_Height)
                    gRect_Amt = New Rectangle(gRect_Mrp.Left + gRect_Mrp.Width, gRect_Mrp.Top, Line_Width - gRect_Item.Width - gRect_Mrp.Width, Item_Line_Height)

                    e.Graphics.DrawString(Item_Name, Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                    e.Graphics.DrawString(Str_Qty, Cur_Font, Brushes.Black, gRect_Mrp, gStrFormat_Head_Near)
                    e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Amt, gStrFormat_Head_Near)

                Next

                ' The frame runs from the column-heading top to the bottom of the last offer line.
                ' The title line above has its own frame.
                gRect_Temp = New Rectangle(Page_Margin, gRect_Temp.Top, Line_Width, gRect_Mrp.Top + gRect_Mrp.Height - gRect_Temp.Top)
                e.Graphics.DrawRectangle(pen, gRect_Temp)
                CurY = gRect_Temp.Top + gRect_Temp.Height
            End If

            ' Str_Delivered prints only when Dv_Deliv has a row, since the whole delivery block is
            ' inside this check.
            If Dv_Deliv.Count > 0 Then
                ' The delivery block prints when there are crates, a delivered list, a deliverer
                ' code above 0, or remarks.
                If Dv_Crate.Count > 0 Or Not Str_Delivered = String.Empty Or Val(Dv_Deliv.Item(0).Item("Deliv_By").ToString) > 0 Or Not Dv_Deliv.Item(0).Item("deliv_remarks").ToString = String.Empty Then
                    CurY = CurY + 10

                    ' Print Delivery 
                    gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                    pen.Color = Color.Gray
                    e.Graphics.DrawRectangle(pen, gRect_Temp)
                    Cur_Font = New System.Drawing.Font(sFont, 10, FontStyle.Bold)
                    ' The heading is framed on one 20-unit line in 10pt bold.
                    Str_Detail = "Home Delivery Bill"
                    e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)
                    Cur_Font = New System.Drawing.Font(sFont, 8, FontStyle.Regular)
                    CurY = gRect_Temp.Top + gRect_Temp.Height

                    If Not Str_Delivered = String.Empty Then

                        gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                        pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(pen, gRect_Temp)
                        Cur_Font = New System.Drawing.Font(sFont, 10, FontStyle.Bold)
                        Str_Detail = "Delivered Product List"
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)
                        CurY = gRect_Temp.Top + gRect_Temp.Height

                        gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                        pen.Color = Color.LightGray
                        e.Graphics.FillRectangle(pen.Brush, gRect_Temp)
                        pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(pen, gRect_Temp)

                        ' The delivered list uses 50/17/13 columns, which at 280 are 140, 48 and
                        ' 36. There is no amount column.
                        gRect_Item = New Rectangle(Page_Margin, CurY, CInt(Line_Width * 0.5), Item_Line_Height)
                        gRect_Rate = New Rectangle(gRect_Item.Left + gRect_Item.Width, gRect_Item.Top, CInt(Line_Width * 0.17), Item_Line_Height)
                        gRect_Qty = New Rectangle(gRect_Rate.Left + gRect_Rate.Width, gRect_Rate.Top, CInt(Line_Width * 0.13), Item_Line_Height)

                        Str_Detail = "Product"
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                        Str_Detail = "Rate"
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Rate, gStrFormat_Head_Far)
                        Str_Detail = "Qty"
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Qty, gStrFormat_Head_Far)

                        Cur_Font = New System.Drawing.Font(sFont, 8, FontStyle.Regular)
                        Str_Arr = Split(Str_Delivered, vbCrLf)
                        For Jcount = 0 To UBound(Str_Arr)
                            CurY = CurY + Item_Line_Height
                            Str_Arr1 = Split(Str_Arr(Jcount), "-+-")
                            Item_Name = Trim(Str_Arr1(0))
                            ' The rate text converts back to Double under Option Strict Off and is
                            ' reprinted through Format.
                            Selling = Trim(Str_Arr1(1))
                            Str_Qty = Trim(Str_Arr1(2))

                            gRect_Item = New Rectangle(Page_Margin, CurY, CInt(Line_Width * 0.5), Item_Line_Height)
                            gRect_Rate = New Rectangle(gRect_Item.Left + gRect_Item.Width, gRect_Item.Top, CInt(Line_Width * 0.17), Item_Line_Height)
                            gRect_Qty = New Rectangle(gRect_Rate.Left + gRect_Rate.Width, gRect_Rate.Top, CInt(Line_Width * 0.13), Item_Line_Height)

                            e.Graphics.DrawString(Item_Name, Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                            e.Graphics.DrawString(Format(Val(Selling), Format_AmtWithPaise), Cur_Font, Brushes.Black, gRect_Rate, gStrFormat_Head_Far)
                            e.Graphics.DrawString(Str_Qty, Cur_Font, Brushes.Black, gRect_Qty, gStrFormat_Head_Far)
                        Next

                        gRect_Temp = New Rectangle(Page_Margin, gRect_Temp.Top, Line_Width, gRect_Qty.Top + gRect_Qty.Height - gRect_Temp.Top)
                        e.Graphics.DrawRectangle(pen, gRect_Temp)
                    End If

                    ' The deliverer line goes under whatever was drawn last in this block: the
                    ' delivered list, or the block heading when there is no list.
                    If Val(Dv_Deliv.Item(0).Item("Deliv_By").ToString) > 0 Then
                        CurY = gRect_Temp.Top + gRect_Temp.Height
                        gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                        pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(pen, gRect_Temp)
                        ' The label box is 78 wide and the value box takes the rest of the line.
                        gRect_Item = New Rectangle(Page_Margin, CurY, 78, Item_Line_Height)
                        gRect_Rate = New Rectangle(gRect_Item.Left + gRect_Item.Width, gRect_Item.Top, Line_Width - gRect_Item.Width, Item_Line_Height)

                        ' The deliverer name is looked up by Deliv_By. The code needs a
                        ' Dv_DelivBoy row, since the index is used directly.
                        Arr_Idx = Dv_DelivBoy.Find(Val(Dv_Deliv.Item(0).Item("Deliv_By").ToString))
                        Str_Detail = "Deliv Boy"
                        Cur_Font = New System.Drawing.Font(sFont, 10, FontStyle.Bold)
                        pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(pen, gRect_Item)
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                        ' LSet cuts or pads the name to 20 characters.
                        Str_Detail = LSet(Dv_DelivBoy.Item(Arr_Idx).Item("DelBoy_Name").ToString & "", 20)
                        Cur_Font = New System.Drawing.Font(sFont, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Rate, gStrFormat_Head_Near)
                        Cur_Font = New System.Drawing.Font(sFont, 8, FontStyle.Regular)
                    End If

                    ' Remarks go under the deliverer line, or under the last box drawn when there
                    ' is no deliverer.
                    If Not Dv_Deliv.Item(0).Item("deliv_remarks").ToString = String.Empty Then
                        CurY = gRect_Temp.Top + gRect_Temp.Height
                        gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                        pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(pen, gRect_Temp)
                        gRect_Item = New Rectangle(Page_Margin, CurY, 78, Item_Line_Height)
                        gRect_Rate = New Rectangle(gRect_Item.Left + gRect_Item.Width, gRect_Item.Top, Line_Width - gRect_Item.Width, Item_Line_Height)
                        Str_Detail = "Deliv Rem"
                        Cur_Font = New System.Drawing.Font(sFont, 10, FontStyle.Bold)
                        pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(pen, gRect_Item)
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                        ' Remarks are cut or padded to 20 characters and printed at 12pt bold.
                        Str_Detail = LSet(Dv_Deliv.Item(0).Item("deliv_remarks").ToString, 20)
                        Cur_Font = New System.Drawing.Font(sFont, 12, FontStyle.Bold)
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Rate, gStrFormat_Head_Near)
                        Cur_Font = New System.Drawing.Font(sFont, 8, FontStyle.Regular)
                    End If

                    If Dv_Crate.Count > 0 Then

                        CurY = gRect_Temp.Top + gRect_Temp.Height
                        gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                        pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(pen, gRect_Temp)

                        ' The crate label is 60 wide and the IDs take the rest.
                        gRect_Item = New Rectangle(Page_Margin, CurY, 60, Item_Line_Height)
                        gRect_Rate = New Rectangle(gRect_Item.Left + gRect_Item.Width, gRect_Item.Top, Line_Width - gRect_Item.Width, Item_Line_Height)
                        Str_Detail = "Crate"
                        Cur_Font = New System.Drawing.Font(sFont, 10, FontStyle.Bold)
                        pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(pen, gRect_Item)
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                        Str_Detail = ""
                        ' Crate IDs are joined with commas on one line.
                        For Jcount = 0 To Dv_Crate.Count - 1
                            If Not Str_Detail = "" Then Str_Detail = Str_Detail & ","
                            Str_Detail = Str_Detail & Dv_Crate.Item(Jcount).Item("Crate_Id")
                        Next
                        Cur_Font = New System.Drawing.Font(sFont, 8, FontStyle.Bold)
                        ' A 10pt bold font is built here for the IDs, so the 8pt bold set just
                        ' above is not what draws them.
                        e.Graphics.DrawString(Str_Detail, New System.Drawing.Font(Cur_Font.Name, 10, FontStyle.Bold), Brushes.Black, gRect_Rate, gStrFormat_Head_Near) ' print crate variable
                        Cur_Font = New System.Drawing.Font(sFont, 8, FontStyle.Regular)
                    End If

                    ' CurY ends at the bottom of the last delivery box.
                    CurY = gRect_Temp.Top + gRect_Temp.Height
                End If
            End If

            ' The note block needs a Dv_Note row with a non-empty Bill_Note.
            If Dv_Note.Count > 0 Then
                If Not Dv_Note.Item(0).Item("Bill_Note").ToString = String.Empty Then
                    ' Print Bill Note
                    CurY = CurY + 10
                    ' The note box is two lines tall, with a 78-unit label.
                    gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height * 2)
                    pen.Color = Color.Gray
                    e.Graphics.DrawRectangle(pen, gRect_Temp)
                    gRect_Item = New Rectangle(Page_Margin, CurY, 78, Item_Line_Height * 2)
                    gRect_Rate = New Rectangle(gRect_Item.Left + gRect_Item.Width, gRect_Item.Top, Line_Width - gRect_Item.Width, Item_Line_Height * 2)
                    Str_Detail = "Note"
                    Cur_Font = New System.Drawing.Font(sFont, 10, FontStyle.Bold)
                    pen.Color = Color.Gray
                    e.Graphics.DrawRectangle(pen, gRect_Item)
                    e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                    ' For the Electronics business type the note is cut to 46 characters at 10pt;
                    ' others get 20 characters at 16pt.
                    If Installed_Business_Type = Relax_Business_Type.Electronics Then
                        Str_Detail = LSet(Dv_Note.Item(0).Item("Bill_Note").ToString, 46)
                        Cur_Font = New System.Drawing.Font(sFont, 10, FontStyle.Bold)
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Rate, gStrFormat_Head_Near)
                        Cur_Font = New System.Drawing.Font(sFont, 8, FontStyle.Regular)
                    Else
                        Str_Detail = LSet(Dv_Note.Item(0).Item("Bill_Note").ToString, 20)
                        Cur_Font = New System.Drawing.Font(sFont, 16, FontStyle.Bold)
                        e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Rate, gStrFormat_Head_Near)
                        Cur_Font = New System.Drawing.Font(sFont, 8, FontStyle.Regular)
                    End If

                    CurY = gRect_Temp.Top + gRect_Temp.Height
                End If
            End If

            ' The pass list prints when any reminder item went over its reminder quantity.
            If Not Str_BuyAmt = String.Empty Then
                CurY = CurY + 10
                gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)

                pen.Color = Color.Gray
                e.Graphics.DrawRectangle(pen, gRect_Temp)
                Cur_Font = New System.Drawing.Font(sFont, 10, FontStyle.Bold)
                Str_Detail = "Pass Item List"
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Near)

                CurY = gRect_Temp.Top + gRect_Temp.Height

                gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)

                pen.Color = Color.LightGray
                e.Graphics.FillRectangle(pen.Brush, gRect_Temp)
                pen.Color = Color.Gray
                e.Graphics.DrawRectangle(pen, gRect_Temp)

                ' Columns 50/13/20, which at 280 are 140, 36 and 56, ending at 232.
                gRect_Item = New Rectangle(Page_Margin, CurY, CInt(Line_Width * 0.5), Item_Line_Height)
                gRect_Qty = New Rectangle(gRect_Item.Left + gRect_Item.Width, gRect_Item.Top, CInt(Line_Width * 0.13), Item_Line_Height)
                gRect_Amt = New Rectangle(gRect_Qty.Left + gRect_Qty.Width, gRect_Qty.Top, CInt(Line_Width * 0.2), Item_Line_Height)

                Str_Detail = "Product"
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                Str_Detail = "Qty"
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Qty, gStrFormat_Head_Far)
                Str_Detail = "Rate"
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Amt, gStrFormat_Head_Far)

                Cur_Font = New System.Drawing.Font(sFont, 8, FontStyle.Regular)

                ' Each line holds name, quantity and net amount, split on "-+-".
                Str_Arr = Split(Str_BuyAmt, vbCrLf)
                For Jcount = 0 To UBound(Str_Arr)
                    CurY = CurY + Item_Line_Height
                    Str_Arr1 = Split(Str_Arr(Jcount), "-+-")

                    Item_Name = Trim(Str_Arr1(0))
                    Str_Qty = Trim(Str_Arr1(1))
                    Selling = Trim(Str_Arr1(2))
                    gRect_Item = New Rectangle(Page_Margin, CurY, CInt(Line_Width * 0.5), Item_Line_Height)
                    gRect_Qty = New Rectangle(gRect_Item.Left + gRect_Item.Width, gRect_Item.Top, CInt(Line_Width * 0.13), Item_Line_Height)
                    gRect_Amt = New Rectangle(gRect_Qty.Left + gRect_Qty.Width, gRect_Qty.Top, CInt(Line_Width * 0.2), Item_Line_Height)

                    e.Graphics.DrawString(Item_Name, Cur_Font, Brushes.Black, gRect_Item, gStrFormat_Head_Near)
                    e.Graphics.DrawString(Format(Val(Selling), Format_AmtWithPaise), Cur_Font, Brushes.Black, gRect_Amt, gStrFormat_Head_Far)
                    e.Graphics.DrawString(Str_Qty, Cur_Font, Brushes.Black, gRect_Qty, gStrFormat_Head_Far)
                Next
                gRect_Temp = New Rectangle(Page_Margin, gRect_Temp.Top, Line_Width, gRect_Qty.Top + gRect_Qty.Height - gRect_Temp.Top)
                e.Graphics.DrawRectangle(pen, gRect_Temp)
                CurY = gRect_Temp.Top + gRect_Temp.Height

                gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)

            End If
            If Monitor_Log = True Then
                MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Customer details Completed")
                MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Message started...")
            End If

            'Bill Footer Message  
            Cur_Font = New System.Drawing.Font(sFont, 8, FontStyle.Bold)
            ' Footer messages use 8pt bold and 15-unit lines.
            Item_Line_Height = 15

            ' Each non-empty message prints as one centred line; empty ones leave no gap.
            If Not Sales_Print_Ini.Message_1 = "" Then
                ' Message 1 starts one line below the previous section.
                CurY = CurY + Item_Line_Height
                gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                Str_Detail = Sales_Print_Ini.Message_1
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Center)
            End If

            If Not Sales_Print_Ini.Message_2 = "" Then
                CurY = CurY + Item_Line_Height
                gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                Str_Detail = Sales_Print_Ini.Message_2
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Center)
            End If

            If Not Sales_Print_Ini.Message_3 = "" Then
                CurY = CurY + Item_Line_Height
                gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                Str_Detail = Sales_Print_Ini.Message_3
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Center)
            End If

            If Not Sales_Print_Ini.Message_4 = "" Then
                CurY = CurY + Item_Line_Height
                gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                Str_Detail = Sales_Print_Ini.Message_4
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Center)
            End If

            If Not Sales_Print_Ini.Message_5 = "" Then
                CurY = CurY + Item_Line_Height
                gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                Str_Detail = Sales_Print_Ini.Message_5
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Center)
            End If

            If Not Sales_Print_Ini.Message_6 = "" Then
                CurY = CurY + Item_Line_Height
                gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                Str_Detail = Sales_Print_Ini.Message_6
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Center)
            End If

            If Not Sales_Print_Ini.Message_7 = "" Then
                CurY = CurY + Item_Line_Height
                gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                Str_Detail = Sales_Print_Ini.Message_7
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Center)
            End If

            If Not Sales_Print_Ini.Message_8 = "" Then
                CurY = CurY + Item_Line_Height
                gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                Str_Detail = Sales_Print_Ini.Message_8
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Center)
            End If

            If Not Sales_Print_Ini.Message_9 = "" Then
                CurY = CurY + Item_Line_Height
                gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                Str_Detail = Sales_Print_Ini.Message_9
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Center)
            End If

            If Not Sales_Print_Ini.Message_10 = "" Then
                CurY = CurY + Item_Line_Height
                gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                Str_Detail = Sales_Print_Ini.Message_10
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Center)
            End If

            If Not Sales_Print_Ini.Message_11 = "" Then
                CurY = CurY + Item_Line_Height
                gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                Str_Detail = Sales_Print_Ini.Message_11
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Center)
            End If

            If Not Sales_Print_Ini.Message_12 = "" Then
                CurY = CurY + Item_Line_Height
                gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                Str_Detail = Sales_Print_Ini.Message_12
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Center)
            End If

            If Not Sales_Print_Ini.Message_13 = "" Then
                CurY = CurY + Item_Line_Height
                gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                Str_Detail = Sales_Print_Ini.Message_13
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Center)
            End If

            If Not Sales_Print_Ini.Message_14 = "" Then
                CurY = CurY + Item_Line_Height
                gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                Str_Detail = Sales_Print_Ini.Message_14
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Center)
            End If

            If Not Sales_Print_Ini.Message_15 = "" Then
                CurY = CurY + Item_Line_Height
                gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                Str_Detail = Sales_Print_Ini.Message_15
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Center)
            End If

            If Not Sales_Print_Ini.Message_16 = "" Then
                CurY = CurY + Item_Line_Height
                gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                Str_Detail = Sales_Print_Ini.Message_16
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Center)
            End If

            If Not Sales_Print_Ini.Message_17 = "" Then
                CurY = CurY + Item_Line_Height
                gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                Str_Detail = Sales_Print_Ini.Message_17
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Center)
            End If

            If Not Sales_Print_Ini.Message_18 = "" Then
                CurY = CurY + Item_Line_Height
                gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                Str_Detail = Sales_Print_Ini.Message_18
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Center)
            End If

            If Not Sales_Print_Ini.Message_19 = "" Then
                CurY = CurY + Item_Line_Height
                gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                Str_Detail = Sales_Print_Ini.Message_19
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Center)
            End If

            ' There are twenty message slots in fixed order. A blank slot neither prints nor moves
            ' CurY.
            If Not Sales_Print_Ini.Message_20 = "" Then
                CurY = CurY + Item_Line_Height
                gRect_Temp = New Rectangle(Page_Margin, CurY, Line_Width, Item_Line_Height)
                Str_Detail = Sales_Print_Ini.Message_20
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Center)
            End If

            Dim GsesBarcode As C1BarCode
            ' A height of 1 to 9 is raised to 10 and stored back in Prop_Print_Barcode_Height. The
            ' barcode is centred in the middle half of the line.
            If Val(Prop_Print_Barcode_Height) > 0 Then
                ' The barcode starts two lines below the last message.
                CurY = CurY + (Item_Line_Height * 2)
                If Val(Prop_Print_Barcode_Height) < 10 Then Prop_Print_Barcode_Height = 10
                ' At 280 the barcode box starts at 70 and is 140 wide. Its height is
                ' Prop_Print_Barcode_Height.
                gRect_Temp = New Rectangle(CInt(Page_Margin + Line_Width * 0.25), CurY, CInt(Line_Width * 0.5), Prop_Print_Barcode_Height)
                GsesBarcode = New C1BarCode
                GsesBarcode.CodeType = CType(2, CodeTypeEnum)
                GsesBarcode.SizeMode = PictureBoxSizeMode.AutoSize
                ' The barcode encodes Bill_No, not the Bill_Ref_No shown in the header. Delivery
                ' bills get "99" prefixed.
                GsesBarcode.Text = Trim(Dv_Head.Item(0).Item("Bill_No").ToString)
                ' Prop_Print_Barcode_DeliveryBills adds "99" before the number, and the same text
                ' prints under the bars.
                If Prop_Print_Barcode_DeliveryBills Then GsesBarcode.Text = "99" & GsesBarcode.Text
                Using Barcode_Image As Image = GsesBarcode.Image
                    ' The image is scaled into the box, whatever size AutoSize produced.
                    e.Graphics.DrawImage(Barcode_Image, gRect_Temp)
                End Using
                gRect_Temp = New Rectangle(gRect_Temp.Left, gRect_Temp.Top + gRect_Temp.Height + 5, gRect_Temp.Width, Item_Line_Height)
                ' The encoded text is printed below the bars between asterisks, 5 units under the
                ' image.
                Str_Detail = "* " & GsesBarcode.Text & " *"
                ' The barcode control is disposed once its text has been copied into Str_Detail.
                GsesBarcode.Dispose()
                Cur_Font = New System.Drawing.Font(sFont, 10, FontStyle.Bold)
                e.Graphics.DrawString(Str_Detail, Cur_Font, Brushes.Black, gRect_Temp, gStrFormat_Head_Center)
            End If

            ' The loop runs Bottom_Skip + 1 times: Bottom_Skip 3 adds 4 lines, which is 60 units
            ' at height 15. A negative value adds nothing.
            For idx = 0 To Sales_Print_Ini.Bottom_Skip
                ' Each pass moves CurY down one 15-unit line of blank space.
                CurY = CurY + Item_Line_Height
            Next

            e.Graphics.DrawString("", Cur_Font, Brushes.Black, Page_Margin, CurY)

            If Not Sales_Print_Ini.Flyer_Image = String.Empty Then
                Dim FROM_ As Integer
                ' Flyer_Top is added once, before the first image. Each image then adds one more
                ' line.
                CurY = CurY + Sales_Print_Ini.Flyer_Top

                ' Flyer images are comma-separated paths. Each starts one line below the previous
                ' image, with width defaulting to the rest of the line and height to 100.
                Dim Temp() As String = Split(Sales_Print_Ini.Flyer_Image, ",")
                For FROM_ = 0 To Temp.Count - 1

                    Dim Img As Image
                    ' Paths are used as split, without trimming, so a space after a comma stays
                    ' part of the next path.
                    Img = Image.FromFile(Temp(FROM_).ToString)
                    CurY = CurY + Item_Line_Height
                    ' Flyer_Left is absolute. The width defaults to Line_Width minus that left.
                    gRect_Temp = New Rectangle(Sales_Print_Ini.Flyer_Left, CurY, IIf(Sales_Print_Ini.Flyer_Width <> 0, Sales_Print_Ini.Flyer_Width, Line_Width - Sales_Print_Ini.Flyer_Left), IIf(Sales_Print_Ini.Flyer_Height <> 0, Sales_Print_Ini.Flyer_Height, 100))
                    e.Graphics.DrawImage(Img, gRect_Temp)
                    Img.Dispose()
                    ' The next flyer starts below this one's box.
                    CurY = gRect_Temp.Top + gRect_Temp.Height

                Next

            End If

            ' The UPI code prints only for a customer bill with a non-zero due. A configured UPI
            ' ID makes a QR for the due amount; otherwise the fixed image file is used.
            If Not Val(Dv_Head.Item(0).Item("Bill_Cust_Code").ToString) = 0 Then
                ' Dv_CustDue_Pend must have a row with a non-zero due_Amt. AndAlso keeps row 0
                ' from being read when the view is empty.
                If Dv_CustDue_Pend.Count > 0 AndAlso Not Val(Dv_CustDue_Pend.Item(0).Item("due_Amt").ToString & "") = 0 Then
                    If Not Sales_Print_Ini.UPIImage = String.Empty Or Not Cfg_UPI_ID = "" Then

                        ' A non-zero UPIImage_Width replaces Prop_UPI_QR_height, and the defaults
                        ' filled in here are written back into Sales_Print_Ini. With no left
                        ' position the QR is centred: Line_Width 280 and size 100 give left 90.
                        If Sales_Print_Ini.UPIImage_Width <> 0 Then Prop_UPI_QR_height = Sales_Print_Ini.UPIImage_Width
                        If Sales_Print_Ini.UPIImage_Top = 0 Then Sales_Print_Ini.UPIImage_Top = 10
                        If Sales_Print_Ini.UPIImage_Left = 0 Then Sales_Print_Ini.UPIImage_Left = CInt((Line_Width - Prop_UPI_QR_height) / 2)
                        If Sales_Print_Ini.UPIImage_Width = 0 Then Sales_Print_Ini.UPIImage_Width = Prop_UPI_QR_height
                        If Sales_Print_Ini.UPIImage_Height = 0 Then Sales_Print_Ini.UPIImage_Height = Prop_UPI_QR_height

                        ' UPIImage_Top, which is 10 when unset, is the gap above the QR.
                        CurY = CurY + Sales_Print_Ini.UPIImage_Top
                        Dim UPIImg As Image = Nothing
                        If Not Cfg_UPI_ID = "" Then
                            ' Cfg_UPI_ID wins over UPIImage when both are set. The due amount
                            ' comes from Dv_CustDue_Pend row 0.
                            UPIImg = MyQrCode.Get_UPI_QR_Code(Cfg_UPI_ID, Val(Dv_CustDue_Pend.Item(0).Item("due_Amt").ToString & ""), "")
                        Else
                            UPIImg = Image.FromFile(Sales_Print_Ini.UPIImage)
                        End If
                        ' Width and height are never zero here, because the defaults were written
                        ' back just above, so the IIf fallbacks do not apply.
                        gRect_Temp = New Rectangle(Sales_Print_Ini.UPIImage_Left, CurY, IIf(Sales_Print_Ini.UPIImage_Width <> 0, Sales_Print_Ini.UPIImage_Width, Line_Width - Sales_Print_Ini.UPIImage_Left), IIf(Sales_Print_Ini.UPIImage_Height <> 0, Sales_Print_Ini.UPIImage_Height, 50))
                        e.Graphics.DrawImage(UPIImg, gRect_Temp)
                        UPIImg.Dispose()
                    End If
                End If
            End If

            If Not Sales_Print_Ini.FooterImage = String.Empty Then
                ' CurY is not moved past the QR code, so FooterImage_Top counts from the QR's top
                ' whenever a QR was drawn.
                CurY = CurY + Sales_Print_Ini.FooterImage_Top
                Dim FooterImage As Image
                ' The footer image is loaded on every print, like the logo.
                FooterImage = Image.FromFile(Sales_Print_Ini.FooterImage)
                ' By default the width is the rest of the line from FooterImage_Left and the
                ' height is 50.
                gRect_Temp = New Rectangle(Sales_Print_Ini.FooterImage_Left, CurY, IIf(Sales_Print_Ini.FooterImage_Width <> 0, Sales_Print_Ini.FooterImage_Width, Line_Width - Sales_Print_Ini.FooterImage_Left), IIf(Sales_Print_Ini.FooterImage_Height <> 0, Sales_Print_Ini.FooterImage_Height, 50))
                e.Graphics.DrawImage(FooterImage, gRect_Temp)
                FooterImage.Dispose()
            End If

            ' PC_Height is the last CurY plus one line.
            PC_Height = CurY + Item_Line_Height
            If Monitor_Log = True Then
                MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Message Completed")
                MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Completed")
            End If

        Catch ex As Exception
            ' ShowErrorMsg reports the exception under the "Printing" caption with critical style.
            ' Drawing stops where the exception occurred.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_01", ex, "", MsgBoxStyle.Critical)
            Exit Sub
        Finally

        End Try
    End Sub

#End Region

End Class
