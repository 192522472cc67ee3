' Draws one page of a purchase return for a PrintDocument PrintPage event. It reads the return
' header, vendor, item, batch, outlet and tax-summary rows from class-level DataViews, and its
' layout settings from PurchaseRet_Print_Ini. Each call draws the header block and the column
' headings, then prints detail rows starting at More_Page_CurRow. When a row would cross the break
' point, it writes "Continue ...", stores that row index, sets HasMorePages and returns. Running
' totals pass between calls in the Page_Tot_* fields. Only the call that reaches the end of the
' rows draws the totals, remarks, GST tax summary, amount in words and signature block, then
' resets More_Page_CurRow to 0 for the next job.
Imports System.Data.OleDb
Imports System.Drawing.Printing

Partial Public Class Cls_Print
    ''' <summary>
    ''' The signature matches the PrintPage event, and sender is cast to PrintDocument to read its
    ''' paper size. The method runs again for every page, so all rectangles and locals are rebuilt
    ''' on each call. Only the class fields (More_Page_CurRow, the Page_Tot_* totals, PC_Height and
    ''' any widths written back into PurchaseRet_Print_Ini) keep their values from one page to the
    ''' next.
    ''' </summary>
    Private Sub Print_PrintPage_Purchase_Return_WinPrint_Job_04(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim tmpBatch As String
        Dim Tmp_MRP As Double
        Dim Tmp_PageNo As String
        Dim Tmp_Rowcount As Integer
        Dim Tmp_Pur_Cost As Double
        Dim K As Integer
        ' Holds the Dv_Batch row index returned by Find, or -1 when the return line's batch is not
        ' in the view. It is declared as Object, so the comparisons with 0 below are late-bound.
        Dim IamntBatch As Object
        Dim Irow_Item As Integer
        Dim TmpItemCode1 As Long
        Dim TmpItemname As String
        Dim ItemId As String
        Dim ItemDeci As Integer
        Dim Col_Free_Qty As Double
        Dim Col_Dis_Amt, Col_Vat_Amt, Col_Net_Amt As Double
        Dim tmpBRate As Double
        Dim Col_Qty As Double
        Dim Col_Total_Gst, Col_Total_Amt As Double
        Dim Col_Gst_Per As Double
        Dim tmpDispC, Tmp_RemDisCur As Double
        Dim tmpDisCur, Col_Dis_Per, Col_Dis_Per2 As Double
        Dim Tot_Qty, Tot_Free_Qty As Double
        Dim Tot_Dis_Amt, Tot_Vat_Amt, Tot_Net_Amt As Double
        Dim tot_sale_amt As Double
        Dim ip_rate, ip_amt As Double

        Dim Print_head_Title As String
        Dim tmpCess As Double, tmpAddlCess As Double
        Dim tmpNetAmt As Double
        Dim tmpcess_percc As Double
        Dim Tmp_netcost As Double
        Dim it_hsn As String

        Dim Col_tot_Sale_Amt As Double
        Dim Col_tot_Taxable_Sale_Amt As Double
        Dim Col_tot_Taxable_Net_Amt As Double
        Dim tmpQtyF As String
        Dim tmpQtyFA As String

        Dim StrsubString As String
        Dim RectButton As Rectangle
        ' Every column width below is a fraction of this margin width. The variable is overwritten
        ' later with a narrower value for the tax summary, so any drawing added after that point
        ' gets the reduced width.
        Dim PageWidth As Integer = e.MarginBounds.Width
        ' CurX1 and CurY are the drawing position. Each block places itself from the Top plus
        ' Height of the previous rectangle, not from a fixed row count, so inserting a row means
        ' checking the CurY chain that follows it.
        Dim CurX1 As Integer = 0
        Dim CurY As Integer = 0
        ' Base row height. The page-break threshold (paper width minus 20 rows) and the fixed
        ' totals line (paper width minus 16 rows of height plus 4) are both multiples of this
        ' value, so changing it moves those positions as well.
        Dim Cmp_Height As Integer = 15
        ' Three string formats, all centred vertically: drawFormatKot is left-aligned for text,
        ' drawFormatKot1 is right-aligned for labels and numbers, and drawFormatKotCenter is
        ' centred for the company name under the signature.
        Dim drawFormatKot As New StringFormat
        Dim drawFormatKot1 As New StringFormat
        Dim drawFormatKotCenter As New StringFormat
        Dim drawPenKot As New Pen(Color.Gray, 1)

        Dim RectCompName As Rectangle = New Rectangle()
        Dim RectAddr1 As Rectangle = New Rectangle()
        Dim Rectuser As Rectangle = New Rectangle()
        Dim RectLogin As Rectangle = New Rectangle()
        Dim RectCrNo As Rectangle = New Rectangle()
        Dim RectitemCode As Rectangle = New Rectangle()
        Dim Rect_Modelno As Rectangle = New Rectangle()
        Dim Rect_Desc As Rectangle = New Rectangle()
        Dim Rect_Qty As Rectangle = New Rectangle()
        Dim Rect_Cost As Rectangle = New Rectangle()
        Dim Rect_Per As Rectangle = New Rectangle()
        Dim Rect_cgstamtHead As Rectangle = New Rectangle()
        Dim Rect_Mrp As Rectangle = New Rectangle()
        Dim Rect_Disc As Rectangle = New Rectangle()
        Dim Rect_AddlCess As Rectangle = New Rectangle()
        Dim Rect_Sch As Rectangle = New Rectangle()
        Dim Rect_pan As Rectangle = New Rectangle()
        Dim cgstPerHead As Rectangle = New Rectangle()
        Dim sgstPerHead As Rectangle = New Rectangle()
        Dim sgstamtHead As Rectangle = New Rectangle()
        Dim Rec_Top_Myself As Rectangle = New Rectangle()
        Dim Rec_Top_MyselfF As Rectangle = New Rectangle()
        Dim Rect_Top_Myself As Rectangle = New Rectangle()
        Dim RectVatPerc As Rectangle
        Dim RectTot_Vatamount As Rectangle
        Dim RectTot_NetAmount As Rectangle
        ' Every fixed label and value uses this face. Only the company name on the left of the
        ' header takes its font name, size and weight from PurchaseRet_Print_Ini.
        Dim StrFontName As String = "Verdana"
        Dim printFont As Font

        ' The tax-summary totals are locals, so they start at 0 on every page call, unlike the
        ' Page_Tot_* fields that carry the detail totals across pages.
        Dim Total_Vat_Amounts As Double
        Dim Total_addl_cess_amount As Double
        Dim Total_Cess_Amount As Double
        Dim Total_Taxable_Amounts As Double

        Dim is_landscape As Boolean = CType(sender, PrintDocument).DefaultPageSettings.Landscape
        drawFormatKot.Alignment = StringAlignment.Near
        drawFormatKot.LineAlignment = StringAlignment.Center
        drawFormatKot1.Alignment = StringAlignment.Far
        drawFormatKot1.LineAlignment = StringAlignment.Center
        drawFormatKotCenter.Alignment = StringAlignment.Center
        drawFormatKotCenter.LineAlignment = StringAlignment.Center
        ' Used only at the end, for the horizontal placement of the signature block and the
        ' company name below it.
        Dim Tmp_PageHeight As Double

        ' A call that starts at row 0 is the first page of a job, so the running totals carried in
        ' the Page_Tot_* fields are cleared. Later pages of the same job skip this and continue
        ' the sums.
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

        ' Locals are seeded from the carried fields, so Tot_* hold the totals of all rows printed
        ' so far in the job, not just the rows on this page.
        Tot_Qty = Page_Tot_Qty
        Tot_Free_Qty = Page_Tot_FreeQty
        Tot_Dis_Amt = Page_Tot_Dis_Amt
        Tot_Vat_Amt = Page_Tot_Vat_Amt
        Tot_Net_Amt = Page_Tot_Net_Amt
        tot_sale_amt = Page_Tot_Sal_Amt
        Col_Total_Gst = Page_Tot_Taxable_Net_Amt
        Col_Total_Amt = Page_Tot_Taxable_Sal_Amt

        ' All drawing runs inside one Try. A failure such as an image file that cannot be loaded,
        ' or an item code missing from Dv_Item, abandons the rest of this page and goes to the
        ' Catch.
        Try
            'Print Image
            Dim B As Drawing.Image
            ' The logo is drawn only when a path is configured. Image.FromFile throws if the file
            ' cannot be read, which ends the page through the Catch.
            If PurchaseRet_Print_Ini.Image <> String.Empty Then

                B = Image.FromFile(PurchaseRet_Print_Ini.Image)

                ' A zero width or height in the settings falls back to defaults. For example, with
                ' Image_Left 20, Image_Width 0 and PageWidth 750, the box is 730 wide, and a zero
                ' Image_Height gives 50.
                RectButton = New Rectangle(PurchaseRet_Print_Ini.Image_Left, PurchaseRet_Print_Ini.Image_Top, IIf(PurchaseRet_Print_Ini.Image_Width <> 0, PurchaseRet_Print_Ini.Image_Width, PageWidth - PurchaseRet_Print_Ini.Image_Left), IIf(PurchaseRet_Print_Ini.Image_Height <> 0, PurchaseRet_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(B, RectButton)
                ' The image is released right after drawing, because a new one is loaded on every
                ' page call.
                B.Dispose()
            End If

            ' A title set through Prop_Print_Head_Title wins. Otherwise the title is looked up in
            ' tran_ref_master for screen code 28 and the return's book type.
            Print_head_Title = Prop_Print_Head_Title

            ' Val of an empty or missing purret_book_type gives 0, so the lookup then asks for
            ' book type 0.
            If Prop_Print_Head_Title = "" Then Print_head_Title = Con.GetValue("select Tran_Ref_Desc from tran_ref_master where tran_ref_screen_code = 28 and Tran_ref_Book_Type = " & Val(Dv_Head.Item(0).Item("purret_book_type").ToString & ""))

            ' The top row is split into a right-aligned title in the left half, a PR No label in
            ' the next third, and the number after it. With PageWidth 750 these widths are 375,
            ' 250 and (250 - 40) / 2 = 105.
            RectButton = New Rectangle(CurX1, CurY, PageWidth / 2, Cmp_Height)
            printFont = New Font(StrFontName, 12, FontStyle.Bold)


            e.Graphics.DrawString(Print_head_Title, printFont, Brushes.Black, RectButton, drawFormatKot1)

            RectAddr1 = New Rectangle(RectButton.Left + RectButton.Width, RectButton.Top, PageWidth / 3, RectButton.Height)

            Print_head_Title = "PR No "
            printFont = New Font(StrFontName, 9, FontStyle.Bold)
            e.Graphics.DrawString(Print_head_Title, printFont, Brushes.Black, RectAddr1, drawFormatKot1)

            Rectuser = New Rectangle(RectAddr1.Left + RectAddr1.Width, RectAddr1.Top, (RectAddr1.Width - 40) / 2, RectAddr1.Height)
            Print_head_Title = Dv_Head.Item(0).Item("purret_Ref_no").ToString
            ' When the first outlet row has an Outlet_Id, the number is shown as that id, a space
            ' and slash, then the reference, such as "OUT1 /45". With no outlet rows, or an empty
            ' id, only purret_Ref_no is printed.
            If Dv_Outlet.Count > 0 Then If Dv_Outlet.Item(0).Item("Outlet_Id").ToString & "" <> "" Then Print_head_Title = Dv_Outlet.Item(0).Item("Outlet_Id") & " /" & Dv_Head.Item(0).Item("purret_Ref_no").ToString
            printFont = New Font(StrFontName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Print_head_Title, printFont, Brushes.Black, Rectuser, drawFormatKot1)

            ' The top row is 15 high from Y 0, so CurY becomes 15 here and 20 after the gap below.
            CurY = RectAddr1.Top + RectAddr1.Height
            Print_head_Title = ""
            Print_head_Title = Prop_CompName
            CurY = CurY + 5
            ' Setting CompName_Top to -999 in the settings hides the company name by drawing an
            ' empty string, while the slot still takes its space.
            If PurchaseRet_Print_Ini.CompName_Top = -999 Then Print_head_Title = ""
            printFont = New Font(PurchaseRet_Print_Ini.CompName_Font_Name, PurchaseRet_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If PurchaseRet_Print_Ini.CompName_Font_Bold = 0 Then printFont = New Font(PurchaseRet_Print_Ini.CompName_Font_Name, PurchaseRet_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' A zero width is replaced in PurchaseRet_Print_Ini itself, so later pages and later
            ' calls see the computed value. With PageWidth 750 and CompName_Left 10 the width
            ' becomes 240.
            If PurchaseRet_Print_Ini.CompName_Width = 0 Then PurchaseRet_Print_Ini.CompName_Width = PageWidth / 3 - PurchaseRet_Print_Ini.CompName_Left
            ' The box starts at Margin_left, not CompName_Left. CompName_Left only reduces the
            ' default width above.
            RectCompName = New Rectangle(PurchaseRet_Print_Ini.Margin_left, CurY, PurchaseRet_Print_Ini.CompName_Width, PurchaseRet_Print_Ini.CompName_Height)
            e.Graphics.DrawString(Print_head_Title, printFont, Brushes.Black, RectCompName, drawFormatKot)


            Print_head_Title = "Vendor :"
            ' The Vendor label takes the next slot, with the same width and height as the
            ' company-name box.
            RectCompName = New Rectangle(RectCompName.Left + RectCompName.Width, RectCompName.Top, RectCompName.Width, RectCompName.Height)
            printFont = New Font(StrFontName, 9, FontStyle.Bold)
            e.Graphics.DrawString(Print_head_Title, printFont, Brushes.Black, RectCompName, drawFormatKot)

            ' The PR Date label uses half the company-name width, and the date value after it is
            ' 20 narrower than the label.
            RectAddr1 = New Rectangle(RectCompName.Left + RectCompName.Width, RectCompName.Top, RectCompName.Width / 2, RectCompName.Height)

            Print_head_Title = "PR Date"
            printFont = New Font(StrFontName, 9, FontStyle.Bold)
            e.Graphics.DrawString(Print_head_Title, printFont, Brushes.Black, RectAddr1, drawFormatKot1)
            Rectuser = New Rectangle(RectAddr1.Left + RectAddr1.Width, RectAddr1.Top, RectAddr1.Width - 20, RectAddr1.Height)
            Print_head_Title = Format(Dv_Head.Item(0).Item("purret_Date"), "dd/MM/yyyy")
            printFont = New Font(StrFontName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Print_head_Title, printFont, Brushes.Black, Rectuser, drawFormatKot1)
            ' Doubling CurY places the address row at a fixed offset: CurY is 20 here, so the
            ' address is drawn at Y 40 whatever CompName_Height is.
            CurY = CurY * 2
            printFont = New Font(StrFontName, 9, FontStyle.Regular)

            Print_head_Title = Prop_CompAddr

            If PurchaseRet_Print_Ini.CompAddr1_Width = 0 Then PurchaseRet_Print_Ini.CompAddr1_Width = PageWidth / 3 - PurchaseRet_Print_Ini.CompAddr1_Left
            ' The height is taken from RectAddr1, which still has the CompName_Height set for the
            ' PR Date label.
            RectAddr1 = New Rectangle(PurchaseRet_Print_Ini.Margin_left, CurY, PurchaseRet_Print_Ini.CompAddr1_Width, RectAddr1.Height)
            e.Graphics.DrawString(Print_head_Title, printFont, Brushes.Black, RectAddr1, drawFormatKot)

            Rectuser = New Rectangle(RectAddr1.Left + RectAddr1.Width, RectAddr1.Top, RectAddr1.Width, RectAddr1.Height)
            ' Dv_Cust must hold at least one row. Item(0) on an empty view throws, and the page
            ' ends in the Catch.
            Print_head_Title = Dv_Cust.Item(0).Item("Dist_Name").ToString
            printFont = New Font(StrFontName, 9, FontStyle.Regular)
            e.Graphics.DrawString(Print_head_Title, printFont, Brushes.Black, Rectuser, drawFormatKot)

            ' The right-hand label and value pair is half the vendor width, then that half minus
            ' 20, and repeats on each header row.
            Rectuser = New Rectangle(Rectuser.Left + Rectuser.Width, Rectuser.Top, Rectuser.Width / 2, Rectuser.Height)

            Print_head_Title = "PR Amount"
            printFont = New Font(StrFontName, 9, FontStyle.Bold)
            e.Graphics.DrawString(Print_head_Title, printFont, Brushes.Black, Rectuser, drawFormatKot1)

            RectCrNo = New Rectangle(Rectuser.Left + Rectuser.Width, Rectuser.Top, Rectuser.Width - 20, Rectuser.Height)
            ' The PR Amount comes from the stored header net amount, not from the sum of the
            ' detail rows printed below.
            Print_head_Title = Format(Val(Dv_Head.Item(0).Item("purret_Net_Amt").ToString), Format_AmtWithPaise)
            printFont = New Font(StrFontName, 9, FontStyle.Regular)
            e.Graphics.DrawString(Print_head_Title, printFont, Brushes.Black, RectCrNo, drawFormatKot1)

            CurY = Rectuser.Top + Rectuser.Height

            CurY = CurY + 5
            printFont = New Font(StrFontName, 9, FontStyle.Regular)
            ' Place, city and pin are trimmed and joined with single spaces. A blank part leaves
            ' an extra space rather than being skipped.
            Print_head_Title = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim

            ' As with the company name, a zero CompAddr2_Width is computed from PageWidth / 3 and
            ' written back into the settings.
            If PurchaseRet_Print_Ini.CompAddr2_Width = 0 Then PurchaseRet_Print_Ini.CompAddr2_Width = PageWidth / 3 - PurchaseRet_Print_Ini.CompAddr2_Left
            RectAddr1 = New Rectangle(PurchaseRet_Print_Ini.Margin_left, CurY, PurchaseRet_Print_Ini.CompAddr2_Width, PurchaseRet_Print_Ini.CompAddr2_Height)
            e.Graphics.DrawString(Print_head_Title, printFont, Brushes.Black, RectAddr1, drawFormatKot)

            Rectuser = New Rectangle(RectAddr1.Left + RectAddr1.Width, RectAddr1.Top, RectAddr1.Width, RectAddr1.Height)
            Print_head_Title = Dv_Cust.Item(0).Item("Dist_Address_1").ToString
            printFont = New Font(StrFontName, 9, FontStyle.Regular)
            e.Graphics.DrawString(Print_head_Title, printFont, Brushes.Black, Rectuser, drawFormatKot)

            Rectuser = New Rectangle(Rectuser.Left + Rectuser.Width, Rectuser.Top, Rectuser.Width / 2, Rectuser.Height)

            Print_head_Title = "User"
            printFont = New Font(StrFontName, 9, FontStyle.Bold)
            e.Graphics.DrawString(Print_head_Title, printFont, Brushes.Black, Rectuser, drawFormatKot1)

            Rectuser = New Rectangle(Rectuser.Left + Rectuser.Width, Rectuser.Top, Rectuser.Width - 20, Rectuser.Height)
            Print_head_Title = Dv_Head.Item(0).Item("User_Id").ToString
            printFont = New Font(StrFontName, 9, FontStyle.Regular)
            e.Graphics.DrawString(Print_head_Title, printFont, Brushes.Black, Rectuser, drawFormatKot1)

            CurY = Rectuser.Top + Rectuser.Height

            CurY = CurY + 5

            printFont = New Font(StrFontName, 9, FontStyle.Regular)
            Print_head_Title = "Ph :" & Prop_CompPhone.Trim

            ' The phone row reuses the height of the previous right-hand rectangle, so it follows
            ' that row's height.
            RectAddr1 = New Rectangle(PurchaseRet_Print_Ini.Margin_left, CurY, PageWidth / 3, Rectuser.Height)

            e.Graphics.DrawString(Print_head_Title, printFont, Brushes.Black, RectAddr1, drawFormatKot)

            Rectuser = New Rectangle(RectAddr1.Left + RectAddr1.Width, RectAddr1.Top, RectAddr1.Width, RectAddr1.Height)

            Print_head_Title = "Ph :" & Dv_Cust.Item(0).Item("Dist_Phone_1").ToString
            printFont = New Font(StrFontName, 9, FontStyle.Regular)
            e.Graphics.DrawString(Print_head_Title, printFont, Brushes.Black, Rectuser, drawFormatKot)

            Rectuser = New Rectangle(Rectuser.Left + Rectuser.Width, Rectuser.Top, Rectuser.Width / 2, Rectuser.Height)

            Print_head_Title = "Login"
            printFont = New Font(StrFontName, 9, FontStyle.Bold)
            e.Graphics.DrawString(Print_head_Title, printFont, Brushes.Black, Rectuser, drawFormatKot1)

            ' RectLogin is kept separately because the GSTIN row below is placed from it, after
            ' Rectuser may have been moved by the CRN block.
            RectLogin = New Rectangle(Rectuser.Left + Rectuser.Width, Rectuser.Top, Rectuser.Width - 20, Rectuser.Height)
            Print_head_Title = Login_Id
            printFont = New Font(StrFontName, 9, FontStyle.Regular)
            e.Graphics.DrawString(Print_head_Title, printFont, Brushes.Black, RectLogin, drawFormatKot1)


            CurY = Rectuser.Top + Rectuser.Height

            'Cr No & Date 

            If Dv_Head.Item(0).Item("PurRet_Cr_No").ToString <> "" Then

                ' This block runs only when PurRet_Cr_No is not empty. The CRN number and date
                ' stack under the Login row, in the same right-hand label and value columns.
                Rectuser = New Rectangle(Rectuser.Left, CurY + 5, Rectuser.Width, Rectuser.Height)

                Print_head_Title = "CRN No "
                printFont = New Font(StrFontName, 9, FontStyle.Bold)
                e.Graphics.DrawString(Print_head_Title, printFont, Brushes.Black, Rectuser, drawFormatKot1)

                Rectuser = New Rectangle(Rectuser.Left + Rectuser.Width, Rectuser.Top, Rectuser.Width - 20, Rectuser.Height)
                Print_head_Title = Dv_Head.Item(0).Item("PurRet_Cr_No").ToString
                printFont = New Font(StrFontName, 9, FontStyle.Regular)
                e.Graphics.DrawString(Print_head_Title, printFont, Brushes.Black, Rectuser, drawFormatKot1)

                CurY = Rectuser.Top + Rectuser.Height

                ' Stepping back by the value width brings the label under the label column. For
                ' example, if the label column was at 625 and 125 wide, the value sat at 750 and
                ' was 105 wide, so the date label now starts at 645 and is 105 wide.
                Rectuser = New Rectangle(Rectuser.Left - Rectuser.Width, CurY + 5, Rectuser.Width, Rectuser.Height)


                Print_head_Title = "CRN Date "
                printFont = New Font(StrFontName, 9, FontStyle.Bold)
                e.Graphics.DrawString(Print_head_Title, printFont, Brushes.Black, Rectuser, drawFormatKot1)
                Rectuser = New Rectangle(Rectuser.Left + Rectuser.Width, Rectuser.Top, Rectuser.Width, Rectuser.Height)
                Print_head_Title = Format(Dv_Head.Item(0).Item("purret_Cr_Date"), "dd/MM/yyyy")
                printFont = New Font(StrFontName, 9, FontStyle.Regular)
                e.Graphics.DrawString(Print_head_Title, printFont, Brushes.Black, Rectuser, drawFormatKot1)
                CurY = Rectuser.Top + Rectuser.Height
            End If


            ' CurY is taken from the Login row, not the CRN rows, so the GSTIN row lands in the
            ' same place whether or not the CRN block printed. The CRN lines sit beside it on the
            ' right.
            CurY = RectLogin.Top + RectLogin.Height + 5
            Print_head_Title = "GSTin : " & Prop_CompTin.Trim
            ' With no company GSTIN the whole label is blanked, but the vendor's Dist_Gst_Number
            ' is still drawn in its column.
            If Prop_CompTin.Trim = "" Then Print_head_Title = ""
            CurY = CurY + Cmp_Height
            RectAddr1 = New Rectangle(PurchaseRet_Print_Ini.Margin_left, CurY, PageWidth / 3, Rectuser.Height)
            e.Graphics.DrawString(Print_head_Title, printFont, Brushes.Black, RectAddr1, drawFormatKot)

            Rectuser = New Rectangle(RectAddr1.Left + RectAddr1.Width, RectAddr1.Top, RectAddr1.Width, RectAddr1.Height)
            Print_head_Title = Dv_Cust.Item(0).Item("Dist_Gst_Number").ToString
            printFont = New Font(StrFontName, 9, FontStyle.Regular)
            e.Graphics.DrawString(Print_head_Title, printFont, Brushes.Black, Rectuser, drawFormatKot)
            ' The extra 10 is the gap above the rule that opens the item table.
            CurY = CurY + Cmp_Height + 10

            e.Graphics.DrawLine(Pens.Gray, CurX1, CurY, PageWidth, CurY)
            ' The 14 column widths are fractions of PageWidth that add up to 0.99, leaving one
            ' percent free at the right. The same list is repeated for each row and for the totals
            ' row, so a width change must be made in all three places.
            RectitemCode = New Rectangle(CurX1, CurY + 2, (PageWidth * 0.03), Cmp_Height)
            Rect_Desc = New Rectangle(RectitemCode.Left + RectitemCode.Width, RectitemCode.Top, (PageWidth * 0.05), Cmp_Height)
            Rectuser = New Rectangle(Rect_Desc.Left + Rect_Desc.Width, Rect_Desc.Top, (PageWidth * 0.2), Cmp_Height)
            Rect_Modelno = New Rectangle(Rectuser.Left + Rectuser.Width, Rectuser.Top, (PageWidth * 0.06), Cmp_Height)
            Rect_Qty = New Rectangle(Rect_Modelno.Left + Rect_Modelno.Width, Rect_Modelno.Top, (PageWidth * 0.08), Cmp_Height)
            Rect_Cost = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, (PageWidth * 0.06), Cmp_Height)
            Rect_Per = New Rectangle(Rect_Cost.Left + Rect_Cost.Width, Rect_Cost.Top, (PageWidth * 0.07), Cmp_Height)
            RectVatPerc = New Rectangle(Rect_Per.Left + Rect_Per.Width, Rect_Per.Top, (PageWidth * 0.05), Cmp_Height)
            RectTot_Vatamount = New Rectangle(RectVatPerc.Left + RectVatPerc.Width, RectVatPerc.Top, (PageWidth * 0.05), Cmp_Height)
            Rect_Disc = New Rectangle(RectTot_Vatamount.Left + RectTot_Vatamount.Width, RectTot_Vatamount.Top, (PageWidth * 0.05), Cmp_Height)
            Rect_Pan = New Rectangle(Rect_Disc.Left + Rect_Disc.Width, Rect_Disc.Top, (PageWidth * 0.06), Cmp_Height)
            Rect_AddlCess = New Rectangle(Rect_Pan.Left + Rect_Pan.Width, Rect_Pan.Top, (PageWidth * 0.05), Cmp_Height)
            Rect_Mrp = New Rectangle(Rect_AddlCess.Left + Rect_AddlCess.Width, Rect_AddlCess.Top, (PageWidth * 0.08), Cmp_Height)
            RectTot_NetAmount = New Rectangle(Rect_Mrp.Left + Rect_Mrp.Width, Rect_Mrp.Top, (PageWidth * 0.1), Cmp_Height)


            printFont = New Font(StrFontName, 8, FontStyle.Bold)
            ' The rectangle names do not match their headings. Left to right the columns are Sno,
            ' Code, Description, Hsn/Sac, Qty, Cost, Mrp (Rect_Per), Disc% (RectVatPerc), SD%
            ' (RectTot_Vatamount), Gst% (Rect_Disc), Gst Amt (Rect_Pan), Cess (Rect_AddlCess),
            ' NetCost (Rect_Mrp) and Amount, so match them by the drawn label.
            e.Graphics.DrawString("Sno", printFont, Brushes.Black, RectitemCode, drawFormatKot)
            e.Graphics.DrawString("Code", printFont, Brushes.Black, Rect_Desc, drawFormatKot)
            e.Graphics.DrawString("Description", printFont, Brushes.Black, Rectuser, drawFormatKot)
            e.Graphics.DrawString("Hsn/Sac", printFont, Brushes.Black, Rect_Modelno, drawFormatKot)
            e.Graphics.DrawString("Qty", printFont, Brushes.Black, Rect_Qty, drawFormatKot1)
            e.Graphics.DrawString("Gst%", printFont, Brushes.Black, Rect_Disc, drawFormatKot1)
            e.Graphics.DrawString("Gst Amt", printFont, Brushes.Black, Rect_Pan, drawFormatKot1)
            e.Graphics.DrawString("Cost", printFont, Brushes.Black, Rect_Cost, drawFormatKot1)
            e.Graphics.DrawString("NetCost", printFont, Brushes.Black, Rect_Mrp, drawFormatKot1)
            e.Graphics.DrawString("Amount", printFont, Brushes.Black, RectTot_NetAmount, drawFormatKot1)
            e.Graphics.DrawString("Mrp", printFont, Brushes.Black, Rect_Per, drawFormatKot1)
            e.Graphics.DrawString("Disc%", printFont, Brushes.Black, RectVatPerc, drawFormatKot1)
            e.Graphics.DrawString("SD%", printFont, Brushes.Black, RectTot_Vatamount, drawFormatKot1)
            e.Graphics.DrawString("Cess", printFont, Brushes.Black, Rect_AddlCess, drawFormatKot1)


            ' The second rule closes the heading band, 20 below the first.
            CurY = CurY + Cmp_Height + 5
            e.Graphics.DrawLine(Pens.Gray, CurX1, CurY, PageWidth, CurY)

            'Print Item Details

            Tmp_PageNo = 0
            ' Counts rows on this page only; it drives the alternate shading, so shading restarts
            ' on every page.
            Tmp_Rowcount = 0
            printFont = New Font(StrFontName, 8, FontStyle.Regular)
            Cmp_Height = 15
            ' Printing resumes at the row stored by the previous page. That row was not drawn when
            ' the break was taken, so no row is skipped or repeated.
            For K = More_Page_CurRow To Dv_Dtl.Count - 1
                ' The batch code goes through Val and back to a string, so a missing code becomes
                ' "0". Dv_Batch.Find then searches the view on its sort key.
                tmpBatch = Val(Dv_Dtl.Item(K).Item("purret_Batch_Code").ToString & "")

                ' Find returns -1 when no batch matches. In that case MRP and selling price stay 0
                ' for this line, and the row still prints.
                IamntBatch = Dv_Batch.Find(tmpBatch)

                If IamntBatch >= 0 Then
                Else
                    IamntBatch = -1
                End If

                ' The item must exist in Dv_Item. If Find returns -1, Item(-1) throws and the
                ' Catch ends the page.
                TmpItemCode1 = Val(Dv_Dtl.Item(K).Item("purret_Item_Code").ToString & "")
                Irow_Item = Dv_Item.Find(TmpItemCode1)
                TmpItemname = Dv_Item.Item(Irow_Item).Item("Item_Name").ToString & ""
                ItemId = Dv_Item.Item(Irow_Item).Item("Item_Id").ToString & ""
                Irow_Item = Dv_Item.Find(TmpItemCode1)
                ' item_decimal controls how many decimal places the quantity shows, as traced at
                ' the Format call below.
                ItemDeci = Val(Dv_Item.Item(Irow_Item).Item("item_decimal").ToString & "")
                Col_Qty = Val(Dv_Dtl.Item(K).Item("purret_Qty").ToString & "")
                ' Free quantity is fixed at 0 on this layout, so the Qty plus Free sums below
                ' equal Qty alone.
                Col_Free_Qty = 0
                Tmp_Pur_Cost = Val(Dv_Dtl.Item(K).Item("purret_Cost").ToString & "")
                Col_Gst_Per = Val(Dv_Dtl.Item(K).Item("purret_Vat_Perc").ToString & "")
                ' The Cess column shows the line's cess and additional cess amounts combined, not
                ' a percentage.
                tmpcess_percc = Val(Dv_Dtl.Item(K).Item("PurRet_Cess_Amt") + Dv_Dtl.Item(K).Item("PurRet_AddlCess_Amt").ToString & "")
                ' The two item discount percentages print in separate columns: the first under
                ' Disc% and the second under SD%.
                Col_Dis_Per = Val(Dv_Dtl.Item(K).Item("PurRet_Item_Disc_Perc").ToString & "")
                Col_Dis_Per2 = Val(Dv_Dtl.Item(K).Item("PurRet_Item_Disc2_Perc").ToString & "")

                it_hsn = Dv_Item.Item(Irow_Item).Item("Item_Gst_Hsn").ToString & ""

                Tmp_RemDisCur = 0
                Tmp_MRP = 0
                tmpDispC = 0
                tmpBRate = 0
                tmpDisCur = 0
                Tmp_netcost = 0
                ' Net cost per unit is the line net amount divided by quantity, and stays 0 when
                ' quantity is 0 or negative. For example, a net of 118 on quantity 2 gives 59.
                If Col_Qty > 0 Then Tmp_netcost = Val(Dv_Dtl.Item(K).Item("PurRet_Net_Amt").ToString & "") / Val(Col_Qty)
                tmpCess = 0
                tmpAddlCess = 0
                tmpNetAmt = 0
                ' The MRP and selling price come from the matched batch only.
                If IamntBatch >= 0 Then
                    Tmp_MRP = Val(Dv_Batch.Item(IamntBatch).Item("Batch_Mrp").ToString & "")
                    tmpBRate = Val(Dv_Batch.Item(IamntBatch).Item("Batch_Selling").ToString & "")
                End If
                ' Both discount amounts are added into one line discount. Its running total is
                ' printed under Disc% in the totals row.
                Col_Dis_Amt = Val(Dv_Dtl.Item(K).Item("purret_Item_Disc_Amt").ToString & "") + Val(Dv_Dtl.Item(K).Item("purret_Item_Disc2_Amt").ToString & "")
                Col_Vat_Amt = Val(Dv_Dtl.Item(K).Item("purret_vat_Amt").ToString & "")
                Col_Net_Amt = Val(Dv_Dtl.Item(K).Item("purret_Net_Amt").ToString & "")
                ' The sale value is selling price times quantity. It is carried across pages in
                ' Page_Tot_Sal_Amt but is not drawn on this page.
                Col_tot_Sale_Amt = Val(tmpBRate) * Val(Col_Qty + Col_Free_Qty)

                ' The serial number is the absolute row index plus one, so numbering continues
                ' across pages: row index 24 prints as 25.
                Tmp_PageNo = K + 1
                Col_tot_Taxable_Sale_Amt = Val(ip_rate) * Val(Col_Qty + Col_Free_Qty)
                Col_tot_Taxable_Net_Amt = Val(ip_amt) * Val(Col_Qty + Col_Free_Qty)

                Irow_Item = Dv_Item.Find(TmpItemCode1)
                ItemDeci = Val(Dv_Item.Item(Irow_Item).Item("item_decimal").ToString & "")
                ' Uses no decimals when item_decimal is 0, otherwise that many fixed places. With
                ' item_decimal 3, a quantity of 2.5 prints as "2.500".
                tmpQtyF = Format(Col_Qty, IIf(ItemDeci = 0, "#0", "#0." & New String("0"c, ItemDeci)))
                tmpQtyFA = Format(Tmp_RemDisCur, IIf(ItemDeci = 0, "#0", "#0." & New String("0"c, ItemDeci)))

                ' Rectuser is the Description box of the previous row (or of the heading for the
                ' first row). Its top sits 2 below that row's CurY and it is 15 high, so each row
                ' advances 2 + 15 + 4 = 21 units.
                CurY = Rectuser.Top + Rectuser.Height + 4

                'Print For Page Wise
                If CurY >= CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Width - (Cmp_Height * 20) Then
                    ' A page break is taken when the row would start at or past the paper width
                    ' minus 20 row heights. With a paper width of 827 that is 827 - 300 = 527, and
                    ' the rule above "Continue ..." is drawn at 827 - 19 * 18 = 485.
                    e.Graphics.DrawLine(Pens.Gray, CurX1, CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Width - ((Cmp_Height + 4) * 18), PageWidth, CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Width - ((Cmp_Height + 4) * 18))

                    printFont = New Font(StrFontName, 8, FontStyle.Bold)

                    ' "Continue ..." is right-aligned in the rightmost tenth of the width, just
                    ' below the last printed row.
                    RectitemCode = New Rectangle(PageWidth - (PageWidth * 0.1), CurY + 2, PageWidth * 0.1, Cmp_Height + 4)

                    e.Graphics.DrawString("Continue ...", printFont, Brushes.Black, RectitemCode, drawFormatKot1)
                    ' Setting HasMorePages makes the event fire again. More_Page_CurRow keeps K so
                    ' the next call starts with this unprinted row. Exiting here skips the footer,
                    ' so totals, remarks and tax summary appear only on the last page.
                    e.HasMorePages = True
                    More_Page_CurRow = K
                    Exit Sub
                Else
                    ' Rows that fit are counted and drawn; every second row on the page gets a
                    ' shaded band.
                    Tmp_Rowcount = Tmp_Rowcount + 1

                    'Alternate Color List
                    If Val(Tmp_Rowcount Mod 2) = 0 Then
                        ' The band starts 2 above CurY and is 21 high, which covers the 15-high
                        ' text boxes placed at CurY + 2. It is filled in light gray through the
                        ' pen's brush.
                        Rectuser = New Rectangle(CurX1, CurY - 2, PageWidth, Cmp_Height + 6)
                        drawPenKot.DashStyle = Drawing2D.DashStyle.Solid
                        drawPenKot.Color = System.Drawing.Color.LightGray
                        e.Graphics.FillRectangle(drawPenKot.Brush, Rectuser)
                    End If
                    'Alternate Color List_End

                    'Flat Box
                    RectitemCode = New Rectangle(CurX1, CurY + 2, (PageWidth * 0.03), Cmp_Height)
                    ' The column boxes are rebuilt at this row's position with the same fractions
                    ' as the heading, so values sit under their headings.
                    Rect_Desc = New Rectangle(RectitemCode.Left + RectitemCode.Width, RectitemCode.Top, (PageWidth * 0.05), Cmp_Height)
                    Rectuser = New Rectangle(Rect_Desc.Left + Rect_Desc.Width, Rect_Desc.Top, (PageWidth * 0.2), Cmp_Height)
                    Rect_Modelno = New Rectangle(Rectuser.Left + Rectuser.Width, Rectuser.Top, (PageWidth * 0.06), Cmp_Height)
                    Rect_Qty = New Rectangle(Rect_Modelno.Left + Rect_Modelno.Width, Rect_Modelno.Top, (PageWidth * 0.08), Cmp_Height)
                    Rect_Cost = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, (PageWidth * 0.06), Cmp_Height)
                    Rect_Per = New Rectangle(Rect_Cost.Left + Rect_Cost.Width, Rect_Cost.Top, (PageWidth * 0.07), Cmp_Height)
                    RectVatPerc = New Rectangle(Rect_Per.Left + Rect_Per.Width, Rect_Per.Top, (PageWidth * 0.05), Cmp_Height)
                    RectTot_Vatamount = New Rectangle(RectVatPerc.Left + RectVatPerc.Width, RectVatPerc.Top, (PageWidth * 0.05), Cmp_Height)
                    Rect_Disc = New Rectangle(RectTot_Vatamount.Left + RectTot_Vatamount.Width, RectTot_Vatamount.Top, (PageWidth * 0.05), Cmp_Height)
                    Rect_Pan = New Rectangle(Rect_Disc.Left + Rect_Disc.Width, Rect_Disc.Top, (PageWidth * 0.06), Cmp_Height)
                    Rect_AddlCess = New Rectangle(Rect_Pan.Left + Rect_Pan.Width, Rect_Pan.Top, (PageWidth * 0.05), Cmp_Height)
                    Rect_Mrp = New Rectangle(Rect_AddlCess.Left + Rect_AddlCess.Width, Rect_AddlCess.Top, (PageWidth * 0.08), Cmp_Height)
                    RectTot_NetAmount = New Rectangle(Rect_Mrp.Left + Rect_Mrp.Width, Rect_Mrp.Top, (PageWidth * 0.1), Cmp_Height)

                    ' The serial is the string form of the row number. Code and Description are
                    ' left-aligned; all numeric columns use the right-aligned format.
                    e.Graphics.DrawString(Tmp_PageNo, printFont, Brushes.Black, RectitemCode, drawFormatKot)
                    e.Graphics.DrawString(ItemId, printFont, Brushes.Black, Rect_Desc, drawFormatKot)
                    e.Graphics.DrawString(TmpItemname, printFont, Brushes.Black, Rectuser, drawFormatKot)
                    e.Graphics.DrawString(tmpQtyF, printFont, Brushes.Black, Rect_Qty, drawFormatKot1)
                    ' GST percent and GST amount are fixed to two decimals. The money columns
                    ' follow Format_AmtWithPaise.
                    e.Graphics.DrawString(Format(Val(Col_Gst_Per), "#0.00"), printFont, Brushes.Black, Rect_Disc, drawFormatKot1)
                    e.Graphics.DrawString(Format(Val(Col_Vat_Amt), "#0.00"), printFont, Brushes.Black, Rect_Pan, drawFormatKot1)
                    e.Graphics.DrawString(Format(Val(Tmp_Pur_Cost), Format_AmtWithPaise), printFont, Brushes.Black, Rect_Cost, drawFormatKot1)
                    e.Graphics.DrawString(Format(Val(Tmp_netcost), Format_AmtWithPaise), printFont, Brushes.Black, Rect_Mrp, drawFormatKot1)
                    e.Graphics.DrawString(Format(Val(Col_Net_Amt), Format_AmtWithPaise), printFont, Brushes.Black, RectTot_NetAmount, drawFormatKot1)
                    e.Graphics.DrawString(Format(Val(Tmp_MRP), Format_AmtWithPaise), printFont, Brushes.Black, Rect_Per, drawFormatKot1)
                    ' Both discount percentages are printed with the amount format, not the
                    ' percentage format used for GST.
                    e.Graphics.DrawString(Format(Val(Col_Dis_Per), Format_AmtWithPaise), printFont, Brushes.Black, RectVatPerc, drawFormatKot1)
                    e.Graphics.DrawString(Format(Val(Col_Dis_Per2), Format_AmtWithPaise), printFont, Brushes.Black, RectTot_Vatamount, drawFormatKot1)
                    e.Graphics.DrawString(Format(Val(tmpcess_percc), Format_AmtWithPaise), printFont, Brushes.Black, Rect_AddlCess, drawFormatKot1)
                    ' The HSN goes through Val, so a code with no leading digits prints as 0, and
                    ' only the leading numeric part of a mixed code is shown.
                    e.Graphics.DrawString(Format(Val(it_hsn), "#0"), printFont, Brushes.Black, Rect_Modelno, drawFormatKot1)

                    ' This value is replaced at the top of the next iteration, where the position
                    ' is taken from Rectuser again.
                    CurY = Rectuser.Top + Rectuser.Height + 5

                    'Calculate Summary Total
                    Tot_Qty = Val(Tot_Qty) + Col_Qty
                    ' Each printed row adds into the running totals, which already include the
                    ' rows from earlier pages.
                    Tot_Free_Qty = Val(Tot_Free_Qty) + Col_Free_Qty
                    Tot_Dis_Amt = Val(Tot_Dis_Amt) + Col_Dis_Amt
                    Tot_Vat_Amt = Val(Tot_Vat_Amt) + Col_Vat_Amt
                    Tot_Net_Amt = Val(Tot_Net_Amt) + Col_Net_Amt
                    tot_sale_amt = Val(tot_sale_amt) + Col_tot_Sale_Amt
                    Col_Total_Gst = Val(Col_Total_Gst) + Col_tot_Taxable_Sale_Amt
                    Col_Total_Amt = Val(Col_Total_Amt) + Col_tot_Taxable_Net_Amt

                    ' The totals are copied back to the class fields after every printed row, so a
                    ' page break at any row hands the next call exactly the sums of the rows
                    ' already drawn.
                    Page_Tot_Qty = Tot_Qty
                    Page_Tot_FreeQty = Tot_Free_Qty
                    Page_Tot_Dis_Amt = Tot_Dis_Amt
                    Page_Tot_Vat_Amt = Tot_Vat_Amt
                    Page_Tot_Net_Amt = Tot_Net_Amt
                    Page_Tot_Sal_Amt = tot_sale_amt
                    Page_Tot_Taxable_Net_Amt = Col_Total_Gst
                    Page_Tot_Taxable_Sal_Amt = Col_Total_Amt
                End If
            Next
            ' After the For loop finishes normally, K is one past the last index. That makes the
            ' test below true, and an empty Dv_Dtl also passes because K is then 0 and Count - 1
            ' is -1.
            More_Page_CurRow = K
            ' On the last page the resume row goes back to 0, so a later print starts at the first
            ' row and clears the carried totals.
            If K >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False

            End If

            ' The totals rule is at a fixed height, not under the last row. With a paper width of
            ' 827 it is at 827 - 19 * 16 = 523.
            e.Graphics.DrawLine(Pens.Gray, CurX1, CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Width - ((Cmp_Height + 4) * 16), PageWidth, CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Width - ((Cmp_Height + 4) * 16))

            CurY = CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Width - ((Cmp_Height + 4) * 16)

            printFont = New Font(StrFontName, 8, FontStyle.Bold)

            ' The totals use the same column fractions as the table, so each sum sits under its
            ' own column.
            RectitemCode = New Rectangle(CurX1, CurY + 2, (PageWidth * 0.03), Cmp_Height)
            Rect_Desc = New Rectangle(RectitemCode.Left + RectitemCode.Width, RectitemCode.Top, (PageWidth * 0.05), Cmp_Height)
            Rectuser = New Rectangle(Rect_Desc.Left + Rect_Desc.Width, Rect_Desc.Top, (PageWidth * 0.2), Cmp_Height)
            Rect_Modelno = New Rectangle(Rectuser.Left + Rectuser.Width, Rectuser.Top, (PageWidth * 0.06), Cmp_Height)
            Rect_Qty = New Rectangle(Rect_Modelno.Left + Rect_Modelno.Width, Rect_Modelno.Top, (PageWidth * 0.08), Cmp_Height)
            Rect_Cost = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, (PageWidth * 0.06), Cmp_Height)
            Rect_Per = New Rectangle(Rect_Cost.Left + Rect_Cost.Width, Rect_Cost.Top, (PageWidth * 0.07), Cmp_Height)
            RectVatPerc = New Rectangle(Rect_Per.Left + Rect_Per.Width, Rect_Per.Top, (PageWidth * 0.05), Cmp_Height)
            RectTot_Vatamount = New Rectangle(RectVatPerc.Left + RectVatPerc.Width, RectVatPerc.Top, (PageWidth * 0.05), Cmp_Height)
            Rect_Disc = New Rectangle(RectTot_Vatamount.Left + RectTot_Vatamount.Width, RectTot_Vatamount.Top, (PageWidth * 0.05), Cmp_Height)
            Rect_Pan = New Rectangle(Rect_Disc.Left + Rect_Disc.Width, Rect_Disc.Top, (PageWidth * 0.06), Cmp_Height)
            Rect_AddlCess = New Rectangle(Rect_Pan.Left + Rect_Pan.Width, Rect_Pan.Top, (PageWidth * 0.05), Cmp_Height)
            Rect_Mrp = New Rectangle(Rect_AddlCess.Left + Rect_AddlCess.Width, Rect_AddlCess.Top, (PageWidth * 0.08), Cmp_Height)
            RectTot_NetAmount = New Rectangle(Rect_Mrp.Left + Rect_Mrp.Width, Rect_Mrp.Top, (PageWidth * 0.1), Cmp_Height)

            ' The total quantity is drawn with default number text and without the item_decimal
            ' formatting used on the rows.
            e.Graphics.DrawString(Tot_Qty, printFont, Brushes.Black, Rect_Qty, drawFormatKot1)

            ' The discount amount total is drawn in the Disc% column, and the GST total in the
            ' Gst% column, since the table has no separate amount columns for them.
            e.Graphics.DrawString(Format(Val(Tot_Dis_Amt), "#0.00"), printFont, Brushes.Black, RectVatPerc, drawFormatKot1)
            e.Graphics.DrawString(Format(Val(Tot_Net_Amt), Format_AmtWithPaise), printFont, Brushes.Black, RectTot_NetAmount, drawFormatKot1)
            e.Graphics.DrawString(Format(Val(Tot_Vat_Amt), Format_AmtWithPaise), printFont, Brushes.Black, Rect_Disc, drawFormatKot1)
            CurY = CurY + Cmp_Height + 4

            e.Graphics.DrawLine(Pens.Gray, CurX1, CurY, PageWidth, CurY)
            CurY = CurY + Cmp_Height

            printFont = New Font(StrFontName, 9, FontStyle.Bold)
            Print_head_Title = "Remarks :"
            ' The Remarks label takes an eighth of the width. The text starts 20 further right and
            ' is trimmed, with a missing remark shown as blank.
            Rec_Top_Myself = New Rectangle(CurX1, CurY, (PageWidth / 8), Cmp_Height)
            e.Graphics.DrawString(Print_head_Title, printFont, Brushes.Black, Rec_Top_Myself, drawFormatKot)

            printFont = New Font(StrFontName, 9, FontStyle.Regular)
            Rec_Top_MyselfF = New Rectangle(Rec_Top_Myself.Left + Rec_Top_Myself.Width + 20, Rec_Top_Myself.Top, PageWidth - Rec_Top_Myself.Width, Cmp_Height)
            Print_head_Title = Trim(Dv_Head.Item(0).Item("PurRet_Remarks") & "")
            e.Graphics.DrawString(Print_head_Title, printFont, Brushes.Black, Rec_Top_MyselfF, drawFormatKot)

            CurY = CurY + Cmp_Height + 10



            'Tax Summary
            printFont = New Font(StrFontName, 10, FontStyle.Bold Or FontStyle.Underline)
            ' The tax summary is indented by a sixth of the page and narrowed to about 48 percent
            ' of it. With PageWidth 750, CurX1 becomes 125 and PageWidth becomes 357, and every
            ' later rectangle uses these values.
            CurX1 = PageWidth / 6 'Current Position
            PageWidth = PageWidth / 2.1
            ' Rect_Top_Myself is kept, because the signature block is later positioned one row
            ' above this heading.
            Rect_Top_Myself = New Rectangle(CurX1, CurY, PageWidth, Cmp_Height)
            Print_head_Title = "Tax Summary"
            e.Graphics.DrawString(Print_head_Title, printFont, Brushes.Black, Rect_Top_Myself, drawFormatKot)

            printFont = New Font(StrFontName, 9, FontStyle.Bold)
            CurY = CurY + Cmp_Height + 15

            ' Two column sets fill the summary width exactly. Interstate (type 2) uses GST%,
            ' Taxable, IGST, CESS and Total at 0.15, 0.22, 0.2, 0.2 and 0.23. Otherwise SGST and
            ' CGST replace IGST, at 0.15, 0.22, 0.15, 0.15, 0.15 and 0.18.
            RectVatPerc = New Rectangle(CurX1, CurY, (PageWidth * 0.15), Cmp_Height)
            Rect_Sch = New Rectangle(RectVatPerc.Left + RectVatPerc.Width, CurY, (PageWidth * 0.22), Cmp_Height)
            If Val(Dv_Head.Item(0).Item("PurRet_Type")) = 2 Then
                cgstPerHead = New Rectangle(Rect_Sch.Left + Rect_Sch.Width, CurY, (PageWidth * 0.2), Cmp_Height)
                Rect_cgstamtHead = New Rectangle(cgstPerHead.Left + cgstPerHead.Width, CurY, (PageWidth * 0.2), Cmp_Height)
                Rect_Qty = New Rectangle(Rect_cgstamtHead.Left + Rect_cgstamtHead.Width, CurY, (PageWidth * 0.23), Cmp_Height)
            Else
                sgstPerHead = New Rectangle(Rect_Sch.Left + Rect_Sch.Width, CurY, (PageWidth * 0.15), Cmp_Height)
                sgstamtHead = New Rectangle(sgstPerHead.Left + sgstPerHead.Width, CurY, (PageWidth * 0.15), Cmp_Height)
                Rect_cgstamtHead = New Rectangle(sgstamtHead.Left + sgstamtHead.Width, CurY, (PageWidth * 0.15), Cmp_Height)
                Rect_Qty = New Rectangle(Rect_cgstamtHead.Left + Rect_cgstamtHead.Width, CurY, (PageWidth * 0.18), Cmp_Height)
            End If

            ' The header labels use the same type test as the rectangles above, so the interstate
            ' layout shows IGST and the other shows SGST then CGST.
            e.Graphics.DrawString("GST%", printFont, Brushes.Black, RectVatPerc, drawFormatKot)
            e.Graphics.DrawString("Taxable", printFont, Brushes.Black, Rect_Sch, drawFormatKot1)
            If Val(Dv_Head.Item(0).Item("PurRet_Type")) = 2 Then
                e.Graphics.DrawString("IGST", printFont, Brushes.Black, cgstPerHead, drawFormatKot1)

            Else
                e.Graphics.DrawString("SGST", printFont, Brushes.Black, sgstPerHead, drawFormatKot1)
                e.Graphics.DrawString("CGST", printFont, Brushes.Black, sgstamtHead, drawFormatKot1)
            End If
            e.Graphics.DrawString("CESS", printFont, Brushes.Black, Rect_cgstamtHead, drawFormatKot1)
            e.Graphics.DrawString("Total", printFont, Brushes.Black, Rect_Qty, drawFormatKot1)
            CurY = Rect_Qty.Top + Rect_Qty.Height
            CurY = CurY + 5
            ' The rule runs from the indent to the indent plus the narrowed width, matching the
            ' summary's columns.
            e.Graphics.DrawLine(New Pen(Color.Gray, 1.6), CurX1, CurY, PageWidth + CurX1, CurY)
            CurY = CurY + Cmp_Height

            printFont = New Font(StrFontName, 9, FontStyle.Regular)
            ' Tot_Net_Amt and Tot_Vat_Amt are reused here for the tax-summary totals, after the
            ' detail totals have been printed.
            Tot_Net_Amt = 0
            Tot_Vat_Amt = 0
            Total_Taxable_Amounts = 0
            For K = 0 To Dv_TaxSum.Count - 1
                RectVatPerc = New Rectangle(CurX1, CurY, (PageWidth * 0.15), Cmp_Height)
                Rect_Sch = New Rectangle(RectVatPerc.Left + RectVatPerc.Width, CurY, (PageWidth * 0.22), Cmp_Height)
                ' The row layout is chosen by comparing PurRet_type with
                ' Enum_Purchase_Type.PT_InterState, while the values drawn below branch on
                ' Val(PurRet_Type) = 2.
                If Dv_Head.Item(0).Item("PurRet_type") = Enum_Purchase_Type.PT_InterState Then
                    cgstPerHead = New Rectangle(Rect_Sch.Left + Rect_Sch.Width, CurY, (PageWidth * 0.2), Cmp_Height)
                    Rect_cgstamtHead = New Rectangle(cgstPerHead.Left + cgstPerHead.Width, CurY, (PageWidth * 0.2), Cmp_Height)
                    Rect_Qty = New Rectangle(Rect_cgstamtHead.Left + Rect_cgstamtHead.Width, CurY, (PageWidth * 0.23), Cmp_Height)
                Else
                    sgstPerHead = New Rectangle(Rect_Sch.Left + Rect_Sch.Width, CurY, (PageWidth * 0.15), Cmp_Height)
                    sgstamtHead = New Rectangle(sgstPerHead.Left + sgstPerHead.Width, CurY, (PageWidth * 0.15), Cmp_Height)
                    Rect_cgstamtHead = New Rectangle(sgstamtHead.Left + sgstamtHead.Width, CurY, (PageWidth * 0.15), Cmp_Height)
                    Rect_Qty = New Rectangle(Rect_cgstamtHead.Left + Rect_cgstamtHead.Width, CurY, (PageWidth * 0.18), Cmp_Height)

                End If

                StrsubString = Format(Val(Dv_TaxSum.Item(K).Item("Purret_Vat_Perc") & ""), "#0.00")
                e.Graphics.DrawString(StrsubString, printFont, Brushes.Black, RectVatPerc, drawFormatKot)

                ' Taxable value is the group net amount minus cess, additional cess and GST. For
                ' example, 1180 net with no cess and 180 GST gives 1000.00.
                StrsubString = Format(Val(Dv_TaxSum.Item(K).Item("PurRet_Net_Amt") & "") - Val(Dv_TaxSum.Item(K).Item("cess_Amt") & "") - Val(Dv_TaxSum.Item(K).Item("Addl_Cess_Amt") & "") - Val(Dv_TaxSum.Item(K).Item("Purret_Vat_Amt") & ""), Format_AmtWithPaise)

                ' The totals are built by converting the formatted strings back to numbers, so the
                ' Total row sums the same rounded figures shown on the group lines.
                Total_Taxable_Amounts += StrsubString
                e.Graphics.DrawString(StrsubString, printFont, Brushes.Black, Rect_Sch, drawFormatKot1)
                If Val(Dv_Head.Item(0).Item("PurRet_Type") & "") = 2 Then

                    StrsubString = Format(Val(Dv_TaxSum.Item(K).Item("PurRet_Vat_amt") & ""), Format_AmtWithPaise)
                    e.Graphics.DrawString(StrsubString, printFont, Brushes.Black, cgstPerHead, drawFormatKot1)


                    ' Interstate groups add their IGST into Tot_Vat_Amt, which is printed in the
                    ' IGST column of the Total row.
                    Tot_Vat_Amt += StrsubString
                Else
                    StrsubString = Format(Val(Dv_TaxSum.Item(K).Item("Purret_Sgst_Amt") & ""), "#0.00")
                    e.Graphics.DrawString(StrsubString, printFont, Brushes.Black, sgstPerHead, drawFormatKot1)
                    ' For intrastate groups, Total_Vat_Amounts collects SGST and
                    ' Total_addl_cess_amount collects CGST. These are the two sums printed under
                    ' SGST and CGST in the Total row.
                    Total_Vat_Amounts += StrsubString
                    StrsubString = Format(Val(Dv_TaxSum.Item(K).Item("PurRet_Cgst_amt") & ""), Format_AmtWithPaise)
                    e.Graphics.DrawString(StrsubString, printFont, Brushes.Black, sgstamtHead, drawFormatKot1)
                    Total_addl_cess_amount += StrsubString
                End If

                ' The CESS column shows cess plus additional cess for the group, with the same
                ' combination used for the Cess column in the detail rows.
                StrsubString = Format(Val(Dv_TaxSum.Item(K).Item("cess_Amt") + Dv_TaxSum.Item(K).Item("Addl_Cess_Amt") & ""), "#0.00")
                e.Graphics.DrawString(StrsubString, printFont, Brushes.Black, Rect_cgstamtHead, drawFormatKot1)
                Total_Cess_Amount += StrsubString

                StrsubString = Format(Val(Dv_TaxSum.Item(K).Item("Purret_Net_Amt") & ""), "#0.00")
                e.Graphics.DrawString(StrsubString, printFont, Brushes.Black, Rect_Qty, drawFormatKot1)
                ' The group net amounts are summed from their two-decimal text. This sum is both
                ' the printed Total and the figure turned into words below.
                Tot_Net_Amt += StrsubString



                CurY = CurY + Cmp_Height + 10
            Next
            ' The closing rule and Total row use the same layout choice as the header, based on
            ' the type test.
            e.Graphics.DrawLine(New Pen(Color.Gray, 1.6), CurX1, CurY, PageWidth + CurX1, CurY)
            CurY = CurY + 5
            printFont = New Font(StrFontName, 9, FontStyle.Bold)
            RectVatPerc = New Rectangle(CurX1, CurY, (PageWidth * 0.15), Cmp_Height)
            Rect_Sch = New Rectangle(RectVatPerc.Left + RectVatPerc.Width, CurY, (PageWidth * 0.22), Cmp_Height)
            If Val(Dv_Head.Item(0).Item("PurRet_Type")) = 2 Then
                cgstPerHead = New Rectangle(Rect_Sch.Left + Rect_Sch.Width, CurY, (PageWidth * 0.2), Cmp_Height)
                Rect_cgstamtHead = New Rectangle(cgstPerHead.Left + cgstPerHead.Width, CurY, (PageWidth * 0.2), Cmp_Height)
                Rect_Qty = New Rectangle(Rect_cgstamtHead.Left + Rect_cgstamtHead.Width, CurY, (PageWidth * 0.23), Cmp_Height)
            Else
                sgstPerHead = New Rectangle(Rect_Sch.Left + Rect_Sch.Width, CurY, (PageWidth * 0.15), Cmp_Height)
                sgstamtHead = New Rectangle(sgstPerHead.Left + sgstPerHead.Width, CurY, (PageWidth * 0.15), Cmp_Height)
                Rect_cgstamtHead = New Rectangle(sgstamtHead.Left + sgstamtHead.Width, CurY, (PageWidth * 0.15), Cmp_Height)
                Rect_Qty = New Rectangle(Rect_cgstamtHead.Left + Rect_cgstamtHead.Width, CurY, (PageWidth * 0.18), Cmp_Height)

            End If
            e.Graphics.DrawString("Total", printFont, Brushes.Black, RectVatPerc, drawFormatKot)

            ' The Total row shows only the taxable, tax, cess and net sums; the GST% column
            ' carries the word "Total".
            e.Graphics.DrawString(Format(Total_Taxable_Amounts, Format_AmtWithPaise), printFont, Brushes.Black, Rect_Sch, drawFormatKot1)
            If Val(Dv_Head.Item(0).Item("PurRet_Type")) = 2 Then
                e.Graphics.DrawString(Format(Tot_Vat_Amt, Format_AmtWithPaise), printFont, Brushes.Black, cgstPerHead, drawFormatKot1)
            Else
                e.Graphics.DrawString(Format(Total_Vat_Amounts, Format_AmtWithPaise), printFont, Brushes.Black, sgstPerHead, drawFormatKot1)
                e.Graphics.DrawString(Format(Total_addl_cess_amount, Format_AmtWithPaise), printFont, Brushes.Black, sgstamtHead, drawFormatKot1)

            End If
            e.Graphics.DrawString(Format(Total_Cess_Amount, Format_AmtWithPaise), printFont, Brushes.Black, Rect_cgstamtHead, drawFormatKot1)
            e.Graphics.DrawString(Format(Tot_Net_Amt, Format_AmtWithPaise), printFont, Brushes.Black, Rect_Qty, drawFormatKot1)

            CurY = CurY + Cmp_Height + 5
            e.Graphics.DrawLine(New Pen(Color.Gray, 1.6), CurX1, CurY, PageWidth + CurX1, CurY)
            Dim Cls_Tmp_Amt_In_Words As New Cls_Amount_2_Words
            ' The amount in words starts at the left edge of the last totals-row box and 40 below
            ' the Total row. It is 90 percent of the narrowed summary width.
            RectVatPerc = New Rectangle(RectitemCode.Left, Rect_Qty.Top + 40, PageWidth * 0.9, Cmp_Height)
            ' Tot_Net_Amt here is the tax-summary net sum, not the detail table's Amount total.
            e.Graphics.DrawString(Cls_Tmp_Amt_In_Words.ConvertNumberToWords(Tot_Net_Amt, False), printFont, Brushes.Black, RectVatPerc, drawFormatKot)

            ' Paper height is used as a horizontal measure for the signature block. With a height
            ' of 1169, the label box starts at 1169 - 194.8 = 974 and is 167 wide.
            Tmp_PageHeight = CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height

            ' The signature label sits one row above the "Tax Summary" heading, so it prints level
            ' with the area below the remarks rather than under the summary.
            Rectuser = New Rectangle(Tmp_PageHeight - (Tmp_PageHeight / 6), Rect_Top_Myself.Top - Rect_Top_Myself.Height, Tmp_PageHeight / 7, Cmp_Height)
            Print_head_Title = "Authorised Signatory"
            e.Graphics.DrawString(Print_head_Title, printFont, Brushes.Black, Rectuser, drawFormatKot1)

            CurY = Rectuser.Top + Rectuser.Height
            CurY = CurY + Cmp_Height * 3
            ' The company name is centred in a box from height minus a fifth to the height value.
            ' With 1169 that is X 935 and width 234, placed 60 below the signature label.
            CurX1 = Tmp_PageHeight - (Tmp_PageHeight / 5)
            CurY = CurY + Cmp_Height
            RectCompName = New Rectangle(CurX1, CurY, Tmp_PageHeight - CurX1, Cmp_Height)
            printFont = New Font(StrFontName, 9, FontStyle.Regular)
            Print_head_Title = Trim(Prop_CompName)
            e.Graphics.DrawString(Print_head_Title, printFont, Brushes.Black, RectCompName, drawFormatKotCenter)

            ' PC_Height records the bottom of the last line drawn, kept in a class field after the
            ' page is finished.
            PC_Height = CurY + Cmp_Height

        Catch ex As Exception
            ' Errors are shown as a critical message and not rethrown. HasMorePages keeps its
            ' current value, so a failure before the last-page reset ends the job after this page.
            ShowErrorMsg("Printing", "Print_PrintPage_Purchase_Return_WinPrint_Job_02", ex, "", MsgBoxStyle.Critical)
        Finally

        End Try
    End Sub



End Class
