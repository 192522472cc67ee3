' Draws one page of an A4-style tax invoice for a sales bill. Its signature is that of a PrintPage
' handler, and it relies on being called again while it sets HasMorePages to True. Each call draws
' the company header, the customer and invoice panels, and then the item rows from Dv_Dtl,
' starting at More_Page_CurRow. If the item loop finishes, it also draws the totals band, an
' optional tax summary, footer messages and the signature, all positioned up from the page bottom.
' When the next item would run into the space reserved for that bottom band, it prints "Continue
' ...", saves the resume row and serial number in More_Page_CurRow and More_Page_Sno, and returns.
' Layout comes from Sales_Print_Ini and the Prop_ and Config_Var_ settings, and data from the Dv_
' views; Dv_Head and Dv_Dtl are read at row 0 without a count check.
Imports System.Drawing.Printing

Partial Public Class Cls_Print

#Region "Sales_Print_Job"
    Private Sub Print_PrintPage_Sales_WinPrint_Job_07(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Portrait takes its value from the page's Landscape setting. When it is True, the usable
        ' width is the margin width scaled by Page, and PaperSize becomes the margin height.
        ' Combined with Prop_Print_A4Cut_Sheet, the same flag also selects the narrower column
        ' shares and the 45/55 invoice panel split further down.
        Dim Portrait As Boolean = CType(sender, PrintDocument).DefaultPageSettings.Landscape
        Dim Str_Print As String
        Dim Str As String
        Dim RIndex, CIndex, Cnt As Integer
        Dim Pos As Integer
        Dim cur_Str As String
        Dim Sno As Integer
        Dim Dlen As Integer
        Dim Str_Note As String
        Dim CmnItemHsn As String
        Dim Str_Batch_No As String
        Dim Str_Exp_Date As String
        Dim Warranty_Month As Integer
        Dim Str_Part_No As String
        Dim Print_Decimal_Count As Integer
        ' PrintPage_Width is the right edge for every full-width rule, caption bar and text row,
        ' and every column width below is a fraction of it.
        Dim PrintPage_Width As Integer = e.MarginBounds.Width
        Dim Pos_left As Integer = 0
        Dim Pos_top As Integer = 0
        Dim Note_Count As Integer = 0
        ' CommonFontHeight is the height of one printed row. Every vertical step, the page-break
        ' limit and all footer band offsets are multiples of it, so changing it moves the whole
        ' layout together.
        Dim CommonFontHeight As Integer = 15
        Dim sFormat As New StringFormat
        Dim sFormatLeft As New StringFormat
        Dim sFormatRight As New StringFormat
        ' RectF is reused as the current full-width text rectangle. Several steps read its
        ' previous value: the e-mail row sits under the second address line, and the Invoice
        ' Details bar sits beside the Customer Details bar. Reordering assignments to it shifts
        ' those elements.
        Dim RectF As New Rectangle
        ' myPen serves only as a source of a brush for filling the two black caption bars; its
        ' colour is set to black just before each fill.
        Dim myPen As Pen = New Pen(Drawing.Color.Gray, 1)
        Dim Rect_Small_Left As New Rectangle
        Dim Rect_Small_Right As New Rectangle
        Dim Rect_Small_Left_1 As New Rectangle
        Dim Rect_Small_Right_1 As New Rectangle
        Dim RectF_Dtl_ItemCode As New Rectangle
        Dim RectF_Dtl_Qty As New Rectangle
        Dim RectF_Dtl_Rate As New Rectangle
        Dim RectF_Dtl_Mrp As New Rectangle
        Dim RectF_Dtl_Gst As New Rectangle
        Dim RectF_Dtl_Disc_Perc As New Rectangle
        Dim RectF_Dtl_Disc_Amt As New Rectangle
        Dim RectF_Dtl_ItemNet As New Rectangle
        ' Verdana is used for all body text. Only the company header lines, the bill number and a
        ' regional item name take their fonts from settings.
        Dim Fnt_Name As String = "Verdana"
        Dim Fnt_Details As Font
        Dim Fnt_Details_Bold As Font
        Dim Page As Double = 1
        ' Page halves the page height for cut sheets, so the footer band and the page-break limit
        ' are measured from the middle of the sheet instead of its bottom.
        If Prop_Print_A4Cut_Sheet Then Page = 0.5
        ' PaperSize is the bottom reference for the footer band and the page-break test. For a
        ' paper height of 1169 on a cut sheet, 1169 * 0.5 = 584.5 is stored as the Integer 584,
        ' because Visual Basic rounds halves to even.
        Dim PaperSize As Integer = CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height * Page

        ' In this branch the margin height replaces the scaled paper height, and Page is applied
        ' to the width instead: a margin width of 750 on a cut sheet gives a printable width of
        ' 375.
        If Portrait Then
            PrintPage_Width = e.MarginBounds.Width * Page
            PaperSize = e.MarginBounds.Height
        End If
        ' Font name, size and bold flag for the bill number. They start as Verdana 8 regular and
        ' are replaced only when Print_Head_BillNo or Print_Head_CtrBillNo is switched on.
        Dim Fnt_Head_BillNo As String = Fnt_Name
        Dim Font_Head_BillNo As Integer = 8
        Dim Font_Head_BillNo_Bold As Boolean = False

        Dim Message_Cnt As Integer = 0
        ' Three StringFormats are shared by all text. sFormatLeft aligns to the left edge,
        ' sFormatRight to the right edge, and sFormat centres. All three centre vertically, so
        ' text sits in the middle of each fixed-height row.
        sFormatLeft.Alignment = StringAlignment.Near
        sFormatLeft.LineAlignment = StringAlignment.Center
        sFormatRight.Alignment = StringAlignment.Far
        sFormatRight.LineAlignment = StringAlignment.Center
        sFormat.Alignment = StringAlignment.Center
        sFormat.LineAlignment = StringAlignment.Center
        Try


            ' Message_Cnt counts the footer messages that are not blank after trimming. Each
            ' counted message reserves one row at the bottom, and the count enters every footer
            ' offset below, so it must be known before any item row is placed. With only messages
            ' 1 and 4 filled, Message_Cnt is 2.
            If Sales_Print_Ini.Message_1.Trim <> "" Then Message_Cnt += 1
            If Sales_Print_Ini.Message_2.Trim <> "" Then Message_Cnt += 1
            If Sales_Print_Ini.Message_3.Trim <> "" Then Message_Cnt += 1
            If Sales_Print_Ini.Message_4.Trim <> "" Then Message_Cnt += 1
            If Sales_Print_Ini.Message_5.Trim <> "" Then Message_Cnt += 1
            If Sales_Print_Ini.Message_6.Trim <> "" Then Message_Cnt += 1
            If Sales_Print_Ini.Message_7.Trim <> "" Then Message_Cnt += 1
            If Sales_Print_Ini.Message_8.Trim <> "" Then Message_Cnt += 1
            If Sales_Print_Ini.Message_9.Trim <> "" Then Message_Cnt += 1
            If Sales_Print_Ini.Message_10.Trim <> "" Then Message_Cnt += 1

            ' Called before any drawing, so every later element lands on top of what it puts on
            ' the page.
            Fill_Printpage_White(sender, e)


            ' The logo is drawn only when an image path is set. A width of 0 stretches it from
            ' Image_Left to the right edge, and a height of 0 gives 50. The file is loaded again
            ' for each page and disposed after drawing. A missing or unreadable file raises an
            ' exception, which ends the page in the Catch block.
            If Sales_Print_Ini.Image <> String.Empty Then
                Dim objImage As Image = Image.FromFile(Sales_Print_Ini.Image)
                RectF = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, CInt(IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, PrintPage_Width - Sales_Print_Ini.Image_Left)), CInt(IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50)))
                e.Graphics.DrawImage(objImage, RectF)
                objImage.Dispose()
            End If

            Str = ""
            Str = Prop_CompName
            ' A CompName_Top of -999 blanks the company name. The rectangle is still built and an
            ' empty string is drawn, so nothing shows at that position.
            If Sales_Print_Ini.CompName_Top = -999 Then Str = ""
            ' The font is bold by default, and CompName_Font_Bold = 0 switches it to regular. Both
            ' address lines follow the same pattern with their own settings.
            Fnt_Details = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then Fnt_Details = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' A width of 0 means the rest of the line from the left offset. The computed width is
            ' written back into Sales_Print_Ini, so later pages and later calls see the non-zero
            ' value and keep it.
            If Sales_Print_Ini.CompName_Width = 0 Then Sales_Print_Ini.CompName_Width = PrintPage_Width - Sales_Print_Ini.CompName_Left
            RectF = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)
            ' Alignment is taken from the first character of CompName_Align, upper-cased. L gives
            ' left, R gives right, and anything else centres the text, including an empty setting,
            ' for which Mid returns an empty string.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF, sFormatLeft)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF, sFormatRight)
            Else
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF, sFormat)
            End If

            Fnt_Details = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then Fnt_Details = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            Str = Prop_CompAddr
            If Sales_Print_Ini.CompAddr1_Width = 0 Then Sales_Print_Ini.CompAddr1_Width = PrintPage_Width - Sales_Print_Ini.CompAddr1_Left
            RectF = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, Sales_Print_Ini.CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF, sFormatLeft)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF, sFormatRight)
            Else
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF, sFormat)
            End If

            Fnt_Details = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then Fnt_Details = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            ' Place, city and PIN are trimmed and joined with single spaces. A blank part still
            ' leaves its separator, so an empty place produces a leading space before the city.
            Str = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            If Sales_Print_Ini.CompAddr2_Width = 0 Then Sales_Print_Ini.CompAddr2_Width = PrintPage_Width - Sales_Print_Ini.CompAddr2_Left

            RectF = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, Sales_Print_Ini.CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF, sFormatLeft)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF, sFormatRight)
            Else
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF, sFormat)
            End If


            ' The e-mail line goes one row below the second address line, with that line's height
            ' and the CompAddr2 font, and spans the full width centred. When no e-mail is set,
            ' RectF stays on the address line.
            If Prop_CompEmail.Trim <> "" Then
                Str = Prop_CompEmail.Trim
                RectF = New Rectangle(Pos_left, RectF.Top + RectF.Height, PrintPage_Width, RectF.Height)
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF, sFormat)
            End If
            Pos_left = 0
            ' Pos_top picks up the top of whichever row was drawn last, the e-mail row or the
            ' second address line. From here the header moves down in CommonFontHeight steps.
            Pos_top = RectF.Y
            Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
            ' GSTin is left-aligned and the phone is right-aligned in the same row rectangle.
            ' GSTin is blanked when the number is empty or Prop_Print_Vat_Details is False. The
            ' phone text is blanked when the phone is empty.
            Str = "GSTin : " & Prop_CompTin.Trim
            If Prop_CompTin.Trim = "" Then Str = ""
            If Prop_Print_Vat_Details = False Then Str = ""
            Pos_top += CommonFontHeight
            RectF = New Rectangle(Pos_left, Pos_top, PrintPage_Width, CommonFontHeight)
            e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF, sFormatLeft)
            Str = "Ph " & Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then Str = ""
            e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF, sFormatRight)

            Pos_top += CommonFontHeight
            Str = "Tax Invoice"
            ' " (Duplicate)" is added only when Prop_Duplicate is set and Prop_Print_A4_Duplicate
            ' evaluates to 1. Val turns a non-numeric setting into 0, which leaves the plain
            ' title.
            If Prop_Duplicate And Val(Prop_Print_A4_Duplicate) = 1 Then
                Str &= " (Duplicate)"
            End If
            RectF = New Rectangle(Pos_left, Pos_top, PrintPage_Width, CommonFontHeight)
            ' The title is centred across the full width in 10-point bold Verdana.
            e.Graphics.DrawString(Str, New Font("Verdana", 10, FontStyle.Bold), Brushes.Black, RectF, sFormat)

            Pos_top += CommonFontHeight
            ' For a customer whose Cust_Sales_Type is 6 or 7, a three-line centred declaration
            ' goes under the title and pushes the panels below down by three rows. Without a
            ' customer row it is skipped.
            If Dv_Cust.Count > 0 Then
                If Val(Dv_Cust(0)("Cust_Sales_Type").ToString) = 6 Or Val(Dv_Cust(0)("Cust_Sales_Type").ToString) = 7 Then
                    Str = "(SUPPLY MEANT FOR EXPORT/SUPPLY TO SEZ UNIT OR SEZ DEVELOPER FOR"
                    RectF = New Rectangle(Pos_left, Pos_top, PrintPage_Width, CommonFontHeight)
                    e.Graphics.DrawString(Str, New Font("Verdana", 10, FontStyle.Regular), Brushes.Black, RectF, sFormat)

                    Pos_top += CommonFontHeight
                    Str = "AUTHORISED OPERATIONS UNDER BOND OR LETTER OF UNDERTAKING"
                    RectF = New Rectangle(Pos_left, Pos_top, PrintPage_Width, CommonFontHeight)
                    e.Graphics.DrawString(Str, New Font("Verdana", 10, FontStyle.Regular), Brushes.Black, RectF, sFormat)
                    Pos_top += CommonFontHeight
                    Str = "WITHOUT PAYMENT OF IGST)"
                    RectF = New Rectangle(Pos_left, Pos_top, PrintPage_Width, CommonFontHeight)
                    e.Graphics.DrawString(Str, New Font("Verdana", 10, FontStyle.Regular), Brushes.Black, RectF, sFormat)
                End If
            End If
            ' This grey rule marks the top of the customer and invoice panels.
            Pos_top += CommonFontHeight
            e.Graphics.DrawLine(Pens.Gray, Pos_left, Pos_top, PrintPage_Width, Pos_top)

            ' The "Customer Details" caption is a black bar with white text across the left 60% of
            ' the width. RectF keeps this bar, and the "Invoice Details" bar is later placed to
            ' its right using these bounds.
            RectF = New Rectangle(Pos_left, Pos_top, CInt(PrintPage_Width * 0.6), CommonFontHeight)
            myPen.DashStyle = Drawing2D.DashStyle.Solid
            myPen.Color = Color.Black
            e.Graphics.FillRectangle(myPen.Brush, RectF)
            Str = "Customer Details"
            e.Graphics.DrawString(Str, Fnt_Details, Brushes.White, RectF, sFormatLeft)

            ' Rect_Small_Left is the left panel's first row, 3 units below the caption bar. Labels
            ' take 20% of its width and values the other 80%: at width 800 the panel is 480 wide,
            ' with labels 96 and values 384. Each later field moves the label and value rectangles
            ' down one row, so the label rectangle doubles as the panel's row cursor.
            Pos_top += (CommonFontHeight + 3)
            Rect_Small_Left = New Rectangle(Pos_left, Pos_top, CInt(PrintPage_Width * 0.6), CommonFontHeight)


            Rect_Small_Left_1 = New Rectangle(Rect_Small_Left.Left, Rect_Small_Left.Top, CInt(Rect_Small_Left.Width * 0.2), Rect_Small_Left.Height)
            Str = "Name"
            Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatLeft)

            ' The name value is drawn only when a customer row exists. Rect_Small_Right_1 is first
            ' positioned here, and every later value rectangle in the panel is stacked down from
            ' it.
            If Dv_Cust.Count > 0 Then
                Rect_Small_Right_1 = New Rectangle(Rect_Small_Left_1.Left + Rect_Small_Left_1.Width, Rect_Small_Left_1.Top, CInt(Rect_Small_Left.Width * 0.8), Rect_Small_Left_1.Height)
                Str = Dv_Cust(0)("Cust_Name").ToString
                Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatLeft)
            End If


            Rect_Small_Left_1 = New Rectangle(Rect_Small_Left_1.Left, Rect_Small_Left_1.Top + Rect_Small_Left_1.Height, Rect_Small_Left_1.Width, Rect_Small_Left_1.Height)
            Str = "Address"
            Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatLeft)

            If ChkOffline() = False And Dv_Ship_Adress.Count > 0 Then
                If Dv_Ship_Adress.Count > 0 Then
                    Rect_Small_Right_1 = New Rectangle(Rect_Small_Right_1.Left, Rect_Small_Right_1.Top + Rect_Small_Right_1.Height, Rect_Small_Right_1.Width, Rect_Small_Right_1.Height)
                    Str = Dv_Ship_Adress(0)("CustShip_Address_1").ToString
                    Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatLeft)
                End If
                If Dv_Ship_Adress.Count > 0 Then
                    If Dv_Ship_Adress(0)("CustShip_Address_2").ToString <> String.Empty Then
                        Rect_Small_Left_1 = New Rectangle(Rect_Small_Left_1.Left, Rect_Small_Left_1.Top + Rect_Small_Left_1.Height, Rect_Small_Left_1.Width, Rect_Small_Left_1.Height)
                        Str = ""
                        Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
                        e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatLeft)

                        Rect_Small_Right_1 = New Rectangle(Rect_Small_Right_1.Left, Rect_Small_Right_1.Top + Rect_Small_Right_1.Height, Rect_Small_Right_1.Width, Rect_Small_Right_1.Height)
                        Str = Dv_Ship_Adress(0)("CustShip_Address_2").ToString
                        Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatLeft)
                    End If
                    If Dv_Ship_Adress(0)("CustShip_Address_3").ToString <> String.Empty Then
                        Rect_Small_Left_1 = New Rectangle(Rect_Small_Left_1.Left, Rect_Small_Left_1.Top + Rect_Small_Left_1.Height, Rect_Small_Left_1.Width, Rect_Small_Left_1.Height)
                        Str = ""
                        Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
                        e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatLeft)

                        Rect_Small_Right_1 = New Rectangle(Rect_Small_Right_1.Left, Rect_Small_Right_1.Top + Rect_Small_Right_1.Height, Rect_Small_Right_1.Width, Rect_Small_Right_1.Height)
                        Str = Dv_Ship_Adress(0)("CustShip_Address_3").ToString
                        Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatLeft)
                    End If
                End If
                Rect_Small_Left_1 = New Rectangle(Rect_Small_Left_1.Left, Rect_Small_Left_1.Top + Rect_Small_Left_1.Height, Rect_Small_Left_1.Width, Rect_Small_Left_1.Height)
                Str = "Place"
                Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatLeft)
                If Dv_Ship_Adress.Count > 0 Then
                    Rect_Small_Right_1 = New Rectangle(Rect_Small_Right_1.Left, Rect_Small_Right_1.Top + Rect_Small_Right_1.Height, Rect_Small_Right_1.Width, Rect_Small_Right_1.Height)
                    Str = Dv_Ship_Adress(0)("CustShip_Place").ToString
                    Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatLeft)
                End If
                Rect_Small_Left_1 = New Rectangle(Rect_Small_Left_1.Left, Rect_Small_Left_1.Top + Rect_Small_Left_1.Height, Rect_Small_Left_1.Width, Rect_Small_Left_1.Height)
                Str = "City"
                Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatLeft)
                If Dv_Ship_Adress.Count > 0 Then
                    Rect_Small_Right_1 = New Rectangle(Rect_Small_Right_1.Left, Rect_Small_Right_1.Top + Rect_Small_Right_1.Height, Rect_Small_Right_1.Width, Rect_Small_Right_1.Height)
                    Str = Dv_Ship_Adress(0)("CustShip_City").ToString
                    ' The PIN follows the city after a comma only when present, so city X with PIN
                    ' 123456 prints "X, 123456".
                    If Dv_Ship_Adress(0)("CustShip_PinCode").ToString <> String.Empty Then Str = Str & ", " & Dv_Ship_Adress(0)("CustShip_PinCode").ToString
                    Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatLeft)
                End If
                Rect_Small_Left_1 = New Rectangle(Rect_Small_Left_1.Left, Rect_Small_Left_1.Top + Rect_Small_Left_1.Height, Rect_Small_Left_1.Width, Rect_Small_Left_1.Height)
                Str = "Phone"
                Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatLeft)
                If Dv_Ship_Adress.Count > 0 Then
                    Rect_Small_Right_1 = New Rectangle(Rect_Small_Right_1.Left, Rect_Small_Right_1.Top + Rect_Small_Right_1.Height, Rect_Small_Right_1.Width, Rect_Small_Right_1.Height)
                    Str = Dv_Ship_Adress(0)("CustShip_Mobile").ToString
                    Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatLeft)
                End If
            Else
                ' In the offline or no-shipping case, each customer field also needs a customer
                ' row. Without one, only the labels print.
                If Dv_Cust.Count > 0 Then
                    Rect_Small_Right_1 = New Rectangle(Rect_Small_Right_1.Left, Rect_Small_Right_1.Top + Rect_Small_Right_1.Height, Rect_Small_Right_1.Width, Rect_Small_Right_1.Height)
                    Str = Dv_Cust(0)("Cust_Address_1").ToString
                    Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatLeft)
                End If
                If Dv_Cust.Count > 0 Then
                    If Dv_Cust(0)("Cust_Address_2").ToString <> String.Empty Then
                        Rect_Small_Left_1 = New Rectangle(Rect_Small_Left_1.Left, Rect_Small_Left_1.Top + Rect_Small_Left_1.Height, Rect_Small_Left_1.Width, Rect_Small_Left_1.Height)
                        Str = ""
                        Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
                        e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatLeft)

                        Rect_Small_Right_1 = New Rectangle(Rect_Small_Right_1.Left, Rect_Small_Right_1.Top + Rect_Small_Right_1.Height, Rect_Small_Right_1.Width, Rect_Small_Right_1.Height)
                        Str = Dv_Cust(0)("Cust_Address_2").ToString
                        Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatLeft)
                    End If
                    If Dv_Cust(0)("Cust_Address_3").ToString <> String.Empty Then
                        Rect_Small_Left_1 = New Rectangle(Rect_Small_Left_1.Left, Rect_Small_Left_1.Top + Rect_Small_Left_1.Height, Rect_Small_Left_1.Width, Rect_Small_Left_1.Height)
                        Str = ""
                        Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
                        e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatLeft)

                        Rect_Small_Right_1 = New Rectangle(Rect_Small_Right_1.Left, Rect_Small_Right_1.Top + Rect_Small_Right_1.Height, Rect_Small_Right_1.Width, Rect_Small_Right_1.Height)
                        Str = Dv_Cust(0)("Cust_Address_3").ToString
                        Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatLeft)
                    End If
                End If
                Rect_Small_Left_1 = New Rectangle(Rect_Small_Left_1.Left, Rect_Small_Left_1.Top + Rect_Small_Left_1.Height, Rect_Small_Left_1.Width, Rect_Small_Left_1.Height)
                Str = "Place"
                Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatLeft)
                If Dv_Cust.Count > 0 Then
                    Rect_Small_Right_1 = New Rectangle(Rect_Small_Right_1.Left, Rect_Small_Right_1.Top + Rect_Small_Right_1.Height, Rect_Small_Right_1.Width, Rect_Small_Right_1.Height)
                    Str = Dv_Cust(0)("Cust_Place").ToString
                    Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatLeft)
                End If
                Rect_Small_Left_1 = New Rectangle(Rect_Small_Left_1.Left, Rect_Small_Left_1.Top + Rect_Small_Left_1.Height, Rect_Small_Left_1.Width, Rect_Small_Left_1.Height)
                Str = "City"
                Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatLeft)
                If Dv_Cust.Count > 0 Then
                    Rect_Small_Right_1 = New Rectangle(Rect_Small_Right_1.Left, Rect_Small_Right_1.Top + Rect_Small_Right_1.Height, Rect_Small_Right_1.Width, Rect_Small_Right_1.Height)
                    Str = Dv_Cust(0)("Cust_City").ToString
                    If Dv_Cust(0)("Cust_PinCode").ToString <> String.Empty Then Str = Str & ", " & Dv_Cust(0)("Cust_PinCode").ToString
                    Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatLeft)
                End If
                Rect_Small_Left_1 = New Rectangle(Rect_Small_Left_1.Left, Rect_Small_Left_1.Top + Rect_Small_Left_1.Height, Rect_Small_Left_1.Width, Rect_Small_Left_1.Height)
                Str = "Phone"
                Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatLeft)
                If Dv_Cust.Count > 0 Then
                    Rect_Small_Right_1 = New Rectangle(Rect_Small_Right_1.Left, Rect_Small_Right_1.Top + Rect_Small_Right_1.Height, Rect_Small_Right_1.Width, Rect_Small_Right_1.Height)
                    Str = Dv_Cust(0)("Cust_Mobile").ToString
                    Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatLeft)
                End If
            End If

            ' Extra customer rows follow the address. The GST number prints when present. For
            ' sales type 6 or 7 with a non-blank bond number, the bond number prints in 10-point
            ' bold, followed by its validity period.
            If Dv_Cust.Count > 0 Then

                If Dv_Cust(0)("Cust_Gst_Number").ToString <> String.Empty Then
                    Rect_Small_Left_1 = New Rectangle(Rect_Small_Left_1.Left, Rect_Small_Left_1.Top + Rect_Small_Left_1.Height, Rect_Small_Left_1.Width, Rect_Small_Left_1.Height)
                    Str = "Gst"
                    Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatLeft)

                    Rect_Small_Right_1 = New Rectangle(Rect_Small_Right_1.Left, Rect_Small_Right_1.Top + Rect_Small_Right_1.Height, Rect_Small_Right_1.Width, Rect_Small_Right_1.Height)
                    Str = Dv_Cust(0)("Cust_Gst_Number").ToString
                    Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatLeft)
                End If
                If Trim(Dv_Cust(0)("Cust_Bond_No").ToString) <> "" And (Val(Dv_Cust(0)("Cust_Sales_Type").ToString) = 6 Or Val(Dv_Cust(0)("Cust_Sales_Type").ToString) = 7) Then
                    Rect_Small_Left_1 = New Rectangle(Rect_Small_Left_1.Left, Rect_Small_Left_1.Top + Rect_Small_Left_1.Height, Rect_Small_Left_1.Width, Rect_Small_Left_1.Height)
                    Str = "LUT/Bond No "
                    Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatLeft)

                    Rect_Small_Right_1 = New Rectangle(Rect_Small_Right_1.Left, Rect_Small_Right_1.Top + Rect_Small_Right_1.Height, Rect_Small_Right_1.Width, Rect_Small_Right_1.Height)
                    Str = Dv_Cust(0)("Cust_Bond_No").ToString
                    Fnt_Details = New Font(Fnt_Name, 10, FontStyle.Bold)
                    e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatLeft)

                    Rect_Small_Left_1 = New Rectangle(Rect_Small_Left_1.Left, Rect_Small_Left_1.Top + Rect_Small_Left_1.Height, Rect_Small_Left_1.Width, Rect_Small_Left_1.Height)
                    Str = "Period "
                    Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatLeft)

                    Rect_Small_Right_1 = New Rectangle(Rect_Small_Right_1.Left, Rect_Small_Right_1.Top + Rect_Small_Right_1.Height, Rect_Small_Right_1.Width, Rect_Small_Right_1.Height)
                    ' The bond period is printed as two dd/MM/yy dates joined by " - ".
                    Str = Format(Dv_Cust(0)("Cust_Bond_From"), "dd/MM/yy") & " - " & Format(Dv_Cust(0)("Cust_Bond_To"), "dd/MM/yy")
                    Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatLeft)
                End If

            End If

            ' Pos_top is set 3 units below the last customer-panel row, and the loyalty row,
            ' salesman row and item table are placed from it. The number of rows the customer
            ' panel used therefore decides where the table starts.
            Pos_top = Rect_Small_Left_1.Top + Rect_Small_Left_1.Height + 3
            ' The "Invoice Details" bar sits to the right of the "Customer Details" bar on the
            ' same row and fills the remaining 40% of the width. Its caption is right-aligned.
            RectF = New Rectangle(RectF.Left + RectF.Width, RectF.Top, PrintPage_Width - RectF.Width, RectF.Height)
            myPen.DashStyle = Drawing2D.DashStyle.Solid
            myPen.Color = Color.Black
            e.Graphics.FillRectangle(myPen.Brush, RectF)
            Str = "Invoice Details"
            Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, Fnt_Details, Brushes.White, RectF, sFormatRight)

            ' The right panel starts at the top of the first customer row. Its label column takes
            ' 55% and its value column 45%; the cut-sheet portrait layout swaps these to 45 and
            ' 55. At width 800 the panel is 320 wide from x 480, giving a label of 176 and a value
            ' of 144.
            Rect_Small_Left = New Rectangle(Rect_Small_Left.Left + Rect_Small_Left.Width, Rect_Small_Left.Top, PrintPage_Width - Rect_Small_Left.Width, Rect_Small_Left.Height)

            Rect_Small_Left_1 = New Rectangle(Rect_Small_Left.Left, Rect_Small_Left.Top, CInt(Rect_Small_Left.Width * 0.55), Rect_Small_Left.Height)
            If Portrait And Prop_Print_A4Cut_Sheet Then
                Rect_Small_Left_1 = New Rectangle(Rect_Small_Left.Left, Rect_Small_Left.Top, CInt(Rect_Small_Left.Width * 0.45), Rect_Small_Left.Height)
            End If
            Str = "Date"
            Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatRight)

            Rect_Small_Right_1 = New Rectangle(Rect_Small_Left_1.Left + Rect_Small_Left_1.Width, Rect_Small_Left_1.Top, CInt(Rect_Small_Left.Width * 0.45), Rect_Small_Left_1.Height)
            If Portrait And Prop_Print_A4Cut_Sheet Then
                Rect_Small_Right_1 = New Rectangle(Rect_Small_Left_1.Left + Rect_Small_Left_1.Width, Rect_Small_Left_1.Top, CInt(Rect_Small_Left.Width * 0.55), Rect_Small_Left_1.Height)
            End If

            ' Dv_Head(0) is read without a row-count check, so a bill header must be loaded before
            ' printing. An empty header view raises an exception, and the page ends in the Catch
            ' block.
            Str = Format(Dv_Head(0)("Bill_Date"), "dd/MM/yyyy")
            Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatRight)


            Rect_Small_Left_1 = New Rectangle(Rect_Small_Left_1.Left, Rect_Small_Left_1.Top + Rect_Small_Left_1.Height, Rect_Small_Left_1.Width, Rect_Small_Left_1.Height)
            Str = "Number"
            Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatRight)

            Rect_Small_Right_1 = New Rectangle(Rect_Small_Right_1.Left, Rect_Small_Right_1.Top + Rect_Small_Right_1.Height, Rect_Small_Right_1.Width, Rect_Small_Right_1.Height)
            ' The bill number defaults to Bill_Ref_No in 8-point bold. With Print_Head_BillNo on,
            ' only the font changes. With Print_Head_CtrBillNo on, the text becomes
            ' Ctr_Code/Bill_Ref_No with that setting's font, and because it is applied second it
            ' wins when both are on. For example, counter A and number 125 print "A/125".
            Str = Dv_Head(0)("Bill_Ref_No").ToString
            Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
            With Sales_Print_Ini
                Fnt_Details_Bold = Fnt_Details
                If Val(.Print_Head_BillNo(.Print)) = 1 Then
                    Fnt_Head_BillNo = .Print_Head_BillNo(.FontName)
                    ' A blank font name falls back to Verdana, and a size of 0 or less, including
                    ' a non-numeric setting, falls back to 8.
                    If Fnt_Head_BillNo = String.Empty Then Fnt_Head_BillNo = Fnt_Name
                    Font_Head_BillNo = Val(.Print_Head_BillNo(.FontSize))
                    If Font_Head_BillNo <= 0 Then Font_Head_BillNo = 8
                    Font_Head_BillNo_Bold = IIf(Val(.Print_Head_BillNo(.FontBold)) = 0, False, True)
                    Dim F As FontStyle = FontStyle.Regular
                    If Font_Head_BillNo_Bold Then F = FontStyle.Bold
                    Fnt_Details_Bold = New Font(Fnt_Head_BillNo, Font_Head_BillNo, F)
                End If
                If Val(.Print_Head_CtrBillNo(.Print)) = 1 Then
                    Str = Trim(Dv_Head(0)("Ctr_Code").ToString) & "/" & Trim(Dv_Head(0)("Bill_Ref_No").ToString)
                    Fnt_Head_BillNo = .Print_Head_CtrBillNo(.FontName)
                    If Fnt_Head_BillNo = String.Empty Then Fnt_Head_BillNo = Fnt_Name
                    Font_Head_BillNo = Val(.Print_Head_CtrBillNo(.FontSize))
                    If Font_Head_BillNo <= 0 Then Font_Head_BillNo = 8
                    Font_Head_BillNo_Bold = IIf(Val(.Print_Head_CtrBillNo(.FontBold)) = 0, False, True)
                    Dim F As FontStyle = FontStyle.Regular
                    If Font_Head_BillNo_Bold Then F = FontStyle.Bold
                    Fnt_Details_Bold = New Font(Fnt_Head_BillNo, Font_Head_BillNo, F)
                End If

            End With
            ' Fnt_Details is reset to regular here because it was left bold for the bill number.
            ' The number itself is drawn with Fnt_Details_Bold.
            Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, Fnt_Details_Bold, Brushes.Black, Rect_Small_Right_1, sFormatRight)

            Rect_Small_Left_1 = New Rectangle(Rect_Small_Left_1.Left, Rect_Small_Left_1.Top + Rect_Small_Left_1.Height, Rect_Small_Left_1.Width, Rect_Small_Left_1.Height)
            Str = "Amount"
            Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatRight)

            Rect_Small_Right_1 = New Rectangle(Rect_Small_Right_1.Left, Rect_Small_Right_1.Top + Rect_Small_Right_1.Height, Rect_Small_Right_1.Width, Rect_Small_Right_1.Height)
            ' Amount shows the bill net amount, the same figure printed as Net Amount at the
            ' bottom.
            Str = Format(Val(Dv_Head(0)("Bill_Net_Amt").ToString), Format_AmtWithPaise)
            Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatRight)


            ' Loyalty_Pos_Top starts at Pos_top. The loyalty and salesman rows are each drawn one
            ' row above it, and after each it moves up to that row. When both print, the salesman
            ' row sits directly above the loyalty row.
            Dim Loyalty_Pos_Top As Integer = Pos_top
            Dim Loyalty_Opening_Field_Width As Integer = 0
            ' The loyalty row prints when Prop_Print_A4_Loyalty is 1 and either loyalty view has
            ' rows. Without the opening-value setting it is a single "Loy Points" row in the
            ' panel's normal columns, showing the header points.
            If Val(Prop_Print_A4_Loyalty) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then
                Rect_Small_Left_1 = New Rectangle(Rect_Small_Left_1.Left, Loyalty_Pos_Top - Rect_Small_Left_1.Height, Rect_Small_Left_1.Width, Rect_Small_Left_1.Height)
                If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                    ' With the opening-value setting, three label/value pairs are laid out right
                    ' to left in equal fields of ((width * 0.8) - 80) / 6. At width 800 that is
                    ' (640 - 80) / 6 = 93.3, stored as 93. Closing goes at x 614 with its value at
                    ' 707, Earned at 428 and 521, and Loy Open at 242 and 335.
                    Loyalty_Opening_Field_Width = CInt(((PrintPage_Width * 0.8) - 80) / 6)
                    Rect_Small_Left_1 = New Rectangle(PrintPage_Width - (Loyalty_Opening_Field_Width * 2), Loyalty_Pos_Top - Rect_Small_Left_1.Height, Loyalty_Opening_Field_Width, Rect_Small_Left_1.Height)
                    Str = "Closing"
                Else
                    Str = "Loy Points"
                End If
                Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatRight)

                ' Without the opening-value setting, the value keeps the panel's normal value
                ' column. With it, the value sits in the field directly after its label.
                Rect_Small_Right_1 = New Rectangle(Rect_Small_Right_1.Left, Rect_Small_Left_1.Top, Rect_Small_Right_1.Width, Rect_Small_Right_1.Height)
                If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                    Rect_Small_Right_1 = New Rectangle(Rect_Small_Left_1.Left + Rect_Small_Left_1.Width, Rect_Small_Left_1.Top, Rect_Small_Left_1.Width, Rect_Small_Right_1.Height)
                End If
                Str = String.Empty
                ' Closing shows the header points. A missing header row or a zero value prints
                ' blank.
                If Dv_Loyprg_Head.Count > 0 Then Str = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                If Val(Str) = 0 Then Str = String.Empty
                Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatRight)

                If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                    Rect_Small_Left_1 = New Rectangle(Rect_Small_Left_1.Left - (Rect_Small_Left_1.Width * 2), Rect_Small_Left_1.Top, Rect_Small_Left_1.Width, Rect_Small_Left_1.Height)
                    Str = "Earned"
                    Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatRight)

                    Rect_Small_Right_1 = New Rectangle(Rect_Small_Left_1.Left + Rect_Small_Left_1.Width, Rect_Small_Left_1.Top, Rect_Small_Left_1.Width, Rect_Small_Right_1.Height)
                    Str = String.Empty
                    ' Earned shows the points from the first loyalty detail row, and prints blank
                    ' when that is zero.
                    If Dv_Loyprg_Dtl.Count > 0 Then Str = Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                    If Val(Str) = 0 Then Str = String.Empty
                    Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatRight)

                    Rect_Small_Left_1 = New Rectangle(Rect_Small_Left_1.Left - (Rect_Small_Left_1.Width * 2), Rect_Small_Left_1.Top, Rect_Small_Left_1.Width, Rect_Small_Left_1.Height)
                    Str = "Loy Open"
                    Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatRight)

                    Rect_Small_Right_1 = New Rectangle(Rect_Small_Left_1.Left + Rect_Small_Left_1.Width, Rect_Small_Left_1.Top, Rect_Small_Right_1.Width, Rect_Small_Right_1.Height)
                    Str = String.Empty
                    ' Loy Open is derived as header points minus earned points, so 150 closing and
                    ' 20 earned show 130. The subtraction is skipped when the header points are
                    ' zero, and a zero result prints blank.
                    If Dv_Loyprg_Head.Count > 0 Then Str = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                    If Dv_Loyprg_Dtl.Count > 0 And Val(Str) <> 0 Then Str = Val(Str) - Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                    If Val(Str) = 0 Then Str = String.Empty
                    Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatRight)

                    Rect_Small_Left_1 = New Rectangle(Rect_Small_Left.Left, Rect_Small_Left_1.Top, CInt(Rect_Small_Left.Width * 0.55), Rect_Small_Left.Height)
                    Rect_Small_Right_1 = New Rectangle(Rect_Small_Left_1.Left + Rect_Small_Left_1.Width, Rect_Small_Left_1.Top, CInt(Rect_Small_Left.Width * 0.45), Rect_Small_Left_1.Height)

                    ' The panel's normal label and value rectangles are rebuilt at the loyalty
                    ' row, including the cut-sheet 45/55 variant, so a salesman row that follows
                    ' uses the standard column split.
                    Rect_Small_Left_1 = New Rectangle(Rect_Small_Left.Left, Rect_Small_Left_1.Top, CInt(Rect_Small_Left.Width * 0.55), Rect_Small_Left.Height)
                    If Portrait And Prop_Print_A4Cut_Sheet Then
                        Rect_Small_Left_1 = New Rectangle(Rect_Small_Left.Left, Rect_Small_Left_1.Top, CInt(Rect_Small_Left.Width * 0.45), Rect_Small_Left.Height)
                    End If
                    Rect_Small_Right_1 = New Rectangle(Rect_Small_Left_1.Left + Rect_Small_Left_1.Width, Rect_Small_Left_1.Top, CInt(Rect_Small_Left.Width * 0.45), Rect_Small_Left_1.Height)
                    If Portrait And Prop_Print_A4Cut_Sheet Then
                        Rect_Small_Right_1 = New Rectangle(Rect_Small_Left_1.Left + Rect_Small_Left_1.Width, Rect_Small_Left_1.Top, CInt(Rect_Small_Left.Width * 0.55), Rect_Small_Left_1.Height)
                    End If
                End If
                Loyalty_Pos_Top = Rect_Small_Left_1.Top
            End If
            ' The salesman row prints when Prop_Print_A4_SalesMan is 1 and a salesman header
            ' exists. The code is looked up in Dv_SalesMan_Mast and its SalesMan_Id printed; a
            ' negative lookup index leaves the value blank.
            If Val(Prop_Print_A4_SalesMan) = 1 And Dv_SalesMan_Head.Count > 0 Then
                Rect_Small_Left_1 = New Rectangle(Rect_Small_Left_1.Left, Loyalty_Pos_Top - Rect_Small_Left_1.Height, Rect_Small_Left_1.Width, Rect_Small_Left_1.Height)
                Str = "Salesman"
                Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatRight)

                Rect_Small_Right_1 = New Rectangle(Rect_Small_Right_1.Left, Rect_Small_Left_1.Top, Rect_Small_Right_1.Width, Rect_Small_Right_1.Height)
                Str = ""
                Dlen = Dv_SalesMan_Mast.Find(Val(Dv_SalesMan_Head(0)("SalesMan_Code").ToString))
                If Dlen >= 0 Then Str = Dv_SalesMan_Mast(Dlen)("SalesMan_Id").ToString
                Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatRight)
                Loyalty_Pos_Top = Rect_Small_Left_1.Top
            End If

            ' These are the item table's column shares, as fractions of the page width. With the
            ' fixed Sno 0.05, HSN 0.1, Qty 0.08 and Gst% 0.08 columns, the default set adds up to
            ' 1.00, counting Disc_Per twice for its two columns. The cut-sheet set also adds up to
            ' 1.00, with a narrower Description and wider number columns.
            Dim Item_Per As Double = 0
            Dim Mrp_Per As Double = 0
            Dim Disc_Per As Double = 0
            Dim Net_Per As Double = 0
            Dim Currate_Per As Double = 0
            Item_Per = 0.25
            Net_Per = 0.12
            Mrp_Per = 0.08
            Disc_Per = 0.08
            Currate_Per = 0.08
            If Portrait And Prop_Print_A4Cut_Sheet Then
                Item_Per = 0.17
                Net_Per = 0.14
                Mrp_Per = 0.1
                Disc_Per = 0.09
                Currate_Per = 0.1
            End If
            ' When the bill has no item discount, both discount columns drop to zero width and
            ' their shares move to Description, so the row still spans the full width. In the
            ' default layout Description becomes 0.25 + 0.08 + 0.08 = 0.41.
            If Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString) = 0 Then
                Item_Per += Disc_Per
                Item_Per += Disc_Per
                Disc_Per = 0
            End If
            ' When the MRP column is switched off, its share also goes to Description.
            If Val(Config_Var_Print_MRP_Bill_Value) = 0 Then
                Item_Per += Mrp_Per
                Mrp_Per = 0
            End If
            ' In basic-amount mode, Rate widens by 0.02 taken from Description. Rates in that mode
            ' are printed with four decimals.
            If Prop_Print_A4_BasicAmt = 1 Then
                Item_Per -= 0.02
                Currate_Per += 0.02
            End If
            e.Graphics.DrawLine(Pens.Gray, Pos_left, Pos_top, PrintPage_Width, Pos_top)

            ' Header rectangles are chained left to right, each starting at the previous one's
            ' right edge, so a zero-width column simply disappears. At width 800 with no discount
            ' and no MRP, the widths are Sno 40, HSN 80, Description 392, Qty 64, Rate 64, Gst% 64
            ' and Amount 96, totalling 800.
            Rect_Small_Left = New Rectangle(Pos_left, Pos_top + 2, CInt(PrintPage_Width * 0.05), CommonFontHeight)
            Rect_Small_Left_1 = New Rectangle(Rect_Small_Left.Left + Rect_Small_Left.Width, Rect_Small_Left.Top, CInt(PrintPage_Width * 0.1), CommonFontHeight)
            RectF_Dtl_ItemCode = New Rectangle(Rect_Small_Left_1.Left + Rect_Small_Left_1.Width, Rect_Small_Left_1.Top, CInt(PrintPage_Width * Item_Per), CommonFontHeight)

            RectF_Dtl_Qty = New Rectangle(RectF_Dtl_ItemCode.Left + RectF_Dtl_ItemCode.Width, RectF_Dtl_ItemCode.Top, CInt(PrintPage_Width * 0.08), CommonFontHeight)
            RectF_Dtl_Rate = New Rectangle(RectF_Dtl_Qty.Left + RectF_Dtl_Qty.Width, RectF_Dtl_Qty.Top, CInt(PrintPage_Width * Currate_Per), CommonFontHeight)
            RectF_Dtl_Mrp = New Rectangle(RectF_Dtl_Rate.Left + RectF_Dtl_Rate.Width, RectF_Dtl_Rate.Top, CInt(PrintPage_Width * Mrp_Per), CommonFontHeight)

            RectF_Dtl_Disc_Perc = New Rectangle(RectF_Dtl_Mrp.Left + RectF_Dtl_Mrp.Width, RectF_Dtl_Mrp.Top, CInt(PrintPage_Width * Disc_Per), CommonFontHeight)
            RectF_Dtl_Disc_Amt = New Rectangle(RectF_Dtl_Disc_Perc.Left + RectF_Dtl_Disc_Perc.Width, RectF_Dtl_Disc_Perc.Top, CInt(PrintPage_Width * Disc_Per), CommonFontHeight)

            RectF_Dtl_Gst = New Rectangle(RectF_Dtl_Disc_Amt.Left + RectF_Dtl_Disc_Amt.Width, RectF_Dtl_Disc_Amt.Top, CInt(PrintPage_Width * 0.08), CommonFontHeight)
            RectF_Dtl_ItemNet = New Rectangle(RectF_Dtl_Gst.Left + RectF_Dtl_Gst.Width, RectF_Dtl_Gst.Top, CInt(PrintPage_Width * Net_Per), CommonFontHeight)

            Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)

            e.Graphics.DrawString("Sno", Fnt_Details, Brushes.Black, Rect_Small_Left, sFormatLeft)
            e.Graphics.DrawString("Hsn Code", Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatLeft)
            e.Graphics.DrawString("Description", Fnt_Details, Brushes.Black, RectF_Dtl_ItemCode, sFormatLeft)
            e.Graphics.DrawString("Qty", Fnt_Details, Brushes.Black, RectF_Dtl_Qty, sFormatRight)
            e.Graphics.DrawString("Rate", Fnt_Details, Brushes.Black, RectF_Dtl_Rate, sFormatRight)
            ' Captions for the MRP and discount columns are drawn only under the same conditions
            ' that gave those columns a width.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString("MRP", Fnt_Details, Brushes.Black, RectF_Dtl_Mrp, sFormatRight)
            If Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString) <> 0 Then
                e.Graphics.DrawString("Dis%", Fnt_Details, Brushes.Black, RectF_Dtl_Disc_Perc, sFormatRight)
                e.Graphics.DrawString("DisAmt", Fnt_Details, Brushes.Black, RectF_Dtl_Disc_Amt, sFormatRight)
            End If
            e.Graphics.DrawString("Gst%", Fnt_Details, Brushes.Black, RectF_Dtl_Gst, sFormatRight)
            e.Graphics.DrawString("Amount", Fnt_Details, Brushes.Black, RectF_Dtl_ItemNet, sFormatRight)
            ' Pos_top moves below the header row. RectF_Dtl_ItemCode still holds the header row,
            ' and the item loop starts from its bottom edge.
            Pos_top += (CommonFontHeight + 2)
            e.Graphics.DrawLine(Pens.Gray, Pos_left, Pos_top, PrintPage_Width, Pos_top)

            ' Sno resumes from More_Page_Sno, which a page break sets to the last number printed.
            ' Sno is incremented before each row is drawn, so a page that broke after item 12
            ' starts this page at 13.
            Sno = More_Page_Sno
            ' Invoice-level amounts are read once from the header row. They are used only by the
            ' totals band, which is drawn only on a page that gets past the item loop and the note
            ' check without breaking.
            Dim Inv_Basic_Amt As Double = Val(Dv_Head(0)("Bill_Basic_Amt").ToString)
            Dim Inv_Net_Amt As Double = Val(Dv_Head(0)("Bill_Net_Amt").ToString)
            Dim Inv_VatAmt As Double = Val(Dv_Head(0)("Bill_Vat_Amt").ToString)
            Dim Inv_Disc_Amt As Double = Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString)
            Dim Inv_Cash_Disc1_Per As Double = Val(Dv_Head(0)("Bill_Cash_Disc1_Perc").ToString)
            Dim Inv_Cash_Disc1_Amt As Double = Val(Dv_Head(0)("Bill_Cash_Disc1_Amt").ToString)
            Dim Inv_Disc2_Amt As Double = Val(Dv_Head(0)("Bill_Item_Disc2_Amt").ToString)
            Dim Inv_Cash_Disc2_Per As Double = Val(Dv_Head(0)("Bill_Cash_Disc2_Perc").ToString)
            Dim Inv_Cash_Disc2_Amt As Double = Val(Dv_Head(0)("Bill_Cash_Disc2_Amt").ToString)
            Dim Inv_Exchange_Amt As Double = Val(Dv_Head(0)("Bill_Exchange_amt").ToString)
            Dim Inv_Service_Charge_Amt As Double = Val(Dv_Head(0)("Bill_Paym_SrvChrg_Amt").ToString)
            Dim Inv_Tcs_Amt As Double = Val(Dv_Head(0)("Bill_TCS_Amt").ToString)
            Dim Inv_Packing_Amt As Double = Val(Dv_Head(0)("Bill_Packing_Amt").ToString)
            Dim Inv_Freight_Amt As Double = Val(Dv_Head(0)("Bill_Freight_Amt").ToString)
            Dim Inv_Cess_Amt As Double = Val(Dv_Head(0)("Bill_Cess_Amt").ToString)
            Dim Inv_Addl_Cess_Amt As Double = Val(Dv_Head(0)("Bill_AddlCess_Amt").ToString)
            Dim Inv_Oth_Cess_Amt As Double = Val(Dv_Head(0)("Bill_OthCess_Amt").ToString)
            Dim Inv_RoundOff As Double = Val(Dv_Head(0)("Bill_Round_Off_Amt").ToString)
            Dim Inv_Redeem_Dis_amt As Double = Val(Dv_Head(0)("Bill_Redeem_Dis_amt").ToString)
            Dim Inv_Cash_Tender As Double = Val(Dv_Head(0)("Bill_Paym_Cash_Tender").ToString)
            Dim Inv_Cash_Return As Double = Val(Dv_Head(0)("Bill_Paym_Cash_Return").ToString)
            ' The total quantity comes from the header, not from summing the rows drawn on this
            ' page.
            Dim Inv_TotalQty As Double = Val(Dv_Head(0)("Bill_Total_Qty").ToString)

            Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)

            CommonFontHeight = 15

            ' Print_Tax_Caption becomes False once any row on this page is printed net of tax, and
            ' the totals band then prints Total net of tax too. Str_Basic_Amt_Format switches Rate
            ' to four decimals at the same point and stays that way for later rows on the page.
            Dim Print_Tax_Caption As Boolean = True
            Dim Str_Basic_Amt_Format As String = Format_AmtWithPaise
            Dim Str_Variant, Printstr_Variant_Name, Str_Style_Name, Str_Var_Design_Code, Str_Var_Size_Name, Str_Var_Colour_Name As String
            ' Rows are read from More_Page_CurRow, the first row not yet printed. When the loop
            ' runs to the end, Cnt equals Dv_Dtl.Count, and the end-of-bill test after the loop
            ' relies on that.
            For Cnt = More_Page_CurRow To Dv_Dtl.Count - 1
                ' A row with a non-zero Bill_Void_Qty is skipped entirely and does not use up a
                ' serial number.
                If Val(Dv_Dtl(Cnt)("Bill_Void_Qty").ToString) <> 0 Then GoTo Skip_Row
                Dim vBillItemCode As Long = Val(Dv_Dtl(Cnt)("Bill_Item_Code").ToString)

                Dim Item_Qty As Double = Val(Dv_Dtl(Cnt)("Bill_Qty").ToString)
                Dim Item_Free_Qty As Double = Val(Dv_Dtl(Cnt)("Bill_Free_Qty").ToString)


                Dim Item_Rate As Double = Val(Dv_Dtl(Cnt)("Bill_Selling").ToString)
                Dim Item_BasicAmt As Double = Val(Dv_Dtl(Cnt)("Bill_Basic_Amt").ToString)
                Dim Item_Net As Double = Val(Dv_Dtl(Cnt)("Bill_Net_Amt").ToString)
                Dim Item_Disc_Per As Double = Val(Dv_Dtl(Cnt)("Bill_Item_Disc_Perc").ToString)
                Dim Item_Disc As Double = Val(Dv_Dtl(Cnt)("Bill_Item_Disc_Amt").ToString)
                Dim Item_Disc2_Amt As Double = Val(Dv_Dtl(Cnt)("Bill_Item_Disc2_Amt").ToString)
                Dim Item_Exchage_Amt As Double = Val(Dv_Dtl(Cnt)("Bill_Exchange_amt").ToString)
                Dim Item_Gst_Perc As Double = Val(Dv_Dtl(Cnt)("Bill_Vat_Perc").ToString)
                Dim Item_Gst_Amt As Double = Val(Dv_Dtl(Cnt)("Bill_Vat_Amt").ToString)
                Dim Item_Cess_Amt As Double = Val(Dv_Dtl(Cnt)("Bill_Cess_Amt").ToString)
                Dim Item_Cess_Per As Double = Val(Dv_Dtl(Cnt)("Bill_Cess_Rate").ToString)
                ' Dlen is one lookup index shared in turn by the batch, variant, item, serial and
                ' note lookups. Each lookup replaces the previous result, and a negative value
                ' means no match.
                Dlen = Dv_Batch.Find(Val(Dv_Dtl(Cnt)("Bill_Batch_Code").ToString))
                Dim Item_Mrp As Double = Val(Dv_Dtl(Cnt)("Bill_MRP").ToString)
                ' Basic-amount mode applies to rows whose formula id is not 13. The row amount is
                ' reduced by its GST amount, cess amount and Bill_Cess_Rate, and the rate becomes
                ' that figure divided by quantity. With basic 1180, GST 180, cess 0, rate field 0
                ' and quantity 2, this gives 1000 and a rate of 500.0000.
                If Prop_Print_A4_BasicAmt = 1 And Val(Dv_Dtl(Cnt)("Bill_Formula_Id").ToString) <> 13 Then
                    Print_Tax_Caption = False
                    Str_Basic_Amt_Format = "#0.0000"
                    Item_Rate = (Item_BasicAmt - Item_Gst_Amt - Item_Cess_Amt - Item_Cess_Per) / Item_Qty
                    Item_BasicAmt = Item_BasicAmt - Item_Gst_Amt - Item_Cess_Amt - Item_Cess_Per
                End If
                ' Batch, expiry and variant fields are cleared for every row, so a failed lookup
                ' never carries values over from the previous item.
                Str_Batch_No = ""
                Str_Exp_Date = ""


                Str_Variant = ""
                Printstr_Variant_Name = ""
                Str_Style_Name = ""
                Str_Var_Design_Code = ""
                Str_Var_Size_Name = ""
                Str_Var_Colour_Name = ""
                ' Batch details come from Dv_Batch when the row's batch code is found. The expiry
                ' prints as MM/yyyy only when its year is after 2000; dates in or before 2000
                ' print nothing.
                If Dlen >= 0 Then
                    Str_Batch_No = Trim(Dv_Batch(Dlen)("Batch_Batch_No") & "")
                    If Year(Dv_Batch(Dlen)("Batch_Exp_Dt")) > 2000 Then Str_Exp_Date = Format(Dv_Batch(Dlen)("Batch_Exp_Dt"), "MM/yyyy")

                    ' The variant lookup is keyed by the batch's variant code, so a row without a
                    ' matching batch gets no variant details.
                    Dlen = Dv_Variant.Find(Val(Dv_Batch(Dlen)("Batch_Variant_Code").ToString))
                    Str_Variant = ""
                    Printstr_Variant_Name = ""
                    Str_Style_Name = ""
                    Str_Var_Design_Code = ""
                    Str_Var_Size_Name = ""
                    Str_Var_Colour_Name = ""
                    If Dlen >= 0 Then
                        Str_Variant = Dv_Variant(Dlen)("Var_ID") & ""
                        Str_Style_Name = Dv_Variant(Dlen)("Style_Name") & ""
                        Str_Var_Design_Code = Dv_Variant(Dlen)("Var_Design_Code") & ""
                        Str_Var_Size_Name = Dv_Variant(Dlen)("Size_Name") & ""
                        Str_Var_Colour_Name = Dv_Variant(Dlen)("Colour_Name") & ""
                        ' Style, design code, size and colour are joined with commas in that
                        ' order, skipping empty parts. Style "Slim", no design, size "M" and
                        ' colour "Blue" give "Slim,M,Blue", which prints as a sub-line under the
                        ' item name.
                        If Str_Style_Name <> "" Then
                            If Printstr_Variant_Name <> "" Then Printstr_Variant_Name &= ","
                            Printstr_Variant_Name &= Str_Style_Name
                        End If
                        If Str_Var_Design_Code <> "" Then
                            If Printstr_Variant_Name <> "" Then Printstr_Variant_Name &= ","
                            Printstr_Variant_Name &= Str_Var_Design_Code
                        End If

                        If Str_Var_Size_Name <> "" Then
                            If Printstr_Variant_Name <> "" Then Printstr_Variant_Name &= ","
                            Printstr_Variant_Name &= Str_Var_Size_Name
                        End If
                        If Str_Var_Colour_Name <> "" Then
                            If Printstr_Variant_Name <> "" Then Printstr_Variant_Name &= ","
                            Printstr_Variant_Name &= Str_Var_Colour_Name
                        End If
                    End If
                End If

                ' The item master supplies the HSN code, quantity decimals and warranty months.
                ' When its Item_ID is not "0", the master name replaces the name stored on the
                ' bill row, and Item_ID becomes the part number. Otherwise Str_Part_No stays "0",
                ' which suppresses the part-number line.
                Dlen = Dv_Item.Find(vBillItemCode)
                Dim BillItemName As String = Trim(Dv_Dtl(Cnt)("Bill_Item_Name").ToString).ToUpper
                CmnItemHsn = ""
                Warranty_Month = 0
                Str_Part_No = "0"
                Dim item_decimal As Integer = 0
                Dim Regional_BillItemName As String = String.Empty
                If Dlen >= 0 Then
                    CmnItemHsn = Trim(Dv_Item(Dlen)("Item_Gst_HSN").ToString).ToUpper
                    item_decimal = Val(Dv_Item(Dlen)("item_decimal").ToString)
                    If Trim(Dv_Item(Dlen)("Item_ID").ToString) <> "0" Then
                        Str_Part_No = Dv_Item(Dlen)("Item_ID").ToString
                        BillItemName = Trim(Dv_Item(Dlen)("item_name").ToString).ToUpper
                        ' A regional short name is used only when Prop_Regional_Langauge is set
                        ' and the item has a non-blank short name; it then replaces the English
                        ' name on the row.
                        If Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item(Dlen)("item_lngShort_Name").ToString) <> "" Then
                            Regional_BillItemName = Trim(Dv_Item(Dlen)("item_lngShort_Name").ToString)
                        End If
                    End If
                    Warranty_Month = Val(Dv_Item(Dlen)("Item_Warranty_Month")).ToString
                End If
                Dim Serial_IMEI_No As String = ""
                Dim Serial_Battery_No As String = ""
                Dim Serial_Charger_No As String = ""
                Dim Serial_Serial_No As String = ""
                ' Serial details are looked up by the row's Bill_Sno only when ChkOffline()
                ' returns False. Offline, all four serial strings stay empty and add no sub-lines.
                If ChkOffline() = False Then
                    Dlen = Dv_Serial.Find(Val(Dv_Dtl(Cnt)("Bill_Sno").ToString))
                    If Dlen >= 0 Then
                        Serial_IMEI_No = Dv_Serial(Dlen)("Ser_Imei_No").ToString
                        Serial_Battery_No = Dv_Serial(Dlen)("Ser_Battery_No").ToString
                        Serial_Charger_No = Dv_Serial(Dlen)("Ser_Charger_No").ToString
                        Serial_Serial_No = Dv_Serial(Dlen)("Ser_Serial_No").ToString
                    End If
                End If

                ' A variant ID is prefixed to the item name, so variant V12 with name SHIRT prints
                ' "V12 SHIRT".
                If Str_Variant <> "" Then BillItemName = Str_Variant & " " & BillItemName
                Dlen = Dv_Dtl_Note.Find(Val(Dv_Dtl(Cnt)("Bill_Sno").ToString))
                Str_Note = ""
                Note_Count = 0
                If Dlen >= 0 Then
                    Str_Note = Trim(Dv_Dtl_Note(Dlen)("Bill_Note").ToString)
                    ' Note_Count becomes the extra height a note needs beyond its first row. A
                    ' three-line note split on CR LF gives (3 - 1) * 15 = 30. The page-break test
                    ' and the note rectangle both use it.
                    Note_Count = Split(Str_Note, vbCrLf).Count
                    Note_Count -= 1
                    If Note_Count < 0 Then Note_Count = 0
                    Note_Count *= CommonFontHeight
                End If
                ' Sno is incremented before the page-break test, which is why a break saves Sno -
                ' 1.
                Sno += 1

                ' Quantity is formatted with the item's own decimals: 0 gives "#0" and 2 gives
                ' "#0.00", so 3.5 prints as 3.50. A row with zero quantity but a free quantity
                ' shows the free quantity instead.
                cur_Str = Format(Item_Qty, IIf(item_decimal = 0, "#0", "#0." & New String("0", item_decimal)))
                If Val(Item_Qty) = 0 And Val(Item_Free_Qty) <> 0 Then cur_Str = Format(Item_Free_Qty, IIf(item_decimal = 0, "#0", "#0." & New String("0", item_decimal)))
                ' Print_Decimal_Count keeps the largest decimal count among the rows reached on
                ' this page, and it later formats Tot Qty.
                If item_decimal > Print_Decimal_Count Then Print_Decimal_Count = item_decimal
                ' RectF_Dtl_ItemCode is the table's vertical cursor. It ends at the bottom of the
                ' last line drawn for the previous item, sub-lines included, or at the header row
                ' for the first item on the page. The next row starts 2 units below it.
                Pos_top = RectF_Dtl_ItemCode.Top + RectF_Dtl_ItemCode.Height + 2
                ' Page-break test. The item area ends 12 + Message_Cnt rows above PaperSize, which
                ' leaves room for the separator, the totals band and the footer messages. With
                ' PaperSize 1169 and two messages the limit is 1169 - 15 * 14 = 959. The note's
                ' extra height and one row for each sub-line below the name are added so that they
                ' do not cross the limit.
                Dim Sub_Lines As Integer = Count_Filled(Printstr_Variant_Name, Str_Note, Serial_IMEI_No, Serial_Battery_No, Serial_Charger_No, Serial_Serial_No, Str_Batch_No & Str_Exp_Date)
                ' These two conditions must match the ones that draw the warranty and part-number
                ' lines further down. Otherwise the height estimate and the printed lines
                ' disagree, and the page can overrun the footer band.
                If (Installed_Business_Type = Relax_Business_Type.Electronics Or Installed_Business_Type = Relax_Business_Type.Mobile) And Val(Warranty_Month) > 0 Then Sub_Lines += 1
                If (Installed_Business_Type = Relax_Business_Type.AutoMobile Or Installed_Business_Type = Relax_Business_Type.Tyres_Wheels) And Str_Part_No <> "0" Then Sub_Lines += 1
                If Pos_top + Note_Count + (Sub_Lines * CommonFontHeight) >= PaperSize - (CommonFontHeight * (12 + Message_Cnt)) Then
                    ' On a break, the closing rule goes at the top of the footer band and
                    ' "Continue ..." is printed two rows above PaperSize. The current row index
                    ' and last printed serial number are saved so the next call starts with this
                    ' same row. HasMorePages True requests another page.
                    e.Graphics.DrawLine(Pens.Gray, Pos_left, PaperSize - (CommonFontHeight * (11 + Message_Cnt)), PrintPage_Width, PaperSize - (CommonFontHeight * (11 + Message_Cnt)))
                    Pos_top = PaperSize - (CommonFontHeight * 2)
                    RectF = New Rectangle(Pos_left, Pos_top, PrintPage_Width, CommonFontHeight)
                    Str = "Continue ..."
                    e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF, sFormatRight)
                    e.HasMorePages = True
                    More_Page_CurRow = Cnt
                    More_Page_Sno = Sno - 1
                    Exit Sub
                End If

                ' The item row is drawn 2 units below Pos_top with the same column chain as the
                ' header, so each value sits under its caption.
                Rect_Small_Left = New Rectangle(Pos_left, Pos_top + 2, CInt(PrintPage_Width * 0.05), CommonFontHeight)
                Rect_Small_Left_1 = New Rectangle(Rect_Small_Left.Left + Rect_Small_Left.Width, Rect_Small_Left.Top, CInt(PrintPage_Width * 0.1), CommonFontHeight)
                RectF_Dtl_ItemCode = New Rectangle(Rect_Small_Left_1.Left + Rect_Small_Left_1.Width, Rect_Small_Left_1.Top, CInt(PrintPage_Width * Item_Per), CommonFontHeight)

                RectF_Dtl_Qty = New Rectangle(RectF_Dtl_ItemCode.Left + RectF_Dtl_ItemCode.Width, RectF_Dtl_ItemCode.Top, CInt(PrintPage_Width * 0.08), CommonFontHeight)
                RectF_Dtl_Rate = New Rectangle(RectF_Dtl_Qty.Left + RectF_Dtl_Qty.Width, RectF_Dtl_Qty.Top, CInt(PrintPage_Width * Currate_Per), CommonFontHeight)
                RectF_Dtl_Mrp = New Rectangle(RectF_Dtl_Rate.Left + RectF_Dtl_Rate.Width, RectF_Dtl_Rate.Top, CInt(PrintPage_Width * Mrp_Per), CommonFontHeight)

                RectF_Dtl_Disc_Perc = New Rectangle(RectF_Dtl_Mrp.Left + RectF_Dtl_Mrp.Width, RectF_Dtl_Mrp.Top, CInt(PrintPage_Width * Disc_Per), CommonFontHeight)
                RectF_Dtl_Disc_Amt = New Rectangle(RectF_Dtl_Disc_Perc.Left + RectF_Dtl_Disc_Perc.Width, RectF_Dtl_Disc_Perc.Top, CInt(PrintPage_Width * Disc_Per), CommonFontHeight)

                RectF_Dtl_Gst = New Rectangle(RectF_Dtl_Disc_Amt.Left + RectF_Dtl_Disc_Amt.Width, RectF_Dtl_Disc_Amt.Top, CInt(PrintPage_Width * 0.08), CommonFontHeight)
                RectF_Dtl_ItemNet = New Rectangle(RectF_Dtl_Gst.Left + RectF_Dtl_Gst.Width, RectF_Dtl_Gst.Top, CInt(PrintPage_Width * Net_Per), CommonFontHeight)

                e.Graphics.DrawString(Sno, Fnt_Details, Brushes.Black, Rect_Small_Left, sFormatLeft)
                e.Graphics.DrawString(CmnItemHsn, Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatLeft)
                ' A regional name replaces the English name in the Description column. It is drawn
                ' in the font named by Prop_Regional_Langauge at
                ' Sales_Print_Ini.Language_Font_Size, keeping the body font's style.
                If Regional_BillItemName <> "" Then
                    Draw_With_Temp_Font(e.Graphics, Regional_BillItemName, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, Fnt_Details.Style), Brushes.Black, RectF_Dtl_ItemCode, sFormatLeft)
                Else
                    e.Graphics.DrawString(BillItemName, Fnt_Details, Brushes.Black, RectF_Dtl_ItemCode, sFormatLeft)
                End If
                e.Graphics.DrawString(cur_Str, Fnt_Details, Brushes.Black, RectF_Dtl_Qty, sFormatRight)
                If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString(Format(Item_Mrp, Format_AmtWithPaise), Fnt_Details, Brushes.Black, RectF_Dtl_Mrp, sFormatRight)
                ' Free rows show FREE in the Rate column and leave discount, GST and amount empty.
                ' For other rows, discount percentage and amount print only when non-zero. The
                ' Amount column shows the row's basic amount (net of tax in basic-amount mode),
                ' not Bill_Net_Amt.
                If Val(Item_Qty) = 0 And Val(Item_Free_Qty) <> 0 Then
                    e.Graphics.DrawString("FREE", Fnt_Details, Brushes.Black, RectF_Dtl_Rate, sFormatRight)
                Else
                    ' Rate uses Str_Basic_Amt_Format, which starts as Format_AmtWithPaise and
                    ' switches to four decimals once a basic-amount row is met.
                    e.Graphics.DrawString(Format(Item_Rate, Str_Basic_Amt_Format), Fnt_Details, Brushes.Black, RectF_Dtl_Rate, sFormatRight)
                    If Val(Item_Disc_Per) <> 0 Then e.Graphics.DrawString(Format(Item_Disc_Per, Format_AmtWithPaise), Fnt_Details, Brushes.Black, RectF_Dtl_Disc_Perc, sFormatRight)
                    If Val(Item_Disc) <> 0 Then e.Graphics.DrawString(Format(Item_Disc, Format_AmtWithPaise), Fnt_Details, Brushes.Black, RectF_Dtl_Disc_Amt, sFormatRight)
                    e.Graphics.DrawString(Format(Item_Gst_Perc, Format_AmtWithPaise), Fnt_Details, Brushes.Black, RectF_Dtl_Gst, sFormatRight)

                    e.Graphics.DrawString(Format(Item_BasicAmt, Format_AmtWithPaise), Fnt_Details, Brushes.Black, RectF_Dtl_ItemNet, sFormatRight)
                End If

                ' Sub-lines stack down the Description column, each moving RectF_Dtl_ItemCode one
                ' row lower. The order is variant, note, IMEI, battery, charger, serial, batch and
                ' expiry, warranty, and part number. The next item starts below the last of them.
                If Printstr_Variant_Name <> "" Then
                    RectF_Dtl_ItemCode = New Rectangle(RectF_Dtl_ItemCode.Left, RectF_Dtl_ItemCode.Top + RectF_Dtl_ItemCode.Height, RectF_Dtl_ItemCode.Width, CommonFontHeight)
                    Draw_With_Temp_Font(e.Graphics, Printstr_Variant_Name, New Font(Fnt_Details.Name, Fnt_Details.Size, FontStyle.Bold), Brushes.Black, RectF_Dtl_ItemCode, sFormatLeft)
                End If

                If Str_Note <> "" Then
                    ' The note rectangle is one row plus Note_Count tall, so a multi-line note
                    ' keeps its line breaks and the cursor moves past all of its lines.
                    RectF_Dtl_ItemCode = New Rectangle(RectF_Dtl_ItemCode.Left, RectF_Dtl_ItemCode.Top + RectF_Dtl_ItemCode.Height, RectF_Dtl_ItemCode.Width, CommonFontHeight + Note_Count)
                    Draw_With_Temp_Font(e.Graphics, "Note : " & Str_Note, New Font(Fnt_Details.Name, Fnt_Details.Size, FontStyle.Bold), Brushes.Black, RectF_Dtl_ItemCode, sFormatLeft)
                End If

                If Serial_IMEI_No <> "" Then
                    RectF_Dtl_ItemCode = New Rectangle(RectF_Dtl_ItemCode.Left, RectF_Dtl_ItemCode.Top + RectF_Dtl_ItemCode.Height, RectF_Dtl_ItemCode.Width, CommonFontHeight)
                    Draw_With_Temp_Font(e.Graphics, "Imei # " & Serial_IMEI_No, New Font(Fnt_Details.Name, Fnt_Details.Size, FontStyle.Bold), Brushes.Black, RectF_Dtl_ItemCode, sFormatLeft)
                End If

                If Serial_Battery_No <> "" Then
                    RectF_Dtl_ItemCode = New Rectangle(RectF_Dtl_ItemCode.Left, RectF_Dtl_ItemCode.Top + RectF_Dtl_ItemCode.Height, RectF_Dtl_ItemCode.Width, CommonFontHeight)
                    Draw_With_Temp_Font(e.Graphics, "Battery # " & Serial_Battery_No, New Font(Fnt_Details.Name, Fnt_Details.Size, FontStyle.Bold), Brushes.Black, RectF_Dtl_ItemCode, sFormatLeft)
                End If

                If Serial_Charger_No <> "" Then
                    RectF_Dtl_ItemCode = New Rectangle(RectF_Dtl_ItemCode.Left, RectF_Dtl_ItemCode.Top + RectF_Dtl_ItemCode.Height, RectF_Dtl_ItemCode.Width, CommonFontHeight)
                    Draw_With_Temp_Font(e.Graphics, "Charger # " & Serial_Charger_No, New Font(Fnt_Details.Name, Fnt_Details.Size, FontStyle.Bold), Brushes.Black, RectF_Dtl_ItemCode, sFormatLeft)
                End If

                If Serial_Serial_No <> "" Then
                    RectF_Dtl_ItemCode = New Rectangle(RectF_Dtl_ItemCode.Left, RectF_Dtl_ItemCode.Top + RectF_Dtl_ItemCode.Height, RectF_Dtl_ItemCode.Width, CommonFontHeight)
                    Draw_With_Temp_Font(e.Graphics, "Serial # " & Serial_Serial_No, New Font(Fnt_Details.Name, Fnt_Details.Size, FontStyle.Bold), Brushes.Black, RectF_Dtl_ItemCode, sFormatLeft)
                End If

                ' Batch and expiry share one sub-line, batch first, separated by a comma from the
                ' expiry part.
                If Str_Batch_No <> "" Or Str_Exp_Date <> "" Then
                    Str_Print = ""
                    If Str_Batch_No <> "" Then
                        Str_Print = Str_Print & "Batch # " & Str_Batch_No
                    End If
                    If Str_Print <> "" Then Str_Print &= ", "
                    If Str_Exp_Date <> "" Then
                        Str_Print = Str_Print & "Exp # " & Str_Exp_Date
                    End If
                    RectF_Dtl_ItemCode = New Rectangle(RectF_Dtl_ItemCode.Left, RectF_Dtl_ItemCode.Top + RectF_Dtl_ItemCode.Height, RectF_Dtl_ItemCode.Width, CommonFontHeight)
                    Draw_With_Temp_Font(e.Graphics, Str_Print, New Font(Fnt_Details.Name, Fnt_Details.Size, FontStyle.Bold), Brushes.Black, RectF_Dtl_ItemCode, sFormatLeft)

                End If
                ' The warranty line is printed only for the Electronics and Mobile business types,
                ' and the part-number line only for AutoMobile and Tyres_Wheels.
                If Installed_Business_Type = Relax_Business_Type.Electronics Or Installed_Business_Type = Relax_Business_Type.Mobile Then
                    If Val(Warranty_Month) > 0 Then
                        RectF_Dtl_ItemCode = New Rectangle(RectF_Dtl_ItemCode.Left, RectF_Dtl_ItemCode.Top + RectF_Dtl_ItemCode.Height, RectF_Dtl_ItemCode.Width, CommonFontHeight)
                        Draw_With_Temp_Font(e.Graphics, "Warranty In " & Warranty_Month & " Months", New Font(Fnt_Details.Name, Fnt_Details.Size, FontStyle.Italic), Brushes.Black, RectF_Dtl_ItemCode, sFormatLeft)
                    End If
                End If
                If Installed_Business_Type = Relax_Business_Type.AutoMobile Or Installed_Business_Type = Relax_Business_Type.Tyres_Wheels Then
                    If Str_Part_No <> "0" Then
                        RectF_Dtl_ItemCode = New Rectangle(RectF_Dtl_ItemCode.Left, RectF_Dtl_ItemCode.Top + RectF_Dtl_ItemCode.Height, RectF_Dtl_ItemCode.Width, CommonFontHeight)
                        Draw_With_Temp_Font(e.Graphics, "Part Number : " & Str_Part_No & " ", New Font(Fnt_Details.Name, Fnt_Details.Size, FontStyle.Italic), Brushes.Black, RectF_Dtl_ItemCode, sFormatLeft)
                    End If
                End If
