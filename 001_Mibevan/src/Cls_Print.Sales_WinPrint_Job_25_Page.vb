Imports System.Math
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Partial Public Class Cls_Print

    ''' <summary>
    ''' Draws the whole sales receipt onto one page, top to bottom. The local y is the running
    ''' vertical position, and each section starts from where the previous one left it.
    ''' e.HasMorePages is never set, so a long bill still prints on a single page, and whatever
    ''' falls past the paper edge is lost. When the method ends, PC_Height holds the height that was
    ''' used.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_25(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Every width on the receipt is a fraction of the margin width. Fractional products are
        ' converted to Integer when a Rectangle is built. For example, with a width of 280, 0.35
        ' gives 98 and 0.43 gives 120.
        Dim Ln_RightMargin As Integer = e.MarginBounds.Width
        ' x is only ever set to 0 in this method, so every full-width row, frame and separator
        ' starts at the left edge of the drawing area. Individual columns are placed by width
        ' fractions or by configured Left values instead.
        Dim x As Integer = 0
        ' y starts at 0, but the logo, title and company lines are placed by their own fixed or
        ' configured Top values and never move it. y first takes a real value from the second
        ' address rectangle, and every later section reads it and advances it.
        Dim y As Integer = 0
        ' H is the row height, and it changes by section: 15 for the header, 20 from the bill type
        ' onward, LineItemHeight for item rows, 15 for totals, 20 for payments, and 15 again for
        ' the footer.
        Dim H As Integer = 15
        Dim Pr_Str As String
        ' Arr_Str receives the rows of whichever accumulated list is being printed, after Split on
        ' vbCrLf. The return, salesman, offer, delivered and pass sections all reuse it. Each
        ' loops from 0 to UBound, so a list holding a single row still gives one pass.
        Dim Arr_Str As Array
        ' Pr_Arr_Str holds the fields of one list row after Split on "-+-". The index read for
        ' each field has to match the order in which the item loop wrote that row, or the values
        ' land in the wrong columns.
        Dim Pr_Arr_Str As Array
        ' Pr_Report_Str is the text of the next cell to draw. It is also assigned numbers, such as
        ' Col or a Val result, and VB turns them into their string form, so 150 becomes "150".
        Dim Pr_Report_Str As String

        ' Str_FM_Top, Str_FM_Bottom and Str_Pass_Item start as Nothing. VB's = and <> treat
        ' Nothing as an empty string, so the first append adds no leading vbCrLf.
        Dim Str_FM_Top As String
        Dim Str_FM_Bottom As String
        Dim Str_Pass_Item As String
        ' Pass_Amt is a local Double, so it starts at 0. It only grows inside the item loop, and
        ' the pass section prints it as the list total.
        Dim Pass_Amt As Double
        Dim Col As Integer
        Dim Col_Str As String
        ' SalesMan_Codes starts empty, so the first ID is appended without a leading comma. Later
        ' IDs are joined by commas, with vbCrLf breaks once the text grows long.
        Dim SalesMan_Codes As String = String.Empty

        Dim Item_Desc As String
        ' The item code goes through Val into a Long and is then the Dv_Item.Find key. Any
        ' fractional digits are rounded away on assignment.
        Dim Pr_Bill_Item_Code As Long

        Dim Pr_Bill_Total_Qty As Double
        Dim Pr_Bill_Basic_Amt As Double
        Dim Pr_Bill_Qty As Double
        Dim Pr_Bill_Free_Qty As Double
        Dim Pr_Bill_Gram As Double
        Dim Pr_Bill_Selling As Double
        Dim Pr_Bill_Mrp As Double
        Dim Pr_Bill_Item_Disc_Perc As Double
        Dim Pr_Bill_Cash_Disc1_Amt As Double
        Dim Pr_Bill_Cash_Disc1_Perc As Double
        Dim Pr_Bill_Cash_Disc2_Perc As Double
        Dim Pr_Bill_Cash_Disc2_Amt As Double
        Dim Pr_Bill_Item_Disc_Amt As Double
        Dim Pr_Bill_Item_Disc2_Amt As Double
        Dim Pr_Bill_Item_Disc_Amt2 As Double
        Dim Pr_Bill_Exchange_amt As Double
        Dim Pr_Bill_Vat_Amt As Double
        Dim Pr_Bill_Paym_SrvChrg_Amt As Double
        Dim Pr_Bill_TCS_Amt As Double
        Dim Pr_Bill_Packing_Amt As Double
        Dim Pr_Bill_Freight_Amt As Double
        Dim Pr_Bill_Round_Off_Amt As Double
        Dim Pr_Bill_Redeem_Dis_amt As Double
        Dim Pr_Bill_Net_Amt As Double
        Dim Pr_Bill_Paym_Cash_Tender As Double
        Dim Pr_Bill_Paym_Cash_Return As Double
        Dim Pr_Dtl_Basic_Amt As Double
        Dim Pr_Dtl_Net_Amt As Double
        Dim Pr_Dtl_Item_Disc_Amt As Double
        Dim Pr_Dtl_Item_Disc2_Amt As Double
        Dim Pr_Dtl_Exchange_amt As Double
        Dim Pr_Total_Basic_Amt As Double
        ' Pr_Rtn_Amt starts at 0, and only the branch for lines that are not drawn in the grid
        ' adds to it. On a bill where every line has a positive paid or free qty it stays 0, and
        ' the return section is skipped.
        Dim Pr_Rtn_Amt As Double
        Dim Pr_Bill_Qty_Format As String
        ' This local Integer begins at 0. Only lines drawn in the grid can raise it, so lines in
        ' the return list never affect how many decimals the total qty shows.
        Dim Dc_Total_Qty_Decimal_Places As Integer
        Dim Pr_Bill_Cust_Offer As String
        ' Pr_Item_Decimal, Pr_Item_Is_Remind and Pr_Item_Remind_Qty hold the item master values
        ' for the current line. Pr_Item_Indx is reused for each Find result in turn: item,
        ' delivered qty, salesman, tender and delivery boy.
        Dim Pr_Item_Decimal As Integer
        Dim Pr_Item_Indx As Integer
        Dim Pr_Item_Is_Remind As Integer
        Dim Pr_Item_Remind_Qty As Integer
        Dim Pr_Bill_Saved_Amt As Double
        Dim Pr_Vat_Amt As Double
        ' The barcode control is created only in the barcode section, when
        ' Prop_Print_Barcode_Height is above 0. It is disposed there once its text has been copied
        ' into the caption.
        Dim C1BarCode_Dess21 As C1.Win.C1BarCode.C1BarCode
        Dim Pr_Item_Lang_Name As String
        ' P_Delivered_Str collects the delivered-product rows that did not get an inline Delivered
        ' row in the grid. It stays empty whenever a delivery prefix is configured.
        Dim P_Delivered_Str As String = String.Empty

        ' The three formats differ only in horizontal alignment: A1 is left, A2 is right and A3 is
        ' centred. All three centre text vertically, so text sits in the middle of its rectangle
        ' whatever the row height.
        Dim A1 As New StringFormat
        Dim A2 As New StringFormat
        Dim A3 As New StringFormat
        Dim R1 As New Rectangle
        ' Every section shares Pen1 and changes its Color and DashStyle in place before use. The
        ' dotted style set for item separators stays on the pen until the qty box or the net total
        ' box sets it back to solid.
        Dim Pen1 As New Pen(Color.Gray, 1)
        ' RH is a frame whose top is fixed first and whose height is filled in once the rows under
        ' it are drawn. It frames the item grid once and the payment section twice.
        Dim RH As New Rectangle
        Dim R_Item_Decription As New Rectangle
        Dim R_Item_Qty As New Rectangle
        Dim R_Item_Rate As New Rectangle
        Dim R_Item_MRP As New Rectangle
        Dim R_Item_Amt As New Rectangle
        ' Fixed labels, headings, the TIN row and the footer all use this family. The company
        ' lines, the item column overrides, the regional name and the net amount override can name
        ' another font.
        Dim Pr_FontName As String = "Times New Roman"
        A1.Alignment = StringAlignment.Near
        A1.LineAlignment = StringAlignment.Center
        A2.Alignment = StringAlignment.Far
        A2.LineAlignment = StringAlignment.Center
        A3.Alignment = StringAlignment.Center
        A3.LineAlignment = StringAlignment.Center

        Dim Pr_Font As Font
        Dim Pr_Item_Font_str As String
        Dim Pr_Item_Font_Size As Integer
        Dim Pr_Item_Font_Bold As Boolean
        ' Pr_Font_Style is scratch space that holds the bold or regular choice while an override
        ' font is built.
        Dim Pr_Font_Style As FontStyle
        Dim Pr_Item_Font_Decription As Font
        Dim Pr_Item_Font_Rate As Font
        Dim Pr_Item_Font_MRP As Font
        Dim Pr_Item_Font_Qty As Font
        Dim Pr_Item_Font_Amt As Font
        Try
            ' The page is filled white before anything else is drawn, because every later drawing
            ' paints over it.
            Fill_Printpage_White(sender, e)
            ' The logo is drawn at its configured position and does not move y. Any overlap with
            ' the title and company lines is therefore settled only by their own Top settings.
            If Sales_Print_Ini.Image <> String.Empty Then
                ' A missing or unreadable logo file throws here, and the rest of the page is not
                ' drawn.
                Dim I_logo As Image = Image.FromFile(Sales_Print_Ini.Image)
                ' A width of 0 stretches the image from Image_Left to the right edge, and a height
                ' of 0 means 50.
                Dim CR As New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, Ln_RightMargin - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                ' DrawImage scales the logo to fill CR, so the configured width and height set its
                ' printed size, not the pixel size of the file.
                e.Graphics.DrawImage(I_logo, CR)
                ' Image.FromFile keeps the file open until the image is disposed. Disposing
                ' straight after drawing releases the file before the next page or job.
                I_logo.Dispose()
            End If
            Pr_Report_Str = ""
            ' The title prints at the very top, at row 0 with height H (15), underlined and
            ' centred across the full width. Trim only decides whether it prints. The text drawn
            ' is the untrimmed Prop_CompTitle.
            If Trim(Prop_CompTitle) <> String.Empty Then
                Pr_Report_Str = Prop_CompTitle
                Pr_Font = New Font(Pr_FontName, 8, FontStyle.Underline)
                R1 = New Rectangle(0, 0, Ln_RightMargin, H)
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A3)
            End If
            Pr_Report_Str = ""
            ' Unlike the tag line, the company name has no emptiness check. An empty name still
            ' builds its font and rectangle and draws nothing.
            Pr_Report_Str = Prop_CompName
            ' A CompName_Top of -999 blanks the company name. The rectangle is still built and an
            ' empty string is drawn.
            If Sales_Print_Ini.CompName_Top = -999 Then Pr_Report_Str = ""
            ' The font is built bold first and is replaced with a regular one only when
            ' CompName_Font_Bold is exactly 0. Any other value, such as 1 or -1, prints bold. The
            ' tag line and both address lines use the same rule.
            Pr_Font = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then Pr_Font = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' The computed width is written back into Sales_Print_Ini, so later calls keep it even
            ' if the margin width changes.
            If Sales_Print_Ini.CompName_Width = 0 Then Sales_Print_Ini.CompName_Width = Ln_RightMargin - Sales_Print_Ini.CompName_Left
            ' The rectangle comes entirely from the configured Left, Top, Width and Height. The
            ' company name therefore sits at a fixed place, whatever the value of y.
            R1 = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)
            ' Only the first letter of the alignment setting counts, in any case: L is left, R is
            ' right, and anything else, including empty, centres.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A2)
            Else
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A3)

            End If

            ' The tag line prints only when its trimmed text is not empty. Its -999 Top rule, bold
            ' rule, width write-back and alignment letter work as they do for the company name.
            If Trim(Prop_CompTagLine) <> String.Empty Then
                Pr_Report_Str = Prop_CompTagLine
                If Sales_Print_Ini.CompTagLine_Top = -999 Then Pr_Report_Str = ""
                Pr_Font = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Bold)
                If Sales_Print_Ini.CompTagLine_Font_Bold = 0 Then Pr_Font = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Regular)
                If Sales_Print_Ini.CompTagLine_Width = 0 Then Sales_Print_Ini.CompTagLine_Width = Ln_RightMargin - Sales_Print_Ini.CompTagLine_Left
                R1 = New Rectangle(Sales_Print_Ini.CompTagLine_Left, Sales_Print_Ini.CompTagLine_Top, Sales_Print_Ini.CompTagLine_Width, Sales_Print_Ini.CompTagLine_Height)
                If Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)
                ElseIf Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A2)
                Else
                    e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A3)
                End If
            End If

            ' The first address line has no emptiness check and no -999 rule. It is drawn in its
            ' configured rectangle even when Prop_CompAddr is empty.
            Pr_Font = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then Pr_Font = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            Pr_Report_Str = Prop_CompAddr
            ' As with the name, a width of zero is replaced by the space from CompAddr1_Left to
            ' the right margin and stored back. For example, a margin width of 280 and a Left of
            ' 10 store 270.
            If Sales_Print_Ini.CompAddr1_Width = 0 Then Sales_Print_Ini.CompAddr1_Width = Ln_RightMargin - Sales_Print_Ini.CompAddr1_Left
            R1 = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, Sales_Print_Ini.CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A2)
            Else
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A3)
            End If

            ' The second address line gets its font, bold rule, width write-back and alignment
            ' exactly as the first line does. Only its text is assembled from three parts.
            Pr_Font = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then Pr_Font = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            ' Place, city and PIN are joined with single spaces, so an empty part leaves a doubled
            ' or trailing space.
            Pr_Report_Str = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            If Sales_Print_Ini.CompAddr2_Width = 0 Then Sales_Print_Ini.CompAddr2_Width = Ln_RightMargin - Sales_Print_Ini.CompAddr2_Left
            R1 = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, Sales_Print_Ini.CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A2)
            Else
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A3)
            End If

            x = 0
            ' y continues from the top of the second address rectangle, not its bottom. The TIN
            ' and phone row therefore sits one H below that top.
            y = R1.Y
            ' The TIN and phone row uses a fixed 8pt regular font and ignores the configured
            ' company fonts.
            Pr_Font = New Font(Pr_FontName, 8, FontStyle.Regular)
            ' The TIN label is built first and then cleared by either test, so the order of the
            ' two checks does not matter. An empty string is still drawn, and the row still takes
            ' its height.
            Pr_Report_Str = "TIN : " + Prop_CompTin.Trim
            If Prop_CompTin.Trim = "" Then Pr_Report_Str = ""
            ' TIN is hidden when it is empty or when VAT details are turned off.
            If Prop_Print_Vat_Details = False Then Pr_Report_Str = ""
            y = y + H
            R1 = New Rectangle(x, y, Ln_RightMargin, H)
            e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)
            ' Phone is cleared only when it is empty after trimming. The VAT switch has no effect
            ' on it.
            Pr_Report_Str = "Ph " + Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then Pr_Report_Str = ""
            ' Phone shares TIN's rectangle but is right-aligned, so both fit on one row.
            e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A2)
            ' The gray separator runs along the bottom of the TIN row. For example, an address Top
            ' of 60 with H 15 puts the TIN row at 75 and the line at 90.
            y = y + H
            e.Graphics.DrawLine(Pens.Gray, x, y, Ln_RightMargin, y)

            ' DUPLICATE takes its own centred row only when Prop_Duplicate is set. That pushes
            ' every later section down by one H (15).
            If Prop_Duplicate = True Then
                Pr_Report_Str = "DUPLICATE"
                y = y + H
                R1 = New Rectangle(x, y, Ln_RightMargin, H)
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A3)
            End If
            H = 20

            ' The bill type label uses 8pt bold. The bill number and all the date and cashier
            ' boxes switch to 8pt regular.
            Pr_Font = New Font(Pr_FontName, 8, FontStyle.Bold)
            ' Payment type codes SP, CA, CC and WL map to their labels. Any other code, empty
            ' included, prints "CREDIT BILL".
            If Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "SP" Then
                Pr_Report_Str = "SPLIT BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "CA" Then
                Pr_Report_Str = "CASH BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "CC" Then
                Pr_Report_Str = "CARD BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "WL" Then
                Pr_Report_Str = "WALLET BILL"
            Else
                Pr_Report_Str = "CREDIT BILL"
            End If
            ' With tender details off, the label is always just "BILL".
            If Sales_Print_Ini.Print_Tender_Dtl = False Then Pr_Report_Str = "BILL"

            ' The bill type row starts one H, now 20, below the separator or the DUPLICATE row.
            ' For example, a separator at 90 with no DUPLICATE gives a row from 110 to 130.
            y = y + H
            ' The black label box is the left 35 percent of the width. With a width of 280 it is
            ' 98 pixels wide.
            R1 = New Rectangle(x, y, Ln_RightMargin * 0.35, H)
            ' Pen1 is set to solid black here because its brush fills the label box. The color
            ' changes back to gray for the outline of the number box.
            Pen1.DashStyle = Drawing2D.DashStyle.Solid
            Pen1.Color = Color.Black
            ' Pen1.Brush is used to fill the box in the pen's current color. Black fill with white
            ' text gives the reversed label.
            e.Graphics.FillRectangle(Pen1.Brush, R1)
            e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.White, R1, A3)

            ' The box that the top of the bill labels "Bill No" shows the trimmed Bill_Ref_No
            ' field.
            Pr_Str = Trim(Dv_Head(0)("Bill_Ref_No").ToString)
            Pr_Report_Str = Pr_Str.Trim
            Pr_Font = New Font(Pr_FontName, 8, FontStyle.Regular)
            ' The number box is the right 35 percent. With a width of 280 it starts at 280 - 98 =
            ' 182 and is 98 wide. That leaves 84 pixels between the two boxes, which the "Bill No"
            ' label fills exactly because 0.35 + 0.3 + 0.35 = 1.0.
            R1 = New Rectangle(Ln_RightMargin - (Ln_RightMargin * 0.35), y, Ln_RightMargin * 0.35, H)
            Pen1.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen1, R1)
            e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A3)
            Pr_Report_Str = "Bill No"
            ' The "Bill No" label sits immediately left of the right-aligned number box, at 0.3 of
            ' the width.
            R1 = New Rectangle(R1.Left - (Ln_RightMargin * 0.3), y, Ln_RightMargin * 0.3, H)
            e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A2)
            ' The next row starts 5 pixels below this one. With the bill number row at 110 to 130,
            ' the Date row begins at 135.
            y = R1.Top + R1.Height + 5


            Pr_Report_Str = "Date"
            ' The Date, date, Time and time boxes take 0.21 + 0.3 + 0.23 + 0.26 = 1.0 of the
            ' width. The Cashier and Counter row repeats the same split.
            R1 = New Rectangle(x, y, Ln_RightMargin * 0.21, H)
            ' Label cells are filled light gray first and outlined in black after, so the fill
            ' cannot hide the border. Value cells get only a gray outline.
            Pen1.Color = Color.LightGray
            e.Graphics.FillRectangle(Pen1.Brush, R1)
            Pen1.Color = Color.Black
            e.Graphics.DrawRectangle(Pen1, R1)
            e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)

            ' In .NET custom date formats "/" becomes the current culture's date separator.
            ' "hh:mm:ss tt" is a 12-hour clock with the AM/PM designator.
            Pr_Report_Str = Format((Dv_Head(0)("Bill_Date")), "dd/MM/yyyy")
            ' Each box starts where the previous one ends. The implicit conversion to Integer
            ' rounds, so with a width of 280 the boxes are 59, 84, 64 and 73 wide (from 58.8, 84,
            ' 64.4 and 72.8) and still end exactly at 280.
            R1 = New Rectangle(R1.Left + R1.Width, y, Ln_RightMargin * 0.3, H)
            Pen1.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen1, R1)
            e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)

            Pr_Report_Str = "Time"
            R1 = New Rectangle(R1.Left + R1.Width, y, Ln_RightMargin * 0.23, H)
            Pen1.Color = Color.LightGray
            e.Graphics.FillRectangle(Pen1.Brush, R1)
            Pen1.Color = Color.Black
            e.Graphics.DrawRectangle(Pen1, R1)
            e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)

            Pr_Report_Str = Format((Dv_Head(0)("Bill_Time")), "hh:mm:ss tt")
            R1 = New Rectangle(R1.Left + R1.Width, y, Ln_RightMargin * 0.26, H)
            Pen1.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen1, R1)
            e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)

            ' The Cashier row follows directly below with no gap and repeats the same four widths.
            ' Its label cells get the same light fill and black outline.
            y = R1.Top + R1.Height

            Pr_Report_Str = "Cashier"
            R1 = New Rectangle(x, y, Ln_RightMargin * 0.21, H)
            Pen1.Color = Color.LightGray
            e.Graphics.FillRectangle(Pen1.Brush, R1)
            Pen1.Color = Color.Black
            e.Graphics.DrawRectangle(Pen1, R1)
            e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)

            ' The cashier shown is the current Login_Id, not a value read from the bill row.
            Pr_Report_Str = Login_Id
            R1 = New Rectangle(R1.Left + R1.Width, y, Ln_RightMargin * 0.3, H)
            Pen1.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen1, R1)
            e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)

            Pr_Report_Str = "Counter"
            R1 = New Rectangle(R1.Left + R1.Width, y, Ln_RightMargin * 0.23, H)
            Pen1.Color = Color.LightGray
            e.Graphics.FillRectangle(Pen1.Brush, R1)
            Pen1.Color = Color.Black
            e.Graphics.DrawRectangle(Pen1, R1)
            e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)

            ' The counter code comes from the bill head row, trimmed. It sits in the
            ' widest-but-one box at the right end of the row.
            Pr_Report_Str = Trim(Dv_Head(0)("Ctr_Code").ToString)
            R1 = New Rectangle(R1.Left + R1.Width, y, Ln_RightMargin * 0.26, H)
            Pen1.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen1, R1)
            e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)

            ' The grid header starts 10 pixels below the Cashier row. Its top also becomes the
            ' base of the item frame drawn after the loop.
            y = R1.Top + R1.Height + 10

            ' The header background spans the full width whichever columns are in use. It is
            ' filled before its gray outline is drawn.
            R1 = New Rectangle(x, y, Ln_RightMargin, H)
            Pen1.Color = Color.LightGray
            e.Graphics.FillRectangle(Pen1.Brush, R1)
            Pen1.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen1, R1)
            ' Column headings use 9pt bold. The item rows switch to 8pt regular once the header is
            ' done.
            Pr_Font = New Font(Pr_FontName, 9, FontStyle.Bold)
            Pr_Report_Str = "Description"
            '-----------------------------------------------------------------------config changes start
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                R_Item_Decription = New Rectangle(x, y, Ln_RightMargin * 0.43, H)
                R_Item_MRP = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, R_Item_Decription.Top, Ln_RightMargin * 0.14, H)
                R_Item_Rate = New Rectangle(R_Item_MRP.Left + R_Item_MRP.Width, R_Item_MRP.Top, Ln_RightMargin * 0.14, H)
                R_Item_Qty = New Rectangle(R_Item_Rate.Left + R_Item_Rate.Width, R_Item_Rate.Top, Ln_RightMargin * 0.12, H)
                R_Item_Amt = New Rectangle(R_Item_Qty.Left + R_Item_Qty.Width, R_Item_Qty.Top, Ln_RightMargin * 0.17, H)

            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                R_Item_Decription = New Rectangle(x, y, Ln_RightMargin * 0.6, H)
                R_Item_Qty = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, R_Item_Decription.Top, Ln_RightMargin * 0.2, H)
                R_Item_Amt = New Rectangle(R_Item_Qty.Left + R_Item_Qty.Width, R_Item_Qty.Top, Ln_RightMargin * 0.2, H)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                R_Item_Decription = New Rectangle(x, y, Ln_RightMargin * 0.5, H)
                R_Item_MRP = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, R_Item_Decription.Top, Ln_RightMargin * 0.17, H)
                R_Item_Qty = New Rectangle(R_Item_MRP.Left + R_Item_MRP.Width, R_Item_MRP.Top, Ln_RightMargin * 0.13, H)
                R_Item_Amt = New Rectangle(R_Item_Qty.Left + R_Item_Qty.Width, R_Item_Qty.Top, Ln_RightMargin * 0.2, H)
            Else
                R_Item_Decription = New Rectangle(x, y, Ln_RightMargin * 0.5, H)
                R_Item_Rate = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, R_Item_Decription.Top, Ln_RightMargin * 0.17, H)
                R_Item_Qty = New Rectangle(R_Item_Rate.Left + R_Item_Rate.Width, R_Item_Rate.Top, Ln_RightMargin * 0.13, H)
                R_Item_Amt = New Rectangle(R_Item_Qty.Left + R_Item_Qty.Width, R_Item_Qty.Top, Ln_RightMargin * 0.2, H)
            End If
            With Sales_Print_Ini
                ' When an entry's Print value is 1, its configured Left and Width replace the
                ' computed column. The header row keeps height H.
                If Val(.Print_Item_Desc(.Print)) = 1 Then R_Item_Decription = New Rectangle(Val(.Print_Item_Desc(.Left)), y, Val(.Print_Item_Desc(.Width)), H)
                If Val(.Print_Item_Rate(.Print)) = 1 Then R_Item_Rate = New Rectangle(Val(.Print_Item_Rate(.Left)), y, Val(.Print_Item_Rate(.Width)), H)
                If Val(.Print_Item_MRP(.Print)) = 1 Then R_Item_MRP = New Rectangle(Val(.Print_Item_MRP(.Left)), y, Val(.Print_Item_MRP(.Width)), H)
                If Val(.Print_Item_Qty(.Print)) = 1 Then R_Item_Qty = New Rectangle(Val(.Print_Item_Qty(.Left)), y, Val(.Print_Item_Qty(.Width)), H)
                If Val(.Print_Item_Amt(.Print)) = 1 Then R_Item_Amt = New Rectangle(Val(.Print_Item_Amt(.Left)), y, Val(.Print_Item_Amt(.Width)), H)
            End With
            '-----------------------------------------------------------------------config changes END

            e.Graphics.DrawString("Description", Pr_Font, Brushes.Black, R_Item_Decription, A1)
            ' The Rate and MRP labels print only when their flag is exactly 1. A column from the
            ' Else layout can therefore sit without a heading.
            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                e.Graphics.DrawString("Rate", Pr_Font, Brushes.Black, R_Item_Rate, A2)
            End If
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                e.Graphics.DrawString("MRP", Pr_Font, Brushes.Black, R_Item_MRP, A2)
            End If
            ' Qty and Amt headings print in every layout, right-aligned like the values beneath
            ' them.
            e.Graphics.DrawString("Qty", Pr_Font, Brushes.Black, R_Item_Qty, A2)
            e.Graphics.DrawString("Amt", Pr_Font, Brushes.Black, R_Item_Amt, A2)

            ' RH starts at the bottom of the header row with height 0. After the loop it is
            ' stretched to the last drawn row to frame all the item lines.
            RH = New Rectangle(R_Item_Decription.Left, R_Item_Decription.Top + R_Item_Decription.Height, Ln_RightMargin, 0)

            Col = 0
            ' Val(... & "") turns empty and DBNull fields into 0. Val reads only "." as the
            ' decimal separator and stops at the first character that is not part of a number.
            Pr_Bill_Basic_Amt = Val(Dv_Head(0)("Bill_Basic_Amt").ToString & "")
            Pr_Bill_Net_Amt = Val(Dv_Head(0)("Bill_Net_Amt").ToString & "")
            Pr_Bill_Item_Disc_Amt = Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString & "")
            Pr_Bill_Cash_Disc1_Perc = Val(Dv_Head(0)("Bill_Cash_Disc1_Perc").ToString & "")
            Pr_Bill_Cash_Disc1_Amt = Val(Dv_Head(0)("Bill_Cash_Disc1_Amt").ToString & "")
            Pr_Bill_Item_Disc2_Amt = Val(Dv_Head(0)("Bill_Item_Disc2_Amt").ToString & "")
            Pr_Bill_Cash_Disc2_Perc = Val(Dv_Head(0)("Bill_Cash_Disc2_Perc").ToString & "")
            Pr_Bill_Cash_Disc2_Amt = Val(Dv_Head(0)("Bill_Cash_Disc2_Amt").ToString & "")
            Pr_Bill_Exchange_amt = Val(Dv_Head(0)("Bill_Exchange_amt").ToString & "")
            Pr_Bill_Vat_Amt = Val(Dv_Head(0)("Bill_Vat_Amt").ToString & "")
            Pr_Bill_Paym_SrvChrg_Amt = Val(Dv_Head(0)("Bill_Paym_SrvChrg_Amt").ToString & "")
            Pr_Bill_TCS_Amt = Val(Dv_Head(0)("Bill_TCS_Amt").ToString & "")
            Pr_Bill_Packing_Amt = Val(Dv_Head(0)("Bill_Packing_Amt").ToString & "")
            Pr_Bill_Freight_Amt = Val(Dv_Head(0)("Bill_Freight_Amt").ToString & "")
            Pr_Bill_Round_Off_Amt = Val(Dv_Head(0)("Bill_Round_Off_Amt").ToString & "")
            Pr_Bill_Redeem_Dis_amt = Val(Dv_Head(0)("Bill_Redeem_Dis_amt").ToString & "")
            Pr_Bill_Paym_Cash_Tender = Val(Dv_Head(0)("Bill_Paym_Cash_Tender").ToString & "")
            Pr_Bill_Paym_Cash_Return = Val(Dv_Head(0)("Bill_Paym_Cash_Return").ToString & "")

            ' Bill_Total_Qty comes from the head row and is not summed from the lines. It only
            ' decides whether the Qty box under the totals appears and what it shows.
            Pr_Bill_Total_Qty = Val(Dv_Head(0)("Bill_Total_Qty").ToString & "")
            ' Pr_Font becomes 8pt regular here. It stays unchanged through the loop and the return
            ' list, and is then used for the E & O.E. line and the total label.
            Pr_Font = New Font(Pr_FontName, 8, FontStyle.Regular)
            ' The same height drives the return list and its Sales and Return rows after the loop,
            ' because H does not change again until the totals.
            H = Sales_Print_Ini.LineItemHeight
            ' The savings total starts from the two bill-level cash discounts. Per-line MRP
            ' differences and item discounts are added to it inside the loop.
            Pr_Bill_Saved_Amt = Pr_Bill_Cash_Disc1_Amt + Pr_Bill_Cash_Disc2_Amt

            ' These three values are scratch inputs for building override fonts. Each override
            ' block overwrites all three before it builds a font.
            Pr_Item_Font_str = Pr_FontName
            Pr_Item_Font_Size = 8
            Pr_Item_Font_Bold = False
            ' Every item column starts with 8pt Times New Roman regular. A font built from a
            ' Sales_Print_Ini override replaces these and stays in use for later lines and for the
            ' return and total rows.
            Pr_Item_Font_Decription = Pr_Font
            Pr_Item_Font_Rate = Pr_Font
            Pr_Item_Font_MRP = Pr_Font
            Pr_Item_Font_Qty = Pr_Font
            Pr_Item_Font_Amt = Pr_Font

            ' Lines are visited in the view's current order. That order fixes the print order of
            ' the grid and of every list built here.
            For intL As Integer = 0 To Dv_Dtl.Count - 1

                ' A voided line is skipped entirely. It is not counted in Col, not added to any
                ' running total, and its salesman is not collected.
                If Val(Dv_Dtl(intL)("Bill_Void_Qty").ToString & "") <> 0 Then GoTo Loop_End

                Pr_Bill_Item_Code = Val(Dv_Dtl(intL)("Bill_Item_Code").ToString & "")
                ' Descriptions are trimmed and upper-cased once. The grid, return list, pass list
                ' and delivered list therefore all show capitals.
                Item_Desc = Trim(Dv_Dtl(intL)("Bill_Item_Name").ToString & "").ToUpper
                Pr_Bill_Qty = Val(Dv_Dtl(intL)("Bill_Qty").ToString & "")
                Pr_Bill_Free_Qty = Val(Dv_Dtl(intL)("Bill_Free_Qty").ToString & "")
                Pr_Bill_Selling = Val(Dv_Dtl(intL)("Bill_Selling").ToString & "")
                Pr_Bill_Mrp = Val(Dv_Dtl(intL)("Bill_Mrp").ToString & "")
                Pr_Bill_Item_Disc_Perc = Val(Dv_Dtl(intL)("Bill_Item_Disc_Perc").ToString & "")
                Pr_Dtl_Item_Disc_Amt = Val(Dv_Dtl(intL)("Bill_Item_Disc_Amt").ToString & "")
                Pr_Dtl_Item_Disc2_Amt = Val(Dv_Dtl(intL)("Bill_Item_Disc2_Amt").ToString & "")
                Pr_Dtl_Exchange_amt = Val(Dv_Dtl(intL)("Bill_Exchange_amt").ToString & "")
                Pr_Dtl_Basic_Amt = Val(Dv_Dtl(intL)("Bill_Basic_Amt").ToString & "")
                Pr_Dtl_Net_Amt = Val(Dv_Dtl(intL)("Bill_Net_Amt").ToString & "")
                Pr_Vat_Amt = Val(Dv_Dtl(intL)("Bill_Vat_Amt").ToString & "")
                Pr_Bill_Cust_Offer = Trim(Dv_Dtl(intL)("Bill_Cust_Offer").ToString & "")

                ' The item is found by its code. When it is not found (-1), the line uses 0
                ' decimals, no pass reminder and no regional name.
                Pr_Item_Indx = Dv_Item.Find((Pr_Bill_Item_Code))
                ' These four values are reset on every line before the lookup, so a line whose
                ' item is not found cannot inherit the previous line's decimals, reminder settings
                ' or regional name.
                Pr_Item_Decimal = 0
                Pr_Item_Is_Remind = 0
                Pr_Item_Remind_Qty = 0
                Pr_Item_Lang_Name = String.Empty
                If Pr_Item_Indx >= 0 Then
                    Pr_Item_Decimal = Val(Dv_Item(Pr_Item_Indx)("item_decimal").ToString & "")
                    Pr_Item_Is_Remind = Val(Dv_Item(Pr_Item_Indx)("item_is_remind").ToString & "")
                    Pr_Item_Remind_Qty = Val(Dv_Item(Pr_Item_Indx)("item_remind_qty").ToString & "")
                    ' The regional short name replaces the description only when all three hold:
                    ' Item_ID is not "0", a regional language is set, and the short name is not
                    ' empty.
                    If Trim(Dv_Item(Pr_Item_Indx)("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item(Pr_Item_Indx)("item_lngShort_Name").ToString & "") <> "" Then
                        Pr_Item_Lang_Name = Trim(Dv_Item(Pr_Item_Indx)("item_lngShort_Name").ToString & "")
                    End If
                End If

                ' MRP is raised to the selling price when it is lower, so the MRP saving added
                ' below is never negative. For example, MRP 90 with selling 100 becomes MRP 100,
                ' giving a saving of 0.
                If Pr_Bill_Mrp < Pr_Bill_Selling Then Pr_Bill_Mrp = Pr_Bill_Selling

                ' Pr_Bill_Gram is cleared for each line, so a delivered qty applies only to the
                ' line whose Bill_sno matched.
                Pr_Bill_Gram = 0
                If Dv_DelivDtl.Count > 0 Then
                    ' The delivered qty is matched to the bill line by Bill_sno. DataView.Find
                    ' searches the view's Sort key and returns -1 when there is no match, in which
                    ' case Pr_Bill_Gram stays 0.
                    Pr_Item_Indx = Dv_DelivDtl.Find(Val(Dv_Dtl(intL)("Bill_sno").ToString & ""))
                    If Pr_Item_Indx >= 0 Then
                        ' Deliv_Qty is read as text and turned into a Double by the assignment
                        ' itself.
                        Pr_Bill_Gram = Dv_DelivDtl(Pr_Item_Indx)("Deliv_Qty").ToString()
                        ' Pr_Bill_Gram is a Double, so the formatted string is converted back to a
                        ' number. The effect is to round the delivered qty to the item's decimals.
                        ' For example, 1.2345 with 2 decimals becomes 1.23.
                        Pr_Bill_Gram = Format(Pr_Bill_Gram, IIf(Pr_Item_Decimal = 0, "#0", "#0." & New String("0", Pr_Item_Decimal)))
                    End If
                End If
                ' The salesman is reached in two steps. The line's Bill_sno finds a row in
                ' Dv_SalesMan_Dtl, and that row's SalesMan_Code then finds the master row that
                ' holds SalesMan_Id. If either Find returns -1, the line adds no ID.
                If Dv_SalesMan_Dtl.Count > 0 Then
                    Pr_Item_Indx = Dv_SalesMan_Dtl.Find(Val(Dv_Dtl(intL)("Bill_sno").ToString & ""))
                    If Pr_Item_Indx >= 0 Then
                        Pr_Item_Indx = Dv_SalesMan_Mast.Find(Val(Dv_SalesMan_Dtl(Pr_Item_Indx)("SalesMan_Code").ToString))

                        If Pr_Item_Indx >= 0 Then
                            ' Commas are wrapped around both the list and the ID before the InStr
                            ' check, so only whole IDs match. For example, looking for "1" in
                            ' ",12," finds nothing, so ID 1 is still added after 12. Each salesman
                            ' ID appears once per bill.
                            If InStr("," & SalesMan_Codes & ",", "," & Dv_SalesMan_Mast(Pr_Item_Indx)("SalesMan_Id").ToString & ",") = 0 Then
                                ' Len measures the whole accumulated string, earlier lines
                                ' included. Once it passes 40 characters, every further ID starts
                                ' on a new line.
                                If Len(SalesMan_Codes & "," & Dv_SalesMan_Mast(Pr_Item_Indx)("SalesMan_Id").ToString) > 40 Then
                                    SalesMan_Codes = SalesMan_Codes + vbCrLf
                                End If
                                ' The comma is added after any vbCrLf, so a wrapped line begins
                                ' with a comma. For example, when appending ID 7 would pass 40
                                ' characters, the text becomes the old list, a line break, then
                                ' ",7".
                                If SalesMan_Codes <> "" Then SalesMan_Codes = SalesMan_Codes + ","
                                SalesMan_Codes = SalesMan_Codes + Dv_SalesMan_Mast(Pr_Item_Indx)("SalesMan_Id").ToString
                            End If
                        End If
                    End If
                End If

                ' Col counts every line that is not voided, returns included. It becomes the
                ' "Items" count under the totals and the serial number in the Customer Offers
                ' list.
                Col = Col + 1

                ' Only lines with a positive paid qty or a positive free qty are drawn in the item
                ' grid.
                If Pr_Bill_Qty > 0 Or Pr_Bill_Free_Qty > 0 Then

                    ' The qty is formatted to the item's own decimal places. With 2 places, 1.5
                    ' prints as "1.50". With 0 places the pattern is "#0", so 1.5 prints as "2".
                    Pr_Bill_Qty_Format = Format(Pr_Bill_Qty, IIf(Pr_Item_Decimal = 0, "#0", "#0." & New String("0", Pr_Item_Decimal)))
                    ' Dc_Total_Qty_Decimal_Places starts at 0 and keeps the largest item decimal
                    ' count seen among the printed lines. That lets the bill total qty show enough
                    ' places. For example, items with 0 and 3 decimals make a total of 2.5 print
                    ' as "2.500".
                    If Pr_Item_Decimal > Dc_Total_Qty_Decimal_Places Then Dc_Total_Qty_Decimal_Places = Pr_Item_Decimal
                    Col_Str = LSet(Mid(Item_Desc, 1, Ln_RightMargin - 22), Ln_RightMargin - 22) _
                    & RSet(Format(Pr_Bill_Selling, Format_AmtWithPaise), 7) _
                    & RSet(Pr_Bill_Qty_Format, 7) _
                    & RSet(Format(Pr_Dtl_Basic_Amt, Format_AmtWithPaise), 8)
                    ' Each line starts at the bottom of the previous line's description rectangle.
                    ' A dotted separator is drawn above every printed line except the first.
                    y = R_Item_Decription.Top + R_Item_Decription.Height
                    If Col > 1 Then
                        Pen1.Color = Color.Gray
                        Pen1.DashStyle = Drawing2D.DashStyle.Dot
                        e.Graphics.DrawLine(Pen1, x, y, Ln_RightMargin, y)
                    End If
                    ' This repeats the header's column split at the new y, so the rows line up
                    ' with the header.
                    If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                        R_Item_Decription = New Rectangle(x, y, Ln_RightMargin * 0.43, H)
                        R_Item_MRP = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, R_Item_Decription.Top, Ln_RightMargin * 0.14, H)
                        R_Item_Rate = New Rectangle(R_Item_MRP.Left + R_Item_MRP.Width, R_Item_MRP.Top, Ln_RightMargin * 0.14, H)
                        R_Item_Qty = New Rectangle(R_Item_Rate.Left + R_Item_Rate.Width, R_Item_Rate.Top, Ln_RightMargin * 0.12, H)
                        R_Item_Amt = New Rectangle(R_Item_Qty.Left + R_Item_Qty.Width, R_Item_Qty.Top, Ln_RightMargin * 0.17, H)

                    ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                        R_Item_Decription = New Rectangle(x, y, Ln_RightMargin * 0.6, H)
                        R_Item_Qty = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, R_Item_Decription.Top, Ln_RightMargin * 0.2, H)
                        R_Item_Amt = New Rectangle(R_Item_Qty.Left + R_Item_Qty.Width, R_Item_Qty.Top, Ln_RightMargin * 0.2, H)
                    ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                        R_Item_Decription = New Rectangle(x, y, Ln_RightMargin * 0.5, H)
                        R_Item_MRP = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, R_Item_Decription.Top, Ln_RightMargin * 0.17, H)
                        R_Item_Qty = New Rectangle(R_Item_MRP.Left + R_Item_MRP.Width, R_Item_MRP.Top, Ln_RightMargin * 0.13, H)
                        R_Item_Amt = New Rectangle(R_Item_Qty.Left + R_Item_Qty.Width, R_Item_Qty.Top, Ln_RightMargin * 0.2, H)
                    Else
                        R_Item_Decription = New Rectangle(x, y, Ln_RightMargin * 0.5, H)
                        R_Item_Rate = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, R_Item_Decription.Top, Ln_RightMargin * 0.17, H)
                        R_Item_Qty = New Rectangle(R_Item_Rate.Left + R_Item_Rate.Width, R_Item_Rate.Top, Ln_RightMargin * 0.13, H)
                        R_Item_Amt = New Rectangle(R_Item_Qty.Left + R_Item_Qty.Width, R_Item_Qty.Top, Ln_RightMargin * 0.2, H)
                    End If

                    ' The overrides are applied after the computed layout on every grid line. A
                    ' configured column replaces the computed one at the current y, and the other
                    ' columns keep their fractional positions.
                    With Sales_Print_Ini
                        If Val(.Print_Item_Desc(.Print)) = 1 Then
                            ' When the description override is on, its configured Height, not H,
                            ' sets where the next line starts.
                            R_Item_Decription = New Rectangle(Val(.Print_Item_Desc(.Left)), y, Val(.Print_Item_Desc(.Width)), Val(.Print_Item_Desc(.Height)))
                            Pr_Item_Font_str = .Print_Item_Desc(.FontName)
                            If Pr_Item_Font_str = String.Empty Then Pr_Item_Font_str = Pr_FontName
                            ' Val returns a Double, which is rounded to an Integer on assignment.
                            ' A configured size of 8.6 therefore gives 9.
                            Pr_Item_Font_Size = Val(.Print_Item_Desc(.FontSize))
                            ' A font size that is missing, zero or negative falls back to 8pt. Any
                            ' nonzero FontBold value gives bold.
                            If Not Pr_Item_Font_Size > 0 Then Pr_Item_Font_Size = 8
                            Pr_Item_Font_Bold = Val(.Print_Item_Desc(.FontBold)) <> 0
                            Pr_Font_Style = FontStyle.Regular
                            If Pr_Item_Font_Bold = True Then Pr_Font_Style = FontStyle.Bold
                            Pr_Item_Font_Decription = New Font(Pr_Item_Font_str, Pr_Item_Font_Size, Pr_Font_Style)
                        End If
                        ' An override's Height only affects the vertical centring of that column's
                        ' text. Where the next row starts is taken from the description rectangle
                        ' alone.
                        If Val(.Print_Item_Rate(.Print)) = 1 Then
                            R_Item_Rate = New Rectangle(Val(.Print_Item_Rate(.Left)), y, Val(.Print_Item_Rate(.Width)), Val(.Print_Item_Rate(.Height)))
                            Pr_Item_Font_str = .Print_Item_Rate(.FontName)
                            If Pr_Item_Font_str = String.Empty Then Pr_Item_Font_str = Pr_FontName
                            Pr_Item_Font_Size = Val(.Print_Item_Rate(.FontSize))
                            If Not Pr_Item_Font_Size > 0 Then Pr_Item_Font_Size = 8
                            Pr_Item_Font_Bold = Val(.Print_Item_Rate(.FontBold)) <> 0
                            Pr_Font_Style = FontStyle.Regular
                            If Pr_Item_Font_Bold = True Then Pr_Font_Style = FontStyle.Bold
                            Pr_Item_Font_Rate = New Font(Pr_Item_Font_str, Pr_Item_Font_Size, Pr_Font_Style)
                        End If

                        If Val(.Print_Item_MRP(.Print)) = 1 Then
                            R_Item_MRP = New Rectangle(Val(.Print_Item_MRP(.Left)), y, Val(.Print_Item_MRP(.Width)), Val(.Print_Item_MRP(.Height)))
                            Pr_Item_Font_str = .Print_Item_MRP(.FontName)
                            If Pr_Item_Font_str = String.Empty Then Pr_Item_Font_str = Pr_FontName
                            Pr_Item_Font_Size = Val(.Print_Item_MRP(.FontSize))
                            If Not Pr_Item_Font_Size > 0 Then Pr_Item_Font_Size = 8
                            Pr_Item_Font_Bold = Val(.Print_Item_MRP(.FontBold)) <> 0
                            Pr_Font_Style = FontStyle.Regular
                            If Pr_Item_Font_Bold = True Then Pr_Font_Style = FontStyle.Bold
                            Pr_Item_Font_MRP = New Font(Pr_Item_Font_str, Pr_Item_Font_Size, Pr_Font_Style)
                        End If

                        If Val(.Print_Item_Qty(.Print)) = 1 Then
                            R_Item_Qty = New Rectangle(Val(.Print_Item_Qty(.Left)), y, Val(.Print_Item_Qty(.Width)), Val(.Print_Item_Qty(.Height)))
                            Pr_Item_Font_str = .Print_Item_Qty(.FontName)
                            If Pr_Item_Font_str = String.Empty Then Pr_Item_Font_str = Pr_FontName
                            Pr_Item_Font_Size = Val(.Print_Item_Qty(.FontSize))
                            If Not Pr_Item_Font_Size > 0 Then Pr_Item_Font_Size = 8
                            Pr_Item_Font_Bold = Val(.Print_Item_Qty(.FontBold)) <> 0
                            Pr_Font_Style = FontStyle.Regular
                            If Pr_Item_Font_Bold = True Then Pr_Font_Style = FontStyle.Bold
                            Pr_Item_Font_Qty = New Font(Pr_Item_Font_str, Pr_Item_Font_Size, Pr_Font_Style)
                        End If

                        If Val(.Print_Item_Amt(.Print)) = 1 Then
                            R_Item_Amt = New Rectangle(Val(.Print_Item_Amt(.Left)), y, Val(.Print_Item_Amt(.Width)), Val(.Print_Item_Amt(.Height)))
                            Pr_Item_Font_str = .Print_Item_Amt(.FontName)
                            If Pr_Item_Font_str = String.Empty Then Pr_Item_Font_str = Pr_FontName
                            Pr_Item_Font_Size = Val(.Print_Item_Amt(.FontSize))
                            If Not Pr_Item_Font_Size > 0 Then Pr_Item_Font_Size = 8
                            Pr_Item_Font_Bold = Val(.Print_Item_Amt(.FontBold)) <> 0
                            Pr_Font_Style = FontStyle.Regular
                            If Pr_Item_Font_Bold = True Then Pr_Font_Style = FontStyle.Bold
                            Pr_Item_Font_Amt = New Font(Pr_Item_Font_str, Pr_Item_Font_Size, Pr_Font_Style)
                        End If

                    End With
                    '----------------------config end

                    If Pr_Bill_Qty > 0 Then

                        If Pr_Item_Lang_Name <> "" Then
                            ' Prop_Regional_Langauge is used as the font family name, and
                            ' Sales_Print_Ini.Language_Font_Size as its size. The style comes from
                            ' Pr_Font, which is regular here.
                            Draw_With_Temp_Font(e.Graphics, Pr_Item_Lang_Name, New System.Drawing.Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, Pr_Font.Style), Brushes.Black, R_Item_Decription, A1)
                        Else
                            ' Without a regional name, the upper-cased description is drawn in the
                            ' description font, whether that is the default or an override.
                            e.Graphics.DrawString(Item_Desc, Pr_Item_Font_Decription, Brushes.Black, R_Item_Decription, A1)
                        End If
                        ' Rate and MRP values print only when their flag is exactly 1, matching
                        ' the headings. With a flag of 2, the Else layout's rate rectangle stays
                        ' empty.
                        If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                            e.Graphics.DrawString(Format(Pr_Bill_Selling, Format_AmtWithPaise), Pr_Item_Font_Rate, Brushes.Black, R_Item_Rate, A2)
                        End If
                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                            e.Graphics.DrawString(Format(Pr_Bill_Mrp, Format_AmtWithPaise), Pr_Item_Font_MRP, Brushes.Black, R_Item_MRP, A2)
                        End If
                        ' Qty uses the per-item decimal format built above. The amount column
                        ' shows the line's Bill_Basic_Amt, not its net amount.
                        e.Graphics.DrawString(Pr_Bill_Qty_Format, Pr_Item_Font_Qty, Brushes.Black, R_Item_Qty, A2)
                        e.Graphics.DrawString(Format(Pr_Dtl_Basic_Amt, Format_AmtWithPaise), Pr_Item_Font_Amt, Brushes.Black, R_Item_Amt, A2)
                        '----------------------config end

                        Pr_Bill_Saved_Amt = Pr_Bill_Saved_Amt + ((Pr_Bill_Mrp - Pr_Bill_Selling) * Pr_Bill_Qty)

                    ElseIf Pr_Bill_Free_Qty > 0 And Pr_Bill_Qty = 0 Then
                        Pr_Bill_Qty_Format = Format(Pr_Bill_Free_Qty, IIf(Pr_Item_Decimal = 0, "#0", "#0." & New String("0", Pr_Item_Decimal)))
                        If Pr_Item_Lang_Name <> "" Then
                            ' Here the regional name is bold. The paid-qty branch uses Pr_Font's
                            ' regular style instead.
                            Draw_With_Temp_Font(e.Graphics, Pr_Item_Lang_Name, New System.Drawing.Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontStyle.Bold), Brushes.Black, R_Item_Decription, A1)
                        Else
                            Draw_With_Temp_Font(e.Graphics, Item_Desc, New Font(Pr_Item_Font_Decription.Name, Pr_Item_Font_Decription.Size, FontStyle.Bold), Brushes.Black, R_Item_Decription, A1)
                        End If
                        If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                            Draw_With_Temp_Font(e.Graphics, Format(Pr_Bill_Selling, Format_AmtWithPaise), New Font(Pr_Item_Font_Rate.Name, Pr_Item_Font_Rate.Size, FontStyle.Bold), Brushes.Black, R_Item_Rate, A2)
                        End If
                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                            Draw_With_Temp_Font(e.Graphics, Format(Pr_Bill_Mrp, Format_AmtWithPaise), New Font(Pr_Item_Font_MRP.Name, Pr_Item_Font_MRP.Size, FontStyle.Bold), Brushes.Black, R_Item_MRP, A2)
                        End If
                        Draw_With_Temp_Font(e.Graphics, Pr_Bill_Qty_Format, New Font(Pr_Item_Font_Qty.Name, Pr_Item_Font_Qty.Size, FontStyle.Bold), Brushes.Black, R_Item_Qty, A2)
                        Draw_With_Temp_Font(e.Graphics, "Free", New Font(Pr_Item_Font_Amt.Name, Pr_Item_Font_Amt.Size + 1, FontStyle.Bold), Brushes.Black, R_Item_Amt, A2)
                    End If

                    ' When a line has both paid and free qty, a 15-pixel "Free Qty" row is added
                    ' under it. Its description area runs up to the qty column.
                    If Pr_Bill_Free_Qty > 0 And Pr_Bill_Qty > 0 Then
                        Pr_Bill_Qty_Format = Format(Pr_Bill_Free_Qty, IIf(Pr_Item_Decimal = 0, "#0", "#0." & New String("0", Pr_Item_Decimal)))
                        y = R_Item_Decription.Top + R_Item_Decription.Height
                        ' From here the follow-up rows use a fixed height of 15 instead of H. Each
                        ' one starts below the previous description rectangle.
                        R_Item_Decription = New Rectangle(x, y, R_Item_Qty.Left, 15)
                        ' The rate, qty and amount rectangles keep their Left and Width and only
                        ' move to the new top with height 15. Follow-up rows therefore stay
                        ' aligned with the columns above them.
                        R_Item_Rate = New Rectangle(R_Item_Rate.Left, R_Item_Decription.Top, R_Item_Rate.Width, 15)
                        R_Item_Qty = New Rectangle(R_Item_Qty.Left, R_Item_Rate.Top, R_Item_Qty.Width, 15)
                        R_Item_Amt = New Rectangle(R_Item_Amt.Left, R_Item_Qty.Top, R_Item_Amt.Width, 15)

                        Col_Str = "Free Qty"
                        ' The Free Qty label and value are bold and one point larger than the
                        ' column fonts, the same treatment the Delivered row gets.
                        Draw_With_Temp_Font(e.Graphics, Col_Str, New Font(Pr_Item_Font_Decription.Name, Pr_Item_Font_Decription.Size + 1, FontStyle.Bold), Brushes.Black, R_Item_Decription, A1)
                        Draw_With_Temp_Font(e.Graphics, Pr_Bill_Qty_Format, New Font(Pr_Item_Font_Qty.Name, Pr_Item_Font_Qty.Size + 1, FontStyle.Bold), Brushes.Black, R_Item_Qty, A2)
                    End If

                    ' An item discount row is added only when the line's discount amount is
                    ' nonzero and Print_ItemDiscount is on. Its label can carry the percentage.
                    If Pr_Dtl_Item_Disc_Amt <> 0 Then
                        If Sales_Print_Ini.Print_ItemDiscount = True Then
                            y = R_Item_Decription.Top + R_Item_Decription.Height
                            ' The discount label can stretch up to the amount column. With a width
                            ' of 280 and both price columns on, the amount column starts at 232,
                            ' so the label gets 232 pixels.
                            R_Item_Decription = New Rectangle(x, y, R_Item_Amt.Left, 15)
                            R_Item_Rate = New Rectangle(R_Item_Rate.Left, R_Item_Decription.Top, R_Item_Rate.Width, 15)
                            R_Item_Qty = New Rectangle(R_Item_Qty.Left, R_Item_Rate.Top, R_Item_Qty.Width, 15)
                            R_Item_Amt = New Rectangle(R_Item_Amt.Left, R_Item_Qty.Top, R_Item_Amt.Width, 15)
                            Col_Str = "Discount"
                            ' The percentage prints with two decimals, for example "Discount 10.00
                            ' %". A zero percentage prints just "Discount".
                            If Pr_Bill_Item_Disc_Perc <> 0 Then Col_Str = Col_Str & " " & Format(Pr_Bill_Item_Disc_Perc, "#0.00") & " %"
                            ' The label and amount use the description and amount column fonts,
                            ' not the bold fonts of the Free Qty row.
                            e.Graphics.DrawString(Col_Str, Pr_Item_Font_Decription, Brushes.Black, R_Item_Decription, A1)
                            e.Graphics.DrawString(Format(Pr_Dtl_Item_Disc_Amt, Format_AmtWithPaise), Pr_Item_Font_Amt, Brushes.Black, R_Item_Amt, A2)
                        End If
                        ' The item discount is added to the savings even when Print_ItemDiscount
                        ' hides its row.
                        Pr_Bill_Saved_Amt = Pr_Bill_Saved_Amt + Pr_Dtl_Item_Disc_Amt
                    End If
                    ' When both discounts exist, the offer discount row follows the item discount
                    ' row. Each follow-up row starts at the bottom of the one before it.
                    If Pr_Dtl_Item_Disc2_Amt <> 0 Then
                        If Sales_Print_Ini.Print_ItemDiscount = True Then
                            y = R_Item_Decription.Top + R_Item_Decription.Height
                            R_Item_Decription = New Rectangle(x, y, R_Item_Amt.Left, 15)
                            R_Item_Rate = New Rectangle(R_Item_Rate.Left, R_Item_Decription.Top, R_Item_Rate.Width, 15)
                            R_Item_Qty = New Rectangle(R_Item_Qty.Left, R_Item_Rate.Top, R_Item_Qty.Width, 15)
                            R_Item_Amt = New Rectangle(R_Item_Amt.Left, R_Item_Qty.Top, R_Item_Amt.Width, 15)
                            Col_Str = "Offer Dis"
                            e.Graphics.DrawString(Col_Str, Pr_Item_Font_Decription, Brushes.Black, R_Item_Decription, A1)
                            e.Graphics.DrawString(Format(Pr_Dtl_Item_Disc2_Amt, Format_AmtWithPaise), Pr_Item_Font_Amt, Brushes.Black, R_Item_Amt, A2)
                        End If
                        ' The offer discount also counts toward savings whether or not its row is
                        ' printed.
                        Pr_Bill_Saved_Amt = Pr_Bill_Saved_Amt + Pr_Dtl_Item_Disc2_Amt
                    End If
                    ' The exchange row always prints when the amount is nonzero, whatever
                    ' Print_ItemDiscount says. It is not added to the savings.
                    If Pr_Dtl_Exchange_amt <> 0 Then
                        y = R_Item_Decription.Top + R_Item_Decription.Height
                        R_Item_Decription = New Rectangle(x, y, R_Item_Amt.Left, 15)
                        R_Item_Rate = New Rectangle(R_Item_Rate.Left, R_Item_Decription.Top, R_Item_Rate.Width, 15)
                        R_Item_Qty = New Rectangle(R_Item_Qty.Left, R_Item_Rate.Top, R_Item_Qty.Width, 15)
                        R_Item_Amt = New Rectangle(R_Item_Amt.Left, R_Item_Qty.Top, R_Item_Amt.Width, 15)
                        Col_Str = "Exchange Dis"
                        e.Graphics.DrawString(Col_Str, Pr_Item_Font_Decription, Brushes.Black, R_Item_Decription, A1)
                        e.Graphics.DrawString(Format(Pr_Dtl_Exchange_amt, Format_AmtWithPaise), Pr_Item_Font_Amt, Brushes.Black, R_Item_Amt, A2)
                    End If
                    '--------------
                    If Sales_Print_Ini.Print_Delivery_Prefix <> "" And Val(Pr_Bill_Gram) > 0 Then
                        Pr_Bill_Qty_Format = Format(Pr_Bill_Gram, IIf(Pr_Item_Decimal = 0, "#0", "#0." & New String("0", Pr_Item_Decimal)))
                        ' The prefix and the formatted qty are joined by a space. For example,
                        ' prefix "Dlv" with 1.5 and 2 decimals prints "Dlv 1.50" in the qty
                        ' column.
                        Pr_Bill_Qty_Format = Sales_Print_Ini.Print_Delivery_Prefix & " " & Pr_Bill_Qty_Format

                        y = R_Item_Decription.Top + R_Item_Decription.Height
                        R_Item_Decription = New Rectangle(x, y, R_Item_Qty.Left, 15)
                        R_Item_Rate = New Rectangle(R_Item_Rate.Left, R_Item_Decription.Top, R_Item_Rate.Width, 15)
                        R_Item_Qty = New Rectangle(R_Item_Qty.Left, R_Item_Rate.Top, R_Item_Qty.Width, 15)
                        R_Item_Amt = New Rectangle(R_Item_Amt.Left, R_Item_Qty.Top, R_Item_Amt.Width, 15)
                        Col_Str = "Delivered"
                        Draw_With_Temp_Font(e.Graphics, Col_Str, New Font(Pr_Item_Font_Decription.Name, Pr_Item_Font_Decription.Size + 1, FontStyle.Bold), Brushes.Black, R_Item_Decription, A1)
                        Draw_With_Temp_Font(e.Graphics, Pr_Bill_Qty_Format, New Font(Pr_Item_Font_Qty.Name, Pr_Item_Font_Qty.Size + 1, FontStyle.Bold), Brushes.Black, R_Item_Qty, A2)
                        Pr_Bill_Gram = 0
                    End If

                    ' Without a delivery prefix, a positive delivered qty is not drawn in the
                    ' grid. It is saved instead for the Delivered Product List section, with the
                    ' line's name, selling rate and delivered qty.
                    If Val(Pr_Bill_Gram) > 0 Then
                        Pr_Bill_Qty_Format = Format(Val(Pr_Bill_Gram), IIf(Pr_Item_Decimal = 0, "#0", "#0." & New String("0", Pr_Item_Decimal)))
                        If P_Delivered_Str <> String.Empty Then P_Delivered_Str = P_Delivered_Str + vbCrLf
                        ' The stored row is "name(18)-+-rate(7)-+-qty(7)" and is split again on
                        ' "-+-" in the delivery section. A "-+-" inside the first 18 characters of
                        ' an item name would shift the fields there.
                        P_Delivered_Str = P_Delivered_Str + LSet(Mid(Item_Desc, 1, 18), 18) + "-+-" + Format(Pr_Bill_Selling, Format_AmtWithPaise).PadLeft(7) + "-+-" + RSet(Pr_Bill_Qty_Format, 7)
                    End If
                    '--------------
                    If Pr_Bill_Cust_Offer <> String.Empty Then
                        If Str_FM_Bottom <> String.Empty Then Str_FM_Bottom = Str_FM_Bottom + vbCrLf
                        ' The stored row is "serial-+-offer-+-qty". The serial is Col, the offer
                        ' is cut to 20 characters, and the row is split again on "-+-" when the
                        ' Customer Offers section is drawn. Field 0 is the serial, field 1 the
                        ' offer and field 2 the billed qty.
                        Str_FM_Bottom = Str_FM_Bottom + LSet(CStr(Col), 5) + "-+-" + Mid(Pr_Bill_Cust_Offer, 1, 20) + "-+-" + RSet(Format(Pr_Bill_Qty, IIf(Pr_Item_Decimal = 0, "#0", "#0." & New String("0", Pr_Item_Decimal))), 7)
                    End If
                    ' A line goes on the pass list when the item is flagged for reminder and its
                    ' billed qty is above the reminder qty. For example, a reminder qty of 2 with
                    ' 3 billed lists the line, while 2 billed does not.
                    If Val(Pr_Item_Is_Remind) > 0 And Val(Pr_Item_Remind_Qty) < Val(Pr_Bill_Qty) Then
                        Pr_Bill_Qty_Format = Format(Val(Pr_Bill_Qty), IIf(Pr_Item_Decimal = 0, "#0", "#0." & New String("0", Pr_Item_Decimal)))
                        If Str_Pass_Item <> String.Empty Then Str_Pass_Item = Str_Pass_Item + vbCrLf
                        ' A pass row stores name, qty and net amount in that order. The pass
                        ' section reads field 1 as qty and field 2 as the amount.
                        Str_Pass_Item = Str_Pass_Item + LSet(Mid(Item_Desc, 1, 18), 18) + "-+-" + RSet(Pr_Bill_Qty_Format, 7) + "-+-" + Format(Pr_Dtl_Net_Amt, Format_AmtWithPaise).PadLeft(7)
                        ' Pass_Amt keeps the running sum of the listed net amounts. For example,
                        ' 10 + 12.50 is stored as 22.50.
                        Pass_Amt = Val(Pass_Amt) + Val(Pr_Dtl_Net_Amt)
                    End If
                Else
                    ' Lines with no positive paid qty and no positive free qty, such as returns,
                    ' are not drawn in the grid. They are gathered into Str_FM_Top as
                    ' "name-+-rate-+-qty-+-amount" rows and printed after the grid.
                    Pr_Bill_Qty_Format = Format(Pr_Bill_Qty, IIf(Pr_Item_Decimal = 0, "#0", "#0." & New String("0", Pr_Item_Decimal)))
                    If Str_FM_Top <> String.Empty Then Str_FM_Top = Str_FM_Top + vbCrLf
                    Str_FM_Top = Str_FM_Top + LSet(Mid(Item_Desc, 1, 18), 18) _
                    + "-+-" + Format(Pr_Bill_Selling, Format_AmtWithPaise).PadLeft(7) _
                    + "-+-" + RSet(Pr_Bill_Qty_Format, 7) _
                    + "-+-" + Format(Pr_Dtl_Basic_Amt, Format_AmtWithPaise).PadLeft(8)
                    ' Discount rows reuse the four-field shape, with 0 for rate and qty, so the
                    ' same split works for them. Rows whose first field is "Discount" or "Off
                    ' Disc" take the discount layout later.
                    If Pr_Dtl_Item_Disc_Amt <> 0 Then Str_FM_Top = Str_FM_Top + vbCrLf + "Discount-+-0-+-0-+-" + Format(Pr_Dtl_Item_Disc_Amt, Format_AmtWithPaise).PadLeft(8)
                    ' An offer discount on a returned line adds a second extra row, labelled "Off
                    ' Disc", after any item discount row.
                    If Pr_Dtl_Item_Disc2_Amt <> 0 Then Str_FM_Top = Str_FM_Top + vbCrLf + "Off Disc-+-0-+-0-+-" + Format(Pr_Dtl_Item_Disc2_Amt, Format_AmtWithPaise).PadLeft(8)
                    ' Pr_Rtn_Amt sums the basic amounts of the lines that were not printed in the
                    ' grid. It is nonzero only when such lines exist, and it decides whether the
                    ' return section appears.
                    Pr_Rtn_Amt = Pr_Rtn_Amt + Pr_Dtl_Basic_Amt
                End If
                ' Pr_Total_Basic_Amt sums the basic amount of every line that is not voided,
                ' counting grid lines and returned lines alike.
                Pr_Total_Basic_Amt = Pr_Total_Basic_Amt + Pr_Dtl_Basic_Amt
                ' Pr_Bill_Item_Disc_Amt2 sums both per-line discounts over the same lines. The
                ' totals section prints the head-row discount fields, not this sum.
                Pr_Bill_Item_Disc_Amt2 = Pr_Bill_Item_Disc_Amt2 + Pr_Dtl_Item_Disc_Amt + Pr_Dtl_Item_Disc2_Amt
