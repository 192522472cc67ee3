' Renders one page of a GST sales invoice as a PrintDocument PrintPage handler. It draws, in
' order, the company header, the customer and invoice blocks, the item table, an optional note, an
' optional tax summary, the totals column, the amount in words and the footer. Data comes from the
' shared views Dv_Head, Dv_Cust, Dv_Dtl, Dv_Item, Dv_Batch, Dv_Note and Dv_TaxSum, with layout
' settings from Sales_Print_Ini and several Prop_ and Config_ values. Paging depends on
' More_Page_CurRow and More_Page_Sno keeping their values between PrintPage calls. When rows run
' into the bottom zone, the handler records where to resume, sets HasMorePages and exits, and the
' next call redraws the headers before continuing. Only the final page reaches the totals and
' footer, and any exception goes to ShowErrorMsg instead of propagating.
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports System.Drawing.Printing
Imports Microsoft.Office.Interop
Imports System.Math
Imports RawPrint

Partial Public Class Cls_Print

    ''' <summary>
    ''' Handles one PrintPage event. The sender must be the PrintDocument being printed, because its
    ''' DefaultPageSettings supply the orientation and paper height. The result is the drawing on
    ''' e.Graphics plus e.HasMorePages. This method sets it to True only when it stops early to
    ''' continue on another page, and to False once the last detail row has been passed.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_26(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' The orientation decides which page measurements give the right edge and the bottom
        ' further down.
        Dim Selprinter_Landscape As Boolean = CType(sender, PrintDocument).DefaultPageSettings.Landscape
        Dim txtstr As String
        Dim Amt_Str As String
        Dim Qty_Str As String
        Dim Name_Str As String
        Dim Name_Str2 As String
        Dim Name_Str3 As String
        Dim SNo As Integer
        Dim SelWidth As Integer
        Dim BatchIndex As Integer
        Dim GodownCode As Long
        Dim GodownIndex As Integer
        Dim GodownName As String
        Dim i As Integer
        Dim ItemIndex As Integer
        Dim Qty_Decimal As Integer
        Dim Dis_Perc_Str As String
        Dim Batch_Str As String
        Dim arr1 As Array
        Dim arr12 As Array
        Dim TitleRect As New Rectangle
        Dim strFormat As New StringFormat
        Dim strFormatLF As New StringFormat
        Dim strFormatCntr As New StringFormat
        Dim myPen As New Pen(Color.Gray, 1)
        Dim printFont As Font
        Dim Rate1 As Double
        Dim Rate2 As Double
        Dim Amount As Double
        Dim Qty_per As Double
        Dim Dis_Perc As Double
        Dim Dis_PerRs As Double
        Dim Item_NetAmt As Double
        Dim Item_Disc2_Amt As Double
        Dim Item_Exchange_Amt As Double
        Dim Item_Vat_Amt As Double
        Dim Qty_Dis As String
        Dim Item_HSN_Code As String = ""
        Dim Qty_DisPlay As String
        Dim MRP_Manual As Double
        Dim Item_Name As String = ""
        Dim T_Qty As Double
        Dim ItemLength As Integer
        Dim Qty_Lenth As Integer
        Dim BatchLenth As Integer
        Dim Item_HSN_Lenth As Integer
        Dim DisLenth As Integer
        Dim Row_Store As Int32
        Dim Area As New Rectangle
        Dim Offer_Sale_Amt As Double
        Dim Profit_Amt As Double
        Dim AddTCS_Amt As Double
        Dim Packing_Amt As Double
        Dim BillAdj_Amt As Double
        Dim Total As Double
        Dim Item_Desc_Str As String
        Dim cash_disc_amt As Double
        Dim cash_disc2_amt As Double
        Dim Gst_Perc As Double
        Dim Billable As String
        Dim Bill_no_new As String
        Dim bgno_new As String
        Dim str1 As String
        Dim rate As String
        Dim amount_new As String
        Dim aamount As String
        Dim Dis_Afterdisamt As String
        Dim a, cnt, cnt2 As Integer
        Dim CentreLine As Single
        Dim MRP_Str As String
        Dim Ln_SpaceString As String
        Dim Bill_Row_Add As Integer
        Dim rowheight As Integer
        Dim pageheight As Integer
        Dim Bill_Tax_Perc As Double
        Dim Bill_per_qty As Double
        Dim Qty_Len2 As Integer
        Dim bg_mfg_date As String = ""
        Dim Bill_Basic_Amt As Double
        Dim Bill_Vat_Amt As Double
        Dim Bill_Sgst_Amt As Double
        Dim Bill_Cgst_Amt As Double
        Dim Bill_net_Diff As Double
        Dim Bill_Net_Out As Double
        Dim Bill_NetAmt As Double
        Dim Bill_ChqAdj_Amt As Double
        Dim Bill_cess_amt As Double
        Dim bill_Item_Disc_Amt As Double
        Dim bill_Item_Disc_Perc As Double
        Dim Bill_Cash_Disc_Per As Double
        Dim Bill_Cash_Disc_Amt As Double
        Dim bill_offr_disc_Amt As Double
        Dim Bill_Item_Disc2_Amt As Double
        Dim bill_offr_disc_Per As Double
        Dim Bill_Total_Qty As Double
        Dim Bill_Exchange_amt As Double
        Dim Bill_loyalty_disc_amt As Double
        Dim Bill_Item_MRP_Amt As Double
        Dim bill_Total_Bill_Amt As Double
        Dim Item_Value As Double
        Dim inwords_calculate_amt As Double
        Dim bill_no As Double
        Dim item_break As Boolean
        Dim Cash_Tend_Amt As Double
        Dim Cash_Return_Amt As Double
        Dim Disc_Perc_Str As String
        Dim Qty_DisPlay_Lenth As Integer
        Dim Decimal_Cnt As Integer
        Dim Prnt_Qty_Decimal As Integer
        Dim Item_Code As Long
        Dim ItemLangShortName As String = ""
        ' Despite its name, PageLeft holds a width. Every full-width line and column chain below
        ' ends at it, so it acts as the right edge of the layout. Example: a margin width of 750
        ' makes every right-aligned value end at x=750.
        Dim PageLeft As Integer = e.MarginBounds.Width
        Dim pageX As Integer = 0
        Dim pageY As Integer = 0
        ' Every row height and vertical step below is a multiple of this value, in the page units
        ' of e.Graphics. The totals and footer zones are also measured in LineSpace multiples up
        ' from PageBottom, so changing this value moves them as well.
        Dim LineSpace As Integer = 15
        Dim ln_posY As Integer
        Dim Break_Area As New Rectangle
        Dim newPrintFontname As String = "Verdana"



        Dim PrintFont_Item As Font

        Dim Scale_Factor As Double = 1
        ' Halving the height for A4 cut sheets keeps the invoice in the top half of the paper.
        If Prop_Print_A4Cut_Sheet = True Then
            Scale_Factor = 0.5
        End If

        ' Example: a paper height of 1169 gives 1169 in portrait, or 584 with the A4 cut-sheet
        ' scale (584.5 is converted to Integer by rounding to even).
        Dim PageBottom As Integer = CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height * Scale_Factor

        ' In landscape the width is scaled, but the bottom comes from the unscaled margin height,
        ' replacing the paper-height value computed just above.
        If Selprinter_Landscape = True Then
            PageLeft = e.MarginBounds.Width * Scale_Factor
            PageBottom = e.MarginBounds.Height
        End If


        ' Three shared formats, all vertically centred in their rectangle: near (left), far
        ' (right) and centre. Every DrawString below picks one of them according to the alignment
        ' its column needs.
        strFormat.Alignment = StringAlignment.Near
        strFormat.LineAlignment = StringAlignment.Center
        strFormatLF.Alignment = StringAlignment.Far
        strFormatLF.LineAlignment = StringAlignment.Center
        strFormatCntr.Alignment = StringAlignment.Center
        strFormatCntr.LineAlignment = StringAlignment.Center

        Try
            ' This runs before anything else, so all later drawing lands on top of whatever it
            ' paints.
            Fill_Printpage_White(sender, e)

            ' The logo is optional, and an empty path skips it. A zero width stretches the image
            ' from Image_Left to the right edge, and a zero height falls back to 50 units.
            If Sales_Print_Ini.Image <> String.Empty Then

                Dim myImage As Image = Image.FromFile(Sales_Print_Ini.Image)

                TitleRect = New Rectangle((Sales_Print_Ini.Image_Left), Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, PageLeft - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))

                e.Graphics.DrawImage(myImage, TitleRect)
                ' Disposing right after drawing releases the file that Image.FromFile keeps open,
                ' so the next page or job can load it again.
                myImage.Dispose()

            End If
            '---------------------------------------------------------------Company Name--------------------------------------

            txtstr = ""
            txtstr = Prop_CompName
            ' A top of -999 hides the company name. The text becomes empty, but the font and
            ' rectangle are still built and an empty string is drawn.
            If Sales_Print_Ini.CompName_Top = -999 Then txtstr = ""

            ' Bold is the default; only a Bold setting of exactly 0 switches to regular. Both
            ' address lines follow the same rule.
            printFont = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then printFont = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)

            ' A zero width is replaced by the room left between CompName_Left and the right edge.
            ' The value is written back into Sales_Print_Ini, so later pages read the computed
            ' width rather than 0.
            If Sales_Print_Ini.CompName_Width = 0 Then Sales_Print_Ini.CompName_Width = PageLeft - Sales_Print_Ini.CompName_Left

            TitleRect = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)

            ' Only the first letter of the alignment setting counts, ignoring case. L draws left
            ' and R draws right; anything else, including an empty setting, centres. The two
            ' address blocks repeat this rule.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(txtstr, printFont, Brushes.Black, TitleRect, strFormat)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(txtstr, printFont, Brushes.Black, TitleRect, strFormatLF)
            Else
                e.Graphics.DrawString(txtstr, printFont, Brushes.Black, TitleRect, strFormatCntr)
            End If

            '----------------------------------------------------------------Company Address-----------------------------------
            printFont = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then printFont = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)

            txtstr = Prop_CompAddr

            ' As with the company name, a zero width is filled in and stored back into the shared
            ' settings.
            If Sales_Print_Ini.CompAddr1_Width = 0 Then Sales_Print_Ini.CompAddr1_Width = PageLeft - Sales_Print_Ini.CompAddr1_Left

            TitleRect = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, Sales_Print_Ini.CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(txtstr, printFont, Brushes.Black, TitleRect, strFormat)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(txtstr, printFont, Brushes.Black, TitleRect, strFormatLF)
            Else
                e.Graphics.DrawString(txtstr, printFont, Brushes.Black, TitleRect, strFormatCntr)
            End If

            '-------------------------------Company Address-----------------------------------------------------
            printFont = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then printFont = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)

            ' Place, city and pin are joined by single spaces after trimming, so an empty part
            ' still leaves its separating space.
            txtstr = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim

            If Sales_Print_Ini.CompAddr2_Width = 0 Then Sales_Print_Ini.CompAddr2_Width = PageLeft - Sales_Print_Ini.CompAddr2_Left

            TitleRect = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, Sales_Print_Ini.CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(txtstr, printFont, Brushes.Black, TitleRect, strFormat)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(txtstr, printFont, Brushes.Black, TitleRect, strFormatLF)
            Else
                e.Graphics.DrawString(txtstr, printFont, Brushes.Black, TitleRect, strFormatCntr)
            End If

            ' The GST and phone line is placed from the second address rectangle, one LineSpace
            ' below its top rather than its bottom. A CompAddr2_Height taller than LineSpace
            ' therefore lets the two overlap.
            pageX = 0
            pageY = TitleRect.Y
            printFont = New Font(newPrintFontname, 8, FontStyle.Regular)
            ' The GST number prints only when one is set and Prop_Print_Vat_Details is True;
            ' otherwise an empty string is drawn in its place.
            txtstr = "GSTin : " & Prop_CompTin.Trim
            If Prop_CompTin.Trim = "" Then txtstr = ""
            If Prop_Print_Vat_Details = False Then txtstr = ""
            pageY = pageY + LineSpace

            TitleRect = New Rectangle(pageX, pageY, PageLeft, LineSpace)
            e.Graphics.DrawString(txtstr, printFont, Brushes.Black, TitleRect, strFormat)

            ' The phone shares the GST line's rectangle but uses the far format, so the two sit at
            ' opposite ends of the same line.
            txtstr = "Ph " & Prop_CompPhone.Trim

            If Prop_CompPhone.Trim = "" Then txtstr = ""
            e.Graphics.DrawString(txtstr, printFont, Brushes.Black, TitleRect, strFormatLF)
            pageY = pageY + LineSpace
            txtstr = "Tax Invoice"
            ' A reprint is marked by appending "(Duplicate)" to the centred title.
            If Prop_Duplicate Then txtstr = txtstr & " (Duplicate)"
            TitleRect = New Rectangle(pageX, pageY, PageLeft, LineSpace)
            e.Graphics.DrawString(txtstr, New Font("Verdana", 10, FontStyle.Bold), Brushes.Black, TitleRect, strFormatCntr)

            ' Together with the next step, this leaves one blank line between the title and the
            ' gray rule that opens the customer and invoice blocks.
            pageY = pageY + LineSpace
            '---------------------------------------------------------Customer and Bill details----------------------------------------
            pageY = pageY + LineSpace
            e.Graphics.DrawLine(Pens.Gray, pageX, pageY, PageLeft, pageY)

            ' This black bar covers the left half. It is reused below, shifted right by its own
            ' width, as the Invoice Details bar, so TitleRect must not be reassigned in between.
            TitleRect = New Rectangle(pageX, pageY, PageLeft * 0.5, LineSpace)

            myPen.DashStyle = Drawing2D.DashStyle.Solid
            myPen.Color = Color.Black
            ' The pen only supplies a solid black brush for the fill; the heading is then drawn in
            ' white over it.
            e.Graphics.FillRectangle(myPen.Brush, TitleRect)

            txtstr = "Customer Details"
            e.Graphics.DrawString(txtstr, printFont, Brushes.White, TitleRect, strFormat)

            ' Customer rows start 3 units below the bar.
            pageY = pageY + (LineSpace + 3)
            '-------------Sub 01-------------------Names--------------------------------
            Dim LeftNameRect As New Rectangle(pageX, pageY, PageLeft * 0.5, LineSpace)
            ' Labels take the first 20% of the left half and values the other 80%. Example:
            ' PageLeft 800 gives a 400-wide half, an 80-wide label and a 320-wide value.
            Dim Left_Value_Rect As New Rectangle(LeftNameRect.Left, LeftNameRect.Top, LeftNameRect.Width * 0.2, LeftNameRect.Height)
            Dim Right_Value_Rect_Name As New Rectangle

            txtstr = "Name"
            printFont = New Font(newPrintFontname, 8, FontStyle.Regular)
            e.Graphics.DrawString(txtstr, printFont, Brushes.Black, Left_Value_Rect, strFormat)

            ' Labels are always drawn, but every value is guarded by Dv_Cust.Count, so a bill
            ' without a customer row prints the labels with blank values. Only the first customer
            ' row is ever used.
            If Dv_Cust.Count > 0 Then
                Right_Value_Rect_Name = New Rectangle(Left_Value_Rect.Left + Left_Value_Rect.Width, Left_Value_Rect.Top, CInt(LeftNameRect.Width * 0.8), Left_Value_Rect.Height)
                txtstr = Dv_Cust(0).Item("Cust_Name").ToString
                printFont = New Font(newPrintFontname, 8, FontStyle.Bold)
                e.Graphics.DrawString(txtstr, printFont, Brushes.Black, Right_Value_Rect_Name, strFormat)
            End If

            '-------------Sub 02--------------------------Address-------------------------

            Left_Value_Rect = New Rectangle(Left_Value_Rect.Left, Left_Value_Rect.Top + Left_Value_Rect.Height, Left_Value_Rect.Width, Left_Value_Rect.Height)
            txtstr = "Address"
            printFont = New Font(newPrintFontname, 8, FontStyle.Regular)
            e.Graphics.DrawString(txtstr, printFont, Brushes.Black, Left_Value_Rect, strFormat)

            If Dv_Cust.Count > 0 Then
                ' Each later row is the previous rectangle moved down by its own height. Label and
                ' value rectangles must advance together to stay on the same line.
                Right_Value_Rect_Name = New Rectangle(Right_Value_Rect_Name.Left, Right_Value_Rect_Name.Top + Right_Value_Rect_Name.Height, Right_Value_Rect_Name.Width, Right_Value_Rect_Name.Height)
                txtstr = Dv_Cust(0).Item("Cust_Address_1").ToString
                printFont = New Font(newPrintFontname, 8, FontStyle.Bold)
                e.Graphics.DrawString(txtstr, printFont, Brushes.Black, Right_Value_Rect_Name, strFormat)
            End If


            ' The second and third address lines take a row only when non-empty. Their label cell
            ' is drawn with an empty string, so the text reads as a continuation under Address.
            If Dv_Cust.Count > 0 Then
                If Dv_Cust(0).Item("Cust_Address_2").ToString <> String.Empty Then
                    Left_Value_Rect = New Rectangle(Left_Value_Rect.Left, Left_Value_Rect.Top + Left_Value_Rect.Height, Left_Value_Rect.Width, Left_Value_Rect.Height)
                    txtstr = ""
                    printFont = New Font(newPrintFontname, 8, FontStyle.Regular)
                    e.Graphics.DrawString(txtstr, printFont, Brushes.Black, Left_Value_Rect, strFormat)

                    Right_Value_Rect_Name = New Rectangle(Right_Value_Rect_Name.Left, Right_Value_Rect_Name.Top + Right_Value_Rect_Name.Height, Right_Value_Rect_Name.Width, Right_Value_Rect_Name.Height)
                    txtstr = Dv_Cust(0).Item("Cust_Address_2").ToString
                    printFont = New Font(newPrintFontname, 8, FontStyle.Bold)
                    e.Graphics.DrawString(txtstr, printFont, Brushes.Black, Right_Value_Rect_Name, strFormat)
                End If
                If Dv_Cust(0).Item("Cust_Address_3").ToString <> String.Empty Then
                    Left_Value_Rect = New Rectangle(Left_Value_Rect.Left, Left_Value_Rect.Top + Left_Value_Rect.Height, Left_Value_Rect.Width, Left_Value_Rect.Height)
                    txtstr = ""
                    printFont = New Font(newPrintFontname, 8, FontStyle.Regular)
                    e.Graphics.DrawString(txtstr, printFont, Brushes.Black, Left_Value_Rect, strFormat)

                    Right_Value_Rect_Name = New Rectangle(Right_Value_Rect_Name.Left, Right_Value_Rect_Name.Top + Right_Value_Rect_Name.Height, Right_Value_Rect_Name.Width, Right_Value_Rect_Name.Height)
                    txtstr = Dv_Cust(0).Item("Cust_Address_3").ToString
                    printFont = New Font(newPrintFontname, 8, FontStyle.Bold)
                    e.Graphics.DrawString(txtstr, printFont, Brushes.Black, Right_Value_Rect_Name, strFormat)

                End If
            End If


            '--------------------------------------------------------------------------------------------------------
            Left_Value_Rect = New Rectangle(Left_Value_Rect.Left, Left_Value_Rect.Top + Left_Value_Rect.Height, Left_Value_Rect.Width, Left_Value_Rect.Height)
            txtstr = "Place"
            printFont = New Font(newPrintFontname, 8, FontStyle.Regular)
            e.Graphics.DrawString(txtstr, printFont, Brushes.Black, Left_Value_Rect, strFormat)

            If Dv_Cust.Count > 0 Then
                Right_Value_Rect_Name = New Rectangle(Right_Value_Rect_Name.Left, Right_Value_Rect_Name.Top + Right_Value_Rect_Name.Height, Right_Value_Rect_Name.Width, Right_Value_Rect_Name.Height)
                txtstr = Dv_Cust(0).Item("Cust_Place").ToString
                printFont = New Font(newPrintFontname, 8, FontStyle.Bold)
                e.Graphics.DrawString(txtstr, printFont, Brushes.Black, Right_Value_Rect_Name, strFormat)
            End If


            Left_Value_Rect = New Rectangle(Left_Value_Rect.Left, Left_Value_Rect.Top + Left_Value_Rect.Height, Left_Value_Rect.Width, Left_Value_Rect.Height)
            txtstr = "City"
            printFont = New Font(newPrintFontname, 8, FontStyle.Regular)
            e.Graphics.DrawString(txtstr, printFont, Brushes.Black, Left_Value_Rect, strFormat)

            If Dv_Cust.Count > 0 Then
                Right_Value_Rect_Name = New Rectangle(Right_Value_Rect_Name.Left, Right_Value_Rect_Name.Top + Right_Value_Rect_Name.Height, Right_Value_Rect_Name.Width, Right_Value_Rect_Name.Height)
                txtstr = Dv_Cust(0).Item("Cust_City").ToString
                ' The pin code is appended after a comma only when it is present, giving "City,
                ' Pin"; otherwise the city prints alone.
                If Dv_Cust(0).Item("Cust_PinCode").ToString <> String.Empty Then txtstr = txtstr & ", " & Dv_Cust(0).Item("Cust_PinCode").ToString
                printFont = New Font(newPrintFontname, 8, FontStyle.Bold)
                e.Graphics.DrawString(txtstr, printFont, Brushes.Black, Right_Value_Rect_Name, strFormat)
            End If

            '-------------------------------------------------------------
            Left_Value_Rect = New Rectangle(Left_Value_Rect.Left, Left_Value_Rect.Top + Left_Value_Rect.Height, Left_Value_Rect.Width, Left_Value_Rect.Height)
            txtstr = "Phone"
            printFont = New Font(newPrintFontname, 8, FontStyle.Regular)
            e.Graphics.DrawString(txtstr, printFont, Brushes.Black, Left_Value_Rect, strFormat)
            If Dv_Cust.Count > 0 Then

                Right_Value_Rect_Name = New Rectangle(Right_Value_Rect_Name.Left, Right_Value_Rect_Name.Top + Right_Value_Rect_Name.Height, Right_Value_Rect_Name.Width, Right_Value_Rect_Name.Height)
                txtstr = Dv_Cust(0).Item("Cust_Mobile").ToString
                printFont = New Font(newPrintFontname, 8, FontStyle.Bold)
                e.Graphics.DrawString(txtstr, printFont, Brushes.Black, Right_Value_Rect_Name, strFormat)

            End If
            ' The Gst row is added only when the customer has a GST number, so the customer block
            ' runs from five to eight rows.
            If Dv_Cust.Count > 0 Then
                If Dv_Cust(0).Item("Cust_Gst_Number").ToString <> String.Empty Then

                    Left_Value_Rect = New Rectangle(Left_Value_Rect.Left, Left_Value_Rect.Top + Left_Value_Rect.Height, Left_Value_Rect.Width, Left_Value_Rect.Height)
                    txtstr = "Gst"
                    printFont = New Font(newPrintFontname, 8, FontStyle.Regular)
                    e.Graphics.DrawString(txtstr, printFont, Brushes.Black, Left_Value_Rect, strFormat)
                    Right_Value_Rect_Name = New Rectangle(Right_Value_Rect_Name.Left, Right_Value_Rect_Name.Top + Right_Value_Rect_Name.Height, Right_Value_Rect_Name.Width, Right_Value_Rect_Name.Height)
                    txtstr = Dv_Cust(0).Item("Cust_Gst_Number").ToString
                    printFont = New Font(newPrintFontname, 8, FontStyle.Bold)
                    e.Graphics.DrawString(txtstr, printFont, Brushes.Black, Right_Value_Rect_Name, strFormat)
                End If
            End If

            ' The item table starts 3 units below the last customer label row. The customer block
            ' always has at least five rows and the invoice block only three, so this point clears
            ' both.
            pageY = (Left_Value_Rect.Top + Left_Value_Rect.Height + 3)
            '------Invoice Details-------------------------------------------------------------------------------------------

            TitleRect = New Rectangle(TitleRect.Left + TitleRect.Width, TitleRect.Top, TitleRect.Width, TitleRect.Height)
            ' TitleRect, moved one width right just above, now covers the right half of the
            ' heading line, and its heading is right-aligned.
            myPen.DashStyle = Drawing2D.DashStyle.Solid
            myPen.Color = Color.Black
            e.Graphics.FillRectangle(myPen.Brush, TitleRect)
            txtstr = "Invoice Details"
            printFont = New Font(newPrintFontname, 8, FontStyle.Regular)
            e.Graphics.DrawString(txtstr, printFont, Brushes.White, TitleRect, strFormatLF)
            ' The invoice block mirrors the customer block in the right half. Labels take the
            ' first 70% and values the last 30%, both right-aligned so the values end at the page
            ' edge.
            LeftNameRect = New Rectangle(LeftNameRect.Left + LeftNameRect.Width, LeftNameRect.Top, LeftNameRect.Width, LeftNameRect.Height)
            Left_Value_Rect = New Rectangle(LeftNameRect.Left, LeftNameRect.Top, CInt(LeftNameRect.Width * 0.7), LeftNameRect.Height)
            txtstr = "Date"
            printFont = New Font(newPrintFontname, 8, FontStyle.Regular)
            e.Graphics.DrawString(txtstr, printFont, Brushes.Black, Left_Value_Rect, strFormatLF)
            Right_Value_Rect_Name = New Rectangle(Left_Value_Rect.Left + Left_Value_Rect.Width, Left_Value_Rect.Top, CInt(LeftNameRect.Width * 0.3), Left_Value_Rect.Height)
            ' Dv_Head(0) is read here and throughout without a count check, so the header view
            ' must hold a row. If it is empty, the indexer throws and the Catch reports the error.
            txtstr = Format(Dv_Head(0).Item("Bill_Date"), "dd/MM/yyyy")
            printFont = New Font(newPrintFontname, 8, FontStyle.Bold)
            e.Graphics.DrawString(txtstr, printFont, Brushes.Black, Right_Value_Rect_Name, strFormatLF)
            '----------------------
            Left_Value_Rect = New Rectangle(Left_Value_Rect.Left, Left_Value_Rect.Top + Left_Value_Rect.Height, Left_Value_Rect.Width, Left_Value_Rect.Height)
            txtstr = "Number"
            printFont = New Font(newPrintFontname, 8, FontStyle.Regular)
            e.Graphics.DrawString(txtstr, printFont, Brushes.Black, Left_Value_Rect, strFormatLF)
            Right_Value_Rect_Name = New Rectangle(Right_Value_Rect_Name.Left, Right_Value_Rect_Name.Top + Right_Value_Rect_Name.Height, Right_Value_Rect_Name.Width, Right_Value_Rect_Name.Height)
            txtstr = Dv_Head(0).Item("Bill_Ref_No").ToString
            printFont = New Font(newPrintFontname, 8, FontStyle.Bold)
            e.Graphics.DrawString(txtstr, printFont, Brushes.Black, Right_Value_Rect_Name, strFormatLF)
            '--------------------------------------------------------------------------------------------------------
            Left_Value_Rect = New Rectangle(Left_Value_Rect.Left, Left_Value_Rect.Top + Left_Value_Rect.Height, Left_Value_Rect.Width, Left_Value_Rect.Height)
            txtstr = "Amount"
            printFont = New Font(newPrintFontname, 8, FontStyle.Regular)
            e.Graphics.DrawString(txtstr, printFont, Brushes.Black, Left_Value_Rect, strFormatLF)
            Right_Value_Rect_Name = New Rectangle(Right_Value_Rect_Name.Left, Right_Value_Rect_Name.Top + Right_Value_Rect_Name.Height, Right_Value_Rect_Name.Width, Right_Value_Rect_Name.Height)
            ' The amount is parsed from the field text with Val and shown with the shared
            ' Format_AmtWithPaise pattern, like every other money value.
            txtstr = Format(Val(Dv_Head(0).Item("Bill_Net_Amt").ToString), Format_AmtWithPaise)
            printFont = New Font(newPrintFontname, 8, FontStyle.Bold)
            e.Graphics.DrawString(txtstr, printFont, Brushes.Black, Right_Value_Rect_Name, strFormatLF)


            Dim ItemArea_Item As Double = 0
            Dim ItemArea_Mrp As Double = 0
            Dim ItemArea_DisPerc As Double = 0

            ' Column widths are fractions of PageLeft that add up to exactly 1.00 when every
            ' column is shown. They are 0.05 Sno, 0.10 Hsn, 0.25 description, 0.07 each for
            ' quantity, rate, MRP, discount percent and discount amount, 0.09 total, 0.07 Gst% and
            ' 0.09 net.
            ItemArea_Item = 0.25
            ItemArea_Mrp = 0.07
            ItemArea_DisPerc = 0.07
            ' When the bill has no item discount, both 0.07 discount columns go to the
            ' description, giving it 0.39. The discount widths become 0, so those rectangles
            ' collapse to nothing.
            If Val(Dv_Head(0).Item("Bill_Item_Disc_Amt").ToString & "") = 0 Then
                ItemArea_Item = ItemArea_Item + ItemArea_DisPerc
                ItemArea_Item = ItemArea_Item + ItemArea_DisPerc
                ItemArea_DisPerc = 0
            End If

            ' When MRP printing is off, its 0.07 also goes to the description. Example: PageLeft
            ' 800 with neither discounts nor MRP gives a description 368 wide (0.46 × 800), and
            ' the row still ends at 800.
            If Val(Config_Var_Print_MRP_Bill_Value) = 0 Then
                ItemArea_Item = ItemArea_Item + ItemArea_Mrp
                ItemArea_Mrp = 0
            End If

            '----------------------------------------
            e.Graphics.DrawLine(Pens.Gray, pageX, pageY, PageLeft, pageY)

            ' Each column rectangle starts where the previous one ends. The chain must use the
            ' same order and fractions here and inside the item loop, or headers and values drift
            ' apart. Widths come from Double products converted implicitly to Integer.
            TitleRect = New Rectangle(pageX, pageY + 2, PageLeft * 0.05, LineSpace)
            Dim SNO_Rect As New Rectangle(TitleRect.Left + TitleRect.Width, TitleRect.Top, PageLeft * 0.1, LineSpace)
            Dim Description_Rect As New Rectangle(SNO_Rect.Left + SNO_Rect.Width, SNO_Rect.Top, PageLeft * ItemArea_Item, LineSpace)
            Dim Qty_Rect As New Rectangle(Description_Rect.Left + Description_Rect.Width, Description_Rect.Top, PageLeft * 0.07, LineSpace)
            Dim RATE_Rect As New Rectangle(Qty_Rect.Left + Qty_Rect.Width, Qty_Rect.Top, PageLeft * 0.07, LineSpace)
            Dim MRP_Rect As New Rectangle(RATE_Rect.Left + RATE_Rect.Width, RATE_Rect.Top, PageLeft * ItemArea_Mrp, LineSpace)
            Dim DisPerc_Rect As New Rectangle(MRP_Rect.Left + MRP_Rect.Width, MRP_Rect.Top, PageLeft * ItemArea_DisPerc, LineSpace)
            Dim DisAmt_Rect As New Rectangle(DisPerc_Rect.Left + DisPerc_Rect.Width, DisPerc_Rect.Top, PageLeft * ItemArea_DisPerc, LineSpace)
            Dim Total_Rect As New Rectangle(DisAmt_Rect.Left + DisAmt_Rect.Width, DisAmt_Rect.Top, PageLeft * 0.09, LineSpace)
            Dim GstPerc_Rect As New Rectangle(Total_Rect.Left + Total_Rect.Width, Total_Rect.Top, CInt(PageLeft * 0.07), LineSpace)
            Dim NetAmount_Rect As New Rectangle(GstPerc_Rect.Left + GstPerc_Rect.Width, GstPerc_Rect.Top, CInt(PageLeft * 0.09), LineSpace)

            printFont = New Font(newPrintFontname, 8, FontStyle.Bold)
            e.Graphics.DrawString("Sno", printFont, Brushes.Black, TitleRect, strFormat)
            ' SNO_Rect holds the "Hsn Code" heading; the serial number goes in TitleRect, the
            ' first 0.05 column.
            e.Graphics.DrawString("Hsn Code", printFont, Brushes.Black, SNO_Rect, strFormat)
            e.Graphics.DrawString("Description", printFont, Brushes.Black, Description_Rect, strFormat)
            e.Graphics.DrawString("Qty", printFont, Brushes.Black, Qty_Rect, strFormatLF)
            e.Graphics.DrawString("Rate", printFont, Brushes.Black, RATE_Rect, strFormatLF)

            ' The MRP heading appears only for a setting of exactly 1. Its width is removed only
            ' for 0, so any other value keeps a blank reserved column.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                e.Graphics.DrawString("MRP", printFont, Brushes.Black, MRP_Rect, strFormatLF)
            End If
            ' The discount headings use the same test that zeroed their widths, so they never land
            ' in collapsed columns.
            If Val(Dv_Head(0).Item("Bill_Item_Disc_Amt").ToString & "") <> 0 Then
                e.Graphics.DrawString("Dis%", printFont, Brushes.Black, DisPerc_Rect, strFormatLF)
                e.Graphics.DrawString("DisAmt", printFont, Brushes.Black, DisAmt_Rect, strFormatLF)
            End If


            e.Graphics.DrawString("Total", printFont, Brushes.Black, Total_Rect, strFormatLF)
            e.Graphics.DrawString("Gst%", printFont, Brushes.Black, GstPerc_Rect, strFormatLF)
            e.Graphics.DrawString("Net Amount", printFont, Brushes.Black, NetAmount_Rect, strFormatLF)
            pageY = pageY + (LineSpace + 2)
            e.Graphics.DrawLine(Pens.Gray, pageX, pageY, PageLeft, pageY)
            ' Serial numbers resume from More_Page_Sno, the count printed on earlier pages of this
            ' bill, so it must be 0 when a new bill starts.
            SNo = More_Page_Sno


            ' Header totals are read once per page. Appending "" before Val turns a null or empty
            ' field into 0 instead of raising an error.
            Bill_Basic_Amt = Val(Dv_Head(0).Item("Bill_Basic_Amt").ToString & "")
            Bill_NetAmt = Val(Dv_Head(0).Item("Bill_Net_Amt").ToString & "")
            Bill_Vat_Amt = Val(Dv_Head(0).Item("Bill_Vat_Amt").ToString & "")
            bill_Item_Disc_Amt = Val(Dv_Head(0).Item("Bill_Item_Disc_Amt").ToString & "")
            Bill_Cash_Disc_Per = Val(Dv_Head(0).Item("Bill_Cash_Disc1_Perc").ToString & "")
            Bill_Cash_Disc_Amt = Val(Dv_Head(0).Item("Bill_Cash_Disc1_Amt").ToString & "")
            Bill_Item_Disc2_Amt = Val(Dv_Head(0).Item("Bill_Item_Disc2_Amt").ToString & "")
            bill_offr_disc_Per = Val(Dv_Head(0).Item("Bill_Cash_Disc2_Perc").ToString & "")
            bill_offr_disc_Amt = Val(Dv_Head(0).Item("Bill_Cash_Disc2_Amt").ToString & "")
            Bill_Exchange_amt = Val(Dv_Head(0).Item("Bill_Exchange_amt").ToString & "")
            Bill_Item_MRP_Amt = Val(Dv_Head(0).Item("Bill_Paym_SrvChrg_Amt").ToString & "")
            AddTCS_Amt = Val(Dv_Head(0).Item("Bill_TCS_Amt").ToString & "")
            Packing_Amt = Val(Dv_Head(0).Item("Bill_Packing_Amt").ToString & "")
            BillAdj_Amt = Val(Dv_Head(0).Item("Bill_Freight_Amt").ToString & "")
            ' Bill_net_Diff holds the stored round-off amount shown near the bottom of the totals
            ' column.
            Bill_net_Diff = Val(Dv_Head(0).Item("Bill_Round_Off_Amt").ToString & "")
            Bill_loyalty_disc_amt = Val(Dv_Head(0).Item("Bill_Redeem_Dis_amt").ToString & "")
            Cash_Tend_Amt = Val(Dv_Head(0).Item("Bill_Paym_Cash_Tender").ToString & "")
            Cash_Return_Amt = Val(Dv_Head(0).Item("Bill_Paym_Cash_Return").ToString & "")

            ' The total quantity comes from the header field, not from adding up the printed rows.
            T_Qty = Val(Dv_Head(0).Item("Bill_Total_Qty").ToString & "")


            '----------------------------------------------Items-----------------------------------------------------------------

            'Items and Total Item Loop
            printFont = New Font(newPrintFontname, 8, FontStyle.Regular)
            ' The item font and line height are reset here because the header section changed
            ' printFont several times.
            LineSpace = 15
            ' This is reset on every page; the totals check it again against every row of the bill.
            item_break = True
            ' The loop resumes at More_Page_CurRow, the first row not yet printed, so a continued
            ' bill picks up exactly where the previous page stopped.
            For i = More_Page_CurRow To Dv_Dtl.Count - 1
                ' Rows with a non-zero void quantity are skipped entirely: no serial number, no
                ' line and no effect on the page-break test.
                If Val(Dv_Dtl(i).Item("Bill_Void_Qty").ToString & "") = 0 Then

                    Item_Code = Val(Dv_Dtl(i).Item("Bill_Item_Code").ToString & "")
                    Qty_per = Val(Dv_Dtl(i).Item("Bill_Qty").ToString & "")
                    Rate1 = Val(Dv_Dtl(i).Item("Bill_Selling").ToString & "")
                    Amount = Val(Dv_Dtl(i).Item("Bill_Basic_Amt").ToString & "")
                    Item_NetAmt = Val(Dv_Dtl(i).Item("Bill_Net_Amt").ToString & "")

                    Dis_Perc = Val(Dv_Dtl(i).Item("Bill_Item_Disc_Perc").ToString & "")
                    Dis_PerRs = Val(Dv_Dtl(i).Item("Bill_Item_Disc_Amt").ToString & "")
                    Item_Disc2_Amt = Val(Dv_Dtl(i).Item("Bill_Item_Disc2_Amt").ToString & "")
                    Item_Exchange_Amt = Val(Dv_Dtl(i).Item("Bill_Exchange_amt").ToString & "")
                    Bill_Tax_Perc = Val(Dv_Dtl(i).Item("Bill_Vat_Perc").ToString & "")
                    Item_Vat_Amt = Val(Dv_Dtl(i).Item("Bill_Vat_Amt").ToString & "")

                    '----------------------------------------------Batch Details-----------------------------------------------------------------
                    BatchIndex = Dv_Batch.Find(Val(Dv_Dtl(i).Item("Bill_Batch_Code").ToString & ""))

                    ' The row's own MRP is kept only when its batch is not found in Dv_Batch; a
                    ' found batch replaces it with Batch_Mrp below.
                    MRP_Manual = Val(Dv_Dtl(i).Item("Bill_MRP").ToString & "")
                    '------------------------------------------------------Rate--------------------------------------------

                    If Val(Dv_Dtl(i).Item("Bill_Formula_Id").ToString & "") <> 13 Then
                        ' For any formula other than 13, the stored amount includes tax, so the
                        ' tax is removed from both the amount and the unit rate. Example: amount
                        ' 1180, tax 180 and quantity 2 give an amount of 1000 and a rate of 500.
                        ' With formula 13, Bill_Selling and Bill_Basic_Amt print unchanged.
                        item_break = False
                        ' The division is in Double, so a quantity of 0 yields an infinite or NaN
                        ' rate rather than an exception.
                        Rate1 = (Amount - Item_Vat_Amt) / Qty_per
                        Amount = Amount - Item_Vat_Amt
                    End If

                    If BatchIndex >= 0 Then MRP_Manual = Val(Dv_Batch(BatchIndex).Item("Batch_Mrp") & "")


                    '-----------------------------------Select case with item name and qty-----------------------------------------
                    ItemIndex = Dv_Item.Find(Item_Code)

                    ' The bill row's name is the fallback. When Dv_Item finds the item code, the
                    ' master name replaces it and also supplies the HSN code and quantity
                    ' decimals. All three are reset first so values from the previous row never
                    ' carry over.
                    Item_Name = Trim(Dv_Dtl(i).Item("Bill_Item_Name").ToString & "").ToUpper
                    Item_HSN_Code = ""
                    Qty_Decimal = 0
                    ItemLangShortName = String.Empty
                    If ItemIndex >= 0 Then
                        Item_Name = Trim(Dv_Item(ItemIndex).Item("item_name").ToString & "").ToUpper
                        Item_HSN_Code = Trim(Dv_Item(ItemIndex).Item("Item_Gst_HSN").ToString & "").ToUpper
                        Qty_Decimal = Val(Dv_Item(ItemIndex).Item("item_decimal").ToString & "")
                        ' The regional short name is used only when Item_ID is not "0", a regional
                        ' language is set and the short name is non-empty; otherwise the
                        ' upper-cased name prints.
                        If Trim(Dv_Item(ItemIndex).Item("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item(ItemIndex).Item("item_lngShort_Name").ToString & "") <> "" Then
                            ItemLangShortName = Trim(Dv_Item(ItemIndex).Item("item_lngShort_Name").ToString & "")
                        End If
                    End If

                    ' The serial number is raised before the page-break test, which is why a break
                    ' saves SNo - 1.
                    SNo = SNo + 1
                    ' The item's decimal count builds the quantity pattern. Example: 3 decimals
                    ' give "#0.000", so 2.5 prints as 2.500, while 0 decimals give "#0" and the
                    ' quantity prints with no fraction.
                    Qty_Dis = Format(Qty_per, IIf(Qty_Decimal = 0, "#0", "#0." & New String("0"c, Qty_Decimal)))

                    ' The largest decimal count seen is kept for the total quantity line; the pass
                    ' after the table raises it further over every row of the bill.
                    If Qty_Decimal > Prnt_Qty_Decimal Then Prnt_Qty_Decimal = Qty_Decimal

                    ' Each row's top is the previous row's top plus LineSpace + 4: 2 units are
                    ' added here and 2 more when the rectangles are rebuilt. With LineSpace 15
                    ' that is a 19-unit pitch.
                    pageY = Description_Rect.Top + Description_Rect.Height + 2
                    ' A row is drawn only while pageY stays above PageBottom minus 15 lines. That
                    ' keeps the 14 lines under the totals line, plus one spare, free for the
                    ' summary, totals and footer. Example: PageBottom 1169 cuts off at 944, with
                    ' the totals line at 959.
                    If pageY >= PageBottom - (LineSpace * 15) Then

                        ' A continued page still gets the totals rule, but only "Continue ..."
                        ' below it, two lines above the bottom.
                        e.Graphics.DrawLine(Pens.Gray, pageX, PageBottom - (LineSpace * 14), PageLeft, PageBottom - (LineSpace * 14))

                        '-------------------------------------------------------
                        pageY = PageBottom - (LineSpace * 2)

                        TitleRect = New Rectangle(pageX, pageY, PageLeft, LineSpace)
                        txtstr = "Continue ..."
                        e.Graphics.DrawString(txtstr, printFont, Brushes.Black, TitleRect, strFormatLF)

                        ' Saving row i, the row that did not fit, and SNo - 1, which undoes this
                        ' row's increment, lets the next PrintPage call print this same row first
                        ' with the same serial number. Exit Sub skips the totals, which belong to
                        ' the last page only.
                        e.HasMorePages = True
                        More_Page_CurRow = i
                        More_Page_Sno = SNo - 1

                        Exit Sub


                    End If


                    '--------------------------------------------------------------------------------------------------------

                    TitleRect = New Rectangle(pageX, pageY + 2, PageLeft * 0.05, LineSpace)
                    ' The whole column chain is rebuilt at the row's position from the same
                    ' fractions as the headings, so every value lines up under its heading.
                    SNO_Rect = New Rectangle(TitleRect.Left + TitleRect.Width, TitleRect.Top, PageLeft * 0.1, LineSpace)
                    Description_Rect = New Rectangle(SNO_Rect.Left + SNO_Rect.Width, SNO_Rect.Top, PageLeft * ItemArea_Item, LineSpace)

                    Qty_Rect = New Rectangle(Description_Rect.Left + Description_Rect.Width, Description_Rect.Top, PageLeft * 0.07, LineSpace)
                    RATE_Rect = New Rectangle(Qty_Rect.Left + Qty_Rect.Width, Qty_Rect.Top, PageLeft * 0.07, LineSpace)
                    MRP_Rect = New Rectangle(RATE_Rect.Left + RATE_Rect.Width, RATE_Rect.Top, PageLeft * ItemArea_Mrp, LineSpace)
                    DisPerc_Rect = New Rectangle(MRP_Rect.Left + MRP_Rect.Width, MRP_Rect.Top, PageLeft * ItemArea_DisPerc, LineSpace)
                    DisAmt_Rect = New Rectangle(DisPerc_Rect.Left + DisPerc_Rect.Width, DisPerc_Rect.Top, PageLeft * ItemArea_DisPerc, LineSpace)
                    Total_Rect = New Rectangle(DisAmt_Rect.Left + DisAmt_Rect.Width, DisAmt_Rect.Top, PageLeft * 0.09, LineSpace)
                    GstPerc_Rect = New Rectangle(Total_Rect.Left + Total_Rect.Width, Total_Rect.Top, CInt(PageLeft * 0.07), LineSpace)
                    NetAmount_Rect = New Rectangle(GstPerc_Rect.Left + GstPerc_Rect.Width, GstPerc_Rect.Top, CInt(PageLeft * 0.09), LineSpace)


                    ' DrawString takes a String, so the Integer SNo is converted implicitly.
                    e.Graphics.DrawString(SNo, printFont, Brushes.Black, TitleRect, strFormat)

                    e.Graphics.DrawString(Item_HSN_Code, printFont, Brushes.Black, SNO_Rect, strFormat)
                    '------------------Language Print For Item name----------------------------------------------------------------------------------------------------------

                    If ItemLangShortName <> "" Then
                        ' The short name is drawn through Draw_With_Temp_Font in a font whose
                        ' family is the regional language setting, at Language_Font_Size and in
                        ' the current item style.
                        Draw_With_Temp_Font(e.Graphics, ItemLangShortName, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, printFont.Style), Brushes.Black, Description_Rect, strFormat)
                    Else
                        e.Graphics.DrawString(Item_Name, printFont, Brushes.Black, Description_Rect, strFormat)
                    End If


                    e.Graphics.DrawString(Format(Rate1, Format_AmtWithPaise), printFont, Brushes.Black, RATE_Rect, strFormatLF)
                    ' As with the heading, MRP values print only for a setting of 1; the value
                    ' shown is the batch MRP when a batch was found.
                    If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString(Format(MRP_Manual, Format_AmtWithPaise), printFont, Brushes.Black, MRP_Rect, strFormatLF)

                    e.Graphics.DrawString(Qty_Dis, printFont, Brushes.Black, Qty_Rect, strFormatLF)

                    ' The discount percent and amount print only when non-zero, so rows without a
                    ' discount leave those cells blank.
                    If Val(Dis_Perc) <> 0 Then e.Graphics.DrawString(Format(Dis_Perc, Format_AmtWithPaise), printFont, Brushes.Black, DisPerc_Rect, strFormatLF)
                    If Val(Dis_PerRs) <> 0 Then e.Graphics.DrawString(Format(Dis_PerRs, Format_AmtWithPaise), printFont, Brushes.Black, DisAmt_Rect, strFormatLF)

                    ' Total shows the tax-free amount computed above for non-13 formulas and the
                    ' stored basic amount otherwise.
                    e.Graphics.DrawString(Format(Amount, Format_AmtWithPaise), printFont, Brushes.Black, Total_Rect, strFormatLF)
                    ' A zero tax rate leaves the Gst% cell blank.
                    If Val(Bill_Tax_Perc) <> 0 Then e.Graphics.DrawString(Format(Bill_Tax_Perc, Format_AmtWithPaise), printFont, Brushes.Black, GstPerc_Rect, strFormatLF)

                    ' Net Amount is always the row's stored net, never recomputed.
                    e.Graphics.DrawString(Format(Item_NetAmt, Format_AmtWithPaise), printFont, Brushes.Black, NetAmount_Rect, strFormatLF)

                End If


            Next

            '-------Break------------
            If Dv_Note.Count > 0 Then
                ' The note needs two lines, 10 units below the last row. If they would reach the
                ' totals line, the page is continued and the note prints on the next page, which
                ' then shows headers with no item rows.
                If Description_Rect.Top + Description_Rect.Height + 10 + (LineSpace * 2) >= PageBottom - (LineSpace * 14) Then

                    ' This continuation repeats the item loop's: the totals rule, "Continue ..."
                    ' and an early exit before any totals are drawn.
                    e.Graphics.DrawLine(Pens.Gray, pageX, PageBottom - (LineSpace * 14), PageLeft, PageBottom - (LineSpace * 14))

                    '-------------------------------------------------------
                    pageY = PageBottom - (LineSpace * 2)

                    TitleRect = New Rectangle(pageX, pageY, PageLeft, LineSpace)
                    txtstr = "Continue ..."
                    e.Graphics.DrawString(txtstr, printFont, Brushes.Black, TitleRect, strFormatLF)

                    e.HasMorePages = True
                    More_Page_CurRow = i
                    More_Page_Sno = SNo - 1

                    Exit Sub

                End If

                ' Only the first note row is read, and an empty note draws nothing.
                If Dv_Note(0).Item("Bill_Note").ToString <> String.Empty Then
                    pageY = Description_Rect.Top + Description_Rect.Height + 10
                    TitleRect = New Rectangle(pageX, pageY, PageLeft, LineSpace * 2)
                    myPen.Color = Color.Gray
                    ' A 20-unit cell on the left is drawn with an empty string, which indents the
                    ' note. The note uses the rest of the width over two line heights in 12-point
                    ' bold, and the font then returns to 8-point regular.
                    Dim Nametle As New Rectangle(pageX, pageY, 20, LineSpace * 2)
                    Dim Amttle As New Rectangle(Nametle.Left + Nametle.Width, Nametle.Top, PageLeft - Nametle.Width, LineSpace * 2)
                    txtstr = ""
                    printFont = New Font(newPrintFontname, 10, FontStyle.Bold)
                    myPen.Color = Color.Gray
                    e.Graphics.DrawString(txtstr, printFont, Brushes.Black, Nametle, strFormat)
                    txtstr = Dv_Note(0).Item("Bill_Note").ToString
                    printFont = New Font(newPrintFontname, 12, FontStyle.Bold)
                    e.Graphics.DrawString(txtstr, printFont, Brushes.Black, Amttle, strFormat)
                    printFont = New Font(newPrintFontname, 8, FontStyle.Regular)
                End If
                ' Any later drawing that uses pageY continues from the bottom of the note's
                ' two-line box.
                pageY = TitleRect.Top + TitleRect.Height
            End If
            '------------------------------------------------End item 
            More_Page_CurRow = i
            ' After a full loop, i equals Dv_Dtl.Count, so this test passes. It resets
            ' More_Page_CurRow to 0 for the next print job and ends the document.
            If i >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False

            End If

            ' On the final page the totals rule sits 14 lines above the bottom. The tax summary,
            ' total quantity and totals column all start on it.
            e.Graphics.DrawLine(Pens.Gray, pageX, PageBottom - (LineSpace * 14), PageLeft, PageBottom - (LineSpace * 14))
            ' With the tax summary on, the left 70% below the rule holds a rate-wise GST table;
            ' with it off, only the total quantity goes there.
            If Prop_Print_Tax_Summary = 1 Then


                ' An empty summary view draws no heading at all.
                If Dv_TaxSum.Count > 0 Then

                    ' Worked widths for PageLeft 800: the table area is 560 wide, with Tax% 84,
                    ' Amt 151, Gst 84, then SGst and CGst at 120 each. The table ends at 559, just
                    ' before the totals column that starts at 560.
                    TitleRect = New Rectangle(pageX, PageBottom - (LineSpace * 14), PageLeft * 0.7, LineSpace)
                    pageY = TitleRect.Top

                    Dim Perc_Rect As New Rectangle(TitleRect.Left, pageY, TitleRect.Width * 0.15, LineSpace)
                    Dim Amt_Rect As New Rectangle(Perc_Rect.Left + Perc_Rect.Width, pageY, TitleRect.Width * 0.27, LineSpace)
                    Dim Gst_Rect As New Rectangle(Amt_Rect.Left + Amt_Rect.Width, pageY, TitleRect.Width * 0.15, LineSpace)
                    Dim SGst_Rect As New Rectangle(Gst_Rect.Left + Gst_Rect.Width, pageY, CInt(PageLeft * 0.15), LineSpace)
                    Dim CGst_Rect As New Rectangle(SGst_Rect.Left + SGst_Rect.Width, pageY, PageLeft * 0.15, LineSpace)

                    printFont = New Font(newPrintFontname, 8, FontStyle.Bold)
                    e.Graphics.DrawString("Tax%", printFont, Brushes.Black, Perc_Rect, strFormatLF)
                    e.Graphics.DrawString("Amt", printFont, Brushes.Black, Amt_Rect, strFormatLF)
                    e.Graphics.DrawString("Gst", printFont, Brushes.Black, Gst_Rect, strFormatLF)
                    ' Bill types 2, 5, 6 and 7 get a single IGst column, and every other type
                    ' splits the tax into SGst and CGst. The same test later picks the "IGst :" or
                    ' "Gst :" label in the totals.
                    If Val(Dv_Head(0).Item("Bill_Type") & "") = 2 Or Val(Dv_Head(0).Item("Bill_Type") & "") = 5 Or Val(Dv_Head(0).Item("Bill_Type") & "") = 6 Or Val(Dv_Head(0).Item("Bill_Type") & "") = 7 Then
                        e.Graphics.DrawString("IGst", printFont, Brushes.Black, SGst_Rect, strFormatLF)
                    Else
                        e.Graphics.DrawString("SGst", printFont, Brushes.Black, SGst_Rect, strFormatLF)
                        e.Graphics.DrawString("CGst", printFont, Brushes.Black, CGst_Rect, strFormatLF)
                    End If

                    printFont = New Font(newPrintFontname, 8, FontStyle.Regular)
                    pageY = pageY + LineSpace

                    ' This loop reuses i. The item loop has finished and More_Page_CurRow was
                    ' already saved from it, so nothing later depends on i.
                    For i = 0 To Dv_TaxSum.Count - 1


                        Perc_Rect = New Rectangle(TitleRect.Left, pageY, TitleRect.Width * 0.15, LineSpace)
                        Amt_Rect = New Rectangle(Perc_Rect.Left + Perc_Rect.Width, pageY, TitleRect.Width * 0.27, LineSpace)
                        Gst_Rect = New Rectangle(Amt_Rect.Left + Amt_Rect.Width, pageY, TitleRect.Width * 0.15, LineSpace)
                        SGst_Rect = New Rectangle(Gst_Rect.Left + Gst_Rect.Width, pageY, CInt(PageLeft * 0.15), LineSpace)
                        CGst_Rect = New Rectangle(SGst_Rect.Left + SGst_Rect.Width, pageY, PageLeft * 0.15, LineSpace)

                        ' Tax rates always show two decimals, independent of Format_AmtWithPaise.
                        txtstr = Format(Val(Dv_TaxSum(i).Item("Bill_Vat_Perc") & ""), "#0.00")
                        e.Graphics.DrawString(txtstr, printFont, Brushes.Black, Perc_Rect, strFormatLF)
                        ' The Amt column backs out the taxable value: the rate's net amount minus
                        ' TCS, packing, freight, GST and all three cess amounts. Example: a net of
                        ' 1180 with 180 GST and nothing else gives 1000.
                        txtstr = Format(Val(Dv_TaxSum(i).Item("Bill_Net_Amt") & "") _
                                          - Val(Dv_TaxSum(i).Item("Bill_TCS_Amt") & "") _
                                          - Val(Dv_TaxSum(i).Item("Bill_Packing_Amt") & "") _
                                          - Val(Dv_TaxSum(i).Item("Bill_Freight_Amt") & "") _
                                          - Val(Dv_TaxSum(i).Item("Bill_Vat_Amt") & "") _
                                          - Val(Dv_TaxSum(i).Item("Bill_Cess_Amt") & "") _
                                          - Val(Dv_TaxSum(i).Item("Bill_AddlCess_Amt") & "") _
                                          - Val(Dv_TaxSum(i).Item("Bill_OthCess_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(txtstr, printFont, Brushes.Black, Amt_Rect, strFormatLF)
                        txtstr = Format(Val(Dv_TaxSum(i).Item("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(txtstr, printFont, Brushes.Black, Gst_Rect, strFormatLF)
                        ' For these bill types, the full GST amount repeats in the IGst column;
                        ' otherwise the stored SGst and CGst amounts print separately.
                        If Val(Dv_Head(0).Item("Bill_Type") & "") = 2 Or Val(Dv_Head(0).Item("Bill_Type") & "") = 5 Or Val(Dv_Head(0).Item("Bill_Type") & "") = 6 Or Val(Dv_Head(0).Item("Bill_Type") & "") = 7 Then
                            txtstr = Format(Val(Dv_TaxSum(i).Item("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(txtstr, printFont, Brushes.Black, SGst_Rect, strFormatLF)
                        Else
                            txtstr = Format(Val(Dv_TaxSum(i).Item("bill_sgst_amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(txtstr, printFont, Brushes.Black, SGst_Rect, strFormatLF)

                            txtstr = Format(Val(Dv_TaxSum(i).Item("bill_cgst_amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(txtstr, printFont, Brushes.Black, CGst_Rect, strFormatLF)
                        End If
                        ' Each rate takes one line, plus a second line when it carries cess.
                        pageY = pageY + LineSpace

                        ' The cess line shows "+ Cess" and its rate under Tax%, with the amount
                        ' under Gst.
                        If Val(Dv_TaxSum(i).Item("Bill_Cess_Amt") & "") <> 0 Then
                            Perc_Rect = New Rectangle(TitleRect.Left, pageY, TitleRect.Width * 0.15, LineSpace)
                            Amt_Rect = New Rectangle(Perc_Rect.Left + Perc_Rect.Width, pageY, TitleRect.Width * 0.27, LineSpace)
                            Gst_Rect = New Rectangle(Amt_Rect.Left + Amt_Rect.Width, pageY, TitleRect.Width * 0.15, LineSpace)
                            SGst_Rect = New Rectangle(Gst_Rect.Left + Gst_Rect.Width, pageY, PageLeft * 0.15, LineSpace)
                            CGst_Rect = New Rectangle(SGst_Rect.Left + SGst_Rect.Width, pageY, PageLeft * 0.15, LineSpace)
                            txtstr = "+ Cess "
                            txtstr = txtstr & Format(Val(Dv_TaxSum(i).Item("Bill_Cess_Perc") & ""), "#0.00")
                            e.Graphics.DrawString(txtstr, printFont, Brushes.Black, Perc_Rect, strFormatLF)

                            txtstr = Format(Val(Dv_TaxSum(i).Item("Bill_Cess_Amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(txtstr, printFont, Brushes.Black, Gst_Rect, strFormatLF)

                            ' Additional cess is shown only inside a cess line. Its label and
                            ' value take the SGst and CGst cells of that same line, so a rate with
                            ' additional cess but zero cess shows neither.
                            If Val(Dv_TaxSum(i).Item("Bill_AddlCess_Amt") & "") <> 0 Then
                                txtstr = "Addl Cess"
                                e.Graphics.DrawString(txtstr, printFont, Brushes.Black, SGst_Rect, strFormatLF)
                                txtstr = Format(Val(Dv_TaxSum(i).Item("Bill_AddlCess_Amt") & ""), Format_AmtWithPaise)
                                e.Graphics.DrawString(txtstr, printFont, Brushes.Black, CGst_Rect, strFormatLF)

                            End If

                            pageY = pageY + LineSpace
                        End If
                    Next
                End If
            End If
            ' The totals follow every non-void row of the bill, not only the rows on this page.
            For Qty_Row As Integer = 0 To Dv_Dtl.Count - 1
                If Val(Dv_Dtl(Qty_Row).Item("Bill_Void_Qty").ToString & "") = 0 Then
                    ' A single non-13 row anywhere in the bill is enough to make the Total line
                    ' below tax-exclusive.
                    If Val(Dv_Dtl(Qty_Row).Item("Bill_Formula_Id").ToString & "") <> 13 Then item_break = False
                    Item_Code = Val(Dv_Dtl(Qty_Row).Item("Bill_Item_Code").ToString & "")
                    ' An item not found in Dv_Item adds nothing to the decimal count.
                    ItemIndex = Dv_Item.Find(Item_Code)
                    If ItemIndex >= 0 Then
                        Qty_Decimal = Val(Dv_Item(ItemIndex).Item("item_decimal").ToString & "")
                        If Qty_Decimal > Prnt_Qty_Decimal Then Prnt_Qty_Decimal = Qty_Decimal
                    End If
                End If
            Next
            ' Total quantity prints only when there is no tax summary, on the line the summary
            ' heading would have used.
            If Prop_Print_Tax_Summary = 0 Then
                pageY = PageBottom - (LineSpace * 14)

                Dim Totqty_rect As New Rectangle
                ' The label is right-aligned in the span from 0.05 to 0.40 of the width, and the
                ' value takes the next 0.08.
                Dim NameTotalQty_Rect As New Rectangle(pageX, pageY, CInt(PageLeft * 0.05), LineSpace)
                Dim Value_Rect_Name_TotalQty As New Rectangle(NameTotalQty_Rect.Left + NameTotalQty_Rect.Width, NameTotalQty_Rect.Top, CInt(PageLeft * 0.35), LineSpace)

                Dim ValTotalQty_Rect_Name As New Rectangle(Value_Rect_Name_TotalQty.Left + Value_Rect_Name_TotalQty.Width, Value_Rect_Name_TotalQty.Top, CInt(PageLeft * 0.08), LineSpace)

                e.Graphics.DrawString("Tot Qty :", printFont, Brushes.Black, Value_Rect_Name_TotalQty, strFormatLF)

                printFont = New Font(newPrintFontname, 8, FontStyle.Bold)
                ' Uses the largest item decimal count across the bill's rows, so the total quantity is
                ' as precise as the most precise row. A count of 0 prints a whole number.
                e.Graphics.DrawString(Format(T_Qty, IIf(Prnt_Qty_Decimal = 0, "#0", "#0." & New String("0"c, Prnt_Qty_Decimal))), printFont, Brushes.Black, ValTotalQty_Rect_Name, strFormatLF)
                printFont = New Font(newPrintFontname, 8, FontStyle.Regular)
            End If
            '-------------------
            Dim Mtotal_Rect As New Rectangle(CInt(PageLeft * 0.7), PageBottom - (LineSpace * 14), CInt(PageLeft * 0.3), LineSpace)
            ' The totals column is the right 30%, split evenly into label and value. Example:
            ' PageLeft 800 starts it at 560, with a 240 width, a 120-wide label and a 120-wide
            ' value.
            Dim NameTotal_Rect As New Rectangle(Mtotal_Rect.Left, Mtotal_Rect.Top, CInt(Mtotal_Rect.Width * 0.5), LineSpace)
            Dim Value_Rect_Name_Total As New Rectangle(NameTotal_Rect.Left + NameTotal_Rect.Width, NameTotal_Rect.Top, CInt(Mtotal_Rect.Width * 0.5), LineSpace)

            e.Graphics.DrawString("Total :", printFont, Brushes.Black, NameTotal_Rect, strFormatLF)

            printFont = New Font(newPrintFontname, 8, FontStyle.Bold)
            ' When any row had its tax removed, the bill's basic amount is made tax-exclusive the
            ' same way, so Total matches the row totals. Example: a basic of 1180 with 180 GST
            ' prints 1000.
            If item_break = False Then Bill_Basic_Amt = Bill_Basic_Amt - Bill_Vat_Amt

            e.Graphics.DrawString(Format(Bill_Basic_Amt, Format_AmtWithPaise), printFont, Brushes.Black, Value_Rect_Name_Total, strFormatLF)
            printFont = New Font(newPrintFontname, 8, FontStyle.Regular)
            ' Lno_Space starts at 5 and loses one for each discount line printed, which holds the
            ' amount in words at a fixed height. With no discounts, Round Off is two lines below
            ' Total and the words start five lines lower. With all five discounts, Round Off is
            ' seven lines below and the words share its line. Either way they start seven lines
            ' below the totals rule.
            Dim Lno_Space As Integer = 5
            ' Each optional discount gets its own line under the previous one and is skipped when
            ' zero. The order is item, item offer, cash, offer and loyalty.
            If Val(bill_Item_Disc_Amt) <> 0 Then
                Lno_Space = Lno_Space - 1
                ' Every totals line is the previous Mtotal_Rect moved down one row, so the
                ' discount lines push the GST, Round Off and Net Amount lines down with them.
                Mtotal_Rect = New Rectangle(CInt(PageLeft * 0.7), Mtotal_Rect.Top + Mtotal_Rect.Height, CInt(PageLeft * 0.3), LineSpace)
                NameTotal_Rect = New Rectangle(Mtotal_Rect.Left, Mtotal_Rect.Top, CInt(Mtotal_Rect.Width * 0.5), LineSpace)
                Value_Rect_Name_Total = New Rectangle(NameTotal_Rect.Left + NameTotal_Rect.Width, NameTotal_Rect.Top, CInt(Mtotal_Rect.Width * 0.5), LineSpace)
                e.Graphics.DrawString("(-) Item Dis :", printFont, Brushes.Black, NameTotal_Rect, strFormatLF)

                printFont = New Font(newPrintFontname, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(bill_Item_Disc_Amt, Format_AmtWithPaise), printFont, Brushes.Black, Value_Rect_Name_Total, strFormatLF)
                printFont = New Font(newPrintFontname, 8, FontStyle.Regular)


            End If

            ' Same pattern for the item offer discount, read from the header's
            ' Bill_Item_Disc2_Amt.
            If Val(Bill_Item_Disc2_Amt) <> 0 Then
                Lno_Space = Lno_Space - 1
                Mtotal_Rect = New Rectangle(CInt(PageLeft * 0.7), Mtotal_Rect.Top + Mtotal_Rect.Height, CInt(PageLeft * 0.3), LineSpace)
                NameTotal_Rect = New Rectangle(Mtotal_Rect.Left, Mtotal_Rect.Top, CInt(Mtotal_Rect.Width * 0.5), LineSpace)
                Value_Rect_Name_Total = New Rectangle(NameTotal_Rect.Left + NameTotal_Rect.Width, NameTotal_Rect.Top, CInt(Mtotal_Rect.Width * 0.5), LineSpace)
                e.Graphics.DrawString("(-) I.Off Dis:", printFont, Brushes.Black, NameTotal_Rect, strFormatLF)

                printFont = New Font(newPrintFontname, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bill_Item_Disc2_Amt, Format_AmtWithPaise), printFont, Brushes.Black, Value_Rect_Name_Total, strFormatLF)
                printFont = New Font(newPrintFontname, 8, FontStyle.Regular)


            End If

            ' Same pattern for the cash discount amount; its percentage is read but not printed.
            If Val(Bill_Cash_Disc_Amt) <> 0 Then
                Lno_Space = Lno_Space - 1
                Mtotal_Rect = New Rectangle(CInt(PageLeft * 0.7), Mtotal_Rect.Top + Mtotal_Rect.Height, CInt(PageLeft * 0.3), LineSpace)
                NameTotal_Rect = New Rectangle(Mtotal_Rect.Left, Mtotal_Rect.Top, CInt(Mtotal_Rect.Width * 0.5), LineSpace)
                Value_Rect_Name_Total = New Rectangle(NameTotal_Rect.Left + NameTotal_Rect.Width, NameTotal_Rect.Top, CInt(Mtotal_Rect.Width * 0.5), LineSpace)
                e.Graphics.DrawString("(-) Cash Dis :", printFont, Brushes.Black, NameTotal_Rect, strFormatLF)

                printFont = New Font(newPrintFontname, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bill_Cash_Disc_Amt, Format_AmtWithPaise), printFont, Brushes.Black, Value_Rect_Name_Total, strFormatLF)
                printFont = New Font(newPrintFontname, 8, FontStyle.Regular)


            End If

            ' Same pattern for the offer discount, which comes from the header's second cash
            ' discount amount.
            If Val(bill_offr_disc_Amt) <> 0 Then
                Lno_Space = Lno_Space - 1
                Mtotal_Rect = New Rectangle(CInt(PageLeft * 0.7), Mtotal_Rect.Top + Mtotal_Rect.Height, CInt(PageLeft * 0.3), LineSpace)
                NameTotal_Rect = New Rectangle(Mtotal_Rect.Left, Mtotal_Rect.Top, CInt(Mtotal_Rect.Width * 0.5), LineSpace)
                Value_Rect_Name_Total = New Rectangle(NameTotal_Rect.Left + NameTotal_Rect.Width, NameTotal_Rect.Top, CInt(Mtotal_Rect.Width * 0.5), LineSpace)
                e.Graphics.DrawString("(-) Offr Dis :", printFont, Brushes.Black, NameTotal_Rect, strFormatLF)

                printFont = New Font(newPrintFontname, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(bill_offr_disc_Amt, Format_AmtWithPaise), printFont, Brushes.Black, Value_Rect_Name_Total, strFormatLF)
                printFont = New Font(newPrintFontname, 8, FontStyle.Regular)


            End If

            ' Same pattern for the loyalty discount, which comes from the redeemed discount
            ' amount.
            If Val(Bill_loyalty_disc_amt) <> 0 Then
                Lno_Space = Lno_Space - 1
                Mtotal_Rect = New Rectangle(CInt(PageLeft * 0.7), Mtotal_Rect.Top + Mtotal_Rect.Height, CInt(PageLeft * 0.3), LineSpace)
                NameTotal_Rect = New Rectangle(Mtotal_Rect.Left, Mtotal_Rect.Top, CInt(Mtotal_Rect.Width * 0.5), LineSpace)
                Value_Rect_Name_Total = New Rectangle(NameTotal_Rect.Left + NameTotal_Rect.Width, NameTotal_Rect.Top, CInt(Mtotal_Rect.Width * 0.5), LineSpace)
                e.Graphics.DrawString("(-) Loya Dis :", printFont, Brushes.Black, NameTotal_Rect, strFormatLF)

                printFont = New Font(newPrintFontname, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bill_loyalty_disc_amt, Format_AmtWithPaise), printFont, Brushes.Black, Value_Rect_Name_Total, strFormatLF)
                printFont = New Font(newPrintFontname, 8, FontStyle.Regular)




            End If

            '--------------TAX -------------------
            Mtotal_Rect = New Rectangle(CInt(PageLeft * 0.7), Mtotal_Rect.Top + Mtotal_Rect.Height, CInt(PageLeft * 0.3), LineSpace)
            ' The GST line always prints, even when the amount is zero.
            NameTotal_Rect = New Rectangle(Mtotal_Rect.Left, Mtotal_Rect.Top, CInt(Mtotal_Rect.Width * 0.5), LineSpace)
            Value_Rect_Name_Total = New Rectangle(NameTotal_Rect.Left + NameTotal_Rect.Width, NameTotal_Rect.Top, CInt(Mtotal_Rect.Width * 0.5), LineSpace)
            ' The same bill-type test as the tax summary picks the label, so the summary and
            ' totals agree.
            If Val(Dv_Head(0).Item("Bill_Type") & "") = 2 Or Val(Dv_Head(0).Item("Bill_Type") & "") = 5 Or Val(Dv_Head(0).Item("Bill_Type") & "") = 6 Or Val(Dv_Head(0).Item("Bill_Type") & "") = 7 Then
                e.Graphics.DrawString("IGst :", printFont, Brushes.Black, NameTotal_Rect, strFormatLF)
            Else
                e.Graphics.DrawString("Gst :", printFont, Brushes.Black, NameTotal_Rect, strFormatLF)
            End If


            printFont = New Font(newPrintFontname, 8, FontStyle.Bold)
            e.Graphics.DrawString(Format(Bill_Vat_Amt, Format_AmtWithPaise), printFont, Brushes.Black, Value_Rect_Name_Total, strFormatLF)
            printFont = New Font(newPrintFontname, 8, FontStyle.Regular)

            '--------------round off -------------------
            Mtotal_Rect = New Rectangle(CInt(PageLeft * 0.7), Mtotal_Rect.Top + Mtotal_Rect.Height, CInt(PageLeft * 0.3), LineSpace)
            ' Round Off prints as stored, sign included, one line below GST.
            NameTotal_Rect = New Rectangle(Mtotal_Rect.Left, Mtotal_Rect.Top, CInt(Mtotal_Rect.Width * 0.5), LineSpace)
            Value_Rect_Name_Total = New Rectangle(NameTotal_Rect.Left + NameTotal_Rect.Width, NameTotal_Rect.Top, CInt(Mtotal_Rect.Width * 0.5), LineSpace)

            e.Graphics.DrawString("Round Off :", printFont, Brushes.Black, NameTotal_Rect, strFormatLF)

            printFont = New Font(newPrintFontname, 8, FontStyle.Bold)
            e.Graphics.DrawString(Format(Bill_net_Diff, Format_AmtWithPaise), printFont, Brushes.Black, Value_Rect_Name_Total, strFormatLF)
            printFont = New Font(newPrintFontname, 8, FontStyle.Regular)
            '--------------Amount in words-------------------
            Dim Amt_2_Words As New Cls_Amount_2_Words

            ' The words get the left 70% over two lines. They start at PageBottom - 105 and are 30
            ' high, so they end exactly at the footer rule at PageBottom - 75.
            Dim Rect_Inwords As New Rectangle(pageX, Mtotal_Rect.Top + (Mtotal_Rect.Height * Lno_Space), PageLeft * 0.7, LineSpace * 2)
            ' The net amount is passed as text, and the returned string is drawn left-aligned.
            e.Graphics.DrawString(Amt_2_Words.ConvertNumberToWords(CStr(Bill_NetAmt), False), printFont, Brushes.Black, Rect_Inwords, strFormat)
            '------------------------------------------------------------------------------------------

            '--------------Net amount -------------------
            Mtotal_Rect = New Rectangle(CInt(PageLeft * 0.7), Mtotal_Rect.Top + Mtotal_Rect.Height, CInt(PageLeft * 0.3), LineSpace)
            ' Net Amount follows Round Off. With all five discounts its row ends at PageBottom -
            ' 75, touching the footer rule.
            NameTotal_Rect = New Rectangle(Mtotal_Rect.Left, Mtotal_Rect.Top, CInt(Mtotal_Rect.Width * 0.5), LineSpace)
            Value_Rect_Name_Total = New Rectangle(NameTotal_Rect.Left + NameTotal_Rect.Width, NameTotal_Rect.Top, CInt(Mtotal_Rect.Width * 0.5), LineSpace)

            e.Graphics.DrawString("Net Amount :", printFont, Brushes.Black, NameTotal_Rect, strFormatLF)
            ' The net value alone uses 10-point bold; the font then returns to 8-point regular for
            ' the footer.
            printFont = New Font(newPrintFontname, 10, FontStyle.Bold)
            e.Graphics.DrawString(Format(Bill_NetAmt, Format_AmtWithPaise), printFont, Brushes.Black, Value_Rect_Name_Total, strFormatLF)
            printFont = New Font(newPrintFontname, 8, FontStyle.Regular)
            '---------------------------------Footer--------------------
            pageY = PageBottom - (LineSpace * 5)

            ' The footer starts five lines above the bottom with a gray rule and three message
            ' lines from Sales_Print_Ini, drawn even when a message is empty.
            e.Graphics.DrawLine(Pens.Gray, pageX, pageY, PageLeft, pageY)
            TitleRect = New Rectangle(pageX, pageY, PageLeft, LineSpace)
            txtstr = Sales_Print_Ini.Message_1
            e.Graphics.DrawString(txtstr, printFont, Brushes.Black, TitleRect, strFormat)

            pageY = pageY + LineSpace
            TitleRect = New Rectangle(pageX, pageY, PageLeft, LineSpace)
            txtstr = Sales_Print_Ini.Message_2
            e.Graphics.DrawString(txtstr, printFont, Brushes.Black, TitleRect, strFormat)

            pageY = pageY + LineSpace
            TitleRect = New Rectangle(pageX, pageY, PageLeft, LineSpace)
            txtstr = Sales_Print_Ini.Message_3
            e.Graphics.DrawString(txtstr, printFont, Brushes.Black, TitleRect, strFormat)

            ' "Authorised Signatory" shares the third message line, right-aligned.
            txtstr = "Authorised Signatory"
            e.Graphics.DrawString(txtstr, printFont, Brushes.Black, TitleRect, strFormatLF)

            ' 0 To Bottom_Skip is inclusive, so the loop runs Bottom_Skip + 1 times, and a setting
            ' of 0 still adds one line.
            For Skip_Row As Integer = 0 To Sales_Print_Ini.Bottom_Skip
                pageY = pageY + LineSpace
            Next


            e.Graphics.DrawString("", printFont, Brushes.Black, pageX, pageY)
            ' PC_Height records one line below the final pageY. Example: PageBottom 1169 and
            ' Bottom_Skip 0 leave pageY at 1139, giving 1154.
            PC_Height = pageY + LineSpace


        Catch ex As Exception
            ' Any failure while drawing is reported under this handler's name and the page ends
            ' there. An unreadable logo path and an empty header view are two such failures.
            ' e.HasMorePages is left as it was.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_26", ex, "", MsgBoxStyle.Critical)
            Exit Try
        Finally
        End Try

    End Sub

End Class
