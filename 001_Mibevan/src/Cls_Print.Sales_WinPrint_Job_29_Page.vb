' Prints one page of a GST tax invoice and is meant to handle a PrintDocument's PrintPage event.
' Bill data comes from the shared views Dv_Head, Dv_Dtl, Dv_Cust, Dv_TaxSum and Dv_Note plus
' several lookup views, and positions and fonts come from Sales_Print_Ini. Each call draws the
' company block, the customer and invoice panels and the column headings, then prints detail rows
' starting at More_Page_CurRow, with serial numbers carrying on from More_Page_Sno. When a row or
' the note will not fit above the totals line, it stores both fields, sets HasMorePages and
' returns, so the PrintDocument calls it again for the next page. Only the call that gets past the
' last row draws the totals panel, tax split, amount in words and footer, resets More_Page_CurRow
' to 0 and stores the used height in PC_Height.
Imports Bpartner.Controlrooms
Imports System.Math
Imports Bpartner.Report

Imports Microsoft.Win32
Imports System.Drawing.Printing
Imports C1.C1Report
Imports C1.Win.C1Report
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Partial Public Class Cls_Print
    ''' <summary>
    ''' The sender must be a PrintDocument, because it is cast to one twice. Dv_Head and Dv_TaxSum
    ''' must each hold at least one row, since row 0 of each is read without a count check. The
    ''' views searched with Find (Dv_Batch, Dv_Category, Dv_Item, Dv_Serial and the salesman views)
    ''' need a Sort key that matches the value passed, or Find throws. Any failure is caught at the
    ''' end of the method.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_29(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Portrait is read from DefaultPageSettings.Landscape, so every test of Portrait below is
        ' true on landscape pages and false on portrait ones.
        Dim Portrait As Boolean = CType(sender, Printing.PrintDocument).DefaultPageSettings.Landscape

        Dim msg As String
        Dim Qty, Vat_Perc_Bat, vat_Amt_bat, Cash_disc_perc, Cash_disc_amt, FreeQty, Rate, Gross_amt, ItemDisc_Perc, ItemDisc_amt, Net_Amount, Vat, Vat_Perc, Vat_Amt As Double
        Dim Item_Disc2_Amt, Item_Exchange_Amt As Double
        Dim ItemCode As Long

        Dim Temp_Str1, Temp_str2, Temp_str3, Temp_Str4 As String

        Dim Ser_imei, Ser_Battery, Ser_Charger, Ser_Serial As String
        Dim TC_disc_amt, thc_disc_amt, thc_disc_perc, total_Qty, total_Gross, total_packing_amt, total_freight_amt, total_Round, total_Net_Amount As Double
        Dim total_Bill_Cash_Disc2_Amt, total_Bill_Cash_Tender, total_Bill_Cash_Return As Double
        Dim total_vat_amt, total_Cash_disc_amt As Double
        Dim total_item_Disc_amt As Double
        Dim total_Bill_Item_Disc2_Amt As Double
        Dim total_Bill_Exchange_amt As Double
        Dim total_Bill_TCS_Amt As Double
        Dim total_Bill_Redeem_Dis As Double
        Dim total_Bill_Value As Double
        Dim total_Bill_Paym_SrvChrg_Amt As Double
        Dim Sno, i, J, k, M, X As Integer
        Dim MRP As Double = 0

        Dim Print_HsnCode As String
        Dim item_name As String
        Dim Regional_Language_Name As String
        Dim Balance_Qty As Double
        Dim No_Of_Row1, No_Of_Row2, No_Of_Row3, No_Of_row4 As Integer

        Dim qty_decimal As Integer
        Dim MaxDecimal As Integer

        Dim Tax_Rules As String
        Dim Tax_is_Add As Boolean = True


        ' Starts as the margin width. On landscape pages it is replaced, scaled by Factor, before
        ' anything is drawn. Every column and panel width below is a fraction of this value.
        Dim PrintArea_width As Integer = e.MarginBounds.Width
        Dim x1 As Integer = 0
        Dim y1 As Integer = 0
        ' Row pitch in page units, used for every text line, header, summary row and for the fixed
        ' offsets that place the totals line (23 rows up) and the footer.
        Dim Total_Height As Integer = 15
        Dim dv_Row_Tax() As DataRowView
        Dim dv_Row_Serial() As DataRowView
        Dim dv_Row_Batch() As DataRowView
        Dim dv_Row_Item() As DataRowView
        Dim dv_Row_Salesman() As DataRowView
        Dim dv_Row_Salesman_Mast() As DataRowView
        Dim dv_Row_Cate() As DataRowView
        ' sf1 draws left-aligned, sf2 right-aligned and sf3 centred; all three centre text
        ' vertically in the rectangle they are given.
        Dim sf1 As New StringFormat
        Dim sf2 As New StringFormat
        Dim sf3 As New StringFormat

        Dim rect_Comp As New Rectangle
        ' Used only for its brush, which fills the black header bars behind "Customer Details" and
        ' "Invoice Details".
        Dim P1 As New Pen(Color.Gray, 1) ' Specifies the color and width of the pen.

        Dim rect_Sno As New Rectangle
        Dim rect_Code As New Rectangle
        Dim rect_Desc As New Rectangle
        Dim rect_Qty As New Rectangle
        Dim rect_Mrp As New Rectangle
        Dim rect_Rate As New Rectangle
        Dim rect_Item_Disc_Perc As New Rectangle
        Dim rect_Item_Disc_Amt As New Rectangle
        Dim rect_Vat_Perc As New Rectangle
        Dim rect_Gross_Amt As New Rectangle

        Dim rect_Lbl As New Rectangle
        Dim rect_Val As New Rectangle
        Dim rect_Lbl1 As New Rectangle
        Dim rect_Head As New Rectangle
        Dim rect_Words As New Rectangle


        Dim FontName As String = "Verdana"
        Dim printFont As System.Drawing.Font
        Dim printFont_BillNo As System.Drawing.Font
        Dim PaperSize_Pack_Height As Integer

        Dim Modify_Name As String
        Dim ReportName_Cash() As Byte
        Dim Modify_Amt As String
        '
        Dim ReportName_Char() As Byte
        Dim Amt_dec_Char_MaxVal As Integer
        Dim Amt_digit_Char_Amt_String, Temp_Dec_Amt_String, w As String
        Dim MasterChar() As String
        Dim amtchar As String
        Dim Temp_Flag As Boolean
        Dim Modify_Amt2 As String
        Dim Format_MRP As String


        Dim printFontName As String
        Dim printFontSize As Integer
        Dim printFontBold As Boolean
        Dim modfont As FontStyle

        ' A cut-sheet setting halves the usable height, and on landscape pages also the width, so
        ' the invoice fits into half a sheet.
        Dim Factor As Double = 1
        If Prop_Print_A4Cut_Sheet = True Then
            Factor = 0.5
        End If
        ' PaperSize.Height is in hundredths of an inch. A4 gives 1169, and with Factor 0.5 that
        ' becomes 584.5, which the Integer conversion rounds to 584. This value anchors the totals
        ' line, the page-break limit and the footer.
        PaperSize_Pack_Height = CType(sender, Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * Factor
        ' On landscape pages the height comes from the margin bounds without the Factor, while the
        ' width is scaled. For example, a margin width of 969 with a cut sheet gives a print area
        ' 484 wide.
        If Portrait = True Then
            PrintArea_width = e.MarginBounds.Width * Factor
            PaperSize_Pack_Height = e.MarginBounds.Height
        End If

        ' Defaults for the bill-number font. They are replaced only when the bill-number settings
        ' in Sales_Print_Ini are switched on.
        printFontName = FontName
        printFontSize = 8
        printFontBold = False

        sf1.Alignment = StringAlignment.Near
        sf1.LineAlignment = StringAlignment.Center

        sf2.Alignment = StringAlignment.Far
        sf2.LineAlignment = StringAlignment.Center

        sf3.Alignment = StringAlignment.Center
        sf3.LineAlignment = StringAlignment.Center
        Try
            ' Runs before anything else is drawn on the page.
            Fill_Printpage_White(sender, e)

            '******* Print Company Logo
            If Sales_Print_Ini.Image <> String.Empty Then
                Using img As Image = Image.FromFile(Sales_Print_Ini.Image)
                ' A zero width stretches the logo from its left offset to the right edge of the
                ' print area, and a zero height falls back to 50. For example, left 20 in a
                ' 700-wide area gives a width of 680.
                rect_Comp = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, _
                                          IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, PrintArea_width - Sales_Print_Ini.Image_Left), _
                                          IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(img, rect_Comp)
                End Using
            End If

            ''******* Compname
            msg = ""
            msg = Prop_CompName
            ' A top of -999 hides the company name by drawing an empty string, while the font and
            ' rectangle work still runs.
            If Sales_Print_Ini.CompName_Top = -999 Then msg = ""
            printFont = New System.Drawing.Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            ' A bold flag of 0 gives regular text; any other value keeps the bold font created
            ' just above.
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then printFont = New System.Drawing.Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' A zero width is replaced by the room left to the right edge, and the result is
            ' written back into Sales_Print_Ini. Later pages and later calls therefore see the
            ' computed width instead of 0.
            If Sales_Print_Ini.CompName_Width = 0 Then Sales_Print_Ini.CompName_Width = PrintArea_width - Sales_Print_Ini.CompName_Left

            rect_Comp = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)
            ' Only the first letter of the alignment setting counts, in any case. "L" gives left,
            ' "R" gives right, and anything else, including an empty setting, gives centred text.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Comp, sf1)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Comp, sf2)
            Else
                e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Comp, sf3)
            End If

            printFont = New System.Drawing.Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then printFont = New System.Drawing.Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            '*********  Print Company Address1
            msg = Prop_CompAddr

            If Sales_Print_Ini.CompAddr1_Width = 0 Then Sales_Print_Ini.CompAddr1_Width = PrintArea_width - Sales_Print_Ini.CompAddr1_Left

            rect_Comp = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, Sales_Print_Ini.CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Comp, sf1)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Comp, sf2)
            Else
                e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Comp, sf3)
            End If

            printFont = New System.Drawing.Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then printFont = New System.Drawing.Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            '*********  Print Company Address2
            msg = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim


            If Sales_Print_Ini.CompAddr2_Width = 0 Then Sales_Print_Ini.CompAddr2_Width = PrintArea_width - Sales_Print_Ini.CompAddr2_Left

            rect_Comp = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, Sales_Print_Ini.CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Comp, sf1)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Comp, sf2)
            Else
                e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Comp, sf3)
            End If

            x1 = 0
            ' The following rows are placed relative to the top of the address-line-2 rectangle,
            ' not its bottom. The GSTIN row therefore starts one row pitch below that top.
            y1 = rect_Comp.Top

            printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)

            ' The GSTIN is blanked when no number is set, or when Prop_Print_Vat_Details is False.
            msg = "GSTin : " & Prop_CompTin.Trim
            If Prop_CompTin.Trim = "" Then
                msg = ""
            End If
            If Prop_Print_Vat_Details = False Then msg = ""

            y1 = y1 + Total_Height
            rect_Val = New Rectangle(x1, y1, PrintArea_width, Total_Height)
            e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Val, sf3)

            msg = "Ph " & Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then
                msg = ""
            End If
            ' The phone text reuses the GSTIN rectangle with right alignment, so both share one
            ' row, with the GSTIN centred and the phone at the right.
            e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Val, sf2)

            '****************** Print Invoice With Duplicate
            y1 = y1 + Total_Height

            msg = "Tax Invoice"
            ' "(Duplicate)" is added only when Prop_Duplicate is set and the A4 duplicate setting
            ' is 1.
            If Prop_Duplicate And Val(Prop_Print_A4_Duplicate) = 1 Then
                msg = msg & " (Duplicate)"
            End If

            rect_Val = New Rectangle(x1, y1, PrintArea_width, Total_Height)
            e.Graphics.DrawString(msg, New Font("Verdana", 10, FontStyle.Bold), Brushes.Black, rect_Val, sf3)

            ' Two rows are skipped below the title before the rule that opens the customer and
            ' invoice panels.
            y1 = y1 + Total_Height
            y1 = y1 + Total_Height
            e.Graphics.DrawLine(Pens.Gray, x1, y1, PrintArea_width, y1)

            ' The customer panel takes the left 60% of the width, and its header bar is filled
            ' black so the white label stands out.
            rect_Head = New Rectangle(x1, y1, PrintArea_width * 0.6, Total_Height)
            P1.DashStyle = Drawing2D.DashStyle.Solid
            P1.Color = Color.Black
            e.Graphics.FillRectangle(P1.Brush, rect_Head)

            msg = "Customer Details"
            e.Graphics.DrawString(msg, printFont, Brushes.White, rect_Head, sf1)

            ' The 3-unit gap keeps the first detail row clear of the header bar.
            y1 = y1 + Total_Height + 3
            rect_Comp = New Rectangle(x1, y1, PrintArea_width * 0.6, Total_Height)

            ' Inside the 60% panel, labels take 20% and values the remaining 80%. For a 700-wide
            ' area that is 420, split into 84 and 336.
            rect_Lbl = New Rectangle(rect_Comp.Left, rect_Comp.Top, rect_Comp.Width * 0.2, rect_Comp.Height)
            msg = "Name"
            printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)
            e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Lbl, sf1)
            ' With no customer row, only the labels are drawn and the value column stays empty.
            If Dv_Cust.Count > 0 Then
                rect_Val = New Rectangle(rect_Lbl.Left + rect_Lbl.Width, rect_Lbl.Top, rect_Comp.Width * 0.8, rect_Lbl.Height)
                msg = Dv_Cust.Item(0)("Cust_Name").ToString
                printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Bold)
                e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Val, sf1)
            End If

            ' The label rectangle moves down on every row, but the value rectangle moves only
            ' inside the Dv_Cust checks. Both move together whenever a customer row exists, which
            ' keeps labels and values on the same lines.
            rect_Lbl = New Rectangle(rect_Lbl.Left, rect_Lbl.Top + rect_Lbl.Height, rect_Lbl.Width, rect_Lbl.Height)
            msg = "Address"
            printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)
            e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Lbl, sf1)

            If Dv_Cust.Count > 0 Then
                rect_Val = New Rectangle(rect_Val.Left, rect_Val.Top + rect_Val.Height, rect_Val.Width, rect_Val.Height)
                msg = Dv_Cust.Item(0)("Cust_Address_1").ToString
                printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Bold)
                e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Val, sf1)
            End If

            If Dv_Cust.Count > 0 Then
                If Dv_Cust.Item(0)("Cust_Address_2").ToString <> String.Empty Then
                    rect_Lbl = New Rectangle(rect_Lbl.Left, rect_Lbl.Top + rect_Lbl.Height, rect_Lbl.Width, rect_Lbl.Height)
                    msg = ""
                    printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)
                    e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Lbl, sf1)

                    rect_Val = New Rectangle(rect_Val.Left, rect_Val.Top + rect_Val.Height, rect_Val.Width, rect_Val.Height)
                    msg = Dv_Cust.Item(0)("Cust_Address_2").ToString
                    printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Bold)
                    e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Val, sf1)
                End If

                If Dv_Cust.Item(0)("Cust_Address_3").ToString <> String.Empty Then
                    rect_Lbl = New Rectangle(rect_Lbl.Left, rect_Lbl.Top + rect_Lbl.Height, rect_Lbl.Width, rect_Lbl.Height)
                    msg = ""
                    printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)
                    e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Lbl, sf1)

                    rect_Val = New Rectangle(rect_Val.Left, rect_Val.Top + rect_Val.Height, rect_Val.Width, rect_Val.Height)
                    msg = Dv_Cust.Item(0)("Cust_Address_3").ToString
                    printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Bold)
                    e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Val, sf1)
                End If

            End If

            rect_Lbl = New Rectangle(rect_Lbl.Left, rect_Lbl.Top + rect_Lbl.Height, rect_Lbl.Width, rect_Lbl.Height)
            msg = "Place"
            printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)
            e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Lbl, sf1)

            If Dv_Cust.Count > 0 Then
                rect_Val = New Rectangle(rect_Val.Left, rect_Val.Top + rect_Val.Height, rect_Val.Width, rect_Val.Height)
                msg = Dv_Cust.Item(0)("Cust_Place").ToString
                printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Bold)
                e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Val, sf1)
            End If

            rect_Lbl = New Rectangle(rect_Lbl.Left, rect_Lbl.Top + rect_Lbl.Height, rect_Lbl.Width, rect_Lbl.Height)
            msg = "City"
            printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)
            e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Lbl, sf1)

            If Dv_Cust.Count > 0 Then
                rect_Val = New Rectangle(rect_Val.Left, rect_Val.Top + rect_Val.Height, rect_Val.Width, rect_Val.Height)
                msg = Dv_Cust.Item(0)("Cust_City").ToString
                ' The pin code is appended after a comma only when present. For example, city "X"
                ' and pin "123" give "X, 123".
                If Dv_Cust.Item(0)("Cust_PinCode").ToString <> String.Empty Then
                    msg = msg & ", " & Dv_Cust.Item(0)("Cust_PinCode").ToString
                End If
                printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Bold)
                e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Val, sf1)
            End If

            rect_Lbl = New Rectangle(rect_Lbl.Left, rect_Lbl.Top + rect_Lbl.Height, rect_Lbl.Width, rect_Lbl.Height)
            msg = "Phone"
            printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)
            e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Lbl, sf1)

            If Dv_Cust.Count > 0 Then
                rect_Val = New Rectangle(rect_Val.Left, rect_Val.Top + rect_Val.Height, rect_Val.Width, rect_Val.Height)
                msg = Dv_Cust.Item(0)("Cust_Mobile").ToString
                printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Bold)
                e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Val, sf1)
            End If

            If Dv_Cust.Count > 0 Then
                ' The Gst row is added only when the customer has a GST number, so the customer
                ' column runs from 5 to 8 rows.
                If Dv_Cust.Item(0)("Cust_Gst_Number").ToString <> String.Empty Then
                    rect_Lbl = New Rectangle(rect_Lbl.Left, rect_Lbl.Top + rect_Lbl.Height, rect_Lbl.Width, rect_Lbl.Height)

                    msg = "Gst"
                    printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)
                    e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Lbl, sf1)

                    rect_Val = New Rectangle(rect_Val.Left, rect_Val.Top + rect_Val.Height, rect_Val.Width, rect_Val.Height)
                    msg = Dv_Cust.Item(0)("Cust_Gst_Number").ToString
                    printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Bold)
                    e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Val, sf1)
                End If
            End If

            ' The grid starts below the last customer row. The invoice column has 4 rows against
            ' at least 5 customer rows, so it always ends higher, and the grid never overlaps it.
            y1 = rect_Lbl.Top + rect_Lbl.Height + 3

            ' The invoice header bar fills whatever the 60% customer bar leaves, so the two bars
            ' meet at 0.6 of the width.
            rect_Head = New Rectangle(rect_Head.Left + rect_Head.Width, rect_Head.Top, PrintArea_width - rect_Head.Width, rect_Head.Height)
            P1.DashStyle = Drawing2D.DashStyle.Solid
            P1.Color = Color.Black
            e.Graphics.FillRectangle(P1.Brush, rect_Head)
            msg = "Invoice Details"
            printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)
            e.Graphics.DrawString(msg, printFont, Brushes.White, rect_Head, sf2)

            ' The invoice panel starts where the customer panel ends and takes the remaining 40%,
            ' beginning on the same top as the first customer row.
            rect_Comp = New Rectangle(rect_Comp.Left + rect_Comp.Width, rect_Comp.Top, PrintArea_width - rect_Comp.Width, rect_Comp.Height)
            ' Labels take 55% of the panel and values 45%. In a 700-wide area the panel is 280
            ' wide, split into 154 and 126.
            rect_Lbl = New Rectangle(rect_Comp.Left, rect_Comp.Top, rect_Comp.Width * 0.55, rect_Comp.Height)

            ' On landscape cut sheets the split is reversed to 45/55, so values get more room in
            ' the narrower panel.
            If Portrait = True And Prop_Print_A4Cut_Sheet = True Then
                rect_Lbl = New Rectangle(rect_Comp.Left, rect_Comp.Top, rect_Comp.Width * 0.45, rect_Comp.Height)
            End If

            msg = "Date"
            printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)
            e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Lbl, sf2)

            rect_Val = New Rectangle(rect_Lbl.Left + rect_Lbl.Width, rect_Lbl.Top, rect_Comp.Width * 0.45, rect_Lbl.Height)
            If Portrait = True And Prop_Print_A4Cut_Sheet = True Then
                rect_Val = New Rectangle(rect_Lbl.Left + rect_Lbl.Width, rect_Lbl.Top, rect_Comp.Width * 0.55, rect_Lbl.Height)
            End If

            ' The bill header must have a row here, and the date is always printed day first.
            msg = Format(Dv_Head.Item(0)("Bill_Date"), "dd/MM/yyyy")
            printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Bold)
            e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Val, sf2)

            rect_Lbl = New Rectangle(rect_Lbl.Left, rect_Lbl.Top + rect_Lbl.Height, rect_Lbl.Width, rect_Lbl.Height)
            msg = "Number"
            printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)
            e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Lbl, sf2)


            rect_Val = New Rectangle(rect_Val.Left, rect_Val.Top + rect_Val.Height, rect_Val.Width, rect_Val.Height)
            ' By default the number shows Bill_Ref_No in the bold 8-point font.
            msg = Dv_Head.Item(0)("Bill_Ref_No").ToString
            printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Bold)
            ' The two settings groups below can replace the bill-number font, and the counter
            ' group can also replace the text. Because the counter group runs second, its font
            ' wins when both are switched on.
            With Sales_Print_Ini
                printFont_BillNo = printFont
                If Val(.Print_Head_BillNo(.Print)) = 1 Then
                    printFontName = .Print_Head_BillNo(.FontName)
                    If printFontName = String.Empty Then printFontName = FontName
                    printFontSize = Val(.Print_Head_BillNo(.FontSize))
                    If printFontSize <= 0 Then printFontSize = 8

                    ' A bold flag of 0 gives regular text and any other value gives bold. An empty
                    ' font name falls back to Verdana, and a size of 0 or less falls back to 8.
                    printFontBold = IIf(Val(.Print_Head_BillNo(.FontBold)) = 0, False, True)
                    modfont = FontStyle.Regular
                    If printFontBold = True Then
                        modfont = FontStyle.Bold
                    End If
                    printFont_BillNo = New System.Drawing.Font(printFontName, printFontSize, modfont)
                End If

                ' When the counter setting is on, the number prints as the trimmed counter code, a
                ' slash and the bill reference.
                If Val(.Print_Head_CtrBillNo(.Print)) = 1 Then
                    msg = Trim(Dv_Head.Item(0)("Ctr_Code").ToString) & "/" & Trim(Dv_Head.Item(0)("Bill_Ref_No").ToString)

                    printFontName = .Print_Head_CtrBillNo(.FontName)
                    If printFontName = String.Empty Then printFontName = FontName
                    printFontSize = Val(.Print_Head_CtrBillNo(.FontSize))
                    If printFontSize <= 0 Then printFontSize = 8

                    printFontBold = IIf(Val(.Print_Head_CtrBillNo(.FontBold)) = 0, False, True)
                    modfont = FontStyle.Regular
                    If printFontBold = True Then
                        modfont = FontStyle.Bold
                    End If
                    printFont_BillNo = New System.Drawing.Font(printFontName, printFontSize, modfont)
                End If
            End With

            printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)
            ' The number is drawn with printFont_BillNo, so resetting printFont on the line before
            ' does not affect it.
            e.Graphics.DrawString(msg, printFont_BillNo, Brushes.Black, rect_Val, sf2)

            ' The salesman name stays blank unless both lookups find a row. DataView.Find returns
            ' -1 when no row matches the view's sort key.
            Dim Salesman_Mast As String = ""
            If dv_Salesman_Dtl.Count > 0 Then
                j = dv_Salesman_Dtl.Find(Val(Dv_Dtl(i)("Bill_sno").ToString & ""))
                If j >= 0 Then
                    j = dv_Salesman_Mast.Find(Val(dv_Salesman_Dtl(j)("SalesMan_Code").ToString))
                    If j >= 0 Then
                        Salesman_Mast = dv_Salesman_Mast(j)("SalesMan_Name").ToString
                    End If
                End If
            End If

            rect_Lbl = New Rectangle(rect_Lbl.Left, rect_Lbl.Top + rect_Lbl.Height, rect_Lbl.Width, rect_Lbl.Height)
            msg = "SalesMan"
            printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)
            e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Lbl, sf2)

            rect_Val = New Rectangle(rect_Val.Left, rect_Val.Top + rect_Val.Height, rect_Val.Width, rect_Val.Height)
            msg = Salesman_Mast
            printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Bold)
            e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Val, sf2)

            rect_Lbl = New Rectangle(rect_Lbl.Left, rect_Lbl.Top + rect_Lbl.Height, rect_Lbl.Width, rect_Lbl.Height)
            msg = "Bill Time"
            printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)
            e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Lbl, sf2)


            rect_Val = New Rectangle(rect_Val.Left, rect_Val.Top + rect_Val.Height, rect_Val.Width, rect_Val.Height)
            ' The bill time prints in 24-hour form with seconds.
            msg = Format(Dv_Head.Item(0)("Bill_Time"), "HH:mm:ss")
            printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Bold)
            e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Val, sf2)

            Dim Ratio1 As Double = 0.0
            Dim Ratio2 As Double = 0.0
            Dim Ratio3 As Double = 0.0
            Dim Ratio4 As Double = 0.0
            Dim Ratio_Select As Double = 0.0

            ' The fractions cover the whole width. Sno 0.05, code 0.1, description 0.25, quantity
            ' 0.08, rate 0.08, MRP 0.08, two discount columns of 0.08 each, Gst 0.08 and amount
            ' 0.12 add up to 1.00.
            Ratio_Select = 0.25
            Ratio1 = 0.08
            Ratio2 = 0.08
            Ratio3 = 0.08
            Ratio4 = 0.12
            ' On landscape cut sheets the same columns still add up to 1.00: 0.05, 0.1, 0.17,
            ' 0.08, 0.1, 0.1, two of 0.09, 0.08 and 0.14.
            If Portrait = True And Prop_Print_A4Cut_Sheet = True Then
                Ratio_Select = 0.17
                Ratio1 = 0.1
                Ratio2 = 0.1
                Ratio3 = 0.09
                Ratio4 = 0.14
            End If

            ' With no item discount on the bill, both discount columns collapse to zero width and
            ' their share goes to the description. In the default layout the description grows
            ' from 0.25 to 0.41 of the width.
            If Val(Dv_Head.Item(0)("Bill_Item_Disc_Amt").ToString & "") = 0 Then

                Ratio_Select = Ratio_Select + Ratio3
                Ratio_Select = Ratio_Select + Ratio3

                Ratio3 = 0
            End If

            ' When MRP printing is 0, the MRP share also moves to the description. With no
            ' discount and no MRP, the default layout gives the description 0.49.
            If Val(Config_Var_Print_MRP_Bill_Value) = 0 Then

                Ratio_Select = Ratio_Select + Ratio2

                Ratio2 = 0
            End If

            '*** Calculate Height Width

            e.Graphics.DrawLine(Pens.Gray, x1, y1, PrintArea_width, y1)


            ' Each column starts at the right edge of the one before it, so a zero-width column
            ' takes no space and the grid still ends at the full width.
            rect_Sno = New Rectangle(x1, y1 + 2, PrintArea_width * 0.05, Total_Height)

            rect_Code = New Rectangle(rect_Sno.Left + rect_Sno.Width, rect_Sno.Top, PrintArea_width * 0.1, Total_Height)
            rect_Desc = New Rectangle(rect_Code.Left + rect_Code.Width, rect_Code.Top, PrintArea_width * Ratio_Select, Total_Height)
            rect_Qty = New Rectangle(rect_Desc.Left + rect_Desc.Width, rect_Desc.Top, PrintArea_width * 0.08, Total_Height)
            rect_Rate = New Rectangle(rect_Qty.Left + rect_Qty.Width, rect_Qty.Top, PrintArea_width * Ratio1, Total_Height)
            rect_Mrp = New Rectangle(rect_Rate.Left + rect_Rate.Width, rect_Rate.Top, PrintArea_width * Ratio2, Total_Height)

            rect_Item_Disc_Perc = New Rectangle(rect_Mrp.Left + rect_Mrp.Width, rect_Mrp.Top, PrintArea_width * Ratio3, Total_Height)
            rect_Item_Disc_Amt = New Rectangle(rect_Item_Disc_Perc.Left + rect_Item_Disc_Perc.Width, rect_Item_Disc_Perc.Top, PrintArea_width * Ratio3, Total_Height)

            rect_Vat_Perc = New Rectangle(rect_Item_Disc_Amt.Left + rect_Item_Disc_Amt.Width, rect_Item_Disc_Amt.Top, PrintArea_width * 0.08, Total_Height)
            rect_Gross_Amt = New Rectangle(rect_Vat_Perc.Left + rect_Vat_Perc.Width, rect_Vat_Perc.Top, PrintArea_width * Ratio4, Total_Height)


            printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Bold)
            e.Graphics.DrawString("Sno", printFont, Brushes.Black, rect_Sno, sf1)
            e.Graphics.DrawString("Hsn Code", printFont, Brushes.Black, rect_Code, sf1)
            e.Graphics.DrawString("Description", printFont, Brushes.Black, rect_Desc, sf1)
            e.Graphics.DrawString("Qty", printFont, Brushes.Black, rect_Qty, sf2)
            e.Graphics.DrawString("Rate", printFont, Brushes.Black, rect_Rate, sf2)
            ' The MRP and discount headings use the same settings that sized their columns, so
            ' hidden columns get no heading.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                e.Graphics.DrawString("MRP", printFont, Brushes.Black, rect_Mrp, sf2)
            End If

            If Val(Dv_Head.Item(0)("Bill_Item_Disc_Amt").ToString & "") <> 0 Then
                e.Graphics.DrawString("Dis%", printFont, Brushes.Black, rect_Item_Disc_Perc, sf2)
                e.Graphics.DrawString("DisAmt", printFont, Brushes.Black, rect_Item_Disc_Amt, sf2)
            End If

            e.Graphics.DrawString("Gst%", printFont, Brushes.Black, rect_Vat_Perc, sf2)
            e.Graphics.DrawString("Amount", printFont, Brushes.Black, rect_Gross_Amt, sf2)

            ' The header row is 2 units taller than the pitch, matching the 2-unit offset of the
            ' column rectangles.
            y1 = y1 + (Total_Height + 2)
            e.Graphics.DrawLine(Pens.Gray, x1, y1, PrintArea_width, y1)

            ' The vertical column lines run from the heading down to 23 rows above the pack
            ' height, which is where the totals line is drawn. Collapsed columns draw their lines
            ' on top of their neighbours.
            e.Graphics.DrawLine(Pens.Gray, rect_Sno.Left, rect_Sno.Top, rect_Sno.Left, PaperSize_Pack_Height - (Total_Height * 23))
            e.Graphics.DrawLine(Pens.Gray, rect_Code.Left, rect_Code.Top, rect_Code.Left, PaperSize_Pack_Height - (Total_Height * 23))
            e.Graphics.DrawLine(Pens.Gray, rect_Desc.Left, rect_Desc.Top, rect_Desc.Left, PaperSize_Pack_Height - (Total_Height * 23))
            e.Graphics.DrawLine(Pens.Gray, rect_Qty.Left, rect_Qty.Top, rect_Qty.Left, PaperSize_Pack_Height - (Total_Height * 23))
            e.Graphics.DrawLine(Pens.Gray, rect_Rate.Left, rect_Rate.Top, rect_Rate.Left, PaperSize_Pack_Height - (Total_Height * 23))
            e.Graphics.DrawLine(Pens.Gray, rect_Mrp.Left, rect_Mrp.Top, rect_Mrp.Left, PaperSize_Pack_Height - (Total_Height * 23))

            e.Graphics.DrawLine(Pens.Gray, rect_Item_Disc_Perc.Left, rect_Item_Disc_Perc.Top, rect_Item_Disc_Perc.Left, PaperSize_Pack_Height - (Total_Height * 23))
            e.Graphics.DrawLine(Pens.Gray, rect_Item_Disc_Amt.Left, rect_Item_Disc_Amt.Top, rect_Item_Disc_Amt.Left, PaperSize_Pack_Height - (Total_Height * 23))
            e.Graphics.DrawLine(Pens.Gray, rect_Vat_Perc.Left, rect_Vat_Perc.Top, rect_Vat_Perc.Left, PaperSize_Pack_Height - (Total_Height * 23))
            e.Graphics.DrawLine(Pens.Gray, rect_Gross_Amt.Left, rect_Gross_Amt.Top, rect_Gross_Amt.Left, PaperSize_Pack_Height - (Total_Height * 23))
            e.Graphics.DrawLine(Pens.Gray, rect_Gross_Amt.Left + rect_Gross_Amt.Width, rect_Gross_Amt.Top, rect_Gross_Amt.Left + rect_Gross_Amt.Width, PaperSize_Pack_Height - (Total_Height * 23))

            ' Serial numbers carry on from the previous page. On the first page More_Page_Sno
            ' supplies the starting count.
            Sno = More_Page_Sno

            ' All totals are read from the bill header rather than summed from the rows, so they
            ' cover the whole bill whatever page they print on.
            total_Gross = Val(Dv_Head.Item(0)("Bill_Basic_Amt").ToString & "")
            total_Net_Amount = Val(Dv_Head.Item(0)("Bill_Net_Amt").ToString & "")
            total_vat_amt = Val(Dv_Head.Item(0)("Bill_Vat_Amt").ToString & "")
            total_item_Disc_amt = Val(Dv_Head.Item(0)("Bill_Item_Disc_Amt").ToString & "")
            Cash_disc_perc = Val(Dv_Head.Item(0)("Bill_Cash_Disc1_Perc").ToString & "")
            Cash_disc_amt = Val(Dv_Head.Item(0)("Bill_Cash_Disc1_Amt").ToString & "")
            total_Bill_Item_Disc2_Amt = Val(Dv_Head.Item(0)("Bill_Item_Disc2_Amt").ToString & "")
            thc_disc_perc = Val(Dv_Head.Item(0)("Bill_Cash_Disc2_Perc").ToString & "")
            thc_disc_amt = Val(Dv_Head.Item(0)("Bill_Cash_Disc2_Amt").ToString & "")
            total_Bill_Exchange_amt = Val(Dv_Head.Item(0)("Bill_Exchange_amt").ToString & "")
            total_Bill_Paym_SrvChrg_Amt = Val(Dv_Head.Item(0)("Bill_Paym_SrvChrg_Amt").ToString & "")

            total_Bill_TCS_Amt = Val(Dv_Head.Item(0)("Bill_TCS_Amt").ToString & "")

            total_packing_amt = Val(Dv_Head.Item(0)("Bill_Packing_Amt").ToString & "")
            total_freight_amt = Val(Dv_Head.Item(0)("Bill_Freight_Amt").ToString & "")
            total_Round = Val(Dv_Head.Item(0)("Bill_Round_Off_Amt").ToString & "")
            total_Bill_Redeem_Dis = Val(Dv_Head.Item(0)("Bill_Redeem_Dis_amt").ToString & "")
            total_Bill_Cash_Tender = Val(Dv_Head.Item(0)("Bill_Paym_Cash_Tender").ToString & "")
            total_Bill_Cash_Return = Val(Dv_Head.Item(0)("Bill_Paym_Cash_Return").ToString & "")
            total_Qty = Val(Dv_Head.Item(0)("Bill_Total_Qty").ToString & "")

            printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)
            Total_Height = 15
            Dim Vat_Incl As Boolean = True
            ' This pass scans every row, not only the rows on this page. That way the
            ' tax-exclusive flag for the grand total is the same on whichever page finishes the
            ' bill.
            For k = 0 To Dv_Dtl.Count - 1
                If Prop_Print_A4_BasicAmt = 1 And Val(Dv_Dtl.Item(k)("Bill_Formula_Id").ToString & "") <> 13 And Val(Dv_Dtl.Item(k)("Bill_Void_Qty").ToString & "") = 0 Then Vat_Incl = False
            Next

            ' Printing resumes at the row saved by the previous page break, and at the value the
            ' caller sets for the first page.
            For i = More_Page_CurRow To Dv_Dtl.Count - 1
                ' Rows with a non-zero void quantity are skipped entirely: they get no serial
                ' number, take no space and trigger no page-break check.
                If Val(Dv_Dtl.Item(i)("Bill_Void_Qty").ToString & "") <> 0 Then
                Else
                    ItemCode = Val(Dv_Dtl.Item(i)("Bill_Item_Code").ToString & "")
                    Qty = Val(Dv_Dtl.Item(i)("Bill_Qty").ToString & "")
                    FreeQty = Val(Dv_Dtl.Item(i)("Bill_Free_Qty").ToString & "")
                    Rate = Val(Dv_Dtl.Item(i)("Bill_Selling").ToString & "")
                    Gross_amt = Val(Dv_Dtl.Item(i)("Bill_Basic_Amt").ToString & "")
                    Net_Amount = Val(Dv_Dtl.Item(i)("Bill_Net_Amt").ToString & "")
                    ItemDisc_Perc = Val(Dv_Dtl.Item(i)("Bill_Item_Disc_Perc").ToString & "")
                    ItemDisc_amt = Val(Dv_Dtl.Item(i)("Bill_Item_Disc_Amt").ToString & "")
                    Item_Disc2_Amt = Val(Dv_Dtl.Item(i)("Bill_Item_Disc2_Amt").ToString & "")
                    Item_Exchange_Amt = Val(Dv_Dtl.Item(i)("Bill_Exchange_amt").ToString & "")

                    Vat_Perc = Val(Dv_Dtl.Item(i)("Bill_Vat_Perc").ToString & "")
                    Vat_Amt = Val(Dv_Dtl.Item(i)("Bill_Vat_Amt").ToString & "")

                    ' The batch is looked up here, but its result is used only after the rate
                    ' adjustment below, for the MRP override.
                    j = Dv_Batch.Find(Val(Dv_Dtl.Item(i)("Bill_Batch_Code").ToString & ""))

                    MRP = Val(Dv_Dtl.Item(i)("Bill_MRP").ToString & "")
                    If Prop_Print_A4_BasicAmt = 1 And Val(Dv_Dtl.Item(i)("Bill_Formula_Id").ToString & "") <> 13 Then
                        ' Once any non-void row of the bill takes this branch, the grand total at the foot
                        ' also has the bill's tax taken off.
                        Vat_Incl = False
                        ' This takes the tax out of the row amount and spreads it over the
                        ' quantity. For example, an amount of 118 with tax 18 and quantity 2 gives
                        ' a rate of 50 and an amount of 100.
                        Rate = ((Gross_amt) - Vat_Amt) / Qty
                        Gross_amt = (Gross_amt) - Vat_Amt
                    End If

                    ' A matching batch replaces the row's MRP with the batch MRP.
                    If j >= 0 Then
                        MRP = Val(Dv_Batch.Item(j)("Batch_Mrp") & "")
                    End If

                    ' Brand and group names are found by item code. When there is no match they
                    ' stay empty and no category line is printed.
                    j = Dv_Category.Find(ItemCode)

                    Dim Brand_Name As String = ""
                    Dim Maj_gpname As String = ""
                    Dim Min_gpname As String = ""

                    If j >= 0 Then

                        Brand_Name = Trim(Dv_Category.Item(j)("Brand_Name").ToString & "")
                        Maj_gpname = Trim(Dv_Category.Item(j)("Maj_Name").ToString & "")
                        Min_gpname = Trim(Dv_Category.Item(j)("Min_Name").ToString & "")

                    End If

                    j = Dv_Item.Find(ItemCode)

                    ' The bill's own item name, in upper case, is used unless the item master has
                    ' a row for this code, in which case the master name replaces it.
                    item_name = Trim(Dv_Dtl.Item(i)("Bill_Item_Name").ToString & "").ToUpper

                    Print_HsnCode = ""
                    qty_decimal = 0

                    Regional_Language_Name = String.Empty

                    If j >= 0 Then
                        item_name = Trim(Dv_Item.Item(j)("item_name").ToString & "").ToUpper
                        Print_HsnCode = Trim(Dv_Item.Item(j)("Item_Gst_HSN").ToString & "").ToUpper
                        ' The item's decimal count sets the quantity format. Items missing from
                        ' the master show whole numbers.
                        qty_decimal = Val(Dv_Item.Item(j)("item_decimal").ToString & "")

                        ' The regional short name is used only for a real item (ID not "0"), when
                        ' a regional font is configured and the short name is non-empty.
                        If Trim(Dv_Item.Item(j)("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item.Item(j)("item_lngShort_Name").ToString & "") <> "" Then
                            Regional_Language_Name = Trim(Dv_Item.Item(j)("item_lngShort_Name").ToString & "")
                        End If
                    End If
                    ' Serial details are matched on the row's Bill_Sno. Each non-empty value later
                    ' adds one line under the item.
                    j = Dv_Serial.Find(Val(Dv_Dtl.Item(i)("Bill_Sno").ToString & ""))

                    Ser_imei = ""
                    Ser_Battery = ""
                    Ser_Charger = ""
                    Ser_Serial = ""

                    If j >= 0 Then
                        Ser_imei = Dv_Serial.Item(j)("Ser_Imei_No").ToString & ""
                        Ser_Battery = Dv_Serial.Item(j)("Ser_Battery_No").ToString & ""
                        Ser_Charger = Dv_Serial.Item(j)("Ser_Charger_No").ToString & ""
                        Ser_Serial = Dv_Serial.Item(j)("Ser_Serial_No").ToString & ""
                    End If

                    ' The counter is increased before the fit check. That is why a page break
                    ' saves Sno - 1, so the refused row keeps its number on the next page.
                    Sno = Sno + 1
                    ' With 2 decimals the format is "#0.00", so 3 prints as "3.00". With 0
                    ' decimals the format is "#0". A row with no sold quantity but some free
                    ' quantity shows the free quantity instead.
                    msg = Format(Qty, IIf(qty_decimal = 0, "#0", "#0." & New String("0", qty_decimal)))
                    If Val(Qty) = 0 And Val(FreeQty) <> 0 Then
                        msg = Format(FreeQty, IIf(qty_decimal = 0, "#0", "#0." & New String("0", qty_decimal)))
                    End If

                    ' Tracks the widest decimal count among the rows printed in this call, for the
                    ' total-quantity format.
                    If qty_decimal > MaxDecimal Then
                        MaxDecimal = qty_decimal
                    End If

                    ' The next row starts 2 units below the previous description rectangle, which
                    ' was moved down for each sub-line. A plain row therefore takes 19 units, and
                    ' each sub-line adds 15.
                    y1 = rect_Desc.Top + rect_Desc.Height + 2

                    ' Page break. The item area ends 23 rows above the pack height, and a row is
                    ' refused once its top plus its sub-lines reaches 24 rows above it, so one row of slack stays
                    ' above the totals line. With a pack height of 1169 and rows of 15, rows stop
                    ' at 809 and the totals line sits at 824.
                    If y1 + Total_Height * (IIf(Trim(Brand_Name) <> "" Or Trim(Maj_gpname) <> "" Or Trim(Min_gpname) <> "", 1, 0) + IIf(Ser_imei <> "", 1, 0) + IIf(Ser_Battery <> "", 1, 0) + IIf(Ser_Charger <> "", 1, 0) + IIf(Ser_Serial <> "", 1, 0)) >= PaperSize_Pack_Height - (Total_Height * 24) Then

                        ' A page that breaks closes its grid with the totals line at the same
                        ' height the final page uses, then writes "Continue ..." two rows above
                        ' the pack height.
                        e.Graphics.DrawLine(Pens.Gray, x1, PaperSize_Pack_Height - (Total_Height * 23), PrintArea_width, PaperSize_Pack_Height - (Total_Height * 23))

                        y1 = PaperSize_Pack_Height - (Total_Height * 2)
                        rect_Val = New Rectangle(x1, y1, PrintArea_width, Total_Height)
                        msg = "Continue ..."
                        e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Val, sf2)

                        e.HasMorePages = True

                        ' The refused row index is saved so the next call starts with that row.
                        ' Returning here means the totals and footer are never drawn on a
                        ' continued page.
                        More_Page_CurRow = i
                        More_Page_Sno = (Sno - 1)
                        Exit Sub
                    End If

                    ' The column rectangles are rebuilt at the new row top, because the
                    ' description rectangle may have been moved down and widened by the previous
                    ' row's sub-lines.
                    rect_Sno = New Rectangle(x1, y1 + 2, PrintArea_width * 0.05, Total_Height)
                    rect_Code = New Rectangle(rect_Sno.Left + rect_Sno.Width, rect_Sno.Top, PrintArea_width * 0.1, Total_Height)
                    rect_Desc = New Rectangle(rect_Code.Left + rect_Code.Width, rect_Code.Top, PrintArea_width * Ratio_Select, Total_Height)
                    rect_Qty = New Rectangle(rect_Desc.Left + rect_Desc.Width, rect_Desc.Top, PrintArea_width * 0.08, Total_Height)
                    rect_Rate = New Rectangle(rect_Qty.Left + rect_Qty.Width, rect_Qty.Top, PrintArea_width * Ratio1, Total_Height)
                    rect_Mrp = New Rectangle(rect_Rate.Left + rect_Rate.Width, rect_Rate.Top, PrintArea_width * Ratio2, Total_Height)

                    rect_Item_Disc_Perc = New Rectangle(rect_Mrp.Left + rect_Mrp.Width, rect_Mrp.Top, PrintArea_width * Ratio3, Total_Height)
                    rect_Item_Disc_Amt = New Rectangle(rect_Item_Disc_Perc.Left + rect_Item_Disc_Perc.Width, rect_Item_Disc_Perc.Top, PrintArea_width * Ratio3, Total_Height)

                    rect_Vat_Perc = New Rectangle(rect_Item_Disc_Amt.Left + rect_Item_Disc_Amt.Width, rect_Item_Disc_Amt.Top, PrintArea_width * 0.08, Total_Height)
                    rect_Gross_Amt = New Rectangle(rect_Vat_Perc.Left + rect_Vat_Perc.Width, rect_Vat_Perc.Top, PrintArea_width * Ratio4, Total_Height)


                    e.Graphics.DrawString(Sno, printFont, Brushes.Black, rect_Sno, sf1)

                    e.Graphics.DrawString(Print_HsnCode, printFont, Brushes.Black, rect_Code, sf1)
                    ' A regional name is drawn in the font named by Prop_Regional_Langauge at the
                    ' configured language size. Each row creates its own font and releases it
                    ' straight after.
                    If Regional_Language_Name <> "" Then
                        Using regFont As New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, printFont.Style)
                            e.Graphics.DrawString(Regional_Language_Name, regFont, Brushes.Black, rect_Desc, sf1)
                        End Using
                    Else
                        e.Graphics.DrawString(item_name, printFont, Brushes.Black, rect_Desc, sf1)
                    End If

                    e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Qty, sf2)
                    If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                        e.Graphics.DrawString(Format(MRP, Format_AmtWithPaise), printFont, Brushes.Black, rect_Mrp, sf2)
                    End If
                    ' A free row prints "FREE" in the rate column and leaves the discount, Gst and
                    ' amount cells empty.
                    If Val(Qty) = 0 And Val(FreeQty) <> 0 Then
                        e.Graphics.DrawString("FREE", printFont, Brushes.Black, rect_Rate, sf2)
                    Else

                        e.Graphics.DrawString(Format(Rate, Format_AmtWithPaise), printFont, Brushes.Black, rect_Rate, sf2)

                        ' Zero discount values leave their cells blank instead of printing zeros.
                        If Val(ItemDisc_Perc) <> 0 Then
                            e.Graphics.DrawString(Format(ItemDisc_Perc, Format_AmtWithPaise), printFont, Brushes.Black, rect_Item_Disc_Perc, sf2)
                        End If

                        If Val(ItemDisc_amt) <> 0 Then
                            e.Graphics.DrawString(Format(ItemDisc_amt, Format_AmtWithPaise), printFont, Brushes.Black, rect_Item_Disc_Amt, sf2)
                        End If

                        e.Graphics.DrawString(Format(Vat_Perc, Format_AmtWithPaise), printFont, Brushes.Black, rect_Vat_Perc, sf2)
                        e.Graphics.DrawString(Format(Gross_amt, Format_AmtWithPaise), printFont, Brushes.Black, rect_Gross_Amt, sf2)
                    End If


                    ' One bold font serves all the sub-lines of the row and is released after
                    ' them.
                    Using boldFont As New Font(printFont.Name, printFont.Size, FontStyle.Bold)
                    ' The category line joins the major group, brand and minor group with colons.
                    ' A colon follows whenever the text so far is non-empty, so major "A" and
                    ' minor "C" give "A::C", while only minor "C" gives "C".
                    If Trim(Brand_Name) <> "" Or Trim(Maj_gpname) <> "" Or Trim(Min_gpname) <> "" Then
                        Temp_str3 = ""
                        Temp_str3 = ""
                        If Trim(Maj_gpname) <> "" Then
                            Temp_str3 = Temp_str3 & Maj_gpname
                        End If

                        If Trim(Temp_str3) <> "" Then
                            Temp_str3 = Temp_str3 & ":"
                        End If

                        If Trim(Brand_Name) <> "" Then
                            Temp_str3 = Temp_str3 & Brand_Name
                        End If

                        If Trim(Temp_str3) <> "" Then
                            Temp_str3 = Temp_str3 & ":"
                        End If

                        If Trim(Min_gpname) <> "" Then
                            Temp_str3 = Temp_str3 & Min_gpname
                        End If

                        ' Each sub-line moves the description rectangle down one pitch and widens
                        ' it to the full width minus the amount column's width, so long text can
                        ' run past the narrow description column.
                        rect_Desc = New Rectangle(rect_Desc.Left, rect_Desc.Top + (Total_Height), PrintArea_width - rect_Gross_Amt.Width, Total_Height)
                        e.Graphics.DrawString(Temp_str3, boldFont, Brushes.Black, rect_Desc, sf1)

                    End If

                    ' The serial-number lines follow in a fixed order: IMEI, battery, charger,
                    ' serial. Each one is drawn only when its value is non-empty.
                    If Ser_imei <> "" Then
                        rect_Desc = New Rectangle(rect_Desc.Left, rect_Desc.Top + (Total_Height), PrintArea_width - rect_Gross_Amt.Width, Total_Height)
                        e.Graphics.DrawString("Imei # " & Ser_imei, boldFont, Brushes.Black, rect_Desc, sf1)
                    End If

                    If Ser_Battery <> "" Then
                        rect_Desc = New Rectangle(rect_Desc.Left, rect_Desc.Top + (Total_Height), PrintArea_width - rect_Gross_Amt.Width, Total_Height)
                        e.Graphics.DrawString("Battery # " & Ser_Battery, boldFont, Brushes.Black, rect_Desc, sf1)
                    End If

                    If Ser_Charger <> "" Then
                        rect_Desc = New Rectangle(rect_Desc.Left, rect_Desc.Top + (Total_Height), PrintArea_width - rect_Gross_Amt.Width, Total_Height)
                        e.Graphics.DrawString("Charger # " & Ser_Charger, boldFont, Brushes.Black, rect_Desc, sf1)
                    End If

                    If Ser_Serial <> "" Then
                        rect_Desc = New Rectangle(rect_Desc.Left, rect_Desc.Top + (Total_Height), PrintArea_width - rect_Gross_Amt.Width, Total_Height)
                        e.Graphics.DrawString("Serial # " & Ser_Serial, boldFont, Brushes.Black, rect_Desc, sf1)
                    End If
                    End Using
                End If
            Next

            '***** Display Note
            If Dv_Note.Count > 0 Then
                ' The note needs two rows. If they would reach the same limit the rows use, the
                ' page is continued and the note moves to the next page.
                If y1 + Total_Height * 2 >= PaperSize_Pack_Height - (Total_Height * 24) Then
                    e.Graphics.DrawLine(Pens.Gray, x1, PaperSize_Pack_Height - (Total_Height * 23), PrintArea_width, PaperSize_Pack_Height - (Total_Height * 23))

                    y1 = PaperSize_Pack_Height - (Total_Height * 2)
                    rect_Val = New Rectangle(x1, y1, PrintArea_width, Total_Height)
                    msg = "Continue ..."
                    e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Val, sf2)

                    e.HasMorePages = True

                    ' The loop has already run past every row here, so i equals the row count. The
                    ' next call prints no rows, goes straight to the note, and then finishes the
                    ' bill.
                    More_Page_CurRow = i
                    More_Page_Sno = (Sno - 1)
                    Exit Sub
                End If
                ' The note is drawn in a two-row band at the bottom of the page, from two rows
                ' above the pack height down to the pack height. It sits to the right of a 20-unit
                ' gap.
                If Dv_Note.Item(0)("Bill_Note").ToString <> String.Empty Then
                    y1 = PaperSize_Pack_Height - (Total_Height * 2)
                    rect_Head = New Rectangle(x1, y1, PrintArea_width, Total_Height * 2)
                    P1.Color = Color.Gray
                    rect_Lbl = New Rectangle(x1, y1, 20, Total_Height * 2)
                    rect_Lbl1 = New Rectangle(rect_Lbl.Left + rect_Lbl.Width, rect_Lbl.Top, PrintArea_width - rect_Lbl.Width, Total_Height * 2)
                    msg = ""
                    printFont = New System.Drawing.Font(FontName, 8.5, FontStyle.Bold)
                    P1.Color = Color.Gray
                    e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Lbl, sf1)

                    msg = Dv_Note.Item(0)("Bill_Note").ToString
                    printFont = New System.Drawing.Font(FontName, 8.5, FontStyle.Bold)
                    e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Lbl1, sf1)

                    printFont = New System.Drawing.Font(FontName, 8.5, FontStyle.Regular)
                    y1 = rect_Head.Top + rect_Head.Height
                End If

            End If
            ' This is reached only after every row has been handled. A finished loop leaves i at
            ' the row count, so the check below always resets the row index and ends the job.
            More_Page_CurRow = i

            If i >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If

            ' The totals line sits 23 rows above the pack height. With a pack height of 1169 that
            ' is 1169 - 345 = 824.
            e.Graphics.DrawLine(Pens.Gray, x1, PaperSize_Pack_Height - (Total_Height * 23), PrintArea_width, PaperSize_Pack_Height - (Total_Height * 23))

            Dim Pack_Height_Temp As Integer = PaperSize_Pack_Height - (Total_Height * 23)

            rect_Sno = New Rectangle(x1, Pack_Height_Temp, PrintArea_width * 0.05, Total_Height)
            rect_Code = New Rectangle(rect_Sno.Left + rect_Sno.Width, rect_Sno.Top, PrintArea_width * 0.1, Total_Height)
            rect_Desc = New Rectangle(rect_Code.Left + rect_Code.Width, rect_Code.Top, PrintArea_width * Ratio_Select, Total_Height)
            ' The total-quantity text spans the description and quantity columns and is
            ' right-aligned, so it ends where the quantity column ends in the default 0.08 width.
            rect_Qty.Location = New Point(rect_Desc.Left, rect_Desc.Top)
            rect_Qty.Width = rect_Desc.Width + PrintArea_width * 0.08
            printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Bold)
            ' Uses the widest decimal count seen on this page. For example, with a largest count
            ' of 3, a total of 5 prints as "5.000".
            e.Graphics.DrawString("Tot Qty : " & Format(total_Qty, IIf(MaxDecimal = 0, "#0", "#0." & New String("0", MaxDecimal))), printFont, Brushes.Black, rect_Qty, sf2)
            printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)

            ' The summary panel takes the right 30% of the width, split into halves for label and
            ' value. For a 700-wide area it starts at 490, with 105 for each half.
            rect_Lbl = New Rectangle((PrintArea_width * 0.7), PaperSize_Pack_Height - (Total_Height * 23), PrintArea_width * 0.3, Total_Height)
            rect_Val = New Rectangle(rect_Lbl.Left, rect_Lbl.Top, rect_Lbl.Width * 0.5, Total_Height)
            rect_Lbl1 = New Rectangle(rect_Val.Left + rect_Val.Width, rect_Val.Top, rect_Lbl.Width * 0.5, Total_Height)
            e.Graphics.DrawString("Total :", printFont, Brushes.Black, rect_Val, sf2)
            printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Bold)

            ' When any non-void row had its tax removed, the printed total also excludes the bill
            ' tax. For example, 1180 with tax 180 prints as 1000.
            If Vat_Incl = False Then
                total_Gross = total_Gross - total_vat_amt
            End If

            e.Graphics.DrawString(Format(total_Gross, Format_AmtWithPaise), printFont, Brushes.Black, rect_Lbl1, sf2)
            printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)

            ' Counts the optional and split-tax rows added below the Total row. The footer is
            ' pushed down one row for each.
            Dim Tot_Summary_row As Integer = 0
            ' Each optional line below (TCS, packing, freight and the four discount kinds) appears
            ' only when its amount is non-zero. Each one moves the panel down a row and adds to
            ' the count.
            If Val(total_Bill_TCS_Amt) <> 0 Then
                Tot_Summary_row = Tot_Summary_row + 1
                rect_Lbl = New Rectangle((PrintArea_width * 0.7), rect_Lbl.Top + rect_Lbl.Height, PrintArea_width * 0.3, Total_Height)
                rect_Val = New Rectangle(rect_Lbl.Left, rect_Lbl.Top, rect_Lbl.Width * 0.5, Total_Height)
                rect_Lbl1 = New Rectangle(rect_Val.Left + rect_Val.Width, rect_Val.Top, rect_Lbl.Width * 0.5, Total_Height)
                e.Graphics.DrawString("(+) TCS :", printFont, Brushes.Black, rect_Val, sf2)
                printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Bold)
                e.Graphics.DrawString(Format(total_Bill_TCS_Amt, Format_AmtWithPaise), printFont, Brushes.Black, rect_Lbl1, sf2)
                printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)
            End If

            If Val(total_packing_amt) <> 0 Then
                Tot_Summary_row = Tot_Summary_row + 1
                rect_Lbl = New Rectangle((PrintArea_width * 0.7), rect_Lbl.Top + rect_Lbl.Height, PrintArea_width * 0.3, Total_Height)
                rect_Val = New Rectangle(rect_Lbl.Left, rect_Lbl.Top, rect_Lbl.Width * 0.5, Total_Height)
                rect_Lbl1 = New Rectangle(rect_Val.Left + rect_Val.Width, rect_Val.Top, rect_Lbl.Width * 0.5, Total_Height)
                e.Graphics.DrawString("(+) Packing  :", printFont, Brushes.Black, rect_Val, sf2)
                printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Bold)
                e.Graphics.DrawString(Format(total_packing_amt, Format_AmtWithPaise), printFont, Brushes.Black, rect_Lbl1, sf2)
                printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)
            End If
            If total_freight_amt <> 0 Then
                Tot_Summary_row = Tot_Summary_row + 1
                rect_Lbl = New Rectangle((PrintArea_width * 0.7), rect_Lbl.Top + rect_Lbl.Height, PrintArea_width * 0.3, Total_Height)
                rect_Val = New Rectangle(rect_Lbl.Left, rect_Lbl.Top, rect_Lbl.Width * 0.5, Total_Height)
                rect_Lbl1 = New Rectangle(rect_Val.Left + rect_Val.Width, rect_Val.Top, rect_Lbl.Width * 0.5, Total_Height)
                e.Graphics.DrawString("(+) Freight  :", printFont, Brushes.Black, rect_Val, sf2)
                printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Bold)
                e.Graphics.DrawString(Format(total_freight_amt, Format_AmtWithPaise), printFont, Brushes.Black, rect_Lbl1, sf2)
                printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)
            End If

            If total_item_Disc_amt <> 0 Then
                Tot_Summary_row = Tot_Summary_row + 1
                rect_Lbl = New Rectangle((PrintArea_width * 0.7), rect_Lbl.Top + rect_Lbl.Height, PrintArea_width * 0.3, Total_Height)
                rect_Val = New Rectangle(rect_Lbl.Left, rect_Lbl.Top, rect_Lbl.Width * 0.5, Total_Height)
                rect_Lbl1 = New Rectangle(rect_Val.Left + rect_Val.Width, rect_Val.Top, rect_Lbl.Width * 0.5, Total_Height)
                e.Graphics.DrawString("(-) Item Dis :", printFont, Brushes.Black, rect_Val, sf2)
                printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Bold)
                e.Graphics.DrawString(Format(total_item_Disc_amt, Format_AmtWithPaise), printFont, Brushes.Black, rect_Lbl1, sf2)
                printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)
            End If

            If total_Bill_Item_Disc2_Amt <> 0 Then
                Tot_Summary_row = Tot_Summary_row + 1
                rect_Lbl = New Rectangle((PrintArea_width * 0.7), rect_Lbl.Top + rect_Lbl.Height, PrintArea_width * 0.3, Total_Height)
                rect_Val = New Rectangle(rect_Lbl.Left, rect_Lbl.Top, rect_Lbl.Width * 0.5, Total_Height)
                rect_Lbl1 = New Rectangle(rect_Val.Left + rect_Val.Width, rect_Val.Top, rect_Lbl.Width * 0.5, Total_Height)
                e.Graphics.DrawString("(-) I.Off Dis:", printFont, Brushes.Black, rect_Val, sf2)
                printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Bold)
                e.Graphics.DrawString(Format(total_Bill_Item_Disc2_Amt, Format_AmtWithPaise), printFont, Brushes.Black, rect_Lbl1, sf2)
                printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)
            End If

            If Cash_disc_amt <> 0 Then
                Tot_Summary_row = Tot_Summary_row + 1
                rect_Lbl = New Rectangle((PrintArea_width * 0.7), rect_Lbl.Top + rect_Lbl.Height, PrintArea_width * 0.3, Total_Height)
                rect_Val = New Rectangle(rect_Lbl.Left, rect_Lbl.Top, rect_Lbl.Width * 0.5, Total_Height)
                rect_Lbl1 = New Rectangle(rect_Val.Left + rect_Val.Width, rect_Val.Top, rect_Lbl.Width * 0.5, Total_Height)
                e.Graphics.DrawString("(-) Cash Dis :", printFont, Brushes.Black, rect_Val, sf2)
                printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Bold)
                e.Graphics.DrawString(Format(Cash_disc_amt, Format_AmtWithPaise), printFont, Brushes.Black, rect_Lbl1, sf2)
                printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)
            End If

            If thc_disc_amt <> 0 Then
                Tot_Summary_row = Tot_Summary_row + 1
                rect_Lbl = New Rectangle((PrintArea_width * 0.7), rect_Lbl.Top + rect_Lbl.Height, PrintArea_width * 0.3, Total_Height)
                rect_Val = New Rectangle(rect_Lbl.Left, rect_Lbl.Top, rect_Lbl.Width * 0.5, Total_Height)
                rect_Lbl1 = New Rectangle(rect_Val.Left + rect_Val.Width, rect_Val.Top, rect_Lbl.Width * 0.5, Total_Height)
                e.Graphics.DrawString("(-) Offr Dis :", printFont, Brushes.Black, rect_Val, sf2)
                printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Bold)
                e.Graphics.DrawString(Format(thc_disc_amt, Format_AmtWithPaise), printFont, Brushes.Black, rect_Lbl1, sf2)
                printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)
            End If

            If total_Bill_Redeem_Dis <> 0 Then
                Tot_Summary_row = Tot_Summary_row + 1
                rect_Lbl = New Rectangle((PrintArea_width * 0.7), rect_Lbl.Top + rect_Lbl.Height, PrintArea_width * 0.3, Total_Height)
                rect_Val = New Rectangle(rect_Lbl.Left, rect_Lbl.Top, rect_Lbl.Width * 0.5, Total_Height)
                rect_Lbl1 = New Rectangle(rect_Val.Left + rect_Val.Width, rect_Val.Top, rect_Lbl.Width * 0.5, Total_Height)
                e.Graphics.DrawString("(-) Loya Dis :", printFont, Brushes.Black, rect_Val, sf2)
                printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Bold)
                e.Graphics.DrawString(Format(total_Bill_Redeem_Dis, Format_AmtWithPaise), printFont, Brushes.Black, rect_Lbl1, sf2)
                printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)
            End If

            ' The first tax line always appears and is not counted, whatever the amount.
            rect_Lbl = New Rectangle((PrintArea_width * 0.7), rect_Lbl.Top + rect_Lbl.Height, PrintArea_width * 0.3, Total_Height)
            rect_Val = New Rectangle(rect_Lbl.Left, rect_Lbl.Top, rect_Lbl.Width * 0.5, Total_Height)
            rect_Lbl1 = New Rectangle(rect_Val.Left + rect_Val.Width, rect_Val.Top, rect_Lbl.Width * 0.5, Total_Height)
            Dim str As String
            str = ""
            ' Bill types 2, 5, 6 and 7 print a single IGST line at the full rate with the full tax
            ' amount. Every other type splits the rate into SGST and CGST halves.
            If Val(Dv_Head.Item(0)("Bill_Type").ToString & "") = 2 Or Val(Dv_Head.Item(0)("Bill_Type").ToString & "") = 5 Or Val(Dv_Head.Item(0)("Bill_Type").ToString & "") = 6 Or Val(Dv_Head.Item(0)("Bill_Type").ToString & "") = 7 Then
                str = "IGST " & Format(Val(Dv_TaxSum.Item(0)("Bill_Vat_Perc").ToString & ""), "#0.00") & "% :"
            Else
                ' The rate is halved for display, so an 18% entry prints as "SGST 9.00% :", and
                ' its amount comes from bill_sgst_amt.
                str = "SGST " & Format(Val(Dv_TaxSum.Item(0)("Bill_Vat_Perc").ToString & "") / 2, "#0.00") & "% :"
            End If
            e.Graphics.DrawString(str, printFont, Brushes.Black, rect_Val, sf2)

            printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Bold)
            If Val(Dv_Head.Item(0)("Bill_Type").ToString & "") = 2 Or Val(Dv_Head.Item(0)("Bill_Type").ToString & "") = 5 Or Val(Dv_Head.Item(0)("Bill_Type").ToString & "") = 6 Or Val(Dv_Head.Item(0)("Bill_Type").ToString & "") = 7 Then
                e.Graphics.DrawString(Format(Val(Dv_TaxSum.Item(0)("Bill_Vat_Amt").ToString & ""), Format_AmtWithPaise), printFont, Brushes.Black, rect_Lbl1, sf2)
            Else
                e.Graphics.DrawString(Format(Val(Dv_TaxSum.Item(0)("bill_sgst_amt").ToString & ""), Format_AmtWithPaise), printFont, Brushes.Black, rect_Lbl1, sf2)
            End If

            printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)
            ' The CGST line exists only for split bills and is counted, which keeps the footer
            ' just below Net Amount in both kinds of bill.
            If Val(Dv_Head.Item(0)("Bill_Type").ToString & "") = 2 Or Val(Dv_Head.Item(0)("Bill_Type").ToString & "") = 5 Or Val(Dv_Head.Item(0)("Bill_Type").ToString & "") = 6 Or Val(Dv_Head.Item(0)("Bill_Type").ToString & "") = 7 Then
            Else
                Tot_Summary_row = Tot_Summary_row + 1
                rect_Lbl = New Rectangle((PrintArea_width * 0.7), rect_Lbl.Top + rect_Lbl.Height, PrintArea_width * 0.3, Total_Height)
                rect_Val = New Rectangle(rect_Lbl.Left, rect_Lbl.Top, rect_Lbl.Width * 0.5, Total_Height)
                rect_Lbl1 = New Rectangle(rect_Val.Left + rect_Val.Width, rect_Val.Top, rect_Lbl.Width * 0.5, Total_Height)
                str = ""
                str = "CGST " & Format(Val(Dv_TaxSum.Item(0)("Bill_Vat_Perc").ToString & "") / 2, "#0.00") & "% :"
                e.Graphics.DrawString(str, printFont, Brushes.Black, rect_Val, sf2)
                printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Bold)
                e.Graphics.DrawString(Format(Val(Dv_TaxSum.Item(0)("bill_cgst_amt").ToString & ""), Format_AmtWithPaise), printFont, Brushes.Black, rect_Lbl1, sf2)
                printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)
            End If

            ' Each further tax rate adds one IGST line, or an SGST line and a CGST line, and each
            ' added line is counted.
            If Dv_TaxSum.Count > 1 Then
                For i = 1 To Dv_TaxSum.Count - 1

                    Tot_Summary_row = Tot_Summary_row + 1
                    rect_Lbl = New Rectangle((PrintArea_width * 0.7), rect_Lbl.Top + rect_Lbl.Height, PrintArea_width * 0.3, Total_Height)
                    rect_Val = New Rectangle(rect_Lbl.Left, rect_Lbl.Top, rect_Lbl.Width * 0.5, Total_Height)
                    rect_Lbl1 = New Rectangle(rect_Val.Left + rect_Val.Width, rect_Val.Top, rect_Lbl.Width * 0.5, Total_Height)
                    str = ""
                    If Val(Dv_Head.Item(0)("Bill_Type").ToString & "") = 2 Or Val(Dv_Head.Item(0)("Bill_Type").ToString & "") = 5 Or Val(Dv_Head.Item(0)("Bill_Type").ToString & "") = 6 Or Val(Dv_Head.Item(0)("Bill_Type").ToString & "") = 7 Then
                        str = "IGst " & Format(Val(Dv_TaxSum.Item(i)("Bill_Vat_Perc").ToString & ""), "#0.00") & "% :"
                    Else
                        str = "SGST " & Format(Val(Dv_TaxSum.Item(i)("Bill_Vat_Perc").ToString & "") / 2, "#0.00") & "% :"
                    End If

                    e.Graphics.DrawString(str, printFont, Brushes.Black, rect_Val, sf2)
                    printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Bold)
                    If Val(Dv_Head.Item(0)("Bill_Type").ToString & "") = 2 Or Val(Dv_Head.Item(0)("Bill_Type").ToString & "") = 5 Or Val(Dv_Head.Item(0)("Bill_Type").ToString & "") = 6 Or Val(Dv_Head.Item(0)("Bill_Type").ToString & "") = 7 Then
                        e.Graphics.DrawString(Format(Val(Dv_TaxSum.Item(i)("Bill_Vat_Amt").ToString & ""), Format_AmtWithPaise), printFont, Brushes.Black, rect_Lbl1, sf2)
                    Else
                        e.Graphics.DrawString(Format(Val(Dv_TaxSum.Item(i)("bill_sgst_amt").ToString & ""), Format_AmtWithPaise), printFont, Brushes.Black, rect_Lbl1, sf2)
                    End If

                    printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)

                    ' IGST bills skip the CGST half, so each extra rate adds one line instead of
                    ' two.
                    If Val(Dv_Head.Item(0)("Bill_Type").ToString & "") = 2 Or Val(Dv_Head.Item(0)("Bill_Type").ToString & "") = 5 Or Val(Dv_Head.Item(0)("Bill_Type").ToString & "") = 6 Or Val(Dv_Head.Item(0)("Bill_Type").ToString & "") = 7 Then
                        Continue For
                    End If

                    Tot_Summary_row = Tot_Summary_row + 1
                    rect_Lbl = New Rectangle((PrintArea_width * 0.7), rect_Lbl.Top + rect_Lbl.Height, PrintArea_width * 0.3, Total_Height)
                    rect_Val = New Rectangle(rect_Lbl.Left, rect_Lbl.Top, rect_Lbl.Width * 0.5, Total_Height)
                    rect_Lbl1 = New Rectangle(rect_Val.Left + rect_Val.Width, rect_Val.Top, rect_Lbl.Width * 0.5, Total_Height)
                    str = ""
                    str = "CGST " & Format(Val(Dv_TaxSum.Item(i)("Bill_Vat_Perc").ToString & "") / 2, "#0.00") & "% :"
                    e.Graphics.DrawString(str, printFont, Brushes.Black, rect_Val, sf2)
                    printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Bold)
                    e.Graphics.DrawString(Format(Val(Dv_TaxSum.Item(i)("bill_cgst_amt").ToString & ""), Format_AmtWithPaise), printFont, Brushes.Black, rect_Lbl1, sf2)
                    printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)
                Next
            End If

            ' The round-off line always prints, even when it is zero, and is not counted.
            rect_Lbl = New Rectangle((PrintArea_width * 0.7), rect_Lbl.Top + rect_Lbl.Height, PrintArea_width * 0.3, Total_Height)
            rect_Val = New Rectangle(rect_Lbl.Left, rect_Lbl.Top, rect_Lbl.Width * 0.5, Total_Height)
            rect_Lbl1 = New Rectangle(rect_Val.Left + rect_Val.Width, rect_Val.Top, rect_Lbl.Width * 0.5, Total_Height)
            e.Graphics.DrawString("Round Off :", printFont, Brushes.Black, rect_Val, sf2)
            printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Bold)
            e.Graphics.DrawString(Format(total_Round, Format_AmtWithPaise), printFont, Brushes.Black, rect_Lbl1, sf2)
            printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)

            ' The amount in words sits left of the totals, level with the Round Off line, 70% wide
            ' and two rows tall so it can wrap.
            Dim Amount_Words As New Cls_Amount_2_Words
            rect_Words = New Rectangle(x1, rect_Lbl.Top, PrintArea_width * 0.7, Total_Height * 2)
            ' With the tax summary setting on, the words move down to the current position when
            ' that is lower than the Round Off line.
            If Prop_Print_Tax_Summary = 1 Then
                If y1 < rect_Lbl.Top Then
                    y1 = rect_Lbl.Top
                End If
                rect_Words = New Rectangle(x1, y1, PrintArea_width * 0.7, Total_Height * 2)
            End If
            e.Graphics.DrawString(Amount_Words.ConvertNumberToWords(total_Net_Amount, False), printFont, Brushes.Black, rect_Words, sf1)

            ' Net Amount is the last summary line and prints larger. In an IGST bill with no
            ' optional lines it ends 285 units (19 rows) above the pack height.
            rect_Lbl = New Rectangle((PrintArea_width * 0.7), rect_Lbl.Top + rect_Lbl.Height, PrintArea_width * 0.3, Total_Height)
            rect_Val = New Rectangle(rect_Lbl.Left, rect_Lbl.Top, rect_Lbl.Width * 0.5, Total_Height)
            rect_Lbl1 = New Rectangle(rect_Val.Left + rect_Val.Width, rect_Val.Top, rect_Lbl.Width * 0.5, Total_Height)
            e.Graphics.DrawString("Net Amount :", printFont, Brushes.Black, rect_Val, sf2)
            printFont = New System.Drawing.Font(FontName, 10.0, FontStyle.Bold)
            e.Graphics.DrawString(Format(total_Net_Amount, Format_AmtWithPaise), printFont, Brushes.Black, rect_Lbl1, sf2)

            printFont = New System.Drawing.Font(FontName, 8.0, FontStyle.Regular)
            If Prop_Print_Tax_Summary = 0 Then
                ' Measured from PaperSize_Pack_Height, so in landscape the footer follows the margin
                ' bounds. Example: height 1169, Factor 1 and two summary rows give 1169 - 15 * 17 =
                ' 914.
                y1 = PaperSize_Pack_Height - (Total_Height * (19 - Tot_Summary_row))
            Else
                ' With the tax summary on, the footer goes two rows below the current position,
                ' but never higher than where the other branch would place it.
                y1 = y1 + Total_Height * 2
                If y1 < PaperSize_Pack_Height - (Total_Height * (19 - Tot_Summary_row)) Then
                    y1 = PaperSize_Pack_Height - (Total_Height * (19 - Tot_Summary_row))
                End If

            End If
            ' A worked case: a split-tax bill with no optional lines counts 1 row. Net Amount then
            ' ends at pack height minus 270, which is exactly where this line is drawn.
            e.Graphics.DrawLine(Pens.Gray, x1, y1, PrintArea_width, y1)

            y1 = y1 + Total_Height
            rect_Val = New Rectangle(x1, y1, PrintArea_width, Total_Height)
            ' Eight configured message lines follow, one row each, 120 units in all. Empty
            ' messages still take their row.
            msg = Sales_Print_Ini.Message_1
            e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Val, sf1)

            y1 = y1 + Total_Height
            rect_Val = New Rectangle(x1, y1, PrintArea_width, Total_Height)
            msg = Sales_Print_Ini.Message_2
            e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Val, sf1)

            y1 = y1 + Total_Height
            rect_Val = New Rectangle(x1, y1, PrintArea_width, Total_Height)
            msg = Sales_Print_Ini.Message_3
            e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Val, sf1)

            y1 = y1 + Total_Height
            rect_Val = New Rectangle(x1, y1, PrintArea_width, Total_Height)
            msg = Sales_Print_Ini.Message_4
            e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Val, sf1)


            y1 = y1 + Total_Height
            rect_Val = New Rectangle(x1, y1, PrintArea_width, Total_Height)
            msg = Sales_Print_Ini.Message_5
            e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Val, sf1)

            y1 = y1 + Total_Height
            rect_Val = New Rectangle(x1, y1, PrintArea_width, Total_Height)
            msg = Sales_Print_Ini.Message_6
            e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Val, sf1)


            y1 = y1 + Total_Height
            rect_Val = New Rectangle(x1, y1, PrintArea_width, Total_Height)
            msg = Sales_Print_Ini.Message_7
            e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Val, sf1)

            y1 = y1 + Total_Height
            rect_Val = New Rectangle(x1, y1, PrintArea_width, Total_Height)
            msg = Sales_Print_Ini.Message_8
            e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Val, sf1)

            ' Three rows are left blank before the signature line, where the receiver's label is
            ' at the left and the authorised label at the right.
            y1 = y1 + Total_Height * 3
            rect_Val = New Rectangle(x1, y1, PrintArea_width, Total_Height)
            msg = "Receivers Signature"
            e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Val, sf1)

            msg = "Authorised Signature"
            e.Graphics.DrawString(msg, printFont, Brushes.Black, rect_Val, sf2)


            ' The loop runs Bottom_Skip + 1 times. A setting of 2 adds 45 units below the
            ' signature line.
            For k = 0 To Sales_Print_Ini.Bottom_Skip
                y1 = y1 + Total_Height
            Next

            e.Graphics.DrawString("", printFont, Brushes.Black, x1, y1)

            ' The bottom of the used area, one row below the last position, is left in PC_Height.
            PC_Height = y1 + Total_Height

        Catch Ex As Exception
            ' Any exception is reported through ShowErrorMsg and is not rethrown, so the page ends
            ' with whatever was drawn before the failure.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_29", Ex, "", MsgBoxStyle.Critical)
        Finally
        End Try
    End Sub


End Class
