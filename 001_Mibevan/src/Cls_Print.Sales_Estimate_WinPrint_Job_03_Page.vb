' Draws one sales estimate page with GDI+ in a PrintPage handler: a configurable letterhead, a
' grid with the estimate number, date, time, cashier and counter, item lines grouped by salesman
' with a quantity subtotal per group, a totals footer, the customer block, three messages and an
' optional barcode. Header values come from the first row of Dv_Head. Item lines come from Dv_Dtl,
' with item names and decimals looked up in Dv_Item by item code, and customer details come from
' the first row of Dv_Cust. Layout reads the shared SalesEst_Print_Ini settings and the Prop_
' values, and a running Y cursor moves each section down below the one before it. After the first
' font is created, every font change goes through Replace_Print_Font so the outgoing font is
' disposed, and the final height is left in PC_Height.
Imports Bpartner.ModPrintVariables
Partial Public Class Cls_Print
    ''' <summary>
    ''' Handles one PrintPage event and draws the whole estimate on it; nothing here sets
    ''' e.HasMorePages, so the job ends after this page however many detail rows there are.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_Estimate_WinPrint_Job_03(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim tmpstring As String
        Dim tmpstring_Qty, tmpstring_Mtrs As String
        Dim ln_Desc As String
        Dim Ln_code As Long
        Dim inv_no As Integer

        Dim Decimal_Point As Integer
        ' Largest item_decimal seen across all detail lines, so the footer quantity gets as many
        ' decimals as the most precise item; it stays 0 when there are no lines.
        Dim Max_Decimal_Point As Integer = 0
        Dim CoName As String
        Dim Ref_No As String

        ' Metre setting of the current item, read from Dv_Item and handed to Get_Mtr_N_Qty_Data
        ' together with the line's metres and quantity.
        Dim Ln_Meter_Conf As Integer
        Dim Ln_Qty As Double
        Dim Ln_Disc_Perc As Double
        Dim Ln_Disc_Amt As Double
        Dim Ln_Rate As Double
        Dim Ln_Mtr As Double
        Dim Ln_Tax_Amt As Double
        Dim Ln_Amt As Double
        Dim Ln_Net_Amt As Double
        Dim Inv_Sno As Integer
        Dim Tot_Inv_Amt As Double
        Dim Tot_Disc_Amt As Double
        Dim Tot_Qty As Double

        Dim Hd_Basic_Amt As Double
        Dim Hd_Net_Amt As Double
        Dim Hd_Disc_Amt As Double
        Dim Hd_Cash_Disc_Perc As Double
        Dim Hd_Cash_Disc_Amt As Double
        Dim Hd_Tax_Amt As Double
        Dim Hd_Round_Off As Double
        Dim Hd_Qty As Double


        'Variable initialization
        Dim Content_Width As Int32 = e.MarginBounds.Width
        ' Drawing starts at coordinate 0,0 and only the width comes from the margin bounds; X
        ' stays 0 and Y is the cursor that each section advances.
        Dim X As Int32 = 0
        Dim Y As Int32 = 0
        ' The row height changes by section: 15 for the letterhead, 20 for the heading and the
        ' grid, 17 for item and footer rows, 20 for the customer block and 15 for the messages.
        Dim RowGap As Int32 = 15


        ' declare Drawing tools
        Dim format_center = New System.Drawing.StringFormat()
        Dim format_left = New System.Drawing.StringFormat()
        Dim format_right = New System.Drawing.StringFormat()
        Dim Cntr_RectangleF = New Rectangle

        Dim myPen As New System.Drawing.Pen(System.Drawing.Color.Gray, 1)
        ' Column rectangles rebuilt for every printed row: RectF2 holds the salesman, RectFQ_S the
        ' description, RectFM the rate, RectFQ the quantity, RectFMtr the metres and RectFAmt the
        ' amount, while RectFD is the frame around the whole item area.
        Dim RectF2 As New Rectangle
        Dim RectFQ_S As New Rectangle
        Dim RectFM As New Rectangle
        Dim RectFD As New Rectangle
        Dim RectFQ As New Rectangle
        Dim RectFMtr As New Rectangle
        Dim RectFAmt As New Rectangle
        ' A monospaced face keeps the fixed-width RSet padding of amounts lined up.
        Dim FontName As String = "Courier New"






        ' LineAlignment Center centres text vertically inside each row rectangle, and Alignment
        ' picks left, right or centred within the row.
        format_left.Alignment = Drawing.StringAlignment.Near
        format_left.LineAlignment = Drawing.StringAlignment.Center
        format_right.Alignment = Drawing.StringAlignment.Far
        format_right.LineAlignment = Drawing.StringAlignment.Center

        format_center.Alignment = Drawing.StringAlignment.Center
        format_center.LineAlignment = Drawing.StringAlignment.Center


        Try

            'If Print Logo is requested

            Dim logoImage As System.Drawing.Image
            If SalesEst_Print_Ini.Image <> String.Empty Then
                ' A missing or unreadable image file throws here, and the exception goes to the
                ' Catch at the end, so nothing after the logo is drawn.
                logoImage = System.Drawing.Image.FromFile(SalesEst_Print_Ini.Image)
                ' A zero width stretches the logo to the right edge and a zero height becomes 50;
                ' for example, with Content_Width 700 and Image_Left 20 the width is 680.
                Cntr_RectangleF = New Rectangle(SalesEst_Print_Ini.Image_Left, SalesEst_Print_Ini.Image_Top, IIf(SalesEst_Print_Ini.Image_Width <> 0, SalesEst_Print_Ini.Image_Width, Content_Width - SalesEst_Print_Ini.Image_Left), IIf(SalesEst_Print_Ini.Image_Height <> 0, SalesEst_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(logoImage, Cntr_RectangleF)
                logoImage.Dispose()
            End If

            '=====================================================================================================================================================================================

            'Print CoName
            '---------------------

            tmpstring = ""
            tmpstring = Prop_CompName
            ' A CompName_Top of -999 blanks the company name, but the rectangle is still built and
            ' drawn with the empty text.
            If SalesEst_Print_Ini.CompName_Top = -999 Then tmpstring = ""
            Dim Font As New Font(SalesEst_Print_Ini.CompName_Font_Name, SalesEst_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If SalesEst_Print_Ini.CompName_Font_Bold = 0 Then Font = Replace_Print_Font(Font, New Font(SalesEst_Print_Ini.CompName_Font_Name, SalesEst_Print_Ini.CompName_Font_Size, FontStyle.Regular))
            ' A zero width is replaced by the room left to the right edge and written back into
            ' SalesEst_Print_Ini, so later pages find the computed width already set.
            If SalesEst_Print_Ini.CompName_Width = 0 Then SalesEst_Print_Ini.CompName_Width = Content_Width - SalesEst_Print_Ini.CompName_Left
            Cntr_RectangleF = New Rectangle(SalesEst_Print_Ini.CompName_Left, SalesEst_Print_Ini.CompName_Top, SalesEst_Print_Ini.CompName_Width, SalesEst_Print_Ini.CompName_Height)
            ' Only the first letter of the align setting counts, in either case: L aligns left, R
            ' aligns right, and anything else, including an empty setting, centres the text.
            If Mid(SalesEst_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_left) Else If Mid(SalesEst_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_right) Else e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_center)



            'Print CoAddr1
            '-----------------------

            Font = Replace_Print_Font(Font, New Font(SalesEst_Print_Ini.CompAddr1_Font_Name, SalesEst_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold))
            If SalesEst_Print_Ini.CompAddr1_Font_Bold = 0 Then Font = Replace_Print_Font(Font, New Font(SalesEst_Print_Ini.CompAddr1_Font_Name, SalesEst_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular))
            tmpstring = Prop_CompAddr

            If SalesEst_Print_Ini.CompAddr1_Width = 0 Then SalesEst_Print_Ini.CompAddr1_Width = Content_Width - SalesEst_Print_Ini.CompAddr1_Left
            Cntr_RectangleF = New Rectangle(SalesEst_Print_Ini.CompAddr1_Left, SalesEst_Print_Ini.CompAddr1_Top, SalesEst_Print_Ini.CompAddr1_Width, SalesEst_Print_Ini.CompAddr1_Height)

            If Mid(SalesEst_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_left) Else If Mid(SalesEst_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_right) Else e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_center)


            'Print CoAddr2
            '-----------------------

            Font = Replace_Print_Font(Font, New Font(SalesEst_Print_Ini.CompAddr2_Font_Name, SalesEst_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold))
            If SalesEst_Print_Ini.CompAddr2_Font_Bold = 0 Then Font = Replace_Print_Font(Font, New Font(SalesEst_Print_Ini.CompAddr2_Font_Name, SalesEst_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular))

            ' Place, city and pin are joined with single spaces, so an empty part leaves a doubled
            ' or trailing space.
            tmpstring = Prop_CompPlace.Trim + " " + Prop_CompCity.Trim + " " + Prop_CompPin.Trim
            If SalesEst_Print_Ini.CompAddr2_Width = 0 Then SalesEst_Print_Ini.CompAddr2_Width = Content_Width - SalesEst_Print_Ini.CompAddr2_Left
            Cntr_RectangleF = New Rectangle(SalesEst_Print_Ini.CompAddr2_Left, SalesEst_Print_Ini.CompAddr2_Top, SalesEst_Print_Ini.CompAddr2_Width, SalesEst_Print_Ini.CompAddr2_Height)

            If Mid(SalesEst_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_left) Else If Mid(SalesEst_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_right) Else e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_center)


            '-------------------------------------------------------------------------------------------------------------
            X = 0
            ' The cursor restarts from the top of the second address rectangle, not its bottom, so
            ' the GSTin row that follows sits RowGap below that top.
            Y = Cntr_RectangleF.Y

            Font = Replace_Print_Font(Font, New Font(FontName, 10, FontStyle.Regular))

            tmpstring = "GSTin : " & Prop_CompTin.Trim
            ' When VAT details are off only the GSTin text is blanked; the phone is still drawn,
            ' right-aligned on the same row.
            If Prop_Print_Vat_Details = False Then tmpstring = ""
            Y = Y + RowGap
            Cntr_RectangleF = New Rectangle(X, Y, Content_Width, RowGap)
            e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_left)
            tmpstring = "Ph " & Prop_CompPhone.Trim
            e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_right)


            Y = Y + RowGap
            e.Graphics.DrawLine(Pens.Gray, X, Y, Content_Width, Y)


            'If Duplicate 
            '-------------
            If Prop_Duplicate = True Then
                tmpstring = "DUPLICATE"
                Y = Y + RowGap
                Cntr_RectangleF = New Rectangle(X, Y, Content_Width, RowGap)
                e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_center)
            End If


            'The Heading is the print title, else "ESTIMATE"
            '------------------------------------------
            RowGap = 20
            Font = Replace_Print_Font(Font, New Font(FontName, 10, FontStyle.Bold))
            tmpstring = Prop_Print_Head_Title
            If Prop_Print_Head_Title = "" Then tmpstring = "ESTIMATE"

            Y = Y + RowGap
            ' The title box is filled black across the left 35% of the width and the title is
            ' drawn over it in white.
            Cntr_RectangleF = New Rectangle(X, Y, Content_Width * 0.35, RowGap)
            myPen.DashStyle = Drawing2D.DashStyle.Solid
            myPen.Color = Color.Black
            e.Graphics.FillRectangle(myPen.Brush, Cntr_RectangleF)

            e.Graphics.DrawString(tmpstring, Font, Brushes.White, Cntr_RectangleF, format_center)


            Ref_No = Trim(Dv_Head(0)("SalEst_Ref_No").ToString())

            '-------------------------------------------------------------------------------------------------------------
            tmpstring = Ref_No.Trim
            Font = Replace_Print_Font(Font, New Font(FontName, 10, FontStyle.Regular))

            ' The reference box fills the right 35% of the width; with Content_Width 700 it runs
            ' from about 455 to 700, and the Est No label below takes the 30% just to its left,
            ' about 245 to 455, which meets the edge of the title box.
            Cntr_RectangleF = New Rectangle(Content_Width - (Content_Width * 0.35), Y, Content_Width * 0.35, RowGap)
            myPen.Color = Color.Gray
            e.Graphics.DrawRectangle(myPen, Cntr_RectangleF)
            e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_center)


            tmpstring = "Est No"
            Cntr_RectangleF = New Rectangle(Cntr_RectangleF.Left - (Content_Width * 0.3), Y, Content_Width * 0.3, RowGap)
            e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_right)

            'Date, Time ,Cashier and Counter
            '-------------------------------

            Y = Cntr_RectangleF.Top + Cntr_RectangleF.Height + 5
            tmpstring = "Date"
            Cntr_RectangleF = New Rectangle(X, Y, Content_Width * 0.21, RowGap)
            ' Label cells end up outlined in black and value cells in gray; only the last colour
            ' set before each DrawRectangle takes effect.
            myPen.Color = Color.LightGray
            myPen.Color = Color.Black
            e.Graphics.DrawRectangle(myPen, Cntr_RectangleF)
            e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_left)

            ' The date prints as day/month/year and the time below it with a 24-hour clock.
            tmpstring = Format(Dv_Head(0)("SalEst_Date"), "dd/MM/yyyy")
            Cntr_RectangleF = New Rectangle(Cntr_RectangleF.Left + Cntr_RectangleF.Width, Y, Content_Width * 0.3, RowGap)
            myPen.Color = Color.Gray
            e.Graphics.DrawRectangle(myPen, Cntr_RectangleF)
            e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_left)

            tmpstring = "Time"
            Cntr_RectangleF = New Rectangle(Cntr_RectangleF.Left + Cntr_RectangleF.Width, Y, Content_Width * 0.23, RowGap)
            myPen.Color = Color.LightGray
            myPen.Color = Color.Black
            e.Graphics.DrawRectangle(myPen, Cntr_RectangleF)
            e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_left)


            tmpstring = Format(Dv_Head(0)("SalEst_Time"), "HH:mm:ss")
            Cntr_RectangleF = New Rectangle(Cntr_RectangleF.Left + Cntr_RectangleF.Width, Y, Content_Width * 0.26, RowGap)
            myPen.Color = Color.Gray
            e.Graphics.DrawRectangle(myPen, Cntr_RectangleF)
            e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_left)

            Y = Cntr_RectangleF.Top + Cntr_RectangleF.Height
            tmpstring = "Cashier"
            Cntr_RectangleF = New Rectangle(X, Y, Content_Width * 0.21, RowGap)
            myPen.Color = Color.LightGray
            myPen.Color = Color.Black
            e.Graphics.DrawRectangle(myPen, Cntr_RectangleF)
            e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_left)


            ' The cashier shown is the current Login_Id, not a value read from the estimate rows.
            tmpstring = Login_Id
            Cntr_RectangleF = New Rectangle(Cntr_RectangleF.Left + Cntr_RectangleF.Width, Y, Content_Width * 0.3, RowGap)
            myPen.Color = Color.Gray
            e.Graphics.DrawRectangle(myPen, Cntr_RectangleF)
            e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_left)

            tmpstring = "Counter"
            Cntr_RectangleF = New Rectangle(Cntr_RectangleF.Left + Cntr_RectangleF.Width, Y, Content_Width * 0.23, RowGap)
            myPen.Color = Color.LightGray
            myPen.Color = Color.Black
            e.Graphics.DrawRectangle(myPen, Cntr_RectangleF)
            e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_left)

            tmpstring = Trim(Dv_Head(0)("Ctr_Code").ToString())
            Cntr_RectangleF = New Rectangle(Cntr_RectangleF.Left + Cntr_RectangleF.Width, Y, Content_Width * 0.26, RowGap)
            myPen.Color = Color.Gray
            e.Graphics.DrawRectangle(myPen, Cntr_RectangleF)
            e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_left)

            ' The column heading band starts 10 pixels below the grid; its column shares of 8, 33,
            ' 15, 10, 14 and 20 percent add up to the full width.
            Y = Cntr_RectangleF.Top + Cntr_RectangleF.Height + 10

            Cntr_RectangleF = New Rectangle(X, Y, Content_Width, RowGap)
            myPen.Color = Color.LightGray
            myPen.Color = Color.Gray
            e.Graphics.DrawRectangle(myPen, Cntr_RectangleF)

            Font = Replace_Print_Font(Font, New Font(FontName, 10, FontStyle.Bold))

            tmpstring = "Description"
            RectF2 = New Rectangle(X, Y, Content_Width * 0.08, RowGap)
            RectFQ_S = New Rectangle(RectF2.Left + RectF2.Width, RectF2.Top, Content_Width * 0.33, RowGap)
            RectFM = New Rectangle(RectFQ_S.Left + RectFQ_S.Width, RectFQ_S.Top, Content_Width * 0.15, RowGap)
            RectFQ = New Rectangle(RectFM.Left + RectFM.Width, RectFM.Top, Content_Width * 0.1, RowGap)
            RectFMtr = New Rectangle(RectFQ.Left + RectFQ.Width, RectFQ.Top, Content_Width * 0.14, RowGap)
            RectFAmt = New Rectangle(RectFMtr.Left + RectFMtr.Width, RectFMtr.Top, Content_Width * 0.2, RowGap)
            e.Graphics.DrawString("Emp", Font, Brushes.Black, RectF2, format_left)
            e.Graphics.DrawString("Description", Font, Brushes.Black, RectFQ_S, format_left)
            e.Graphics.DrawString("Rate", Font, Brushes.Black, RectFM, format_right)
            e.Graphics.DrawString("Qty", Font, Brushes.Black, RectFQ, format_right)
            e.Graphics.DrawString("Mtrs", Font, Brushes.Black, RectFMtr, format_right)
            e.Graphics.DrawString("Amount", Font, Brushes.Black, RectFAmt, format_right)


            ' The item frame starts at the bottom of the heading row with zero height and is
            ' stretched down to the last printed row after the loop.
            RectFD = New Rectangle(RectF2.Left, RectF2.Top + RectF2.Height, Content_Width, 0)


            'Let us Display Bill Headder
            '---------------------------

            inv_no = 0


            ' Val reads the leading number of the text, so an empty or non-numeric field gives 0
            ' instead of an error.
            Hd_Basic_Amt = Val(Dv_Head(0)("SalEst_Basic_Amt").ToString & "")
            Hd_Net_Amt = Val(Dv_Head(0)("SalEst_Net_Amt").ToString & "")
            Hd_Disc_Amt = Val(Dv_Head(0)("SalEst_Item_Disc_Amt").ToString & "")
            Hd_Cash_Disc_Perc = Val(Dv_Head(0)("SalEst_Cash_Disc1_Perc").ToString & "")
            Hd_Cash_Disc_Amt = Val(Dv_Head(0)("SalEst_Cash_Disc1_Amt").ToString & "")
            Hd_Tax_Amt = Val(Dv_Head(0)("SalEst_Vat_Amt").ToString & "")
            Hd_Round_Off = Val(Dv_Head(0)("SalEst_Round_Off_Amt").ToString & "")
            Hd_Qty = Val(Dv_Head(0)("SalEst_Total_Qty").ToString & "")


            Font = Replace_Print_Font(Font, New Font(FontName, 10, FontStyle.Regular))
            RowGap = 17
            ' Rows are expected in salesman order: a subtotal is printed each time SalesMan_id
            ' changes, so the same salesman appearing in two separate runs gets two subtotals.
            For M As Integer = 0 To Dv_Dtl.Count() - 1


                ' On the first row ln_Desc is still Nothing, which VB string comparison treats as
                ' empty, so no subtotal is printed before the first group.
                If ln_Desc <> "" And ln_Desc <> Trim(Dv_Dtl(M)("SalesMan_id").ToString() & "") Then

                    ' The subtotal row goes under the previous group and shows its salesman in the
                    ' first column and "/" plus that group's summed quantity in the description
                    ' column; Tot_Qty is then reset for the new group.
                    Y = RectFQ_S.Top + RectFQ_S.Height
                    RectF2 = New Rectangle(X, Y, Content_Width * 0.08, RowGap)
                    RectFQ_S = New Rectangle(RectF2.Left + RectF2.Width, RectF2.Top, Content_Width * 0.33, RowGap)
                    RectFM = New Rectangle(RectFQ_S.Left + RectFQ_S.Width, RectFQ_S.Top, Content_Width * 0.15, RowGap)
                    RectFQ = New Rectangle(RectFM.Left + RectFM.Width, RectFM.Top, Content_Width * 0.1, RowGap)
                    RectFMtr = New Rectangle(RectFQ.Left + RectFQ.Width, RectFQ.Top, Content_Width * 0.14, RowGap)
                    RectFAmt = New Rectangle(RectFMtr.Left + RectFMtr.Width, RectFMtr.Top, Content_Width * 0.2, RowGap)

                    Font = Replace_Print_Font(Font, New Font(FontName, 10, FontStyle.Bold))
                    e.Graphics.DrawString(ln_Desc, Font, Brushes.Black, RectF2, format_left)
                    e.Graphics.DrawString("/" & Tot_Qty, Font, Brushes.Black, RectFQ_S, format_left)
                    Font = Replace_Print_Font(Font, New Font(FontName, 10, FontStyle.Regular))
                    Tot_Qty = 0
                End If

                '---------------------

                Ln_code = Val(Dv_Dtl(M)("SalEst_Item_Code").ToString & "")
                ln_Desc = Trim(Dv_Dtl(M)("SalesMan_id").ToString() & "")
                ' The item code found in Dv_Item gives the row index from which the item name,
                ' metre setting and decimals are read; it is looked up again before the metre and
                ' decimal reads.
                Inv_Sno = Dv_Item.Find(Ln_code)
                CoName = Trim(Dv_Item(Inv_Sno)("Item_Name").ToString() & "")



                Ln_Qty = Val(Dv_Dtl(M)("SalEst_Qty").ToString & "")
                Ln_Mtr = Val(Dv_Dtl(M)("SalEst_Meter").ToString & "")
                ' Any non-zero metre value counts as True here, and the quantity is divided by it;
                ' for example, a quantity of 10 with 2.5 metres gives 4, while 0 metres leaves the
                ' quantity unchanged.
                If Ln_Mtr Then Ln_Qty = Ln_Qty / Ln_Mtr
                Ln_Rate = Val(Dv_Dtl(M)("SalEst_Selling").ToString & "")
                Ln_Disc_Perc = Val(Dv_Dtl(M)("SalEst_Item_Disc_Perc").ToString & "")
                Ln_Disc_Amt = Val(Dv_Dtl(M)("SalEst_Item_Disc_Amt").ToString & "")
                Ln_Amt = Val(Dv_Dtl(M)("SalEst_Basic_Amt").ToString & "")
                Ln_Net_Amt = Val(Dv_Dtl(M)("SalEst_Net_Amt").ToString & "")
                Ln_Tax_Amt = Val(Dv_Dtl(M)("SalEst_Vat_Amt").ToString & "")

                '------------------
                Inv_Sno = Dv_Item.Find(Ln_code)

                Ln_Meter_Conf = Val(Dv_Item(Inv_Sno)("Item_Meter_Conf").ToString & "")
                Decimal_Point = Val(Dv_Item(Inv_Sno)("item_decimal").ToString() & "")
                inv_no = inv_no + 1


                ' The quantity text uses as many decimals as the item allows; for example,
                ' item_decimal 2 gives the format "#0.00", so a quantity of 4 becomes "4.00", and
                ' 0 gives "#0".
                tmpstring_Qty = Format(Ln_Qty, IIf(Decimal_Point = 0, "#0", "#0." & New String("0"c, Decimal_Point)))
                If Decimal_Point > Max_Decimal_Point Then Max_Decimal_Point = Decimal_Point
                tmpstring = LSet(Mid(CoName, 1, Content_Width - 22), Content_Width - 22) & RSet(Format(Ln_Rate, Format_AmtWithPaise), 7) & RSet(tmpstring_Qty, 7) & RSet(Format(Ln_Amt, Format_AmtWithPaise), 8)

                Y = RectFQ_S.Top + RectFQ_S.Height
                ' Tot_Qty is zero again just after a group subtotal reset it, so a dotted
                ' separator is drawn before each new salesman group except the first line.
                If inv_no > 1 And Tot_Qty = 0 Then
                    myPen.Color = Color.Gray
                    myPen.DashStyle = Drawing2D.DashStyle.Dot
                    e.Graphics.DrawLine(myPen, X, Y, Content_Width, Y)
                End If


                ' Each item row is placed directly below the previous row, at the current Y.
                RectF2 = New Rectangle(X, Y, Content_Width * 0.08, RowGap)
                RectFQ_S = New Rectangle(RectF2.Left + RectF2.Width, RectF2.Top, Content_Width * 0.33, RowGap)
                RectFM = New Rectangle(RectFQ_S.Left + RectFQ_S.Width, RectFQ_S.Top, Content_Width * 0.15, RowGap)
                RectFQ = New Rectangle(RectFM.Left + RectFM.Width, RectFM.Top, Content_Width * 0.1, RowGap)
                RectFMtr = New Rectangle(RectFQ.Left + RectFQ.Width, RectFQ.Top, Content_Width * 0.14, RowGap)
                RectFAmt = New Rectangle(RectFMtr.Left + RectFMtr.Width, RectFMtr.Top, Content_Width * 0.2, RowGap)


                ' Lines with a zero or negative quantity print no item row, but their discount row
                ' and their totals below are still processed, and they still count in inv_no.
                If Ln_Qty > 0 Then
                    ' The two text variables passed here are the ones the Qty and Mtrs columns
                    ' print next.
                    Get_Mtr_N_Qty_Data(tmpstring_Qty, tmpstring_Mtrs, Ln_Mtr, Ln_Qty, Ln_Meter_Conf)
                    e.Graphics.DrawString(ln_Desc, Font, Brushes.Black, RectF2, format_left)
                    e.Graphics.DrawString(CoName, Font, Brushes.Black, RectFQ_S, format_left)
                    e.Graphics.DrawString(Format(Ln_Rate, Format_AmtWithPaise), Font, Brushes.Black, RectFM, format_right)
                    e.Graphics.DrawString(tmpstring_Qty, Font, Brushes.Black, RectFQ, format_right)
                    e.Graphics.DrawString(tmpstring_Mtrs, Font, Brushes.Black, RectFMtr, format_right)
                    e.Graphics.DrawString(Format(Ln_Amt, Format_AmtWithPaise), Font, Brushes.Black, RectFAmt, format_right)
                    'Item Name CasePack Qty Rate Amount

                End If

                ' A discount row is added under its item, with the label in the description column
                ' and the amount in the Amount column.
                If Ln_Disc_Amt <> 0 Then
                    Y = RectFQ_S.Top + RectFQ_S.Height
                    RectF2 = New Rectangle(X, Y, Content_Width * 0.08, RowGap)
                    RectFQ_S = New Rectangle(RectF2.Left + RectF2.Width, RectF2.Top, Content_Width * 0.33, RowGap)
                    RectFM = New Rectangle(RectFQ_S.Left + RectFQ_S.Width, RectFQ_S.Top, Content_Width * 0.15, RowGap)
                    RectFQ = New Rectangle(RectFM.Left + RectFM.Width, RectFM.Top, Content_Width * 0.1, RowGap)
                    RectFMtr = New Rectangle(RectFQ.Left + RectFQ.Width, RectFQ.Top, Content_Width * 0.14, RowGap)
                    RectFAmt = New Rectangle(RectFMtr.Left + RectFMtr.Width, RectFMtr.Top, Content_Width * 0.2, RowGap)
                    tmpstring = "Discount"
                    e.Graphics.DrawString(tmpstring, Font, Brushes.Black, RectFQ_S, format_left)
                    e.Graphics.DrawString(Format(Ln_Disc_Amt, Format_AmtWithPaise), Font, Brushes.Black, RectFAmt, format_right)

                End If

                Tot_Inv_Amt = Tot_Inv_Amt + Ln_Amt
                Tot_Disc_Amt = Tot_Disc_Amt + Ln_Disc_Amt
                ' Tot_Qty gathers only the current salesman's quantity and is printed and cleared
                ' at each group change.
                Tot_Qty = Tot_Qty + Ln_Qty




            Next

            'Print Last Salesman Total before Total
            Y = RectFQ_S.Top + RectFQ_S.Height
            RectF2 = New Rectangle(X, Y, Content_Width * 0.08, RowGap)
            RectFQ_S = New Rectangle(RectF2.Left + RectF2.Width, RectF2.Top, Content_Width * 0.33, RowGap)
            RectFM = New Rectangle(RectFQ_S.Left + RectFQ_S.Width, RectFQ_S.Top, Content_Width * 0.15, RowGap)
            RectFQ = New Rectangle(RectFM.Left + RectFM.Width, RectFM.Top, Content_Width * 0.1, RowGap)
            RectFMtr = New Rectangle(RectFQ.Left + RectFQ.Width, RectFQ.Top, Content_Width * 0.14, RowGap)
            RectFAmt = New Rectangle(RectFMtr.Left + RectFMtr.Width, RectFMtr.Top, Content_Width * 0.2, RowGap)
            Font = Replace_Print_Font(Font, New Font(FontName, 10, FontStyle.Bold))
            e.Graphics.DrawString(ln_Desc, Font, Brushes.Black, RectF2, format_left)
            e.Graphics.DrawString("/" & Tot_Qty, Font, Brushes.Black, RectFQ_S, format_left)
            Font = Replace_Print_Font(Font, New Font(FontName, 10, FontStyle.Regular))
            Tot_Qty = 0

            'Let us draw a Line after Item Display
            RectFD = New Rectangle(RectFD.Left, RectFD.Top, RectFD.Width, RectFAmt.Top + RectFAmt.Height - RectFD.Top)
            e.Graphics.DrawRectangle(Pens.Gray, RectFD)

            'Let us Display Bill Footer
            '---------------------------------

            Y = RectFD.Top + RectFD.Height + 3
            Cntr_RectangleF = New Rectangle(X, Y, Content_Width, RowGap)
            tmpstring = ""
            e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_left)
            tmpstring = RSet(Format(Hd_Basic_Amt, Format_AmtWithPaise), 12)
            Font = Replace_Print_Font(Font, New Font(FontName, 10, FontStyle.Bold))

            RectFAmt = New Rectangle(RectFAmt.Left, Y, RectFAmt.Width, RowGap)
            e.Graphics.DrawString(tmpstring, Font, Brushes.Black, RectFAmt, format_right)


            ' Footer labels sit in a 100-pixel box just left of the Amount column so they line up
            ' with their figures.
            Cntr_RectangleF = New Rectangle(RectFAmt.Left - 100, Y, 100, RowGap)
            Font = Replace_Print_Font(Font, New Font(FontName, 10, FontStyle.Regular))
            tmpstring = "Total : "
            e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_right)

            If Val(Hd_Disc_Amt) <> 0 Then
                Y = Y + RowGap
                RectFAmt = New Rectangle(RectFAmt.Left, Y, RectFAmt.Width, RowGap)
                ' In "#####.00" the digits before the point are optional, so 12.5 prints as
                ' "12.50" and 0.5 as ".50".
                tmpstring = RSet(Format(Hd_Disc_Amt, "#####.00"), 10)
                e.Graphics.DrawString(tmpstring, Font, Brushes.Black, RectFAmt, format_right)
                Cntr_RectangleF = New Rectangle(RectFAmt.Left - 100, Y, 100, RowGap)
                tmpstring = "(-) Item Dis :"
                e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_right)
            End If
            If Val(Hd_Cash_Disc_Amt) <> 0 Then
                Y = Y + RowGap
                RectFAmt = New Rectangle(RectFAmt.Left, Y, RectFAmt.Width, RowGap)
                tmpstring = RSet(Format(Hd_Cash_Disc_Amt, "#####.00"), 10)
                e.Graphics.DrawString(tmpstring, Font, Brushes.Black, RectFAmt, format_right)
                Cntr_RectangleF = New Rectangle(RectFAmt.Left - 100, Y, 100, RowGap)
                tmpstring = "(-) Cash Dis :"
                e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_right)
            End If

            If Val(Hd_Round_Off) <> 0 Then
                Y = Y + RowGap
                RectFAmt = New Rectangle(RectFAmt.Left, Y, RectFAmt.Width, RowGap)
                tmpstring = RSet(Format(Hd_Round_Off, "#####.00"), 10)
                e.Graphics.DrawString(tmpstring, Font, Brushes.Black, RectFAmt, format_right)
                Cntr_RectangleF = New Rectangle(RectFAmt.Left - 100, Y, 100, RowGap)
                tmpstring = "Round Off:"
                e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_right)
            End If

            ' The quantity box takes the left 40% of the width, two rows high, split 60/40 between
            ' labels and values; Items shows inv_no, the count of all detail rows, including those
            ' not printed.
            If Hd_Qty <> 0 Then
                Y = Y + RowGap
                Cntr_RectangleF = New Rectangle(X, Y, Content_Width * 0.4, RowGap * 2)
                myPen.Color = Color.Gray
                myPen.DashStyle = Drawing2D.DashStyle.Solid
                e.Graphics.DrawRectangle(myPen, Cntr_RectangleF)
                tmpstring_Qty = Format(Hd_Qty, IIf(Max_Decimal_Point = 0, "#0", "#0." & New String("0"c, Max_Decimal_Point)))
                tmpstring = "Qty : "
                RectFQ_S = New Rectangle(X, Y, Content_Width * 0.4 * 0.6, RowGap)

                e.Graphics.DrawString(tmpstring, Font, Brushes.Black, RectFQ_S, format_left)
                tmpstring = tmpstring_Qty
                RectFQ_S = New Rectangle(RectFQ_S.Left + RectFQ_S.Width, Y, Content_Width * 0.4 * 0.4, RowGap)
                Font = Replace_Print_Font(Font, New Font(FontName, 10, FontStyle.Bold))
                e.Graphics.DrawString(tmpstring, Font, Brushes.Black, RectFQ_S, format_left)
                tmpstring = "Items : "
                RectFQ_S = New Rectangle(X, RectFQ_S.Top + RectFQ_S.Height, Content_Width * 0.4 * 0.6, RowGap)
                Font = Replace_Print_Font(Font, New Font(FontName, 10, FontStyle.Regular))
                e.Graphics.DrawString(tmpstring, Font, Brushes.Black, RectFQ_S, format_left)
                tmpstring = inv_no
                RectFQ_S = New Rectangle(RectFQ_S.Left + RectFQ_S.Width, RectFQ_S.Top, Content_Width * 0.4 * 0.4, RowGap)
                Font = Replace_Print_Font(Font, New Font(FontName, 10, FontStyle.Bold))
                e.Graphics.DrawString(tmpstring, Font, Brushes.Black, RectFQ_S, format_left)
            Else
                ' Without a quantity box the cursor still moves down one row, so the net total box
                ' starts at the same height in both cases.
                Y = Y + RowGap
            End If

            'Net Total Display
            '----------------

            Cntr_RectangleF = New Rectangle(Content_Width - Content_Width * 0.6 + 5, Y, Content_Width * 0.6 - 5, RowGap * 2)

            myPen.Color = Color.Gray
            myPen.DashStyle = Drawing2D.DashStyle.Solid
            Font = Replace_Print_Font(Font, New Font(FontName, 10, FontStyle.Bold))

            e.Graphics.DrawRectangle(myPen, Cntr_RectangleF)

            tmpstring = "Total : " & RSet(Format(Hd_Net_Amt, Format_AmtWithPaise), 12)
            e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_right)

            RowGap = 20


            ' The customer block starts 5 pixels below the net total box, with rows now 20 high.
            Y = Cntr_RectangleF.Top + Cntr_RectangleF.Height + 5

            Font = Replace_Print_Font(Font, New Font(FontName, 10, FontStyle.Regular))

            ' Without a customer row the whole block is skipped; with one, the Cust ID row always
            ' takes space even when blank, while each later field takes a row only when it is
            ' non-empty.
            If Dv_Cust.Count > 0 Then

                Y = Y + RowGap
                tmpstring = ""
                ' Mid caps the text at Content_Width characters, which counts characters rather
                ' than pixels.
                If Dv_Cust(0)("Cust_Id").ToString <> String.Empty Then tmpstring = "Cust ID : " & Mid(Dv_Cust(0)("Cust_Id").ToString, 1, Content_Width)
                Cntr_RectangleF = New Rectangle(X, Y, Content_Width, RowGap)
                Font = Replace_Print_Font(Font, New Font(FontName, 10, FontStyle.Bold))
                e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_left)

                Y = Y + RowGap
                If Dv_Cust(0)("Cust_Name").ToString <> String.Empty Then
                    tmpstring = Mid(Dv_Cust(0)("Cust_Name").ToString, 1, Content_Width)
                    Cntr_RectangleF = New Rectangle(X, Y, Content_Width, RowGap)
                    e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_left)
                    Y = Y + RowGap
                End If

                If Dv_Cust(0)("Cust_Address_1").ToString <> String.Empty Then
                    tmpstring = Mid(Dv_Cust(0)("Cust_Address_1").ToString, 1, Content_Width)
                    Cntr_RectangleF = New Rectangle(X, Y, Content_Width, RowGap)
                    ' ID and name print in bold; the switch back to regular happens only when
                    ' Cust_Address_1 is present, so without it the lines that follow stay bold.
                    Font = Replace_Print_Font(Font, New Font(FontName, 10, FontStyle.Regular))
                    e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_left)
                    Y = Y + RowGap
                End If
                If Dv_Cust(0)("Cust_Address_2").ToString <> String.Empty Then
                    tmpstring = Mid(Dv_Cust(0)("Cust_Address_2").ToString, 1, Content_Width)
                    Cntr_RectangleF = New Rectangle(X, Y, Content_Width, RowGap)
                    e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_left)
                    Y = Y + RowGap
                End If
                If Dv_Cust(0)("Cust_Address_3").ToString <> String.Empty Then
                    tmpstring = Mid(Dv_Cust(0)("Cust_Address_3").ToString, 1, Content_Width)
                    Cntr_RectangleF = New Rectangle(X, Y, Content_Width, RowGap)
                    e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_left)
                    Y = Y + RowGap
                End If

                If Dv_Cust(0)("Cust_Place").ToString <> String.Empty Then
                    tmpstring = Mid(Dv_Cust(0)("Cust_Place").ToString, 1, Content_Width)
                    Cntr_RectangleF = New Rectangle(X, Y, Content_Width, RowGap)
                    e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_left)
                    Y = Y + RowGap
                End If
                If Dv_Cust(0)("Cust_Mobile").ToString <> String.Empty Then
                    tmpstring = Mid(Dv_Cust(0)("Cust_Mobile").ToString, 1, Content_Width)
                    Cntr_RectangleF = New Rectangle(X, Y, Content_Width, RowGap)
                    e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_left)
                    Y = Y + RowGap
                End If

            End If

            'Bill Message
            '------------

            Font = Replace_Print_Font(Font, New Font(FontName, 10, FontStyle.Bold))
            ' The three configured message lines are centred in bold, 15 pixels apart, and an
            ' empty message still takes its row.
            RowGap = 15
            Y = Y + RowGap
            Cntr_RectangleF = New Rectangle(X, Y, Content_Width, RowGap)
            tmpstring = SalesEst_Print_Ini.Message_1
            e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_center)


            Y = Y + RowGap
            Cntr_RectangleF = New Rectangle(X, Y, Content_Width, RowGap)
            tmpstring = SalesEst_Print_Ini.Message_2
            e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_center)


            Y = Y + RowGap
            Cntr_RectangleF = New Rectangle(X, Y, Content_Width, RowGap)
            tmpstring = SalesEst_Print_Ini.Message_3
            e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_center)

            Dim Bar As C1.Win.C1BarCode.C1BarCode
            ' A barcode is drawn only when the configured height is above 0; it starts two rows
            ' below the messages and is centred across half the page width.
            If Val(Prop_Print_Barcode_Height) > 0 Then
                Y = Y + RowGap * 2
                ' Heights under 10 are raised to 10 and stored back into
                ' Prop_Print_Barcode_Height, so for example a setting of 6 becomes 10 for this and
                ' later prints.
                If Val(Prop_Print_Barcode_Height) < 10 Then Prop_Print_Barcode_Height = 10
                Cntr_RectangleF = New Rectangle(X + Content_Width * 0.25, Y, Content_Width * 0.5, Prop_Print_Barcode_Height)
                Bar = New C1.Win.C1BarCode.C1BarCode
                Bar.CodeType = C1.Win.C1BarCode.CodeTypeEnum.Ansi39x
                Bar.SizeMode = PictureBoxSizeMode.AutoSize
                Bar.Text = Trim(Dv_Head(0)("SalEst_No").ToString)
                ' Using disposes the barcode image after drawing, and the control itself is
                ' disposed once the caption has been drawn.
                Using BarImage As System.Drawing.Image = Bar.Image
                    e.Graphics.DrawImage(BarImage, Cntr_RectangleF)
                End Using
                Cntr_RectangleF = New Rectangle(Cntr_RectangleF.Left, Cntr_RectangleF.Top + Cntr_RectangleF.Height + 5, Cntr_RectangleF.Width, RowGap)
                ' The caption repeats the encoded estimate number between asterisks, 5 pixels
                ' below the bars.
                tmpstring = "* " & Bar.Text & " *"
                Font = Replace_Print_Font(Font, New Font(FontName, 10, FontStyle.Bold))
                e.Graphics.DrawString(tmpstring, Font, Brushes.Black, Cntr_RectangleF, format_center)
                Bar.Dispose()
            End If
            '------------
            'For Last Bottom Skip 
            For M As Integer = 0 To SalesEst_Print_Ini.Bottom_Skip
                Y = Y + RowGap
            Next
            e.Graphics.DrawString("", Font, Brushes.Black, X, Y)
            Font.Dispose()

            ' The final content height, one row past the last cursor position, is left in
            ' PC_Height.
            PC_Height = Y + RowGap


        Catch ex As Exception
            ' Any failure in the drawing shows an error message and ends the page, and the Finally
            ' below still disposes the pen.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_Return_WinPrint_Job_03", ex, "", MsgBoxStyle.Critical)
            Exit Sub
        Finally
            myPen.Dispose()

        End Try


    End Sub

    ''' <summary>Disposes the font in use and returns the one that replaces it.</summary>
    Private Function Replace_Print_Font(ByVal OldFont As Font, ByVal NewFont As Font) As Font
        ' Every call here assigns the result back to the same Font variable, so disposing the old
        ' font first keeps only one font alive at a time; a Nothing old font is simply skipped.
        If OldFont IsNot Nothing Then OldFont.Dispose()
        Return NewFont
    End Function
End Class
