' Draws one page of a purchase receipt report from a PrintPage handler. The page has an optional
' logo and company name placed from Purchase_Print_Ini settings, a caption looked up from
' tran_ref_master, and three columns of invoice and receipt header fields. Below these come a grid
' of item rows that compares current and previous batch costs, prices and ROI or profit figures,
' and a totals footer. The data comes from Dv_Head, Dv_Cust, Dv_Sales and Dv_Dtl, joined through
' the lookup views Dv_Batch_Dtl, Dv_Batch, Dv_Item and Dv_PrvDtl. Paging rests on state shared
' across calls: More_Page_CurRow holds the first detail row for the next page, and the Page_Tot_
' fields carry the running totals. When a page fills, the handler sets HasMorePages and returns,
' and the next call resumes at the saved row; only the call that reaches the last row draws the
' footer and resets More_Page_CurRow to zero.
Option Strict Off
Option Explicit On

Partial Public Class Cls_Print

    ''' <summary>
    ''' Runs once per page. Each call redraws the full header and column headings, then continues
    ''' the detail rows from More_Page_CurRow. PC_Height is set only after the final footer is
    ''' drawn.
    ''' </summary>
    Private Sub Print_PrintPage_Purchase_WinPrint_Job_01(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim Pk_Key As String
        Dim I As Integer
        Dim Item_Idx As Integer
        Dim Batch_Idx As Integer
        Dim Batch_Dtl_Idx As Integer
        Dim Str As String
        Dim Height As Integer
        Dim S1 As String
        Dim S2 As String
        Dim Item_Code As Long
        Dim Vat_Perc As Double
        Dim Cost As Double
        Dim Selling As Double
        Dim Mrp As Double
        Dim Recd_Qty As Double
        Dim Free_Qty As Double
        Dim Item_Desc As String
        Dim Item_Dec As Integer
        Dim Disc_Amt As Double
        Dim Freight_Amt As Double
        Dim Net_Amt As Double
        Dim Prev_Recd_Qty As Double
        Dim Prev_Free_Qty As Double
        Dim Taxable_Net_Amt As Double
        Dim Prev_Taxable_Net_Amt As Double
        Dim Prev_Taxable_Sal_Amt As Double
        Dim Sal_Amt As Double
        Dim Prev_Pur_Amt As Double
        Dim Prev_Sal_Amt As Double
        Dim Prev_NetCost As Double
        Dim Prev_Selling As Double
        Dim Prev_Mrp As Double
        Dim ROI As Double
        Dim Prev_ROI As Double
        Dim Tot_Qty As Double
        Dim Tot_FreeQty As Double
        Dim Tot_Dis_Amt As Double
        Dim Tot_Vat_Amt As Double
        Dim Tot_Net_Amt As Double
        Dim Tot_Sal_Amt As Double
        Dim Tot_Taxable_Net_Amt As Double
        Dim Tot_Taxable_Sal_Amt As Double
        Dim Roi_Perc As Double
        Dim Code As String
        Dim Item_Id As String
        Dim Total_Page_Count As Integer
        Dim PW As Integer
        Dim PH As Integer
        Dim Col_Start As Integer
        Dim Row_Start As Integer
        Dim sf As New System.Drawing.StringFormat
        Dim sf_Rgt As New System.Drawing.StringFormat
        Dim sf_Cen As New System.Drawing.StringFormat
        Dim R1 As New Rectangle
        Dim F2 As Font
        ' This pen's colour and brush are reused below to shade alternate detail rows.
        Dim lp As New Pen(Drawing.Color.Gray, 1)
        Dim R2 As New Rectangle
        Dim R3 As New Rectangle
        Dim R4 As New Rectangle
        Dim R5 As New Rectangle
        Dim R6 As New Rectangle
        Dim R7 As New Rectangle
        Dim R8 As New Rectangle
        Dim R9 As New Rectangle
        Dim R10 As New Rectangle
        Dim R11 As New Rectangle
        Dim R12 As New Rectangle
        Dim R13 As New Rectangle
        Dim R14 As New Rectangle
        Dim R17 As New Rectangle
        Dim R19 As New Rectangle
        Dim R20 As New Rectangle
        Dim R21 As New Rectangle
        Dim Font_Name As String = "Verdana"

        ' PH, the width inside the margins, sets every horizontal extent. PW is the paper size
        ' width, in hundredths of an inch, and it serves below as the bottom limit for the
        ' page-break test and the footer position.
        PW = CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Width
        PH = e.MarginBounds.Width
        Col_Start = 0
        Row_Start = 0
        ' Height is the row height in page units. Every row step and the page-break margin are
        ' multiples of it.
        Height = 15

        ' sf_Rgt gets Near alignment, so text drawn with it sits at the left of its rectangle. sf
        ' gets Far alignment and right-aligns. All three formats centre text vertically.
        sf_Rgt.Alignment = StringAlignment.Near
        sf_Rgt.LineAlignment = StringAlignment.Center

        sf.Alignment = StringAlignment.Far
        sf.LineAlignment = StringAlignment.Center

        sf_Cen.Alignment = StringAlignment.Center
        sf_Cen.LineAlignment = StringAlignment.Center

        '// Clearing Next Page Variables ...
        If More_Page_CurRow = 0 Then
            ' A zero row index marks the first page of a job, or a job whose last page already
            ' reset it, so the running totals start from nothing. On later pages they keep what
            ' earlier pages added.
            Page_Tot_Qty = 0
            Page_Tot_FreeQty = 0
            Page_Tot_Dis_Amt = 0
            Page_Tot_Vat_Amt = 0
            Page_Tot_Net_Amt = 0
            Page_Tot_Sal_Amt = 0
            Page_Tot_Taxable_Net_Amt = 0
            Page_Tot_Taxable_Sal_Amt = 0
        End If
        ' The local totals are seeded from the shared ones so that each row adds onto the sums of
        ' earlier pages. They are copied back after every row.
        Tot_Qty = Page_Tot_Qty
        Tot_FreeQty = Page_Tot_FreeQty
        Tot_Dis_Amt = Page_Tot_Dis_Amt
        Tot_Vat_Amt = Page_Tot_Vat_Amt
        Tot_Net_Amt = Page_Tot_Net_Amt
        Tot_Sal_Amt = Page_Tot_Sal_Amt
        Tot_Taxable_Net_Amt = Page_Tot_Taxable_Net_Amt
        Tot_Taxable_Sal_Amt = Page_Tot_Taxable_Sal_Amt

        Try
            ' An empty Image path skips the logo. A zero Image_Width stretches the picture from
            ' Image_Left to the margin width, and a zero Image_Height uses 50. The image is
            ' disposed as soon as it is drawn.
            If Purchase_Print_Ini.Image <> String.Empty Then
                Dim IMG As Image = Image.FromFile(Purchase_Print_Ini.Image)
                R1 = New Rectangle(Purchase_Print_Ini.Image_Left, Purchase_Print_Ini.Image_Top, IIf(Purchase_Print_Ini.Image_Width <> 0, Purchase_Print_Ini.Image_Width, PH - Purchase_Print_Ini.Image_Left), IIf(Purchase_Print_Ini.Image_Height <> 0, Purchase_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(IMG, R1)
                IMG.Dispose()
            End If

            Str = ""
            '// Print CompName ...
            Str = Prop_CompName
            ' A CompName_Top of -999 blanks the text. The empty string is still drawn at that
            ' position.
            If Purchase_Print_Ini.CompName_Top = -999 Then Str = ""
            ' Bold is the default; only a CompName_Font_Bold of exactly zero switches to the
            ' regular style.
            F2 = New Font(Purchase_Print_Ini.CompName_Font_Name, Purchase_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Purchase_Print_Ini.CompName_Font_Bold = 0 Then F2 = New Font(Purchase_Print_Ini.CompName_Font_Name, Purchase_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' A zero width is written back into the shared Purchase_Print_Ini, so later pages and
            ' later jobs see the filled-in width instead of zero.
            If Purchase_Print_Ini.CompName_Width = 0 Then Purchase_Print_Ini.CompName_Width = PH - Purchase_Print_Ini.CompName_Left
            R1 = New Rectangle(Purchase_Print_Ini.CompName_Left, Purchase_Print_Ini.CompName_Top, Purchase_Print_Ini.CompName_Width, Purchase_Print_Ini.CompName_Height)
            ' Only the first character of CompName_Align counts, in any case. L gives left
            ' alignment, R gives right alignment, and anything else, including an empty string,
            ' centres the text.
            If Mid(Purchase_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str, F2, System.Drawing.Brushes.Black, R1, sf_Rgt)
            ElseIf Mid(Purchase_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str, F2, System.Drawing.Brushes.Black, R1, sf)
            Else
                e.Graphics.DrawString(Str, F2, System.Drawing.Brushes.Black, R1, sf_Cen)
            End If
            ' The caption row starts two rows below the company name's top (the page's top when
            ' -999 hides the name), whatever height the name rectangle has.
            If Purchase_Print_Ini.CompName_Top = -999 Then Row_Start = 0 Else Row_Start = R1.Y
            Row_Start = Row_Start + Height * 2

            '// Print Bill Caption ...
            Str = ModCommon_Variables.Con.GetValue("select Tran_Ref_Desc from tran_ref_master where tran_ref_screen_code = 16 and Tran_ref_Book_Type = " & Val(Dv_Head(0)("purc_book_type").ToString & ""))

            ' The caption is the query result just above, filtered by screen code 16 and the book
            ' type of the first Dv_Head row; Val turns a missing or non-numeric book type into 0.
            ' The caption is centred across the full width and followed by a rule and a 4-unit
            ' gap.
            R1 = New Rectangle(Col_Start, Row_Start, PH, Height)
            F2 = New Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Str, F2, System.Drawing.Brushes.Black, R1, sf_Cen)
            Row_Start = Row_Start + Height
            e.Graphics.DrawLine(Pens.Gray, Col_Start, Row_Start, PH, Row_Start)
            Row_Start = Row_Start + 4

            ' The block under the caption is split into three columns of 34%, 33% and 33% of PH.
            ' With PH of 800 they start at 0, 272 and 536, since Rectangle sizes are whole units.
            ' This first row shows the Dist_Name of the first Dv_Cust row in a larger font.
            R1 = New Rectangle(Col_Start, Row_Start, PH * 0.34, Height)
            R2 = New Rectangle(R1.Left, R1.Top, R1.Width, R1.Height)
            Str = Dv_Cust(0)("Dist_Name").ToString
            F2 = New Font(Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawString(Str, F2, System.Drawing.Brushes.Black, R2, sf_Rgt)

            ' In the middle column the label takes 40% and the value 60%. A Print_Profit of 1
            ' changes the wording to profit, but the value is Profit_Amt from Dv_Sales either way.
            R1 = New Rectangle(R1.Left + R1.Width, R1.Top, PH * 0.33, R1.Height)
            R2 = New Rectangle(R1.Left, R1.Top, R1.Width * 0.4, R1.Height)
            Str = "R.O.I Amount"
            If Val(Purchase_Print_Ini.Print_Profit) = 1 Then Str = "Profit Amount"
            F2 = New Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, F2, System.Drawing.Brushes.Black, R2, sf_Rgt)
            R3 = New Rectangle(R2.Left + R2.Width, R2.Top, R1.Width * 0.6, R2.Height)
            Str = Format(Val(Dv_Sales(0)("Profit_Amt").ToString), "#0.00")
            F2 = New Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Str, F2, System.Drawing.Brushes.Black, R3, sf_Rgt)

            ' The right column splits 60% label and 40% value, both right-aligned. A Print_Profit
            ' of 1 switches the value from ROI_Perc to Profit_Perc.
            R1 = New Rectangle(R1.Left + R1.Width, R1.Top, PH * 0.33, R1.Height)
            R2 = New Rectangle(R1.Left, R1.Top, R1.Width * 0.6, R1.Height)
            Str = "R.O.I %"
            If Val(Purchase_Print_Ini.Print_Profit) = 1 Then Str = "Profit %"
            F2 = New Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, F2, System.Drawing.Brushes.Black, R2, sf)
            R3 = New Rectangle(R2.Left + R2.Width, R2.Top, R1.Width * 0.4, R2.Height)
            Str = Format(Val(Dv_Sales(0)("ROI_Perc").ToString), "#0.00")
            If Val(Purchase_Print_Ini.Print_Profit) = 1 Then Str = Format(Val(Dv_Sales(0)("Profit_Perc").ToString), "#0.00")
            F2 = New Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Str, F2, System.Drawing.Brushes.Black, R3, sf)

            ' In the next block, each pair is placed by moving R2 and R3 down one Height, so each
            ' column stacks three label and value pairs.
            Row_Start = Row_Start + Height + 5

            R1 = New Rectangle(Col_Start, Row_Start, PH * 0.34, Height)
            R2 = New Rectangle(R1.Left, R1.Top, R1.Width * 0.4, R1.Height)
            Str = "Invoice Date"
            F2 = New Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, F2, System.Drawing.Brushes.Black, R2, sf_Rgt)
            R3 = New Rectangle(R2.Left + R2.Width, R2.Top, R1.Width * 0.6, R2.Height)
            Str = Format(Dv_Head(0)("Purc_Inv_Dt"), "dd/MM/yyyy")
            F2 = New Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Str, F2, System.Drawing.Brushes.Black, R3, sf_Rgt)

            R2 = New Rectangle(R2.Left, R2.Top + R2.Height, R2.Width, R2.Height)
            Str = "Invoice Number"
            F2 = New Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, F2, System.Drawing.Brushes.Black, R2, sf_Rgt)
            R3 = New Rectangle(R3.Left, R3.Top + R3.Height, R3.Width, R3.Height)
            Str = Dv_Head(0)("Purc_Inv_no").ToString
            F2 = New Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Str, F2, System.Drawing.Brushes.Black, R3, sf_Rgt)

            R2 = New Rectangle(R2.Left, R2.Top + R2.Height, R2.Width, R2.Height)
            Str = "Invoice Amount"
            F2 = New Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, F2, System.Drawing.Brushes.Black, R2, sf_Rgt)
            R3 = New Rectangle(R3.Left, R3.Top + R3.Height, R3.Width, R3.Height)
            ' Amounts use the shared Format_AmtWithPaise pattern, while percentages in this block
            ' use a fixed two decimals.
            Str = Format(Val(Dv_Head(0)("Purc_Inv_Amt").ToString), Format_AmtWithPaise)
            F2 = New Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Str, F2, System.Drawing.Brushes.Black, R3, sf_Rgt)

            R1 = New Rectangle(R1.Left + R1.Width, R1.Top, PH * 0.33, R1.Height)
            R2 = New Rectangle(R1.Left, R1.Top, R1.Width * 0.4, R1.Height)
            Str = "Cash Discount"
            F2 = New Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, F2, System.Drawing.Brushes.Black, R2, sf_Rgt)
            R3 = New Rectangle(R2.Left + R2.Width, R2.Top, R1.Width * 0.6, R2.Height)
            ' The percentage and the amount share one cell. For example, a 2% discount shows as
            ' 2.00%, followed by the amount in Format_AmtWithPaise.
            Str = Format(Val(Dv_Head(0)("Purc_Cash_Disc1_Perc").ToString), "#0.00") & "%, " & Format(Val(Dv_Head(0)("Purc_Cash_Disc1_Amt").ToString), Format_AmtWithPaise)
            F2 = New Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Str, F2, System.Drawing.Brushes.Black, R3, sf_Rgt)

            R2 = New Rectangle(R2.Left, R2.Top + R2.Height, R2.Width, R2.Height)
            Str = "Gst"
            F2 = New Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, F2, System.Drawing.Brushes.Black, R2, sf_Rgt)
            R3 = New Rectangle(R3.Left, R3.Top + R3.Height, R3.Width, R3.Height)
            Str = Format(Val(Dv_Head(0)("Purc_Vat_Amt").ToString), Format_AmtWithPaise)
            F2 = New Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Str, F2, System.Drawing.Brushes.Black, R3, sf_Rgt)

            R2 = New Rectangle(R2.Left, R2.Top + R2.Height, R2.Width, R2.Height)
            Str = "User"
            F2 = New Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, F2, System.Drawing.Brushes.Black, R2, sf_Rgt)
            R3 = New Rectangle(R3.Left, R3.Top + R3.Height, R3.Width, R3.Height)
            Str = Dv_Head(0)("User_Id").ToString
            F2 = New Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Str, F2, System.Drawing.Brushes.Black, R3, sf_Rgt)

            ' The heading rule goes 3 units below the middle column's third row. The right
            ' column's three rows sit at the same heights, so the rule clears all three columns.
            Row_Start = R2.Top + R2.Height + 3

            R1 = New Rectangle(R1.Left + R1.Width, R1.Top, PH * 0.33, R1.Height)
            ' Here the labels as well as the values use sf, so this column's text lines up against
            ' the right edge.
            R2 = New Rectangle(R1.Left, R1.Top, R1.Width * 0.6, R1.Height)
            Str = "G.R.N Date"
            F2 = New Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, F2, System.Drawing.Brushes.Black, R2, sf)
            R3 = New Rectangle(R2.Left + R2.Width, R2.Top, R1.Width * 0.4, R2.Height)
            Str = Format(Dv_Head(0)("Purc_Date"), "dd/MM/yyyy")
            F2 = New Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Str, F2, System.Drawing.Brushes.Black, R3, sf)

            R2 = New Rectangle(R2.Left, R2.Top + R2.Height, R2.Width, R2.Height)
            Str = "G.R.N Number"
            F2 = New Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, F2, System.Drawing.Brushes.Black, R2, sf)
            R3 = New Rectangle(R3.Left, R3.Top + R3.Height, R3.Width, R3.Height)
            Str = Dv_Head(0)("Purc_Ref_no").ToString
            F2 = New Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Str, F2, System.Drawing.Brushes.Black, R3, sf)

            R2 = New Rectangle(R2.Left, R2.Top + R2.Height, R2.Width, R2.Height)
            Str = "G.R.N Amount"
            F2 = New Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, F2, System.Drawing.Brushes.Black, R2, sf)
            R3 = New Rectangle(R3.Left, R3.Top + R3.Height, R3.Width, R3.Height)
            Str = Format(Val(Dv_Head(0)("Purc_Net_Amt").ToString), Format_AmtWithPaise)
            F2 = New Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Str, F2, System.Drawing.Brushes.Black, R3, sf)

            '//************* Printing Headings *************
            e.Graphics.DrawLine(Pens.Gray, Col_Start, Row_Start, PH, Row_Start)
            ' The column widths, as fractions of PH, add up to exactly 1: Sno 3%, Code 5%,
            ' Description 20%, eleven 5% columns, Amount 7% and two 5% ratio columns. With PH of
            ' 800 that gives 24, 40, 160, eleven times 40, then 56, 40 and 40, ending at 800. The
            ' rectangles are chained left to right in the order shown, not by number.
            R1 = New Rectangle(Col_Start, Row_Start + 2, PH * 0.03, Height)
            R2 = New Rectangle(R1.Left + R1.Width, R1.Top, PH * 0.05, Height)
            R3 = New Rectangle(R2.Left + R2.Width, R2.Top, PH * 0.2, Height)
            R4 = New Rectangle(R3.Left + R3.Width, R3.Top, PH * 0.05, Height)
            R5 = New Rectangle(R4.Left + R4.Width, R4.Top, PH * 0.05, Height)
            R6 = New Rectangle(R5.Left + R5.Width, R5.Top, PH * 0.05, Height)
            R7 = New Rectangle(R6.Left + R6.Width, R6.Top, PH * 0.05, Height)
            R8 = New Rectangle(R7.Left + R7.Width, R7.Top, PH * 0.05, Height)
            R13 = New Rectangle(R8.Left + R8.Width, R8.Top, PH * 0.05, Height)
            R14 = New Rectangle(R13.Left + R13.Width, R13.Top, PH * 0.05, Height)
            R12 = New Rectangle(R14.Left + R14.Width, R14.Top, PH * 0.05, Height)
            R11 = New Rectangle(R12.Left + R12.Width, R12.Top, PH * 0.05, Height)
            R10 = New Rectangle(R11.Left + R11.Width, R11.Top, PH * 0.05, Height)
            R9 = New Rectangle(R10.Left + R10.Width, R10.Top, PH * 0.05, Height)
            R17 = New Rectangle(R9.Left + R9.Width, R9.Top, PH * 0.07, Height)
            R20 = New Rectangle(R17.Left + R17.Width, R17.Top, PH * 0.05, Height)
            R19 = New Rectangle(R20.Left + R20.Width, R20.Top, PH * 0.05, Height)
            F2 = New Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString("Sno", F2, System.Drawing.Brushes.Black, R1, sf_Rgt)
            e.Graphics.DrawString("Code", F2, System.Drawing.Brushes.Black, R2, sf_Rgt)
            e.Graphics.DrawString("Description", F2, System.Drawing.Brushes.Black, R3, sf_Rgt)
            ' Each previous-value column sits immediately left of its current one: R4 before R5,
            ' R13 before R14, R12 before R11, R10 before R9, and R20 before R19. The labels are
            ' matched by rectangle, not by the order of these lines.
            e.Graphics.DrawString("Qty", F2, System.Drawing.Brushes.Black, R5, sf)
            e.Graphics.DrawString("P.Qty", F2, System.Drawing.Brushes.Black, R4, sf)
            e.Graphics.DrawString("F_Qty", F2, System.Drawing.Brushes.Black, R6, sf)
            e.Graphics.DrawString("Tax%", F2, System.Drawing.Brushes.Black, R8, sf)
            e.Graphics.DrawString("Rate", F2, System.Drawing.Brushes.Black, R7, sf)
            e.Graphics.DrawString("NetCost", F2, System.Drawing.Brushes.Black, R14, sf)
            e.Graphics.DrawString("P.NetCost", F2, System.Drawing.Brushes.Black, R13, sf)
            e.Graphics.DrawString("Selling", F2, System.Drawing.Brushes.Black, R11, sf)
            e.Graphics.DrawString("P.Selling", F2, System.Drawing.Brushes.Black, R12, sf)
            e.Graphics.DrawString("MRP", F2, System.Drawing.Brushes.Black, R9, sf)
            e.Graphics.DrawString("P.MRP", F2, System.Drawing.Brushes.Black, R10, sf)
            e.Graphics.DrawString("Amount", F2, System.Drawing.Brushes.Black, R17, sf)
            ' A Print_Profit of 0 labels the last two columns as ROI; any other value labels them
            ' as profit.
            If Val(Purchase_Print_Ini.Print_Profit) = 0 Then
                e.Graphics.DrawString("ROI%", F2, System.Drawing.Brushes.Black, R19, sf)
                e.Graphics.DrawString("P.ROI%", F2, System.Drawing.Brushes.Black, R20, sf)
            Else
                e.Graphics.DrawString("Pro%", F2, System.Drawing.Brushes.Black, R19, sf)
                e.Graphics.DrawString("P.Pro%", F2, System.Drawing.Brushes.Black, R20, sf)
            End If
            Row_Start = Row_Start + Height + 5
            e.Graphics.DrawLine(Pens.Gray, Col_Start, Row_Start, PH, Row_Start)

            ' Total_Page_Count counts only the rows drawn on this page and drives the banding
            ' below. Code holds the serial shown in the Sno column.
            Code = 0
            Total_Page_Count = 0
            F2 = New Font(Font_Name, 8, FontStyle.Regular)
            Height = 15
            '//************* Printing Values ***************
            For I = More_Page_CurRow To Dv_Dtl.Count - 1
                '----- BatchDtl Idx -----
                Pk_Key = Val(Dv_Dtl(I)("Purc_BatchDtl_Code").ToString & "")
                ' Each detail row reaches its batch in two steps: Purc_BatchDtl_Code finds a
                ' Dv_Batch_Dtl row, and that row's BatchDtl_Batch_Code finds the Dv_Batch row. A
                ' negative result at either step leaves Batch_Idx negative, and the MRP and
                ' selling price for the row stay at 0.
                Batch_Dtl_Idx = Dv_Batch_Dtl.Find(Pk_Key)
                If Batch_Dtl_Idx >= 0 Then
                    Pk_Key = Val(Dv_Batch_Dtl(Batch_Dtl_Idx)("BatchDtl_Batch_Code").ToString & "")
                    Batch_Idx = Dv_Batch.Find(Pk_Key)
                Else
                    Batch_Idx = -1
                End If

                '----- Item Idx -----
                Item_Code = Val(Dv_Dtl(I)("Purc_Item_Code").ToString & "")
                Item_Idx = Dv_Item.Find(Item_Code)
                ' The item lookup by Purc_Item_Code supplies the code and name printed in the row.
                Item_Desc = Dv_Item(Item_Idx)("Item_Name").ToString & ""
                Item_Id = Dv_Item(Item_Idx)("Item_Id").ToString & ""
                Item_Idx = Dv_Item.Find(Item_Code)
                Item_Dec = Val(Dv_Item(Item_Idx)("item_decimal").ToString & "")

                '----- Printing Variables -----
                Recd_Qty = Val(Dv_Dtl(I)("Purc_Recd_Qty").ToString & "")
                Free_Qty = Val(Dv_Dtl(I)("Purc_Free_Qty").ToString & "")
                Cost = Val(Dv_Dtl(I)("Purc_Cost").ToString & "")
                Vat_Perc = Val(Dv_Dtl(I)("Purc_Vat_Perc").ToString & "")
                ' These figures are cleared so that when a lookup misses, this row prints zeros
                ' instead of the previous row's values.
                Prev_Recd_Qty = 0
                Mrp = 0
                Prev_Mrp = 0
                Selling = 0
                Prev_Selling = 0
                Taxable_Net_Amt = 0
                Prev_NetCost = 0
                ROI = 0
                Prev_ROI = 0
                Prev_Taxable_Net_Amt = 0
                Prev_Taxable_Sal_Amt = 0

                If Batch_Idx >= 0 Then
                    Mrp = Val(Dv_Batch(Batch_Idx)("Batch_Mrp").ToString & "")
                    Selling = Val(Dv_Batch(Batch_Idx)("Batch_Selling").ToString & "")
                End If

                If Batch_Dtl_Idx >= 0 Then
                    ' NetCost is the batch detail's taxable purchase value plus its tax amount;
                    ' for example, 100.00 taxable and 12.00 tax print 112.00. When Print_Profit is
                    ' 1, the ROI column reads BatchDtl_Profit instead of BatchDtl_ROI.
                    Taxable_Net_Amt = Val(Dv_Batch_Dtl(Batch_Dtl_Idx)("BatchDtl_Pur_Taxable").ToString & "") + Val(Dv_Batch_Dtl(Batch_Dtl_Idx)("BatchDtl_Pur_Tax_Amt").ToString & "")
                    ROI = Val(Dv_Batch_Dtl(Batch_Dtl_Idx)("BatchDtl_ROI").ToString & "")
                    If Val(Purchase_Print_Ini.Print_Profit) = 1 Then ROI = Val(Dv_Batch_Dtl(Batch_Dtl_Idx)("BatchDtl_Profit").ToString & "")
                End If

                ' The discount adds the item discount and the second cash discount. Sal_Amt values
                ' the received plus free quantity at the current selling price: 10 received and 2
                ' free at 5.00 gives 60.00.
                Disc_Amt = Val(Dv_Dtl(I)("Purc_Item_Disc_Amt").ToString & "") + Val(Dv_Dtl(I)("Purc_Cash_Disc2_Amt").ToString & "")
                Freight_Amt = Val(Dv_Dtl(I)("Purc_Freight_Amt").ToString & "")
                Net_Amt = Val(Dv_Dtl(I)("Purc_Net_Amt").ToString & "")
                Sal_Amt = Val(Selling) * Val(Recd_Qty + Free_Qty)

                ' The serial is the 1-based position in Dv_Dtl, so it keeps counting across pages.
                Code = I + 1
                ' The previous-purchase lookups reuse Batch_Dtl_Idx and Batch_Idx and overwrite
                ' the current batch indexes. All current values have already been read above, so
                ' that order must stay.
                Pk_Key = Val(Dv_Dtl(I)("Purc_Prev_BatchDtl_Code").ToString & "")
                Batch_Dtl_Idx = Dv_Batch_Dtl.Find(Pk_Key)
                If Batch_Dtl_Idx >= 0 Then
                    Pk_Key = Val(Dv_Batch_Dtl(Batch_Dtl_Idx)("BatchDtl_Batch_Code").ToString & "")
                    Batch_Idx = Dv_Batch.Find(Pk_Key)
                Else
                    Batch_Idx = -1
                End If

                Pk_Key = Val(Dv_Dtl(I)("Purc_Prev_BatchDtl_Code").ToString & "")
                ' Dv_PrvDtl is searched with the same previous batch detail code to get the
                ' earlier receipt's quantities. This search reuses Item_Idx, which is why the item
                ' is found again below before item_decimal is read.
                Item_Idx = Dv_PrvDtl.Find(Pk_Key)
                If Not Item_Idx < 0 Then
                    Prev_Recd_Qty = Val(Dv_PrvDtl(Item_Idx)("Purc_Recd_Qty").ToString & "")
                    Prev_Free_Qty = Val(Dv_PrvDtl(Item_Idx)("Purc_Free_Qty").ToString & "")
                End If
                If Batch_Idx >= 0 Then Prev_Mrp = Val(Dv_Batch(Batch_Idx)("Batch_Mrp").ToString & "")
                If Batch_Dtl_Idx >= 0 Then
                    ' The previous selling price and the previous net cost are each taxable value
                    ' plus tax, taken from the previous batch detail row. The previous taxable
                    ' values alone are kept for the footer ratio.
                    Prev_Selling = Val(Dv_Batch_Dtl(Batch_Dtl_Idx)("BatchDtl_Sal_Taxable").ToString & "") + Val(Dv_Batch_Dtl(Batch_Dtl_Idx)("BatchDtl_sal_Tax_Amt").ToString & "")
                    Prev_NetCost = Val(Dv_Batch_Dtl(Batch_Dtl_Idx)("BatchDtl_Pur_Taxable").ToString & "") + Val(Dv_Batch_Dtl(Batch_Dtl_Idx)("BatchDtl_Pur_Tax_Amt").ToString & "")
                    Prev_ROI = Val(Dv_Batch_Dtl(Batch_Dtl_Idx)("BatchDtl_ROI").ToString & "")
                    If Val(Purchase_Print_Ini.Print_Profit) = 1 Then Prev_ROI = Val(Dv_Batch_Dtl(Batch_Dtl_Idx)("BatchDtl_Profit").ToString & "")
                    Prev_Taxable_Net_Amt = Val(Dv_Batch_Dtl(Batch_Dtl_Idx)("BatchDtl_Pur_Taxable").ToString & "")
                    Prev_Taxable_Sal_Amt = Val(Dv_Batch_Dtl(Batch_Dtl_Idx)("BatchDtl_Sal_Taxable").ToString & "")
                End If
                ' These value the current quantity at the previous taxable purchase and sale
                ' prices. For example, a previous taxable cost of 10.00 with 5 received and 1 free
                ' gives 60.00. The footer ratio is built from the sums of these values.
                Prev_Pur_Amt = Val(Prev_Taxable_Net_Amt) * Val(Recd_Qty + Free_Qty)
                Prev_Sal_Amt = Val(Prev_Taxable_Sal_Amt) * Val(Recd_Qty + Free_Qty)

                Item_Idx = Dv_Item.Find(Item_Code)
                Item_Dec = Val(Dv_Item(Item_Idx)("item_decimal").ToString & "")
                ' item_decimal sets how many decimals the quantities show: 0 gives the pattern #0,
                ' while 3 gives #0.000, so 12.5 prints as 12.500.
                S1 = Format(Recd_Qty, IIf(Item_Dec = 0, "#0", "#0." & New String("0", Item_Dec)))
                S2 = Format(Prev_Recd_Qty, IIf(Item_Dec = 0, "#0", "#0." & New String("0", Item_Dec)))

                ' Each row starts 4 units below the previous row's Description rectangle. On the
                ' first row that rectangle is the heading's, so rows step by 21 units: a 2-unit
                ' offset, 15 of height and a 4-unit gap.
                Row_Start = R3.Top + R3.Height + 4

                ' A row that would start within four row heights of PW ends the page; with PW of
                ' 850 and Height 15 the break comes at 790. The footer rule and Continue are
                ' drawn, and More_Page_CurRow keeps this undrawn row so the next call starts with
                ' it. Returning here skips the footer totals.
                If Row_Start >= PW - (Height * 4) Then
                    e.Graphics.DrawLine(Pens.Gray, Col_Start, PW - (Height + 4) * 3, PH, PW - (Height + 4) * 3)
                    F2 = New Font(Font_Name, 8, FontStyle.Bold)
                    R1 = New Rectangle(PH - (PH * 0.1), Row_Start + 2, PH * 0.1, Height + 4)
                    e.Graphics.DrawString("Continue ...", F2, System.Drawing.Brushes.Black, R1, sf)
                    e.HasMorePages = True
                    More_Page_CurRow = I
                    Exit Sub
                End If

                ' Every second row on the page gets a light grey band, 6 units taller than the row
                ' and starting 2 units above it. The band is filled before the text so the text
                ' stays on top.
                Total_Page_Count = Total_Page_Count + 1
                If Val(Total_Page_Count Mod 2) = 0 Then
                    R21 = New Rectangle(Col_Start, Row_Start - 2, PH, Height + 6)
                    lp.DashStyle = Drawing2D.DashStyle.Solid
                    lp.Color = Drawing.Color.LightGray
                    e.Graphics.FillRectangle(lp.Brush, R21)
                End If

                '// Showing Star for Changed Net Cost ...
                If Val(Prev_NetCost) <> 0 And Val(Format(Prev_NetCost, Format_AmtWithPaise)) <> Val(Format(Taxable_Net_Amt, Format_AmtWithPaise)) Then Code &= " *"

                ' The row rectangles repeat the heading layout so that values land under their
                ' headings. A star follows the serial when a previous net cost exists and differs
                ' from the current one after both are formatted with Format_AmtWithPaise, so for
                ' example 3 becomes 3 *.
                R1 = New Rectangle(Col_Start, Row_Start + 2, PH * 0.03, Height)
                R2 = New Rectangle(R1.Left + R1.Width, R1.Top, PH * 0.05, Height)
                R3 = New Rectangle(R2.Left + R2.Width, R2.Top, PH * 0.2, Height)
                R4 = New Rectangle(R3.Left + R3.Width, R3.Top, PH * 0.05, Height)
                R5 = New Rectangle(R4.Left + R4.Width, R4.Top, PH * 0.05, Height)
                R6 = New Rectangle(R5.Left + R5.Width, R5.Top, PH * 0.05, Height)
                R7 = New Rectangle(R6.Left + R6.Width, R6.Top, PH * 0.05, Height)
                R8 = New Rectangle(R7.Left + R7.Width, R7.Top, PH * 0.05, Height)
                R13 = New Rectangle(R8.Left + R8.Width, R8.Top, PH * 0.05, Height)
                R14 = New Rectangle(R13.Left + R13.Width, R13.Top, PH * 0.05, Height)
                R12 = New Rectangle(R14.Left + R14.Width, R14.Top, PH * 0.05, Height)
                R11 = New Rectangle(R12.Left + R12.Width, R12.Top, PH * 0.05, Height)
                R10 = New Rectangle(R11.Left + R11.Width, R11.Top, PH * 0.05, Height)
                R9 = New Rectangle(R10.Left + R10.Width, R10.Top, PH * 0.05, Height)
                R17 = New Rectangle(R9.Left + R9.Width, R9.Top, PH * 0.07, Height)
                R20 = New Rectangle(R17.Left + R17.Width, R17.Top, PH * 0.05, Height)
                R19 = New Rectangle(R20.Left + R20.Width, R20.Top, PH * 0.05, Height)

                e.Graphics.DrawString(Code, F2, System.Drawing.Brushes.Black, R1, sf_Rgt)
                e.Graphics.DrawString(Item_Id, F2, System.Drawing.Brushes.Black, R2, sf_Rgt)
                e.Graphics.DrawString(Item_Desc, F2, System.Drawing.Brushes.Black, R3, sf_Rgt)
                e.Graphics.DrawString(S1, F2, System.Drawing.Brushes.Black, R5, sf)
                e.Graphics.DrawString(S2, F2, System.Drawing.Brushes.Black, R4, sf)
                ' The free quantity is drawn as the raw number, without the item_decimal pattern
                ' used for the other two quantity columns.
                e.Graphics.DrawString(Free_Qty, F2, System.Drawing.Brushes.Black, R6, sf)
                e.Graphics.DrawString(Format(Val(Vat_Perc), "#0.00"), F2, System.Drawing.Brushes.Black, R8, sf)
                e.Graphics.DrawString(Format(Val(Cost), Format_AmtWithPaise), F2, System.Drawing.Brushes.Black, R7, sf)
                e.Graphics.DrawString(Format(Val(Taxable_Net_Amt), Format_AmtWithPaise), F2, System.Drawing.Brushes.Black, R14, sf)
                e.Graphics.DrawString(Format(Val(Prev_NetCost), Format_AmtWithPaise), F2, System.Drawing.Brushes.Black, R13, sf)
                e.Graphics.DrawString(Format(Val(Selling), Format_AmtWithPaise), F2, System.Drawing.Brushes.Black, R11, sf)
                e.Graphics.DrawString(Format(Val(Prev_Selling), Format_AmtWithPaise), F2, System.Drawing.Brushes.Black, R12, sf)
                e.Graphics.DrawString(Format(Val(Mrp), Format_AmtWithPaise), F2, System.Drawing.Brushes.Black, R9, sf)
                e.Graphics.DrawString(Format(Val(Prev_Mrp), Format_AmtWithPaise), F2, System.Drawing.Brushes.Black, R10, sf)
                e.Graphics.DrawString(Format(Val(Net_Amt), Format_AmtWithPaise), F2, System.Drawing.Brushes.Black, R17, sf)
                e.Graphics.DrawString(Format(ROI, "#0.00"), F2, System.Drawing.Brushes.Black, R19, sf)
                e.Graphics.DrawString(Format(Prev_ROI, "#0.00"), F2, System.Drawing.Brushes.Black, R20, sf)

                ' Tot_Vat_Amt accumulates the freight amount, and the two taxable totals
                ' accumulate the previous-price values from above.
                Tot_Qty = Val(Tot_Qty) + Recd_Qty
                Tot_FreeQty = Val(Tot_FreeQty) + Free_Qty
                Tot_Dis_Amt = Val(Tot_Dis_Amt) + Disc_Amt
                Tot_Vat_Amt = Val(Tot_Vat_Amt) + Freight_Amt
                Tot_Net_Amt = Val(Tot_Net_Amt) + Net_Amt
                Tot_Sal_Amt = Val(Tot_Sal_Amt) + Sal_Amt
                Tot_Taxable_Net_Amt = Val(Tot_Taxable_Net_Amt) + Prev_Pur_Amt
                Tot_Taxable_Sal_Amt = Val(Tot_Taxable_Sal_Amt) + Prev_Sal_Amt

                ' After each row the totals are written back to the shared Page_Tot_ fields, so a
                ' page break after any row keeps everything added so far.
                Page_Tot_Qty = Tot_Qty
                Page_Tot_FreeQty = Tot_FreeQty
                Page_Tot_Dis_Amt = Tot_Dis_Amt
                Page_Tot_Vat_Amt = Tot_Vat_Amt
                Page_Tot_Net_Amt = Tot_Net_Amt
                Page_Tot_Sal_Amt = Tot_Sal_Amt
                Page_Tot_Taxable_Net_Amt = Tot_Taxable_Net_Amt
                Page_Tot_Taxable_Sal_Amt = Tot_Taxable_Sal_Amt
            Next

            More_Page_CurRow = I
            If I >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If

            '// Printing bot line ...
            e.Graphics.DrawLine(Pens.Gray, Col_Start, PW - (Height + 4) * 3, PH, PW - (Height + 4) * 3)

            ' The footer's ROI column repeats the invoice-wide ROI_Perc, or Profit_Perc when
            ' Print_Profit is 1, from Dv_Sales.
            ROI = Val(Dv_Sales(0)("ROI_Perc").ToString)
            If Val(Purchase_Print_Ini.Print_Profit) = 1 Then ROI = Val(Dv_Sales(0)("Profit_Perc").ToString)
            ' Roi_Perc comes from the previous-price totals. It is markup over cost when
            ' Print_Profit is not 1 and margin over sales when it is, so sales of 1200 against
            ' cost of 1000 give 20.00 or 16.67. A zero sales total prints 0.
            If Tot_Taxable_Sal_Amt <> 0 Then
                Roi_Perc = Val((Val(Tot_Taxable_Sal_Amt) - Val(Tot_Taxable_Net_Amt)) * 100) / Val(Tot_Taxable_Net_Amt)
                If Val(Purchase_Print_Ini.Print_Profit) = 1 Then Roi_Perc = Val((Val(Tot_Taxable_Sal_Amt) - Val(Tot_Taxable_Net_Amt)) * 100) / Val(Tot_Taxable_Sal_Amt)
            Else
                Roi_Perc = 0
            End If

            ' The footer sits at the same fixed height as the rule drawn on a page break: three
            ' steps of 19 units above PW, which is 793 for PW of 850. Its R8 spans 15%, covering
            ' the slots of R6 to R8 above, so the row still adds up to the full width of PH.
            Row_Start = PW - (Height + 4) * 3
            F2 = New Font(Font_Name, 8, FontStyle.Bold)
            R1 = New Rectangle(Col_Start, Row_Start + 2, PH * 0.03, Height)
            R2 = New Rectangle(R1.Left + R1.Width, R1.Top, PH * 0.05, Height)
            R3 = New Rectangle(R2.Left + R2.Width, R2.Top, PH * 0.2, Height)
            R4 = New Rectangle(R3.Left + R3.Width, R3.Top, PH * 0.05, Height)
            R5 = New Rectangle(R4.Left + R4.Width, R4.Top, PH * 0.05, Height)
            R8 = New Rectangle(R5.Left + R5.Width, R5.Top, PH * 0.15, Height)
            R13 = New Rectangle(R8.Left + R8.Width, R8.Top, PH * 0.05, Height)
            R14 = New Rectangle(R13.Left + R13.Width, R13.Top, PH * 0.05, Height)
            R12 = New Rectangle(R14.Left + R14.Width, R14.Top, PH * 0.05, Height)
            R11 = New Rectangle(R12.Left + R12.Width, R12.Top, PH * 0.05, Height)
            R10 = New Rectangle(R11.Left + R11.Width, R11.Top, PH * 0.05, Height)
            R9 = New Rectangle(R10.Left + R10.Width, R10.Top, PH * 0.05, Height)
            R17 = New Rectangle(R9.Left + R9.Width, R9.Top, PH * 0.07, Height)
            R20 = New Rectangle(R17.Left + R17.Width, R17.Top, PH * 0.05, Height)
            R19 = New Rectangle(R20.Left + R20.Width, R20.Top, PH * 0.05, Height)
            e.Graphics.DrawString(Tot_Qty, F2, System.Drawing.Brushes.Black, R5, sf)
            ' The discount and freight totals share one cell, written as discount/freight with two
            ' decimals each.
            e.Graphics.DrawString(Format(Val(Tot_Dis_Amt), "#0.00") & "/" & Format(Val(Tot_Vat_Amt), "#0.00"), F2, System.Drawing.Brushes.Black, R8, sf)
            e.Graphics.DrawString(Format(Val(Tot_Net_Amt), Format_AmtWithPaise), F2, System.Drawing.Brushes.Black, R17, sf)
            e.Graphics.DrawString(Format(ROI, "#0.00"), F2, System.Drawing.Brushes.Black, R19, sf)
            e.Graphics.DrawString(Format(Roi_Perc, "#0.00"), F2, System.Drawing.Brushes.Black, R20, sf)

            Row_Start = Row_Start + Height + 4
            e.Graphics.DrawLine(Pens.Gray, Col_Start, Row_Start, PH, Row_Start)

            ' PC_Height records the bottom of the footer plus one row height in the shared field.
            PC_Height = Row_Start + Height

        Catch ex As Exception
            ' Any error while drawing is reported through ShowErrorMsg, and the page ends with
            ' whatever was already drawn. HasMorePages keeps the value it had.
            ShowErrorMsg("Printing", "Print_PrintPage_Purchase_WinPrint_Job_01", ex, "", MsgBoxStyle.Critical)
        Finally
        End Try
    End Sub

End Class
