' Prints a damaged-stock entry slip one page at a time and sends repack-scheduler prints to a
' chosen job. The page handler reads class-level views (Dv_Head, Dv_Dtl, Dv_Item, Dv_Batch,
' Dv_Cust) and layout settings in DamageStock_Print_Ini. It keeps its place in More_Page_CurRow
' and its running totals in the Page_Tot_* fields, so each PrintPage call continues from where the
' last one stopped. Print_Repack_Scheduler fills the views, prints through a DOS or Windows job
' picked by Prop_DosMode_Print and Prop_Print_Job_Id, then drops the cached tables and disposes
' the views. Get_Repack_Scheduler_Print_Head_Dv loads the header rows that the scheduler print
' reads first.
Imports System.Data.SqlClient
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports Bpartner.ModPrintVariables
Partial Public Class Cls_Print

    ''' <summary>
    ''' Draws one page of the damaged-stock slip: header, distributor, entry details, item rows,
    ''' totals and signature lines. It resumes at More_Page_CurRow and sets HasMorePages when the
    ''' rows left do not fit above the totals.
    ''' </summary>
    Private Sub Print_PrintPage_Damage_Stock_WinPrint_Job_01(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        '' Custom Printing function
        Dim S1 As String, S2 As String, S3 As String
        Dim I As Integer, J As Integer, K As Integer
        Dim MyTbl_What As Integer
        Dim MyBat_Idx As Object
        Dim SQ1 As Long

        Dim Item_qty_Str As String, Item_Free_Str As String

        ' RightMargin is the width of the margin area, not an x coordinate. LeftMargin starts at
        ' 0, so full-width rows span 0 to RightMargin, and every column width below is a fraction
        ' of RightMargin.
        Dim RightMargin As Integer = e.MarginBounds.Width
        Dim LeftMargin As Integer = 0, TopMargin As Integer = 0

        Dim PuqPurc As String

        ' LineHt is the height of every text row. The page-fit check in the row loop depends on
        ' it, so changing it moves where pages break.
        Dim LineHt As Integer = 15

        Dim Item_PTR As Double, Item_Rate As Double, Item_Qty As Double, Net_Cost As Double, Item_Net_Amt As Double, tmp_vat As Double
        Dim Item_Cost As Double, Free_qty As Double, Sub_Tot As Double
        Dim Sales_Value As Double, Disc_Value As Double, Dim_Value As Double, Item_Free As Double

        'Custom Printing
        Dim PrintFont As Font = Nothing
        Dim PrintString As String
        Dim MSf As New System.Drawing.StringFormat
        Dim MSf1 As New System.Drawing.StringFormat
        Dim MSf2 As New System.Drawing.StringFormat
        Dim MyRect As New Rectangle
        Dim PrintFontName As String = "Verdana"

        MSf.Alignment = StringAlignment.Near
        MSf.LineAlignment = StringAlignment.Center

        MSf1.Alignment = StringAlignment.Far
        MSf1.LineAlignment = StringAlignment.Center

        MSf2.Alignment = StringAlignment.Center
        MSf2.LineAlignment = StringAlignment.Center

        Dim MyPen As New Pen(Color.Gray, 1)

        Dim Item_Name_Rect As Drawing.Rectangle
        Dim Item_Code_Rect As Drawing.Rectangle
        Dim Item_Value_Rect As Drawing.Rectangle
        Dim Item_Cost_Rect As Drawing.Rectangle
        Dim Total_Value_Rect As Drawing.Rectangle

        ' The totals start from the Page_Tot_* fields rather than zero, so the totals printed on
        ' the last page include rows from earlier pages. For example, if page one adds quantities
        ' 10 and 5, Page_Tot_Qty is 15 and page two starts counting from 15.
        Dim Final_Total_Qty As Double = Page_Tot_Qty
        Dim Final_Total_Free_Qty As Double = Page_Tot_FreeQty
        Dim Final_Total_Dis_value As Double = Page_Tot_Dis_Amt
        Dim Final_Total_Vat_value As Double = Page_Tot_Vat_Amt
        Dim Final_Total_Net_value As Double = Page_Tot_Net_Amt
        Dim Final_Total_Sal_value As Double = Page_Tot_Sal_Amt
        Dim Final_Total_Taxable_Net_value As Double = Page_Tot_Taxable_Net_Amt
        Dim Final_Total_Taxable_Sal_value As Double = Page_Tot_Taxable_Sal_Amt

        Try

            '----Print Logo-----

            If DamageStock_Print_Ini.Image <> String.Empty Then
                ' An image width of 0 falls back to the width left after Image_Left, and a height
                ' of 0 falls back to 50. With RightMargin 700 and Image_Left 20, the logo is drawn
                ' 680 wide and 50 high.
                Dim PrintImage As Image = Image.FromFile(DamageStock_Print_Ini.Image)
                MyRect = New Rectangle(DamageStock_Print_Ini.Image_Left, DamageStock_Print_Ini.Image_Top, IIf(DamageStock_Print_Ini.Image_Width <> 0, DamageStock_Print_Ini.Image_Width, RightMargin - DamageStock_Print_Ini.Image_Left), IIf(DamageStock_Print_Ini.Image_Height <> 0, DamageStock_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(PrintImage, MyRect)
                ' Image.FromFile keeps the file open until the image is disposed, so the image is
                ' disposed right after drawing.
                PrintImage.Dispose()
            End If

            PrintString = ""
            PrintString = Prop_CompName

            ' A CompName_Top of -999 blanks the company name. The font and rectangle steps still
            ' run, so only the text is suppressed.
            If DamageStock_Print_Ini.CompName_Top = -999 Then
                PrintString = ""
            End If
            ''------------------------------ Print_CompName
            PrintFont = Replace_Print_Font(PrintFont, New Font(DamageStock_Print_Ini.CompName_Font_Name, DamageStock_Print_Ini.CompName_Font_Size, FontStyle.Bold))
            ' Each block first builds a bold font and swaps it for a regular one only when its
            ' bold flag is 0. Any other flag value keeps the text bold.
            If DamageStock_Print_Ini.CompName_Font_Bold = 0 Then
                PrintFont = Replace_Print_Font(PrintFont, New Font(DamageStock_Print_Ini.CompName_Font_Name, DamageStock_Print_Ini.CompName_Font_Size, FontStyle.Regular))
            End If
            If DamageStock_Print_Ini.CompName_Width = 0 Then
                ' A zero width is replaced with the space to the right edge and written back into
                ' DamageStock_Print_Ini. Later pages therefore reuse the computed width instead of
                ' recomputing it.
                DamageStock_Print_Ini.CompName_Width = RightMargin - DamageStock_Print_Ini.CompName_Left
            End If
            MyRect = New Rectangle(DamageStock_Print_Ini.CompName_Left, DamageStock_Print_Ini.CompName_Top, DamageStock_Print_Ini.CompName_Width, DamageStock_Print_Ini.CompName_Height)
            ' Alignment comes from the first letter of the align setting, compared
            ' case-insensitively. L draws left, R draws right, and anything else, including an
            ' empty setting, draws centred.
            If Mid(DamageStock_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(PrintString, PrintFont, System.Drawing.Brushes.Black, MyRect, MSf)
            ElseIf Mid(DamageStock_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(PrintString, PrintFont, System.Drawing.Brushes.Black, MyRect, MSf1)
            Else
                e.Graphics.DrawString(PrintString, PrintFont, System.Drawing.Brushes.Black, MyRect, MSf2)
            End If
            ''------------------------------ Print_CompName_End
            ''------------------------------ Print_Print_CompAddr1
            PrintFont = Replace_Print_Font(PrintFont, New Font(DamageStock_Print_Ini.CompAddr1_Font_Name, DamageStock_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold))
            If DamageStock_Print_Ini.CompAddr1_Font_Bold = 0 Then
                PrintFont = Replace_Print_Font(PrintFont, New Font(DamageStock_Print_Ini.CompAddr1_Font_Name, DamageStock_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular))
            End If
            ' The first address line prints Prop_CompAddr as one string. The rectangle height from
            ' the settings decides how much of a long address is visible.
            PrintString = Prop_CompAddr

            If DamageStock_Print_Ini.CompAddr1_Width = 0 Then
                DamageStock_Print_Ini.CompAddr1_Width = RightMargin - DamageStock_Print_Ini.CompAddr1_Left
            End If
            MyRect = New Rectangle(DamageStock_Print_Ini.CompAddr1_Left, DamageStock_Print_Ini.CompAddr1_Top, DamageStock_Print_Ini.CompAddr1_Width, DamageStock_Print_Ini.CompAddr1_Height)
            If Mid(DamageStock_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(PrintString, PrintFont, System.Drawing.Brushes.Black, MyRect, MSf)
            ElseIf Mid(DamageStock_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(PrintString, PrintFont, System.Drawing.Brushes.Black, MyRect, MSf1)
            Else
                e.Graphics.DrawString(PrintString, PrintFont, System.Drawing.Brushes.Black, MyRect, MSf2)
            End If
            ''------------------------------ Print_Print_CompAddr1_End
            ''------------------------------ Print_Print_CompAddr2 
            PrintFont = Replace_Print_Font(PrintFont, New Font(DamageStock_Print_Ini.CompAddr2_Font_Name, DamageStock_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold))
            If DamageStock_Print_Ini.CompAddr2_Font_Bold = 0 Then
                PrintFont = Replace_Print_Font(PrintFont, New Font(DamageStock_Print_Ini.CompAddr2_Font_Name, DamageStock_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular))
            End If
            ' The second address line joins place and city with one space, each trimmed first.
            PrintString = Prop_CompPlace.Trim + " " + Prop_CompCity.Trim

            If DamageStock_Print_Ini.CompAddr2_Width = 0 Then
                DamageStock_Print_Ini.CompAddr2_Width = RightMargin - DamageStock_Print_Ini.CompAddr2_Left
            End If
            MyRect = New Rectangle(DamageStock_Print_Ini.CompAddr2_Left, DamageStock_Print_Ini.CompAddr2_Top, DamageStock_Print_Ini.CompAddr2_Width, DamageStock_Print_Ini.CompAddr2_Height)
            If Mid(DamageStock_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(PrintString, PrintFont, System.Drawing.Brushes.Black, MyRect, MSf)
            ElseIf Mid(DamageStock_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(PrintString, PrintFont, System.Drawing.Brushes.Black, MyRect, MSf1)
            Else
                e.Graphics.DrawString(PrintString, PrintFont, System.Drawing.Brushes.Black, MyRect, MSf2)
            End If
            ''------------------------------ Print_Print_CompAddr2_End

            LeftMargin = 0


            ' The running vertical position starts 8 below the top of the second address
            ' rectangle, not its bottom. With CompAddr2_Top 80, TopMargin becomes 88, and the GST
            ' row then sits at 103.
            TopMargin = MyRect.Y + 8


            PrintFont = Replace_Print_Font(PrintFont, New System.Drawing.Font(PrintFontName, 8, FontStyle.Regular))

            PrintString = "GSTin : " + Prop_CompTin.Trim
            ' With no company GST number, an empty string is drawn, which keeps the row spacing
            ' unchanged.
            If Prop_CompTin.Trim = "" Then
                PrintString = ""
            End If
            ''------------------------------ Print_Print_GSTNo
            TopMargin = TopMargin + LineHt
            ' The company GST number and phone share this rectangle: the GST is drawn left-aligned
            ' and the phone right-aligned on the same row.
            MyRect = New Rectangle(LeftMargin, TopMargin, RightMargin, LineHt)
            e.Graphics.DrawString(PrintString, PrintFont, System.Drawing.Brushes.Black, MyRect, MSf)
            ''------------------------------ Print_Print_GSTNo_End


            PrintString = "Ph " + Prop_CompPhone.Trim
            ''------------------------------ Print_Phone
            e.Graphics.DrawString(PrintString, PrintFont, System.Drawing.Brushes.Black, MyRect, MSf1)
            ''------------------------------ Print_Phone_End

            TopMargin = TopMargin + LineHt * 1.5

            ' The slip title is looked up from tran_ref_master by the header's book type. Val
            ' turns a missing or non-numeric book type into 0. Dv_Head must hold at least one row,
            ' or the indexer throws into the Catch.
            PrintString = ModCommon_Variables.Con.GetValue("select Tran_Ref_Desc from tran_ref_master where tran_ref_screen_code = 131 and Tran_ref_Book_Type = " & Val(Dv_Head(0)("Dmgent_book_type").ToString))

            MyRect = New Rectangle(LeftMargin, TopMargin, RightMargin, LineHt)
            PrintFont = Replace_Print_Font(PrintFont, New Font(PrintFontName, 9, FontStyle.Bold Or FontStyle.Italic))
            e.Graphics.DrawString(PrintString, PrintFont, System.Drawing.Brushes.Black, MyRect, MSf2)

            ' The extra 5 units leave room for the bold italic title before the separator line.
            TopMargin = TopMargin + (LineHt + 5)

            e.Graphics.DrawLine(Pens.Gray, LeftMargin, TopMargin, RightMargin, TopMargin)

            TopMargin = TopMargin + 4

            ''-------Cust/Adrs---------
            Item_Name_Rect = New Drawing.Rectangle(LeftMargin, TopMargin, RightMargin, LineHt)

            Item_Code_Rect = New Drawing.Rectangle(Item_Name_Rect.Left, Item_Name_Rect.Top, Item_Name_Rect.Width, Item_Name_Rect.Height)


            ' The distributor name comes from the first Dv_Cust row and spans the full width in
            ' bold.
            PrintString = Dv_Cust(0)("Dist_Name").ToString

            PrintFont = Replace_Print_Font(PrintFont, New System.Drawing.Font(PrintFontName, 10, FontStyle.Bold))

            e.Graphics.DrawString(PrintString, PrintFont, System.Drawing.Brushes.Black, Item_Code_Rect, MSf)


            Item_Name_Rect = New Drawing.Rectangle(Item_Name_Rect.Left + Item_Name_Rect.Width, Item_Name_Rect.Top, RightMargin * 0.33, Item_Name_Rect.Height)

            PuqPurc = Dv_Cust(0)("Dist_Gst_Number").ToString
            PrintString = "GSTin : " & PuqPurc
            ' An empty distributor GST number blanks the whole label, so no bare "GSTin :" prefix
            ' is printed.
            If PuqPurc = "" Then
                PrintString = ""
            End If

            TopMargin = TopMargin + LineHt + 5
            MyRect = New Rectangle(LeftMargin, TopMargin, RightMargin, LineHt)
            PrintFont = Replace_Print_Font(PrintFont, New System.Drawing.Font(PrintFontName, 8, FontStyle.Regular))
            e.Graphics.DrawString(PrintString, PrintFont, System.Drawing.Brushes.Black, MyRect, MSf)


            ''========================


            TopMargin = TopMargin + LineHt + 5

            ' In the entry-detail block, labels take 40% and values 50% of a rectangle 90% as wide
            ' as the page. With RightMargin 700: the base is 630, labels are 252 wide, and values
            ' start at x 252 and are 315 wide.
            Item_Name_Rect = New Drawing.Rectangle(LeftMargin, TopMargin, RightMargin * 0.9, LineHt)

            Item_Code_Rect = New Drawing.Rectangle(Item_Name_Rect.Left, Item_Name_Rect.Top, Item_Name_Rect.Width * 0.4, Item_Name_Rect.Height)


            PrintString = "DmgEnt Date : "

            PrintFont = Replace_Print_Font(PrintFont, New System.Drawing.Font(PrintFontName, 8, FontStyle.Regular))

            e.Graphics.DrawString(PrintString, PrintFont, System.Drawing.Brushes.Black, Item_Code_Rect, MSf)

            Item_Value_Rect = New Drawing.Rectangle(Item_Code_Rect.Left + Item_Code_Rect.Width, Item_Code_Rect.Top, Item_Name_Rect.Width * 0.5, Item_Code_Rect.Height)

            PrintString = Format(Dv_Head(0)("DmgEnt_Date"), "dd/MM/yyyy")

            PrintFont = Replace_Print_Font(PrintFont, New Font(PrintFontName, 8, FontStyle.Bold))

            e.Graphics.DrawString(PrintString, PrintFont, System.Drawing.Brushes.Black, Item_Value_Rect, MSf)


            ' Each following label and value pair moves down by exactly one row height from the
            ' previous pair, with no gap between them.
            Item_Code_Rect = New Drawing.Rectangle(Item_Code_Rect.Left, Item_Code_Rect.Top + Item_Code_Rect.Height, Item_Code_Rect.Width, Item_Code_Rect.Height)

            PrintString = "DmgEnt Number : "

            PrintFont = Replace_Print_Font(PrintFont, New Font(PrintFontName, 8, FontStyle.Regular))

            e.Graphics.DrawString(PrintString, PrintFont, System.Drawing.Brushes.Black, Item_Code_Rect, MSf)


            Item_Value_Rect = New Drawing.Rectangle(Item_Value_Rect.Left, Item_Value_Rect.Top + Item_Value_Rect.Height, Item_Value_Rect.Width, Item_Value_Rect.Height)

            PrintString = Dv_Head(0)("DmgEnt_Ref_no").ToString

            PrintFont = Replace_Print_Font(PrintFont, New Font(PrintFontName, 8, FontStyle.Bold))

            e.Graphics.DrawString(PrintString, PrintFont, System.Drawing.Brushes.Black, Item_Value_Rect, MSf)


            Item_Code_Rect = New Drawing.Rectangle(Item_Code_Rect.Left, Item_Code_Rect.Top + Item_Code_Rect.Height, Item_Code_Rect.Width, Item_Code_Rect.Height)

            PrintString = "DmgEnt Amount : "

            PrintFont = Replace_Print_Font(PrintFont, New Font(PrintFontName, 8, FontStyle.Regular))

            e.Graphics.DrawString(PrintString, PrintFont, System.Drawing.Brushes.Black, Item_Code_Rect, MSf)


            Item_Value_Rect = New Drawing.Rectangle(Item_Value_Rect.Left, Item_Value_Rect.Top + Item_Value_Rect.Height, Item_Value_Rect.Width, Item_Value_Rect.Height)

            ' Val on the string turns a null or empty net amount into 0 before formatting.
            PrintString = Format(Val(Dv_Head(0)("DmgEnt_Net_Amt").ToString), Format_AmtWithPaise)

            PrintFont = Replace_Print_Font(PrintFont, New Font(PrintFontName, 8, FontStyle.Bold))

            e.Graphics.DrawString(PrintString, PrintFont, System.Drawing.Brushes.Black, Item_Value_Rect, MSf)

            ' The next section starts 4 below the last label rectangle, so it follows however many
            ' detail pairs were drawn.
            TopMargin = Item_Code_Rect.Top + Item_Code_Rect.Height + 4

            e.Graphics.DrawLine(Pens.Gray, LeftMargin, TopMargin, RightMargin, TopMargin)

            ' Column layout is description 55%, quantity 8%, net cost 17% and amount 18%, each
            ' starting where the previous one ends. With RightMargin 700 these are 385, 56, 119
            ' and 126 wide, starting at 0, 385, 441 and 560. Item rows repeat these fractions so
            ' the headings line up with the rows.
            Item_Code_Rect = New Drawing.Rectangle(LeftMargin, TopMargin + 2, RightMargin * 0.55, LineHt)

            Item_Value_Rect = New Drawing.Rectangle(Item_Code_Rect.Left + Item_Code_Rect.Width, Item_Code_Rect.Top, RightMargin * 0.08, LineHt)

            Item_Cost_Rect = New Drawing.Rectangle(Item_Value_Rect.Left + Item_Value_Rect.Width, Item_Value_Rect.Top, RightMargin * 0.17, LineHt)

            Total_Value_Rect = New Drawing.Rectangle(Item_Cost_Rect.Left + Item_Cost_Rect.Width, Item_Cost_Rect.Top, RightMargin * 0.18, LineHt)

            PrintFont = Replace_Print_Font(PrintFont, New Font(PrintFontName, 8, FontStyle.Bold))

            e.Graphics.DrawString("Description", PrintFont, System.Drawing.Brushes.Black, Item_Code_Rect, MSf)

            e.Graphics.DrawString("Qty", PrintFont, System.Drawing.Brushes.Black, Item_Value_Rect, MSf1)

            e.Graphics.DrawString("NetCost", PrintFont, System.Drawing.Brushes.Black, Item_Cost_Rect, MSf1)

            e.Graphics.DrawString("Amt", PrintFont, System.Drawing.Brushes.Black, Total_Value_Rect, MSf1)
            '----------lINE SEPBY -------

            TopMargin = TopMargin + (LineHt + 5)
            e.Graphics.DrawLine(Pens.Gray, LeftMargin, TopMargin, RightMargin, TopMargin)

            ''-------------------

            S1 = 0
            J = 0


            PrintFont = Replace_Print_Font(PrintFont, New Font(PrintFontName, 8, FontStyle.Regular))

            ' LineHt is set again before the rows because both the row rectangles and the page-fit
            ' test use it.
            LineHt = 15

            ' Rows are drawn from More_Page_CurRow on; a row that would leave no room for the
            ' totals and signature lines below it goes to the next page.
            For MyTbl_What = More_Page_CurRow To Dv_Dtl.Count - 1

                ' The batch code is looked up in Dv_Batch. DataView.Find searches the view's sort
                ' key and returns -1 when nothing matches.
                S1 = Val(Dv_Dtl(MyTbl_What)("DmgEnt_Batch_Code").ToString)


                MyBat_Idx = Dv_Batch.Find(S1)
                If MyBat_Idx >= 0 Then

                Else
                    MyBat_Idx = -1
                End If


                SQ1 = Val(Dv_Dtl(MyTbl_What)("DmgEnt_Item_Code").ToString)
                ' The item is found by code in Dv_Item, which must be sorted by item code for Find
                ' to work. If the code is missing, Find returns -1 and the indexer throws; the
                ' Catch then shows the error and the page ends.
                I = Dv_Item.Find(SQ1)
                S2 = Dv_Item(I)("Item_Name").ToString

                S3 = Dv_Item(I)("Item_Id").ToString



                ''To Get the Decimal Level of this particillar item in string.
                I = Dv_Item.Find(SQ1)
                ' item_decimal gives the number of decimal places used when formatting this item's
                ' quantity.
                K = Val(Dv_Item(I)("item_decimal").ToString)

                ' Despite its name, Item_Cost holds the damaged quantity (DmgEnt_Qty) and is what
                ' the Qty column and quantity total use.
                Item_Cost = Val(Dv_Dtl(MyTbl_What)("DmgEnt_Qty").ToString)
                Free_qty = 0

                Item_PTR = Val(Dv_Dtl(MyTbl_What)("DmgEnt_Cost").ToString)

                Item_Qty = 0.00

                Net_Cost = 0.0

                ' Net cost per unit is the line net amount divided by the quantity. A zero or
                ' negative quantity leaves it at 0 and skips the division. For example, a net
                ' amount of 250 with quantity 4 prints 62.50.
                If Item_Cost > 0 Then
                    Net_Cost = Val(Dv_Dtl(MyTbl_What)("DmgEnt_Net_Amt").ToString) / Val(Item_Cost)
                End If

                ' Sub_Tot is the line's net amount as stored. It feeds the Amt column and the net
                ' total.
                Sub_Tot = Val(Dv_Dtl(MyTbl_What)("DmgEnt_Net_Amt").ToString)

                Sales_Value = Val(Item_Rate) * Val(Item_Cost + Free_qty)
                Disc_Value = Val(Item_Net_Amt) * Val(Item_Cost + Free_qty)
                Dim_Value = Val(tmp_vat) * Val(Item_Cost + Free_qty)

                ''To Get the Decimal Level of this particillar item in string.
                I = Dv_Item.Find(SQ1)
                K = Val(Dv_Item(I)("item_decimal").ToString)

                ' The quantity pattern has K decimal places. With K = 2, "#0.00" prints 4 as 4.00;
                ' with K = 0, "#0" prints 4.
                Item_qty_Str = Format(Item_Cost, IIf(K = 0, "#0", "#0." & New String("0"c, K)))
                Item_Free_Str = Format(Item_Free, IIf(K = 0, "#0", "#0." & New String("0"c, K)))

                ' Each row is placed 4 below the previous row's rectangle. On the first row of a
                ' page, that previous rectangle is the column heading.
                TopMargin = Item_Code_Rect.Top + Item_Code_Rect.Height + 4
                ' The row, then the totals row, the gap and the signature line end 108 below
                ' TopMargin at LineHt 15; (LineHt + 4) * 6 = 114 keeps them inside the margins.
                If TopMargin + (LineHt + 4) * 6 > e.MarginBounds.Height Then
                    e.HasMorePages = True
                    ' Row MyTbl_What was not drawn, so the next page starts with it.
                    More_Page_CurRow = MyTbl_What
                    Exit Sub
                End If
                ' The row rectangles use the same fractions as the headings so that values sit
                ' under their titles.
                Item_Code_Rect = New Drawing.Rectangle(LeftMargin, TopMargin + 2, RightMargin * 0.55, LineHt)

                Item_Value_Rect = New Drawing.Rectangle(Item_Code_Rect.Left + Item_Code_Rect.Width, Item_Code_Rect.Top, RightMargin * 0.08, LineHt)

                Item_Cost_Rect = New Drawing.Rectangle(Item_Value_Rect.Left + Item_Value_Rect.Width, Item_Value_Rect.Top, RightMargin * 0.17, LineHt)

                Total_Value_Rect = New Drawing.Rectangle(Item_Cost_Rect.Left + Item_Cost_Rect.Width, Item_Cost_Rect.Top, RightMargin * 0.18, LineHt)

                e.Graphics.DrawString(S2, PrintFont, System.Drawing.Brushes.Black, Item_Code_Rect, MSf)

                e.Graphics.DrawString(Item_qty_Str, PrintFont, System.Drawing.Brushes.Black, Item_Value_Rect, MSf1)
                e.Graphics.DrawString(Format(Val(Net_Cost), Format_AmtWithPaise), PrintFont, System.Drawing.Brushes.Black, Item_Cost_Rect, MSf1)

                e.Graphics.DrawString(Format(Val(Sub_Tot), Format_AmtWithPaise), PrintFont, System.Drawing.Brushes.Black, Total_Value_Rect, MSf1)


                ' Row values are added to the running totals, and the totals are copied into
                ' Page_Tot_* after every drawn row. If the next row triggers a page break, the
                ' next PrintPage call restarts its locals from exactly the rows already printed.
                Final_Total_Qty = Val(Final_Total_Qty) + Item_Cost
                Final_Total_Net_value = Val(Final_Total_Net_value) + Sub_Tot
                Final_Total_Sal_value = Val(Final_Total_Sal_value) + Sales_Value

                Final_Total_Taxable_Net_value = Val(Final_Total_Taxable_Net_value) + Disc_Value
                Final_Total_Taxable_Sal_value = Val(Final_Total_Taxable_Sal_value) + Dim_Value

                ''---------------------
                Page_Tot_Qty = Final_Total_Qty

                Page_Tot_FreeQty = Final_Total_Free_Qty

                Page_Tot_Dis_Amt = Final_Total_Dis_value

                Page_Tot_Vat_Amt = Final_Total_Vat_value

                Page_Tot_Net_Amt = Final_Total_Net_value
                Page_Tot_Sal_Amt = Final_Total_Sal_value

                Page_Tot_Taxable_Net_Amt = Final_Total_Taxable_Net_value
                Page_Tot_Taxable_Sal_Amt = Final_Total_Taxable_Sal_value

                ''---------------------


            Next
            ' All rows are drawn, so the next document starts at the first row.
            More_Page_CurRow = 0

            ' The totals line goes under the last drawn row. If Dv_Dtl has no rows, Item_Code_Rect
            ' is still the heading rectangle, so the totals follow the heading directly.
            TopMargin = Item_Code_Rect.Top + Item_Code_Rect.Height

            e.Graphics.DrawLine(Pens.Gray, LeftMargin, TopMargin, RightMargin, TopMargin)


            PrintFont = Replace_Print_Font(PrintFont, New Font(PrintFontName, 8, FontStyle.Bold))

            ' The totals row uses the same rectangle scheme as the item rows, in bold.
            Item_Code_Rect = New Drawing.Rectangle(LeftMargin, TopMargin + 2, RightMargin * 0.55, LineHt)

            Item_Value_Rect = New Drawing.Rectangle(Item_Code_Rect.Left + Item_Code_Rect.Width, Item_Code_Rect.Top, RightMargin * 0.08, LineHt)

            Item_Cost_Rect = New Drawing.Rectangle(Item_Value_Rect.Left + Item_Value_Rect.Width, Item_Value_Rect.Top, RightMargin * 0.16, LineHt)

            Total_Value_Rect = New Drawing.Rectangle(Item_Cost_Rect.Left + Item_Cost_Rect.Width, Item_Cost_Rect.Top, RightMargin * 0.18, LineHt)

            ' The total quantity is drawn by the default Double-to-string conversion, not the
            ' per-item decimal pattern used on the rows.
            e.Graphics.DrawString(Final_Total_Qty, PrintFont, System.Drawing.Brushes.Black, Item_Value_Rect, MSf1)

            e.Graphics.DrawString(Format(Val(Final_Total_Net_value), Format_AmtWithPaise), PrintFont, System.Drawing.Brushes.Black, Total_Value_Rect, MSf1)


            TopMargin = TopMargin + (LineHt + 4)
            e.Graphics.DrawLine(Pens.Gray, LeftMargin, TopMargin, RightMargin, TopMargin)


            ' Three blank row heights separate the totals from the signature row.
            TopMargin = TopMargin + (LineHt + 4) * 3

            MyRect = New Rectangle(LeftMargin, TopMargin, RightMargin, LineHt)
            PrintString = "Receiver Signatory"
            ' Both signatures share one rectangle: the receiver is left-aligned and the authorised
            ' signatory right-aligned.
            e.Graphics.DrawString(PrintString, PrintFont, System.Drawing.Brushes.Black, MyRect, MSf)

            PrintString = "Authorised Signatory"
            e.Graphics.DrawString(PrintString, PrintFont, System.Drawing.Brushes.Black, MyRect, MSf1)


            ' PC_Height records the bottom of the signature row, that is, how far down the last
            ' page the slip reaches.
            PC_Height = TopMargin + LineHt

        Catch ex As Exception
            ' Any exception shows an error and ends this page. HasMorePages stays false, so
            ' printing stops there.
            Mod_Message.ShowErrorMsg("Printing", "Print_PrintPage_Damage_Stock_WinPrint_Job_02", ex, "", MsgBoxStyle.Critical)
        Finally
            ' The last font built is disposed whether the page finished or failed.
            If PrintFont IsNot Nothing Then PrintFont.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' The header must load first, because the distributor view is filled with the distributor code
    ''' from the first header row. CLng throws if that code is empty or there is no header row.
    ''' After printing, the cached tables are removed and all four views are disposed.
    ''' </summary>
    Public Sub Print_Repack_Scheduler()
        Dv_Head = Get_Repack_Scheduler_Print_Head_Dv()
        Dv_Dtl = Get_Repack_Scheduler_Print_Dtl_Dv()
        Dv_Item = Get_Item_Master_Print_Dv()
        Dv_Cust = Get_Dist_Master_Print_Dv(CLng(Dv_Head(0)("RpkSch_Dist_Code").ToString))

        ' In DOS mode, both branches call Repack_Scheduler_DosPrint_Job_01, so the job id does not
        ' change the output there.
        If Prop_DosMode_Print = True Then
            If Prop_Print_Job_Id = 1 Then
                Repack_Scheduler_DosPrint_Job_01()
            Else
                Repack_Scheduler_DosPrint_Job_01()
            End If
        Else
            ' Job ids 1, 2 and 3 select the matching Windows print job, and any other id falls
            ' back to job 1.
            If Prop_Print_Job_Id = 1 Then
                Dim pd As System.Drawing.Printing.PrintDocument = Repack_Scheduler_WinPrint_Job_01()

                ' Without preview the document prints directly. With preview, the dialog is given
                ' a freshly built document, and both documents and the dialog are disposed once
                ' the dialog closes.
                If Prop_Preview = False Then
                    pd.Print()
                Else
                    Dim BjPV As New PrintPreviewDialog()
                    BjPV.Document = Repack_Scheduler_WinPrint_Job_01()
                    BjPV.WindowState = FormWindowState.Maximized
                    BjPV.ShowDialog()
                    BjPV.Document.Dispose()
                    pd.Dispose()
                    BjPV.Dispose()
                End If

            ElseIf Prop_Print_Job_Id = 2 Then
                Dim pd As System.Drawing.Printing.PrintDocument = Repack_Scheduler_WinPrint_Job_02()
                If Prop_Preview = False Then
                    pd.Print()
                Else
                    Dim BjPV As New PrintPreviewDialog()
                    BjPV.Document = Repack_Scheduler_WinPrint_Job_02()
                    BjPV.WindowState = FormWindowState.Maximized
                    BjPV.ShowDialog()
                    BjPV.Document.Dispose()
                    pd.Dispose()
                    BjPV.Dispose()
                End If
            ElseIf Prop_Print_Job_Id = 3 Then

                Dim pd As System.Drawing.Printing.PrintDocument = Repack_Scheduler_WinPrint_Job_03()
                If Prop_Preview = False Then
                    pd.Print()
                Else
                    Dim BjPV As New PrintPreviewDialog()
                    BjPV.Document = Repack_Scheduler_WinPrint_Job_03()
                    BjPV.WindowState = FormWindowState.Maximized
                    BjPV.ShowDialog()
                    BjPV.Document.Dispose()
                    pd.Dispose()
                    BjPV.Dispose()
                End If

            Else
                Dim pd As System.Drawing.Printing.PrintDocument = Repack_Scheduler_WinPrint_Job_01()
                If Prop_Preview = False Then
                    pd.Print()
                Else
                    Dim BjPV As New PrintPreviewDialog()
                    BjPV.Document = Repack_Scheduler_WinPrint_Job_01()
                    BjPV.WindowState = FormWindowState.Maximized
                    BjPV.ShowDialog()
                    BjPV.Document.Dispose()
                    pd.Dispose()
                    BjPV.Dispose()
                End If

            End If
        End If
        ' The table names removed here must match those used when the views were filled, such as
        ' "Repack_Scheduler_Print_Head", so the next print starts with no cached rows.
        Con.Remove_DataTable("Repack_Scheduler_Print_Head", False)
        Con.Remove_DataTable("Repack_Scheduler_Print_Dtl", False)
        Con.Remove_DataTable("MastItem_Print", False)
        Con.Remove_DataTable("MastDist_Print", False)
        Dv_Head.Dispose()
        Dv_Dtl.Dispose()
        Dv_Item.Dispose()
        Dv_Cust.Dispose()
    End Sub
    ''' <summary>
    ''' Builds the header query from Val(Prop_Print_RefNo), so a non-numeric reference becomes 0. It
    ''' reads with nolock and first removes any table of that name left from an earlier print. The
    ''' view uses an empty filter and sort over current rows, so it shows every loaded row in table
    ''' order.
    ''' </summary>
    Private Function Get_Repack_Scheduler_Print_Head_Dv() As DataView
        SqlQuery = "Select * from tran_RepackSch_head with (nolock) "
        SqlQuery = SqlQuery & " where RpkSch_No = " & Val(Prop_Print_RefNo)

        Con.Remove_DataTable("Repack_Scheduler_Print_Head", False)
        Con.Fill_DataSet(SqlQuery, "Repack_Scheduler_Print_Head", False)
        Dim Dv_SELE As New DataView(Con_DataSet.Tables("Repack_Scheduler_Print_Head"), "", "", DataViewRowState.CurrentRows)
        Return Dv_SELE
    End Function
End Class
