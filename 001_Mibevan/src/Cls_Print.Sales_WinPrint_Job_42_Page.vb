' Renders one page of an A4 sales tax invoice from the bill data held in the class's Dv_ views:
' company header, customer and invoice blocks, the item grid, and then the tax summary, totals,
' messages and signature. The handler runs once per page. The fields More_Page_CurRow and
' More_Page_Sno carry the next item row and the serial number between calls, and e.HasMorePages is
' set when rows remain. The header and grid are laid out top-down from a running StartY. The
' footer is anchored upward from pageHeight by line counts that grow with the number of footer
' messages. Settings come from Sales_Print_Ini and the Prop_ and Config_Var_ values.
Imports System.Drawing.Printing

Partial Public Class Cls_Print

    ''' <summary>
    ''' PrintPage handler, so sender must be the PrintDocument whose DefaultPageSettings give
    ''' orientation and paper size. Every call redraws the company, customer and invoice blocks. A
    ''' call that runs out of room exits after drawing "Continue ...", so the tax summary, totals,
    ''' messages and signature appear only on the page that finishes the item rows.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_42(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Orientation is read once and decides both the page geometry below and the narrower
        ' column fractions used for landscape cut sheets.
        Dim Is_Lanscape As Boolean = CType(sender, PrintDocument).DefaultPageSettings.Landscape
        Dim cmp_name, QtyStr As String
        Dim ItemIdx, BatchIdx, SerialIdx, NoteIdx, SMan_Idx, detailidx As Integer
        Dim Sno, Item_decimal As Integer
        ' Highest item decimal count among the rows drawn in this call. The total quantity on the
        ' totals row uses this many decimals.
        Dim Max_Decimal As Integer = 0
        Dim NoteStr As String
        Dim item_code As Long
        Dim Gst_HSN, item_name, item_id As String
        Dim price, mrp, dis_pr As Double
        Dim uom_num As Integer
        Dim item_uom_name, batch_no, exp_dt As String
        Dim qty, FreeQty, Amt, Item_disc_amt, vat_perc, Vat_Amt, Cess_Amt, Cess_Rate, Net_amt, Item_disc2_amt, Exchange_Amt As Double
        Dim UomIdx As Integer
        Dim SerialImei, SerialBattery, SerialCharger, SerialSerial As String
        Dim Bill_TotalQty, Bill_Amount, Bill_NetAmount, Bill_Item_Disc_Amt, CashDisc1Perc, CashDisc1Amount, Bill_VatAmt,
            Bill_Cess_Amt, Addl_Cess_Amt, OthCess_Amt, Bill_Item_Disc2_Amt, CashDisc2Perc, CashDisc2Amount,
            Bill_Exchange_Amt, SrvChrg_Amt, Tcs_Amt, Packing_Amt, Freight_Amt, Bill_Round_Off_Amt,
            Loy_RedeemAmt, CashTendered, CashReturned As Double
        ' Number of non-blank footer messages. Each one reserves a line at the bottom, so the
        ' page-break limit, separator, totals and footer line all move up by one line per message.
        Dim Max_Col As Integer = 0
        ' Content width. Every x position starts from StartX 0, and every column width is a
        ' fraction of this value. For example, 780 gives a Sno column of 39 and a Code column of
        ' 78.
        Dim RightMargin As Integer = e.MarginBounds.Width
        Dim StartX As Integer = 0
        Dim StartY As Integer = 0
        Dim NoteLines As Integer = 0
        ' The unit for every vertical step and for every bottom reservation expressed as a line
        ' count. Changing it scales the header rows and the footer anchoring together.
        Dim Single_Line_Height As Integer = 15
        Dim LeftAlign As New StringFormat
        Dim RightAlign As New StringFormat
        Dim CenterAlign As New StringFormat
        Dim Rect_Temp As Rectangle
        Dim pen As New System.Drawing.Pen(Color.Gray, 1)
        Dim Rect_Area, Rect_Sno, Rect_Cap, Rect_Code, Rect_Val As Rectangle
        Dim Rect_Temp_2, Rect_Temp_3, Rect_Temp_4, Rect_Temp_5, Rect_Temp_6, Rect_Temp_7, Rect_Temp_8, Rect_UomStr As Rectangle
        Dim PrintFont_Name As String = "Verdana"
        Dim font, BillNo_Font As Font
        Dim Var_ID, var_temp, Style_Name, Var_Design_Code, Size_Name, Colour_Name As String
        Dim A4_Cut_Sheet As Double = 1.0
        ' Cut-sheet mode prints the invoice on half a sheet by scaling the page height (portrait)
        ' or the width (landscape) by 0.5.
        If Prop_Print_A4Cut_Sheet = True Then A4_Cut_Sheet = 0.5
        ' PaperSize.Height is in hundredths of an inch. A portrait A4 height of 1169 times 0.5 is
        ' 584.5, which is stored as 584 when converted to Integer.
        Dim pageHeight As Integer = CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height * A4_Cut_Sheet

        ' In landscape the halving moves to the width instead. pageHeight is replaced by the full
        ' margin height, so a landscape cut sheet uses the left half of the page at full height.
        If Is_Lanscape = True Then
            RightMargin = e.MarginBounds.Width * A4_Cut_Sheet
            pageHeight = e.MarginBounds.Height
        End If

        Dim BillNo_Font_Name As String = PrintFont_Name
        ' Default bill number font. It is kept unless the Print_Head_BillNo or
        ' Print_Head_CtrBillNo settings at 400 and 410 replace it.
        Dim BillNo_Font_Size As Integer = 8
        Dim BillNo_Font_Bold As Boolean = False
        ' Every format centres text vertically in its cell. Only the horizontal alignment differs:
        ' Near for captions, Far for amounts, Center for headings and quantities.
        LeftAlign.Alignment = StringAlignment.Near
        LeftAlign.LineAlignment = StringAlignment.Center
        RightAlign.Alignment = StringAlignment.Far
        RightAlign.LineAlignment = StringAlignment.Center
        CenterAlign.Alignment = StringAlignment.Center
        CenterAlign.LineAlignment = StringAlignment.Center
        Dim BillNo_FontStyle As FontStyle
        Try
            ' Counted before any drawing because the page-break test and all footer positions
            ' depend on it. For example, with only messages 1 and 3 set, Max_Col is 2.
            If Sales_Print_Ini.Message_1.Trim <> "" Then Max_Col = Max_Col + 1
            If Sales_Print_Ini.Message_2.Trim <> "" Then Max_Col = Max_Col + 1
            If Sales_Print_Ini.Message_3.Trim <> "" Then Max_Col = Max_Col + 1
            If Sales_Print_Ini.Message_4.Trim <> "" Then Max_Col = Max_Col + 1
            If Sales_Print_Ini.Message_5.Trim <> "" Then Max_Col = Max_Col + 1
            If Sales_Print_Ini.Message_6.Trim <> "" Then Max_Col = Max_Col + 1
            If Sales_Print_Ini.Message_7.Trim <> "" Then Max_Col = Max_Col + 1
            If Sales_Print_Ini.Message_8.Trim <> "" Then Max_Col = Max_Col + 1
            If Sales_Print_Ini.Message_9.Trim <> "" Then Max_Col = Max_Col + 1
            If Sales_Print_Ini.Message_10.Trim <> "" Then Max_Col = Max_Col + 1

            ' Called first with the same sender and event arguments, so everything drawn
            ' afterwards paints over its result.
            Call Fill_Printpage_White(sender, e)

            Dim DrawImage As Image
            ' The logo is optional. Image_Width 0 stretches it to the right edge, and Image_Height
            ' 0 makes it 50 high. It is disposed right after drawing, which releases the file that
            ' Image.FromFile keeps open.
            If Sales_Print_Ini.Image <> String.Empty Then
                DrawImage = Image.FromFile(Sales_Print_Ini.Image)
                Rect_Temp = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, RightMargin - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(DrawImage, Rect_Temp)
                DrawImage.Dispose()
            End If

            cmp_name = ""
            cmp_name = Prop_CompName
            ' A top of -999 blanks the company name, but DrawString still runs with the empty
            ' text.
            If Sales_Print_Ini.CompName_Top = -999 Then cmp_name = ""
            ' Bold by default. Only a CompName_Font_Bold of 0 switches to regular, and the same
            ' rule holds for both address lines below.
            font = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then font = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' A zero width is replaced by the space to the right edge and written back into
            ' Sales_Print_Ini, so later pages see the stored value. For example, left 100 with
            ' RightMargin 780 stores 680.
            If Sales_Print_Ini.CompName_Width = 0 Then Sales_Print_Ini.CompName_Width = RightMargin - Sales_Print_Ini.CompName_Left
            Rect_Temp = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)
            ' Only the first character of the alignment setting is compared, without regard to
            ' case. L gives left and R gives right; any other value, including an empty one,
            ' centres the text.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp, LeftAlign)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp, RightAlign)
            Else
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp, CenterAlign)
            End If

            font = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then font = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            cmp_name = Prop_CompAddr
            If Sales_Print_Ini.CompAddr1_Width = 0 Then Sales_Print_Ini.CompAddr1_Width = RightMargin - Sales_Print_Ini.CompAddr1_Left
            Rect_Temp = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, Sales_Print_Ini.CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp, LeftAlign)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp, RightAlign)
            Else
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp, CenterAlign)
            End If

            font = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then font = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            ' Place, city and pin are trimmed and joined with single spaces. A blank part still
            ' leaves its separating space in the line.
            cmp_name = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            If Sales_Print_Ini.CompAddr2_Width = 0 Then Sales_Print_Ini.CompAddr2_Width = RightMargin - Sales_Print_Ini.CompAddr2_Left
            Rect_Temp = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, Sales_Print_Ini.CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp, LeftAlign)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp, RightAlign)
            Else
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp, CenterAlign)
            End If

            ' The email row is drawn only when an email is set. It sits one row below the second
            ' address rectangle, with the same height and the address-2 font, spans the full width
            ' from x 0 and is centred.
            If Prop_CompEmail.Trim <> "" Then
                cmp_name = Prop_CompEmail.Trim
                Rect_Temp = New Rectangle(StartX, Rect_Temp.Top + Rect_Temp.Height, RightMargin, Rect_Temp.Height)
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp, CenterAlign)
            End If

            ' StartY continues from the top of the last company line drawn (address 2, or the
            ' email row), and the steps below move down from there.
            StartX = 0 : StartY = Rect_Temp.Y
            font = New Font(PrintFont_Name, 8, FontStyle.Regular)
            cmp_name = "Tin : " & Prop_CompTin.Trim
            If Prop_CompTin.Trim = "" Then cmp_name = ""
            If Prop_Print_Vat_Details = False Then cmp_name = ""
            ' Tin and phone share one row, Tin on the left and phone on the right. Tin is blank
            ' when empty or when VAT details are turned off, and phone is blank when empty.
            StartY = StartY + Single_Line_Height
            Rect_Temp = New Rectangle(StartX, StartY, RightMargin, Single_Line_Height)
            e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp, LeftAlign)
            cmp_name = "Ph " & Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then cmp_name = ""
            e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp, RightAlign)
            StartY = StartY + Single_Line_Height
            cmp_name = "Tax Invoice"
            ' "(Duplicate)" is appended only when the bill is marked duplicate and the A4
            ' duplicate setting evaluates to 1.
            If Prop_Duplicate And Val(Prop_Print_A4_Duplicate) = 1 Then
                cmp_name = cmp_name & " (Duplicate)"
            End If
            '-----------------------
            Rect_Temp = New Rectangle(StartX, StartY, RightMargin, Single_Line_Height)
            e.Graphics.DrawString(cmp_name, New Font("Verdana", 10, FontStyle.Bold), Brushes.Black, Rect_Temp, CenterAlign)
            StartY = StartY + Single_Line_Height
            If Dv_Cust.Count > 0 Then
                ' Sales types 6 and 7 add a three-line legend. StartY advances after the first two
                ' lines only; the step at 164 supplies the third line's advance.
                If Val(Dv_Cust(0)("Cust_Sales_Type").ToString) = 6 Or Val(Dv_Cust(0)("Cust_Sales_Type").ToString) = 7 Then
                    cmp_name = "(SUPPLY MEANT FOR EXPORT/SUPPLY TO SEZ UNIT OR SEZ DEVELOPER FOR"
                    Rect_Temp = New Rectangle(StartX, StartY, RightMargin, Single_Line_Height)
                    e.Graphics.DrawString(cmp_name, New Font("Verdana", 10, FontStyle.Regular), Brushes.Black, Rect_Temp, CenterAlign)
                    StartY = StartY + Single_Line_Height
                    cmp_name = "AUTHORISED OPERATIONS UNDER BOND OR LETTER OF UNDERTAKING"
                    Rect_Temp = New Rectangle(StartX, StartY, RightMargin, Single_Line_Height)
                    e.Graphics.DrawString(cmp_name, New Font("Verdana", 10, FontStyle.Regular), Brushes.Black, Rect_Temp, CenterAlign)
                    StartY = StartY + Single_Line_Height
                    cmp_name = "WITHOUT PAYMENT OF IGST)"
                    Rect_Temp = New Rectangle(StartX, StartY, RightMargin, Single_Line_Height)
                    e.Graphics.DrawString(cmp_name, New Font("Verdana", 10, FontStyle.Regular), Brushes.Black, Rect_Temp, CenterAlign)
                End If
            End If
            StartY = StartY + Single_Line_Height
            ' Separator line above the customer and invoice blocks, drawn at the position reached
            ' after the title and any legend.
            e.Graphics.DrawLine(Pens.Gray, StartX, StartY, RightMargin, StartY)

            ' Black bar with white text across the left 60 percent. This rectangle is not
            ' reassigned until 367, where its right edge places the invoice bar.
            Rect_Temp = New Rectangle(StartX, StartY, RightMargin * 0.6, Single_Line_Height)
            pen.DashStyle = Drawing2D.DashStyle.Solid
            pen.Color = Color.Black
            e.Graphics.FillRectangle(pen.Brush, Rect_Temp)
            cmp_name = "Customer Details"
            e.Graphics.DrawString(cmp_name, font, Brushes.White, Rect_Temp, LeftAlign)

            ' Three pixels of gap below the bar before the first caption row.
            StartY = StartY + (Single_Line_Height + 3)
            ' Customer block: captions take 20 percent of the left area and values 80 percent.
            ' With RightMargin 780 the area is 468 wide, the caption column 94 and the value
            ' column 374.
            Rect_Area = New Rectangle(StartX, StartY, RightMargin * 0.6, Single_Line_Height)
            Rect_Cap = New Rectangle(Rect_Area.Left, Rect_Area.Top, Rect_Area.Width * 0.2, Rect_Area.Height)
            cmp_name = "Name"
            font = New Font(PrintFont_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Cap, LeftAlign)
            If Dv_Cust.Count > 0 Then
                ' Rect_Val is first positioned here on the Name row. Every later value row is
                ' stacked from it by adding its height, and captions move separately through
                ' Rect_Cap, so both must advance on every row.
                Rect_Val = New Rectangle(Rect_Cap.Left + Rect_Cap.Width, Rect_Cap.Top, Rect_Area.Width * 0.8, Rect_Cap.Height)
                cmp_name = Dv_Cust(0)("Cust_Name").ToString
                font = New Font(PrintFont_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Val, LeftAlign)
            End If
            Rect_Cap = New Rectangle(Rect_Cap.Left, Rect_Cap.Top + Rect_Cap.Height, Rect_Cap.Width, Rect_Cap.Height)
            cmp_name = "Address"
            font = New Font(PrintFont_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Cap, LeftAlign)
            ' The shipping address is used only when the service is online and a shipping row
            ' exists; otherwise the customer master address is printed. The inner count checks
            ' repeat the outer condition.
            If Mod_WebService.ChkOffline = False And Dv_Ship_Adress.Count > 0 Then
                If Dv_Ship_Adress.Count > 0 Then
                    Rect_Val = New Rectangle(Rect_Val.Left, Rect_Val.Top + Rect_Val.Height, Rect_Val.Width, Rect_Val.Height)
                    cmp_name = Dv_Ship_Adress(0)("CustShip_Address_1").ToString
                    font = New Font(PrintFont_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Val, LeftAlign)
                End If
                If Dv_Ship_Adress.Count > 0 Then
                    ' Extra address lines appear only when non-empty. The blank caption drawn here
                    ' moves the caption column down in step with the value column, so Place, City
                    ' and Phone stay aligned with their values.
                    If (Dv_Ship_Adress(0)("CustShip_Address_2").ToString <> String.Empty) Then
                        Rect_Cap = New Rectangle(Rect_Cap.Left, Rect_Cap.Top + Rect_Cap.Height, Rect_Cap.Width, Rect_Cap.Height)
                        cmp_name = ""
                        font = New Font(PrintFont_Name, 8, FontStyle.Regular)
                        e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Cap, LeftAlign)
                        Rect_Val = New Rectangle(Rect_Val.Left, Rect_Val.Top + Rect_Val.Height, Rect_Val.Width, Rect_Val.Height)
                        cmp_name = Dv_Ship_Adress(0)("CustShip_Address_2").ToString
                        font = New Font(PrintFont_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Val, LeftAlign)
                    End If
                    If (Dv_Ship_Adress(0)("CustShip_Address_3").ToString <> String.Empty) Then
                        Rect_Cap = New Rectangle(Rect_Cap.Left, Rect_Cap.Top + Rect_Cap.Height, Rect_Cap.Width, Rect_Cap.Height)
                        cmp_name = ""
                        font = New Font(PrintFont_Name, 8, FontStyle.Regular)
                        e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Cap, LeftAlign)
                        Rect_Val = New Rectangle(Rect_Val.Left, Rect_Val.Top + Rect_Val.Height, Rect_Val.Width, Rect_Val.Height)
                        cmp_name = Dv_Ship_Adress(0)("CustShip_Address_3").ToString
                        font = New Font(PrintFont_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Val, LeftAlign)
                    End If
                End If
                Rect_Cap = New Rectangle(Rect_Cap.Left, Rect_Cap.Top + Rect_Cap.Height, Rect_Cap.Width, Rect_Cap.Height)
                cmp_name = "Place"
                font = New Font(PrintFont_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Cap, LeftAlign)
                If Dv_Ship_Adress.Count > 0 Then
                    Rect_Val = New Rectangle(Rect_Val.Left, Rect_Val.Top + Rect_Val.Height, Rect_Val.Width, Rect_Val.Height)
                    cmp_name = Dv_Ship_Adress(0)("CustShip_Place").ToString
                    font = New Font(PrintFont_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Val, LeftAlign)
                End If
                Rect_Cap = New Rectangle(Rect_Cap.Left, Rect_Cap.Top + Rect_Cap.Height, Rect_Cap.Width, Rect_Cap.Height)
                cmp_name = "City"
                font = New Font(PrintFont_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Cap, LeftAlign)
                If Dv_Ship_Adress.Count > 0 Then
                    Rect_Val = New Rectangle(Rect_Val.Left, Rect_Val.Top + Rect_Val.Height, Rect_Val.Width, Rect_Val.Height)
                    cmp_name = Dv_Ship_Adress(0)("CustShip_City").ToString
                    ' The pin is appended after a comma and space only when it is present, so the
                    ' row shows just the city when no pin is stored.
                    If Not Dv_Ship_Adress(0)("CustShip_PinCode").ToString = String.Empty Then cmp_name = cmp_name & ", " & Dv_Ship_Adress(0)("CustShip_PinCode").ToString
                    font = New Font(PrintFont_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Val, LeftAlign)
                End If
                Rect_Cap = New Rectangle(Rect_Cap.Left, Rect_Cap.Top + Rect_Cap.Height, Rect_Cap.Width, Rect_Cap.Height)
                cmp_name = "Phone"
                font = New Font(PrintFont_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Cap, LeftAlign)
                If Dv_Ship_Adress.Count > 0 Then
                    Rect_Val = New Rectangle(Rect_Val.Left, Rect_Val.Top + Rect_Val.Height, Rect_Val.Width, Rect_Val.Height)
                    cmp_name = Dv_Ship_Adress(0)("CustShip_Mobile").ToString
                    font = New Font(PrintFont_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Val, LeftAlign)
                End If
            Else
                ' Same row sequence as the shipping branch, but reading the customer master
                ' columns. Each value row is drawn only when Dv_Cust has a row.
                If Dv_Cust.Count > 0 Then
                    Rect_Val = New Rectangle(Rect_Val.Left, Rect_Val.Top + Rect_Val.Height, Rect_Val.Width, Rect_Val.Height)
                    cmp_name = Dv_Cust(0)("Cust_Address_1").ToString
                    font = New Font(PrintFont_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Val, LeftAlign)
                End If
                If Dv_Cust.Count > 0 Then
                    If (Dv_Cust(0)("Cust_Address_2").ToString <> String.Empty) Then
                        Rect_Cap = New Rectangle(Rect_Cap.Left, Rect_Cap.Top + Rect_Cap.Height, Rect_Cap.Width, Rect_Cap.Height)
                        cmp_name = ""
                        font = New Font(PrintFont_Name, 8, FontStyle.Regular)
                        e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Cap, LeftAlign)
                        Rect_Val = New Rectangle(Rect_Val.Left, Rect_Val.Top + Rect_Val.Height, Rect_Val.Width, Rect_Val.Height)
                        cmp_name = Dv_Cust(0)("Cust_Address_2").ToString
                        font = New Font(PrintFont_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Val, LeftAlign)
                    End If
                    If (Dv_Cust(0)("Cust_Address_3").ToString <> String.Empty) Then
                        Rect_Cap = New Rectangle(Rect_Cap.Left, Rect_Cap.Top + Rect_Cap.Height, Rect_Cap.Width, Rect_Cap.Height)
                        cmp_name = ""
                        font = New Font(PrintFont_Name, 8, FontStyle.Regular)
                        e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Cap, LeftAlign)
                        Rect_Val = New Rectangle(Rect_Val.Left, Rect_Val.Top + Rect_Val.Height, Rect_Val.Width, Rect_Val.Height)
                        cmp_name = Dv_Cust(0)("Cust_Address_3").ToString
                        font = New Font(PrintFont_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Val, LeftAlign)
                    End If
                End If
                Rect_Cap = New Rectangle(Rect_Cap.Left, Rect_Cap.Top + Rect_Cap.Height, Rect_Cap.Width, Rect_Cap.Height)
                cmp_name = "Place"
                font = New Font(PrintFont_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Cap, LeftAlign)
                If Dv_Cust.Count > 0 Then
                    Rect_Val = New Rectangle(Rect_Val.Left, Rect_Val.Top + Rect_Val.Height, Rect_Val.Width, Rect_Val.Height)
                    cmp_name = Dv_Cust(0)("Cust_Place").ToString
                    font = New Font(PrintFont_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Val, LeftAlign)
                End If
                Rect_Cap = New Rectangle(Rect_Cap.Left, Rect_Cap.Top + Rect_Cap.Height, Rect_Cap.Width, Rect_Cap.Height)
                cmp_name = "City"
                font = New Font(PrintFont_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Cap, LeftAlign)
                If Dv_Cust.Count > 0 Then
                    Rect_Val = New Rectangle(Rect_Val.Left, Rect_Val.Top + Rect_Val.Height, Rect_Val.Width, Rect_Val.Height)
                    cmp_name = Dv_Cust(0)("Cust_City").ToString
                    If Not Dv_Cust(0)("Cust_PinCode").ToString = String.Empty Then cmp_name = cmp_name & ", " & Dv_Cust(0)("Cust_PinCode").ToString
                    font = New Font(PrintFont_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Val, LeftAlign)
                End If
                Rect_Cap = New Rectangle(Rect_Cap.Left, Rect_Cap.Top + Rect_Cap.Height, Rect_Cap.Width, Rect_Cap.Height)
                cmp_name = "Phone"
                font = New Font(PrintFont_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Cap, LeftAlign)
                If Dv_Cust.Count > 0 Then
                    Rect_Val = New Rectangle(Rect_Val.Left, Rect_Val.Top + Rect_Val.Height, Rect_Val.Width, Rect_Val.Height)
                    cmp_name = Dv_Cust(0)("Cust_Mobile").ToString
                    font = New Font(PrintFont_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Val, LeftAlign)
                End If
            End If
            ' Tin, bond, outstanding and due rows are appended under the address block. Each one
            ' extends the customer block and so pushes the grid further down.
            If Dv_Cust.Count > 0 Then
                If Dv_Cust(0)("Cust_Tin_Number").ToString <> String.Empty Then
                    Rect_Cap = New Rectangle(Rect_Cap.Left, Rect_Cap.Top + Rect_Cap.Height, Rect_Cap.Width, Rect_Cap.Height)
                    cmp_name = "Tin"
                    font = New Font(PrintFont_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Cap, LeftAlign)
                    Rect_Val = New Rectangle(Rect_Val.Left, Rect_Val.Top + Rect_Val.Height, Rect_Val.Width, Rect_Val.Height)
                    cmp_name = Dv_Cust(0)("Cust_Tin_Number").ToString
                    font = New Font(PrintFont_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Val, LeftAlign)
                End If
                ' Bond rows appear only for sales types 6 and 7 with a non-blank bond number. They
                ' add two rows: the number in 10pt bold, then the from and to dates as dd/MM/yy.
                If Trim(Dv_Cust(0)("Cust_Bond_No").ToString) <> "" And (Val(Dv_Cust(0)("Cust_Sales_Type").ToString) = 6 Or Val(Dv_Cust(0)("Cust_Sales_Type").ToString) = 7) Then
                    Rect_Cap = New Rectangle(Rect_Cap.Left, Rect_Cap.Top + Rect_Cap.Height, Rect_Cap.Width, Rect_Cap.Height)
                    cmp_name = "LUT/Bond No "
                    font = New Font(PrintFont_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Cap, LeftAlign)
                    Rect_Val = New Rectangle(Rect_Val.Left, Rect_Val.Top + Rect_Val.Height, Rect_Val.Width, Rect_Val.Height)
                    cmp_name = Dv_Cust(0)("Cust_Bond_No").ToString
                    font = New Font(PrintFont_Name, 10, FontStyle.Bold)
                    e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Val, LeftAlign)
                    Rect_Cap = New Rectangle(Rect_Cap.Left, Rect_Cap.Top + Rect_Cap.Height, Rect_Cap.Width, Rect_Cap.Height)
                    cmp_name = "Period "
                    font = New Font(PrintFont_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Cap, LeftAlign)
                    Rect_Val = New Rectangle(Rect_Val.Left, Rect_Val.Top + Rect_Val.Height, Rect_Val.Width, Rect_Val.Height)
                    cmp_name = Format(Dv_Cust(0)("Cust_Bond_From"), "dd/MM/yy") & " - " & Format(Dv_Cust(0)("Cust_Bond_To"), "dd/MM/yy")
                    font = New Font(PrintFont_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Val, LeftAlign)
                End If
                ' The outstanding amount is shown only when the flag is on, a row exists and the
                ' amount is non-zero.
                If Prop_Pending_Outstanding = True And Dv_CustOut_Pend.Count > 0 Then
                    If Not Val(Dv_CustOut_Pend(0)("out_Amt").ToString) = 0 Then
                        Rect_Cap = New Rectangle(Rect_Cap.Left, Rect_Cap.Top + Rect_Cap.Height, Rect_Cap.Width, Rect_Cap.Height)
                        cmp_name = "Outstanding "
                        font = New Font(PrintFont_Name, 8, FontStyle.Regular)
                        e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Cap, LeftAlign)
                        Rect_Val = New Rectangle(Rect_Val.Left, Rect_Val.Top + Rect_Val.Height, Rect_Val.Width, Rect_Val.Height)
                        cmp_name = Format(Val(Dv_CustOut_Pend(0)("out_Amt").ToString), Format_AmtWithPaise)
                        font = New Font(PrintFont_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Val, LeftAlign)
                    End If
                End If
                ' Due pending follows the same rule as the outstanding row: flag on, a row present
                ' and a non-zero amount.
                If Prop_Pending_Due = True And Dv_CustDue_Pend.Count > 0 Then
                    If Not Val(Dv_CustDue_Pend(0)("due_Amt").ToString) = 0 Then
                        Rect_Cap = New Rectangle(Rect_Cap.Left, Rect_Cap.Top + Rect_Cap.Height, Rect_Cap.Width, Rect_Cap.Height)
                        cmp_name = "Due Pending "
                        font = New Font(PrintFont_Name, 8, FontStyle.Regular)
                        e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Cap, LeftAlign)
                        Rect_Val = New Rectangle(Rect_Val.Left, Rect_Val.Top + Rect_Val.Height, Rect_Val.Width, Rect_Val.Height)
                        cmp_name = Format(Val(Dv_CustDue_Pend(0)("due_Amt").ToString), Format_AmtWithPaise)
                        font = New Font(PrintFont_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Val, LeftAlign)
                    End If
                End If
            End If

            ' The grid starts 3 pixels below the last customer caption row. Only the left block
            ' decides this; the invoice details on the right do not move StartY.
            StartY = Rect_Cap.Top + Rect_Cap.Height + 3
            ' Rect_Temp still holds the customer bar, so the invoice bar runs from its right edge
            ' to RightMargin on the same row. For example, from 468 with a width of 312.
            Rect_Temp = New Rectangle(Rect_Temp.Left + Rect_Temp.Width, Rect_Temp.Top, RightMargin - Rect_Temp.Width, Rect_Temp.Height)
            pen.DashStyle = Drawing2D.DashStyle.Solid
            pen.Color = Color.Black
            e.Graphics.FillRectangle(pen.Brush, Rect_Temp)
            cmp_name = "Invoice Details"
            font = New Font(PrintFont_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(cmp_name, font, Brushes.White, Rect_Temp, RightAlign)

            ' The right column takes the remaining 40 percent. Captions get 55 percent and values
            ' 45 percent, both right-aligned; landscape cut sheets flip this to 45 and 55.
            Rect_Area = New Rectangle(Rect_Area.Left + Rect_Area.Width, Rect_Area.Top, RightMargin - Rect_Area.Width, Rect_Area.Height)
            '-------------
            Rect_Cap = New Rectangle(Rect_Area.Left, Rect_Area.Top, Rect_Area.Width * 0.55, Rect_Area.Height)
            If Is_Lanscape = True And Prop_Print_A4Cut_Sheet = True Then
                Rect_Cap = New Rectangle(Rect_Area.Left, Rect_Area.Top, Rect_Area.Width * 0.45, Rect_Area.Height)
            End If
            cmp_name = "Date"
            font = New Font(PrintFont_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Cap, RightAlign)
            Rect_Val = New Rectangle(Rect_Cap.Left + Rect_Cap.Width, Rect_Cap.Top, Rect_Area.Width * 0.45, Rect_Cap.Height)
            If Is_Lanscape = True And Prop_Print_A4Cut_Sheet = True Then
                Rect_Val = New Rectangle(Rect_Cap.Left + Rect_Cap.Width, Rect_Cap.Top, Rect_Area.Width * 0.55, Rect_Cap.Height)
            End If
            ' Dv_Head must hold at least one row. With an empty view this indexing throws, and the
            ' Catch at the end reports it.
            cmp_name = Format(Dv_Head(0)("Bill_Date"), "dd/MM/yyyy")
            font = New Font(PrintFont_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Val, RightAlign)
            Rect_Cap = New Rectangle(Rect_Cap.Left, Rect_Cap.Top + Rect_Cap.Height, Rect_Cap.Width, Rect_Cap.Height)
            cmp_name = "Number"
            font = New Font(PrintFont_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Cap, RightAlign)
            Rect_Val = New Rectangle(Rect_Val.Left, Rect_Val.Top + Rect_Val.Height, Rect_Val.Width, Rect_Val.Height)
            cmp_name = Dv_Head(0)("Bill_Ref_No").ToString
            font = New Font(PrintFont_Name, 8, FontStyle.Bold)
            ' The bill number starts with the shared 8pt bold font and the plain reference number.
            ' The With block may replace the font, and for the counter form also the text.
            BillNo_Font = font
            With Sales_Print_Ini
                ' Print_Head_BillNo is indexed by Sales_Print_Ini's .Print, .FontName, .FontSize
                ' and .FontBold members. A Print value of 1 enables the custom font. A blank name
                ' falls back to Verdana, a size of 0 or less falls back to 8, and any non-zero
                ' bold value gives bold.
                If Val(.Print_Head_BillNo(.Print)) = 1 Then
                    BillNo_Font_Name = .Print_Head_BillNo(.FontName)
                    If BillNo_Font_Name = String.Empty Then BillNo_Font_Name = PrintFont_Name
                    BillNo_Font_Size = Val(.Print_Head_BillNo(.FontSize))
                    If BillNo_Font_Size <= 0 Then BillNo_Font_Size = 8
                    BillNo_Font_Bold = Val(.Print_Head_BillNo(.FontBold))
                    BillNo_FontStyle = FontStyle.Regular
                    If BillNo_Font_Bold = True Then BillNo_FontStyle = FontStyle.Bold
                    BillNo_Font = New Font(BillNo_Font_Name, BillNo_Font_Size, BillNo_FontStyle)
                End If
                ' The counter form replaces the text with Ctr_Code, a slash and Bill_Ref_No. It is
                ' evaluated second, so when both settings are on, its text and font are used.
                If Val(.Print_Head_CtrBillNo(.Print)) = 1 Then
                    cmp_name = Trim(Dv_Head(0)("Ctr_Code").ToString) & "/" & Trim(Dv_Head(0)("Bill_Ref_No").ToString)
                    BillNo_Font_Name = .Print_Head_CtrBillNo(.FontName)
                    If BillNo_Font_Name = String.Empty Then BillNo_Font_Name = PrintFont_Name
                    BillNo_Font_Size = Val(.Print_Head_CtrBillNo(.FontSize))
                    If BillNo_Font_Size <= 0 Then BillNo_Font_Size = 8
                    BillNo_Font_Bold = Val(.Print_Head_CtrBillNo(.FontBold))
                    BillNo_FontStyle = FontStyle.Regular
                    If BillNo_Font_Bold = True Then BillNo_FontStyle = FontStyle.Bold
                    BillNo_Font = New Font(BillNo_Font_Name, BillNo_Font_Size, BillNo_FontStyle)
                End If
            End With
            font = New Font(PrintFont_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(cmp_name, BillNo_Font, Brushes.Black, Rect_Val, RightAlign)

            Rect_Cap = New Rectangle(Rect_Cap.Left, Rect_Cap.Top + Rect_Cap.Height, Rect_Cap.Width, Rect_Cap.Height)
            cmp_name = "Amount"
            font = New Font(PrintFont_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Cap, RightAlign)
            Rect_Val = New Rectangle(Rect_Val.Left, Rect_Val.Top + Rect_Val.Height, Rect_Val.Width, Rect_Val.Height)
            ' The Amount row in the invoice block shows the bill net amount, the same value
            ' printed as Net Amount at the bottom.
            cmp_name = Format(Val(Dv_Head(0)("Bill_Net_Amt").ToString), Format_AmtWithPaise)
            font = New Font(PrintFont_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Val, RightAlign)

            ' StartY1 anchors the loyalty and salesman rows upward from the grid's top line. Each
            ' row is placed one line above the previous anchor.
            Dim StartY1 As Integer = StartY
            Dim after_loy_Width As Integer = 0
            If Val(Prop_Print_A4_Loyalty) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then
                ' The first loyalty row sits one row above the grid line, in the right caption
                ' column.
                Rect_Cap = New Rectangle(Rect_Cap.Left, StartY1 - Rect_Cap.Height, Rect_Cap.Width, Rect_Cap.Height)
                If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                    ' In opening-value mode the row holds six equal cells. The width is
                    ' (RightMargin * 0.8 - 80) / 6, so 780 gives 544 / 6 = 90.67, stored as 91,
                    ' and the Closing caption starts at 780 - 182 = 598.
                    after_loy_Width = ((RightMargin * 0.8) - 80) / 6
                    Rect_Cap = New Rectangle(RightMargin - after_loy_Width * 2, StartY1 - Rect_Cap.Height, after_loy_Width, Rect_Cap.Height)
                    cmp_name = "Closing"
                Else
                    cmp_name = "Loy Points"
                End If
                font = New Font(PrintFont_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Cap, RightAlign)
                Rect_Val = New Rectangle(Rect_Val.Left, Rect_Cap.Top, Rect_Val.Width, Rect_Val.Height)
                If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                    Rect_Val = New Rectangle(Rect_Cap.Left + Rect_Cap.Width, Rect_Cap.Top, Rect_Cap.Width, Rect_Val.Height)
                End If
                cmp_name = ""
                ' The head points value is shown as the closing balance. It is converted with Val,
                ' and zero is printed as blank.
                If Dv_Loyprg_Head.Count > 0 Then cmp_name = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                If Val(cmp_name) = 0 Then cmp_name = ""
                font = New Font(PrintFont_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Val, RightAlign)

                If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                    ' Earned is placed two cells left of Closing: 598 - 182 = 416, with its value
                    ' at 507.
                    Rect_Cap = New Rectangle(Rect_Cap.Left - (Rect_Cap.Width * 2), Rect_Cap.Top, Rect_Cap.Width, Rect_Cap.Height)
                    cmp_name = "Earned"
                    font = New Font(PrintFont_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Cap, RightAlign)
                    Rect_Val = New Rectangle(Rect_Cap.Left + Rect_Cap.Width, Rect_Cap.Top, Rect_Cap.Width, Rect_Val.Height)
                    cmp_name = ""
                    If Dv_Loyprg_Dtl.Count > 0 Then cmp_name = Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                    If Val(cmp_name) = 0 Then cmp_name = ""
                    font = New Font(PrintFont_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Val, RightAlign)

                    ' Loy Open is placed two more cells left, at 234, with its value at 325. It is
                    ' closing minus earned: 250 closing and 50 earned print 200. When the closing
                    ' value is zero the subtraction is skipped and the cell stays blank.
                    Rect_Cap = New Rectangle(Rect_Cap.Left - (Rect_Cap.Width * 2), Rect_Cap.Top, Rect_Cap.Width, Rect_Cap.Height)
                    cmp_name = "Loy Open"
                    font = New Font(PrintFont_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Cap, RightAlign)
                    Rect_Val = New Rectangle(Rect_Cap.Left + Rect_Cap.Width, Rect_Cap.Top, Rect_Val.Width, Rect_Val.Height)
                    cmp_name = ""
                    If Dv_Loyprg_Head.Count > 0 Then cmp_name = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                    If Dv_Loyprg_Dtl.Count > 0 Then
                        If Not Val(cmp_name) = 0 Then cmp_name = Val(cmp_name) - Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                    End If
                    If Val(cmp_name) = 0 Then cmp_name = ""
                    font = New Font(PrintFont_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Val, RightAlign)

                    ' Restores the standard right-column caption and value geometry at the loyalty
                    ' row's top, so a following salesman row uses the same cells as Date and
                    ' Number. Only the assignments from 485 onward take effect.
                    Rect_Cap = New Rectangle(Rect_Area.Left, Rect_Cap.Top, Rect_Area.Width * 0.55, Rect_Area.Height)
                    Rect_Val = New Rectangle(Rect_Cap.Left + Rect_Cap.Width, Rect_Cap.Top, Rect_Area.Width * 0.45, Rect_Cap.Height)
                    Rect_Cap = New Rectangle(Rect_Area.Left, Rect_Cap.Top, Rect_Area.Width * 0.55, Rect_Area.Height)
                    If Is_Lanscape = True And Prop_Print_A4Cut_Sheet = True Then
                        Rect_Cap = New Rectangle(Rect_Area.Left, Rect_Cap.Top, Rect_Area.Width * 0.45, Rect_Area.Height)
                    End If
                    Rect_Val = New Rectangle(Rect_Cap.Left + Rect_Cap.Width, Rect_Cap.Top, Rect_Area.Width * 0.45, Rect_Cap.Height)
                    If Is_Lanscape = True And Prop_Print_A4Cut_Sheet = True Then
                        Rect_Val = New Rectangle(Rect_Cap.Left + Rect_Cap.Width, Rect_Cap.Top, Rect_Area.Width * 0.55, Rect_Cap.Height)
                    End If
                End If
                ' Moves the anchor up to the loyalty row, so the salesman row lands one line
                ' higher.
                StartY1 = Rect_Cap.Top
            End If

            If Val(Prop_Print_A4_SalesMan) = 1 And Dv_SalesMan_Head.Count > 0 Then
                Rect_Cap = New Rectangle(Rect_Cap.Left, StartY1 - Rect_Cap.Height, Rect_Cap.Width, Rect_Cap.Height)
                cmp_name = "Salesman"
                font = New Font(PrintFont_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Cap, RightAlign)
                Rect_Val = New Rectangle(Rect_Val.Left, Rect_Cap.Top, Rect_Val.Width, Rect_Val.Height)
                cmp_name = ""
                ' The salesman code from the bill head is looked up in the master. A negative
                ' index means no match, and the name is left blank.
                SMan_Idx = Dv_SalesMan_Mast.Find(Val(Dv_SalesMan_Head(0)("SalesMan_Code").ToString))
                If Not SMan_Idx < 0 Then
                    cmp_name = Dv_SalesMan_Mast(SMan_Idx)("SalesMan_Id").ToString
                End If
                font = New Font(PrintFont_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Val, RightAlign)
                StartY1 = Rect_Cap.Top
            End If

            '----- Grid heading
            Dim ColX_Desc As Double = 0
            Dim ColX_Mrp As Double = 0
            Dim ColX_DisAmt As Double = 0
            Dim ColX_Rate As Double = 0
            Dim ColX_Amt As Double = 0
            Dim ColX_Vat As Double = 0
            ' Column widths as fractions of RightMargin. In portrait, together with the fixed Sno
            ' 0.05, Code 0.10, Qty 0.08 and Vat Amt 0.10, they add up to 1.00 once the discount
            ' share is added to the description.
            ColX_Desc = 0.15
            ColX_Rate = 0.08
            ColX_Mrp = 0.08
            ColX_DisAmt = 0.08
            ColX_Vat = 0.08
            ColX_Amt = 0.12
            If Is_Lanscape = True And Prop_Print_A4Cut_Sheet = True Then
                ColX_Desc = 0.07
                ColX_Rate = 0.1
                ColX_Mrp = 0.1
                ColX_DisAmt = 0.09
                ColX_Vat = 0.09
                ColX_Amt = 0.14
            End If
            ' The description column always takes one discount share. When the bill has no item
            ' discount it takes a second share and the discount column collapses to zero width. In
            ' portrait that gives 0.23 with the discount column and 0.31 without it.
            ColX_Desc = ColX_Desc + ColX_DisAmt
            If Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString) = 0 Then
                ColX_Desc = ColX_Desc + ColX_DisAmt
                ColX_DisAmt = 0
            End If
            ' With MRP printing off, the MRP share also folds into the description. For example,
            ' 0.31 becomes 0.39, and the MRP heading and values are skipped.
            If Val(Config_Var_Print_MRP_Bill_Value) = 0 Then
                ColX_Desc = ColX_Desc + ColX_Mrp
                ColX_Mrp = 0
            End If

            e.Graphics.DrawLine(Pens.Gray, StartX, StartY, RightMargin, StartY)
            ' Heading cells are chained left to right, each starting where the previous one ends.
            ' Rect_Temp_4 has zero width and only passes the position along.
            Rect_Sno = New Rectangle(StartX, StartY + 2, RightMargin * 0.05, Single_Line_Height)
            Rect_Code = New Rectangle(Rect_Sno.Left + Rect_Sno.Width, Rect_Sno.Top, RightMargin * 0.1, Single_Line_Height)
            Rect_Cap = New Rectangle(Rect_Code.Left + Rect_Code.Width, Rect_Code.Top, RightMargin * ColX_Desc, Single_Line_Height)
            Rect_Val = New Rectangle(Rect_Cap.Left + Rect_Cap.Width, Rect_Cap.Top, RightMargin * 0.08, Single_Line_Height)
            Rect_Temp_2 = New Rectangle(Rect_Val.Left + Rect_Val.Width, Rect_Val.Top, RightMargin * ColX_Rate, Single_Line_Height)
            Rect_Temp_3 = New Rectangle(Rect_Temp_2.Left + Rect_Temp_2.Width, Rect_Temp_2.Top, RightMargin * ColX_Mrp, Single_Line_Height)
            Rect_Temp_4 = New Rectangle(Rect_Temp_3.Left + Rect_Temp_3.Width, Rect_Temp_3.Top, RightMargin * 0, Single_Line_Height)
            Rect_Temp_5 = New Rectangle(Rect_Temp_4.Left + Rect_Temp_4.Width, Rect_Temp_4.Top, RightMargin * ColX_DisAmt, Single_Line_Height)
            Rect_Temp_6 = New Rectangle(Rect_Temp_5.Left + Rect_Temp_5.Width, Rect_Temp_5.Top, RightMargin * ColX_Vat, Single_Line_Height)
            Rect_Temp_7 = New Rectangle(Rect_Temp_6.Left + Rect_Temp_6.Width, Rect_Temp_6.Top, RightMargin * 0.1, Single_Line_Height)
            Rect_Temp_8 = New Rectangle(Rect_Temp_7.Left + Rect_Temp_7.Width, Rect_Temp_7.Top, RightMargin * ColX_Amt, Single_Line_Height)

            font = New Font(PrintFont_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString("Sno", font, Brushes.Black, Rect_Sno, LeftAlign)
            e.Graphics.DrawString("Code", font, Brushes.Black, Rect_Code, LeftAlign)
            e.Graphics.DrawString("Description", font, Brushes.Black, Rect_Cap, LeftAlign)
            e.Graphics.DrawString("Qty", font, Brushes.Black, Rect_Val, CenterAlign)
            e.Graphics.DrawString("Rate", font, Brushes.Black, Rect_Temp_2, RightAlign)
            ' The MRP and DisAmt headings are drawn only under the same conditions that gave those
            ' columns a width.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString("MRP", font, Brushes.Black, Rect_Temp_3, RightAlign)
            If Not Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString) = 0 Then e.Graphics.DrawString("DisAmt", font, Brushes.Black, Rect_Temp_5, RightAlign)
            e.Graphics.DrawString("Vat%", font, Brushes.Black, Rect_Temp_6, RightAlign)
            e.Graphics.DrawString("Vat Amt", font, Brushes.Black, Rect_Temp_7, RightAlign)
            e.Graphics.DrawString("Amount", font, Brushes.Black, Rect_Temp_8, RightAlign)
            ' Moves 17 pixels below the heading row, where the second rule is drawn. The first
            ' item row is placed relative to the heading's Rect_Cap.
            StartY = StartY + (Single_Line_Height + 2)
            e.Graphics.DrawLine(Pens.Gray, StartX, StartY, RightMargin, StartY)

            '----Item Details
            Sno = More_Page_Sno

            ' Header totals are loaded on every call but used only when this call reaches the
            ' totals section.
            Bill_Amount = Val(Dv_Head(0)("Bill_Basic_Amt").ToString)
            Bill_NetAmount = Val(Dv_Head(0)("Bill_Net_Amt").ToString)

            Bill_VatAmt = Val(Dv_Head(0)("Bill_Vat_Amt").ToString)
            Bill_Item_Disc_Amt = Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString)
            CashDisc1Perc = Val(Dv_Head(0)("Bill_Cash_Disc1_Perc").ToString)
            CashDisc1Amount = Val(Dv_Head(0)("Bill_Cash_Disc1_Amt").ToString)
            Bill_Item_Disc2_Amt = Val(Dv_Head(0)("Bill_Item_Disc2_Amt").ToString)
            CashDisc2Perc = Val(Dv_Head(0)("Bill_Cash_Disc2_Perc").ToString)
            CashDisc2Amount = Val(Dv_Head(0)("Bill_Cash_Disc2_Amt").ToString)
            Bill_Exchange_Amt = Val(Dv_Head(0)("Bill_Exchange_amt").ToString)
            SrvChrg_Amt = Val(Dv_Head(0)("Bill_Paym_SrvChrg_Amt").ToString)
            Tcs_Amt = Val(Dv_Head(0)("Bill_TCS_Amt").ToString)
            Packing_Amt = Val(Dv_Head(0)("Bill_Packing_Amt").ToString)
            Freight_Amt = Val(Dv_Head(0)("Bill_Freight_Amt").ToString)
            Bill_Cess_Amt = Val(Dv_Head(0)("Bill_Cess_Amt").ToString)
            Addl_Cess_Amt = Val(Dv_Head(0)("Bill_AddlCess_Amt").ToString)
            OthCess_Amt = Val(Dv_Head(0)("Bill_OthCess_Amt").ToString)
            Bill_Round_Off_Amt = Val(Dv_Head(0)("Bill_Round_Off_Amt").ToString)
            Loy_RedeemAmt = Val(Dv_Head(0)("Bill_Redeem_Dis_amt").ToString)

            CashTendered = Val(Dv_Head(0)("Bill_Paym_Cash_Tender").ToString)
            CashReturned = Val(Dv_Head(0)("Bill_Paym_Cash_Return").ToString)
            Bill_TotalQty = Val(Dv_Head(0)("Bill_Total_Qty").ToString)
            font = New Font(PrintFont_Name, 8, FontStyle.Regular)
            Single_Line_Height = 15
            ' Cleared to False when a drawn row uses basic-amount mode. The scan at 947 repeats
            ' the check over every row of the bill.
            Dim BasicAmtFormula As Boolean = True

            ' Starts at More_Page_CurRow, which is 0 on the first page and the row that did not
            ' fit on a continuation page.
            For detailidx = More_Page_CurRow To Dv_Dtl.Count - 1
                ' Rows with a non-zero void quantity are skipped entirely: they take no serial
                ' number and no space.
                If Val(Dv_Dtl(detailidx)("Bill_Void_Qty").ToString) = 0 Then
                    item_code = Val(Dv_Dtl(detailidx)("Bill_Item_Code").ToString)
                    qty = Val(Dv_Dtl(detailidx)("Bill_Qty").ToString)
                    FreeQty = Val(Dv_Dtl(detailidx)("Bill_Free_Qty").ToString)
                    price = Val(Dv_Dtl(detailidx)("Bill_Selling").ToString)
                    Amt = Val(Dv_Dtl(detailidx)("Bill_Basic_Amt").ToString)
                    Net_amt = Val(Dv_Dtl(detailidx)("Bill_Net_Amt").ToString)
                    dis_pr = Val(Dv_Dtl(detailidx)("Bill_Item_Disc_Perc").ToString)
                    Item_disc_amt = Val(Dv_Dtl(detailidx)("Bill_Item_Disc_Amt").ToString)
                    Item_disc2_amt = Val(Dv_Dtl(detailidx)("Bill_Item_Disc2_Amt").ToString)
                    Exchange_Amt = Val(Dv_Dtl(detailidx)("Bill_Exchange_amt").ToString)
                    vat_perc = Val(Dv_Dtl(detailidx)("Bill_Vat_Perc").ToString)
                    Vat_Amt = Val(Dv_Dtl(detailidx)("Bill_Vat_Amt").ToString)
                    Cess_Amt = Val(Dv_Dtl(detailidx)("Bill_Cess_Amt").ToString)
                    Cess_Rate = Val(Dv_Dtl(detailidx)("Bill_Cess_Rate").ToString)
                    ' The item's unit code comes from the item master. A missing item leaves
                    ' uom_num at 0.
                    ItemIdx = Dv_Item.Find(item_code)
                    uom_num = 0
                    If Not ItemIdx < 0 Then uom_num = Val(Dv_Item(ItemIdx)("item_uom").ToString)
                    item_uom_name = ""
                    UomIdx = Dv_Uom.Find(uom_num)
                    ' A unit name is taken only when the found index is greater than 1, so rows 0
                    ' and 1 of Dv_Uom never print a unit. Only the first three characters are
                    ' kept.
                    If UomIdx > 1 Then item_uom_name = Mid(Trim(Dv_Uom(UomIdx)("uom_Id").ToString), 1, 3)
                    BatchIdx = Dv_Batch.Find(Val(Dv_Dtl(detailidx)("Bill_Batch_Code").ToString))
                    mrp = Val(Dv_Dtl(detailidx)("Bill_MRP").ToString)
                    ' In basic-amount mode the shown amount subtracts both discounts, VAT, cess
                    ' amount and cess rate. A basic amount of 1180 with VAT 180 and nothing else
                    ' prints 1000. Lines with formula id 13 keep their stored amounts.
                    If Prop_Print_A4_BasicAmt = 1 And Not Val(Dv_Dtl(detailidx)("Bill_Formula_Id").ToString) = 13 Then
                        BasicAmtFormula = False
                        Amt = Amt - Item_disc_amt - Item_disc2_amt - Vat_Amt - Cess_Amt - Cess_Rate
                    End If
                    batch_no = ""
                    exp_dt = ""
                    Var_ID = ""
                    var_temp = ""
                    Style_Name = ""
                    Var_Design_Code = ""
                    Size_Name = ""
                    Colour_Name = ""
                    ' Batch number and expiry come from the batch row. The expiry is kept only
                    ' when its year is after 2000 and is formatted MM/yyyy.
                    If Not BatchIdx < 0 Then
                        batch_no = Trim((Dv_Batch(BatchIdx)("Batch_Batch_No").ToString) & "")
                        If Year(Dv_Batch(BatchIdx)("Batch_Exp_Dt")) > 2000 Then
                            exp_dt = Format(Dv_Batch(BatchIdx)("Batch_Exp_Dt"), "MM/yyyy")
                        End If
                        ' BatchIdx is reused for the variant row found through the batch's variant
                        ' code, and the variant fields are cleared again before filling.
                        BatchIdx = Dv_Variant.Find(Val(Dv_Batch(BatchIdx)("Batch_Variant_Code").ToString))
                        Var_ID = ""
                        var_temp = ""
                        Style_Name = ""
                        Var_Design_Code = ""
                        Size_Name = ""
                        Colour_Name = ""
                        If Not BatchIdx < 0 Then
                            Var_ID = Dv_Variant(BatchIdx)("Var_ID").ToString & ""
                            Style_Name = Dv_Variant(BatchIdx)("Style_Name").ToString & ""
                            Var_Design_Code = Dv_Variant(BatchIdx)("Var_Design_Code").ToString & ""
                            Size_Name = Dv_Variant(BatchIdx)("Size_Name").ToString & ""
                            Colour_Name = Dv_Variant(BatchIdx)("Colour_Name").ToString & ""
                            ' Style, design, size and colour are joined with commas and no spaces,
                            ' skipping blanks. For example, style "Slim" and size "M" alone give
                            ' "Slim,M".
                            If Not Style_Name = "" Then var_temp = var_temp & Style_Name
                            If Not Var_Design_Code = "" Then
                                If Not var_temp = "" Then var_temp = var_temp & ","
                                var_temp = var_temp & Var_Design_Code
                            End If
                            If Not Size_Name = "" Then
                                If Not var_temp = "" Then var_temp = var_temp & ","
                                var_temp = var_temp & Size_Name
                            End If
                            If Not Colour_Name = "" Then
                                If Not var_temp = "" Then var_temp = var_temp & ","
                                var_temp = var_temp & Colour_Name
                            End If
                        End If
                    End If
                    ItemIdx = Dv_Item.Find(item_code)
                    ' The name comes from the bill line, uppercased, and is replaced by the item
                    ' master's name when the item is found.
                    item_name = Trim(Dv_Dtl(detailidx)("Bill_Item_Name").ToString & "").ToUpper
                    Gst_HSN = ""
                    Item_decimal = 0
                    item_id = String.Empty
                    If Not ItemIdx < 0 Then
                        item_name = Trim(Dv_Item(ItemIdx)("item_name").ToString & "").ToUpper
                        ' When the item is found, exp_dt takes the item_id, so the Code column
                        ' shows that id. A batch expiry remains only for items missing from the
                        ' master.
                        exp_dt = Trim(Dv_Item(ItemIdx)("item_id").ToString & "").ToUpper
                        Gst_HSN = Trim(Dv_Item(ItemIdx)("Item_Gst_HSN").ToString & "").ToUpper
                        Item_decimal = Val(Dv_Item(ItemIdx)("item_decimal").ToString & "")
                        ' A regional short name is used when Item_ID is not "0", a regional
                        ' language font is set and the short name is non-blank.
                        If Trim(Dv_Item(ItemIdx)("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item(ItemIdx)("item_lngShort_Name").ToString & "") <> "" Then
                            item_id = Trim(Dv_Item(ItemIdx)("item_lngShort_Name").ToString & "")
                        End If
                    End If

                    ' Serial details are matched to the line through its Bill_Sno, the same key
                    ' used for line notes.
                    SerialIdx = Dv_Serial.Find(Val(Dv_Dtl(detailidx)("Bill_Sno").ToString & ""))
                    SerialImei = ""
                    SerialBattery = ""
                    SerialCharger = ""
                    SerialSerial = ""
                    If Not SerialIdx < 0 Then
                        SerialImei = Dv_Serial(SerialIdx)("Ser_Imei_No").ToString & ""
                        SerialBattery = Dv_Serial(SerialIdx)("Ser_Battery_No").ToString & ""
                        SerialCharger = Dv_Serial(SerialIdx)("Ser_Charger_No").ToString & ""
                        SerialSerial = Dv_Serial(SerialIdx)("Ser_Serial_No").ToString & ""
                    End If

                    ' The variant ID prefixes the item name with one space between them.
                    If Not Var_ID = "" Then item_name = Var_ID & " " & item_name
                    NoteIdx = Dv_Dtl_Note.Find(Val(Dv_Dtl(detailidx)("Bill_Sno").ToString & ""))

                    NoteStr = ""
                    NoteLines = 0
                    If Not NoteIdx < 0 Then
                        ' The extra note height is (line count - 1) * 15 pixels. A three-line note
                        ' adds 30, and a single line or a blank note adds 0.
                        NoteStr = Trim(Dv_Dtl_Note(NoteIdx)("Bill_Note").ToString & "")
                        NoteLines = Split(NoteStr, vbCrLf).Count
                        NoteLines = NoteLines - 1
                        If NoteLines < 0 Then NoteLines = 0
                        NoteLines = NoteLines * Single_Line_Height
                    End If
                    Sno = Sno + 1
                    ' Quantity decimals follow the item: 2 decimals gives "#0.00", so 2.5 prints
                    ' "2.50", and 0 decimals gives "#0". When quantity is zero and free quantity
                    ' is not, the free quantity is printed instead.
                    QtyStr = Format(qty, IIf(Item_decimal = 0, "#0", "#0." & New String("0", Item_decimal)))
                    If Val(qty) = 0 And Not Val(FreeQty) = 0 Then
                        QtyStr = Format(FreeQty, IIf(Item_decimal = 0, "#0", "#0." & New String("0", Item_decimal)))
                    End If
                    If Item_decimal > Max_Decimal Then Max_Decimal = Item_decimal
                    ' Count_Filled receives the seven strings that can add rows under an item. Its
                    ' result is taken as the number of extra single-height rows in the page-break
                    ' test.
                    Dim Extra_Rows As Integer = Count_Filled(var_temp, NoteStr, SerialImei, SerialBattery, SerialCharger, SerialSerial, batch_no)
                    ' The next row starts 2 pixels below the last rectangle drawn. That is the
                    ' heading, or the final sub-row of the previous item, including any extra note
                    ' height.
                    StartY = Rect_Cap.Top + Rect_Cap.Height + 2

                    ' Page-break test for each printed line. The row plus its detail rows and any
                    ' extra note height must end above the reserved bottom block of (12 + Max_Col)
                    ' lines. With pageHeight 1169 and two footer messages the limit is
                    ' 1169 - 15 * 14 = 959. The variant, note, serial and batch rows drawn under an
                    ' item are counted through Extra_Rows.
                    If Not StartY + NoteLines + (Extra_Rows * Single_Line_Height) < pageHeight - (Single_Line_Height * (12 + Max_Col)) Then
                        ' On a break, the rule is drawn where the totals row would start and
                        ' "Continue ..." is drawn two lines from the bottom.
                        e.Graphics.DrawLine(Pens.Gray, StartX, pageHeight - (Single_Line_Height * (11 + Max_Col)), RightMargin, pageHeight - (Single_Line_Height * (11 + Max_Col)))
                        StartY = pageHeight - (Single_Line_Height * 2)
                        Rect_Temp = New Rectangle(StartX, StartY, RightMargin, Single_Line_Height)
                        cmp_name = "Continue ..."
                        e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp, RightAlign)
                        e.HasMorePages = True
                        ' The row that did not fit is redrawn first on the next page. Sno was
                        ' already incremented at 710, so it is rolled back to give that row the
                        ' same number.
                        More_Page_CurRow = detailidx
                        More_Page_Sno = Sno - 1
                        Exit Sub
                    End If

                    ' Same column chain as the heading, so each value lines up under its caption.
                    Rect_Sno = New Rectangle(StartX, StartY + 2, RightMargin * 0.05, Single_Line_Height)
                    Rect_Code = New Rectangle(Rect_Sno.Left + Rect_Sno.Width, Rect_Sno.Top, RightMargin * 0.1, Single_Line_Height)
                    Rect_Cap = New Rectangle(Rect_Code.Left + Rect_Code.Width, Rect_Code.Top, RightMargin * ColX_Desc, Single_Line_Height)
                    Rect_Val = New Rectangle(Rect_Cap.Left + Rect_Cap.Width, Rect_Cap.Top, RightMargin * 0.08, Single_Line_Height)
                    Rect_Temp_2 = New Rectangle(Rect_Val.Left + Rect_Val.Width, Rect_Val.Top, RightMargin * ColX_Rate, Single_Line_Height)
                    Rect_Temp_3 = New Rectangle(Rect_Temp_2.Left + Rect_Temp_2.Width, Rect_Temp_2.Top, RightMargin * ColX_Mrp, Single_Line_Height)
                    Rect_Temp_4 = New Rectangle(Rect_Temp_3.Left + Rect_Temp_3.Width, Rect_Temp_3.Top, RightMargin * 0, Single_Line_Height)
                    Rect_Temp_5 = New Rectangle(Rect_Temp_4.Left + Rect_Temp_4.Width, Rect_Temp_4.Top, RightMargin * ColX_DisAmt, Single_Line_Height)
                    Rect_Temp_6 = New Rectangle(Rect_Temp_5.Left + Rect_Temp_5.Width, Rect_Temp_5.Top, RightMargin * ColX_Vat, Single_Line_Height)
                    Rect_Temp_7 = New Rectangle(Rect_Temp_6.Left + Rect_Temp_6.Width, Rect_Temp_6.Top, RightMargin * 0.1, Single_Line_Height)
                    Rect_Temp_8 = New Rectangle(Rect_Temp_7.Left + Rect_Temp_7.Width, Rect_Temp_7.Top, RightMargin * ColX_Amt, Single_Line_Height)

                    e.Graphics.DrawString(Sno, font, Brushes.Black, Rect_Sno, LeftAlign)
                    If Not exp_dt = "" Then e.Graphics.DrawString(exp_dt, font, Brushes.Black, Rect_Code, LeftAlign)

                    If Not item_id = "" Then
                        ' Regional text is drawn with a new font, named by Prop_Regional_Langauge
                        ' and sized by Language_Font_Size, keeping the shared font's style.
                        Draw_With_Temp_Font(e.Graphics, item_id, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, font.Style), Brushes.Black, Rect_Cap, LeftAlign)
                    Else
                        e.Graphics.DrawString(item_name, font, Brushes.Black, Rect_Cap, LeftAlign)
                    End If

                    e.Graphics.DrawString(QtyStr, font, Brushes.Black, Rect_Val, CenterAlign)
                    ' The unit box covers the right part of the Qty cell and extends slightly
                    ' beyond it. A Qty cell 62 wide ending at 300 gives a 31-wide box from 279,
                    ' which ends at 310.
                    Rect_UomStr = New Rectangle(Rect_Val.Right - (Rect_Val.Width / 3), Rect_Val.Top, Rect_Val.Width / 2, Single_Line_Height)
                    If Not item_uom_name = "" Then e.Graphics.DrawString(" " & item_uom_name, font, Brushes.Black, Rect_UomStr, RightAlign)
                    If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString(Format(mrp, Format_AmtWithPaise), font, Brushes.Black, Rect_Temp_3, RightAlign)

                    ' Free lines print FREE in the Rate cell and skip the discount, VAT and amount
                    ' cells.
                    If Val(qty) = 0 And Not Val(FreeQty) = 0 Then
                        e.Graphics.DrawString("FREE", font, Brushes.Black, Rect_Temp_2, RightAlign)
                    Else
                        e.Graphics.DrawString(Format(price, Format_AmtWithPaise), font, Brushes.Black, Rect_Temp_2, RightAlign)
                        ' The discount cell shows discount 1 plus discount 2 plus exchange, and
                        ' only when discount 1 is non-zero.
                        If Not Val(Item_disc_amt) = 0 Then e.Graphics.DrawString(Format((Item_disc_amt + Item_disc2_amt + Exchange_Amt), Format_AmtWithPaise), font, Brushes.Black, Rect_Temp_5, RightAlign)
                        e.Graphics.DrawString(Format(vat_perc, Format_AmtWithPaise), font, Brushes.Black, Rect_Temp_6, RightAlign)
                        e.Graphics.DrawString(Format(Vat_Amt, Format_AmtWithPaise), font, Brushes.Black, Rect_Temp_7, RightAlign)
                        ' The Amount cell uses the same rule as 626: the reduced basic amount in
                        ' basic mode, otherwise the line's net amount.
                        If Prop_Print_A4_BasicAmt = 1 And Not Val(Dv_Dtl(detailidx)("Bill_Formula_Id").ToString) = 13 Then
                            e.Graphics.DrawString(Format(Amt, Format_AmtWithPaise), font, Brushes.Black, Rect_Temp_8, RightAlign)
                        Else
                            e.Graphics.DrawString(Format(Net_amt, Format_AmtWithPaise), font, Brushes.Black, Rect_Temp_8, RightAlign)
                        End If
                    End If
                    ' Sub-rows are stacked in the description column, one below another, in the
                    ' order variant, note, IMEI, battery, charger, serial and batch.
                    If Not var_temp = "" Then
                        Rect_Cap = New Rectangle(Rect_Cap.Left, Rect_Cap.Top + Rect_Cap.Height, Rect_Cap.Width, Single_Line_Height)
                        Draw_With_Temp_Font(e.Graphics, var_temp, New Font(font.Name, font.Size, FontStyle.Bold), Brushes.Black, Rect_Cap, LeftAlign)
                    End If
                    If Not NoteStr = "" Then
                        ' The note row is taller by NoteLines so a multi-line note fits, and the
                        ' following sub-row starts below it.
                        Rect_Cap = New Rectangle(Rect_Cap.Left, Rect_Cap.Top + Rect_Cap.Height, Rect_Cap.Width, Single_Line_Height + NoteLines)
                        Draw_With_Temp_Font(e.Graphics, "Note : " & NoteStr, New Font(font.Name, font.Size, FontStyle.Bold), Brushes.Black, Rect_Cap, LeftAlign)
                    End If
                    If Not SerialImei = "" Then
                        Rect_Cap = New Rectangle(Rect_Cap.Left, Rect_Cap.Top + Rect_Cap.Height, Rect_Cap.Width, Single_Line_Height)
                        Draw_With_Temp_Font(e.Graphics, "Imei # " & SerialImei, New Font(font.Name, font.Size, FontStyle.Bold), Brushes.Black, Rect_Cap, LeftAlign)
                    End If
                    If Not SerialBattery = "" Then
                        Rect_Cap = New Rectangle(Rect_Cap.Left, Rect_Cap.Top + Rect_Cap.Height, Rect_Cap.Width, Single_Line_Height)
                        Draw_With_Temp_Font(e.Graphics, "Battery # " & SerialBattery, New Font(font.Name, font.Size, FontStyle.Bold), Brushes.Black, Rect_Cap, LeftAlign)
                    End If
                    If Not SerialCharger = "" Then
                        Rect_Cap = New Rectangle(Rect_Cap.Left, Rect_Cap.Top + Rect_Cap.Height, Rect_Cap.Width, Single_Line_Height)
                        Draw_With_Temp_Font(e.Graphics, "Charger # " & SerialCharger, New Font(font.Name, font.Size, FontStyle.Bold), Brushes.Black, Rect_Cap, LeftAlign)
                    End If
                    If Not SerialSerial = "" Then
                        Rect_Cap = New Rectangle(Rect_Cap.Left, Rect_Cap.Top + Rect_Cap.Height, Rect_Cap.Width, Single_Line_Height)
                        Draw_With_Temp_Font(e.Graphics, "Serial # " & SerialSerial, New Font(font.Name, font.Size, FontStyle.Bold), Brushes.Black, Rect_Cap, LeftAlign)
                    End If
                    If Not batch_no = "" Then
                        cmp_name = ""
                        If Not batch_no = "" Then cmp_name = cmp_name & "Batch # " & batch_no
                        Rect_Cap = New Rectangle(Rect_Cap.Left, Rect_Cap.Top + Rect_Cap.Height, Rect_Cap.Width, Single_Line_Height)
                        Draw_With_Temp_Font(e.Graphics, cmp_name, New Font(font.Name, font.Size, FontStyle.Bold), Brushes.Black, Rect_Cap, LeftAlign)
                    End If
                End If
            Next
            ' A bill-level note needs two free lines above the reserved footer block; otherwise
            ' the page breaks here.
            If Dv_Note.Count > 0 Then
                If Not StartY + (Single_Line_Height * 2) < pageHeight - (Single_Line_Height * (12 + Max_Col)) Then
                    e.Graphics.DrawLine(Pens.Gray, StartX, pageHeight - (Single_Line_Height * (11 + Max_Col)), RightMargin, pageHeight - (Single_Line_Height * (11 + Max_Col)))
                    StartY = pageHeight - (Single_Line_Height * 2)
                    Rect_Temp = New Rectangle(StartX, StartY, RightMargin, Single_Line_Height)
                    cmp_name = "Continue ..."
                    e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp, RightAlign)
                    e.HasMorePages = True
                    ' The loop has finished, and the For counter sits at Dv_Dtl.Count. The next
                    ' call therefore skips the item loop and goes straight to the note and the
                    ' footer.
                    More_Page_CurRow = detailidx
                    More_Page_Sno = Sno - 1
                    Exit Sub
                End If
                ' The bill note is drawn in a two-line box at the bottom two lines of the page,
                ' after a 20-pixel blank lead cell, and StartY moves to the box bottom.
                If Not Dv_Note(0)("Bill_Note").ToString = String.Empty Then
                    StartY = pageHeight - (Single_Line_Height * 2)
                    Rect_Temp = New Rectangle(StartX, StartY, RightMargin, Single_Line_Height * 2)
                    pen.Color = Color.Gray
                    Rect_Cap = New Rectangle(StartX, StartY, 20, Single_Line_Height * 2)
                    Rect_Temp_2 = New Rectangle(Rect_Cap.Left + Rect_Cap.Width, Rect_Cap.Top, RightMargin - Rect_Cap.Width, Single_Line_Height * 2)
                    cmp_name = ""
                    font = New Font(PrintFont_Name, 8.5, FontStyle.Bold)
                    pen.Color = Color.Gray
                    e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Cap, LeftAlign)
                    cmp_name = Dv_Note(0)("Bill_Note").ToString
                    font = New Font(PrintFont_Name, 8.5, FontStyle.Bold)
                    e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp_2, LeftAlign)
                    font = New Font(PrintFont_Name, 8.5, FontStyle.Regular)
                    StartY = Rect_Temp.Top + Rect_Temp.Height
                End If
            End If
            ' After a full loop detailidx equals Dv_Dtl.Count, so the test resets continuation for
            ' the next job. With no detail rows the counter is 0, which is still at least -1.
            More_Page_CurRow = detailidx
            If detailidx >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If
            ' Separator at 11 + Max_Col lines from the bottom. With 1169 and two messages it is at
            ' 974, one line below the 959 limit that item rows must end above.
            e.Graphics.DrawLine(Pens.Gray, StartX, pageHeight - (Single_Line_Height * (11 + Max_Col)), RightMargin, pageHeight - (Single_Line_Height * (11 + Max_Col)))
            Dim i As Integer
            ' The tax summary starts one line below the separator and uses the left 70 percent of
            ' the width, beside the totals block.
            If Prop_Print_Tax_Summary = 1 Then
                If Dv_TaxSum.Count > 0 Then
                    Rect_Temp = New Rectangle(StartX, pageHeight - (Single_Line_Height * (10 + Max_Col)), RightMargin * 0.7, Single_Line_Height)
                    StartY = Rect_Temp.Top
                    ' Tax%, Amt and Gst take 15, 27 and 15 percent of the 70 percent area; IGst,
                    ' SGst and CGst take 15 percent of the full width. With 780 this gives 82,
                    ' 147, 82, 117 and 117.
                    Rect_Cap = New Rectangle(Rect_Temp.Left, StartY, Rect_Temp.Width * 0.15, Single_Line_Height)
                    Rect_Val = New Rectangle(Rect_Cap.Left + Rect_Cap.Width, StartY, Rect_Temp.Width * 0.27, Single_Line_Height)
                    Rect_Temp_2 = New Rectangle(Rect_Val.Left + Rect_Val.Width, StartY, Rect_Temp.Width * 0.15, Single_Line_Height)
                    Rect_Temp_3 = New Rectangle(Rect_Temp_2.Left + Rect_Temp_2.Width, StartY, RightMargin * 0.15, Single_Line_Height)
                    Rect_Temp_8 = New Rectangle(Rect_Temp_3.Left + Rect_Temp_3.Width, StartY, RightMargin * 0.15, Single_Line_Height)
                    font = New Font(PrintFont_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString("Tax%", font, Brushes.Black, Rect_Cap, RightAlign)
                    e.Graphics.DrawString("Amt", font, Brushes.Black, Rect_Val, RightAlign)
                    ' When the bill has other cess, the third column becomes Cess and shows the
                    ' other cess amount, and the rate reads like "18.00-1.00".
                    If Val(OthCess_Amt) = 0 Then
                        e.Graphics.DrawString("Gst", font, Brushes.Black, Rect_Temp_2, RightAlign)
                    Else
                        e.Graphics.DrawString("Cess", font, Brushes.Black, Rect_Temp_2, RightAlign)
                    End If

                    ' Bill types 2, 5, 6 and 7 use a single IGst column; all others split into
                    ' SGst and CGst. The same type test picks the VAT caption at 1020.
                    If Val(Dv_Head(0)("Bill_Type").ToString & "") = 2 Or Val(Dv_Head(0)("Bill_Type").ToString & "") = 5 Or Val(Dv_Head(0)("Bill_Type").ToString & "") = 6 Or Val(Dv_Head(0)("Bill_Type").ToString & "") = 7 Then
                        e.Graphics.DrawString("IGst", font, Brushes.Black, Rect_Temp_3, RightAlign)
                    Else
                        e.Graphics.DrawString("SGst", font, Brushes.Black, Rect_Temp_3, RightAlign)
                        e.Graphics.DrawString("CGst", font, Brushes.Black, Rect_Temp_8, RightAlign)
                    End If
                    font = New Font(PrintFont_Name, 8, FontStyle.Regular)

                    StartY = StartY + Single_Line_Height
                    For i = 0 To Dv_TaxSum.Count - 1
                        Rect_Cap = New Rectangle(Rect_Temp.Left, StartY, Rect_Temp.Width * 0.15, Single_Line_Height)
                        Rect_Val = New Rectangle(Rect_Cap.Left + Rect_Cap.Width, StartY, Rect_Temp.Width * 0.27, Single_Line_Height)
                        Rect_Temp_2 = New Rectangle(Rect_Val.Left + Rect_Val.Width, StartY, Rect_Temp.Width * 0.15, Single_Line_Height)
                        Rect_Temp_3 = New Rectangle(Rect_Temp_2.Left + Rect_Temp_2.Width, StartY, RightMargin * 0.15, Single_Line_Height)
                        Rect_Temp_8 = New Rectangle(Rect_Temp_3.Left + Rect_Temp_3.Width, StartY, RightMargin * 0.15, Single_Line_Height)
                        cmp_name = Format(Val(Dv_TaxSum(i)("Bill_Vat_Perc").ToString & ""), "#0.00")
                        If Not Val(OthCess_Amt) = 0 Then
                            cmp_name = cmp_name & "-" & Format(Val(Dv_TaxSum(i)("Bill_OthCess_Perc").ToString & ""), "#0.00")
                        End If
                        e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Cap, RightAlign)
                        ' The taxable value is net minus TCS, packing, freight, VAT, cess,
                        ' additional cess and other cess. Net 1180 with VAT 180 and nothing else
                        ' prints 1000.00.
                        cmp_name = Format(Val(Dv_TaxSum(i)("Bill_Net_Amt").ToString & "") - Val(Dv_TaxSum(i)("Bill_TCS_Amt").ToString & "") - Val(Dv_TaxSum(i)("Bill_Packing_Amt").ToString & "") - Val(Dv_TaxSum(i)("Bill_Freight_Amt").ToString & "") - Val(Dv_TaxSum(i)("Bill_Vat_Amt").ToString & "") - Val(Dv_TaxSum(i)("Bill_Cess_Amt").ToString & "") - Val(Dv_TaxSum(i)("Bill_AddlCess_Amt").ToString & "") - Val(Dv_TaxSum(i)("Bill_OthCess_Amt").ToString & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Val, RightAlign)
                        If Val(OthCess_Amt) = 0 Then
                            cmp_name = Format(Val(Dv_TaxSum(i)("Bill_Vat_Amt").ToString & ""), Format_AmtWithPaise)
                        Else
                            cmp_name = Format(Val(Dv_TaxSum(i)("Bill_OthCess_Amt").ToString & ""), Format_AmtWithPaise)
                        End If
                        e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp_2, RightAlign)
                        If Val(Dv_Head(0)("Bill_Type").ToString & "") = 2 Or Val(Dv_Head(0)("Bill_Type").ToString & "") = 5 Or Val(Dv_Head(0)("Bill_Type").ToString & "") = 6 Or Val(Dv_Head(0)("Bill_Type").ToString & "") = 7 Then
                            cmp_name = Format(Val(Dv_TaxSum(i)("Bill_Vat_Amt").ToString & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp_3, RightAlign)
                        Else
                            cmp_name = Format(Val(Dv_TaxSum(i)("bill_sgst_amt").ToString & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp_3, RightAlign)

                            cmp_name = Format(Val(Dv_TaxSum(i)("bill_cgst_amt").ToString & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp_8, RightAlign)
                        End If
                        StartY = StartY + Single_Line_Height
                        ' A non-zero cess adds a sub-row under its tax row, with additional cess
                        ' on the right when present, and pushes StartY down one more line.
                        If Not Val(Dv_TaxSum(i)("Bill_Cess_Amt").ToString & "") = 0 Then
                            Rect_Cap = New Rectangle(Rect_Temp.Left, StartY, Rect_Temp.Width * 0.15, Single_Line_Height)
                            Rect_Val = New Rectangle(Rect_Cap.Left + Rect_Cap.Width, StartY, Rect_Temp.Width * 0.27, Single_Line_Height)
                            Rect_Temp_2 = New Rectangle(Rect_Val.Left + Rect_Val.Width, StartY, Rect_Temp.Width * 0.15, Single_Line_Height)
                            Rect_Temp_3 = New Rectangle(Rect_Temp_2.Left + Rect_Temp_2.Width, StartY, RightMargin * 0.15, Single_Line_Height)
                            Rect_Temp_8 = New Rectangle(Rect_Temp_3.Left + Rect_Temp_3.Width, StartY, RightMargin * 0.15, Single_Line_Height)
                            cmp_name = "+ Cess "
                            cmp_name = cmp_name & Format(Val(Dv_TaxSum(i)("Bill_Cess_Perc").ToString & ""), "#0.00")
                            e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Cap, RightAlign)
                            cmp_name = Format(Val(Dv_TaxSum(i)("Bill_Cess_Amt").ToString & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp_2, RightAlign)
                            If Not Val(Dv_TaxSum(i)("Bill_AddlCess_Amt").ToString & "") = 0 Then
                                cmp_name = "Addl Cess"
                                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp_3, RightAlign)
                                cmp_name = Format(Val(Dv_TaxSum(i)("Bill_AddlCess_Amt").ToString & ""), Format_AmtWithPaise)
                                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp_8, RightAlign)
                            End If
                            StartY = StartY + Single_Line_Height
                        End If
                    Next
                End If
            End If

            ' The totals row sits on the separator line. The quantity total is right-aligned
            ' across the combined description and Qty width.
            Dim CurRow As Integer = pageHeight - (Single_Line_Height * (11 + Max_Col))
            Rect_Sno = New Rectangle(StartX, CurRow, RightMargin * 0.05, Single_Line_Height)
            Rect_Code = New Rectangle(Rect_Sno.Left + Rect_Sno.Width, Rect_Sno.Top, RightMargin * 0.1, Single_Line_Height)
            Rect_Cap = New Rectangle(Rect_Code.Left + Rect_Code.Width, Rect_Code.Top, RightMargin * ColX_Desc, Single_Line_Height)
            Rect_Val = New Rectangle(Rect_Cap.Left, Rect_Cap.Top, Rect_Cap.Width + RightMargin * 0.08, Single_Line_Height)
            Rect_Temp_2 = New Rectangle(Rect_Val.Left + Rect_Val.Width, Rect_Val.Top, RightMargin * ColX_Rate, Single_Line_Height)
            Rect_Temp_3 = New Rectangle(Rect_Temp_2.Left + Rect_Temp_2.Width, Rect_Temp_2.Top, RightMargin * ColX_Mrp, Single_Line_Height)
            Rect_Temp_4 = New Rectangle(Rect_Temp_3.Left + Rect_Temp_3.Width, Rect_Temp_3.Top, RightMargin * 0, Single_Line_Height)
            Rect_Temp_5 = New Rectangle(Rect_Temp_4.Left + Rect_Temp_4.Width, Rect_Temp_4.Top, RightMargin * ColX_DisAmt, Single_Line_Height)

            font = New Font(PrintFont_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Format(Bill_TotalQty, IIf(Max_Decimal = 0, "#0", "#0." & New String("0", Max_Decimal))), font, Brushes.Black, Rect_Val, RightAlign)

            ' The discount total is discount 1 plus discount 2, placed in the DisAmt column.
            e.Graphics.DrawString(Format(Bill_Item_Disc_Amt + Bill_Item_Disc2_Amt, Format_AmtWithPaise), font, Brushes.Black, Rect_Temp_5, RightAlign)
            font = New Font(PrintFont_Name, 8, FontStyle.Regular)
            ' The summary block runs from 70 to 100 percent of the width, with captions and values
            ' splitting it in half. Each following row is one line lower.
            Rect_Area = New Rectangle(RightMargin * 0.7, pageHeight - (Single_Line_Height * (11 + Max_Col)), RightMargin * 0.3, Single_Line_Height)
            Rect_Cap = New Rectangle(Rect_Area.Left, Rect_Area.Top, Rect_Area.Width * 0.5, Single_Line_Height)
            Rect_Val = New Rectangle(Rect_Cap.Left + Rect_Cap.Width, Rect_Cap.Top, Rect_Area.Width * 0.5, Single_Line_Height)
            e.Graphics.DrawString("Total :", font, Brushes.Black, Rect_Cap, RightAlign)

            font = New Font(PrintFont_Name, 8, FontStyle.Bold)
            ' Applies the per-line reduction from 629 to the header totals when at least one
            ' line of the bill uses basic-amount mode. A basic total of 1180 less 180 VAT gives a
            ' Total of 1000.
            For i = 0 To Dv_Dtl.Count - 1
                If Prop_Print_A4_BasicAmt = 1 And Val(Dv_Dtl(i)("Bill_Void_Qty").ToString) = 0 And Not Val(Dv_Dtl(i)("Bill_Formula_Id").ToString) = 13 Then BasicAmtFormula = False
            Next
            If Not BasicAmtFormula Then
                Bill_Amount = Bill_Amount - Bill_Item_Disc_Amt - Bill_Item_Disc2_Amt - Bill_VatAmt - Bill_Cess_Amt - Addl_Cess_Amt
            End If
            e.Graphics.DrawString(Format(Bill_Amount, Format_AmtWithPaise), font, Brushes.Black, Rect_Val, RightAlign)
            font = New Font(PrintFont_Name, 8, FontStyle.Regular)
            ' Counts the optional summary rows drawn (TCS, packing, freight, both cash discounts,
            ' loyalty and cess), which shifts the footer line down by that many lines.
            Dim SnoHead As Integer = 0
            If Not Val(Tcs_Amt) = 0 Then
                SnoHead = SnoHead + 1
                Rect_Area = New Rectangle(RightMargin * 0.7, Rect_Area.Top + Rect_Area.Height, RightMargin * 0.3, Single_Line_Height)
                Rect_Cap = New Rectangle(Rect_Area.Left, Rect_Area.Top, Rect_Area.Width * 0.5, Single_Line_Height)
                Rect_Val = New Rectangle(Rect_Cap.Left + Rect_Cap.Width, Rect_Cap.Top, Rect_Area.Width * 0.5, Single_Line_Height)
                e.Graphics.DrawString("(+) TCS :", font, Brushes.Black, Rect_Cap, RightAlign)
                font = New Font(PrintFont_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Tcs_Amt, Format_AmtWithPaise), font, Brushes.Black, Rect_Val, RightAlign)
                font = New Font(PrintFont_Name, 8, FontStyle.Regular)
            End If
            If Not Val(Packing_Amt) = 0 Then
                SnoHead = SnoHead + 1
                Rect_Area = New Rectangle(RightMargin * 0.7, Rect_Area.Top + Rect_Area.Height, RightMargin * 0.3, Single_Line_Height)
                Rect_Cap = New Rectangle(Rect_Area.Left, Rect_Area.Top, Rect_Area.Width * 0.5, Single_Line_Height)
                Rect_Val = New Rectangle(Rect_Cap.Left + Rect_Cap.Width, Rect_Cap.Top, Rect_Area.Width * 0.5, Single_Line_Height)
                e.Graphics.DrawString("(+) Packing  :", font, Brushes.Black, Rect_Cap, RightAlign)
                font = New Font(PrintFont_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Packing_Amt, Format_AmtWithPaise), font, Brushes.Black, Rect_Val, RightAlign)
                font = New Font(PrintFont_Name, 8, FontStyle.Regular)
            End If
            If Not Val(Freight_Amt) = 0 Then
                SnoHead = SnoHead + 1
                Rect_Area = New Rectangle(RightMargin * 0.7, Rect_Area.Top + Rect_Area.Height, RightMargin * 0.3, Single_Line_Height)
                Rect_Cap = New Rectangle(Rect_Area.Left, Rect_Area.Top, Rect_Area.Width * 0.5, Single_Line_Height)
                Rect_Val = New Rectangle(Rect_Cap.Left + Rect_Cap.Width, Rect_Cap.Top, Rect_Area.Width * 0.5, Single_Line_Height)
                e.Graphics.DrawString("(+) Freight  :", font, Brushes.Black, Rect_Cap, RightAlign)
                font = New Font(PrintFont_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Freight_Amt, Format_AmtWithPaise), font, Brushes.Black, Rect_Val, RightAlign)
                font = New Font(PrintFont_Name, 8, FontStyle.Regular)
            End If
            If Not Val(CashDisc1Amount) = 0 Then
                SnoHead = SnoHead + 1
                Rect_Area = New Rectangle(RightMargin * 0.7, Rect_Area.Top + Rect_Area.Height, RightMargin * 0.3, Single_Line_Height)
                Rect_Cap = New Rectangle(Rect_Area.Left, Rect_Area.Top, Rect_Area.Width * 0.5, Single_Line_Height)
                Rect_Val = New Rectangle(Rect_Cap.Left + Rect_Cap.Width, Rect_Cap.Top, Rect_Area.Width * 0.5, Single_Line_Height)
                e.Graphics.DrawString("(-) Cash Dis :", font, Brushes.Black, Rect_Cap, RightAlign)
                font = New Font(PrintFont_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(CashDisc1Amount, Format_AmtWithPaise), font, Brushes.Black, Rect_Val, RightAlign)
                font = New Font(PrintFont_Name, 8, FontStyle.Regular)
            End If
            If Not Val(CashDisc2Amount) = 0 Then
                SnoHead = SnoHead + 1
                Rect_Area = New Rectangle(RightMargin * 0.7, Rect_Area.Top + Rect_Area.Height, RightMargin * 0.3, Single_Line_Height)
                Rect_Cap = New Rectangle(Rect_Area.Left, Rect_Area.Top, Rect_Area.Width * 0.5, Single_Line_Height)
                Rect_Val = New Rectangle(Rect_Cap.Left + Rect_Cap.Width, Rect_Cap.Top, Rect_Area.Width * 0.5, Single_Line_Height)
                e.Graphics.DrawString("(-) Offr Dis :", font, Brushes.Black, Rect_Cap, RightAlign)
                font = New Font(PrintFont_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(CashDisc2Amount, Format_AmtWithPaise), font, Brushes.Black, Rect_Val, RightAlign)
                font = New Font(PrintFont_Name, 8, FontStyle.Regular)
            End If
            If Not Val(Loy_RedeemAmt) = 0 Then
                SnoHead = SnoHead + 1
                Rect_Area = New Rectangle(RightMargin * 0.7, Rect_Area.Top + Rect_Area.Height, RightMargin * 0.3, Single_Line_Height)
                Rect_Cap = New Rectangle(Rect_Area.Left, Rect_Area.Top, Rect_Area.Width * 0.5, Single_Line_Height)
                Rect_Val = New Rectangle(Rect_Cap.Left + Rect_Cap.Width, Rect_Cap.Top, Rect_Area.Width * 0.5, Single_Line_Height)
                e.Graphics.DrawString("(-) Loya Dis :", font, Brushes.Black, Rect_Cap, RightAlign)
                font = New Font(PrintFont_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Loy_RedeemAmt, Format_AmtWithPaise), font, Brushes.Black, Rect_Val, RightAlign)
                font = New Font(PrintFont_Name, 8, FontStyle.Regular)
            End If
            ' The VAT row is always drawn, whether or not any optional rows were added above it.
            Rect_Area = New Rectangle(RightMargin * 0.7, Rect_Area.Top + Rect_Area.Height, RightMargin * 0.3, Single_Line_Height)
            Rect_Cap = New Rectangle(Rect_Area.Left, Rect_Area.Top, Rect_Area.Width * 0.5, Single_Line_Height)
            Rect_Val = New Rectangle(Rect_Cap.Left + Rect_Cap.Width, Rect_Cap.Top, Rect_Area.Width * 0.5, Single_Line_Height)
            Dim Vat_Caption As String = ""
            If Val(Dv_Head(0)("Bill_Type").ToString & "") = 2 Or Val(Dv_Head(0)("Bill_Type").ToString & "") = 5 Or Val(Dv_Head(0)("Bill_Type").ToString & "") = 6 Or Val(Dv_Head(0)("Bill_Type").ToString & "") = 7 Then Vat_Caption = "IGst :" Else Vat_Caption = "Vat :"
            ' "(+)" marks VAT added on top, in basic-amount mode or when the first detail line
            ' uses formula 13. Otherwise the caption reads "Incl". Only Dv_Dtl(0) is checked here.
            If Prop_Print_A4_BasicAmt = 1 Or Val(Dv_Dtl(0)("Bill_Formula_Id").ToString & "") = 13 Then
                Vat_Caption = "(+) " & Vat_Caption
            Else
                Vat_Caption = "Incl " & Vat_Caption
            End If
            e.Graphics.DrawString(Vat_Caption, font, Brushes.Black, Rect_Cap, RightAlign)
            font = New Font(PrintFont_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Format(Bill_VatAmt, Format_AmtWithPaise), font, Brushes.Black, Rect_Val, RightAlign)
            font = New Font(PrintFont_Name, 8, FontStyle.Regular)
            ' Cess and additional cess share one row showing their sum, with the same "(+)" or
            ' "Incl" rule as VAT.
            If Not Val(Bill_Cess_Amt) = 0 Or Not Val(Addl_Cess_Amt) = 0 Then
                SnoHead = SnoHead + 1
                Rect_Area = New Rectangle(RightMargin * 0.7, Rect_Area.Top + Rect_Area.Height, RightMargin * 0.3, Single_Line_Height)
                Rect_Cap = New Rectangle(Rect_Area.Left, Rect_Area.Top, Rect_Area.Width * 0.5, Single_Line_Height)
                Rect_Val = New Rectangle(Rect_Cap.Left + Rect_Cap.Width, Rect_Cap.Top, Rect_Area.Width * 0.5, Single_Line_Height)
                Vat_Caption = "Cess :"
                If Prop_Print_A4_BasicAmt = 1 Or Val(Dv_Dtl(0)("Bill_Formula_Id").ToString & "") = 13 Then
                    Vat_Caption = "(+) " & Vat_Caption
                Else
                    Vat_Caption = "Incl " & Vat_Caption
                End If
                e.Graphics.DrawString(Vat_Caption, font, Brushes.Black, Rect_Cap, RightAlign)
                font = New Font(PrintFont_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format((Bill_Cess_Amt + Addl_Cess_Amt), Format_AmtWithPaise), font, Brushes.Black, Rect_Val, RightAlign)
                font = New Font(PrintFont_Name, 8, FontStyle.Regular)
            End If

            Rect_Area = New Rectangle(RightMargin * 0.7, Rect_Area.Top + Rect_Area.Height, RightMargin * 0.3, Single_Line_Height)
            Rect_Cap = New Rectangle(Rect_Area.Left, Rect_Area.Top, Rect_Area.Width * 0.5, Single_Line_Height)
            Rect_Val = New Rectangle(Rect_Cap.Left + Rect_Cap.Width, Rect_Cap.Top, Rect_Area.Width * 0.5, Single_Line_Height)
            e.Graphics.DrawString("Round Off :", font, Brushes.Black, Rect_Cap, RightAlign)
            font = New Font(PrintFont_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Format(Bill_Round_Off_Amt, Format_AmtWithPaise), font, Brushes.Black, Rect_Val, RightAlign)
            font = New Font(PrintFont_Name, 8, FontStyle.Regular)
            Dim Amtword As New Cls_Amount_2_Words
            ' The amount in words goes left of the Round Off row, two lines tall and 70 percent
            ' wide. With the tax summary it moves down to the summary's end when that is lower.
            Rect_Temp_2 = New Rectangle(StartX, Rect_Area.Top, RightMargin * 0.7, Single_Line_Height * 2)
            If Prop_Print_Tax_Summary = 1 Then
                If StartY < Rect_Area.Top Then StartY = Rect_Area.Top
                Rect_Temp_2 = New Rectangle(StartX, StartY, RightMargin * 0.7, Single_Line_Height * 2)
            End If
            e.Graphics.DrawString(Amtword.ConvertNumberToWords(CStr(Bill_NetAmount), False), font, Brushes.Black, Rect_Temp_2, LeftAlign)

            ' With no optional rows and two messages, Total is at 974, VAT at 989, Round Off at
            ' 1004 and Net at 1019. Net ends at 1034, exactly where the footer line goes.
            Rect_Area = New Rectangle(RightMargin * 0.7, Rect_Area.Top + Rect_Area.Height, RightMargin * 0.3, Single_Line_Height)
            Rect_Cap = New Rectangle(Rect_Area.Left, Rect_Area.Top, Rect_Area.Width * 0.5, Single_Line_Height)
            Rect_Val = New Rectangle(Rect_Cap.Left + Rect_Cap.Width, Rect_Cap.Top, Rect_Area.Width * 0.5, Single_Line_Height)
            e.Graphics.DrawString("Net Amount :", font, Brushes.Black, Rect_Cap, RightAlign)
            font = New Font(PrintFont_Name, 10, FontStyle.Bold)
            e.Graphics.DrawString(Format(Bill_NetAmount, Format_AmtWithPaise), font, Brushes.Black, Rect_Val, RightAlign)
            font = New Font(PrintFont_Name, 8, FontStyle.Regular)

            If Prop_Print_Tax_Summary = 0 Then
                ' Footer line position, taken from pageHeight, the same base as the separator
                ' and totals. It leaves (7 - SnoHead + Max_Col) lines below it. Paper 1169
                ' with no optional totals and two messages gives 1169 - 15 * 9 = 1034.
                StartY = pageHeight - (Single_Line_Height * (7 - SnoHead + Max_Col))
            Else
                ' With the tax summary, the footer line goes two lines below the summary or words
                ' end, but never above the standard position used without the summary.
                StartY = StartY + (Single_Line_Height * 2)
                If StartY < pageHeight - (Single_Line_Height * (7 - SnoHead + Max_Col)) Then
                    StartY = pageHeight - (Single_Line_Height * (7 - SnoHead + Max_Col))
                End If
            End If
            e.Graphics.DrawLine(Pens.Gray, StartX, StartY, RightMargin, StartY)

            ' Messages 1 to 10 are drawn in order, one row each, skipping blanks, so together they
            ' fill exactly the Max_Col lines reserved for them.
            If Sales_Print_Ini.Message_1.Trim <> "" Then
                StartY = StartY + Single_Line_Height
                Rect_Temp = New Rectangle(StartX, StartY, RightMargin, Single_Line_Height)
                cmp_name = Sales_Print_Ini.Message_1
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp, LeftAlign)
            End If

            If Sales_Print_Ini.Message_2.Trim <> "" Then
                StartY = StartY + Single_Line_Height
                Rect_Temp = New Rectangle(StartX, StartY, RightMargin, Single_Line_Height)
                cmp_name = Sales_Print_Ini.Message_2
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp, LeftAlign)
            End If

            If Sales_Print_Ini.Message_3.Trim <> "" Then
                StartY = StartY + Single_Line_Height
                Rect_Temp = New Rectangle(StartX, StartY, RightMargin, Single_Line_Height)
                cmp_name = Sales_Print_Ini.Message_3
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp, LeftAlign)
            End If

            If Sales_Print_Ini.Message_4.Trim <> "" Then
                StartY = StartY + Single_Line_Height
                Rect_Temp = New Rectangle(StartX, StartY, RightMargin, Single_Line_Height)
                cmp_name = Sales_Print_Ini.Message_4
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp, LeftAlign)
            End If

            If Sales_Print_Ini.Message_5.Trim <> "" Then
                StartY = StartY + Single_Line_Height
                Rect_Temp = New Rectangle(StartX, StartY, RightMargin, Single_Line_Height)
                cmp_name = Sales_Print_Ini.Message_5
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp, LeftAlign)
            End If

            If Sales_Print_Ini.Message_6.Trim <> "" Then
                StartY = StartY + Single_Line_Height
                Rect_Temp = New Rectangle(StartX, StartY, RightMargin, Single_Line_Height)
                cmp_name = Sales_Print_Ini.Message_6
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp, LeftAlign)
            End If

            If Sales_Print_Ini.Message_7.Trim <> "" Then
                StartY = StartY + Single_Line_Height
                Rect_Temp = New Rectangle(StartX, StartY, RightMargin, Single_Line_Height)
                cmp_name = Sales_Print_Ini.Message_7
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp, LeftAlign)
            End If

            If Sales_Print_Ini.Message_8.Trim <> "" Then
                StartY = StartY + Single_Line_Height
                Rect_Temp = New Rectangle(StartX, StartY, RightMargin, Single_Line_Height)
                cmp_name = Sales_Print_Ini.Message_8
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp, LeftAlign)
            End If

            If Sales_Print_Ini.Message_9.Trim <> "" Then
                StartY = StartY + Single_Line_Height
                Rect_Temp = New Rectangle(StartX, StartY, RightMargin, Single_Line_Height)
                cmp_name = Sales_Print_Ini.Message_9
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp, LeftAlign)
            End If

            If Sales_Print_Ini.Message_10.Trim <> "" Then
                StartY = StartY + Single_Line_Height
                Rect_Temp = New Rectangle(StartX, StartY, RightMargin, Single_Line_Height)
                cmp_name = Sales_Print_Ini.Message_10
                e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp, LeftAlign)
            End If

            ' The signature text is right-aligned on the last message row, so the two share a
            ' line, or on the footer line row when there are no messages.
            Rect_Temp = New Rectangle(StartX, StartY, RightMargin, Single_Line_Height)
            cmp_name = "Authorised Signatory"
            e.Graphics.DrawString(cmp_name, font, Brushes.Black, Rect_Temp, RightAlign)

            Dim j As Integer
            ' Adds Bottom_Skip + 1 lines of blank space. A setting of 2 adds 45 pixels, and a
            ' negative setting adds none.
            For j = 0 To Sales_Print_Ini.Bottom_Skip
                StartY = StartY + Single_Line_Height
            Next
            e.Graphics.DrawString("", font, Brushes.Black, StartX, StartY)
            ' Records the last position reached plus one line in PC_Height, which is class-level
            ' state.
            PC_Height = StartY + Single_Line_Height

        Catch ex As Exception
            ' Any exception is reported through ShowErrorMsg. HasMorePages is set True only on the
            ' break paths, so an exception before them ends the job after this page.
            Call ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_42", ex, "", MsgBoxStyle.Critical)
        Finally

        End Try

    End Sub

End Class
