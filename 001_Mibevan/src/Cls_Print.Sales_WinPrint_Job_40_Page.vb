' Draws one page of a GST tax invoice into the PrintPage graphics. It runs on the document that
' Sales_WinPrint_Job_40 builds, which also attaches Save_PrintPage_Sales to EndPrint. Each call
' repaints the border, company header, invoice details, customer and shipping blocks and the
' column grid, reading Dv_Head, Dv_Cust, Dv_Ship_Adress and the other views from their first row.
' It then prints Dv_Dtl rows from the saved cursor down to a footer boundary derived from
' Tot_Lines. More_Page_CurRow and More_Page_Sno carry the position between page calls,
' Sales_Print_Ini supplies the layout, and exceptions inside the main Try go to ShowErrorMsg.
Imports System.Drawing.Printing

Partial Public Class Cls_Print
    ''' <summary>
    ''' PrintPage handler for one page of the A4 GST invoice. Item rows resume at More_Page_CurRow
    ''' and serial numbers at More_Page_Sno. When rows remain, the handler sets HasMorePages and
    ''' exits before the totals. Only the page that prints the last row draws the totals, tax
    ''' summary, terms, signature and QR code.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_40(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' Landscape is read from the PrintDocument that raised the event, so sender must be that
        ' document. This cast and the page-height cast further down run before the Try block, so a
        ' failure in either is not caught by this handler's Catch.
        Dim Is_Landscape As Boolean = CType(sender, PrintDocument).DefaultPageSettings.Landscape

        ' S is the one text buffer for everything drawn. Inside the row loop it also carries the
        ' formatted quantity from where it is built down to the Qty column draw, so no new
        ' assignment to S may be placed between those two points.
        Dim S As String
        ' Z is read only once, when the start of the terms is placed. It is also set to 0 just
        ' before the optional totals rows, so every call counts from zero.
        Dim Z As Integer

        Dim I As Integer
        Dim W As Integer
        Dim Y1 As Integer
        Dim K As Integer
        Dim X As Integer
        Dim N As Integer
        Dim Tot As Integer
        Dim RowIx As Integer
        Dim Intx As Integer

        ' Each Appl_ row value is overwritten for every non-void detail row before use.
        ' Appl_Dbl_Uom_Qty is the exception, but it prints only when Appl_Uom_Str, which is
        ' cleared for each row, is set by the same unit lookup.
        Dim Appl_Qty As Double
        Dim Appl_Free As Double
        Dim Appl_Item_Code As Long
        Dim Appl_Item_Name As String
        Dim Appl_Rate As Double
        Dim Appl_Mrp As Double
        Dim Appl_Basic_Amt As Double
        Dim Appl_Item_Disc_Perc As Double
        Dim Appl_Item_Disc_Amt As Double
        Dim Appl_Net_Amt As Double

        ' These four strings are cleared for each row before the Dv_Serial lookup, so a row
        ' without a serial entry prints none of the extra serial lines.
        Dim Appl_Imei_No As String
        Dim Appl_Battery_No As String
        Dim Appl_Charger_No As String
        Dim Appl_Serial_No As String

        Dim Appl_Vat_Perc As Double
        Dim Appl_Vat_Amt As Double
        Dim Appl_Item_Disc2_Amt As Double
        Dim Appl_Exchange_amt As Double

        Dim Appl_Cess_Per As Double
        Dim Appl_Cess_Amt As Double
        Dim Appl_Cess_Rate As Double
        Dim Appl_Fre_Amt As Double
        Dim Appl_Pack_Amt As Double
        Dim Appl_Uom_Id As Integer
        Dim Appl_Uom_Str As String
        Dim Appl_Dbl_Uom_Qty As Double

        ' Ln_Var_Id holds the variant id that is prefixed to the item name. It is cleared before
        ' each lookup, so one row's variant never carries over to the next.
        Dim Ln_Var_Id As String

        Dim Appl_Item_Gst_Hsn As String
        Dim Appl_Item_Decimal_Qty As Integer
        Dim Appl_Item_Lng As String
        ' Ln_Item_Decimal is local to this call and starts at 0. On a multi-page bill, only the
        ' rows printed on the last page set the decimals of Tot Qty, while the Tot_Qty value
        ' itself comes from the header.
        Dim Ln_Item_Decimal As Integer
        Dim Appl_Note As String

        ' These bill-level totals are read once from Dv_Head(0) before the row loop. They are used
        ' only after it, in the amount in words, the tax summary and the totals block.
        Dim Basic_Amount As Double
        Dim Net_Amount As Double
        Dim Cash_Disc_Perc As Double
        Dim Cash_Disc_amount As Double
        Dim Cash_Disc2_Perc As Double
        Dim Cash_Disc2_amount As Double
        Dim Total_Item_Discount As Double
        Dim Total_Item_Disc2_Amount As Double
        Dim Total_Exchange_Amount As Double
        Dim Appl_Paym_SrvChrg_Amt As Double
        Dim Appl_TCS_Amount As Double
        Dim Appl_Pack_Amount As Double
        Dim Appl_Fre_Amount As Double
        Dim Appl_Cess_Amount As Double
        Dim Appl_AddlCess_Amount As Double
        Dim Total_Vat_Amount As Double
        Dim Appl_RoundOff As Double
        Dim Appl_Redeem_Dis_amt As Double
        Dim Appl_Cash_Tendered As Double
        Dim Appl_Cash_Returned As Double
        Dim Tot_Qty As Double

        ' varLn_Y keeps the tax summary's top edge for its vertical rules. A_1 to A_4 total the
        ' summary's four amount columns and start at 0 when the summary begins.
        Dim varLn_Y As Integer
        Dim A_1 As Double
        Dim A_2 As Double
        Dim A_3 As Double
        Dim A_4 As Double
        ' P_FontBigSize is the totals font size. The Grand Total line uses this size plus 2.
        Dim P_FontBigSize As Integer
        Dim Ln_Tot_Y As Integer

        ' Ln_Dtl_Len counts the footer lines reserved for the terms: 5, plus one for each
        ' non-empty message. Example: no messages keep it at 5, and all ten messages give 15.
        Dim Ln_Dtl_Len As Integer = 0
        ' Bg_Point_Width is the drawing width from the margin origin. Every full-width rule, the
        ' page border and the right-aligned totals use it. In landscape it is scaled by
        ' Pc_Mul_Factor below.
        Dim Bg_Point_Width As Integer = e.MarginBounds.Width
        Dim Ln_X As Integer = 0
        Dim Ln_Y As Integer = 0
        ' Ln_Note_Enter_Adj is the extra height of the current row's note in drawing units. It is
        ' 0 when the row has no note or a one-line note.
        Dim Ln_Note_Enter_Adj As Integer = 0
        ' Ln_Total_Line is the base line height of 15. It is raised to 38 for the column header
        ' and then restored, and the footer boundary and all row spacing are multiples of it.
        Dim Ln_Total_Line As Integer = 15
        Dim Rec_Point2 As System.Drawing.Rectangle
        ' P, P1 and P2 align text near, far and centred horizontally. All three centre text
        ' vertically, so it sits in the middle of each row rectangle.
        Dim P As New StringFormat
        Dim P1 As New StringFormat
        Dim P2 As New StringFormat
        Dim Rec_Point As New Rectangle
        ' The pen starts gray but is switched to solid black before the page border and the black
        ' caption bands use it.
        Dim Bg_Pen_Color As New Pen(Color.Gray, 1)
        Dim Rec_Master_Cap As Rectangle
        Dim Rec_Date_Col As Rectangle
        Dim Rec_Date_Cap As Rectangle
        Dim Rec_Addr_Col As Rectangle
        Dim Rec_Addr_Cap As Rectangle
        Dim Rec_Over_Cap As Rectangle
        Dim Rec_Item_Cap As Rectangle
        Dim Rec_Item_Col As Rectangle
        Dim Rec_ItmCap As Rectangle
        Dim Rec_Serial_Cap As Rectangle
        Dim Rec_Header_Cap As Rectangle
        Dim Rec_Header_Col As Rectangle
        Dim Rec_Detail_Col As Rectangle
        Dim Rec_Detail_Cap As Rectangle
        Dim Rec_Ser_Col As Rectangle
        Dim Rec_Ssp_Col As Rectangle
        Dim Rec_Cess_Col As Rectangle
        Dim Rec_Point1 As System.Drawing.Rectangle
        ' Verdana_N names the font family for the header. It is changed to ARIAL before the item
        ' rows, so the rows, totals, terms and signature all draw in Arial.
        Dim Verdana_N As String = "Verdana"
        Dim Verdana_F As Font
        Dim Verdana_F_Bil As Font
        ' Print_Pagehight is the usable page height measured from the top margin. The footer
        ' boundary, the Continue marker and the start of the terms are all measured up from it.
        Dim Print_Pagehight As Integer

        ' Pc_Mul_Factor stays 1 for a full sheet and becomes 0.5 only for a cut sheet.
        Dim Pc_Mul_Factor As Double = 1
        ' A cut sheet uses half the page height. In landscape the width is halved instead and the
        ' full margin height is kept. Example: margin height 1000 gives 500 in portrait.
        If Prop_Print_A4Cut_Sheet Then Pc_Mul_Factor = 0.5
        Print_Pagehight = CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height * Pc_Mul_Factor

        Print_Pagehight = e.MarginBounds.Height * Pc_Mul_Factor
        If Is_Landscape Then
            Bg_Point_Width = e.MarginBounds.Width * Pc_Mul_Factor
            Print_Pagehight = e.MarginBounds.Height
        End If

        ' The Drv_ values hold the optional font override for the invoice number. They start at
        ' Verdana, 8 points, regular, and change only when an override setting is on.
        Dim Drv_FontName As String = Verdana_N
        Dim Drv_FontSize As Integer = 8
        Dim Drv_FontBold As Boolean = False
        P.Alignment = StringAlignment.Near
        P.LineAlignment = StringAlignment.Center
        P1.Alignment = StringAlignment.Far
        P1.LineAlignment = StringAlignment.Center
        P2.Alignment = StringAlignment.Center
        P2.LineAlignment = StringAlignment.Center

        ' Everything from here on is inside one Try, so an exception at any step abandons the rest
        ' of the page.
        Try

            '1)Set Height
            Ln_Dtl_Len = 5

            ' Trim is applied here and in the terms section alike, so a message of only spaces
            ' neither reserves a footer line nor prints. Example: messages 1 and 4 set give
            ' Ln_Dtl_Len 7.
            If Sales_Print_Ini.Message_1.Trim <> "" Then Ln_Dtl_Len = Ln_Dtl_Len + 1
            If Sales_Print_Ini.Message_2.Trim <> "" Then Ln_Dtl_Len = Ln_Dtl_Len + 1
            If Sales_Print_Ini.Message_3.Trim <> "" Then Ln_Dtl_Len = Ln_Dtl_Len + 1
            If Sales_Print_Ini.Message_4.Trim <> "" Then Ln_Dtl_Len = Ln_Dtl_Len + 1
            If Sales_Print_Ini.Message_5.Trim <> "" Then Ln_Dtl_Len = Ln_Dtl_Len + 1
            If Sales_Print_Ini.Message_6.Trim <> "" Then Ln_Dtl_Len = Ln_Dtl_Len + 1
            If Sales_Print_Ini.Message_7.Trim <> "" Then Ln_Dtl_Len = Ln_Dtl_Len + 1
            If Sales_Print_Ini.Message_8.Trim <> "" Then Ln_Dtl_Len = Ln_Dtl_Len + 1
            If Sales_Print_Ini.Message_9.Trim <> "" Then Ln_Dtl_Len = Ln_Dtl_Len + 1
            If Sales_Print_Ini.Message_10.Trim <> "" Then Ln_Dtl_Len = Ln_Dtl_Len + 1

            ' Called before any other drawing, so whatever it paints lies beneath the border and
            ' the text.
            Fill_Printpage_White(sender, e)
            ' The border begins 3 units above the company name's configured top. Example:
            ' CompName_Top 20 puts the border's top at 17.
            Ln_Y = Sales_Print_Ini.CompName_Top - 3
            ' The border's width is Bg_Point_Width, so its right side runs where the item columns
            ' end, and its height is the page height plus 2 from that top.
            Rec_Point = New Rectangle(Ln_X, Ln_Y, Bg_Point_Width, Print_Pagehight + 2)
            Bg_Pen_Color.DashStyle = Drawing2D.DashStyle.Solid
            Bg_Pen_Color.Color = Color.Black
            e.Graphics.DrawRectangle(Bg_Pen_Color, Rec_Point)

            'Comp Logo Print
            If Sales_Print_Ini.Image <> String.Empty Then
                ' Image.FromFile throws when the path does not load. The outer Catch then drops
                ' the whole page, not just the logo.
                Dim ImageX As Image = Image.FromFile(Sales_Print_Ini.Image)
                ' A zero logo width stretches to the right edge from Image_Left, and a zero height
                ' defaults to 50.
                Rec_Point = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, Bg_Point_Width - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                ' The logo is drawn after the border, so it lies on top of the border wherever the
                ' two overlap.
                e.Graphics.DrawImage(ImageX, Rec_Point)
                ImageX.Dispose()
            End If

            S = ""
            S = Prop_CompName
            ' -999 hides the company name while its rectangle is still built. The phone line below
            ' is drawn in that same rectangle.
            If Sales_Print_Ini.CompName_Top = -999 Then S = ""
            ' The font is built bold first and rebuilt regular only when the bold setting is 0.
            ' Any other value keeps it bold.
            Verdana_F = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then Verdana_F = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' The default width is written back into Sales_Print_Ini, so it stays set for later
            ' pages and later calls.
            If Sales_Print_Ini.CompName_Width = 0 Then Sales_Print_Ini.CompName_Width = Bg_Point_Width - Sales_Print_Ini.CompName_Left

            ' The rectangle uses the configured left, top, width and height. The width was filled
            ' in just above when it was 0.
            Rec_Point = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)

            ' Only the first letter of the alignment setting counts: L is near, R is far, anything
            ' else is centred.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P1)
            Else
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P2)
            End If

            ' The phone text ends with one space, which keeps a gap between the number and the
            ' rectangle's right edge. An empty phone number prints nothing.
            S = "Ph:" & Prop_CompPhone.Trim & Space(1)
            If Prop_CompPhone.Trim = "" Then S = ""
            ' The phone number shares the company name rectangle, right aligned, so it sits at the
            ' end of the name line.
            e.Graphics.DrawString(S, New Font(Verdana_N, 8, FontStyle.Regular), Brushes.Black, Rec_Point, P1)

            Verdana_F = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then Verdana_F = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            S = Prop_CompAddr
            If Sales_Print_Ini.CompAddr1_Width = 0 Then Sales_Print_Ini.CompAddr1_Width = Bg_Point_Width - Sales_Print_Ini.CompAddr1_Left
            Rec_Point = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, Sales_Print_Ini.CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)

            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P1)
            Else
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P2)
            End If


            Verdana_F = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then Verdana_F = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            ' Place, city and pin are trimmed and joined with single spaces. An empty part still
            ' leaves its separating space.
            S = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            If Sales_Print_Ini.CompAddr2_Width = 0 Then Sales_Print_Ini.CompAddr2_Width = Bg_Point_Width - Sales_Print_Ini.CompAddr2_Left
            Rec_Point = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, Sales_Print_Ini.CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)

            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P1)
            Else
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P2)
            End If

            'Email
            If Prop_CompEmail.Trim <> "" Then
                S = Prop_CompEmail.Trim
                Rec_Point = New Rectangle(Ln_X, Rec_Point.Top + Rec_Point.Height, Bg_Point_Width, Rec_Point.Height)
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P2)
            End If

            Ln_X = 0
            Ln_Y = Rec_Point.Y
            'Vat And Tin print
            Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
            ' The GSTIN row keeps its space even when it is blanked by a missing number or by
            ' Prop_Print_Vat_Details being off.
            S = "GSTIN : " & Prop_CompTin.Trim
            If Prop_CompTin.Trim = "" Then S = ""
            If Not Prop_Print_Vat_Details Then S = ""
            Ln_Y = Ln_Y + Ln_Total_Line
            Rec_Point = New Rectangle(Ln_X, Ln_Y, Bg_Point_Width, Ln_Total_Line)
            e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P2)

            S = "☐ Triplicate for Supplier"
            ' The three copy boxes sit in the right 30% and stack upward from the GSTIN row.
            ' Original is two rows above, Duplicate one row above, Triplicate on the GSTIN row.
            Rec_Point = New Rectangle(CInt(Bg_Point_Width - (Bg_Point_Width * 0.3)), Ln_Y, Bg_Point_Width * 0.3, Ln_Total_Line)
            ' Copy labels are near-aligned in a box 30% of the width. Example: width 650 gives a
            ' box starting at 455, 195 units wide.
            e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)

            S = "☐ Duplicate for Supplier by Transporter"
            ' Each earlier copy label moves up by one row height. Example: a GSTIN row at 90 puts
            ' Duplicate at 75 and Original at 60.
            Rec_Point = New Rectangle(Rec_Point.Left, Rec_Point.Top - Rec_Point.Height, Rec_Point.Width, Rec_Point.Height)
            e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)

            S = "☐ Original for Receipient"
            Rec_Point = New Rectangle(Rec_Point.Left, Rec_Point.Top - Rec_Point.Height, Rec_Point.Width, Rec_Point.Height)
            e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)

            ' The rule sits on the bottom edge of the GSTIN row, under the Triplicate label.
            e.Graphics.DrawLine(Pens.Black, Ln_X, Ln_Y + Ln_Total_Line, Bg_Point_Width, Ln_Y + Ln_Total_Line)

            ' CInt rounds the half unit to even, so this step adds 22 or 23 units depending on
            ' whether Ln_Y is even or odd. Example: 100 becomes 122 and 101 becomes 124.
            Ln_Y = CInt(Ln_Y + (Ln_Total_Line * 1.5))

            S = "Tax Invoice"
            ' "(Duplicate)" appears only when the bill is a duplicate and the A4 duplicate setting
            ' is 1.
            If Prop_Duplicate And Val(Prop_Print_A4_Duplicate) = 1 Then S = S & " (Duplicate)"
            Rec_Point = New Rectangle(Ln_X, Ln_Y, Bg_Point_Width, Ln_Total_Line)
            ' The title uses a 10-point bold font, centred across the full width.
            e.Graphics.DrawString(S, New Font(Verdana_N, 10, FontStyle.Bold), Brushes.Black, Rec_Point, P2)
            Ln_Y = CInt(Ln_Y + (Ln_Total_Line * 1.5))

            ' A gray rule closes the title area, and the invoice detail rows start 3 units under
            ' it.
            e.Graphics.DrawLine(Pens.Gray, Ln_X, Ln_Y, Bg_Point_Width, Ln_Y)
            Ln_Y = Ln_Y + 3

            ' The left half holds Date, Invoice No and Place of Supply. Captions take 40% of that
            ' half and values 45%. Example: width 650 gives a half of 325, captions 130 wide and
            ' values 146 wide.
            Rec_Master_Cap = New Rectangle(Ln_X, Ln_Y, CInt(Bg_Point_Width * 0.5), Ln_Total_Line)
            Rec_Date_Cap = New Rectangle(Rec_Master_Cap.Left, Rec_Master_Cap.Top, CInt(Rec_Master_Cap.Width * 0.4), Rec_Master_Cap.Height)
            ' In landscape on a cut sheet, the caption share rises to 60% of the half, and the
            ' value share set below rises to 55%.
            If Is_Landscape And Prop_Print_A4Cut_Sheet Then Rec_Date_Cap = New Rectangle(Rec_Master_Cap.Left, Rec_Master_Cap.Top, CInt(Rec_Master_Cap.Width * 0.6), Rec_Master_Cap.Height)
            S = "Date"
            Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
            e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Date_Cap, P)

            Rec_Date_Col = New Rectangle(Rec_Date_Cap.Left + Rec_Date_Cap.Width, Rec_Date_Cap.Top, CInt(Rec_Master_Cap.Width * 0.45), Rec_Date_Cap.Height)
            If Is_Landscape And Prop_Print_A4Cut_Sheet Then Rec_Date_Col = New Rectangle(Rec_Date_Cap.Left + Rec_Date_Cap.Width, Rec_Date_Cap.Top, CInt(Rec_Master_Cap.Width * 0.55), Rec_Date_Cap.Height)
            ' The bill date comes from the first header row, formatted as day/month/year.
            S = Format(Dv_Head(0)("Bill_Date"), "dd/MM/yyyy")
            Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
            e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Date_Col, P)

            ' Each following caption and value rectangle moves down by one row height and keeps
            ' the same left edges.
            Rec_Date_Cap = New Rectangle(Rec_Date_Cap.Left, Rec_Date_Cap.Top + Rec_Date_Cap.Height, Rec_Date_Cap.Width, Rec_Date_Cap.Height)
            S = "Invoice No"
            Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
            e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Date_Cap, P)

            Rec_Date_Col = New Rectangle(Rec_Date_Col.Left, Rec_Date_Col.Top + Rec_Date_Col.Height, Rec_Date_Col.Width, Rec_Date_Col.Height)
            ' Default invoice number is counter code, "/", prefix and reference number, with no
            ' separator between the last two.
            S = Trim(Dv_Head(0)("Ctr_Code").ToString) & "/" & Trim(Dv_Head(0)("Bill_Prefix").ToString) & Dv_Head(0)("Bill_Ref_No").ToString
            Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)

            With Sales_Print_Ini
                ' With neither override on, the invoice number draws with the bold 8-point font
                ' built just above.
                Verdana_F_Bil = Verdana_F
                ' The override applies only when the Print entry of this setting reads as 1.
                If Val(.Print_Head_BillNo(.Print)) = 1 Then
                    Drv_FontName = .Print_Head_BillNo(.FontName) : If Drv_FontName = String.Empty Then Drv_FontName = Verdana_N
                    ' Val of a blank or non-numeric size gives 0, so size 8 applies. An empty font
                    ' name falls back to Verdana.
                    Drv_FontSize = Val(.Print_Head_BillNo(.FontSize)) : If Drv_FontSize <= 0 Then Drv_FontSize = 8
                    ' Any non-zero bold value counts as bold. A non-numeric entry reads as 0 and
                    ' gives regular.
                    Drv_FontBold = Not (Val(.Print_Head_BillNo(.FontBold)) = 0)
                    Dim Drv_Style As FontStyle = FontStyle.Regular
                    If Drv_FontBold Then Drv_Style = FontStyle.Bold
                    Verdana_F_Bil = New Font(Drv_FontName, Drv_FontSize, Drv_Style)
                End If

                ' Applied after the bill-number block, so its text and font take precedence when
                ' both settings are on. This form leaves out the prefix.
                If Val(.Print_Head_CtrBillNo(.Print)) = 1 Then
                    S = Trim(Dv_Head(0)("Ctr_Code").ToString) & "/" & Trim(Dv_Head(0)("Bill_Ref_No").ToString)

                    Drv_FontName = .Print_Head_CtrBillNo(.FontName) : If Drv_FontName = String.Empty Then Drv_FontName = Verdana_N
                    Drv_FontSize = Val(.Print_Head_CtrBillNo(.FontSize)) : If Drv_FontSize <= 0 Then Drv_FontSize = 8
                    Drv_FontBold = Not (Val(.Print_Head_CtrBillNo(.FontBold)) = 0)
                    Dim Drv_Style As FontStyle = FontStyle.Regular
                    If Drv_FontBold Then Drv_Style = FontStyle.Bold
                    Verdana_F_Bil = New Font(Drv_FontName, Drv_FontSize, Drv_Style)
                End If
            End With

            Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
            ' Only the invoice number uses Verdana_F_Bil. The rest of the header keeps Verdana_F.
            e.Graphics.DrawString(S, Verdana_F_Bil, Brushes.Black, Rec_Date_Col, P)

            Rec_Date_Cap = New Rectangle(Rec_Date_Cap.Left, Rec_Date_Cap.Top + Rec_Date_Cap.Height, Rec_Date_Cap.Width, Rec_Date_Cap.Height)
            S = "Place of Supply"
            Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
            e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Date_Cap, P)

            Rec_Date_Col = New Rectangle(Rec_Date_Col.Left, Rec_Date_Col.Top + Rec_Date_Col.Height, Rec_Date_Col.Width, Rec_Date_Col.Height)
            S = ""
            ' The state code converts implicitly to Integer, so a non-numeric code throws and the
            ' outer Catch reports it. Dv_State is then indexed by position, so the row at index N
            ' must be the state whose code is N.
            Tot = Dv_Cust(0)("Cust_State_Code").ToString
            ' A negative code leaves the value blank. A code at or beyond Dv_State's row count
            ' makes the indexer throw.
            If Tot >= 0 Then
                S = Dv_State(Tot)("State_Name").ToString & "(" & Dv_Cust(0)("Cust_State_Code").ToString & ")"
            End If
            Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
            e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Date_Col, P)

            ' Ln_Y follows the three left-hand rows. The right-hand side has at most three rows
            ' (DC, Vehicle, KM), so it ends at the same height.
            Ln_Y = Rec_Date_Cap.Top + Rec_Date_Cap.Height
            ' The right half starts where the left half ends and takes the remaining width, so the
            ' two halves add up to Bg_Point_Width. Example: width 651 gives a left half of 326 and
            ' a right half of 325.
            Rec_Master_Cap = New Rectangle(Rec_Master_Cap.Left + Rec_Master_Cap.Width, Rec_Master_Cap.Top, Bg_Point_Width - Rec_Master_Cap.Width, Rec_Master_Cap.Height)
            ' Right-hand captions take 40% of that half and values 60%. A landscape cut sheet uses
            ' 45% and 55%.
            Rec_Date_Cap = New Rectangle(Rec_Master_Cap.Left, Rec_Master_Cap.Top, CInt(Rec_Master_Cap.Width * 0.4), Rec_Master_Cap.Height)
            If Is_Landscape And Prop_Print_A4Cut_Sheet Then Rec_Date_Cap = New Rectangle(Rec_Master_Cap.Left, Rec_Master_Cap.Top, CInt(Rec_Master_Cap.Width * 0.45), Rec_Master_Cap.Height)
            S = "DC Number"
            Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
            e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Date_Cap, P)

            Rec_Date_Col = New Rectangle(Rec_Date_Cap.Left + Rec_Date_Cap.Width, Rec_Date_Cap.Top, CInt(Rec_Master_Cap.Width * 0.6), Rec_Date_Cap.Height)
            If Is_Landscape And Prop_Print_A4Cut_Sheet Then Rec_Date_Col = New Rectangle(Rec_Date_Cap.Left + Rec_Date_Cap.Width, Rec_Date_Cap.Top, CInt(Rec_Master_Cap.Width * 0.55), Rec_Date_Cap.Height)
            S = ""
            ' The DC value is the first Dv_Note row's Bill_Note. An empty view or an empty note
            ' prints nothing.
            If Dv_Note.Count > 0 Then
                If Dv_Note(0)("Bill_Note").ToString <> String.Empty Then
                    S = Dv_Note(0)("Bill_Note").ToString
                End If
            End If
            Verdana_F = New Font(Verdana_N, 7, FontStyle.Regular)
            ' Values on this side draw in a 10-point bold font passed inline, larger than the
            ' 8-point captions.
            e.Graphics.DrawString(S, New Font(Verdana_N, 10, FontStyle.Bold), Brushes.Black, Rec_Date_Col, P)

            ' Only the tyres-and-wheels business type adds the Vehicle No and Used KM rows beside
            ' Invoice No and Place of Supply.
            If Installed_Business_Type = Relax_Business_Type.Tyres_Wheels Then
                Rec_Date_Cap = New Rectangle(Rec_Date_Cap.Left, Rec_Date_Cap.Top + Rec_Date_Cap.Height, Rec_Date_Cap.Width, Rec_Date_Cap.Height)
                S = "Vehicle No"
                Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Date_Cap, P)

                ' Vehicle No and Used KM both read the first Dv_Vehicle row. Each prints blank
                ' when the view is empty or its field is empty.
                Rec_Date_Col = New Rectangle(Rec_Date_Col.Left, Rec_Date_Col.Top + Rec_Date_Col.Height, Rec_Date_Col.Width, Rec_Date_Col.Height)
                S = ""
                If Dv_Vehicle.Count > 0 Then
                    If Dv_Vehicle(0)("Bill_VechNo").ToString <> String.Empty Then
                        S = Dv_Vehicle(0)("Bill_VechNo").ToString
                    End If
                End If
                Verdana_F = New Font(Verdana_N, 7, FontStyle.Regular)
                e.Graphics.DrawString(S, New Font(Verdana_N, 10, FontStyle.Bold), Brushes.Black, Rec_Date_Col, P)

                Rec_Date_Cap = New Rectangle(Rec_Date_Cap.Left, Rec_Date_Cap.Top + Rec_Date_Cap.Height, Rec_Date_Cap.Width, Rec_Date_Cap.Height)
                S = "Used KM"
                Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Date_Cap, P)

                Rec_Date_Col = New Rectangle(Rec_Date_Col.Left, Rec_Date_Col.Top + Rec_Date_Col.Height, Rec_Date_Col.Width, Rec_Date_Col.Height)
                S = ""
                If Dv_Vehicle.Count > 0 Then
                    If Dv_Vehicle(0)("Bill_Km").ToString <> String.Empty Then
                        S = Dv_Vehicle(0)("Bill_Km").ToString
                    End If
                End If
                Verdana_F = New Font(Verdana_N, 7, FontStyle.Regular)
                e.Graphics.DrawString(S, New Font(Verdana_N, 10, FontStyle.Bold), Brushes.Black, Rec_Date_Col, P)
            End If

            'Cust 
            Ln_Y = Ln_Y + 3
            Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
            ' The customer caption band spans the left half and is one line tall. It starts at the
            ' end of the invoice detail rows plus 3.
            Rec_Point1 = New Rectangle(Ln_X, Ln_Y, CInt(Bg_Point_Width * 0.5), Ln_Total_Line)
            Bg_Pen_Color.DashStyle = Drawing2D.DashStyle.Solid
            Bg_Pen_Color.Color = Color.Black
            ' The pen is solid black, so its brush fills the band black for the white caption.
            e.Graphics.FillRectangle(Bg_Pen_Color.Brush, Rec_Point1)
            S = "Customer Details"
            e.Graphics.DrawString(S, Verdana_F, Brushes.White, Rec_Point1, P)
            ' The first customer row starts 3 units under the band, 18 units below the band's top.
            Ln_Y = (Ln_Y + (Ln_Total_Line + 3))

            Rec_Addr_Cap = New Rectangle(Ln_X, Ln_Y, CInt(Bg_Point_Width * 0.5), Ln_Total_Line)
            ' Customer captions take 20% of the half and values the other 80%. Example: a half of
            ' 325 gives 65 and 260.
            Rec_Point = New Rectangle(Rec_Addr_Cap.Left, Rec_Addr_Cap.Top, CInt(Rec_Addr_Cap.Width * 0.2), Rec_Addr_Cap.Height)

            S = "Name"
            Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
            e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)
            ' Captions always print but values only when a customer row exists. The second
            ' address, GSTIN and Mobile rows are added only for a customer, so the block is
            ' shorter without one.
            If Dv_Cust.Count > 0 Then
                ' The value rectangle is first placed beside the Name caption. Every later value
                ' row steps down from it by one row height.
                Rec_Addr_Col = New Rectangle(Rec_Point.Left + Rec_Point.Width, Rec_Point.Top, CInt(Rec_Addr_Cap.Width * 0.8), Rec_Point.Height)
                S = Dv_Cust(0)("Cust_Name").ToString
                Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Addr_Col, P)
            End If

            ' Caption rows step down by one caption height whether or not a customer row exists.
            Rec_Point = New Rectangle(Rec_Point.Left, Rec_Point.Top + Rec_Point.Height, Rec_Point.Width, Rec_Point.Height)
            S = "Address"
            Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
            e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)
            If Dv_Cust.Count > 0 Then
                Rec_Addr_Col = New Rectangle(Rec_Addr_Col.Left, Rec_Addr_Col.Top + Rec_Addr_Col.Height, Rec_Addr_Col.Width, Rec_Addr_Col.Height)
                S = Dv_Cust(0)("Cust_Address_1").ToString
                Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Addr_Col, P)
            End If

            If Dv_Cust.Count > 0 Then
                Rec_Point = New Rectangle(Rec_Point.Left, Rec_Point.Top + Rec_Point.Height, Rec_Point.Width, Rec_Point.Height)
                S = ""
                Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
                ' An empty caption is drawn for the second address row. Its rectangle still steps
                ' down, so the captions below stay level with their values.
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)
                Rec_Addr_Col = New Rectangle(Rec_Addr_Col.Left, Rec_Addr_Col.Top + Rec_Addr_Col.Height, Rec_Addr_Col.Width, Rec_Addr_Col.Height)
                S = Dv_Cust(0)("Cust_Address_2").ToString
                Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Addr_Col, P)
            End If

            Rec_Point = New Rectangle(Rec_Point.Left, Rec_Point.Top + Rec_Point.Height, Rec_Point.Width, Rec_Point.Height)
            S = "Place"
            Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
            e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)
            If Dv_Cust.Count > 0 Then
                Rec_Addr_Col = New Rectangle(Rec_Addr_Col.Left, Rec_Addr_Col.Top + Rec_Addr_Col.Height, Rec_Addr_Col.Width, Rec_Addr_Col.Height)
                S = Dv_Cust(0)("Cust_Place").ToString
                Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Addr_Col, P)
            End If

            Rec_Point = New Rectangle(Rec_Point.Left, Rec_Point.Top + Rec_Point.Height, Rec_Point.Width, Rec_Point.Height)
            S = "City"
            Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
            e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)
            If Dv_Cust.Count > 0 Then
                Rec_Addr_Col = New Rectangle(Rec_Addr_Col.Left, Rec_Addr_Col.Top + Rec_Addr_Col.Height, Rec_Addr_Col.Width, Rec_Addr_Col.Height)
                S = Dv_Cust(0)("Cust_City").ToString
                ' The pin code is added after a comma only when it is not empty. Example: an empty
                ' pin prints the city alone.
                If Dv_Cust(0)("Cust_PinCode").ToString <> String.Empty Then S = S & ", " & Dv_Cust(0)("Cust_PinCode").ToString
                Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Addr_Col, P)
            End If

            If Dv_Cust.Count > 0 Then
                Rec_Point = New Rectangle(Rec_Point.Left, Rec_Point.Top + Rec_Point.Height, Rec_Point.Width, Rec_Point.Height)
                S = "GSTIN"
                Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)

                Rec_Addr_Col = New Rectangle(Rec_Addr_Col.Left, Rec_Addr_Col.Top + Rec_Addr_Col.Height, Rec_Addr_Col.Width, Rec_Addr_Col.Height)
                S = Dv_Cust(0)("Cust_Gst_Number").ToString
                Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Addr_Col, P)
            End If

            If Dv_Cust.Count > 0 Then
                Rec_Point = New Rectangle(Rec_Point.Left, Rec_Point.Top + Rec_Point.Height, Rec_Point.Width, Rec_Point.Height)
                S = "Mobile"
                Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)

                Rec_Addr_Col = New Rectangle(Rec_Addr_Col.Left, Rec_Addr_Col.Top + Rec_Addr_Col.Height, Rec_Addr_Col.Width, Rec_Addr_Col.Height)
                S = Dv_Cust(0)("Cust_Mobile").ToString
                Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Addr_Col, P)
            End If

            ' The IRN row appears only for bills with an e-invoice row, directly under the last
            ' customer row.
            If Dv_EInvoice.Count > 0 Then
                ' The IRN row starts at the left page edge, and its value runs to the right margin
                ' across both halves.
                Rec_Point = New Rectangle(Rec_Point1.Left, Rec_Point.Top + Rec_Point.Height, Rec_Point.Width, Rec_Point.Height)
                S = "IRN : "
                Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)

                ' The IRN value starts after the 20% caption width and runs to the right margin
                ' across both halves.
                Rec_Addr_Col = New Rectangle(Rec_Point.Left + Rec_Point.Width, Rec_Addr_Col.Top + Rec_Addr_Col.Height, Bg_Point_Width - Rec_Point.Width, Rec_Addr_Col.Height)
                S = Dv_EInvoice(0)("IRN").ToString
                Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Addr_Col, P)
            End If


            ''Cust Shipping Address
            Ln_Y = Rec_Point.Top + Rec_Point.Height + 3
            ' The shipping band is on the same line as the customer band, in the right half. Ln_Y,
            ' set just above from the last customer row, is not moved by the shipping rows, so the
            ' item table's position depends on the customer column alone.
            Rec_Point1 = New Rectangle(Rec_Point1.Left + Rec_Point1.Width, Rec_Point1.Top, Bg_Point_Width - Rec_Point1.Width, Rec_Point1.Height)
            Bg_Pen_Color.DashStyle = Drawing2D.DashStyle.Solid
            Bg_Pen_Color.Color = Color.Black
            e.Graphics.FillRectangle(Bg_Pen_Color.Brush, Rec_Point1)
            S = "Shipping Details"
            Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
            e.Graphics.DrawString(S, Verdana_F, Brushes.White, Rec_Point1, P)

            ' Shipping rows start at the same top as the customer rows, in the right half with the
            ' same 20/80 split.
            Rec_Addr_Cap = New Rectangle(Rec_Addr_Cap.Left + Rec_Addr_Cap.Width, Rec_Addr_Cap.Top, Bg_Point_Width - Rec_Addr_Cap.Width, Rec_Addr_Cap.Height)
            Rec_Point = New Rectangle(Rec_Addr_Cap.Left, Rec_Addr_Cap.Top, CInt(Rec_Addr_Cap.Width * 0.2), Rec_Addr_Cap.Height)
            ' With a shipping address, the block shows its name, address lines, place, city and
            ' mobile. Without one, it repeats the customer's name, address lines, place and city,
            ' with no GSTIN or mobile.
            If Dv_Ship_Adress.Count > 0 Then
                S = "Name"
                Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)
                Rec_Addr_Col = New Rectangle(Rec_Point.Left + Rec_Point.Width, Rec_Point.Top, CInt(Rec_Addr_Cap.Width * 0.8), Rec_Point.Height)
                If Dv_Ship_Adress.Count > 0 Then
                    S = Dv_Ship_Adress(0)("CustShip_Name").ToString
                    Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                    e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Addr_Col, P)
                End If
                Rec_Point = New Rectangle(Rec_Point.Left, Rec_Point.Top + Rec_Point.Height, Rec_Point.Width, Rec_Point.Height)
                S = "Address"
                Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)
                ' When ChkOffline() returns True, the shipping block stops after the Name row and
                ' the Address caption.
                If ChkOffline() = False Then
                    If Dv_Ship_Adress.Count > 0 Then
                        Rec_Addr_Col = New Rectangle(Rec_Addr_Col.Left, Rec_Addr_Col.Top + Rec_Addr_Col.Height, Rec_Addr_Col.Width, Rec_Addr_Col.Height)
                        S = Dv_Ship_Adress(0)("CustShip_Address_1").ToString
                        Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                        e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Addr_Col, P)
                    End If

                    If Dv_Ship_Adress.Count > 0 Then
                        Rec_Point = New Rectangle(Rec_Point.Left, Rec_Point.Top + Rec_Point.Height, Rec_Point.Width, Rec_Point.Height)
                        S = ""
                        Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
                        e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)
                        Rec_Addr_Col = New Rectangle(Rec_Addr_Col.Left, Rec_Addr_Col.Top + Rec_Addr_Col.Height, Rec_Addr_Col.Width, Rec_Addr_Col.Height)
                        S = Dv_Ship_Adress(0)("CustShip_Address_2").ToString
                        Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                        e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Addr_Col, P)
                    End If
                    Rec_Point = New Rectangle(Rec_Point.Left, Rec_Point.Top + Rec_Point.Height, Rec_Point.Width, Rec_Point.Height)
                    S = "Place"
                    Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
                    e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)

                    If Dv_Ship_Adress.Count > 0 Then
                        Rec_Addr_Col = New Rectangle(Rec_Addr_Col.Left, Rec_Addr_Col.Top + Rec_Addr_Col.Height, Rec_Addr_Col.Width, Rec_Addr_Col.Height)
                        S = Dv_Ship_Adress(0)("CustShip_Place").ToString
                        Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                        e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Addr_Col, P)
                    End If

                    Rec_Point = New Rectangle(Rec_Point.Left, Rec_Point.Top + Rec_Point.Height, Rec_Point.Width, Rec_Point.Height)
                    S = "City"
                    Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
                    e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)

                    If Dv_Ship_Adress.Count > 0 Then
                        Rec_Addr_Col = New Rectangle(Rec_Addr_Col.Left, Rec_Addr_Col.Top + Rec_Addr_Col.Height, Rec_Addr_Col.Width, Rec_Addr_Col.Height)
                        S = Dv_Ship_Adress(0)("CustShip_City").ToString
                        If Dv_Ship_Adress(0)("CustShip_PinCode").ToString <> String.Empty Then S = S & ", " & Dv_Ship_Adress(0)("CustShip_PinCode").ToString
                        Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                        e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Addr_Col, P)
                    End If
                    Rec_Point = New Rectangle(Rec_Point.Left, Rec_Point.Top + Rec_Point.Height, Rec_Point.Width, Rec_Point.Height)
                    S = "Mobile"
                    Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
                    e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)

                    If Dv_Ship_Adress.Count > 0 Then
                        Rec_Addr_Col = New Rectangle(Rec_Addr_Col.Left, Rec_Addr_Col.Top + Rec_Addr_Col.Height, Rec_Addr_Col.Width, Rec_Addr_Col.Height)
                        S = Dv_Ship_Adress(0)("Custship_Mobile").ToString
                        Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                        e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Addr_Col, P)
                    End If
                End If
            Else
                ' Captions in this branch always print. The customer values need a customer row,
                ' as on the left.
                S = "Name"
                Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)
                If Dv_Cust.Count > 0 Then
                    Rec_Addr_Col = New Rectangle(Rec_Point.Left + Rec_Point.Width, Rec_Point.Top, CInt(Rec_Addr_Cap.Width * 0.8), Rec_Point.Height)
                    S = Dv_Cust(0)("Cust_Name").ToString
                    Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                    e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Addr_Col, P)
                End If

                Rec_Point = New Rectangle(Rec_Point.Left, Rec_Point.Top + Rec_Point.Height, Rec_Point.Width, Rec_Point.Height)
                S = "Address"
                Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)
                If Dv_Cust.Count > 0 Then
                    Rec_Addr_Col = New Rectangle(Rec_Addr_Col.Left, Rec_Addr_Col.Top + Rec_Addr_Col.Height, Rec_Addr_Col.Width, Rec_Addr_Col.Height)
                    S = Dv_Cust(0)("Cust_Address_1").ToString
                    Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                    e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Addr_Col, P)
                End If

                If Dv_Cust.Count > 0 Then
                    Rec_Point = New Rectangle(Rec_Point.Left, Rec_Point.Top + Rec_Point.Height, Rec_Point.Width, Rec_Point.Height)
                    S = ""
                    Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
                    e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)
                    Rec_Addr_Col = New Rectangle(Rec_Addr_Col.Left, Rec_Addr_Col.Top + Rec_Addr_Col.Height, Rec_Addr_Col.Width, Rec_Addr_Col.Height)
                    S = Dv_Cust(0)("Cust_Address_2").ToString
                    Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                    e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Addr_Col, P)
                End If

                Rec_Point = New Rectangle(Rec_Point.Left, Rec_Point.Top + Rec_Point.Height, Rec_Point.Width, Rec_Point.Height)
                S = "Place"
                Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)
                If Dv_Cust.Count > 0 Then
                    Rec_Addr_Col = New Rectangle(Rec_Addr_Col.Left, Rec_Addr_Col.Top + Rec_Addr_Col.Height, Rec_Addr_Col.Width, Rec_Addr_Col.Height)
                    S = Dv_Cust(0)("Cust_Place").ToString
                    Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                    e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Addr_Col, P)
                End If

                Rec_Point = New Rectangle(Rec_Point.Left, Rec_Point.Top + Rec_Point.Height, Rec_Point.Width, Rec_Point.Height)
                S = "City"
                Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)
                If Dv_Cust.Count > 0 Then
                    Rec_Addr_Col = New Rectangle(Rec_Addr_Col.Left, Rec_Addr_Col.Top + Rec_Addr_Col.Height, Rec_Addr_Col.Width, Rec_Addr_Col.Height)
                    S = Dv_Cust(0)("Cust_City").ToString
                    If Dv_Cust(0)("Cust_PinCode").ToString <> String.Empty Then S = S & ", " & Dv_Cust(0)("Cust_PinCode").ToString
                    Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                    e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Addr_Col, P)
                End If
            End If

            'Master Data

            Dim newWidth As Double = 0.0
            Dim newItmWidth As Double = 0.0
            Dim newmrpWidth As Double = 0.0
            Dim newdisWidth As Double = 0.0
            Dim newtaxWidth As Integer = 0
            Dim newDetWidth As Double = 0.0
            Dim newDet1Width As Double = 0.0
            Dim newDet2Width As Double = 0.0
            Dim Det_BLa As Integer = 0
            Dim Det_Qty As Integer = 0
            Dim Det_Rat As Integer = 0
            Dim Det_Val As Double = 0.0
            Dim Tot_Lines As Integer
            Dim Print_BasicAmount As Boolean

            ' Fixed column widths in drawing units: Sno 30 and HSN 55, with Qty 70 when GST split
            ' is off and 50 when it is on.
            newWidth = 30
            If Sales_Print_Ini.Print_Gst_Split = 0 Then
                newDet1Width = 55
                newDet2Width = 70
            Else
                newDet1Width = 55
                newDet2Width = 50
            End If

            ' The MRP column gets 50 units only when the MRP config value is 1. Otherwise it takes
            ' no width.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                newmrpWidth = 50 'print_MRP_In_Bill
            End If

            ' A bill with cess narrows the discount, taxable value and rate columns to make room
            ' for the 40-unit cess column.
            If Val(Dv_Head(0)("Bill_cess_Amt")) > 0 Then
                newDetWidth = 50 'Amt
                newdisWidth = 35
                Det_BLa = 55
                Det_Qty = 40
                Det_Rat = 40
                newtaxWidth = 40 'Cess
                Det_Val = 60
            Else
                ' Without cess the discount and rate columns are wider and newtaxWidth stays 0, so
                ' no cess width is subtracted from the description.
                newDetWidth = 50
                newdisWidth = 50
                Det_BLa = 60
                Det_Qty = 40
                Det_Rat = 50
                Det_Val = 60
            End If
            '2) Set Width

            If Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString) = 0 Then newdisWidth = 0

            ' The description column takes whatever width the fixed columns leave. Example: width
            ' 650, split GST, no cess, no MRP, item discount present: 650 - (30+55+50+50+50+60+60)
            ' = 295, then 295 - 2*50 - 2*40 = 115.
            newItmWidth = Bg_Point_Width - newWidth - newDet1Width - newDet2Width - newmrpWidth - newDetWidth - newdisWidth - Det_BLa - newtaxWidth - Det_Val
            ' Both tax layouts use exactly 2*Det_Qty + 2*Det_Rat + Det_Val. The split layout has
            ' four columns of Qty/Rate width plus Det_Val. The single layout has 1.5*Qty +
            ' 1.5*Rate + (Det_Val + 0.5*Qty + 0.5*Rate). Changing one layout's widths without the
            ' other breaks this subtraction.
            newItmWidth = newItmWidth - Det_Rat * 2 - Det_Qty * 2

            'Split_Gst 
            Ln_Total_Line = CInt(Ln_Total_Line * 2.5)

            ' The header row is 38 units tall (15 * 2.5, rounded), so a caption that wraps in a
            ' narrow column still fits.
            e.Graphics.DrawLine(Pens.Gray, Ln_X, Ln_Y, Bg_Point_Width, Ln_Y)

            ' Header cells are chained left to right, each starting at the previous cell's right
            ' edge: Sno, Description, HSN, Qty, MRP when enabled, Rate, Dis when present, Tax
            ' Value, the tax columns, Cess when present, then Amount.
            Rec_Serial_Cap = New Rectangle(Ln_X, Ln_Y + 2, CInt(newWidth), Ln_Total_Line)
            Rec_ItmCap = New Rectangle(Rec_Serial_Cap.Left + Rec_Serial_Cap.Width, Rec_Serial_Cap.Top, CInt(newItmWidth), Ln_Total_Line)
            Rec_Header_Cap = New Rectangle(Rec_ItmCap.Left + Rec_ItmCap.Width, Rec_ItmCap.Top, CInt(newDet1Width), Ln_Total_Line)
            Rec_Detail_Cap = New Rectangle(Rec_Header_Cap.Left + Rec_Header_Cap.Width, Rec_Header_Cap.Top, CInt(newDet2Width), Ln_Total_Line)
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                Rec_Item_Cap = New Rectangle(Rec_Detail_Cap.Left + Rec_Detail_Cap.Width, Rec_Detail_Cap.Top, CInt(newmrpWidth), Ln_Total_Line)     'mrp
                Rec_Over_Cap = New Rectangle(Rec_Item_Cap.Left + Rec_Item_Cap.Width, Rec_Item_Cap.Top, CInt(newDetWidth), Ln_Total_Line)
            Else
                Rec_Over_Cap = New Rectangle(Rec_Detail_Cap.Left + Rec_Detail_Cap.Width, Rec_Detail_Cap.Top, CInt(newDetWidth), Ln_Total_Line)
            End If

            If newdisWidth > 0 Then
                Rec_Addr_Cap = New Rectangle(Rec_Over_Cap.Left + Rec_Over_Cap.Width, Rec_Over_Cap.Top, CInt(newdisWidth), Ln_Total_Line)
            Else
                ' Without an item discount, the Dis rectangle duplicates Rate, so Tax Value starts
                ' right after Rate and no discount width is used.
                Rec_Addr_Cap = New Rectangle(Rec_Over_Cap.Left, Rec_Over_Cap.Top, Rec_Over_Cap.Width, Ln_Total_Line)
            End If
            Rec_Point2 = New Rectangle(Rec_Addr_Cap.Left + Rec_Addr_Cap.Width, Rec_Addr_Cap.Top, CInt(Det_BLa), Ln_Total_Line)

            'Split_Gst
            If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Or Sales_Print_Ini.Print_Gst_Split = 0 Then
                Rec_Detail_Col = New Rectangle(Rec_Point2.Left + Rec_Point2.Width, Rec_Point2.Top, CInt(Det_Qty * 1.5), Ln_Total_Line)
                Rec_Item_Col = New Rectangle(Rec_Detail_Col.Left + Rec_Detail_Col.Width, Rec_Detail_Col.Top, CInt(Det_Rat * 1.5), Ln_Total_Line)
                If Val(Dv_Head(0)("Bill_cess_Amt")) > 0 Then
                    ' The cess column goes just before Amount and uses newtaxWidth.
                    Rec_Cess_Col = New Rectangle(CInt(Rec_Item_Col.Left + Rec_Item_Col.Width), Rec_Item_Col.Top, newtaxWidth, Ln_Total_Line)
                    Rec_Header_Col = New Rectangle(Rec_Cess_Col.Left + Rec_Cess_Col.Width, Rec_Cess_Col.Top, CInt(Det_Val + Det_Qty * 0.5 + Det_Rat * 0.5), Ln_Total_Line)
                Else
                    Rec_Header_Col = New Rectangle(Rec_Item_Col.Left + Rec_Item_Col.Width, Rec_Item_Col.Top, CInt(Det_Val + Det_Qty * 0.5 + Det_Rat * 0.5), Ln_Total_Line)
                End If
            Else
                Rec_Detail_Col = New Rectangle(CInt(Rec_Point2.Left + Rec_Point2.Width), Rec_Point2.Top, Det_Qty, Ln_Total_Line)
                Rec_Item_Col = New Rectangle(CInt(Rec_Detail_Col.Left + Rec_Detail_Col.Width), Rec_Detail_Col.Top, Det_Rat, Ln_Total_Line)
                Rec_Ser_Col = New Rectangle(CInt(Rec_Item_Col.Left + Rec_Item_Col.Width), Rec_Item_Col.Top, Det_Qty, Ln_Total_Line)
                Rec_Ssp_Col = New Rectangle(CInt(Rec_Ser_Col.Left + Rec_Ser_Col.Width), Rec_Ser_Col.Top, Det_Rat, Ln_Total_Line)
                If Val(Dv_Head(0)("Bill_cess_Amt")) > 0 Then
                    Rec_Cess_Col = New Rectangle(CInt(Rec_Ssp_Col.Left + Rec_Ssp_Col.Width), Rec_Ssp_Col.Top, newtaxWidth, Ln_Total_Line)
                    Rec_Header_Col = New Rectangle(Rec_Cess_Col.Left + Rec_Cess_Col.Width, Rec_Cess_Col.Top, CInt(Det_Val), Ln_Total_Line)
                Else
                    Rec_Header_Col = New Rectangle(Rec_Ssp_Col.Left + Rec_Ssp_Col.Width, Rec_Ssp_Col.Top, CInt(Det_Val), Ln_Total_Line)
                End If
            End If

            S = "Sno"
            Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
            e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Serial_Cap, P2)
            S = "Hsn/Sac"
            ' The HSN caption alone uses a 7-point font. The other captions are 8-point bold.
            Verdana_F = New Font(Verdana_N, 7, FontStyle.Bold)
            e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Header_Cap, P2)
            S = "Description"
            Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
            e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_ItmCap, P2)
            S = "Qty"
            Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
            e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Detail_Cap, P2)
            S = "Rate"
            Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
            e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Over_Cap, P2)
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                S = "MRP"
                Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Item_Cap, P2)
            End If
            If newdisWidth > 0 Then
                S = "Dis"
                Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Addr_Cap, P2)
            End If
            S = "Tax Value"
            Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
            e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point2, P2)

            'Split_Gst 
            If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Or Sales_Print_Ini.Print_Gst_Split = 0 Then
                ' With GST split off the captions read GST. With split on and bill type 2, 5, 6 or
                ' 7 they read IGST.
                If Sales_Print_Ini.Print_Gst_Split = 0 Then
                    S = "GST Rate"
                    Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                    e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Detail_Col, P2)
                    S = "GST Amt"
                    Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                    e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Item_Col, P2)
                Else
                    S = "IGST Rate"
                    Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                    e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Detail_Col, P2)
                    S = "IGST Amt"
                    Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                    e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Item_Col, P2)
                End If
            Else
                ' Split bills of other types get two caption pairs, CGST then SGST.
                S = "CGST Rate"
                Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Detail_Col, P2)
                S = "CGST Amt"
                Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Item_Col, P2)
                S = "SGST Rate"
                Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Ser_Col, P2)
                S = "SGST Amt"
                Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Ssp_Col, P2)
            End If

            If Val(Dv_Head(0)("Bill_cess_Amt")) > 0 Then
                S = "Cess Rate"
                Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Cess_Col, P2)
            End If

            S = "Amount"
            Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
            e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Header_Col, P2)

            ' Ln_Y moves past the 38-unit header and its 2-unit offset, 40 units in all.
            Ln_Y = Ln_Y + (Ln_Total_Line + 2)

            e.Graphics.DrawLine(Pens.Gray, Ln_X, Ln_Y, Bg_Point_Width, Ln_Y)
            ' Restored before Tot_Lines is used, so the grid lines and footer boundary use the
            ' normal 15-unit line.
            Ln_Total_Line = CInt(Ln_Total_Line / 2.5)
            ' Footer reserve in lines above the page bottom. Example: three messages give
            ' Ln_Dtl_Len 8, so Tot_Lines = 19 and the boundary sits 19 * 15 = 285 units above
            ' Print_Pagehight. Item rows, grid lines and the totals block all use this boundary.
            Tot_Lines = 11 + Ln_Dtl_Len
            ' Each tax rate beyond three reserves one more footer line for the summary. With fewer
            ' than three rates, the reserve shrinks below 11 + Ln_Dtl_Len.
            If Prop_Print_Tax_Summary = 1 Then Tot_Lines = Tot_Lines + (Dv_TaxSum.Count - 3)
            ' Vertical grid lines run from the column header down to the footer boundary, on every
            ' page.
            e.Graphics.DrawLine(Pens.Black, Rec_ItmCap.Left, Rec_ItmCap.Top, Rec_ItmCap.Left, Print_Pagehight - (Ln_Total_Line * Tot_Lines))
            e.Graphics.DrawLine(Pens.Black, Rec_Header_Cap.Left, Rec_Header_Cap.Top, Rec_Header_Cap.Left, Print_Pagehight - (Ln_Total_Line * Tot_Lines))
            e.Graphics.DrawLine(Pens.Black, Rec_Detail_Cap.Left, Rec_Detail_Cap.Top, Rec_Detail_Cap.Left, Print_Pagehight - (Ln_Total_Line * Tot_Lines))
            ' The MRP and Dis separators are drawn only when those columns exist, matching the
            ' header.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawLine(Pens.Black, Rec_Item_Cap.Left, Rec_Item_Cap.Top, Rec_Item_Cap.Left, Print_Pagehight - (Ln_Total_Line * Tot_Lines))
            e.Graphics.DrawLine(Pens.Black, Rec_Over_Cap.Left, Rec_Over_Cap.Top, Rec_Over_Cap.Left, Print_Pagehight - (Ln_Total_Line * Tot_Lines))
            If newdisWidth > 0 Then e.Graphics.DrawLine(Pens.Black, Rec_Addr_Cap.Left, Rec_Addr_Cap.Top, Rec_Addr_Cap.Left, Print_Pagehight - (Ln_Total_Line * Tot_Lines))
            e.Graphics.DrawLine(Pens.Black, Rec_Point2.Left, Rec_Point2.Top, Rec_Point2.Left, Print_Pagehight - (Ln_Total_Line * Tot_Lines))

            'Split_Gst
            If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Or Sales_Print_Ini.Print_Gst_Split = 0 Then
                e.Graphics.DrawLine(Pens.Black, Rec_Detail_Col.Left, Rec_Detail_Col.Top, Rec_Detail_Col.Left, Print_Pagehight - (Ln_Total_Line * Tot_Lines))
                e.Graphics.DrawLine(Pens.Black, Rec_Item_Col.Left, Rec_Item_Col.Top, Rec_Item_Col.Left, Print_Pagehight - (Ln_Total_Line * Tot_Lines))
            Else
                e.Graphics.DrawLine(Pens.Black, Rec_Detail_Col.Left, Rec_Detail_Col.Top, Rec_Detail_Col.Left, Print_Pagehight - (Ln_Total_Line * Tot_Lines))
                e.Graphics.DrawLine(Pens.Black, Rec_Item_Col.Left, Rec_Item_Col.Top, Rec_Item_Col.Left, Print_Pagehight - (Ln_Total_Line * Tot_Lines))
                e.Graphics.DrawLine(Pens.Black, Rec_Ser_Col.Left, Rec_Ser_Col.Top, Rec_Ser_Col.Left, Print_Pagehight - (Ln_Total_Line * Tot_Lines))
                e.Graphics.DrawLine(Pens.Black, Rec_Ssp_Col.Left, Rec_Ssp_Col.Top, Rec_Ssp_Col.Left, Print_Pagehight - (Ln_Total_Line * Tot_Lines))
            End If

            If Val(Dv_Head(0)("Bill_cess_Amt")) > 0 Then
                e.Graphics.DrawLine(Pens.Black, Rec_Cess_Col.Left, Rec_Cess_Col.Top, Rec_Cess_Col.Left, Print_Pagehight - (Ln_Total_Line * Tot_Lines))
            End If
            ' No separator is drawn at the Amount column's right edge. The column widths sum to
            ' Bg_Point_Width, which is where the border's right side runs.
            e.Graphics.DrawLine(Pens.Black, Rec_Header_Col.Left, Rec_Header_Col.Top, Rec_Header_Col.Left, Print_Pagehight - (Ln_Total_Line * Tot_Lines))

            ' The serial number continues from the previous page's count, not from the row index.
            N = More_Page_Sno
            ' Header totals are read with Val of their text, so a blank or null field gives 0.
            Basic_Amount = Val(Dv_Head(0)("Bill_Basic_Amt").ToString)
            Net_Amount = Val(Dv_Head(0)("Bill_Net_Amt").ToString)
            Total_Item_Disc2_Amount = Val(Dv_Head(0)("Bill_Item_Disc2_Amt").ToString)
            Total_Vat_Amount = Val(Dv_Head(0)("Bill_Vat_Amt").ToString)
            Total_Item_Discount = Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString)
            Cash_Disc_Perc = Val(Dv_Head(0)("Bill_Cash_Disc1_Perc").ToString)
            Cash_Disc_amount = Val(Dv_Head(0)("Bill_Cash_Disc1_Amt").ToString)
            Cash_Disc2_Perc = Val(Dv_Head(0)("Bill_Cash_Disc2_Perc").ToString)
            Cash_Disc2_amount = Val(Dv_Head(0)("Bill_Cash_Disc2_Amt").ToString)
            Total_Exchange_Amount = Val(Dv_Head(0)("Bill_Exchange_amt").ToString)
            Appl_Paym_SrvChrg_Amt = Val(Dv_Head(0)("Bill_Paym_SrvChrg_Amt").ToString)
            Appl_TCS_Amount = Val(Dv_Head(0)("Bill_TCS_Amt").ToString)
            Appl_Pack_Amount = Val(Dv_Head(0)("Bill_Packing_Amt").ToString)
            Appl_Fre_Amount = Val(Dv_Head(0)("Bill_Freight_Amt").ToString)
            Appl_Cess_Amount = Val(Dv_Head(0)("Bill_Cess_Amt").ToString)
            Appl_AddlCess_Amount = Val(Dv_Head(0)("Bill_AddlCess_Amt").ToString)
            Appl_RoundOff = Val(Dv_Head(0)("Bill_Round_Off_Amt").ToString)
            Appl_Redeem_Dis_amt = Val(Dv_Head(0)("Bill_Redeem_Dis_amt").ToString)
            Appl_Cash_Tendered = Val(Dv_Head(0)("Bill_Paym_Cash_Tender").ToString)
            Appl_Cash_Returned = Val(Dv_Head(0)("Bill_Paym_Cash_Return").ToString)
            ' Tot Qty prints this header total, not a sum of the rows shown.
            Tot_Qty = Val(Dv_Head(0)("Bill_Total_Qty").ToString)

            '2)Column Name
            '3)Font Name & Size

            Verdana_N = "ARIAL"
            ' From here Verdana_F is Arial 8 bold, the font of every item row.
            Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)

            ' Reset to the base line height before any item row, since the page-break test and row
            ' offsets all assume 15.
            Ln_Total_Line = 15
            ' Stays True unless a row has its taxable value recomputed under the basic-amount
            ' option. The totals block reads it.
            Print_BasicAmount = True

            ' The loop resumes at the saved row cursor. Sales_WinPrint_Job_40 zeroes More_Page_Sno
            ' but not this cursor, which returns to 0 only when a page finishes the last row.
            For Y1 = More_Page_CurRow To Dv_Dtl.Count - 1
                ' Voided rows are skipped without using a serial number.
                If Val(Dv_Dtl(Y1)("Bill_Void_Qty").ToString & "") = 0 Then
                    ' Each field goes through Val of its text, so blank, null or non-numeric
                    ' values become 0.
                    Appl_Item_Code = Val(Dv_Dtl(Y1)("Bill_Item_Code").ToString & "")
                    Appl_Qty = Val(Dv_Dtl(Y1)("Bill_Qty").ToString & "")
                    Appl_Free = Val(Dv_Dtl(Y1)("Bill_Free_Qty").ToString & "")
                    Appl_Rate = Val(Dv_Dtl(Y1)("Bill_taxable_selling").ToString & "")
                    Appl_Mrp = Val(Dv_Dtl(Y1)("Bill_Mrp").ToString & "")
                    Appl_Basic_Amt = Val(Dv_Dtl(Y1)("Bill_Basic_Amt").ToString & "")
                    Appl_Net_Amt = Val(Dv_Dtl(Y1)("Bill_Net_Amt").ToString & "")
                    Appl_Item_Disc_Perc = Val(Dv_Dtl(Y1)("Bill_Item_Disc_Perc").ToString & "")
                    Appl_Item_Disc_Amt = Val(Dv_Dtl(Y1)("Bill_Item_Disc_Amt").ToString & "")
                    Appl_Item_Disc2_Amt = Val(Dv_Dtl(Y1)("Bill_Item_Disc2_Amt").ToString & "")
                    Appl_Exchange_amt = Val(Dv_Dtl(Y1)("Bill_Exchange_amt").ToString & "")

                    Appl_Vat_Perc = Val(Dv_Dtl(Y1)("Bill_Vat_Perc").ToString & "")
                    Appl_Vat_Amt = Val(Dv_Dtl(Y1)("Bill_Vat_Amt").ToString & "")

                    ' X is reused for four lookups in turn (batch, variant, item, serial, then
                    ' note). The variant lookup depends on the batch row, so it must run before X
                    ' is overwritten at the item lookup.
                    X = Dv_Batch.Find(Val(Dv_Dtl(Y1)("Bill_Batch_Code").ToString & ""))

                    Appl_Mrp = Val(Dv_Dtl(Y1)("Bill_MRP").ToString & "")

                    ' Cess percent, amount and rate are per row. The amount and rate also count in
                    ' the basic-amount recalculation below.
                    Appl_Cess_Per = Val(Dv_Dtl(Y1)("Bill_Cess_Perc").ToString & "")
                    Appl_Cess_Amt = Val(Dv_Dtl(Y1)("Bill_Cess_Amt").ToString & "")
                    Appl_Cess_Rate = Val(Dv_Dtl(Y1)("Bill_Cess_Rate").ToString & "")

                    ' Row freight and packing are subtracted from the printed taxable value and
                    ' amount below.
                    Appl_Fre_Amt = Val(Dv_Dtl(Y1)("Bill_Freight_Amt").ToString & "")
                    Appl_Pack_Amt = Val(Dv_Dtl(Y1)("Bill_Packing_Amt").ToString & "")

                    ' Under the basic-amount option, taxable value is recomputed from net minus
                    ' tax and cess, except for formula 13 rows. Example: net 1230, VAT 180 gives
                    ' 1050. The freight and packing step below then makes it 1000.
                    If Prop_Print_A4_BasicAmt = 1 And Not Val(Dv_Dtl(Y1)("Bill_Formula_Id").ToString & "") = 13 Then
                        Print_BasicAmount = False
                        Appl_Basic_Amt = Appl_Net_Amt - (Appl_Vat_Amt + Appl_Cess_Amt + Appl_Cess_Rate)
                    End If
                    ' Freight and packing are shown only in the totals block, so they are taken
                    ' out of each row's taxable and net amounts. Example: net 1230 with freight 50
                    ' prints 1180.
                    Appl_Basic_Amt = Appl_Basic_Amt - (Appl_Fre_Amt + Appl_Pack_Amt)
                    Appl_Net_Amt = Appl_Net_Amt - (Appl_Fre_Amt + Appl_Pack_Amt)

                    ' A conversion code of 0 or less leaves the quantity and rate as stored.
                    Appl_Uom_Id = Val(Dv_Dtl(Y1)("Bill_Conv_Code").ToString & "")
                    Appl_Uom_Str = ""
                    ' A conversion unit shows the quantity in that unit and the rate per unit, so
                    ' qty * rate is unchanged. Example: 24 pieces, Bill_Conv_Qty 12, rate 10 print
                    ' as 2 at 120. A Bill_Conv_Qty of 0 gives an infinite Double quantity, not an
                    ' exception.
                    If Appl_Uom_Id > 0 Then
                        ' Each Find here returns -1 when no row matches the key. DataView.Find
                        ' also needs the view's Sort set on that key column.
                        RowIx = Dv_Uom.Find(Appl_Uom_Id)
                        If Not RowIx < 0 Then
                            ' Only the first three characters of the unit id print.
                            Appl_Uom_Str = Mid(Trim(Dv_Uom(RowIx)("uom_id").ToString & ""), 1, 3)
                            Appl_Qty = Appl_Qty / Val(Dv_Dtl(Y1)("Bill_Conv_Qty").ToString & "")
                            Appl_Dbl_Uom_Qty = Val(Dv_Dtl(Y1)("Bill_Conv_Qty").ToString & "")
                            Appl_Rate = Appl_Rate * Val(Dv_Dtl(Y1)("Bill_Conv_Qty").ToString & "")
                        End If
                    End If

                    Ln_Var_Id = ""
                    If Not X < 0 Then
                        ' The variant is found through the batch row's variant code, so a row with
                        ' no matching batch gets no variant prefix.
                        X = Dv_Variant.Find(Val(Dv_Batch(X)("Batch_Variant_Code").ToString & ""))
                        Ln_Var_Id = ""
                        If Not X < 0 Then
                            Ln_Var_Id = Dv_Variant(X)("Var_ID") & ""
                        End If
                    End If

                    ' Item lookup by code. When it is missing, the bill line's own name stays, and
                    ' HSN, decimals and the regional name stay empty.
                    X = Dv_Item.Find(Appl_Item_Code)

                    ' The item master name replaces the bill line's name when the item is found.
                    ' The regional short name is used only when the item id is not "0", a regional
                    ' font is set and the short name is not empty.
                    Appl_Item_Name = Trim(Dv_Dtl(Y1)("Bill_Item_Name").ToString & "").ToUpper
                    Appl_Item_Gst_Hsn = ""
                    Appl_Item_Decimal_Qty = 0
                    Appl_Item_Lng = String.Empty
                    If Not X < 0 Then
                        Appl_Item_Name = Trim(Dv_Item(X)("item_name").ToString & "").ToUpper
                        ' The HSN text is trimmed and upper-cased, like the name.
                        Appl_Item_Gst_Hsn = Trim(Dv_Item(X)("Item_Gst_HSN").ToString & "").ToUpper
                        Appl_Item_Decimal_Qty = Val(Dv_Item(X)("item_decimal").ToString & "")
                        If Trim(Dv_Item(X)("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item(X)("item_lngShort_Name").ToString & "") <> "" Then Appl_Item_Lng = Trim(Dv_Item(X)("item_lngShort_Name").ToString & "")
                    End If


                    ' Serial details, like notes, are keyed by the row's Bill_Sno, not by the item
                    ' code.
                    X = Dv_Serial.Find(Val(Dv_Dtl(Y1)("Bill_Sno").ToString & ""))
                    Appl_Imei_No = ""
                    Appl_Battery_No = ""
                    Appl_Charger_No = ""
                    Appl_Serial_No = ""
                    If Not X < 0 Then
                        Appl_Imei_No = (Dv_Serial(X)("Ser_Imei_No").ToString & "")
                        Appl_Battery_No = (Dv_Serial(X)("Ser_Battery_No").ToString & "")
                        Appl_Charger_No = (Dv_Serial(X)("Ser_Charger_No").ToString & "")
                        Appl_Serial_No = (Dv_Serial(X)("Ser_Serial_No").ToString & "")
                    End If
                    ' The variant id is prefixed after the master lookup, so it also applies to
                    ' the master name.
                    If Ln_Var_Id <> "" Then Appl_Item_Name = Ln_Var_Id & " " & Appl_Item_Name

                    X = Dv_Dtl_Note.Find(Val(Dv_Dtl(Y1)("Bill_Sno").ToString & ""))
                    Appl_Note = ""
                    Ln_Note_Enter_Adj = 0
                    If Not X < 0 Then
                        Appl_Note = Trim(Dv_Dtl_Note(X)("Bill_Note").ToString & "")
                        ' Extra height for a multi-line note is one line per CR-LF break. Example:
                        ' three lines add 2 * 15 = 30 units, which also counts in the page-break
                        ' test.
                        Ln_Note_Enter_Adj = Split(Appl_Note, vbCrLf, , CompareMethod.Binary).Count
                        Ln_Note_Enter_Adj = Ln_Note_Enter_Adj - 1
                        If Ln_Note_Enter_Adj < 0 Then Ln_Note_Enter_Adj = 0
                        Ln_Note_Enter_Adj = Ln_Note_Enter_Adj * Ln_Total_Line
                    End If

                    '5)Print Value
                    N = N + 1
                    ' Decimal places come from the item. A free-only row shows the free quantity.
                    ' The largest decimal count seen sets the format of Tot Qty.
                    S = Format(Appl_Qty, IIf(Appl_Item_Decimal_Qty = 0, "#0", "#0." & New String("0"c, Appl_Item_Decimal_Qty)))
                    ' The free quantity replaces the sold one only when the sold quantity is zero
                    ' and the free quantity is not. A row with both prints the sold quantity.
                    If Val(Appl_Qty) = 0 And Val(Appl_Free) <> 0 Then
                        S = Format(Appl_Free, IIf(Appl_Item_Decimal_Qty = 0, "#0", "#0." & New String("0"c, Appl_Item_Decimal_Qty)))
                    End If
                    If Appl_Item_Decimal_Qty > Ln_Item_Decimal Then Ln_Item_Decimal = Appl_Item_Decimal_Qty

                    ' Each row starts 2 units below the previous Rec_ItmCap. Note, UOM and serial
                    ' lines push Rec_ItmCap down, so the next row clears them. On the first row
                    ' this is the 38-unit column header.
                    Ln_Y = Rec_ItmCap.Top + Rec_ItmCap.Height + 2

                    ' Page break test. A row may start only while it stays one full line above the
                    ' footer boundary (Print_Pagehight - Ln_Total_Line * Tot_Lines). The extra
                    ' height of a multi-line note counts toward that. Example: Print_Pagehight
                    ' 1000 and Tot_Lines 19 put the boundary at 715, so a row starting at 700 or
                    ' lower, after adding the note height, moves to the next page.
                    If Ln_Y + Ln_Note_Enter_Adj >= Print_Pagehight - (Ln_Total_Line * (Tot_Lines + 1)) Then
                        ' On a page that breaks, a gray rule closes the item grid at the footer
                        ' boundary.
                        e.Graphics.DrawLine(Pens.Gray, Ln_X, Print_Pagehight - (Ln_Total_Line * Tot_Lines), Bg_Point_Width, Print_Pagehight - (Ln_Total_Line * Tot_Lines))
                        ' The Continue marker sits two lines, 30 units, above the page bottom,
                        ' right-aligned.
                        Ln_Y = Print_Pagehight - (Ln_Total_Line * 2)
                        Rec_Point = New Rectangle(Ln_X, Ln_Y, Bg_Point_Width, Ln_Total_Line)
                        S = "Continue ..."
                        e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P1)
                        e.HasMorePages = True
                        ' Y1 is the row that did not fit, so the next page starts with it. N was
                        ' already incremented for this unprinted row, hence N - 1, so the next
                        ' page gives it the same serial number.
                        More_Page_CurRow = Y1
                        More_Page_Sno = N - 1
                        ' Leaving here skips the amount in words, totals, summary, terms and
                        ' signature on every page but the last. HasMorePages = True makes the
                        ' print engine call this handler again.
                        Exit Sub
                    Else

                        ' Row cells are rebuilt at the header's x positions, 15 units tall,
                        ' starting 2 units below Ln_Y. Plain rows therefore start 19 units apart:
                        ' 15 for the row, 2 before Ln_Y and 2 after.
                        Rec_Serial_Cap = New Rectangle(Ln_X, Ln_Y + 2, CInt(newWidth), Ln_Total_Line)
                        Rec_ItmCap = New Rectangle(Rec_Serial_Cap.Left + Rec_Serial_Cap.Width, Rec_Serial_Cap.Top, CInt(newItmWidth), Ln_Total_Line)
                        Rec_Header_Cap = New Rectangle(Rec_ItmCap.Left + Rec_ItmCap.Width, Rec_ItmCap.Top, CInt(newDet1Width), Ln_Total_Line)
                        Rec_Detail_Cap = New Rectangle(Rec_Header_Cap.Left + Rec_Header_Cap.Width, Rec_Header_Cap.Top, CInt(newDet2Width), Ln_Total_Line)
                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                            Rec_Item_Cap = New Rectangle(Rec_Detail_Cap.Left + Rec_Detail_Cap.Width, Rec_Detail_Cap.Top, CInt(newmrpWidth), Ln_Total_Line)     'mrp
                            Rec_Over_Cap = New Rectangle(Rec_Item_Cap.Left + Rec_Item_Cap.Width, Rec_Item_Cap.Top, CInt(newDetWidth), Ln_Total_Line)
                        Else
                            Rec_Over_Cap = New Rectangle(Rec_Detail_Cap.Left + Rec_Detail_Cap.Width, Rec_Detail_Cap.Top, CInt(newDetWidth), Ln_Total_Line)
                        End If

                        If newdisWidth > 0 Then
                            Rec_Addr_Cap = New Rectangle(Rec_Over_Cap.Left + Rec_Over_Cap.Width, Rec_Over_Cap.Top, CInt(newdisWidth), Ln_Total_Line)
                        Else
                            Rec_Addr_Cap = New Rectangle(Rec_Over_Cap.Left, Rec_Over_Cap.Top, Rec_Over_Cap.Width, Ln_Total_Line)
                        End If
                        Rec_Point2 = New Rectangle(Rec_Addr_Cap.Left + Rec_Addr_Cap.Width, Rec_Addr_Cap.Top, CInt(Det_BLa), Ln_Total_Line)

                        'Split_Gst
                        If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Or Sales_Print_Ini.Print_Gst_Split = 0 Then
                            ' The row layout repeats the header's branch choice, so every value
                            ' lands under its caption.
                            Rec_Detail_Col = New Rectangle(CInt(Rec_Point2.Left + Rec_Point2.Width), Rec_Point2.Top, CInt(Det_Qty * 1.5), Ln_Total_Line)
                            Rec_Item_Col = New Rectangle(CInt(Rec_Detail_Col.Left + Rec_Detail_Col.Width), Rec_Detail_Col.Top, CInt(Det_Rat * 1.5), Ln_Total_Line)
                            If Val(Dv_Head(0)("Bill_cess_Amt")) > 0 Then
                                ' Reuses the cess width set for the header, which is newtaxWidth.
                                Rec_Cess_Col = New Rectangle(CInt(Rec_Item_Col.Left + Rec_Item_Col.Width), Rec_Item_Col.Top, Rec_Cess_Col.Width, Ln_Total_Line)
                                Rec_Header_Col = New Rectangle(CInt(Rec_Cess_Col.Left + Rec_Cess_Col.Width), Rec_Cess_Col.Top, Det_Val + Det_Qty * 0.5 + Det_Rat * 0.5, Ln_Total_Line)
                            Else
                                Rec_Header_Col = New Rectangle(CInt(Rec_Item_Col.Left + Rec_Item_Col.Width), Rec_Item_Col.Top, CInt(Det_Val + Det_Qty * 0.5 + Det_Rat * 0.5), Ln_Total_Line)
                            End If
                        Else
                            Rec_Detail_Col = New Rectangle(CInt(Rec_Point2.Left + Rec_Point2.Width), Rec_Point2.Top, Det_Qty, Ln_Total_Line)
                            Rec_Item_Col = New Rectangle(CInt(Rec_Detail_Col.Left + Rec_Detail_Col.Width), Rec_Detail_Col.Top, Det_Rat, Ln_Total_Line)
                            Rec_Ser_Col = New Rectangle(CInt(Rec_Item_Col.Left + Rec_Item_Col.Width), Rec_Item_Col.Top, Det_Qty, Ln_Total_Line)
                            Rec_Ssp_Col = New Rectangle(CInt(Rec_Ser_Col.Left + Rec_Ser_Col.Width), Rec_Ser_Col.Top, Det_Rat, Ln_Total_Line)
                            If Val(Dv_Head(0)("Bill_cess_Amt")) > 0 Then
                                Rec_Cess_Col = New Rectangle(CInt(Rec_Ssp_Col.Left + Rec_Ssp_Col.Width), Rec_Ssp_Col.Top, newtaxWidth, Ln_Total_Line)
                                Rec_Header_Col = New Rectangle(CInt(Rec_Cess_Col.Left + Rec_Cess_Col.Width), Rec_Cess_Col.Top, Det_Val, Ln_Total_Line)
                            Else
                                Rec_Header_Col = New Rectangle(CInt(Rec_Ssp_Col.Left + Rec_Ssp_Col.Width), Rec_Ssp_Col.Top, CInt(Det_Val), Ln_Total_Line)
                            End If
                        End If

                        'Data Print
                        e.Graphics.DrawString(N, Verdana_F, Brushes.Black, Rec_Serial_Cap, P)
                        ' HSN is near-aligned, unlike the right-aligned amounts.
                        e.Graphics.DrawString(Appl_Item_Gst_Hsn, Verdana_F, Brushes.Black, Rec_Header_Cap, P)
                        ' A regional short name replaces the English name entirely. It is drawn in
                        ' the regional font family at Language_Font_Size, with the row font's
                        ' style.
                        If Appl_Item_Lng <> "" Then
                            Draw_With_Temp_Font(e.Graphics, Appl_Item_Lng, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, Verdana_F.Style), Brushes.Black, Rec_ItmCap, P)
                        Else
                            e.Graphics.DrawString(Appl_Item_Name, Verdana_F, Brushes.Black, Rec_ItmCap, P)
                        End If
                        ' With a unit, the quantity sits at the left of the Qty column and the
                        ' unit name at its right half. "Uom Qty" goes on a line below the name,
                        ' indented 20, and that line moves the next row down.
                        If Appl_Uom_Str <> "" Then
                            ' With a unit, the quantity is near-aligned so the unit name can sit
                            ' in the right half. Without one, it is right-aligned across the whole
                            ' column.
                            e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Detail_Cap, P)
                            ' The Uom Qty line moves Rec_ItmCap down one line and 20 units right.
                            ' The note and serial lines below inherit that indent.
                            Rec_ItmCap = New Rectangle(Rec_ItmCap.Left + 20, Rec_ItmCap.Top + Rec_ItmCap.Height, CInt(newItmWidth), Ln_Total_Line)
                            Draw_With_Temp_Font(e.Graphics, "Uom Qty - " & Appl_Dbl_Uom_Qty, New Font("verdana", 7, FontStyle.Regular), Brushes.Black, Rec_ItmCap, P)
                        Else
                            e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Detail_Cap, P1)
                        End If
                        ' Rec_Point1 is the right half of the Qty column. Example: a Qty width of
                        ' 70 gives a 35-unit box ending at the column's right edge.
                        Rec_Point1 = New Rectangle(CInt(Rec_Detail_Cap.Right - (Rec_Detail_Cap.Width / 2)), Rec_Detail_Cap.Top, CInt(Rec_Detail_Cap.Width / 2), Ln_Total_Line)
                        If Appl_Uom_Str <> "" Then e.Graphics.DrawString(" " & Appl_Uom_Str, Verdana_F, Brushes.Black, Rec_Point1, P)
                        e.Graphics.DrawString(Format(Appl_Mrp, format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Item_Cap, P1)

                        ' A free-only row prints FREE in the rate column and leaves all amount
                        ' columns blank.
                        If Val(Appl_Qty) = 0 And Val(Appl_Free) <> 0 Then
                            e.Graphics.DrawString("FREE", Verdana_F, Brushes.Black, Rec_Over_Cap, P1)
                        Else
                            ' Rate is the taxable selling price, already multiplied by the
                            ' conversion quantity when a unit applies.
                            e.Graphics.DrawString(Format(Appl_Rate, format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Over_Cap, P1)
                            ' A zero item discount leaves the Dis cell blank.
                            If Not Appl_Item_Disc_Amt = 0 Then e.Graphics.DrawString(Format(Appl_Item_Disc_Amt, format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Addr_Cap, P1)

                            If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Or Sales_Print_Ini.Print_Gst_Split = 0 Then
                                ' The tax percentage uses the same amount format as money values.
                                e.Graphics.DrawString(Format(Appl_Vat_Perc, format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Detail_Col, P1)
                                e.Graphics.DrawString(Format(Appl_Vat_Amt, format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Item_Col, P1)
                            Else
                                ' Rate and amount are halved for the CGST and SGST columns.
                                ' Example: 18% with VAT 180 prints 9.00 / 90.00 in each pair.
                                e.Graphics.DrawString(Format(Appl_Vat_Perc / 2, format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Detail_Col, P1)
                                e.Graphics.DrawString(Format(Appl_Vat_Amt / 2, format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Item_Col, P1)
                                e.Graphics.DrawString(Format(Appl_Vat_Perc / 2, format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Ser_Col, P1)
                                e.Graphics.DrawString(Format(Appl_Vat_Amt / 2, format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Ssp_Col, P1)
                            End If
                            ' Tax Value prints the row's basic amount after freight and packing
                            ' are removed.
                            e.Graphics.DrawString(Format(Appl_Basic_Amt, format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Point2, P1)
                            e.Graphics.DrawString(Format(Appl_Cess_Per, "#0.00"), Verdana_F, Brushes.Black, Rec_Cess_Col, P1)
                            ' Amount prints the row net less freight and packing, so the column
                            ' does not add up to the bill net when those charges exist.
                            e.Graphics.DrawString(Format(Appl_Net_Amt, format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Header_Col, P1)
                        End If

                        ' Sub_F is a bold copy of the row font for the note and serial lines.
                        ' Using disposes it after them.
                        Using Sub_F As New Font(Verdana_F.Name, Verdana_F.Size, FontStyle.Bold)
                        If Appl_Note <> "" Then
                            ' The note rectangle is stretched by the extra note lines so the whole
                            ' note fits and the next row starts below it.
                            Rec_ItmCap = New Rectangle(Rec_ItmCap.Left, Rec_ItmCap.Top + Rec_ItmCap.Height, Rec_ItmCap.Width, Ln_Total_Line + Ln_Note_Enter_Adj)
                            e.Graphics.DrawString("Note : " & Appl_Note, Sub_F, Brushes.Black, Rec_ItmCap, P)
                        End If


                        ' Each serial field adds one line below the previous extra line, in the
                        ' order IMEI, battery, charger, serial, and only when it is non-empty.
                        ' Unlike the note, these lines and the Uom Qty line do not count in the
                        ' page-break height test.
                        If Appl_Imei_No <> "" Then
                            Rec_ItmCap = New Rectangle(Rec_ItmCap.Left, Rec_ItmCap.Top + Rec_ItmCap.Height, Rec_ItmCap.Width, Ln_Total_Line)
                            e.Graphics.DrawString("Imei # " & Appl_Imei_No, Sub_F, Brushes.Black, Rec_ItmCap, P)
                        End If
                        If Appl_Battery_No <> "" Then
                            Rec_ItmCap = New Rectangle(Rec_ItmCap.Left, Rec_ItmCap.Top + Rec_ItmCap.Height, Rec_ItmCap.Width, Ln_Total_Line)
                            e.Graphics.DrawString("Battery # " & Appl_Battery_No, Sub_F, Brushes.Black, Rec_ItmCap, P)
                        End If
                        If Appl_Charger_No <> "" Then
                            Rec_ItmCap = New Rectangle(Rec_ItmCap.Left, Rec_ItmCap.Top + Rec_ItmCap.Height, Rec_ItmCap.Width, Ln_Total_Line)
                            e.Graphics.DrawString("Charger # " & Appl_Charger_No, Sub_F, Brushes.Black, Rec_ItmCap, P)
                        End If
                        If Appl_Serial_No <> "" Then
                            Rec_ItmCap = New Rectangle(Rec_ItmCap.Left, Rec_ItmCap.Top + Rec_ItmCap.Height, Rec_ItmCap.Width, Ln_Total_Line)
                            e.Graphics.DrawString("Serial # " & Appl_Serial_No, Sub_F, Brushes.Black, Rec_ItmCap, P)
                        End If
                        End Using
                    End If
                End If
            Next

            ' Reaching this line means every remaining row fitted. A completed For loop leaves Y1
            ' at Dv_Dtl.Count, so the test holds and the row cursor returns to 0, ready for the
            ' next print job.
            More_Page_CurRow = Y1
            If Y1 >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If

            ' On the last page, the gray footer-boundary rule closes the item grid before the
            ' totals.
            e.Graphics.DrawLine(Pens.Gray, Ln_X, (Print_Pagehight - (Ln_Total_Line * Tot_Lines)), Bg_Point_Width, (Print_Pagehight - (Ln_Total_Line * Tot_Lines)))  'ledg line 
            ' amt_mgr supplies the amount in words for Net_Amount.
            Dim amt_mgr As New Cls_Amount_2_Words

            ' The amount in words starts one line below the footer boundary line, and the words
            ' get two lines.
            Rec_Master_Cap = New Rectangle(Ln_X + 10, (Print_Pagehight - (Ln_Total_Line * (Tot_Lines - 1))), CInt(Bg_Point_Width * 0.55), Ln_Total_Line)
            ' The caption takes 55% of the width, starting 10 units in from the left edge.
            e.Graphics.DrawString("Total Invoice Amount in words :", Verdana_F, Brushes.Black, Rec_Master_Cap, P)
            Rec_Master_Cap = New Rectangle(Rec_Master_Cap.Left, Rec_Master_Cap.Top + Rec_Master_Cap.Height, Rec_Master_Cap.Width, Ln_Total_Line * 2)
            ' The words get a two-line box of 30 units under the caption, so a long amount wraps
            ' onto a second line.
            e.Graphics.DrawString("sum of " & amt_mgr.ConvertNumberToWords(Net_Amount, False), Verdana_F, Brushes.Black, Rec_Master_Cap, P)

            ' Without a tax summary, Ln_Y stays here at the bottom of the words box.
            Ln_Y = Rec_Master_Cap.Top + Rec_Master_Cap.Height

            ' The summary needs both the flag set to 1 and at least one Dv_TaxSum row.
            If Prop_Print_Tax_Summary = 1 Then
                If Dv_TaxSum.Count > 0 Then

                    ' The tax summary sits in the left half, under the amount in words. Its five
                    ' columns take 15, 22, 21, 21 and 21 percent, which add up to exactly that
                    ' half.
                    Rec_Point = New Rectangle(Ln_X + 10, Rec_Master_Cap.Top + Rec_Master_Cap.Height, CInt(Bg_Point_Width * 0.5), Ln_Total_Line)
                    Ln_Y = Rec_Point.Top
                    ' varLn_Y keeps this top edge for the vertical rules drawn after the Total
                    ' row.
                    varLn_Y = Ln_Y
                    A_1 = 0
                    A_2 = 0
                    A_3 = 0
                    A_4 = 0

                    ' Example: a half width of 325 gives columns of 49, 72, 68, 68 and 68, which
                    ' add back to 325 after rounding.
                    Rec_Serial_Cap = New Rectangle(Rec_Point.Left, Ln_Y, CInt(Rec_Point.Width * 0.15), Ln_Total_Line)
                    Rec_ItmCap = New Rectangle(Rec_Serial_Cap.Left + Rec_Serial_Cap.Width, Ln_Y, CInt(Rec_Point.Width * 0.22), Ln_Total_Line)
                    Rec_Header_Cap = New Rectangle(Rec_ItmCap.Left + Rec_ItmCap.Width, Ln_Y, CInt(Rec_Point.Width * 0.21), Ln_Total_Line)
                    Rec_Detail_Cap = New Rectangle(Rec_Header_Cap.Left + Rec_Header_Cap.Width, Ln_Y, CInt(Rec_Point.Width * 0.21), Ln_Total_Line)
                    Rec_Header_Col = New Rectangle(Rec_Detail_Cap.Left + Rec_Detail_Cap.Width, Ln_Y, CInt(Rec_Point.Width * 0.21), Ln_Total_Line)

                    Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                    ' The rules above and below the heading row span all five columns.
                    e.Graphics.DrawLine(Pens.Black, Rec_Serial_Cap.Left, Rec_Serial_Cap.Top, Rec_Header_Col.Left + Rec_Header_Col.Width, Rec_Serial_Cap.Top)
                    e.Graphics.DrawLine(Pens.Black, Rec_Serial_Cap.Left, Rec_Serial_Cap.Top + Rec_Serial_Cap.Height, Rec_Header_Col.Left + Rec_Header_Col.Width, Rec_Serial_Cap.Top + Rec_Serial_Cap.Height)
                    e.Graphics.DrawString("GST%", Verdana_F, Brushes.Black, Rec_Serial_Cap, P)
                    e.Graphics.DrawString("Amount", Verdana_F, Brushes.Black, Rec_ItmCap, P1)
                    ' IGST bills label only the third column, and the fourth heading stays blank.
                    ' Other bills show SGST in the third column and CGST in the fourth.
                    If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Then
                        e.Graphics.DrawString("IGst", Verdana_F, Brushes.Black, Rec_Header_Cap, P1)
                    Else
                        e.Graphics.DrawString("SGST Amt", Verdana_F, Brushes.Black, Rec_Header_Cap, P1)
                        e.Graphics.DrawString("CGST Amt", Verdana_F, Brushes.Black, Rec_Detail_Cap, P1)
                    End If
                    ' The last heading reads Total Amt when the bill has no cess, otherwise Cess.
                    If Val(Appl_Cess_Amount) = 0 Then
                        e.Graphics.DrawString("Total Amt", Verdana_F, Brushes.Black, Rec_Header_Col, P1)
                    Else
                        e.Graphics.DrawString("Cess", Verdana_F, Brushes.Black, Rec_Header_Col, P1)
                    End If
                    Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)

                    Ln_Y = Ln_Y + Ln_Total_Line
                    ' Each rate row is rebuilt at the current Ln_Y and moves it down one line.
                    For X = 0 To Dv_TaxSum.Count - 1
                        Rec_Serial_Cap = New Rectangle(Rec_Point.Left, Ln_Y, CInt(Rec_Point.Width * 0.15), Ln_Total_Line)
                        Rec_ItmCap = New Rectangle(Rec_Serial_Cap.Left + Rec_Serial_Cap.Width, Ln_Y, CInt(Rec_Point.Width * 0.22), Ln_Total_Line)
                        Rec_Header_Cap = New Rectangle(Rec_ItmCap.Left + Rec_ItmCap.Width, Ln_Y, CInt(Rec_Point.Width * 0.21), Ln_Total_Line)
                        Rec_Detail_Cap = New Rectangle(Rec_Header_Cap.Left + Rec_Header_Cap.Width, Ln_Y, CInt(Rec_Point.Width * 0.21), Ln_Total_Line)
                        Rec_Header_Col = New Rectangle(Rec_Detail_Cap.Left + Rec_Detail_Cap.Width, Ln_Y, CInt(Rec_Point.Width * 0.21), Ln_Total_Line)

                        ' The rate label shows the VAT percent, with the cess percent appended
                        ' after a dash when it is non-zero. Example: 28 with cess 12 prints
                        ' 28.00-12.00.
                        S = Format(Val(Dv_TaxSum(X)("Bill_Vat_Perc") & ""), "#0.00")
                        If Not Val(Dv_TaxSum(X)("Bill_Cess_Perc") & "") = 0 Then S = S & "-" & Format(Val(Dv_TaxSum(X)("Bill_Cess_Perc") & ""), "#0.00")

                        e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Serial_Cap, P)
                        ' Taxable value per rate is the net less TCS, packing, freight, VAT, cess
                        ' and additional cess. Example: net 1180 with VAT 180 and nothing else
                        ' gives 1000.00.
                        S = Format(Val(Dv_TaxSum(X)("Bill_Net_Amt") & "") _
                               - Val(Dv_TaxSum(X)("Bill_TCS_Amt") & "") _
                               - Val(Dv_TaxSum(X)("Bill_Packing_Amt") & "") _
                               - Val(Dv_TaxSum(X)("Bill_Freight_Amt") & "") _
                               - Val(Dv_TaxSum(X)("Bill_Vat_Amt") & "") _
                               - Val(Dv_TaxSum(X)("Bill_Cess_Amt") & "") _
                               - Val(Dv_TaxSum(X)("Bill_AddlCess_Amt") & ""), format_AmtWithPaise)
                        ' Totals add the formatted strings read back with Val, so each total
                        ' equals the sum of the printed, rounded figures.
                        A_1 = A_1 + Val(S)
                        e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_ItmCap, P1)
                        ' Bill types 2, 5, 6 and 7 put the whole VAT in one column. A_3 then stays
                        ' 0, and its total still prints as 0.00.
                        If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Then
                            S = Format(Val(Dv_TaxSum(X)("Bill_Vat_Amt") & ""), format_AmtWithPaise)
                            e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Header_Cap, P1)
                            A_2 = A_2 + Val(S)
                        Else
                            ' SGST goes into the third column and A_2, CGST into the fourth column
                            ' and A_3.
                            S = Format(Val(Dv_TaxSum(X)("bill_sgst_amt") & ""), format_AmtWithPaise)
                            e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Header_Cap, P1)
                            A_2 = A_2 + Val(S)
                            S = Format(Val(Dv_TaxSum(X)("bill_cgst_amt") & ""), format_AmtWithPaise)
                            e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Detail_Cap, P1)
                            A_3 = A_3 + Val(S)
                        End If

                        ' The last column shows the taxable value plus VAT ("Total Amt") when the
                        ' bill has no cess, otherwise the cess amount. The choice is made once for
                        ' the whole bill, so the heading and every row agree.
                        If Val(Appl_Cess_Amount) = 0 Then
                            ' Example: net 1180 with VAT 180 and nothing else prints 1180.00,
                            ' since VAT is not subtracted here.
                            S = Format(Val(Dv_TaxSum(X)("Bill_Net_Amt") & "") _
                                   - Val(Dv_TaxSum(X)("Bill_TCS_Amt") & "") _
                                   - Val(Dv_TaxSum(X)("Bill_Packing_Amt") & "") _
                                   - Val(Dv_TaxSum(X)("Bill_Freight_Amt") & "") _
                                   - Val(Dv_TaxSum(X)("Bill_Cess_Amt") & "") _
                                   - Val(Dv_TaxSum(X)("Bill_AddlCess_Amt") & ""), format_AmtWithPaise)
                            A_4 = A_4 + Val(S)
                        Else
                            S = Format(Val(Dv_TaxSum(X)("Bill_Cess_Amt") & ""), format_AmtWithPaise)
                            A_4 = A_4 + Val(S)
                        End If
                        e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Header_Col, P1)
                        Ln_Y = Ln_Y + Ln_Total_Line
                    Next
                    ' The Total row sits right under the last rate row.
                    Rec_Serial_Cap = New Rectangle(Rec_Point.Left, Ln_Y, CInt(Rec_Point.Width * 0.15), Ln_Total_Line)
                    Rec_ItmCap = New Rectangle(Rec_Serial_Cap.Left + Rec_Serial_Cap.Width, Ln_Y, CInt(Rec_Point.Width * 0.22), Ln_Total_Line)
                    Rec_Header_Cap = New Rectangle(Rec_ItmCap.Left + Rec_ItmCap.Width, Ln_Y, CInt(Rec_Point.Width * 0.21), Ln_Total_Line)
                    Rec_Detail_Cap = New Rectangle(Rec_Header_Cap.Left + Rec_Header_Cap.Width, Ln_Y, CInt(Rec_Point.Width * 0.21), Ln_Total_Line)
                    Rec_Header_Col = New Rectangle(Rec_Detail_Cap.Left + Rec_Detail_Cap.Width, Ln_Y, CInt(Rec_Point.Width * 0.21), Ln_Total_Line)

                    e.Graphics.DrawLine(Pens.Black, Rec_Serial_Cap.Left, Rec_Serial_Cap.Top, Rec_Header_Col.Left + Rec_Header_Col.Width, Rec_Serial_Cap.Top)
                    e.Graphics.DrawLine(Pens.Black, Rec_Serial_Cap.Left, Rec_Serial_Cap.Top + Rec_Serial_Cap.Height, Rec_Header_Col.Left + Rec_Header_Col.Width, Rec_Serial_Cap.Top + Rec_Serial_Cap.Height)

                    ' Vertical lines run from the summary's top edge (varLn_Y) to the bottom of
                    ' the Total row.
                    e.Graphics.DrawLine(Pens.Black, Rec_Serial_Cap.Left, varLn_Y, Rec_Serial_Cap.Left, Rec_Serial_Cap.Top + Rec_Serial_Cap.Height)
                    e.Graphics.DrawLine(Pens.Black, Rec_ItmCap.Left, varLn_Y, Rec_ItmCap.Left, Rec_Serial_Cap.Top + Rec_Serial_Cap.Height)
                    e.Graphics.DrawLine(Pens.Black, Rec_Header_Cap.Left, varLn_Y, Rec_Header_Cap.Left, Rec_Serial_Cap.Top + Rec_Serial_Cap.Height)
                    e.Graphics.DrawLine(Pens.Black, Rec_Detail_Cap.Left, varLn_Y, Rec_Detail_Cap.Left, Rec_Serial_Cap.Top + Rec_Serial_Cap.Height)
                    e.Graphics.DrawLine(Pens.Black, Rec_Header_Col.Left, varLn_Y, Rec_Header_Col.Left, Rec_Serial_Cap.Top + Rec_Serial_Cap.Height)
                    e.Graphics.DrawLine(Pens.Black, Rec_Header_Col.Left + Rec_Header_Col.Width, varLn_Y, Rec_Header_Col.Left + Rec_Header_Col.Width, Rec_Serial_Cap.Top + Rec_Serial_Cap.Height)


                    ' Ln_Y now marks the end of the summary, which places the certification line.
                    Ln_Y = Ln_Y + Ln_Total_Line
                    Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)
                    ' Totals print in bold. A_1 is the taxable value, A_2 and A_3 the tax columns,
                    ' and A_4 the last column.
                    e.Graphics.DrawString("Total", Verdana_F, Brushes.Black, Rec_Serial_Cap, P)
                    e.Graphics.DrawString(Format(A_1, format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_ItmCap, P1)
                    e.Graphics.DrawString(Format(A_2, format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Header_Cap, P1)
                    e.Graphics.DrawString(Format(A_3, format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Detail_Cap, P1)
                    e.Graphics.DrawString(Format(A_4, format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Header_Col, P1)
                    Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
                End If
            End If


            'Tot Qty 
            P_FontBigSize = 8
            ' Tot Qty sits on the footer boundary row, spanning the HSN and Qty column widths and
            ' right aligned. It therefore ends at the Qty column's right edge.
            Ln_Tot_Y = Print_Pagehight - (Ln_Total_Line * Tot_Lines)
            ' Tot Qty reuses the item column positions on the footer boundary row.
            Rec_Serial_Cap = New Rectangle(Ln_X, Ln_Tot_Y, CInt(newWidth), Ln_Total_Line)
            Rec_ItmCap = New Rectangle(Rec_Serial_Cap.Left + Rec_Serial_Cap.Width, Rec_Serial_Cap.Top, CInt(newItmWidth), Ln_Total_Line)
            Rec_Header_Cap = New Rectangle(Rec_ItmCap.Left + Rec_ItmCap.Width, Rec_ItmCap.Top, 0, Ln_Total_Line)
            Rec_Detail_Cap = New Rectangle(Rec_Header_Cap.Left + Rec_Header_Cap.Width, Rec_Header_Cap.Top, CInt(newDet1Width + newDet2Width), Ln_Total_Line)

            Verdana_F = New Font(Verdana_N, P_FontBigSize, FontStyle.Bold)
            ' Decimals follow the largest item decimal count seen on this page. Example: 3 gives
            ' the format #0.000, so 12.5 prints 12.500.
            e.Graphics.DrawString("Tot Qty : " & Format(Tot_Qty, IIf(Ln_Item_Decimal = 0, "#0", "#0." & New String("0"c, Ln_Item_Decimal))), Verdana_F, Brushes.Black, Rec_Detail_Cap, P1)


            ' The totals block sits in the right 40% of the width, split evenly into caption and
            ' value. Example: width 650 puts the block at 390, 260 wide, with 130-unit halves.
            Rec_Master_Cap = New Rectangle(CInt(Bg_Point_Width * 0.6), Print_Pagehight - (Ln_Total_Line * Tot_Lines), CInt(Bg_Point_Width * 0.4), Ln_Total_Line)
            Rec_Date_Cap = New Rectangle(Rec_Master_Cap.Left, Rec_Master_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)
            Rec_Date_Col = New Rectangle(Rec_Date_Cap.Left + Rec_Date_Cap.Width, Rec_Date_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)

            ' The first Total row shares the footer boundary row with Tot Qty, to its right.
            e.Graphics.DrawString("Total :", Verdana_F, Brushes.Black, Rec_Date_Cap, P1)
            If Print_BasicAmount = False Then Basic_Amount = Basic_Amount - (Total_Vat_Amount + Appl_Cess_Amount + Appl_AddlCess_Amount)
            ' Example: net 1230 with loyalty discount 20 and freight 50 prints 1230 + 20 - 50 =
            ' 1200.
            e.Graphics.DrawString(Format(Net_Amount + Appl_Redeem_Dis_amt - (Appl_Fre_Amount + Appl_Pack_Amount), format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Date_Col, P1)
            ' A gray rule under the first Total row spans the full width.
            e.Graphics.DrawLine(Pens.Gray, Ln_X, Rec_Master_Cap.Top + Rec_Master_Cap.Height, Bg_Point_Width, Rec_Master_Cap.Top + Rec_Master_Cap.Height)

            ' Z counts the optional total rows plus the after-tax row. The first Total row, the
            ' GST row and the Round Off row are not counted. It only moves the start of the terms
            ' at the end.
            Z = 0
            If Not Appl_TCS_Amount = 0 Then
                Z = Z + 1
                ' Each optional row starts right below the previous totals row, so omitted rows
                ' leave no gaps.
                Rec_Master_Cap = New Rectangle(CInt(Bg_Point_Width * 0.6), Rec_Master_Cap.Top + Rec_Master_Cap.Height, CInt(Bg_Point_Width * 0.4), Ln_Total_Line)
                Rec_Date_Cap = New Rectangle(Rec_Master_Cap.Left, Rec_Master_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)
                Rec_Date_Col = New Rectangle(Rec_Date_Cap.Left + Rec_Date_Cap.Width, Rec_Date_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)

                ' TCS is labelled as an addition and prints only when it is non-zero.
                e.Graphics.DrawString("(+) TCS :", Verdana_F, Brushes.Black, Rec_Date_Cap, P1)
                e.Graphics.DrawString(Format(Appl_TCS_Amount, format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Date_Col, P1)
            End If

            ' Packing and freight print here because the item rows have them removed.
            If Not Appl_Pack_Amount = 0 Then
                Z = Z + 1
                Rec_Master_Cap = New Rectangle(CInt(Bg_Point_Width * 0.6), Rec_Master_Cap.Top + Rec_Master_Cap.Height, CInt(Bg_Point_Width * 0.4), Ln_Total_Line)
                Rec_Date_Cap = New Rectangle(Rec_Master_Cap.Left, Rec_Master_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)
                Rec_Date_Col = New Rectangle(Rec_Date_Cap.Left + Rec_Date_Cap.Width, Rec_Date_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)

                e.Graphics.DrawString("(+) Packing  :", Verdana_F, Brushes.Black, Rec_Date_Cap, P1)
                e.Graphics.DrawString(Format(Appl_Pack_Amount, format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Date_Col, P1)
            End If

            'Freight
            If Not Appl_Fre_Amount = 0 Then
                Z = Z + 1
                Rec_Master_Cap = New Rectangle(CInt(Bg_Point_Width * 0.6), Rec_Master_Cap.Top + Rec_Master_Cap.Height, CInt(Bg_Point_Width * 0.4), Ln_Total_Line)
                Rec_Date_Cap = New Rectangle(Rec_Master_Cap.Left, Rec_Master_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)
                Rec_Date_Col = New Rectangle(Rec_Date_Cap.Left + Rec_Date_Cap.Width, Rec_Date_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)

                e.Graphics.DrawString("(+) Freight  :", Verdana_F, Brushes.Black, Rec_Date_Cap, P1)
                e.Graphics.DrawString(Format(Appl_Fre_Amount, format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Date_Col, P1)
            End If

            ' Each discount row prints its stored amount, labelled as a deduction, and only when
            ' it is non-zero.
            If Not Total_Item_Discount = 0 Then
                Z = Z + 1
                Rec_Master_Cap = New Rectangle(CInt(Bg_Point_Width * 0.6), Rec_Master_Cap.Top + Rec_Master_Cap.Height, CInt(Bg_Point_Width * 0.4), Ln_Total_Line)
                Rec_Date_Cap = New Rectangle(Rec_Master_Cap.Left, Rec_Master_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)
                Rec_Date_Col = New Rectangle(Rec_Date_Cap.Left + Rec_Date_Cap.Width, Rec_Date_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)

                e.Graphics.DrawString("(-) Item Dis :", Verdana_F, Brushes.Black, Rec_Date_Cap, P1)
                e.Graphics.DrawString(Format(Total_Item_Discount, format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Date_Col, P1)
            End If


            If Not Total_Item_Disc2_Amount = 0 Then
                Z = Z + 1
                Rec_Master_Cap = New Rectangle(CInt(Bg_Point_Width * 0.6), Rec_Master_Cap.Top + Rec_Master_Cap.Height, CInt(Bg_Point_Width * 0.4), Ln_Total_Line)
                Rec_Date_Cap = New Rectangle(Rec_Master_Cap.Left, Rec_Master_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)
                Rec_Date_Col = New Rectangle(Rec_Date_Cap.Left + Rec_Date_Cap.Width, Rec_Date_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)

                e.Graphics.DrawString("(-) I.Off Dis:", Verdana_F, Brushes.Black, Rec_Date_Cap, P1)
                e.Graphics.DrawString(Format(Total_Item_Disc2_Amount, format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Date_Col, P1)
            End If

            If Not Cash_Disc_amount = 0 Then
                Z = Z + 1
                Rec_Master_Cap = New Rectangle(CInt(Bg_Point_Width * 0.6), Rec_Master_Cap.Top + Rec_Master_Cap.Height, CInt(Bg_Point_Width * 0.4), Ln_Total_Line)
                Rec_Date_Cap = New Rectangle(Rec_Master_Cap.Left, Rec_Master_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)
                Rec_Date_Col = New Rectangle(Rec_Date_Cap.Left + Rec_Date_Cap.Width, Rec_Date_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)

                e.Graphics.DrawString("(-) Cash Dis :", Verdana_F, Brushes.Black, Rec_Date_Cap, P1)
                e.Graphics.DrawString(Format(Cash_Disc_amount, format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Date_Col, P1)
            End If

            If Not Cash_Disc2_amount = 0 Then
                Z = Z + 1
                Rec_Master_Cap = New Rectangle(CInt(Bg_Point_Width * 0.6), Rec_Master_Cap.Top + Rec_Master_Cap.Height, CInt(Bg_Point_Width * 0.4), Ln_Total_Line)
                Rec_Date_Cap = New Rectangle(Rec_Master_Cap.Left, Rec_Master_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)
                Rec_Date_Col = New Rectangle(Rec_Date_Cap.Left + Rec_Date_Cap.Width, Rec_Date_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)

                e.Graphics.DrawString("(-) Offr Dis :", Verdana_F, Brushes.Black, Rec_Date_Cap, P1)
                e.Graphics.DrawString(Format(Cash_Disc2_amount, format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Date_Col, P1)
            End If

            If Not Appl_Redeem_Dis_amt = 0 Then
                Z = Z + 1
                Rec_Master_Cap = New Rectangle(CInt(Bg_Point_Width * 0.6), Rec_Master_Cap.Top + Rec_Master_Cap.Height, CInt(Bg_Point_Width * 0.4), Ln_Total_Line)
                Rec_Date_Cap = New Rectangle(Rec_Master_Cap.Left, Rec_Master_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)
                Rec_Date_Col = New Rectangle(Rec_Date_Cap.Left + Rec_Date_Cap.Width, Rec_Date_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)

                e.Graphics.DrawString("(-) Loya Dis :", Verdana_F, Brushes.Black, Rec_Date_Cap, P1)
                e.Graphics.DrawString(Format(Appl_Redeem_Dis_amt, format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Date_Col, P1)
            End If

            ' The first detail row's formula id decides the before-tax layout for the whole bill.
            ' An empty Dv_Dtl throws here, and the outer Catch reports it.
            If Prop_Print_A4_BasicAmt = 1 Or Val(Dv_Dtl(0)("Bill_Formula_Id").ToString & "") = 13 Then
                ' The before-tax value is net plus loyalty discount, less VAT, cess, additional
                ' cess, packing and freight.
                Z = Z + 1
                Rec_Master_Cap = New Rectangle(CInt(Bg_Point_Width * 0.6), Rec_Master_Cap.Top + Rec_Master_Cap.Height, CInt(Bg_Point_Width * 0.4), Ln_Total_Line)
                Rec_Date_Cap = New Rectangle(Rec_Master_Cap.Left, Rec_Master_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)
                Rec_Date_Col = New Rectangle(Rec_Date_Cap.Left + Rec_Date_Cap.Width, Rec_Date_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)
                e.Graphics.DrawString("Total Amount Before Tax :", Verdana_F, Brushes.Black, Rec_Date_Cap, P1)
                ' Example: net 1180, loyalty discount 20, VAT 180 and nothing else give (1180 +
                ' 20) - 180 = 1020.
                e.Graphics.DrawString(Format((Net_Amount + Appl_Redeem_Dis_amt) - (Total_Vat_Amount + Appl_Cess_Amount + Appl_AddlCess_Amount + Appl_Pack_Amount + Appl_Fre_Amount), format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Date_Col, P1)

                ' The empty Then branch leaves bill types 2, 5, 6 and 7 without the CGST/SGST
                ' rows. Other bills show half the VAT on each. Example: VAT 180 shows 90.00 and
                ' 90.00.
                If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Then
                Else
                    Z = Z + 1
                    Rec_Master_Cap = New Rectangle(CInt(Bg_Point_Width * 0.6), Rec_Master_Cap.Top + Rec_Master_Cap.Height, CInt(Bg_Point_Width * 0.4), Ln_Total_Line)
                    Rec_Date_Cap = New Rectangle(Rec_Master_Cap.Left, Rec_Master_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)
                    Rec_Date_Col = New Rectangle(Rec_Date_Cap.Left + Rec_Date_Cap.Width, Rec_Date_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)
                    e.Graphics.DrawString("Add:CGST :", Verdana_F, Brushes.Black, Rec_Date_Cap, P1)
                    e.Graphics.DrawString(Format((Total_Vat_Amount / 2), format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Date_Col, P1)
                    Z = Z + 1
                    Rec_Master_Cap = New Rectangle(CInt(Bg_Point_Width * 0.6), Rec_Master_Cap.Top + Rec_Master_Cap.Height, CInt(Bg_Point_Width * 0.4), Ln_Total_Line)
                    Rec_Date_Cap = New Rectangle(Rec_Master_Cap.Left, Rec_Master_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)
                    Rec_Date_Col = New Rectangle(Rec_Date_Cap.Left + Rec_Date_Cap.Width, Rec_Date_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)
                    e.Graphics.DrawString("Add:SGST :", Verdana_F, Brushes.Black, Rec_Date_Cap, P1)
                    e.Graphics.DrawString(Format((Total_Vat_Amount / 2), format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Date_Col, P1)
                End If
            End If

            Rec_Master_Cap = New Rectangle(CInt(Bg_Point_Width * 0.6), Rec_Master_Cap.Top + Rec_Master_Cap.Height, CInt(Bg_Point_Width * 0.4), Ln_Total_Line)
            Rec_Date_Cap = New Rectangle(Rec_Master_Cap.Left, Rec_Master_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)
            Rec_Date_Col = New Rectangle(Rec_Date_Cap.Left + Rec_Date_Cap.Width, Rec_Date_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)
            S = ""
            ' The tax row is labelled IGST for bill types 2, 5, 6 and 7 and GST otherwise.
            If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Then
                S = "IGST :"
            Else
                S = "GST :"
            End If

            ' The same VAT figure is labelled as "Tax Amount" in the before-tax layout and as
            ' included GST otherwise.
            If Prop_Print_A4_BasicAmt = 1 Or Val(Dv_Dtl(0)("Bill_Formula_Id").ToString & "") = 13 Then
                S = "Tax Amount : " & S
            Else
                S = "Incl " & S
            End If
            e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Date_Cap, P1)
            ' The full VAT total prints under whichever label applies.
            e.Graphics.DrawString(Format(Total_Vat_Amount, format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Date_Col, P1)

            ' The cess and additional cess rows each appear only when they are non-zero.
            If Not Appl_Cess_Amount = 0 Then
                Z = Z + 1
                Rec_Master_Cap = New Rectangle(CInt(Bg_Point_Width * 0.6), Rec_Master_Cap.Top + Rec_Master_Cap.Height, CInt(Bg_Point_Width * 0.4), Ln_Total_Line)
                Rec_Date_Cap = New Rectangle(Rec_Master_Cap.Left, Rec_Master_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)
                Rec_Date_Col = New Rectangle(Rec_Date_Cap.Left + Rec_Date_Cap.Width, Rec_Date_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)

                e.Graphics.DrawString("Cess Amount : ", Verdana_F, Brushes.Black, Rec_Date_Cap, P1)
                e.Graphics.DrawString(Format(Appl_Cess_Amount, format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Date_Col, P1)

            End If

            If Not Appl_AddlCess_Amount = 0 Then
                Z = Z + 1
                Rec_Master_Cap = New Rectangle(CInt(Bg_Point_Width * 0.6), Rec_Master_Cap.Top + Rec_Master_Cap.Height, CInt(Bg_Point_Width * 0.4), Ln_Total_Line)
                Rec_Date_Cap = New Rectangle(Rec_Master_Cap.Left, Rec_Master_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)
                Rec_Date_Col = New Rectangle(Rec_Date_Cap.Left + Rec_Date_Cap.Width, Rec_Date_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)

                e.Graphics.DrawString("AddlCess Amount : ", Verdana_F, Brushes.Black, Rec_Date_Cap, P1)
                e.Graphics.DrawString(Format(Appl_AddlCess_Amount, format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Date_Col, P1)
            End If

            ' The after-tax row always prints and always counts in Z.
            Z = Z + 1
            Rec_Master_Cap = New Rectangle(CInt(Bg_Point_Width * 0.6), Rec_Master_Cap.Top + Rec_Master_Cap.Height, CInt(Bg_Point_Width * 0.4), Ln_Total_Line)
            Rec_Date_Cap = New Rectangle(Rec_Master_Cap.Left, Rec_Master_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)
            Rec_Date_Col = New Rectangle(Rec_Date_Cap.Left + Rec_Date_Cap.Width, Rec_Date_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)
            e.Graphics.DrawString("Total Amount After Tax :", Verdana_F, Brushes.Black, Rec_Date_Cap, P1)
            ' The after-tax total is the stored net amount.
            e.Graphics.DrawString(Format(Net_Amount, format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Date_Col, P1)

            ' The Round Off row's space is always taken, even when nothing prints in it. The
            ' certification text and Grand Total below rely on that position.
            Rec_Master_Cap = New Rectangle(CInt(Bg_Point_Width * 0.6), Rec_Master_Cap.Top + Rec_Master_Cap.Height, CInt(Bg_Point_Width * 0.4), Ln_Total_Line)
            Rec_Date_Cap = New Rectangle(Rec_Master_Cap.Left, Rec_Master_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)
            Rec_Date_Col = New Rectangle(Rec_Date_Cap.Left + Rec_Date_Cap.Width, Rec_Date_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)

            ' Both the label and the value print only when the round off is non-zero.
            If Not Val(Appl_RoundOff) = 0 Then e.Graphics.DrawString("Round Off :", Verdana_F, Brushes.Black, Rec_Date_Cap, P1)
            If Not Val(Appl_RoundOff) = 0 Then e.Graphics.DrawString(Format(Appl_RoundOff, format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Date_Col, P1)

            ' The certification line and Grand Total share one row. That row sits at the lower of
            ' the tax summary's end and the row after Round Off, so neither block overlaps them.
            If Ln_Y < Rec_Master_Cap.Top Then Ln_Y = Rec_Master_Cap.Top
            ' The certification line starts 10 units in from the left and is 40% of the width
            ' wide, on the same row as Grand Total.
            Rec_Master_Cap = New Rectangle(Ln_X + 10, Ln_Y, Rec_Master_Cap.Width, Ln_Total_Line)
            S = "Certified that the particulars given above are true and correct"
            e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Master_Cap, P)

            ' K keeps that row's top so Grand Total lines up with the certification text.
            K = Rec_Master_Cap.Top

            ' Grand Total uses the totals font size plus 2, in bold.
            Verdana_F = New Font(Verdana_N, P_FontBigSize + 2, FontStyle.Bold)

            Rec_Master_Cap = New Rectangle(CInt(Bg_Point_Width * 0.6), K, CInt(Bg_Point_Width * 0.4), Ln_Total_Line)
            Rec_Date_Cap = New Rectangle(Rec_Master_Cap.Left, Rec_Master_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)
            Rec_Date_Col = New Rectangle(Rec_Date_Cap.Left + Rec_Date_Cap.Width, Rec_Date_Cap.Top, CInt(Rec_Master_Cap.Width * 0.5), Ln_Total_Line)

            e.Graphics.DrawString("Grand Total :", Verdana_F, Brushes.Black, Rec_Date_Cap, P1)
            ' Grand Total repeats Net_Amount, the same figure as Total Amount After Tax.
            e.Graphics.DrawString(Format(Net_Amount, format_AmtWithPaise), Verdana_F, Brushes.Black, Rec_Date_Col, P1)
            Verdana_F = New Font(Verdana_N, P_FontBigSize, FontStyle.Regular)

            ' Terms start Tot_Lines - Z lines above the page bottom. Example: Print_Pagehight
            ' 1000, Tot_Lines 19, Z 3 gives 1000 - 15 * 16 = 760. With a tax summary, they also
            ' start at least one line below the grand total row.
            If Prop_Print_Tax_Summary = 0 Then
                Ln_Y = Print_Pagehight - (Ln_Total_Line * (Tot_Lines - Z))
            Else
                Ln_Y = Ln_Y + Ln_Total_Line
                If Ln_Y < Print_Pagehight - (Ln_Total_Line * (Tot_Lines - Z)) Then Ln_Y = Print_Pagehight - (Ln_Total_Line * (Tot_Lines - Z))
            End If

            ' The terms print in Arial 8 bold.
            Verdana_F = New Font(Verdana_N, 8, FontStyle.Bold)

            ' A gray rule marks the top of the terms.
            e.Graphics.DrawLine(Pens.Gray, Ln_X, Ln_Y, Bg_Point_Width, Ln_Y)

            'Terms & Condition
            If Sales_Print_Ini.Message_1.Trim <> "" Then
                ' Each non-empty message takes one full-width line, near-aligned, and is drawn
                ' untrimmed.
                Rec_Point = New Rectangle(Ln_X, Ln_Y, Bg_Point_Width, Ln_Total_Line)
                S = Sales_Print_Ini.Message_1 : e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)
                Ln_Y = Ln_Y + Ln_Total_Line
            End If
            If Sales_Print_Ini.Message_2.Trim <> "" Then
                Rec_Point = New Rectangle(Ln_X, Ln_Y, Bg_Point_Width, Ln_Total_Line)
                S = Sales_Print_Ini.Message_2 : e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)
                Ln_Y = Ln_Y + Ln_Total_Line
            End If
            If Sales_Print_Ini.Message_3.Trim <> "" Then
                Rec_Point = New Rectangle(Ln_X, Ln_Y, Bg_Point_Width, Ln_Total_Line)
                S = Sales_Print_Ini.Message_3 : e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)
                Ln_Y = Ln_Y + Ln_Total_Line
            End If
            If Sales_Print_Ini.Message_4.Trim <> "" Then
                Rec_Point = New Rectangle(Ln_X, Ln_Y, Bg_Point_Width, Ln_Total_Line)
                S = Sales_Print_Ini.Message_4 : e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)
                Ln_Y = Ln_Y + Ln_Total_Line
            End If
            If Sales_Print_Ini.Message_5.Trim <> "" Then
                Rec_Point = New Rectangle(Ln_X, Ln_Y, Bg_Point_Width, Ln_Total_Line)
                S = Sales_Print_Ini.Message_5 : e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)
                Ln_Y = Ln_Y + Ln_Total_Line
            End If
            If Sales_Print_Ini.Message_6.Trim <> "" Then
                Rec_Point = New Rectangle(Ln_X, Ln_Y, Bg_Point_Width, Ln_Total_Line)
                S = Sales_Print_Ini.Message_6 : e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)
                Ln_Y = Ln_Y + Ln_Total_Line
            End If
            If Sales_Print_Ini.Message_7.Trim <> "" Then
                Rec_Point = New Rectangle(Ln_X, Ln_Y, Bg_Point_Width, Ln_Total_Line)
                S = Sales_Print_Ini.Message_7 : e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)
                Ln_Y = Ln_Y + Ln_Total_Line
            End If
            If Sales_Print_Ini.Message_8.Trim <> "" Then
                Rec_Point = New Rectangle(Ln_X, Ln_Y, Bg_Point_Width, Ln_Total_Line)
                S = Sales_Print_Ini.Message_8 : e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)
                Ln_Y = Ln_Y + Ln_Total_Line
            End If
            If Sales_Print_Ini.Message_9.Trim <> "" Then
                Rec_Point = New Rectangle(Ln_X, Ln_Y, Bg_Point_Width, Ln_Total_Line)
                S = Sales_Print_Ini.Message_9 : e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)
                Ln_Y = Ln_Y + Ln_Total_Line
            End If
            If Sales_Print_Ini.Message_10.Trim <> "" Then
                Rec_Point = New Rectangle(Ln_X, Ln_Y, Bg_Point_Width, Ln_Total_Line)
                S = Sales_Print_Ini.Message_10 : e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P)
                Ln_Y = Ln_Y + Ln_Total_Line
            End If
            ' The company line of the signature block uses 10-point bold.
            Verdana_F = New Font(Verdana_N, 10, FontStyle.Bold)
            e.Graphics.DrawLine(Pens.Gray, Ln_X, Ln_Y, Bg_Point_Width, Ln_Y)

            ' The signature block starts 2 units below the rule that closes the terms.
            Ln_Y = Ln_Y + 2

            I = Ln_Y
            ' The right-aligned company and signatory text ends 10 units short of the right edge.
            Rec_Point = New Rectangle(Ln_X, Ln_Y, Bg_Point_Width - 10, Ln_Total_Line)
            S = "For " & Prop_CompName
            e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P1)
            Verdana_F = New Font(Verdana_N, 8, FontStyle.Regular)
            ' Five line heights, 75 units, separate the company line from Authorised Signatory.
            Ln_Y = Ln_Y + (Ln_Total_Line * 5)
            Rec_Point = New Rectangle(Rec_Point.Left, Ln_Y, Rec_Point.Width, Ln_Total_Line)
            S = "Authorised Signatory"
            e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P1)

            If Dv_EInvoice.Count > 0 Then
                ' The QR square fills the signature block from its top (I) to the bottom of the
                ' "Authorised Signatory" row, less 5. With 15-unit lines this is 75 + 15 - 5 = 85
                ' units. It is centred horizontally on the page.
                W = Ln_Y + Rec_Point.Height - I - 5
                'Print EINVOICE Symbol

                Rec_Point = New Rectangle((Bg_Point_Width - W) / 2, I + 3, W, Ln_Total_Line)
                ' The E-invoice label is right-aligned in a box as wide as the QR square.
                S = "E-invoice"
                e.Graphics.DrawString(S, Verdana_F, Brushes.Black, Rec_Point, P1)

                If Ln_Y < Rec_Point.Top + W Then Ln_Y = Rec_Point.Top + W
                Rec_Point = New Rectangle((Bg_Point_Width - W) / 2, I + 3, W, W)
                ' The signed QR text from the first e-invoice row becomes a bitmap that is scaled
                ' into the W by W square.
                Dim MyBitMap As Bitmap = MyQrCode.Get_QR_Code(Dv_EInvoice(0)("SignedQrCode").ToString)
                e.Graphics.DrawImage(MyBitMap, Rec_Point)
            End If

            ' The loop runs Bottom_Skip + 1 times, so 0 still adds one line and 2 adds 45 units. A
            ' negative value adds none.
            For Intx = 0 To Sales_Print_Ini.Bottom_Skip
                Ln_Y = Ln_Y + Ln_Total_Line
            Next

            e.Graphics.DrawString("", Verdana_F, Brushes.Black, Ln_X, Ln_Y)

            ' Height used on this page, one line past the last position.
            PC_Height = Ln_Y + Ln_Total_Line

        Catch ex As Exception
            ' Any exception, including a missing logo file or an out-of-range lookup, ends the
            ' page here. HasMorePages is only set to True just before the early exit, so an
            ' exception leaves it False and the job stops.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_40", ex, "", MsgBoxStyle.Critical)
        Finally
        End Try

    End Sub
End Class