Skip_Row:
            Next

            ' The bill note at the foot needs two spare rows above the footer band. If the last
            ' item left less room, the page breaks here with the same bookkeeping as an item
            ' break. Because Cnt then equals Dv_Dtl.Count, the next page draws no items and goes
            ' straight to the note and totals.
            If Dv_Note.Count > 0 Then
                If Pos_top + (CommonFontHeight * 2) >= PaperSize - (CommonFontHeight * (12 + Message_Cnt)) Then
                    e.Graphics.DrawLine(Pens.Gray, Pos_left, PaperSize - (CommonFontHeight * (11 + Message_Cnt)), PrintPage_Width, PaperSize - (CommonFontHeight * (11 + Message_Cnt)))
                    Pos_top = PaperSize - (CommonFontHeight * 2)
                    RectF = New Rectangle(Pos_left, Pos_top, PrintPage_Width, CommonFontHeight)
                    Str = "Continue ..."
                    e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF, sFormatRight)
                    e.HasMorePages = True
                    More_Page_CurRow = Cnt
                    More_Page_Sno = Sno - 1
                    Exit Sub
                End If
                ' The note is drawn in a box seven rows tall that starts seven rows above
                ' PaperSize. It sits right of a 20-unit left gutter, in 8.5-point bold.
                If Dv_Note(0)("Bill_Note").ToString <> String.Empty Then
                    Pos_top = PaperSize - (CommonFontHeight * 7)
                    RectF = New Rectangle(Pos_left, Pos_top, PrintPage_Width, CommonFontHeight * 7)
                    myPen.Color = Color.Gray
                    Rect_Small_Left = New Rectangle(Pos_left, Pos_top, 20, CommonFontHeight * 7)
                    Rect_Small_Left_1 = New Rectangle(Rect_Small_Left.Left + Rect_Small_Left.Width, Rect_Small_Left.Top, PrintPage_Width - Rect_Small_Left.Width, CommonFontHeight * 7)

                    Str = ""
                    Fnt_Details = New Font(Fnt_Name, 8.5, FontStyle.Bold)
                    myPen.Color = Color.Gray
                    e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Left, sFormatLeft)

                    Str = "Note : " & Dv_Note(0)("Bill_Note").ToString
                    Fnt_Details = New Font(Fnt_Name, 8.5, FontStyle.Bold)
                    e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatLeft)
                    Fnt_Details = New Font(Fnt_Name, 8.5, FontStyle.Regular)
                    Pos_top = RectF.Top + RectF.Height
                End If
            End If

            ' The resume row is saved before the tax summary reuses Cnt. When every detail row has
            ' been handled, the state resets to 0 and HasMorePages becomes False, which ends the
            ' printing run.
            More_Page_CurRow = Cnt

            If Cnt >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If
            ' The rule at 11 + Message_Cnt rows above PaperSize opens the footer band. With
            ' PaperSize 1169 and two messages, it is drawn at 1169 - 15 * 13 = 974.
            e.Graphics.DrawLine(Pens.Gray, Pos_left, PaperSize - (CommonFontHeight * (11 + Message_Cnt)), PrintPage_Width, PaperSize - (CommonFontHeight * (11 + Message_Cnt)))

            ' The tax summary is a grid in the left 70% of the width, starting one row below the
            ' footer rule. It is drawn when Prop_Print_Tax_Summary is 1 and summary rows exist.
            ' The first three columns take 15%, 27% and 15% of that area and the last two 15% of
            ' the page width; at width 800 they start at x 0, 84, 235, 319 and 439.
            If Prop_Print_Tax_Summary = 1 Then
                If Dv_TaxSum.Count > 0 Then
                    RectF = New Rectangle(Pos_left, PaperSize - (CommonFontHeight * (10 + Message_Cnt)), CInt(PrintPage_Width * 0.7), CommonFontHeight)
                    Pos_top = RectF.Top

                    Rect_Small_Left = New Rectangle(RectF.Left, Pos_top, CInt(RectF.Width * 0.15), CommonFontHeight)
                    Rect_Small_Right = New Rectangle(Rect_Small_Left.Left + Rect_Small_Left.Width, Pos_top, CInt(RectF.Width * 0.27), CommonFontHeight)


                    RectF_Dtl_Disc_Perc = New Rectangle(Rect_Small_Right.Left + Rect_Small_Right.Width, Pos_top, CInt(RectF.Width * 0.15), CommonFontHeight)
                    RectF_Dtl_Disc_Amt = New Rectangle(RectF_Dtl_Disc_Perc.Left + RectF_Dtl_Disc_Perc.Width, Pos_top, CInt(PrintPage_Width * 0.15), CommonFontHeight)


                    RectF_Dtl_Rate = New Rectangle(RectF_Dtl_Disc_Amt.Left + RectF_Dtl_Disc_Amt.Width, Pos_top, CInt(PrintPage_Width * 0.15), CommonFontHeight)


                    Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)

                    e.Graphics.DrawString("Tax%", Fnt_Details, Brushes.Black, Rect_Small_Left, sFormatRight)
                    e.Graphics.DrawString("Amt", Fnt_Details, Brushes.Black, Rect_Small_Right, sFormatRight)
                    ' A non-zero other-cess amount on the bill changes the third column to Cess.
                    ' Each tax label then becomes the GST rate and the other-cess rate joined by a
                    ' hyphen, such as 12.00-1.00.
                    If Val(Inv_Oth_Cess_Amt) = 0 Then
                        e.Graphics.DrawString("Gst", Fnt_Details, Brushes.Black, RectF_Dtl_Disc_Perc, sFormatRight)
                    Else
                        e.Graphics.DrawString("Cess", Fnt_Details, Brushes.Black, RectF_Dtl_Disc_Perc, sFormatRight)
                    End If
                    ' Bill types 2, 5, 6 and 7 print a single IGst column; every other type prints
                    ' SGst and CGst columns.
                    If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Then
                        e.Graphics.DrawString("IGst", Fnt_Details, Brushes.Black, RectF_Dtl_Disc_Amt, sFormatRight)
                    Else
                        e.Graphics.DrawString("SGst", Fnt_Details, Brushes.Black, RectF_Dtl_Disc_Amt, sFormatRight)
                        e.Graphics.DrawString("CGst", Fnt_Details, Brushes.Black, RectF_Dtl_Rate, sFormatRight)
                    End If
                    Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)

                    Pos_top += CommonFontHeight
                    ' Cnt is reused as the summary row index. More_Page_CurRow was already saved
                    ' above, so this does not affect where the next page resumes.
                    For Cnt = 0 To Dv_TaxSum.Count - 1
                        Rect_Small_Left = New Rectangle(RectF.Left, Pos_top, CInt(RectF.Width * 0.15), CommonFontHeight)
                        Rect_Small_Right = New Rectangle(Rect_Small_Left.Left + Rect_Small_Left.Width, Pos_top, CInt(RectF.Width * 0.27), CommonFontHeight)
                        RectF_Dtl_Disc_Perc = New Rectangle(Rect_Small_Right.Left + Rect_Small_Right.Width, Pos_top, CInt(RectF.Width * 0.15), CommonFontHeight)
                        RectF_Dtl_Disc_Amt = New Rectangle(RectF_Dtl_Disc_Perc.Left + RectF_Dtl_Disc_Perc.Width, Pos_top, CInt(PrintPage_Width * 0.15), CommonFontHeight)
                        RectF_Dtl_Rate = New Rectangle(RectF_Dtl_Disc_Amt.Left + RectF_Dtl_Disc_Amt.Width, Pos_top, CInt(PrintPage_Width * 0.15), CommonFontHeight)

                        Str = Format(Val(Dv_TaxSum(Cnt)("Bill_Vat_Perc") & ""), "#0.00")
                        If Val(Inv_Oth_Cess_Amt) <> 0 Then
                            Str &= "-" & Format(Val(Dv_TaxSum(Cnt)("Bill_OthCess_Perc") & ""), "#0.00")
                        End If
                        e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Left, sFormatRight)
                        ' The taxable amount is the slab's net amount less TCS, packing, freight,
                        ' GST and all three cess amounts. A net of 1180 with GST 180 and nothing
                        ' else prints 1000.00.
                        Str = Format(Val(Dv_TaxSum(Cnt)("Bill_Net_Amt") & "") - Val(Dv_TaxSum(Cnt)("Bill_TCS_Amt") & "") - Val(Dv_TaxSum(Cnt)("Bill_Packing_Amt") & "") - Val(Dv_TaxSum(Cnt)("Bill_Freight_Amt") & "") - Val(Dv_TaxSum(Cnt)("Bill_Vat_Amt") & "") - Val(Dv_TaxSum(Cnt)("Bill_Cess_Amt") & "") - Val(Dv_TaxSum(Cnt)("Bill_AddlCess_Amt") & "") - Val(Dv_TaxSum(Cnt)("Bill_OthCess_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Right, sFormatRight)
                        If Val(Inv_Oth_Cess_Amt) = 0 Then
                            Str = Format(Val(Dv_TaxSum(Cnt)("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        Else
                            Str = Format(Val(Dv_TaxSum(Cnt)("Bill_OthCess_Amt") & ""), Format_AmtWithPaise)
                        End If
                        e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF_Dtl_Disc_Perc, sFormatRight)

                        If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Then
                            Str = Format(Val(Dv_TaxSum(Cnt)("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF_Dtl_Disc_Amt, sFormatRight)
                        Else
                            Str = Format(Val(Dv_TaxSum(Cnt)("bill_sgst_amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF_Dtl_Disc_Amt, sFormatRight)

                            Str = Format(Val(Dv_TaxSum(Cnt)("bill_cgst_amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF_Dtl_Rate, sFormatRight)
                        End If


                        Pos_top += CommonFontHeight

                        ' A cess sub-row is added under a slab only when that slab carries cess.
                        ' It shows "+ Cess" with the rate and amount, plus additional cess when
                        ' non-zero. Otherwise the GoTo skips both that row and its Pos_top step.
                        If Val(Dv_TaxSum(Cnt)("Bill_Cess_Amt") & "") = 0 Then GoTo Skip_Cess

                        Rect_Small_Left = New Rectangle(RectF.Left, Pos_top, CInt(RectF.Width * 0.15), CommonFontHeight)
                        Rect_Small_Right = New Rectangle(Rect_Small_Left.Left + Rect_Small_Left.Width, Pos_top, CInt(RectF.Width * 0.27), CommonFontHeight)
                        RectF_Dtl_Disc_Perc = New Rectangle(Rect_Small_Right.Left + Rect_Small_Right.Width, Pos_top, CInt(RectF.Width * 0.15), CommonFontHeight)
                        RectF_Dtl_Disc_Amt = New Rectangle(RectF_Dtl_Disc_Perc.Left + RectF_Dtl_Disc_Perc.Width, Pos_top, CInt(PrintPage_Width * 0.15), CommonFontHeight)
                        RectF_Dtl_Rate = New Rectangle(RectF_Dtl_Disc_Amt.Left + RectF_Dtl_Disc_Amt.Width, Pos_top, CInt(PrintPage_Width * 0.15), CommonFontHeight)

                        Str = "+ Cess "
                        Str &= Format(Val(Dv_TaxSum(Cnt)("Bill_Cess_Perc") & ""), "#0.00")
                        e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, Rect_Small_Left, sFormatRight)

                        Str = Format(Val(Dv_TaxSum(Cnt)("Bill_Cess_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF_Dtl_Disc_Perc, sFormatRight)

                        If Val(Dv_TaxSum(Cnt)("Bill_AddlCess_Amt") & "") <> 0 Then
                            Str = "Addl Cess"
                            e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF_Dtl_Disc_Amt, sFormatRight)
                            Str = Format(Val(Dv_TaxSum(Cnt)("Bill_AddlCess_Amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF_Dtl_Rate, sFormatRight)
                        End If
                        Pos_top += CommonFontHeight
Skip_Cess:
                    Next
                End If

            End If

            ' Tot Qty goes on the same row as Total, at the top of the footer band. It is
            ' right-aligned across the Description and Qty widths so the figure ends under the Qty
            ' column.
            Dim FTsT_Dtl_Tot As Integer = PaperSize - (CommonFontHeight * (11 + Message_Cnt))
            Rect_Small_Left = New Rectangle(Pos_left, FTsT_Dtl_Tot, CInt(PrintPage_Width * 0.05), CommonFontHeight)
            Rect_Small_Left_1 = New Rectangle(Rect_Small_Left.Left + Rect_Small_Left.Width, Rect_Small_Left.Top, CInt(PrintPage_Width * 0.1), CommonFontHeight)
            RectF_Dtl_ItemCode = New Rectangle(Rect_Small_Left_1.Left + Rect_Small_Left_1.Width, Rect_Small_Left_1.Top, CInt(PrintPage_Width * Item_Per), CommonFontHeight)
            RectF_Dtl_Rate = New Rectangle(RectF_Dtl_ItemCode.Left, RectF_Dtl_ItemCode.Top, CInt(RectF_Dtl_ItemCode.Width + PrintPage_Width * 0.08), CommonFontHeight)
            Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
            ' The header total quantity is formatted with the largest decimal count seen on this
            ' page, so 6.5 with Print_Decimal_Count 2 prints 6.50.
            e.Graphics.DrawString("Tot Qty : " & Format(Inv_TotalQty, IIf(Print_Decimal_Count = 0, "#0", "#0." & New String("0", Print_Decimal_Count))), Fnt_Details, Brushes.Black, RectF_Dtl_Rate, sFormatRight)

            Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)

            ' The totals column is the right 30% of the width, split evenly into a right-aligned
            ' label half and value half. Each row below it is placed one CommonFontHeight under
            ' the previous one.
            Rect_Small_Left = New Rectangle(CInt(PrintPage_Width * 0.7), PaperSize - (CommonFontHeight * (11 + Message_Cnt)), CInt(PrintPage_Width * 0.3), CommonFontHeight)
            Rect_Small_Left_1 = New Rectangle(Rect_Small_Left.Left, Rect_Small_Left.Top, CInt(Rect_Small_Left.Width * 0.5), CommonFontHeight)
            Rect_Small_Right_1 = New Rectangle(Rect_Small_Left_1.Left + Rect_Small_Left_1.Width, Rect_Small_Left_1.Top, CInt(Rect_Small_Left.Width * 0.5), CommonFontHeight)

            e.Graphics.DrawString("Total :", Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatRight)
            Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
            ' Keeps the Total in line with net-of-tax rows: a bill basic of 1180 with GST 180
            ' prints Total 1000.00. A page with no item rows follows the first row's formula.
            If Print_Tax_Caption = False Or (Sno = More_Page_Sno AndAlso Prop_Print_A4_BasicAmt = 1 AndAlso Val(Dv_Dtl(0)("Bill_Formula_Id").ToString) <> 13) Then Inv_Basic_Amt = Inv_Basic_Amt - Inv_VatAmt - Inv_Cess_Amt - Inv_Addl_Cess_Amt
            e.Graphics.DrawString(Format(Inv_Basic_Amt, Format_AmtWithPaise), Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatRight)
            Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
            ' Cnt_Rows counts the optional rows that actually print: TCS, packing, freight, the
            ' four discounts, loyalty redemption and cess. The footer rule position depends on it.
            Dim Cnt_Rows As Integer = 0
            ' Each optional row prints only when its amount is non-zero, in a fixed order: TCS,
            ' packing, freight, item discount, second item discount, cash discount, offer discount
            ' and loyalty redemption.
            If Val(Inv_Tcs_Amt) <> 0 Then
                Cnt_Rows += 1
                Rect_Small_Left = New Rectangle(CInt(PrintPage_Width * 0.7), Rect_Small_Left.Top + Rect_Small_Left.Height, CInt(PrintPage_Width * 0.3), CommonFontHeight)
                Rect_Small_Left_1 = New Rectangle(Rect_Small_Left.Left, Rect_Small_Left.Top, CInt(Rect_Small_Left.Width * 0.5), CommonFontHeight)
                Rect_Small_Right_1 = New Rectangle(Rect_Small_Left_1.Left + Rect_Small_Left_1.Width, Rect_Small_Left_1.Top, CInt(Rect_Small_Left.Width * 0.5), CommonFontHeight)

                e.Graphics.DrawString("(+) TCS :", Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatRight)
                Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Inv_Tcs_Amt, Format_AmtWithPaise), Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatRight)
                Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
            End If
            If Val(Inv_Packing_Amt) <> 0 Then
                Cnt_Rows += 1
                Rect_Small_Left = New Rectangle(CInt(PrintPage_Width * 0.7), Rect_Small_Left.Top + Rect_Small_Left.Height, CInt(PrintPage_Width * 0.3), CommonFontHeight)
                Rect_Small_Left_1 = New Rectangle(Rect_Small_Left.Left, Rect_Small_Left.Top, CInt(Rect_Small_Left.Width * 0.5), CommonFontHeight)
                Rect_Small_Right_1 = New Rectangle(Rect_Small_Left_1.Left + Rect_Small_Left_1.Width, Rect_Small_Left_1.Top, CInt(Rect_Small_Left.Width * 0.5), CommonFontHeight)

                e.Graphics.DrawString("(+) Packing  :", Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatRight)
                Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Inv_Packing_Amt, Format_AmtWithPaise), Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatRight)
                Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
            End If
            If Val(Inv_Freight_Amt) <> 0 Then
                Cnt_Rows += 1
                Rect_Small_Left = New Rectangle(CInt(PrintPage_Width * 0.7), Rect_Small_Left.Top + Rect_Small_Left.Height, CInt(PrintPage_Width * 0.3), CommonFontHeight)
                Rect_Small_Left_1 = New Rectangle(Rect_Small_Left.Left, Rect_Small_Left.Top, CInt(Rect_Small_Left.Width * 0.5), CommonFontHeight)
                Rect_Small_Right_1 = New Rectangle(Rect_Small_Left_1.Left + Rect_Small_Left_1.Width, Rect_Small_Left_1.Top, CInt(Rect_Small_Left.Width * 0.5), CommonFontHeight)

                e.Graphics.DrawString("(+) Freight  :", Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatRight)
                Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Inv_Freight_Amt, Format_AmtWithPaise), Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatRight)
                Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
            End If
            If Val(Inv_Disc_Amt) <> 0 Then
                Cnt_Rows += 1
                Rect_Small_Left = New Rectangle(CInt(PrintPage_Width * 0.7), Rect_Small_Left.Top + Rect_Small_Left.Height, CInt(PrintPage_Width * 0.3), CommonFontHeight)
                Rect_Small_Left_1 = New Rectangle(Rect_Small_Left.Left, Rect_Small_Left.Top, CInt(Rect_Small_Left.Width * 0.5), CommonFontHeight)
                Rect_Small_Right_1 = New Rectangle(Rect_Small_Left_1.Left + Rect_Small_Left_1.Width, Rect_Small_Left_1.Top, CInt(Rect_Small_Left.Width * 0.5), CommonFontHeight)

                e.Graphics.DrawString("(-) Item Dis :", Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatRight)
                Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Inv_Disc_Amt, Format_AmtWithPaise), Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatRight)
                Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
            End If
            If Val(Inv_Disc2_Amt) <> 0 Then
                Cnt_Rows += 1
                Rect_Small_Left = New Rectangle(CInt(PrintPage_Width * 0.7), Rect_Small_Left.Top + Rect_Small_Left.Height, CInt(PrintPage_Width * 0.3), CommonFontHeight)
                Rect_Small_Left_1 = New Rectangle(Rect_Small_Left.Left, Rect_Small_Left.Top, CInt(Rect_Small_Left.Width * 0.5), CommonFontHeight)
                Rect_Small_Right_1 = New Rectangle(Rect_Small_Left_1.Left + Rect_Small_Left_1.Width, Rect_Small_Left_1.Top, CInt(Rect_Small_Left.Width * 0.5), CommonFontHeight)

                e.Graphics.DrawString("(-) I.Off Dis:", Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatRight)
                Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Inv_Disc2_Amt, Format_AmtWithPaise), Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatRight)
                Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
            End If
            If Val(Inv_Cash_Disc1_Amt) <> 0 Then

                Cnt_Rows += 1
                Rect_Small_Left = New Rectangle(CInt(PrintPage_Width * 0.7), Rect_Small_Left.Top + Rect_Small_Left.Height, CInt(PrintPage_Width * 0.3), CommonFontHeight)
                Rect_Small_Left_1 = New Rectangle(Rect_Small_Left.Left, Rect_Small_Left.Top, CInt(Rect_Small_Left.Width * 0.5), CommonFontHeight)
                Rect_Small_Right_1 = New Rectangle(Rect_Small_Left_1.Left + Rect_Small_Left_1.Width, Rect_Small_Left_1.Top, CInt(Rect_Small_Left.Width * 0.5), CommonFontHeight)

                e.Graphics.DrawString("(-) Cash Dis :", Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatRight)
                Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Inv_Cash_Disc1_Amt, Format_AmtWithPaise), Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatRight)
                Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
            End If
            If Val(Inv_Cash_Disc2_Amt) <> 0 Then
                Cnt_Rows += 1
                Rect_Small_Left = New Rectangle(CInt(PrintPage_Width * 0.7), Rect_Small_Left.Top + Rect_Small_Left.Height, CInt(PrintPage_Width * 0.3), CommonFontHeight)
                Rect_Small_Left_1 = New Rectangle(Rect_Small_Left.Left, Rect_Small_Left.Top, CInt(Rect_Small_Left.Width * 0.5), CommonFontHeight)
                Rect_Small_Right_1 = New Rectangle(Rect_Small_Left_1.Left + Rect_Small_Left_1.Width, Rect_Small_Left_1.Top, CInt(Rect_Small_Left.Width * 0.5), CommonFontHeight)

                e.Graphics.DrawString("(-) Offr Dis :", Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatRight)
                Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Inv_Cash_Disc2_Amt, Format_AmtWithPaise), Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatRight)
                Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
            End If
            If Val(Inv_Redeem_Dis_amt) <> 0 Then
                Cnt_Rows += 1
                Rect_Small_Left = New Rectangle(CInt(PrintPage_Width * 0.7), Rect_Small_Left.Top + Rect_Small_Left.Height, CInt(PrintPage_Width * 0.3), CommonFontHeight)
                Rect_Small_Left_1 = New Rectangle(Rect_Small_Left.Left, Rect_Small_Left.Top, CInt(Rect_Small_Left.Width * 0.5), CommonFontHeight)
                Rect_Small_Right_1 = New Rectangle(Rect_Small_Left_1.Left + Rect_Small_Left_1.Width, Rect_Small_Left_1.Top, CInt(Rect_Small_Left.Width * 0.5), CommonFontHeight)

                e.Graphics.DrawString("(-) Loya Dis :", Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatRight)
                Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Inv_Redeem_Dis_amt, Format_AmtWithPaise), Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatRight)
                Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
            End If
            ' The GST row always prints. Its caption is "IGst" for bill types 2, 5, 6 and 7 and
            ' "Gst" otherwise. It is prefixed "(+)" in basic-amount mode or when the first detail
            ' row's formula id is 13, and "Incl" otherwise; reading Dv_Dtl(0) here requires at
            ' least one detail row.
            Rect_Small_Left = New Rectangle(CInt(PrintPage_Width * 0.7), Rect_Small_Left.Top + Rect_Small_Left.Height, CInt(PrintPage_Width * 0.3), CommonFontHeight)
            Rect_Small_Left_1 = New Rectangle(Rect_Small_Left.Left, Rect_Small_Left.Top, CInt(Rect_Small_Left.Width * 0.5), CommonFontHeight)
            Rect_Small_Right_1 = New Rectangle(Rect_Small_Left_1.Left + Rect_Small_Left_1.Width, Rect_Small_Left_1.Top, CInt(Rect_Small_Left.Width * 0.5), CommonFontHeight)

            Dim Vat_Caption As String = ""
            If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Then
                Vat_Caption = "IGst :"
            Else
                Vat_Caption = "Gst :"
            End If
            If Prop_Print_A4_BasicAmt = 1 Or Val(Dv_Dtl(0)("Bill_Formula_Id").ToString) = 13 Then
                Vat_Caption = "(+) " & Vat_Caption
            Else
                Vat_Caption = "Incl " & Vat_Caption
            End If

            e.Graphics.DrawString(Vat_Caption, Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatRight)
            Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Format(Inv_VatAmt, Format_AmtWithPaise), Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatRight)
            Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)

            ' Cess and additional cess share one row that shows their sum, with the same "(+)" or
            ' "Incl" rule as the GST row.
            If Val(Inv_Cess_Amt) <> 0 Or Val(Inv_Addl_Cess_Amt) <> 0 Then
                Cnt_Rows += 1
                Rect_Small_Left = New Rectangle(CInt(PrintPage_Width * 0.7), Rect_Small_Left.Top + Rect_Small_Left.Height, CInt(PrintPage_Width * 0.3), CommonFontHeight)
                Rect_Small_Left_1 = New Rectangle(Rect_Small_Left.Left, Rect_Small_Left.Top, CInt(Rect_Small_Left.Width * 0.5), CommonFontHeight)
                Rect_Small_Right_1 = New Rectangle(Rect_Small_Left_1.Left + Rect_Small_Left_1.Width, Rect_Small_Left_1.Top, CInt(Rect_Small_Left.Width * 0.5), CommonFontHeight)

                Vat_Caption = "Cess :"
                If Prop_Print_A4_BasicAmt = 1 Or Val(Dv_Dtl(0)("Bill_Formula_Id").ToString) = 13 Then
                    Vat_Caption = "(+) " & Vat_Caption
                Else
                    Vat_Caption = "Incl " & Vat_Caption
                End If

                e.Graphics.DrawString(Vat_Caption, Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatRight)
                Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Inv_Cess_Amt + Inv_Addl_Cess_Amt, Format_AmtWithPaise), Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatRight)
                Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)
            End If

            Rect_Small_Left = New Rectangle(CInt(PrintPage_Width * 0.7), Rect_Small_Left.Top + Rect_Small_Left.Height, CInt(PrintPage_Width * 0.3), CommonFontHeight)
            Rect_Small_Left_1 = New Rectangle(Rect_Small_Left.Left, Rect_Small_Left.Top, CInt(Rect_Small_Left.Width * 0.5), CommonFontHeight)
            Rect_Small_Right_1 = New Rectangle(Rect_Small_Left_1.Left + Rect_Small_Left_1.Width, Rect_Small_Left_1.Top, CInt(Rect_Small_Left.Width * 0.5), CommonFontHeight)

            ' Round Off always prints, even when it is zero, and is not counted in Cnt_Rows.
            e.Graphics.DrawString("Round Off :", Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatRight)
            Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Format(Inv_RoundOff, Format_AmtWithPaise), Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatRight)

            Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)

            Dim obj_Cls As New Cls_Amount_2_Words
            ' The amount in words goes in a two-row box over the left 70%, level with Round Off.
            ' With the tax summary on, the box moves down to Pos_top when the summary ended lower,
            ' so the words start below the summary's last row.
            RectF_Dtl_ItemNet = New Rectangle(Pos_left, Rect_Small_Left.Top, CInt(PrintPage_Width * 0.7), CommonFontHeight * 2)
            If Prop_Print_Tax_Summary = 1 Then
                If Pos_top < Rect_Small_Left.Top Then Pos_top = Rect_Small_Left.Top
                RectF_Dtl_ItemNet = New Rectangle(Pos_left, Pos_top, CInt(PrintPage_Width * 0.7), CommonFontHeight * 2)
            End If
            ' ConvertNumberToWords is given the bill net amount, so the words match the Net Amount
            ' figure.
            e.Graphics.DrawString(obj_Cls.ConvertNumberToWords(Inv_Net_Amt, False), Fnt_Details, Brushes.Black, RectF_Dtl_ItemNet, sFormatLeft)
            Rect_Small_Left = New Rectangle(CInt(PrintPage_Width * 0.7), Rect_Small_Left.Top + Rect_Small_Left.Height, CInt(PrintPage_Width * 0.3), CommonFontHeight)
            Rect_Small_Left_1 = New Rectangle(Rect_Small_Left.Left, Rect_Small_Left.Top, CInt(Rect_Small_Left.Width * 0.5), CommonFontHeight)
            Rect_Small_Right_1 = New Rectangle(Rect_Small_Left_1.Left + Rect_Small_Left_1.Width, Rect_Small_Left_1.Top, CInt(Rect_Small_Left.Width * 0.5), CommonFontHeight)

            ' Net Amount is the last totals row, with its value in 10-point bold.
            e.Graphics.DrawString("Net Amount :", Fnt_Details, Brushes.Black, Rect_Small_Left_1, sFormatRight)
            Fnt_Details = New Font(Fnt_Name, 10, FontStyle.Bold)
            e.Graphics.DrawString(Format(Inv_Net_Amt, Format_AmtWithPaise), Fnt_Details, Brushes.Black, Rect_Small_Right_1, sFormatRight)
            Fnt_Details = New Font(Fnt_Name, 8, FontStyle.Regular)

            If Prop_Print_Tax_Summary = 0 Then
                ' Puts the footer line at the bottom edge of the Net Amount row. The band starts
                ' 11 + Message_Cnt rows up and holds Total, the Cnt_Rows optional rows, Gst, Round
                ' Off and Net Amount, so Net Amount ends 7 - Cnt_Rows + Message_Cnt rows up. With
                ' a paper height of 1169, two optional rows and one message, the line sits at 1169
                ' - 15 * 6 = 1079.
                Pos_top = PaperSize - (CommonFontHeight * (7 - Cnt_Rows + Message_Cnt))
            Else
                ' With the tax summary on, the rule goes two rows below Pos_top to clear the
                ' amount in words, but not above the bottom edge of the Net Amount row used in the
                ' other branch.
                Pos_top = Pos_top + (CommonFontHeight * 2)
                If Pos_top < PaperSize - (CommonFontHeight * (7 - Cnt_Rows + Message_Cnt)) Then Pos_top = PaperSize - (CommonFontHeight * (7 - Cnt_Rows + Message_Cnt))
            End If
            ' This rule separates the totals band from the footer messages and the signature line.
            e.Graphics.DrawLine(Pens.Gray, Pos_left, Pos_top, PrintPage_Width, Pos_top)

            ' Messages print in order from 1 to 10, each one row below the previous, left-aligned.
            ' Blank ones are skipped and take no space, matching the rows counted in Message_Cnt.
            If Sales_Print_Ini.Message_1.Trim <> "" Then
                Pos_top += CommonFontHeight
                RectF = New Rectangle(Pos_left, Pos_top, PrintPage_Width, CommonFontHeight)
                Str = Sales_Print_Ini.Message_1
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF, sFormatLeft)
            End If

            If Sales_Print_Ini.Message_2.Trim <> "" Then
                Pos_top += CommonFontHeight
                RectF = New Rectangle(Pos_left, Pos_top, PrintPage_Width, CommonFontHeight)
                Str = Sales_Print_Ini.Message_2
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF, sFormatLeft)
            End If

            If Sales_Print_Ini.Message_3.Trim <> "" Then
                Pos_top += CommonFontHeight
                RectF = New Rectangle(Pos_left, Pos_top, PrintPage_Width, CommonFontHeight)
                Str = Sales_Print_Ini.Message_3
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF, sFormatLeft)
            End If

            If Sales_Print_Ini.Message_4.Trim <> "" Then
                Pos_top += CommonFontHeight
                RectF = New Rectangle(Pos_left, Pos_top, PrintPage_Width, CommonFontHeight)
                Str = Sales_Print_Ini.Message_4
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF, sFormatLeft)
            End If

            If Sales_Print_Ini.Message_5.Trim <> "" Then
                Pos_top += CommonFontHeight
                RectF = New Rectangle(Pos_left, Pos_top, PrintPage_Width, CommonFontHeight)
                Str = Sales_Print_Ini.Message_5
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF, sFormatLeft)
            End If

            If Sales_Print_Ini.Message_6.Trim <> "" Then
                Pos_top += CommonFontHeight
                RectF = New Rectangle(Pos_left, Pos_top, PrintPage_Width, CommonFontHeight)
                Str = Sales_Print_Ini.Message_6
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF, sFormatLeft)
            End If

            If Sales_Print_Ini.Message_7.Trim <> "" Then
                Pos_top += CommonFontHeight
                RectF = New Rectangle(Pos_left, Pos_top, PrintPage_Width, CommonFontHeight)
                Str = Sales_Print_Ini.Message_7
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF, sFormatLeft)
            End If

            If Sales_Print_Ini.Message_8.Trim <> "" Then
                Pos_top += CommonFontHeight
                RectF = New Rectangle(Pos_left, Pos_top, PrintPage_Width, CommonFontHeight)
                Str = Sales_Print_Ini.Message_8
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF, sFormatLeft)
            End If

            If Sales_Print_Ini.Message_9.Trim <> "" Then
                Pos_top += CommonFontHeight
                RectF = New Rectangle(Pos_left, Pos_top, PrintPage_Width, CommonFontHeight)
                Str = Sales_Print_Ini.Message_9
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF, sFormatLeft)
            End If

            If Sales_Print_Ini.Message_10.Trim <> "" Then
                Pos_top += CommonFontHeight
                RectF = New Rectangle(Pos_left, Pos_top, PrintPage_Width, CommonFontHeight)
                Str = Sales_Print_Ini.Message_10
                e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF, sFormatLeft)
            End If

            ' Authorised Signatory uses the last drawn RectF, which is the last message row when
            ' any message prints, or its own row below the footer line when none does.
            If Message_Cnt = 0 Then
                Pos_top += CommonFontHeight
                RectF = New Rectangle(Pos_left, Pos_top, PrintPage_Width, CommonFontHeight)
            End If
            Str = "Authorised Signatory"
            e.Graphics.DrawString(Str, Fnt_Details, Brushes.Black, RectF, sFormatRight)

            ' The loop runs Bottom_Skip + 1 times, so Pos_top moves down by that many rows:
            ' Bottom_Skip 2 adds 45.
            For Cnt = 0 To Sales_Print_Ini.Bottom_Skip
                Pos_top += CommonFontHeight
            Next

            e.Graphics.DrawString("", Fnt_Details, Brushes.Black, Pos_left, Pos_top)
            ' PC_Height records how far down the page the drawing reached, one row past the final
            ' Pos_top.
            PC_Height = Pos_top + CommonFontHeight

        Catch ex As Exception
            ' Any exception, such as a missing logo file or an empty header view, is reported
            ' through ShowErrorMsg with this method's name. The handler then returns without
            ' changing HasMorePages.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_07", ex, "", MsgBoxStyle.Critical)
        Finally
        End Try
    End Sub


#End Region

End Class