' Voided lines jump here, past the running totals, so Next moves straight on to the following
' line.
Loop_End:
            Next
            ' The grid frame's height runs from the bottom of the header to the bottom of the last
            ' amount cell. For example, a header ending at 120 and a last row from 160 to 175 give
            ' a height of 55. When no line is drawn in the grid, the height is 0.
            RH = New Rectangle(RH.Left, RH.Top, RH.Width, R_Item_Amt.Top + R_Item_Amt.Height - RH.Top)
            e.Graphics.DrawRectangle(Pens.Gray, RH)
            ' Without returns, the totals start 3 pixels under the frame. The return section
            ' replaces this with a 2-pixel gap.
            y = RH.Top + RH.Height + 3

            If Pr_Rtn_Amt <> 0 Then
                y = RH.Top + RH.Height + 2
                ' The Sales and Return rows split the width 67 and 33 percent. The label is
                ' right-aligned so it meets its amount.
                R_Item_Decription = New Rectangle(x, y, Ln_RightMargin * 0.67, H)
                R_Item_Amt = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, R_Item_Decription.Top, Ln_RightMargin * 0.33, H)
                Col_Str = "Sales : "
                e.Graphics.DrawString(Col_Str, Pr_Item_Font_Decription, Brushes.Black, R_Item_Decription, A2)
                ' The sales figure is the bill's basic amount minus the returned amount. For
                ' example, a basic amount of 500 with returns summing to -100 prints Sales 600.00.
                Col_Str = Format(Pr_Bill_Basic_Amt - Pr_Rtn_Amt, Format_AmtWithPaise)
                e.Graphics.DrawString(Col_Str, Pr_Item_Font_Amt, Brushes.Black, R_Item_Amt, A2)
                ' After the Sales row, y moves one H, and the loop adds another H before each row,
                ' so one blank row separates Sales from the first return row. For example, Sales
                ' at 200 with H 20 puts the first return row at 240.
                y = y + H
                Arr_Str = Split(Str_FM_Top, vbCrLf)
                For I As Integer = 0 To UBound(Arr_Str, 1)
                    y = y + H
                    Pr_Arr_Str = Split(Arr_Str(I), "-+-")
                    Item_Desc = Trim(Pr_Arr_Str(0))
                    ' Rate and amount come back as trimmed text and are converted to Double by the
                    ' assignment. They are then re-parsed with Val and formatted again when drawn.
                    Pr_Bill_Selling = Trim(Pr_Arr_Str(1))
                    Pr_Bill_Qty_Format = Trim(Pr_Arr_Str(2))
                    Pr_Dtl_Basic_Amt = Trim(Pr_Arr_Str(3))
                    ' Return rows always use the fixed 0.5, 0.17, 0.13 and 0.2 layout, whatever
                    ' the MRP and Rate flags or any column overrides say.
                    R_Item_Decription = New Rectangle(x, y, Ln_RightMargin * 0.5, H)
                    R_Item_Rate = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, R_Item_Decription.Top, Ln_RightMargin * 0.17, H)
                    R_Item_Qty = New Rectangle(R_Item_Rate.Left + R_Item_Rate.Width, R_Item_Rate.Top, Ln_RightMargin * 0.13, H)
                    R_Item_Amt = New Rectangle(R_Item_Qty.Left + R_Item_Qty.Width, R_Item_Qty.Top, Ln_RightMargin * 0.2, H)
                    ' The comparison with the two marker labels written in the loop ignores case.
                    ' A match draws just the label and the amount.
                    If Trim(Item_Desc).ToUpper <> Trim("Discount").ToUpper And Trim(Item_Desc).ToUpper <> Trim("Off Disc").ToUpper Then
                        e.Graphics.DrawString(Item_Desc, Pr_Item_Font_Decription, Brushes.Black, R_Item_Decription, A1)
                        e.Graphics.DrawString(Format((Val(Pr_Bill_Selling)), Format_AmtWithPaise), Pr_Item_Font_Rate, Brushes.Black, R_Item_Rate, A2)
                        e.Graphics.DrawString(Pr_Bill_Qty_Format, Pr_Item_Font_Qty, Brushes.Black, R_Item_Qty, A2)
                        e.Graphics.DrawString(Format((Val(Pr_Dtl_Basic_Amt)), Format_AmtWithPaise), Pr_Item_Font_Amt, Brushes.Black, R_Item_Amt, A2)
                    Else
                        Col_Str = Item_Desc
                        e.Graphics.DrawString(Col_Str, Pr_Item_Font_Decription, Brushes.Black, R_Item_Decription, A1)
                        e.Graphics.DrawString(Format((Val(Pr_Dtl_Basic_Amt)), Format_AmtWithPaise), Pr_Item_Font_Amt, Brushes.Black, R_Item_Amt, A2)
                    End If
                Next
                ' y moves to the row after the last return row, which is where the Return total
                ' prints. Without that total, the totals section starts there.
                y = y + H
                ' UBound > 0 means at least two rows were split out. A single return row with no
                ' discount row therefore prints no "Return :" total.
                If UBound(Arr_Str, 1) > 0 Then
                    R_Item_Decription = New Rectangle(x, y, Ln_RightMargin * 0.67, H)
                    R_Item_Amt = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, R_Item_Decription.Top, Ln_RightMargin * 0.33, H)
                    Col_Str = "Return : "
                    e.Graphics.DrawString(Col_Str, Pr_Item_Font_Decription, Brushes.Black, R_Item_Decription, A2)
                    ' The return total prints Pr_Rtn_Amt with its own sign, so returned lines with
                    ' negative basic amounts give a negative total.
                    Col_Str = Format(Pr_Rtn_Amt, Format_AmtWithPaise)
                    e.Graphics.DrawString(Col_Str, Pr_Item_Font_Amt, Brushes.Black, R_Item_Amt, A2)
                    y = y + H
                End If
            End If
            ' From here the totals rows use a height of 15.
            H = 15

            ' The E & O.E. line shares its row with the Total amount. The text is left-aligned
            ' across the full width, and the amount sits right-aligned in the amount column.
            R1 = New Rectangle(x, y, Ln_RightMargin, H)
            Pr_Report_Str = "E & O.E., #Incl Vat"
            If Prop_Print_Vat_Details = False Then Pr_Report_Str = "E & O.E."
            e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)

            ' The totals column follows the last R_Item_Amt, which is either the item grid or the
            ' return list layout. It is widened 5 pixels to the left, and each label takes the 100
            ' pixels before it.
            R_Item_Amt = New Rectangle(R_Item_Amt.Left - 5, y, R_Item_Amt.Width + 5, H)
            ' This total is the bill's basic amount. The net total printed in the box below comes
            ' from Bill_Net_Amt, and none of the rows between them are summed here.
            Pr_Report_Str = RSet(Format((Pr_Bill_Basic_Amt), Format_AmtWithPaise), 12)
            ' The total amount uses 8pt bold. The label goes back to regular, and the charge and
            ' discount rows that follow keep that regular font.
            Pr_Font = New Font(Pr_FontName, 8, FontStyle.Bold)
            e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Amt, A2)
            ' Each label box is 100 pixels wide and ends where the widened amount column starts.
            ' For example, an amount column at 232 that is widened to 227 puts the label from 127
            ' to 227.
            R1 = New Rectangle(R_Item_Amt.Left - 100, y, 100, H)
            Pr_Font = New Font(Pr_FontName, 8, FontStyle.Regular)
            Pr_Report_Str = "Total : "
            e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A2)

            ' Each charge or discount row moves y by one H (15) only when its amount is nonzero,
            ' so an absent row leaves no gap.
            If Val(Pr_Bill_Paym_SrvChrg_Amt) <> 0 Then
                y = y + H
                R_Item_Amt = New Rectangle(R_Item_Amt.Left, y, R_Item_Amt.Width, H)
                ' Charge and discount rows use "#####.00", so amounts under 1 lose their leading
                ' zero. For example, 0.5 prints as ".50". Each row appears only when its amount is
                ' nonzero.
                Pr_Report_Str = RSet(Format((Pr_Bill_Paym_SrvChrg_Amt), "#####.00"), 10)
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Amt, A2)
                R1 = New Rectangle(R_Item_Amt.Left - 100, y, 100, H)
                Pr_Report_Str = "(+) SrvChrg  :"
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A2)
            End If

            If Val(Pr_Bill_TCS_Amt) <> 0 Then
                y = y + H
                R_Item_Amt = New Rectangle(R_Item_Amt.Left, y, R_Item_Amt.Width, H)
                Pr_Report_Str = RSet(Format((Pr_Bill_TCS_Amt), "#####.00"), 10)
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Amt, A2)
                R1 = New Rectangle(R_Item_Amt.Left - 100, y, 100, H)
                Pr_Report_Str = "(+) TCS      :"
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A2)
            End If
            If Val(Pr_Bill_Packing_Amt) <> 0 Then
                y = y + H
                R_Item_Amt = New Rectangle(R_Item_Amt.Left, y, R_Item_Amt.Width, H)
                Pr_Report_Str = RSet(Format((Pr_Bill_Packing_Amt), "#####.00"), 10)
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Amt, A2)
                R1 = New Rectangle(R_Item_Amt.Left - 100, y, 100, H)
                Pr_Report_Str = "(+) Packing  :"
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A2)
            End If
            If Val(Pr_Bill_Freight_Amt) <> 0 Then
                y = y + H
                R_Item_Amt = New Rectangle(R_Item_Amt.Left, y, R_Item_Amt.Width, H)
                Pr_Report_Str = RSet(Format((Pr_Bill_Freight_Amt), "#####.00"), 10)
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Amt, A2)
                R1 = New Rectangle(R_Item_Amt.Left - 100, y, 100, H)
                Pr_Report_Str = "(+) Freight  :"
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A2)
            End If
            ' The item and offer discounts shown here come from the head row fields, not from the
            ' per-line sums built in the loop.
            If Val(Pr_Bill_Item_Disc_Amt) <> 0 Then
                y = y + H
                R_Item_Amt = New Rectangle(R_Item_Amt.Left, y, R_Item_Amt.Width, H)
                Pr_Report_Str = RSet(Format((Pr_Bill_Item_Disc_Amt), "#####.00"), 10)
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Amt, A2)
                R1 = New Rectangle(R_Item_Amt.Left - 100, y, 100, H)
                Pr_Report_Str = "(-) Item Dis :"
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A2)
            End If

            If Val(Pr_Bill_Item_Disc2_Amt) <> 0 Then
                y = y + H
                R_Item_Amt = New Rectangle(R_Item_Amt.Left, y, R_Item_Amt.Width, H)
                Pr_Report_Str = RSet(Format((Pr_Bill_Item_Disc2_Amt), "#####.00"), 10)
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Amt, A2)
                R1 = New Rectangle(R_Item_Amt.Left - 100, y, 100, H)
                Pr_Report_Str = "(-) I.Off Dis:"
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A2)
            End If


            If Val(Pr_Bill_Cash_Disc1_Amt) <> 0 Then
                y = y + H
                R_Item_Amt = New Rectangle(R_Item_Amt.Left, y, R_Item_Amt.Width, H)
                Pr_Report_Str = RSet(Format((Pr_Bill_Cash_Disc1_Amt), "#####.00"), 10)
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Amt, A2)
                R1 = New Rectangle(R_Item_Amt.Left - 100, y, 100, H)
                Pr_Report_Str = "(-) Cash Dis :"
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A2)
            End If
            If Val(Pr_Bill_Cash_Disc2_Amt) <> 0 Then
                y = y + H
                R_Item_Amt = New Rectangle(R_Item_Amt.Left, y, R_Item_Amt.Width, H)
                Pr_Report_Str = RSet(Format((Pr_Bill_Cash_Disc2_Amt), "#####.00"), 10)
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Amt, A2)
                R1 = New Rectangle(R_Item_Amt.Left - 100, y, 100, H)
                Pr_Report_Str = "(-) Offr Dis :"
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A2)
            End If
            If Val(Pr_Bill_Exchange_amt) <> 0 Then
                y = y + H
                R_Item_Amt = New Rectangle(R_Item_Amt.Left, y, R_Item_Amt.Width, H)
                Pr_Report_Str = RSet(Format((Pr_Bill_Exchange_amt), "#####.00"), 10)
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Amt, A2)
                R1 = New Rectangle(R_Item_Amt.Left - 100, y, 100, H)
                Pr_Report_Str = "(-) Exchange :"
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A2)
            End If
            If Val(Pr_Bill_Redeem_Dis_amt) <> 0 Then
                y = y + H
                R_Item_Amt = New Rectangle(R_Item_Amt.Left, y, R_Item_Amt.Width, H)
                Pr_Report_Str = RSet(Format((Pr_Bill_Redeem_Dis_amt), "#####.00"), 10)
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Amt, A2)
                R1 = New Rectangle(R_Item_Amt.Left - 100, y, 100, H)
                Pr_Report_Str = "(-) Loya Dis :"
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A2)
            End If

            ' A negative round-off prints with a minus sign in the same "#####.00" format. For
            ' example, -0.4 prints as "-.40".
            If Val(Pr_Bill_Round_Off_Amt) <> 0 Then
                y = y + H
                R_Item_Amt = New Rectangle(R_Item_Amt.Left, y, R_Item_Amt.Width, H)
                Pr_Report_Str = RSet(Format((Pr_Bill_Round_Off_Amt), "#####.00"), 10)
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Amt, A2)
                R1 = New Rectangle(R_Item_Amt.Left - 100, y, 100, H)
                Pr_Report_Str = "Round Off:"
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A2)
            End If

            ' The qty and item-count box appears only when the bill's total qty is nonzero.
            ' Print_Tot_Qty hides the qty text, but the box and the Items count still print.
            If Pr_Bill_Total_Qty <> 0 Then
                y = y + H
                ' The box is 40 percent wide and two rows tall (30 pixels). Qty sits on the top
                ' row and Items on the bottom row.
                R1 = New Rectangle(x, y, Ln_RightMargin * 0.4, H * 2)
                Pen1.Color = Color.Gray
                Pen1.DashStyle = Drawing2D.DashStyle.Solid
                e.Graphics.DrawRectangle(Pen1, R1)
                Pr_Bill_Qty_Format = Format(Pr_Bill_Total_Qty, IIf(Dc_Total_Qty_Decimal_Places = 0, "#0", "#0." & New String("0", Dc_Total_Qty_Decimal_Places)))
                Pr_Report_Str = "Qty : "
                ' Label cells take 60 percent of the box and value cells 40 percent. With a width
                ' of 280 the box is 112 wide, so labels get 67 pixels and values 45.
                R_Item_Decription = New Rectangle(x, y, Ln_RightMargin * 0.4 * 0.6, H)
                If Sales_Print_Ini.Print_Tot_Qty = True Then e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Decription, A1)
                Pr_Report_Str = Pr_Bill_Qty_Format
                R_Item_Decription = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, y, Ln_RightMargin * 0.4 * 0.4, H)
                ' Values in the box print in 10pt bold, and the labels go back to 8pt regular.
                Pr_Font = New Font(Pr_FontName, 10, FontStyle.Bold)
                If Sales_Print_Ini.Print_Tot_Qty = True Then e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Decription, A1)
                Pr_Report_Str = "Items : "
                R_Item_Decription = New Rectangle(x, R_Item_Decription.Top + R_Item_Decription.Height, Ln_RightMargin * 0.4 * 0.6, H)
                Pr_Font = New Font(Pr_FontName, 8, FontStyle.Regular)
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Decription, A1)
                ' Col, the count of lines that are not voided, becomes text through the
                ' assignment.
                Pr_Report_Str = Col
                R_Item_Decription = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, R_Item_Decription.Top, Ln_RightMargin * 0.4 * 0.4, H)
                Pr_Font = New Font(Pr_FontName, 10, FontStyle.Bold)
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Decription, A1)
            Else
                ' Without the qty box, y still moves one row. Either way the net total box sits
                ' one row below the last totals row.
                y = y + H
            End If

            ' The net total box takes the right 60 percent of the width, minus a 5-pixel gap, at
            ' the same y as the qty box, so the two sit side by side.
            R1 = New Rectangle(Ln_RightMargin - (Ln_RightMargin * 0.6) + 5, y, Ln_RightMargin * 0.6 - 5, H * 2)
            ' For example, with a width of 280 the net total box starts at 280 - 168 + 5 = 117 and
            ' is 163 wide. That leaves 5 pixels after the 112-wide qty box.
            Pen1.Color = Color.Gray
            Pen1.DashStyle = Drawing2D.DashStyle.Solid
            ' 12pt bold is the default net total font. A configured override below can replace it.
            Pr_Font = New Font(Pr_FontName, 12, FontStyle.Bold)
            With Sales_Print_Ini
                ' A configured net amount font replaces the 12pt bold default, and a size of zero
                ' or less falls back to 12.
                If Val(.Print_Bill_Net_Amt(.Print)) = 1 Then
                    Pr_Item_Font_str = .Print_Bill_Net_Amt(.FontName)
                    If Pr_Item_Font_str = String.Empty Then Pr_Item_Font_str = Pr_FontName
                    Pr_Item_Font_Size = Val(.Print_Bill_Net_Amt(.FontSize))
                    If Not Pr_Item_Font_Size > 0 Then Pr_Item_Font_Size = 12
                    Pr_Item_Font_Bold = Val(.Print_Bill_Net_Amt(.FontBold)) <> 0
                    Pr_Font_Style = FontStyle.Regular
                    If Pr_Item_Font_Bold = True Then Pr_Font_Style = FontStyle.Bold
                    Pr_Font = New Font(Pr_Item_Font_str, Pr_Item_Font_Size, Pr_Font_Style)
                End If
            End With

            e.Graphics.DrawRectangle(Pen1, R1)
            ' RSet pads the amount on the left to 12 characters, or keeps only its leftmost 12
            ' characters if it is longer. The whole text is then right-aligned in the box.
            Pr_Report_Str = "Total : " + RSet(Format(Pr_Bill_Net_Amt, Format_AmtWithPaise), 12)
            e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A2)

            ' The payment section and everything after it use rows of 20 until the footer
            ' messages.
            H = 20
            ' The payment section starts 5 pixels under the net total box, which is H * 2 = 30
            ' pixels tall.
            y = R1.Top + R1.Height + 5

            ' When tender details are off, the whole payment block is skipped, including the
            ' coupons and the tender and balance rows, and y stays just below the net total box.
            If Sales_Print_Ini.Print_Tender_Dtl = True Then
                R1 = New Rectangle(x, y, Ln_RightMargin, H)
                Pen1.Color = Color.LightGray
                e.Graphics.FillRectangle(Pen1.Brush, R1)
                Pen1.Color = Color.Gray
                e.Graphics.DrawRectangle(Pen1, R1)

                ' Payment rows, the coupon table and the tender and balance rows all use 10pt
                ' bold.
                Pr_Font = New Font(Pr_FontName, 10, FontStyle.Bold)
                e.Graphics.DrawString("Payment Details", Pr_Font, Brushes.Black, R1, A1)
                y = R1.Top + R1.Height

                ' One row is printed per payment. The tender description is looked up by tender
                ' code and padded or cut to 13 characters before the colon.
                For I_ct As Integer = 0 To Dv_Paym.Count - 1
                    ' Find searches Dv_Tender's Sort key with the payment's tender code passed as
                    ' text.
                    Pr_Item_Indx = Dv_Tender.Find((Dv_Paym(I_ct)("Bill_Paym_TenderCode").ToString))
                    R_Item_Decription = New Rectangle(x, y, Ln_RightMargin * 0.4, H)
                    Pr_Report_Str = LSet(Mid(Dv_Tender(Pr_Item_Indx)("Description").ToString, 1, 13), 13) + ":"
                    e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Decription, A1)

                    R_Item_Rate = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, R_Item_Decription.Top, Ln_RightMargin * 0.3, H)
                    ' RSet pads the amount to 10 characters, but it is drawn left-aligned, so the
                    ' padding alone places it inside the 30 percent box.
                    Pr_Report_Str = RSet(Format(Val(Dv_Paym(I_ct)("Bill_Paym_Amount").ToString), Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Rate, A1)

                    y = R_Item_Decription.Top + R_Item_Decription.Height
                Next
                If Dv_Coupon_Denom.Count > 0 Then
                    ' The coupon table uses 25, 15 and 30 percent of the width for denomination,
                    ' count and amount. Every cell in it is right-aligned.
                    R_Item_Decription = New Rectangle(x, y, Ln_RightMargin * 0.25, H)
                    Pr_Report_Str = "Denom"
                    e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Decription, A2)

                    R_Item_Rate = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, R_Item_Decription.Top, Ln_RightMargin * 0.15, H)
                    Pr_Report_Str = "Count"
                    e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Rate, A2)

                    R_Item_Amt = New Rectangle(R_Item_Rate.Left + R_Item_Rate.Width, R_Item_Rate.Top, Ln_RightMargin * 0.3, H)
                    Pr_Report_Str = "Amount"
                    e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Amt, A2)

                    y = R_Item_Decription.Top + R_Item_Decription.Height
                    For I_ct As Integer = 0 To Dv_Coupon_Denom.Count - 1
                        R_Item_Decription = New Rectangle(x, y, Ln_RightMargin * 0.25, H)
                        Pr_Report_Str = Format(Val(Dv_Coupon_Denom(I_ct)("Denom_Coupon_Rate") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Decription, A2)

                        R_Item_Rate = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, R_Item_Decription.Top, Ln_RightMargin * 0.15, H)
                        ' The count goes through Val and back into text through the assignment.
                        ' "3" stays "3", and an empty field prints 0.
                        Pr_Report_Str = Val(Dv_Coupon_Denom(I_ct)("Denom_Coupon_Count") & "")
                        e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Rate, A2)

                        R_Item_Amt = New Rectangle(R_Item_Rate.Left + R_Item_Rate.Width, R_Item_Rate.Top, Ln_RightMargin * 0.3, H)
                        ' The coupon amount is rate times count. For example, 100 × 3 prints
                        ' 300.00.
                        Pr_Report_Str = Format(Val(Dv_Coupon_Denom(I_ct)("Denom_Coupon_Rate") & "") * Val(Dv_Coupon_Denom(I_ct)("Denom_Coupon_Count") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Amt, A2)
                        y = R_Item_Decription.Top + R_Item_Decription.Height
                    Next
                End If
                ' The frame starts under the heading, but its height is measured from the
                ' heading's top, which makes it reach the bottom of the last row. For example, a
                ' heading at 500 with payment rows at 520 and 540 gives a frame from 520 to 560.
                RH = New Rectangle(R1.Left, R1.Top + R1.Height, Ln_RightMargin, R_Item_Decription.Top - R1.Top)
                e.Graphics.DrawRectangle(Pens.Gray, RH)
                ' The Tender and Balance rows appear only when cash was returned.
                If Val(Pr_Bill_Paym_Cash_Return) <> 0 Then
                    R1 = New Rectangle(x, y, Ln_RightMargin, H)
                    ' Tender and Balance values sit in the right 30 percent, with a 100-pixel
                    ' label to their left. With a width of 280 the value spans 196 to 280 and the
                    ' label 96 to 196.
                    R_Item_Decription = New Rectangle(Ln_RightMargin - (Ln_RightMargin * 0.3), y, Ln_RightMargin * 0.3, H)
                    Pr_Report_Str = RSet(Format(Pr_Bill_Paym_Cash_Tender, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Decription, A2)
                    R_Item_Rate = New Rectangle(R_Item_Decription.Left - 100, R_Item_Decription.Top, 100, H)
                    Pr_Report_Str = "Tender :"
                    e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Rate, A2)

                    y = y + H
                    R1 = New Rectangle(x, y, Ln_RightMargin, H)
                    R_Item_Decription = New Rectangle(Ln_RightMargin - (Ln_RightMargin * 0.3), y, Ln_RightMargin * 0.3, H)
                    Pr_Report_Str = RSet(Format(Pr_Bill_Paym_Cash_Return, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Decription, A2)
                    R_Item_Rate = New Rectangle(R_Item_Decription.Left - 100, R_Item_Decription.Top, 100, H)
                    Pr_Report_Str = "Balance :"
                    e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Rate, A2)
                    y = R_Item_Decription.Top + R_Item_Decription.Height
                End If

                ' The second frame runs from the bottom of the first frame down to y. Without the
                ' cash rows, y equals that bottom, so the frame has a height of 0.
                RH = New Rectangle(RH.Left, RH.Top + RH.Height, Ln_RightMargin, y - (RH.Top + RH.Height))
                e.Graphics.DrawRectangle(Pens.Gray, RH)
            End If

            ' The tax summary needs Prop_Print_Tax_Summary to be 1 and at least one row in
            ' Dv_TaxSum.
            If Prop_Print_Tax_Summary = 1 Then
                If Dv_TaxSum.Count > 0 Then
                    ' One empty row of H (20) separates the tax summary from the payment frames or
                    ' the net total box.
                    y = y + H
                    R1 = New Rectangle(x, y, Ln_RightMargin, H)
                    ' The three columns take 15, 27 and 17 percent of the width from the left
                    ' edge. Only the heading row is framed.
                    R_Item_Decription = New Rectangle(0, y, Ln_RightMargin * 0.15, H)
                    R_Item_Qty = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, y, Ln_RightMargin * 0.27, H)
                    R_Item_Rate = New Rectangle(R_Item_Qty.Left + R_Item_Qty.Width, y, Ln_RightMargin * 0.17, H)
                    Pr_Font = New Font(Pr_FontName, 8, FontStyle.Bold)
                    e.Graphics.DrawString("Tax%", Pr_Font, Brushes.Black, R_Item_Decription, A2)
                    e.Graphics.DrawString("Amt", Pr_Font, Brushes.Black, R_Item_Qty, A2)
                    e.Graphics.DrawString("Vat", Pr_Font, Brushes.Black, R_Item_Rate, A2)
                    e.Graphics.DrawRectangle(Pens.Gray, R1)
                    Pr_Font = New Font(Pr_FontName, 8, FontStyle.Bold)
                    y = y + H
                    For I_ct As Integer = 0 To Dv_TaxSum.Count - 1
                        R_Item_Decription = New Rectangle(0, y, Ln_RightMargin * 0.15, H)
                        R_Item_Qty = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, y, R1.Width * 0.27, H)
                        R_Item_Rate = New Rectangle(R_Item_Qty.Left + R_Item_Qty.Width, y, R1.Width * 0.17, H)
                        ' Dv_TaxSum fields are read with Val(field & ""), so an empty or DBNull
                        ' value prints as 0.00.
                        Pr_Report_Str = Format(Val((Dv_TaxSum(I_ct)("Bill_Vat_Perc") & "")), "#0.00")
                        e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Decription, A2)
                        ' The taxable amount is net minus TCS, packing, freight and VAT. For
                        ' example, a net of 1180 with VAT 180 and no other charges prints 1000.00.
                        Pr_Report_Str = Format(Val((Dv_TaxSum(I_ct)("Bill_Net_Amt") & "")) - Val(Dv_TaxSum(I_ct)("Bill_TCS_Amt") & "") - Val(Dv_TaxSum(I_ct)("Bill_Packing_Amt") & "") - Val(Dv_TaxSum(I_ct)("Bill_Freight_Amt") & "") - Val(Dv_TaxSum(I_ct)("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Qty, A2)
                        Pr_Report_Str = Format(Val(Dv_TaxSum(I_ct)("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Rate, A2)
                        y = y + H
                    Next
                End If
            End If


            ' A config value of 0 hides the savings line by zeroing the total. Only a positive
            ' total prints.
            If Val(Config_Var_Print_U_Have_Saved_Value) = 0 Then Pr_Bill_Saved_Amt = 0
            If Val(Pr_Bill_Saved_Amt) > 0 Then
                y = y + H
                Pr_Report_Str = "You have Saved "
                ' The label box is 40 percent wide and the amount box takes the rest. Both are
                ' framed, and the amount is in 12pt bold.
                R1 = New Rectangle(x, y, Ln_RightMargin * 0.4, H)
                Pr_Font = New Font(Pr_FontName, 10, FontStyle.Regular)
                e.Graphics.DrawRectangle(Pens.Gray, R1)
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)
                Pr_Report_Str = Format(Pr_Bill_Saved_Amt, Format_AmtWithPaise)
                R1 = New Rectangle(R1.Left + R1.Width, y, Ln_RightMargin - R1.Width, H)
                Pr_Font = New Font(Pr_FontName, 12, FontStyle.Bold)
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)
                e.Graphics.DrawRectangle(Pens.Gray, R1)
                y = y + H
            End If

            Pr_Font = New Font(Pr_FontName, 8, FontStyle.Regular)
            ' The customer block, including the outstanding, due and loyalty rows, appears only
            ' when Dv_Cust has a row.
            If Dv_Cust.Count > 0 Then
                ' The customer block starts one empty row below the last section.
                y = y + H
                Pr_Report_Str = ""
                ' Mid caps every customer field at Ln_RightMargin characters, a count taken from
                ' the pixel width. A shorter value prints in full.
                If Dv_Cust(0)("Cust_Id").ToString <> String.Empty Then
                    Pr_Report_Str = "Cust ID : " & Mid(Dv_Cust(0)("Cust_Id").ToString, 1, Ln_RightMargin)
                End If
                R1 = New Rectangle(x, y, Ln_RightMargin, H)
                ' The bold font set here is also used for the ship name and both mobile numbers.
                ' Addresses switch back to regular below.
                Pr_Font = New Font(Pr_FontName, 8, FontStyle.Bold)
                ' The ID row is drawn and takes its height even when Cust_Id is empty.
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)
                y = y + H
                ' The shipping address is used only when online and a shipping row exists.
                ' Otherwise the customer master fields print, each behind its own Sales_Print_Ini
                ' switch.
                If Mod_WebService.ChkOffline = False And Dv_Ship_Adress.Count > 0 Then
                    ' Each shipping field takes a row only when it is not empty. DBNull fields
                    ' read as empty through ToString.
                    If Dv_Ship_Adress(0)("CustShip_Name").ToString <> String.Empty Then
                        Pr_Report_Str = Mid(Dv_Ship_Adress(0)("CustShip_Name").ToString, 1, Ln_RightMargin)
                        R1 = New Rectangle(x, y, Ln_RightMargin, H)
                        e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)
                        y = y + H
                    End If

                    ' The shipping mobile follows the same Print_Cust_Phone switch as the customer
                    ' mobile. The shipping address lines have no switches of their own.
                    If Sales_Print_Ini.Print_Cust_Phone = True Then
                        If Dv_Ship_Adress(0)("CustShip_Mobile").ToString <> String.Empty Then
                            Pr_Report_Str = Mid(Dv_Ship_Adress(0)("CustShip_Mobile").ToString, 1, Ln_RightMargin)
                            R1 = New Rectangle(x, y, Ln_RightMargin, H)
                            e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)
                            y = y + H
                        End If
                    End If

                    Pr_Font = New Font(Pr_FontName, 8, FontStyle.Regular)
                    If Dv_Ship_Adress(0)("CustShip_Address_1").ToString <> String.Empty Then
                        Pr_Report_Str = Mid(Dv_Ship_Adress(0)("CustShip_Address_1").ToString, 1, Ln_RightMargin)
                        R1 = New Rectangle(x, y, Ln_RightMargin, H)
                        e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)
                        y = y + H
                    End If
                    If Dv_Ship_Adress(0)("CustShip_Address_2").ToString <> String.Empty Then
                        Pr_Report_Str = Mid(Dv_Ship_Adress(0)("CustShip_Address_2").ToString, 1, Ln_RightMargin)
                        R1 = New Rectangle(x, y, Ln_RightMargin, H)
                        e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)
                        y = y + H
                    End If
                    If Dv_Ship_Adress(0)("CustShip_Address_3").ToString <> String.Empty Then
                        Pr_Report_Str = Mid(Dv_Ship_Adress(0)("CustShip_Address_3").ToString, 1, Ln_RightMargin)
                        R1 = New Rectangle(x, y, Ln_RightMargin, H)
                        e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)
                        y = y + H
                    End If
                    If Dv_Ship_Adress(0)("CustShip_Place").ToString <> String.Empty Then
                        Pr_Report_Str = Mid(Dv_Ship_Adress(0)("CustShip_Place").ToString, 1, Ln_RightMargin)
                        R1 = New Rectangle(x, y, Ln_RightMargin, H)
                        e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)
                        y = y + H
                    End If

                    If Dv_Ship_Adress(0)("CustShip_City").ToString <> String.Empty Then
                        Pr_Report_Str = Mid(Dv_Ship_Adress(0)("CustShip_City").ToString, 1, Ln_RightMargin)
                        R1 = New Rectangle(x, y, Ln_RightMargin, H)
                        e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)
                        y = y + H
                    End If

                    If Dv_Ship_Adress(0)("CustShip_LandMark").ToString <> String.Empty Then
                        Pr_Report_Str = Mid(Dv_Ship_Adress(0)("CustShip_LandMark").ToString, 1, Ln_RightMargin)
                        R1 = New Rectangle(x, y, Ln_RightMargin, H)
                        e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)
                        y = y + H
                    End If
                Else
                    ' The customer name uses the bold font set for the ID row.
                    If Dv_Cust(0)("Cust_Name").ToString <> String.Empty Then
                        Pr_Report_Str = Mid(Dv_Cust(0)("Cust_Name").ToString, 1, Ln_RightMargin)
                        R1 = New Rectangle(x, y, Ln_RightMargin, H)
                        e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)
                        y = y + H
                    End If

                    Pr_Font = New Font(Pr_FontName, 8, FontStyle.Regular)
                    If Sales_Print_Ini.Print_Cust_Address1 = True Then

                        If Dv_Cust(0)("Cust_Address_1").ToString <> String.Empty Then
                            Pr_Report_Str = Mid(Dv_Cust(0)("Cust_Address_1").ToString, 1, Ln_RightMargin)
                            R1 = New Rectangle(x, y, Ln_RightMargin, H)
                            e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)
                            y = y + H
                        End If

                    End If
                    If Sales_Print_Ini.Print_Cust_Address2 = True Then
                        If Dv_Cust(0)("Cust_Address_2").ToString <> String.Empty Then
                            Pr_Report_Str = Mid(Dv_Cust(0)("Cust_Address_2").ToString, 1, Ln_RightMargin)
                            R1 = New Rectangle(x, y, Ln_RightMargin, H)
                            e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)
                            y = y + H
                        End If
                    End If

                    ' Print_Cust_PlaceCity controls both Cust_Address_3 and Cust_Place.
                    If Sales_Print_Ini.Print_Cust_PlaceCity = True Then
                        If Dv_Cust(0)("Cust_Address_3").ToString <> String.Empty Then
                            Pr_Report_Str = Mid(Dv_Cust(0)("Cust_Address_3").ToString, 1, Ln_RightMargin)
                            R1 = New Rectangle(x, y, Ln_RightMargin, H)
                            e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)
                            y = y + H
                        End If
                        If Dv_Cust(0)("Cust_Place").ToString <> String.Empty Then
                            Pr_Report_Str = Mid(Dv_Cust(0)("Cust_Place").ToString, 1, Ln_RightMargin)
                            R1 = New Rectangle(x, y, Ln_RightMargin, H)
                            e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)
                            y = y + H
                        End If
                    End If

                    ' In this branch the mobile number comes after the addresses and is drawn in
                    ' the regular font set above.
                    If Sales_Print_Ini.Print_Cust_Phone = True Then
                        If Dv_Cust(0)("Cust_Mobile").ToString <> String.Empty Then
                            Pr_Report_Str = Mid(Dv_Cust(0)("Cust_Mobile").ToString, 1, Ln_RightMargin)
                            R1 = New Rectangle(x, y, Ln_RightMargin, H)
                            e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)
                            y = y + H
                        End If
                    End If
                End If

                ' Outstanding and due amounts each need their flag set, a row present and a
                ' nonzero amount.
                If Prop_Pending_Outstanding And Dv_CustOut_Pend.Count > 0 Then
                    ' Outstanding and due amounts print in a 10pt bold font created just for that
                    ' row, and Pr_Font is left unchanged.
                    If Val(Dv_CustOut_Pend(0)("out_Amt").ToString & "") <> 0 Then
                        Pr_Report_Str = "Outstanding : " & Format(Val(Dv_CustOut_Pend(0)("out_Amt").ToString & ""), Format_AmtWithPaise)
                        R1 = New Rectangle(x, y, Ln_RightMargin, H)
                        e.Graphics.DrawString(Pr_Report_Str, New Font(Pr_FontName, 10, FontStyle.Bold), Brushes.Black, R1, A1)
                        y = y + H
                    End If
                End If
                If Prop_Pending_Due And Dv_CustDue_Pend.Count > 0 Then
                    If Val(Dv_CustDue_Pend(0)("due_Amt").ToString & "") <> 0 Then
                        Pr_Report_Str = "Due Pending : " & Format(Val(Dv_CustDue_Pend(0)("due_Amt").ToString & ""), Format_AmtWithPaise)
                        R1 = New Rectangle(x, y, Ln_RightMargin, H)
                        e.Graphics.DrawString(Pr_Report_Str, New Font(Pr_FontName, 10, FontStyle.Bold), Brushes.Black, R1, A1)
                        y = y + H
                    End If
                End If

                ' Loyalty needs the config value 1 and a row in either loyalty view. A missing
                ' view just leaves its cells blank.
                If Val(Config_Var_Print_Loyalty_Value) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then

                    R1 = New Rectangle(x, y, Ln_RightMargin, H)
                    Pen1.Color = Color.LightGray
                    e.Graphics.FillRectangle(Pen1.Brush, R1)
                    ' The light fill covers only the heading row, while the border spans both
                    ' rows.
                    R1 = New Rectangle(x, y, Ln_RightMargin, H * 2)
                    Pen1.Color = Color.Gray
                    e.Graphics.DrawRectangle(Pen1, R1)
                    ' With the opening switch on, the heading row holds three framed cells: Points
                    ' Opening at 40 percent, and Earned and Closing at 30 percent each. Otherwise
                    ' a single 40 percent cell reads Total Points.
                    R_Item_Decription = New Rectangle(x, y, Ln_RightMargin * 0.4, H)
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        Pr_Report_Str = "Points Opening"
                        Pen1.Color = Color.Gray
                        e.Graphics.DrawRectangle(Pen1, R_Item_Decription)
                        e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Decription, A3)
                        R_Item_Rate = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, R_Item_Decription.Top, Ln_RightMargin * 0.3, H)
                        Pr_Report_Str = "Earned"
                        Pen1.Color = Color.Gray
                        e.Graphics.DrawRectangle(Pen1, R_Item_Rate)
                        e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Rate, A3)
                        R_Item_Qty = New Rectangle(R_Item_Rate.Left + R_Item_Rate.Width, R_Item_Rate.Top, Ln_RightMargin * 0.3, H)
                        Pr_Report_Str = "Closing"

                    Else
                        ' In this layout R_Item_Decription still marks the heading row, so y can
                        ' move below it, but only the Total Points cell is drawn.
                        R_Item_Qty = New Rectangle(x, y, Ln_RightMargin * 0.4, H)
                        Pr_Report_Str = "Total Points"
                    End If
                    Pen1.Color = Color.Gray
                    e.Graphics.DrawRectangle(Pen1, R_Item_Qty)
                    e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Qty, A3)

                    ' The value row sits directly below the headings. Its y comes from the first
                    ' heading cell, which is set in both layouts.
                    y = R_Item_Decription.Top + R_Item_Decription.Height
                    R_Item_Decription = New Rectangle(x, y, Ln_RightMargin * 0.4, H)
                    ' Point values print in 10pt bold, and the font goes back to 8pt regular
                    ' afterward.
                    Pr_Font = New Font(Pr_FontName, 10, FontStyle.Bold)
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        Pr_Report_Str = String.Empty
                        ' The opening balance is the head's points minus the points in the detail
                        ' row. For example, a closing of 150 with 20 earned shows an opening of
                        ' 130. If the head's points are 0, nothing is subtracted.
                        If Dv_Loyprg_Head.Count > 0 Then Pr_Report_Str = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                        If Dv_Loyprg_Dtl.Count > 0 And Val(Pr_Report_Str) <> 0 Then
                            Pr_Report_Str = Val(Pr_Report_Str) - Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                        End If
                        ' Zero point values print blank rather than "0".
                        If Val(Pr_Report_Str) = 0 Then Pr_Report_Str = String.Empty
                        Pen1.Color = Color.Gray
                        e.Graphics.DrawRectangle(Pen1, R_Item_Decription)
                        e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Decription, A3)

                        R_Item_Rate = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, R_Item_Decription.Top, Ln_RightMargin * 0.3, H)
                        Pr_Report_Str = String.Empty
                        ' Earned points are the detail row's points. The cell is blank when there
                        ' is no detail row or the value is 0.
                        If Dv_Loyprg_Dtl.Count > 0 Then Pr_Report_Str = Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                        If Val(Pr_Report_Str) = 0 Then Pr_Report_Str = String.Empty
                        Pen1.Color = Color.Gray
                        e.Graphics.DrawRectangle(Pen1, R_Item_Rate)
                        e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Rate, A3)

                        R_Item_Qty = New Rectangle(R_Item_Rate.Left + R_Item_Rate.Width, R_Item_Rate.Top, Ln_RightMargin * 0.3, H)
                    Else
                        ' In the single-cell layout the value cell sits under the Total Points
                        ' heading and has the same size.
                        R_Item_Qty = New Rectangle(x, y, Ln_RightMargin * 0.4, H)
                    End If

                    Pr_Report_Str = String.Empty
                    ' Closing, or total, points always come from the head row.
                    If Dv_Loyprg_Head.Count > 0 Then Pr_Report_Str = Val(Dv_Loyprg_Head(0)("loyprg_points"))

                    If Val(Pr_Report_Str) = 0 Then Pr_Report_Str = String.Empty
                    Pen1.Color = Color.Gray
                    e.Graphics.DrawRectangle(Pen1, R_Item_Qty)
                    e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Qty, A3)

                    Pr_Font = New Font(Pr_FontName, 8, FontStyle.Regular)
                    y = R_Item_Decription.Top + R_Item_Decription.Height
                End If

            End If

            ' The salesman section appears only when at least one ID was collected in the item
            ' loop.
            If SalesMan_Codes <> String.Empty Then

                ' The salesman, offers, delivery, note and pass sections each begin 10 pixels
                ' below the previous content.
                y = y + 10
                R1 = New Rectangle(x, y, Ln_RightMargin, H)
                Pen1.Color = Color.LightGray
                e.Graphics.FillRectangle(Pen1.Brush, R1)

                Pen1.Color = Color.Gray
                e.Graphics.DrawRectangle(Pen1, R1)
                R_Item_Decription = New Rectangle(x, y, Ln_RightMargin, H)
                Pr_Font = New Font(Pr_FontName, 10, FontStyle.Bold)
                Pr_Report_Str = "Sales Man Details"
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Decription, A1)
                Pr_Font = New Font(Pr_FontName, 8, FontStyle.Regular)

                ' Splitting on vbCrLf gives one printed row for each wrapped line of IDs. Trim
                ' removes spaces but keeps a leading comma.
                Arr_Str = Split(SalesMan_Codes, vbCrLf)
                For I As Integer = 0 To UBound(Arr_Str, 1)
                    y = y + H
                    ' Each line holds the comma-joined salesman IDs that were gathered during the
                    ' item loop.
                    Pr_Report_Str = Trim(Arr_Str(I))
                    R_Item_Decription = New Rectangle(x, y, Ln_RightMargin, H)
                    e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Decription, A1)
                Next

                ' The frame is extended from the heading row down to the last ID row.
                R1 = New Rectangle(x, R1.Top, Ln_RightMargin, R_Item_Decription.Top + R_Item_Decription.Height - R1.Top)
                e.Graphics.DrawRectangle(Pen1, R1)
                y = R1.Top + R1.Height
            End If

            ' The Customer Offers section prints the offer rows gathered from grid lines, under a
            ' framed title row and a shaded column header.
            If Str_FM_Bottom <> String.Empty Then

                y = y + 10
                R1 = New Rectangle(x, y, Ln_RightMargin, H)
                Pen1.Color = Color.Gray
                e.Graphics.DrawRectangle(Pen1, R1)
                Pr_Font = New Font(Pr_FontName, 10, FontStyle.Bold)
                Pr_Report_Str = "Customer Offers"
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)
                y = R1.Top + R1.Height
                R1 = New Rectangle(x, y, Ln_RightMargin, H)
                Pen1.Color = Color.LightGray
                e.Graphics.FillRectangle(Pen1.Brush, R1)
                Pen1.Color = Color.Gray
                e.Graphics.DrawRectangle(Pen1, R1)
                R_Item_Decription = New Rectangle(x, y, 40, H)
                ' The serial column is a fixed 40 pixels. The offer text takes 70 percent of the
                ' remaining width.
                R_Item_Qty = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, R_Item_Decription.Top, (Ln_RightMargin - 40) * 0.7, H)
                ' The BillQty column takes what is left. With a width of 280, the serial column is
                ' 40 wide, the offer 168 and the qty 72.
                R_Item_Rate = New Rectangle(R_Item_Qty.Left + R_Item_Qty.Width, R_Item_Qty.Top, Ln_RightMargin - R_Item_Decription.Width - R_Item_Qty.Width, H)
                Pr_Report_Str = "Sno."
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Decription, A1)
                Pr_Report_Str = "Customer Offer List"
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Qty, A1)
                Pr_Report_Str = "BillQty"
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Rate, A1)
                Pr_Font = New Font(Pr_FontName, 8, FontStyle.Regular)

                Arr_Str = Split(Str_FM_Bottom, vbCrLf)
                For I As Integer = 0 To UBound(Arr_Str, 1)
                    y = y + H
                    Pr_Arr_Str = Split(Arr_Str(I), "-+-")
                    ' The fields land in reused variables: the serial goes into Item_Desc, the
                    ' offer into Pr_Bill_Qty_Format and the qty into Pr_Report_Str.
                    Item_Desc = Trim(Pr_Arr_Str(0))
                    Pr_Bill_Qty_Format = Trim(Pr_Arr_Str(1))
                    Pr_Report_Str = Trim(Pr_Arr_Str(2))
                    R_Item_Decription = New Rectangle(x, y, 40, H)
                    R_Item_Qty = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, R_Item_Decription.Top, (Ln_RightMargin - 40) * 0.7, H)
                    R_Item_Rate = New Rectangle(R_Item_Qty.Left + R_Item_Qty.Width, R_Item_Qty.Top, Ln_RightMargin - R_Item_Decription.Width - R_Item_Qty.Width, H)
                    e.Graphics.DrawString(Item_Desc, Pr_Font, Brushes.Black, R_Item_Decription, A1)
                    e.Graphics.DrawString(Pr_Bill_Qty_Format, Pr_Font, Brushes.Black, R_Item_Qty, A1)
                    e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Rate, A1)
                Next
                ' The frame runs from the column header down to the last offer row. The title row
                ' keeps its own frame.
                R1 = New Rectangle(x, R1.Top, Ln_RightMargin, R_Item_Qty.Top + R_Item_Qty.Height - R1.Top)
                e.Graphics.DrawRectangle(Pen1, R1)

                y = R1.Top + R1.Height
            End If

            ' A Dv_Deliv row must exist before the content test runs, because that test reads
            ' Dv_Deliv(0).
            If Dv_Deliv.Count > 0 Then

                ' The delivery section appears if any of its four parts has content: crates, a
                ' delivered list, a delivery boy, or remarks.
                If Dv_Crate.Count > 0 Or P_Delivered_Str <> String.Empty Or Val(Dv_Deliv(0)("Deliv_By").ToString) > 0 Or Dv_Deliv(0)("deliv_remarks").ToString <> String.Empty Then
                    y = y + 10
                    R1 = New Rectangle(x, y, Ln_RightMargin, H)
                    Pen1.Color = Color.Gray
                    e.Graphics.DrawRectangle(Pen1, R1)
                    Pr_Font = New Font(Pr_FontName, 10, FontStyle.Bold)
                    Pr_Report_Str = "Home Delivery Bill"
                    e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)
                    Pr_Font = New Font(Pr_FontName, 8, FontStyle.Regular)
                    y = R1.Top + R1.Height
                    If P_Delivered_Str <> String.Empty Then

                        R1 = New Rectangle(x, y, Ln_RightMargin, H)
                        Pen1.Color = Color.Gray
                        e.Graphics.DrawRectangle(Pen1, R1)
                        Pr_Font = New Font(Pr_FontName, 10, FontStyle.Bold)
                        Pr_Report_Str = "Delivered Product List"
                        e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)
                        y = R1.Top + R1.Height
                        R1 = New Rectangle(x, y, Ln_RightMargin, H)
                        Pen1.Color = Color.LightGray
                        e.Graphics.FillRectangle(Pen1.Brush, R1)
                        Pen1.Color = Color.Gray
                        e.Graphics.DrawRectangle(Pen1, R1)
                        ' The delivered list uses the first three columns of the 0.5, 0.17 and
                        ' 0.13 layout, and the right 20 percent stays empty.
                        R_Item_Decription = New Rectangle(x, y, Ln_RightMargin * 0.5, H)
                        R_Item_Rate = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, R_Item_Decription.Top, Ln_RightMargin * 0.17, H)
                        R_Item_Qty = New Rectangle(R_Item_Rate.Left + R_Item_Rate.Width, R_Item_Rate.Top, Ln_RightMargin * 0.13, H)

                        Pr_Report_Str = "Product"
                        e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Decription, A1)
                        Pr_Report_Str = "Rate"
                        e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Rate, A2)
                        Pr_Report_Str = "Qty"
                        e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Qty, A2)
                        Pr_Font = New Font(Pr_FontName, 8, FontStyle.Regular)

                        Arr_Str = Split(P_Delivered_Str, vbCrLf)
                        For I As Integer = 0 To UBound(Arr_Str, 1)
                            y = y + H
                            Pr_Arr_Str = Split(Arr_Str(I), "-+-")

                            Item_Desc = Trim(Pr_Arr_Str(0))
                            ' The rate comes back as text and is re-parsed with Val when drawn.
                            ' The qty text prints exactly as stored.
                            Pr_Bill_Selling = Trim(Pr_Arr_Str(1))
                            Pr_Bill_Qty_Format = Trim(Pr_Arr_Str(2))
                            R_Item_Decription = New Rectangle(x, y, Ln_RightMargin * 0.5, H)
                            R_Item_Rate = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, R_Item_Decription.Top, Ln_RightMargin * 0.17, H)
                            R_Item_Qty = New Rectangle(R_Item_Rate.Left + R_Item_Rate.Width, R_Item_Rate.Top, Ln_RightMargin * 0.13, H)

                            e.Graphics.DrawString(Item_Desc, Pr_Font, Brushes.Black, R_Item_Decription, A1)
                            e.Graphics.DrawString(Format(Val(Pr_Bill_Selling), Format_AmtWithPaise), Pr_Font, Brushes.Black, R_Item_Rate, A2)
                            e.Graphics.DrawString(Pr_Bill_Qty_Format, Pr_Font, Brushes.Black, R_Item_Qty, A2)
                        Next

                        ' The frame covers the column header and every delivered row. R1 then
                        ' marks where the delivery boy row, if any, begins.
                        R1 = New Rectangle(x, R1.Top, Ln_RightMargin, R_Item_Qty.Top + R_Item_Qty.Height - R1.Top)
                        e.Graphics.DrawRectangle(Pen1, R1)

                    End If
                    If Val(Dv_Deliv(0)("Deliv_By").ToString) > 0 Then
                        ' Each delivery row starts below R1, which is the last frame drawn: either
                        ' the section heading or the delivered list.
                        y = R1.Top + R1.Height
                        R1 = New Rectangle(x, y, Ln_RightMargin, H)
                        Pen1.Color = Color.Gray
                        e.Graphics.DrawRectangle(Pen1, R1)
                        ' Labels in the delivery rows get a fixed 78-pixel cell, and the value
                        ' takes the rest of the width.
                        R_Item_Decription = New Rectangle(x, y, 78, H)
                        R_Item_Rate = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, R_Item_Decription.Top, Ln_RightMargin - R_Item_Decription.Width, H)
                        ' The delivery boy's name is found through Deliv_By and padded or cut to
                        ' 20 characters by LSet.
                        Pr_Item_Indx = Dv_DelivBoy.Find(Val(Dv_Deliv(0)("Deliv_By").ToString))
                        Pr_Report_Str = "Deliv Boy"
                        Pr_Font = New Font(Pr_FontName, 10, FontStyle.Bold)
                        Pen1.Color = Color.Gray
                        e.Graphics.DrawRectangle(Pen1, R_Item_Decription)
                        e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Decription, A1)
                        Pr_Report_Str = LSet(Dv_DelivBoy(Pr_Item_Indx)("DelBoy_Name").ToString & "", 20)
                        Pr_Font = New Font(Pr_FontName, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Rate, A1)
                        Pr_Font = New Font(Pr_FontName, 8, FontStyle.Regular)
                    End If
                    ' Remarks start below R1, which by this point may be the heading, the
                    ' delivered list or the delivery boy row.
                    If Dv_Deliv(0)("deliv_remarks").ToString <> String.Empty Then
                        y = R1.Top + R1.Height
                        R1 = New Rectangle(x, y, Ln_RightMargin, H)
                        Pen1.Color = Color.Gray
                        e.Graphics.DrawRectangle(Pen1, R1)
                        R_Item_Decription = New Rectangle(x, y, 78, H)
                        R_Item_Rate = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, R_Item_Decription.Top, Ln_RightMargin - R_Item_Decription.Width, H)
                        Pr_Report_Str = "Deliv Rem"
                        Pr_Font = New Font(Pr_FontName, 10, FontStyle.Bold)
                        Pen1.Color = Color.Gray
                        e.Graphics.DrawRectangle(Pen1, R_Item_Decription)
                        e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Decription, A1)
                        ' LSet cuts the remarks to 20 characters. The same limit applies to the
                        ' note below, which prints at 16pt.
                        Pr_Report_Str = LSet(Dv_Deliv(0)("deliv_remarks").ToString, 20)
                        ' Remarks print in 12pt bold within a row of height H (20).
                        Pr_Font = New Font(Pr_FontName, 12, FontStyle.Bold)
                        e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Rate, A1)
                        Pr_Font = New Font(Pr_FontName, 8, FontStyle.Regular)
                    End If

                    ' The crate row is the last delivery row. It lists every crate ID found in
                    ' Dv_Crate.
                    If Dv_Crate.Count > 0 Then
                        y = R1.Top + R1.Height
                        R1 = New Rectangle(x, y, Ln_RightMargin, H)
                        Pen1.Color = Color.Gray
                        e.Graphics.DrawRectangle(Pen1, R1)
                        ' The crate label cell is 60 pixels wide, narrower than the 78 used by the
                        ' other delivery labels.
                        R_Item_Decription = New Rectangle(x, y, 60, H)
                        R_Item_Rate = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, R_Item_Decription.Top, Ln_RightMargin - R_Item_Decription.Width, H)
                        Pr_Report_Str = "Crate"
                        Pr_Font = New Font(Pr_FontName, 10, FontStyle.Bold)
                        Pen1.Color = Color.Gray
                        e.Graphics.DrawRectangle(Pen1, R_Item_Decription)
                        e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Decription, A1)
                        Pr_Report_Str = ""
                        For I As Integer = 0 To Dv_Crate.Count - 1
                            If Pr_Report_Str <> "" Then Pr_Report_Str = Pr_Report_Str & ","
                            ' Crate IDs are joined with commas on one line.
                            Pr_Report_Str = Pr_Report_Str & Dv_Crate(I)("Crate_Id")
                        Next
                        Pr_Font = New Font(Pr_FontName, 8, FontStyle.Bold)
                        ' The crate IDs are drawn with a 10pt bold font built from Pr_Font's
                        ' family name.
                        e.Graphics.DrawString(Pr_Report_Str, New Font(Pr_Font.Name, 10, FontStyle.Bold), Brushes.Black, R_Item_Rate, A1)
                        Pr_Font = New Font(Pr_FontName, 8, FontStyle.Regular)
                    End If
                    ' y is set to the bottom of the last delivery row drawn, and the note starts
                    ' 10 pixels below it.
                    y = R1.Top + R1.Height
                End If
            End If

            ' The note needs a Dv_Note row whose Bill_Note is not empty.
            If Dv_Note.Count > 0 Then
                If Dv_Note(0)("Bill_Note").ToString <> String.Empty Then
                    y = y + 10
                    ' The note box is two rows tall, which is 40 pixels at H 20, to hold the large
                    ' note text.
                    R1 = New Rectangle(x, y, Ln_RightMargin, H * 2)
                    Pen1.Color = Color.Gray
                    e.Graphics.DrawRectangle(Pen1, R1)
                    ' The label cell spans both rows of the note box, and the text beside it fills
                    ' the rest of the width.
                    R_Item_Decription = New Rectangle(x, y, 78, H * 2)
                    R_Item_Rate = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, R_Item_Decription.Top, Ln_RightMargin - R_Item_Decription.Width, H * 2)
                    Pr_Report_Str = "Note"
                    Pr_Font = New Font(Pr_FontName, 10, FontStyle.Bold)
                    Pen1.Color = Color.Gray
                    e.Graphics.DrawRectangle(Pen1, R_Item_Decription)
                    e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Decription, A1)
                    Pr_Report_Str = LSet(Dv_Note(0)("Bill_Note").ToString, 20)
                    Pr_Font = New Font(Pr_FontName, 16, FontStyle.Bold)
                    e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Rate, A1)
                    Pr_Font = New Font(Pr_FontName, 8, FontStyle.Regular)
                    y = R1.Top + R1.Height
                End If
            End If

            ' The pass list prints the lines collected for reminder, followed by a framed total
            ' row.
            If Str_Pass_Item <> String.Empty Then

                y = y + 10
                R1 = New Rectangle(x, y, Ln_RightMargin, H)
                Pen1.Color = Color.Gray
                e.Graphics.DrawRectangle(Pen1, R1)
                Pr_Font = New Font(Pr_FontName, 10, FontStyle.Bold)
                Pr_Report_Str = "Pass Item List"
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A1)
                y = R1.Top + R1.Height
                R1 = New Rectangle(x, y, Ln_RightMargin, H)
                Pen1.Color = Color.LightGray
                e.Graphics.FillRectangle(Pen1.Brush, R1)
                Pen1.Color = Color.Gray
                e.Graphics.DrawRectangle(Pen1, R1)
                ' Product, qty and amount take 50, 13 and 20 percent. The right 17 percent of the
                ' width stays empty.
                R_Item_Decription = New Rectangle(x, y, Ln_RightMargin * 0.5, H)
                R_Item_Qty = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, R_Item_Decription.Top, Ln_RightMargin * 0.13, H)
                R_Item_Amt = New Rectangle(R_Item_Qty.Left + R_Item_Qty.Width, R_Item_Qty.Top, Ln_RightMargin * 0.2, H)
                Pr_Report_Str = "Product"
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Decription, A1)
                Pr_Report_Str = "Qty"
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Qty, A2)
                Pr_Report_Str = "Amt"
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Amt, A2)
                Pr_Font = New Font(Pr_FontName, 8, FontStyle.Regular)

                Arr_Str = Split(Str_Pass_Item, vbCrLf)
                For I As Integer = 0 To UBound(Arr_Str, 1)
                    y = y + H
                    Pr_Arr_Str = Split(Arr_Str(I), "-+-")
                    Item_Desc = Trim(Pr_Arr_Str(0))
                    Pr_Bill_Qty_Format = Trim(Pr_Arr_Str(1))
                    ' Field 2 of a pass row is the line's net amount, held here in
                    ' Pr_Bill_Selling.
                    Pr_Bill_Selling = Trim(Pr_Arr_Str(2))
                    R_Item_Decription = New Rectangle(x, y, Ln_RightMargin * 0.5, H)
                    R_Item_Qty = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, R_Item_Decription.Top, Ln_RightMargin * 0.13, H)
                    R_Item_Amt = New Rectangle(R_Item_Qty.Left + R_Item_Qty.Width, R_Item_Qty.Top, Ln_RightMargin * 0.2, H)
                    e.Graphics.DrawString(Item_Desc, Pr_Font, Brushes.Black, R_Item_Decription, A1)
                    e.Graphics.DrawString(Format(Val(Pr_Bill_Selling), Format_AmtWithPaise), Pr_Font, Brushes.Black, R_Item_Amt, A2)
                    e.Graphics.DrawString(Pr_Bill_Qty_Format, Pr_Font, Brushes.Black, R_Item_Qty, A2)
                Next

                ' The frame covers the column header and all the pass rows. The total row below
                ' gets its own frame.
                R1 = New Rectangle(x, R1.Top, Ln_RightMargin, R_Item_Qty.Top + R_Item_Qty.Height - R1.Top)
                e.Graphics.DrawRectangle(Pen1, R1)
                y = R1.Top + R1.Height
                ' The total row sits directly below the framed list.
                R1 = New Rectangle(x, y, Ln_RightMargin, H)
                Pen1.Color = Color.Gray
                e.Graphics.DrawRectangle(Pen1, R1)
                R_Item_Decription = New Rectangle(x, y, Ln_RightMargin * 0.5, H)
                ' The pass total is right-aligned in a cell that ends at 83 percent of the width,
                ' the same edge as the amount column above (0.5 + 0.13 + 0.2).
                R_Item_Amt = New Rectangle(R_Item_Decription.Left + R_Item_Decription.Width, R_Item_Decription.Top, Ln_RightMargin * 0.33, H)
                ' This prints the pass items' total.
                Pr_Report_Str = RSet(Format(Pass_Amt, Format_AmtWithPaise), 10)
                Pr_Font = New Font(Pr_FontName, 10, FontStyle.Bold)
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R_Item_Amt, A2)
                Pr_Font = New Font(Pr_FontName, 8, FontStyle.Regular)

                y = R1.Top + R1.Height
            End If

            ' Footer messages use 8pt bold, and H goes back to 15 for the messages and the bottom
            ' spacing.
            Pr_Font = New Font(Pr_FontName, 8, FontStyle.Bold)
            H = 15

            ' Each of the up to twenty footer messages takes a row only when it is not empty. They
            ' are centred in bold 8pt.
            If Sales_Print_Ini.Message_1 <> "" Then
                ' y moves before each message is drawn, so each one sits a row below the previous
                ' content or message, and a skipped message leaves no empty row.
                y = y + H
                R1 = New Rectangle(x, y, Ln_RightMargin, H)
                Pr_Report_Str = Sales_Print_Ini.Message_1
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A3)
            End If
            If Sales_Print_Ini.Message_2 <> "" Then
                y = y + H
                R1 = New Rectangle(x, y, Ln_RightMargin, H)
                Pr_Report_Str = Sales_Print_Ini.Message_2
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A3)
            End If
            If Sales_Print_Ini.Message_3 <> "" Then
                y = y + H
                R1 = New Rectangle(x, y, Ln_RightMargin, H)
                Pr_Report_Str = Sales_Print_Ini.Message_3
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A3)
            End If
            If Sales_Print_Ini.Message_4 <> "" Then
                y = y + H
                R1 = New Rectangle(x, y, Ln_RightMargin, H)
                Pr_Report_Str = Sales_Print_Ini.Message_4
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A3)
            End If
            If Sales_Print_Ini.Message_5 <> "" Then
                y = y + H
                R1 = New Rectangle(x, y, Ln_RightMargin, H)
                Pr_Report_Str = Sales_Print_Ini.Message_5
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A3)
            End If
            If Sales_Print_Ini.Message_6 <> "" Then
                y = y + H
                R1 = New Rectangle(x, y, Ln_RightMargin, H)
                Pr_Report_Str = Sales_Print_Ini.Message_6
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A3)
            End If
            If Sales_Print_Ini.Message_7 <> "" Then
                y = y + H
                R1 = New Rectangle(x, y, Ln_RightMargin, H)
                Pr_Report_Str = Sales_Print_Ini.Message_7
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A3)
            End If
            If Sales_Print_Ini.Message_8 <> "" Then
                y = y + H
                R1 = New Rectangle(x, y, Ln_RightMargin, H)
                Pr_Report_Str = Sales_Print_Ini.Message_8
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A3)
            End If
            If Sales_Print_Ini.Message_9 <> "" Then
                y = y + H
                R1 = New Rectangle(x, y, Ln_RightMargin, H)
                Pr_Report_Str = Sales_Print_Ini.Message_9
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A3)
            End If
            If Sales_Print_Ini.Message_10 <> "" Then
                y = y + H
                R1 = New Rectangle(x, y, Ln_RightMargin, H)
                Pr_Report_Str = Sales_Print_Ini.Message_10
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A3)
            End If
            If Sales_Print_Ini.Message_11 <> "" Then
                y = y + H
                R1 = New Rectangle(x, y, Ln_RightMargin, H)
                Pr_Report_Str = Sales_Print_Ini.Message_11
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A3)
            End If
            If Sales_Print_Ini.Message_12 <> "" Then
                y = y + H
                R1 = New Rectangle(x, y, Ln_RightMargin, H)
                Pr_Report_Str = Sales_Print_Ini.Message_12
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A3)
            End If
            If Sales_Print_Ini.Message_13 <> "" Then
                y = y + H
                R1 = New Rectangle(x, y, Ln_RightMargin, H)
                Pr_Report_Str = Sales_Print_Ini.Message_13
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A3)
            End If
            If Sales_Print_Ini.Message_14 <> "" Then
                y = y + H
                R1 = New Rectangle(x, y, Ln_RightMargin, H)
                Pr_Report_Str = Sales_Print_Ini.Message_14
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A3)
            End If
            If Sales_Print_Ini.Message_15 <> "" Then
                y = y + H
                R1 = New Rectangle(x, y, Ln_RightMargin, H)
                Pr_Report_Str = Sales_Print_Ini.Message_15
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A3)
            End If
            If Sales_Print_Ini.Message_16 <> "" Then
                y = y + H
                R1 = New Rectangle(x, y, Ln_RightMargin, H)
                Pr_Report_Str = Sales_Print_Ini.Message_16
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A3)
            End If
            If Sales_Print_Ini.Message_17 <> "" Then
                y = y + H
                R1 = New Rectangle(x, y, Ln_RightMargin, H)
                Pr_Report_Str = Sales_Print_Ini.Message_17
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A3)
            End If
            If Sales_Print_Ini.Message_18 <> "" Then
                y = y + H
                R1 = New Rectangle(x, y, Ln_RightMargin, H)
                Pr_Report_Str = Sales_Print_Ini.Message_18
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A3)
            End If
            If Sales_Print_Ini.Message_19 <> "" Then
                y = y + H
                R1 = New Rectangle(x, y, Ln_RightMargin, H)
                Pr_Report_Str = Sales_Print_Ini.Message_19
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A3)
            End If
            If Sales_Print_Ini.Message_20 <> "" Then
                y = y + H
                R1 = New Rectangle(x, y, Ln_RightMargin, H)
                Pr_Report_Str = Sales_Print_Ini.Message_20
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A3)
            End If
            ' The barcode prints only when Val of the height is above 0. An empty or non-numeric
            ' setting reads as 0 and hides it.
            If Val(Prop_Print_Barcode_Height) > 0 Then
                ' Two rows of 15 (30 pixels) separate the barcode from the last footer message.
                y = y + H * 2
                ' Barcode heights below 10 are raised to 10, and the new value is written back to
                ' Prop_Print_Barcode_Height.
                If Val(Prop_Print_Barcode_Height) < 10 Then Prop_Print_Barcode_Height = 10
                ' The barcode is centred: it starts at 25 percent of the width and spans 50
                ' percent.
                R1 = New Rectangle(x + Ln_RightMargin * 0.25, y, Ln_RightMargin * 0.5, Prop_Print_Barcode_Height)
                ' A new bar code control is created on each page and set up before its image is
                ' read.
                C1BarCode_Dess21 = New C1.Win.C1BarCode.C1BarCode
                C1BarCode_Dess21.CodeType = C1.Win.C1BarCode.CodeTypeEnum.Ansi39x
                ' DrawImage scales the control's image into R1, so R1's 50 percent width and the
                ' configured height decide the printed size.
                C1BarCode_Dess21.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
                ' The barcode encodes the trimmed Bill_No, which is a different field from the
                ' reference number shown at the top.
                C1BarCode_Dess21.Text = Trim(Dv_Head(0)("Bill_No").ToString)
                ' Delivery bills get "99" in front of the bill number. For example, bill 1234
                ' encodes as 991234.
                If Prop_Print_Barcode_DeliveryBills = True Then C1BarCode_Dess21.Text = "99" + C1BarCode_Dess21.Text
                Dim Barcode_Image As Image = C1BarCode_Dess21.Image
                e.Graphics.DrawImage(Barcode_Image, R1)
                ' The barcode image is disposed straight after drawing. The control is disposed
                ' only after its Text has been copied into the caption.
                Barcode_Image.Dispose()
                ' The human-readable text sits 5 pixels under the barcode, framed by asterisks.
                R1 = New Rectangle(R1.Left, R1.Top + R1.Height + 5, R1.Width, H)
                Pr_Report_Str = "* " + C1BarCode_Dess21.Text + " *"
                C1BarCode_Dess21.Dispose()
                ' The caption prints in 10pt bold, centred under the barcode, and y is not moved
                ' past it.
                Pr_Font = New Font(Pr_FontName, 10, FontStyle.Bold)
                e.Graphics.DrawString(Pr_Report_Str, Pr_Font, Brushes.Black, R1, A3)

            End If

            If Sales_Print_Ini.FooterImage <> String.Empty Then
                ' y was not moved past the barcode, so FooterImage_Top is measured from the
                ' barcode's top edge.
                y = y + Sales_Print_Ini.FooterImage_Top
                ' The footer image is read from its file each time a page prints. It is disposed
                ' after drawing, which releases the file.
                Dim F_logo As Image = Image.FromFile(Sales_Print_Ini.FooterImage)
                ' As with the logo, a width of 0 runs to the right edge and a height of 0 means
                ' 50.
                Dim CR As New Rectangle(Sales_Print_Ini.FooterImage_Left, y, IIf(Sales_Print_Ini.FooterImage_Width <> 0, Sales_Print_Ini.FooterImage_Width, Ln_RightMargin - Sales_Print_Ini.FooterImage_Left), IIf(Sales_Print_Ini.FooterImage_Height <> 0, Sales_Print_Ini.FooterImage_Height, 50))
                e.Graphics.DrawImage(F_logo, CR)
                F_logo.Dispose()
            End If

            ' The loop runs Bottom_Skip + 1 times. For example, Bottom_Skip 3 adds 4 × 15 = 60
            ' pixels.
            For loop_ln As Integer = 0 To Sales_Print_Ini.Bottom_Skip
                y = y + H
            Next

            e.Graphics.DrawString("", Pr_Font, Brushes.Black, x, y)
            ' The stored height is the final y plus one row.
            PC_Height = y + H
        Catch ex As Exception
            ' Any exception, such as a missing image file, a failed lookup or a bad conversion,
            ' ends the drawing at that point. The error is shown in a message box and not
            ' rethrown, so whatever was drawn before the failure still prints.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_25", ex, "", MsgBoxStyle.Critical)
        Finally

        End Try

    End Sub

End Class
