' Draws one page of a purchase order for a PrintDocument's PrintPage event, as part of Cls_Print.
' Each call paints a header from the company properties and the PurchaseOrd_Print_Ini layout
' settings, a supplier block from Dv_Cust and order facts from Dv_Head. It then draws item rows
' from Dv_Dtl, looking up names, batch stock and daily usage by item code in Dv_Item, Dv_Batch and
' Dv_Stock_Days. Paging state lives in the shared field More_Page_CurRow: when a row would fall
' too low, the method stores that row's index, sets HasMorePages and returns, and the next call
' resumes there. Running totals are kept in the Page_Tot_* fields across calls and printed in the
' footer once the last row is drawn, after which More_Page_CurRow goes back to 0 for the next job.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing.Text

Partial Public Class Cls_Print

    ''' <summary>
    ''' Handler for PrintDocument.PrintPage, called by the framework once per page for as long as it
    ''' leaves e.HasMorePages True. It reads class state (the data views, PurchaseOrd_Print_Ini,
    ''' More_Page_CurRow and Page_Tot_*), so these must be filled before printing starts. Dv_Dtl
    ''' must keep the same rows until the last page, because rows are resumed by index.
    ''' </summary>
    Private Sub Print_PrintPage_Purchase_Order_WinPrint_Job_03(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        'Integer Val type variables 
        Dim Desc_Len, I, Cur_Idx As Integer
        ' CompName serves as the text buffer for almost every string drawn on the page, not only
        ' the company name.
        Dim CompName, Qty, Free_Qty, Rep_No, Cost_Per_Unit, Rate, MRP, Amt, BillAmt As String
        Dim Total_Pcs As String
        ' Find results are held as Object, so the >= 0 tests on them are evaluated late-bound.
        Dim Item_Index, Bat_Index, Stk_Index As Object
        Dim Item_Dec As Integer
        Dim S As String
        Dim Sno As Integer
        Dim Idx As Long
        Dim Item_Name, Item_Id As String
        Dim Dbl_Qty, Dbl_FreeQty, Dbl_Dis_Per, Dbl_Dis_Amt, Dbl_Disc_Amt, Dbl_Vat_Amt, Gst_Perc, Dbl_Sal_Amt, Dbl_Net_Amt, Dbl_Amt, Dbl_Tot_Amt As Double
        Dim Dbl_Mar_Perc, Dbl_Mar_Amt, Dbl_Mrp, Dbl_Cost, Dbl_Pur_Cost, Dbl_Disc_Cost, Dbl_Cost_Perc, Dbl_Cost_MRP_Perc, Dbl_Mar_Chng_Perc, Dbl_Net_Rate As Double
        Dim Dbl_Netchk_Amt, Dbl_Taxable_Net_Amt, Dbl_Taxable_Sal_Amt As Double
        Dim Dbl_Page_Tot_Qty, Dbl_Page_Tot_Free_Qty, Dbl_Page_Tot_Dis_Amt, Dbl_Page_Tot_Vat_Amt As Double
        Dim Dbl_Page_Tot_Net_Amt, Dbl_Page_Tot_Sal_Amt, Dbl_Page_Tot_Taxable_Net_Amt, Dbl_Page_Tot_Taxable_Sal_Amt As Double
        Dim Dbl_Row_Tot_Prev_Net_Amt, Dbl_Page_Tot_Prev_Net_Amt As Double
        Dim Dbl_Per_Day, Dbl_Stk_Days, Dbl_Cur_Stock As Double
        ' Page height comes from the PrintDocument's default paper size in hundredths of an inch,
        ' not from e.PageBounds, so sender must be the PrintDocument itself. Letter paper, for
        ' example, gives 1100. This value drives both the page-break test and the footer position.
        Dim Db_Page_Height As Integer = CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height
        ' Every column width below is a fraction of the margin width, while x positions start at 0
        ' rather than at MarginBounds.Left.
        Dim Db_Width As Integer = e.MarginBounds.Width
        Dim Db_Left As Integer = 0
        Dim Db_Top As Integer = 0
        ' Base row height for the header and table rows; most vertical steps on the page are
        ' multiples of it.
        Dim Db_HeightVar As Integer = 15
        Dim Arr, Arr_Disc As Array
        Dim SFCenter As New StringFormat()
        Dim SFLeft As New StringFormat()
        Dim SFRight As New StringFormat()
        Dim Rect As New Rectangle
        Dim Pn As New Pen(System.Drawing.Color.Gray, 1)
        Dim Rect_1 As New Rectangle
        Dim Rect_2 As New Rectangle
        Dim Rect_3 As New Rectangle
        Dim Rect_4 As New Rectangle
        Dim Rect_5 As New Rectangle
        Dim Rect_6 As New Rectangle
        Dim Rect_7 As New Rectangle
        Dim Rect_8 As New Rectangle
        Dim Rect_9 As New Rectangle
        Dim Rect_10 As New Rectangle
        Dim Rect_11 As New Rectangle
        Dim Rect_12 As New Rectangle
        Dim Rect_13 As New Rectangle
        Dim Rect_14 As New Rectangle
        Dim Rect_15 As New Rectangle
        Dim Rect_16 As New Rectangle
        Dim Fnt_Name As String = "Verdana"

        ' A LineAlignment of Center centres text vertically in each row box, while Near, Far and
        ' Center choose left, right or centred text horizontally.
        SFLeft.Alignment = StringAlignment.Near
        SFLeft.LineAlignment = StringAlignment.Center

        SFRight.Alignment = StringAlignment.Far
        SFRight.LineAlignment = StringAlignment.Center

        SFCenter.Alignment = StringAlignment.Center
        SFCenter.LineAlignment = StringAlignment.Center

        Dim Drawfont As Font


        Try
            ' More_Page_CurRow is 0 only on the first page of a job, so the totals are cleared
            ' there and carried over on later pages. The footer therefore shows totals for the
            ' whole order, not for the last page alone.
            If More_Page_CurRow = 0 Then
                Page_Tot_Qty = 0
                Page_Tot_FreeQty = 0
                Page_Tot_Dis_Amt = 0
                Page_Tot_Vat_Amt = 0
                Page_Tot_Net_Amt = 0
                Page_Tot_Sal_Amt = 0
                Page_Tot_Taxable_Net_Amt = 0
                Page_Tot_Taxable_Sal_Amt = 0
            End If
            ' The page works on local copies of the totals. Each row writes them back to the
            ' fields, so a page break keeps the sums of every row already printed.
            Dbl_Page_Tot_Qty = Page_Tot_Qty
            Dbl_Page_Tot_Free_Qty = Page_Tot_FreeQty
            Dbl_Page_Tot_Dis_Amt = Page_Tot_Dis_Amt
            Dbl_Page_Tot_Vat_Amt = Page_Tot_Vat_Amt
            Dbl_Page_Tot_Net_Amt = Page_Tot_Net_Amt
            Dbl_Page_Tot_Sal_Amt = Page_Tot_Sal_Amt
            Dbl_Page_Tot_Taxable_Net_Amt = Page_Tot_Taxable_Net_Amt
            Dbl_Page_Tot_Taxable_Sal_Amt = Page_Tot_Taxable_Sal_Amt

            Fill_Printpage_White(sender, e)

            ' The logo is optional, and an empty path skips it. A zero width stretches it from
            ' Image_Left to the margin width, and a zero height uses 50.
            If PurchaseOrd_Print_Ini.Image <> String.Empty Then
                Dim Img = Image.FromFile(PurchaseOrd_Print_Ini.Image)
                Rect_1 = New Rectangle(PurchaseOrd_Print_Ini.Image_Left, PurchaseOrd_Print_Ini.Image_Top, IIf(PurchaseOrd_Print_Ini.Image_Width <> 0, PurchaseOrd_Print_Ini.Image_Width, Db_Width - PurchaseOrd_Print_Ini.Image_Left), IIf(PurchaseOrd_Print_Ini.Image_Height <> 0, PurchaseOrd_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(Img, Rect_1)
                ' Image.FromFile keeps the file locked until the image is disposed, so the image
                ' is released right after it is drawn.
                Img.Dispose()
            End If


            CompName = ""
            CompName = Prop_CompName

            ' A top of -999 in the settings hides the company name by printing an empty string in
            ' its box.
            If PurchaseOrd_Print_Ini.CompName_Top = -999 Then CompName = ""

            ' Bold is the default font style; a CompName_Font_Bold of 0 replaces the font with a
            ' regular one.
            Drawfont = New Font(PurchaseOrd_Print_Ini.CompName_Font_Name, PurchaseOrd_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If PurchaseOrd_Print_Ini.CompName_Font_Bold = 0 Then Drawfont = New Font(PurchaseOrd_Print_Ini.CompName_Font_Name, PurchaseOrd_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' A zero width is written back into the settings object. From then on, the box runs
            ' from its left edge to the margin width on this page and every later page.
            If PurchaseOrd_Print_Ini.CompName_Width = 0 Then PurchaseOrd_Print_Ini.CompName_Width = Db_Width - PurchaseOrd_Print_Ini.CompName_Left

            Rect_1 = New Rectangle(PurchaseOrd_Print_Ini.CompName_Left, PurchaseOrd_Print_Ini.CompName_Top, PurchaseOrd_Print_Ini.CompName_Width, PurchaseOrd_Print_Ini.CompName_Height)
            ' Only the first letter of the alignment setting counts, in either case: L means left,
            ' R means right, and anything else, including an empty setting, is centred.
            If Mid(PurchaseOrd_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_1, SFLeft)
            ElseIf Mid(PurchaseOrd_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_1, SFRight)
            Else
                e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_1, SFCenter)
            End If
            If PurchaseOrd_Print_Ini.CompName_Top = -999 Then Db_Top = 0 Else Db_Top = Rect_1.Y
            Db_Top = Db_Top + Db_HeightVar

            Drawfont = New Font(PurchaseOrd_Print_Ini.CompAddr1_Font_Name, PurchaseOrd_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If PurchaseOrd_Print_Ini.CompAddr1_Font_Bold = 0 Then Drawfont = New Font(PurchaseOrd_Print_Ini.CompAddr1_Font_Name, PurchaseOrd_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            CompName = Prop_CompAddr
            If PurchaseOrd_Print_Ini.CompAddr1_Width = 0 Then PurchaseOrd_Print_Ini.CompAddr1_Width = Db_Width - PurchaseOrd_Print_Ini.CompAddr1_Left

            Rect_1 = New Rectangle(PurchaseOrd_Print_Ini.CompAddr1_Left, PurchaseOrd_Print_Ini.CompAddr1_Top, PurchaseOrd_Print_Ini.CompAddr1_Width, PurchaseOrd_Print_Ini.CompAddr1_Height)
            If Mid(PurchaseOrd_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_1, SFLeft)
            ElseIf Mid(PurchaseOrd_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_1, SFRight)
            Else
                e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_1, SFCenter)
            End If

            Drawfont = New Font(PurchaseOrd_Print_Ini.CompAddr2_Font_Name, PurchaseOrd_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If PurchaseOrd_Print_Ini.CompAddr2_Font_Bold = 0 Then Drawfont = New Font(PurchaseOrd_Print_Ini.CompAddr2_Font_Name, PurchaseOrd_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            CompName = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim
            If PurchaseOrd_Print_Ini.CompAddr2_Width = 0 Then PurchaseOrd_Print_Ini.CompAddr2_Width = Db_Width - PurchaseOrd_Print_Ini.CompAddr2_Left

            Rect_1 = New Rectangle(PurchaseOrd_Print_Ini.CompAddr2_Left, PurchaseOrd_Print_Ini.CompAddr2_Top, PurchaseOrd_Print_Ini.CompAddr2_Width, PurchaseOrd_Print_Ini.CompAddr2_Height)
            If Mid(PurchaseOrd_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_1, SFLeft)
            ElseIf Mid(PurchaseOrd_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_1, SFRight)
            Else
                e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_1, SFCenter)
            End If

            Db_Left = 0
            Db_Top = Rect_1.Y + 8
            Drawfont = New Font(Fnt_Name, 8, FontStyle.Regular)
            ' An empty GSTin or phone prints nothing rather than a bare label. Both share one row
            ' box, with the GSTin centred and the phone right-aligned.
            CompName = "GSTin : " & Prop_CompTin.Trim
            If Prop_CompTin.Trim = "" Then CompName = ""
            Db_Top = Db_Top + Db_HeightVar
            Rect_1 = New Rectangle(Db_Left, Db_Top, Db_Width, Db_HeightVar)
            e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_1, SFCenter)
            CompName = "Ph " & Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then CompName = ""
            e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_1, SFRight)

            Db_Top = Db_Top + (Db_HeightVar * 2)
            CompName = "Purchase Order"
            Rect_1 = New Rectangle(Db_Left, Db_Top, Db_Width, Db_HeightVar)
            Drawfont = New Font(Fnt_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_1, SFCenter)

            Db_Top = Db_Top + Db_HeightVar
            e.Graphics.DrawLine(System.Drawing.Pens.Gray, Db_Left, Db_Top, Db_Width, Db_Top)
            Db_Top = Db_Top + 4

            ' The info area has three columns: the supplier from the left margin, an order summary
            ' from 34% of the width, and PO details from 67%, each about a third wide. Rect_2
            ' tracks the current column, and Rect_3 and Rect_7 step down one row at a time by
            ' adding their own height.
            Rect_2 = New Rectangle(Db_Left, Db_Top, (Db_Width) * (0.34), Db_HeightVar)
            ' Supplier lines get a box 70% of the page wide, starting at the left margin, with the
            ' name in 10 point bold and the other lines in 8 point.
            Rect_3 = New Rectangle(Rect_2.Left, Rect_2.Top, CInt(Db_Width * 0.7), Rect_2.Height)

            ' Dv_Cust must hold at least one row; only row 0 is read.
            CompName = Dv_Cust(0)("Dist_Name").ToString()
            Drawfont = New Font(Fnt_Name, 10, FontStyle.Bold)
            e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_3, SFLeft)

            ' Each supplier line moves Rect_3 down by its own height of 15, so the address, place
            ' and city lines stack with no gap, and an empty field still takes its row.
            Rect_3 = New Rectangle(Rect_3.Left, Rect_3.Top + Rect_3.Height, Rect_3.Width, Rect_3.Height)
            CompName = Dv_Cust(0)("Dist_Address_1").ToString()
            Drawfont = New Font(Fnt_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_3, SFLeft)

            Rect_3 = New Rectangle(Rect_3.Left, Rect_3.Top + Rect_3.Height, Rect_3.Width, Rect_3.Height)
            ' Address 2 and 3 are joined with a comma, which prints even when both fields are
            ' empty; place and city on the next line are joined the same way.
            CompName = Dv_Cust(0)("Dist_Address_2").ToString() & "," & Dv_Cust(0)("Dist_Address_3").ToString()
            Drawfont = New Font(Fnt_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_3, SFLeft)

            Rect_3 = New Rectangle(Rect_3.Left, Rect_3.Top + Rect_3.Height, Rect_3.Width, Rect_3.Height)
            CompName = Dv_Cust(0)("Dist_Place").ToString() & "," & Dv_Cust(0)("Dist_City").ToString()
            Drawfont = New Font(Fnt_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_3, SFLeft)

            If Dv_Cust(0)("Dist_Phone_1").ToString <> "" Then
                Rect_3 = New Rectangle(Rect_3.Left, Rect_3.Top + Rect_3.Height, Rect_3.Width, Rect_3.Height)
                CompName = Dv_Cust(0)("Dist_Phone_1").ToString()
                Drawfont = New Font(Fnt_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_3, SFLeft)
            End If

            ' Phone and GST number rows appear only when the supplier has them. The GST row is
            ' drawn in Rect_9, whose bottom edge later sets where the rule under the info area
            ' goes.
            If Dv_Cust(0)("Dist_Gst_Number").ToString <> "" Then
                Rect_9 = New Rectangle(Rect_3.Left, Rect_3.Top + Rect_3.Height, Rect_3.Width, Rect_3.Height)
                CompName = Dv_Cust(0)("Dist_Gst_Number").ToString()
                Drawfont = New Font(Fnt_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_9, SFLeft)
            End If


            ' The middle column starts one row below the supplier name, with labels in its first
            ' 40% and bold values in the remaining 60%, all left-aligned.
            Rect_2 = New Rectangle(Rect_2.Left + Rect_2.Width, Rect_2.Top, CInt(Db_Width * 0.33), Rect_2.Height)
            Rect_3 = New Rectangle(Rect_2.Left, Rect_2.Top + Db_HeightVar, CInt(Rect_2.Width * (0.4)), Rect_2.Height)

            CompName = "Cash Discount"
            Drawfont = New Font(Fnt_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_3, SFLeft)

            Rect_7 = New Rectangle(Rect_3.Left + Rect_3.Width, Rect_3.Top, CInt(Rect_2.Width * (0.6)), Rect_3.Height)
            ' Shows the cash discount as a percent followed by an amount. For example, 2.5 and 125
            ' give 2.50%, then 125 in the Format_AmtWithPaise pattern.
            CompName = Format(Val(Dv_Head(0)("PurOrd_Cash_Disc1_Perc").ToString()), "#0.00") & "%, " & Format(Val(Dv_Head(0)("PurOrd_Cash_Disc1_Amt").ToString()), Format_AmtWithPaise)
            Drawfont = New Font(Fnt_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_7, SFLeft)

            Rect_3 = New Rectangle(Rect_3.Left, Rect_3.Top + Rect_3.Height, Rect_3.Width, Rect_3.Height)
            CompName = "Gst"
            Drawfont = New Font(Fnt_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_3, SFLeft)

            Rect_7 = New Rectangle(Rect_7.Left, Rect_7.Top + Rect_7.Height, Rect_7.Width, Rect_7.Height)
            CompName = Format(Val(Dv_Head(0)("PurOrd_Vat_Amt").ToString), Format_AmtWithPaise)
            Drawfont = New Font(Fnt_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_7, SFLeft)

            Rect_3 = New Rectangle(Rect_3.Left, Rect_3.Top + Rect_3.Height, Rect_3.Width, Rect_3.Height)
            CompName = "User"
            Drawfont = New Font(Fnt_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_3, SFLeft)

            Rect_7 = New Rectangle(Rect_7.Left, Rect_7.Top + Rect_7.Height, Rect_7.Width, Rect_7.Height)
            CompName = Dv_Head(0)("User_Id").ToString
            Drawfont = New Font(Fnt_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_7, SFLeft)

            Db_Top = Rect_3.Top + Rect_3.Height + 3
            Rect_3 = New Rectangle(Rect_3.Left, Rect_3.Top + Rect_3.Height, Rect_3.Width, Rect_3.Height)
            CompName = "Printer By"
            Drawfont = New Font(Fnt_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_3, SFLeft)

            Rect_7 = New Rectangle(Rect_7.Left, Rect_7.Top + Rect_7.Height, Rect_7.Width, Rect_7.Height)
            ' Printer By shows the logged-in Login_Id, while the User row above shows the user
            ' stored on the order header.
            CompName = Login_Id
            Drawfont = New Font(Fnt_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_7, SFLeft)

            Db_Top = Rect_3.Top + Rect_3.Height + 3
            ' The right column starts at 67% of the width, with labels taking 60% and values 40%.
            ' Both are right-aligned, so values end at the column edge.
            Rect_2 = New Rectangle(Rect_2.Left + Rect_2.Width, Rect_2.Top, CInt(Db_Width * 0.33), Rect_2.Height)
            Rect_3 = New Rectangle(Rect_2.Left, Rect_2.Top + Db_HeightVar, CInt(Rect_2.Width * (0.6)), Rect_2.Height)

            CompName = "PO Date"
            Drawfont = New Font(Fnt_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_3, SFRight)

            Rect_7 = New Rectangle(Rect_3.Left + Rect_3.Width, Rect_3.Top, CInt(Rect_2.Width * (0.4)), Rect_3.Height)
            ' The order date is shown with the day first, then the month, then a four-digit year.
            CompName = Format(Dv_Head(0)("PurOrd_Date"), "dd/MM/yyyy")
            Drawfont = New Font(Fnt_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_7, SFRight)

            Rect_3 = New Rectangle(Rect_3.Left, Rect_3.Top + Rect_3.Height, Rect_3.Width, Rect_3.Height)
            CompName = "PO Number"
            Drawfont = New Font(Fnt_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_3, SFRight)

            Rect_7 = New Rectangle(Rect_7.Left, Rect_7.Top + Rect_7.Height, Rect_7.Width, Rect_7.Height)
            CompName = Dv_Head(0)("PurOrd_Ref_no").ToString
            ' The PO number is prefixed by the header's branch id when there is one. Otherwise it
            ' takes the first outlet's id when Dv_Outlet has a row with a non-empty id, giving for
            ' example B01 /1234. With neither, it is the bare reference.
            If Dv_Head(0)("Branch_Id") <> "" Then
                CompName = Dv_Head(0)("Branch_Id") & " /" & Dv_Head(0)("PurOrd_Ref_no").ToString
            Else
                If Dv_Outlet.Count > 0 Then
                    If Dv_Outlet(0)("Outlet_Id").ToString & "" <> "" Then CompName = Dv_Outlet(0)("Outlet_Id") & " /" & Dv_Head(0)("PurOrd_Ref_no").ToString
                End If
            End If
            Drawfont = New Font(Fnt_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_7, SFRight)

            Rect_3 = New Rectangle(Rect_3.Left, Rect_3.Top + Rect_3.Height, Rect_3.Width, Rect_3.Height)
            CompName = "PO Amount"
            Drawfont = New Font(Fnt_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_3, SFRight)

            Rect_7 = New Rectangle(Rect_7.Left, Rect_7.Top + Rect_7.Height, Rect_7.Width, Rect_7.Height)
            CompName = Format(Val(Dv_Head(0)("PurOrd_Net_Amt").ToString()), Format_AmtWithPaise)
            Drawfont = New Font(Fnt_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_7, SFRight)

            Rect_3 = New Rectangle(Rect_3.Left, Rect_3.Top + Rect_3.Height, Rect_3.Width, Rect_3.Height)
            CompName = "PO Validity"
            Drawfont = New Font(Fnt_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_3, SFRight)

            Rect_7 = New Rectangle(Rect_7.Left, Rect_7.Top + Rect_7.Height, Rect_7.Width, Rect_7.Height)
            ' Validity is the whole-day gap between the order date and the expiry date. An expiry
            ' 30 days after the order date prints 30 Days, and an expiry before the order date
            ' gives a negative count.
            CompName = DateDiff(DateInterval.Day, Dv_Head(0)("PurOrd_Date"), Dv_Head(0)("PurOrd_Expiry_Date"))
            Drawfont = New Font(Fnt_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(CompName & " Days", Drawfont, System.Drawing.Brushes.Black, Rect_7, SFRight)

            ' The rule under the info area is drawn at the bottom of Rect_9, the supplier
            ' GST-number row.
            Db_Top = Rect_9.Top + Rect_9.Height
            e.Graphics.DrawLine(System.Drawing.Pens.Gray, Db_Left, Db_Top, Db_Width, Db_Top)

            ' Table columns, left to right: Sno 3%, Code 6.5%, Description 31%, Qty 7%, Cost 7.5%,
            ' Disc 6.5%, GST 7%, NetCost 7.5%, MRP 7%, Amount 9.5% and Stk Days 7%, for 99.5% of
            ' the width in all. Each box starts where the previous one ends, so changing one
            ' fraction shifts every column to its right. The same fractions are repeated for each
            ' row and, with Code and Description adjusted, for the footer.
            Rect_11 = New Rectangle(Db_Left, Db_Top + 2, CInt(Db_Width * (0.03)), Db_HeightVar)
            Rect_12 = New Rectangle(Rect_11.Left + Rect_11.Width, Rect_11.Top, CInt(Db_Width * (0.065)), Db_HeightVar)
            Rect_3 = New Rectangle(Rect_12.Left + Rect_12.Width, Rect_12.Top, CInt(Db_Width * 0.31), Db_HeightVar)
            Rect_7 = New Rectangle(Rect_3.Left + Rect_3.Width, Rect_3.Top, CInt(Db_Width * (0.07)), Db_HeightVar)
            Rect_13 = New Rectangle(Rect_7.Left + Rect_7.Width, Rect_7.Top, CInt(Db_Width * (0.075)), Db_HeightVar)
            Rect_15 = New Rectangle(Rect_13.Left + Rect_13.Width, Rect_13.Top, CInt(Db_Width * (0.065)), Db_HeightVar)
            Rect_9 = New Rectangle(Rect_15.Left + Rect_15.Width, Rect_15.Top, CInt(Db_Width * (0.07)), Db_HeightVar)
            Rect_6 = New Rectangle(Rect_9.Left + Rect_9.Width, Rect_9.Top, CInt(Db_Width * (0.075)), Db_HeightVar)
            Rect_10 = New Rectangle(Rect_6.Left + Rect_6.Width, Rect_13.Top, CInt(Db_Width * (0.07)), Db_HeightVar)
            Rect_14 = New Rectangle(Rect_10.Left + Rect_10.Width, Rect_10.Top, CInt(Db_Width * (0.095)), Db_HeightVar)
            Rect_16 = New Rectangle(Rect_14.Left + Rect_14.Width, Rect_14.Top, CInt(Db_Width * (0.07)), Db_HeightVar)

            Drawfont = New Font(Fnt_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString("Sno", Drawfont, System.Drawing.Brushes.Black, Rect_11, SFLeft)
            e.Graphics.DrawString("Code", Drawfont, System.Drawing.Brushes.Black, Rect_12, SFLeft)
            e.Graphics.DrawString("Description", Drawfont, System.Drawing.Brushes.Black, Rect_3, SFLeft)
            e.Graphics.DrawString("Qty", Drawfont, System.Drawing.Brushes.Black, Rect_7, SFRight)
            e.Graphics.DrawString("Cost", Drawfont, System.Drawing.Brushes.Black, Rect_13, SFRight)
            e.Graphics.DrawString("Disc", Drawfont, System.Drawing.Brushes.Black, Rect_15, SFRight)
            e.Graphics.DrawString("GST", Drawfont, System.Drawing.Brushes.Black, Rect_9, SFRight)
            e.Graphics.DrawString("NetCost", Drawfont, System.Drawing.Brushes.Black, Rect_6, SFRight)
            e.Graphics.DrawString("MRP", Drawfont, System.Drawing.Brushes.Black, Rect_10, SFRight)
            e.Graphics.DrawString("Amount", Drawfont, System.Drawing.Brushes.Black, Rect_14, SFRight)
            e.Graphics.DrawString("Stk Days", Drawfont, System.Drawing.Brushes.Black, Rect_16, SFRight)

            ' Heading text sits 2 below the info rule, and the rule under the headings is drawn 20
            ' below it.
            Db_Top = Db_Top + (Db_HeightVar + 5)
            e.Graphics.DrawLine(System.Drawing.Pens.Gray, Db_Left, Db_Top, Db_Width, Db_Top)

            ' S is the order-wide serial printed in the Sno column. It is the row index + 1, so it
            ' continues across pages. Sno counts rows on this page only and drives the shading.
            S = 0
            Sno = 0
            Drawfont = New Font(Fnt_Name, 8, FontStyle.Regular)
            Db_HeightVar = 15
            ' Rows start at More_Page_CurRow, which is 0 on the first page or else the row that
            ' did not fit on the previous page.
            For I = More_Page_CurRow To Dv_Dtl.Count - 1

                ' Item details are found with DataView.Find on the numeric item code, which needs
                ' Dv_Item sorted on that code. A code with no match gives -1, and indexing with it
                ' throws, which ends this page in the Catch block.
                Idx = Val(Dv_Dtl(I)("PurOrd_Item_Code").ToString() & "")
                Cur_Idx = Dv_Item.Find(Idx)
                Item_Name = Dv_Item(Cur_Idx)("Item_Name").ToString() & ""
                Item_Id = Dv_Item(Cur_Idx)("Item_Id").ToString() & ""
                Cur_Idx = Dv_Item.Find(Idx)
                Item_Dec = Val(Dv_Item(Cur_Idx)("item_decimal").ToString() & "")
                ' Quantity, cost, GST percent and MRP come straight from the detail row. Val reads
                ' the leading number of each field and gives 0 for an empty one.
                Dbl_Qty = Val(Dv_Dtl(I)("PurOrd_Qty").ToString() & "")
                Dbl_Cost = Val(Dv_Dtl(I)("PurOrd_Cost").ToString() & "")
                Gst_Perc = Val(Dv_Dtl(I)("PurOrd_Vat_Perc").ToString() & "")
                Dbl_Amt = 0
                Dbl_Mrp = Val(Dv_Dtl(I)("PurOrd_MRP").ToString() & "")
                Dbl_Dis_Per = 0
                Dbl_Netchk_Amt = 0
                Dbl_Net_Amt = 0
                Dbl_Dis_Amt = 0
                Dbl_Pur_Cost = 0
                Dbl_Cost_Perc = 0
                ' NetCost shows the stored taxable cost. The Disc column is the sum of the item
                ' discount and the second cash discount, for example 12.50 + 3.00 = 15.50.
                Dbl_Disc_Cost = Val(Dv_Dtl(I)("PurOrd_Taxable_Cost").ToString() & "")
                Dbl_Cost_MRP_Perc = Val(Dv_Dtl(I)("PurOrd_Item_Disc_Amt").ToString() & "") + Val(Dv_Dtl(I)("PurOrd_Cash_Disc2_Amt").ToString() & "")
                Dbl_Vat_Amt = Val(Dv_Dtl(I)("PurOrd_Vat_Amt").ToString() & "")
                ' The Amount column is the stored line net amount; it is not recomputed here from
                ' quantity and cost.
                Dbl_Net_Rate = Val(Dv_Dtl(I)("PurOrd_Net_Amt").ToString() & "")
                Dbl_Sal_Amt = Val(Dbl_Netchk_Amt) * Val((Dbl_Qty + Dbl_FreeQty))
                S = I + 1
                Dbl_Mar_Amt = Val(Dbl_Disc_Amt) * Val((Dbl_Qty + Dbl_FreeQty))
                Dbl_Taxable_Sal_Amt = Val(Dbl_Taxable_Net_Amt) * Val((Dbl_Qty + Dbl_FreeQty))

                Cur_Idx = Dv_Item.Find(Idx)
                ' Stock days are current batch stock divided by daily usage, shown as a whole
                ' number. For example, 90 in stock at 7.5 a day gives 12. They are worked out only
                ' when a usage row exists, the stock is above 0 and the usage is not 0.
                Dbl_Cur_Stock = 0
                Dbl_Stk_Days = 0
                ' Dv_Batch and Dv_Stock_Days are searched by Find with the same item code, so each
                ' must be sorted on it; a result of -1 means no row.
                Bat_Index = Dv_Batch.Find(Idx)
                If Bat_Index >= 0 Then Dbl_Cur_Stock = Val(Dv_Batch(Bat_Index)("Batch_Cur_Stock").ToString() & "")
                Stk_Index = Dv_Stock_Days.Find(Idx)
                If Stk_Index >= 0 Then
                    Dbl_Per_Day = Val(Dv_Stock_Days(Stk_Index)("Per_Day").ToString() & "")
                    If Dbl_Cur_Stock > 0 AndAlso Dbl_Per_Day <> 0 Then Dbl_Stk_Days = Format(Dbl_Cur_Stock / Dbl_Per_Day, "#0")
                End If

                Item_Dec = Val(Dv_Item(Cur_Idx)("item_decimal").ToString() & "")
                ' Quantity uses the item's decimal count: 0 gives whole numbers, and 3 gives
                ' #0.000, so 2.5 prints as 2.500.
                Qty = Format(Dbl_Qty, IIf(Item_Dec = 0, "#0", "#0." & New String("0", Item_Dec)))
                Free_Qty = Format(Dbl_Amt, IIf(Item_Dec = 0, "#0", "#0." & New String("0", Item_Dec)))

                ' Each row starts 4 below the previous row's description box. For the first row,
                ' Rect_3 is still the heading's description cell, so that row begins just under
                ' the heading rule. With a LineItemHeight of 15, rows are 19 apart.
                Db_Top = Rect_3.Top + Rect_3.Height + 4

                ' Page-break test: once a row would start within 13 base rows (195) of the paper's
                ' bottom, nothing more is drawn on this page. On paper 1100 high, that is a row
                ' top of 905 or more.
                If Db_Top >= (Db_Page_Height - (Db_HeightVar * 13)) Then
                    ' A break page gets a rule 11 rows of 19 (209) above the bottom and a
                    ' right-aligned Continue note at the row position, but no totals footer.
                    e.Graphics.DrawLine(System.Drawing.Pens.Gray, Db_Left, Db_Page_Height - ((Db_HeightVar + 4) * 11), Db_Width, Db_Page_Height - ((Db_HeightVar + 4) * 11))
                    Drawfont = New Font(Fnt_Name, 8, FontStyle.Bold)
                    Rect_11 = New Rectangle(CInt(Db_Width - (Db_Width * 0.1)), Db_Top + 2, CInt(Db_Width * (0.1)), Db_HeightVar + 4)
                    e.Graphics.DrawString("Continue ...", Drawfont, System.Drawing.Brushes.Black, Rect_11, SFRight)
                    e.HasMorePages = True
                    More_Page_CurRow = I
                    Return
                End If
                Sno = Sno + 1
                ' Even-numbered rows on the page get a light gray band that starts 2 above the row
                ' and is LineItemHeight + 6 tall. Sno restarts on each page, so shading always
                ' begins with an unshaded row.
                If Val(Sno Mod 2) = 0 Then
                    Rect = New Rectangle(Db_Left, Db_Top - 2, Db_Width, PurchaseOrd_Print_Ini.LineItemHeight + 6)
                    Pn.DashStyle = Drawing2D.DashStyle.Solid
                    Pn.Color = Color.LightGray
                    e.Graphics.FillRectangle(Pn.Brush, Rect)
                End If
                If Val(Dbl_Dis_Amt) <> 0 And Val(Format(Dbl_Dis_Amt, Format_AmtWithPaise)) <> Val(Format(Dbl_Disc_Cost, Format_AmtWithPaise)) Then
                    S = S & " *"
                End If

                ' A gray rule is drawn at the top of every row, over the band.
                e.Graphics.DrawLine(System.Drawing.Pens.Gray, Db_Left, Db_Top, Db_Width, Db_Top)

                ' Row boxes repeat the heading fractions so values line up under their headings.
                ' Only Description uses LineItemHeight, so DrawString can wrap a long name inside
                ' that taller box.
                Rect_11 = New Rectangle(Db_Left, Db_Top + 2, CInt(Db_Width * (0.03)), Db_HeightVar)
                Rect_12 = New Rectangle(Rect_11.Left + Rect_11.Width, Rect_11.Top, CInt(Db_Width * (0.065)), Db_HeightVar)
                Rect_3 = New Rectangle(Rect_12.Left + Rect_12.Width, Rect_12.Top, CInt(Db_Width * (0.31)), PurchaseOrd_Print_Ini.LineItemHeight)
                Rect_7 = New Rectangle(Rect_3.Left + Rect_3.Width, Rect_3.Top, CInt(Db_Width * (0.07)), Db_HeightVar)
                Rect_13 = New Rectangle(Rect_7.Left + Rect_7.Width, Rect_7.Top, CInt(Db_Width * (0.075)), Db_HeightVar)
                Rect_15 = New Rectangle(Rect_13.Left + Rect_13.Width, Rect_13.Top, CInt(Db_Width * (0.065)), Db_HeightVar)
                Rect_9 = New Rectangle(Rect_15.Left + Rect_15.Width, Rect_15.Top, CInt(Db_Width * (0.07)), Db_HeightVar)
                Rect_6 = New Rectangle(Rect_9.Left + Rect_9.Width, Rect_9.Top, CInt(Db_Width * (0.075)), Db_HeightVar)
                Rect_10 = New Rectangle(Rect_6.Left + Rect_6.Width, Rect_13.Top, CInt(Db_Width * (0.07)), Db_HeightVar)
                Rect_14 = New Rectangle(Rect_10.Left + Rect_10.Width, Rect_10.Top, CInt(Db_Width * (0.095)), Db_HeightVar)
                Rect_16 = New Rectangle(Rect_14.Left + Rect_14.Width, Rect_14.Top, CInt(Db_Width * (0.07)), Db_HeightVar)

                e.Graphics.DrawString(S, Drawfont, System.Drawing.Brushes.Black, Rect_11, SFLeft)
                e.Graphics.DrawString(Item_Id, Drawfont, System.Drawing.Brushes.Black, Rect_12, SFLeft)
                e.Graphics.DrawString(Item_Name, Drawfont, System.Drawing.Brushes.Black, Rect_3, SFLeft)
                ' Numbers are right-aligned. Every money column and the stock days use
                ' Format_AmtWithPaise, so stock days print in the same decimal form as amounts.
                e.Graphics.DrawString(Qty, Drawfont, System.Drawing.Brushes.Black, Rect_7, SFRight)
                e.Graphics.DrawString(Format(Val(Dbl_Cost), Format_AmtWithPaise), Drawfont, System.Drawing.Brushes.Black, Rect_13, SFRight)
                e.Graphics.DrawString(Format(Val(Dbl_Cost_MRP_Perc), Format_AmtWithPaise), Drawfont, System.Drawing.Brushes.Black, Rect_15, SFRight)
                e.Graphics.DrawString(Format(Val(Dbl_Vat_Amt), Format_AmtWithPaise), Drawfont, System.Drawing.Brushes.Black, Rect_9, SFRight)
                e.Graphics.DrawString(Format(Val(Dbl_Disc_Cost), Format_AmtWithPaise), Drawfont, System.Drawing.Brushes.Black, Rect_6, SFRight)
                e.Graphics.DrawString(Format(Val(Dbl_Mrp), Format_AmtWithPaise), Drawfont, System.Drawing.Brushes.Black, Rect_10, SFRight)
                e.Graphics.DrawString(Format(Val(Dbl_Net_Rate), Format_AmtWithPaise), Drawfont, System.Drawing.Brushes.Black, Rect_14, SFRight)
                e.Graphics.DrawString(Format(Val(Dbl_Stk_Days), Format_AmtWithPaise), Drawfont, System.Drawing.Brushes.Black, Rect_16, SFRight)


                ' Row values are added to the running totals and written straight back to the
                ' Page_Tot_* fields, so a break after any row keeps the totals up to that row. Tot
                ' Disc adds the combined discount, GST adds the line GST amount, and Net Total
                ' adds the line amount.
                Dbl_Page_Tot_Qty = Val(Dbl_Page_Tot_Qty) + Dbl_Qty
                Dbl_Page_Tot_Free_Qty = Val(Dbl_Page_Tot_Free_Qty) + Dbl_FreeQty
                Dbl_Page_Tot_Dis_Amt = Val(Dbl_Page_Tot_Dis_Amt) + Dbl_Cost_MRP_Perc
                Dbl_Page_Tot_Vat_Amt = Val(Dbl_Page_Tot_Vat_Amt) + Dbl_Vat_Amt
                Dbl_Page_Tot_Net_Amt = Val(Dbl_Page_Tot_Net_Amt) + Dbl_Net_Rate
                Dbl_Page_Tot_Sal_Amt = Val(Dbl_Page_Tot_Sal_Amt) + Dbl_Sal_Amt
                Dbl_Page_Tot_Taxable_Net_Amt = Val(Dbl_Page_Tot_Taxable_Net_Amt) + Dbl_Mar_Amt
                Dbl_Page_Tot_Taxable_Sal_Amt = Val(Dbl_Page_Tot_Taxable_Sal_Amt) + Dbl_Taxable_Sal_Amt

                Page_Tot_Qty = Dbl_Page_Tot_Qty
                Page_Tot_FreeQty = Dbl_Page_Tot_Free_Qty
                Page_Tot_Dis_Amt = Dbl_Page_Tot_Dis_Amt
                Page_Tot_Vat_Amt = Dbl_Page_Tot_Vat_Amt
                Page_Tot_Net_Amt = Dbl_Page_Tot_Net_Amt
                Page_Tot_Sal_Amt = Dbl_Page_Tot_Sal_Amt
                Page_Tot_Taxable_Net_Amt = Dbl_Page_Tot_Taxable_Net_Amt
                Page_Tot_Taxable_Sal_Amt = Dbl_Page_Tot_Taxable_Sal_Amt


            Next I
            More_Page_CurRow = I
            If I >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If

            ' Bottom bar Total Display 
            e.Graphics.DrawLine(System.Drawing.Pens.Gray, Db_Left, Db_Page_Height - ((Db_HeightVar + 4) * 12), Db_Width, Db_Page_Height - ((Db_HeightVar + 4) * 12))

            ' The footer is pinned 12 rows of 19 (228) above the paper's bottom rather than
            ' following the last row. On paper 1100 high, its top rule is at 872.
            Db_Top = Db_Page_Height - ((Db_HeightVar + 4) * 12)

            Drawfont = New Font(Fnt_Name, 8, FontStyle.Bold)
            Rect_11 = New Rectangle(Db_Left, Db_Top + 2, CInt(Db_Width * (0.03)), Db_HeightVar)
            ' Code is 5.5% and Description 32% here instead of 6.5% and 31%. The two still add up
            ' to 37.5%, so the later columns keep their row positions.
            Rect_12 = New Rectangle(Rect_11.Left + Rect_11.Width, Rect_11.Top, CInt(Db_Width * (0.055)), Db_HeightVar)
            Rect_3 = New Rectangle(Rect_12.Left + Rect_12.Width, Rect_12.Top, CInt(Db_Width * (0.32)), Db_HeightVar)
            Rect_7 = New Rectangle(Rect_3.Left + Rect_3.Width, Rect_3.Top, CInt(Db_Width * (0.07)), Db_HeightVar)
            Rect_13 = New Rectangle(Rect_7.Left + Rect_7.Width, Rect_7.Top, CInt(Db_Width * (0.075)), Db_HeightVar)
            Rect_15 = New Rectangle(Rect_13.Left + Rect_13.Width, Rect_13.Top, CInt(Db_Width * (0.065)), Db_HeightVar)
            Rect_9 = New Rectangle(Rect_15.Left + Rect_15.Width, Rect_15.Top, CInt(Db_Width * (0.07)), Db_HeightVar)
            Rect_6 = New Rectangle(Rect_9.Left + Rect_9.Width, Rect_9.Top, CInt(Db_Width * (0.075)), Db_HeightVar)
            Rect_10 = New Rectangle(Rect_6.Left + Rect_6.Width, Rect_13.Top, CInt(Db_Width * (0.07)), Db_HeightVar)
            Rect_14 = New Rectangle(Rect_10.Left + Rect_10.Width, Rect_10.Top, CInt(Db_Width * (0.095)), Db_HeightVar)
            Rect_16 = New Rectangle(Rect_14.Left + Rect_14.Width, Rect_14.Top, CInt(Db_Width * (0.07)), Db_HeightVar)

            e.Graphics.DrawString("Tot Qty:", Drawfont, System.Drawing.Brushes.Black, Rect_12, SFLeft)
            ' Total quantity and total GST are drawn as plain numbers with no format. Tot Disc is
            ' centred in the same Description box on that line.
            e.Graphics.DrawString(Dbl_Page_Tot_Qty, Drawfont, System.Drawing.Brushes.Black, Rect_3, SFLeft)
            e.Graphics.DrawString("Tot Disc: " & Val(Dbl_Page_Tot_Dis_Amt), Drawfont, System.Drawing.Brushes.Black, Rect_3, SFCenter)
            e.Graphics.DrawString("GST:", Drawfont, System.Drawing.Brushes.Black, Rect_15, SFLeft)
            e.Graphics.DrawString(Dbl_Page_Tot_Vat_Amt, Drawfont, System.Drawing.Brushes.Black, Rect_9, SFLeft)
            e.Graphics.DrawString("Net Total:", Drawfont, System.Drawing.Brushes.Black, Rect_10, SFLeft)
            ' Only Net Total uses Format_AmtWithPaise, right-aligned in the Amount column.
            e.Graphics.DrawString(Format(Val(Dbl_Page_Tot_Net_Amt), Format_AmtWithPaise), Drawfont, System.Drawing.Brushes.Black, Rect_14, SFRight)

            e.Graphics.DrawLine(System.Drawing.Pens.Gray, Db_Left, Rect_3.Top + Rect_3.Height, Db_Width, Rect_3.Top + Rect_3.Height)

            ' Signature block: the FOR line sits 2 rows below the footer row top, the signature
            ' caption 3 rows further down, and a closing rule 2 rows after that. Both text lines
            ' are right-aligned within 90% of the width.
            Db_Top = Db_Top + (Db_HeightVar * 2)
            Rect_7 = New Rectangle(Db_Left, Db_Top + 2, CInt(Db_Width * 0.9), Db_HeightVar)
            e.Graphics.DrawString("FOR         " & Prop_CompName, Drawfont, System.Drawing.Brushes.Black, Rect_7, SFRight)

            Db_Top = Db_Top + (Db_HeightVar * 3)
            Rect_7 = New Rectangle(Db_Left, Db_Top + 2, CInt(Db_Width * 0.9), Db_HeightVar)
            e.Graphics.DrawString("Authorised Signature", Drawfont, System.Drawing.Brushes.Black, Rect_7, SFRight)

            Db_Top = Db_Top + (Db_HeightVar * 2)
            e.Graphics.DrawLine(System.Drawing.Pens.Gray, Db_Left, Db_Top, Db_Width, Db_Top)

            'Print Message
            If PurchaseOrd_Print_Ini.Message_1 <> "" Then
                ' Each of the five message lines takes a row below the closing rule only when it
                ' is non-empty, so blank messages leave no gap. They use the bold footer font,
                ' centred.
                Db_Top = Db_Top + Db_HeightVar
                Rect_2 = New Rectangle(Db_Left, Db_Top, Db_Width, Db_HeightVar)
                CompName = PurchaseOrd_Print_Ini.Message_1
                e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_2, SFCenter)
            End If

            If PurchaseOrd_Print_Ini.Message_2 <> "" Then
                Db_Top = Db_Top + Db_HeightVar
                Rect_2 = New Rectangle(Db_Left, Db_Top, Db_Width, Db_HeightVar)
                CompName = PurchaseOrd_Print_Ini.Message_2
                e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_2, SFCenter)
            End If

            If PurchaseOrd_Print_Ini.Message_3 <> "" Then
                Db_Top = Db_Top + Db_HeightVar
                Rect_2 = New Rectangle(Db_Left, Db_Top, Db_Width, Db_HeightVar)
                CompName = PurchaseOrd_Print_Ini.Message_3
                e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_2, SFCenter)
            End If

            If PurchaseOrd_Print_Ini.Message_4 <> "" Then
                Db_Top = Db_Top + Db_HeightVar
                Rect_2 = New Rectangle(Db_Left, Db_Top, Db_Width, Db_HeightVar)
                CompName = PurchaseOrd_Print_Ini.Message_4
                e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_2, SFCenter)
            End If

            If PurchaseOrd_Print_Ini.Message_5 <> "" Then
                Db_Top = Db_Top + Db_HeightVar
                Rect_2 = New Rectangle(Db_Left, Db_Top, Db_Width, Db_HeightVar)
                CompName = PurchaseOrd_Print_Ini.Message_5
                e.Graphics.DrawString(CompName, Drawfont, System.Drawing.Brushes.Black, Rect_2, SFCenter)
            End If
            ' PC_Height records the bottom of the last drawn line, one row below the last message
            ' or the closing rule.
            PC_Height = Db_Top + Db_HeightVar

        Catch ex As Exception
            ' Any error while drawing is reported through ShowErrorMsg. HasMorePages is still at
            ' its False default at every step that can throw, so the job stops after this page.
            Call ShowErrorMsg("Printing", "Print_PrintPage_Purchase_Order_WinPrint_Job_03", ex, "", MsgBoxStyle.Critical)
            Exit Try
        Finally

        End Try

    End Sub


End Class
