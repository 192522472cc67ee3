' Draws a whole sales bill onto one print page: company header, bill-info grid, item table with
' sub-lines and returns, totals, the boxed net total, then optional payment, tax, customer,
' loyalty, delivery, message and barcode sections. One y cursor, PrintY_Start, runs through every
' section, and most blocks start from the last rectangle drawn. The item loop builds
' "-+-"-delimited line lists that later sections split and print. Sales_WinPrint_Job_17 runs this
' handler once off-screen to read PC_Height, which is set at the end, for the roll length. It then
' attaches the handler as PrintPage.
Imports System.Drawing
Imports System.Windows.Forms
Imports RawPrint

Partial Public Class Cls_Print

#Region "Sales Print Template 17"

    ''' <summary>
    ''' PrintPage handler for sales template 17. It draws the whole bill on one page and never sets
    ''' e.HasMorePages, so anything laid out below the page bottom is cut off rather than carried to
    ''' a second page. It reads the bill from the shared Dv_* views, Sales_Print_Ini and the Prop_*
    ''' settings. Dv_Head(0) is read without a count check, so a bill with no header row throws, and
    ''' the Catch block reports it.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_17(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Try
            ' Called before any drawing with the same sender and event arguments, so everything
            ' below paints over whatever it leaves on the page.
            Fill_Printpage_White(sender, e)
            Dim Value As String
            ' In the roll-paper measuring pass, MarginBounds is the printable-area rectangle
            ' passed in by Sales_WinPrint_Job_17. During the real print it comes from the
            ' document's page settings and margins, so the two widths can differ.
            Dim Available_Width As Integer = e.MarginBounds.Width
            ' PrintY_Pos stays 0 and serves as the left x of every full-width row. PrintY_Start is
            ' the running y cursor that each section advances.
            Dim PrintY_Pos As Integer = 0
            Dim PrintY_Start As Integer = 0
            ' The line height changes by section: 15 for the header, 20 for the bill info,
            ' LineItemHeight for items, 15 for totals, 20 from payments on, and 15 for the
            ' messages.
            Dim Print_Line_Default_Height As Integer = 15
            ' Save_SalesManID and Deliv_Bill_Dtl are filled inside the item loop and printed by
            ' the Sales Man Details and Home Delivery sections near the end.
            Dim Save_SalesManID As String = String.Empty
            Dim Deliv_Bill_Dtl As String = String.Empty
            ' customeroffdtl, Item_List_Total and PendOffdtl start as Nothing. VB string
            ' comparison treats Nothing as equal to String.Empty, and concatenation treats it as
            ' empty text. So the first entry appends cleanly, and a list that never got an entry
            ' skips its section.
            Dim customeroffdtl As String
            Dim Item_List_Total As String
            Dim PendOffdtl As String
            ' PendingTotalAmt and MaxDecimals start at 0 and only grow inside the item loop.
            ' MaxDecimals later sets the decimals of the bill quantity in the Qty box.
            Dim PendingTotalAmt As Double
            Dim MaxDecimals As Integer
            Dim Total_Net_Bill_Amt As Double
            Dim Total_Cash_Disc_Amt As Double
            Dim Total_Return_Amt As Double
            ' The three StringFormats differ only in horizontal alignment: left, right and centre.
            ' All three centre text vertically inside its rectangle, so a taller rectangle moves
            ' text down rather than leaving it at the top.
            Dim Align_Format As New StringFormat
            Dim Align_Format_Right As New StringFormat
            Dim Align_Format_Center As New StringFormat
            Dim Rect As Rectangle = Nothing

            ' One pen serves nearly every box below. Its Color and DashStyle are changed in place,
            ' so each DrawRectangle or FillRectangle uses whatever values were set last.
            Dim P = New Pen(Color.Gray, 1)
            Dim Rect_Inner_Box As Rectangle = Nothing

            ' The five column rectangles are reused by the item table, the return list, the totals
            ' block and the later list sections. Each section rebuilds the ones it needs before
            ' drawing.
            Dim Rect_Dtl_Desc As Rectangle = Nothing
            Dim Rect_Dtl_Mrp As Rectangle = Nothing
            Dim Rect_Dtl_Rate As Rectangle = Nothing
            Dim Rect_Dtl_Qty As Rectangle = Nothing
            Dim Rect_Dtl_Amt As Rectangle = Nothing
            ' Arial is the family for every fixed detail font, and the fallback whenever a
            ' template font name is empty.
            Dim Dtl_Font_Name As String = "Arial"

            Align_Format.Alignment = StringAlignment.Near
            Align_Format.LineAlignment = StringAlignment.Center

            Align_Format_Right.Alignment = StringAlignment.Far
            Align_Format_Right.LineAlignment = StringAlignment.Center

            Align_Format_Center.Alignment = StringAlignment.Center
            Align_Format_Center.LineAlignment = StringAlignment.Center


            ' The logo is drawn independently of the text layout. The company name and address
            ' blocks below use their own configured positions and can overlap it.
            If Sales_Print_Ini.Image = String.Empty Then
            Else
                ' Image.FromFile throws when the path cannot be loaded, and the Catch then ends
                ' the page before any text is drawn.
                Dim Img As Image = Image.FromFile(Sales_Print_Ini.Image)
                ' An image width of 0 stretches the logo to the right edge, and a height of 0 uses
                ' 50. An empty path skips the logo entirely.
                Rect = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, Available_Width - Sales_Print_Ini.Image_Left), _
                                   IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                ' DrawImage stretches the picture to fill Rect, so the logo's proportions follow
                ' the configured width and height rather than the image's own.
                e.Graphics.DrawImage(Img, Rect)
                ' The image is disposed straight after drawing, so the file is loaded again on
                ' every render, including the roll-paper measuring pass.
                Img.Dispose()
            End If

            Dim DataStr As String
            '---------------------Company Title-------------------
            DataStr = ""
            ' The title is drawn only when it is non-blank after Trim. It sits at the fixed top 0
            ' across the full width in 8pt underlined Arial, whatever the configured header
            ' positions.
            If Trim(Prop_CompTitle) <> String.Empty Then
                DataStr = Prop_CompTitle
                Dim F As New Font(Dtl_Font_Name, 8, FontStyle.Underline)
                Rect = New Rectangle(0, 0, Available_Width, Print_Line_Default_Height)
                e.Graphics.DrawString(DataStr, F, Brushes.Black, Rect, Align_Format_Center)
            End If
            '-----------------Company Name-----------------------
            DataStr = ""
            ' Prop_CompName is drawn even when empty. An empty name just leaves its rectangle
            ' blank.
            DataStr = Prop_CompName
            ' A top of -999 blanks the name text. The rectangle is still built at that position,
            ' and nothing else in the layout depends on it.
            If Sales_Print_Ini.CompName_Top = -999 Then
                DataStr = ""
            End If
            ' Bold is the default. Only a CompName_Font_Bold of exactly 0 switches to regular, so
            ' any other value, such as 2 or -1, stays bold.
            Dim Compname_F As New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then Compname_F = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' A width of 0 means up to the right edge. The computed width is written back into
            ' Sales_Print_Ini, so later prints reuse it even if the margin width changes.
            If Sales_Print_Ini.CompName_Width = 0 Then Sales_Print_Ini.CompName_Width = Available_Width - Sales_Print_Ini.CompName_Left
            ' Left, top, width and height come from Sales_Print_Ini as fixed pixel positions, so
            ' the header block never follows PrintY_Start.
            Rect = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)
            ' Only the first character of the Align setting matters, compared case-insensitively.
            ' "L..." aligns left, "R..." aligns right, and anything else, including empty,
            ' centres.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(DataStr, Compname_F, Brushes.Black, Rect, Align_Format)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(DataStr, Compname_F, Brushes.Black, Rect, Align_Format_Right)
            Else
                e.Graphics.DrawString(DataStr, Compname_F, Brushes.Black, Rect, Align_Format_Center)
            End If

            '-----------------Company TagLine-----------------------
            If Trim(Prop_CompTagLine) <> String.Empty Then
                DataStr = Prop_CompTagLine
                If Sales_Print_Ini.CompTagLine_Top = -999 Then
                    DataStr = ""
                End If
                Dim CompTagLine_F As New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Bold)
                If Sales_Print_Ini.CompTagLine_Font_Bold = 0 Then CompTagLine_F = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Regular)
                ' As with the company name, a zero tagline width is replaced by the space to the
                ' right edge and stored back into Sales_Print_Ini.
                If Sales_Print_Ini.CompTagLine_Width = 0 Then Sales_Print_Ini.CompTagLine_Width = Available_Width - Sales_Print_Ini.CompTagLine_Left
                Rect = New Rectangle(Sales_Print_Ini.CompTagLine_Left, Sales_Print_Ini.CompTagLine_Top, Sales_Print_Ini.CompTagLine_Width, Sales_Print_Ini.CompTagLine_Height)
                ' The same first-letter rule as the company name picks left, right or centre
                ' alignment.
                If Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(DataStr, CompTagLine_F, Brushes.Black, Rect, Align_Format)
                ElseIf Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(DataStr, CompTagLine_F, Brushes.Black, Rect, Align_Format_Right)
                Else
                    e.Graphics.DrawString(DataStr, CompTagLine_F, Brushes.Black, Rect, Align_Format_Center)
                End If
            End If
            '-----------------Company Addr1----------------------- 
            Dim CompAddr1_F As New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            ' Addr1 has no blank check and no -999 option, so it is always drawn. It is bold
            ' unless CompAddr1_Font_Bold is 0.
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then CompAddr1_F = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            DataStr = Prop_CompAddr
            ' A zero Addr1 width is filled from the space to the right edge and written back, as
            ' for the name and tagline.
            If Sales_Print_Ini.CompAddr1_Width = 0 Then Sales_Print_Ini.CompAddr1_Width = Available_Width - Sales_Print_Ini.CompAddr1_Left
            Rect = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, Sales_Print_Ini.CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(DataStr, CompAddr1_F, Brushes.Black, Rect, Align_Format)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(DataStr, CompAddr1_F, Brushes.Black, Rect, Align_Format_Right)
            Else
                e.Graphics.DrawString(DataStr, CompAddr1_F, Brushes.Black, Rect, Align_Format_Center)
            End If

            '-----------------Company Addr2-----------------------

            Dim CompAddr2_F As New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then CompAddr2_F = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            ' Place, city and pin are trimmed and joined with single spaces, so an empty middle
            ' part leaves a double space. For example, "Town", "" and "600001" give "Town
            ' 600001".
            DataStr = Prop_CompPlace.Trim + " " + Prop_CompCity.Trim + " " + Prop_CompPin.Trim
            If Sales_Print_Ini.CompAddr2_Width = 0 Then Sales_Print_Ini.CompAddr2_Width = Available_Width - Sales_Print_Ini.CompAddr2_Left
            Rect = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, Sales_Print_Ini.CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(DataStr, CompAddr2_F, Brushes.Black, Rect, Align_Format)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(DataStr, CompAddr2_F, Brushes.Black, Rect, Align_Format_Right)
            Else
                e.Graphics.DrawString(DataStr, CompAddr2_F, Brushes.Black, Rect, Align_Format_Center)
            End If

            '-----------------Company Tin No----------------------

            PrintY_Pos = 0
            ' The body is anchored on the Addr2 rectangle's top, not on the company name. The
            ' GSTIN and phone line goes one line below it, and the rule line one line below that.
            ' For example, an Addr2 top of 60 puts the GSTIN line at 75 and the rule at 90.
            PrintY_Start = Rect.Y
            ' F1 is reassigned many times below. Each section sets it just before drawing, so its
            ' value at any point depends on which earlier sections ran.
            Dim F1 As New Font(Dtl_Font_Name, 8, FontStyle.Regular)
            DataStr = "GSTin : " + Prop_CompTin.Trim
            ' GSTIN is blanked when it is missing or VAT details are off. The phone number then
            ' prints right-aligned in the same rectangle.
            If Prop_CompTin.Trim = "" Then DataStr = ""
            If Prop_Print_Vat_Details = False Then DataStr = ""
            PrintY_Start = PrintY_Start + Print_Line_Default_Height
            Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
            e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format)

            DataStr = "Ph " + Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then DataStr = ""
            ' GSTIN and phone share one rectangle, one near-aligned and one far-aligned, so long
            ' values can meet in the middle.
            e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format_Right)

            '-----------------Company Tin No section End----------
            PrintY_Start = PrintY_Start + Print_Line_Default_Height
            ' The rule is drawn at the cursor itself, so the next row is placed one line height
            ' below it.
            e.Graphics.DrawLine(Pens.Gray, PrintY_Pos, PrintY_Start, Available_Width, PrintY_Start)

            '-----------------Duplicate Print with Header Details----------
            If Prop_Duplicate = True Then
                DataStr = "DUPLICATE"
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format_Center)
            End If
            ' From here the bill-type, number, date and cashier rows use 20-pixel lines.
            Print_Line_Default_Height = 20
            ' From here F1 is 8pt bold Arial for the bill-type badge. The bill number row switches
            ' back to regular.
            F1 = New Font(Dtl_Font_Name, 8, FontStyle.Bold)
            '--CashBILL Print ro crediT Bill Print 
            If Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "SP" Then
                DataStr = "SPLIT BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "CA" Then
                DataStr = "CASH BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "CC" Then
                DataStr = "CARD BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "WL" Then
                DataStr = "WALLET BILL"
            Else
                DataStr = "CREDIT BILL"
            End If
            ' With tender details off, the title is always plain "BILL" whatever the payment type.
            If ModPrintVariables.Sales_Print_Ini.Print_Tender_Dtl = False Then
                DataStr = "BILL"
            End If
            PrintY_Start = PrintY_Start + Print_Line_Default_Height
            Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width * 0.35, Print_Line_Default_Height)
            P.DashStyle = Drawing2D.DashStyle.Solid
            P.Color = Color.Black
            ' P.Brush follows the pen's current colour, so P.Color must be set just before every
            ' FillRectangle that uses it.
            e.Graphics.FillRectangle(P.Brush, Rect)
            ' White text on the black fill gives the badge its reversed look.
            e.Graphics.DrawString(DataStr, F1, Brushes.White, Rect, Align_Format_Center)

            Dim billno_len As String = Trim(Dv_Head(0)("Bill_Ref_No").ToString)
            DataStr = billno_len.Trim
            F1 = New Font(Dtl_Font_Name, 8, FontStyle.Regular)
            ' The bill number box takes the right 35% and its label the 30% to its left. For
            ' example, at width 280 the badge is 0-98, the label 98-182 and the number 182-280, so
            ' the three meet edge to edge.
            Rect = New Rectangle(Available_Width - Available_Width * 0.35, PrintY_Start, Available_Width * 0.35, Print_Line_Default_Height)
            P.Color = Color.Gray
            ' The number box is only outlined in gray, unlike the black-filled badge beside it.
            e.Graphics.DrawRectangle(P, Rect)
            e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format_Center)
            DataStr = "Bill No"
            ' The label box is placed from Rect.Left of the number box, so the two move together
            ' if the number box width changes.
            Rect = New Rectangle(Rect.Left - Available_Width * 0.3, PrintY_Start, Available_Width * 0.3, Print_Line_Default_Height)
            e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format_Right)
            ' A 5-pixel gap separates the bill number row from the date row.
            PrintY_Start = Rect.Top + Rect.Height + 5

            DataStr = "Date"
            ' The Date, value, Time and value cells take 21%, 30%, 23% and 26%, making 100%. The
            ' Cashier row reuses the same widths so its columns line up under these.
            Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width * 0.21, Print_Line_Default_Height)
            ' Label cells get a LightGray fill and a black outline, while value cells get only a
            ' gray outline. This gives the grid its alternating look.
            P.Color = Color.LightGray
            e.Graphics.FillRectangle(P.Brush, Rect)
            P.Color = Color.Black
            e.Graphics.DrawRectangle(P, Rect)
            e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format)

            ' Bill_Date prints as day, month and four-digit year separated by slashes.
            DataStr = Format(Dv_Head(0)("Bill_Date"), "dd/MM/yyyy")
            ' Each cell starts at the previous cell's right edge, so the row depends on the cells
            ' being built in this order.
            Rect = New Rectangle(Rect.Left + Rect.Width, PrintY_Start, Available_Width * 0.3, Print_Line_Default_Height)
            P.Color = Color.Gray
            e.Graphics.DrawRectangle(P, Rect)
            e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format)

            DataStr = "Time"
            Rect = New Rectangle(Rect.Left + Rect.Width, PrintY_Start, Available_Width * 0.23, Print_Line_Default_Height)
            P.Color = Color.LightGray
            e.Graphics.FillRectangle(P.Brush, Rect)
            P.Color = Color.Black
            e.Graphics.DrawRectangle(P, Rect)
            e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format)

            ' "hh" with "tt" gives 12-hour time with AM/PM.
            DataStr = Format(Dv_Head(0)("Bill_Time"), "hh:mm:ss tt")
            Rect = New Rectangle(Rect.Left + Rect.Width, PrintY_Start, Available_Width * 0.26, Print_Line_Default_Height)
            P.Color = Color.Gray
            e.Graphics.DrawRectangle(P, Rect)
            e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format)

            'Cashier id
            PrintY_Start = Rect.Top + Rect.Height
            DataStr = "Cashier"
            Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width * 0.21, Print_Line_Default_Height)
            P.Color = Color.LightGray
            e.Graphics.FillRectangle(P.Brush, Rect)
            P.Color = Color.Black
            e.Graphics.DrawRectangle(P, Rect)
            e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format)

            ' The cashier value comes from Login_Id rather than from any field of Dv_Head.
            DataStr = Login_Id
            Rect = New Rectangle(Rect.Left + Rect.Width, PrintY_Start, Available_Width * 0.3, Print_Line_Default_Height)
            P.Color = Color.Gray
            e.Graphics.DrawRectangle(P, Rect)
            e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format)

            'counter id
            DataStr = "Counter"
            Rect = New Rectangle(Rect.Left + Rect.Width, PrintY_Start, Available_Width * 0.23, Print_Line_Default_Height)
            P.Color = Color.LightGray
            e.Graphics.FillRectangle(P.Brush, Rect)
            P.Color = Color.Black
            e.Graphics.DrawRectangle(P, Rect)
            e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format)


            ' The counter value is the header's Ctr_Code, trimmed.
            DataStr = Trim(Dv_Head(0)("Ctr_Code").ToString)
            Rect = New Rectangle(Rect.Left + Rect.Width, PrintY_Start, Available_Width * 0.26, Print_Line_Default_Height)
            P.Color = Color.Gray
            e.Graphics.DrawRectangle(P, Rect)
            e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format)

            '-----------------Total details-----------------------
            PrintY_Start = Rect.Top + Rect.Height + 10
            ' The header band spans the full width, with a LightGray fill and gray outline. It is
            ' drawn before the column titles so the text sits on top.
            Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
            P.Color = Color.LightGray
            e.Graphics.FillRectangle(P.Brush, Rect)
            P.Color = Color.Gray
            e.Graphics.DrawRectangle(P, Rect)
            ' Column titles use 9pt bold, one point larger than the item rows' default 8pt.
            F1 = New Font(Dtl_Font_Name, 9, FontStyle.Bold)

            'Description MRP Rate Qty Amt'

            DataStr = "Description"
            ' Each layout's column widths sum to 100% (27+17+17+16+23, 30+35+35, 27+23+20+30).
            ' Columns that are switched off keep empty rectangles and are never drawn, because
            ' every Rate and MRP draw checks the same config values.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                ' Double widths are rounded to Integer. At width 280 this layout gives widths of
                ' 76, 48, 48, 45 and 64, so the columns run 0-76, 76-124, 124-172, 172-217 and
                ' 217-281.
                Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width * 0.27, Print_Line_Default_Height)
                Rect_Dtl_Mrp = New Rectangle(Rect_Dtl_Desc.Left + Rect_Dtl_Desc.Width, Rect_Dtl_Desc.Top, Available_Width * 0.17, Print_Line_Default_Height)
                Rect_Dtl_Rate = New Rectangle(Rect_Dtl_Mrp.Left + Rect_Dtl_Mrp.Width, Rect_Dtl_Mrp.Top, Available_Width * 0.17, Print_Line_Default_Height)
                Rect_Dtl_Qty = New Rectangle(Rect_Dtl_Rate.Left + Rect_Dtl_Rate.Width, Rect_Dtl_Rate.Top, Available_Width * 0.16, Print_Line_Default_Height)
                Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Qty.Left + Rect_Dtl_Qty.Width, Rect_Dtl_Qty.Top, Available_Width * 0.23, Print_Line_Default_Height)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                ' Rect_Dtl_Rate and Rect_Dtl_Mrp stay empty rectangles in this branch, matching
                ' the skipped Rate and MRP draws.
                Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width * 0.3, Print_Line_Default_Height)
                Rect_Dtl_Qty = New Rectangle(Rect_Dtl_Desc.Left + Rect_Dtl_Desc.Width, Rect_Dtl_Desc.Top, Available_Width * 0.35, Print_Line_Default_Height)
                Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Qty.Left + Rect_Dtl_Qty.Width, Rect_Dtl_Qty.Top, Available_Width * 0.35, Print_Line_Default_Height)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width * 0.27, Print_Line_Default_Height)
                Rect_Dtl_Mrp = New Rectangle(Rect_Dtl_Desc.Left + Rect_Dtl_Desc.Width, Rect_Dtl_Desc.Top, Available_Width * 0.23, Print_Line_Default_Height)
                Rect_Dtl_Qty = New Rectangle(Rect_Dtl_Mrp.Left + Rect_Dtl_Mrp.Width, Rect_Dtl_Mrp.Top, Available_Width * 0.2, Print_Line_Default_Height)
                Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Qty.Left + Rect_Dtl_Qty.Width, Rect_Dtl_Qty.Top, Available_Width * 0.3, Print_Line_Default_Height)
            Else
                ' Any pair of values not covered above, including values other than 0 and 1, falls
                ' into this Rate-only layout.
                Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width * 0.27, Print_Line_Default_Height)
                Rect_Dtl_Rate = New Rectangle(Rect_Dtl_Desc.Left + Rect_Dtl_Desc.Width, Rect_Dtl_Desc.Top, Available_Width * 0.23, Print_Line_Default_Height)
                Rect_Dtl_Qty = New Rectangle(Rect_Dtl_Rate.Left + Rect_Dtl_Rate.Width, Rect_Dtl_Rate.Top, Available_Width * 0.2, Print_Line_Default_Height)
                Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Qty.Left + Rect_Dtl_Qty.Width, Rect_Dtl_Qty.Top, Available_Width * 0.3, Print_Line_Default_Height)
            End If

            ' Template columns with Print = 1 replace the computed rectangle. In the header row
            ' they keep the default line height, while item rows also take their height and font
            ' from the template.
            With Sales_Print_Ini
                ' Template entries are read through Val, so a blank or non-numeric Print, Left or
                ' Width entry counts as 0. The Left value is an absolute x, not an offset from the
                ' previous column.
                If Val(.Print_Item_Desc(.Print)) = 1 Then
                    Rect_Dtl_Desc = New Rectangle(CInt(Val(.Print_Item_Desc(.Left))), PrintY_Start, CInt(Val(.Print_Item_Desc(.Width))), Print_Line_Default_Height)
                End If
                If Val(.Print_Item_Rate(.Print)) = 1 Then
                    Rect_Dtl_Rate = New Rectangle(CInt(Val(.Print_Item_Rate(.Left))), PrintY_Start, CInt(Val(.Print_Item_Rate(.Width))), Print_Line_Default_Height)
                End If
                If Val(.Print_Item_MRP(.Print)) = 1 Then
                    Rect_Dtl_Mrp = New Rectangle(CInt(Val(.Print_Item_MRP(.Left))), PrintY_Start, CInt(Val(.Print_Item_MRP(.Width))), Print_Line_Default_Height)
                End If
                If Val(.Print_Item_Qty(.Print)) = 1 Then
                    Rect_Dtl_Qty = New Rectangle(CInt(Val(.Print_Item_Qty(.Left))), PrintY_Start, CInt(Val(.Print_Item_Qty(.Width))), Print_Line_Default_Height)
                End If

                If Val(.Print_Item_Amt(.Print)) = 1 Then
                    Rect_Dtl_Amt = New Rectangle(CInt(Val(.Print_Item_Amt(.Left))), PrintY_Start, CInt(Val(.Print_Item_Amt(.Width))), Print_Line_Default_Height)
                End If
            End With
            ' The Description, Qty and Amt headers are always drawn. Only Rate and MRP depend on
            ' configuration.
            e.Graphics.DrawString("Description", F1, Brushes.Black, Rect_Dtl_Desc, Align_Format)
            ' The Rate and MRP headers follow the config values, not the template Print flags. A
            ' template rectangle for a disabled column is positioned but left empty.
            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then e.Graphics.DrawString("Rate", F1, Brushes.Black, Rect_Dtl_Rate, Align_Format_Right)
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString("MRP", F1, Brushes.Black, Rect_Dtl_Mrp, Align_Format_Right)
            e.Graphics.DrawString("Qty", F1, Brushes.Black, Rect_Dtl_Qty, Align_Format_Right)
            e.Graphics.DrawString("Amt", F1, Brushes.Black, Rect_Dtl_Amt, Align_Format_Right)
            ' The item box starts at the header bottom with zero height and is sized after the
            ' loop.
            Rect_Inner_Box = New Rectangle(Rect_Dtl_Desc.Left, Rect_Dtl_Desc.Top + Rect_Dtl_Desc.Height, Available_Width, 0)

            ' P_Count is the running serial number across the loop. It drives the separators, the
            ' offer Sno and the Items total.
            Dim P_Count As Integer = 0
            ' Each header amount is read as ToString & "" through Val, so a DBNull or blank field
            ' becomes 0 rather than failing.
            Dim Total_Basic_Amt As Double = Val(Dv_Head(0)("Bill_Basic_Amt").ToString & "")
            Dim Total_Net_Amt As Double = Val(Dv_Head(0)("Bill_Net_Amt").ToString & "")

            ' The discount totals here are bill-level figures from the header row. Only the two
            ' cash discount amounts seed the savings total.
            Dim Tot_Item_Disc_Amt As Double = Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString & "")
            Dim Tot_Cash_Disc_Perc1 As Double = Val(Dv_Head(0)("Bill_Cash_Disc1_Perc").ToString & "")
            Dim Tot_Cash_Disc_Amt1 As Double = Val(Dv_Head(0)("Bill_Cash_Disc1_Amt").ToString & "")
            Dim Tot_Item_Disc2_Amt As Double = Val(Dv_Head(0)("Bill_Item_Disc2_Amt").ToString & "")
            Dim Tot_Cash_Disc_Perc2 As Double = Val(Dv_Head(0)("Bill_Cash_Disc2_Perc").ToString & "")
            Dim Tot_Cash_Disc_Amt2 As Double = Val(Dv_Head(0)("Bill_Cash_Disc2_Amt").ToString & "")


            ' Tot_Exchange_Amt and the charge amounts below feed only the totals block. The
            ' per-item exchange figure is read separately inside the loop.
            Dim Tot_Exchange_Amt As Double = Val(Dv_Head(0)("Bill_Exchange_amt").ToString & "")
            Dim Total_Vat_Amt As Double = Val(Dv_Head(0)("Bill_Vat_Amt").ToString & "")
            Dim Srv_Chrg_Amt As Double = Val(Dv_Head(0)("Bill_Paym_SrvChrg_Amt").ToString & "")
            Dim TCS_Amt As Double = Val(Dv_Head(0)("Bill_TCS_Amt").ToString & "")
            Dim Packing_Amt As Double = Val(Dv_Head(0)("Bill_Packing_Amt").ToString & "")
            Dim Freight_Amt As Double = Val(Dv_Head(0)("Bill_Freight_Amt").ToString & "")
            Dim RoundOff_Amt As Double = Val(Dv_Head(0)("Bill_Round_Off_Amt").ToString & "")
            Dim Coupon_Amt As Double = Val(Dv_Head(0)("Bill_Redeem_Dis_amt").ToString & "")

            ' Cash tender and cash return decide whether the Tender and Balance lines print in the
            ' payment section.
            Dim Cash_Tender_Amt As Double = Val(Dv_Head(0)("Bill_Paym_Cash_Tender").ToString & "")
            Dim Cash_Return_Amt As Double = Val(Dv_Head(0)("Bill_Paym_Cash_Return").ToString & "")
            ' Total_BillQty is the header's total quantity. It is printed in the Qty box rather
            ' than summed from the rows.
            Dim Total_BillQty As Double = Val(Dv_Head(0)("Bill_Total_Qty").ToString & "")


            Dim You_have_Saved As Double
            ' F3 is the default item font for all five columns until a template entry replaces
            ' one. It is reassigned later for the totals block.
            Dim F3 As New Font("Verdana", 8, FontStyle.Regular)
            ' Item rows use the template's LineItemHeight. Free, discount, exchange and delivered
            ' sub-lines are fixed at 15.
            Print_Line_Default_Height = Sales_Print_Ini.LineItemHeight
            ' The savings total starts from the two bill-level cash discounts. The item loop then
            ' adds MRP savings on paid quantity plus both item discount amounts.
            You_have_Saved = Tot_Cash_Disc_Amt1 + Tot_Cash_Disc_Amt2
            Dim LastMrp As Double
            ' Once a template sets the fntItem_* fonts, they persist across rows. The return list
            ' and Sales line after the loop also use them.
            Dim Item_FontName As String = Dtl_Font_Name
            Dim Item_FontSize As Integer = 8
            Dim Item_FontBold As Boolean = False
            Dim Item_FontStyle As FontStyle
            Dim fntItem_Desc As Font = F3
            Dim fntItem_Rate As Font = F3
            Dim fntItem_Mrp As Font = F3
            Dim fntItem_Qty As Font = F3
            Dim fntItem_Amt As Font = F3
            ' Rows are read in Dv_Dtl's current view order. With no rows the body never runs,
            ' leaving only the header and a zero-height box.
            For r = 0 To Dv_Dtl.Count - 1
                ' Rows with any void quantity are skipped completely. They are not printed,
                ' counted or totalled.
                If Val(Dv_Dtl(r)("Bill_Void_Qty").ToString & "") = 0 Then
                    ' Val turns the item code text into a number for the Dv_Item lookup, so a
                    ' blank code becomes 0.
                    Dim item_code As Int64 = Val(Dv_Dtl(r)("Bill_Item_Code").ToString & "")
                    ' The bill row's name is trimmed and upper-cased as the fallback when the item
                    ' master has no match.
                    Dim item_name As String = Trim(Dv_Dtl(r)("Bill_Item_Name").ToString & "").ToUpper
                    Dim Item_Qty As Double = Val(Dv_Dtl(r)("Bill_Qty").ToString & "")
                    Dim Item_Free_Qty As Double = Val(Dv_Dtl(r)("Bill_Free_Qty").ToString & "")
                    Dim Item_Rate As Double = Val(Dv_Dtl(r)("Bill_Selling").ToString & "")
                    Dim Item_Mrp As Double = Val(Dv_Dtl(r)("Bill_Mrp").ToString & "")
                    Dim Item_Disc_Perc As Double = Val(Dv_Dtl(r)("Bill_Item_Disc_Perc").ToString & "")
                    Dim Item_Disc_Amt As Double = Val(Dv_Dtl(r)("Bill_Item_Disc_Amt").ToString & "")
                    Dim Item_Disc2_Amt As Double = Val(Dv_Dtl(r)("Bill_Item_Disc2_Amt").ToString & "")
                    Dim Individual_Item_Exchange_Amt As Double = Val(Dv_Dtl(r)("Bill_Exchange_amt").ToString & "")
                    Dim Item_Basic_Amt As Double = Val(Dv_Dtl(r)("Bill_Basic_Amt").ToString & "")
                    Dim Item_Net_Amt As Double = Val(Dv_Dtl(r)("Bill_Net_Amt").ToString & "")
                    Dim Item_Vat_Amt As Double = Val(Dv_Dtl(r)("Bill_Vat_Amt").ToString & "")
                    Dim bil_Customer_Offer As String = Trim(Dv_Dtl(r)("Bill_Cust_Offer").ToString & "")

                    Dim ItmDecimal As Integer = 0
                    Dim Drow As Integer
                    ' With no item master match, the row keeps 0 decimals, no reminder and the
                    ' bill row's own name.
                    Drow = Dv_Item.Find(item_code)
                    Dim IsRemind As Integer = 0
                    Dim RemindQty As Integer = 0
                    Dim ItmLang As String = String.Empty
                    If Drow >= 0 Then
                        ' Decimals, the reminder flag and the reminder quantity come from the item
                        ' master. Val results are rounded into the Integer variables, so a
                        ' reminder quantity of 2.6 becomes 3.
                        ItmDecimal = Val(Dv_Item(Drow)("item_decimal").ToString & "")
                        IsRemind = Val(Dv_Item(Drow)("item_is_remind").ToString & "")
                        RemindQty = Val(Dv_Item(Drow)("item_remind_qty").ToString & "")
                        Dim item_Id As String = Trim(Dv_Item(Drow)("Item_ID").ToString & "")
                        ' The master's name overrides the bill row's name whenever a master row is
                        ' found.
                        item_name = Trim(Dv_Item(Drow)("item_name").ToString & "").ToUpper
                        ' The regional short name replaces the printed name only when Item_ID is
                        ' not "0", a regional font is set, and the short name is non-empty.
                        If Trim(Dv_Item(Drow)("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item(Drow)("item_lngShort_Name").ToString & "") <> "" Then
                            ItmLang = Trim(Dv_Item(Drow)("item_lngShort_Name").ToString & "")
                        End If
                    End If
                    ' Raising MRP to the selling rate keeps MRP minus rate from going negative.
                    ' For example, MRP 40 and rate 45 make MRP 45, the savings line adds 0, and
                    ' the MRP column prints 45.
                    If Item_Mrp < Item_Rate Then Item_Mrp = Item_Rate
                    ' The tax prefix goes on both the normal and regional names, so taxed lines
                    ' are marked whichever one prints.
                    If Val(Item_Vat_Amt) <> 0 Then
                        item_name = Sales_Print_Ini.Print_Tax_Prefix & item_name
                        If ItmLang <> "" Then ItmLang = Sales_Print_Ini.Print_Tax_Prefix & ItmLang
                    End If

                    Dim Item_Deliv_Qty As Double = 0
                    ' The delivery lookup is skipped when the delivery view is empty, leaving the
                    ' delivered quantity at 0.
                    If Dv_DelivDtl.Count > 0 Then
                        ' Find returns a row index and a negative value when nothing matches,
                        ' which the >= 0 checks rely on. The delivery and salesman details are
                        ' matched on the bill serial number, not the item code.
                        Drow = Dv_DelivDtl.Find(Val(Dv_Dtl(r)("Bill_sno").ToString & ""))
                        If Drow >= 0 Then
                            Item_Deliv_Qty = Dv_DelivDtl(Drow)("Deliv_Qty").ToString
                            ' Item_Deliv_Qty is a Double, so the formatted text converts back and
                            ' the quantity is rounded to the item's decimals. For example, 2.6
                            ' with 0 decimals becomes 3.
                            Item_Deliv_Qty = Format(Item_Deliv_Qty, IIf(ItmDecimal = 0, "#0", "#0." & New String("0", ItmDecimal)))
                        End If
                    End If

                    ' The salesman lookup has two steps. The bill serial finds a salesman code in
                    ' Dv_SalesMan_Dtl, and that code finds the id in Dv_SalesMan_Mast. A miss at
                    ' either step adds nothing.
                    If Dv_SalesMan_Dtl.Count > 0 Then
                        Drow = Dv_SalesMan_Dtl.Find(Val(Dv_Dtl(r)("Bill_sno").ToString & ""))
                        If Drow >= 0 Then
                            Drow = Dv_SalesMan_Mast.Find(Val(Dv_SalesMan_Dtl(Drow)("SalesMan_Code").ToString))
                            If Drow >= 0 Then
                                ' Each id is wrapped in commas before searching, so duplicates are
                                ' caught without false matches. For example, with "A,B" saved,
                                ' ",A,B," contains ",B," but not ",AB,", so id AB is still added.
                                If InStr("," & Save_SalesManID & ",", "," & Dv_SalesMan_Mast(Drow)("SalesMan_Id").ToString & ",") = 0 Then
                                    ' The 40-character test measures the whole accumulated string,
                                    ' not the current line. Once the ids pass 40 characters, every
                                    ' further new id starts a new line, and that line begins with
                                    ' the comma added just below.
                                    If Len(Save_SalesManID & "," & Dv_SalesMan_Mast(Drow)("SalesMan_Id").ToString) > 40 Then
                                        Save_SalesManID = Save_SalesManID + vbCrLf
                                    End If
                                    ' A comma goes before every id except the very first, giving a
                                    ' list such as "A,B,C".
                                    If Save_SalesManID <> "" Then Save_SalesManID = Save_SalesManID + ","
                                    Save_SalesManID = Save_SalesManID + Dv_SalesMan_Mast(Drow)("SalesMan_Id").ToString
                                End If
                            End If
                        End If
                    End If

                    ' P_Count counts every non-void detail row, including return rows handled in
                    ' the Else branch. So the "Items" figure and the Sno numbers include returns.
                    P_Count = P_Count + 1
                    ' Only rows with a positive paid or free quantity print in the item table. All
                    ' others go to the return branch.
                    If Item_Qty > 0 Or Item_Free_Qty > 0 Then
                        ' The quantity uses the item's own decimals. With 2 decimals 1.5 prints as
                        ' 1.50, and with 0 decimals it rounds to 2.
                        Value = Format(Item_Qty, IIf(ItmDecimal = 0, "#0", "#0." & New String("0", ItmDecimal)))
                        ' MaxDecimals rises only on sale rows, so return rows do not affect the
                        ' decimals of the Qty total.
                        If ItmDecimal > MaxDecimals Then MaxDecimals = ItmDecimal
                        ' LSet and RSet both pad and truncate to the given length. For RSet, a
                        ' longer value keeps only its leftmost characters.
                        DataStr = LSet(Mid(item_name, 1, Available_Width - 22), Available_Width - 22) + RSet(Format(Item_Rate, Format_AmtWithPaise), 7) + RSet(Value, 7) + RSet(Format(Item_Basic_Amt, Format_AmtWithPaise), 8)
                        ' Every item row starts at the bottom of the current Rect_Dtl_Desc. The
                        ' Free Qty, Discount, Offer Dis, Exchange Dis and Delivered sub-lines
                        ' below each move Rect_Dtl_Desc down as they print, so the next item
                        ' starts under the last sub-line. Any new sub-line must also leave
                        ' Rect_Dtl_Desc on the last row it drew.
                        PrintY_Start = Rect_Dtl_Desc.Top + Rect_Dtl_Desc.Height
                        ' A dotted separator is drawn above every counted row except the first. If
                        ' the first counted row is a return, the first printed sale line still
                        ' gets a separator under the header.
                        If P_Count > 1 Then
                            P.Color = Color.Gray
                            ' The shared pen keeps the Dot style after the loop. Later boxes rely
                            ' on the Solid resets at the Qty box and the net Total box.
                            P.DashStyle = Drawing2D.DashStyle.Dot
                            e.Graphics.DrawLine(P, PrintY_Pos, PrintY_Start, Available_Width, PrintY_Start)
                        End If
                        ' Each row rebuilds the default column rectangles at the new cursor with
                        ' the item line height, using the same four layouts as the column header.
                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                            Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width * 0.27, Print_Line_Default_Height)
                            Rect_Dtl_Mrp = New Rectangle(Rect_Dtl_Desc.Left + Rect_Dtl_Desc.Width, Rect_Dtl_Desc.Top, Available_Width * 0.17, Print_Line_Default_Height)
                            Rect_Dtl_Rate = New Rectangle(Rect_Dtl_Mrp.Left + Rect_Dtl_Mrp.Width, Rect_Dtl_Mrp.Top, Available_Width * 0.17, Print_Line_Default_Height)
                            Rect_Dtl_Qty = New Rectangle(Rect_Dtl_Rate.Left + Rect_Dtl_Rate.Width, Rect_Dtl_Rate.Top, Available_Width * 0.16, Print_Line_Default_Height)
                            Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Qty.Left + Rect_Dtl_Qty.Width, Rect_Dtl_Qty.Top, Available_Width * 0.23, Print_Line_Default_Height)
                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                            Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width * 0.3, Print_Line_Default_Height)
                            Rect_Dtl_Qty = New Rectangle(Rect_Dtl_Desc.Left + Rect_Dtl_Desc.Width, Rect_Dtl_Desc.Top, Available_Width * 0.35, Print_Line_Default_Height)
                            Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Qty.Left + Rect_Dtl_Qty.Width, Rect_Dtl_Qty.Top, Available_Width * 0.35, Print_Line_Default_Height)
                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                            Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width * 0.27, Print_Line_Default_Height)
                            Rect_Dtl_Mrp = New Rectangle(Rect_Dtl_Desc.Left + Rect_Dtl_Desc.Width, Rect_Dtl_Desc.Top, Available_Width * 0.23, Print_Line_Default_Height)
                            Rect_Dtl_Qty = New Rectangle(Rect_Dtl_Mrp.Left + Rect_Dtl_Mrp.Width, Rect_Dtl_Mrp.Top, Available_Width * 0.2, Print_Line_Default_Height)
                            Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Qty.Left + Rect_Dtl_Qty.Width, Rect_Dtl_Qty.Top, Available_Width * 0.3, Print_Line_Default_Height)
                        Else
                            Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width * 0.27, Print_Line_Default_Height)
                            Rect_Dtl_Rate = New Rectangle(Rect_Dtl_Desc.Left + Rect_Dtl_Desc.Width, Rect_Dtl_Desc.Top, Available_Width * 0.23, Print_Line_Default_Height)
                            Rect_Dtl_Qty = New Rectangle(Rect_Dtl_Rate.Left + Rect_Dtl_Rate.Width, Rect_Dtl_Rate.Top, Available_Width * 0.2, Print_Line_Default_Height)
                            Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Qty.Left + Rect_Dtl_Qty.Width, Rect_Dtl_Qty.Top, Available_Width * 0.3, Print_Line_Default_Height)
                        End If

                        ' Template columns with Print = 1 then replace those rectangles. They take
                        ' Left, Width and Height from the template, so a template height can
                        ' differ from LineItemHeight.
                        With Sales_Print_Ini
                            If Val(.Print_Item_Desc(.Print)) = 1 Then
                                Rect_Dtl_Desc = New Rectangle(CInt(Val(.Print_Item_Desc(.Left))), PrintY_Start, CInt(Val(.Print_Item_Desc(.Width))), CInt(Val(.Print_Item_Desc(.Height))))
                                ' An empty template font name falls back to Arial, a size of 0 or
                                ' less falls back to 8, and any non-zero FontBold means bold. The
                                ' Rate, MRP, Qty and Amt blocks below apply the same rules, each
                                ' to its own font variable.
                                Item_FontName = .Print_Item_Desc(.FontName)
                                If Item_FontName = String.Empty Then Item_FontName = Dtl_Font_Name
                                ' CInt rounds the size, so a template size of 7.6 becomes 8.
                                Item_FontSize = CInt(Val(.Print_Item_Desc(.FontSize)))
                                If Item_FontSize <= 0 Then Item_FontSize = 8
                                Item_FontBold = IIf(Val(.Print_Item_Desc(.FontBold)) = 0, False, True)
                                Item_FontStyle = FontStyle.Regular
                                If Item_FontBold Then Item_FontStyle = FontStyle.Bold
                                fntItem_Desc = New Font(Item_FontName, Item_FontSize, Item_FontStyle)
                            End If
                            If Val(.Print_Item_Rate(.Print)) = 1 Then
                                Rect_Dtl_Rate = New Rectangle(CInt(Val(.Print_Item_Rate(.Left))), PrintY_Start, CInt(Val(.Print_Item_Rate(.Width))), CInt(Val(.Print_Item_Rate(.Height))))
                                Item_FontName = .Print_Item_Rate(.FontName)
                                If Item_FontName = String.Empty Then Item_FontName = Dtl_Font_Name
                                Item_FontSize = CInt(Val(.Print_Item_Rate(.FontSize)))
                                If Item_FontSize <= 0 Then Item_FontSize = 8
                                Item_FontBold = IIf(Val(.Print_Item_Rate(.FontBold)) = 0, False, True)
                                Item_FontStyle = FontStyle.Regular
                                If Item_FontBold Then Item_FontStyle = FontStyle.Bold
                                fntItem_Rate = New Font(Item_FontName, Item_FontSize, Item_FontStyle)
                            End If
                            If Val(.Print_Item_MRP(.Print)) = 1 Then
                                Rect_Dtl_Mrp = New Rectangle(CInt(Val(.Print_Item_MRP(.Left))), PrintY_Start, CInt(Val(.Print_Item_MRP(.Width))), CInt(Val(.Print_Item_MRP(.Height))))
                                Item_FontName = .Print_Item_MRP(.FontName)
                                If Item_FontName = String.Empty Then Item_FontName = Dtl_Font_Name
                                Item_FontSize = CInt(Val(.Print_Item_MRP(.FontSize)))
                                If Item_FontSize <= 0 Then Item_FontSize = 8
                                Item_FontBold = IIf(Val(.Print_Item_MRP(.FontBold)) = 0, False, True)
                                Item_FontStyle = FontStyle.Regular
                                If Item_FontBold Then Item_FontStyle = FontStyle.Bold
                                fntItem_Mrp = New Font(Item_FontName, Item_FontSize, Item_FontStyle)
                            End If
                            If Val(.Print_Item_Qty(.Print)) = 1 Then
                                Rect_Dtl_Qty = New Rectangle(CInt(Val(.Print_Item_Qty(.Left))), PrintY_Start, CInt(Val(.Print_Item_Qty(.Width))), CInt(Val(.Print_Item_Qty(.Height))))
                                Item_FontName = .Print_Item_Qty(.FontName)
                                If Item_FontName = String.Empty Then Item_FontName = Dtl_Font_Name
                                Item_FontSize = CInt(Val(.Print_Item_Qty(.FontSize)))
                                If Item_FontSize <= 0 Then Item_FontSize = 8
                                Item_FontBold = IIf(Val(.Print_Item_Qty(.FontBold)) = 0, False, True)
                                Item_FontStyle = FontStyle.Regular
                                If Item_FontBold Then Item_FontStyle = FontStyle.Bold
                                fntItem_Qty = New Font(Item_FontName, Item_FontSize, Item_FontStyle)
                            End If

                            If Val(.Print_Item_Amt(.Print)) = 1 Then
                                Rect_Dtl_Amt = New Rectangle(CInt(Val(.Print_Item_Amt(.Left))), PrintY_Start, CInt(Val(.Print_Item_Amt(.Width))), CInt(Val(.Print_Item_Amt(.Height))))
                                Item_FontName = .Print_Item_Amt(.FontName)
                                If Item_FontName = String.Empty Then Item_FontName = Dtl_Font_Name
                                Item_FontSize = CInt(Val(.Print_Item_Amt(.FontSize)))
                                If Item_FontSize <= 0 Then Item_FontSize = 8
                                Item_FontBold = IIf(Val(.Print_Item_Amt(.FontBold)) = 0, False, True)
                                Item_FontStyle = FontStyle.Regular
                                If Item_FontBold Then Item_FontStyle = FontStyle.Bold
                                fntItem_Amt = New Font(Item_FontName, Item_FontSize, Item_FontStyle)
                            End If
                        End With
                        ' Rows with paid quantity print in the template fonts. Free-only rows
                        ' below print everything in bold.
                        If Item_Qty > 0 Then
                            If ItmLang <> "" Then
                                ' F3 is still Verdana Regular here, so regional names print
                                ' regular at Language_Font_Size.
                                Draw_With_Temp_Font(e.Graphics, ItmLang, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, F3.Style), Brushes.Black, Rect_Dtl_Desc, Align_Format)
                            Else
                                ' item_name already carries the tax prefix when the row has VAT.
                                e.Graphics.DrawString(item_name, fntItem_Desc, Brushes.Black, Rect_Dtl_Desc, Align_Format)
                            End If

                            ' Rate and MRP are drawn only when their config values are 1, matching
                            ' the column header.
                            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then e.Graphics.DrawString(Format(Item_Rate, Format_AmtWithPaise), fntItem_Rate, Brushes.Black, Rect_Dtl_Rate, Align_Format_Right)
                            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString(Format(Item_Mrp, Format_AmtWithPaise), fntItem_Mrp, Brushes.Black, Rect_Dtl_Mrp, Align_Format_Right)
                            e.Graphics.DrawString(Value, fntItem_Qty, Brushes.Black, Rect_Dtl_Qty, Align_Format_Right)
                            ' The Amt column shows the row's Bill_Basic_Amt.
                            e.Graphics.DrawString(Format(Item_Basic_Amt, Format_AmtWithPaise), fntItem_Amt, Brushes.Black, Rect_Dtl_Amt, Align_Format_Right)
                            ' Savings from MRP count only paid quantity. For example, MRP 50, rate
                            ' 45 and quantity 2 add 10. Free-only rows add nothing here.
                            You_have_Saved += ((Item_Mrp - Item_Rate) * Item_Qty)
                        ElseIf Item_Free_Qty > 0 And Item_Qty = 0 Then
                            Value = Format(Item_Free_Qty, IIf(ItmDecimal = 0, "#0", "#0." & New String("0", ItmDecimal)))
                            If ItmLang <> "" Then
                                Draw_With_Temp_Font(e.Graphics, ItmLang, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontStyle.Bold), Brushes.Black, Rect_Dtl_Desc, Align_Format)
                            Else
                                ' The template font's family and size are kept, with the style
                                ' forced to bold.
                                Draw_With_Temp_Font(e.Graphics, item_name, New Font(fntItem_Desc.Name, fntItem_Desc.Size, FontStyle.Bold), Brushes.Black, Rect_Dtl_Desc, Align_Format)
                            End If

                            ' Rate and MRP still print for free-only rows when enabled.
                            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then Draw_With_Temp_Font(e.Graphics, Format(Item_Rate, Format_AmtWithPaise), New Font(fntItem_Rate.Name, fntItem_Rate.Size, FontStyle.Bold), Brushes.Black, Rect_Dtl_Rate, Align_Format_Right)
                            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then Draw_With_Temp_Font(e.Graphics, Format(Item_Mrp, Format_AmtWithPaise), New Font(fntItem_Mrp.Name, fntItem_Mrp.Size, FontStyle.Bold), Brushes.Black, Rect_Dtl_Mrp, Align_Format_Right)
                            Draw_With_Temp_Font(e.Graphics, Value, New Font(fntItem_Qty.Name, fntItem_Qty.Size, FontStyle.Bold), Brushes.Black, Rect_Dtl_Qty, Align_Format_Right)

                            Draw_With_Temp_Font(e.Graphics, "Free", New Font(fntItem_Amt.Name, fntItem_Amt.Size + 1, FontStyle.Bold), Brushes.Black, Rect_Dtl_Amt, Align_Format_Right)

                        End If

                        ' A row with both paid and free quantity prints the free quantity on its
                        ' own line below.
                        If Item_Free_Qty > 0 And Item_Qty > 0 Then
                            Value = Format(Item_Free_Qty, IIf(ItmDecimal = 0, "#0", "#0." & New String("0", ItmDecimal)))
                            PrintY_Start = Rect_Dtl_Desc.Top + Rect_Dtl_Desc.Height
                            ' Free and Delivered labels may run up to the Qty column, while
                            ' discount labels may run up to the Amt column, because those lines
                            ' print a value in Amt.
                            Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, Rect_Dtl_Qty.Left, 15)
                            Rect_Dtl_Rate = New Rectangle(Rect_Dtl_Rate.Left, Rect_Dtl_Desc.Top, Rect_Dtl_Rate.Width, 15)
                            Rect_Dtl_Qty = New Rectangle(Rect_Dtl_Qty.Left, Rect_Dtl_Rate.Top, Rect_Dtl_Qty.Width, 15)
                            Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Amt.Left, Rect_Dtl_Qty.Top, Rect_Dtl_Amt.Width, 15)
                            DataStr = "Free Qty"
                            Draw_With_Temp_Font(e.Graphics, DataStr, New Font(fntItem_Desc.Name, fntItem_Desc.Size + 1, FontStyle.Bold), Brushes.Black, Rect_Dtl_Desc, Align_Format)
                            Draw_With_Temp_Font(e.Graphics, Value, New Font(fntItem_Qty.Name, fntItem_Qty.Size + 1, FontStyle.Bold), Brushes.Black, Rect_Dtl_Qty, Align_Format_Right)
                        End If

                        If Item_Disc_Amt <> 0 Then
                            ' When Print_ItemDiscount is off, no sub-line is drawn and
                            ' Rect_Dtl_Desc stays where it was, so the next item sits one 15-pixel
                            ' line higher.
                            If Sales_Print_Ini.Print_ItemDiscount = True Then
                                PrintY_Start = Rect_Dtl_Desc.Top + Rect_Dtl_Desc.Height
                                Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, Rect_Dtl_Amt.Left, 15)
                                Rect_Dtl_Rate = New Rectangle(Rect_Dtl_Rate.Left, Rect_Dtl_Desc.Top, Rect_Dtl_Rate.Width, 15)
                                Rect_Dtl_Qty = New Rectangle(Rect_Dtl_Qty.Left, Rect_Dtl_Rate.Top, Rect_Dtl_Qty.Width, 15)
                                Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Amt.Left, Rect_Dtl_Qty.Top, Rect_Dtl_Amt.Width, 15)
                                DataStr = "Discount"
                                ' A non-zero percent is shown with two decimals, for example
                                ' "Discount 10.00 %".
                                If Item_Disc_Perc <> 0 Then DataStr = DataStr & " " & Format(Item_Disc_Perc, "#0.00") & " %"
                                ' Discount lines use the regular template fonts, unlike the bold
                                ' Free and Delivered lines.
                                e.Graphics.DrawString(DataStr, fntItem_Desc, Brushes.Black, Rect_Dtl_Desc, Align_Format)
                                e.Graphics.DrawString(Format(Item_Disc_Amt, Format_AmtWithPaise), fntItem_Amt, Brushes.Black, Rect_Dtl_Amt, Align_Format_Right)
                            End If
                            ' The discount counts toward savings even when Print_ItemDiscount
                            ' hides the Discount line. The exchange amount below prints but is not
                            ' added to savings.
                            You_have_Saved = You_have_Saved + Item_Disc_Amt
                        End If

                        ' The offer discount line follows the Discount line but never shows a
                        ' percentage.
                        If Item_Disc2_Amt <> 0 Then
                            If Sales_Print_Ini.Print_ItemDiscount = True Then
                                PrintY_Start = Rect_Dtl_Desc.Top + Rect_Dtl_Desc.Height
                                Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, Rect_Dtl_Amt.Left, 15)
                                Rect_Dtl_Rate = New Rectangle(Rect_Dtl_Rate.Left, Rect_Dtl_Desc.Top, Rect_Dtl_Rate.Width, 15)
                                Rect_Dtl_Qty = New Rectangle(Rect_Dtl_Qty.Left, Rect_Dtl_Rate.Top, Rect_Dtl_Qty.Width, 15)
                                Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Amt.Left, Rect_Dtl_Qty.Top, Rect_Dtl_Amt.Width, 15)
                                DataStr = "Offer Dis"
                                e.Graphics.DrawString(DataStr, fntItem_Desc, Brushes.Black, Rect_Dtl_Desc, Align_Format)
                                e.Graphics.DrawString(Format(Item_Disc2_Amt, Format_AmtWithPaise), fntItem_Amt, Brushes.Black, Rect_Dtl_Amt, Align_Format_Right)
                            End If

                            ' The offer discount counts toward savings whether or not its line is
                            ' drawn.
                            You_have_Saved = You_have_Saved + Item_Disc2_Amt
                        End If
                        ' The exchange line prints whenever the row's exchange amount is non-zero,
                        ' regardless of Print_ItemDiscount.
                        If Individual_Item_Exchange_Amt <> 0 Then
                            PrintY_Start = Rect_Dtl_Desc.Top + Rect_Dtl_Desc.Height
                            Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, Rect_Dtl_Amt.Left, 15)
                            Rect_Dtl_Rate = New Rectangle(Rect_Dtl_Rate.Left, Rect_Dtl_Desc.Top, Rect_Dtl_Rate.Width, 15)
                            Rect_Dtl_Qty = New Rectangle(Rect_Dtl_Qty.Left, Rect_Dtl_Rate.Top, Rect_Dtl_Qty.Width, 15)
                            Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Amt.Left, Rect_Dtl_Qty.Top, Rect_Dtl_Amt.Width, 15)
                            DataStr = "Exchange Dis"
                            e.Graphics.DrawString(DataStr, fntItem_Desc, Brushes.Black, Rect_Dtl_Desc, Align_Format)
                            e.Graphics.DrawString(Format(Individual_Item_Exchange_Amt, Format_AmtWithPaise), fntItem_Amt, Brushes.Black, Rect_Dtl_Amt, Align_Format_Right)
                        End If
                        ' An inline Delivered line needs both a non-empty Print_Delivery_Prefix
                        ' and a positive delivered quantity.
                        If Sales_Print_Ini.Print_Delivery_Prefix <> "" And Val(Item_Deliv_Qty) > 0 Then
                            Value = Format(Item_Deliv_Qty, IIf(ItmDecimal = 0, "#0", "#0." & New String("0", ItmDecimal)))
                            ' The prefix and quantity are joined by one space, so a prefix "D" and
                            ' a quantity of 2 print as "D 2".
                            Value = Sales_Print_Ini.Print_Delivery_Prefix & " " & Value
                            PrintY_Start = Rect_Dtl_Desc.Top + Rect_Dtl_Desc.Height
                            Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, Rect_Dtl_Qty.Left, 15)
                            Rect_Dtl_Rate = New Rectangle(Rect_Dtl_Rate.Left, Rect_Dtl_Desc.Top, Rect_Dtl_Rate.Width, 15)
                            Rect_Dtl_Qty = New Rectangle(Rect_Dtl_Qty.Left, Rect_Dtl_Rate.Top, Rect_Dtl_Qty.Width, 15)
                            Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Amt.Left, Rect_Dtl_Qty.Top, Rect_Dtl_Amt.Width, 15)
                            DataStr = "Delivered"
                            Draw_With_Temp_Font(e.Graphics, DataStr, New Font(fntItem_Desc.Name, fntItem_Desc.Size + 1, FontStyle.Bold), Brushes.Black, Rect_Dtl_Desc, Align_Format)
                            Draw_With_Temp_Font(e.Graphics, Value, New Font(fntItem_Qty.Name, fntItem_Qty.Size + 1, FontStyle.Bold), Brushes.Black, Rect_Dtl_Qty, Align_Format_Right)
                            ' The delivered quantity is cleared once it prints inline, so the
                            ' check below only collects it for the Home Delivery section when no
                            ' delivery prefix is set. A delivered quantity therefore appears
                            ' either on the item line or in the delivery list, never in both.
                            Item_Deliv_Qty = 0
                        End If

                        ' Only delivered quantities not shown inline reach the Home Delivery
                        ' product list.
                        If Val(Item_Deliv_Qty) > 0 Then
                            ' The quantity is formatted again from the rounded value, using the
                            ' item's decimals.
                            Value = Format(Val(Item_Deliv_Qty), IIf(ItmDecimal = 0, "#0", "#0." & New String("0", ItmDecimal)))
                            ' A line break goes before every entry except the first, and the Home
                            ' Delivery section later splits on the same vbCrLf.
                            If Deliv_Bill_Dtl <> String.Empty Then Deliv_Bill_Dtl = Deliv_Bill_Dtl & vbCrLf
                            ' Fields are joined with "-+-", and the list sections split on that
                            ' same token later. A name or offer text that contains "-+-" would
                            ' shift the fields. Names are cut to 18 characters and padded so the
                            ' columns stay fixed.
                            Deliv_Bill_Dtl = Deliv_Bill_Dtl & LSet(Mid(item_name, 1, 18), 18) & "-+-" & Format(Item_Rate, Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(Value, 7)
                        End If

                        ' Any non-empty Bill_Cust_Offer on a sale row adds one line to the
                        ' Customer Offers list.
                        If bil_Customer_Offer <> String.Empty Then
                            If customeroffdtl <> String.Empty Then customeroffdtl = customeroffdtl & vbCrLf
                            ' The quantity field is the billed quantity. P_Count becomes the Sno
                            ' column of the Customer Offers section.
                            customeroffdtl = customeroffdtl & LSet(P_Count, 5) & "-+-" & Mid(bil_Customer_Offer, 1, 20) & "-+-" & RSet(Format(Item_Qty, IIf(ItmDecimal = 0, "#0", "#0." & New String("0", ItmDecimal))), 7)
                        End If

                        ' A row goes to the Pass Item list when the item is flagged for reminders
                        ' and the billed quantity exceeds the reminder quantity. For example, a
                        ' reminder quantity of 2 and a bill quantity of 3 list the row.
                        If IsRemind > 0 And RemindQty < Item_Qty Then
                            ' The pass-item line stores the name cut to 18 characters, the
                            ' quantity and the row's net amount, in that order.
                            Value = Format(Val(Item_Qty), IIf(ItmDecimal = 0, "#0", "#0." & New String("0", ItmDecimal)))
                            If PendOffdtl <> String.Empty Then PendOffdtl = PendOffdtl & vbCrLf
                            PendOffdtl = PendOffdtl & LSet(Mid(item_name, 1, 18), 18) & "-+-" & RSet(Value, 7) & "-+-" & Format(Item_Net_Amt, Format_AmtWithPaise).PadLeft(7)
                            ' PendingTotalAmt keeps the running sum of the listed net amounts.
                            ' For example, 10.40 then 5.30 prints as 15.70.
                            PendingTotalAmt = Val(PendingTotalAmt) + Val(Item_Net_Amt)
                        End If
                    Else
                        ' Return rows are never drawn in the item table. They are collected here
                        ' for the Sales/Return block.
                        Value = Format(Item_Qty, IIf(ItmDecimal = 0, "#0", "#0." & New String("0", ItmDecimal)))
                        If Item_List_Total <> String.Empty Then Item_List_Total = Item_List_Total & vbCrLf
                        ' Each return line has four fields: the name cut to 18 characters, the
                        ' rate padded to 7, the quantity right-set to 7 and the basic amount
                        ' padded to 8.
                        Item_List_Total = Item_List_Total & LSet(Mid(item_name, 1, 18), 18) & "-+-" & Format(Item_Rate, Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(Value, 7) & "-+-" & Format(Item_Basic_Amt, Format_AmtWithPaise).PadLeft(8)
                        If Item_Disc_Amt <> 0 Then
                            ' The "0" placeholders keep four fields per line, so the split below
                            ' can always read indexes 0 to 3.
                            Item_List_Total = Item_List_Total & vbCrLf & "Discount-+-0-+-0-+-" & Format(Item_Disc_Amt, Format_AmtWithPaise).PadLeft(8)
                        End If
                        If Item_Disc2_Amt <> 0 Then
                            Item_List_Total = Item_List_Total & vbCrLf & "Off Disc-+-0-+-0-+-" & Format(Item_Disc2_Amt, Format_AmtWithPaise).PadLeft(8)
                        End If
                        ' Rows with neither a paid nor a free quantity greater than zero are
                        ' treated as returns. Their basic amounts add into Total_Return_Amt, and
                        ' they are listed only in the Sales/Return block below the item box.
                        Total_Return_Amt = Total_Return_Amt + Item_Basic_Amt
                    End If
                    ' Both running totals include sale and return rows alike.
                    Total_Net_Bill_Amt = Total_Net_Bill_Amt + Item_Basic_Amt
                    Total_Cash_Disc_Amt = Total_Cash_Disc_Amt + Item_Disc_Amt + Item_Disc2_Amt
                End If
            Next
            ' The item box runs from the bottom of the column header to the bottom of the last
            ' Rect_Dtl_Amt. This only holds because every sub-line keeps Rect_Dtl_Amt on the same
            ' Top as Rect_Dtl_Desc. With no printed rows, Rect_Dtl_Amt is still the header cell
            ' and the box height works out to zero.
            Rect_Inner_Box = New Rectangle(Rect_Inner_Box.Left, Rect_Inner_Box.Top, Rect_Inner_Box.Width, Rect_Dtl_Amt.Top + Rect_Dtl_Amt.Height - Rect_Inner_Box.Top)
            ' The box uses the stock gray pen, so the dotted style left on P does not affect it.
            e.Graphics.DrawRectangle(Pens.Gray, Rect_Inner_Box)

            ' Without returns, the totals start 3 pixels below the item box.
            PrintY_Start = Rect_Inner_Box.Top + Rect_Inner_Box.Height + 3
            If Total_Return_Amt <> 0 Then
                ' With returns the gap is 2 pixels instead of 3.
                PrintY_Start = Rect_Inner_Box.Top + Rect_Inner_Box.Height + 2
                ' The Sales line splits the width into a 67% label and a 33% amount.
                Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width * 0.67, Print_Line_Default_Height)
                Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Desc.Left + Rect_Dtl_Desc.Width, Rect_Dtl_Desc.Top, Available_Width * 0.33, Print_Line_Default_Height)
                DataStr = "Sales : "
                e.Graphics.DrawString(DataStr, fntItem_Desc, Brushes.Black, Rect_Dtl_Desc, Align_Format_Right)
                ' Sales is the header basic amount minus the return rows. For example, a header
                ' basic of 800 with return rows summing to -200 prints Sales as 1000.
                DataStr = Format(Total_Basic_Amt - Total_Return_Amt, Format_AmtWithPaise)
                e.Graphics.DrawString(DataStr, fntItem_Amt, Brushes.Black, Rect_Dtl_Amt, Align_Format_Right)
                ' The list loop also advances before each row, so one blank line is left between
                ' "Sales :" and the first return line.
                PrintY_Start = PrintY_Start + Print_Line_Default_Height

                Dim SaleList1() As String
                ' Each return or discount entry becomes one line of the list.
                SaleList1 = Split(Item_List_Total, vbCrLf)
                For inc = 0 To UBound(SaleList1)
                    PrintY_Start = PrintY_Start + Print_Line_Default_Height
                    Dim SaleList As String()
                    ' Fields are split on "-+-" and read by position, 0 to 3.
                    SaleList = Split(SaleList1(inc), "-+-")
                    Dim item_name As String = Trim(SaleList(0))
                    Dim Item_Rate As String = Trim(SaleList(1))
                    Value = Trim(SaleList(2))
                    Dim Item_Basic_Amt As String = Trim(SaleList(3))
                    ' The return list uses its own columns of 50%, 17%, 13% and 20%, which add up
                    ' to 100%.
                    Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width * 0.5, Print_Line_Default_Height)
                    Rect_Dtl_Rate = New Rectangle(Rect_Dtl_Desc.Left + Rect_Dtl_Desc.Width, Rect_Dtl_Desc.Top, Available_Width * 0.17, Print_Line_Default_Height)
                    Rect_Dtl_Qty = New Rectangle(Rect_Dtl_Rate.Left + Rect_Dtl_Rate.Width, Rect_Dtl_Rate.Top, Available_Width * 0.13, Print_Line_Default_Height)
                    Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Qty.Left + Rect_Dtl_Qty.Width, Rect_Dtl_Qty.Top, Available_Width * 0.2, Print_Line_Default_Height)
                    ' Lines named "Discount" or "Off Disc" get the amount-only layout.
                    If Trim(item_name).ToUpper <> Trim("Discount").ToUpper And Trim(item_name).ToUpper <> Trim("Off Disc").ToUpper Then
                        e.Graphics.DrawString(item_name, fntItem_Desc, Brushes.Black, Rect_Dtl_Desc, Align_Format)
                        ' Return rates and amounts are parsed back from the stored text with Val
                        ' and formatted again.
                        e.Graphics.DrawString(Format(Val(Item_Rate), Format_AmtWithPaise), fntItem_Rate, Brushes.Black, Rect_Dtl_Rate, Align_Format_Right)
                        e.Graphics.DrawString(Value, fntItem_Qty, Brushes.Black, Rect_Dtl_Qty, Align_Format_Right)
                        e.Graphics.DrawString(Format(Val(Item_Basic_Amt), Format_AmtWithPaise), fntItem_Amt, Brushes.Black, Rect_Dtl_Amt, Align_Format_Right)
                    Else
                        DataStr = item_name
                        e.Graphics.DrawString(DataStr, fntItem_Desc, Brushes.Black, Rect_Dtl_Desc, Align_Format)
                        ' Discount lines show only the label and amount. Their placeholder rate
                        ' and quantity fields are not drawn.
                        e.Graphics.DrawString(Format(Val(Item_Basic_Amt), Format_AmtWithPaise), fntItem_Amt, Brushes.Black, Rect_Dtl_Amt, Align_Format_Right)
                    End If
                Next
                ' The cursor moves one more line after the list, before the Return total.
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                ' The "Return :" total needs at least two list lines, for example one return plus
                ' its discount line, or two returns. A single return line prints without it.
                If UBound(SaleList1) > 0 Then
                    Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width * 0.67, Print_Line_Default_Height)
                    Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Desc.Left + Rect_Dtl_Desc.Width, Rect_Dtl_Desc.Top, Available_Width * 0.33, Print_Line_Default_Height)
                    DataStr = "Return : "
                    e.Graphics.DrawString(DataStr, fntItem_Desc, Brushes.Black, Rect_Dtl_Desc, Align_Format_Right)
                    ' Total_Return_Amt is the sum of the return rows' basic amounts and excludes
                    ' the discount lines stored in the list.
                    DataStr = Format(Total_Return_Amt, Format_AmtWithPaise)
                    e.Graphics.DrawString(DataStr, fntItem_Amt, Brushes.Black, Rect_Dtl_Amt, Align_Format_Right)
                    PrintY_Start = PrintY_Start + Print_Line_Default_Height
                End If
            End If
            ' The totals block switches to 15-pixel lines and Times New Roman 8 for the E & O.E.
            ' note.
            F3 = New Font("Times New Roman", 8, FontStyle.Regular)
            Print_Line_Default_Height = 15
            Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
            ' The note and the pre-tax Total share one row. The note is left-aligned across the
            ' full width, and the Total sits in the amount column.
            DataStr = "E & O.E., #Incl Gst"
            If Prop_Print_Vat_Details = False Then DataStr = "E & O.E."
            e.Graphics.DrawString(DataStr, F3, Brushes.Black, Rect, Align_Format)

            ' The amount column comes from whatever Rect_Dtl_Amt last held (the last item row, or
            ' the Sales/Return line), widened by 5 to the left. Every charge and discount line
            ' below reuses this Left and Width and only moves down.
            Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Amt.Left - 5, PrintY_Start, Rect_Dtl_Amt.Width + 5, Print_Line_Default_Height)
            ' This Total is the header basic amount less VAT, the pre-tax figure. For example, a
            ' basic of 1180 with VAT of 180 prints 1000.00. The charge, discount and tax lines
            ' follow beneath, and the boxed Total further down shows Bill_Net_Amt.
            DataStr = RSet(Format(Total_Basic_Amt - Total_Vat_Amt, Format_AmtWithPaise), 12)
            ' The pre-tax Total is drawn in 8pt bold, while its label and the lines after it use
            ' 8pt regular.
            F1 = New Font(Dtl_Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Amt, Align_Format_Right)

            ' The label box is 100 pixels wide and ends where the amount column begins.
            Rect = New Rectangle(Rect_Dtl_Amt.Left - 100, PrintY_Start, 100, Print_Line_Default_Height)
            F3 = New Font(Dtl_Font_Name, 8, FontStyle.Regular)
            DataStr = "Total : "
            e.Graphics.DrawString(DataStr, F3, Brushes.Black, Rect, Align_Format_Right)

            ' Each charge, discount and tax line below follows one pattern. It is skipped when
            ' zero; otherwise it moves down one 15-pixel line, draws the amount right-set to 10 in
            ' the shared amount column, and draws its label in a 100-pixel box to the left.
            If Val(Srv_Chrg_Amt) <> 0 Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Amt.Left, PrintY_Start, Rect_Dtl_Amt.Width, Print_Line_Default_Height)
                ' "#####.00" prints no leading zero below 1. For example, 0.50 prints as ".50".
                ' RSet pads the result to 10 characters.
                DataStr = RSet(Format(Srv_Chrg_Amt, "#####.00"), 10)
                e.Graphics.DrawString(DataStr, F3, Brushes.Black, Rect_Dtl_Amt, Align_Format_Right)
                Rect = New Rectangle(Rect_Dtl_Amt.Left - 100, PrintY_Start, 100, Print_Line_Default_Height)
                DataStr = "(+) SrvChrg  :"
                e.Graphics.DrawString(DataStr, F3, Brushes.Black, Rect, Align_Format_Right)
            End If

            If Val(TCS_Amt) <> 0 Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Amt.Left, PrintY_Start, Rect_Dtl_Amt.Width, Print_Line_Default_Height)
                DataStr = RSet(Format(TCS_Amt, "#####.00"), 10)
                e.Graphics.DrawString(DataStr, F3, Brushes.Black, Rect_Dtl_Amt, Align_Format_Right)
                Rect = New Rectangle(Rect_Dtl_Amt.Left - 100, PrintY_Start, 100, Print_Line_Default_Height)
                DataStr = "(+) TCS      :"
                e.Graphics.DrawString(DataStr, F3, Brushes.Black, Rect, Align_Format_Right)
            End If

            If Val(Packing_Amt) <> 0 Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Amt.Left, PrintY_Start, Rect_Dtl_Amt.Width, Print_Line_Default_Height)
                DataStr = RSet(Format(Packing_Amt, "#####.00"), 10)
                e.Graphics.DrawString(DataStr, F3, Brushes.Black, Rect_Dtl_Amt, Align_Format_Right)
                Rect = New Rectangle(Rect_Dtl_Amt.Left - 100, PrintY_Start, 100, Print_Line_Default_Height)
                DataStr = "(+) Packing  :"
                e.Graphics.DrawString(DataStr, F3, Brushes.Black, Rect, Align_Format_Right)
            End If

            If Val(Freight_Amt) <> 0 Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Amt.Left, PrintY_Start, Rect_Dtl_Amt.Width, Print_Line_Default_Height)
                DataStr = RSet(Format(Freight_Amt, "#####.00"), 10)
                e.Graphics.DrawString(DataStr, F3, Brushes.Black, Rect_Dtl_Amt, Align_Format_Right)
                Rect = New Rectangle(Rect_Dtl_Amt.Left - 100, PrintY_Start, 100, Print_Line_Default_Height)
                DataStr = "(+) Freight  :"
                e.Graphics.DrawString(DataStr, F3, Brushes.Black, Rect, Align_Format_Right)
            End If

            ' These totals come from the header row, not from sums of the printed item rows.
            If Val(Tot_Item_Disc_Amt) <> 0 Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Amt.Left, PrintY_Start, Rect_Dtl_Amt.Width, Print_Line_Default_Height)
                DataStr = RSet(Format(Tot_Item_Disc_Amt, "#####.00"), 10)
                e.Graphics.DrawString(DataStr, F3, Brushes.Black, Rect_Dtl_Amt, Align_Format_Right)
                Rect = New Rectangle(Rect_Dtl_Amt.Left - 100, PrintY_Start, 100, Print_Line_Default_Height)
                DataStr = "(-) Item Dis :"
                e.Graphics.DrawString(DataStr, F3, Brushes.Black, Rect, Align_Format_Right)
            End If

            ' The offer discount total, Bill_Item_Disc2_Amt, is labelled "I.Off Dis".
            If Val(Tot_Item_Disc2_Amt) <> 0 Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Amt.Left, PrintY_Start, Rect_Dtl_Amt.Width, Print_Line_Default_Height)
                DataStr = RSet(Format(Tot_Item_Disc2_Amt, "#####.00"), 10)
                e.Graphics.DrawString(DataStr, F3, Brushes.Black, Rect_Dtl_Amt, Align_Format_Right)
                Rect = New Rectangle(Rect_Dtl_Amt.Left - 100, PrintY_Start, 100, Print_Line_Default_Height)
                DataStr = "(-) I.Off Dis:"
                e.Graphics.DrawString(DataStr, F3, Brushes.Black, Rect, Align_Format_Right)
            End If


            ' The two bill-level cash discounts print as "Cash Dis" and "Offr Dis", in that order.
            If Val(Tot_Cash_Disc_Amt1) <> 0 Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Amt.Left, PrintY_Start, Rect_Dtl_Amt.Width, Print_Line_Default_Height)
                DataStr = RSet(Format(Tot_Cash_Disc_Amt1, "#####.00"), 10)
                e.Graphics.DrawString(DataStr, F3, Brushes.Black, Rect_Dtl_Amt, Align_Format_Right)
                Rect = New Rectangle(Rect_Dtl_Amt.Left - 100, PrintY_Start, 100, Print_Line_Default_Height)
                DataStr = "(-) Cash Dis :"
                e.Graphics.DrawString(DataStr, F3, Brushes.Black, Rect, Align_Format_Right)
            End If

            If Val(Tot_Cash_Disc_Amt2) <> 0 Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Amt.Left, PrintY_Start, Rect_Dtl_Amt.Width, Print_Line_Default_Height)
                DataStr = RSet(Format(Tot_Cash_Disc_Amt2, "#####.00"), 10)
                e.Graphics.DrawString(DataStr, F3, Brushes.Black, Rect_Dtl_Amt, Align_Format_Right)
                Rect = New Rectangle(Rect_Dtl_Amt.Left - 100, PrintY_Start, 100, Print_Line_Default_Height)
                DataStr = "(-) Offr Dis :"
                e.Graphics.DrawString(DataStr, F3, Brushes.Black, Rect, Align_Format_Right)
            End If
            If Val(Tot_Exchange_Amt) <> 0 Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Amt.Left, PrintY_Start, Rect_Dtl_Amt.Width, Print_Line_Default_Height)
                DataStr = RSet(Format(Tot_Exchange_Amt, "#####.00"), 10)
                e.Graphics.DrawString(DataStr, F3, Brushes.Black, Rect_Dtl_Amt, Align_Format_Right)
                Rect = New Rectangle(Rect_Dtl_Amt.Left - 100, PrintY_Start, 100, Print_Line_Default_Height)
                DataStr = "(-) Exchange :"
                e.Graphics.DrawString(DataStr, F3, Brushes.Black, Rect, Align_Format_Right)
            End If
            ' Bill_Redeem_Dis_amt prints under the "Loya Dis" label.
            If Val(Coupon_Amt) <> 0 Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Amt.Left, PrintY_Start, Rect_Dtl_Amt.Width, Print_Line_Default_Height)
                DataStr = RSet(Format(Coupon_Amt, "#####.00"), 10)
                e.Graphics.DrawString(DataStr, F3, Brushes.Black, Rect_Dtl_Amt, Align_Format_Right)
                Rect = New Rectangle(Rect_Dtl_Amt.Left - 100, PrintY_Start, 100, Print_Line_Default_Height)
                DataStr = "(-) Loya Dis :"
                e.Graphics.DrawString(DataStr, F3, Brushes.Black, Rect, Align_Format_Right)
            End If

            ' The tax line shows the header VAT total, the same amount subtracted for the pre-tax
            ' Total above.
            If Val(Total_Vat_Amt) <> 0 Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Amt.Left, PrintY_Start, Rect_Dtl_Amt.Width, Print_Line_Default_Height)
                DataStr = RSet(Format(Total_Vat_Amt, "#####.00"), 10)
                e.Graphics.DrawString(DataStr, F3, Brushes.Black, Rect_Dtl_Amt, Align_Format_Right)
                Rect = New Rectangle(Rect_Dtl_Amt.Left - 100, PrintY_Start, 100, Print_Line_Default_Height)
                DataStr = "     Tax Amt :"
                e.Graphics.DrawString(DataStr, F3, Brushes.Black, Rect, Align_Format_Right)
            End If
            ' A negative round-off keeps its sign, so -0.40 formats as "-.40".
            If Val(RoundOff_Amt) <> 0 Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Amt.Left, PrintY_Start, Rect_Dtl_Amt.Width, Print_Line_Default_Height)
                DataStr = RSet(Format(RoundOff_Amt, "#####.00"), 10)
                e.Graphics.DrawString(DataStr, F3, Brushes.Black, Rect_Dtl_Amt, Align_Format_Right)
                Rect = New Rectangle(Rect_Dtl_Amt.Left - 100, PrintY_Start, 100, Print_Line_Default_Height)
                DataStr = "Round Off:"
                e.Graphics.DrawString(DataStr, F3, Brushes.Black, Rect, Align_Format_Right)
            End If
            ' When the bill quantity is non-zero, a 40%-wide Qty box opens on the next line, and
            ' the net Total box sits beside it at the same top.
            If Total_BillQty <> 0 Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                ' The box is two 15-pixel lines high, matching the Qty and Items rows drawn inside
                ' it.
                Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width * 0.4, Print_Line_Default_Height * 2)
                P.Color = Color.Gray
                P.DashStyle = Drawing2D.DashStyle.Solid
                e.Graphics.DrawRectangle(P, Rect)

                ' MaxDecimals is the largest item_decimal among rows that printed as sales. For
                ' example, items with 0 and 3 decimals give "#0.000", so a total of 5 prints as
                ' 5.000.
                Value = Format(Total_BillQty, IIf(MaxDecimals = 0, "#0", "#0." & New String("0", MaxDecimals)))
                DataStr = "Qty : "
                ' Inside the box, labels take 60% of its width (24% of the page) and values take
                ' 40% (16%).
                Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width * 0.4 * 0.6, Print_Line_Default_Height)
                ' The box and the Items line print whenever the bill quantity is non-zero. Only
                ' the Qty label and value depend on Print_Tot_Qty.
                If Sales_Print_Ini.Print_Tot_Qty = True Then e.Graphics.DrawString(DataStr, F3, Brushes.Black, Rect_Dtl_Desc, Align_Format)
                DataStr = Value
                Rect_Dtl_Desc = New Rectangle(Rect_Dtl_Desc.Left + Rect_Dtl_Desc.Width, PrintY_Start, Available_Width * 0.4 * 0.4, Print_Line_Default_Height)
                F3 = New Font(Dtl_Font_Name, 10, FontStyle.Bold)
                If Sales_Print_Ini.Print_Tot_Qty = True Then e.Graphics.DrawString(DataStr, F3, Brushes.Black, Rect_Dtl_Desc, Align_Format)


                DataStr = "Items : "
                ' The Items row sits directly under the Qty row, even when Print_Tot_Qty leaves
                ' the Qty row blank.
                Rect_Dtl_Desc = New Rectangle(PrintY_Pos, Rect_Dtl_Desc.Top + Rect_Dtl_Desc.Height, Available_Width * 0.4 * 0.6, Print_Line_Default_Height)
                F3 = New Font(Dtl_Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(DataStr, F3, Brushes.Black, Rect_Dtl_Desc, Align_Format)
                ' The Items count is P_Count, which includes return rows.
                DataStr = P_Count
                Rect_Dtl_Desc = New Rectangle(Rect_Dtl_Desc.Left + Rect_Dtl_Desc.Width, Rect_Dtl_Desc.Top, Available_Width * 0.4 * 0.4, Print_Line_Default_Height)
                F3 = New Font(Dtl_Font_Name, 10, FontStyle.Bold)
                e.Graphics.DrawString(DataStr, F3, Brushes.Black, Rect_Dtl_Desc, Align_Format)


            Else
                ' Without the Qty box, the cursor still moves one line so the Total box clears the
                ' last totals line.
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
            End If

            ' The net Total box takes the right 60%, starting 5 pixels past the 40% mark so it
            ' does not touch the Qty box. It shares that box's top and two-line height, or
            ' starts one row below the last total line when that box is left out.
            Rect = New Rectangle(Available_Width - (Available_Width * 0.6) + 5, PrintY_Start, (Available_Width * 0.6) - 5, Print_Line_Default_Height * 2)
            P.Color = Color.Gray
            P.DashStyle = Drawing2D.DashStyle.Solid
            F1 = New Font(Dtl_Font_Name, 12, FontStyle.Bold)
            With Sales_Print_Ini
                ' A template entry with Print = 1 replaces the default 12pt bold Arial of the net
                ' Total. Its size falls back to 12 rather than 8.
                If Val(.Print_Bill_Net_Amt(.Print)) = 1 Then
                    Item_FontName = .Print_Bill_Net_Amt(.FontName)
                    If Item_FontName = String.Empty Then Item_FontName = Dtl_Font_Name
                    Item_FontSize = CInt(Val(.Print_Bill_Net_Amt(.FontSize)))
                    If Item_FontSize <= 0 Then Item_FontSize = 12
                    Item_FontBold = IIf(Val(.Print_Bill_Net_Amt(.FontBold)) = 0, False, True)
                    Item_FontStyle = FontStyle.Regular
                    If Item_FontBold Then Item_FontStyle = FontStyle.Bold
                    F1 = New Font(Item_FontName, Item_FontSize, Item_FontStyle)
                End If
            End With

            e.Graphics.DrawRectangle(P, Rect)
            ' Unlike the pre-tax Total, this boxed figure is the header's Bill_Net_Amt, right-set
            ' to 12 characters after the "Total : " label.
            DataStr = "Total : " + RSet(Format(Total_Net_Amt, Format_AmtWithPaise), 12)
            e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format_Right)
            Print_Line_Default_Height = 20

            ' Payment and the sections after it start 5 pixels below the Total box and use
            ' 20-pixel lines.
            PrintY_Start = Rect.Top + Rect.Height + 5
            ' The payment section prints only when Print_Tender_Dtl is on, the same switch that
            ' chooses the bill-type title.
            If Sales_Print_Ini.Print_Tender_Dtl = True Then
                Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                ' Rect_Inner_Box keeps the header band, so the tender-row box below can start
                ' right under it.
                Rect_Inner_Box = Rect
                P.Color = Color.LightGray
                e.Graphics.FillRectangle(P.Brush, Rect)
                P.Color = Color.Gray
                e.Graphics.DrawRectangle(P, Rect)
                F1 = New Font(Dtl_Font_Name, 10, FontStyle.Bold)
                ' The title uses 10pt bold, and the tender rows keep that font.
                e.Graphics.DrawString("Payment Details", F1, Brushes.Black, Rect, Align_Format)
                PrintY_Start = Rect.Top + Rect.Height
                ' Each payment row takes one 20-pixel line, in Dv_Paym's view order.
                For i = 0 To Dv_Paym.Count - 1
                    ' The payment's tender code looks up Dv_Tender for the description to print.
                    Dim DRow = Dv_Tender.Find(Dv_Paym(i)("Bill_Paym_TenderCode").ToString)
                    Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width * 0.4, Print_Line_Default_Height)
                    ' The tender description is cut or padded to 13 characters before the colon,
                    ' so the amounts line up.
                    DataStr = LSet(Mid(Dv_Tender(DRow)("Description").ToString, 1, 13), 13) & ":"
                    e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Desc, Align_Format)

                    Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Desc.Left + Rect_Dtl_Desc.Width, Rect_Dtl_Desc.Top, Available_Width * 0.3, Print_Line_Default_Height)
                    ' The amount is right-set to 10 characters and then drawn left-aligned in a
                    ' 30% cell after the 40% description.
                    DataStr = RSet(Format(Val(Dv_Paym(i)("Bill_Paym_Amount").ToString), Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Amt, Align_Format)
                    ' The cursor ends below the last tender row, where the Tender and Balance
                    ' lines start.
                    PrintY_Start = Rect_Dtl_Desc.Top + Rect_Dtl_Desc.Height
                Next

                ' The first payment box spans exactly the tender rows: the last row's top minus
                ' the header's top equals the row count times the line height.
                Rect_Inner_Box = New Rectangle(Rect.Left, Rect.Top + Rect.Height, Available_Width, Rect_Dtl_Desc.Top - Rect.Top)
                e.Graphics.DrawRectangle(Pens.Gray, Rect_Inner_Box)

                ' The Tender and Balance lines print only when cash was returned.
                If Val(Cash_Return_Amt) <> 0 Then
                    Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)

                    ' The amount sits in the right 30% of the width, with the Tender label in a
                    ' 100-pixel box just to its left.
                    Rect_Dtl_Desc = New Rectangle(Available_Width - (Available_Width * 0.3), PrintY_Start, Available_Width * 0.3, Print_Line_Default_Height)
                    DataStr = RSet(Format(Cash_Tender_Amt, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Desc, Align_Format_Right)

                    Rect_Dtl_Rate = New Rectangle(Rect_Dtl_Desc.Left - 100, Rect_Dtl_Desc.Top, 100, Print_Line_Default_Height)
                    DataStr = "Tender :"
                    e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Rate, Align_Format_Right)

                    PrintY_Start = PrintY_Start + Print_Line_Default_Height
                    Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                    Rect_Dtl_Desc = New Rectangle(Available_Width - (Available_Width * 0.3), PrintY_Start, Available_Width * 0.3, Print_Line_Default_Height)
                    ' Balance shows Bill_Paym_Cash_Return on the next line, in the same columns.
                    DataStr = RSet(Format(Cash_Return_Amt, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Desc, Align_Format_Right)
                    Rect_Dtl_Rate = New Rectangle(Rect_Dtl_Desc.Left - 100, Rect_Dtl_Desc.Top, 100, Print_Line_Default_Height)
                    DataStr = "Balance :"
                    e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Rate, Align_Format_Right)
                    PrintY_Start = Rect_Dtl_Desc.Top + Rect_Dtl_Desc.Height
                End If

                ' The second box runs from the end of the tender rows to the current position, so
                ' it is zero height when no Tender/Balance lines printed.
                Rect_Inner_Box = New Rectangle(Rect_Inner_Box.Left, Rect_Inner_Box.Top + Rect_Inner_Box.Height, Available_Width, PrintY_Start - (Rect_Inner_Box.Top + Rect_Inner_Box.Height))
                e.Graphics.DrawRectangle(Pens.Gray, Rect_Inner_Box)
            End If

            ' The tax summary needs both Prop_Print_Tax_Summary = 1 and at least one Dv_TaxSum
            ' row.
            If Prop_Print_Tax_Summary = 1 Then
                If Dv_TaxSum.Count > 0 Then
                    ' One blank line separates it from the section above.
                    PrintY_Start = PrintY_Start + Print_Line_Default_Height
                    Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                    ' The tax summary columns take 15%, 27%, 17%, 17% and 17%, which is 93% of the
                    ' width. Rect.Width equals Available_Width, so both width sources agree.
                    Rect_Dtl_Desc = New Rectangle(0, PrintY_Start, Available_Width * 0.15, Print_Line_Default_Height)
                    Rect_Dtl_Rate = New Rectangle(Rect_Dtl_Desc.Left + Rect_Dtl_Desc.Width, PrintY_Start, Rect.Width * 0.27, Print_Line_Default_Height)
                    Rect_Dtl_Qty = New Rectangle(Rect_Dtl_Rate.Left + Rect_Dtl_Rate.Width, PrintY_Start, Rect.Width * 0.17, Print_Line_Default_Height)
                    Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Qty.Left + Rect_Dtl_Qty.Width, PrintY_Start, Available_Width * 0.17, Print_Line_Default_Height)
                    Rect_Dtl_Mrp = New Rectangle(Rect_Dtl_Amt.Left + Rect_Dtl_Amt.Width, PrintY_Start, Available_Width * 0.17, Print_Line_Default_Height)
                    ' Column headers are 8pt bold and right-aligned in each column.
                    F1 = New Font(Dtl_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString("Tax%", F1, Brushes.Black, Rect_Dtl_Desc, Align_Format_Right)
                    e.Graphics.DrawString("Amt", F1, Brushes.Black, Rect_Dtl_Rate, Align_Format_Right)
                    e.Graphics.DrawString("Gst", F1, Brushes.Black, Rect_Dtl_Qty, Align_Format_Right)
                    e.Graphics.DrawString("SGst", F1, Brushes.Black, Rect_Dtl_Amt, Align_Format_Right)
                    e.Graphics.DrawString("CGst", F1, Brushes.Black, Rect_Dtl_Mrp, Align_Format_Right)
                    ' Only the header row is outlined. The rate rows below have no box.
                    e.Graphics.DrawRectangle(Pens.Gray, Rect)


                    F1 = New Font(Dtl_Font_Name, 8, FontStyle.Regular)
                    PrintY_Start = PrintY_Start + Print_Line_Default_Height
                    ' Each Dv_TaxSum row gets one line, plus a cess line when it has cess.
                    For s = 0 To Dv_TaxSum.Count - 1
                        Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width * 0.15, Print_Line_Default_Height)
                        Rect_Dtl_Rate = New Rectangle(Rect_Dtl_Desc.Left + Rect_Dtl_Desc.Width, PrintY_Start, Rect.Width * 0.27, Print_Line_Default_Height)
                        Rect_Dtl_Qty = New Rectangle(Rect_Dtl_Rate.Left + Rect_Dtl_Rate.Width, PrintY_Start, Rect.Width * 0.17, Print_Line_Default_Height)
                        Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Qty.Left + Rect_Dtl_Qty.Width, PrintY_Start, Available_Width * 0.17, Print_Line_Default_Height)
                        Rect_Dtl_Mrp = New Rectangle(Rect_Dtl_Amt.Left + Rect_Dtl_Amt.Width, PrintY_Start, Available_Width * 0.17, Print_Line_Default_Height)
                        ' The rate prints with two decimals, so 18 becomes 18.00.
                        DataStr = Format(Val(Dv_TaxSum(s)("Bill_Vat_Perc") & ""), "#0.00")
                        e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Desc, Align_Format_Right)
                        ' Taxable amount per rate is net minus TCS, packing, freight, VAT and all
                        ' cess amounts. For example, a net of 1180 with 180 VAT and nothing else
                        ' prints 1000.00.
                        DataStr = Format(Val(Dv_TaxSum(s)("Bill_Net_Amt") & "") - Val(Dv_TaxSum(s)("Bill_TCS_Amt") & "") - Val(Dv_TaxSum(s)("Bill_Packing_Amt") & "") - Val(Dv_TaxSum(s)("Bill_Freight_Amt") & "") - Val(Dv_TaxSum(s)("Bill_Vat_Amt") & "") - Val(Dv_TaxSum(s)("Bill_Cess_Amt") & "") - Val(Dv_TaxSum(s)("Bill_AddlCess_Amt") & "") - Val(Dv_TaxSum(s)("Bill_OthCess_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Rate, Align_Format_Right)
                        DataStr = Format(Val(Dv_TaxSum(s)("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Qty, Align_Format_Right)
                        ' SGST and CGST are read straight from the row, not derived from the Gst
                        ' amount.
                        DataStr = Format(Val(Dv_TaxSum(s)("bill_sgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Amt, Align_Format_Right)
                        DataStr = Format(Val(Dv_TaxSum(s)("bill_cgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Mrp, Align_Format_Right)

                        ' The cursor advances after each rate row, before any cess line.
                        PrintY_Start = PrintY_Start + Print_Line_Default_Height
                        ' Additional cess is printed only inside this block, so it shows only when
                        ' Bill_Cess_Amt is non-zero as well.
                        If Val(Dv_TaxSum(s)("Bill_Cess_Amt") & "") <> 0 Then
                            Rect_Dtl_Desc = New Rectangle(0, PrintY_Start, Available_Width * 0.15, Print_Line_Default_Height)
                            Rect_Dtl_Rate = New Rectangle(Rect_Dtl_Desc.Left + Rect_Dtl_Desc.Width, PrintY_Start, Rect.Width * 0.27, Print_Line_Default_Height)
                            Rect_Dtl_Qty = New Rectangle(Rect_Dtl_Rate.Left + Rect_Dtl_Rate.Width, PrintY_Start, Rect.Width * 0.17, Print_Line_Default_Height)
                            Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Qty.Left + Rect_Dtl_Qty.Width, PrintY_Start, Available_Width * 0.17, Print_Line_Default_Height)
                            Rect_Dtl_Mrp = New Rectangle(Rect_Dtl_Amt.Left + Rect_Dtl_Amt.Width, PrintY_Start, Available_Width * 0.17, Print_Line_Default_Height)
                            ' The cess label carries its percentage, for example "+ Cess 12.00",
                            ' and the cess amount goes in the Gst column.
                            DataStr = "+ Cess "
                            DataStr = DataStr & Format(Val(Dv_TaxSum(s)("Bill_Cess_Perc") & ""), "#0.00")
                            e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Desc, Align_Format_Right)
                            DataStr = Format(Val(Dv_TaxSum(s)("Bill_Cess_Amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Qty, Align_Format_Right)
                            ' Additional cess uses the SGst and CGst columns for its label and
                            ' amount.
                            If Val(Dv_TaxSum(s)("Bill_AddlCess_Amt") & "") <> 0 Then
                                DataStr = "Addl Cess"
                                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Amt, Align_Format_Right)
                                DataStr = Format(Val(Dv_TaxSum(s)("Bill_AddlCess_Amt") & ""), Format_AmtWithPaise)
                                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Mrp, Align_Format_Right)
                            End If
                            PrintY_Start = PrintY_Start + Print_Line_Default_Height
                        End If

                    Next
                End If
            End If
            ' With the savings option off, the total is forced to zero, so the block below is
            ' skipped. Only a positive savings total prints.
            If Val(Config_Var_Print_U_Have_Saved_Value) = 0 Then
                You_have_Saved = 0
            End If
            ' The savings row sits one blank line down, with a 40% label box and a 12pt bold
            ' amount filling the rest.
            If Val(You_have_Saved) > 0 Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                DataStr = "You have Saved "
                Rect_Inner_Box = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width * 0.4, Print_Line_Default_Height)
                F1 = New Font(Dtl_Font_Name, 10, FontStyle.Regular)
                e.Graphics.DrawRectangle(Pens.Gray, Rect_Inner_Box)
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Inner_Box, Align_Format)

                DataStr = Format(You_have_Saved, Format_AmtWithPaise)
                ' The amount box fills the width left over after the 40% label box.
                Rect_Inner_Box = New Rectangle(Rect_Inner_Box.Left + Rect_Inner_Box.Width, PrintY_Start, Available_Width - Rect_Inner_Box.Width, Print_Line_Default_Height)
                F1 = New Font(Dtl_Font_Name, 12, FontStyle.Bold)
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Inner_Box, Align_Format)
                e.Graphics.DrawRectangle(Pens.Gray, Rect_Inner_Box)
                ' The cursor ends one line below the savings row.
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
            End If
            F1 = New Font(Dtl_Font_Name, 8, FontStyle.Regular)
            ' The customer block uses only the first Dv_Cust row and needs at least one.
            If Dv_Cust.Count > 0 Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                DataStr = ""
                ' An empty Cust_Id still takes its line, drawing empty text. Mid keeps at most
                ' Available_Width characters.
                If Dv_Cust(0)("Cust_Id").ToString <> String.Empty Then DataStr = "Cust ID : " & Mid(Dv_Cust(0)("Cust_Id").ToString, 1, Available_Width)
                Rect_Inner_Box = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                ' The ID and name use 8pt bold, and the address lines switch back to regular.
                F1 = New Font(Dtl_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Inner_Box, Align_Format)

                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                ' The name line is skipped, with no gap, when Cust_Name is empty.
                If Dv_Cust(0)("Cust_Name").ToString <> String.Empty Then
                    DataStr = Mid(Dv_Cust(0)("Cust_Name").ToString, 1, Available_Width)
                    Rect_Inner_Box = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                    e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Inner_Box, Align_Format)
                    PrintY_Start = PrintY_Start + Print_Line_Default_Height
                End If
                F1 = New Font(Dtl_Font_Name, 8, FontStyle.Regular)
                ' Each address, place and phone line needs both its Print_Cust_* flag and
                ' non-empty text, and only a printed line moves the cursor.
                If Sales_Print_Ini.Print_Cust_Address1 Then
                    If Dv_Cust(0)("Cust_Address_1").ToString <> String.Empty Then
                        DataStr = Mid(Dv_Cust(0)("Cust_Address_1").ToString, 1, Available_Width)
                        Rect_Inner_Box = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                        e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Inner_Box, Align_Format)
                        PrintY_Start = PrintY_Start + Print_Line_Default_Height
                    End If
                End If
                If Sales_Print_Ini.Print_Cust_Address2 Then
                    If Dv_Cust(0)("Cust_Address_2").ToString <> String.Empty Then
                        DataStr = Mid(Dv_Cust(0)("Cust_Address_2").ToString, 1, Available_Width)
                        Rect_Inner_Box = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                        e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Inner_Box, Align_Format)
                        PrintY_Start = PrintY_Start + Print_Line_Default_Height
                    End If
                End If
                ' Print_Cust_PlaceCity controls two lines, Cust_Address_3 and Cust_Place.
                If Sales_Print_Ini.Print_Cust_PlaceCity Then
                    If Dv_Cust(0)("Cust_Address_3").ToString <> String.Empty Then
                        DataStr = Mid(Dv_Cust(0)("Cust_Address_3").ToString, 1, Available_Width)
                        Rect_Inner_Box = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                        e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Inner_Box, Align_Format)
                        PrintY_Start = PrintY_Start + Print_Line_Default_Height
                    End If
                    If Dv_Cust(0)("Cust_Place").ToString <> String.Empty Then
                        DataStr = Mid(Dv_Cust(0)("Cust_Place").ToString, 1, Available_Width)
                        Rect_Inner_Box = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                        e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Inner_Box, Align_Format)
                        PrintY_Start = PrintY_Start + Print_Line_Default_Height
                    End If
                End If
                If Sales_Print_Ini.Print_Cust_Phone Then
                    If Dv_Cust(0)("Cust_Mobile").ToString <> String.Empty Then
                        DataStr = Mid(Dv_Cust(0)("Cust_Mobile").ToString, 1, Available_Width)
                        Rect_Inner_Box = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                        e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Inner_Box, Align_Format)
                        PrintY_Start = PrintY_Start + Print_Line_Default_Height
                    End If
                End If
                ' Outstanding and due amounts print only when their flags are on and the amount is
                ' non-zero.
                If Prop_Pending_Outstanding = True And Dv_CustOut_Pend.Count > 0 Then
                    ' A zero amount prints nothing and leaves no gap.
                    If Not Val(Dv_CustOut_Pend(0)("out_Amt").ToString & "") = 0 Then
                        DataStr = "Outstanding : " & Format(Val(Dv_CustOut_Pend(0)("out_Amt").ToString & ""), Format_AmtWithPaise)
                        Rect_Inner_Box = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                        ' These amounts use a 10pt bold font created inline, leaving F1 unchanged.
                        e.Graphics.DrawString(DataStr, New Font(Dtl_Font_Name, 10, FontStyle.Bold), Brushes.Black, Rect_Inner_Box, Align_Format)
                        PrintY_Start = PrintY_Start + Print_Line_Default_Height
                    End If
                End If
                If Prop_Pending_Due = True And Dv_CustDue_Pend.Count > 0 Then
                    If Not Val(Dv_CustDue_Pend(0)("due_Amt").ToString & "") = 0 Then
                        DataStr = "Due Pending : " & Format(Val(Dv_CustDue_Pend(0)("due_Amt").ToString & ""), Format_AmtWithPaise)
                        Rect_Inner_Box = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                        e.Graphics.DrawString(DataStr, New Font(Dtl_Font_Name, 10, FontStyle.Bold), Brushes.Black, Rect_Inner_Box, Align_Format)
                        PrintY_Start = PrintY_Start + Print_Line_Default_Height
                    End If
                End If

                ' The loyalty block sits inside the customer block, so it prints only when the
                ' bill has a customer row.
                If Val(Config_Var_Print_Loyalty_Value) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then
                    Rect_Inner_Box = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                    P.Color = Color.LightGray
                    e.Graphics.FillRectangle(P.Brush, Rect_Inner_Box)

                    ' Only the label row is shaded, while the outline spans both the label and
                    ' value rows.
                    Rect_Inner_Box = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height * 2)
                    P.Color = Color.Gray
                    e.Graphics.DrawRectangle(P, Rect_Inner_Box)

                    ' With the opening option, the row has three cells: Points Opening at 40%,
                    ' Earned at 30% and Closing at 30%.
                    Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width * 0.4, Print_Line_Default_Height)
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        DataStr = "Points Opening"
                        P.Color = Color.Gray
                        e.Graphics.DrawRectangle(P, Rect_Dtl_Desc)
                        e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Desc, Align_Format_Center)

                        Rect_Dtl_Rate = New Rectangle(Rect_Dtl_Desc.Left + Rect_Dtl_Desc.Width, Rect_Dtl_Desc.Top, Available_Width * 0.3, Print_Line_Default_Height)
                        DataStr = "Earned"
                        P.Color = Color.Gray
                        e.Graphics.DrawRectangle(P, Rect_Dtl_Rate)
                        e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Rate, Align_Format_Center)

                        Rect_Dtl_Qty = New Rectangle(Rect_Dtl_Rate.Left + Rect_Dtl_Rate.Width, Rect_Dtl_Rate.Top, Available_Width * 0.3, Print_Line_Default_Height)
                        ' The Closing label, like Total Points, is drawn by the shared code after
                        ' the If.
                        DataStr = "Closing"
                    Else
                        ' Without the opening option, only one "Total Points" column is drawn, at
                        ' the left 40%.
                        Rect_Dtl_Qty = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width * 0.4, Print_Line_Default_Height)
                        DataStr = "Total Points"
                    End If
                    P.Color = Color.Gray
                    e.Graphics.DrawRectangle(P, Rect_Dtl_Qty)
                    e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Qty, Align_Format_Center)

                    ' The cursor moves to the values row, one line below the labels.
                    PrintY_Start = Rect_Dtl_Desc.Top + Rect_Dtl_Desc.Height
                    Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width * 0.4, Print_Line_Default_Height)
                    ' Point values use 10pt bold.
                    F1 = New Font(Dtl_Font_Name, 10, FontStyle.Bold)
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then

                        DataStr = String.Empty
                        ' Opening points are the head balance minus the points earned on this
                        ' bill. For example, 150 with 20 earned shows 130. The subtraction is
                        ' skipped when the head balance is zero.
                        If Dv_Loyprg_Head.Count > 0 Then DataStr = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                        If Dv_Loyprg_Dtl.Count > 0 And Not Val(DataStr) = 0 Then DataStr = Val(DataStr) - Val(Dv_Loyprg_Dtl(0)("loyprg_points"))

                        ' Zero point values print as blank cells rather than "0".
                        If Val(DataStr) = 0 Then DataStr = String.Empty
                        P.Color = Color.Gray
                        e.Graphics.DrawRectangle(P, Rect_Dtl_Desc)
                        e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Desc, Align_Format_Center)

                        Rect_Dtl_Rate = New Rectangle(Rect_Dtl_Desc.Left + Rect_Dtl_Desc.Width, Rect_Dtl_Desc.Top, Available_Width * 0.3, Print_Line_Default_Height)
                        DataStr = String.Empty
                        ' Earned shows the points of the first Dv_Loyprg_Dtl row.
                        If Dv_Loyprg_Dtl.Count > 0 Then DataStr = Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                        If Val(DataStr) = 0 Then DataStr = String.Empty
                        P.Color = Color.Gray
                        e.Graphics.DrawRectangle(P, Rect_Dtl_Rate)
                        e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Rate, Align_Format_Center)

                        Rect_Dtl_Qty = New Rectangle(Rect_Dtl_Rate.Left + Rect_Dtl_Rate.Width, Rect_Dtl_Rate.Top, Available_Width * 0.3, Print_Line_Default_Height)

                    Else
                        Rect_Dtl_Qty = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width * 0.4, Print_Line_Default_Height)
                    End If

                    DataStr = String.Empty
                    ' Closing, or Total Points without the opening option, is the head balance
                    ' itself. With the earlier example, 150 shows here beside 130 and 20.
                    If Dv_Loyprg_Head.Count > 0 Then DataStr = Val(Dv_Loyprg_Head(0)("loyprg_points"))

                    If Val(DataStr) = 0 Then DataStr = String.Empty

                    P.Color = Color.Gray
                    e.Graphics.DrawRectangle(P, Rect_Dtl_Qty)
                    e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Qty, Align_Format_Center)

                    F1 = New Font(Dtl_Font_Name, 8, FontStyle.Regular)
                    ' The next section starts below the values row.
                    PrintY_Start = Rect_Dtl_Desc.Top + Rect_Dtl_Desc.Height
                End If

            End If
            ' The salesman section prints only when at least one salesman id was collected.
            If Save_SalesManID <> String.Empty Then
                ' Each list section from here starts 10 pixels below the previous content.
                PrintY_Start = PrintY_Start + 10
                Rect_Inner_Box = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                P.Color = Color.LightGray
                e.Graphics.FillRectangle(P.Brush, Rect_Inner_Box)
                P.Color = Color.Gray
                e.Graphics.DrawRectangle(P, Rect_Inner_Box)
                ' The title is drawn over the shaded band in 10pt bold, and the ids use 8pt
                ' regular.
                Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                F1 = New Font(Dtl_Font_Name, 10, FontStyle.Bold)
                DataStr = "Sales Man Details"
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Desc, Align_Format)

                F1 = New Font(Dtl_Font_Name, 8, FontStyle.Regular)
                Dim CustIDList() As String
                ' Splitting on vbCrLf matches the line breaks inserted while the salesman ids were
                ' gathered. Trim removes spaces but leaves a line's leading comma.
                CustIDList = Split(Save_SalesManID, vbCrLf)
                For inc = 0 To UBound(CustIDList)
                    PrintY_Start = PrintY_Start + Print_Line_Default_Height
                    DataStr = Trim(CustIDList(inc))
                    Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                    e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Desc, Align_Format)
                Next
                ' The outer box runs from the title band's top to the last id line, enclosing the
                ' whole list.
                Rect_Inner_Box = New Rectangle(PrintY_Pos, Rect_Inner_Box.Top, Available_Width, Rect_Dtl_Desc.Top + Rect_Dtl_Desc.Height - Rect_Inner_Box.Top)
                e.Graphics.DrawRectangle(P, Rect_Inner_Box)
                PrintY_Start = Rect_Inner_Box.Top + Rect_Inner_Box.Height
            End If

            ' Customer offers print only when at least one sale row had an offer.
            If customeroffdtl <> String.Empty Then
                PrintY_Start = PrintY_Start + 10
                Rect_Inner_Box = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                P.Color = Color.Gray
                e.Graphics.DrawRectangle(P, Rect_Inner_Box)
                F1 = New Font(Dtl_Font_Name, 10, FontStyle.Bold)
                DataStr = "Customer Offers"
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Inner_Box, Align_Format)

                PrintY_Start = Rect_Inner_Box.Top + Rect_Inner_Box.Height
                Rect_Inner_Box = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                P.Color = Color.LightGray
                e.Graphics.FillRectangle(P.Brush, Rect_Inner_Box)
                P.Color = Color.Gray
                e.Graphics.DrawRectangle(P, Rect_Inner_Box)

                ' The columns are Sno at a fixed 40 pixels, offer text at 70% of the rest, and
                ' BillQty taking the remainder. At width 280 that is 40, 168 and 72.
                Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, 40, Print_Line_Default_Height)
                Rect_Dtl_Rate = New Rectangle(Rect_Dtl_Desc.Left + Rect_Dtl_Desc.Width, Rect_Dtl_Desc.Top, (Available_Width - 40) * 0.7, Print_Line_Default_Height)
                Rect_Dtl_Qty = New Rectangle(Rect_Dtl_Rate.Left + Rect_Dtl_Rate.Width, Rect_Dtl_Rate.Top, Available_Width - Rect_Dtl_Desc.Width - Rect_Dtl_Rate.Width, Print_Line_Default_Height)
                DataStr = "Sno."
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Desc, Align_Format)
                DataStr = "Customer Offer List"
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Rate, Align_Format)
                DataStr = "BillQty"
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Qty, Align_Format)

                F1 = New Font(Dtl_Font_Name, 8, FontStyle.Regular)
                Dim CustIDList() As String
                CustIDList = Split(customeroffdtl, vbCrLf)
                For inc = 0 To UBound(CustIDList)
                    PrintY_Start = PrintY_Start + Print_Line_Default_Height
                    Dim BilItmList As String()
                    ' Fields are read by position: Sno, offer text and quantity.
                    BilItmList = Split(CustIDList(inc), "-+-")
                    Dim item_name As String = Trim(BilItmList(0))
                    Value = Trim(BilItmList(1))
                    DataStr = Trim(BilItmList(2))
                    Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, 40, Print_Line_Default_Height)
                    Rect_Dtl_Rate = New Rectangle(Rect_Dtl_Desc.Left + Rect_Dtl_Desc.Width, Rect_Dtl_Desc.Top, (Available_Width - 40) * 0.7, Print_Line_Default_Height)
                    Rect_Dtl_Qty = New Rectangle(Rect_Dtl_Rate.Left + Rect_Dtl_Rate.Width, Rect_Dtl_Rate.Top, Available_Width - Rect_Dtl_Desc.Width - Rect_Dtl_Rate.Width, Print_Line_Default_Height)
                    e.Graphics.DrawString(item_name, F1, Brushes.Black, Rect_Dtl_Desc, Align_Format)
                    e.Graphics.DrawString(Value, F1, Brushes.Black, Rect_Dtl_Rate, Align_Format)
                    e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Qty, Align_Format)
                Next
                ' The box runs from the shaded column header to the last offer line.
                Rect_Inner_Box = New Rectangle(PrintY_Pos, Rect_Inner_Box.Top, Available_Width, Rect_Dtl_Qty.Top + Rect_Dtl_Qty.Height - Rect_Inner_Box.Top)
                e.Graphics.DrawRectangle(P, Rect_Inner_Box)
                PrintY_Start = Rect_Inner_Box.Top + Rect_Inner_Box.Height
            End If

            ' The delivery block needs a Dv_Deliv row, and only its first row is read.
            If Dv_Deliv.Count > 0 Then
                ' The delivery section prints only when there are crates, a delivered list, a
                ' delivery person or remarks.
                If Dv_Crate.Count > 0 Or Deliv_Bill_Dtl <> String.Empty Or Val(Dv_Deliv(0)("Deliv_By").ToString) > 0 Or Dv_Deliv(0)("deliv_remarks").ToString <> String.Empty Then
                    PrintY_Start = PrintY_Start + 10
                    Rect_Inner_Box = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                    P.Color = Color.Gray
                    e.Graphics.DrawRectangle(P, Rect_Inner_Box)
                    F1 = New Font(Dtl_Font_Name, 10, FontStyle.Bold)
                    DataStr = "Home Delivery Bill"
                    e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Inner_Box, Align_Format)
                    F1 = New Font(Dtl_Font_Name, 8, FontStyle.Regular)
                    PrintY_Start = Rect_Inner_Box.Top + Rect_Inner_Box.Height
                    ' The Delivered Product List appears only for delivered quantities that were
                    ' not shown inline.
                    If Deliv_Bill_Dtl <> String.Empty Then
                        Rect_Inner_Box = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                        P.Color = Color.Gray
                        e.Graphics.DrawRectangle(P, Rect_Inner_Box)
                        F1 = New Font(Dtl_Font_Name, 10, FontStyle.Bold)
                        DataStr = "Delivered Product List"
                        e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Inner_Box, Align_Format)

                        PrintY_Start = Rect_Inner_Box.Top + Rect_Inner_Box.Height
                        Rect_Inner_Box = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                        P.Color = Color.LightGray
                        e.Graphics.FillRectangle(P.Brush, Rect_Inner_Box)
                        P.Color = Color.Gray
                        e.Graphics.DrawRectangle(P, Rect_Inner_Box)
                        ' Product 50%, Rate 17% and Qty 13% is the same split as the return list,
                        ' but without an amount column.
                        Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width * 0.5, Print_Line_Default_Height)
                        Rect_Dtl_Rate = New Rectangle(Rect_Dtl_Desc.Left + Rect_Dtl_Desc.Width, Rect_Dtl_Desc.Top, Available_Width * 0.17, Print_Line_Default_Height)
                        Rect_Dtl_Qty = New Rectangle(Rect_Dtl_Rate.Left + Rect_Dtl_Rate.Width, Rect_Dtl_Rate.Top, Available_Width * 0.13, Print_Line_Default_Height)
                        DataStr = "Product"
                        e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Desc, Align_Format)
                        DataStr = "Rate"
                        e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Rate, Align_Format_Right)
                        DataStr = "Qty"
                        e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Qty, Align_Format_Right)

                        F1 = New Font(Dtl_Font_Name, 8, FontStyle.Regular)
                        Dim CustIDList() As String
                        CustIDList = Split(Deliv_Bill_Dtl, vbCrLf)
                        For inc = 0 To UBound(CustIDList)
                            PrintY_Start = PrintY_Start + Print_Line_Default_Height
                            Dim BilItmList As String()
                            BilItmList = Split(CustIDList(inc), "-+-")
                            Dim item_name As String = Trim(BilItmList(0))
                            ' The rate field is parsed with Val and formatted again as an amount.
                            Dim Item_Rate As String = Trim(BilItmList(1))
                            Value = Trim(BilItmList(2))
                            Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width * 0.5, Print_Line_Default_Height)
                            Rect_Dtl_Rate = New Rectangle(Rect_Dtl_Desc.Left + Rect_Dtl_Desc.Width, Rect_Dtl_Desc.Top, Available_Width * 0.17, Print_Line_Default_Height)
                            Rect_Dtl_Qty = New Rectangle(Rect_Dtl_Rate.Left + Rect_Dtl_Rate.Width, Rect_Dtl_Rate.Top, Available_Width * 0.13, Print_Line_Default_Height)
                            e.Graphics.DrawString(item_name, F1, Brushes.Black, Rect_Dtl_Desc, Align_Format)
                            e.Graphics.DrawString(Format(Val(Item_Rate), Format_AmtWithPaise), F1, Brushes.Black, Rect_Dtl_Rate, Align_Format_Right)
                            e.Graphics.DrawString(Value, F1, Brushes.Black, Rect_Dtl_Qty, Align_Format_Right)
                        Next
                        ' The list box runs from the column header to the last product line.
                        Rect_Inner_Box = New Rectangle(PrintY_Pos, Rect_Inner_Box.Top, Available_Width, Rect_Dtl_Qty.Top + Rect_Dtl_Qty.Height - Rect_Inner_Box.Top)
                        e.Graphics.DrawRectangle(P, Rect_Inner_Box)
                    End If

                    ' A delivery person row needs a Deliv_By value greater than 0.
                    If Val(Dv_Deliv(0)("Deliv_By").ToString) > 0 Then
                        ' Each delivery row sits below Rect_Inner_Box, the last box drawn, whether
                        ' that was the section title or the product list.
                        PrintY_Start = Rect_Inner_Box.Top + Rect_Inner_Box.Height
                        Rect_Inner_Box = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                        P.Color = Color.Gray
                        e.Graphics.DrawRectangle(P, Rect_Inner_Box)
                        ' The label cell is fixed at 78 pixels, and the value takes the rest of
                        ' the width.
                        Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, 78, Print_Line_Default_Height)
                        Rect_Dtl_Rate = New Rectangle(Rect_Dtl_Desc.Left + Rect_Dtl_Desc.Width, Rect_Dtl_Desc.Top, Available_Width - Rect_Dtl_Desc.Width, Print_Line_Default_Height)
                        ' The delivery person is looked up in Dv_DelivBoy by the Deliv_By code.
                        Dim delBoyId As Integer = Dv_DelivBoy.Find(Val(Dv_Deliv(0)("Deliv_By").ToString))
                        DataStr = "Deliv Boy"
                        F1 = New Font(Dtl_Font_Name, 10, FontStyle.Bold)
                        P.Color = Color.Gray
                        e.Graphics.DrawRectangle(P, Rect_Dtl_Desc)
                        e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Desc, Align_Format)
                        ' The name is padded or cut to 20 characters.
                        DataStr = LSet(Dv_DelivBoy(delBoyId)("DelBoy_Name").ToString & "", 20)
                        F1 = New Font(Dtl_Font_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Rate, Align_Format)
                        F1 = New Font(Dtl_Font_Name, 8, FontStyle.Regular)
                    End If
                    ' Remarks print on their own line, cut or padded to 20 characters, in 12pt
                    ' bold.
                    If Dv_Deliv(0)("deliv_remarks").ToString <> String.Empty Then
                        PrintY_Start = Rect_Inner_Box.Top + Rect_Inner_Box.Height
                        Rect_Inner_Box = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                        P.Color = Color.Gray
                        e.Graphics.DrawRectangle(P, Rect_Inner_Box)
                        Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, 78, Print_Line_Default_Height)
                        Rect_Dtl_Rate = New Rectangle(Rect_Dtl_Desc.Left + Rect_Dtl_Desc.Width, Rect_Dtl_Desc.Top, Available_Width - Rect_Dtl_Desc.Width, Print_Line_Default_Height)
                        DataStr = "Deliv Rem"
                        F1 = New Font(Dtl_Font_Name, 10, FontStyle.Bold)
                        P.Color = Color.Gray
                        e.Graphics.DrawRectangle(P, Rect_Dtl_Desc)
                        e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Desc, Align_Format)
                        DataStr = LSet(Dv_Deliv(0)("deliv_remarks").ToString, 20)
                        F1 = New Font(Dtl_Font_Name, 12, FontStyle.Bold)
                        e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Rate, Align_Format)
                        F1 = New Font(Dtl_Font_Name, 8, FontStyle.Regular)
                    End If
                    ' All crates go on one line after a 60-pixel label.
                    If Dv_Crate.Count > 0 Then
                        PrintY_Start = Rect_Inner_Box.Top + Rect_Inner_Box.Height
                        Rect_Inner_Box = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                        P.Color = Color.Gray
                        e.Graphics.DrawRectangle(P, Rect_Inner_Box)
                        Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, 60, Print_Line_Default_Height)
                        Rect_Dtl_Rate = New Rectangle(Rect_Dtl_Desc.Left + Rect_Dtl_Desc.Width, Rect_Dtl_Desc.Top, Available_Width - Rect_Dtl_Desc.Width, Print_Line_Default_Height)
                        DataStr = "Crate"
                        F1 = New Font(Dtl_Font_Name, 10, FontStyle.Bold)
                        P.Color = Color.Gray
                        e.Graphics.DrawRectangle(P, Rect_Dtl_Desc)
                        e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Desc, Align_Format)
                        DataStr = ""
                        For c = 0 To Dv_Crate.Count - 1
                            If DataStr <> "" Then DataStr = DataStr & ","
                            ' Crate ids are joined with commas on one line.
                            DataStr = DataStr & (Dv_Crate(c)("Crate_Id"))
                        Next
                        F1 = New Font(Dtl_Font_Name, 8, FontStyle.Bold)
                        ' The crate ids print in 10pt bold, built from F1's family.
                        e.Graphics.DrawString(DataStr, New Font(F1.Name, 10, FontStyle.Bold), Brushes.Black, Rect_Dtl_Rate, Align_Format)
                        F1 = New Font(Dtl_Font_Name, 8, FontStyle.Regular)
                    End If
                    ' The cursor moves below whichever delivery row printed last.
                    PrintY_Start = Rect_Inner_Box.Top + Rect_Inner_Box.Height
                End If
            End If

            ' The note needs a Dv_Note row with a non-empty Bill_Note.
            If Dv_Note.Count > 0 Then
                If Dv_Note(0)("Bill_Note").ToString <> String.Empty Then
                    PrintY_Start = PrintY_Start + 10
                    ' The note box is two 20-pixel lines high, with a 78-pixel label cell.
                    Rect_Inner_Box = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height * 2)
                    P.Color = Color.Gray
                    e.Graphics.DrawRectangle(P, Rect_Inner_Box)
                    Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, 78, Print_Line_Default_Height * 2)
                    Rect_Dtl_Rate = New Rectangle(Rect_Dtl_Desc.Left + Rect_Dtl_Desc.Width, Rect_Dtl_Desc.Top, Available_Width - Rect_Dtl_Desc.Width, Print_Line_Default_Height * 2)
                    DataStr = "Note"
                    F1 = New Font(Dtl_Font_Name, 10, FontStyle.Bold)
                    P.Color = Color.Gray
                    e.Graphics.DrawRectangle(P, Rect_Dtl_Desc)
                    e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Desc, Align_Format)
                    ' LSet cuts the note to 20 characters, and it prints at 16pt bold in a
                    ' two-line box.
                    DataStr = LSet(Dv_Note(0)("Bill_Note").ToString, 20)
                    F1 = New Font(Dtl_Font_Name, 16, FontStyle.Bold)
                    e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Rate, Align_Format)
                    F1 = New Font(Dtl_Font_Name, 8, FontStyle.Regular)
                    PrintY_Start = Rect_Inner_Box.Top + Rect_Inner_Box.Height
                End If
            End If

            '--pass Item 
            If PendOffdtl <> String.Empty Then
                PrintY_Start = PrintY_Start + 10
                Rect_Inner_Box = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                P.Color = Color.Gray
                e.Graphics.DrawRectangle(P, Rect_Inner_Box)
                F1 = New Font(Dtl_Font_Name, 10, FontStyle.Bold)
                DataStr = "Pass Item List"
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Inner_Box, Align_Format)

                PrintY_Start = Rect_Inner_Box.Top + Rect_Inner_Box.Height
                Rect_Inner_Box = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                P.Color = Color.LightGray
                e.Graphics.FillRectangle(P.Brush, Rect_Inner_Box)
                P.Color = Color.Gray
                e.Graphics.DrawRectangle(P, Rect_Inner_Box)
                ' The columns are Product 50%, Qty 13% and Amt 20%, and the last 17% stays blank.
                Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width * 0.5, Print_Line_Default_Height)
                Rect_Dtl_Qty = New Rectangle(Rect_Dtl_Desc.Left + Rect_Dtl_Desc.Width, Rect_Dtl_Desc.Top, Available_Width * 0.13, Print_Line_Default_Height)
                Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Qty.Left + Rect_Dtl_Qty.Width, Rect_Dtl_Qty.Top, Available_Width * 0.2, Print_Line_Default_Height)

                DataStr = "Product"
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Desc, Align_Format)
                DataStr = "Qty"
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Qty, Align_Format_Right)
                DataStr = "Amt"
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Amt, Align_Format_Right)

                F1 = New Font(Dtl_Font_Name, 8, FontStyle.Regular)
                Dim CustIDList() As String
                CustIDList = Split(PendOffdtl, vbCrLf)
                For inc = 0 To UBound(CustIDList)
                    PrintY_Start = PrintY_Start + Print_Line_Default_Height
                    Dim BilItmList As String()
                    BilItmList = Split(CustIDList(inc), "-+-")
                    Dim item_name As String = Trim(BilItmList(0))
                    ' Fields are the name, quantity and net amount, in the order stored in the
                    ' loop.
                    Value = Trim(BilItmList(1))
                    Dim Item_Rate As String = Trim(BilItmList(2))
                    Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width * 0.5, Print_Line_Default_Height)
                    Rect_Dtl_Qty = New Rectangle(Rect_Dtl_Desc.Left + Rect_Dtl_Desc.Width, Rect_Dtl_Desc.Top, Available_Width * 0.13, Print_Line_Default_Height)
                    Rect_Dtl_Amt = New Rectangle(Rect_Dtl_Qty.Left + Rect_Dtl_Qty.Width, Rect_Dtl_Qty.Top, Available_Width * 0.2, Print_Line_Default_Height)
                    e.Graphics.DrawString(item_name, F1, Brushes.Black, Rect_Dtl_Desc, Align_Format)
                    ' The third pass-item field is the net amount even though it is read into
                    ' Item_Rate, so it prints under "Amt".
                    e.Graphics.DrawString(Format(Val(Item_Rate), Format_AmtWithPaise), F1, Brushes.Black, Rect_Dtl_Amt, Align_Format_Right)
                    e.Graphics.DrawString(Value, F1, Brushes.Black, Rect_Dtl_Qty, Align_Format_Right)
                Next
                ' The list box spans the column header and every pass-item line.
                Rect_Inner_Box = New Rectangle(PrintY_Pos, Rect_Inner_Box.Top, Available_Width, Rect_Dtl_Qty.Top + Rect_Dtl_Qty.Height - Rect_Inner_Box.Top)
                e.Graphics.DrawRectangle(P, Rect_Inner_Box)
                PrintY_Start = Rect_Inner_Box.Top + Rect_Inner_Box.Height

                ' The total row is boxed on its own line under the list.
                Rect_Inner_Box = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                P.Color = Color.Gray
                e.Graphics.DrawRectangle(P, Rect_Inner_Box)
                Rect_Dtl_Desc = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width * 0.5, Print_Line_Default_Height)
                Rect_Dtl_Rate = New Rectangle(Rect_Dtl_Desc.Left + Rect_Dtl_Desc.Width, Rect_Dtl_Desc.Top, Available_Width * 0.33, Print_Line_Default_Height)
                ' The pass-item total is right-aligned in the 33% column after the 50% product
                ' column.
                DataStr = RSet(Format(PendingTotalAmt, Format_AmtWithPaise), 10)
                F1 = New Font(Dtl_Font_Name, 10, FontStyle.Bold)
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect_Dtl_Rate, Align_Format_Right)

                F1 = New Font(Dtl_Font_Name, 8, FontStyle.Regular)
                ' The cursor moves below the total row.
                PrintY_Start = Rect_Inner_Box.Top + Rect_Inner_Box.Height
            End If

            F1 = New Font(Dtl_Font_Name, 8, FontStyle.Bold)
            ' Footer messages return to 15-pixel lines, in 8pt bold and centred.
            Print_Line_Default_Height = 15
            ' Each footer message takes a 15-pixel line only when it is non-empty, so blank
            ' messages leave no gap.
            If Sales_Print_Ini.Message_1 <> "" Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                DataStr = Sales_Print_Ini.Message_1
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format_Center)
            End If
            ' Message_2 to Message_20 follow the same pattern in order, each adding one line only
            ' when set.
            If Sales_Print_Ini.Message_2 <> "" Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                DataStr = Sales_Print_Ini.Message_2
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format_Center)
            End If
            If Sales_Print_Ini.Message_3 <> "" Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                DataStr = Sales_Print_Ini.Message_3
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format_Center)
            End If
            If Sales_Print_Ini.Message_4 <> "" Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                DataStr = Sales_Print_Ini.Message_4
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format_Center)
            End If
            If Sales_Print_Ini.Message_5 <> "" Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                DataStr = Sales_Print_Ini.Message_5
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format_Center)
            End If
            If Sales_Print_Ini.Message_6 <> "" Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                DataStr = Sales_Print_Ini.Message_6
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format_Center)
            End If

            If Sales_Print_Ini.Message_7 <> "" Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                DataStr = Sales_Print_Ini.Message_7
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format_Center)
            End If
            If Sales_Print_Ini.Message_8 <> "" Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                DataStr = Sales_Print_Ini.Message_8
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format_Center)
            End If
            If Sales_Print_Ini.Message_9 <> "" Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                DataStr = Sales_Print_Ini.Message_9
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format_Center)
            End If

            If Sales_Print_Ini.Message_10 <> "" Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                DataStr = Sales_Print_Ini.Message_10
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format_Center)
            End If

            If Sales_Print_Ini.Message_11 <> "" Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                DataStr = Sales_Print_Ini.Message_11
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format_Center)
            End If
            If Sales_Print_Ini.Message_12 <> "" Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                DataStr = Sales_Print_Ini.Message_12
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format_Center)
            End If

            If Sales_Print_Ini.Message_13 <> "" Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                DataStr = Sales_Print_Ini.Message_13
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format_Center)
            End If
            If Sales_Print_Ini.Message_14 <> "" Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                DataStr = Sales_Print_Ini.Message_14
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format_Center)
            End If
            If Sales_Print_Ini.Message_15 <> "" Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                DataStr = Sales_Print_Ini.Message_15
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format_Center)
            End If
            If Sales_Print_Ini.Message_16 <> "" Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                DataStr = Sales_Print_Ini.Message_16
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format_Center)
            End If
            If Sales_Print_Ini.Message_17 <> "" Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                DataStr = Sales_Print_Ini.Message_17
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format_Center)
            End If
            If Sales_Print_Ini.Message_18 <> "" Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                DataStr = Sales_Print_Ini.Message_18
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format_Center)
            End If
            If Sales_Print_Ini.Message_19 <> "" Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                DataStr = Sales_Print_Ini.Message_19
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format_Center)

            End If
            If Sales_Print_Ini.Message_20 <> "" Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
                Rect = New Rectangle(PrintY_Pos, PrintY_Start, Available_Width, Print_Line_Default_Height)
                DataStr = Sales_Print_Ini.Message_20
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format_Center)
            End If
            ' The barcode needs a positive Prop_Print_Barcode_Height and starts two 15-pixel lines
            ' below the last message. Raising a small height writes 10 back into
            ' Prop_Print_Barcode_Height, so the raised value stays after this page.
            If Val(Prop_Print_Barcode_Height) > 0 Then
                PrintY_Start = PrintY_Start + Print_Line_Default_Height * 2
                ' A positive height below 10 is raised to 10. A height of zero or less skips the
                ' barcode.
                If Val(Prop_Print_Barcode_Height) < 10 Then Prop_Print_Barcode_Height = 10
                ' The barcode is centred: it starts at 25% of the width and spans 50%.
                Rect = New Rectangle(PrintY_Pos + Available_Width * 0.25, PrintY_Start, Available_Width * 0.5, Prop_Print_Barcode_Height)
                ' The barcode control is created for this page only and disposed once its image
                ' and text have been used.
                Dim C1barcode As New C1.Win.C1BarCode.C1BarCode()
                C1barcode.CodeType = C1.Win.C1BarCode.CodeTypeEnum.Code128
                ' AutoSize sets the control to its natural size. DrawImage then stretches that
                ' image into Rect.
                C1barcode.SizeMode = PictureBoxSizeMode.AutoSize
                ' The encoded value is the trimmed Bill_No, not the Bill_Ref_No printed in the
                ' header.
                C1barcode.Text = Trim(Dv_Head(0)("Bill_No").ToString)
                If Prop_Print_Barcode_DeliveryBills = True Then
                    ' The "99" prefix is part of the encoded text, so the readable line under the
                    ' barcode shows it too.
                    C1barcode.Text = "99" + C1barcode.Text
                End If
                ' Using disposes the image once it has been stretched into Rect.
                Using Barcode_Image As Image = C1barcode.Image
                    e.Graphics.DrawImage(Barcode_Image, Rect)
                End Using

                ' The readable line sits 5 pixels under the barcode and has the same width.
                Rect = New Rectangle(Rect.Left, Rect.Top + Rect.Height + 5, Rect.Width, Print_Line_Default_Height)
                ' The text is wrapped in asterisks, for example "* 991234 *" for bill 1234 when
                ' the delivery prefix is on.
                DataStr = "* " & C1barcode.Text & " *"
                C1barcode.Dispose()
                F1 = New Font(Dtl_Font_Name, 10, FontStyle.Bold)
                e.Graphics.DrawString(DataStr, F1, Brushes.Black, Rect, Align_Format_Center)
                ' The cursor moves to the bottom of the readable line.
                PrintY_Start = Rect.Top + Rect.Height
            End If
            ' The loop runs Bottom_Skip + 1 times. For example, Bottom_Skip = 2 adds 3 × 15 = 45
            ' pixels of blank space. A negative value adds none.
            For b = 0 To Sales_Print_Ini.Bottom_Skip
                PrintY_Start = PrintY_Start + Print_Line_Default_Height
            Next

            e.Graphics.DrawString("", F1, Brushes.Black, PrintY_Pos, PrintY_Start)
            ' PC_Height records the bottom of the printed content plus one line. It is not updated
            ' if an exception is caught.
            PC_Height = PrintY_Start + Print_Line_Default_Height
        Catch ex As Exception
            ' Any exception stops drawing at that point. The page keeps whatever was already drawn
            ' and the error is shown.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_17", ex, "", MsgBoxStyle.Critical)
        Finally
        End Try
    End Sub

#End Region

End Class
