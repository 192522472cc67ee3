' Draws one page of a sales estimate through the print-page event of a PrintDocument, taking
' header, customer, line and item data from Dv_Head, Dv_Cust, Dv_Dtl and Dv_Item, and layout
' settings from SalesEst_Print_Ini. The method prints the company block, the customer and estimate
' panels, and the column headings, then prints as many detail rows as fit on the page. When a row
' would reach the footer zone, it prints "Continue ...", records the resume row and serial number
' in More_Page_CurRow and More_Page_Sno, sets HasMorePages and returns. The next call resumes from
' those values. Only the call that prints the last row draws the totals, tax, round off, amount in
' words and messages, then resets More_Page_CurRow to 0.
Partial Public Class Cls_Print
    Private Sub Print_PrintPage_Sales_Estimate_WinPrint_Job_06(sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Orientation is read from the sender's default page settings, so the sender must be the
        ' PrintDocument. It later picks the half-width cut-sheet sizing and the landscape column
        ' shares.
        Dim Landscape As Boolean = CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.Landscape
        Dim Temp, Loc_format As String
        Dim loc_X, Loc_Y, loc_X_Pos, loc_Y_Pos, loc_Key_Count, Loc_Err, Increment_Count, CurRow As Integer
        Dim ITCode As String
        Dim Temp_Item_Acc_Code As Integer
        Dim Temp_Price As String = String.Empty
        Dim Temp_Item_Name, Temp_Item_HSN, Temp_IT_UOM As String
        Dim Temp_ItemCode As Long
        Dim Temp_Qty, Temp_Price_Amt, Temp_Basic_Amt, Temp_Net_Amt, Temp_Disc_Perc, Temp_Disc_Amt, Temp_Tax_Perc, Temp_Tax_Amt, Temp_Mrp As Double
        Dim Total_Qty, Total_Basic_Amt, Total_Net_Amt, Total_Disc_Perc, TotaL_Disc_Amt, Total_Tax_Amt, Total_Mrp As Double
        Dim Total_Cash_Item_Dis_Perc, Total_Cash_Item_Dis_Amt, Total_Round_off_Amt As Double
        Dim Temp_RefNo, Temp_Item_Decimal, Temp_DCNo As Integer
        Dim Temp_Regional_Item_Name As String

        '*******  Page Settings 
        Dim Max_Width As Integer = e.MarginBounds.Width
        Dim Begin_X As Integer = 0
        Dim Begin_Y As Integer = 0
        ' CurY is the single row height (15 units) used for every text band. It is also the unit
        ' of the footer layout, which sits at fixed multiples of CurY above Max_Height_Actual.
        Dim CurY As Integer = 15
        ' The three formats differ only in horizontal alignment: left, right or centre. All centre
        ' text vertically within its rectangle.
        Dim stFormat As New StringFormat
        Dim stFormat_Far As New StringFormat
        Dim stFormat_Center As New StringFormat
        Dim Rect_Print As New Rectangle
        ' Pen1 is only ever used for its Brush to fill the black heading bars. It is recoloured to
        ' black before each fill.
        Dim Pen1 As New Pen(Drawing.Color.Gray, 1)
        Dim Rect_Print_Sub, Rect_Print_Sub_Item, Rect_Print_Sub_Alies As New Rectangle 'Sub Printing...
        Dim Rect_Print_Sub_Qty, Rect_Print_Sub_Rate, Rect_Print_Sub_Tax, Rect_Print_Sub_Total, rect_Print_Sub_Mrp, Rect_Print_Sub_Disc_Perc, Rect_Print_Sub_Disc_Amt As New Rectangle 'Sub Printing...
        Dim Rect_Print_Sub1, Rect_Print_Sub_Disc_Amt1 As New Rectangle 'Sub Printing...

        Dim P_FontName As String = "Verdana"
        Dim p_Font_Company, p_Font, P_Font_Temp As Drawing.Font
        ' On a cut sheet the printable area is halved. In portrait the height is halved, so a
        ' 1169-high paper gives Max_Height_Actual 584. In landscape the width is halved.
        Dim ItemWise_Width As Double = 1
        If Prop_Print_A4Cut_Sheet = True Then ItemWise_Width = 0.5
        ' Portrait height comes from the full paper height rather than the margin bounds. Every
        ' footer position is measured upward from this value.
        Dim Max_Height_Actual As Integer = CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * ItemWise_Width
        ' In landscape the width is scaled by ItemWise_Width and the height switches to the margin
        ' height. So landscape cut sheets split the page side by side instead of top and bottom.
        If Landscape = True Then
            Max_Width = e.MarginBounds.Width * ItemWise_Width
            Max_Height_Actual = e.MarginBounds.Height
        End If
        ' These hold the font for the estimate number. They start as 8-point regular Verdana and
        ' are replaced only when the BillNo or CtrBillNo settings ask for it.
        Dim Print_Head_BillNo_FontName As String = P_FontName
        Dim Print_Head_BillNo_FontSize As Integer = 8
        Dim Print_Head_BillNo_FontBold As Boolean = False
        stFormat.Alignment = StringAlignment.Near
        stFormat.LineAlignment = StringAlignment.Center
        stFormat_Far.Alignment = StringAlignment.Far
        stFormat_Far.LineAlignment = StringAlignment.Center
        stFormat_Center.Alignment = StringAlignment.Center
        stFormat_Center.LineAlignment = StringAlignment.Center
        Try
            ' An optional logo is drawn only when an image path is configured. The Using block
            ' disposes the loaded image once it has been drawn on this page.
            If SalesEst_Print_Ini.Image <> String.Empty Then
                Using imageObj As Image = Image.FromFile(SalesEst_Print_Ini.Image)
                '**** Rectangele top, left, width and height
                Rect_Print = New Rectangle(SalesEst_Print_Ini.Image_Left, SalesEst_Print_Ini.Image_Top, _
                                           IIf(SalesEst_Print_Ini.Image_Width <> 0, SalesEst_Print_Ini.Image_Width, _
                                               Max_Width - SalesEst_Print_Ini.Image_Left), _
                                           IIf(SalesEst_Print_Ini.Image_Height <> 0, SalesEst_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(imageObj, Rect_Print)
                End Using
            End If
            '*********** Company Name
            Temp = ""
            Temp = Prop_CompName
            ' A top position of -999 suppresses the company name. The rectangle is still built and
            ' an empty string is drawn.
            If SalesEst_Print_Ini.CompName_Top = -999 Then Temp = ""
            ' The bold font is built first and then replaced by a regular one when the Bold
            ' setting is 0. Any non-zero value keeps bold.
            p_Font_Company = New Drawing.Font(SalesEst_Print_Ini.CompName_Font_Name, SalesEst_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If SalesEst_Print_Ini.CompName_Font_Bold = 0 Then p_Font_Company = New Drawing.Font(SalesEst_Print_Ini.CompName_Font_Name, SalesEst_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' A zero width is replaced by the space left to Max_Width, and the result is written
            ' back into SalesEst_Print_Ini. Later pages of the same job therefore see a non-zero
            ' width and keep it.
            If SalesEst_Print_Ini.CompName_Width = 0 Then SalesEst_Print_Ini.CompName_Width = Max_Width - SalesEst_Print_Ini.CompName_Left
            Rect_Print = New Rectangle(SalesEst_Print_Ini.CompName_Left, SalesEst_Print_Ini.CompName_Top, SalesEst_Print_Ini.CompName_Width, SalesEst_Print_Ini.CompName_Height)
            ' Only the first letter of the Align setting matters, compared case-insensitively.
            ' "L..." aligns left, "R..." aligns right, and anything else, including an empty
            ' setting, centres the text.
            If Mid(SalesEst_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Temp, p_Font_Company, Brushes.Black, Rect_Print, stFormat)
            ElseIf Mid(SalesEst_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Temp, p_Font_Company, Brushes.Black, Rect_Print, stFormat_Far)
            Else
                e.Graphics.DrawString(Temp, p_Font_Company, Brushes.Black, Rect_Print, stFormat_Center)
            End If

            '************* Address 1 print 
            p_Font_Company = New Drawing.Font(SalesEst_Print_Ini.CompAddr1_Font_Name, SalesEst_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If SalesEst_Print_Ini.CompAddr1_Font_Bold = 0 Then p_Font_Company = New Drawing.Font(SalesEst_Print_Ini.CompAddr1_Font_Name, SalesEst_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            Temp = Prop_CompAddr
            If SalesEst_Print_Ini.CompAddr1_Width = 0 Then SalesEst_Print_Ini.CompAddr1_Width = Max_Width - SalesEst_Print_Ini.CompAddr1_Left
            Rect_Print = New Rectangle(SalesEst_Print_Ini.CompAddr1_Left, SalesEst_Print_Ini.CompAddr1_Top, SalesEst_Print_Ini.CompAddr1_Width, SalesEst_Print_Ini.CompAddr1_Height)
            If Mid(SalesEst_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Temp, p_Font_Company, Brushes.Black, Rect_Print, stFormat)
            ElseIf Mid(SalesEst_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Temp, p_Font_Company, Brushes.Black, Rect_Print, stFormat_Far)
            Else
                e.Graphics.DrawString(Temp, p_Font_Company, Brushes.Black, Rect_Print, stFormat_Center)
            End If

            '*************** Address 2 Print
            p_Font_Company = New Drawing.Font(SalesEst_Print_Ini.CompAddr2_Font_Name, SalesEst_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If SalesEst_Print_Ini.CompAddr2_Font_Bold = 0 Then p_Font_Company = New Drawing.Font(SalesEst_Print_Ini.CompAddr2_Font_Name, SalesEst_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            ' The second address line joins place, city and pin code with single spaces after
            ' trimming each. Empty parts leave extra spaces in the string.
            Temp = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            If SalesEst_Print_Ini.CompAddr2_Width = 0 Then SalesEst_Print_Ini.CompAddr2_Width = Max_Width - SalesEst_Print_Ini.CompAddr2_Left
            Rect_Print = New Rectangle(SalesEst_Print_Ini.CompAddr2_Left, SalesEst_Print_Ini.CompAddr2_Top, SalesEst_Print_Ini.CompAddr2_Width, SalesEst_Print_Ini.CompAddr2_Height)
            If Mid(SalesEst_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Temp, p_Font_Company, Brushes.Black, Rect_Print, stFormat)
            ElseIf Mid(SalesEst_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Temp, p_Font_Company, Brushes.Black, Rect_Print, stFormat_Far)
            Else
                e.Graphics.DrawString(Temp, p_Font_Company, Brushes.Black, Rect_Print, stFormat_Center)
            End If


            Begin_X = 0
            ' The rest of the header flows downward from the top of the address-2 rectangle. So
            ' moving address 2 in the settings moves the GST, phone and title rows with it.
            Begin_Y = Rect_Print.Y
            p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Regular)


            '*** Tin No 
            Temp = "GSTin : " & Prop_CompTin.Trim
            ' The GST number line is blank when the company has no number or when VAT details are
            ' switched off. The row height is still consumed either way.
            If Prop_CompTin.Trim = "" Then Temp = ""
            If Prop_Print_Vat_Details = False Then Temp = ""
            Begin_Y = Begin_Y + CurY
            Rect_Print = New Rectangle(Begin_X, Begin_Y, Max_Width, CurY)
            e.Graphics.DrawString(Temp, p_Font, Brushes.Black, Rect_Print, stFormat)

            '*** Phone Print
            Temp = "Ph " & Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then Temp = ""
            ' The phone number is drawn right-aligned into the same rectangle as the GST line, so
            ' both share one row.
            e.Graphics.DrawString(Temp, p_Font, Brushes.Black, Rect_Print, stFormat_Far)
            Begin_Y = Begin_Y + CurY
            Temp = Prop_Print_Head_Title
            ' An empty title falls back to "ESTIMATE". The "(Duplicate)" suffix is added only when
            ' this is a duplicate print and the A4 duplicate setting evaluates to 1.
            If Prop_Print_Head_Title = "" Then Temp = "ESTIMATE"
            If Prop_Duplicate = True And Val(Prop_Print_A4_Duplicate) = 1 Then
                Temp = Temp & " (Duplicate)"
            End If
            Rect_Print = New Rectangle(Begin_X, Begin_Y, Max_Width, CurY)
            e.Graphics.DrawString(Temp, New Drawing.Font("Verdana", 10, FontStyle.Bold), Brushes.Black, Rect_Print, stFormat_Center)
            '*** Line 
            Begin_Y = Begin_Y + CurY
            ' Two row steps leave one blank band between the title and the separator line.
            Begin_Y = Begin_Y + CurY
            e.Graphics.DrawLine(Pens.Gray, Begin_X, Begin_Y, Max_Width, Begin_Y)
            '******* Customer.. Bill To 
            Rect_Print = New Rectangle(Begin_X, Begin_Y, CType(Max_Width * 0.6, Integer), CurY)
            Pen1.DashStyle = Drawing2D.DashStyle.Solid
            Pen1.Color = Color.Black
            e.Graphics.FillRectangle(Pen1.Brush, Rect_Print)
            Temp = "Customer Details"
            e.Graphics.DrawString(Temp, p_Font, Brushes.White, Rect_Print, stFormat) '****  ading
            '*** Name , Place 
            Begin_Y = Begin_Y + (CurY + 3)
            Rect_Print_Sub = New Rectangle(Begin_X, Begin_Y, CType(Max_Width * 0.6, Integer), CurY)
            ' Each customer row splits the 60% panel into a 20% label cell and an 80% value cell.
            ' For example, Max_Width 780 gives a 468 panel, a 93-wide label cell and a 374-wide
            ' value cell.
            Rect_Print_Sub_Disc_Amt = New Rectangle(Rect_Print_Sub.Left, Rect_Print_Sub.Top, CType(Rect_Print_Sub.Width * 0.2, Integer), Rect_Print_Sub.Height)
            Temp = "Name"
            p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Temp, p_Font, Brushes.Black, Rect_Print_Sub_Disc_Amt, stFormat)
            '*** Name Value
            If Dv_Cust.Count > 0 Then
                Rect_Print_Sub1 = New Rectangle(Rect_Print_Sub_Disc_Amt.Left + Rect_Print_Sub_Disc_Amt.Width, Rect_Print_Sub_Disc_Amt.Top, CType(Rect_Print_Sub.Width * 0.8, Integer), Rect_Print_Sub_Disc_Amt.Height)
                Temp = Dv_Cust(0)!Cust_Name.ToString
                p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Bold)
                e.Graphics.DrawString(Temp, p_Font, Brushes.Black, Rect_Print_Sub1, stFormat)
            End If
            '*** Name , Place 
            Rect_Print_Sub_Disc_Amt = New Rectangle(Rect_Print_Sub_Disc_Amt.Left, Rect_Print_Sub_Disc_Amt.Top + Rect_Print_Sub_Disc_Amt.Height, Rect_Print_Sub_Disc_Amt.Width, Rect_Print_Sub_Disc_Amt.Height)
            Temp = "Address"
            p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Temp, p_Font, Brushes.Black, Rect_Print_Sub_Disc_Amt, stFormat)
            '*** Place Value
            If Dv_Cust.Count > 0 Then
                Rect_Print_Sub1 = New Rectangle(Rect_Print_Sub1.Left, Rect_Print_Sub1.Top + Rect_Print_Sub1.Height, Rect_Print_Sub1.Width, Rect_Print_Sub1.Height)
                Temp = Dv_Cust(0)!Cust_Address_1.ToString
                p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Bold)
                e.Graphics.DrawString(Temp, p_Font, Brushes.Black, Rect_Print_Sub1, stFormat)
            End If
            ' The address 2 and address 3 rows appear only when non-empty. They take a blank
            ' label, so an empty address line adds no gap to the block.
            If Dv_Cust.Count > 0 Then
                If Dv_Cust(0)!Cust_Address_2.ToString <> String.Empty Then
                    '*** Address 2 
                    Rect_Print_Sub_Disc_Amt = New Rectangle(Rect_Print_Sub_Disc_Amt.Left, Rect_Print_Sub_Disc_Amt.Top + Rect_Print_Sub_Disc_Amt.Height, Rect_Print_Sub_Disc_Amt.Width, Rect_Print_Sub_Disc_Amt.Height)
                    Temp = ""
                    p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Temp, p_Font, Brushes.Black, Rect_Print_Sub_Disc_Amt, stFormat)
                    '*** Place Value
                    Rect_Print_Sub1 = New Rectangle(Rect_Print_Sub1.Left, Rect_Print_Sub1.Top + Rect_Print_Sub1.Height, Rect_Print_Sub1.Width, Rect_Print_Sub1.Height)
                    Temp = Dv_Cust(0)!Cust_Address_2.ToString
                    p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Temp, p_Font, Brushes.Black, Rect_Print_Sub1, stFormat)
                End If
                If Dv_Cust(0)!Cust_Address_3.ToString <> String.Empty Then
                    '*** Address 3 
                    Rect_Print_Sub_Disc_Amt = New Rectangle(Rect_Print_Sub_Disc_Amt.Left, Rect_Print_Sub_Disc_Amt.Top + Rect_Print_Sub_Disc_Amt.Height, Rect_Print_Sub_Disc_Amt.Width, Rect_Print_Sub_Disc_Amt.Height)
                    Temp = ""
                    p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Temp, p_Font, Brushes.Black, Rect_Print_Sub_Disc_Amt, stFormat)
                    '*** Place Value
                    Rect_Print_Sub1 = New Rectangle(Rect_Print_Sub1.Left, Rect_Print_Sub1.Top + Rect_Print_Sub1.Height, Rect_Print_Sub1.Width, Rect_Print_Sub1.Height)
                    Temp = Dv_Cust(0)!Cust_Address_3.ToString
                    p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Temp, p_Font, Brushes.Black, Rect_Print_Sub1, stFormat)
                End If
            End If
            '*** Place 
            Rect_Print_Sub_Disc_Amt = New Rectangle(Rect_Print_Sub_Disc_Amt.Left, Rect_Print_Sub_Disc_Amt.Top + Rect_Print_Sub_Disc_Amt.Height, Rect_Print_Sub_Disc_Amt.Width, Rect_Print_Sub_Disc_Amt.Height)
            Temp = "Place"
            p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Temp, p_Font, Brushes.Black, Rect_Print_Sub_Disc_Amt, stFormat)
            '*** Place Value
            If Dv_Cust.Count > 0 Then
                Rect_Print_Sub1 = New Rectangle(Rect_Print_Sub1.Left, Rect_Print_Sub1.Top + Rect_Print_Sub1.Height, Rect_Print_Sub1.Width, Rect_Print_Sub1.Height)
                Temp = Dv_Cust(0)!Cust_Place.ToString
                p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Bold)
                e.Graphics.DrawString(Temp, p_Font, Brushes.Black, Rect_Print_Sub1, stFormat)
            End If
            Rect_Print_Sub_Disc_Amt = New Rectangle(Rect_Print_Sub_Disc_Amt.Left, Rect_Print_Sub_Disc_Amt.Top + Rect_Print_Sub_Disc_Amt.Height, Rect_Print_Sub_Disc_Amt.Width, Rect_Print_Sub_Disc_Amt.Height)
            Temp = "City"
            p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Temp, p_Font, Brushes.Black, Rect_Print_Sub_Disc_Amt, stFormat)
            '*** City Name Value
            If Dv_Cust.Count > 0 Then
                Rect_Print_Sub1 = New Rectangle(Rect_Print_Sub1.Left, Rect_Print_Sub1.Top + Rect_Print_Sub1.Height, Rect_Print_Sub1.Width, Rect_Print_Sub1.Height)
                Temp = Dv_Cust(0)!Cust_City.ToString
                ' The pin code is appended after a comma only when present. For example, "Salem"
                ' and "636001" print as "Salem, 636001".
                If Dv_Cust(0)!Cust_PinCode.ToString <> String.Empty Then Temp = Temp & ", " & Dv_Cust(0)!Cust_PinCode.ToString
                p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Bold)
                e.Graphics.DrawString(Temp, p_Font, Brushes.Black, Rect_Print_Sub1, stFormat)
            End If
            '*** Phone 
            Rect_Print_Sub_Disc_Amt = New Rectangle(Rect_Print_Sub_Disc_Amt.Left, Rect_Print_Sub_Disc_Amt.Top + Rect_Print_Sub_Disc_Amt.Height, Rect_Print_Sub_Disc_Amt.Width, Rect_Print_Sub_Disc_Amt.Height)
            Temp = "Phone"
            p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Temp, p_Font, Brushes.Black, Rect_Print_Sub_Disc_Amt, stFormat)
            '*** Place Value
            If Dv_Cust.Count > 0 Then
                Rect_Print_Sub1 = New Rectangle(Rect_Print_Sub1.Left, Rect_Print_Sub1.Top + Rect_Print_Sub1.Height, Rect_Print_Sub1.Width, Rect_Print_Sub1.Height)
                Temp = Dv_Cust(0)!Cust_Mobile.ToString
                p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Bold)
                e.Graphics.DrawString(Temp, p_Font, Brushes.Black, Rect_Print_Sub1, stFormat)
            End If

            '******* GST .. Cst No 
            If Dv_Cust.Count > 0 Then
                If Dv_Cust(0)!Cust_Gst_Number.ToString <> String.Empty Then
                    Rect_Print_Sub_Disc_Amt = New Rectangle(Rect_Print_Sub_Disc_Amt.Left, Rect_Print_Sub_Disc_Amt.Top + Rect_Print_Sub_Disc_Amt.Height, Rect_Print_Sub_Disc_Amt.Width, Rect_Print_Sub_Disc_Amt.Height)
                    Temp = "Gst"
                    p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Temp, p_Font, Brushes.Black, Rect_Print_Sub_Disc_Amt, stFormat)
                    '*** Place Value
                    Rect_Print_Sub1 = New Rectangle(Rect_Print_Sub1.Left, Rect_Print_Sub1.Top + Rect_Print_Sub1.Height, Rect_Print_Sub1.Width, Rect_Print_Sub1.Height)
                    Temp = Dv_Cust(0)!Cust_Gst_Number.ToString
                    p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Temp, p_Font, Brushes.Black, Rect_Print_Sub1, stFormat)
                End If
            End If
            ' The item table starts 3 units below the last label row drawn. Its position therefore
            ' depends on how many optional customer rows printed.
            Begin_Y = Rect_Print_Sub_Disc_Amt.Top + Rect_Print_Sub_Disc_Amt.Height + 3
            '******* Estimate Details
            Rect_Print = New Rectangle(Rect_Print.Left + Rect_Print.Width, Rect_Print.Top, Max_Width - Rect_Print.Width, Rect_Print.Height)
            Pen1.DashStyle = Drawing2D.DashStyle.Solid
            Pen1.Color = Color.Black
            e.Graphics.FillRectangle(Pen1.Brush, Rect_Print)
            Temp = "Estimate Details"
            p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Temp, p_Font, Brushes.White, Rect_Print, stFormat_Far)
            Rect_Print_Sub = New Rectangle(Rect_Print_Sub.Left + Rect_Print_Sub.Width, Rect_Print_Sub.Top, Max_Width - Rect_Print_Sub.Width, Rect_Print_Sub.Height)
            ' The estimate panel's label cell takes 55% of the panel and the value cell 45%.
            ' Landscape cut sheets swap this to 45% and 55%. Both cells are right-aligned, so
            ' values line up at the right edge.
            Rect_Print_Sub_Disc_Amt = New Rectangle(Rect_Print_Sub.Left, Rect_Print_Sub.Top, CType(Rect_Print_Sub.Width * 0.55, Integer), Rect_Print_Sub.Height)
            If Landscape = True And Prop_Print_A4Cut_Sheet = True Then Rect_Print_Sub_Disc_Amt = New Rectangle(Rect_Print_Sub.Left, Rect_Print_Sub.Top, CType(Rect_Print_Sub.Width * 0.45, Integer), Rect_Print_Sub.Height)
            '*** Invoice Date
            Temp = "Date"
            p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Temp, p_Font, Brushes.Black, Rect_Print_Sub_Disc_Amt, stFormat_Far)
            '*** Date Value 
            Rect_Print_Sub1 = New Rectangle(Rect_Print_Sub_Disc_Amt.Left + Rect_Print_Sub_Disc_Amt.Width, Rect_Print_Sub_Disc_Amt.Top, CType(Rect_Print_Sub.Width * 0.45, Integer), Rect_Print_Sub_Disc_Amt.Height)
            If Landscape = True And Prop_Print_A4Cut_Sheet = True Then Rect_Print_Sub1 = New Rectangle(Rect_Print_Sub_Disc_Amt.Left + Rect_Print_Sub_Disc_Amt.Width, Rect_Print_Sub_Disc_Amt.Top, CType(Rect_Print_Sub.Width * 0.55, Integer), Rect_Print_Sub_Disc_Amt.Height)
            ' Dv_Head(0) is read without a count check, so a header row must exist before this
            ' page is printed. Any failure here ends in the Catch block.
            Temp = Format(Dv_Head(0)!SalEst_Date, "dd/MM/yyyy")
            p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Bold)
            e.Graphics.DrawString(Temp, p_Font, Brushes.Black, Rect_Print_Sub1, stFormat_Far)
            '*** Bill No
            Rect_Print_Sub_Disc_Amt = New Rectangle(Rect_Print_Sub_Disc_Amt.Left, Rect_Print_Sub_Disc_Amt.Top + Rect_Print_Sub_Disc_Amt.Height, Rect_Print_Sub_Disc_Amt.Width, Rect_Print_Sub_Disc_Amt.Height)
            Temp = "Number"
            p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Temp, p_Font, Brushes.Black, Rect_Print_Sub_Disc_Amt, stFormat_Far)
            '*** Place Value
            Rect_Print_Sub1 = New Rectangle(Rect_Print_Sub1.Left, Rect_Print_Sub1.Top + Rect_Print_Sub1.Height, Rect_Print_Sub1.Width, Rect_Print_Sub1.Height)
            Temp = Dv_Head(0)!SalEst_Ref_No.ToString
            p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Bold)
            With SalesEst_Print_Ini
                P_Font_Temp = p_Font
                ' When the BillNo print flag is 1, the number's font comes from its own settings.
                ' An empty font name falls back to Verdana, and a size of 0 or less falls back to
                ' 8.
                If Val(.Print_Head_BillNo(.Print)) = 1 Then
                    Print_Head_BillNo_FontName = .Print_Head_BillNo(.FontName)
                    If Print_Head_BillNo_FontName = String.Empty Then Print_Head_BillNo_FontName = P_FontName
                    Print_Head_BillNo_FontSize = Val(.Print_Head_BillNo(.FontSize))
                    If Print_Head_BillNo_FontSize <= 0 Then Print_Head_BillNo_FontSize = 8
                    Print_Head_BillNo_FontBold = IIf(Val(.Print_Head_BillNo(.FontBold)) = 0, False, True)
                    Dim FontStyle_Print_Head_BillNo = FontStyle.Regular
                    If Print_Head_BillNo_FontBold = True Then FontStyle_Print_Head_BillNo = FontStyle.Bold
                    P_Font_Temp = New Drawing.Font(Print_Head_BillNo_FontName, Print_Head_BillNo_FontSize, FontStyle_Print_Head_BillNo)
                End If
                ' When the counter-bill flag is 1, the text becomes counter code and reference
                ' number joined by "/". Its font settings are applied after the BillNo ones, so
                ' they win when both flags are set.
                If Val(.Print_Head_CtrBillNo(.Print)) = 1 Then
                    Temp = Trim(Dv_Head(0)!Ctr_Code.ToString) & "/" & Trim(Dv_Head(0)!SalEst_Ref_No.ToString)
                    Print_Head_BillNo_FontName = .Print_Head_CtrBillNo(.FontName)
                    If Print_Head_BillNo_FontName = String.Empty Then Print_Head_BillNo_FontName = P_FontName
                    Print_Head_BillNo_FontSize = Val(.Print_Head_CtrBillNo(.FontSize))
                    If Print_Head_BillNo_FontSize <= 0 Then Print_Head_BillNo_FontSize = 8
                    Print_Head_BillNo_FontBold = IIf(Val(.Print_Head_CtrBillNo(.FontBold)) = 0, False, True)
                    Dim FontStyle_Print_Head_BillNo = FontStyle.Regular
                    If Print_Head_BillNo_FontBold = True Then FontStyle_Print_Head_BillNo = FontStyle.Bold
                    P_Font_Temp = New Drawing.Font(Print_Head_BillNo_FontName, Print_Head_BillNo_FontSize, FontStyle_Print_Head_BillNo)
                End If
            End With
            p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Regular)
            ' The number is drawn with P_Font_Temp, which is the bold 8-point font unless one of
            ' the two flags above replaced it. The p_Font reset just before this call does not
            ' affect this draw.
            e.Graphics.DrawString(Temp, P_Font_Temp, Brushes.Black, Rect_Print_Sub1, stFormat_Far)
            '*** Amount
            Rect_Print_Sub_Disc_Amt = New Rectangle(Rect_Print_Sub_Disc_Amt.Left, Rect_Print_Sub_Disc_Amt.Top + Rect_Print_Sub_Disc_Amt.Height, Rect_Print_Sub_Disc_Amt.Width, Rect_Print_Sub_Disc_Amt.Height)
            Temp = "Amount"
            p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Temp, p_Font, Brushes.Black, Rect_Print_Sub_Disc_Amt, stFormat_Far)
            '*** Place Value
            Rect_Print_Sub1 = New Rectangle(Rect_Print_Sub1.Left, Rect_Print_Sub1.Top + Rect_Print_Sub1.Height, Rect_Print_Sub1.Width, Rect_Print_Sub1.Height)
            ' The amount shown in the estimate panel is the header's net amount, formatted with
            ' Format_AmtWithPaise.
            Temp = Format(Val(Dv_Head(0)!SalEst_Net_Amt.ToString), Format_AmtWithPaise)
            p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Bold)
            e.Graphics.DrawString(Temp, p_Font, Brushes.Black, Rect_Print_Sub1, stFormat_Far)
            Dim Total_Column_Width_Qty, Total_Column_Width_Rate, Total_Column_Width_Disc_Qty, Total_Column_Width_Disc_Amt, Total_Column_Width_Tax, Total_Column_Width_Total As Double
            Total_Column_Width_Qty = 0
            Total_Column_Width_Rate = 0
            Total_Column_Width_Disc_Qty = 0
            Total_Column_Width_Disc_Amt = 0
            Total_Column_Width_Tax = 0
            Total_Column_Width_Total = 0

            ' These are column shares of Max_Width. Qty is the description share, Disc_Amt is the
            ' Rate column, Rate is the MRP column, Disc_Qty is used for both Dis% and DisAmt, and
            ' Total is Amount. With Sno 0.05, HSN 0.1 and Qty 0.08 fixed, the portrait shares add
            ' up to 1.00.
            Total_Column_Width_Qty = 0.25
            Total_Column_Width_Rate = 0.08
            Total_Column_Width_Disc_Qty = 0.08
            Total_Column_Width_Disc_Amt = 0.08
            Total_Column_Width_Tax = 0.08
            Total_Column_Width_Total = 0.12
            ' The landscape cut-sheet shares also total 1.00. These are Sno .05, HSN .1,
            ' description .17, Qty .08, Rate .1, MRP .1, the two discount columns .09 each, Tax
            ' .08 (unchanged) and Amount .14.
            If Landscape = True And Prop_Print_A4Cut_Sheet = True Then
                Total_Column_Width_Qty = 0.17
                Total_Column_Width_Rate = 0.1
                Total_Column_Width_Disc_Qty = 0.09
                Total_Column_Width_Disc_Amt = 0.1
                Total_Column_Width_Total = 0.14
            End If

            ' Without an item discount, both discount columns collapse to zero width and their two
            ' shares go to the description. In portrait that is 0.25 + 2 × 0.08 = 0.41.
            If Val(Dv_Head(0)!SalEst_Item_Disc_Amt.ToString & "") = 0 Then
                Total_Column_Width_Qty = Total_Column_Width_Qty + Total_Column_Width_Disc_Qty
                Total_Column_Width_Qty = Total_Column_Width_Qty + Total_Column_Width_Disc_Qty
                Total_Column_Width_Disc_Qty = 0
            End If
            ' When MRP printing is off, the MRP column's share moves to the description and the
            ' MRP column becomes zero-width.
            If Val(Config_Var_Print_MRP_Bill_Value) = 0 Then
                Total_Column_Width_Qty = Total_Column_Width_Qty + Total_Column_Width_Rate
                Total_Column_Width_Rate = 0
            End If
            ' When VAT details are off, the GST% column's share moves to the description. The
            ' Amount column then shows net rather than basic amounts.
            If SalesEst_Print_Ini.Print_Vat_Details = False Then
                Total_Column_Width_Qty = Total_Column_Width_Qty + Total_Column_Width_Tax
                Total_Column_Width_Tax = 0
            End If
            '*** Line
            e.Graphics.DrawLine(Pens.Gray, Begin_X, Begin_Y, Max_Width, Begin_Y)
            '*** Sno 
            Rect_Print_Sub_Item = New Rectangle(Begin_X, Begin_Y + 2, CType(Max_Width * 0.05, Integer), CurY)
            '*** Hsn Code
            Rect_Print_Sub_Alies = New Rectangle(Rect_Print_Sub_Item.Left + Rect_Print_Sub_Item.Width, Rect_Print_Sub_Item.Top, CType(Max_Width * 0.1, Integer), CurY)
            '*** Description 
            Rect_Print_Sub_Disc_Amt = New Rectangle(Rect_Print_Sub_Alies.Left + Rect_Print_Sub_Alies.Width, Rect_Print_Sub_Alies.Top, CType(Max_Width * Total_Column_Width_Qty, Integer), CurY)
            '*** Qty
            Rect_Print_Sub_Qty = New Rectangle(Rect_Print_Sub_Disc_Amt.Left + Rect_Print_Sub_Disc_Amt.Width, Rect_Print_Sub_Disc_Amt.Top, CType(Max_Width * 0.08, Integer), CurY)
            '*** Rate
            Rect_Print_Sub_Rate = New Rectangle(Rect_Print_Sub_Qty.Left + Rect_Print_Sub_Qty.Width, Rect_Print_Sub_Qty.Top, CType(Max_Width * Total_Column_Width_Disc_Amt, Integer), CurY)
            '**** MRP
            rect_Print_Sub_Mrp = New Rectangle(Rect_Print_Sub_Rate.Left + Rect_Print_Sub_Rate.Width, Rect_Print_Sub_Rate.Top, CType(Max_Width * Total_Column_Width_Rate, Integer), CurY)
            '*** Disc % 
            Rect_Print_Sub_Disc_Perc = New Rectangle(rect_Print_Sub_Mrp.Left + rect_Print_Sub_Mrp.Width, rect_Print_Sub_Mrp.Top, CType(Max_Width * Total_Column_Width_Disc_Qty, Integer), CurY)
            '*** Disc amt
            Rect_Print_Sub_Disc_Amt1 = New Rectangle(Rect_Print_Sub_Disc_Perc.Left + Rect_Print_Sub_Disc_Perc.Width, Rect_Print_Sub_Disc_Perc.Top, CType(Max_Width * Total_Column_Width_Disc_Qty, Integer), CurY)
            '*** Tax
            Rect_Print_Sub_Tax = New Rectangle(Rect_Print_Sub_Disc_Amt1.Left + Rect_Print_Sub_Disc_Amt1.Width, Rect_Print_Sub_Disc_Amt1.Top, CType(Max_Width * Total_Column_Width_Tax, Integer), CurY)
            '**** Total
            Rect_Print_Sub_Total = New Rectangle(Rect_Print_Sub_Tax.Left + Rect_Print_Sub_Tax.Width, Rect_Print_Sub_Tax.Top, CType(Max_Width * Total_Column_Width_Total, Integer), CurY)

            ' The headings for MRP, discount and GST% print only under the same conditions that
            ' gave their columns a non-zero width.
            p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Bold)
            e.Graphics.DrawString("Sno", p_Font, Brushes.Black, Rect_Print_Sub_Item, stFormat)
            e.Graphics.DrawString("Hsn Code", p_Font, Brushes.Black, Rect_Print_Sub_Alies, stFormat)
            e.Graphics.DrawString("Description", p_Font, Brushes.Black, Rect_Print_Sub_Disc_Amt, stFormat)
            e.Graphics.DrawString("Qty", p_Font, Brushes.Black, Rect_Print_Sub_Qty, stFormat_Far)
            e.Graphics.DrawString("Rate", p_Font, Brushes.Black, Rect_Print_Sub_Rate, stFormat_Far)
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                e.Graphics.DrawString("MRP", p_Font, Brushes.Black, rect_Print_Sub_Mrp, stFormat_Far)
            End If
            If Val(Dv_Head(0)!SalEst_Item_Disc_Amt.ToString & "") <> 0 Then
                e.Graphics.DrawString("Dis%", p_Font, Brushes.Black, Rect_Print_Sub_Disc_Perc, stFormat_Far)
                e.Graphics.DrawString("DisAmt", p_Font, Brushes.Black, Rect_Print_Sub_Disc_Amt1, stFormat_Far)
            End If
            If SalesEst_Print_Ini.Print_Vat_Details = True Then
                e.Graphics.DrawString("Gst%", p_Font, Brushes.Black, Rect_Print_Sub_Tax, stFormat_Far)
            End If
            e.Graphics.DrawString("Amount", p_Font, Brushes.Black, Rect_Print_Sub_Total, stFormat_Far)
            ' Begin_Y moves below the heading row, and a line is ruled under the headings. Detail
            ' rows are then placed from the description rectangle, not from Begin_Y.
            Begin_Y = Begin_Y + (CurY + 2)
            e.Graphics.DrawLine(Pens.Gray, Begin_X, Begin_Y, Max_Width, Begin_Y)
            ' Serial numbers continue from More_Page_Sno, so page 2 keeps counting where page 1
            ' stopped.
            Increment_Count = More_Page_Sno
            ' Totals come from the header row, not from summing details, so they are the whole
            ' estimate's totals on every page. Total_Cash_Item_Dis_Perc holds the header's item
            ' discount amount, and Total_Cash_Item_Dis_Amt holds its cash discount amount.
            Total_Basic_Amt = Val(Dv_Head(0)!SalEst_Basic_Amt.ToString & "") : Total_Net_Amt = Val(Dv_Head(0)!SalEst_Net_Amt.ToString & "") : Total_Tax_Amt = Val(Dv_Head(0)!SalEst_Vat_Amt.ToString & "")
            Total_Cash_Item_Dis_Perc = Val(Dv_Head(0)!SalEst_Item_Disc_Amt.ToString & "") : TotaL_Disc_Amt = Val(Dv_Head(0)!SalEst_Cash_Disc1_Perc.ToString & "")
            Total_Cash_Item_Dis_Amt = Val(Dv_Head(0)!SalEst_Cash_Disc1_Amt.ToString & "") : Total_Round_off_Amt = Val(Dv_Head(0)!SalEst_Round_Off_Amt.ToString & "")
            Total_Qty = Val(Dv_Head(0)!SalEst_Total_Qty.ToString & "")
            ' BillVat stays True unless some row is printed tax-exclusive. The footer then uses it
            ' to decide whether to subtract tax from the total.
            Dim BillVat As Boolean = True
            '*** Item Entry Print 
            p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Regular)
            CurY = 15
            ' Rows start at the saved More_Page_CurRow. A row that did not fit on the previous
            ' page is therefore printed first on this one.
            For CurRow = More_Page_CurRow To Dv_Dtl.Count - 1
                Temp_ItemCode = Val(Dv_Dtl(CurRow)!SalEst_Item_Code.ToString & "")
                Temp_Qty = Val(Dv_Dtl(CurRow)!SalEst_Qty.ToString & "")
                Temp_Price_Amt = Val(Dv_Dtl(CurRow)!SalEst_Selling.ToString & "")
                Temp_Basic_Amt = Val(Dv_Dtl(CurRow)!SalEst_Basic_Amt.ToString & "")
                Temp_Net_Amt = Val(Dv_Dtl(CurRow)!SalEst_Net_Amt.ToString & "")
                Temp_Disc_Perc = Val(Dv_Dtl(CurRow)!SalEst_Item_Disc_Perc.ToString & "") : Temp_Disc_Amt = Val(Dv_Dtl(CurRow)!SalEst_Item_Disc_Amt.ToString & "")
                Temp_Tax_Perc = Val(Dv_Dtl(CurRow)!SalEst_Vat_Perc.ToString & "")
                Temp_Tax_Amt = Val(Dv_Dtl(CurRow)!SalEst_Vat_Amt.ToString & "")
                Temp_Mrp = Val(Dv_Dtl(CurRow)!SalEst_MRP.ToString & "")
                ' When basic-amount printing is on, rows other than formula 13 are shown without
                ' tax. Tax is removed from the basic amount and the rate is recomputed per unit.
                ' For example, basic 118, tax 18 and qty 2 give rate 50 and amount 100.
                If Prop_Print_A4_BasicAmt = 1 And Val(Dv_Dtl(CurRow)!SalEst_Formula_Id.ToString & "") <> 13 Then
                    BillVat = False
                    Temp_Price_Amt = (Temp_Basic_Amt - Temp_Tax_Amt) / Temp_Qty
                    Temp_Basic_Amt = Temp_Basic_Amt - Temp_Tax_Amt
                End If
                ' With VAT details off, the rate always reverts to the stored selling price, even
                ' for rows recomputed just above.
                If SalesEst_Print_Ini.Print_Vat_Details = False Then Temp_Price_Amt = Val(Dv_Dtl(CurRow)!SalEst_Selling.ToString & "")
                ' The item is looked up by code to fetch its name, HSN and decimal places. A
                ' negative result leaves the name and HSN blank and the decimals at 0.
                Loc_Err = Dv_Item.Find(Temp_ItemCode)
                '***** Item .... HSN CODE. ITEM NAME... ITEM ASSOCIATE GROUP NAME 
                Temp_Item_Name = "" : Temp_Item_HSN = "" : Temp_Item_Decimal = 0 : Temp_Regional_Item_Name = String.Empty
                If Loc_Err >= 0 Then
                    Temp_Item_Name = Trim(Dv_Item(Loc_Err)!item_name.ToString & "").ToUpper
                    Temp_Item_HSN = Trim(Dv_Item(Loc_Err)!Item_Gst_HSN.ToString & "").ToUpper
                    Temp_Item_Decimal = Val(Dv_Item(Loc_Err)!item_decimal.ToString & "")


                    ' The regional short name replaces the item name only when the item ID is not
                    ' "0", a regional font is configured and the short name is non-empty.
                    If Trim(Dv_Item(Loc_Err)!Item_ID.ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item(Loc_Err)!item_lngShort_Name.ToString & "") <> "" Then
                        Temp_Regional_Item_Name = Trim(Dv_Item(Loc_Err)!item_lngShort_Name.ToString & "")
                    End If

                End If
                '*** Sno 
                Increment_Count = Increment_Count + 1
                ' Quantity uses the item's own decimal places. For example, 3 decimals gives
                ' "#0.000", so 2.5 prints as "2.500", while 0 decimals gives "#0" and prints 3.
                Temp = Format(Temp_Qty, IIf(Temp_Item_Decimal = 0, "#0", "#0." & New String("0"c, Temp_Item_Decimal)))
                ' Loc_Key_Count keeps the largest decimal count among the rows on this page; the
                ' footer widens it to all rows before Tot Qty is formatted with it.
                If Temp_Item_Decimal > Loc_Key_Count Then
                    Loc_Key_Count = Temp_Item_Decimal
                End If
                ' The next row sits below the previous description cell plus 2, and the cells are
                ' placed 2 lower again. So rows are 19 units apart: a row at top T puts the next
                ' row at T + 19.
                Begin_Y = Rect_Print_Sub_Disc_Amt.Top + Rect_Print_Sub_Disc_Amt.Height + 2
                '*** Check Next Page 
                If Begin_Y >= Max_Height_Actual - (CurY * 15) Then
                    e.Graphics.DrawLine(Pens.Gray, Begin_X, Max_Height_Actual - (CurY * 14), Max_Width, Max_Height_Actual - (CurY * 14))
                    ' "Continue ..." is printed right-aligned two rows above Max_Height_Actual, on
                    ' the pages that break.
                    Begin_Y = Max_Height_Actual - (CurY * 2)
                    Rect_Print = New Rectangle(Begin_X, Begin_Y, Max_Width, CurY)
                    Temp = "Continue ..."
                    e.Graphics.DrawString(Temp, p_Font, Brushes.Black, Rect_Print, stFormat_Far)
                    e.HasMorePages = True
                    ' The current row was not printed, so it is saved as the resume row. The
                    ' serial number is stepped back by one so that the row keeps its number on the
                    ' next page. Returning here skips the footer.
                    More_Page_CurRow = CurRow
                    More_Page_Sno = Increment_Count - 1
                    Exit Sub
                End If
                Rect_Print_Sub_Item = New Rectangle(Begin_X, Begin_Y + 2, CType(Max_Width * 0.05, Integer), CurY)
                '*** Hsn Code
                Rect_Print_Sub_Alies = New Rectangle(Rect_Print_Sub_Item.Left + Rect_Print_Sub_Item.Width, Rect_Print_Sub_Item.Top, CType(Max_Width * 0.1, Integer), CurY)
                '*** Description
                Rect_Print_Sub_Disc_Amt = New Rectangle(Rect_Print_Sub_Alies.Left + Rect_Print_Sub_Alies.Width, Rect_Print_Sub_Alies.Top, CType(Max_Width * Total_Column_Width_Qty, Integer), CurY)
                '*** Qty
                Rect_Print_Sub_Qty = New Rectangle(Rect_Print_Sub_Disc_Amt.Left + Rect_Print_Sub_Disc_Amt.Width, Rect_Print_Sub_Disc_Amt.Top, CType(Max_Width * 0.08, Integer), CurY)
                '*** Rate
                Rect_Print_Sub_Rate = New Rectangle(Rect_Print_Sub_Qty.Left + Rect_Print_Sub_Qty.Width, Rect_Print_Sub_Qty.Top, CType(Max_Width * Total_Column_Width_Disc_Amt, Integer), CurY)
                '**** MRP
                rect_Print_Sub_Mrp = New Rectangle(Rect_Print_Sub_Rate.Left + Rect_Print_Sub_Rate.Width, Rect_Print_Sub_Rate.Top, CType(Max_Width * Total_Column_Width_Rate, Integer), CurY)
                '*** Disc % 
                Rect_Print_Sub_Disc_Perc = New Rectangle(rect_Print_Sub_Mrp.Left + rect_Print_Sub_Mrp.Width, rect_Print_Sub_Mrp.Top, CType(Max_Width * Total_Column_Width_Disc_Qty, Integer), CurY)
                '*** Disc amt
                Rect_Print_Sub_Disc_Amt1 = New Rectangle(Rect_Print_Sub_Disc_Perc.Left + Rect_Print_Sub_Disc_Perc.Width, Rect_Print_Sub_Disc_Perc.Top, CType(Max_Width * Total_Column_Width_Disc_Qty, Integer), CurY)
                '*** Tax
                Rect_Print_Sub_Tax = New Rectangle(Rect_Print_Sub_Disc_Amt1.Left + Rect_Print_Sub_Disc_Amt1.Width, Rect_Print_Sub_Disc_Amt1.Top, CType(Max_Width * Total_Column_Width_Tax, Integer), CurY)
                '**** Total
                Rect_Print_Sub_Total = New Rectangle(Rect_Print_Sub_Tax.Left + Rect_Print_Sub_Tax.Width, Rect_Print_Sub_Tax.Top, CType(Max_Width * Total_Column_Width_Total, Integer), CurY)


                '*** Serial Number  ... 
                e.Graphics.DrawString(Increment_Count, p_Font, Brushes.Black, Rect_Print_Sub_Item, stFormat)
                '*** Hsn Code
                e.Graphics.DrawString(Temp_Item_HSN, p_Font, Brushes.Black, Rect_Print_Sub_Alies, stFormat)
                ' The regional name is drawn in a font whose family is the configured regional
                ' language setting, at the configured language font size, in p_Font's style.
                If Temp_Regional_Item_Name <> "" Then
                    e.Graphics.DrawString(Temp_Regional_Item_Name, New Drawing.Font(Prop_Regional_Langauge, SalesEst_Print_Ini.Language_Font_Size, p_Font.Style), Brushes.Black, Rect_Print_Sub_Disc_Amt, stFormat)
                Else
                    e.Graphics.DrawString(Temp_Item_Name, p_Font, Brushes.Black, Rect_Print_Sub_Disc_Amt, stFormat)
                End If
                '*** Qty
                e.Graphics.DrawString(Temp, p_Font, Brushes.Black, Rect_Print_Sub_Qty, stFormat_Far)
                '*** Rate 
                If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                    e.Graphics.DrawString(Format(Temp_Mrp, Format_AmtWithPaise), p_Font, Brushes.Black, rect_Print_Sub_Mrp, stFormat_Far)
                End If
                e.Graphics.DrawString(Format(Temp_Price_Amt, Format_AmtWithPaise), p_Font, Brushes.Black, Rect_Print_Sub_Rate, stFormat_Far)
                '*** Disc % 
                If Val(Temp_Disc_Perc) <> 0 Then e.Graphics.DrawString(Format(Temp_Disc_Perc, Format_AmtWithPaise), p_Font, Brushes.Black, Rect_Print_Sub_Disc_Perc, stFormat_Far)
                '*** Disc amt
                If Val(Temp_Disc_Amt) <> 0 Then e.Graphics.DrawString(Format(Temp_Disc_Amt, Format_AmtWithPaise), p_Font, Brushes.Black, Rect_Print_Sub_Disc_Amt1, stFormat_Far)
                '*** Tax Print
                If SalesEst_Print_Ini.Print_Vat_Details = True Then
                    e.Graphics.DrawString(Format(Temp_Tax_Perc, Format_AmtWithPaise), p_Font, Brushes.Black, Rect_Print_Sub_Tax, stFormat_Far)
                    e.Graphics.DrawString(Format(Temp_Basic_Amt, Format_AmtWithPaise), p_Font, Brushes.Black, Rect_Print_Sub_Total, stFormat_Far)
                Else
                    e.Graphics.DrawString(Format(Temp_Net_Amt, Format_AmtWithPaise), p_Font, Brushes.Black, Rect_Print_Sub_Total, stFormat_Far)
                End If
            Next
            ' This is reached only when every remaining row fit. After a completed For loop CurRow
            ' equals Dv_Dtl.Count, so the check holds and the resume row is reset for the next
            ' print job. An empty detail list also passes.
            More_Page_CurRow = CurRow
            If CurRow >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If

            '****** Footer Net Amount Etc .. 
            e.Graphics.DrawLine(Pens.Gray, Begin_X, Max_Height_Actual - (CurY * 14), Max_Width, Max_Height_Actual - (CurY * 14))
            Begin_Y = Max_Height_Actual - (CurY * 14)
            Rect_Print_Sub_Item = New Rectangle(Begin_X, Begin_Y, CType(Max_Width * 0.05, Integer), CurY) '*** Sno 
            Rect_Print_Sub_Alies = New Rectangle(Rect_Print_Sub_Item.Left + Rect_Print_Sub_Item.Width, Rect_Print_Sub_Item.Top, CType(Max_Width * 0.1, Integer), CurY) '*** Hsn Code
            Rect_Print_Sub_Disc_Amt = New Rectangle(Rect_Print_Sub_Alies.Left + Rect_Print_Sub_Alies.Width, Rect_Print_Sub_Alies.Top, CType(Max_Width * Total_Column_Width_Qty, Integer), CurY) '*** Description 
            '*** Qty Amt Total 
            Rect_Print_Sub_Qty = New Rectangle(Rect_Print_Sub_Disc_Amt.Left, Rect_Print_Sub_Disc_Amt.Top, CType(Rect_Print_Sub_Disc_Amt.Width + Max_Width * 0.08, Integer), CurY)
            ' All detail rows are checked, not just this page's. For example, items with 0, 2 and
            ' 3 decimals make Tot Qty print with three decimals.
            For p_Dtl_Row As Integer = 0 To Dv_Dtl.Count - 1
                If Prop_Print_A4_BasicAmt = 1 And Val(Dv_Dtl(p_Dtl_Row)!SalEst_Formula_Id.ToString & "") <> 13 Then BillVat = False
                Temp_ItemCode = Val(Dv_Dtl(p_Dtl_Row)!SalEst_Item_Code.ToString & "")
                Loc_Err = Dv_Item.Find(Temp_ItemCode)
                If Loc_Err >= 0 Then
                    If Val(Dv_Item(Loc_Err)!item_decimal.ToString & "") > Loc_Key_Count Then Loc_Key_Count = Val(Dv_Item(Loc_Err)!item_decimal.ToString & "")
                End If
            Next
            p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Bold)
            e.Graphics.DrawString("Tot Qty : " & Format(Total_Qty, IIf(Loc_Key_Count = 0, "#0", "#0." & New String("0"c, Loc_Key_Count))), p_Font, Brushes.Black, Rect_Print_Sub_Qty, stFormat_Far)
            '*********** Total
            p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Regular)
            ' The totals block is the right 30% of the width, split evenly into a right-aligned
            ' label half and a value half. Its first row shares its top with Tot Qty.
            Rect_Print_Sub = New Rectangle(Max_Width * 0.7, Max_Height_Actual - (CurY * 14), CType(Max_Width * 0.3, Integer), CurY)
            Rect_Print_Sub_Disc_Amt = New Rectangle(Rect_Print_Sub.Left, Rect_Print_Sub.Top, CType(Rect_Print_Sub.Width * 0.5, Integer), CurY)
            Rect_Print_Sub_Qty = New Rectangle(Rect_Print_Sub_Disc_Amt.Left + Rect_Print_Sub_Disc_Amt.Width, Rect_Print_Sub_Disc_Amt.Top, CType(Rect_Print_Sub.Width * 0.5, Integer), CurY)
            e.Graphics.DrawString("Total :", p_Font, Brushes.Black, Rect_Print_Sub_Disc_Amt, stFormat_Far)
            p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Bold)
            ' This runs once, after all rows. It matches the tax-exclusive amounts printed on the
            ' lines of every page, as BillVat was cleared above for rows of earlier pages too.
            If BillVat = False And SalesEst_Print_Ini.Print_Vat_Details = True Then Total_Basic_Amt = Total_Basic_Amt - Total_Tax_Amt
            e.Graphics.DrawString(Format(Total_Basic_Amt, Format_AmtWithPaise), p_Font, Brushes.Black, Rect_Print_Sub_Qty, stFormat_Far)

            '******* Item Discount
            p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Regular) : Dim Print_No_Row As Integer = 0
            ' This row prints the header's item discount amount, despite the variable holding it,
            ' and only when it is non-zero.
            If Val(Total_Cash_Item_Dis_Perc) <> 0 Then
                Print_No_Row = Print_No_Row + 1
                Rect_Print_Sub = New Rectangle(Max_Width * 0.7, Rect_Print_Sub.Top + Rect_Print_Sub.Height, CType(Max_Width * 0.3, Integer), CurY)
                Rect_Print_Sub_Disc_Amt = New Rectangle(Rect_Print_Sub.Left, Rect_Print_Sub.Top, CType(Rect_Print_Sub.Width * 0.5, Integer), CurY)
                Rect_Print_Sub_Qty = New Rectangle(Rect_Print_Sub_Disc_Amt.Left + Rect_Print_Sub_Disc_Amt.Width, Rect_Print_Sub_Disc_Amt.Top, CType(Rect_Print_Sub.Width * 0.5, Integer), CurY)
                e.Graphics.DrawString("(-) Item Dis :", p_Font, Brushes.Black, Rect_Print_Sub_Disc_Amt, stFormat_Far)
                p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Total_Cash_Item_Dis_Perc, Format_AmtWithPaise), p_Font, Brushes.Black, Rect_Print_Sub_Qty, stFormat_Far)
                p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Regular)
            End If

            '*********** Total Deduction
            If Val(Total_Cash_Item_Dis_Amt) <> 0 Then
                Print_No_Row = Print_No_Row + 1
                Rect_Print_Sub = New Rectangle(Max_Width * 0.7, Rect_Print_Sub.Top + Rect_Print_Sub.Height, CType(Max_Width * 0.3, Integer), CurY)
                Rect_Print_Sub_Disc_Amt = New Rectangle(Rect_Print_Sub.Left, Rect_Print_Sub.Top, CType(Rect_Print_Sub.Width * 0.5, Integer), CurY)
                Rect_Print_Sub_Qty = New Rectangle(Rect_Print_Sub_Disc_Amt.Left + Rect_Print_Sub_Disc_Amt.Width, Rect_Print_Sub_Disc_Amt.Top, CType(Rect_Print_Sub.Width * 0.5, Integer), CurY)
                e.Graphics.DrawString("(-) Cash Dis :", p_Font, Brushes.Black, Rect_Print_Sub_Disc_Amt, stFormat_Far)
                p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Total_Cash_Item_Dis_Amt, Format_AmtWithPaise), p_Font, Brushes.Black, Rect_Print_Sub_Qty, stFormat_Far)
                p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Regular)
            End If

            '************  Vat 
            If SalesEst_Print_Ini.Print_Vat_Details = True Then
                Rect_Print_Sub = New Rectangle(Max_Width * 0.7, Rect_Print_Sub.Top + Rect_Print_Sub.Height, CType(Max_Width * 0.3, Integer), CurY)
                Rect_Print_Sub_Disc_Amt = New Rectangle(Rect_Print_Sub.Left, Rect_Print_Sub.Top, CType(Rect_Print_Sub.Width * 0.5, Integer), CurY)
                Rect_Print_Sub_Qty = New Rectangle(Rect_Print_Sub_Disc_Amt.Left + Rect_Print_Sub_Disc_Amt.Width, Rect_Print_Sub_Disc_Amt.Top, CType(Rect_Print_Sub.Width * 0.5, Integer), CurY)
                Temp = ""
                Temp = "Tax :"
                ' The tax label reads "(+) Tax" when basic-amount printing is on or the first
                ' detail row is formula 13, and "Incl Tax" otherwise. Only row 0 is checked, so at
                ' least one detail row must exist.
                If Prop_Print_A4_BasicAmt = 1 Or Val(Dv_Dtl(0)!SalEst_Formula_Id.ToString & "") = 13 Then
                    Temp = "(+) " & Temp
                Else
                    Temp = "Incl " & Temp
                End If
                e.Graphics.DrawString(Temp, p_Font, Brushes.Black, Rect_Print_Sub_Disc_Amt, stFormat_Far)
                p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Total_Tax_Amt, Format_AmtWithPaise), p_Font, Brushes.Black, Rect_Print_Sub_Qty, stFormat_Far)
                p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Regular)
            End If

            '************  Round / Net Amount Print 
            Rect_Print_Sub = New Rectangle(Max_Width * 0.7, Rect_Print_Sub.Top + Rect_Print_Sub.Height, CType(Max_Width * 0.3, Integer), CurY)
            Rect_Print_Sub_Disc_Amt = New Rectangle(Rect_Print_Sub.Left, Rect_Print_Sub.Top, CType(Rect_Print_Sub.Width * 0.5, Integer), CurY)
            Rect_Print_Sub_Qty = New Rectangle(Rect_Print_Sub_Disc_Amt.Left + Rect_Print_Sub_Disc_Amt.Width, Rect_Print_Sub_Disc_Amt.Top, CType(Rect_Print_Sub.Width * 0.5, Integer), CurY)
            e.Graphics.DrawString("Round Off :", p_Font, Brushes.Black, Rect_Print_Sub_Disc_Amt, stFormat_Far)
            p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Bold)
            e.Graphics.DrawString(Format(Total_Round_off_Amt, Format_AmtWithPaise), p_Font, Brushes.Black, Rect_Print_Sub_Qty, stFormat_Far)
            p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Regular)
            '**** 1nr amt to words 
            Dim objAmt2Wrds As New Cls_Amount_2_Words
            ' The amount in words takes the left 70% beside the Round Off row and is two rows
            ' tall, so it can wrap alongside Net Amount.
            Rect_Print_Sub_Item = New Rectangle(Begin_X, Rect_Print_Sub.Top, CType(Max_Width * 0.7, Integer), CurY * 2)
            ' The net amount is converted to words by Cls_Amount_2_Words, with False as the second
            ' argument.
            e.Graphics.DrawString(objAmt2Wrds.ConvertNumberToWords(Total_Net_Amt, False), p_Font, Brushes.Black, Rect_Print_Sub_Item, stFormat)
            Rect_Print_Sub = New Rectangle(Max_Width * 0.7, Rect_Print_Sub.Top + Rect_Print_Sub.Height, CType(Max_Width * 0.3, Integer), CurY)
            Rect_Print_Sub_Disc_Amt = New Rectangle(Rect_Print_Sub.Left, Rect_Print_Sub.Top, CType(Rect_Print_Sub.Width * 0.5, Integer), CurY)
            Rect_Print_Sub_Qty = New Rectangle(Rect_Print_Sub_Disc_Amt.Left + Rect_Print_Sub_Disc_Amt.Width, Rect_Print_Sub_Disc_Amt.Top, CType(Rect_Print_Sub.Width * 0.5, Integer), CurY)
            e.Graphics.DrawString("Net Amount :", p_Font, Brushes.Black, Rect_Print_Sub_Disc_Amt, stFormat_Far)
            ' Net Amount is the only footer value drawn at 10 points, which makes it stand out
            ' from the 8-point figures above.
            p_Font = New Drawing.Font(P_FontName, 10, FontStyle.Bold)
            e.Graphics.DrawString(Format(Total_Net_Amt, Format_AmtWithPaise), p_Font, Brushes.Black, Rect_Print_Sub_Qty, stFormat_Far)
            p_Font = New Drawing.Font(P_FontName, 8, FontStyle.Regular)

            '*** Line 
            Begin_Y = Max_Height_Actual - CurY * (10 - Print_No_Row)
            e.Graphics.DrawLine(Pens.Gray, Begin_X, Begin_Y, Max_Width, Begin_Y)
            '*** Lefr Side Message... 

            '**** Message 1
            Begin_Y = Begin_Y + CurY
            Rect_Print = New Rectangle(Begin_X, Begin_Y, Max_Width, CurY)
            Temp = SalesEst_Print_Ini.Message_1
            e.Graphics.DrawString(Temp, p_Font, Brushes.Black, Rect_Print, stFormat)
            '**** Message 2
            Begin_Y = Begin_Y + CurY
            Rect_Print = New Rectangle(Begin_X, Begin_Y, Max_Width, CurY)
            Temp = SalesEst_Print_Ini.Message_2
            e.Graphics.DrawString(Temp, p_Font, Brushes.Black, Rect_Print, stFormat)
            '**** Message 3
            Begin_Y = Begin_Y + CurY
            Rect_Print = New Rectangle(Begin_X, Begin_Y, Max_Width, CurY)
            Temp = SalesEst_Print_Ini.Message_3
            e.Graphics.DrawString(Temp, p_Font, Brushes.Black, Rect_Print, stFormat)
            Temp = "Authorised Signatory"
            ' "Authorised Signatory" shares the third message row, right-aligned.
            e.Graphics.DrawString(Temp, p_Font, Brushes.Black, Rect_Print, stFormat_Far)
            ' The loop runs from 0 to Bottom_Skip inclusive, so it adds Bottom_Skip + 1 rows. A
            ' value of 2 adds three rows, and a negative value adds none.
            For p_Row As Integer = 0 To SalesEst_Print_Ini.Bottom_Skip
                Begin_Y = Begin_Y + CurY
            Next
            e.Graphics.DrawString("", p_Font, Brushes.Black, Begin_X, Begin_Y)
            ' PC_Height records the bottom of the printed content on the final page, one row below
            ' the last position reached.
            PC_Height = Begin_Y + CurY
        Catch ex As Exception
            ' Any error while drawing is reported through the shared message routine and ends this
            ' page. HasMorePages keeps whatever value it had when the error occurred.
            Call Mod_Message.ShowErrorMsg("Printing", "Print_PrintPage_Sales_Estimate_WinPrint_Job_06", ex, "", MsgBoxStyle.Critical)
        Finally
        End Try
    End Sub
End Class
