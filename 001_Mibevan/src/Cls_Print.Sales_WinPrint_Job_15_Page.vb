' Draws a whole sales bill onto one printed page, with the signature of a PrintPage handler. It
' reads the layout from Sales_Print_Ini, the shop details from the Prop_ values, and the bill from
' Dv_Head(0), Dv_Dtl and the lookup views. Top_Start is a running vertical cursor: each section
' draws at the cursor and moves it down, so sections can be reordered only if their cursor updates
' go with them. The item loop also builds text records, with lines joined by vbNewLine and fields
' by "-+-", which the returns, delivery, offer and pass-item sections split again later. Option
' Strict Off lets the many Double-to-Integer rectangle arguments and string-to-number assignments
' convert implicitly. The final cursor height is left in PC_Height.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports System.Math

Partial Public Class Cls_Print


    ''' <summary>
    ''' Paints every section of the bill top to bottom in one pass. HasMorePages is never set, so
    ''' the output is laid out as a single page however many rows Dv_Dtl holds. Any exception ends
    ''' the drawing and goes to ShowErrorMsg.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_15(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' StrCustOffer, StrNoRemind and StrCmpItem start as Nothing. VB string comparison treats
        ' Nothing as equal to String.Empty, so the "<> String.Empty" tests further down are False
        ' until a first record is appended.
        Dim Str1, Str_Item, StrCustOffer, StrNoRemind, StrCmpItem As String
        ' TotCompFree is a Double, so the paise in the amounts added to it are kept.
        Dim GstItemSrno, CmpSrno As Integer
        Dim TotCompFree As Double
        ' Distinct salesman IDs gathered from the item rows, joined by commas, with line breaks
        ' added once the text grows long. It is printed in the Sales Man Details box.
        Dim Sale_SalesMan_ID As String = String.Empty
        Dim ItemPk As Integer
        Dim Str3 As String
        ' TotalSno counts the non-void item rows. TotBillDtlItemDecLen keeps the largest
        ' item_decimal seen among rows with a positive quantity and sets the decimal places of the
        ' total quantity.
        Dim TotalSno, Item_Decimal_Int, TotBillDtlItemDecLen As Integer
        Dim Offer_Str As String
        Dim Str_DelivBill As String = String.Empty
        Dim Item_ID As String
        Dim Code As Long
        Dim ItemName, RegLang As String
        Dim ItemName_Rec As String
        Dim Selling, Mrp, Disc_Perc As Double
        Dim ItemGstHsn As String
        ' Grand_Total sums Amt only for rows whose billed and free quantities are both not
        ' positive, the rows listed under returns. The other bill-level amounts come straight from
        ' Dv_Head(0).
        Dim OriginalQty, FreeQty, Deliv_Qty, Amt, Disc, Vat, Net, Offer_Disc, Item_Exchange, Grand_Value, TotalDisc, Grand_Total, TotalSavedItems, TotalQty, TotalMRP, TotalValue, TotalOfDisc, Cash_Disc_Perc, cash_Disc, Vat_Amt, Bill_Offer_Disc, Cash_Disc2_Perc, Cash_Disc2, Exchange, SrvChrg, TCS, Packing, Freight, RoundOff, RedeemDisc, CashTendered, cashRetn As Double

        Dim Sno As Integer
        Dim I As Integer

        ' Left_Start first holds the printable width, so the header rectangles span the full
        ' margin width. Once the header is drawn it is reset to 0 and used as the left x of every
        ' later row.
        Dim Left_Start As Integer = e.MarginBounds.Width
        Dim Top_Start As Integer = 0
        ' LineItem_Height changes per section: 15 for the header, 20 for the bill info rows,
        ' Sales_Print_Ini.LineItemHeight for item rows, 15 for the totals, 20 from the payment
        ' section on, and 15 again for the footer messages.
        Dim LineItem_Height As Integer = 15
        ' row1 holds the lines of a split record list and row holds the "-+-" fields of one line.
        ' Both are reused by every list section.
        Dim row1 As Array
        Dim row As Array

        ' SF, SFR and SFC align text left, right and centre across a rectangle. All three centre
        ' it vertically, so a taller rectangle keeps text in its middle.
        Dim SF As New StringFormat
        Dim SFR As New StringFormat
        Dim SFC As New StringFormat

        ' Penn is one pen shared by the whole page. Its Color and DashStyle are changed before
        ' each use, so any new drawing call must set both rather than rely on the last section's
        ' state.
        Dim Penn As New Pen(Color.Gray, 1)

        Dim RectHeader As New Rectangle
        Dim RectCode As New Rectangle
        Dim RectName As New Rectangle
        Dim RectRate As New Rectangle
        Dim RectMRP As New Rectangle
        Dim RectQty As New Rectangle
        Dim RectAmt As New Rectangle

        ' Arial is the fallback family for every fixed font and for the configurable column fonts
        ' whose name is left empty.
        Dim Default_FontName As String = "Arial"


        SF.Alignment = StringAlignment.Near
        SF.LineAlignment = StringAlignment.Center

        SFR.Alignment = StringAlignment.Far
        SFR.LineAlignment = StringAlignment.Center

        SFC.Alignment = StringAlignment.Center
        SFC.LineAlignment = StringAlignment.Center

        Dim printFont As Font

        Try

            ' Called before anything else is drawn, so whatever it paints lies beneath the whole
            ' bill.
            Fill_Printpage_White(sender, e)

            ' The top logo uses absolute coordinates from Sales_Print_Ini. A width of 0 takes the
            ' rest of the line from Image_Left, and a height of 0 becomes 50. With a margin width
            ' of 280 and Image_Left 20, the logo is 260 wide.
            If Sales_Print_Ini.Image <> String.Empty Then
                Dim CompImage As System.Drawing.Image
                ' Image.FromFile throws when the path does not load. That exception lands in the
                ' Catch, so nothing after the logo is printed on that page.
                CompImage = System.Drawing.Image.FromFile(Sales_Print_Ini.Image) ' top logo image
                RectHeader = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, Left_Start - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(CompImage, RectHeader)
                CompImage.Dispose()
            End If

            Str1 = ""
            ' A non-blank company title is drawn first, underlined in Arial 8 and centred in a
            ' 15-pixel strip at the very top, independent of the configured header positions.
            If Trim(Prop_CompTitle) <> String.Empty Then
                Str1 = Prop_CompTitle
                printFont = New Font(Default_FontName, 8, FontStyle.Underline)
                RectHeader = New Rectangle(0, 0, Left_Start, LineItem_Height)
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectHeader, SFC)
            End If

            Str1 = ""
            Str1 = Prop_CompName

            ' A top of -999 suppresses the company name. The string is blanked, but the font and
            ' rectangle are still built and an empty string is drawn at that position.
            If Sales_Print_Ini.CompName_Top = -999 Then Str1 = ""

            ' The name font defaults to bold and falls back to regular only when
            ' CompName_Font_Bold is exactly 0. The same pattern repeats for the tagline and both
            ' address lines.
            printFont = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then printFont = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)

            ' A zero width is replaced by the space from CompName_Left to the right margin. The
            ' value is written back into Sales_Print_Ini rather than a local, so it stays set for
            ' later calls.
            If Sales_Print_Ini.CompName_Width = 0 Then Sales_Print_Ini.CompName_Width = Left_Start - Sales_Print_Ini.CompName_Left

            ' The name rectangle comes entirely from configured left, top, width and height. A
            ' height of 0 gives an empty rectangle.
            RectHeader = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)

            ' Alignment is chosen by the first character of CompName_Align, case-insensitively:
            ' "L" draws left, "R" draws right, and anything else, including an empty setting,
            ' centres.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then 'Left
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectHeader, SF) 'Left
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then 'Right
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectHeader, SFR) 'Right
            Else
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectHeader, SFC) 'Center
            End If

            '' Company TagLine
            If Trim(Prop_CompTagLine) <> String.Empty Then
                ' The tagline follows the same rules as the company name: -999 top blanks it, Bold
                ' flag 0 makes it regular, width 0 is filled to the right margin, and the first
                ' letter of the align setting picks L, R or centre.
                Str1 = Prop_CompTagLine

                If Sales_Print_Ini.CompTagLine_Top = -999 Then Str1 = ""

                printFont = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Bold)
                If Sales_Print_Ini.CompTagLine_Font_Bold = 0 Then printFont = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Regular)

                If Sales_Print_Ini.CompTagLine_Width = 0 Then Sales_Print_Ini.CompTagLine_Width = Left_Start - Sales_Print_Ini.CompTagLine_Left

                RectHeader = New Rectangle(Sales_Print_Ini.CompTagLine_Left, Sales_Print_Ini.CompTagLine_Top, Sales_Print_Ini.CompTagLine_Width, Sales_Print_Ini.CompTagLine_Height)

                If Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "L".ToUpper Then 'Left
                    e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectHeader, SF) 'Left
                ElseIf Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "R".ToUpper Then 'Right
                    e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectHeader, SFR) 'Right
                Else
                    e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectHeader, SFC) 'Center
                End If
            End If

            ' The first address line always prints, unlike the title and tagline, with its font,
            ' rectangle and alignment taken from the CompAddr1 settings.
            printFont = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then printFont = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)

            Str1 = Prop_CompAddr

            If Sales_Print_Ini.CompAddr1_Width = 0 Then Sales_Print_Ini.CompAddr1_Width = Left_Start - Sales_Print_Ini.CompAddr1_Left

            RectHeader = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, Sales_Print_Ini.CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)

            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectHeader, SF) 'Left
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectHeader, SFR) 'Right
            Else
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectHeader, SFC) 'Center
            End If

            printFont = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then printFont = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)

            ' Place, city and PIN are trimmed and joined with single spaces. A blank part still
            ' leaves its separator, so an empty city gives two spaces between place and PIN.
            Str1 = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim

            If Sales_Print_Ini.CompAddr2_Width = 0 Then Sales_Print_Ini.CompAddr2_Width = Left_Start - Sales_Print_Ini.CompAddr2_Left

            RectHeader = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, Sales_Print_Ini.CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)

            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectHeader, SF) 'Left
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectHeader, SFR) 'Right
            Else
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectHeader, SFC) 'Center
            End If

            ' From here on, layout flows downward from the top of the second address line. The
            ' configured positions above only matter for the header, and later rows are placed
            ' relative to CompAddr2_Top.
            Left_Start = 0
            Top_Start = RectHeader.Y
            printFont = New Font(Default_FontName, 8, FontStyle.Regular)

            ' The GSTIN text is blanked when the company TIN is empty or when
            ' Prop_Print_Vat_Details is off. The phone is drawn right-aligned in the same
            ' rectangle, so both share one line.
            Str1 = "GSTin : " & Prop_CompTin.Trim

            If Prop_CompTin.Trim = "" Then Str1 = ""
            If Not (Prop_Print_Vat_Details) Then Str1 = ""

            Top_Start = Top_Start + LineItem_Height
            RectHeader = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
            e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectHeader, SF)

            Str1 = "Ph " & Prop_CompPhone.Trim

            If Prop_CompPhone.Trim = "" Then Str1 = ""

            e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectHeader, SFR)

            Top_Start = Top_Start + LineItem_Height
            ' A grey rule across the full width separates the shop header from the bill details.
            e.Graphics.DrawLine(Pens.Gray, Left_Start, Top_Start, e.MarginBounds.Width, Top_Start)

            ' For a reprint flagged by Prop_Duplicate, a centred DUPLICATE line is added and the
            ' cursor moves down one more 15-pixel line.
            If Prop_Duplicate Then
                Str1 = "DUPLICATE"
                Top_Start = Top_Start + LineItem_Height
                RectHeader = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectHeader, SFC)
            End If

            LineItem_Height = 20
            printFont = New Font(Default_FontName, 8, FontStyle.Bold)

            ' Bill_Paym_Type chooses the heading: SP split, CA cash, CC card, WL wallet. Any other
            ' code, including an empty one, prints CREDIT BILL. When tender details are switched
            ' off, the plain word BILL is shown instead.
            If Trim(Dv_Head(0).Item("Bill_Paym_Type").ToString & "") = "SP" Then
                Str1 = "SPLIT BILL"
            ElseIf Trim(Dv_Head(0).Item("Bill_Paym_Type").ToString & "") = "CA" Then
                Str1 = "CASH BILL"
            ElseIf Trim(Dv_Head(0).Item("Bill_Paym_Type").ToString & "") = "CC" Then
                Str1 = "CARD BILL"
            ElseIf Trim(Dv_Head(0).Item("Bill_Paym_Type").ToString & "") = "WL" Then
                Str1 = "WALLET BILL"
            Else
                Str1 = "CREDIT BILL"
            End If

            If Not (Sales_Print_Ini.Print_Tender_Dtl) Then Str1 = "BILL"

            Top_Start = Top_Start + LineItem_Height
            ' The bill type sits in white text on a black strip 35% of the width. Rectangle takes
            ' Integers, so the Double width is rounded implicitly: 280 × 0.35 = 98.
            RectHeader = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width * 0.35, LineItem_Height) 'black strip
            ' Pen.Brush is a solid brush of the pen's current colour, so setting Penn.Color to
            ' Black first is what makes this fill black.
            Penn.DashStyle = Drawing2D.DashStyle.Solid : Penn.Color = Color.Black : e.Graphics.FillRectangle(Penn.Brush, RectHeader)
            e.Graphics.DrawString(Str1, printFont, Brushes.White, RectHeader, SFC)

            Str3 = Trim(Dv_Head(0).Item("Bill_Ref_No").ToString)
            Str1 = Str3.Trim

            printFont = New Font(Default_FontName, 8, FontStyle.Regular)
            ' The reference box is right-aligned, starting at width minus 35%. At 280 it starts at
            ' 182 and is 98 wide.
            RectHeader = New Rectangle(e.MarginBounds.Width - (e.MarginBounds.Width * 0.35), Top_Start, e.MarginBounds.Width * 0.35, LineItem_Height)
            Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectHeader)
            e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectHeader, SFC) 'Refrence no value

            Str1 = "Bill No"
            ' The "Bill No" label takes the 30% just left of the reference box, right-aligned
            ' against it. At 280 that is x 98, width 84.
            RectHeader = New Rectangle(RectHeader.Left - (e.MarginBounds.Width * 0.3), Top_Start, e.MarginBounds.Width * 0.3, LineItem_Height)
            e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectHeader, SFR) 'Refrence no tag

            ' The date and time row starts 5 pixels below the bill number row.
            Top_Start = RectHeader.Top + RectHeader.Height + 5
            Str1 = "Date"
            ' The info rows are four cells of 21%, 30%, 23% and 26%, which add up to the full
            ' width. At 280 they round to 59, 84, 64 and 73, starting at 0, 59, 143 and 207 and
            ' ending exactly at 280. The label cells are filled light grey and outlined in black.
            RectHeader = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width * 0.21, LineItem_Height)
            Penn.Color = Color.LightGray : e.Graphics.FillRectangle(Penn.Brush, RectHeader) : Penn.Color = Color.Black : e.Graphics.DrawRectangle(Penn, RectHeader)
            e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectHeader, SF)

            ' The bill date is formatted day/month/year, for example 05/03/2024 style, whatever
            ' the machine's regional date order.
            Str1 = Format(Dv_Head(0).Item("Bill_Date"), "dd/MM/yyyy")
            RectHeader = New Rectangle(RectHeader.Left + RectHeader.Width, Top_Start, e.MarginBounds.Width * 0.3, LineItem_Height)
            Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectHeader)
            e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectHeader, SF)

            Str1 = "Time"
            RectHeader = New Rectangle(RectHeader.Left + RectHeader.Width, Top_Start, e.MarginBounds.Width * 0.23, LineItem_Height)
            Penn.Color = Color.LightGray : e.Graphics.FillRectangle(Penn.Brush, RectHeader) : Penn.Color = Color.Black : e.Graphics.DrawRectangle(Penn, RectHeader)
            e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectHeader, SF)

            ' "hh" with "tt" gives a 12-hour clock with an AM/PM marker.
            Str1 = Format(Dv_Head(0).Item("Bill_Time"), "hh:mm:ss tt")
            RectHeader = New Rectangle(RectHeader.Left + RectHeader.Width, Top_Start, e.MarginBounds.Width * 0.26, LineItem_Height)
            Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectHeader)
            e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectHeader, SF)

            Top_Start = RectHeader.Top + RectHeader.Height
            Str1 = "Cashier"
            RectHeader = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width * 0.21, LineItem_Height)
            Penn.Color = Color.LightGray : e.Graphics.FillRectangle(Penn.Brush, RectHeader) : Penn.Color = Color.Black : e.Graphics.DrawRectangle(Penn, RectHeader)
            e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectHeader, SF)

            ' The cashier cell prints Login_Id, the current session's user, not a field stored
            ' with the bill, so a reprint shows whoever is printing.
            Str1 = Login_Id
            RectHeader = New Rectangle(RectHeader.Left + RectHeader.Width, Top_Start, e.MarginBounds.Width * 0.3, LineItem_Height)
            Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectHeader)
            e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectHeader, SF)

            Str1 = "Counter"
            RectHeader = New Rectangle(RectHeader.Left + RectHeader.Width, Top_Start, e.MarginBounds.Width * 0.23, LineItem_Height)
            Penn.Color = Color.LightGray : e.Graphics.FillRectangle(Penn.Brush, RectHeader) : Penn.Color = Color.Black : e.Graphics.DrawRectangle(Penn, RectHeader)
            e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectHeader, SF)

            ' Ctr_Code from the bill header fills the counter cell, trimmed.
            Str1 = Trim(Dv_Head(0).Item("Ctr_Code").ToString)
            RectHeader = New Rectangle(RectHeader.Left + RectHeader.Width, Top_Start, e.MarginBounds.Width * 0.26, LineItem_Height)
            Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectHeader)
            e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectHeader, SF)


            '''''''''''''heading ''''''''''''''''
            Top_Start = RectHeader.Top + RectHeader.Height + 10
            ' The column heading strip spans the full width, 10 pixels below the info rows, filled
            ' light grey with a grey border.
            RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
            Penn.Color = Color.LightGray : e.Graphics.FillRectangle(Penn.Brush, RectCode) : Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectCode)


            printFont = New Font(Default_FontName, 9, FontStyle.Bold)

            Str1 = "Description"

            ''find no of columns.

            If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then ''''cloth
                ' Both MRP and Rate are printed: Description, MRP, Rate, Qty and Amt at
                ' 27/17/17/16/23%. At 280 the widths round to 76, 48, 48, 45 and 64. Each cell
                ' starts where the previous one ends.
                RectName = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width * 0.27, LineItem_Height)
                RectMRP = New Rectangle(RectName.Left + RectName.Width, RectName.Top, e.MarginBounds.Width * 0.17, LineItem_Height)
                RectRate = New Rectangle(RectMRP.Left + RectMRP.Width, RectMRP.Top, e.MarginBounds.Width * 0.17, LineItem_Height)
                RectQty = New Rectangle(RectRate.Left + RectRate.Width, RectRate.Top, e.MarginBounds.Width * 0.16, LineItem_Height)
                RectAmt = New Rectangle(RectQty.Left + RectQty.Width, RectQty.Top, e.MarginBounds.Width * 0.23, LineItem_Height)

            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then '''chicken
                ' Neither MRP nor Rate is printed: name 30%, quantity 35%, amount 35%. RectMRP and
                ' RectRate keep their earlier values, which are unused because their headings and
                ' values are gated on the same flags.
                RectName = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width * 0.3, LineItem_Height)
                RectQty = New Rectangle(RectName.Left + RectName.Width, RectName.Top, e.MarginBounds.Width * 0.35, LineItem_Height)
                RectAmt = New Rectangle(RectQty.Left + RectQty.Width, RectQty.Top, e.MarginBounds.Width * 0.35, LineItem_Height)

            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                ' MRP without Rate: Description 27%, MRP 23%, Qty 20%, Amt 30%.
                RectName = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width * 0.27, LineItem_Height)
                RectMRP = New Rectangle(RectName.Left + RectName.Width, RectName.Top, e.MarginBounds.Width * 0.23, LineItem_Height)
                RectQty = New Rectangle(RectMRP.Left + RectMRP.Width, RectMRP.Top, e.MarginBounds.Width * 0.2, LineItem_Height)
                RectAmt = New Rectangle(RectQty.Left + RectQty.Width, RectQty.Top, e.MarginBounds.Width * 0.3, LineItem_Height)

            Else '''bakery
                ' This branch takes Rate without MRP and any flag values other than 0 or 1. The
                ' layout is Description 27%, Rate 23%, Qty 20%, Amt 30%.
                RectName = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width * 0.27, LineItem_Height)
                RectRate = New Rectangle(RectName.Left + RectName.Width, RectName.Top, e.MarginBounds.Width * 0.23, LineItem_Height)
                RectQty = New Rectangle(RectRate.Left + RectRate.Width, RectRate.Top, e.MarginBounds.Width * 0.2, LineItem_Height)
                RectAmt = New Rectangle(RectQty.Left + RectQty.Width, RectQty.Top, e.MarginBounds.Width * 0.3, LineItem_Height)
            End If

            ' Any column whose Print entry in Sales_Print_Ini is 1 replaces the computed cell with
            ' its configured Left and Width, keeping the current top and heading height. The
            ' arrays are indexed by Sales_Print_Ini's own Print, Left and Width members.
            With Sales_Print_Ini
                If Val(.Print_Item_Desc(.Print)) = 1 Then RectName = New Rectangle(Val(.Print_Item_Desc(.Left)), Top_Start, Val(.Print_Item_Desc(.Width)), LineItem_Height)
                If Val(.Print_Item_Rate(.Print)) = 1 Then RectRate = New Rectangle(Val(.Print_Item_Rate(.Left)), Top_Start, Val(.Print_Item_Rate(.Width)), LineItem_Height)
                If Val(.Print_Item_MRP(.Print)) = 1 Then RectMRP = New Rectangle(Val(.Print_Item_MRP(.Left)), Top_Start, Val(.Print_Item_MRP(.Width)), LineItem_Height)
                If Val(.Print_Item_Qty(.Print)) = 1 Then RectQty = New Rectangle(Val(.Print_Item_Qty(.Left)), Top_Start, Val(.Print_Item_Qty(.Width)), LineItem_Height)
                If Val(.Print_Item_Amt(.Print)) = 1 Then RectAmt = New Rectangle(Val(.Print_Item_Amt(.Left)), Top_Start, Val(.Print_Item_Amt(.Width)), LineItem_Height)
            End With

            e.Graphics.DrawString("Description", printFont, Brushes.Black, RectName, SF)
            ' Rate and MRP headings depend only on the Config flags, not on the overrides, so an
            ' overridden Rate cell still shows no heading when the Rate flag is 0.
            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then e.Graphics.DrawString("Rate", printFont, Brushes.Black, RectRate, SFR)
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString("MRP", printFont, Brushes.Black, RectMRP, SFR)
            e.Graphics.DrawString("Qty", printFont, Brushes.Black, RectQty, SFR)
            e.Graphics.DrawString("Amt", printFont, Brushes.Black, RectAmt, SFR)

            ' RectHeader starts the item frame just under the column headings with zero height.
            ' Its height is filled in after the loop from the bottom of the last drawn cell.
            RectHeader = New Rectangle(RectName.Left, RectName.Top + RectName.Height, e.MarginBounds.Width, 0)  ''items frame

            TotalSno = 0

            ' Val of an empty string is 0, so a null column read through ToString becomes 0 rather
            ' than an error. The same holds for every header amount read below.
            TotalMRP = Val(Dv_Head(0).Item("Bill_Basic_Amt").ToString & "") ''Bill_Basic_Amt holds only the mrp value in bakery and chicken
            TotalValue = Val(Dv_Head(0).Item("Bill_Net_Amt").ToString & "")
            TotalOfDisc = Val(Dv_Head(0).Item("Bill_Item_Disc_Amt").ToString & "")
            Cash_Disc_Perc = Val(Dv_Head(0).Item("Bill_Cash_Disc1_Perc").ToString & "")
            cash_Disc = Val(Dv_Head(0).Item("Bill_Cash_Disc1_Amt").ToString & "")
            Bill_Offer_Disc = Val(Dv_Head(0).Item("Bill_Item_Disc2_Amt").ToString & "")
            Cash_Disc2_Perc = Val(Dv_Head(0).Item("Bill_Cash_Disc2_Perc").ToString & "")
            Cash_Disc2 = Val(Dv_Head(0).Item("Bill_Cash_Disc2_Amt").ToString & "")
            Exchange = Val(Dv_Head(0).Item("Bill_Exchange_amt").ToString & "")
            Vat_Amt = Val(Dv_Head(0).Item("Bill_Vat_Amt").ToString & "")
            SrvChrg = Val(Dv_Head(0).Item("Bill_Paym_SrvChrg_Amt").ToString & "")
            TCS = Val(Dv_Head(0).Item("Bill_TCS_Amt").ToString & "")
            Packing = Val(Dv_Head(0).Item("Bill_Packing_Amt").ToString & "")
            Freight = Val(Dv_Head(0).Item("Bill_Freight_Amt").ToString & "")
            RoundOff = Val(Dv_Head(0).Item("Bill_Round_Off_Amt").ToString & "")
            RedeemDisc = Val(Dv_Head(0).Item("Bill_Redeem_Dis_amt").ToString & "")
            CashTendered = Val(Dv_Head(0).Item("Bill_Paym_Cash_Tender").ToString & "")
            cashRetn = Val(Dv_Head(0).Item("Bill_Paym_Cash_Return").ToString & "")
            TotalQty = Val(Dv_Head(0).Item("Bill_Total_Qty").ToString & "")


            ' Verdana 8 bold is the starting font for all five item columns. Each column keeps
            ' this font unless its Sales_Print_Ini entry overrides it inside the loop.
            printFont = New Font("Verdana", 8, FontStyle.Bold)

            ''  item row listing

            LineItem_Height = Sales_Print_Ini.LineItemHeight

            ' The savings total starts from the two bill-level cash discounts. Each printed row
            ' then adds its MRP gap, item discount and offer discount.
            TotalSavedItems = cash_Disc + Cash_Disc2

            ' Scratch holders for the font settings read from each column override. They are
            ' reused for Rate, MRP, Qty, Amt and the net total box, not only for the description.
            Dim Print_Item_Desc_FontName As String = Default_FontName
            Dim Print_Item_Desc_FontSize As Integer = 8
            Dim Print_Item_Desc_FontBold As Boolean = False

            ' These five fonts are replaced inside the loop when a column override is on, and
            ' never reset. The first row that sets one also sets it for the totals, returns list
            ' and adjustments that reuse them later.
            Dim StrFont As Font = printFont
            Dim RateFont As Font = printFont
            Dim MRPFont As Font = printFont
            Dim QtyFont As Font = printFont
            Dim AmtFont As Font = printFont

            ' Each Dv_Dtl row is one bill line. ItemPk is reused as the result of several Find
            ' calls in turn, so each lookup must read its row before the next Find overwrites it.
            For Sno = 0 To Dv_Dtl.Count - 1

                ' Rows with a nonzero Bill_Void_Qty are skipped entirely. They add nothing to
                ' TotalSno, the lists or any total.
                If Val(Dv_Dtl(Sno).Item("Bill_Void_Qty").ToString & "") = 0 Then
                    Code = Val(Dv_Dtl(Sno).Item("Bill_Item_Code").ToString & "")
                    ItemName = Trim(Dv_Dtl(Sno).Item("Bill_Item_Name").ToString & "").ToUpper
                    OriginalQty = Val(Dv_Dtl(Sno).Item("Bill_Qty").ToString & "")
                    FreeQty = Val(Dv_Dtl(Sno).Item("Bill_Free_Qty").ToString & "")
                    Selling = Val(Dv_Dtl(Sno).Item("Bill_Selling").ToString & "")
                    Mrp = Val(Dv_Dtl(Sno).Item("Bill_Mrp").ToString & "")
                    Disc_Perc = Val(Dv_Dtl(Sno).Item("Bill_Item_Disc_Perc").ToString & "")
                    Disc = Val(Dv_Dtl(Sno).Item("Bill_Item_Disc_Amt").ToString & "")
                    Offer_Disc = Val(Dv_Dtl(Sno).Item("Bill_Item_Disc2_Amt").ToString & "")
                    Item_Exchange = Val(Dv_Dtl(Sno).Item("Bill_Exchange_amt").ToString & "")

                    Amt = Val(Dv_Dtl(Sno).Item("Bill_Basic_Amt").ToString & "")
                    Net = Val(Dv_Dtl(Sno).Item("Bill_Net_Amt").ToString & "")
                    Vat = Val(Dv_Dtl(Sno).Item("Bill_Vat_Amt").ToString & "")

                    Offer_Str = Trim(Dv_Dtl(Sno).Item("Bill_Cust_Offer").ToString & "")

                    ' DataView.Find searches the view's sort key and returns -1 when nothing
                    ' matches. A batch code missing from Dv_Batch leaves the variant id blank.
                    ' The tender lookup in the payment loop and the delivery boy lookup still
                    ' need their codes present.
                    ItemPk = Dv_Batch.Find(Val(Dv_Dtl(Sno).Item("Bill_Batch_Code").ToString & ""))
                    ' The variant ID comes through two lookups: batch code to Batch_Variant_Code,
                    ' then variant code to Var_ID. A miss at either step leaves Str_ItemId empty.
                    If ItemPk >= 0 Then ItemPk = Dv_Variant.Find(Val(Dv_Batch(ItemPk).Item("Batch_Variant_Code").ToString & ""))
                    Dim Str_ItemId As String = ""
                    If ItemPk >= 0 Then Str_ItemId = Dv_Variant(ItemPk).Item("Var_ID") & ""

                    ' The item master row is found by the numeric item code and supplies decimals,
                    ' pass-item settings, ID, HSN and possibly the printed name.
                    ItemPk = Dv_Item.Find(Code)

                    ' Decimals, pass-item settings and the regional name are reset for each row,
                    ' so a row with no master record prints whole-number quantities and is never a
                    ' pass item.
                    Item_Decimal_Int = 0 : GstItemSrno = 0 : CmpSrno = 0
                    RegLang = String.Empty

                    If ItemPk >= 0 Then

                        ' item_decimal sets the decimal places of every quantity this row prints.
                        ' item_is_remind and item_remind_qty decide membership of the pass-item
                        ' list.
                        Item_Decimal_Int = Val(Dv_Item(ItemPk).Item("item_decimal").ToString & "")
                        GstItemSrno = Val(Dv_Item(ItemPk).Item("item_is_remind").ToString & "")
                        CmpSrno = Val(Dv_Item(ItemPk).Item("item_remind_qty").ToString & "")
                        Item_ID = Trim(Dv_Item(ItemPk).Item("Item_ID").ToString & "")
                        ItemGstHsn = Trim(Dv_Item(ItemPk).Item("Item_Gst_Hsn").ToString & "")

                        ' A resolved variant ID takes the place of the master Item_ID on the
                        ' second line of the row.
                        If Str_ItemId <> "" Then Item_ID = Str_ItemId

                        ' When Print_Short_Name is 0, the master item_name replaces the name
                        ' stored on the bill line, upper-cased the same way.
                        If Val(Sales_Print_Ini.Print_Short_Name) = 0 Then ItemName = Trim(Dv_Item(ItemPk).Item("item_name").ToString & "").ToUpper

                        ' A regional short name is used only when the item ID is not "0", a
                        ' regional font family is set in Prop_Regional_Langauge, and the item has
                        ' a non-blank item_lngShort_Name.
                        If Trim(Dv_Item(ItemPk).Item("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item(ItemPk).Item("item_lngShort_Name").ToString & "") <> "" Then RegLang = Trim(Dv_Item(ItemPk).Item("item_lngShort_Name").ToString & "")
                    End If

                    ' Raising MRP to the selling price keeps the MRP-minus-selling saving from
                    ' going negative. MRP 40 with selling 45 prints MRP 45 and adds no saving.
                    If Mrp < Selling Then Mrp = Selling
                    Deliv_Qty = 0

                    ' The delivered quantity is looked up by the line's Bill_sno. It is passed
                    ' through Format with the item's decimals and back into the Double, which
                    ' rounds it to those places.
                    If Dv_DelivDtl.Count > 0 Then
                        ItemPk = Dv_DelivDtl.Find(Val(Dv_Dtl(Sno).Item("Bill_sno").ToString & ""))
                        If ItemPk >= 0 Then
                            Deliv_Qty = Dv_DelivDtl(ItemPk).Item("Deliv_Qty").ToString
                            Deliv_Qty = Format(Deliv_Qty, IIf(Item_Decimal_Int = 0, "#0", "#0." & New String("0", Item_Decimal_Int)))
                        End If
                    End If

                    ' Salesman IDs are added once each. Wrapping the list and the candidate in
                    ' commas means ",S1," is not matched inside ",S12,".
                    If Dv_SalesMan_Dtl.Count > 0 Then
                        ItemPk = Dv_SalesMan_Dtl.Find(Val(Dv_Dtl(Sno).Item("Bill_sno").ToString & ""))
                        If ItemPk >= 0 Then
                            ItemPk = Dv_SalesMan_Mast.Find(Val(Dv_SalesMan_Dtl(ItemPk).Item("SalesMan_Code").ToString))
                            If ItemPk >= 0 Then
                                If InStr("," & Sale_SalesMan_ID & ",", "," & Dv_SalesMan_Mast(ItemPk).Item("SalesMan_Id").ToString & ",") = 0 Then
                                    ' The length test counts the whole accumulated text, earlier
                                    ' lines included, so once it passes 40 characters every
                                    ' further ID is placed after a line break.
                                    If Len(Sale_SalesMan_ID & "," & Dv_SalesMan_Mast(ItemPk).Item("SalesMan_Id").ToString) > 40 Then Sale_SalesMan_ID = Sale_SalesMan_ID & vbNewLine
                                    If Sale_SalesMan_ID <> "" Then Sale_SalesMan_ID = Sale_SalesMan_ID & ","
                                    Sale_SalesMan_ID = Sale_SalesMan_ID & Dv_SalesMan_Mast(ItemPk).Item("SalesMan_Id").ToString
                                End If
                            End If
                        End If
                    End If

                    ' The row counter increases for returns as well as sales, so the Items figure
                    ' and the Sno in Customer Offers include them.
                    TotalSno = TotalSno + 1

                    '''''''''item names show start """"""""

                    If OriginalQty > 0 Or FreeQty > 0 Then

                        ' The quantity shows exactly item_decimal places: with 2 decimals, 1.5
                        ' prints as 1.50, and with 0 decimals it prints as a whole number.
                        Str_Item = Format(OriginalQty, IIf(Item_Decimal_Int = 0, "#0", "#0." & New String("0", Item_Decimal_Int)))

                        If Item_Decimal_Int > TotBillDtlItemDecLen Then TotBillDtlItemDecLen = Item_Decimal_Int

                        Str1 = LSet(Mid(ItemName, 1, e.MarginBounds.Width - 22), e.MarginBounds.Width - 22) & RSet(Format(Selling, Format_AmtWithPaise), 7) & RSet(Str_Item, 7) & RSet(Format(Amt, Format_AmtWithPaise), 8)

                        ' Each row starts under the bottom of the last name cell. On the first row
                        ' that is the heading cell, so the first item sits directly beneath the
                        ' column headings.
                        Top_Start = RectName.Top + RectName.Height
                        ' A dotted grey separator is drawn above every item except the first. This
                        ' also switches Penn to the dotted style, which later users of Penn reset.
                        If TotalSno > 1 Then
                            Penn.Color = Color.Gray : Penn.DashStyle = Drawing2D.DashStyle.Dot : e.Graphics.DrawLine(Penn, Left_Start, Top_Start, e.MarginBounds.Width, Top_Start)
                        End If

                        ' The first line of a row is the full-width name, or the regional short
                        ' name in a font whose family is Prop_Regional_Langauge and whose size is
                        ' Language_Font_Size.
                        RectName = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                        If RegLang <> "" Then
                            Draw_With_Temp_Font(e.Graphics, RegLang, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, printFont.Style), Brushes.Black, RectName, SF)
                        Else
                            e.Graphics.DrawString(ItemName, StrFont, Brushes.Black, RectName, SF)
                        End If

                        ' RegLang is cleared after the first line, so the second line always draws
                        ' ItemName, which from here holds the ID or HSN text.
                        RegLang = ""
                        ' ItemName is replaced here; the delivered product list and the pass item
                        ' list built further down take the product name from ItemName_Rec.
                        ItemName_Rec = ItemName
                        ' The second line shows the HSN code when the HSN flag is 1, otherwise the
                        ' item or variant ID, indented by two spaces.
                        If Val(Config_Var_Print_Hsn_Tax_Value) = 1 Then
                            ItemName = "  " & ItemGstHsn
                        Else
                            ItemName = "  " & Item_ID
                        End If

                        ' The second line sits one item line height below the name line, and its
                        ' cells are laid out again with the same four layouts as the headings.
                        Top_Start = Top_Start + LineItem_Height

                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then ''cloth
                            RectName = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width * 0.27, LineItem_Height)
                            RectMRP = New Rectangle(RectName.Left + RectName.Width, RectName.Top, e.MarginBounds.Width * 0.17, LineItem_Height)
                            RectRate = New Rectangle(RectMRP.Left + RectMRP.Width, RectMRP.Top, e.MarginBounds.Width * 0.17, LineItem_Height)
                            RectQty = New Rectangle(RectRate.Left + RectRate.Width, RectRate.Top, e.MarginBounds.Width * 0.16, LineItem_Height)
                            RectAmt = New Rectangle(RectQty.Left + RectQty.Width, RectQty.Top, e.MarginBounds.Width * 0.23, LineItem_Height)

                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then '''chicken
                            RectName = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width * 0.3, LineItem_Height)
                            RectQty = New Rectangle(RectName.Left + RectName.Width, RectName.Top, e.MarginBounds.Width * 0.35, LineItem_Height)
                            RectAmt = New Rectangle(RectQty.Left + RectQty.Width, RectQty.Top, e.MarginBounds.Width * 0.35, LineItem_Height)

                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                            RectName = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width * 0.27, LineItem_Height)
                            RectMRP = New Rectangle(RectName.Left + RectName.Width, RectName.Top, e.MarginBounds.Width * 0.23, LineItem_Height)
                            RectQty = New Rectangle(RectMRP.Left + RectMRP.Width, RectMRP.Top, e.MarginBounds.Width * 0.2, LineItem_Height)
                            RectAmt = New Rectangle(RectQty.Left + RectQty.Width, RectQty.Top, e.MarginBounds.Width * 0.3, LineItem_Height)

                        Else '''bakery
                            RectName = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width * 0.27, LineItem_Height)
                            RectRate = New Rectangle(RectName.Left + RectName.Width, RectName.Top, e.MarginBounds.Width * 0.23, LineItem_Height)
                            RectQty = New Rectangle(RectRate.Left + RectRate.Width, RectRate.Top, e.MarginBounds.Width * 0.2, LineItem_Height)
                            RectAmt = New Rectangle(RectQty.Left + RectQty.Width, RectQty.Top, e.MarginBounds.Width * 0.3, LineItem_Height)
                        End If

                        ' Overrides on data rows also take a configured Height and font. An empty
                        ' font name falls back to Arial and a size of 0 or less to 8. Sizes are
                        ' Integers, so a configured 8.5 rounds to 8.
                        With Sales_Print_Ini
                            If Val(.Print_Item_Desc(.Print)) = 1 Then
                                RectName = New Rectangle(Val(.Print_Item_Desc(.Left)), Top_Start, Val(.Print_Item_Desc(.Width)), Val(.Print_Item_Desc(.Height)))
                                Print_Item_Desc_FontName = .Print_Item_Desc(.FontName)
                                If Print_Item_Desc_FontName = String.Empty Then Print_Item_Desc_FontName = Default_FontName
                                Print_Item_Desc_FontSize = Val(.Print_Item_Desc(.FontSize))
                                If Print_Item_Desc_FontSize <= 0 Then Print_Item_Desc_FontSize = 8
                                Print_Item_Desc_FontBold = Val(.Print_Item_Desc(.FontBold)) <> 0
                                Dim strStyle As FontStyle = FontStyle.Regular
                                If Print_Item_Desc_FontBold = True Then strStyle = FontStyle.Bold
                                StrFont = New Font(Print_Item_Desc_FontName, Print_Item_Desc_FontSize, strStyle)
                            End If
                            If Val(.Print_Item_Rate(.Print)) = 1 Then
                                RectRate = New Rectangle(Val(.Print_Item_Rate(.Left)), Top_Start, Val(.Print_Item_Rate(.Width)), Val(.Print_Item_Rate(.Height)))
                                Print_Item_Desc_FontName = .Print_Item_Rate(.FontName)
                                If Print_Item_Desc_FontName = String.Empty Then Print_Item_Desc_FontName = Default_FontName
                                Print_Item_Desc_FontSize = Val(.Print_Item_Rate(.FontSize))
                                If Print_Item_Desc_FontSize <= 0 Then Print_Item_Desc_FontSize = 8
                                Print_Item_Desc_FontBold = Val(.Print_Item_Rate(.FontBold)) <> 0
                                Dim strStyle As FontStyle = FontStyle.Regular
                                If Print_Item_Desc_FontBold = True Then strStyle = FontStyle.Bold
                                RateFont = New Font(Print_Item_Desc_FontName, Print_Item_Desc_FontSize, strStyle)
                            End If
                            If Val(.Print_Item_MRP(.Print)) = 1 Then
                                RectMRP = New Rectangle(Val(.Print_Item_MRP(.Left)), Top_Start, Val(.Print_Item_MRP(.Width)), Val(.Print_Item_MRP(.Height)))
                                Print_Item_Desc_FontName = .Print_Item_MRP(.FontName)
                                If Print_Item_Desc_FontName = String.Empty Then Print_Item_Desc_FontName = Default_FontName
                                Print_Item_Desc_FontSize = Val(.Print_Item_MRP(.FontSize))
                                If Print_Item_Desc_FontSize <= 0 Then Print_Item_Desc_FontSize = 8
                                Print_Item_Desc_FontBold = Val(.Print_Item_MRP(.FontBold)) <> 0
                                Dim strStyle As FontStyle = FontStyle.Regular
                                If Print_Item_Desc_FontBold = True Then strStyle = FontStyle.Bold
                                MRPFont = New Font(Print_Item_Desc_FontName, Print_Item_Desc_FontSize, strStyle)
                            End If
                            If Val(.Print_Item_Qty(.Print)) = 1 Then
                                RectQty = New Rectangle(Val(.Print_Item_Qty(.Left)), Top_Start, Val(.Print_Item_Qty(.Width)), Val(.Print_Item_Qty(.Height)))
                                Print_Item_Desc_FontName = .Print_Item_Qty(.FontName)
                                If Print_Item_Desc_FontName = String.Empty Then Print_Item_Desc_FontName = Default_FontName
                                Print_Item_Desc_FontSize = Val(.Print_Item_Qty(.FontSize))
                                If Print_Item_Desc_FontSize <= 0 Then Print_Item_Desc_FontSize = 8
                                Print_Item_Desc_FontBold = Val(.Print_Item_Qty(.FontBold)) <> 0
                                Dim strStyle As FontStyle = FontStyle.Regular
                                If Print_Item_Desc_FontBold = True Then strStyle = FontStyle.Bold
                                QtyFont = New Font(Print_Item_Desc_FontName, Print_Item_Desc_FontSize, strStyle)
                            End If
                            If Val(.Print_Item_Amt(.Print)) = 1 Then
                                RectAmt = New Rectangle(Val(.Print_Item_Amt(.Left)), Top_Start, Val(.Print_Item_Amt(.Width)), Val(.Print_Item_Amt(.Height)))
                                Print_Item_Desc_FontName = .Print_Item_Amt(.FontName)
                                If Print_Item_Desc_FontName = String.Empty Then Print_Item_Desc_FontName = Default_FontName
                                Print_Item_Desc_FontSize = Val(.Print_Item_Amt(.FontSize))
                                If Print_Item_Desc_FontSize <= 0 Then Print_Item_Desc_FontSize = 8
                                Print_Item_Desc_FontBold = Val(.Print_Item_Amt(.FontBold)) <> 0
                                Dim strStyle As FontStyle = FontStyle.Regular
                                If Print_Item_Desc_FontBold = True Then strStyle = FontStyle.Bold
                                AmtFont = New Font(Print_Item_Desc_FontName, Print_Item_Desc_FontSize, strStyle)
                            End If
                        End With

                        ' A billed quantity draws the values normally: Rate and MRP only when
                        ' their flags are 1, then quantity and basic amount, all right-aligned.
                        If OriginalQty > 0 Then

                            If RegLang <> "" Then
                                Draw_With_Temp_Font(e.Graphics, RegLang, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, printFont.Style), Brushes.Black, RectName, SF)
                            Else
                                e.Graphics.DrawString(ItemName, StrFont, Brushes.Black, RectName, SF)
                            End If

                            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then e.Graphics.DrawString(Format(Selling, Format_AmtWithPaise), RateFont, Brushes.Black, RectRate, SFR)
                            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString(Format(Mrp, Format_AmtWithPaise), MRPFont, Brushes.Black, RectMRP, SFR)
                            e.Graphics.DrawString(Str_Item, QtyFont, Brushes.Black, RectQty, SFR)
                            e.Graphics.DrawString(Format(Amt, Format_AmtWithPaise), AmtFont, Brushes.Black, RectAmt, SFR)

                            ' The MRP gap counts per billed unit. MRP 50, selling 45 and quantity
                            ' 3 add 15 to the savings. Free units add nothing.
                            TotalSavedItems = TotalSavedItems + ((Mrp - Selling) * OriginalQty)
                        ElseIf FreeQty > 0 And OriginalQty = 0 Then
                            Str_Item = Format(FreeQty, IIf(Item_Decimal_Int = 0, "#0", "#0." & New String("0", Item_Decimal_Int)))

                            If RegLang <> "" Then
                                Draw_With_Temp_Font(e.Graphics, RegLang, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontStyle.Bold), Brushes.Black, RectName, SF)
                            Else
                                Draw_With_Temp_Font(e.Graphics, ItemName, New Font(StrFont.Name, StrFont.Size, FontStyle.Bold), Brushes.Black, RectName, SF)
                            End If

                            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then Draw_With_Temp_Font(e.Graphics, Format(Selling, Format_AmtWithPaise), New Font(RateFont.Name, RateFont.Size, FontStyle.Bold), Brushes.Black, RectRate, SFR)
                            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then Draw_With_Temp_Font(e.Graphics, Format(Mrp, Format_AmtWithPaise), New Font(MRPFont.Name, MRPFont.Size, FontStyle.Bold), Brushes.Black, RectMRP, SFR)
                            Draw_With_Temp_Font(e.Graphics, Str_Item, New Font(QtyFont.Name, QtyFont.Size, FontStyle.Bold), Brushes.Black, RectQty, SFR)
                            Draw_With_Temp_Font(e.Graphics, "Free", New Font(AmtFont.Name, AmtFont.Size + 1, FontStyle.Bold), Brushes.Black, RectAmt, SFR)

                        End If

                        ''""""" Free with Main """"""""""" '''''

                        If FreeQty > 0 And OriginalQty > 0 Then
                            ' When a row has both billed and free quantity, an extra "Free Qty"
                            ' line follows. Its label spans from the left edge to the Qty column,
                            ' and its height is a fixed 15 pixels whatever LineItemHeight is.
                            Str_Item = Format(FreeQty, IIf(Item_Decimal_Int = 0, "#0", "#0." & New String("0", Item_Decimal_Int)))

                            Top_Start = RectName.Top + RectName.Height
                            RectName = New Rectangle(Left_Start, Top_Start, RectQty.Left, 15)
                            RectRate = New Rectangle(RectRate.Left, RectName.Top, RectRate.Width, 15)
                            RectQty = New Rectangle(RectQty.Left, RectRate.Top, RectQty.Width, 15)
                            RectAmt = New Rectangle(RectAmt.Left, RectQty.Top, RectAmt.Width, 15)
                            Str1 = "Free Qty"

                            Draw_With_Temp_Font(e.Graphics, Str1, New Font(StrFont.Name, StrFont.Size + 1, FontStyle.Bold), Brushes.Black, RectName, SF)
                            Draw_With_Temp_Font(e.Graphics, Str_Item, New Font(QtyFont.Name, QtyFont.Size + 1, FontStyle.Bold), Brushes.Black, RectQty, SFR)

                        End If
                        '''"""""""""""""""""""""""""""//discount

                        If Disc <> 0 Then
                            ' The discount line prints only when Print_ItemDiscount is on, but the
                            ' discount is added to the savings either way.
                            If Sales_Print_Ini.Print_ItemDiscount Then
                                Top_Start = RectName.Top + RectName.Height
                                RectName = New Rectangle(Left_Start, Top_Start, RectAmt.Left, 15)
                                RectRate = New Rectangle(RectRate.Left, RectName.Top, RectRate.Width, 15)
                                RectQty = New Rectangle(RectQty.Left, RectRate.Top, RectQty.Width, 15)
                                RectAmt = New Rectangle(RectAmt.Left, RectQty.Top, RectAmt.Width, 15)
                                Str1 = "Discount"

                                ' A nonzero percentage is appended with two decimals, for example
                                ' "Discount 10.00 %". A pure amount discount prints just
                                ' "Discount".
                                If Disc_Perc <> 0 Then Str1 = Str1 & " " & Format(Disc_Perc, "#0.00") & " %"

                                e.Graphics.DrawString(Str1, StrFont, Brushes.Black, RectName, SF)
                                e.Graphics.DrawString(Format(Disc, Format_AmtWithPaise), AmtFont, Brushes.Black, RectAmt, SFR)
                            End If
                            TotalSavedItems = TotalSavedItems + Disc
                        End If

                        ' The offer discount follows the same rule: printed only with
                        ' Print_ItemDiscount, always counted in the savings.
                        If Offer_Disc <> 0 Then
                            If Sales_Print_Ini.Print_ItemDiscount Then
                                Top_Start = RectName.Top + RectName.Height
                                RectName = New Rectangle(Left_Start, Top_Start, RectAmt.Left, 15)
                                RectRate = New Rectangle(RectRate.Left, RectName.Top, RectRate.Width, 15)
                                RectQty = New Rectangle(RectQty.Left, RectRate.Top, RectQty.Width, 15)
                                RectAmt = New Rectangle(RectAmt.Left, RectQty.Top, RectAmt.Width, 15)
                                Str1 = "Offer Dis"

                                e.Graphics.DrawString(Str1, StrFont, Brushes.Black, RectName, SF)
                                e.Graphics.DrawString(Format(Offer_Disc, Format_AmtWithPaise), AmtFont, Brushes.Black, RectAmt, SFR)
                            End If
                            TotalSavedItems = TotalSavedItems + Offer_Disc
                        End If

                        ' An exchange amount always gets its own line but is not added to the
                        ' savings.
                        If Item_Exchange <> 0 Then

                            Top_Start = RectName.Top + RectName.Height
                            RectName = New Rectangle(Left_Start, Top_Start, RectAmt.Left, 15)
                            RectRate = New Rectangle(RectRate.Left, RectName.Top, RectRate.Width, 15)
                            RectQty = New Rectangle(RectQty.Left, RectRate.Top, RectQty.Width, 15)
                            RectAmt = New Rectangle(RectAmt.Left, RectQty.Top, RectAmt.Width, 15)
                            Str1 = "Exchange Dis"

                            e.Graphics.DrawString(Str1, StrFont, Brushes.Black, RectName, SF)
                            e.Graphics.DrawString(Format(Item_Exchange, Format_AmtWithPaise), AmtFont, Brushes.Black, RectAmt, SFR)
                        End If

                        ' With a delivery prefix configured, delivered quantity prints under the
                        ' row, for example the prefix then "2". Deliv_Qty is then zeroed, so that
                        ' row does not also go into the Delivered Product List.
                        If Sales_Print_Ini.Print_Delivery_Prefix <> "" And Val(Deliv_Qty) > 0 Then
                            Str_Item = Format(Deliv_Qty, IIf(Item_Decimal_Int = 0, "#0", "#0." & New String("0", Item_Decimal_Int)))
                            Str_Item = Sales_Print_Ini.Print_Delivery_Prefix & " " & Str_Item

                            Top_Start = RectName.Top + RectName.Height
                            RectName = New Rectangle(Left_Start, Top_Start, RectQty.Left, 15)
                            RectRate = New Rectangle(RectRate.Left, RectName.Top, RectRate.Width, 15)
                            RectQty = New Rectangle(RectQty.Left, RectRate.Top, RectQty.Width, 15)
                            RectAmt = New Rectangle(RectAmt.Left, RectQty.Top, RectAmt.Width, 15)
                            Str1 = "Delivered"

                            Draw_With_Temp_Font(e.Graphics, Str1, New Font(StrFont.Name, StrFont.Size + 1, FontStyle.Bold), Brushes.Black, RectName, SF)
                            Draw_With_Temp_Font(e.Graphics, Str_Item, New Font(QtyFont.Name, QtyFont.Size + 1, FontStyle.Bold), Brushes.Black, RectQty, SFR)
                            Deliv_Qty = 0
                        End If


                        ' A row reaches the Delivered Product List only when no delivery prefix
                        ' consumed its quantity. Its record is name (18 chars), rate and quantity.
                        If Val(Deliv_Qty) > 0 Then
                            Str_Item = Format(Val(Deliv_Qty), IIf(Item_Decimal_Int = 0, "#0", "#0." & New String("0", Item_Decimal_Int)))

                            If Str_DelivBill <> String.Empty Then Str_DelivBill = Str_DelivBill & vbNewLine
                            Str_DelivBill = Str_DelivBill & LSet(Mid(ItemName_Rec, 1, 18), 18) & "-+-" & Format(Selling, Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(Str_Item, 7)
                        End If

                        ' An offer record holds the row counter padded to 5, the first 20
                        ' characters of the offer text, and the billed quantity with the item's
                        ' decimals.
                        If Offer_Str <> String.Empty Then
                            If StrCustOffer <> String.Empty Then StrCustOffer = StrCustOffer & vbNewLine
                            ' The BillQty field takes the billed quantity, formatted with the
                            ' item's decimals.
                            StrCustOffer = StrCustOffer & LSet(CStr(TotalSno), 5) & "-+-" & Mid(Offer_Str, 1, 20) & "-+-" & RSet(Format(OriginalQty, IIf(Item_Decimal_Int = 0, "#0", "#0." & New String("0", Item_Decimal_Int))), 7)
                        End If

                        ' Pass items are sale rows where GstItemSrno (item_is_remind) is positive
                        ' and the quantity exceeds CmpSrno (item_remind_qty). TotCompFree is a
                        ' Double, so the total under the Pass Item List keeps the paise of the
                        ' amounts listed above it.
                        If Val(GstItemSrno) > 0 And Val(CmpSrno) < Val(OriginalQty) Then
                            ' Example: item_is_remind 1 and item_remind_qty 2 put a row of
                            ' quantity 3 on the list, while quantity 2 does not. The record holds
                            ' name, quantity and net amount, and the net is added to TotCompFree.
                            Str_Item = Format(Val(OriginalQty), IIf(Item_Decimal_Int = 0, "#0", "#0." & New String("0", Item_Decimal_Int)))

                            If StrCmpItem <> String.Empty Then StrCmpItem = StrCmpItem & vbNewLine
                            StrCmpItem = StrCmpItem & LSet(Mid(ItemName_Rec, 1, 18), 18) & "-+-" & RSet(Str_Item, 7) & "-+-" & Format(Net, Format_AmtWithPaise).PadLeft(7)

                            TotCompFree = Val(TotCompFree) + Val(Net)

                        End If

                    Else
                        ' Rows with neither billed nor free quantity above zero are returns. They
                        ' are not drawn in the item grid, but their name, rate, quantity and basic
                        ' amount go into StrNoRemind for the returns block.
                        Str_Item = Format(OriginalQty, IIf(Item_Decimal_Int = 0, "#0", "#0." & New String("0", Item_Decimal_Int)))
                        If StrNoRemind <> String.Empty Then StrNoRemind = StrNoRemind & vbNewLine
                        StrNoRemind = StrNoRemind & LSet(Mid(ItemName, 1, 18), 18) & "-+-" & Format(Selling, Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(Str_Item, 7) & "-+-" & Format(Amt, Format_AmtWithPaise).PadLeft(8)

                        ' Discount records carry "0" placeholders for rate and quantity so every
                        ' line splits into four fields.
                        If Disc <> 0 Then StrNoRemind = StrNoRemind & vbNewLine & "Discount-+-0-+-0-+-" & Format(Disc, Format_AmtWithPaise).PadLeft(8)
                        If Offer_Disc <> 0 Then StrNoRemind = StrNoRemind & vbNewLine & "Off Disc-+-0-+-0-+-" & Format(Offer_Disc, Format_AmtWithPaise).PadLeft(8)

                        Grand_Total = Grand_Total + Amt
                    End If

                    Grand_Value = Grand_Value + Amt
                    TotalDisc = TotalDisc + Disc + Offer_Disc

                End If


            Next Sno

            ' The item frame runs from under the headings to the bottom of the last drawn amount
            ' cell. With no printed rows, the last cell is the heading itself and the frame has
            ' zero height.
            RectHeader = New Rectangle(RectHeader.Left, RectHeader.Top, RectHeader.Width, (RectAmt.Top + RectAmt.Height) - RectHeader.Top)
            e.Graphics.DrawRectangle(Pens.Gray, RectHeader)
            Top_Start = RectHeader.Top + RectHeader.Height + 3

            ' The returns block appears only when returned rows have a nonzero total. "Sales"
            ' shows Bill_Basic_Amt minus that total: 500 and -120 give 620.
            If Grand_Total <> 0 Then

                Top_Start = RectHeader.Top + RectHeader.Height + 2

                RectName = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width * 0.67, LineItem_Height)
                RectAmt = New Rectangle(RectName.Left + RectName.Width, RectName.Top, e.MarginBounds.Width * 0.33, LineItem_Height)

                Str1 = "Sales : "
                e.Graphics.DrawString(Str1, StrFont, Brushes.Black, RectName, SFR)

                Str1 = Format(TotalMRP - Grand_Total, Format_AmtWithPaise)

                e.Graphics.DrawString(Str1, AmtFont, Brushes.Black, RectAmt, SFR)

                Top_Start = Top_Start + LineItem_Height
                ' Each return line is drawn in a 50/17/13/20% layout. Each "-+-" record is split
                ' back into name, rate, quantity and amount, with the text fields converted
                ' implicitly into the Double variables.
                row1 = Split(StrNoRemind, vbNewLine)

                For I = 0 To UBound(row1)

                    Top_Start = Top_Start + LineItem_Height
                    row = Split(row1(I), "-+-")
                    ItemName = Trim(row(0))
                    Selling = Trim(row(1))
                    Str_Item = Trim(row(2))
                    Amt = Trim(row(3))
                    RectName = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width * 0.5, LineItem_Height)
                    RectRate = New Rectangle(RectName.Left + RectName.Width, RectName.Top, e.MarginBounds.Width * 0.17, LineItem_Height)
                    RectQty = New Rectangle(RectRate.Left + RectRate.Width, RectRate.Top, e.MarginBounds.Width * 0.13, LineItem_Height)
                    RectAmt = New Rectangle(RectQty.Left + RectQty.Width, RectQty.Top, e.MarginBounds.Width * 0.2, LineItem_Height)

                    ' Records named "Discount" or "Off Disc" take the short two-column form.
                    If Trim(ItemName).ToUpper <> Trim("Discount").ToUpper And Trim(ItemName).ToUpper <> Trim("Off Disc").ToUpper Then
                        e.Graphics.DrawString(ItemName, StrFont, Brushes.Black, RectName, SF)
                        e.Graphics.DrawString(Format(Val(Selling), Format_AmtWithPaise), RateFont, Brushes.Black, RectRate, SFR)
                        e.Graphics.DrawString(Str_Item, QtyFont, Brushes.Black, RectQty, SFR)
                        e.Graphics.DrawString(Format(Val(Amt), Format_AmtWithPaise), AmtFont, Brushes.Black, RectAmt, SFR)

                    Else
                        Str1 = ItemName
                        e.Graphics.DrawString(Str1, StrFont, Brushes.Black, RectName, SF)
                        e.Graphics.DrawString(Format(Val(Amt), Format_AmtWithPaise), AmtFont, Brushes.Black, RectAmt, SFR)

                    End If

                Next I

                Top_Start = Top_Start + LineItem_Height

                ' The "Return" total prints only when the split gives at least two lines, so a
                ' single returned row without discount lines shows only its own line.
                If UBound(row1) > 0 Then

                    RectName = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width * 0.67, LineItem_Height)
                    RectAmt = New Rectangle(RectName.Left + RectName.Width, RectName.Top, e.MarginBounds.Width * 0.33, LineItem_Height)

                    Str1 = "Return : "
                    e.Graphics.DrawString(Str1, StrFont, Brushes.Black, RectName, SFR)

                    Str1 = Format(Grand_Total, Format_AmtWithPaise)
                    e.Graphics.DrawString(Str1, AmtFont, Brushes.Black, RectAmt, SFR)


                    Top_Start = Top_Start + LineItem_Height

                End If

            End If


            ' The totals block uses 15-pixel lines. printFont is still the Verdana 8 bold item
            ' font here, so the E & O.E. line uses it.
            LineItem_Height = 15

            RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
            ' The "#Incl Gst" note is dropped when VAT details are switched off.
            Str1 = "E & O.E., #Incl Gst"
            If Not (Prop_Print_Vat_Details) Then Str1 = "E & O.E."

            e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SF)

            ' The total amount cell reuses whichever RectAmt was drawn last, from the grid or the
            ' returns list, widened 5 pixels to the left. Every adjustment line below keeps that
            ' left edge and width.
            RectAmt = New Rectangle(RectAmt.Left - 5, Top_Start, RectAmt.Width + 5, LineItem_Height)
            ' The total shows Bill_Basic_Amt, padded to 12 characters and right-aligned. The label
            ' box is the 100 pixels just to its left.
            Str1 = RSet(Format(TotalMRP, Format_AmtWithPaise), 12)

            printFont = New Font(Default_FontName, 8, FontStyle.Bold)
            e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectAmt, SFR)

            RectCode = New Rectangle(RectAmt.Left - 100, Top_Start, 100, LineItem_Height)
            printFont = New Font(Default_FontName, 8, FontStyle.Regular)
            Str1 = "Total : "
            e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFR)

            ' Each nonzero adjustment adds one line. The amounts are formatted "#####.00", which
            ' prints 0.5 as ".50" because the pattern has no forced zero before the point. These
            ' lines are labels only and change no total.
            If Val(SrvChrg) <> 0 Then
                Top_Start = Top_Start + LineItem_Height
                RectAmt = New Rectangle(RectAmt.Left, Top_Start, RectAmt.Width, LineItem_Height)
                Str1 = RSet(Format(SrvChrg, "#####.00"), 10)
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectAmt, SFR)

                RectCode = New Rectangle(RectAmt.Left - 100, Top_Start, 100, LineItem_Height)
                Str1 = "(+) SrvChrg  :"
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFR)

            End If

            ' TCS, packing and freight follow as additions, each on its own line.
            If Val(TCS) <> 0 Then
                Top_Start = Top_Start + LineItem_Height
                RectAmt = New Rectangle(RectAmt.Left, Top_Start, RectAmt.Width, LineItem_Height)
                Str1 = RSet(Format(TCS, "#####.00"), 10)
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectAmt, SFR)

                RectCode = New Rectangle(RectAmt.Left - 100, Top_Start, 100, LineItem_Height)
                Str1 = "(+) TCS      :"
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFR)

            End If


            If Val(Packing) <> 0 Then
                Top_Start = Top_Start + LineItem_Height
                RectAmt = New Rectangle(RectAmt.Left, Top_Start, RectAmt.Width, LineItem_Height)
                Str1 = RSet(Format(Packing, "#####.00"), 10)
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectAmt, SFR)

                RectCode = New Rectangle(RectAmt.Left - 100, Top_Start, 100, LineItem_Height)
                Str1 = "(+) Packing  :"
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFR)

            End If

            If Val(Freight) <> 0 Then
                Top_Start = Top_Start + LineItem_Height
                RectAmt = New Rectangle(RectAmt.Left, Top_Start, RectAmt.Width, LineItem_Height)
                Str1 = RSet(Format(Freight, "#####.00"), 10)
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectAmt, SFR)

                RectCode = New Rectangle(RectAmt.Left - 100, Top_Start, 100, LineItem_Height)
                Str1 = "(+) Freight  :"
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFR)

            End If

            ' Item discount, offer discounts, cash discounts, exchange and loyalty redemption
            ' follow as deductions, then the round-off, each shown only when nonzero.
            If Val(TotalOfDisc) <> 0 Then
                Top_Start = Top_Start + LineItem_Height
                RectAmt = New Rectangle(RectAmt.Left, Top_Start, RectAmt.Width, LineItem_Height)
                Str1 = RSet(Format(TotalOfDisc, "#####.00"), 10)
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectAmt, SFR)

                RectCode = New Rectangle(RectAmt.Left - 100, Top_Start, 100, LineItem_Height)
                Str1 = "(-) Item Dis :"
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFR)

            End If

            If Val(Bill_Offer_Disc) <> 0 Then
                Top_Start = Top_Start + LineItem_Height
                RectAmt = New Rectangle(RectAmt.Left, Top_Start, RectAmt.Width, LineItem_Height)
                Str1 = RSet(Format(Bill_Offer_Disc, "#####.00"), 10)
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectAmt, SFR)

                RectCode = New Rectangle(RectAmt.Left - 100, Top_Start, 100, LineItem_Height)
                Str1 = "(-) I.Off Dis:"
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFR)

            End If

            If Val(cash_Disc) <> 0 Then
                Top_Start = Top_Start + LineItem_Height
                RectAmt = New Rectangle(RectAmt.Left, Top_Start, RectAmt.Width, LineItem_Height)
                Str1 = RSet(Format(cash_Disc, "#####.00"), 10)
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectAmt, SFR)

                RectCode = New Rectangle(RectAmt.Left - 100, Top_Start, 100, LineItem_Height)
                Str1 = "(-) Cash Dis :"
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFR)

            End If

            If Val(Cash_Disc2) <> 0 Then
                Top_Start = Top_Start + LineItem_Height
                RectAmt = New Rectangle(RectAmt.Left, Top_Start, RectAmt.Width, LineItem_Height)
                Str1 = RSet(Format(Cash_Disc2, "#####.00"), 10)
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectAmt, SFR)

                RectCode = New Rectangle(RectAmt.Left - 100, Top_Start, 100, LineItem_Height)
                Str1 = "(-) Offr Dis :"
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFR)

            End If

            If Val(Exchange) <> 0 Then
                Top_Start = Top_Start + LineItem_Height
                RectAmt = New Rectangle(RectAmt.Left, Top_Start, RectAmt.Width, LineItem_Height)
                Str1 = RSet(Format(Exchange, "#####.00"), 10)
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectAmt, SFR)

                RectCode = New Rectangle(RectAmt.Left - 100, Top_Start, 100, LineItem_Height)
                Str1 = "(-) Exchange :"
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFR)

            End If

            If Val(RedeemDisc) <> 0 Then
                Top_Start = Top_Start + LineItem_Height
                RectAmt = New Rectangle(RectAmt.Left, Top_Start, RectAmt.Width, LineItem_Height)
                Str1 = RSet(Format(RedeemDisc, "#####.00"), 10)
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectAmt, SFR)

                RectCode = New Rectangle(RectAmt.Left - 100, Top_Start, 100, LineItem_Height)
                Str1 = "(-) Loya Dis :"
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFR)

            End If

            If Val(RoundOff) <> 0 Then
                Top_Start = Top_Start + LineItem_Height
                RectAmt = New Rectangle(RectAmt.Left, Top_Start, RectAmt.Width, LineItem_Height)
                Str1 = RSet(Format(RoundOff, "#####.00"), 10)
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectAmt, SFR)

                RectCode = New Rectangle(RectAmt.Left - 100, Top_Start, 100, LineItem_Height)
                Str1 = "Round Off:"
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFR)

            End If

            ' The Qty/Items box is 40% wide and two lines tall. Total quantity uses the widest
            ' decimals among printed rows, so 2.5 prints as 2.50 when any row has 2 decimals. The
            ' Qty text appears only when Print_Tot_Qty is on, but the Items count always prints.
            If TotalQty <> 0 Then

                Top_Start = Top_Start + LineItem_Height
                RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width * 0.4, LineItem_Height * 2)
                Penn.Color = Color.Gray : Penn.DashStyle = Drawing2D.DashStyle.Solid : e.Graphics.DrawRectangle(Penn, RectCode)

                Str_Item = Format(TotalQty, IIf(TotBillDtlItemDecLen = 0, "#0", "#0." & New String("0", TotBillDtlItemDecLen)))

                Str1 = "Qty : "
                ' Labels take 60% and values 40% of the box. At 280 the box is 112 wide, split
                ' into 67 and 45.
                RectName = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width * 0.4 * 0.6, LineItem_Height)
                If Sales_Print_Ini.Print_Tot_Qty Then e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectName, SF)
                Str1 = Str_Item

                RectName = New Rectangle(RectName.Left + RectName.Width, Top_Start, e.MarginBounds.Width * 0.4 * 0.4, LineItem_Height)
                printFont = New Font(Default_FontName, 10, FontStyle.Bold)
                If Sales_Print_Ini.Print_Tot_Qty Then e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectName, SF)

                Str1 = "Items : "
                RectName = New Rectangle(Left_Start, RectName.Top + RectName.Height, e.MarginBounds.Width * 0.4 * 0.6, LineItem_Height)
                printFont = New Font(Default_FontName, 8, FontStyle.Regular)
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectName, SF)
                Str1 = TotalSno

                RectName = New Rectangle(RectName.Left + RectName.Width, RectName.Top, e.MarginBounds.Width * 0.4 * 0.4, LineItem_Height)
                printFont = New Font(Default_FontName, 10, FontStyle.Bold)
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectName, SF)

            Else
                ' Without a quantity box, the cursor still moves down one line so the net total
                ' box does not overlap the last adjustment.
                Top_Start = Top_Start + LineItem_Height
            End If

            ' The net total box fills the right 60% of the width minus a 5-pixel gap, on the same
            ' line as the Qty box, or one line below the last total line when that box is left
            ' out. At a margin width of 280 it starts at 117 and is 163 wide.
            RectCode = New Rectangle(e.MarginBounds.Width - (e.MarginBounds.Width * 0.6) + 5, Top_Start, e.MarginBounds.Width * 0.6 - 5, LineItem_Height * 2)
            Penn.Color = Color.Gray : Penn.DashStyle = Drawing2D.DashStyle.Solid
            printFont = New Font(Default_FontName, 12, FontStyle.Bold)

            With Sales_Print_Ini
                ' Without an override enabled for the net amount, the box keeps Arial 12 bold.
                If Val(.Print_Bill_Net_Amt(.Print)) = 1 Then
                    Print_Item_Desc_FontName = .Print_Bill_Net_Amt(.FontName)
                    If Print_Item_Desc_FontName = String.Empty Then Print_Item_Desc_FontName = Default_FontName
                    Print_Item_Desc_FontSize = Val(.Print_Bill_Net_Amt(.FontSize))
                    If Print_Item_Desc_FontSize <= 0 Then Print_Item_Desc_FontSize = 12
                    Print_Item_Desc_FontBold = Val(.Print_Bill_Net_Amt(.FontBold)) <> 0
                    ' The style starts as Regular and FontBold sets Bold. An empty font name falls
                    ' back to Arial, and a size of 0 or less falls back to 12.
                    Dim strStyle As FontStyle = FontStyle.Regular
                    If Print_Item_Desc_FontBold = True Then strStyle = FontStyle.Bold
                    printFont = New Font(Print_Item_Desc_FontName, Print_Item_Desc_FontSize, strStyle)
                End If
            End With

            e.Graphics.DrawRectangle(Penn, RectCode)
            ' The net figure comes straight from Bill_Net_Amt, not from the adjustments listed
            ' above it.
            Str1 = "Total : " & RSet(Format(TotalValue, Format_AmtWithPaise), 12)
            e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFR)

            LineItem_Height = 20
            ' Everything after the net total box uses 20-pixel lines and starts 5 pixels below the
            ' box.
            Top_Start = RectCode.Top + RectCode.Height + 5

            ' The payment block, shown only with Print_Tender_Dtl, lists each Dv_Paym row's tender
            ' description and amount in Arial 10 bold.
            If Sales_Print_Ini.Print_Tender_Dtl Then
                '''''""""""amount"""""""""
                RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                Penn.Color = Color.LightGray : e.Graphics.FillRectangle(Penn.Brush, RectCode)
                Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectCode)
                printFont = New Font(Default_FontName, 10, FontStyle.Bold)
                e.Graphics.DrawString("Payment Details", printFont, Brushes.Black, RectCode, SF)

                Top_Start = RectCode.Top + RectCode.Height

                For Sno = 0 To Dv_Paym.Count - 1

                    ' The tender row is found by the payment's tender code as text, and its
                    ' Description is cut or padded to 13 characters before the colon.
                    ItemPk = Dv_Tender.Find(Dv_Paym(Sno).Item("Bill_Paym_TenderCode").ToString)
                    RectName = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width * 0.4, LineItem_Height)

                    Str1 = LSet(Mid(Dv_Tender(ItemPk).Item("Description").ToString, 1, 13), 13) & ":"
                    e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectName, SF)
                    RectAmt = New Rectangle(RectName.Left + RectName.Width, RectName.Top, e.MarginBounds.Width * 0.3, LineItem_Height)
                    ' The amount is padded to 10 characters and then drawn left-aligned in a 30%
                    ' cell.
                    Str1 = RSet(Format(Val(Dv_Paym(Sno).Item("Bill_Paym_Amount").ToString), Format_AmtWithPaise), 10)

                    e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectAmt, SF)
                    Top_Start = RectName.Top + RectName.Height
                Next Sno

                ' The rows frame starts under the heading strip. Its height is the last row's top
                ' minus the heading's top: with three rows at +20, +40 and +60 it is 60, which
                ' covers all three.
                RectHeader = New Rectangle(RectCode.Left, RectCode.Top + RectCode.Height, e.MarginBounds.Width, RectName.Top - RectCode.Top)
                e.Graphics.DrawRectangle(Pens.Gray, RectHeader)

                ' Tender and balance lines appear only when there is cash to return. They are
                ' right-aligned in the right 30% with 100-pixel labels.
                If Val(cashRetn) <> 0 Then
                    RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                    RectName = New Rectangle(e.MarginBounds.Width - (e.MarginBounds.Width * 0.3), Top_Start, e.MarginBounds.Width * 0.3, LineItem_Height)

                    Str1 = RSet(Format(CashTendered, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectName, SFR)
                    RectRate = New Rectangle(RectName.Left - 100, RectName.Top, 100, LineItem_Height)
                    Str1 = "Tender :"
                    e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectRate, SFR)

                    Top_Start = Top_Start + LineItem_Height
                    RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)

                    RectName = New Rectangle(e.MarginBounds.Width - (e.MarginBounds.Width * 0.3), Top_Start, e.MarginBounds.Width * 0.3, LineItem_Height)

                    Str1 = RSet(Format(cashRetn, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectName, SFR)
                    RectRate = New Rectangle(RectName.Left - 100, RectName.Top, 100, LineItem_Height)
                    Str1 = "Balance :"
                    e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectRate, SFR)

                    Top_Start = RectName.Top + RectName.Height
                End If

                ' A second frame encloses the tender and balance lines. When those lines are not
                ' printed its height is 0.
                RectHeader = New Rectangle(RectHeader.Left, RectHeader.Top + RectHeader.Height, e.MarginBounds.Width, Top_Start - (RectHeader.Top + RectHeader.Height))
                e.Graphics.DrawRectangle(Pens.Gray, RectHeader)

            End If

            ''''''''''''''''''''''''''''''''
            '''''""""""Tax Summary"""""""""
            ''''''''''''''''''''''''''''''''

            If Prop_Print_Tax_Summary = 1 Then

                ' The tax summary uses five columns of 15, 27, 17, 17 and 17%, so about 7% of the
                ' width on the right stays blank.
                If Dv_TaxSum.Count > 0 Then
                    Top_Start = Top_Start + LineItem_Height

                    RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                    RectName = New Rectangle(0, Top_Start, e.MarginBounds.Width * 0.15, LineItem_Height)
                    RectQty = New Rectangle(RectName.Left + RectName.Width, Top_Start, RectCode.Width * 0.27, LineItem_Height)
                    RectRate = New Rectangle(RectQty.Left + RectQty.Width, Top_Start, RectCode.Width * 0.17, LineItem_Height)
                    RectMRP = New Rectangle(RectRate.Left + RectRate.Width, Top_Start, e.MarginBounds.Width * 0.17, LineItem_Height)
                    RectAmt = New Rectangle(RectMRP.Left + RectMRP.Width, Top_Start, e.MarginBounds.Width * 0.17, LineItem_Height)


                    printFont = New Font(Default_FontName, 8, FontStyle.Bold)
                    e.Graphics.DrawString("Tax%", printFont, Brushes.Black, RectName, SFR)
                    e.Graphics.DrawString("Amt", printFont, Brushes.Black, RectQty, SFR)
                    e.Graphics.DrawString("Gst", printFont, Brushes.Black, RectRate, SFR)
                    e.Graphics.DrawString("SGst", printFont, Brushes.Black, RectMRP, SFR)
                    e.Graphics.DrawString("CGst", printFont, Brushes.Black, RectAmt, SFR)

                    e.Graphics.DrawRectangle(Pens.Gray, RectCode)

                    printFont = New Font(Default_FontName, 8, FontStyle.Regular)
                    Top_Start = Top_Start + LineItem_Height

                    For Sno = 0 To Dv_TaxSum.Count - 1

                        RectName = New Rectangle(0, Top_Start, e.MarginBounds.Width * 0.15, LineItem_Height)
                        RectQty = New Rectangle(RectName.Left + RectName.Width, Top_Start, RectCode.Width * 0.27, LineItem_Height)
                        RectRate = New Rectangle(RectQty.Left + RectQty.Width, Top_Start, RectCode.Width * 0.17, LineItem_Height)
                        RectMRP = New Rectangle(RectRate.Left + RectRate.Width, Top_Start, e.MarginBounds.Width * 0.17, LineItem_Height)
                        RectAmt = New Rectangle(RectMRP.Left + RectMRP.Width, Top_Start, e.MarginBounds.Width * 0.17, LineItem_Height)


                        Str1 = Format(Val(Dv_TaxSum(Sno).Item("Bill_Vat_Perc") & ""), "#0.00")
                        e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectName, SFR)

                        ' The taxable value is the net minus TCS, packing, freight, GST and all
                        ' cess amounts. A net of 1180 with 180 GST and no extras shows 1000.00.
                        Str1 = Format(Val(Dv_TaxSum(Sno).Item("Bill_Net_Amt") & "") - Val(Dv_TaxSum(Sno).Item("Bill_TCS_Amt") & "") - Val(Dv_TaxSum(Sno).Item("Bill_Packing_Amt") & "") - Val(Dv_TaxSum(Sno).Item("Bill_Freight_Amt") & "") - Val(Dv_TaxSum(Sno).Item("Bill_Vat_Amt") & "") - Val(Dv_TaxSum(Sno).Item("Bill_Cess_Amt") & "") - Val(Dv_TaxSum(Sno).Item("Bill_AddlCess_Amt") & "") - Val(Dv_TaxSum(Sno).Item("Bill_OthCess_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectQty, SFR)

                        Str1 = Format(Val(Dv_TaxSum(Sno).Item("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectRate, SFR)

                        Str1 = Format(Val(Dv_TaxSum(Sno).Item("bill_sgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectMRP, SFR)

                        Str1 = Format(Val(Dv_TaxSum(Sno).Item("bill_cgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectAmt, SFR)

                        Top_Start = Top_Start + LineItem_Height

                        ' A cess line shows the cess percentage under Tax% and the cess amount
                        ' under Gst. Additional cess fills the SGst/CGst columns only when the
                        ' cess amount is also nonzero.
                        If Val(Dv_TaxSum(Sno).Item("Bill_Cess_Amt") & "") <> 0 Then
                            RectName = New Rectangle(0, Top_Start, e.MarginBounds.Width * 0.15, LineItem_Height)
                            RectQty = New Rectangle(RectName.Left + RectName.Width, Top_Start, RectCode.Width * 0.27, LineItem_Height)
                            RectRate = New Rectangle(RectQty.Left + RectQty.Width, Top_Start, RectCode.Width * 0.17, LineItem_Height)
                            RectMRP = New Rectangle(RectRate.Left + RectRate.Width, Top_Start, e.MarginBounds.Width * 0.17, LineItem_Height)
                            RectAmt = New Rectangle(RectMRP.Left + RectMRP.Width, Top_Start, e.MarginBounds.Width * 0.17, LineItem_Height)

                            Str1 = "+ Cess "
                            Str1 = Str1 & Format(Val(Dv_TaxSum(Sno).Item("Bill_Cess_Perc") & ""), "#0.00")

                            e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectName, SFR)

                            Str1 = Format(Val(Dv_TaxSum(Sno).Item("Bill_Cess_Amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectRate, SFR)


                            If Val(Dv_TaxSum(Sno).Item("Bill_AddlCess_Amt") & "") <> 0 Then

                                Str1 = "Addl Cess"
                                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectMRP, SFR)

                                Str1 = Format(Val(Dv_TaxSum(Sno).Item("Bill_AddlCess_Amt") & ""), Format_AmtWithPaise)
                                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectAmt, SFR)

                            End If

                            Top_Start = Top_Start + LineItem_Height

                        End If

                    Next Sno


                End If

            End If

            'Save
            If Val(Config_Var_Print_U_Have_Saved_Value) = 0 Then TotalSavedItems = 0
            ' The savings line shows only when the saved-amount option is on and the total is
            ' positive. Example: cash discount 10 plus a row with MRP 50, selling 45 and quantity
            ' 2 (10) plus a 5 item discount prints 25.00.
            If Val(TotalSavedItems) > 0 Then

                Top_Start = Top_Start + LineItem_Height
                Str1 = "You have Saved "

                RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width * 0.4, LineItem_Height)
                printFont = New Font(Default_FontName, 10, FontStyle.Regular)
                e.Graphics.DrawRectangle(Pens.Gray, RectCode)
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SF)

                Str1 = Format(TotalSavedItems, Format_AmtWithPaise)

                ' The value box takes the rest of the width after the 40% label box.
                RectCode = New Rectangle(RectCode.Left + RectCode.Width, Top_Start, e.MarginBounds.Width - RectCode.Width, LineItem_Height)
                printFont = New Font(Default_FontName, 12, FontStyle.Bold)
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SF)
                e.Graphics.DrawRectangle(Pens.Gray, RectCode)

                Top_Start = Top_Start + LineItem_Height

            End If

            '''''''''"""""""""""""' Customer Details''''''''''' ''''''

            printFont = New Font(Default_FontName, 8, FontStyle.Regular)

            ' Only the first customer row is used. Each address line prints only when its
            ' Sales_Print_Ini flag is on and the value is not empty.
            If Dv_Cust.Count > 0 Then


                Top_Start = Top_Start + LineItem_Height

                Str1 = ""
                ' The ID line advances the cursor even when blank. Mid cuts at as many characters
                ' as the margin width in pixels, so long text is in practice clipped by the
                ' rectangle.
                If Dv_Cust(0).Item("Cust_Id").ToString <> String.Empty Then Str1 = "Cust ID : " & Mid(Dv_Cust(0).Item("Cust_Id").ToString, 1, e.MarginBounds.Width)
                RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                printFont = New Font(Default_FontName, 8, FontStyle.Bold)
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SF)

                Top_Start = Top_Start + LineItem_Height

                If Dv_Cust(0).Item("Cust_Name").ToString <> String.Empty Then
                    Str1 = Mid(Dv_Cust(0).Item("Cust_Name").ToString, 1, e.MarginBounds.Width)
                    RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                    e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SF)
                    Top_Start = Top_Start + LineItem_Height
                End If

                printFont = New Font(Default_FontName, 8, FontStyle.Regular)

                If Sales_Print_Ini.Print_Cust_Address1 Then
                    If Dv_Cust(0).Item("Cust_Address_1").ToString <> String.Empty Then
                        Str1 = Mid(Dv_Cust(0).Item("Cust_Address_1").ToString, 1, e.MarginBounds.Width)
                        RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                        e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SF)
                        Top_Start = Top_Start + LineItem_Height
                    End If
                End If
                If Sales_Print_Ini.Print_Cust_Address2 Then
                    If Dv_Cust(0).Item("Cust_Address_2").ToString <> String.Empty Then
                        Str1 = Mid(Dv_Cust(0).Item("Cust_Address_2").ToString, 1, e.MarginBounds.Width)
                        RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                        e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SF)
                        Top_Start = Top_Start + LineItem_Height
                    End If
                End If

                ' The place/city flag controls both Cust_Address_3 and Cust_Place.
                If Sales_Print_Ini.Print_Cust_PlaceCity Then
                    If Dv_Cust(0).Item("Cust_Address_3").ToString <> String.Empty Then
                        Str1 = Mid(Dv_Cust(0).Item("Cust_Address_3").ToString, 1, e.MarginBounds.Width)
                        RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                        e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SF)
                        Top_Start = Top_Start + LineItem_Height
                    End If


                    If Dv_Cust(0).Item("Cust_Place").ToString <> String.Empty Then
                        Str1 = Mid(Dv_Cust(0).Item("Cust_Place").ToString, 1, e.MarginBounds.Width)

                        RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                        e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SF)
                        Top_Start = Top_Start + LineItem_Height
                    End If
                End If

                If Sales_Print_Ini.Print_Cust_Phone Then
                    If Dv_Cust(0).Item("Cust_Mobile").ToString <> String.Empty Then
                        Str1 = Mid(Dv_Cust(0).Item("Cust_Mobile").ToString, 1, e.MarginBounds.Width)
                        RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                        e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SF)
                        Top_Start = Top_Start + LineItem_Height
                    End If
                End If

                ' Outstanding and due amounts print in 10-point bold only when their Prop flags
                ' are on, their views have rows, and the first row's amount is nonzero.
                If Prop_Pending_Outstanding And Dv_CustOut_Pend.Count > 0 Then
                    If Val(Dv_CustOut_Pend(0).Item("out_Amt").ToString & "") <> 0 Then
                        Str1 = "Outstanding : " & Format(Val(Dv_CustOut_Pend(0).Item("out_Amt").ToString & ""), Format_AmtWithPaise)
                        RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                        e.Graphics.DrawString(Str1, New Font(Default_FontName, 10, FontStyle.Bold), Brushes.Black, RectCode, SF)
                        Top_Start = Top_Start + LineItem_Height
                    End If
                End If

                If Prop_Pending_Due And Dv_CustDue_Pend.Count > 0 Then
                    If Val(Dv_CustDue_Pend(0).Item("due_Amt").ToString & "") <> 0 Then
                        Str1 = "Due Pending : " & Format(Val(Dv_CustDue_Pend(0).Item("due_Amt").ToString & ""), Format_AmtWithPaise)
                        RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                        e.Graphics.DrawString(Str1, New Font(Default_FontName, 10, FontStyle.Bold), Brushes.Black, RectCode, SF)
                        Top_Start = Top_Start + LineItem_Height
                    End If
                End If


                '''''''''"""""""""""""""Loyalty Points """"""""""''''''''
                If Val(Config_Var_Print_Loyalty_Value) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then


                    ' The loyalty grid is two lines tall: a light grey caption row and a value
                    ' row.
                    RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                    Penn.Color = Color.LightGray : e.Graphics.FillRectangle(Penn.Brush, RectCode)
                    RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height * 2)
                    Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectCode)
                    RectName = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width * 0.4, LineItem_Height)


                    ' With the opening option on, the grid has columns of 40/30/30% for Opening,
                    ' Earned and Closing. Otherwise a single 40% Total Points column is shown.
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        Str1 = "Points Opening"
                        Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectName)
                        e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectName, SFC)
                        RectRate = New Rectangle(RectName.Left + RectName.Width, RectName.Top, e.MarginBounds.Width * 0.3, LineItem_Height)
                        Str1 = "Earned"
                        Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectRate)
                        e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectRate, SFC)
                        RectQty = New Rectangle(RectRate.Left + RectRate.Width, RectRate.Top, e.MarginBounds.Width * 0.3, LineItem_Height)
                        Str1 = "Closing"
                    Else
                        RectQty = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width * 0.4, LineItem_Height)
                        Str1 = "Total Points"
                    End If
                    Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectQty)
                    e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectQty, SFC)

                    Top_Start = RectName.Top + RectName.Height

                    RectName = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width * 0.4, LineItem_Height)
                    printFont = New Font(Default_FontName, 10, FontStyle.Bold)
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        Str1 = String.Empty
                        ' Opening is the head points minus this bill's detail points: 150 and 20
                        ' give 130. If the head is 0 nothing is subtracted, and a 0 result shows
                        ' blank.
                        If Dv_Loyprg_Head.Count > 0 Then Str1 = Val(Dv_Loyprg_Head(0).Item("loyprg_points"))
                        If Dv_Loyprg_Dtl.Count > 0 And Val(Str1) <> 0 Then Str1 = Val(Str1) - Val(Dv_Loyprg_Dtl(0).Item("loyprg_points"))
                        If Val(Str1) = 0 Then Str1 = String.Empty
                        Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectName)
                        e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectName, SFC)
                        RectRate = New Rectangle(RectName.Left + RectName.Width, RectName.Top, e.MarginBounds.Width * 0.3, LineItem_Height)
                        Str1 = String.Empty
                        ' Earned is the first detail row's points. Closing, drawn below, is the
                        ' head points, and both show blank when 0.
                        If Dv_Loyprg_Dtl.Count > 0 Then Str1 = Val(Dv_Loyprg_Dtl(0).Item("loyprg_points"))
                        If Val(Str1) = 0 Then Str1 = String.Empty
                        Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectRate)
                        e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectRate, SFC)
                        RectQty = New Rectangle(RectRate.Left + RectRate.Width, RectRate.Top, e.MarginBounds.Width * 0.3, LineItem_Height)
                    Else
                        RectQty = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width * 0.4, LineItem_Height)
                    End If
                    Str1 = String.Empty
                    If Dv_Loyprg_Head.Count > 0 Then Str1 = Val(Dv_Loyprg_Head(0).Item("loyprg_points"))
                    If Val(Str1) = 0 Then Str1 = String.Empty
                    Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectQty)
                    e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectQty, SFC)

                    printFont = New Font(Default_FontName, 8, FontStyle.Regular)

                    Top_Start = RectName.Top + RectName.Height

                End If

            End If

            '''.SalesMan Load.""""""""""""""''''''''''''''''''''''''

            If Sale_SalesMan_ID <> String.Empty Then

                ' The salesman box starts 10 pixels down with a light grey title. Each
                ' vbNewLine-separated part of the ID list is drawn trimmed on its own line, and a
                ' frame is drawn around all of them.
                Top_Start = Top_Start + 10

                RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                Penn.Color = Color.LightGray : e.Graphics.FillRectangle(Penn.Brush, RectCode)

                Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectCode)

                RectName = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                printFont = New Font(Default_FontName, 10, FontStyle.Bold)

                Str1 = "Sales Man Details"
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectName, SF)

                printFont = New Font(Default_FontName, 8, FontStyle.Regular)

                row1 = Split(Sale_SalesMan_ID, vbNewLine)
                For I = 0 To UBound(row1)
                    Top_Start = Top_Start + LineItem_Height
                    Str1 = Trim(row1(I))
                    RectName = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                    e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectName, SF)

                Next I

                RectCode = New Rectangle(Left_Start, RectCode.Top, e.MarginBounds.Width, RectName.Top + RectName.Height - RectCode.Top)
                e.Graphics.DrawRectangle(Penn, RectCode)
                Top_Start = RectCode.Top + RectCode.Height

            End If

            ' The offers table has a 40-pixel Sno column, 70% of the remaining width for the
            ' offer, and the rest for the quantity. At 280 that is 40, 168 and 72.
            If StrCustOffer <> String.Empty Then

                Top_Start = Top_Start + 10

                RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectCode)

                printFont = New Font(Default_FontName, 10, FontStyle.Bold)

                Str1 = "Customer Offers"
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SF)

                Top_Start = RectCode.Top + RectCode.Height

                RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                Penn.Color = Color.LightGray : e.Graphics.FillRectangle(Penn.Brush, RectCode)
                Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectCode)

                RectName = New Rectangle(Left_Start, Top_Start, 40, LineItem_Height)
                RectQty = New Rectangle(RectName.Left + RectName.Width, RectName.Top, (e.MarginBounds.Width - 40) * 0.7, LineItem_Height)
                RectAmt = New Rectangle(RectQty.Left + RectQty.Width, RectQty.Top, e.MarginBounds.Width - RectName.Width - RectQty.Width, LineItem_Height)

                Str1 = "Sno."
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectName, SF)
                Str1 = "Customer Offer List"
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectQty, SF)
                Str1 = "BillQty"
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectAmt, SF)

                printFont = New Font(Default_FontName, 8, FontStyle.Regular)

                row1 = Split(StrCustOffer, vbNewLine)

                For I = 0 To UBound(row1)
                    Top_Start = Top_Start + LineItem_Height
                    row = Split(row1(I), "-+-")
                    ItemName = Trim(row(0))
                    Str_Item = Trim(row(1))
                    Str1 = Trim(row(2))

                    RectName = New Rectangle(Left_Start, Top_Start, 40, LineItem_Height)
                    RectQty = New Rectangle(RectName.Left + RectName.Width, RectName.Top, (e.MarginBounds.Width - 40) * 0.7, LineItem_Height)
                    RectAmt = New Rectangle(RectQty.Left + RectQty.Width, RectQty.Top, e.MarginBounds.Width - RectName.Width - RectQty.Width, LineItem_Height)

                    e.Graphics.DrawString(ItemName, printFont, Brushes.Black, RectName, SF)
                    e.Graphics.DrawString(Str_Item, printFont, Brushes.Black, RectQty, SF)
                    e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectAmt, SF)

                Next I

                RectCode = New Rectangle(Left_Start, RectCode.Top, e.MarginBounds.Width, RectQty.Top + RectQty.Height - RectCode.Top)
                e.Graphics.DrawRectangle(Penn, RectCode)
                Top_Start = RectCode.Top + RectCode.Height

            End If

            ' The delivery block appears when there are crates, delivered rows, a positive
            ' delivery person code, or remarks. Each sub-box stacks under the bottom of the
            ' previous RectCode.
            If Dv_Deliv.Count > 0 Then
                'Home Delivery bill
                If Dv_Crate.Count > 0 Or Str_DelivBill <> String.Empty Or Val(Dv_Deliv(0).Item("Deliv_By").ToString) > 0 Or Dv_Deliv(0).Item("deliv_remarks").ToString <> String.Empty Then

                    Top_Start = Top_Start + 10
                    RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                    Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectCode)

                    printFont = New Font(Default_FontName, 10, FontStyle.Bold)
                    Str1 = "Home Delivery Bill"
                    e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SF)
                    printFont = New Font(Default_FontName, 8, FontStyle.Regular)

                    Top_Start = RectCode.Top + RectCode.Height

                    ' Delivered rows use 50/17/13% columns for product, rate and quantity, rebuilt
                    ' from the "-+-" records.
                    If Str_DelivBill <> String.Empty Then

                        RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                        Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectCode)

                        printFont = New Font(Default_FontName, 10, FontStyle.Bold)

                        Str1 = "Delivered Product List"
                        e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SF)

                        Top_Start = RectCode.Top + RectCode.Height

                        RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                        Penn.Color = Color.LightGray : e.Graphics.FillRectangle(Penn.Brush, RectCode)
                        Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectCode)

                        RectName = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width * 0.5, LineItem_Height)
                        RectRate = New Rectangle(RectName.Left + RectName.Width, RectName.Top, e.MarginBounds.Width * 0.17, LineItem_Height)
                        RectQty = New Rectangle(RectRate.Left + RectRate.Width, RectRate.Top, e.MarginBounds.Width * 0.13, LineItem_Height)

                        Str1 = "Product"
                        e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectName, SF)
                        Str1 = "Rate"
                        e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectRate, SFR)
                        Str1 = "Qty"
                        e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectQty, SFR)

                        printFont = New Font(Default_FontName, 8, FontStyle.Regular)

                        row1 = Split(Str_DelivBill, vbNewLine)

                        For I = 0 To UBound(row1)
                            Top_Start = Top_Start + LineItem_Height
                            row = Split(row1(I), "-+-")
                            ItemName = Trim(row(0))
                            Selling = Trim(row(1))
                            Str_Item = Trim(row(2))

                            RectName = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width * 0.5, LineItem_Height)
                            RectRate = New Rectangle(RectName.Left + RectName.Width, RectName.Top, e.MarginBounds.Width * 0.17, LineItem_Height)
                            RectQty = New Rectangle(RectRate.Left + RectRate.Width, RectRate.Top, e.MarginBounds.Width * 0.13, LineItem_Height)

                            e.Graphics.DrawString(ItemName, printFont, Brushes.Black, RectName, SF)
                            e.Graphics.DrawString(Format(Val(Selling), Format_AmtWithPaise), printFont, Brushes.Black, RectRate, SFR)
                            e.Graphics.DrawString(Str_Item, printFont, Brushes.Black, RectQty, SFR)

                        Next I

                        RectCode = New Rectangle(Left_Start, RectCode.Top, e.MarginBounds.Width, RectQty.Top + RectQty.Height - RectCode.Top)
                        e.Graphics.DrawRectangle(Penn, RectCode)
                    End If

                    If Val(Dv_Deliv(0).Item("Deliv_By").ToString) > 0 Then
                        Top_Start = RectCode.Top + RectCode.Height
                        RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                        Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectCode)
                        RectName = New Rectangle(Left_Start, Top_Start, 78, LineItem_Height)
                        RectAmt = New Rectangle(RectName.Left + RectName.Width, RectName.Top, e.MarginBounds.Width - RectName.Width, LineItem_Height)


                        ' The delivery person's name is found by the numeric Deliv_By code, then
                        ' padded or cut to 20 characters.
                        ItemPk = Dv_DelivBoy.Find(Val(Dv_Deliv(0).Item("Deliv_By").ToString))
                        Str1 = "Deliv Boy"
                        printFont = New Font(Default_FontName, 10, FontStyle.Bold)
                        Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectName)
                        e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectName, SF)
                        Str1 = LSet(Dv_DelivBoy(ItemPk).Item("DelBoy_Name").ToString & "", 20)
                        printFont = New Font(Default_FontName, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectAmt, SF)
                        printFont = New Font(Default_FontName, 8, FontStyle.Regular)

                    End If

                    If Dv_Deliv(0).Item("deliv_remarks").ToString <> String.Empty Then
                        Top_Start = RectCode.Top + RectCode.Height
                        RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                        Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectCode)
                        RectName = New Rectangle(Left_Start, Top_Start, 78, LineItem_Height)
                        RectAmt = New Rectangle(RectName.Left + RectName.Width, RectName.Top, e.MarginBounds.Width - RectName.Width, LineItem_Height)


                        Str1 = "Deliv Rem"
                        printFont = New Font(Default_FontName, 10, FontStyle.Bold)
                        Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectName)
                        e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectName, SF)
                        ' Remarks are cut or padded to 20 characters and drawn in 12-point bold
                        ' after a 78-pixel label.
                        Str1 = LSet(Dv_Deliv(0).Item("deliv_remarks").ToString, 20)
                        printFont = New Font(Default_FontName, 12, FontStyle.Bold)
                        e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectAmt, SF)
                        printFont = New Font(Default_FontName, 8, FontStyle.Regular)

                    End If


                    If Dv_Crate.Count > 0 Then

                        Top_Start = RectCode.Top + RectCode.Height
                        RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                        Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectCode)

                        RectName = New Rectangle(Left_Start, Top_Start, 60, LineItem_Height)
                        RectAmt = New Rectangle(RectName.Left + RectName.Width, RectName.Top, e.MarginBounds.Width - RectName.Width, LineItem_Height)

                        Str1 = "Crate"
                        printFont = New Font(Default_FontName, 10, FontStyle.Bold)
                        Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectName)
                        e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectName, SF)

                        Str1 = ""
                        ' All crate IDs are joined with commas on one line in 10-point bold.
                        For I = 0 To Dv_Crate.Count - 1
                            If Str1 <> "" Then Str1 = Str1 & ","
                            Str1 = Str1 & Dv_Crate(I).Item("Crate_Id")
                        Next I

                        printFont = New Font(Default_FontName, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Str1, New Font(printFont.Name, 10, FontStyle.Bold), Brushes.Black, RectAmt, SF)

                        printFont = New Font(Default_FontName, 8, FontStyle.Regular)

                    End If

                    Top_Start = RectCode.Top + RectCode.Height
                End If
            End If

            'Note
            If Dv_Note.Count > 0 Then
                ' Only the first note row is used. Its text is cut to 20 characters and drawn in
                ' 16-point bold in a box two lines tall.
                If Dv_Note(0).Item("Bill_Note").ToString <> String.Empty Then


                    Top_Start = Top_Start + 10
                    RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height * 2)
                    Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectCode)

                    RectName = New Rectangle(Left_Start, Top_Start, 78, LineItem_Height * 2)
                    RectRate = New Rectangle(RectName.Left + RectName.Width, RectName.Top, e.MarginBounds.Width - RectName.Width, LineItem_Height * 2)

                    Str1 = "Note"
                    printFont = New Font(Default_FontName, 10, FontStyle.Bold)
                    Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectName)
                    e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectName, SF)

                    Str1 = LSet(Dv_Note(0).Item("Bill_Note").ToString, 20)

                    printFont = New Font(Default_FontName, 16, FontStyle.Bold)
                    e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectRate, SF)

                    printFont = New Font(Default_FontName, 8, FontStyle.Regular)
                    Top_Start = RectCode.Top + RectCode.Height
                End If
            End If


            ' The pass-item table has product, quantity and amount columns of 50/13/20%. A closing
            ' row shows TotCompFree in bold, right-aligned in a 33% cell.
            If StrCmpItem <> String.Empty Then

                Top_Start = Top_Start + 10
                RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectCode)
                printFont = New Font(Default_FontName, 10, FontStyle.Bold)
                Str1 = "Pass Item List"
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SF)

                Top_Start = RectCode.Top + RectCode.Height

                RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                Penn.Color = Color.LightGray : e.Graphics.FillRectangle(Penn.Brush, RectCode)
                Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectCode)

                RectName = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width * 0.5, LineItem_Height)
                RectQty = New Rectangle(RectName.Left + RectName.Width, RectName.Top, e.MarginBounds.Width * 0.13, LineItem_Height)
                RectAmt = New Rectangle(RectQty.Left + RectQty.Width, RectQty.Top, e.MarginBounds.Width * 0.2, LineItem_Height)

                Str1 = "Product"
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectName, SF)
                Str1 = "Qty"
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectQty, SFR)
                Str1 = "Amt"
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectAmt, SFR)

                printFont = New Font(Default_FontName, 8, FontStyle.Regular)

                row1 = Split(StrCmpItem, vbNewLine)

                For I = 0 To UBound(row1)
                    Top_Start = Top_Start + LineItem_Height
                    row = Split(row1(I), "-+-")
                    ItemName = Trim(row(0))
                    Str_Item = Trim(row(1))
                    Selling = Trim(row(2))

                    RectName = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width * 0.5, LineItem_Height)
                    RectQty = New Rectangle(RectName.Left + RectName.Width, RectName.Top, e.MarginBounds.Width * 0.13, LineItem_Height)
                    RectAmt = New Rectangle(RectQty.Left + RectQty.Width, RectQty.Top, e.MarginBounds.Width * 0.2, LineItem_Height)

                    e.Graphics.DrawString(ItemName, printFont, Brushes.Black, RectName, SF)
                    e.Graphics.DrawString(Format(Val(Selling), Format_AmtWithPaise), printFont, Brushes.Black, RectAmt, SFR)
                    e.Graphics.DrawString(Str_Item, printFont, Brushes.Black, RectQty, SFR)
                Next I

                RectCode = New Rectangle(Left_Start, RectCode.Top, e.MarginBounds.Width, RectQty.Top + RectQty.Height - RectCode.Top)
                e.Graphics.DrawRectangle(Penn, RectCode)

                Top_Start = RectCode.Top + RectCode.Height
                RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                Penn.Color = Color.Gray : e.Graphics.DrawRectangle(Penn, RectCode)
                RectName = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width * 0.5, LineItem_Height)
                RectAmt = New Rectangle(RectName.Left + RectName.Width, RectName.Top, e.MarginBounds.Width * 0.33, LineItem_Height)

                Str1 = RSet(Format(TotCompFree, Format_AmtWithPaise), 10)
                printFont = New Font(Default_FontName, 10, FontStyle.Bold)
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectAmt, SFR)

                printFont = New Font(Default_FontName, 8, FontStyle.Regular)
                Top_Start = RectCode.Top + RectCode.Height

            End If


            printFont = New Font(Default_FontName, 8, FontStyle.Bold)

            LineItem_Height = 15

            ' Up to twenty configured messages follow, each centred in bold on its own 15-pixel
            ' line. An empty message takes no space.
            If Sales_Print_Ini.Message_1 <> "" Then
                Top_Start = Top_Start + LineItem_Height
                RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                Str1 = Sales_Print_Ini.Message_1
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFC)
            End If

            If Sales_Print_Ini.Message_2 <> "" Then
                Top_Start = Top_Start + LineItem_Height
                RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                Str1 = Sales_Print_Ini.Message_2
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFC)
            End If

            If Sales_Print_Ini.Message_3 <> "" Then
                Top_Start = Top_Start + LineItem_Height
                RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                Str1 = Sales_Print_Ini.Message_3
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFC)
            End If

            If Sales_Print_Ini.Message_4 <> "" Then
                Top_Start = Top_Start + LineItem_Height
                RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                Str1 = Sales_Print_Ini.Message_4
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFC)
            End If

            If Sales_Print_Ini.Message_5 <> "" Then
                Top_Start = Top_Start + LineItem_Height
                RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                Str1 = Sales_Print_Ini.Message_5
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFC)
            End If

            If Sales_Print_Ini.Message_6 <> "" Then
                Top_Start = Top_Start + LineItem_Height
                RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                Str1 = Sales_Print_Ini.Message_6
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFC)
            End If

            If Sales_Print_Ini.Message_7 <> "" Then
                Top_Start = Top_Start + LineItem_Height
                RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                Str1 = Sales_Print_Ini.Message_7
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFC)
            End If

            If Sales_Print_Ini.Message_8 <> "" Then
                Top_Start = Top_Start + LineItem_Height
                RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                Str1 = Sales_Print_Ini.Message_8
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFC)
            End If

            If Sales_Print_Ini.Message_9 <> "" Then
                Top_Start = Top_Start + LineItem_Height
                RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                Str1 = Sales_Print_Ini.Message_9
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFC)
            End If

            If Sales_Print_Ini.Message_10 <> "" Then
                Top_Start = Top_Start + LineItem_Height
                RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                Str1 = Sales_Print_Ini.Message_10
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFC)
            End If

            If Sales_Print_Ini.Message_11 <> "" Then
                Top_Start = Top_Start + LineItem_Height
                RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                Str1 = Sales_Print_Ini.Message_11
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFC)
            End If

            If Sales_Print_Ini.Message_12 <> "" Then
                Top_Start = Top_Start + LineItem_Height
                RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                Str1 = Sales_Print_Ini.Message_12
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFC)
            End If

            If Sales_Print_Ini.Message_13 <> "" Then
                Top_Start = Top_Start + LineItem_Height
                RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                Str1 = Sales_Print_Ini.Message_13
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFC)
            End If

            If Sales_Print_Ini.Message_14 <> "" Then
                Top_Start = Top_Start + LineItem_Height
                RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                Str1 = Sales_Print_Ini.Message_14
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFC)
            End If

            If Sales_Print_Ini.Message_15 <> "" Then
                Top_Start = Top_Start + LineItem_Height
                RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                Str1 = Sales_Print_Ini.Message_15
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFC)
            End If

            If Sales_Print_Ini.Message_16 <> "" Then
                Top_Start = Top_Start + LineItem_Height
                RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                Str1 = Sales_Print_Ini.Message_16
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFC)
            End If

            If Sales_Print_Ini.Message_17 <> "" Then
                Top_Start = Top_Start + LineItem_Height
                RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                Str1 = Sales_Print_Ini.Message_17
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFC)
            End If

            If Sales_Print_Ini.Message_18 <> "" Then
                Top_Start = Top_Start + LineItem_Height
                RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                Str1 = Sales_Print_Ini.Message_18
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFC)
            End If

            If Sales_Print_Ini.Message_19 <> "" Then
                Top_Start = Top_Start + LineItem_Height
                RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                Str1 = Sales_Print_Ini.Message_19
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFC)
            End If

            If Sales_Print_Ini.Message_20 <> "" Then
                Top_Start = Top_Start + LineItem_Height
                RectCode = New Rectangle(Left_Start, Top_Start, e.MarginBounds.Width, LineItem_Height)
                Str1 = Sales_Print_Ini.Message_20
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFC)
            End If

            ' A positive barcode height adds two blank lines, then the code is drawn over the
            ' middle half of the width: at 280 it starts at 70 and is 140 wide. Heights under 10
            ' are raised to 10 and written back to Prop_Print_Barcode_Height.
            If Val(Prop_Print_Barcode_Height) > 0 Then
                Top_Start = Top_Start + (LineItem_Height * 2)
                If Val(Prop_Print_Barcode_Height) < 10 Then Prop_Print_Barcode_Height = 10
                RectCode = New Rectangle(Left_Start + (e.MarginBounds.Width * 0.25), Top_Start, e.MarginBounds.Width * 0.5, Prop_Print_Barcode_Height)
                Dim BarCode1 As New C1.Win.C1BarCode.C1BarCode
                BarCode1.CodeType = 2
                BarCode1.SizeMode = PictureBoxSizeMode.AutoSize
                ' The barcode encodes Bill_No, with "99" put in front when
                ' Prop_Print_Barcode_DeliveryBills is set. The same text is printed underneath
                ' between asterisks.
                BarCode1.Text = Trim(Dv_Head(0).Item("Bill_No").ToString)
                If Prop_Print_Barcode_DeliveryBills Then BarCode1.Text = "99" & BarCode1.Text
                ' The barcode bitmap is disposed as soon as it is drawn, and the caption goes 5
                ' pixels below the barcode area.
                Using objBarImage As Image = BarCode1.Image
                    e.Graphics.DrawImage(objBarImage, RectCode)
                End Using
                RectCode = New Rectangle(RectCode.Left, RectCode.Top + RectCode.Height + 5, RectCode.Width, LineItem_Height)
                Str1 = "* " & BarCode1.Text & " *"
                BarCode1.Dispose()
                printFont = New Font(Default_FontName, 10, FontStyle.Bold)
                e.Graphics.DrawString(Str1, printFont, Brushes.Black, RectCode, SFC)
            End If

            If Sales_Print_Ini.FooterImage <> String.Empty Then

                ' The footer logo's top is an offset from the current cursor, unlike the header
                ' logo's absolute position. A zero width fills to the right margin, and a zero
                ' height becomes 50.
                Top_Start = Top_Start + Sales_Print_Ini.FooterImage_Top
                Dim CompImage As System.Drawing.Image
                CompImage = System.Drawing.Image.FromFile(Sales_Print_Ini.FooterImage) ' Footer logo image
                RectCode = New Rectangle(Sales_Print_Ini.FooterImage_Left, Top_Start, IIf(Sales_Print_Ini.FooterImage_Width <> 0, Sales_Print_Ini.FooterImage_Width, e.MarginBounds.Width - Sales_Print_Ini.FooterImage_Left), IIf(Sales_Print_Ini.FooterImage_Height <> 0, Sales_Print_Ini.FooterImage_Height, 50))
                e.Graphics.DrawImage(CompImage, RectCode)
                CompImage.Dispose()
            End If

            ' The loop runs Bottom_Skip + 1 times, so a setting of 2 adds three 15-pixel lines (45
            ' pixels) of blank space, and -1 adds none.
            For I = 0 To Sales_Print_Ini.Bottom_Skip
                Top_Start = Top_Start + LineItem_Height
            Next I
            e.Graphics.DrawString("", printFont, Brushes.Black, Left_Start, Top_Start)
            ' PC_Height keeps the height the bill used, one line past the final cursor.
            PC_Height = Top_Start + LineItem_Height

        Catch ex As Exception

            ' Any failure, such as a missing image file or a missing lookup row, reports with this
            ' method's name. Whatever was drawn before the failure stays on the page.
            Call ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_15", ex, "", MsgBoxStyle.Critical)
            Exit Sub

        End Try

    End Sub




End Class
