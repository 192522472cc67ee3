' Renders one sales receipt onto a print page through GDI+, using class-level data views for the
' bill data and Sales_Print_Ini for layout, fonts and switches. Control moves strictly downward
' through a running Top: company header, bill number and date boxes, item grid, returns, totals
' and charges, net total, payments, savings, customer and loyalty, offers, delivery, note, pass
' list, messages, barcode and footer image. The item loop draws the sale rows and also builds
' "-+-" delimited record strings for returns, offers, deliveries and reminder items, which later
' sections split and print. Column rectangles, fonts, the pen and the row height variable are
' shared and overwritten section by section, so each block depends on what the block before it
' left behind. The views searched with Find must already be filled and sorted on their key before
' printing starts.
Imports System.Drawing.Drawing2D

Partial Public Class Cls_Print

    ''' <summary>
    ''' Draws one whole receipt page from top to bottom by advancing a running Top. It reads the
    ''' bill header from Dv_Head(0), and lines from Dv_Dtl, then draws payments, customer, delivery
    ''' and note data. It never sets e.HasMorePages, so printing ends after this page. The height
    ''' used is left in PC_Height.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_14(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Prnt_Str is the scratch text for the next DrawString and is overwritten before almost
        ' every draw; in the later list sections it also carries a field parsed out of a record.
        ' Cn_Prnt_Data only holds the trimmed Bill_Ref_No on its way into Prnt_Str.
        Dim Cn_Prnt_Data As String
        Dim Prnt_Str As String
        ' Prn_Counter receives the row index from each DataView.Find call. It is reused for the
        ' item, delivery line, tender and delivery-person lookups, so its value only means
        ' something right after the Find that set it.
        Dim Prn_Counter As Integer
        ' Prnt_Array receives one entry per record when a built list is split on vbCrLf, and
        ' TmpStr_Array receives that record's fields when the entry is split again on "-+-".
        Dim Prnt_Array, TmpStr_Array As Array
        Dim Item_Desc As String
        Dim Item_Lang_Desc As String
        Dim Item_Qty As String
        ' Item_DecimalPlace is the current item's decimal count from Dv_Item and is used for every
        ' qty format of that line. Max_DecimalPlace starts at 0 and keeps the largest count seen
        ' among sale lines.
        Dim Item_DecimalPlace As Integer
        Dim Max_DecimalPlace As Integer
        ' Reminder flag and threshold from Dv_Item; together with the billed qty they decide
        ' whether a sale line is copied into the pass list.
        Dim Item_RemindValue As Integer
        Dim Item_RemindQty As Integer
        ' Prnt_Item_Str collects return records and Pass_Item_Str collects reminder-item records.
        ' Fields inside a record are joined with "-+-" and records with vbCrLf, and each string is
        ' split back apart when its section is drawn.
        Dim Prnt_Item_Str As String
        Dim Pass_Item_Str As String
        ' Running sum of the net amounts of lines added to the pass list; it is printed as that
        ' list's total row.
        Dim Pass_Item_Amt As Double
        Dim CRow As Integer
        ' Offer text of the current line; a non-blank value on a sale line adds one record to the
        ' customer offer list.
        Dim Item_Offer As String

        ' Billed_Item and FOC_Item are the current line's billed and free quantities, and whether
        ' either is positive decides if the line is drawn in the grid or collected as a return.
        ' Billed_Items collects the delivered-qty records printed in the delivery footer.
        Dim Billed_Item As Double
        Dim FOC_Item As Double
        Dim Billed_Items As String = String.Empty

        ' Per-line amounts read from Dv_Dtl on each pass of the item loop. Item_Basic_Amt is the
        ' value drawn in the Amt column and also the one summed for returns.
        Dim Item_Disc_Perc, Item_Disc_Amt, Item_Disc2_Amt, Exchange_Amt As Double
        Dim Item_Basic_Amt, Item_Nett_Amt, Vat_Amt As Double
        ' Delivered qty matched to the current line, already rounded to the item's decimals; 0
        ' means no delivery row was found for it.
        Dim Deliv_Qty As Double

        ' Bill-level totals are read once from Dv_Head(0) before the item loop. GTot_Item_Disc_Amt
        ' and GTot_Nett_Return are the ones that keep growing inside the loop.
        Dim GTot_Print_Qty As Double
        Dim GTot_Item_Mrp, GTot_Item_Selling, GTot_Nett_Return As Double
        Dim GTot_Item_Disc_Amt As Double

        Dim GTot_Basic_Amt, GTot_Nett_Amt As Double
        Dim GTot_Item_Disc_Perc1, GTot_Item_Disc_Amt1, GTot_Cash_Disc1 As Double
        Dim GTot_Item_Disc_Perc2, GTot_Item_Disc_Amt2, GTot_Cash_Disc2 As Double
        Dim GTot_Exchange_Amt, GTot_Vat_Amt, GTot_TCS_Amt As Double
        Dim GTot_PaymSrvChrg_Amt, GTot_Packing_Amt, GTot_Freight_Amt As Double
        Dim GTot_Round_Off_Amt As Double
        Dim GTot_Redeem As Double
        Dim GTot_Cash_Tender, GTot_Cash_Return As Double
        ' Inside the item loop TMpVal1 is the selling rate and Tmpval2 the MRP. The list sections
        ' later reuse TMpVal1 for a rate or amount parsed back out of a record field.
        Dim TMpVal1, Tmpval2 As Double
        ' This holds the width of the margin bounds, not a left offset. Every proportional column
        ' uses it as the full printable width. Fractional widths are rounded to whole units when
        ' passed to Rectangle.
        Dim LeftMargin As Integer = e.MarginBounds.Width
        ' Left is set to 0 here and again before the GSTIN row, and nothing else changes it, so
        ' every full-width row spans 0 to LeftMargin.
        Dim Left As Integer = 0
        ' Top is the running y position. Each section either adds a row height to it or sets it to
        ' the bottom of the last rectangle it drew, and the next section starts from there.
        Dim Top As Integer = 0
        ' Font_CompName is reused as the current row height. It goes 15 for the header, 20 for the
        ' bill boxes, LineItemHeight for items, 15 for totals, 20 for the footer, and 15 for
        ' messages.
        Dim Font_CompName As Integer = 15
        ' Default font family for every fixed font on the page, and the fallback whenever an ini
        ' font name is blank.
        Dim TName As String = "Times New Roman"


        ' Three shared formats, all vertically centred: Stringformat_header is left aligned,
        ' Stringformat_Rightside right aligned and Stringformat_Final centred. Almost all text on
        ' the page is drawn with one of these three.
        Dim Stringformat_header As New StringFormat
        Dim Stringformat_Rightside As New StringFormat
        Dim Stringformat_Final As New StringFormat
        Dim Rectangle1 As New Rectangle
        ' A single 1-unit pen whose colour and dash style are switched before each use. Its Brush
        ' is also used for fills, so a fill takes whatever colour the pen was last given.
        Dim Thick_Pen As New Pen(Color.Gray, 1)

        ' Column rectangles shared by every table on the page. The item grid, returns, payments,
        ' loyalty, offers, delivery and pass list each rebuild them, and the totals block is the
        ' one place that starts from a rectangle left over by an earlier section.
        Dim Rpt_Rectangle_Center As New Rectangle
        Dim Rpt_Rectangle_MRP As New Rectangle
        Dim Rpt_Rectangle_Rate As New Rectangle
        Dim Rpt_Rectangle_Qty As New Rectangle
        Dim Rpt_Rectangle_Amt As New Rectangle

        Stringformat_header.Alignment = StringAlignment.Near ' Horizontal Alignment
        Stringformat_header.LineAlignment = StringAlignment.Center ' Vertical Alignment

        Stringformat_Rightside.Alignment = StringAlignment.Far
        Stringformat_Rightside.LineAlignment = StringAlignment.Center

        Stringformat_Final.Alignment = StringAlignment.Center
        Stringformat_Final.LineAlignment = StringAlignment.Center

        ' Every drawing step runs inside this Try, so a failure anywhere, such as an unreadable
        ' image file or an empty Dv_Head, is handled by the Catch instead of escaping the print
        ' event.
        Try


            ' The page is filled white first, so everything drawn afterwards sits on top of it.
            Call Fill_Printpage_White(sender, e) ' filling the background as white

            ' Scratch values for building a font from an ini column entry. Each enabled column
            ' sets all four before creating its font, so nothing carries over from one column to
            ' the next.
            Dim F_Name As String
            Dim F_Size As Integer

            Dim F_Style As System.Drawing.FontStyle
            Dim F_Bold As Boolean

            ' Tmp_Font is the general working font and is replaced many times; Font_Name serves
            ' the payment, customer and footer sections; Font_Final is used only for the net
            ' total.
            Dim Tmp_Font As Font
            Dim Font_Name As Font
            Dim Font_Final As Font


            ' The header image is drawn right after the white fill and before any text, so text
            ' placed over it appears on top. The file is read from disk on every page, and a path
            ' that cannot be loaded throws into the Catch.
            If Sales_Print_Ini.Image <> String.Empty Then ' Image Printing
                Dim ImageV As Image = Image.FromFile(Sales_Print_Ini.Image)
                ' A width of 0 stretches the image to the right edge and a height of 0 uses 50.
                ' Example: width 280 and Image_Left 10 give 270. The image uses absolute ini
                ' coordinates, not Top.
                Rectangle1 = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, LeftMargin - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(ImageV, Rectangle1)
                ImageV.Dispose()

            End If

            Prnt_Str = ""

            ' ============ Print Company Title in Center for Every Bill ============
            If Trim(Prop_CompTitle) <> String.Empty Then
                ' Only a non-blank title prints, and its look is fixed in code: 8pt underlined
                ' Times New Roman, centred across the full width at y 0. No ini entry moves it, so
                ' anything else the ini places at the top can overlap it.
                Prnt_Str = Prop_CompTitle
                Tmp_Font = New Font(TName, 8, FontStyle.Underline)
                ' The title is fixed at the very top, 15 high across the full width.
                Rectangle1 = New Rectangle(0, 0, LeftMargin, Font_CompName)
                e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_Final)
            End If

            ' ============ Print Company Name in Center for Every Bill ============
            Prnt_Str = ""
            ' The company name is drawn even when blank; position, size, font and alignment all
            ' come from the CompName entries in Sales_Print_Ini.
            Prnt_Str = Prop_CompName
            ' Top = -999 blanks the name, but an empty string is still drawn in the computed
            ' rectangle.
            If Sales_Print_Ini.CompName_Top = -999 Then Prnt_Str = ""

            ' The font is built bold first and rebuilt as regular only when CompName_Font_Bold is
            ' False. The tag line and both address lines repeat the same pattern with their own
            ' entries.
            Tmp_Font = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = False Then Tmp_Font = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' A width of 0 means "up to the right edge". It is derived on each call, without
            ' changing Sales_Print_Ini.
            Dim CompName_Width As Integer = Sales_Print_Ini.CompName_Width
            If CompName_Width = 0 Then CompName_Width = LeftMargin - Sales_Print_Ini.CompName_Left
            ' Example: CompName_Left 20 with width 0 and a margin width of 280 gives a rectangle
            ' from 20 to 280, 260 wide.
            Rectangle1 = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, CompName_Width, Sales_Print_Ini.CompName_Height)
            ' Only the first letter of the alignment counts, ignoring case. "L" is left, "R" is
            ' right, and anything else, including empty, is centred.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_header)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_Rightside)
            Else
                e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_Final)
            End If

            If Trim(Prop_CompTagLine) <> String.Empty Then ' tag line
                Prnt_Str = Prop_CompTagLine
                ' The tag line is laid out only when Prop_CompTagLine is non-blank. A -999 Top
                ' blanks the text but still builds the rectangle.
                If Sales_Print_Ini.CompTagLine_Top = -999 Then Prnt_Str = ""

                Tmp_Font = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Bold)
                If Sales_Print_Ini.CompTagLine_Font_Bold = False Then Tmp_Font = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Regular)
                Dim CompTagLine_Width As Integer = Sales_Print_Ini.CompTagLine_Width
                If CompTagLine_Width = 0 Then CompTagLine_Width = LeftMargin - Sales_Print_Ini.CompTagLine_Left
                Rectangle1 = New Rectangle(Sales_Print_Ini.CompTagLine_Left, Sales_Print_Ini.CompTagLine_Top, CompTagLine_Width, Sales_Print_Ini.CompTagLine_Height)
                If Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_header)
                ElseIf Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_Rightside)
                Else
                    e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_Final)
                End If
            End If

            ' ============ Print Company ADdress 1 in Center for Every Bill ============
            Tmp_Font = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = False Then Tmp_Font = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)

            Prnt_Str = Prop_CompAddr
            ' Unlike the name and tag line, a -999 Top here skips building the rectangle and
            ' drawing altogether, not just the text.
            If Sales_Print_Ini.CompAddr1_Top = -999 Then
                Prnt_Str = "" ' Top = -999 Means Don't Print The Addr
            Else
                Dim CompAddr1_Width As Integer = Sales_Print_Ini.CompAddr1_Width
                If CompAddr1_Width = 0 Then CompAddr1_Width = LeftMargin - Sales_Print_Ini.CompAddr1_Left
                Rectangle1 = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
                If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_header)
                ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_Rightside)
                Else ' C- Center
                    e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_Final)
                End If
            End If
            Tmp_Font = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = False Then Tmp_Font = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            ' Place, city and pin are joined by single spaces. Missing parts leave extra spaces.
            Prnt_Str = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            If Sales_Print_Ini.CompAddr2_Top = -999 Then
                Prnt_Str = "" ' Top = -999 Means Don't Print The Addr
            Else
                Dim CompAddr2_Width As Integer = Sales_Print_Ini.CompAddr2_Width
                If CompAddr2_Width = 0 Then CompAddr2_Width = LeftMargin - Sales_Print_Ini.CompAddr2_Left
                Rectangle1 = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
                If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_header)
                ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_Rightside)
                Else ' C- Center
                    e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_Final)
                End If
            End If
            '=========Tin =====
            Left = 0
            ' Top comes from the Y of the last rectangle built above. An address with Top = -999
            ' skips its block and leaves Rectangle1 as the earlier one, so the GSTIN row follows
            ' the last header part laid out. It sits one row below that part's top edge. Example:
            ' Addr2 at Top 60 puts the GSTIN row at 75.
            Top = Rectangle1.Y
            ' GSTIN and phone share one 15-high row in 8pt regular, GSTIN left aligned and phone
            ' right aligned within the same full-width rectangle.
            Tmp_Font = New Font(TName, 8, FontStyle.Regular)
            ' The GSTIN text is blanked either when the number is empty or when
            ' Prop_Print_Vat_Details is False.
            Prnt_Str = "GSTin : " & Prop_CompTin.Trim
            ' A blank GSTIN row still takes its height, so rows below do not move when the number
            ' is hidden.
            If Prop_CompTin.Trim = "" Then Prnt_Str = ""
            If Prop_Print_Vat_Details = False Then Prnt_Str = ""
            Top = Top + Font_CompName
            ' The rectangle spans the full width, so the phone drawn into it right aligned reaches
            ' the right margin while the GSTIN starts at 0.
            Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
            e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_header)

            '=========Company Phone No =====
            Prnt_Str = "Ph " & Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then Prnt_Str = ""
            ' The phone reuses the GSTIN rectangle, right aligned on the same row.
            e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_Rightside)

            ' The header ends one row below the contact row with a full-width grey rule. Example:
            ' a GSTIN row at 75 puts the rule at 90.
            Top = Top + Font_CompName
            e.Graphics.DrawLine(Pens.Gray, Left, Top, LeftMargin, Top)

            ' === DIsplay Duplicate for Duplicate Bill

            If Prop_Duplicate = True Then
                Prnt_Str = "DUPLICATE"
                ' DUPLICATE adds one extra row of 15 only for duplicate copies.
                Top = Top + Font_CompName
                Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_Final)
            End If

            Font_CompName = 20

            Tmp_Font = New Font(TName, 8, FontStyle.Bold)
            If Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "SP" Then
                Prnt_Str = "SPLIT BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "CA" Then
                Prnt_Str = "CASH BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "CC" Then
                Prnt_Str = "CARD BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "WL" Then
                Prnt_Str = "WALLET BILL"
            Else
                Prnt_Str = "CREDIT BILL"
            End If
            Prnt_Str = "ESTIMATE"

            ' The bill-number row starts one 20-high row lower. It splits the width into a 35%
            ' badge on the left, a 30% middle area for the "No" label and a 35% number box on the
            ' right. Example: width 280 gives 0 to 98, 98 to 182 and 182 to 280.
            Top = Top + Font_CompName

            ' ============ Header Bill Saleno ============
            Rectangle1 = New Rectangle(Left, Top, LeftMargin * 0.35, Font_CompName)
            Thick_Pen.DashStyle = DashStyle.Solid
            Thick_Pen.Color = Color.Black
            ' The badge is filled black and its text drawn in white.
            e.Graphics.FillRectangle(Thick_Pen.Brush, Rectangle1)
            e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.White, Rectangle1, Stringformat_Final)


            ' The box shows Bill_Ref_No; Bill_No is read only later, for the barcode.
            Cn_Prnt_Data = Trim(Dv_Head(0)("Bill_Ref_No").ToString)

            Prnt_Str = Cn_Prnt_Data.Trim
            ' Values in the bill boxes, including the number, date, time, user and counter, use
            ' 8pt regular.
            Tmp_Font = New Font(TName, 8, FontStyle.Regular)

            '------
            Rectangle1 = New Rectangle(LeftMargin - (LeftMargin * 0.35), Top, LeftMargin * 0.35, Font_CompName)
            ' The number box is outlined in grey and not filled, in contrast to the black badge
            ' beside it.
            Thick_Pen.Color = Color.Gray
            e.Graphics.DrawRectangle(Thick_Pen, Rectangle1)
            e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_Final)

            Prnt_Str = "No"

            ' The label's rectangle is built from the number box's Left, so it ends exactly where
            ' the box begins and right alignment puts "No" against the box.
            Rectangle1 = New Rectangle(Rectangle1.Left - (LeftMargin * 0.3), Top, LeftMargin * 0.3, Font_CompName)
            e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_Rightside)

            ' Five units of space are left under the bill number row.
            Top = Rectangle1.Top + Rectangle1.Height + 5

            ' ============ Header Bill Date ============
            Prnt_Str = "Date"


            ' The date/time and user/counter rows share the widths 21% + 30% + 23% + 26% = 100%.
            ' Labels are light grey with a black border; values have a grey border.
            Rectangle1 = New Rectangle(Left, Top, LeftMargin * 0.21, Font_CompName)
            ' Label cells are filled light grey and then outlined in black; outlining after the
            ' fill keeps the border from being painted over.
            Thick_Pen.Color = Color.LightGray
            e.Graphics.FillRectangle(Thick_Pen.Brush, Rectangle1)
            Thick_Pen.Color = Color.Black
            e.Graphics.DrawRectangle(Thick_Pen, Rectangle1)
            e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_header)

            ' Bill_Date is formatted day first with a four-digit year, slash separated.
            Prnt_Str = Format(Dv_Head(0)("Bill_Date"), "dd/MM/yyyy")
            ' Each cell starts at the previous cell's Left plus Width, and each percentage width
            ' is rounded to a whole unit. Example: width 280 gives cells 59, 84, 64 and 73 wide,
            ' starting at 0, 59, 143 and 207 and ending at 280.
            Rectangle1 = New Rectangle(Rectangle1.Left + Rectangle1.Width, Top, LeftMargin * 0.3, Font_CompName)

            Thick_Pen.Color = Color.Gray
            e.Graphics.DrawRectangle(Thick_Pen, Rectangle1)
            e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_header)


            Prnt_Str = "Time"
            ' The Time label takes 23% and its value the last 26%, matching the Counter cells in
            ' the row below.
            Rectangle1 = New Rectangle(Rectangle1.Left + Rectangle1.Width, Top, LeftMargin * 0.23, Font_CompName)
            Thick_Pen.Color = Color.LightGray
            e.Graphics.FillRectangle(Thick_Pen.Brush, Rectangle1)
            Thick_Pen.Color = Color.Black
            e.Graphics.DrawRectangle(Thick_Pen, Rectangle1)
            e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_header)

            ' "hh" with "tt" prints a 12-hour time with AM/PM.
            Prnt_Str = Format(Dv_Head(0)("Bill_Time"), "hh:mm:ss tt")
            Rectangle1 = New Rectangle(Rectangle1.Left + Rectangle1.Width, Top, LeftMargin * 0.26, Font_CompName)
            Thick_Pen.Color = Color.Gray
            e.Graphics.DrawRectangle(Thick_Pen, Rectangle1)
            e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_header)

            ' The user/counter row sits directly under the date row with no gap.
            Top = Rectangle1.Top + Rectangle1.Height

            '-----User
            Prnt_Str = "User"

            ' The second row repeats the same four widths, so its cells line up exactly under the
            ' date and time cells.
            Rectangle1 = New Rectangle(Left, Top, LeftMargin * 0.21, Font_CompName)
            Thick_Pen.Color = Color.LightGray
            e.Graphics.FillRectangle(Thick_Pen.Brush, Rectangle1)
            Thick_Pen.Color = Color.Black
            e.Graphics.DrawRectangle(Thick_Pen, Rectangle1)
            e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_header)

            ' The user value is Login_Id from outside the data views, while the counter value
            ' comes from Ctr_Code in the bill header.
            Prnt_Str = Login_Id
            Rectangle1 = New Rectangle(Rectangle1.Left + Rectangle1.Width, Top, LeftMargin * 0.3, Font_CompName)
            Thick_Pen.Color = Color.Gray
            e.Graphics.DrawRectangle(Thick_Pen, Rectangle1)
            e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_header)

            Prnt_Str = "Counter"
            Rectangle1 = New Rectangle(Rectangle1.Left + Rectangle1.Width, Top, LeftMargin * 0.23, Font_CompName)
            Thick_Pen.Color = Color.LightGray
            e.Graphics.FillRectangle(Thick_Pen.Brush, Rectangle1)
            Thick_Pen.Color = Color.Black
            e.Graphics.DrawRectangle(Thick_Pen, Rectangle1)
            e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_header)

            Prnt_Str = Trim(Dv_Head(0)("Ctr_Code").ToString)
            Rectangle1 = New Rectangle(Rectangle1.Left + Rectangle1.Width, Top, LeftMargin * 0.26, Font_CompName)
            Thick_Pen.Color = Color.Gray
            e.Graphics.DrawRectangle(Thick_Pen, Rectangle1)
            e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_header)


            ' ============ Header Item Description ============
            Top = Rectangle1.Top + Rectangle1.Height + 10 'Inc_Top
            ' The column header band sits 10 below the bill boxes, full width, filled light grey
            ' and outlined grey; the column titles are drawn on top of it.
            Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
            Thick_Pen.Color = Color.LightGray
            e.Graphics.FillRectangle(Thick_Pen.Brush, Rectangle1)
            Thick_Pen.Color = Color.Gray
            e.Graphics.DrawRectangle(Thick_Pen, Rectangle1)

            ' Column titles are 9pt bold, one point larger than the 8pt item text.
            Tmp_Font = New Font(TName, 9, FontStyle.Bold)
            Prnt_Str = "Description"

            ' ================== ================== ================== ================== ================== ================== ==================
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                ' Four fixed layouts are chosen from the MRP and Rate settings, and each one adds
                ' up to 100%. Example: width 280 with both on gives Description 120, MRP 39, Rate
                ' 39, Qty 34 and Amt 48.
                Rpt_Rectangle_Center = New Rectangle(Left, Top, LeftMargin * 0.43, Font_CompName)
                ' In the both-columns layout MRP sits to the left of Rate.
                Rpt_Rectangle_MRP = New Rectangle(Rpt_Rectangle_Center.Left + Rpt_Rectangle_Center.Width, Rpt_Rectangle_Center.Top, LeftMargin * 0.14, Font_CompName)
                Rpt_Rectangle_Rate = New Rectangle(Rpt_Rectangle_MRP.Left + Rpt_Rectangle_MRP.Width, Rpt_Rectangle_MRP.Top, LeftMargin * 0.14, Font_CompName)
                Rpt_Rectangle_Qty = New Rectangle(Rpt_Rectangle_Rate.Left + Rpt_Rectangle_Rate.Width, Rpt_Rectangle_Rate.Top, LeftMargin * 0.12, Font_CompName)
                Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Qty.Left + Rpt_Rectangle_Qty.Width, Rpt_Rectangle_Qty.Top, LeftMargin * 0.17, Font_CompName)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then

                ' Neither MRP nor Rate: Description 60% and Qty and Amt 20% each.
                Rpt_Rectangle_Center = New Rectangle(Left, Top, LeftMargin * 0.6, Font_CompName)
                Rpt_Rectangle_Qty = New Rectangle(Rpt_Rectangle_Center.Left + Rpt_Rectangle_Center.Width, Rpt_Rectangle_Center.Top, LeftMargin * 0.2, Font_CompName)
                Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Qty.Left + Rpt_Rectangle_Qty.Width, Rpt_Rectangle_Qty.Top, LeftMargin * 0.2, Font_CompName)
                '---------
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then

                '---------------
                Rpt_Rectangle_Center = New Rectangle(Left, Top, LeftMargin * 0.5, Font_CompName)
                ' MRP only: the MRP column takes the 17% slot that Rate takes in the last branch.
                Rpt_Rectangle_MRP = New Rectangle(Rpt_Rectangle_Center.Left + Rpt_Rectangle_Center.Width, Rpt_Rectangle_Center.Top, LeftMargin * 0.17, Font_CompName)
                Rpt_Rectangle_Qty = New Rectangle(Rpt_Rectangle_MRP.Left + Rpt_Rectangle_MRP.Width, Rpt_Rectangle_MRP.Top, LeftMargin * 0.13, Font_CompName)
                Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Qty.Left + Rpt_Rectangle_Qty.Width, Rpt_Rectangle_Qty.Top, LeftMargin * 0.2, Font_CompName)


            Else
                ' Rate only, and also any setting pair not matched above, such as a value of 2:
                ' Description 50%, Rate 17%, Qty 13% and Amt 20%.
                Rpt_Rectangle_Center = New Rectangle(Left, Top, LeftMargin * 0.5, Font_CompName)
                Rpt_Rectangle_Rate = New Rectangle(Rpt_Rectangle_Center.Left + Rpt_Rectangle_Center.Width, Rpt_Rectangle_Center.Top, LeftMargin * 0.17, Font_CompName)
                Rpt_Rectangle_Qty = New Rectangle(Rpt_Rectangle_Rate.Left + Rpt_Rectangle_Rate.Width, Rpt_Rectangle_Rate.Top, LeftMargin * 0.13, Font_CompName)
                Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Qty.Left + Rpt_Rectangle_Qty.Width, Rpt_Rectangle_Qty.Top, LeftMargin * 0.2, Font_CompName)
            End If

            ' ================== ================== ================== ================== ================== ================== ==================
            With Sales_Print_Ini
                ' A column whose ini Print flag is 1 replaces its default place with the ini Left
                ' and Width. The header row keeps height Font_CompName.
                If Val(.Print_Item_Desc(.Print)) = 1 Then Rpt_Rectangle_Center = New Rectangle(Val(.Print_Item_Desc(.Left)), Top, Val(.Print_Item_Desc(.Width)), Font_CompName)
                If Val(.Print_Item_Rate(.Print)) = 1 Then Rpt_Rectangle_Rate = New Rectangle(Val(.Print_Item_Rate(.Left)), Top, Val(.Print_Item_Rate(.Width)), Font_CompName)
                If Val(.Print_Item_MRP(.Print)) = 1 Then Rpt_Rectangle_MRP = New Rectangle(Val(.Print_Item_MRP(.Left)), Top, Val(.Print_Item_MRP(.Width)), Font_CompName)
                If Val(.Print_Item_Qty(.Print)) = 1 Then Rpt_Rectangle_Qty = New Rectangle(Val(.Print_Item_Qty(.Left)), Top, Val(.Print_Item_Qty(.Width)), Font_CompName)
                If Val(.Print_Item_Amt(.Print)) = 1 Then Rpt_Rectangle_Amt = New Rectangle(Val(.Print_Item_Amt(.Left)), Top, Val(.Print_Item_Amt(.Width)), Font_CompName)
            End With

            '----
            e.Graphics.DrawString("Description", Tmp_Font, Brushes.Black, Rpt_Rectangle_Center, Stringformat_header)
            ' A hidden Rate or MRP column keeps an empty rectangle and prints no header.
            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                e.Graphics.DrawString("Rate", Tmp_Font, Brushes.Black, Rpt_Rectangle_Rate, Stringformat_Rightside)
            End If

            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                e.Graphics.DrawString("MRP", Tmp_Font, Brushes.Black, Rpt_Rectangle_MRP, Stringformat_Rightside)
            End If

            e.Graphics.DrawString("Qty", Tmp_Font, Brushes.Black, Rpt_Rectangle_Qty, Stringformat_Rightside)

            e.Graphics.DrawString("Amt", Tmp_Font, Brushes.Black, Rpt_Rectangle_Amt, Stringformat_Rightside)

            ' ============ Bind Item details from Dataview ============
            Dim Rpt_Rectangle_Item_Dtl As New Rectangle(Rpt_Rectangle_Center.Left, Rpt_Rectangle_Center.Top + Rpt_Rectangle_Center.Height, LeftMargin, 0)

            ' Rpt_Rectangle_Item_Dtl, built just above at full width under the header band, marks
            ' where the item box begins; its height is only known after the loop. CRow restarts at
            ' 0 for the line count.
            CRow = 0


            ' Missing header values read as 0, since a DBNull field gives an empty string and Val
            ' of "" is 0.
            GTot_Basic_Amt = Val(Dv_Head(0)("Bill_Basic_Amt").ToString & "")
            ' Bill_Net_Amt is the figure printed in the net total box, while Bill_Basic_Amt is the
            ' Total line and the base for the Sales figure when returns exist.
            GTot_Nett_Amt = Val(Dv_Head(0)("Bill_Net_Amt").ToString & "")


            GTot_Item_Disc_Amt1 = Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString & "")
            GTot_Item_Disc_Perc1 = Val(Dv_Head(0)("Bill_Cash_Disc1_Perc").ToString & "")
            GTot_Cash_Disc1 = Val(Dv_Head(0)("Bill_Cash_Disc1_Amt").ToString & "")


            GTot_Item_Disc_Amt2 = Val(Dv_Head(0)("Bill_Item_Disc2_Amt").ToString & "")
            GTot_Item_Disc_Perc2 = Val(Dv_Head(0)("Bill_Cash_Disc2_Perc").ToString & "")
            GTot_Cash_Disc2 = Val(Dv_Head(0)("Bill_Cash_Disc2_Amt").ToString & "")


            GTot_Exchange_Amt = Val(Dv_Head(0)("Bill_Exchange_amt").ToString & "")
            GTot_Vat_Amt = Val(Dv_Head(0)("Bill_Vat_Amt").ToString & "")
            GTot_PaymSrvChrg_Amt = Val(Dv_Head(0)("Bill_Paym_SrvChrg_Amt").ToString & "")

            GTot_TCS_Amt = Val(Dv_Head(0)("Bill_TCS_Amt").ToString & "")
            GTot_Packing_Amt = Val(Dv_Head(0)("Bill_Packing_Amt").ToString & "")
            GTot_Freight_Amt = Val(Dv_Head(0)("Bill_Freight_Amt").ToString & "")

            GTot_Round_Off_Amt = Val(Dv_Head(0)("Bill_Round_Off_Amt").ToString & "")
            GTot_Redeem = Val(Dv_Head(0)("Bill_Redeem_Dis_amt").ToString & "")

            ' Cash tender and cash return are used only in the payment block, and a non-zero
            ' return turns on the Tender and Balance rows.
            GTot_Cash_Tender = Val(Dv_Head(0)("Bill_Paym_Cash_Tender").ToString & "")
            GTot_Cash_Return = Val(Dv_Head(0)("Bill_Paym_Cash_Return").ToString & "")

            ' The total qty comes from the header's Bill_Total_Qty, not from the printed lines. It
            ' decides whether the Qty/Items box appears, and it is formatted with the largest
            ' decimal count found in the loop.
            GTot_Print_Qty = Val(Dv_Head(0)("Bill_Total_Qty").ToString & "")

            '''''''''---------
            Tmp_Font = New Font(TName, 8, FontStyle.Regular)

            ' Offer records for the customer offer list, joined by vbCrLf with fields joined by
            ' "-+-".
            Dim Cust_Offer_Strg As String = ""

            ' From here the item row height comes from the ini LineItemHeight.
            Font_CompName = Sales_Print_Ini.LineItemHeight
            ' The "You have Saved" total starts from the bill-level cash discounts 1 and 2. The
            ' item loop then adds MRP differences, item discounts and offer discounts.
            GTot_Item_Disc_Amt = GTot_Cash_Disc1 + GTot_Cash_Disc2

            ' One font per item column. Each starts as the shared 8pt font built above, and the
            ' return rows below reuse whatever these hold after the loop.
            Dim Tmp_Font_Item As Font
            Dim Tmp_Font_Rate As Font
            Dim Tmp_Font_MRP As Font

            Dim Tmp_Font_Qty As Font
            Dim Tmp_Font_Amt As Font

            F_Name = TName
            F_Size = 8
            F_Bold = False
            ' All column fonts start as the shared 8pt regular font. A font is replaced only for
            ' columns the ini enables.
            Tmp_Font_Item = Tmp_Font
            Tmp_Font_Rate = Tmp_Font
            Tmp_Font_MRP = Tmp_Font
            Tmp_Font_Qty = Tmp_Font
            Tmp_Font_Amt = Tmp_Font

            ' The loop walks every Dv_Dtl row in the view's current order, which becomes the
            ' printed order.
            For RCount As Integer = 0 To Dv_Dtl.Count - 1
                ' Lines with any void qty are skipped entirely. They are not counted in CRow,
                ' totals or any footer list.
                If Val(Dv_Dtl(RCount)("Bill_Void_Qty").ToString & "") = 0 Then
                    ' The code is converted with Val and held as a Long, and that number is the
                    ' key passed to Dv_Item.Find.
                    Dim Item_Code As Long = Val(Dv_Dtl(RCount)("Bill_Item_Code").ToString & "")


                    ' Descriptions are trimmed and upper-cased once; the grid and the return,
                    ' delivery and pass records all use this form.
                    Item_Desc = Trim(Dv_Dtl(RCount)("Bill_Item_Name").ToString & "").ToUpper
                    Billed_Item = Val(Dv_Dtl(RCount)("Bill_Qty").ToString & "")
                    FOC_Item = Val(Dv_Dtl(RCount)("Bill_Free_Qty").ToString & "")

                    ' TMpVal1 is the selling rate drawn in the Rate column, and Tmpval2 is the MRP
                    ' drawn in the MRP column.
                    TMpVal1 = Val(Dv_Dtl(RCount)("Bill_Selling").ToString & "")
                    Tmpval2 = Val(Dv_Dtl(RCount)("Bill_Mrp").ToString & "")


                    ' The discount percentage only labels the discount row; the amount is what is
                    ' drawn and what is added to the saving total.
                    Item_Disc_Perc = Val(Dv_Dtl(RCount)("Bill_Item_Disc_Perc").ToString & "")
                    Item_Disc_Amt = Val(Dv_Dtl(RCount)("Bill_Item_Disc_Amt").ToString & "")

                    Item_Disc2_Amt = Val(Dv_Dtl(RCount)("Bill_Item_Disc2_Amt").ToString & "")
                    Exchange_Amt = Val(Dv_Dtl(RCount)("Bill_Exchange_amt").ToString & "")

                    Item_Basic_Amt = Val(Dv_Dtl(RCount)("Bill_Basic_Amt").ToString & "")
                    Item_Nett_Amt = Val(Dv_Dtl(RCount)("Bill_Net_Amt").ToString & "")
                    Vat_Amt = Val(Dv_Dtl(RCount)("Bill_Vat_Amt").ToString & "")

                    Item_Offer = Trim(Dv_Dtl(RCount)("Bill_Cust_Offer").ToString & "")
                    ' DataView.Find searches the view's sort key and returns -1 when nothing
                    ' matches. Dv_Item must be sorted on item code.
                    Prn_Counter = Dv_Item.Find(Item_Code)

                    ' Reset on every pass, so when Find fails nothing from the previous item
                    ' carries over.
                    Item_DecimalPlace = 0
                    Item_RemindValue = 0
                    Item_RemindQty = 0
                    Item_Lang_Desc = String.Empty

                    ' An unknown item falls back to 0 decimals, no reminder and no regional name.
                    If Prn_Counter >= 0 Then
                        ' Decimal count, reminder flag and reminder qty are each converted with
                        ' Val, so an empty field reads as 0.
                        Item_DecimalPlace = Val(Dv_Item(Prn_Counter)("item_decimal").ToString & "")
                        Item_RemindValue = Val(Dv_Item(Prn_Counter)("item_is_remind").ToString & "")
                        Item_RemindQty = Val(Dv_Item(Prn_Counter)("item_remind_qty").ToString & "")

                        ' A regional name is used only when Item_ID is not "0", a regional font is
                        ' configured, and the short name is present.
                        If Trim(Dv_Item(Prn_Counter)("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item(Prn_Counter)("item_lngShort_Name").ToString & "") <> "" Then
                            Item_Lang_Desc = Trim(Dv_Item(Prn_Counter)("item_lngShort_Name").ToString & "")
                        End If
                    End If

                    ' MRP is raised to the selling rate when lower, so the printed MRP is never
                    ' below the rate and the saving added per line cannot go negative. Example:
                    ' MRP 90 with selling 100 becomes 100 and adds 0.
                    If Tmpval2 < TMpVal1 Then Tmpval2 = TMpVal1


                    ' Reset per line so that a line with no delivery row adds nothing to the
                    ' delivered list or the delivered sub-row.
                    Deliv_Qty = 0
                    If Dv_DelivDtl.Count > 0 Then
                        ' Delivery rows are matched by the line's Bill_sno, so Dv_DelivDtl must be
                        ' sorted on it.
                        Prn_Counter = Dv_DelivDtl.Find(Val(Dv_Dtl(RCount)("Bill_sno").ToString & ""))
                        If Prn_Counter >= 0 Then
                            ' The field's text is converted to Double on assignment and is rounded
                            ' by the next step.
                            Deliv_Qty = Dv_DelivDtl(Prn_Counter)("Deliv_Qty").ToString
                            ' Format returns a string that is converted back to Double, which
                            ' rounds the qty to the item's decimal places. Example: 2.456 with 2
                            ' decimals becomes 2.46.
                            Deliv_Qty = Format(Deliv_Qty, IIf(Item_DecimalPlace = 0, "#0", "#0." & New String("0", Item_DecimalPlace)))
                        End If
                    End If

                    ' CRow counts every non-void line, returns included. It feeds the Items count
                    ' and the offer serial numbers.
                    CRow = CRow + 1

                    ' Lines with a positive billed or free qty go to the main grid. Every other
                    ' non-void line is treated as a return. Returns are only collected into
                    ' Prnt_Item_Str here and printed after the grid closes.
                    If Billed_Item > 0 Or FOC_Item > 0 Then
                        ' Example: billed 3 with 2 decimals formats as "3.00"; with 0 decimals it
                        ' is "3".
                        Item_Qty = Format(Billed_Item, IIf(Item_DecimalPlace = 0, "#0", "#0." & New String("0", Item_DecimalPlace)))

                        ' The largest decimal count among printed lines is later used to format
                        ' the total qty.
                        If Item_DecimalPlace > Max_DecimalPlace Then Max_DecimalPlace = Item_DecimalPlace


                        Prnt_Str = LSet(Mid(Item_Desc, 1, LeftMargin - 22), LeftMargin - 22) & RSet(Format(TMpVal1, Format_AmtWithPaise), 7) & RSet(Item_Qty, 7) & RSet(Format(Item_Basic_Amt, Format_AmtWithPaise), 8)
                        ' Each item row starts at the bottom of the last description rectangle
                        ' drawn. The height left by the previous item's extra rows (free qty,
                        ' discount, exchange, delivery) therefore sets where this item begins.
                        Top = Rpt_Rectangle_Center.Top + Rpt_Rectangle_Center.Height

                        ' A dotted separator goes above every item row except the first.
                        If CRow > 1 Then
                            ' The pen stays dotted after this; the later blocks that use Thick_Pen
                            ' for solid boxes set DashStyle back to Solid first.
                            Thick_Pen.Color = Color.Gray : Thick_Pen.DashStyle = DashStyle.Dot : e.Graphics.DrawLine(Thick_Pen, Left, Top, LeftMargin, Top)
                        End If

                        ' ================== ================== ================== ================== ================== ================== ==================
                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                            ' The layout is rebuilt at this row's Top with LineItemHeight as the
                            ' height, using the same four percentage sets as the header band.
                            Rpt_Rectangle_Center = New Rectangle(Left, Top, LeftMargin * 0.43, Font_CompName)
                            Rpt_Rectangle_MRP = New Rectangle(Rpt_Rectangle_Center.Left + Rpt_Rectangle_Center.Width, Rpt_Rectangle_Center.Top, LeftMargin * 0.14, Font_CompName)
                            Rpt_Rectangle_Rate = New Rectangle(Rpt_Rectangle_MRP.Left + Rpt_Rectangle_MRP.Width, Rpt_Rectangle_MRP.Top, LeftMargin * 0.14, Font_CompName)
                            Rpt_Rectangle_Qty = New Rectangle(Rpt_Rectangle_Rate.Left + Rpt_Rectangle_Rate.Width, Rpt_Rectangle_Rate.Top, LeftMargin * 0.12, Font_CompName)
                            Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Qty.Left + Rpt_Rectangle_Qty.Width, Rpt_Rectangle_Qty.Top, LeftMargin * 0.17, Font_CompName)
                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then

                            Rpt_Rectangle_Center = New Rectangle(Left, Top, LeftMargin * 0.6, Font_CompName)
                            Rpt_Rectangle_Qty = New Rectangle(Rpt_Rectangle_Center.Left + Rpt_Rectangle_Center.Width, Rpt_Rectangle_Center.Top, LeftMargin * 0.2, Font_CompName)
                            Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Qty.Left + Rpt_Rectangle_Qty.Width, Rpt_Rectangle_Qty.Top, LeftMargin * 0.2, Font_CompName)
                            '---------
                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                            Rpt_Rectangle_Center = New Rectangle(Left, Top, LeftMargin * 0.5, Font_CompName)
                            Rpt_Rectangle_MRP = New Rectangle(Rpt_Rectangle_Center.Left + Rpt_Rectangle_Center.Width, Rpt_Rectangle_Center.Top, LeftMargin * 0.17, Font_CompName)
                            Rpt_Rectangle_Qty = New Rectangle(Rpt_Rectangle_MRP.Left + Rpt_Rectangle_MRP.Width, Rpt_Rectangle_MRP.Top, LeftMargin * 0.13, Font_CompName)
                            Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Qty.Left + Rpt_Rectangle_Qty.Width, Rpt_Rectangle_Qty.Top, LeftMargin * 0.2, Font_CompName)

                        Else
                            Rpt_Rectangle_Center = New Rectangle(Left, Top, LeftMargin * 0.5, Font_CompName)
                            Rpt_Rectangle_Rate = New Rectangle(Rpt_Rectangle_Center.Left + Rpt_Rectangle_Center.Width, Rpt_Rectangle_Center.Top, LeftMargin * 0.17, Font_CompName)
                            Rpt_Rectangle_Qty = New Rectangle(Rpt_Rectangle_Rate.Left + Rpt_Rectangle_Rate.Width, Rpt_Rectangle_Rate.Top, LeftMargin * 0.13, Font_CompName)
                            Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Qty.Left + Rpt_Rectangle_Qty.Width, Rpt_Rectangle_Qty.Top, LeftMargin * 0.2, Font_CompName)
                        End If
                        ' Ini overrides replace the place and size of enabled columns and also
                        ' load each one's font. The fonts are rebuilt on every sale line and stay
                        ' in place for the return rows printed later.
                        With Sales_Print_Ini
                            If Val(.Print_Item_Desc(.Print)) = 1 Then
                                ' Item rows take their height from the ini Height. The header row
                                ' used Font_CompName instead. A Height of 0 gives a zero-height
                                ' row, so the following row starts at the same Top.
                                Rpt_Rectangle_Center = New Rectangle(Val(.Print_Item_Desc(.Left)), Top, Val(.Print_Item_Desc(.Width)), Val(.Print_Item_Desc(.Height)))
                                F_Name = .Print_Item_Desc(.FontName)
                                ' Font defaults: an empty name gives Times New Roman, a size of 0
                                ' or less gives 8, and a non-zero FontBold gives bold.
                                If F_Name = String.Empty Then F_Name = TName
                                F_Size = Val(.Print_Item_Desc(.FontSize))
                                If F_Size <= 0 Then F_Size = 8
                                F_Bold = Val(.Print_Item_Desc(.FontBold)) <> 0
                                F_Style = FontStyle.Regular
                                If F_Bold = True Then F_Style = FontStyle.Bold
                                Tmp_Font_Item = New Font(F_Name, F_Size, F_Style)
                            End If

                            If Val(.Print_Item_Rate(.Print)) = 1 Then
                                Rpt_Rectangle_Rate = New Rectangle(Val(.Print_Item_Rate(.Left)), Top, Val(.Print_Item_Rate(.Width)), Val(.Print_Item_Rate(.Height)))
                                F_Name = .Print_Item_Rate(.FontName)
                                If F_Name = String.Empty Then F_Name = TName
                                F_Size = Val(.Print_Item_Rate(.FontSize))
                                If F_Size <= 0 Then F_Size = 8
                                F_Bold = Val(.Print_Item_Rate(.FontBold)) <> 0
                                F_Style = FontStyle.Regular
                                If F_Bold = True Then F_Style = FontStyle.Bold
                                Tmp_Font_Rate = New Font(F_Name, F_Size, F_Style)
                            End If

                            If Val(.Print_Item_MRP(.Print)) = 1 Then
                                Rpt_Rectangle_MRP = New Rectangle(Val(.Print_Item_MRP(.Left)), Top, Val(.Print_Item_MRP(.Width)), Val(.Print_Item_MRP(.Height)))
                                F_Name = .Print_Item_MRP(.FontName)
                                If F_Name = String.Empty Then F_Name = TName
                                F_Size = Val(.Print_Item_MRP(.FontSize))
                                If F_Size <= 0 Then F_Size = 8
                                F_Bold = Val(.Print_Item_MRP(.FontBold)) <> 0
                                F_Style = FontStyle.Regular
                                If F_Bold = True Then F_Style = FontStyle.Bold
                                Tmp_Font_MRP = New Font(F_Name, F_Size, F_Style)
                            End If

                            If Val(.Print_Item_Qty(.Print)) = 1 Then
                                Rpt_Rectangle_Qty = New Rectangle(Val(.Print_Item_Qty(.Left)), Top, Val(.Print_Item_Qty(.Width)), Val(.Print_Item_Qty(.Height)))
                                F_Name = .Print_Item_Qty(.FontName)
                                If F_Name = String.Empty Then F_Name = TName
                                F_Size = Val(.Print_Item_Qty(.FontSize))
                                If F_Size <= 0 Then F_Size = 8
                                F_Bold = Val(.Print_Item_Qty(.FontBold)) <> 0
                                F_Style = FontStyle.Regular
                                If F_Bold = True Then F_Style = FontStyle.Bold
                                Tmp_Font_Qty = New Font(F_Name, F_Size, F_Style)
                            End If

                            If Val(.Print_Item_Amt(.Print)) = 1 Then
                                Rpt_Rectangle_Amt = New Rectangle(Val(.Print_Item_Amt(.Left)), Top, Val(.Print_Item_Amt(.Width)), Val(.Print_Item_Amt(.Height)))
                                F_Name = .Print_Item_Amt(.FontName)
                                If F_Name = String.Empty Then F_Name = TName
                                F_Size = Val(.Print_Item_Amt(.FontSize))
                                If F_Size <= 0 Then F_Size = 8
                                F_Bold = Val(.Print_Item_Amt(.FontBold)) <> 0
                                F_Style = FontStyle.Regular
                                If F_Bold = True Then F_Style = FontStyle.Bold
                                Tmp_Font_Amt = New Font(F_Name, F_Size, F_Style)
                            End If
                        End With

                        ' Billed lines are drawn with the column fonts. Free-only lines are drawn
                        ' in bold, with "Free" in the Amt column instead of an amount.
                        If Billed_Item > 0 Then
                            If Item_Lang_Desc <> "" Then
                                ' The regional name uses Prop_Regional_Langauge as the font family
                                ' and Language_Font_Size. It takes the style of the shared 8pt
                                ' font, not the ini item font.
                                Draw_With_Temp_Font(e.Graphics, Item_Lang_Desc, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, Tmp_Font.Style), Brushes.Black, Rpt_Rectangle_Center, Stringformat_header)
                            Else
                                ' Without a regional name the upper-cased description is drawn
                                ' with the item column font.
                                e.Graphics.DrawString(Item_Desc, Tmp_Font_Item, Brushes.Black, Rpt_Rectangle_Center, Stringformat_header)
                            End If


                            ' Rate and MRP values are drawn only when their setting is 1,
                            ' regardless of whether the ini Print flag positioned those columns.
                            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then e.Graphics.DrawString(Format(TMpVal1, Format_AmtWithPaise), Tmp_Font_Rate, Brushes.Black, Rpt_Rectangle_Rate, Stringformat_Rightside)
                            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString(Format(Tmpval2, Format_AmtWithPaise), Tmp_Font_MRP, Brushes.Black, Rpt_Rectangle_MRP, Stringformat_Rightside)
                            e.Graphics.DrawString(Item_Qty, Tmp_Font_Qty, Brushes.Black, Rpt_Rectangle_Qty, Stringformat_Rightside)
                            e.Graphics.DrawString(Format(Item_Basic_Amt, Format_AmtWithPaise), Tmp_Font_Amt, Brushes.Black, Rpt_Rectangle_Amt, Stringformat_Rightside)
                            ' The saving grows by (MRP - selling) times billed qty. Example: MRP
                            ' 120, selling 100, qty 3 adds 60. Free-only lines add nothing here.
                            GTot_Item_Disc_Amt = GTot_Item_Disc_Amt + ((Tmpval2 - TMpVal1) * Billed_Item)
                        ElseIf FOC_Item > 0 And Billed_Item = 0 Then
                            ' On free-only lines the Qty column shows the free qty, and each text
                            ' is passed to Draw_With_Temp_Font with a new bold font built from the
                            ' column font's family and size.
                            Item_Qty = Format(FOC_Item, IIf(Item_DecimalPlace = 0, "#0", "#0." & New String("0", Item_DecimalPlace)))
                            If Item_Lang_Desc <> "" Then
                                Draw_With_Temp_Font(e.Graphics, Item_Lang_Desc, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontStyle.Bold), Brushes.Black, Rpt_Rectangle_Center, Stringformat_header)
                            Else
                                Draw_With_Temp_Font(e.Graphics, Item_Desc, New Font(Tmp_Font_Item.Name, Tmp_Font_Item.Size, FontStyle.Bold), Brushes.Black, Rpt_Rectangle_Center, Stringformat_header)
                            End If
                            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then Draw_With_Temp_Font(e.Graphics, Format(TMpVal1, Format_AmtWithPaise), New Font(Tmp_Font_Rate.Name, Tmp_Font_Rate.Size, FontStyle.Bold), Brushes.Black, Rpt_Rectangle_Rate, Stringformat_Rightside)
                            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then Draw_With_Temp_Font(e.Graphics, Format(Tmpval2, Format_AmtWithPaise), New Font(Tmp_Font_MRP.Name, Tmp_Font_MRP.Size, FontStyle.Bold), Brushes.Black, Rpt_Rectangle_MRP, Stringformat_Rightside)
                            Draw_With_Temp_Font(e.Graphics, Item_Qty, New Font(Tmp_Font_Qty.Name, Tmp_Font_Qty.Size, FontStyle.Bold), Brushes.Black, Rpt_Rectangle_Qty, Stringformat_Rightside)
                            ' The "Free" label is one point larger than the Amt column font.
                            Draw_With_Temp_Font(e.Graphics, "Free", New Font(Tmp_Font_Amt.Name, Tmp_Font_Amt.Size + 1, FontStyle.Bold), Brushes.Black, Rpt_Rectangle_Amt, Stringformat_Rightside)
                            '-----
                        End If

                        ' A line with both billed and free qty gets an extra "Free Qty" row under
                        ' it, with the free qty in the Qty column and both texts bold and one
                        ' point larger.
                        If FOC_Item > 0 And Billed_Item > 0 Then
                            Item_Qty = Format(FOC_Item, IIf(Item_DecimalPlace = 0, "#0", "#0." & New String("0", Item_DecimalPlace)))
                            ' Each extra row starts at the bottom of the previous rectangle in
                            ' this line, so they stack in the order free qty, item discount, offer
                            ' discount, exchange and delivered.
                            Top = Rpt_Rectangle_Center.Top + Rpt_Rectangle_Center.Height
                            ' Sub-rows are fixed at 15 high whatever LineItemHeight is. The label
                            ' width stops at the Qty column so it cannot overrun the qty.
                            Rpt_Rectangle_Center = New Rectangle(Left, Top, Rpt_Rectangle_Qty.Left, 15)
                            ' Rate, Qty and Amt are rebuilt at the new Top keeping their Left and
                            ' Width, so ini positions carry into the extra rows while MRP stays
                            ' where it was. The last Amt rectangle of the last line also sets the
                            ' bottom of the item box.
                            Rpt_Rectangle_Rate = New Rectangle(Rpt_Rectangle_Rate.Left, Rpt_Rectangle_Center.Top, Rpt_Rectangle_Rate.Width, 15)
                            Rpt_Rectangle_Qty = New Rectangle(Rpt_Rectangle_Qty.Left, Rpt_Rectangle_Rate.Top, Rpt_Rectangle_Qty.Width, 15)
                            Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Amt.Left, Rpt_Rectangle_Qty.Top, Rpt_Rectangle_Amt.Width, 15)
                            Prnt_Str = "Free Qty"
                            Draw_With_Temp_Font(e.Graphics, Prnt_Str, New Font(Tmp_Font_Item.Name, Tmp_Font_Item.Size + 1, FontStyle.Bold), Brushes.Black, Rpt_Rectangle_Center, Stringformat_header)

                            Draw_With_Temp_Font(e.Graphics, Item_Qty, New Font(Tmp_Font_Qty.Name, Tmp_Font_Qty.Size + 1, FontStyle.Bold), Brushes.Black, Rpt_Rectangle_Qty, Stringformat_Rightside)

                        End If
                        '-----
                        If Item_Disc_Amt <> 0 Then
                            If Sales_Print_Ini.Print_ItemDiscount = True Then
                                Top = Rpt_Rectangle_Center.Top + Rpt_Rectangle_Center.Height 'Inc_Top
                                ' Discount rows let the label run up to the Amt column.
                                Rpt_Rectangle_Center = New Rectangle(Left, Top, Rpt_Rectangle_Amt.Left, 15)
                                Rpt_Rectangle_Rate = New Rectangle(Rpt_Rectangle_Rate.Left, Rpt_Rectangle_Center.Top, Rpt_Rectangle_Rate.Width, 15)
                                Rpt_Rectangle_Qty = New Rectangle(Rpt_Rectangle_Qty.Left, Rpt_Rectangle_Rate.Top, Rpt_Rectangle_Qty.Width, 15)
                                Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Amt.Left, Rpt_Rectangle_Qty.Top, Rpt_Rectangle_Amt.Width, 15)

                                Prnt_Str = "Discount"
                                ' The percentage is added only when non-zero, with two decimals,
                                ' e.g. "Discount 5.00 %".
                                If Item_Disc_Perc <> 0 Then Prnt_Str = Prnt_Str & " " & Format(Item_Disc_Perc, "#0.00") & " %"

                                ' The label uses the item font and the amount the Amt font, so ini
                                ' font choices reach these rows too.
                                e.Graphics.DrawString(Prnt_Str, Tmp_Font_Item, Brushes.Black, Rpt_Rectangle_Center, Stringformat_header)
                                e.Graphics.DrawString(Format(Item_Disc_Amt, Format_AmtWithPaise), Tmp_Font_Amt, Brushes.Black, Rpt_Rectangle_Amt, Stringformat_Rightside)
                            End If
                            ' The discount is added to the saving total even when
                            ' Print_ItemDiscount hides the discount row.
                            GTot_Item_Disc_Amt = GTot_Item_Disc_Amt + Item_Disc_Amt
                        End If

                        ' The offer discount row follows the item discount rules: shown only with
                        ' Print_ItemDiscount, always added to the saving.
                        If Item_Disc2_Amt <> 0 Then
                            If Sales_Print_Ini.Print_ItemDiscount = True Then
                                Top = Rpt_Rectangle_Center.Top + Rpt_Rectangle_Center.Height 'Inc_Top
                                Rpt_Rectangle_Center = New Rectangle(Left, Top, Rpt_Rectangle_Amt.Left, 15)
                                Rpt_Rectangle_Rate = New Rectangle(Rpt_Rectangle_Rate.Left, Rpt_Rectangle_Center.Top, Rpt_Rectangle_Rate.Width, 15)
                                Rpt_Rectangle_Qty = New Rectangle(Rpt_Rectangle_Qty.Left, Rpt_Rectangle_Rate.Top, Rpt_Rectangle_Qty.Width, 15)
                                Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Amt.Left, Rpt_Rectangle_Qty.Top, Rpt_Rectangle_Amt.Width, 15)

                                Prnt_Str = "Offer Dis"

                                e.Graphics.DrawString(Prnt_Str, Tmp_Font_Item, Brushes.Black, Rpt_Rectangle_Center, Stringformat_header)

                                e.Graphics.DrawString(Format(Item_Disc2_Amt, Format_AmtWithPaise), Tmp_Font_Amt, Brushes.Black, Rpt_Rectangle_Amt, Stringformat_Rightside)
                            End If
                            GTot_Item_Disc_Amt = GTot_Item_Disc_Amt + Item_Disc2_Amt
                        End If

                        ' The exchange row has no ini switch and always prints when non-zero. It
                        ' is not added to the saving total.
                        If Exchange_Amt <> 0 Then

                            Top = Rpt_Rectangle_Center.Top + Rpt_Rectangle_Center.Height 'Inc_Top
                            Rpt_Rectangle_Center = New Rectangle(Left, Top, Rpt_Rectangle_Amt.Left, 15)
                            Rpt_Rectangle_Rate = New Rectangle(Rpt_Rectangle_Rate.Left, Rpt_Rectangle_Center.Top, Rpt_Rectangle_Rate.Width, 15)
                            Rpt_Rectangle_Qty = New Rectangle(Rpt_Rectangle_Qty.Left, Rpt_Rectangle_Rate.Top, Rpt_Rectangle_Qty.Width, 15)
                            Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Amt.Left, Rpt_Rectangle_Qty.Top, Rpt_Rectangle_Amt.Width, 15)

                            Prnt_Str = "Exchange Dis"

                            e.Graphics.DrawString(Prnt_Str, Tmp_Font_Item, Brushes.Black, Rpt_Rectangle_Center, Stringformat_header)
                            e.Graphics.DrawString(Format(Exchange_Amt, Format_AmtWithPaise), Tmp_Font_Amt, Brushes.Black, Rpt_Rectangle_Amt, Stringformat_Rightside)
                        End If

                        ' With a delivery prefix configured, the delivered qty is printed under
                        ' the item. Deliv_Qty is then cleared so the same qty is not also added to
                        ' the delivered list below. Without a prefix, it goes only into that list.
                        If Sales_Print_Ini.Print_Delivery_Prefix <> "" And Val(Deliv_Qty) > 0 Then
                            ' Example: delivered 2 with 1 decimal and a prefix "Dlv" gives "Dlv
                            ' 2.0".
                            Item_Qty = Format(Deliv_Qty, IIf(Item_DecimalPlace = 0, "#0", "#0." & New String("0", Item_DecimalPlace)))
                            Item_Qty = Sales_Print_Ini.Print_Delivery_Prefix & " " & Item_Qty

                            Top = Rpt_Rectangle_Center.Top + Rpt_Rectangle_Center.Height
                            Rpt_Rectangle_Center = New Rectangle(Left, Top, Rpt_Rectangle_Qty.Left, 15)
                            Rpt_Rectangle_Rate = New Rectangle(Rpt_Rectangle_Rate.Left, Rpt_Rectangle_Center.Top, Rpt_Rectangle_Rate.Width, 15)
                            Rpt_Rectangle_Qty = New Rectangle(Rpt_Rectangle_Qty.Left, Rpt_Rectangle_Rate.Top, Rpt_Rectangle_Qty.Width, 15)
                            Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Amt.Left, Rpt_Rectangle_Qty.Top, Rpt_Rectangle_Amt.Width, 15)
                            Prnt_Str = "Delivered"
                            Draw_With_Temp_Font(e.Graphics, Prnt_Str, New Font(Tmp_Font_Item.Name, Tmp_Font_Item.Size + 1, FontStyle.Bold), Brushes.Black, Rpt_Rectangle_Center, Stringformat_header)

                            Draw_With_Temp_Font(e.Graphics, Item_Qty, New Font(Tmp_Font_Qty.Name, Tmp_Font_Qty.Size + 1, FontStyle.Bold), Brushes.Black, Rpt_Rectangle_Qty, Stringformat_Rightside)

                            Deliv_Qty = 0
                        End If

                        ' Reached when a delivered qty is left over, which happens only when no
                        ' delivery prefix is set.
                        If Val(Deliv_Qty) > 0 Then
                            Item_Qty = Format(Val(Deliv_Qty), IIf(Item_DecimalPlace = 0, "#0", "#0." & New String("0", Item_DecimalPlace)))

                            ' A vbCrLf goes before every record except the first, so a later Split
                            ' on vbCrLf gives exactly one entry per record. Every built list here
                            ' follows the same rule.
                            If Billed_Items <> String.Empty Then Billed_Items = Billed_Items & vbCrLf

                            ' Records are joined with "-+-" and split again in the delivery
                            ' footer. The field order is description (first 18 chars), rate, qty.
                            ' The fields must not contain "-+-" themselves.
                            Billed_Items = Billed_Items & LSet(Mid(Item_Desc, 1, 18), 18) & "-+-" & Format(TMpVal1, Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(Item_Qty, 7)
                        End If


                        ' Only sale lines add offers; return lines take the other branch and never
                        ' reach this.
                        If Item_Offer <> String.Empty Then

                            ' Example: the third counted line with offer "BUY2" and billed qty 2
                            ' at 0 decimals gives "3    ", then the offer, then "      2".
                            If Cust_Offer_Strg <> String.Empty Then Cust_Offer_Strg = Cust_Offer_Strg & vbCrLf

                            ' The qty field is the billed qty, formatted with the item's decimals.
                            Cust_Offer_Strg = Cust_Offer_Strg & LSet(CStr(CRow), 5) & "-+-" & Mid(Item_Offer, 1, 20) & "-+-" & RSet(Format(Billed_Item, IIf(Item_DecimalPlace = 0, "#0", "#0." & New String("0", Item_DecimalPlace))), 7)
                        End If

                        ' A line goes to the pass list when its item has the reminder flag and the
                        ' billed qty exceeds the reminder qty. Example: reminder qty 2 and billed
                        ' 3 is listed.
                        If Val(Item_RemindValue) > 0 And Val(Item_RemindQty) < Val(Billed_Item) Then
                            ' The qty text is the billed qty formatted with the item's decimals.
                            Item_Qty = Format(Val(Billed_Item), IIf(Item_DecimalPlace = 0, "#0", "#0." & New String("0", Item_DecimalPlace)))

                            If Pass_Item_Str <> String.Empty Then Pass_Item_Str = Pass_Item_Str & vbCrLf

                            ' Pass record fields are description (18 chars), qty and net amount;
                            ' the order differs from the delivery record, where the rate comes
                            ' before the qty.
                            Pass_Item_Str = Pass_Item_Str & LSet(Mid(Item_Desc, 1, 18), 18) & "-+-" & RSet(Item_Qty, 7) & "-+-" & Format(Item_Nett_Amt, Format_AmtWithPaise).PadLeft(7)
                            ' The pass total adds Item_Nett_Amt, while the grid's Amt column
                            ' showed Item_Basic_Amt.
                            Pass_Item_Amt = Val(Pass_Item_Amt) + Val(Item_Nett_Amt)
                        End If

                    Else
                        ' === Billed Items 
                        Item_Qty = Format(Billed_Item, IIf(Item_DecimalPlace = 0, "#0", "#0." & New String("0", Item_DecimalPlace)))

                        ' Lines here have no positive billed or free qty. The qty is formatted
                        ' from Billed_Item, so a negative billed qty keeps its minus sign, e.g. -2
                        ' prints as "-2".
                        If Prnt_Item_Str <> String.Empty Then Prnt_Item_Str = Prnt_Item_Str & vbCrLf
                        ' A return record holds description (18 chars), rate, qty and basic
                        ' amount. Discount records put 0 in the rate and qty fields.
                        Prnt_Item_Str = Prnt_Item_Str & LSet(Mid(Item_Desc, 1, 18), 18) & "-+-" & Format(TMpVal1, Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(Item_Qty, 7) & "-+-" & Format(Item_Basic_Amt, Format_AmtWithPaise).PadLeft(8)

                        If Item_Disc_Amt <> 0 Then
                            ' Discount records carry their label in the description field, which
                            ' is how the returns block tells them apart from item records.
                            Prnt_Item_Str = Prnt_Item_Str & vbCrLf & "Discount-+-0-+-0-+-" & Format(Item_Disc_Amt, Format_AmtWithPaise).PadLeft(8)
                        End If

                        If Item_Disc2_Amt <> 0 Then
                            Prnt_Item_Str = Prnt_Item_Str & vbCrLf & "Off Disc-+-0-+-0-+-" & Format(Item_Disc2_Amt, Format_AmtWithPaise).PadLeft(8)
                        End If

                        ' The basic amounts of return lines are summed with their own sign, and
                        ' any non-zero total turns on the returns block.
                        GTot_Nett_Return = GTot_Nett_Return + Item_Basic_Amt
                    End If
                    GTot_Item_Mrp = GTot_Item_Mrp + Item_Basic_Amt
                    GTot_Item_Selling = GTot_Item_Selling + Item_Disc_Amt + Item_Disc2_Amt
                End If
            Next


            ' The box ends at the bottom of the last Amt rectangle drawn. With no printed lines
            ' its height is 0.
            Rpt_Rectangle_Item_Dtl = New Rectangle(Rpt_Rectangle_Item_Dtl.Left, Rpt_Rectangle_Item_Dtl.Top, Rpt_Rectangle_Item_Dtl.Width, Rpt_Rectangle_Amt.Top + Rpt_Rectangle_Amt.Height - Rpt_Rectangle_Item_Dtl.Top)
            ' Pens.Gray is a stock solid pen, so the item box outline is solid even though
            ' Thick_Pen may still be dotted.
            e.Graphics.DrawRectangle(Pens.Gray, Rpt_Rectangle_Item_Dtl)

            ' ====== Print Return Deducutions
            Top = Rpt_Rectangle_Item_Dtl.Top + Rpt_Rectangle_Item_Dtl.Height + 3
            ' Top was just given a 3-unit gap; when returns print, this block replaces it with a
            ' 2-unit gap, and without returns the 3-unit value is where the totals start.
            If GTot_Nett_Return <> 0 Then

                ' Return rows use fixed 50/17/13/20 columns whatever the MRP/Rate settings.
                Top = Rpt_Rectangle_Item_Dtl.Top + Rpt_Rectangle_Item_Dtl.Height + 2
                ' The Sales row splits the width 67/33, with the label right aligned against the
                ' amount box.
                Rpt_Rectangle_Center = New Rectangle(Left, Top, LeftMargin * 0.67, Font_CompName)
                Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Center.Left + Rpt_Rectangle_Center.Width, Rpt_Rectangle_Center.Top, LeftMargin * 0.33, Font_CompName)
                Prnt_Str = "Sales : "
                e.Graphics.DrawString(Prnt_Str, Tmp_Font_Item, Brushes.Black, Rpt_Rectangle_Center, Stringformat_Rightside)

                ' Sales is the bill basic total minus the summed basic amounts of return lines. If
                ' returns carry negative amounts, basic 500 with returns of -100 shows 600.
                Prnt_Str = Format(GTot_Basic_Amt - GTot_Nett_Return, Format_AmtWithPaise)
                e.Graphics.DrawString(Prnt_Str, Tmp_Font_Amt, Brushes.Black, Rpt_Rectangle_Amt, Stringformat_Rightside)

                ' Together with the advance at the top of the loop, this leaves one blank row
                ' between Sales and the first return row.
                Top = Top + Font_CompName

                ' This split always yields at least one record, because a non-zero return total
                ' needs at least one return line to have been added.
                Prnt_Array = Split(Prnt_Item_Str, vbCrLf)

                For ICount As Integer = 0 To UBound(Prnt_Array)

                    Top = Top + Font_CompName
                    ' Fields by position: 0 description or label, 1 rate, 2 qty, 3 amount.
                    TmpStr_Array = Split(Prnt_Array(ICount), "-+-")

                    Item_Desc = Trim(TmpStr_Array(0))
                    TMpVal1 = Trim(TmpStr_Array(1))

                    Item_Qty = Trim(TmpStr_Array(2))
                    Item_Basic_Amt = Trim(TmpStr_Array(3))

                    ' Ini column positions are not applied to return rows, but the column fonts
                    ' left by the loop are.
                    Rpt_Rectangle_Center = New Rectangle(Left, Top, LeftMargin * 0.5, Font_CompName)
                    Rpt_Rectangle_Rate = New Rectangle(Rpt_Rectangle_Center.Left + Rpt_Rectangle_Center.Width, Rpt_Rectangle_Center.Top, LeftMargin * 0.17, Font_CompName)
                    Rpt_Rectangle_Qty = New Rectangle(Rpt_Rectangle_Rate.Left + Rpt_Rectangle_Rate.Width, Rpt_Rectangle_Rate.Top, LeftMargin * 0.13, Font_CompName)
                    Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Qty.Left + Rpt_Rectangle_Qty.Width, Rpt_Rectangle_Qty.Top, LeftMargin * 0.2, Font_CompName)

                    ' Rows labelled "Discount" or "Off Disc" print as a label plus amount. Every
                    ' other row prints in all four columns.
                    If Trim(Item_Desc).ToUpper <> Trim("Discount").ToUpper And Trim(Item_Desc).ToUpper <> Trim("Off Disc").ToUpper Then
                        e.Graphics.DrawString(Item_Desc, Tmp_Font_Item, Brushes.Black, Rpt_Rectangle_Center, Stringformat_header)
                        ' Rate and amount are parsed with Val and formatted again before drawing.
                        e.Graphics.DrawString(Format(Val(TMpVal1), Format_AmtWithPaise), Tmp_Font_Rate, Brushes.Black, Rpt_Rectangle_Rate, Stringformat_Rightside)
                        e.Graphics.DrawString(Item_Qty, Tmp_Font_Qty, Brushes.Black, Rpt_Rectangle_Qty, Stringformat_Rightside)
                        e.Graphics.DrawString(Format(Val(Item_Basic_Amt), Format_AmtWithPaise), Tmp_Font_Amt, Brushes.Black, Rpt_Rectangle_Amt, Stringformat_Rightside)
                    Else

                        ' Discount rows draw only their label and amount; the 0 placeholders in
                        ' their rate and qty fields are never shown.
                        Prnt_Str = Item_Desc
                        e.Graphics.DrawString(Prnt_Str, Tmp_Font_Item, Brushes.Black, Rpt_Rectangle_Center, Stringformat_header)
                        e.Graphics.DrawString(Format(Val(Item_Basic_Amt), Format_AmtWithPaise), Tmp_Font_Amt, Brushes.Black, Rpt_Rectangle_Amt, Stringformat_Rightside)

                    End If


                Next

                ' After the last return row Top moves one more row, and again after the Return
                ' total when that prints.
                Top = Top + Font_CompName
                ' The Return total prints only when Prnt_Item_Str holds more than one record. A
                ' single return line with no discount rows gets no Return total.
                If UBound(Prnt_Array) > 0 Then
                    Rpt_Rectangle_Center = New Rectangle(Left, Top, LeftMargin * 0.67, Font_CompName)
                    Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Center.Left + Rpt_Rectangle_Center.Width, Rpt_Rectangle_Center.Top, LeftMargin * 0.33, Font_CompName)
                    Prnt_Str = "Return : "
                    e.Graphics.DrawString(Prnt_Str, Tmp_Font_Item, Brushes.Black, Rpt_Rectangle_Center, Stringformat_Rightside)

                    Prnt_Str = Format(GTot_Nett_Return, Format_AmtWithPaise)
                    e.Graphics.DrawString(Prnt_Str, Tmp_Font_Amt, Brushes.Black, Rpt_Rectangle_Amt, Stringformat_Rightside)
                    Top = Top + Font_CompName
                End If

            End If
            ' Totals and charges use rows of 15.
            Font_CompName = 15

            ' ============== Footer total Qty Amt ==============

            Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
            ' "#Incl Gst" is shown only when VAT details are enabled.
            Prnt_Str = "E & O.E., #Incl Gst"
            If Prop_Print_Vat_Details = False Then Prnt_Str = "E & O.E."
            e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_header)

            ' Rpt_Rectangle_Amt is whichever Amt column was set last (the item grid or the return
            ' rows). Widening it 5 to the left keeps the total under that column.
            Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Amt.Left - 5, Top, Rpt_Rectangle_Amt.Width + 5, Font_CompName)
            ' The total amount is padded to 12 characters and drawn in 8pt bold; the label beside
            ' it is regular.
            Prnt_Str = RSet(Format(GTot_Basic_Amt, Format_AmtWithPaise), 12)
            Tmp_Font = New Font(TName, 8, FontStyle.Bold)
            e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rpt_Rectangle_Amt, Stringformat_Rightside)

            ' Each total label sits in a 100-wide box directly left of its amount.
            Rectangle1 = New Rectangle(Rpt_Rectangle_Amt.Left - 100, Top, 100, Font_CompName)
            Tmp_Font = New Font(TName, 8, FontStyle.Regular)
            Prnt_Str = "Total : "
            e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_Rightside)

            ' Charges and deductions print one row each, in a fixed order, only when non-zero.
            ' "#####.00" drops the leading zero, so 0.5 prints as ".50" and -0.25 as "-.25".
            If Val(GTot_PaymSrvChrg_Amt) <> 0 Then
                ' Each charge row advances Top first and rebuilds the Amt box at the same Left and
                ' Width, so every amount lines up under Total.
                Top = Top + Font_CompName
                Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Amt.Left, Top, Rpt_Rectangle_Amt.Width, Font_CompName)
                ' RSet pads the amount to 10 characters before it is right aligned in the box.
                Prnt_Str = RSet(Format(GTot_PaymSrvChrg_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rpt_Rectangle_Amt, Stringformat_Rightside)

                Rectangle1 = New Rectangle(Rpt_Rectangle_Amt.Left - 100, Top, 100, Font_CompName)
                ' Labels are padded with spaces so the colons roughly line up; the font is
                ' proportional, so the alignment is only approximate.
                Prnt_Str = "(+) SrvChrg  :"
                e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_Rightside)
            End If

            If Val(GTot_TCS_Amt) <> 0 Then
                Top = Top + Font_CompName
                Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Amt.Left, Top, Rpt_Rectangle_Amt.Width, Font_CompName)
                Prnt_Str = RSet(Format(GTot_TCS_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rpt_Rectangle_Amt, Stringformat_Rightside)

                Rectangle1 = New Rectangle(Rpt_Rectangle_Amt.Left - 100, Top, 100, Font_CompName)
                Prnt_Str = "(+) TCS      :"
                e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_Rightside)
            End If


            If Val(GTot_Packing_Amt) <> 0 Then
                Top = Top + Font_CompName
                Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Amt.Left, Top, Rpt_Rectangle_Amt.Width, Font_CompName)
                Prnt_Str = RSet(Format(GTot_Packing_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rpt_Rectangle_Amt, Stringformat_Rightside)

                Rectangle1 = New Rectangle(Rpt_Rectangle_Amt.Left - 100, Top, 100, Font_CompName)
                Prnt_Str = "(+) Packing  :"
                e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_Rightside)
            End If


            If Val(GTot_Freight_Amt) <> 0 Then
                Top = Top + Font_CompName
                Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Amt.Left, Top, Rpt_Rectangle_Amt.Width, Font_CompName)
                Prnt_Str = RSet(Format(GTot_Freight_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rpt_Rectangle_Amt, Stringformat_Rightside)

                Rectangle1 = New Rectangle(Rpt_Rectangle_Amt.Left - 100, Top, 100, Font_CompName)
                Prnt_Str = "(+) Freight  :"
                e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_Rightside)
            End If


            ' Print Details in Footer

            If Val(GTot_Item_Disc_Amt1) <> 0 Then

                ' The item discount rows use the header's Bill_Item_Disc_Amt and
                ' Bill_Item_Disc2_Amt, not sums built in the loop.
                Top = Top + Font_CompName
                Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Amt.Left, Top, Rpt_Rectangle_Amt.Width, Font_CompName)
                Prnt_Str = RSet(Format(GTot_Item_Disc_Amt1, "#####.00"), 10)
                e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rpt_Rectangle_Amt, Stringformat_Rightside)
                Rectangle1 = New Rectangle(Rpt_Rectangle_Amt.Left - 100, Top, 100, Font_CompName)
                Prnt_Str = "(-) Item Dis :"
                e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_Rightside)
            End If


            ' =====Print Details in Footer


            If Val(GTot_Item_Disc_Amt2) <> 0 Then

                Top = Top + Font_CompName
                Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Amt.Left, Top, Rpt_Rectangle_Amt.Width, Font_CompName)
                Prnt_Str = RSet(Format(GTot_Item_Disc_Amt2, "#####.00"), 10)
                e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rpt_Rectangle_Amt, Stringformat_Rightside)
                Rectangle1 = New Rectangle(Rpt_Rectangle_Amt.Left - 100, Top, 100, Font_CompName)
                Prnt_Str = "(-) I.Off Dis:"
                e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_Rightside)
            End If


            ' Cash discounts 1 and 2 are also the starting value of the saving total set before
            ' the loop.
            If Val(GTot_Cash_Disc1) <> 0 Then

                Top = Top + Font_CompName
                Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Amt.Left, Top, Rpt_Rectangle_Amt.Width, Font_CompName)
                Prnt_Str = RSet(Format(GTot_Cash_Disc1, "#####.00"), 10)
                e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rpt_Rectangle_Amt, Stringformat_Rightside)
                Rectangle1 = New Rectangle(Rpt_Rectangle_Amt.Left - 100, Top, 100, Font_CompName)
                Prnt_Str = "(-) Cash Dis :"
                e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_Rightside)
            End If

            If Val(GTot_Cash_Disc2) <> 0 Then

                Top = Top + Font_CompName
                Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Amt.Left, Top, Rpt_Rectangle_Amt.Width, Font_CompName)
                Prnt_Str = RSet(Format(GTot_Cash_Disc2, "#####.00"), 10)
                e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rpt_Rectangle_Amt, Stringformat_Rightside)

                Rectangle1 = New Rectangle(Rpt_Rectangle_Amt.Left - 100, Top, 100, Font_CompName)
                Prnt_Str = "(-) Offr Dis :"
                e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_Rightside)
            End If


            If Val(GTot_Exchange_Amt) <> 0 Then
                Top = Top + Font_CompName
                Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Amt.Left, Top, Rpt_Rectangle_Amt.Width, Font_CompName)
                Prnt_Str = RSet(Format(GTot_Exchange_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rpt_Rectangle_Amt, Stringformat_Rightside)
                Rectangle1 = New Rectangle(Rpt_Rectangle_Amt.Left - 100, Top, 100, Font_CompName)
                Prnt_Str = "(-) Exchange :"
                e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_Rightside)
            End If

            If Val(GTot_Redeem) <> 0 Then
                Top = Top + Font_CompName
                Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Amt.Left, Top, Rpt_Rectangle_Amt.Width, Font_CompName)
                Prnt_Str = RSet(Format(GTot_Redeem, "#####.00"), 10)
                e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rpt_Rectangle_Amt, Stringformat_Rightside)
                Rectangle1 = New Rectangle(Rpt_Rectangle_Amt.Left - 100, Top, 100, Font_CompName)
                Prnt_Str = "(-) Loya Dis :"
                e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_Rightside)
            End If

            ' Round-off has no (+) or (-) prefix, so its own sign shows the direction.
            If Val(GTot_Round_Off_Amt) <> 0 Then

                Top = Top + Font_CompName
                Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Amt.Left, Top, Rpt_Rectangle_Amt.Width, Font_CompName)
                Prnt_Str = RSet(Format(GTot_Round_Off_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rpt_Rectangle_Amt, Stringformat_Rightside)

                Rectangle1 = New Rectangle(Rpt_Rectangle_Amt.Left - 100, Top, 100, Font_CompName)
                Prnt_Str = "Round Off:"
                e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_Rightside)
            End If

            '----

            If GTot_Print_Qty <> 0 Then
                ' The Qty/Items box is 40% wide and two rows high. The Qty figure honours
                ' Print_Tot_Qty, but the Items count inside the box always prints.
                Top = Top + Font_CompName
                ' Example: width 280 gives a box 112 wide and 30 high, with label cells 67 wide
                ' and value cells 45 wide starting at 67.
                Rectangle1 = New Rectangle(Left, Top, LeftMargin * 0.4, Font_CompName * 2)
                Thick_Pen.Color = Color.Gray
                Thick_Pen.DashStyle = DashStyle.Solid

                e.Graphics.DrawRectangle(Thick_Pen, Rectangle1)
                ' Example: with a largest decimal count of 3, a total of 2.5 prints as "2.500".
                Item_Qty = Format(GTot_Print_Qty, IIf(Max_DecimalPlace = 0, "#0", "#0." & New String("0", Max_DecimalPlace)))

                Prnt_Str = "Qty : "
                Rpt_Rectangle_Center = New Rectangle(Left, Top, LeftMargin * 0.4 * 0.6, Font_CompName)
                If Sales_Print_Ini.Print_Tot_Qty = True Then e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rpt_Rectangle_Center, Stringformat_header)

                Prnt_Str = Item_Qty
                Rpt_Rectangle_Center = New Rectangle(Rpt_Rectangle_Center.Left + Rpt_Rectangle_Center.Width, Top, LeftMargin * 0.4 * 0.4, Font_CompName)
                ' Values in the box are 10pt bold and their labels 8pt regular.
                Tmp_Font = New Font(TName, 10, FontStyle.Bold)
                If Sales_Print_Ini.Print_Tot_Qty = True Then e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rpt_Rectangle_Center, Stringformat_header)


                Prnt_Str = "Items : "
                ' The Items row sits directly under the Qty row inside the same outlined box.
                Rpt_Rectangle_Center = New Rectangle(Left, Rpt_Rectangle_Center.Top + Rpt_Rectangle_Center.Height, LeftMargin * 0.4 * 0.6, Font_CompName)
                Tmp_Font = New Font(TName, 8, FontStyle.Regular)
                e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rpt_Rectangle_Center, Stringformat_header)

                Prnt_Str = CRow
                Rpt_Rectangle_Center = New Rectangle(Rpt_Rectangle_Center.Left + Rpt_Rectangle_Center.Width, Rpt_Rectangle_Center.Top, LeftMargin * 0.4 * 0.4, Font_CompName)
                Tmp_Font = New Font(TName, 10, FontStyle.Bold)
                e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rpt_Rectangle_Center, Stringformat_header)
            Else
                Top = Top + Font_CompName
            End If


            ' The net total box fills the right 60% of the width less 5. It shares its Top with
            ' the Qty/Items box on the left, or sits one row below the last total line when that
            ' box is left out. Example: width 280 gives left 117 and width 163.
            Rectangle1 = New Rectangle(LeftMargin - (LeftMargin * 0.6) + 5, Top, LeftMargin * 0.6 - 5, Font_CompName * 2)
            Thick_Pen.Color = Color.Gray
            Thick_Pen.DashStyle = DashStyle.Solid
            ' The net total defaults to 12pt bold Times New Roman.
            Font_Final = New Font(TName, 12, FontStyle.Bold)
            With Sales_Print_Ini
                ' An ini net amount font replaces the 12pt bold default. A size of 0 or less falls
                ' back to 12.
                If Val(.Print_Bill_Net_Amt(.Print)) = 1 Then
                    F_Name = .Print_Bill_Net_Amt(.FontName)
                    If F_Name = String.Empty Then F_Name = TName
                    F_Size = Val(.Print_Bill_Net_Amt(.FontSize))
                    If F_Size <= 0 Then F_Size = 12
                    F_Bold = Val(.Print_Bill_Net_Amt(.FontBold)) <> 0
                    F_Style = FontStyle.Regular
                    If F_Bold = True Then F_Style = FontStyle.Bold

                    Font_Final = New Font(F_Name, F_Size, F_Style)
                End If
            End With

            e.Graphics.DrawRectangle(Thick_Pen, Rectangle1)
            ' Label and amount form one string, right aligned in the box; RSet pads the amount to
            ' 12 characters.
            Prnt_Str = "Total : " & RSet(Format(GTot_Nett_Amt, Format_AmtWithPaise), 12)
            e.Graphics.DrawString(Prnt_Str, Font_Final, Brushes.Black, Rectangle1, Stringformat_Rightside)


            Font_CompName = 20
            ' The net total box is two rows of 15, so this starts 35 below its top.
            Top = Rectangle1.Top + Rectangle1.Height + 5
            ' With Print_Tender_Dtl off, the whole payment block is skipped, including the tender
            ' and balance rows.
            If Sales_Print_Ini.Print_Tender_Dtl = True Then

                Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                Thick_Pen.Color = Color.LightGray
                e.Graphics.FillRectangle(Thick_Pen.Brush, Rectangle1)
                Thick_Pen.Color = Color.Gray
                e.Graphics.DrawRectangle(Thick_Pen, Rectangle1)
                ' The title and every payment, tender and balance row use this 10pt bold font.
                Font_Name = New Font(TName, 10, FontStyle.Bold)
                e.Graphics.DrawString("Payment Details", Font_Name, Brushes.Black, Rectangle1, Stringformat_header)

                Top = Rectangle1.Top + Rectangle1.Height
                ' One row per payment record in view order: the tender name in the left 40% and
                ' the amount in the next 30%, both left aligned.
                For RCount As Integer = 0 To Dv_Paym.Count - 1
                    ' Tender names are found by tender code, so Dv_Tender must be sorted on it.
                    ' Names are cut or padded to 13 characters before the colon.
                    Prn_Counter = Dv_Tender.Find(Dv_Paym(RCount)("Bill_Paym_TenderCode").ToString)
                    Rpt_Rectangle_Center = New Rectangle(Left, Top, LeftMargin * 0.4, Font_CompName)
                    Prnt_Str = LSet(Mid(Dv_Tender(Prn_Counter)("Description").ToString, 1, 13), 13) & ":"

                    e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rpt_Rectangle_Center, Stringformat_header)

                    Rpt_Rectangle_Rate = New Rectangle(Rpt_Rectangle_Center.Left + Rpt_Rectangle_Center.Width, Rpt_Rectangle_Center.Top, LeftMargin * 0.3, Font_CompName)
                    ' The amount is parsed with Val, formatted and padded to 10 characters; in a
                    ' left-aligned cell the padding is what pushes it to the right.
                    Prnt_Str = RSet(Format(Val(Dv_Paym(RCount)("Bill_Paym_Amount").ToString), Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rpt_Rectangle_Rate, Stringformat_header)

                    Top = Rpt_Rectangle_Center.Top + Rpt_Rectangle_Center.Height
                Next

                ' The box around the payment rows starts under the title band; measuring from the
                ' title's top to the last row's top gives exactly the rows' combined height.
                ' Example: three payments give a box 60 high.
                Rpt_Rectangle_Item_Dtl = New Rectangle(Rectangle1.Left, Rectangle1.Top + Rectangle1.Height, LeftMargin, Rpt_Rectangle_Center.Top - Rectangle1.Top)
                e.Graphics.DrawRectangle(Pens.Gray, Rpt_Rectangle_Item_Dtl)

                ' Tender and Balance rows appear only when cash was returned. Both amounts sit in
                ' the right 30%.
                If Val(GTot_Cash_Return) <> 0 Then

                    ' Tender and balance amounts sit in the right 30% of the width, each with its
                    ' label in a 100-wide box directly to the left.
                    Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                    Rpt_Rectangle_Center = New Rectangle(LeftMargin - (LeftMargin * 0.3), Top, LeftMargin * 0.3, Font_CompName)

                    Prnt_Str = RSet(Format(GTot_Cash_Tender, Format_AmtWithPaise), 10)

                    e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rpt_Rectangle_Center, Stringformat_Rightside)

                    Rpt_Rectangle_Rate = New Rectangle(Rpt_Rectangle_Center.Left - 100, Rpt_Rectangle_Center.Top, 100, Font_CompName)
                    Prnt_Str = "Tender :"
                    e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rpt_Rectangle_Rate, Stringformat_Rightside)

                    Top = Top + Font_CompName

                    Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                    Rpt_Rectangle_Center = New Rectangle(LeftMargin - (LeftMargin * 0.3), Top, LeftMargin * 0.3, Font_CompName)

                    Prnt_Str = RSet(Format(GTot_Cash_Return, Format_AmtWithPaise), 10)

                    e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rpt_Rectangle_Center, Stringformat_Rightside)

                    Rpt_Rectangle_Rate = New Rectangle(Rpt_Rectangle_Center.Left - 100, Rpt_Rectangle_Center.Top, 100, Font_CompName)
                    Prnt_Str = "Balance :"
                    e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rpt_Rectangle_Rate, Stringformat_Rightside)
                    Top = Rpt_Rectangle_Center.Top + Rpt_Rectangle_Center.Height
                End If

                ' A second box continues from the bottom of the first and covers the tender and
                ' balance rows; with no cash returned its height is 0.
                Rpt_Rectangle_Item_Dtl = New Rectangle(Rpt_Rectangle_Item_Dtl.Left, Rpt_Rectangle_Item_Dtl.Top + Rpt_Rectangle_Item_Dtl.Height, LeftMargin, Top - (Rpt_Rectangle_Item_Dtl.Top + Rpt_Rectangle_Item_Dtl.Height))
                e.Graphics.DrawRectangle(Pens.Gray, Rpt_Rectangle_Item_Dtl)
            End If

            ' A setting of 0 turns the savings block off by zeroing the total. Only a positive
            ' total is printed.
            If Val(Config_Var_Print_U_Have_Saved_Value) = 0 Then GTot_Item_Disc_Amt = 0
            ' ============== Footer You Saved Amt ==============
            If Val(GTot_Item_Disc_Amt) > 0 Then
                Top = Top + Font_CompName
                Prnt_Str = "You have Saved "
                Rectangle1 = New Rectangle(Left, Top, LeftMargin * 0.4, Font_CompName)
                ' The savings label is 10pt regular and the amount 12pt bold, each in its own grey
                ' box.
                Font_Name = New Font(TName, 10, FontStyle.Regular)
                e.Graphics.DrawRectangle(Pens.Gray, Rectangle1)
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_header)

                Prnt_Str = Format(GTot_Item_Disc_Amt, Format_AmtWithPaise)
                ' The amount box runs from 40% to the right edge. Example: width 280 gives left
                ' 112 and width 168.
                Rectangle1 = New Rectangle(Rectangle1.Left + Rectangle1.Width, Top, LeftMargin - Rectangle1.Width, Font_CompName)
                Font_Name = New Font(TName, 12, FontStyle.Bold)

                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_header)
                e.Graphics.DrawRectangle(Pens.Gray, Rectangle1)
                Top = Top + Font_CompName
            End If


            ' ============== Footer Customer Name ================
            Font_Name = New Font(TName, 8, FontStyle.Regular)
            ' The whole customer block, including dues and loyalty, needs at least one Dv_Cust
            ' row. Each field is cut at LeftMargin characters.
            If Dv_Cust.Count > 0 Then

                ' One blank row separates the customer block from the section above.
                Top = Top + Font_CompName

                Prnt_Str = ""
                ' The Cust ID row takes its height even when the ID is empty.
                If Dv_Cust(0)("Cust_Id").ToString <> String.Empty Then
                    Prnt_Str = "Cust ID : " & Mid(Dv_Cust(0)("Cust_Id").ToString, 1, LeftMargin)
                End If

                Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                ' This bold font is also used for the customer name below.
                Font_Name = New Font(TName, 8, FontStyle.Bold)
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_header)


                Top = Top + Font_CompName

                ' The name row is skipped when empty, unlike the Cust ID row above it.
                If Dv_Cust(0)("Cust_Name").ToString <> String.Empty Then
                    Prnt_Str = Mid(Dv_Cust(0)("Cust_Name").ToString, 1, LeftMargin)
                    Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                    e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_header)


                    Top = Top + Font_CompName

                End If
                Font_Name = New Font(TName, 8, FontStyle.Regular)
                ' Each address part needs both its ini switch and a non-empty field; empty parts
                ' take no space.
                If Sales_Print_Ini.Print_Cust_Address1 = True Then
                    If Dv_Cust(0)("Cust_Address_1").ToString <> String.Empty Then
                        Prnt_Str = Mid(Dv_Cust(0)("Cust_Address_1").ToString, 1, LeftMargin)
                        Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                        e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_header)


                        Top = Top + Font_CompName

                    End If
                End If

                If Sales_Print_Ini.Print_Cust_Address2 = True Then
                    If Dv_Cust(0)("Cust_Address_2").ToString <> String.Empty Then
                        Prnt_Str = Mid(Dv_Cust(0)("Cust_Address_2").ToString, 1, LeftMargin)
                        Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                        e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_header)


                        Top = Top + Font_CompName

                    End If
                End If

                ' Print_Cust_PlaceCity controls both Cust_Address_3 and Cust_Place.
                If Sales_Print_Ini.Print_Cust_PlaceCity = True Then
                    If Dv_Cust(0)("Cust_Address_3").ToString <> String.Empty Then
                        Prnt_Str = Mid(Dv_Cust(0)("Cust_Address_3").ToString, 1, LeftMargin)
                        Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                        e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_header)

                        Top = Top + Font_CompName

                    End If

                    If Dv_Cust(0)("Cust_Place").ToString <> String.Empty Then
                        Prnt_Str = Mid(Dv_Cust(0)("Cust_Place").ToString, 1, LeftMargin)
                        Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                        e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_header)

                        Top = Top + Font_CompName

                    End If
                End If

                If Sales_Print_Ini.Print_Cust_Phone = True Then

                    If Dv_Cust(0)("Cust_Mobile").ToString <> String.Empty Then
                        Prnt_Str = Mid(Dv_Cust(0)("Cust_Mobile").ToString, 1, LeftMargin)
                        Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                        e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_header)

                        Top = Top + Font_CompName

                    End If
                End If


                ' Outstanding and due amounts print only when their property is on, the view has a
                ' row, and the amount is non-zero.
                If Prop_Pending_Outstanding = True And Dv_CustOut_Pend.Count > 0 Then
                    If Not (Val(Dv_CustOut_Pend(0)("out_Amt").ToString & "") = 0) Then
                        Prnt_Str = "Outstanding : " & Format(Val(Dv_CustOut_Pend(0)("out_Amt").ToString & ""), Format_AmtWithPaise)
                        Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                        ' Outstanding and due amounts use a fresh 10pt bold font, larger than the
                        ' 8pt customer text.
                        e.Graphics.DrawString(Prnt_Str, New Font(TName, 10, FontStyle.Bold), Brushes.Black, Rectangle1, Stringformat_header)

                        Top = Top + Font_CompName
                    End If
                End If

                If Prop_Pending_Due = True And Dv_CustDue_Pend.Count > 0 Then
                    If Not (Val(Dv_CustDue_Pend(0)("due_Amt").ToString & "") = 0) Then

                        Prnt_Str = "Due Pending : " & Format(Val(Dv_CustDue_Pend(0)("due_Amt").ToString & ""), Format_AmtWithPaise)
                        Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                        e.Graphics.DrawString(Prnt_Str, New Font(TName, 10, FontStyle.Bold), Brushes.Black, Rectangle1, Stringformat_header)

                        Top = Top + Font_CompName
                    End If
                End If

                ' The points box is two rows high, and only its label row is filled grey. Without
                ' the opening setting it shows a single "Total Points" cell.
                If Val(Config_Var_Print_Loyalty_Value) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then

                    Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)

                    Thick_Pen.Color = Color.LightGray
                    e.Graphics.FillRectangle(Thick_Pen.Brush, Rectangle1)
                    Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName * 2)
                    Thick_Pen.Color = Color.Gray
                    e.Graphics.DrawRectangle(Thick_Pen, Rectangle1)
                    Rpt_Rectangle_Center = New Rectangle(Left, Top, LeftMargin * 0.4, Font_CompName)

                    ' With the opening setting the label row splits 40/30/30 into Opening, Earned
                    ' and Closing. Example: width 280 gives cells of 112, 84 and 84.
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then

                        Prnt_Str = "Points Opening"
                        Thick_Pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(Thick_Pen, Rpt_Rectangle_Center)
                        ' Loyalty labels and values are centred in their cells.
                        e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rpt_Rectangle_Center, Stringformat_Final)

                        Rpt_Rectangle_Rate = New Rectangle(Rpt_Rectangle_Center.Left + Rpt_Rectangle_Center.Width, Rpt_Rectangle_Center.Top, LeftMargin * 0.3, Font_CompName)

                        Prnt_Str = "Earned"
                        Thick_Pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(Thick_Pen, Rpt_Rectangle_Rate)
                        e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rpt_Rectangle_Rate, Stringformat_Final)



                        Rpt_Rectangle_Qty = New Rectangle(Rpt_Rectangle_Rate.Left + Rpt_Rectangle_Rate.Width, Rpt_Rectangle_Rate.Top, LeftMargin * 0.3, Font_CompName)
                        Prnt_Str = "Closing"
                    Else
                        ' Without the opening setting only one 40% cell is drawn in each row.
                        Rpt_Rectangle_Qty = New Rectangle(Left, Top, LeftMargin * 0.4, Font_CompName)
                        Prnt_Str = "Total Points"
                    End If

                    Thick_Pen.Color = Color.Gray
                    e.Graphics.DrawRectangle(Thick_Pen, Rpt_Rectangle_Qty)
                    e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rpt_Rectangle_Qty, Stringformat_Final)


                    ' The values row sits directly under the labels, in 10pt bold.
                    Top = Rpt_Rectangle_Center.Top + Rpt_Rectangle_Center.Height
                    Rpt_Rectangle_Center = New Rectangle(Left, Top, LeftMargin * 0.4, Font_CompName)
                    Font_Name = New Font(TName, 10, FontStyle.Bold)

                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        Prnt_Str = String.Empty

                        ' The opening balance is the closing points minus the points earned on
                        ' this bill. Example: closing 250 and earned 30 gives 220. If there are no
                        ' closing points, opening stays blank.
                        If Dv_Loyprg_Head.Count > 0 Then Prnt_Str = Val(Dv_Loyprg_Head(0)("loyprg_points"))

                        If Dv_Loyprg_Dtl.Count > 0 And Not (Val(Prnt_Str) = 0) Then Prnt_Str = Val(Prnt_Str) - Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                        ' A zero points value is printed as a blank cell, not as 0.
                        If Val(Prnt_Str) = 0 Then Prnt_Str = String.Empty

                        Thick_Pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(Thick_Pen, Rpt_Rectangle_Center)

                        e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rpt_Rectangle_Center, Stringformat_Final)

                        Rpt_Rectangle_Rate = New Rectangle(Rpt_Rectangle_Center.Left + Rpt_Rectangle_Center.Width, Rpt_Rectangle_Center.Top, LeftMargin * 0.3, Font_CompName)
                        Prnt_Str = String.Empty
                        ' Earned points are the first Dv_Loyprg_Dtl row's loyprg_points.
                        If Dv_Loyprg_Dtl.Count > 0 Then Prnt_Str = Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                        If Val(Prnt_Str) = 0 Then Prnt_Str = String.Empty

                        Thick_Pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(Thick_Pen, Rpt_Rectangle_Rate)

                        e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rpt_Rectangle_Rate, Stringformat_Final)

                        Rpt_Rectangle_Qty = New Rectangle(Rpt_Rectangle_Rate.Left + Rpt_Rectangle_Rate.Width, Rpt_Rectangle_Rate.Top, LeftMargin * 0.3, Font_CompName)

                    Else

                        Rpt_Rectangle_Qty = New Rectangle(Left, Top, LeftMargin * 0.4, Font_CompName)
                    End If

                    Prnt_Str = String.Empty
                    ' The closing cell, or the single cell without the opening setting, shows the
                    ' first Dv_Loyprg_Head row's loyprg_points.
                    If Dv_Loyprg_Head.Count > 0 Then Prnt_Str = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                    If Val(Prnt_Str) = 0 Then Prnt_Str = String.Empty
                    Thick_Pen.Color = Color.Gray
                    e.Graphics.DrawRectangle(Thick_Pen, Rpt_Rectangle_Qty)
                    e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rpt_Rectangle_Qty, Stringformat_Final)

                    Font_Name = New Font(TName, 8, FontStyle.Regular)
                    ' Top ends under the values row, two rows below where the loyalty box began.
                    Top = Rpt_Rectangle_Center.Top + Rpt_Rectangle_Center.Height

                End If

            End If

            If Cust_Offer_Strg <> String.Empty Then

                ' Offers, notes and the pass list each start 10 below the previous section.
                Top = Top + 10
                ' The title box is outlined only, while the column header under it is filled light
                ' grey.
                Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                Thick_Pen.Color = Color.Gray
                e.Graphics.DrawRectangle(Thick_Pen, Rectangle1)

                ' The title and column header are 10pt bold; the offer rows switch back to 8pt
                ' regular.
                Font_Name = New Font(TName, 10, FontStyle.Bold)
                Prnt_Str = "Customer Offers"
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_header)


                Top = Rectangle1.Top + Rectangle1.Height
                Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                Thick_Pen.Color = Color.LightGray
                e.Graphics.FillRectangle(Thick_Pen.Brush, Rectangle1)
                Thick_Pen.Color = Color.Gray
                e.Graphics.DrawRectangle(Thick_Pen, Rectangle1)

                ' Columns are 40 for the serial number, 70% of the remaining width for the offer
                ' text, and the rest for qty. Example: width 280 gives 40, 168 and a qty column
                ' starting at 208.
                Rpt_Rectangle_Center = New Rectangle(Left, Top, 40, Font_CompName)
                Rpt_Rectangle_Qty = New Rectangle(Rpt_Rectangle_Center.Left + Rpt_Rectangle_Center.Width, Rpt_Rectangle_Center.Top, ((LeftMargin - 40) * 0.7), Font_CompName)
                Rpt_Rectangle_Rate = New Rectangle(Rpt_Rectangle_Qty.Left + Rpt_Rectangle_Qty.Width, Rpt_Rectangle_Qty.Top, LeftMargin - Rpt_Rectangle_Center.Width - Rpt_Rectangle_Qty.Width, Font_CompName)

                Prnt_Str = "Sno."
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rpt_Rectangle_Center, Stringformat_header)

                Prnt_Str = "Customer Offer List"
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rpt_Rectangle_Qty, Stringformat_header)


                Prnt_Str = "BillQty"
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rpt_Rectangle_Rate, Stringformat_header)


                Font_Name = New Font(TName, 8, FontStyle.Regular)

                Prnt_Array = Split(Cust_Offer_Strg, vbCrLf)

                For ICount As Integer = 0 To UBound(Prnt_Array)
                    Top = Top + Font_CompName

                    TmpStr_Array = Split(Prnt_Array(ICount), "-+-")

                    ' Names are reused by position: Item_Desc gets the serial, Item_Qty the offer
                    ' text, and Prnt_Str the qty.
                    Item_Desc = Trim(TmpStr_Array(0))
                    Item_Qty = Trim(TmpStr_Array(1))

                    Prnt_Str = Trim(TmpStr_Array(2))

                    Rpt_Rectangle_Center = New Rectangle(Left, Top, 40, Font_CompName)
                    Rpt_Rectangle_Qty = New Rectangle(Rpt_Rectangle_Center.Left + Rpt_Rectangle_Center.Width, Rpt_Rectangle_Center.Top, ((LeftMargin - 40) * 0.7), Font_CompName)
                    Rpt_Rectangle_Rate = New Rectangle(Rpt_Rectangle_Qty.Left + Rpt_Rectangle_Qty.Width, Rpt_Rectangle_Qty.Top, LeftMargin - Rpt_Rectangle_Center.Width - Rpt_Rectangle_Qty.Width, Font_CompName)

                    e.Graphics.DrawString(Item_Desc, Font_Name, Brushes.Black, Rpt_Rectangle_Center, Stringformat_header)
                    e.Graphics.DrawString(Item_Qty, Font_Name, Brushes.Black, Rpt_Rectangle_Qty, Stringformat_header)
                    e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rpt_Rectangle_Rate, Stringformat_header)

                Next
                ' The final outline runs from the column header's top to the last offer row's
                ' bottom, so it encloses header and rows but not the title box.
                Rectangle1 = New Rectangle(Left, Rectangle1.Top, LeftMargin, Rpt_Rectangle_Qty.Top + Rpt_Rectangle_Qty.Height - Rectangle1.Top)
                e.Graphics.DrawRectangle(Thick_Pen, Rectangle1)
                Top = Rectangle1.Top + Rectangle1.Height

            End If

            ' ============== Footer Delivery Details if Bill Against Delivery =========
            If Dv_Deliv.Count > 0 Then
                ' The delivery footer prints when there are crates, delivered items, a delivery
                ' person or remarks.
                If Dv_Crate.Count > 0 Or Billed_Items <> String.Empty Or Val(Dv_Deliv(0)("Deliv_By").ToString) > 0 Or Dv_Deliv(0)("deliv_remarks").ToString <> String.Empty Then

                    ' Ten units of space go above the delivery title.
                    Top = Top + 10

                    Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                    Thick_Pen.Color = Color.Gray : e.Graphics.DrawRectangle(Thick_Pen, Rectangle1)
                    Font_Name = New Font(TName, 10, FontStyle.Bold)

                    Prnt_Str = "Home Delivery Bill"
                    e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_header)

                    Font_Name = New Font(TName, 8, FontStyle.Regular)
                    Top = Rectangle1.Top + Rectangle1.Height

                    ' The delivered list appears only when some sale line left a delivered qty for
                    ' it.
                    If Billed_Items <> String.Empty Then

                        Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                        Thick_Pen.Color = Color.Gray : e.Graphics.DrawRectangle(Thick_Pen, Rectangle1)

                        Font_Name = New Font(TName, 10, FontStyle.Bold)
                        Prnt_Str = "Delivered Product List"
                        e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_header)

                        Top = Rectangle1.Top + Rectangle1.Height
                        Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                        Thick_Pen.Color = Color.LightGray : e.Graphics.FillRectangle(Thick_Pen.Brush, Rectangle1)
                        Thick_Pen.Color = Color.Gray : e.Graphics.DrawRectangle(Thick_Pen, Rectangle1)

                        ' Columns are 50%, 17% and 13%; this list has no amount column.
                        Rpt_Rectangle_Center = New Rectangle(Left, Top, LeftMargin * 0.5, Font_CompName)
                        Rpt_Rectangle_Rate = New Rectangle(Rpt_Rectangle_Center.Left + Rpt_Rectangle_Center.Width, Rpt_Rectangle_Center.Top, LeftMargin * 0.17, Font_CompName)
                        Rpt_Rectangle_Qty = New Rectangle(Rpt_Rectangle_Rate.Left + Rpt_Rectangle_Rate.Width, Rpt_Rectangle_Rate.Top, LeftMargin * 0.13, Font_CompName)

                        Prnt_Str = "Product"
                        e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rpt_Rectangle_Center, Stringformat_header)

                        Prnt_Str = "Rate"
                        e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rpt_Rectangle_Rate, Stringformat_Rightside)

                        Prnt_Str = "Qty"
                        e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rpt_Rectangle_Qty, Stringformat_Rightside)

                        Font_Name = New Font(TName, 8, FontStyle.Regular)

                        Prnt_Array = Split(Billed_Items, vbCrLf)

                        ' Record fields by position: description, rate, qty.
                        For ICount As Integer = 0 To UBound(Prnt_Array)
                            Top = Top + Font_CompName

                            TmpStr_Array = Split(Prnt_Array(ICount), "-+-")

                            Item_Desc = Trim(TmpStr_Array(0))
                            TMpVal1 = Trim(TmpStr_Array(1))
                            Item_Qty = Trim(TmpStr_Array(2))

                            Rpt_Rectangle_Center = New Rectangle(Left, Top, LeftMargin * 0.5, Font_CompName)
                            Rpt_Rectangle_Rate = New Rectangle(Rpt_Rectangle_Center.Left + Rpt_Rectangle_Center.Width, Rpt_Rectangle_Center.Top, LeftMargin * 0.17, Font_CompName)
                            Rpt_Rectangle_Qty = New Rectangle(Rpt_Rectangle_Rate.Left + Rpt_Rectangle_Rate.Width, Rpt_Rectangle_Rate.Top, LeftMargin * 0.13, Font_CompName)

                            e.Graphics.DrawString(Item_Desc, Font_Name, Brushes.Black, Rpt_Rectangle_Center, Stringformat_header)
                            e.Graphics.DrawString(Format(Val(TMpVal1), Format_AmtWithPaise), Font_Name, Brushes.Black, Rpt_Rectangle_Rate, Stringformat_Rightside)
                            e.Graphics.DrawString(Item_Qty, Font_Name, Brushes.Black, Rpt_Rectangle_Qty, Stringformat_Rightside)
                        Next
                        ' The outline encloses the column header and all delivered rows.
                        Rectangle1 = New Rectangle(Left, Rectangle1.Top, LeftMargin, Rpt_Rectangle_Qty.Top + Rpt_Rectangle_Qty.Height - Rectangle1.Top)
                        e.Graphics.DrawRectangle(Thick_Pen, Rectangle1)

                    End If

                    ''---------------------


                    If Val(Dv_Deliv(0)("Deliv_By").ToString) > 0 Then

                        ' Each delivery sub-row starts at the bottom of the last Rectangle1, so
                        ' the order of these blocks sets their order on paper.
                        Top = Rectangle1.Top + Rectangle1.Height
                        Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                        Thick_Pen.Color = Color.Gray : e.Graphics.DrawRectangle(Thick_Pen, Rectangle1)

                        ' The label cell is a fixed 78 wide and the name takes the rest of the
                        ' row.
                        Rpt_Rectangle_Center = New Rectangle(Left, Top, 78, Font_CompName)
                        Rpt_Rectangle_Rate = New Rectangle(Rpt_Rectangle_Center.Left + Rpt_Rectangle_Center.Width, Rpt_Rectangle_Center.Top, LeftMargin - Rpt_Rectangle_Center.Width, Font_CompName)

                        ' Delivery persons are found by id, so Dv_DelivBoy must be sorted on it.
                        Prn_Counter = Dv_DelivBoy.Find(Val(Dv_Deliv(0)("Deliv_By").ToString))

                        Prnt_Str = "Deliv Boy"
                        Font_Name = New Font(TName, 10, FontStyle.Bold)

                        Thick_Pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(Thick_Pen, Rpt_Rectangle_Center)
                        e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rpt_Rectangle_Center, Stringformat_header)

                        ' LSet pads or cuts the name to 20 characters; it is drawn in 8pt bold
                        ' beside a 10pt bold label.
                        Prnt_Str = LSet(Dv_DelivBoy(Prn_Counter)("DelBoy_Name").ToString & "", 20)
                        Font_Name = New Font(TName, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rpt_Rectangle_Rate, Stringformat_header)
                        Font_Name = New Font(TName, 8, FontStyle.Regular)
                    End If


                    ' Remarks follow the same 78-wide label layout, printed in 12pt bold and cut
                    ' or padded to 20 characters.
                    If Dv_Deliv(0)("deliv_remarks").ToString <> String.Empty Then

                        Top = Rectangle1.Top + Rectangle1.Height
                        Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                        Thick_Pen.Color = Color.Gray : e.Graphics.DrawRectangle(Thick_Pen, Rectangle1)

                        Rpt_Rectangle_Center = New Rectangle(Left, Top, 78, Font_CompName)
                        Rpt_Rectangle_Rate = New Rectangle(Rpt_Rectangle_Center.Left + Rpt_Rectangle_Center.Width, Rpt_Rectangle_Center.Top, LeftMargin - Rpt_Rectangle_Center.Width, Font_CompName)

                        Prnt_Str = "Deliv Rem"
                        Font_Name = New Font(TName, 10, FontStyle.Bold)

                        Thick_Pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(Thick_Pen, Rpt_Rectangle_Center)
                        e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rpt_Rectangle_Center, Stringformat_header)

                        Prnt_Str = LSet(Dv_Deliv(0)("deliv_remarks").ToString, 20)
                        Font_Name = New Font(TName, 12, FontStyle.Bold)

                        e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rpt_Rectangle_Rate, Stringformat_header)
                        Font_Name = New Font(TName, 8, FontStyle.Regular)
                    End If

                    ' The crate row's label cell is 60 wide, narrower than the 78 used by the
                    ' other delivery rows.
                    If Dv_Crate.Count > 0 Then

                        Top = Rectangle1.Top + Rectangle1.Height
                        Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                        Thick_Pen.Color = Color.Gray : e.Graphics.DrawRectangle(Thick_Pen, Rectangle1)

                        Rpt_Rectangle_Center = New Rectangle(Left, Top, 60, Font_CompName)
                        Rpt_Rectangle_Rate = New Rectangle(Rpt_Rectangle_Center.Left + Rpt_Rectangle_Center.Width, Rpt_Rectangle_Center.Top, LeftMargin - Rpt_Rectangle_Center.Width, Font_CompName)

                        Prnt_Str = "Crate"
                        Font_Name = New Font(TName, 10, FontStyle.Bold)

                        Thick_Pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(Thick_Pen, Rpt_Rectangle_Center)

                        e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rpt_Rectangle_Center, Stringformat_header)
                        Prnt_Str = ""

                        ' Crate ids are printed as one comma-separated list in the right-hand
                        ' cell.
                        For IC As Integer = 0 To Dv_Crate.Count - 1
                            If Prnt_Str <> "" Then Prnt_Str = Prnt_Str & ","
                            ' Crate_Id values are joined in view order with a bare comma between
                            ' them.
                            Prnt_Str = Prnt_Str & Dv_Crate(IC)("Crate_Id")
                        Next

                        Font_Name = New Font(TName, 8, FontStyle.Bold)
                        ' The crate list is drawn at 10pt bold; the 8pt font built just before
                        ' only supplies the family name.
                        e.Graphics.DrawString(Prnt_Str, New Font(Font_Name.Name, 10, FontStyle.Bold), Brushes.Black, Rpt_Rectangle_Rate, Stringformat_header)
                        Font_Name = New Font(TName, 8, FontStyle.Regular)
                    End If
                    ' Top ends at the bottom of whichever delivery row was drawn last.
                    Top = Rectangle1.Top + Rectangle1.Height

                End If
            End If

            ' Only the first note row is read, and only non-empty text prints.
            If Dv_Note.Count > 0 Then

                If Dv_Note(0)("Bill_Note").ToString <> String.Empty Then
                    ' ============== Footer Bill Note ================

                    Top = Top + 10

                    ' The note box is two rows high, 40 at this point, with a 78-wide label cell;
                    ' the note text is 16pt bold, cut or padded to 20 characters.
                    Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName * 2)
                    Thick_Pen.Color = Color.Gray : e.Graphics.DrawRectangle(Thick_Pen, Rectangle1)

                    Rpt_Rectangle_Center = New Rectangle(Left, Top, 78, Font_CompName * 2)
                    Rpt_Rectangle_Rate = New Rectangle(Rpt_Rectangle_Center.Left + Rpt_Rectangle_Center.Width, Rpt_Rectangle_Center.Top, LeftMargin - Rpt_Rectangle_Center.Width, Font_CompName * 2)

                    Prnt_Str = "Note"
                    Font_Name = New Font(TName, 10, FontStyle.Bold)

                    Thick_Pen.Color = Color.Gray
                    e.Graphics.DrawRectangle(Thick_Pen, Rpt_Rectangle_Center)

                    e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rpt_Rectangle_Center, Stringformat_header)
                    Prnt_Str = LSet(Dv_Note(0)("Bill_Note").ToString, 20)
                    Font_Name = New Font(TName, 16, FontStyle.Bold)
                    e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rpt_Rectangle_Rate, Stringformat_header)
                    Font_Name = New Font(TName, 8, FontStyle.Regular)

                    Top = Rectangle1.Top + Rectangle1.Height
                End If
            End If

            ' The pass list prints only when at least one sale line passed the reminder test in
            ' the loop.
            If Pass_Item_Str <> String.Empty Then

                Top = Top + 10

                Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                Thick_Pen.Color = Color.Gray
                e.Graphics.DrawRectangle(Thick_Pen, Rectangle1)

                Font_Name = New Font(TName, 10, FontStyle.Bold)
                Prnt_Str = "Pass Item List"
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_header)


                Top = Rectangle1.Top + Rectangle1.Height
                Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                Thick_Pen.Color = Color.LightGray
                e.Graphics.FillRectangle(Thick_Pen.Brush, Rectangle1)
                Thick_Pen.Color = Color.Gray
                e.Graphics.DrawRectangle(Thick_Pen, Rectangle1)

                ' Pass list columns are product 50%, qty 13% and amount 20%. The total row puts
                ' the sum in a 33% box starting at the middle.
                Rpt_Rectangle_Center = New Rectangle(Left, Top, LeftMargin * 0.5, Font_CompName)
                Rpt_Rectangle_Qty = New Rectangle(Rpt_Rectangle_Center.Left + Rpt_Rectangle_Center.Width, Rpt_Rectangle_Center.Top, LeftMargin * 0.13, Font_CompName)
                Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Qty.Left + Rpt_Rectangle_Qty.Width, Rpt_Rectangle_Qty.Top, LeftMargin * 0.2, Font_CompName)

                Prnt_Str = "Product"
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rpt_Rectangle_Center, Stringformat_header)

                Prnt_Str = "Qty"
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rpt_Rectangle_Qty, Stringformat_Rightside)


                Prnt_Str = "Amt"
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rpt_Rectangle_Amt, Stringformat_Rightside)


                Font_Name = New Font(TName, 8, FontStyle.Regular)

                Prnt_Array = Split(Pass_Item_Str, vbCrLf)

                For ICount As Integer = 0 To UBound(Prnt_Array)
                    Top = Top + Font_CompName

                    ' Fields by position: description, qty, amount, with the amount parsed into
                    ' TMpVal1.
                    TmpStr_Array = Split(Prnt_Array(ICount), "-+-")

                    Item_Desc = Trim(TmpStr_Array(0))
                    Item_Qty = Trim(TmpStr_Array(1))
                    TMpVal1 = Trim(TmpStr_Array(2))

                    Rpt_Rectangle_Center = New Rectangle(Left, Top, LeftMargin * 0.5, Font_CompName)
                    Rpt_Rectangle_Qty = New Rectangle(Rpt_Rectangle_Center.Left + Rpt_Rectangle_Center.Width, Rpt_Rectangle_Center.Top, LeftMargin * 0.13, Font_CompName)
                    Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Qty.Left + Rpt_Rectangle_Qty.Width, Rpt_Rectangle_Qty.Top, LeftMargin * 0.2, Font_CompName)

                    e.Graphics.DrawString(Item_Desc, Font_Name, Brushes.Black, Rpt_Rectangle_Center, Stringformat_header)
                    e.Graphics.DrawString(Format(Val(TMpVal1), Format_AmtWithPaise), Font_Name, Brushes.Black, Rpt_Rectangle_Amt, Stringformat_Rightside)
                    e.Graphics.DrawString(Item_Qty, Font_Name, Brushes.Black, Rpt_Rectangle_Qty, Stringformat_Rightside)
                Next
                Rectangle1 = New Rectangle(Left, Rectangle1.Top, LeftMargin, Rpt_Rectangle_Qty.Top + Rpt_Rectangle_Qty.Height - Rectangle1.Top)
                e.Graphics.DrawRectangle(Thick_Pen, Rectangle1)
                Top = Rectangle1.Top + Rectangle1.Height

                ' The total row has an outline and the amount but no label; the amount is 10pt
                ' bold in a box from 50% to 83% of the width.
                Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                Thick_Pen.Color = Color.Gray : e.Graphics.DrawRectangle(Thick_Pen, Rectangle1)
                Rpt_Rectangle_Center = New Rectangle(Left, Top, LeftMargin * 0.5, Font_CompName)
                Rpt_Rectangle_Amt = New Rectangle(Rpt_Rectangle_Center.Left + Rpt_Rectangle_Center.Width, Rpt_Rectangle_Center.Top, LeftMargin * 0.33, Font_CompName)

                Prnt_Str = RSet(Format(Pass_Item_Amt, Format_AmtWithPaise), 10)
                Font_Name = New Font(TName, 10, FontStyle.Bold)
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rpt_Rectangle_Amt, Stringformat_Rightside)

                Font_Name = New Font(TName, 8, FontStyle.Regular)

                Top = Rectangle1.Top + Rectangle1.Height

            End If

            ' ============== Footer Messages ================

            Font_Name = New Font(TName, 8, FontStyle.Bold)
            ' Message rows are 15 high, centred and bold. Empty messages take no space.
            Font_CompName = 15
            ' The twenty message slots are checked in order; each non-empty one advances Top and
            ' then draws.
            If Sales_Print_Ini.Message_1 <> "" Then
                Top = Top + Font_CompName
                Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                Prnt_Str = Sales_Print_Ini.Message_1
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_Final)
            End If

            If Sales_Print_Ini.Message_2 <> "" Then
                Top = Top + Font_CompName
                Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                Prnt_Str = Sales_Print_Ini.Message_2
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_Final)
            End If

            If Sales_Print_Ini.Message_3 <> "" Then
                Top = Top + Font_CompName
                Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                Prnt_Str = Sales_Print_Ini.Message_3
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_Final)
            End If

            If Sales_Print_Ini.Message_4 <> "" Then
                Top = Top + Font_CompName
                Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                Prnt_Str = Sales_Print_Ini.Message_4
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_Final)
            End If

            If Sales_Print_Ini.Message_5 <> "" Then
                Top = Top + Font_CompName
                Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                Prnt_Str = Sales_Print_Ini.Message_5
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_Final)
            End If


            If Sales_Print_Ini.Message_6 <> "" Then
                Top = Top + Font_CompName
                Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                Prnt_Str = Sales_Print_Ini.Message_6
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_Final)
            End If


            If Sales_Print_Ini.Message_7 <> "" Then
                Top = Top + Font_CompName
                Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                Prnt_Str = Sales_Print_Ini.Message_7
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_Final)
            End If

            If Sales_Print_Ini.Message_8 <> "" Then
                Top = Top + Font_CompName
                Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                Prnt_Str = Sales_Print_Ini.Message_8
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_Final)
            End If

            If Sales_Print_Ini.Message_9 <> "" Then
                Top = Top + Font_CompName
                Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                Prnt_Str = Sales_Print_Ini.Message_9
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_Final)
            End If

            If Sales_Print_Ini.Message_10 <> "" Then
                Top = Top + Font_CompName
                Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                Prnt_Str = Sales_Print_Ini.Message_10
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_Final)
            End If

            If Sales_Print_Ini.Message_11 <> "" Then
                Top = Top + Font_CompName
                Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                Prnt_Str = Sales_Print_Ini.Message_11
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_Final)
            End If

            If Sales_Print_Ini.Message_12 <> "" Then
                Top = Top + Font_CompName
                Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                Prnt_Str = Sales_Print_Ini.Message_12
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_Final)
            End If

            If Sales_Print_Ini.Message_13 <> "" Then
                Top = Top + Font_CompName
                Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                Prnt_Str = Sales_Print_Ini.Message_13
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_Final)
            End If


            If Sales_Print_Ini.Message_14 <> "" Then
                Top = Top + Font_CompName
                Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                Prnt_Str = Sales_Print_Ini.Message_14
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_Final)
            End If


            If Sales_Print_Ini.Message_15 <> "" Then
                Top = Top + Font_CompName
                Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                Prnt_Str = Sales_Print_Ini.Message_15
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_Final)
            End If


            If Sales_Print_Ini.Message_16 <> "" Then
                Top = Top + Font_CompName
                Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                Prnt_Str = Sales_Print_Ini.Message_16
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_Final)
            End If


            If Sales_Print_Ini.Message_17 <> "" Then
                Top = Top + Font_CompName
                Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                Prnt_Str = Sales_Print_Ini.Message_17
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_Final)
            End If


            If Sales_Print_Ini.Message_18 <> "" Then
                Top = Top + Font_CompName
                Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                Prnt_Str = Sales_Print_Ini.Message_18
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_Final)
            End If


            If Sales_Print_Ini.Message_19 <> "" Then
                Top = Top + Font_CompName
                Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                Prnt_Str = Sales_Print_Ini.Message_19
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_Final)
            End If

            If Sales_Print_Ini.Message_20 <> "" Then
                Top = Top + Font_CompName
                Rectangle1 = New Rectangle(Left, Top, LeftMargin, Font_CompName)
                Prnt_Str = Sales_Print_Ini.Message_20
                e.Graphics.DrawString(Prnt_Str, Font_Name, Brushes.Black, Rectangle1, Stringformat_Final)
            End If


            ' ============ Footer  Bar Code ============
            If Val(Prop_Print_Barcode_Height) > 0 Then
                ' The barcode starts two rows down and spans the middle half of the width.
                ' Example: width 280 gives left 70 and width 140. Its height is raised to at least
                ' 10.
                Top = Top + Font_CompName * 2
                ' Raising the height writes back into Prop_Print_Barcode_Height itself, so the
                ' raised value stays for later prints.
                If Val(Prop_Print_Barcode_Height) < 10 Then Prop_Print_Barcode_Height = 10
                Rectangle1 = New Rectangle(Left + (LeftMargin * 0.25), Top, LeftMargin * 0.5, Prop_Print_Barcode_Height)
                ' A new barcode control is created for this page, given code type 2 and the
                ' trimmed bill number as its text, and disposed once its image and text have been
                ' taken.
                Dim Code39Bar As New C1.Win.C1BarCode.C1BarCode
                Code39Bar.CodeType = 2
                Code39Bar.SizeMode = PictureBoxSizeMode.AutoSize
                Code39Bar.Text = Trim(Dv_Head(0)("Bill_No").ToString)
                ' Delivery bills get "99" in front of the bill number. The caption below repeats
                ' the same text.
                If Prop_Print_Barcode_DeliveryBills = True Then Code39Bar.Text = "99" & Code39Bar.Text
                ' The Using block disposes the image taken from the control once it has been
                ' drawn.
                Using objBarImage As Image = Code39Bar.Image
                    e.Graphics.DrawImage(objBarImage, Rectangle1)
                End Using
                ' The caption sits 5 below the barcode in the same width and repeats its text
                ' between asterisks in 10pt bold.
                Rectangle1 = New Rectangle(Rectangle1.Left, Rectangle1.Top + Rectangle1.Height + 5, Rectangle1.Width, Font_CompName)
                Prnt_Str = "* " & Code39Bar.Text & " *"
                Code39Bar.Dispose()
                Tmp_Font = New Font(TName, 10, FontStyle.Bold)
                e.Graphics.DrawString(Prnt_Str, Tmp_Font, Brushes.Black, Rectangle1, Stringformat_Final)

            End If

            ' ============ Footer Image ============
            If Sales_Print_Ini.FooterImage <> String.Empty Then
                ' FooterImage_Top is an offset from the current Top, not an absolute position.
                ' Width and height default as for the header image.
                Top = Top + Sales_Print_Ini.FooterImage_Top 'inc_top
                Dim ImageV As Image = Image.FromFile(Sales_Print_Ini.FooterImage)
                Rectangle1 = New Rectangle(Sales_Print_Ini.FooterImage_Left, Top, IIf(Sales_Print_Ini.FooterImage_Width <> 0, Sales_Print_Ini.FooterImage_Width, LeftMargin - Sales_Print_Ini.FooterImage_Left), IIf(Sales_Print_Ini.FooterImage_Height <> 0, Sales_Print_Ini.FooterImage_Height, 50))
                e.Graphics.DrawImage(ImageV, Rectangle1)
                ImageV.Dispose()
            End If

            ' Skiping New Lines in the end
            For S As Integer = 0 To Sales_Print_Ini.Bottom_Skip
                ' The loop runs Bottom_Skip + 1 times, so 0 still adds one row of 15. Example: 3
                ' adds 60.
                Top = Top + Font_CompName
            Next
            e.Graphics.DrawString("", Font_Name, Brushes.Black, Left, Top)

            ' The height used is the final Top plus one row.
            PC_Height = Top + Font_CompName

        Catch ex As Exception
            ' Any exception shows a message and stops drawing. The page keeps whatever was drawn
            ' up to that point.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_14", ex, "", MsgBoxStyle.Critical)
            Exit Sub
        Finally
        End Try
    End Sub

End Class
