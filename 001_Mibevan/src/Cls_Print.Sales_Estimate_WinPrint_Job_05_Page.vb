' Draws one page of a sales estimate slip as a PrintPage handler: a configurable heading, the item
' rows, a sales and returns summary, the totals, customer and loyalty details, footer messages and
' a barcode. Positions, widths and fonts come from SalesEst_Print_Ini, whose per-field entries can
' replace the default layout, while amounts and rows come from Dv_Head, Dv_Dtl, Dv_Item and the
' customer and loyalty views; Dv_Head must hold at least one row, since row 0 is read throughout.
' Paging rests on two values kept outside this method: More_Page_CurRow holds the detail row to
' resume from and also marks the first page when it is 0, and PC_Height, set at the end of a
' completed page, must be non-zero before any page break can happen. Draw_With_Temp_Font draws one
' string with a font built only for that string and then disposes the font.
Partial Public Class Cls_Print

    Private Sub Print_PrintPage_Sales_Estimate_WinPrint_Job_05(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        ' The paper height comes from the sending PrintDocument's default page settings, not from
        ' this page's own settings; both paging checks compare a row's top against it.
        Dim Pheight As Integer = CType(sender, Printing.PrintDocument).DefaultPageSettings.PaperSize.Height
        Dim Print_Text_Title As String
        Dim Amount As String
        Dim Print_CusOff As String
        Dim Print_Return As String
        Dim Print_Reminder As String
        Dim Item_IS_Remind As Integer
        Dim Item_Remind_Qty As Integer
        Dim PP_RemindAmt As Integer
        Dim Rec_Pos As Integer
        Dim I As Integer
        Dim PBillNo As String
        Dim Tot_Item As Integer
        Dim Item_Decimal As Integer
        Dim Pp_Decimal As Integer
        Dim CustOffer As String
        Dim Print_Delivered As String = String.Empty
        Dim Pt As Long
        Dim Item_Name As String
        Dim Item_LngName As String
        Dim RetailPrice As Double
        Dim Pp_MRP As Double
        Dim Pp_Disc_Perc As Double
        Dim Qty As Double
        Dim FreeQty As Double
        Dim Pp_ItemsDelivered As Double
        Dim Pp_BasicAmt As Double
        Dim PP_ItemNet As Double
        Dim Pp_ItemVat As Double
        Dim Pp_NetAmt As Double
        Dim Pp_Bill_MRP_Tot As Double
        Dim PP_Bill_Net_Tot As Double
        Dim Pp_ItemVatReturn As Double
        Dim Pp_SelBarCodePrice As Double
        Dim Tot_Qty As Double
        Dim Pp_ItemTotal As Double
        Dim Net_Amount As Double
        Dim Pp_ItemDisc As Double
        Dim Pp_CashDiscPerc As Double
        Dim Pp_CashDiscAmt As Double
        Dim Pp_Vat_Amount As Double
        Dim Pp_Round_Amount As Double

        ' Every full-width line and every percentage column below is sized from the margin width.
        ' Left_Margine and Top_Margine start at 0, so drawing starts at the Graphics origin and
        ' not at the MarginBounds corner.
        Dim Print_Width As Integer = e.MarginBounds.Width
        Dim Left_Margine As Integer = 0
        Dim Top_Margine As Integer = 0
        ' Line height in use. Each section sets its own value (15, 20 or 30) and each step of
        ' Top_Margine adds whatever value is current, so check which value is in force before you
        ' move a block.
        Dim Print_Height As Integer = 15
        Dim RecArr As Array
        Dim RecItemArr As Array
        Dim Sea1 As New StringFormat
        Dim Sea2 As New StringFormat
        Dim Sea3 As New StringFormat
        Dim Sea4 As New StringFormat
        Dim Pt1 As System.Drawing.Rectangle
        Pt1 = Nothing
        Dim Pn As New Pen(Color.Gray, 1) '--- This Pen is for Rectangle 
        Dim Item_Block_Rec As System.Drawing.Rectangle
        Item_Block_Rec = Nothing
        Dim Pt6_Desc As System.Drawing.Rectangle
        Pt6_Desc = Nothing
        Dim Pt6_Qty As System.Drawing.Rectangle
        Pt6_Qty = Nothing
        Dim Pt6_Rate As System.Drawing.Rectangle
        Pt6_Rate = Nothing
        Dim Pt6_MRP As System.Drawing.Rectangle
        Pt6_MRP = Nothing
        Dim Pt6_Amt As System.Drawing.Rectangle
        Pt6_Amt = Nothing
        Dim PhoneNo As System.Drawing.Rectangle
        PhoneNo = Nothing
        Dim RiPhoneNo As System.Drawing.Rectangle
        RiPhoneNo = Nothing

        Dim Font_Name As String = "Verdana"
        Dim Print_Font_Title As System.Drawing.Font
        Dim FName As String = Font_Name
        Dim FSize As Integer = 9
        Dim FBold As Boolean = False
        ' Sea1 aligns left, Sea2 right and Sea3 centre, and each centres the text vertically in
        ' its box. Every L/R/other alignment setting below maps onto one of these three.
        Sea1.Alignment = StringAlignment.Near
        Sea1.LineAlignment = StringAlignment.Center
        Sea2.Alignment = StringAlignment.Far
        Sea2.LineAlignment = StringAlignment.Center
        Sea3.Alignment = StringAlignment.Center
        Sea3.LineAlignment = StringAlignment.Center
        Dim FontStyle_prpty As FontStyle
        Try
            ' More_Page_CurRow is 0 only on the first page of a job, so the whole heading, down to
            ' the column titles, is drawn once. Later pages go straight to the item rows at the
            ' top of the page.
            If More_Page_CurRow = 0 Then
                ' Progress lines go to the monitor log only when Monitor_Log is on. They have no
                ' effect on the layout.
                If Monitor_Log Then Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Heading Started ...")
                '' Print Image --- 
                If SalesEst_Print_Ini.Image <> String.Empty Then
                    ' The image is loaded from the configured path on each first page and disposed
                    ' right after it is drawn. A missing or unreadable file throws, and the Catch
                    ' below then stops the rest of this page.
                    Dim Img As System.Drawing.Image = System.Drawing.Image.FromFile(SalesEst_Print_Ini.Image)
                    ' A zero width stretches the image from its left offset to the right edge, and
                    ' a zero height falls back to 50. For example, Image_Left 20 on a 300-wide
                    ' page with no width set gives a 280-wide box.
                    Pt1 = New Rectangle(SalesEst_Print_Ini.Image_Left, SalesEst_Print_Ini.Image_Top, IIf(SalesEst_Print_Ini.Image_Width <> 0, SalesEst_Print_Ini.Image_Width, Print_Width - SalesEst_Print_Ini.Image_Left), IIf(SalesEst_Print_Ini.Image_Height <> 0, SalesEst_Print_Ini.Image_Height, 50))
                    e.Graphics.DrawImage(Img, Pt1)
                    Img.Dispose()
                End If
                '' --- End 

                ' Title 
                Print_Text_Title = ""
                ' The title line is printed only when its text is not blank after trimming. It is
                ' underlined and centred in a 15-high box at the very top, the same area the image
                ' may use.
                If Trim(Prop_CompTitle) <> String.Empty Then
                    Print_Text_Title = Prop_CompTitle
                    Print_Font_Title = New Font(Font_Name, 10, System.Drawing.FontStyle.Underline)
                    Pt1 = New Rectangle(0, 0, Print_Width, Print_Height)
                    e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea3)
                End If

                '' ---
                ' Company 
                Print_Text_Title = ""
                Print_Text_Title = Prop_CompName
                ' A top of -999 blanks the company name. The font and rectangle are still built,
                ' and an empty string is drawn.
                If SalesEst_Print_Ini.CompName_Top = -999 Then Print_Text_Title = ""
                Print_Font_Title = New Font(SalesEst_Print_Ini.CompName_Font_Name, SalesEst_Print_Ini.CompName_Font_Size, FontStyle.Bold)
                ' The bold setting works as a flag: 0 gives regular and any other value gives
                ' bold. The same rule holds for every font setting below.
                If SalesEst_Print_Ini.CompName_Font_Bold = 0 Then Print_Font_Title = New Font(SalesEst_Print_Ini.CompName_Font_Name, SalesEst_Print_Ini.CompName_Font_Size, FontStyle.Regular)
                ' A zero width is replaced by the rest of the line from the left offset, on each
                ' call, without changing SalesEst_Print_Ini. The same applies to the tag line and
                ' address widths.
                Dim CompName_Width As Integer = SalesEst_Print_Ini.CompName_Width
                If CompName_Width = 0 Then CompName_Width = Print_Width - SalesEst_Print_Ini.CompName_Left
                Pt1 = New Rectangle(SalesEst_Print_Ini.CompName_Left, SalesEst_Print_Ini.CompName_Top, CompName_Width, SalesEst_Print_Ini.CompName_Height)
                ' Only the first letter of the alignment setting counts, in either case: L aligns
                ' left, R aligns right, and anything else, including an empty setting, centres the
                ' text.
                If Mid(SalesEst_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea1)
                ElseIf Mid(SalesEst_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea2)
                Else
                    e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea3)
                End If

                ' --- 

                'Company Tag Line 
                Print_Text_Title = ""
                ' The tag line is skipped entirely when the company has no tag line text. As with
                ' the company name, a top of -999 blanks it.
                If Trim(Prop_CompTagLine) <> String.Empty Then
                    Print_Text_Title = Prop_CompTagLine
                    If SalesEst_Print_Ini.CompTagLine_Top = -999 Then Print_Text_Title = ""
                    Print_Font_Title = New Font(SalesEst_Print_Ini.CompTagLine_Font_Name, SalesEst_Print_Ini.CompTagLine_Font_Size, FontStyle.Bold)
                    If SalesEst_Print_Ini.CompTagLine_Font_Bold = 0 Then Print_Font_Title = New Font(SalesEst_Print_Ini.CompTagLine_Font_Name, SalesEst_Print_Ini.CompTagLine_Font_Size, FontStyle.Regular)
                    Dim CompTagLine_Width As Integer = SalesEst_Print_Ini.CompTagLine_Width
                    If CompTagLine_Width = 0 Then CompTagLine_Width = Print_Width - SalesEst_Print_Ini.CompTagLine_Left
                    Pt1 = New Rectangle(SalesEst_Print_Ini.CompTagLine_Left, SalesEst_Print_Ini.CompTagLine_Top, CompTagLine_Width, SalesEst_Print_Ini.CompTagLine_Height)
                    If Mid(SalesEst_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "L".ToUpper Then
                        e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea1)
                    ElseIf Mid(SalesEst_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "R".ToUpper Then
                        e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea2)
                    Else
                        e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea3)
                    End If
                End If

                ''----

                'Address 1 place only that
                Print_Font_Title = New Font(SalesEst_Print_Ini.CompAddr1_Font_Name, SalesEst_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
                ' Address 1 has its own font, position and width settings but, unlike the name and
                ' tag line, no -999 blanking rule.
                If SalesEst_Print_Ini.CompAddr1_Font_Bold = 0 Then Print_Font_Title = New Font(SalesEst_Print_Ini.CompAddr1_Font_Name, SalesEst_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
                Print_Text_Title = Prop_CompAddr
                Dim CompAddr1_Width As Integer = SalesEst_Print_Ini.CompAddr1_Width
                If CompAddr1_Width = 0 Then CompAddr1_Width = Print_Width - SalesEst_Print_Ini.CompAddr1_Left
                Pt1 = New Rectangle(SalesEst_Print_Ini.CompAddr1_Left, SalesEst_Print_Ini.CompAddr1_Top, CompAddr1_Width, SalesEst_Print_Ini.CompAddr1_Height)
                If Mid(SalesEst_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea1)
                ElseIf Mid(SalesEst_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea2)
                Else
                    e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea3)
                End If

                'Address 2 Place and City together '
                Print_Font_Title = New Font(SalesEst_Print_Ini.CompAddr2_Font_Name, SalesEst_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
                If SalesEst_Print_Ini.CompAddr2_Font_Bold = 0 Then Print_Font_Title = New Font(SalesEst_Print_Ini.CompAddr2_Font_Name, SalesEst_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
                ' Place, city and pin are each trimmed and joined with single spaces into one
                ' line.
                Print_Text_Title = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
                Dim CompAddr2_Width As Integer = SalesEst_Print_Ini.CompAddr2_Width
                If CompAddr2_Width = 0 Then CompAddr2_Width = Print_Width - SalesEst_Print_Ini.CompAddr2_Left
                Pt1 = New Rectangle(SalesEst_Print_Ini.CompAddr2_Left, SalesEst_Print_Ini.CompAddr2_Top, CompAddr2_Width, SalesEst_Print_Ini.CompAddr2_Height)
                If Mid(SalesEst_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea1)
                ElseIf Mid(SalesEst_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea2)
                Else
                    e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea3)
                End If

                Left_Margine = 0
                ' From here on the heading flows downwards from the top of the address 2 box,
                ' using Top_Margine instead of fixed settings.
                Top_Margine = Pt1.Y
                '' ---------- Print GSTin and Phone 
                Print_Font_Title = New Font(Font_Name, 9, FontStyle.Regular)
                Print_Text_Title = "GSTin : " & Prop_CompTin.Trim

                ' The GSTin text is blank when the company has no tax number or when VAT details
                ' are switched off, but its row is still reserved below.
                If Prop_CompTin.Trim = "" Then Print_Text_Title = ""
                If Not Prop_Print_Vat_Details Then Print_Text_Title = ""
                ' The GSTin row sits one 15-unit line below the top of the address 2 box: an
                ' address 2 top of 60 puts it at 75.
                Top_Margine += Print_Height
                Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)

                Dim PrintPhone_Font As Font = Print_Font_Title
                Dim FontNamePhone As Font = Print_Font_Title
                Dim Config = SalesEst_Print_Ini
                ' By default the GSTin and the phone share this one row. PhoneNo and RiPhoneNo
                ' both start as the same rectangle, with the GSTin aligned left (Sea1) and the
                ' phone aligned right (Sea2).
                PhoneNo = Pt1
                RiPhoneNo = Pt1
                Sea4 = Sea1

                ' When the entry read through the settings object's default indexer has its print
                ' flag at 1, the GSTin gets its own box, font and alignment. Position and size
                ' values pass through Val, so a blank setting reads as 0.
                If Val(Config(Config.Print)) = 1 Then
                    PhoneNo = New Rectangle(Val(Config(Config.Left)), Val(Config(Config.Top)), Val(Config(Config.Width)), Val(Config(Config.Height)))
                    FName = Config(Config.FontName)
                    If FName = String.Empty Then FName = Font_Name
                    FSize = Val(Config(Config.FontSize))
                    ' A missing or non-positive font size falls back to 8 and an empty font name
                    ' falls back to Verdana. Every field override in this method uses these
                    ' fallbacks, except the net total, whose size falls back to 12.
                    If FSize <= 0 Then FSize = 8
                    FBold = Val(Config(Config.FontBold)) <> 0
                    FontStyle_prpty = FontStyle.Regular
                    If FBold Then
                        FontStyle_prpty = FontStyle.Bold
                    End If
                    PrintPhone_Font = New Font(FName, FSize, FontStyle_prpty)

                    If Mid(Config(Config.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        Sea4 = Sea1
                    ElseIf Mid(Config(Config.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        Sea4 = Sea2
                    Else
                        Sea4 = Sea3
                    End If
                End If
                e.Graphics.DrawString(Print_Text_Title, PrintPhone_Font, Brushes.Black, PhoneNo, Sea4)

                Print_Text_Title = "Ph " & Prop_CompPhone.Trim
                ' The phone text is blank when the company phone is empty; the draw call below
                ' still runs with the empty text.
                If Prop_CompPhone.Trim = "" Then Print_Text_Title = ""
                'Print Head Phone when "Print" is on
                Sea4 = Sea2
                ' The head phone override works like the GSTin one but reads the Print_Head_Phone
                ' entry. Without it, the phone keeps the shared row, the 9-point font and right
                ' alignment.
                If Val(Config.Print_Head_Phone(Config.Print)) = 1 Then
                    RiPhoneNo = New Rectangle(Val(Config.Print_Head_Phone(Config.Left)), Val(Config.Print_Head_Phone(Config.Top)), Val(Config.Print_Head_Phone(Config.Width)), Val(Config.Print_Head_Phone(Config.Height)))
                    FName = Config.Print_Head_Phone(Config.FontName)
                    If FName = String.Empty Then FName = Font_Name
                    FSize = Val(Config.Print_Head_Phone(Config.FontSize))
                    If FSize <= 0 Then FSize = 8
                    FBold = Val(Config.Print_Head_Phone(Config.FontBold)) <> 0
                    FontStyle_prpty = FontStyle.Regular
                    If FBold Then
                        FontStyle_prpty = FontStyle.Bold
                    End If
                    FontNamePhone = New Font(FName, FSize, FontStyle_prpty)

                    If Mid(Config.Print_Head_Phone(Config.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        Sea4 = Sea1
                    ElseIf Mid(Config.Print_Head_Phone(Config.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        Sea4 = Sea2
                    Else
                        Sea4 = Sea3
                    End If
                End If
                e.Graphics.DrawString(Print_Text_Title, FontNamePhone, Brushes.Black, RiPhoneNo, Sea4)

                ' With either override on, the heading continues below whichever of the two boxes
                ' ends lower. For example, a GSTin row at 75 with height 15 ends at 90, and a
                ' phone box at top 80 with height 20 ends at 100, so the heading continues at 100.
                ' Without overrides it just moves down one line.
                If Val(Config(Config.Print)) = 1 Or Val(Config.Print_Head_Phone(Config.Print)) = 1 Then
                    Top_Margine = PhoneNo.Top + PhoneNo.Height
                    If Top_Margine < (RiPhoneNo.Top + RiPhoneNo.Height) Then Top_Margine = (RiPhoneNo.Top + RiPhoneNo.Height)
                Else
                    Top_Margine += Print_Height
                End If

                ' A grey rule across the full width closes the company block.
                e.Graphics.DrawLine(Pens.Gray, Left_Margine, Top_Margine, Print_Width, Top_Margine)

                ' DUPLICATE is added one line below the rule, centred, only when Prop_Duplicate is
                ' set. It uses the 9-point regular font built for the GSTin line.
                If Prop_Duplicate Then
                    Print_Text_Title = "DUPLICATE"
                    Top_Margine += Print_Height
                    Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)
                    e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea3)
                End If

                '' ---- 
                Print_Height = 20
                Print_Font_Title = New Font(Font_Name, 10, FontStyle.Bold)
                Top_Margine += Print_Height
                Print_Text_Title = Prop_Print_Head_Title
                If Prop_Print_Head_Title = "" Then Print_Text_Title = "ESTIMATE"
                ' Document title box: 35% of the width, filled black with the text in white. The
                ' text defaults to ESTIMATE when no head title is set. Width 300 gives a 105-wide
                ' box; the Double width is rounded when it becomes an Integer.
                Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width * 0.35, Print_Height)
                Pn.DashStyle = Drawing2D.DashStyle.Solid
                Pn.Color = Color.Black 'Solid
                e.Graphics.FillRectangle(Brushes.Black, Pt1)
                e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.White, Pt1, Sea3)

                ' The estimate reference number is read from the first header row. An empty
                ' Dv_Head throws here and the Catch ends the page.
                PBillNo = Trim(Dv_Head(0)("SalEst_Ref_No").ToString)
                Print_Text_Title = PBillNo.Trim
                Print_Font_Title = New Font(Font_Name, 10, FontStyle.Regular)
                ' The number box takes the right-hand 35% of the same row, so on a 300-wide page
                ' it starts at 195.
                Pt1 = New Rectangle(Print_Width - Print_Width * 0.35, Top_Margine, Print_Width * 0.35, Print_Height)
                Pn.Color = Color.Gray

                Dim FontNameBillNo As Font = Print_Font_Title
                Dim ConfigBillNo = SalesEst_Print_Ini

                ' Only the font of the bill number can be overridden; its box stays in the
                ' right-hand 35%.
                If Val(ConfigBillNo.Print_Head_BillNo(ConfigBillNo.Print)) = 1 Then
                    FName = ConfigBillNo.Print_Head_BillNo(ConfigBillNo.FontName)
                    If FName = String.Empty Then FName = Font_Name
                    FSize = Val(ConfigBillNo.Print_Head_BillNo(ConfigBillNo.FontSize))
                    If FSize <= 0 Then FSize = 8
                    FBold = Val(ConfigBillNo.Print_Head_BillNo(ConfigBillNo.FontBold)) <> 0
                    FontStyle_prpty = FontStyle.Regular
                    If FBold Then
                        FontStyle_prpty = FontStyle.Bold
                    End If
                    FontNameBillNo = New Font(FName, FSize, FontStyle_prpty)
                End If

                ' With the counter bill number flag on, the text becomes Ctr_Code/SalEst_Ref_No.
                ' This block runs after the plain bill number override, so its font wins when both
                ' are on.
                If Val(ConfigBillNo.Print_Head_CtrBillNo(ConfigBillNo.Print)) = 1 Then

                    Print_Text_Title = Trim(Dv_Head(0)("Ctr_Code").ToString) & "/" & Trim(Dv_Head(0)("SalEst_Ref_No").ToString)

                    FName = ConfigBillNo.Print_Head_CtrBillNo(ConfigBillNo.FontName)
                    If FName = String.Empty Then FName = Font_Name
                    FSize = Val(ConfigBillNo.Print_Head_CtrBillNo(ConfigBillNo.FontSize))
                    If FSize <= 0 Then FSize = 8
                    FBold = Val(ConfigBillNo.Print_Head_CtrBillNo(ConfigBillNo.FontBold)) <> 0
                    FontStyle_prpty = FontStyle.Regular
                    If FBold Then
                        FontStyle_prpty = FontStyle.Bold
                    End If
                    FontNameBillNo = New Font(FName, FSize, FontStyle_prpty)

                End If
                e.Graphics.DrawString(Print_Text_Title, FontNameBillNo, Brushes.Black, Pt1, Sea3)

                Print_Text_Title = "Est No"
                ' The Est No label sits in a 30% box that ends where the number box starts,
                ' right-aligned so it reads against the number; at width 300 it spans 105 to 195.
                Pt1 = New Rectangle(Pt1.Left - Print_Width * 0.3, Top_Margine, Print_Width * 0.3, Print_Height)
                e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea2)

                'Date_Lbl
                Top_Margine = Pt1.Top + Pt1.Height + 5
                Print_Text_Title = "Date"
                ' The date row starts 5 below the number row. It splits the width into 21, 30, 23
                ' and 26 percent for the Date label, the date, the Time label and the time. At
                ' width 300 these are 63, 90, 69 and 78, which add up to the full 300.
                Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width * 0.21, Print_Height)

                Pn.Color = Color.LightGray
                Pn.Color = Color.Black 'Solid
                e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea1)

                'Bill Date Value
                Print_Text_Title = Format(Dv_Head(0)("SalEst_Date"), "dd/MM/yyyy")

                ' The date is shown day first (dd/MM/yyyy). Each value box is placed right after
                ' the previous label box by using Pt1.Left + Pt1.Width.
                Pt1 = New Rectangle(Pt1.Left + Pt1.Width, Top_Margine, Print_Width * 0.3, Print_Height)
                Pn.Color = Color.Gray

                Dim FontNameBillDate As Font = Print_Font_Title
                Dim ConfigBillDate = SalesEst_Print_Ini

                ' Only the font of the date value can be overridden; its place in the row stays
                ' fixed.
                If Val(ConfigBillDate.Print_Head_BillDate(ConfigBillDate.Print)) = 1 Then
                    FName = ConfigBillDate.Print_Head_BillDate(ConfigBillDate.FontName)
                    If FName = String.Empty Then FName = Font_Name
                    FSize = Val(ConfigBillDate.Print_Head_BillDate(ConfigBillDate.FontSize))
                    If FSize <= 0 Then FSize = 8
                    FBold = Val(ConfigBillDate.Print_Head_BillDate(ConfigBillDate.FontBold)) <> 0
                    FontStyle_prpty = FontStyle.Regular
                    If FBold Then
                        FontStyle_prpty = FontStyle.Bold
                    End If
                    FontNameBillDate = New Font(FName, FSize, FontStyle_prpty)
                End If

                e.Graphics.DrawString(Print_Text_Title, FontNameBillDate, Brushes.Black, Pt1, Sea1)

                'Time_Lbl
                Print_Text_Title = "Time"
                Pt1 = New Rectangle(Pt1.Left + Pt1.Width, Top_Margine, Print_Width * 0.23, Print_Height)
                Pn.Color = Color.LightGray
                Pn.Color = Color.Black 'Solid
                e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea1)

                'Bill Time Value
                Print_Text_Title = Format(Dv_Head(0)("SalEst_Time"), "hh:mm:ss tt")
                ' The time uses a 12-hour clock with an AM/PM designator (hh:mm:ss tt).
                Pt1 = New Rectangle(Pt1.Left + Pt1.Width, Top_Margine, Print_Width * 0.26, Print_Height)
                Pn.Color = Color.Gray

                Dim FontNameTime As Font = Print_Font_Title
                Dim ConfigTime = SalesEst_Print_Ini

                If Val(ConfigTime.Print_Head_BillTime(ConfigTime.Print)) = 1 Then
                    FName = ConfigTime.Print_Head_BillTime(ConfigTime.FontName)
                    If FName = String.Empty Then FName = Font_Name
                    FSize = Val(ConfigTime.Print_Head_BillTime(ConfigTime.FontSize))
                    If FSize <= 0 Then FSize = 8
                    FBold = Val(ConfigTime.Print_Head_BillTime(ConfigTime.FontBold)) <> 0
                    FontStyle_prpty = FontStyle.Regular
                    If FBold Then
                        FontStyle_prpty = FontStyle.Bold
                    End If
                    FontNameTime = New Font(FName, FSize, FontStyle_prpty)
                End If

                e.Graphics.DrawString(Print_Text_Title, FontNameTime, Brushes.Black, Pt1, Sea1)

                'Cashier Lbl
                Top_Margine = Pt1.Top + Pt1.Height
                Print_Text_Title = "Cashier"
                ' The cashier row sits directly under the date row, without the 5-unit gap. It
                ' reuses the same four column widths, so labels and values line up with the row
                ' above.
                Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width * 0.21, Print_Height)
                Pn.Color = Color.LightGray
                Pn.Color = Color.Black 'Solid
                e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea1)

                'Cashier ID Value
                Print_Text_Title = Login_Id

                ' The cashier value comes from Login_Id and not from the estimate rows.
                Pt1 = New Rectangle(Pt1.Left + Pt1.Width, Top_Margine, Print_Width * 0.3, Print_Height)
                Pn.Color = Color.Gray

                Dim FontNameCashier As Font = Print_Font_Title
                Dim ConfigCashier = SalesEst_Print_Ini

                If Val(ConfigCashier.Print_Head_Cashier(ConfigCashier.Print)) = 1 Then
                    FName = ConfigCashier.Print_Head_Cashier(ConfigCashier.FontName)
                    If FName = String.Empty Then FName = Font_Name
                    FSize = Val(ConfigCashier.Print_Head_Cashier(ConfigCashier.FontSize))
                    If FSize <= 0 Then FSize = 8
                    FBold = Val(ConfigCashier.Print_Head_Cashier(ConfigCashier.FontBold)) <> 0
                    FontStyle_prpty = FontStyle.Regular
                    If FBold Then
                        FontStyle_prpty = FontStyle.Bold
                    End If
                    FontNameCashier = New Font(FName, FSize, FontStyle_prpty)
                End If

                e.Graphics.DrawString(Print_Text_Title, FontNameCashier, Brushes.Black, Pt1, Sea1)

                'Counter Lbl
                Print_Text_Title = "Counter"
                Pt1 = New Rectangle(Pt1.Left + Pt1.Width, Top_Margine, Print_Width * 0.23, Print_Height)
                Pn.Color = Color.LightGray
                Pn.Color = Color.Black 'Solid
                e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea1)
                'Counter Value

                Print_Text_Title = Trim(Dv_Head(0)("Ctr_Code").ToString)

                ' The counter value is the Ctr_Code of the first header row, the same field used
                ' in the counter bill number.
                Pt1 = New Rectangle(Pt1.Left + Pt1.Width, Top_Margine, Print_Width * 0.26, Print_Height)
                Pn.Color = Color.Gray

                Dim FontNameCounter As Font = Print_Font_Title
                Dim ConfigCounter = SalesEst_Print_Ini

                If Val(ConfigCounter.Print_Head_Counter(ConfigCounter.Print)) = 1 Then
                    FName = ConfigCounter.Print_Head_Counter(ConfigCounter.FontName)
                    If FName = String.Empty Then FName = Font_Name
                    FSize = Val(ConfigCounter.Print_Head_Counter(ConfigCounter.FontSize))
                    If FSize <= 0 Then FSize = 8
                    FBold = Val(ConfigCounter.Print_Head_Counter(ConfigCounter.FontBold)) <> 0
                    FontStyle_prpty = FontStyle.Regular
                    If FBold Then
                        FontStyle_prpty = FontStyle.Bold
                    End If
                    FontNameCounter = New Font(FName, FSize, FontStyle_prpty)
                End If
                e.Graphics.DrawString(Print_Text_Title, FontNameCounter, Brushes.Black, Pt1, Sea1)

                'Column heading line
                Print_Height = 30
                ' Column titles start 10 below the cashier row in a 30-high band, with a grey rule
                ' along its top. Pt1 keeps this band so the closing rule can be drawn under it
                ' after the titles.
                Top_Margine = Pt1.Top + Pt1.Height + 10
                Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)
                Pn.Color = Color.LightGray
                Pn.Color = Color.Gray
                e.Graphics.DrawLine(Pn, Pt1.Left, Pt1.Top, Pt1.Left + Pt1.Width, Pt1.Top)
                ' Column titles use a 12-point bold font.
                Print_Font_Title = New Font(Font_Name, 12, FontStyle.Bold)

                If Monitor_Log Then
                    Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Heading Completed")
                    Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Detail Started ...")
                End If

                Print_Text_Title = "Description"
                ' Four column layouts, each covering the full width, are chosen by the MRP and
                ' Rate print flags. With both on, Description gets 43%, MRP 14%, Rate 14%, Qty 12%
                ' and Amt 17%, so at width 300 the columns start at 0, 129, 171, 213 and 249. Any
                ' flag pair that does not match the first three tests, such as MRP 0 with Rate 1,
                ' takes the Rate layout at the end.
                If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                    Pt6_Desc = New Rectangle(Left_Margine, Top_Margine, Print_Width * 0.43, Print_Height)
                    Pt6_MRP = New Rectangle(Pt6_Desc.Left + Pt6_Desc.Width, Pt6_Desc.Top, Print_Width * 0.14, Print_Height)
                    Pt6_Rate = New Rectangle(Pt6_MRP.Left + Pt6_MRP.Width, Pt6_MRP.Top, Print_Width * 0.14, Print_Height)
                    Pt6_Qty = New Rectangle(Pt6_Rate.Left + Pt6_Rate.Width, Pt6_Rate.Top, Print_Width * 0.12, Print_Height)
                    Pt6_Amt = New Rectangle(Pt6_Qty.Left + Pt6_Qty.Width, Pt6_Qty.Top, Print_Width * 0.17, Print_Height)
                ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                    ' With neither MRP nor Rate on, there are three columns of 60, 20 and 20
                    ' percent, and Pt6_MRP and Pt6_Rate are not set on this path.
                    Pt6_Desc = New Rectangle(Left_Margine, Top_Margine, Print_Width * 0.6, Print_Height)
                    Pt6_Qty = New Rectangle(Pt6_Desc.Left + Pt6_Desc.Width, Pt6_Desc.Top, Print_Width * 0.2, Print_Height)
                    Pt6_Amt = New Rectangle(Pt6_Qty.Left + Pt6_Qty.Width, Pt6_Qty.Top, Print_Width * 0.2, Print_Height)
                ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                    Pt6_Desc = New Rectangle(Left_Margine, Top_Margine, Print_Width * 0.5, Print_Height)
                    Pt6_MRP = New Rectangle(Pt6_Desc.Left + Pt6_Desc.Width, Pt6_Desc.Top, Print_Width * 0.17, Print_Height)
                    Pt6_Qty = New Rectangle(Pt6_MRP.Left + Pt6_MRP.Width, Pt6_MRP.Top, Print_Width * 0.13, Print_Height)
                    Pt6_Amt = New Rectangle(Pt6_Qty.Left + Pt6_Qty.Width, Pt6_Qty.Top, Print_Width * 0.2, Print_Height)
                Else
                    Pt6_Desc = New Rectangle(Left_Margine, Top_Margine, Print_Width * 0.5, Print_Height)
                    Pt6_Rate = New Rectangle(Pt6_Desc.Left + Pt6_Desc.Width, Pt6_Desc.Top, Print_Width * 0.17, Print_Height)
                    Pt6_Qty = New Rectangle(Pt6_Rate.Left + Pt6_Rate.Width, Pt6_Rate.Top, Print_Width * 0.13, Print_Height)
                    Pt6_Amt = New Rectangle(Pt6_Qty.Left + Pt6_Qty.Width, Pt6_Qty.Top, Print_Width * 0.2, Print_Height)
                End If

                Dim Config6 = SalesEst_Print_Ini
                ' A print flag of 1 on a column's settings entry replaces only that column's left
                ' and width here. The band's top and its 30-unit height are kept, and the other
                ' columns are not moved to make room.
                If Val(Config6.Print_Item_Desc(Config6.Print)) = 1 Then
                    Pt6_Desc = New Rectangle(Val(Config6.Print_Item_Desc(Config6.Left)), Top_Margine, Val(Config6.Print_Item_Desc(Config6.Width)), Print_Height)
                End If

                Dim Config7 = SalesEst_Print_Ini
                If Val(Config7.Print_Item_Rate(Config7.Print)) = 1 Then
                    Pt6_Rate = New Rectangle(Val(Config7.Print_Item_Rate(Config7.Left)), Top_Margine, Val(Config7.Print_Item_Rate(Config7.Width)), Print_Height)
                End If

                Dim Config8 = SalesEst_Print_Ini
                If Val(Config8.Print_Item_MRP(Config8.Print)) = 1 Then
                    Pt6_MRP = New Rectangle(Val(Config8.Print_Item_MRP(Config8.Left)), Top_Margine, Val(Config8.Print_Item_MRP(Config8.Width)), Print_Height)
                End If

                Dim Config9 = SalesEst_Print_Ini
                If Val(Config9.Print_Item_Qty(Config9.Print)) = 1 Then
                    Pt6_Qty = New Rectangle(Val(Config9.Print_Item_Qty(Config9.Left)), Top_Margine, Val(Config9.Print_Item_Qty(Config9.Width)), Print_Height)
                End If

                Dim Config10 = SalesEst_Print_Ini
                If Val(Config10.Print_Item_Amt(Config10.Print)) = 1 Then
                    Pt6_Amt = New Rectangle(Val(Config10.Print_Item_Amt(Config10.Left)), Top_Margine, Val(Config10.Print_Item_Amt(Config10.Width)), Print_Height)
                End If

                ' Print_Height drops back to 20 here, but the title boxes already built keep their
                ' 30-unit height.
                Print_Height = 20
                e.Graphics.DrawString("Description", Print_Font_Title, Brushes.Black, Pt6_Desc, Sea1)
                ' The Rate and MRP titles are drawn only when their print flags are on, whatever
                ' an override has done to their boxes.
                If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                    e.Graphics.DrawString("Rate", Print_Font_Title, Brushes.Black, Pt6_Rate, Sea2)
                End If
                If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                    e.Graphics.DrawString("MRP", Print_Font_Title, Brushes.Black, Pt6_MRP, Sea2)
                End If
                e.Graphics.DrawString("Qty", Print_Font_Title, Brushes.Black, Pt6_Qty, Sea2)
                e.Graphics.DrawString("Amt", Print_Font_Title, Brushes.Black, Pt6_Amt, Sea2)
                ' Closing rule along the bottom of the 30-high title band.
                e.Graphics.DrawLine(Pn, Pt1.Left, Pt1.Top + Pt1.Height, Pt1.Left + Pt1.Width, Pt1.Top + Pt1.Height)
                ' The item block starts at the bottom of the Description title box with no height
                ' yet. Its height is filled in after the rows are drawn, and the footer is placed
                ' from it.
                Item_Block_Rec = New Rectangle(Pt6_Desc.Left, Pt6_Desc.Top + Pt6_Desc.Height, Print_Width, 0)
            Else
                'For None 1st page
                Print_Height = 0
                Left_Margine = 0
                Top_Margine = 0
                ' On later pages the rows restart at the top. This Description box has height 0,
                ' so the first row's top is 0 + 0 + 5 = 5, and Item_Block_Rec stays an empty
                ' rectangle with top 0.
                Pt6_Desc = New Rectangle(Left_Margine, Top_Margine, Print_Width * 0.43, Print_Height)
                Print_Height = 20

            End If

            Tot_Item = 0
            ' Footer totals are read from the first header row, not summed from the detail rows.
            ' Val takes only the leading number of each field's text, so a null or empty field
            ' gives 0.
            Pp_ItemTotal = Val(Dv_Head(0)("SalEst_Basic_Amt").ToString & "")
            Net_Amount = Val(Dv_Head(0)("SalEst_Net_Amt").ToString & "")
            Pp_ItemDisc = Val(Dv_Head(0)("SalEst_Item_Disc_Amt").ToString & "")
            Pp_CashDiscPerc = Val(Dv_Head(0)("SalEst_Cash_Disc1_Perc").ToString & "")
            Pp_CashDiscAmt = Val(Dv_Head(0)("SalEst_Cash_Disc1_Amt").ToString & "")
            Pp_Vat_Amount = Val(Dv_Head(0)("SalEst_Vat_Amt").ToString & "")
            Pp_Round_Amount = Val(Dv_Head(0)("SalEst_Round_Off_Amt").ToString & "")
            Tot_Qty = Val(Dv_Head(0)("SalEst_Total_Qty").ToString & "")
            Print_Font_Title = New Font(Font_Name, 10, FontStyle.Regular)
            Print_Height = 15
            ' Item rows are 15 high unless LineItemHeight sets another non-zero value.
            If SalesEst_Print_Ini.LineItemHeight <> 0 Then Print_Height = SalesEst_Print_Ini.LineItemHeight
            Pp_SelBarCodePrice = Pp_CashDiscAmt
            ' Each column starts with the 10-point regular font. A column whose settings entry has
            ' its print flag on swaps in its own font inside the row loop, and that font then
            ' stays for the following rows and for the return summary.
            Dim Print_PrintItem_Font As Font = Print_Font_Title
            Dim Print_RetailPrice_Font As Font = Print_Font_Title
            Dim Print_MRP_Font As Font = Print_Font_Title
            Dim Print_Qty_Font As Font = Print_Font_Title
            Dim Print_Amount_Font As Font = Print_Font_Title

            ' The loop resumes at the row stored by the last page break. Tot_Item, the return,
            ' offer and reminder texts, and the running sums are locals, so they only cover the
            ' rows handled in this call. Pp_Decimal first takes the sale rows of earlier pages.
            For Pp_Row As Integer = 0 To More_Page_CurRow - 1
                Qty = Val(Dv_Dtl(Pp_Row)("SalEst_Qty").ToString & "")
                Rec_Pos = Dv_Item.Find(Val(Dv_Dtl(Pp_Row)("SalEst_Item_Code").ToString & ""))
                ' Only sale rows with a fractional quantity and a known item count here. A whole
                ' quantity such as 3 gives (3 * 1000) Mod 1000 = 0 and is ignored, while 2.5 gives
                ' 500 and lets that item's decimal count raise Pp_Decimal.
                If Qty > 0 And Rec_Pos >= 0 And CInt((Qty * 1000) Mod 1000) <> 0 Then
                    If Val(Dv_Item(Rec_Pos)("item_decimal").ToString & "") > Pp_Decimal Then Pp_Decimal = Val(Dv_Item(Rec_Pos)("item_decimal").ToString & "")
                End If
            Next
            For I = More_Page_CurRow To Dv_Dtl.Count - 1
                ' Each per-row field passes through Val, so a blank value reads as 0.
                Pt = Val(Dv_Dtl(I)("SalEst_Item_Code").ToString & "")
                Qty = Val(Dv_Dtl(I)("SalEst_Qty").ToString & "")
                FreeQty = 0
                RetailPrice = Val(Dv_Dtl(I)("SalEst_Selling").ToString & "")
                Pp_MRP = Val(Dv_Dtl(I)("SalEst_Mrp").ToString & "")
                Pp_Disc_Perc = Val(Dv_Dtl(I)("SalEst_Item_Disc_Perc").ToString & "")
                PP_ItemNet = Val(Dv_Dtl(I)("SalEst_Item_Disc_Amt").ToString & "")
                Pp_BasicAmt = Val(Dv_Dtl(I)("SalEst_Basic_Amt").ToString & "")
                Pp_NetAmt = Val(Dv_Dtl(I)("SalEst_Net_Amt").ToString & "")
                Pp_ItemVat = Val(Dv_Dtl(I)("SalEst_Vat_Amt").ToString & "")
                CustOffer = Trim(Dv_Dtl(I)("SalEst_Cust_Offer").ToString & "")

                ' The item master lookup is by item code. When it finds nothing (-1), the row
                ' still prints, with an empty name and a whole-number quantity format.
                Rec_Pos = Dv_Item.Find(Pt)
                Item_Decimal = 0
                Item_IS_Remind = 0
                Item_Remind_Qty = 0
                Item_LngName = String.Empty
                Item_Name = String.Empty
                If Rec_Pos >= 0 Then
                    Item_Name = Trim(Dv_Item(Rec_Pos)("Item_Name").ToString & "")
                    Item_Decimal = Val(Dv_Item(Rec_Pos)("item_decimal").ToString & "")
                    Item_IS_Remind = Val(Dv_Item(Rec_Pos)("item_is_remind").ToString & "")
                    Item_Remind_Qty = Val(Dv_Item(Rec_Pos)("item_remind_qty").ToString & "")
                    ' The regional short name replaces the normal name only when the item's
                    ' Item_ID is not "0", a regional language is set and the short name is not
                    ' blank. Prop_Regional_Langauge is later used as the font family name for
                    ' drawing it.
                    If Trim(Dv_Item(Rec_Pos)("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item(Rec_Pos)("item_lngShort_Name").ToString & "") <> "" Then Item_LngName = Trim(Dv_Item(Rec_Pos)("item_lngShort_Name").ToString & "")
                End If


                ' The MRP shown is never below the selling rate: a rate of 55 against an MRP of 50
                ' prints 55 in both columns.
                If RetailPrice > Pp_MRP Then Pp_MRP = RetailPrice

                ' Tot_Item counts every row handled in this call, returns included, so three sales
                ' and one return show Items 4 in the footer.
                Tot_Item = Tot_Item + 1
                ' FreeQty is reset to 0 for each row above, so this branch is chosen by Qty > 0.
                ' Rows with zero or negative quantity go to the return list in the Else part.
                If Qty > 0 Or FreeQty > 0 Then
                    ' Only the first three decimals are tested. Qty 2.5 gives 2500 Mod 1000 = 500
                    ' and keeps the item's decimals, so an item with 3 decimals prints 2.500. Qty
                    ' 3 gives 0 and prints 3, even for a decimal item.
                    Dim Actual_Decimal As Integer = (Qty * 1000) Mod 1000
                    If Actual_Decimal = 0 Then Item_Decimal = 0
                    Amount = Format(Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                    ' Keeps the largest decimal count seen on the estimate, so the total quantity
                    ' in the footer is shown with at least that many places.
                    If Item_Decimal > Pp_Decimal Then Pp_Decimal = Item_Decimal
                    Print_Text_Title = LSet(Mid(Item_Name, 1, Print_Width - 22), Print_Width - 22) & RSet(Format(RetailPrice, Format_AmtWithPaise), 7) & RSet(Amount, 7) & RSet(Format(Pp_BasicAmt, Format_AmtWithPaise), 8)

                    '**** 
                    Top_Margine = Pt6_Desc.Top + Pt6_Desc.Height + 5
                    ' Page break before drawing: if the row would come within 5 of the paper
                    ' height, the row index is saved and the next PrintPage call resumes at this
                    ' same row. The test applies only once PC_Height is non-zero, which is set at
                    ' the end of a completed page.
                    If Top_Margine + Print_Height + 5 >= Pheight And PC_Height <> 0 Then
                        e.HasMorePages = True
                        More_Page_CurRow = I
                        Exit Sub
                    End If

                    ' The same four layouts as the title band, rebuilt for each row at the new top
                    ' with the item line height.
                    If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                        Pt6_Desc = New Rectangle(Left_Margine, Top_Margine, Print_Width * 0.43, Print_Height)
                        Pt6_MRP = New Rectangle(Pt6_Desc.Left + Pt6_Desc.Width, Pt6_Desc.Top, Print_Width * 0.14, Print_Height)
                        Pt6_Rate = New Rectangle(Pt6_MRP.Left + Pt6_MRP.Width, Pt6_MRP.Top, Print_Width * 0.14, Print_Height)
                        Pt6_Qty = New Rectangle(Pt6_Rate.Left + Pt6_Rate.Width, Pt6_Rate.Top, Print_Width * 0.12, Print_Height)
                        Pt6_Amt = New Rectangle(Pt6_Qty.Left + Pt6_Qty.Width, Pt6_Qty.Top, Print_Width * 0.17, Print_Height)
                    ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                        Pt6_Desc = New Rectangle(Left_Margine, Top_Margine, Print_Width * 0.6, Print_Height)
                        Pt6_Qty = New Rectangle(Pt6_Desc.Left + Pt6_Desc.Width, Pt6_Desc.Top, Print_Width * 0.2, Print_Height)
                        Pt6_Amt = New Rectangle(Pt6_Qty.Left + Pt6_Qty.Width, Pt6_Qty.Top, Print_Width * 0.2, Print_Height)
                    ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                        Pt6_Desc = New Rectangle(Left_Margine, Top_Margine, Print_Width * 0.5, Print_Height)
                        Pt6_MRP = New Rectangle(Pt6_Desc.Left + Pt6_Desc.Width, Pt6_Desc.Top, Print_Width * 0.17, Print_Height)
                        Pt6_Qty = New Rectangle(Pt6_MRP.Left + Pt6_MRP.Width, Pt6_MRP.Top, Print_Width * 0.13, Print_Height)
                        Pt6_Amt = New Rectangle(Pt6_Qty.Left + Pt6_Qty.Width, Pt6_Qty.Top, Print_Width * 0.2, Print_Height)
                    Else
                        Pt6_Desc = New Rectangle(Left_Margine, Top_Margine, Print_Width * 0.5, Print_Height)
                        Pt6_Rate = New Rectangle(Pt6_Desc.Left + Pt6_Desc.Width, Pt6_Desc.Top, Print_Width * 0.17, Print_Height)
                        Pt6_Qty = New Rectangle(Pt6_Rate.Left + Pt6_Rate.Width, Pt6_Rate.Top, Print_Width * 0.13, Print_Height)
                        Pt6_Amt = New Rectangle(Pt6_Qty.Left + Pt6_Qty.Width, Pt6_Qty.Top, Print_Width * 0.2, Print_Height)
                    End If
                    Dim Config6 = SalesEst_Print_Ini
                    ' In the rows an override takes left, width and height from its settings entry
                    ' as well as the font. A blank height reads as 0, so the next row then starts
                    ' only 5 below this row's top.
                    If Val(Config6.Print_Item_Desc(Config6.Print)) = 1 Then
                        Pt6_Desc = New Rectangle(Val(Config6.Print_Item_Desc(Config6.Left)), Top_Margine, Val(Config6.Print_Item_Desc(Config6.Width)), Val(Config6.Print_Item_Desc(Config6.Height)))

                        FName = Config6.Print_Item_Desc(Config6.FontName)
                        If FName = String.Empty Then FName = Font_Name
                        FSize = Val(Config6.Print_Item_Desc(Config6.FontSize))
                        If FSize <= 0 Then FSize = 8
                        FBold = Val(Config6.Print_Item_Desc(Config6.FontBold)) <> 0
                        FontStyle_prpty = FontStyle.Regular
                        If FBold Then
                            FontStyle_prpty = FontStyle.Bold
                        End If
                        Print_PrintItem_Font = New Font(FName, FSize, FontStyle_prpty)
                    End If

                    ' The Rate, MRP, Qty and Amt overrides follow the same pattern. Each changes
                    ' only its own column box and font, and the font it sets stays in use for
                    ' later rows.
                    Dim Config7 = SalesEst_Print_Ini
                    If Val(Config7.Print_Item_Rate(Config7.Print)) = 1 Then
                        Pt6_Rate = New Rectangle(Val(Config7.Print_Item_Rate(Config7.Left)), Top_Margine, Val(Config7.Print_Item_Rate(Config7.Width)), Val(Config7.Print_Item_Rate(Config7.Height)))

                        FName = Config7.Print_Item_Rate(Config7.FontName)
                        If FName = String.Empty Then FName = Font_Name
                        FSize = Val(Config7.Print_Item_Rate(Config7.FontSize))
                        If FSize <= 0 Then FSize = 8
                        FBold = Val(Config7.Print_Item_Rate(Config7.FontBold)) <> 0
                        FontStyle_prpty = FontStyle.Regular
                        If FBold Then
                            FontStyle_prpty = FontStyle.Bold
                        End If
                        Print_RetailPrice_Font = New Font(FName, FSize, FontStyle_prpty)

                    End If

                    Dim Config8 = SalesEst_Print_Ini
                    If Val(Config8.Print_Item_MRP(Config8.Print)) = 1 Then
                        Pt6_MRP = New Rectangle(Val(Config8.Print_Item_MRP(Config8.Left)), Top_Margine, Val(Config8.Print_Item_MRP(Config8.Width)), Val(Config8.Print_Item_MRP(Config8.Height)))

                        FName = Config8.Print_Item_MRP(Config8.FontName)
                        If FName = String.Empty Then FName = Font_Name
                        FSize = Val(Config8.Print_Item_MRP(Config8.FontSize))
                        If FSize <= 0 Then FSize = 8
                        FBold = Val(Config8.Print_Item_MRP(Config8.FontBold)) <> 0
                        FontStyle_prpty = FontStyle.Regular
                        If FBold Then
                            FontStyle_prpty = FontStyle.Bold
                        End If
                        Print_MRP_Font = New Font(FName, FSize, FontStyle_prpty)

                    End If

                    Dim Config9 = SalesEst_Print_Ini
                    If Val(Config9.Print_Item_Qty(Config9.Print)) = 1 Then
                        Pt6_Qty = New Rectangle(Val(Config9.Print_Item_Qty(Config9.Left)), Top_Margine, Val(Config9.Print_Item_Qty(Config9.Width)), Val(Config9.Print_Item_Qty(Config9.Height)))

                        FName = Config9.Print_Item_Qty(Config9.FontName)
                        If FName = String.Empty Then FName = Font_Name
                        FSize = Val(Config9.Print_Item_Qty(Config9.FontSize))
                        If FSize <= 0 Then FSize = 8
                        FBold = Val(Config9.Print_Item_Qty(Config9.FontBold)) <> 0
                        FontStyle_prpty = FontStyle.Regular
                        If FBold Then
                            FontStyle_prpty = FontStyle.Bold
                        End If
                        Print_Qty_Font = New Font(FName, FSize, FontStyle_prpty)

                    End If

                    Dim Config10 = SalesEst_Print_Ini
                    If Val(Config10.Print_Item_Amt(Config10.Print)) = 1 Then
                        Pt6_Amt = New Rectangle(Val(Config10.Print_Item_Amt(Config10.Left)), Top_Margine, Val(Config10.Print_Item_Amt(Config10.Width)), Val(Config10.Print_Item_Amt(Config10.Height)))

                        FName = Config10.Print_Item_Amt(Config10.FontName)
                        If FName = String.Empty Then FName = Font_Name
                        FSize = Val(Config10.Print_Item_Amt(Config10.FontSize))
                        If FSize <= 0 Then FSize = 8
                        FBold = Val(Config10.Print_Item_Amt(Config10.FontBold)) <> 0
                        FontStyle_prpty = FontStyle.Regular
                        If FBold Then
                            FontStyle_prpty = FontStyle.Bold
                        End If
                        Print_Amount_Font = New Font(FName, FSize, FontStyle_prpty)

                    End If

                    If Qty > 0 Then
                        If Item_LngName <> "" Then
                            ' The regional name is drawn in bold with a font built from the
                            ' regional language name and Language_Font_Size. Draw_With_Temp_Font
                            ' disposes that font once the text is drawn.
                            Draw_With_Temp_Font(e.Graphics, Item_LngName, New Font(Prop_Regional_Langauge, SalesEst_Print_Ini.Language_Font_Size, FontStyle.Bold), Brushes.Black, Pt6_Desc, Sea1)
                        Else
                            ' Otherwise the plain item name uses the Description column's current
                            ' font, which may come from its override.
                            e.Graphics.DrawString(Item_Name, Print_PrintItem_Font, Brushes.Black, Pt6_Desc, Sea1)
                        End If
                        ' Column values follow the same print flags as the titles. Amounts use
                        ' Format_AmtWithPaise, and the Amt column shows the row's basic amount,
                        ' not its net amount.
                        If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                            e.Graphics.DrawString(Format(RetailPrice, Format_AmtWithPaise), Print_RetailPrice_Font, Brushes.Black, Pt6_Rate, Sea2)
                        End If

                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                            e.Graphics.DrawString(Format(Pp_MRP, Format_AmtWithPaise), Print_MRP_Font, Brushes.Black, Pt6_MRP, Sea2)
                        End If
                        e.Graphics.DrawString(Amount, Print_Qty_Font, Brushes.Black, Pt6_Qty, Sea2)
                        e.Graphics.DrawString(Format(Pp_BasicAmt, Format_AmtWithPaise), Print_Amount_Font, Brushes.Black, Pt6_Amt, Sea2)

                        Pp_SelBarCodePrice += (Pp_MRP - RetailPrice) * Qty

                    ElseIf FreeQty > 0 And Qty = 0 Then
                        Amount = Format(FreeQty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                        If Item_LngName <> "" Then
                            Draw_With_Temp_Font(e.Graphics, Item_LngName, New Font(Prop_Regional_Langauge, SalesEst_Print_Ini.Language_Font_Size, FontStyle.Bold), Brushes.Black, Pt6_Desc, Sea1)
                        Else
                            Draw_With_Temp_Font(e.Graphics, Item_Name, New Font(Print_PrintItem_Font.Name, Print_PrintItem_Font.Size, FontStyle.Bold), Brushes.Black, Pt6_Desc, Sea1)
                        End If
                        If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                            Draw_With_Temp_Font(e.Graphics, Format(RetailPrice, Format_AmtWithPaise), New Font(Print_RetailPrice_Font.Name, Print_RetailPrice_Font.Size, FontStyle.Bold), Brushes.Black, Pt6_Rate, Sea2)
                        End If
                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                            Draw_With_Temp_Font(e.Graphics, Format(Pp_MRP, Format_AmtWithPaise), New Font(Print_MRP_Font.Name, Print_MRP_Font.Size, FontStyle.Bold), Brushes.Black, Pt6_MRP, Sea2)
                        End If
                        Draw_With_Temp_Font(e.Graphics, Amount, New Font(Print_Qty_Font.Name, Print_Qty_Font.Size, FontStyle.Bold), Brushes.Black, Pt6_Qty, Sea2)
                        Draw_With_Temp_Font(e.Graphics, "Free", New Font(Print_Amount_Font.Name, Print_Amount_Font.Size + 1, FontStyle.Bold), Brushes.Black, Pt6_Amt, Sea2)
                    End If

                    'Free Qty print
                    If FreeQty > 0 And Qty > 0 Then
                        Amount = Format(FreeQty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                        Top_Margine = Pt6_Desc.Top + Pt6_Desc.Height
                        Pt6_Desc = New Rectangle(Left_Margine, Top_Margine, Pt6_Qty.Left, 15)
                        Pt6_Rate = New Rectangle(Pt6_Rate.Left, Pt6_Desc.Top, Pt6_Rate.Width, 15)
                        Pt6_Qty = New Rectangle(Pt6_Qty.Left, Pt6_Rate.Top, Pt6_Qty.Width, 15)
                        Pt6_Amt = New Rectangle(Pt6_Amt.Left, Pt6_Qty.Top, Pt6_Amt.Width, 15)
                        Print_Text_Title = "Free Qty"
                        Draw_With_Temp_Font(e.Graphics, Print_Text_Title, New Font(Print_PrintItem_Font.Name, Print_PrintItem_Font.Size + 1, FontStyle.Bold), Brushes.Black, Pt6_Desc, Sea1)
                        Draw_With_Temp_Font(e.Graphics, Amount, New Font(Print_Qty_Font.Name, Print_Qty_Font.Size + 1, FontStyle.Bold), Brushes.Black, Pt6_Qty, Sea2)

                    End If

                    ' Item discount line: only for rows with a non-zero discount amount, and drawn
                    ' only when Print_ItemDiscount is on.
                    If PP_ItemNet <> 0 Then

                        If SalesEst_Print_Ini.Print_ItemDiscount Then
                            Top_Margine = Pt6_Desc.Top + Pt6_Desc.Height

                            ' The discount line sits right under the item row and is 15 high. Its
                            ' description box runs from the left edge up to the Amt column so
                            ' longer text fits. Because Pt6_Desc now points at this line, the next
                            ' row starts below it.
                            Pt6_Desc = New Rectangle(Left_Margine, Top_Margine, Pt6_Amt.Left, 15)
                            Pt6_Rate = New Rectangle(Pt6_Rate.Left, Pt6_Desc.Top, Pt6_Rate.Width, 15)
                            Pt6_Qty = New Rectangle(Pt6_Qty.Left, Pt6_Rate.Top, Pt6_Qty.Width, 15)
                            Pt6_Amt = New Rectangle(Pt6_Amt.Left, Pt6_Qty.Top, Pt6_Amt.Width, 15)
                            Print_Text_Title = "Discount"
                            ' The percentage is added only when it is non-zero and the percent
                            ' setting is on: 10 prints as Discount 10.00 %.
                            If Pp_Disc_Perc <> 0 And SalesEst_Print_Ini.Print_ItemDiscountPerc Then Print_Text_Title = Print_Text_Title & " " & Format(Pp_Disc_Perc, "#0.00") & " %"
                            e.Graphics.DrawString(Print_Text_Title, Print_PrintItem_Font, Brushes.Black, Pt6_Desc, Sea1)
                            e.Graphics.DrawString(Format(PP_ItemNet, Format_AmtWithPaise), Print_Amount_Font, Brushes.Black, Pt6_Amt, Sea2)
                        End If

                        Pp_SelBarCodePrice += PP_ItemNet

                    End If

                    If SalesEst_Print_Ini.Print_Delivery_Prefix <> "" And Val(Pp_ItemsDelivered) > 0 Then
                        Amount = Format(Pp_ItemsDelivered, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                        Amount = SalesEst_Print_Ini.Print_Delivery_Prefix & " " & Amount
                        Top_Margine = Pt6_Desc.Top + Pt6_Desc.Height

                        Pt6_Desc = New Rectangle(Left_Margine, Top_Margine, Pt6_Qty.Left, 15)
                        Pt6_Rate = New Rectangle(Pt6_Rate.Left, Pt6_Desc.Top, Pt6_Rate.Width, 15)
                        Pt6_Qty = New Rectangle(Pt6_Qty.Left, Pt6_Rate.Top, Pt6_Qty.Width, 15)
                        Pt6_Amt = New Rectangle(Pt6_Amt.Left, Pt6_Qty.Top, Pt6_Amt.Width, 15)
                        Print_Text_Title = "Delivered"
                        Draw_With_Temp_Font(e.Graphics, Print_Text_Title, New Font(Print_PrintItem_Font.Name, Print_PrintItem_Font.Size + 1, FontStyle.Bold), Brushes.Black, Pt6_Desc, Sea1)
                        Draw_With_Temp_Font(e.Graphics, Amount, New Font(Print_Qty_Font.Name, Print_Qty_Font.Size + 1, FontStyle.Bold), Brushes.Black, Pt6_Qty, Sea2)
                        Pp_ItemsDelivered = 0
                    End If


                    If Val(Pp_ItemsDelivered) > 0 Then
                        Amount = Format(Val(Pp_ItemsDelivered), IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                        If Print_Delivered <> String.Empty Then Print_Delivered &= vbCrLf
                        Print_Delivered = Print_Delivered & LSet(Mid(Item_Name, 1, 18), 18) & "-+-" & RSet(Format(RetailPrice, Format_AmtWithPaise), 7) & "-+-" & RSet(Amount, 7)
                    End If

                    If CustOffer <> String.Empty Then
                        If Print_CusOff <> String.Empty Then Print_CusOff &= vbCrLf
                        ' The offer line is keyed by the running row number, padded to 5, and
                        ' carries the billed quantity.
                        Print_CusOff = Print_CusOff & LSet(Tot_Item, 5) & "-+-" & Mid(CustOffer, 1, 20) & "-+-" & RSet(Format(Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal))), 7)
                    End If

                    If Val(Item_IS_Remind) > 0 And Val(Item_Remind_Qty) < Val(Qty) Then
                        Amount = Format(Val(Qty), IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                        If Print_Reminder <> String.Empty Then Print_Reminder &= vbCrLf
                        Print_Reminder = Print_Reminder & LSet(Mid(Item_Name, 1, 18), 18) & "-+-" & RSet(Amount, 7) & "-+-" & RSet(Format(Pp_NetAmt, Format_AmtWithPaise), 7)
                        PP_RemindAmt = Val(PP_RemindAmt) + Val(Pp_NetAmt)
                    End If
                Else
                    ' Return rows (quantity 0 or below) are not drawn here. Each is packed into
                    ' Print_Return as name, rate, quantity and basic amount joined by -+-, with
                    ' lines separated by CRLF, and unpacked after the loop. The name is cut and
                    ' padded to 18 characters.
                    Amount = Format(Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                    If Print_Return <> String.Empty Then Print_Return &= vbCrLf
                    Print_Return = Print_Return & LSet(Mid(Item_Name, 1, 18), 18) & "-+-" & Format(RetailPrice, Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(Amount, 7) & "-+-" & Format(Pp_BasicAmt, Format_AmtWithPaise).PadLeft(8)
                    ' A row discount becomes its own line named Discount with 0 placeholders, so
                    ' it still splits into four fields and its amount lands in the fourth.
                    If PP_ItemNet <> 0 Then Print_Return = Print_Return & vbCrLf & "Discount-+-0-+-0-+-" & Format(PP_ItemNet, Format_AmtWithPaise).PadLeft(8)

                    ' Pp_ItemVatReturn sums the basic amounts of the return rows handled in this
                    ' call. Below, it decides whether the sales and returns summary is printed.
                    Pp_ItemVatReturn = Pp_ItemVatReturn + Pp_BasicAmt
                End If
                Pp_Bill_MRP_Tot = Pp_Bill_MRP_Tot + Pp_BasicAmt
                PP_Bill_Net_Tot = PP_Bill_Net_Tot + PP_ItemNet
            Next

            ' The item block now runs down to the bottom of the last Amt box drawn. With a block
            ' top of 210 and a last Amt box at 400 that is 15 high, the height is 205 and the
            ' footer starts at 418.
            Item_Block_Rec = New Rectangle(Item_Block_Rec.Left, Item_Block_Rec.Top, Item_Block_Rec.Width, Pt6_Amt.Top + Pt6_Amt.Height - Item_Block_Rec.Top)
            'Available Paper Height
            Top_Margine = Item_Block_Rec.Top + Item_Block_Rec.Height + 3


            ' The same check is made for the footer's first line. If it does not fit,
            ' More_Page_CurRow is set to I, which after a full loop is past the last row. The next
            ' call then draws no rows and starts the footer near the top of a new page, with block
            ' height 0 and top 3.
            If Top_Margine + Print_Height + 5 >= Pheight And PC_Height <> 0 Then
                e.HasMorePages = True
                More_Page_CurRow = I
                Exit Sub
            End If

            If I >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If


            ' The sales and returns summary appears only when the return rows handled in this call
            ' have a non-zero total basic amount.
            If Pp_ItemVatReturn <> 0 Then
                Top_Margine = Item_Block_Rec.Top + Item_Block_Rec.Height + 2
                Pt6_Desc = New Rectangle(Left_Margine, Top_Margine, Print_Width * 0.67, Print_Height)
                Pt6_Amt = New Rectangle(Pt6_Desc.Left + Pt6_Desc.Width, Pt6_Desc.Top, Print_Width * 0.33, Print_Height)
                Print_Text_Title = "Sales : "
                e.Graphics.DrawString(Print_Text_Title, Print_PrintItem_Font, Brushes.Black, Pt6_Desc, Sea2)

                ' Sales is the header basic total minus the return total: a header total of 500
                ' with returns summing to -100 prints 600.
                Print_Text_Title = Format(Pp_ItemTotal - Pp_ItemVatReturn, Format_AmtWithPaise)
                e.Graphics.DrawString(Print_Text_Title, Print_Amount_Font, Brushes.Black, Pt6_Amt, Sea2)
                ' This step and the step at the top of the loop leave one blank line between the
                ' Sales line and the first return row: Sales at 418 puts that row at 448 with
                ' 15-high lines.
                Top_Margine = Top_Margine + Print_Height

                RecArr = Split(Print_Return, vbCrLf)
                For I = 0 To UBound(RecArr)
                    Top_Margine = Top_Margine + Print_Height
                    RecItemArr = Split(RecArr(I), "-+-")
                    Item_Name = Trim(RecItemArr(0))
                    ' Rate and amount come back as formatted text. They are turned into numbers
                    ' again and then reformatted for drawing.
                    RetailPrice = Trim(RecItemArr(1))
                    Amount = Trim(RecItemArr(2))
                    Pp_BasicAmt = Trim(RecItemArr(3))


                    ' Return lines always use the four-column Rate layout, whatever the MRP and
                    ' Rate flags chose for sale rows.
                    Pt6_Desc = New Rectangle(Left_Margine, Top_Margine, Print_Width * 0.5, Print_Height)
                    Pt6_Rate = New Rectangle(Pt6_Desc.Left + Pt6_Desc.Width, Pt6_Desc.Top, Print_Width * 0.17, Print_Height)
                    Pt6_Qty = New Rectangle(Pt6_Rate.Left + Pt6_Rate.Width, Pt6_Rate.Top, Print_Width * 0.13, Print_Height)
                    Pt6_Amt = New Rectangle(Pt6_Qty.Left + Pt6_Qty.Width, Pt6_Qty.Top, Print_Width * 0.2, Print_Height)
                    ' A line whose name is Discount, in any case, prints only its label and amount
                    ' and leaves the rate and quantity columns empty.
                    If Trim(Item_Name).ToUpper <> Trim("Discount").ToUpper Then
                        e.Graphics.DrawString(Item_Name, Print_PrintItem_Font, Brushes.Black, Pt6_Desc, Sea1)
                        e.Graphics.DrawString(Format(Val(RetailPrice), Format_AmtWithPaise), Print_RetailPrice_Font, Brushes.Black, Pt6_Rate, Sea2)
                        e.Graphics.DrawString(Amount, Print_Qty_Font, Brushes.Black, Pt6_Qty, Sea2)
                        e.Graphics.DrawString(Format(Val(Pp_BasicAmt), Format_AmtWithPaise), Print_Amount_Font, Brushes.Black, Pt6_Amt, Sea2)
                    Else
                        Print_Text_Title = "Discount"
                        e.Graphics.DrawString(Print_Text_Title, Print_PrintItem_Font, Brushes.Black, Pt6_Desc, Sea1)
                        e.Graphics.DrawString(Format(Val(Pp_BasicAmt), Format_AmtWithPaise), Print_Amount_Font, Brushes.Black, Pt6_Amt, Sea2)
                    End If
                Next
                ' One more line of gap comes before the Return total. That total is printed only
                ' when the list has at least two lines, for example a return plus its discount
                ' line; a single return line with no discount gets no Return total.
                Top_Margine = Top_Margine + Print_Height

                If UBound(RecArr) > 0 Then
                    Pt6_Desc = New Rectangle(Left_Margine, Top_Margine, Print_Width * 0.67, Print_Height)
                    Pt6_Amt = New Rectangle(Pt6_Desc.Left + Pt6_Desc.Width, Pt6_Desc.Top, Print_Width * 0.33, Print_Height)
                    Print_Text_Title = "Return : "
                    e.Graphics.DrawString(Print_Text_Title, Print_PrintItem_Font, Brushes.Black, Pt6_Desc, Sea2)

                    Print_Text_Title = Format(Pp_ItemVatReturn, Format_AmtWithPaise)
                    e.Graphics.DrawString(Print_Text_Title, Print_Amount_Font, Brushes.Black, Pt6_Amt, Sea2)

                    Top_Margine = Top_Margine + Print_Height
                End If

            End If

            If Monitor_Log Then
                Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Detail Completed")
                Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Started...")
                Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Total amount Started...")
            End If


            ''{{ E and O ------------------------
            Print_Height = 20

            Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)

            ' A rule across the full width opens the totals block at the current top.
            e.Graphics.DrawLine(Pn, Pt1.Left, Pt1.Top, Pt1.Left + Pt1.Width, Pt1.Top)

            Print_Text_Title = "E & O.E., #Incl Gst"
            If Not Prop_Print_Vat_Details Then Print_Text_Title = "E & O.E."
            Print_Text_Title = ""

            e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea1)

            ''End Of E and O ------------------------}}

            Pt6_Amt = New Rectangle(Pt6_Amt.Left - 20, Top_Margine, Pt6_Amt.Width + 20, Print_Height)

            ' The amount box was just moved 20 to the left and widened by 20, based on the last
            ' Amt box drawn: the item layout's or, when the return summary ran, that summary's.
            ' The gross total shown is the header basic amount in 10-point bold.
            Print_Text_Title = RSet(Format(Pp_ItemTotal, Format_AmtWithPaise), 12)
            Print_Font_Title = New Font(Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt6_Amt, Sea2)

            ' Each total label sits in a 100-wide box that ends where the amount box starts,
            ' right-aligned against it.
            Pt1 = New Rectangle(Pt6_Amt.Left - 100, Top_Margine, 100, Print_Height)
            Print_Font_Title = New Font(Font_Name, 10, FontStyle.Regular)
            Print_Text_Title = "Total : "
            e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea2)

            ' Item discount, cash discount and round-off each add a line only when non-zero. Their
            ' amounts use #####.00, which drops a leading zero, so 0.5 prints as .50 and 12.5 as
            ' 12.50.
            If Val(Pp_ItemDisc) <> 0 Then
                Top_Margine = Top_Margine + Print_Height
                Pt6_Amt = New Rectangle(Pt6_Amt.Left, Top_Margine, Pt6_Amt.Width, Print_Height)
                Print_Text_Title = RSet(Format(Pp_ItemDisc, "#####.00"), 10)
                e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt6_Amt, Sea2)

                Pt1 = New Rectangle(Pt6_Amt.Left - 100, Top_Margine, 100, Print_Height)
                Print_Text_Title = "(-) Item Dis :"
                e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea2)
            End If

            If Val(Pp_CashDiscAmt) <> 0 Then
                Top_Margine = Top_Margine + Print_Height
                Pt6_Amt = New Rectangle(Pt6_Amt.Left, Top_Margine, Pt6_Amt.Width, Print_Height)
                Print_Text_Title = RSet(Format(Pp_CashDiscAmt, "#####.00"), 10)
                e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt6_Amt, Sea2)

                Pt1 = New Rectangle(Pt6_Amt.Left - 100, Top_Margine, 100, Print_Height)
                Print_Text_Title = "(-) Cash Dis :"
                e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea2)
            End If

            If Val(Pp_Round_Amount) <> 0 Then
                Top_Margine = Top_Margine + Print_Height
                Pt6_Amt = New Rectangle(Pt6_Amt.Left, Top_Margine, Pt6_Amt.Width, Print_Height)
                Print_Text_Title = RSet(Format(Pp_Round_Amount, "#####.00"), 10)
                e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt6_Amt, Sea2)

                Pt1 = New Rectangle(Pt6_Amt.Left - 100, Top_Margine, 100, Print_Height)
                Print_Text_Title = "Round Off:"
                e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea2)
            End If

            ' The Qty/Items box takes the left 40% over two lines. Top_Margine is not moved past
            ' it, so the net total box below is drawn beside it on the right rather than
            ' underneath.
            If Tot_Qty <> 0 Then
                Top_Margine = Top_Margine + Print_Height
                Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width * 0.4, Print_Height * 2)
                Pn.Color = Color.Gray
                Pn.DashStyle = Drawing2D.DashStyle.Solid 'Solid
                e.Graphics.DrawLine(Pn, Pt1.Left, Pt1.Top, Pt1.Left + Pt1.Width, Pt1.Top)
                e.Graphics.DrawLine(Pn, Pt1.Left, Pt1.Top + Pt1.Height, Pt1.Left + Pt1.Width, Pt1.Top + Pt1.Height)

                Print_Font_Title = New Font(Font_Name, 12, FontStyle.Regular)
                ' Total quantity is shown with Pp_Decimal places, so a Tot_Qty of 7.5 with
                ' Pp_Decimal 3 prints 7.500. With Pp_Decimal 0 the #0 format applies.
                Amount = Format(Tot_Qty, IIf(Pp_Decimal = 0, "#0", "#0." & New String("0", Pp_Decimal)))
                Print_Text_Title = "Qty : "
                Pt6_Desc = New Rectangle(Left_Margine, Top_Margine, Print_Width * 0.4 * 0.6, Print_Height)
                ' The Qty line is drawn only when Print_Tot_Qty is on, but its space is kept. The
                ' Items line below is drawn regardless.
                If SalesEst_Print_Ini.Print_Tot_Qty Then e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt6_Desc, Sea1)
                Print_Text_Title = Amount
                Pt6_Desc = New Rectangle(Pt6_Desc.Left + Pt6_Desc.Width, Top_Margine, Print_Width * 0.4 * 0.4, Print_Height)
                Print_Font_Title = New Font(Font_Name, 12, FontStyle.Bold)
                If SalesEst_Print_Ini.Print_Tot_Qty Then e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt6_Desc, Sea1)

                Print_Text_Title = "Items : "
                Pt6_Desc = New Rectangle(Left_Margine, Pt6_Desc.Top + Pt6_Desc.Height, Print_Width * 0.4 * 0.6, Print_Height)
                Print_Font_Title = New Font(Font_Name, 12, FontStyle.Regular)
                e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt6_Desc, Sea1)

                ' Tot_Item is assigned to a string here, so the count prints as plain digits.
                Print_Text_Title = Tot_Item
                Pt6_Desc = New Rectangle(Pt6_Desc.Left + Pt6_Desc.Width, Pt6_Desc.Top, Print_Width * 0.4 * 0.4, Print_Height)
                Print_Font_Title = New Font(Font_Name, 12, FontStyle.Bold)
                e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt6_Desc, Sea1)
                'END Qty Items
            Else
                Top_Margine = Top_Margine + Print_Height
            End If

            ' Net total box: the right 60% less 5 units, two lines high. At width 300 it starts at
            ' 125 and is 175 wide, next to the 120-wide Qty/Items box.
            Pt1 = New Rectangle(Print_Width - Print_Width * 0.6 + 5, Top_Margine, Print_Width * 0.6 - 5, Print_Height * 2)
            Pn.Color = Color.Gray
            Pn.DashStyle = Drawing2D.DashStyle.Solid 'Solid
            Print_Font_Title = New Font(Font_Name, 12, FontStyle.Bold)

            Dim Config14 = SalesEst_Print_Ini

            ' The net total font can be overridden like the heading fields, but its size falls
            ' back to 12 instead of 8.
            If Val(Config14.Print_Bill_Net_Amt(Config14.Print)) = 1 Then
                FName = Config14.Print_Bill_Net_Amt(Config14.FontName)
                If FName = String.Empty Then FName = Font_Name
                FSize = Val(Config14.Print_Bill_Net_Amt(Config14.FontSize))
                If FSize <= 0 Then FSize = 12
                FBold = Val(Config14.Print_Bill_Net_Amt(Config14.FontBold)) <> 0
                FontStyle_prpty = FontStyle.Regular
                If FBold Then
                    FontStyle_prpty = FontStyle.Bold
                End If
                Print_Font_Title = New Font(FName, FSize, FontStyle_prpty)
            End If

            e.Graphics.DrawLine(Pn, Pt1.Left, Pt1.Top, Pt1.Left + Pt1.Width, Pt1.Top)
            e.Graphics.DrawLine(Pn, Pt1.Left, Pt1.Top + Pt1.Height, Pt1.Left + Pt1.Width, Pt1.Top + Pt1.Height)
            ' The net amount comes from the header's SalEst_Net_Amt, padded to 12 characters and
            ' right-aligned in the box.
            Print_Text_Title = "Total : " & RSet(Format(Net_Amount, Format_AmtWithPaise), 12)
            e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea2)

            If Monitor_Log Then
                Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Total amount Completed")
                Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Tender details started...")
            End If

            Print_Height = 20
            ' Customer details start 5 below the net total box and, when a customer row exists,
            ' one more line lower.
            Top_Margine = Pt1.Top + Pt1.Height + 5

            ''customer DETAILS 
            Print_Font_Title = New Font(Font_Name, 10, FontStyle.Regular)
            ' Everything from here through the loyalty block is skipped when no customer row is
            ' loaded.
            If Dv_Cust.Count > 0 Then
                Top_Margine = Top_Margine + Print_Height
                Print_Text_Title = ""

                ' The Cust ID line takes up a row even when the id is empty. Here and below, long
                ' texts are cut to Print_Width characters with Mid.
                If Dv_Cust(0)("Cust_Id").ToString <> String.Empty Then Print_Text_Title = "Cust ID : " & Mid(Dv_Cust(0)("Cust_Id").ToString, 1, Print_Width)
                Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)
                Print_Font_Title = New Font(Font_Name, 10, FontStyle.Bold)
                e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea1)
                Top_Margine = Top_Margine + Print_Height

                ' When ChkOffline() returns False and a ship-to address exists, the ship-to name,
                ' mobile and address lines replace the customer master details. Otherwise the
                ' customer name, address parts, mobile and GST number are used.
                If Not ChkOffline() And Dv_Ship_Adress.Count > 0 Then

                    '--- Customer Ship Name 
                    If Dv_Ship_Adress(0)("CustShip_Name").ToString <> String.Empty Then
                        Print_Text_Title = Mid(Dv_Ship_Adress(0)("CustShip_Name").ToString, 1, Print_Width)
                        Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)
                        e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea1)
                        Top_Margine = Top_Margine + Print_Height
                    End If

                    'customer  Mobile
                    If SalesEst_Print_Ini.Print_Cust_Phone Then
                        If Dv_Ship_Adress(0)("CustShip_Mobile").ToString <> String.Empty Then
                            Print_Text_Title = Mid(Dv_Ship_Adress(0)("CustShip_Mobile").ToString, 1, Print_Width)
                            Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)
                            e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea1)
                            Top_Margine = Top_Margine + Print_Height
                        End If
                    End If

                    'customer slip address
                    Print_Font_Title = New Font(Font_Name, 10, FontStyle.Regular)
                    ' The name and mobile are drawn in the bold font set for the Cust ID line; the
                    ' address lines switch back to regular.
                    If Dv_Ship_Adress(0)("CustShip_Address_1").ToString <> String.Empty Then
                        Print_Text_Title = Mid(Dv_Ship_Adress(0)("CustShip_Address_1").ToString, 1, Print_Width)
                        Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)
                        e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea1)
                        Top_Margine = Top_Margine + Print_Height
                    End If
                    If Dv_Ship_Adress(0)("CustShip_Address_2").ToString <> String.Empty Then
                        Print_Text_Title = Mid(Dv_Ship_Adress(0)("CustShip_Address_2").ToString, 1, Print_Width)
                        Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)
                        e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea1)
                        Top_Margine = Top_Margine + Print_Height
                    End If
                    If Dv_Ship_Adress(0)("CustShip_Address_3").ToString <> String.Empty Then
                        Print_Text_Title = Mid(Dv_Ship_Adress(0)("CustShip_Address_3").ToString, 1, Print_Width)
                        Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)
                        e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea1)
                        Top_Margine = Top_Margine + Print_Height
                    End If
                    If Dv_Ship_Adress(0)("CustShip_Place").ToString <> String.Empty Then
                        Print_Text_Title = Mid(Dv_Ship_Adress(0)("CustShip_Place").ToString, 1, Print_Width)
                        Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)
                        e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea1)
                        Top_Margine = Top_Margine + Print_Height
                    End If
                    If Dv_Ship_Adress(0)("CustShip_City").ToString <> String.Empty Then
                        Print_Text_Title = Mid(Dv_Ship_Adress(0)("CustShip_City").ToString, 1, Print_Width)
                        Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)
                        e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea1)
                        Top_Margine = Top_Margine + Print_Height
                    End If
                    If Dv_Ship_Adress(0)("CustShip_LandMark").ToString <> String.Empty Then
                        Print_Text_Title = Mid(Dv_Ship_Adress(0)("CustShip_LandMark").ToString, 1, Print_Width)
                        Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)
                        e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea1)
                        Top_Margine = Top_Margine + Print_Height
                    End If
                Else

                    ' Customer Name
                    If Dv_Cust(0)("Cust_Name").ToString <> String.Empty Then
                        ' The customer name uses the bold font set for the Cust ID line, like the
                        ' ship-to name in the other branch.
                        Print_Text_Title = Mid(Dv_Cust(0)("Cust_Name").ToString, 1, Print_Width)
                        Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)
                        e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea1)
                        Top_Margine = Top_Margine + Print_Height
                    End If

                    'customer slip address
                    Print_Font_Title = New Font(Font_Name, 10, FontStyle.Regular)
                    ' Each address part has its own setting, and Print_Cust_PlaceCity controls
                    ' both Cust_Address_3 and Cust_Place.
                    If SalesEst_Print_Ini.Print_Cust_Address1 Then
                        If Dv_Cust(0)("Cust_Address_1").ToString <> String.Empty Then
                            Print_Text_Title = Mid(Dv_Cust(0)("Cust_Address_1").ToString, 1, Print_Width)
                            Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)
                            e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea1)
                            Top_Margine = Top_Margine + Print_Height
                        End If
                    End If
                    If SalesEst_Print_Ini.Print_Cust_Address2 Then
                        If Dv_Cust(0)("Cust_Address_2").ToString <> String.Empty Then
                            Print_Text_Title = Mid(Dv_Cust(0)("Cust_Address_2").ToString, 1, Print_Width)
                            Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)
                            e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea1)
                            Top_Margine = Top_Margine + Print_Height
                        End If
                    End If
                    If SalesEst_Print_Ini.Print_Cust_PlaceCity Then
                        If Dv_Cust(0)("Cust_Address_3").ToString <> String.Empty Then
                            Print_Text_Title = Mid(Dv_Cust(0)("Cust_Address_3").ToString, 1, Print_Width)
                            Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)
                            e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea1)
                            Top_Margine = Top_Margine + Print_Height
                        End If
                        If Dv_Cust(0)("Cust_Place").ToString <> String.Empty Then
                            Print_Text_Title = Mid(Dv_Cust(0)("Cust_Place").ToString, 1, Print_Width)
                            Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)
                            e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea1)
                            Top_Margine = Top_Margine + Print_Height
                        End If
                    End If

                    'customer slip MOBILE
                    If SalesEst_Print_Ini.Print_Cust_Phone Then
                        If Dv_Cust(0)("Cust_Mobile").ToString <> String.Empty Then
                            Print_Text_Title = Mid(Dv_Cust(0)("Cust_Mobile").ToString, 1, Print_Width)
                            Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)
                            e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea1)
                            Top_Margine = Top_Margine + Print_Height
                        End If
                    End If

                    ' The customer's GST number is printed in bold whenever it is present; no
                    ' setting switches it off.
                    If Dv_Cust(0)("Cust_Gst_Number").ToString <> String.Empty Then
                        Print_Text_Title = Mid("GST : " & Dv_Cust(0)("Cust_Gst_Number").ToString, 1, Print_Width)
                        Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)
                        e.Graphics.DrawString(Print_Text_Title, New Font(Print_Font_Title.Name, 10, FontStyle.Bold), Brushes.Black, Pt1, Sea1)
                        Top_Margine = Top_Margine + Print_Height
                    End If

                End If


                '--------- customer pending

                If Prop_Pending_Outstanding And Dv_CustOut_Pend.Count > 0 Then
                    ' Outstanding is printed only when its flag is set, a row exists and the
                    ' amount is non-zero.
                    If Val(Dv_CustOut_Pend(0)("out_Amt").ToString & "") <> 0 Then
                        Print_Text_Title = "Outstanding : " & Format(Val(Dv_CustOut_Pend(0)("out_Amt").ToString & ""), Format_AmtWithPaise)
                        Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)
                        e.Graphics.DrawString(Print_Text_Title, New Font(Font_Name, 10, FontStyle.Bold), Brushes.Black, Pt1, Sea1)
                        Top_Margine = Top_Margine + Print_Height
                    End If
                End If

                'Amount pending due
                If Prop_Pending_Due And Dv_CustDue_Pend.Count > 0 Then
                    ' The pending due line follows the same rules as the outstanding line.
                    If Val(Dv_CustDue_Pend(0)("due_Amt").ToString & "") <> 0 Then
                        Print_Text_Title = "Due Pending : " & Format(Val(Dv_CustDue_Pend(0)("due_Amt").ToString & ""), Format_AmtWithPaise)
                        Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)
                        e.Graphics.DrawString(Print_Text_Title, New Font(Font_Name, 10, FontStyle.Bold), Brushes.Black, Pt1, Sea1)
                        Top_Margine = Top_Margine + Print_Height
                    End If
                End If

                'Loyalty points
                If Val(Config_Var_Print_Loyalty_Value) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then
                    ' Loyalty block: a row of labels with a row of values under it, shown when
                    ' loyalty printing is on and either loyalty view has rows. With the opening
                    ' setting on there are three columns of 40, 30 and 30 percent; otherwise there
                    ' is a single 40% Total Points column.
                    Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)
                    Pn.Color = Color.LightGray
                    Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height * 2)
                    Pn.Color = Color.Gray

                    Pt6_Desc = New Rectangle(Left_Margine, Top_Margine, Print_Width * 0.4, Print_Height)
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        Print_Text_Title = "Points Opening"
                        Pn.Color = Color.Gray

                        e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt6_Desc, Sea3)

                        Pt6_Rate = New Rectangle(Pt6_Desc.Left + Pt6_Desc.Width, Pt6_Desc.Top, Print_Width * 0.3, Print_Height)
                        Print_Text_Title = "Earned"
                        Pn.Color = Color.Gray
                        e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt6_Rate, Sea3)

                        Pt6_Qty = New Rectangle(Pt6_Rate.Left + Pt6_Rate.Width, Pt6_Rate.Top, Print_Width * 0.3, Print_Height)
                        Print_Text_Title = "Closing"
                    Else
                        Pt6_Qty = New Rectangle(Left_Margine, Top_Margine, Print_Width * 0.4, Print_Height)
                        Print_Text_Title = "Total Points"

                    End If
                    Pn.Color = Color.Gray

                    ' The last label, Closing or Total Points, is drawn in whichever box the
                    ' branch above set up.
                    e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt6_Qty, Sea3)


                    Top_Margine = Pt6_Desc.Top + Pt6_Desc.Height
                    Pt6_Desc = New Rectangle(Left_Margine, Top_Margine, Print_Width * 0.4, Print_Height)
                    Print_Font_Title = New Font(Font_Name, 10, FontStyle.Bold)

                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        Print_Text_Title = String.Empty
                        ' Opening is the head points minus this estimate's detail points,
                        ' subtracted only when both are present and the head value is non-zero.
                        ' For example, head 150 with detail 20 gives opening 130, earned 20 and
                        ' closing 150. Any value that comes out as 0 prints blank.
                        If Dv_Loyprg_Head.Count > 0 Then Print_Text_Title = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                        If Dv_Loyprg_Dtl.Count > 0 And Val(Print_Text_Title) <> 0 Then Print_Text_Title = Val(Print_Text_Title) - Val(Dv_Loyprg_Dtl(0)("loyprg_points"))

                        If Val(Print_Text_Title) = 0 Then Print_Text_Title = String.Empty
                        Pn.Color = Color.Gray
                        e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt6_Desc, Sea3)

                        Pt6_Rate = New Rectangle(Pt6_Desc.Left + Pt6_Desc.Width, Pt6_Desc.Top, Print_Width * 0.3, Print_Height)
                        Print_Text_Title = String.Empty
                        If Dv_Loyprg_Dtl.Count > 0 Then Print_Text_Title = Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                        If Val(Print_Text_Title) = 0 Then Print_Text_Title = String.Empty
                        Pn.Color = Color.Gray
                        e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt6_Rate, Sea3)

                        Pt6_Qty = New Rectangle(Pt6_Rate.Left + Pt6_Rate.Width, Pt6_Rate.Top, Print_Width * 0.3, Print_Height)
                    Else
                        Pt6_Qty = New Rectangle(Left_Margine, Top_Margine, Print_Width * 0.4, Print_Height)
                    End If
                    Print_Text_Title = String.Empty
                    ' Closing, or Total Points, is the head points as they stand.
                    If Dv_Loyprg_Head.Count > 0 Then Print_Text_Title = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                    If Val(Print_Text_Title) = 0 Then Print_Text_Title = String.Empty

                    Pn.Color = Color.Gray
                    e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt6_Qty, Sea3)
                    Print_Font_Title = New Font(Font_Name, 10, FontStyle.Regular)
                    ' Top_Margine moves only to the bottom of the value row, one line below the
                    ' label row.
                    Top_Margine = Pt6_Desc.Top + Pt6_Desc.Height

                End If
            End If

            ' Footer messages 1 to 8 are printed centred in 9-point bold, each on its own 15-high
            ' line. Empty messages are skipped without leaving a gap.
            Print_Font_Title = New Font(Font_Name, 9, FontStyle.Bold)

            Print_Height = 15
            If SalesEst_Print_Ini.Message_1 <> "" Then
                Top_Margine = Top_Margine + Print_Height
                Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)
                Print_Text_Title = SalesEst_Print_Ini.Message_1
                e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea3)
            End If
            '-------------------------------
            If SalesEst_Print_Ini.Message_2 <> "" Then
                Top_Margine = Top_Margine + Print_Height
                Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)
                Print_Text_Title = SalesEst_Print_Ini.Message_2
                e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea3)
            End If
            '-------------------------------
            If SalesEst_Print_Ini.Message_3 <> "" Then
                Top_Margine = Top_Margine + Print_Height
                Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)
                Print_Text_Title = SalesEst_Print_Ini.Message_3
                e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea3)
            End If
            '-------------------------------
            If SalesEst_Print_Ini.Message_4 <> "" Then
                Top_Margine = Top_Margine + Print_Height
                Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)
                Print_Text_Title = SalesEst_Print_Ini.Message_4
                e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea3)
            End If
            '-------------------------------
            If SalesEst_Print_Ini.Message_5 <> "" Then
                Top_Margine = Top_Margine + Print_Height
                Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)
                Print_Text_Title = SalesEst_Print_Ini.Message_5
                e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea3)
            End If
            '-------------------------------
            If SalesEst_Print_Ini.Message_6 <> "" Then
                Top_Margine = Top_Margine + Print_Height
                Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)
                Print_Text_Title = SalesEst_Print_Ini.Message_6
                e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea3)
            End If
            '-------------------------------
            If SalesEst_Print_Ini.Message_7 <> "" Then
                Top_Margine = Top_Margine + Print_Height
                Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)
                Print_Text_Title = SalesEst_Print_Ini.Message_7
                e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea3)
            End If
            '-------------------------------
            If SalesEst_Print_Ini.Message_8 <> "" Then
                Top_Margine = Top_Margine + Print_Height
                Pt1 = New Rectangle(Left_Margine, Top_Margine, Print_Width, Print_Height)
                Print_Text_Title = SalesEst_Print_Ini.Message_8
                e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea3)
            End If
            '----------------------------------

            If Val(Prop_Print_Barcode_Height) > 0 Then
                ' The barcode sits two lines below the last text. Its height setting is raised to
                ' at least 10, and that change is written back to Prop_Print_Barcode_Height.
                Top_Margine = Top_Margine + Print_Height * 2
                If Val(Prop_Print_Barcode_Height) < 10 Then
                    Prop_Print_Barcode_Height = 10
                End If
                ' Centred box that starts at 25% of the width and is 50% wide, so on a 300-wide
                ' page it runs from 75 to 225.
                Pt1 = New Rectangle(Left_Margine + (Print_Width * 0.25), Top_Margine, Print_Width * 0.5, Prop_Print_Barcode_Height)

                Dim BarC2 As New C1.Win.C1BarCode.C1BarCode
                With BarC2
                    .CodeType = CType(2, C1.Win.C1BarCode.CodeTypeEnum)
                    .SizeMode = PictureBoxSizeMode.AutoSize

                    ' The barcode text is the estimate number SalEst_No, not the reference number
                    ' printed at the top. With Prop_Print_Barcode_DeliveryBills on, it is prefixed
                    ' with 99.
                    .Text = Trim(Dv_Head(0)("SalEst_No").ToString)
                    If Prop_Print_Barcode_DeliveryBills Then .Text = "99" & .Text
                    ' The generated image is drawn scaled into the box and disposed through Using.
                    Using objBarImage As Image = .Image
                        e.Graphics.DrawImage(objBarImage, Pt1)
                    End Using


                    ' The same text, wrapped in asterisks, is printed centred 5 below the barcode.
                    Pt1 = New Rectangle(Pt1.Left, Pt1.Top + Pt1.Height + 5, Pt1.Width, Print_Height)

                    Print_Text_Title = "* " & .Text & " *"
                    Print_Font_Title = New Font(Font_Name, 10, FontStyle.Bold)
                    e.Graphics.DrawString(Print_Text_Title, Print_Font_Title, Brushes.Black, Pt1, Sea3)

                End With
            End If


            ' Adds Bottom_Skip + 1 blank lines, since the loop runs from 0 to Bottom_Skip
            ' inclusive. A value of 2 gives three lines of 15, or 45 units; a negative value adds
            ' none.
            For Skip_Row As Integer = 0 To SalesEst_Print_Ini.Bottom_Skip
                Top_Margine = Top_Margine + Print_Height
            Next
            e.Graphics.DrawString("", Print_Font_Title, Brushes.Black, Left_Margine, Top_Margine)

            ' PC_Height records where this page ended. Once it is non-zero, the page-break tests
            ' in later calls take effect.
            PC_Height = Top_Margine + Print_Height
            If Monitor_Log Then
                Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Message Completed")
                Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Completed")
            End If


        Catch ex As Exception
            ' Any exception is shown through ShowErrorMsg and is not rethrown. HasMorePages is not
            ' set to True on this path, so the job ends after this page, and More_Page_CurRow
            ' keeps whatever value it had.
            Call ShowErrorMsg("Printing", "Print_PrintPage_Sales_Estimate_WinPrint_Job_05", ex, "", MsgBoxStyle.Critical)
        Finally

        End Try
    End Sub

    ''' <summary>Draws the text with a font made for this one string, then disposes the font.</summary>
    Private Sub Draw_With_Temp_Font(G As Graphics, Text As String, Fnt As Font, Br As Brush, Rect As Rectangle, Sf As StringFormat)
        ' Using takes ownership of the passed font and disposes it after the single draw, so
        ' callers must pass a new Font that nothing else keeps. Every caller here builds it inline
        ' with New Font.
        Using Fnt
            G.DrawString(Text, Fnt, Br, Rect, Sf)
        End Using
    End Sub

End Class
