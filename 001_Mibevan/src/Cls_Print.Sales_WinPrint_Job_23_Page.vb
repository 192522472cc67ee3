' Prints one page of a sales tax invoice from a PrintDocument PrintPage event. It draws a
' configurable company heading, side-by-side customer and invoice blocks, an item table, and a
' bottom band holding a tax summary or total quantity, totals, the amount in words and footer
' messages. The data comes from the views Dv_Head, Dv_Dtl, Dv_Cust, Dv_Item, Dv_Batch, Dv_Note and
' Dv_TaxSum. Pagination lives in the shared fields More_Page_CurRow and More_Page_Sno: when rows
' do not fit, the handler stores where to resume and sets HasMorePages, and the next call carries
' on from there. Bill_Item_Decimals scans the detail rows to choose the decimal places for the
' total quantity.
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports Excel = Microsoft.Office.Interop.Excel
Partial Public Class Cls_Print


#Region "Sales_Print_Job_23"
    ''' <summary>
    ''' Runs once per printed page, and each call repaints the heading, the customer and invoice
    ''' blocks and the column headings. The item table then starts at row More_Page_CurRow, numbered
    ''' after More_Page_Sno. The call either stops early with HasMorePages set and both fields
    ''' updated, or reaches the end of the rows, draws the bottom band and resets More_Page_CurRow
    ''' to 0. Only the page that finishes the list and fits the note gets the totals band.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_23(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' The sender is cast to PrintDocument, so the handler must be wired to a PrintDocument.
        ' Any other sender type fails with an invalid cast here, before the Try block is entered.
        Dim Is_Landscape As Boolean = CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.Landscape
        Dim Cust_Name As String
        Dim Amt_Str As String
        Dim Item_Str As String
        Dim Batch_Str As String
        Dim Free_Str As String
        Dim Srv_buf As String
        Dim I As Integer
        Dim S As Integer
        Dim K As Integer
        Dim Sno As Integer
        Dim MedType As String
        Dim ClmNo As String = String.Empty
        Dim ItemId As Long
        Dim ItemDesc, MedLng As String
        Dim Mrp, Rate, SchAmt, Calc_Amount, Batch_Rate, SchDiscountAmount, SchDiscPerc, Calc_Amount_Gross As Double
        Dim Item_Decimal As Integer
        Dim Font_Dec As Integer = 0
        Dim CurY1, PCHeight, PCTotal As Double
        Dim ItemAmount, ItemNetAmount, ItemTaxPerc, ItemTaxAmount, ItemCessAmount As Double
        Dim DiscPerc, DiscAmount, Blbillamt, BlBillAmtDisc As Double
        Dim TotalAmount, TotalDiscAmount As Double
        Dim TotalQty, BilllDiscPer, BillDiscAmount, BillNetAmount, BillVatAmount, BillItemDisc2Amount As Double
        Dim Bill_Cash_Disc1_Perc, Bill_Cash_Disc1_Amt, Bill_Cash_Disc2_Perc, Bill_Cash_Disc2_Amt As Double
        Dim Bill_Redeem_Dis_amt, Bill_Paym_Cash_Tender, Bill_Paym_Cash_Return As Double
        Dim Bill_Exchange_amt, Bill_Paym_SrvChrg_Amt, Bill_TCS_Amt, Bill_Packing_Amt, Bill_Freight_Amt As Double
        Dim Bill_Round_Off_Amt As Double

        ' MaxWid is the width inside the margins. Drawing starts at x = Margin_Left = 0, so all
        ' columns are laid out from the Graphics origin across that width.
        Dim MaxWid As Integer = e.MarginBounds.Width
        Dim Margin_Left As Integer = 0
        Dim Y As Integer = 0
        ' RowHeight is the unit for every vertical step. The bottom band is placed in multiples of
        ' it counted up from MaxHgt, so changing it moves the whole band.
        Dim RowHeight As Integer = 15
        Dim dr() As DataRow
        Dim dr_Pharmacy() As DataRow
        Dim Str As String
        Dim sFormat As New StringFormat
        Dim sFormatR As New StringFormat
        Dim sFormatC As New StringFormat
        Dim rect As New Rectangle

        Dim pn As New Pen(Color.Gray, 1)
        Dim rectBox1 As New Rectangle
        Dim rectCap1 As New Rectangle
        Dim rectBox2 As New Rectangle
        Dim rectCap2 As New Rectangle
        Dim rectBox3 As New Rectangle
        Dim rectCap3 As New Rectangle
        Dim rectBox4 As New Rectangle
        Dim rectCap4 As New Rectangle
        Dim rectBox5 As New Rectangle
        Dim rectCap5 As New Rectangle
        Dim rectBox6 As New Rectangle
        Dim rectCap6 As New Rectangle
        Dim rectBox7 As New Rectangle
        Dim rectCap7 As New Rectangle

        Dim FontName As String = "Verdana"
        Dim fn As Font
        Dim Fontsize As Double = 1.0#
        Dim MaxLen As Integer
        Dim CompName As String

        ' For A4 cut sheets the scale factor 0.5 halves the usable height, so the invoice occupies
        ' the upper half of the sheet.
        If Prop_Print_A4Cut_Sheet = True Then Fontsize = 0.5#

        ' MaxHgt is taken from the full paper height times the scale factor, not from the margin
        ' bounds. For example, a paper height of 1100 gives MaxHgt 1100 on a full sheet and 550 on
        ' a cut sheet.
        Dim MaxHgt As Integer = CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * Fontsize

        ' In landscape the scale factor is applied to the width instead, and the height comes from
        ' the unscaled margin bounds. For example, a margin width of 1000 on a cut sheet gives
        ' MaxWid 500.
        If Is_Landscape Then
            MaxWid = e.MarginBounds.Width * Fontsize
            MaxHgt = e.MarginBounds.Height
        End If


        ' Three formats give left, right and centred alignment. All three centre the text
        ' vertically, so text sits mid-row inside each cell rectangle.
        sFormat.Alignment = StringAlignment.Near
        sFormat.LineAlignment = StringAlignment.Center
        sFormatR.Alignment = StringAlignment.Far
        sFormatR.LineAlignment = StringAlignment.Center
        sFormatC.Alignment = StringAlignment.Center
        sFormatC.LineAlignment = StringAlignment.Center

        Try
            ' The page is filled white first, and everything after this paints over a blank page.
            Fill_Printpage_White(sender, e)


            ' The optional logo is read from a file path. A zero width means stretch from
            ' Image_Left to MaxWid, and a zero height means 50. A missing or unreadable file
            ' throws, which ends the page through the Catch handler.
            If Sales_Print_Ini.Image <> String.Empty Then
                Dim newImage As Image = Image.FromFile(Sales_Print_Ini.Image)
                rect = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, MaxWid - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(newImage, rect)
                ' Disposing right after drawing releases the image and the lock that
                ' Image.FromFile holds on its file.
                newImage.Dispose()
            End If

            'Fill Company Name
            Str = "" : Str = Prop_CompName

            ' A top position of -999 blanks the company name. The font and rectangle are still
            ' built, and an empty string is drawn.
            If Sales_Print_Ini.CompName_Top = -999 Then Str = ""

            ' The bold font is built first and is replaced by a regular one only when the Bold
            ' setting is exactly 0, so any other value prints bold.
            fn = Replace_Print_Font(fn, New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold))
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then fn = Replace_Print_Font(fn, New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular))
            ' A zero width is replaced by the space up to the right edge and written back into
            ' Sales_Print_Ini. Later pages then find a non-zero value and reuse it. For example,
            ' MaxWid 780 with left 40 stores 740.
            If Sales_Print_Ini.CompName_Width = 0 Then Sales_Print_Ini.CompName_Width = MaxWid - Sales_Print_Ini.CompName_Left
            rect = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)
            ' Only the first character of the Align setting counts, and case is ignored. L aligns
            ' left, R aligns right, and anything else, including an empty setting, centres.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str, fn, Brushes.Black, rect, sFormat)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str, fn, Brushes.Black, rect, sFormatR)
            Else
                e.Graphics.DrawString(Str, fn, Brushes.Black, rect, sFormatC)
            End If

            fn = Replace_Print_Font(fn, New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold))
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then fn = Replace_Print_Font(fn, New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular))
            Str = Prop_CompAddr
            If Sales_Print_Ini.CompAddr1_Width = 0 Then Sales_Print_Ini.CompAddr1_Width = MaxWid - Sales_Print_Ini.CompAddr1_Left
            rect = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, Sales_Print_Ini.CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str, fn, Brushes.Black, rect, sFormat)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str, fn, Brushes.Black, rect, sFormatR)
            Else
                e.Graphics.DrawString(Str, fn, Brushes.Black, rect, sFormatC)
            End If


            'Fill Company Place, city,pincode
            fn = Replace_Print_Font(fn, New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold))
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then fn = Replace_Print_Font(fn, New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular))
            ' Place, city and pin are trimmed and joined with single spaces. An empty part still
            ' leaves its separating space.
            Str = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            If Sales_Print_Ini.CompAddr2_Width = 0 Then Sales_Print_Ini.CompAddr2_Width = MaxWid - Sales_Print_Ini.CompAddr2_Left
            rect = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, Sales_Print_Ini.CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str, fn, Brushes.Black, rect, sFormat)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str, fn, Brushes.Black, rect, sFormatR)
            Else
                e.Graphics.DrawString(Str, fn, Brushes.Black, rect, sFormatC)
            End If

            Margin_Left = 0
            Y = rect.Y

            'TIN
            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Regular))
            ' The GSTIN text is blanked when the company has no number or when
            ' Prop_Print_Vat_Details is False. The row's space is used either way.
            Str = "GSTin : " & Prop_CompTin.Trim

            If (Prop_CompTin.Trim = "") Then Str = ""
            If (Prop_Print_Vat_Details = False) Then Str = ""
            Y = Y + RowHeight
            rect = New Rectangle(Margin_Left, Y, MaxWid, RowHeight)
            e.Graphics.DrawString(Str, fn, Brushes.Black, rect, sFormat)

            ' Phone
            Str = "Ph " & Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then Str = ""
            ' The phone reuses the GSTIN rectangle with right alignment, so both share one row at
            ' opposite ends.
            e.Graphics.DrawString(Str, fn, Brushes.Black, rect, sFormatR)

            'cash/bill
            Y = Y + RowHeight
            Str = "Tax Invoice"
            ' Reprints are marked by appending the duplicate suffix to the centred title.
            If Prop_Duplicate Then Str = Str & " (Duplicate)"
            rect = New Rectangle(Margin_Left, Y, MaxWid, RowHeight)
            e.Graphics.DrawString(Str, New System.Drawing.Font("Verdana", 10, FontStyle.Bold), Brushes.Black, rect, sFormatC)

            ' Two steps leave a blank row under the title before the divider line.
            Y = Y + RowHeight
            Y = Y + RowHeight
            e.Graphics.DrawLine(Pens.Gray, Margin_Left, Y, MaxWid, Y)
            ' rect becomes the caption bar over the left half of the page. It stays unchanged
            ' until the Invoice Details bar, which is placed by shifting this rectangle one width
            ' to the right.
            rect = New Rectangle(Margin_Left, Y, MaxWid * 0.5, RowHeight)

            pn.DashStyle = Drawing2D.DashStyle.Solid
            pn.Color = Color.Black
            ' After the colour change the pen's brush is solid black. Filling the bar and then
            ' drawing white text gives a reversed caption.
            e.Graphics.FillRectangle(pn.Brush, rect)
            Str = "Customer Details"
            e.Graphics.DrawString(Str, fn, Brushes.White, rect, sFormat)

            'cust name
            Y = Y + (RowHeight + 3)
            ' The customer block uses the left half, and each row splits into a 20% caption cell
            ' and an 80% value cell. For example, MaxWid 780 gives a 390 box, a 78 caption and a
            ' 312 value.
            rectBox1 = New Rectangle(Margin_Left, Y, MaxWid * 0.5, RowHeight)
            rectCap1 = New Rectangle(rectBox1.Left, rectBox1.Top, rectBox1.Width * 0.2, rectBox1.Height)
            Str = "Name"
            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Regular))
            e.Graphics.DrawString(Str, fn, Brushes.Black, rectCap1, sFormat)
            ' Values print only when Dv_Cust has a row, otherwise only the captions appear.
            ' rectCap2 is first set here, and later rows shift it down under the same Count check,
            ' so each caption and its value stay on one row.
            If Dv_Cust.Count > 0 Then
                rectCap2 = New Rectangle(rectCap1.Left + rectCap1.Width, rectCap1.Top, rectBox1.Width * 0.8, rectCap1.Height)
                Str = Dv_Cust(0).Item("Cust_Name").ToString
                fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Bold))
                e.Graphics.DrawString(Str, fn, Brushes.Black, rectCap2, sFormat)
            End If

            'Cust Address
            rectCap1 = New Rectangle(rectCap1.Left, rectCap1.Top + rectCap1.Height, rectCap1.Width, rectCap1.Height)
            Str = "Address"
            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Regular))
            e.Graphics.DrawString(Str, fn, Brushes.Black, rectCap1, sFormat)
            If Dv_Cust.Count > 0 Then
                rectCap2 = New Rectangle(rectCap2.Left, rectCap2.Top + rectCap2.Height, rectCap2.Width, rectCap2.Height)
                Str = Dv_Cust(0).Item("Cust_Address_1").ToString
                fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Bold))
                e.Graphics.DrawString(Str, fn, Brushes.Black, rectCap2, sFormat)
            End If
            If Dv_Cust.Count > 0 Then
                If Dv_Cust(0).Item("Cust_Address_2").ToString <> String.Empty Then
                    rectCap1 = New Rectangle(rectCap1.Left, rectCap1.Top + rectCap1.Height, rectCap1.Width, rectCap1.Height)
                    Str = ""
                    fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Regular))
                    e.Graphics.DrawString(Str, fn, Brushes.Black, rectCap1, sFormat)
                    rectCap2 = New Rectangle(rectCap2.Left, rectCap2.Top + rectCap2.Height, rectCap2.Width, rectCap2.Height)
                    Str = Dv_Cust(0).Item("Cust_Address_2").ToString
                    fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Bold))
                    e.Graphics.DrawString(Str, fn, Brushes.Black, rectCap2, sFormat)
                End If
                If Dv_Cust(0).Item("Cust_Address_3").ToString <> String.Empty Then
                    rectCap1 = New Rectangle(rectCap1.Left, rectCap1.Top + rectCap1.Height, rectCap1.Width, rectCap1.Height)
                    Str = ""
                    fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Regular))
                    e.Graphics.DrawString(Str, fn, Brushes.Black, rectCap1, sFormat)
                    rectCap2 = New Rectangle(rectCap2.Left, rectCap2.Top + rectCap2.Height, rectCap2.Width, rectCap2.Height)
                    Str = Dv_Cust(0).Item("Cust_Address_3").ToString
                    fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Bold))
                    e.Graphics.DrawString(Str, fn, Brushes.Black, rectCap2, sFormat)
                End If
            End If

            'Cust place
            rectCap1 = New Rectangle(rectCap1.Left, rectCap1.Top + rectCap1.Height, rectCap1.Width, rectCap1.Height)
            Str = "Place"
            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Regular))
            e.Graphics.DrawString(Str, fn, Brushes.Black, rectCap1, sFormat)
            If Dv_Cust.Count > 0 Then
                rectCap2 = New Rectangle(rectCap2.Left, rectCap2.Top + rectCap2.Height, rectCap2.Width, rectCap2.Height)
                Str = Dv_Cust(0).Item("Cust_Place").ToString
                fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Bold))
                e.Graphics.DrawString(Str, fn, Brushes.Black, rectCap2, sFormat)
            End If

            'Cust City
            rectCap1 = New Rectangle(rectCap1.Left, rectCap1.Top + rectCap1.Height, rectCap1.Width, rectCap1.Height)
            Str = "City"
            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Regular))
            e.Graphics.DrawString(Str, fn, Brushes.Black, rectCap1, sFormat)
            If Dv_Cust.Count > 0 Then
                rectCap2 = New Rectangle(rectCap2.Left, rectCap2.Top + rectCap2.Height, rectCap2.Width, rectCap2.Height)
                Str = Dv_Cust(0).Item("Cust_City").ToString
                ' The pin code is appended after ", " only when present. For example, a city with
                ' pin 600001 prints "City, 600001".
                If Dv_Cust(0).Item("Cust_PinCode").ToString <> String.Empty Then Str = Str & ", " & Dv_Cust(0).Item("Cust_PinCode").ToString
                fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Bold))
                e.Graphics.DrawString(Str, fn, Brushes.Black, rectCap2, sFormat)
            End If

            'Phone
            rectCap1 = New Rectangle(rectCap1.Left, rectCap1.Top + rectCap1.Height, rectCap1.Width, rectCap1.Height)
            Str = "Phone"
            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Regular))
            e.Graphics.DrawString(Str, fn, Brushes.Black, rectCap1, sFormat)
            If Dv_Cust.Count > 0 Then
                rectCap2 = New Rectangle(rectCap2.Left, rectCap2.Top + rectCap2.Height, rectCap2.Width, rectCap2.Height)
                Str = Dv_Cust(0).Item("Cust_Mobile").ToString
                fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Bold))
                e.Graphics.DrawString(Str, fn, Brushes.Black, rectCap2, sFormat)
            End If

            'Gst
            If Dv_Cust.Count > 0 Then
                ' The GST row appears only when the customer has a GST number, so the customer
                ' block is five to eight rows tall.
                If Dv_Cust(0).Item("Cust_Gst_Number").ToString <> String.Empty Then
                    rectCap1 = New Rectangle(rectCap1.Left, rectCap1.Top + rectCap1.Height, rectCap1.Width, rectCap1.Height)
                    Str = "Gst"
                    fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Regular))
                    e.Graphics.DrawString(Str, fn, Brushes.Black, rectCap1, sFormat)
                    rectCap2 = New Rectangle(rectCap2.Left, rectCap2.Top + rectCap2.Height, rectCap2.Width, rectCap2.Height)
                    Str = Dv_Cust(0).Item("Cust_Gst_Number").ToString
                    fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Bold))
                    e.Graphics.DrawString(Str, fn, Brushes.Black, rectCap2, sFormat)
                End If
            End If

            ' The customer block has at least five rows and the invoice block three, so the
            ' customer block's bottom is the lower edge. The item table divider goes 3 below it.
            Y = rectCap1.Top + rectCap1.Height + 3

            'code --  Bill details
            rect = New Rectangle(rect.Left + rect.Width, rect.Top, rect.Width, rect.Height)

            pn.DashStyle = Drawing2D.DashStyle.Solid
            pn.Color = Color.Black
            e.Graphics.FillRectangle(pn.Brush, rect)
            Str = "Invoice Details"
            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Regular))
            e.Graphics.DrawString(Str, fn, Brushes.White, rect, sFormatR)

            'Date
            rectBox1 = New Rectangle(rectBox1.Left + rectBox1.Width, rectBox1.Top, rectBox1.Width, rectBox1.Height)
            rectCap1 = New Rectangle(rectBox1.Left, rectBox1.Top, rectBox1.Width * 0.7, rectBox1.Height)
            Str = "Date"
            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Regular))
            e.Graphics.DrawString(Str, fn, Brushes.Black, rectCap1, sFormatR)
            rectCap2 = New Rectangle(rectCap1.Left + rectCap1.Width, rectCap1.Top, rectBox1.Width * 0.3, rectCap1.Height)
            ' Dv_Head must hold a row. Indexing an empty view throws and ends the page in the
            ' Catch handler. The bill date prints as day/month/year.
            Str = Format(Dv_Head(0).Item("Bill_Date"), "dd/MM/yyyy")
            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Bold))
            e.Graphics.DrawString(Str, fn, Brushes.Black, rectCap2, sFormatR)

            'Bill No
            rectCap1 = New Rectangle(rectCap1.Left, rectCap1.Top + rectCap1.Height, rectCap1.Width, rectCap1.Height)
            Str = "Number"
            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Regular))
            e.Graphics.DrawString(Str, fn, Brushes.Black, rectCap1, sFormatR)
            rectCap2 = New Rectangle(rectCap2.Left, rectCap2.Top + rectCap2.Height, rectCap2.Width, rectCap2.Height)
            Str = Dv_Head(0).Item("Bill_Ref_No").ToString
            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Bold))
            e.Graphics.DrawString(Str, fn, Brushes.Black, rectCap2, sFormatR)

            'Amount
            rectCap1 = New Rectangle(rectCap1.Left, rectCap1.Top + rectCap1.Height, rectCap1.Width, rectCap1.Height)
            Str = "Amount"
            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Regular))
            e.Graphics.DrawString(Str, fn, Brushes.Black, rectCap1, sFormatR)
            rectCap2 = New Rectangle(rectCap2.Left, rectCap2.Top + rectCap2.Height, rectCap2.Width, rectCap2.Height)

            ' The net amount is converted to text and passed through Val, so a null field prints
            ' as zero.
            Str = Format(Val(Dv_Head(0).Item("Bill_Net_Amt").ToString), Format_AmtWithPaise)
            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Bold))
            e.Graphics.DrawString(Str, fn, Brushes.Black, rectCap2, sFormatR)

            'Bill Item List
            e.Graphics.DrawLine(Pens.Gray, Margin_Left, Y, MaxWid, Y)
            ' The column widths of 5, 40, 8, 9, 9, 9, 8 and 12 percent of MaxWid add up to 100,
            ' and each cell starts where the previous one ends. The item loop rebuilds the same
            ' grid, so the two must be changed together.
            rectBox2 = New Rectangle(Margin_Left, Y + 2, MaxWid * 0.05, RowHeight)
            rectCap1 = New Rectangle(rectBox2.Left + rectBox2.Width, rectBox2.Top, MaxWid * 0.4, RowHeight)
            rectCap2 = New Rectangle(rectCap1.Left + rectCap1.Width, rectCap1.Top, MaxWid * 0.08, RowHeight)
            rectCap3 = New Rectangle(rectCap2.Left + rectCap2.Width, rectCap2.Top, MaxWid * 0.09, RowHeight)
            rectCap4 = New Rectangle(rectCap3.Left + rectCap3.Width, rectCap3.Top, MaxWid * 0.09, RowHeight)
            rectCap5 = New Rectangle(rectCap4.Left + rectCap4.Width, rectCap4.Top, MaxWid * 0.09, RowHeight)
            rectCap6 = New Rectangle(rectCap5.Left + rectCap5.Width, rectCap5.Top, MaxWid * 0.08, RowHeight)
            rectCap7 = New Rectangle(rectCap6.Left + rectCap6.Width, rectCap6.Top, MaxWid * 0.12, RowHeight)

            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Bold))
            e.Graphics.DrawString("Sno", fn, Brushes.Black, rectBox2, sFormat)
            e.Graphics.DrawString("Description", fn, Brushes.Black, rectCap1, sFormat)
            e.Graphics.DrawString("Qty", fn, Brushes.Black, rectCap2, sFormatR)
            e.Graphics.DrawString("Rate", fn, Brushes.Black, rectCap3, sFormatR)
            e.Graphics.DrawString("Selling", fn, Brushes.Black, rectCap4, sFormatR)
            e.Graphics.DrawString("MRP", fn, Brushes.Black, rectCap5, sFormatR)
            e.Graphics.DrawString("Gst%", fn, Brushes.Black, rectCap6, sFormatR)
            e.Graphics.DrawString("Amount", fn, Brushes.Black, rectCap7, sFormatR)
            Y = Y + RowHeight + 2
            e.Graphics.DrawLine(Pens.Gray, Margin_Left, Y, MaxWid, Y)

            ' Serial numbers continue from More_Page_Sno, so a continued page resumes after the
            ' last number printed.
            Sno = More_Page_Sno
            ' The header totals are read once per page. A null field becomes an empty string,
            ' which Val turns into 0. Blbillamt feeds the Total row, and BlBillAmtDisc feeds both
            ' Net Amount and the amount in words.
            Blbillamt = Val(Dv_Head(0).Item("Bill_Basic_Amt").ToString & "")
            BlBillAmtDisc = Val(Dv_Head(0).Item("Bill_Net_Amt").ToString & "")

            BillVatAmount = Val(Dv_Head(0).Item("Bill_Vat_Amt").ToString & "")
            BillDiscAmount = Val(Dv_Head(0).Item("Bill_Item_Disc_Amt").ToString & "")
            Bill_Cash_Disc1_Perc = Val(Dv_Head(0).Item("Bill_Cash_Disc1_Perc").ToString & "")
            Bill_Cash_Disc1_Amt = Val(Dv_Head(0).Item("Bill_Cash_Disc1_Amt").ToString & "")
            BillItemDisc2Amount = Val(Dv_Head(0).Item("Bill_Item_Disc2_Amt").ToString & "")
            Bill_Cash_Disc2_Perc = Val(Dv_Head(0).Item("Bill_Cash_Disc2_Perc").ToString & "")
            Bill_Cash_Disc2_Amt = Val(Dv_Head(0).Item("Bill_Cash_Disc2_Amt").ToString & "")
            Bill_Exchange_amt = Val(Dv_Head(0).Item("Bill_Exchange_amt").ToString & "")
            Bill_Paym_SrvChrg_Amt = Val(Dv_Head(0).Item("Bill_Paym_SrvChrg_Amt").ToString & "")

            Bill_TCS_Amt = Val(Dv_Head(0).Item("Bill_TCS_Amt").ToString & "")
            Bill_Packing_Amt = Val(Dv_Head(0).Item("Bill_Packing_Amt").ToString & "")
            Bill_Freight_Amt = Val(Dv_Head(0).Item("Bill_Freight_Amt").ToString & "")
            Bill_Round_Off_Amt = Val(Dv_Head(0).Item("Bill_Round_Off_Amt").ToString & "")
            Bill_Redeem_Dis_amt = Val(Dv_Head(0).Item("Bill_Redeem_Dis_amt").ToString & "")
            Bill_Paym_Cash_Tender = Val(Dv_Head(0).Item("Bill_Paym_Cash_Tender").ToString & "")
            Bill_Paym_Cash_Return = Val(Dv_Head(0).Item("Bill_Paym_Cash_Return").ToString & "")
            TotalQty = Val(Dv_Head(0).Item("Bill_Total_Qty").ToString & "")

            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Regular))
            RowHeight = 15

            ' The loop resumes at More_Page_CurRow, which is 0 on a first page and the first row
            ' that did not fit on a continued page.
            For I = More_Page_CurRow To Dv_Dtl.Count - 1
                ' Voided rows are skipped entirely: they get no serial number and no space.
                If Val(Dv_Dtl(I).Item("Bill_Void_Qty").ToString & "") <> 0 Then Continue For
                ItemId = Val(Dv_Dtl(I).Item("Bill_Item_Code").ToString & "")
                'Fill ItemQty
                Calc_Amount_Gross = Val(Dv_Dtl(I).Item("Bill_Qty").ToString & "")
                ' SchAmt (Bill_Selling) is printed under the Rate heading, and Rate
                ' (Bill_Mast_Selling) under the Selling heading.
                SchAmt = Val(Dv_Dtl(I).Item("Bill_Selling").ToString & "")
                Rate = Val(Dv_Dtl(I).Item("Bill_Mast_Selling").ToString & "")
                ItemAmount = Val(Dv_Dtl(I).Item("Bill_Basic_Amt").ToString & "")
                Calc_Amount = Val(Dv_Dtl(I).Item("Bill_Net_Amt").ToString & "")
                DiscPerc = Val(Dv_Dtl(I).Item("Bill_Item_Disc_Perc").ToString & "")
                DiscAmount = Val(Dv_Dtl(I).Item("Bill_Item_Disc_Amt").ToString & "")
                ItemNetAmount = Val(Dv_Dtl(I).Item("Bill_Item_Disc2_Amt").ToString & "")
                Bill_Exchange_amt = Val(Dv_Dtl(I).Item("Bill_Exchange_amt").ToString & "")
                ItemTaxPerc = Val(Dv_Dtl(I).Item("Bill_Vat_Perc").ToString & "")
                ItemTaxAmount = Val(Dv_Dtl(I).Item("Bill_Vat_Amt").ToString & "")
                ' The batch lookup result in S is used only for the MRP just below, because S is
                ' reused for the item lookup. A negative result means not found and keeps the
                ' line's own MRP.
                S = Dv_Batch.Find(Val(Dv_Dtl(I).Item("Bill_Batch_Code").ToString & ""))

                Mrp = Val(Dv_Dtl(I).Item("Bill_MRP").ToString & "")
                If S >= 0 Then Mrp = Val(Dv_Batch(S).Item("Batch_Mrp") & "")

                S = Dv_Item.Find(ItemId)
                ' The detail row's name, upper-cased, is replaced by the item master's name when
                ' the item is found. item_decimal from the master sets how many decimals the
                ' quantity shows, and 0 is used when the item is not found.
                ItemDesc = Trim(Dv_Dtl(I).Item("Bill_Item_Name").ToString & "").ToUpper
                Item_Decimal = 0
                MedLng = String.Empty
                If S >= 0 Then
                    ItemDesc = Trim(Dv_Item(S).Item("item_name").ToString & "").ToUpper
                    Item_Decimal = Val(Dv_Item(S).Item("item_decimal").ToString & "")

                    ' A regional short name is used only when Item_ID is not "0", a regional font
                    ' name is set in Prop_Regional_Langauge, and the short name is non-empty. It
                    ' then replaces the description cell.
                    If Trim(Dv_Item(S).Item("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item(S).Item("item_lngShort_Name").ToString & "") <> "" Then

                        MedLng = Trim(Dv_Item(S).Item("item_lngShort_Name").ToString & "")
                    End If
                End If
                ' Sno is incremented before the fit check. If the row moves to the next page,
                ' More_Page_Sno is saved as Sno - 1, so the row keeps the same number there.
                Sno = Sno + 1
                ' With 0 decimals the pattern is "#0", so 4 prints "4". With 2 decimals it is
                ' "#0.00", so 3.5 prints "3.50".
                Item_Str = Format(Calc_Amount_Gross, IIf(Item_Decimal = 0, "#0", "#0." & StrDup(Item_Decimal, "0")))
                ' Font_Dec keeps the largest decimal count among the rows drawn on this page.
                If Item_Decimal > Font_Dec Then Font_Dec = Item_Decimal
                ' rectCap1 still holds the previous row's description cell, or the heading cell
                ' for the first row. Each row's cells start 2 below Y, so rows step by 19 when
                ' RowHeight is 15.
                Y = rectCap1.Top + rectCap1.Height + 2
                ' Rows are drawn only while Y stays above MaxHgt minus 15 rows, which keeps room
                ' for the band starting 14 rows up. For example, with MaxHgt 1100 rows stop at Y
                ' 875, and the band line is at 890.
                If Y >= (MaxHgt - (RowHeight * 15)) Then

                    ' A continued page still gets the band's top line, with "Continue ..."
                    ' right-aligned two rows above MaxHgt.
                    e.Graphics.DrawLine(Pens.Gray, Margin_Left, MaxHgt - (RowHeight * 14), MaxWid, MaxHgt - (RowHeight * 14))

                    Y = MaxHgt - (RowHeight * 2)


                    rect = New Rectangle(Margin_Left, Y, MaxWid, RowHeight)
                    Str = "Continue ..."
                    e.Graphics.DrawString(Str, fn, Brushes.Black, rect, sFormatR)
                    e.HasMorePages = True
                    ' The row that did not fit is saved so the next call draws it first. Exit Sub
                    ' inside Try still runs Finally, which disposes fn and pn.
                    More_Page_CurRow = I
                    More_Page_Sno = Sno - 1
                    Exit Sub
                End If
                rectBox2 = New Rectangle(Margin_Left, Y + 2, MaxWid * 0.05, RowHeight)
                rectCap1 = New Rectangle(rectBox2.Left + rectBox2.Width, rectBox2.Top, MaxWid * 0.4, RowHeight)
                rectCap2 = New Rectangle(rectCap1.Left + rectCap1.Width, rectCap1.Top, MaxWid * 0.08, RowHeight)
                rectCap3 = New Rectangle(rectCap2.Left + rectCap2.Width, rectCap2.Top, MaxWid * 0.09, RowHeight)
                rectCap4 = New Rectangle(rectCap3.Left + rectCap3.Width, rectCap3.Top, MaxWid * 0.09, RowHeight)
                rectCap5 = New Rectangle(rectCap4.Left + rectCap4.Width, rectCap4.Top, MaxWid * 0.09, RowHeight)
                rectCap6 = New Rectangle(rectCap5.Left + rectCap5.Width, rectCap5.Top, MaxWid * 0.08, RowHeight)
                rectCap7 = New Rectangle(rectCap6.Left + rectCap6.Width, rectCap6.Top, MaxWid * 0.12, RowHeight)

                ' Sno is an Integer here and is converted to text implicitly.
                e.Graphics.DrawString(Sno, fn, Brushes.Black, rectBox2, sFormat)
                If MedLng <> "" Then
                    ' The regional text uses Prop_Regional_Langauge as the font family, the
                    ' configured language size and the current style, drawn through
                    ' Draw_With_Temp_Font.
                    Draw_With_Temp_Font(e.Graphics, MedLng, New System.Drawing.Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, fn.Style), Brushes.Black, rectCap1, sFormat)
                Else
                    e.Graphics.DrawString(ItemDesc, fn, Brushes.Black, rectCap1, sFormat)
                End If
                e.Graphics.DrawString(Format(SchAmt, Format_AmtWithPaise), fn, Brushes.Black, rectCap3, sFormatR)
                e.Graphics.DrawString(Format(Rate, Format_AmtWithPaise), fn, Brushes.Black, rectCap4, sFormatR)
                e.Graphics.DrawString(Format(Mrp, Format_AmtWithPaise), fn, Brushes.Black, rectCap5, sFormatR)
                e.Graphics.DrawString(Item_Str, fn, Brushes.Black, rectCap2, sFormatR)
                ' The Gst% cell is left blank when the rate is zero.
                If Val(ItemTaxPerc) <> 0 Then e.Graphics.DrawString(Format(ItemTaxPerc, Format_AmtWithPaise), fn, Brushes.Black, rectCap6, sFormatR)
                e.Graphics.DrawString(Format(Calc_Amount, Format_AmtWithPaise), fn, Brushes.Black, rectCap7, sFormatR)

            Next

            If Dv_Note.Count > 0 Then
                ' The note needs two rows, 10 below the last row, above the totals band. If they
                ' do not fit, the note moves to a new page.
                If (rectCap1.Top + rectCap1.Height + 10 + (RowHeight * 2)) >= (MaxHgt - (RowHeight * 14)) Then

                    e.Graphics.DrawLine(Pens.Gray, Margin_Left, MaxHgt - (RowHeight * 14), MaxWid, MaxHgt - (RowHeight * 14))

                    Y = MaxHgt - (RowHeight * 2)
                    rect = New Rectangle(Margin_Left, Y, MaxWid, RowHeight)
                    Str = "Continue ..."
                    e.Graphics.DrawString(Str, fn, Brushes.Black, rect, sFormatR)
                    e.HasMorePages = True
                    More_Page_CurRow = I
                    More_Page_Sno = Sno - 1
                    Exit Sub
                Else
                    ' The note is drawn only when its text is non-empty: an empty 20-wide cell at
                    ' the left, then the text in 12-point bold across the rest, two rows tall.
                    If Dv_Note(0).Item("Bill_Note").ToString <> String.Empty Then
                        Y = rectCap1.Top + rectCap1.Height + 10

                        rect = New Rectangle(Margin_Left, Y, MaxWid, RowHeight * 2)
                        pn.Color = Color.Gray
                        rectCap1 = New Rectangle(Margin_Left, Y, 20, RowHeight * 2)
                        rectCap3 = New Rectangle(rectCap1.Left + rectCap1.Width, rectCap1.Top, MaxWid - rectCap1.Width, RowHeight * 2)
                        Str = ""
                        fn = Replace_Print_Font(fn, New Font(FontName, 10, FontStyle.Bold))
                        pn.Color = Color.Gray
                        e.Graphics.DrawString(Str, fn, Brushes.Black, rectCap1, sFormat)
                        Str = Dv_Note(0).Item("Bill_Note").ToString
                        fn = Replace_Print_Font(fn, New Font(FontName, 12, FontStyle.Bold))
                        e.Graphics.DrawString(Str, fn, Brushes.Black, rectCap3, sFormat)
                        ' The font is set back to 8-point regular for the band that follows.
                        fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Regular))
                    End If
                    Y = rect.Top + rect.Height
                End If
            End If

            More_Page_CurRow = I
            If I >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If
            ' The band's top line sits 14 rows above MaxHgt; with RowHeight 15 that is MaxHgt -
            ' 210.
            e.Graphics.DrawLine(Pens.Gray, Margin_Left, MaxHgt - (RowHeight * 14), MaxWid, MaxHgt - (RowHeight * 14))
            '-------------------
            'Taxsummary
            '--------------
            If Prop_Print_Tax_Summary = 1 Then
                If Dv_TaxSum.Count > 0 Then
                    rect = New Rectangle(Margin_Left, MaxHgt - (RowHeight * 14), MaxWid * 0.7, RowHeight)
                    Y = rect.Top
                    ' The first three columns take 15%, 27% and 17% of the 70% area. The SGst and
                    ' CGst columns each take 17% of the full MaxWid.
                    rectBox2 = New Rectangle(rect.Left, Y, rect.Width * 0.15, RowHeight)
                    rectBox3 = New Rectangle(rectBox2.Left + rectBox2.Width, Y, rect.Width * 0.27, RowHeight)
                    rectBox4 = New Rectangle(rectBox3.Left + rectBox3.Width, Y, rect.Width * 0.17, RowHeight)
                    rectBox5 = New Rectangle(rectBox4.Left + rectBox4.Width, Y, MaxWid * 0.17, RowHeight)
                    rectBox6 = New Rectangle(rectBox5.Left + rectBox5.Width, Y, MaxWid * 0.17, RowHeight)
                    fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Bold))
                    e.Graphics.DrawString("Tax%", fn, Brushes.Black, rectBox2, sFormatR)
                    e.Graphics.DrawString("Amt", fn, Brushes.Black, rectBox3, sFormatR)
                    e.Graphics.DrawString("Gst", fn, Brushes.Black, rectBox4, sFormatR)
                    e.Graphics.DrawString("SGst", fn, Brushes.Black, rectBox5, sFormatR)
                    e.Graphics.DrawString("CGst", fn, Brushes.Black, rectBox6, sFormatR)
                    fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Regular))
                    Y = Y + RowHeight
                    For I = 0 To Dv_TaxSum.Count - 1
                        rectBox2 = New Rectangle(rect.Left, Y, rect.Width * 0.15, RowHeight)
                        rectBox3 = New Rectangle(rectBox2.Left + rectBox2.Width, Y, rect.Width * 0.27, RowHeight)
                        rectBox4 = New Rectangle(rectBox3.Left + rectBox3.Width, Y, rect.Width * 0.17, RowHeight)
                        rectBox5 = New Rectangle(rectBox4.Left + rectBox4.Width, Y, MaxWid * 0.17, RowHeight)
                        rectBox6 = New Rectangle(rectBox5.Left + rectBox5.Width, Y, MaxWid * 0.17, RowHeight)

                        Str = Format(Val(Dv_TaxSum(I).Item("Bill_Vat_Perc") & ""), "#0.00")
                        e.Graphics.DrawString(Str, fn, Brushes.Black, rectBox2, sFormatR)
                        ' The Amt column is the row's net amount less TCS, packing, freight, GST,
                        ' cess, additional cess and other cess. For example, net 1180 with GST 180
                        ' and the rest zero shows 1000.00.
                        Str = Format(Val(Dv_TaxSum(I).Item("Bill_Net_Amt") & "") - Val(Dv_TaxSum(I).Item("Bill_TCS_Amt") & "") - Val(Dv_TaxSum(I).Item("Bill_Packing_Amt") & "") - Val(Dv_TaxSum(I).Item("Bill_Freight_Amt") & "") - Val(Dv_TaxSum(I).Item("Bill_Vat_Amt") & "") - Val(Dv_TaxSum(I).Item("Bill_Cess_Amt") & "") - Val(Dv_TaxSum(I).Item("Bill_AddlCess_Amt") & "") - Val(Dv_TaxSum(I).Item("Bill_OthCess_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Str, fn, Brushes.Black, rectBox3, sFormatR)
                        Str = Format(Val(Dv_TaxSum(I).Item("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Str, fn, Brushes.Black, rectBox4, sFormatR)
                        Str = Format(Val(Dv_TaxSum(I).Item("bill_sgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Str, fn, Brushes.Black, rectBox5, sFormatR)
                        Str = Format(Val(Dv_TaxSum(I).Item("bill_cgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Str, fn, Brushes.Black, rectBox6, sFormatR)
                        Y = Y + RowHeight
                        ' The cess row puts "+ Cess" and the cess rate in the Tax% column and the
                        ' cess amount in the Gst column. The additional cess label and amount go
                        ' in the SGst and CGst columns only when that amount is non-zero.
                        If Val(Dv_TaxSum(I).Item("Bill_Cess_Amt") & "") <> 0 Then
                            rectBox2 = New Rectangle(rect.Left, Y, rect.Width * 0.15, RowHeight)
                            rectBox3 = New Rectangle(rectBox2.Left + rectBox2.Width, Y, rect.Width * 0.27, RowHeight)
                            rectBox4 = New Rectangle(rectBox3.Left + rectBox3.Width, Y, rect.Width * 0.17, RowHeight)
                            rectBox5 = New Rectangle(rectBox4.Left + rectBox4.Width, Y, MaxWid * 0.17, RowHeight)
                            rectBox6 = New Rectangle(rectBox5.Left + rectBox5.Width, Y, MaxWid * 0.17, RowHeight)
                            Str = "+ Cess "
                            Str = Str & Format(Val(Dv_TaxSum(I).Item("Bill_Cess_Perc") & ""), "#0.00")
                            e.Graphics.DrawString(Str, fn, Brushes.Black, rectBox2, sFormatR)
                            Str = Format(Val(Dv_TaxSum(I).Item("Bill_Cess_Amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Str, fn, Brushes.Black, rectBox4, sFormatR)
                            If Val(Dv_TaxSum(I).Item("Bill_AddlCess_Amt") & "") <> 0 Then
                                Str = "Addl Cess"
                                e.Graphics.DrawString(Str, fn, Brushes.Black, rectBox5, sFormatR)
                                Str = Format(Val(Dv_TaxSum(I).Item("Bill_AddlCess_Amt") & ""), Format_AmtWithPaise)
                                e.Graphics.DrawString(Str, fn, Brushes.Black, rectBox6, sFormatR)
                            End If
                            Y = Y + RowHeight
                        End If
                    Next
                End If
            End If

            ' Without the tax summary, the left side shows the total quantity instead. It uses the
            ' largest item decimal count of the bill's rows, on every page.
            If Prop_Print_Tax_Summary = 0 Then
                Font_Dec = Math.Max(Font_Dec, Bill_Item_Decimals(Dv_Dtl.Count))
                Y = MaxHgt - (RowHeight * 14)
                rectBox2 = New Rectangle(Margin_Left, Y, MaxWid * 0.05, RowHeight)
                rectCap2 = New Rectangle(rectBox2.Left + rectBox2.Width, rectBox2.Top, MaxWid * 0.35, RowHeight)
                rectBox3 = New Rectangle(rectCap2.Left + rectCap2.Width, rectCap2.Top, MaxWid * 0.08, RowHeight)
                e.Graphics.DrawString("Tot Qty :", fn, Brushes.Black, rectCap2, sFormatR)
                fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Bold))
                ' The quantity pattern follows the combined decimal count. For example, Font_Dec 2
                ' shows a total of 7.5 as "7.50", and 0 shows 7 as "7".
                e.Graphics.DrawString(Format(TotalQty, IIf(Font_Dec = 0, "#0", "#0." & StrDup(Font_Dec, "0"))), fn, Brushes.Black, rectBox3, sFormatR)
                fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Regular))
            End If
            '-----------------------------------------------------------------------------------------------------------------
            rectBox1 = New Rectangle(MaxWid * 0.7, MaxHgt - (RowHeight * 14), MaxWid * 0.3, RowHeight)
            rectCap1 = New Rectangle(rectBox1.Left, rectBox1.Top, rectBox1.Width * 0.5, RowHeight)
            rectCap2 = New Rectangle(rectCap1.Left + rectCap1.Width, rectCap1.Top, rectBox1.Width * 0.5, RowHeight)
            e.Graphics.DrawString("Total :", fn, Brushes.Black, rectCap1, sFormatR)
            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Bold))
            ' Total shows the header's Bill_Basic_Amt, not a sum computed from the rows printed.
            e.Graphics.DrawString(Format(Blbillamt, Format_AmtWithPaise), fn, Brushes.Black, rectCap2, sFormatR)
            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Regular))

            rectBox1 = New Rectangle(MaxWid * 0.7, rectBox1.Top + rectBox1.Height, MaxWid * 0.3, RowHeight)
            rectCap1 = New Rectangle(rectBox1.Left, rectBox1.Top, rectBox1.Width * 0.5, RowHeight)
            rectCap2 = New Rectangle(rectCap1.Left + rectCap1.Width, rectCap1.Top, rectBox1.Width * 0.5, RowHeight)
            e.Graphics.DrawString("(-) Item Dis :", fn, Brushes.Black, rectCap1, sFormatR)
            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Bold))
            e.Graphics.DrawString(Format(BillDiscAmount, Format_AmtWithPaise), fn, Brushes.Black, rectCap2, sFormatR)
            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Regular))

            rectBox1 = New Rectangle(MaxWid * 0.7, rectBox1.Top + rectBox1.Height, MaxWid * 0.3, RowHeight)
            rectCap1 = New Rectangle(rectBox1.Left, rectBox1.Top, rectBox1.Width * 0.5, RowHeight)
            rectCap2 = New Rectangle(rectCap1.Left + rectCap1.Width, rectCap1.Top, rectBox1.Width * 0.5, RowHeight)
            e.Graphics.DrawString("(-) I.Off Dis:", fn, Brushes.Black, rectCap1, sFormatR)
            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Bold))
            e.Graphics.DrawString(Format(BillItemDisc2Amount, Format_AmtWithPaise), fn, Brushes.Black, rectCap2, sFormatR)
            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Regular))

            rectBox1 = New Rectangle(MaxWid * 0.7, rectBox1.Top + rectBox1.Height, MaxWid * 0.3, RowHeight)
            rectCap1 = New Rectangle(rectBox1.Left, rectBox1.Top, rectBox1.Width * 0.5, RowHeight)
            rectCap2 = New Rectangle(rectCap1.Left + rectCap1.Width, rectCap1.Top, rectBox1.Width * 0.5, RowHeight)
            e.Graphics.DrawString("(-) Cash Dis :", fn, Brushes.Black, rectCap1, sFormatR)
            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Bold))
            e.Graphics.DrawString(Format(Bill_Cash_Disc1_Amt, Format_AmtWithPaise), fn, Brushes.Black, rectCap2, sFormatR)
            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Regular))


            rectBox1 = New Rectangle(MaxWid * 0.7, rectBox1.Top + rectBox1.Height, MaxWid * 0.3, RowHeight)
            rectCap1 = New Rectangle(rectBox1.Left, rectBox1.Top, rectBox1.Width * 0.5, RowHeight)
            rectCap2 = New Rectangle(rectCap1.Left + rectCap1.Width, rectCap1.Top, rectBox1.Width * 0.5, RowHeight)
            e.Graphics.DrawString("(-) Offr Dis :", fn, Brushes.Black, rectCap1, sFormatR)
            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Bold))
            e.Graphics.DrawString(Format(Bill_Cash_Disc2_Amt, Format_AmtWithPaise), fn, Brushes.Black, rectCap2, sFormatR)
            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Regular))

            rectBox1 = New Rectangle(MaxWid * 0.7, rectBox1.Top + rectBox1.Height, MaxWid * 0.3, RowHeight)
            rectCap1 = New Rectangle(rectBox1.Left, rectBox1.Top, rectBox1.Width * 0.5, RowHeight)
            rectCap2 = New Rectangle(rectCap1.Left + rectCap1.Width, rectCap1.Top, rectBox1.Width * 0.5, RowHeight)
            e.Graphics.DrawString("(-) Loya Dis :", fn, Brushes.Black, rectCap1, sFormatR)
            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Bold))
            e.Graphics.DrawString(Format(Bill_Redeem_Dis_amt, Format_AmtWithPaise), fn, Brushes.Black, rectCap2, sFormatR)
            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Regular))

            rectBox1 = New Rectangle(MaxWid * 0.7, rectBox1.Top + rectBox1.Height, MaxWid * 0.3, RowHeight)
            rectCap1 = New Rectangle(rectBox1.Left, rectBox1.Top, rectBox1.Width * 0.5, RowHeight)
            rectCap2 = New Rectangle(rectCap1.Left + rectCap1.Width, rectCap1.Top, rectBox1.Width * 0.5, RowHeight)
            e.Graphics.DrawString("Gst :", fn, Brushes.Black, rectCap1, sFormatR)
            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Bold))
            e.Graphics.DrawString(Format(BillVatAmount, Format_AmtWithPaise), fn, Brushes.Black, rectCap2, sFormatR)
            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Regular))

            rectBox1 = New Rectangle(MaxWid * 0.7, rectBox1.Top + rectBox1.Height, MaxWid * 0.3, RowHeight)
            rectCap1 = New Rectangle(rectBox1.Left, rectBox1.Top, rectBox1.Width * 0.5, RowHeight)
            rectCap2 = New Rectangle(rectCap1.Left + rectCap1.Width, rectCap1.Top, rectBox1.Width * 0.5, RowHeight)
            e.Graphics.DrawString("Round Off :", fn, Brushes.Black, rectCap1, sFormatR)
            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Bold))
            e.Graphics.DrawString(Format(Bill_Round_Off_Amt, Format_AmtWithPaise), fn, Brushes.Black, rectCap2, sFormatR)
            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Regular))

            Dim AmtToWord As New Cls_Amount_2_Words
            ' rectBox1 is still the Round Off row, so the amount in words sits to its left. It is
            ' two rows tall, spanning the Round Off and Net Amount rows across 70% of the width.
            rectBox3 = New Rectangle(Margin_Left, rectBox1.Top, MaxWid * 0.7, RowHeight * 2)
            e.Graphics.DrawString(AmtToWord.ConvertNumberToWords(BlBillAmtDisc, False), fn, Brushes.Black, rectBox3, sFormat)

            rectBox1 = New Rectangle(MaxWid * 0.7, rectBox1.Top + rectBox1.Height, MaxWid * 0.3, RowHeight)
            rectCap1 = New Rectangle(rectBox1.Left, rectBox1.Top, rectBox1.Width * 0.5, RowHeight)
            rectCap2 = New Rectangle(rectCap1.Left + rectCap1.Width, rectCap1.Top, rectBox1.Width * 0.5, RowHeight)
            e.Graphics.DrawString("Net Amount :", fn, Brushes.Black, rectCap1, sFormatR)
            fn = Replace_Print_Font(fn, New Font(FontName, 10, FontStyle.Bold))
            e.Graphics.DrawString(Format(BlBillAmtDisc, Format_AmtWithPaise), fn, Brushes.Black, rectCap2, sFormatR)
            fn = Replace_Print_Font(fn, New Font(FontName, 8, FontStyle.Regular))
            ' The band starts at MaxHgt - 210, and the ninth row, Net Amount, spans MaxHgt - 90 to
            ' MaxHgt - 75. The message line at MaxHgt - 75 therefore sits directly under it.
            Y = MaxHgt - (RowHeight * 5)
            e.Graphics.DrawLine(Pens.Gray, Margin_Left, Y, MaxWid, Y)
            rect = New Rectangle(Margin_Left, Y, MaxWid, RowHeight)
            ' Three message lines from the settings take one row each. The signatory label is
            ' right-aligned on the third line.
            Str = Sales_Print_Ini.Message_1
            e.Graphics.DrawString(Str, fn, Brushes.Black, rect, sFormat)
            Y = Y + RowHeight

            rect = New Rectangle(Margin_Left, Y, MaxWid, RowHeight)
            Str = Sales_Print_Ini.Message_2
            e.Graphics.DrawString(Str, fn, Brushes.Black, rect, sFormat)
            Y = Y + RowHeight

            rect = New Rectangle(Margin_Left, Y, MaxWid, RowHeight)
            Str = Sales_Print_Ini.Message_3
            e.Graphics.DrawString(Str, fn, Brushes.Black, rect, sFormat)
            Str = "Authorised Signatory"
            e.Graphics.DrawString(Str, fn, Brushes.Black, rect, sFormatR)

            ' The loop runs Bottom_Skip + 1 times. A setting of 2 moves Y down 45, and a negative
            ' setting leaves Y unchanged.
            For K = 0 To Sales_Print_Ini.Bottom_Skip
                Y = Y + RowHeight
            Next

            e.Graphics.DrawString("", fn, Brushes.Black, Margin_Left, Y)

            ' The field PC_Height, which is a different variable from the local PCHeight, receives
            ' the bottom of the printed content.
            PC_Height = (Y + RowHeight)
        Catch ex As Exception
            ' Errors are reported through ShowErrorMsg. HasMorePages is not set true on this path,
            ' so no further page is requested.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_23", ex, "", MsgBoxStyle.Critical)
            Exit Sub
        Finally
            ' Finally disposes the current font and the pen on every exit, including the early
            ' Exit Sub paths.
            If fn IsNot Nothing Then fn.Dispose()
            pn.Dispose()
        End Try
    End Sub


#End Region


    ''' <summary>The largest item decimal count of the bill's rows before row Upto_Row, voided rows left out.</summary>
    Private Function Bill_Item_Decimals(ByVal Upto_Row As Integer) As Integer
        Dim Item_Pos As Integer
        ' Rows run from 0 to Upto_Row - 1, so passing Dv_Dtl.Count covers every row and passing 0
        ' checks none.
        For Row As Integer = 0 To Upto_Row - 1
            If Val(Dv_Dtl(Row).Item("Bill_Void_Qty").ToString & "") <> 0 Then Continue For
            Item_Pos = Dv_Item.Find(Val(Dv_Dtl(Row).Item("Bill_Item_Code").ToString & ""))
            ' The function name acts as the result variable and starts at 0, so an empty range, or
            ' rows that are all voided or not found in Dv_Item, returns 0. Each matched row raises
            ' the result to its item_decimal; for example, items with 0, 3 and 2 decimals give 3.
            If Item_Pos >= 0 Then Bill_Item_Decimals = Math.Max(Bill_Item_Decimals, CInt(Val(Dv_Item(Item_Pos).Item("item_decimal").ToString & "")))
        Next
    End Function
End Class
