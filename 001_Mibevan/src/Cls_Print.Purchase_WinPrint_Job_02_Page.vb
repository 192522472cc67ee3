' Renders one page of a purchase cost listing each time a PrintDocument raises PrintPage. The page
' has a header with an optional logo, the company name, a report title and invoice and G.R.N.
' facts, then a column heading. One line follows per purchase detail row, setting current batch
' costs, selling rates and MRP beside those of the previous batch, and a totals row closes the
' page. Each row in Dv_Dtl is matched through DataView.Find to its item, its current batch detail
' and batch, its previous batch detail and batch, and the previous bill line. Paging depends on
' shared fields: More_Page_CurRow holds the first row for the next page, and the Page_Tot_* fields
' carry running sums, so the pages of one job must be printed in sequence. A full page draws a
' continuation mark, asks for another page and returns; the last page draws the totals and sets
' More_Page_CurRow back to zero.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports Newtonsoft.Json

Partial Public Class Cls_Print

    ''' <summary>
    ''' Draws a single page per call; sender must be the PrintDocument, because its default paper
    ''' size supplies the page's lower limit. All layout is relative to Print_Width with Margin_Left
    ''' fixed at 0, so the margins of MarginBounds narrow the drawing area but do not shift it to
    ''' the right.
    ''' </summary>
    Private Sub Print_PrintPage_Purchase_WinPrint_Job_02(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim Print_String As String = ""

        ' The paper size's Width, in hundredths of an inch, is used as the vertical limit: the row
        ' loop breaks four rows above it and the totals row sits three padded rows above it. For
        ' example, a value of 827 with Row_Height 15 puts the totals rule at 827 - 19 * 3 = 770.
        Dim Printer_Page_Height As Integer = CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Width

        ' Every column and header band is a fraction of this width, so the whole table stretches
        ' or shrinks with the paper and margins.
        Dim Print_Width As Integer = e.MarginBounds.Width
        Dim Print_Height As Integer = 0

        Dim Margin_Left As Integer = 0

        Dim I As Integer

        ' The page-break test and the totals position are both derived from this height, so
        ' changing it moves them as well as the rows.
        Dim Row_Height As Integer = 15

        ' All three formats center text vertically and differ only horizontally: sf left, sf_Right
        ' right, sf_Center centered. Text too long for its rectangle wraps and is clipped instead
        ' of running into the next column.
        Dim sf As New StringFormat
        Dim sf_Center As New StringFormat
        Dim sf_Right As New StringFormat
        Dim PrinterFont As Font

        ' Only this pen's brush is used, to shade alternate detail rows.
        Dim Ps As New Pen(Color.Gray, 1)
        Dim P_Rect As New Rectangle

        Dim Item_Rect As New Rectangle

        Dim Row_I As New Rectangle

        Dim Row_Item_Sno_Rect As New Rectangle
        Dim Row_Item_Code_Rect As New Rectangle
        Dim Row_Item_Desc_Rect As New Rectangle
        Dim Row_Qty_Rect As New Rectangle
        Dim Row_PQty_Rect As New Rectangle
        Dim Row_FQty_Rect As New Rectangle
        Dim Row_Tax_Perc_Rect As New Rectangle
        Dim Row_Rate_Rect As New Rectangle
        Dim Row_Tot_Dis_Rect As New Rectangle
        Dim Row_Tot_Vat_Rect As New Rectangle
        Dim Row_Net_Amt_Rect As New Rectangle
        Dim Row_Sal_Amt_Rect As New Rectangle
        Dim Row_Taxable_Net_Amt_Rect As New Rectangle
        Dim Row_Taxable_Sal_Amt_Rect As New Rectangle
        Dim Row_ROI_Perc_Rect As New Rectangle
        Dim Row_Profit_Perc_Rect As New Rectangle
        Dim Row_Margin_Perc_Rect As New Rectangle

        ' Every text except the company name uses this family; the company name takes its font
        ' from Purchase_Print_Ini.
        Dim F As String = "Verdana"
        '*** Printing Style

        sf.Alignment = StringAlignment.Near
        sf.LineAlignment = StringAlignment.Center

        sf_Right.Alignment = StringAlignment.Far
        sf_Right.LineAlignment = StringAlignment.Center

        sf_Center.Alignment = StringAlignment.Center
        sf_Center.LineAlignment = StringAlignment.Center


        ' More_Page_CurRow is zero at the start of a job, because the last page resets it. The
        ' running sums therefore start from zero there, and on later pages they keep the sums of
        ' rows printed earlier.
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

        ' The local totals start from the carried values. Each printed row adds to them and copies
        ' them straight back, so a page break partway through keeps every sum already drawn.
        Dim Tot_Qty, Tot_FreeQty, Tot_Dis_Amt, Tot_Vat_Amt, Tot_Net_Amt, Tot_Mrp_Amt, Tot_Sal_Amt, Tot_Taxable_Net_Amt, Tot_Taxable_Sal_Amt As Double
        Tot_Qty = Page_Tot_Qty
        Tot_FreeQty = Page_Tot_FreeQty
        Tot_Dis_Amt = Page_Tot_Dis_Amt
        Tot_Vat_Amt = Page_Tot_Vat_Amt
        Tot_Net_Amt = Page_Tot_Net_Amt
        Tot_Mrp_Amt = Page_Tot_Mrp_Amt
        Tot_Sal_Amt = Page_Tot_Sal_Amt
        Tot_Taxable_Net_Amt = Page_Tot_Taxable_Net_Amt
        Tot_Taxable_Sal_Amt = Page_Tot_Taxable_Sal_Amt
        '*** Initializing Printer ***
        Try
            ' The logo is drawn only when a path is set. A zero width stretches it to the right
            ' edge of the print width, and a zero height becomes 50. Disposing it right after
            ' drawing also releases the file that Image.FromFile keeps open.
            If Purchase_Print_Ini.Image <> String.Empty Then
                Dim ImageReg As Image = Image.FromFile(Purchase_Print_Ini.Image)
                P_Rect = New Rectangle(Purchase_Print_Ini.Image_Left, Purchase_Print_Ini.Image_Top, IIf(Purchase_Print_Ini.Image_Width <> 0, Purchase_Print_Ini.Image_Width, Print_Width - Purchase_Print_Ini.Image_Left), IIf(Purchase_Print_Ini.Image_Height <> 0, Purchase_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(ImageReg, P_Rect)
                ImageReg.Dispose()
            End If

            '*** Company Name ***
            Print_String = ""
            Print_String = Prop_CompName
            ' A CompName_Top of -999 hides the name by blanking its text; the rectangle is still
            ' used, and the title below moves to the top of the page.
            If Purchase_Print_Ini.CompName_Top = -999 Then Print_String = ""
            PrinterFont = New Font(Purchase_Print_Ini.CompName_Font_Name, Purchase_Print_Ini.CompName_Font_Size, FontStyle.Bold)

            ' The name is bold unless CompName_Font_Bold is exactly 0.
            If Purchase_Print_Ini.CompName_Font_Bold = 0 Then
                PrinterFont = New Font(Purchase_Print_Ini.CompName_Font_Name, Purchase_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            End If
            ' A zero width is replaced by the room left to the right edge and stored back into
            ' Purchase_Print_Ini, so later pages reuse the stored width.
            If Purchase_Print_Ini.CompName_Width = 0 Then
                Purchase_Print_Ini.CompName_Width = Print_Width - Purchase_Print_Ini.CompName_Left
            End If
            P_Rect = New Rectangle(Purchase_Print_Ini.CompName_Left, Purchase_Print_Ini.CompName_Top, Purchase_Print_Ini.CompName_Width, Purchase_Print_Ini.CompName_Height)
            ' Only the first character of CompName_Align counts, and case is ignored. L aligns
            ' left, R aligns right, and anything else, including an empty setting, centers the
            ' name.
            If Mid(Purchase_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Print_String, PrinterFont, Brushes.Black, P_Rect, sf)
            ElseIf Mid(Purchase_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Print_String, PrinterFont, Brushes.Black, P_Rect, sf_Right)
            Else
                e.Graphics.DrawString(Print_String, PrinterFont, Brushes.Black, P_Rect, sf_Center)
            End If

            ' The report title goes two rows below the company name's top edge, or the page's top
            ' when -999 hides the name.
            If Purchase_Print_Ini.CompName_Top = -999 Then Print_Height = 0 Else Print_Height = P_Rect.Y

            ' With CompName_Top at 20, the title line starts at 20 + 15 * 2 = 50.
            Print_Height += Row_Height * 2

            '*** Report title ***

            Print_String = ModCommon_Variables.Con.GetValue("select Tran_Ref_Desc from tran_ref_master where tran_ref_screen_code = 16 and Tran_ref_Book_Type = " & Val(Dv_Head(0)("purc_book_type").ToString & ""))

            ' The title is the tran_ref_master description for screen code 16 and this purchase's
            ' book type. Val turns the book type into a number before it goes into the SQL text,
            ' so a blank type becomes 0.
            P_Rect = New Rectangle(Margin_Left, Print_Height, Print_Width, Row_Height)
            PrinterFont = New Font(F, 8, FontStyle.Bold)
            e.Graphics.DrawString(Print_String, PrinterFont, Brushes.Black, P_Rect, sf_Center)


            '*** Printing Line ***
            Print_Height += Row_Height
            ' This rule separates the title from the facts block, and four units of padding follow
            ' it.
            e.Graphics.DrawLine(Pens.Gray, Margin_Left, Print_Height, Print_Width, Print_Height)

            Print_Height += 4

            Dim W_Val As Integer

            Dim Row_Title As New Rectangle
            Dim Row_Text As New Rectangle

            ' The facts block splits the width into three bands of 34%, 33% and 33%. Row_I tracks
            ' the current band, and each band starts at the previous band's right edge.
            W_Val = Print_Width * 0.34
            Row_I = New Rectangle(Margin_Left, Print_Height, W_Val, Row_Height)
            Row_Title = New Rectangle(Row_I.Left, Row_I.Top, Row_I.Width, Row_I.Height)
            ' The distributor name is read from the first row of Dv_Cust; if that view is empty
            ' the access throws, and the Catch ends the page.
            Print_String = Dv_Cust(0)("Dist_Name").ToString

            PrinterFont = New Font(F, 10, FontStyle.Bold)
            e.Graphics.DrawString(Print_String, PrinterFont, Brushes.Black, Row_Title, sf)

            W_Val = Print_Width * 0.33
            ' In the middle band the label gets 40% and the value 60%. Print_Profit of 1 changes
            ' only the label here; the value is Profit_Amt in either case.
            Row_I = New Rectangle(Row_I.Left + Row_I.Width, Row_I.Top, W_Val, Row_I.Height)
            W_Val = Row_I.Width * 0.4
            Row_Title = New Rectangle(Row_I.Left, Row_I.Top, W_Val, Row_I.Height)
            Print_String = "R.O.I Amount"
            If Val(Purchase_Print_Ini.Print_Profit) = 1 Then Print_String = "Profit Amount"

            PrinterFont = New Font(F, 8, FontStyle.Regular)
            e.Graphics.DrawString(Print_String, PrinterFont, Brushes.Black, Row_Title, sf)
            Row_Text = New Rectangle(Row_Title.Left + Row_Title.Width, Row_Title.Top, Row_I.Width * 0.6, Row_Title.Height)
            ' The "#0.00" format always gives two decimals and at least one integer digit, so 0.5
            ' prints as 0.50.
            Print_String = Format(Val(Dv_Sales(0)("Profit_Amt").ToString), "#0.00")

            PrinterFont = New Font(F, 8, FontStyle.Bold)

            e.Graphics.DrawString(Print_String, PrinterFont, Brushes.Black, Row_Text, sf)


            W_Val = Print_Width * 0.33
            ' The right band reverses the split to a 60% label and a 40% value and right-aligns
            ' both, so the percentage ends at the right edge. Print_Profit of 1 shows Profit_Perc
            ' instead of ROI_Perc.
            Row_I = New Rectangle(Row_I.Left + Row_I.Width, Row_I.Top, W_Val, Row_I.Height)
            W_Val = Row_I.Width * 0.6
            Row_Title = New Rectangle(Row_I.Left, Row_I.Top, W_Val, Row_I.Height)
            Print_String = "R.O.I %"
            If Val(Purchase_Print_Ini.Print_Profit) = 1 Then Print_String = "Profit %"

            PrinterFont = New Font(F, 8, FontStyle.Regular)
            e.Graphics.DrawString(Print_String, PrinterFont, Brushes.Black, Row_Title, sf_Right)
            W_Val = Row_I.Width * 0.4
            Row_Text = New Rectangle(Row_Title.Left + Row_Title.Width, Row_Title.Top, W_Val, Row_Title.Height)

            Print_String = Format(Val(Dv_Sales(0)("ROI_Perc").ToString), "#0.00")
            If Val(Purchase_Print_Ini.Print_Profit) = 1 Then Print_String = Format(Val(Dv_Sales(0)("Profit_Perc").ToString), "#0.00")
            PrinterFont = New Font(F, 8, FontStyle.Bold)

            e.Graphics.DrawString(Print_String, PrinterFont, Brushes.Black, Row_Text, sf_Right)

            ' The second part of the header stacks three label and value lines in each band. Each
            ' line is one Row_Height below the rectangle above it.
            Print_Height += Row_Height + 5

            W_Val = Print_Width * 0.34
            Row_I = New Rectangle(Margin_Left, Print_Height, W_Val, Row_Height)
            ' The left band shows the invoice facts from the first Dv_Head row, with labels in 40%
            ' of the band and values in 60%.
            W_Val = Row_I.Width * 0.4
            Row_Title = New Rectangle(Row_I.Left, Row_I.Top, W_Val, Row_I.Height)
            Print_String = "Invoice Date"

            PrinterFont = New Font(F, 8, FontStyle.Regular)
            e.Graphics.DrawString(Print_String, PrinterFont, Brushes.Black, Row_Title, sf)
            W_Val = Row_I.Width * 0.6
            Row_Text = New Rectangle(Row_Title.Left + Row_Title.Width, Row_Title.Top, W_Val, Row_Title.Height)
            ' Dates print day first, for example 05/03/2024 for the fifth of March.
            Print_String = Format(Dv_Head(0)("Purc_Inv_Dt"), "dd/MM/yyyy")

            PrinterFont = New Font(F, 8, FontStyle.Bold)

            e.Graphics.DrawString(Print_String, PrinterFont, Brushes.Black, Row_Text, sf)

            Row_Title = New Rectangle(Row_Title.Left, Row_Title.Top + Row_Title.Height, Row_Title.Width, Row_Title.Height)
            Print_String = "Invoice Number"

            PrinterFont = New Font(F, 8, FontStyle.Regular)
            e.Graphics.DrawString(Print_String, PrinterFont, Brushes.Black, Row_Title, sf)

            Row_Text = New Rectangle(Row_Text.Left, Row_Text.Top + Row_Text.Height, Row_Text.Width, Row_Text.Height)
            Print_String = Dv_Head(0)("Purc_Inv_no").ToString

            PrinterFont = New Font(F, 8, FontStyle.Bold)

            e.Graphics.DrawString(Print_String, PrinterFont, Brushes.Black, Row_Text, sf)

            Row_Title = New Rectangle(Row_Title.Left, Row_Title.Top + Row_Title.Height, Row_Title.Width, Row_Title.Height)
            Print_String = "Invoice Amount"

            PrinterFont = New Font(F, 8, FontStyle.Regular)
            e.Graphics.DrawString(Print_String, PrinterFont, Brushes.Black, Row_Title, sf)
            Row_Text = New Rectangle(Row_Text.Left, Row_Text.Top + Row_Text.Height, Row_Text.Width, Row_Text.Height)

            ' Format_AmtWithPaise is the shared format for money amounts throughout the page.
            Print_String = Format(Val(Dv_Head(0)("Purc_Inv_Amt").ToString), Format_AmtWithPaise)

            PrinterFont = New Font(F, 8, FontStyle.Bold)

            e.Graphics.DrawString(Print_String, PrinterFont, Brushes.Black, Row_Text, sf)

            W_Val = Print_Width * 0.33
            ' The middle band shows the cash discount, the Gst total and the user, stacked in the
            ' same three line positions as the left band.
            Row_I = New Rectangle(Row_I.Left + Row_I.Width, Row_I.Top, W_Val, Row_I.Height)
            W_Val = Row_I.Width * 0.4
            Row_Title = New Rectangle(Row_I.Left, Row_I.Top, W_Val, Row_I.Height)
            Print_String = "Cash Discount"

            PrinterFont = New Font(F, 8, FontStyle.Regular)
            e.Graphics.DrawString(Print_String, PrinterFont, Brushes.Black, Row_Title, sf)
            W_Val = Row_I.Width * 0.6
            Row_Text = New Rectangle(Row_Title.Left + Row_Title.Width, Row_Title.Top, W_Val, Row_Title.Height)
            ' The discount reads as percentage and amount joined by a comma, for example "2.00%, "
            ' followed by the amount in Format_AmtWithPaise.
            Print_String = Format(Val(Dv_Head(0)("Purc_Cash_Disc1_Perc").ToString), "#0.00") & "%" & ", " &
                           Format(Val(Dv_Head(0)("Purc_Cash_Disc1_Amt").ToString), Format_AmtWithPaise)

            PrinterFont = New Font(F, 8, FontStyle.Bold)
            e.Graphics.DrawString(Print_String, PrinterFont, Brushes.Black, Row_Text, sf)

            Row_Title = New Rectangle(Row_Title.Left, Row_Title.Top + Row_Title.Height, Row_Title.Width, Row_Title.Height)
            Print_String = "Gst"

            PrinterFont = New Font(F, 8, FontStyle.Regular)
            e.Graphics.DrawString(Print_String, PrinterFont, Brushes.Black, Row_Title, sf)
            Row_Text = New Rectangle(Row_Text.Left, Row_Text.Top + Row_Text.Height, Row_Text.Width, Row_Text.Height)
            Print_String = Format(Val(Dv_Head(0)("Purc_Vat_Amt").ToString), Format_AmtWithPaise)

            PrinterFont = New Font(F, 8, FontStyle.Bold)

            e.Graphics.DrawString(Print_String, PrinterFont, Brushes.Black, Row_Text, sf)

            Row_Title = New Rectangle(Row_Title.Left, Row_Title.Top + Row_Title.Height, Row_Title.Width, Row_Title.Height)
            Print_String = "User"

            PrinterFont = New Font(F, 8, FontStyle.Regular)
            e.Graphics.DrawString(Print_String, PrinterFont, Brushes.Black, Row_Title, sf)
            Row_Text = New Rectangle(Row_Text.Left, Row_Text.Top + Row_Text.Height, Row_Text.Width, Row_Text.Height)
            Print_String = Dv_Head(0)("User_Id").ToString

            PrinterFont = New Font(F, 8, FontStyle.Bold)

            e.Graphics.DrawString(Print_String, PrinterFont, Brushes.Black, Row_Text, sf)
            ' Print_Height is set to the bottom of the third stacked line plus 3 before the right
            ' band is drawn. The right band starts again from the band top, so its lines match the
            ' other bands and this value marks where the heading rule goes.
            Print_Height = Row_Title.Top + Row_Title.Height + 3

            W_Val = Print_Width * 0.33
            ' The right band shows the G.R.N date, number and net amount, right-aligned with a
            ' 60/40 split between label and value.
            Row_I = New Rectangle(Row_I.Left + Row_I.Width, Row_I.Top, W_Val, Row_I.Height)
            W_Val = Row_I.Width * 0.6
            Row_Title = New Rectangle(Row_I.Left, Row_I.Top, W_Val, Row_I.Height)
            Print_String = "G.R.N Date"
            PrinterFont = New Font(F, 8, FontStyle.Regular)
            e.Graphics.DrawString(Print_String, PrinterFont, Brushes.Black, Row_Title, sf_Right)

            W_Val = Row_I.Width * 0.4
            Row_Text = New Rectangle(Row_Title.Left + Row_Title.Width, Row_Title.Top, W_Val, Row_Title.Height)
            Print_String = Format(Dv_Head(0)("Purc_Date"), "dd/MM/yyyy")
            PrinterFont = New Font(F, 8, FontStyle.Bold)

            e.Graphics.DrawString(Print_String, PrinterFont, Brushes.Black, Row_Text, sf_Right)

            Row_Title = New Rectangle(Row_Title.Left, Row_Title.Top + Row_Title.Height, Row_Title.Width, Row_Title.Height)
            Print_String = "G.R.N Number"

            PrinterFont = New Font(F, 8, FontStyle.Regular)
            e.Graphics.DrawString(Print_String, PrinterFont, Brushes.Black, Row_Title, sf_Right)

            Row_Text = New Rectangle(Row_Text.Left, Row_Text.Top + Row_Text.Height, Row_Text.Width, Row_Text.Height)
            Print_String = Dv_Head(0)("Purc_Ref_no").ToString

            PrinterFont = New Font(F, 8, FontStyle.Bold)

            e.Graphics.DrawString(Print_String, PrinterFont, Brushes.Black, Row_Text, sf_Right)

            Row_Title = New Rectangle(Row_Title.Left, Row_Title.Top + Row_Title.Height, Row_Title.Width, Row_Title.Height)
            Print_String = "G.R.N Amount"

            PrinterFont = New Font(F, 8, FontStyle.Regular)
            e.Graphics.DrawString(Print_String, PrinterFont, Brushes.Black, Row_Title, sf_Right)

            Row_Text = New Rectangle(Row_Text.Left, Row_Text.Top + Row_Text.Height, Row_Text.Width, Row_Text.Height)
            Print_String = Format(Val(Dv_Head(0)("Purc_Net_Amt").ToString), Format_AmtWithPaise)

            PrinterFont = New Font(F, 8, FontStyle.Bold)

            e.Graphics.DrawString(Print_String, PrinterFont, Brushes.Black, Row_Text, sf_Right)

            '*** Printing Line ***
            e.Graphics.DrawLine(Pens.Gray, Margin_Left, Print_Height, Print_Width, Print_Height)

            '*** Row Title ***

            Row_Item_Sno_Rect = New Rectangle(Margin_Left, Print_Height + 2, Print_Width * 0.03, Row_Height)
            ' The heading columns, left to right, as percentages of Print_Width are: Sno 3, Code
            ' 5, Description 15, then P.Qty, Qty, F_Qty, Rate, Tax%, P.NetCost, NetCost,
            ' P.Selling, Selling, P.MRP and MRP at 5 each, Amount 7, and P.ROI%, ROI% and MROI% at
            ' 5, which totals 100. Each rectangle starts at the previous one's right edge, so
            ' widening one shifts every column to its right.
            Row_Item_Code_Rect = New Rectangle(Row_Item_Sno_Rect.Left + Row_Item_Sno_Rect.Width, Row_Item_Sno_Rect.Top, Print_Width * 0.05, Row_Height)
            Row_Item_Desc_Rect = New Rectangle(Row_Item_Code_Rect.Left + Row_Item_Code_Rect.Width, Row_Item_Code_Rect.Top, Print_Width * 0.15, Row_Height)
            Row_PQty_Rect = New Rectangle(Row_Item_Desc_Rect.Left + Row_Item_Desc_Rect.Width, Row_Item_Desc_Rect.Top, Print_Width * 0.05, Row_Height)
            Row_Qty_Rect = New Rectangle(Row_PQty_Rect.Left + Row_PQty_Rect.Width, Row_PQty_Rect.Top, Print_Width * 0.05, Row_Height)
            Row_FQty_Rect = New Rectangle(Row_Qty_Rect.Left + Row_Qty_Rect.Width, Row_Qty_Rect.Top, Print_Width * 0.05, Row_Height)
            Row_Rate_Rect = New Rectangle(Row_FQty_Rect.Left + Row_FQty_Rect.Width, Row_FQty_Rect.Top, Print_Width * 0.05, Row_Height)
            Row_Tax_Perc_Rect = New Rectangle(Row_Rate_Rect.Left + Row_Rate_Rect.Width, Row_Rate_Rect.Top, Print_Width * 0.05, Row_Height)
            Row_Tot_Dis_Rect = New Rectangle(Row_Tax_Perc_Rect.Left + Row_Tax_Perc_Rect.Width, Row_Tax_Perc_Rect.Top, Print_Width * 0.05, Row_Height)
            Row_Sal_Amt_Rect = New Rectangle(Row_Tot_Dis_Rect.Left + Row_Tot_Dis_Rect.Width, Row_Tot_Dis_Rect.Top, Print_Width * 0.05, Row_Height)
            Row_Tot_Vat_Rect = New Rectangle(Row_Sal_Amt_Rect.Left + Row_Sal_Amt_Rect.Width, Row_Sal_Amt_Rect.Top, Print_Width * 0.05, Row_Height)
            Row_Taxable_Sal_Amt_Rect = New Rectangle(Row_Tot_Vat_Rect.Left + Row_Tot_Vat_Rect.Width, Row_Tot_Vat_Rect.Top, Print_Width * 0.05, Row_Height)
            Row_Net_Amt_Rect = New Rectangle(Row_Taxable_Sal_Amt_Rect.Left + Row_Taxable_Sal_Amt_Rect.Width, Row_Taxable_Sal_Amt_Rect.Top, Print_Width * 0.05, Row_Height)
            Row_Taxable_Net_Amt_Rect = New Rectangle(Row_Net_Amt_Rect.Left + Row_Net_Amt_Rect.Width, Row_Net_Amt_Rect.Top, Print_Width * 0.05, Row_Height)
            Row_Margin_Perc_Rect = New Rectangle(Row_Taxable_Net_Amt_Rect.Left + Row_Taxable_Net_Amt_Rect.Width, Row_Taxable_Net_Amt_Rect.Top, Print_Width * 0.07, Row_Height)
            Row_ROI_Perc_Rect = New Rectangle(Row_Margin_Perc_Rect.Left + Row_Margin_Perc_Rect.Width, Row_Margin_Perc_Rect.Top, Print_Width * 0.05, Row_Height)
            Row_Profit_Perc_Rect = New Rectangle(Row_ROI_Perc_Rect.Left + Row_ROI_Perc_Rect.Width, Row_ROI_Perc_Rect.Top, Print_Width * 0.05, Row_Height)
            Item_Rect = New Rectangle(Row_Profit_Perc_Rect.Left + Row_Profit_Perc_Rect.Width, Row_Profit_Perc_Rect.Top, Print_Width * 0.05, Row_Height)

            ' The rectangle names do not describe the columns they hold. What a column shows is
            ' set by which label is drawn into which rectangle here, and the detail and totals
            ' rows draw into the same rectangles, so a label and its values must be moved
            ' together.
            PrinterFont = New Font(F, 8, FontStyle.Bold)
            e.Graphics.DrawString("Sno", PrinterFont, Brushes.Black, Row_Item_Sno_Rect, sf)
            e.Graphics.DrawString("Code", PrinterFont, Brushes.Black, Row_Item_Code_Rect, sf)
            e.Graphics.DrawString("Description", PrinterFont, Brushes.Black, Row_Item_Desc_Rect, sf)
            e.Graphics.DrawString("Qty", PrinterFont, Brushes.Black, Row_Qty_Rect, sf_Right)
            e.Graphics.DrawString("P.Qty", PrinterFont, Brushes.Black, Row_PQty_Rect, sf_Right)
            e.Graphics.DrawString("F_Qty", PrinterFont, Brushes.Black, Row_FQty_Rect, sf_Right)
            e.Graphics.DrawString("Tax%", PrinterFont, Brushes.Black, Row_Tax_Perc_Rect, sf_Right)
            e.Graphics.DrawString("Rate", PrinterFont, Brushes.Black, Row_Rate_Rect, sf_Right)
            e.Graphics.DrawString("NetCost", PrinterFont, Brushes.Black, Row_Sal_Amt_Rect, sf_Right)
            e.Graphics.DrawString("P.NetCost", PrinterFont, Brushes.Black, Row_Tot_Dis_Rect, sf_Right)
            e.Graphics.DrawString("Selling", PrinterFont, Brushes.Black, Row_Taxable_Sal_Amt_Rect, sf_Right)
            e.Graphics.DrawString("P.Selling", PrinterFont, Brushes.Black, Row_Tot_Vat_Rect, sf_Right)
            e.Graphics.DrawString("MRP", PrinterFont, Brushes.Black, Row_Taxable_Net_Amt_Rect, sf_Right)
            e.Graphics.DrawString("P.MRP", PrinterFont, Brushes.Black, Row_Net_Amt_Rect, sf_Right)
            e.Graphics.DrawString("Amount", PrinterFont, Brushes.Black, Row_Margin_Perc_Rect, sf_Right)

            ' When Print_Profit is 0, the two percentage columns are headed as ROI; any other
            ' value heads them as profit.
            If Val(Purchase_Print_Ini.Print_Profit) = 0 Then
                e.Graphics.DrawString("ROI%", PrinterFont, Brushes.Black, Row_Profit_Perc_Rect, sf_Right)
                e.Graphics.DrawString("P.ROI%", PrinterFont, Brushes.Black, Row_ROI_Perc_Rect, sf_Right)
            Else
                e.Graphics.DrawString("Pro%", PrinterFont, Brushes.Black, Row_Profit_Perc_Rect, sf_Right)
                e.Graphics.DrawString("P.Pro%", PrinterFont, Brushes.Black, Row_ROI_Perc_Rect, sf_Right)
            End If
            e.Graphics.DrawString("MROI%", PrinterFont, Brushes.Black, Item_Rect, sf_Right)

            ' The first detail row is positioned from Row_Item_Desc_Rect, which still holds the
            ' heading's position, so it starts just below this rule.
            Print_Height += Row_Height + 5
            e.Graphics.DrawLine(Pens.Gray, Margin_Left, Print_Height, Print_Width, Print_Height)

            '*** Printing Report Details ***


            Dim Sno As String = 0
            ' RowIndex counts the rows drawn on this page and drives the shading. The serial
            ' number is instead I + 1, so numbering continues across pages.
            Dim RowIndex As Integer = 0
            PrinterFont = New Font(F, 8, FontStyle.Regular)
            Row_Height = 15

            ' Printing resumes at More_Page_CurRow, which is the row that did not fit on the
            ' previous page.
            For I = More_Page_CurRow To Dv_Dtl.Count - 1
                ' DataView.Find returns -1 when nothing matches the view's sort key. A missing
                ' batch detail therefore sets Batch_Index to -1 as well, and the current batch
                ' values stay at zero.
                Dim Batch_Dtl_Code As String = Val(Dv_Dtl(I)("Purc_BatchDtl_Code").ToString & "")
                Dim Batch_Dtl_Index As Object = Dv_Batch_Dtl.Find(Batch_Dtl_Code)
                Dim Batch_Index As Object
                Dim Item_code As Long
                Dim Item_index, Prv_Bill_Index, decimal_Places As Integer
                Dim Batch_Code, Prev_BatchDtl_code, Prev_Batch_Code, Item_Code_Str, Item_Id_Str As String
                If Batch_Dtl_Index >= 0 Then
                    Batch_Code = Val(Dv_Batch_Dtl(Batch_Dtl_Index)("BatchDtl_Batch_Code").ToString & "")
                    Batch_Index = Dv_Batch.Find(Batch_Code)
                Else
                    Batch_Index = -1
                End If

                Item_code = Val(Dv_Dtl(I)("Purc_Item_Code").ToString & "")

                ' The item must exist in Dv_Item. A missing item gives index -1, the row access
                ' throws, and the Catch ends the page.
                Item_index = Dv_Item.Find(Item_code)
                Item_Code_Str = Dv_Item(Item_index)("Item_Name").ToString & ""
                Item_Id_Str = Dv_Item(Item_index)("Item_Id").ToString & ""
                Item_index = Dv_Item.Find(Item_code)
                decimal_Places = Val(Dv_Item(Item_index)("item_decimal").ToString & "")

                ' These values are filled from the detail row, the current batch and the previous
                ' batch. The ones reset below start each row at zero.
                Dim Recd_Qty, Free_Qty, Pur_Taxable_Amount, Sal_Taxable_Amount, Pur_Taxable_Sal_Amt, Prv_Pur_Taxable_Amt, Prv_Sal_Taxable_Amt As Double
                Dim Dis_Amount As Double
                Dim Mrp_Amt, Net_Amt, Freight_Amt, Pur_Cost, Pur_Mrp, Pur_Selling_Rate, Prv_Pur_Taxable_Amount, Pur_Vat_Perc As Double
                Dim Margin_Perc, Prv_Rate, Prv_Recd_Qty, Prv_Free_Qty As Double
                Dim Prv_Sal_Rate, Pur_Net_Rate, BatchDtl_ROI, BatchDtl_Profit As Double
                Dim Recd_Qty_Str, Prv_Recd_Qty_Str As String

                Recd_Qty = Val(Dv_Dtl(I)("Purc_Recd_Qty").ToString & "")
                Free_Qty = Val(Dv_Dtl(I)("Purc_Free_Qty").ToString & "")
                Pur_Cost = Val(Dv_Dtl(I)("Purc_Cost").ToString & "")
                Pur_Vat_Perc = Val(Dv_Dtl(I)("Purc_Vat_Perc").ToString & "")
                Prv_Recd_Qty = 0
                Pur_Mrp = 0

                Pur_Selling_Rate = 0
                Pur_Net_Rate = 0

                Prv_Sal_Rate = 0
                Prv_Rate = 0
                Prv_Pur_Taxable_Amount = 0

                BatchDtl_ROI = 0
                BatchDtl_Profit = 0

                ' The current batch supplies the MRP and selling rate shown for this purchase;
                ' without a batch both print as 0.
                If Batch_Index >= 0 Then
                    Pur_Mrp = Val(Dv_Batch(Batch_Index)("Batch_Mrp").ToString & "")
                    Pur_Selling_Rate = Val(Dv_Batch(Batch_Index)("Batch_Selling").ToString & "")
                End If

                If Batch_Dtl_Index >= 0 Then
                    ' The net rate per unit is the current batch detail's taxable purchase value
                    ' plus its purchase tax. With Print_Profit 1, the ROI column shows that
                    ' detail's profit figure instead.
                    Pur_Net_Rate = Val(Dv_Batch_Dtl(Batch_Dtl_Index)("BatchDtl_Pur_Taxable").ToString & "") + Val(Dv_Batch_Dtl(Batch_Dtl_Index)("BatchDtl_Pur_Tax_Amt").ToString & "")

                    BatchDtl_ROI = Val(Dv_Batch_Dtl(Batch_Dtl_Index)("BatchDtl_ROI").ToString & "")
                    If Val(Purchase_Print_Ini.Print_Profit) = 1 Then BatchDtl_ROI = Val(Dv_Batch_Dtl(Batch_Dtl_Index)("BatchDtl_Profit").ToString & "")
                End If

                ' MROI% is the markup of MRP over the net rate. An MRP of 50 and a net rate of 40
                ' give (50 - 40) / 40 * 100 = 25.00.
                Margin_Perc = (Val(Pur_Mrp) - Val(Pur_Net_Rate)) / Val(Pur_Net_Rate) * 100

                ' The discount is the item discount plus the second cash discount. The selling and
                ' MRP extensions multiply by received plus free quantity, so a selling rate of 12
                ' for 10 + 2 units gives 144.
                Dis_Amount = Val(Dv_Dtl(I)("Purc_Item_Disc_Amt").ToString & "") + Val(Dv_Dtl(I)("Purc_Cash_Disc2_Amt").ToString & "")
                Freight_Amt = Val(Dv_Dtl(I)("Purc_Freight_Amt").ToString & "")
                Net_Amt = Val(Dv_Dtl(I)("Purc_Net_Amt").ToString & "")

                Pur_Taxable_Sal_Amt = Val(Pur_Selling_Rate) * Val(Recd_Qty + Free_Qty)
                Mrp_Amt = Val(Pur_Mrp) * Val(Recd_Qty + Free_Qty)

                Sno = I + 1
                ' From here on, Batch_Dtl_Index and Batch_Index are reused for the previous
                ' purchase's batch detail and batch, so every value read below comes from the
                ' previous batch.
                Prev_BatchDtl_code = Val(Dv_Dtl(I)("Purc_Prev_BatchDtl_Code").ToString & "")
                Batch_Dtl_Index = Dv_Batch_Dtl.Find(Prev_BatchDtl_code)
                If Batch_Dtl_Index >= 0 Then
                    Prev_Batch_Code = Val(Dv_Batch_Dtl(Batch_Dtl_Index)("BatchDtl_Batch_Code").ToString & "")
                    Batch_Index = Dv_Batch.Find(Prev_Batch_Code)
                Else
                    Batch_Index = -1
                End If
                Prev_BatchDtl_code = Val(Dv_Dtl(I)("Purc_Prev_BatchDtl_Code").ToString & "")
                ' The same previous batch detail code finds the previous bill line in Dv_PrvDtl.
                ' Without a match, P.Qty prints as 0.
                Prv_Bill_Index = Dv_PrvDtl.Find(Prev_BatchDtl_code)

                If Prv_Bill_Index >= 0 Then
                    Prv_Recd_Qty = Val(Dv_PrvDtl(Prv_Bill_Index)("Purc_Recd_Qty").ToString & "")
                    Prv_Free_Qty = Val(Dv_PrvDtl(Prv_Bill_Index)("Purc_Free_Qty").ToString & "")
                End If

                If Batch_Index >= 0 Then
                    ' P.MRP is the previous batch's MRP.
                    Prv_Sal_Rate = Val(Dv_Batch(Batch_Index)("Batch_Mrp").ToString & "")
                End If

                If Batch_Dtl_Index >= 0 Then
                    ' P.Selling is the previous detail's taxable sale value plus sale tax, and
                    ' P.NetCost is its taxable purchase value plus purchase tax. P.ROI% takes its
                    ' ROI, or its profit when Print_Profit is 1.
                    Prv_Rate = Val(Dv_Batch_Dtl(Batch_Dtl_Index)("BatchDtl_Sal_Taxable").ToString & "") + Val(Dv_Batch_Dtl(Batch_Dtl_Index)("BatchDtl_sal_Tax_Amt").ToString & "")

                    Prv_Pur_Taxable_Amount = Val(Dv_Batch_Dtl(Batch_Dtl_Index)("BatchDtl_Pur_Taxable").ToString & "") + Val(Dv_Batch_Dtl(Batch_Dtl_Index)("BatchDtl_Pur_Tax_Amt").ToString & "")
                    BatchDtl_Profit = Val(Dv_Batch_Dtl(Batch_Dtl_Index)("BatchDtl_ROI").ToString & "")
                    If Val(Purchase_Print_Ini.Print_Profit) = 1 Then BatchDtl_Profit = Val(Dv_Batch_Dtl(Batch_Dtl_Index)("BatchDtl_Profit").ToString & "")

                    Pur_Taxable_Amount = Val(Dv_Batch_Dtl(Batch_Dtl_Index)("BatchDtl_Pur_Taxable").ToString & "")
                    Sal_Taxable_Amount = Val(Dv_Batch_Dtl(Batch_Dtl_Index)("BatchDtl_Sal_Taxable").ToString & "")

                End If

                ' These extend the previous batch's per-unit taxable purchase and sale values by
                ' this row's received plus free quantity. They feed the footer's recalculated
                ' percentage.
                Prv_Pur_Taxable_Amt = Val(Pur_Taxable_Amount) * Val(Recd_Qty + Free_Qty)
                Prv_Sal_Taxable_Amt = Val(Sal_Taxable_Amount) * Val(Recd_Qty + Free_Qty)


                Item_index = Dv_Item.Find(Item_code)
                decimal_Places = Val(Dv_Item(Item_index)("item_decimal").ToString & "")

                ' Quantities get as many decimals as the item's item_decimal. A value of 0 gives
                ' "#0", and 3 gives "#0.000", so 12.5 prints as 12.500.
                Recd_Qty_Str = Format(Recd_Qty, IIf(decimal_Places = 0, "#0", "#0." & New String("0"c, decimal_Places)))
                Prv_Recd_Qty_Str = Format(Prv_Recd_Qty, IIf(decimal_Places = 0, "#0", "#0." & New String("0"c, decimal_Places)))

                ' Print_Height becomes the bottom of the previous line plus 4; for the first row,
                ' the previous line is the column heading.
                Print_Height = Row_Item_Desc_Rect.Top + Row_Item_Desc_Rect.Height + 4
                ' A row that would start within four rows of the limit is not drawn. Instead a
                ' rule and "Continue ..." are drawn, HasMorePages requests another page, and
                ' More_Page_CurRow keeps this row for it; the totals row is skipped on such a
                ' page. With a limit of 827, rows stop once Print_Height reaches 827 - 60 = 767.
                If Print_Height >= Printer_Page_Height - (Row_Height * 4) Then
                    e.Graphics.DrawLine(Pens.Gray, Margin_Left, Printer_Page_Height - ((Row_Height + 4) * 3), Print_Width, Printer_Page_Height - ((Row_Height + 4) * 3))
                    PrinterFont = New Font(F, 8, FontStyle.Bold)
                    Row_Item_Sno_Rect = New Rectangle(Print_Width - (Print_Width * 0.1), Print_Height + 2, Print_Width * 0.1, Row_Height + 4)
                    e.Graphics.DrawString("Continue ...", PrinterFont, Brushes.Black, Row_Item_Sno_Rect, sf_Right)
                    e.HasMorePages = True
                    More_Page_CurRow = I
                    Exit Sub
                End If
                RowIndex = RowIndex + 1
                ' Every second row on the page gets a light gray band that starts two units above
                ' the text row and is six units taller. It is painted before the text so the text
                ' stays on top.
                If Val(RowIndex Mod 2) = 0 Then
                    Item_Rect = New Rectangle(Margin_Left, Print_Height - 2, Print_Width, Row_Height + 6)
                    Ps.DashStyle = Drawing2D.DashStyle.Solid
                    Ps.Color = Color.LightGray
                    e.Graphics.FillRectangle(Ps.Brush, Item_Rect)
                End If

                ' A star after the serial number marks rows whose previous net cost is known and
                ' differs from the current net rate. Both are formatted with Format_AmtWithPaise
                ' and read back before comparing, so differences smaller than that format shows do
                ' not mark the row.
                If Val(Prv_Pur_Taxable_Amount) <> 0 And Val(Format(Prv_Pur_Taxable_Amount, Format_AmtWithPaise)) <> Val(Format(Pur_Net_Rate, Format_AmtWithPaise)) Then Sno += " *"

                ' The detail rectangles repeat the heading layout at this row's height, and the
                ' new Row_Item_Desc_Rect sets where the next row starts.
                Row_Item_Sno_Rect = New Rectangle(Margin_Left, Print_Height + 2, Print_Width * 0.03, Row_Height)
                Row_Item_Code_Rect = New Rectangle(Row_Item_Sno_Rect.Left + Row_Item_Sno_Rect.Width, Row_Item_Sno_Rect.Top, Print_Width * 0.05, Row_Height)
                Row_Item_Desc_Rect = New Rectangle(Row_Item_Code_Rect.Left + Row_Item_Code_Rect.Width, Row_Item_Code_Rect.Top, Print_Width * 0.15, Row_Height)
                Row_PQty_Rect = New Rectangle(Row_Item_Desc_Rect.Left + Row_Item_Desc_Rect.Width, Row_Item_Desc_Rect.Top, Print_Width * 0.05, Row_Height)
                Row_Qty_Rect = New Rectangle(Row_PQty_Rect.Left + Row_PQty_Rect.Width, Row_PQty_Rect.Top, Print_Width * 0.05, Row_Height)
                Row_FQty_Rect = New Rectangle(Row_Qty_Rect.Left + Row_Qty_Rect.Width, Row_Qty_Rect.Top, Print_Width * 0.05, Row_Height)
                Row_Rate_Rect = New Rectangle(Row_FQty_Rect.Left + Row_FQty_Rect.Width, Row_FQty_Rect.Top, Print_Width * 0.05, Row_Height)
                Row_Tax_Perc_Rect = New Rectangle(Row_Rate_Rect.Left + Row_Rate_Rect.Width, Row_Rate_Rect.Top, Print_Width * 0.05, Row_Height)
                Row_Tot_Dis_Rect = New Rectangle(Row_Tax_Perc_Rect.Left + Row_Tax_Perc_Rect.Width, Row_Tax_Perc_Rect.Top, Print_Width * 0.05, Row_Height)
                Row_Sal_Amt_Rect = New Rectangle(Row_Tot_Dis_Rect.Left + Row_Tot_Dis_Rect.Width, Row_Tot_Dis_Rect.Top, Print_Width * 0.05, Row_Height)
                Row_Tot_Vat_Rect = New Rectangle(Row_Sal_Amt_Rect.Left + Row_Sal_Amt_Rect.Width, Row_Sal_Amt_Rect.Top, Print_Width * 0.05, Row_Height)
                Row_Taxable_Sal_Amt_Rect = New Rectangle(Row_Tot_Vat_Rect.Left + Row_Tot_Vat_Rect.Width, Row_Tot_Vat_Rect.Top, Print_Width * 0.05, Row_Height)
                Row_Net_Amt_Rect = New Rectangle(Row_Taxable_Sal_Amt_Rect.Left + Row_Taxable_Sal_Amt_Rect.Width, Row_Taxable_Sal_Amt_Rect.Top, Print_Width * 0.05, Row_Height)
                Row_Taxable_Net_Amt_Rect = New Rectangle(Row_Net_Amt_Rect.Left + Row_Net_Amt_Rect.Width, Row_Net_Amt_Rect.Top, Print_Width * 0.05, Row_Height)
                Row_Margin_Perc_Rect = New Rectangle(Row_Taxable_Net_Amt_Rect.Left + Row_Taxable_Net_Amt_Rect.Width, Row_Taxable_Net_Amt_Rect.Top, Print_Width * 0.07, Row_Height)
                Row_ROI_Perc_Rect = New Rectangle(Row_Margin_Perc_Rect.Left + Row_Margin_Perc_Rect.Width, Row_Margin_Perc_Rect.Top, Print_Width * 0.05, Row_Height)
                Row_Profit_Perc_Rect = New Rectangle(Row_ROI_Perc_Rect.Left + Row_ROI_Perc_Rect.Width, Row_ROI_Perc_Rect.Top, Print_Width * 0.05, Row_Height)
                Item_Rect = New Rectangle(Row_Profit_Perc_Rect.Left + Row_Profit_Perc_Rect.Width, Row_Profit_Perc_Rect.Top, Print_Width * 0.05, Row_Height)

                e.Graphics.DrawString(Sno, PrinterFont, Brushes.Black, Row_Item_Sno_Rect, sf)
                e.Graphics.DrawString(Item_Id_Str, PrinterFont, Brushes.Black, Row_Item_Code_Rect, sf)
                e.Graphics.DrawString(Item_Code_Str, PrinterFont, Brushes.Black, Row_Item_Desc_Rect, sf)
                e.Graphics.DrawString(Recd_Qty_Str, PrinterFont, Brushes.Black, Row_Qty_Rect, sf_Right)
                e.Graphics.DrawString(Prv_Recd_Qty_Str, PrinterFont, Brushes.Black, Row_PQty_Rect, sf_Right)
                ' The free quantity goes through the implicit Double to String conversion rather
                ' than the item's decimal format, so 2 prints as 2 and 2.5 as 2.5.
                e.Graphics.DrawString(Free_Qty, PrinterFont, Brushes.Black, Row_FQty_Rect, sf_Right)
                e.Graphics.DrawString(Format(Val(Pur_Vat_Perc), "#0.00"), PrinterFont, Brushes.Black, Row_Tax_Perc_Rect, sf_Right)
                e.Graphics.DrawString(Format(Val(Pur_Cost), Format_AmtWithPaise), PrinterFont, Brushes.Black, Row_Rate_Rect, sf_Right)
                e.Graphics.DrawString(Format(Val(Pur_Net_Rate), Format_AmtWithPaise), PrinterFont, Brushes.Black, Row_Sal_Amt_Rect, sf_Right)
                e.Graphics.DrawString(Format(Val(Prv_Pur_Taxable_Amount), Format_AmtWithPaise), PrinterFont, Brushes.Black, Row_Tot_Dis_Rect, sf_Right)
                e.Graphics.DrawString(Format(Val(Pur_Selling_Rate), Format_AmtWithPaise), PrinterFont, Brushes.Black, Row_Taxable_Sal_Amt_Rect, sf_Right)
                e.Graphics.DrawString(Format(Val(Prv_Rate), Format_AmtWithPaise), PrinterFont, Brushes.Black, Row_Tot_Vat_Rect, sf_Right)
                e.Graphics.DrawString(Format(Val(Pur_Mrp), Format_AmtWithPaise), PrinterFont, Brushes.Black, Row_Taxable_Net_Amt_Rect, sf_Right)
                e.Graphics.DrawString(Format(Val(Prv_Sal_Rate), Format_AmtWithPaise), PrinterFont, Brushes.Black, Row_Net_Amt_Rect, sf_Right)
                e.Graphics.DrawString(Format(Val(Net_Amt), Format_AmtWithPaise), PrinterFont, Brushes.Black, Row_Margin_Perc_Rect, sf_Right)
                ' ROI% shows the current batch's figure and P.ROI% the previous batch's figure;
                ' with Print_Profit 1, both are profit figures.
                e.Graphics.DrawString(Format(BatchDtl_ROI, "#0.00"), PrinterFont, Brushes.Black, Row_Profit_Perc_Rect, sf_Right)
                e.Graphics.DrawString(Format(BatchDtl_Profit, "#0.00"), PrinterFont, Brushes.Black, Row_ROI_Perc_Rect, sf_Right)
                e.Graphics.DrawString(Format(Margin_Perc, "#0.00"), PrinterFont, Brushes.Black, Item_Rect, sf_Right)

                ' Tot_Vat_Amt sums freight amounts, which the totals row prints after the discount
                ' total.
                Tot_Qty = Val(Tot_Qty) + Recd_Qty
                Tot_FreeQty = Val(Tot_FreeQty) + Free_Qty
                Tot_Dis_Amt = Val(Tot_Dis_Amt) + Dis_Amount
                Tot_Vat_Amt = Val(Tot_Vat_Amt) + Freight_Amt
                Tot_Net_Amt = Val(Tot_Net_Amt) + Net_Amt
                Tot_Sal_Amt = Val(Tot_Sal_Amt) + Pur_Taxable_Sal_Amt
                Tot_Mrp_Amt = Val(Tot_Mrp_Amt) + Mrp_Amt
                Tot_Taxable_Net_Amt = Val(Tot_Taxable_Net_Amt) + Prv_Pur_Taxable_Amt
                Tot_Taxable_Sal_Amt = Val(Tot_Taxable_Sal_Amt) + Prv_Sal_Taxable_Amt

                ' Copying the sums back after every row is what lets a later page break keep them
                ' for the next page.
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

            '*** Total Amount ***
            e.Graphics.DrawLine(Pens.Gray, Margin_Left, Printer_Page_Height - ((Row_Height + 4) * 3), Print_Width, Printer_Page_Height - ((Row_Height + 4) * 3))


            Dim Bill_Rate, cal_rate, Bill_Change_Rate As Double

            ' Bill_Rate is the bill's stored ROI%, or its profit% when Print_Profit is 1, taken
            ' from the first Dv_Sales row.
            Bill_Rate = Val(Dv_Sales(0)("ROI_Perc").ToString)
            If Val(Purchase_Print_Ini.Print_Profit) = 1 Then Bill_Rate = Val(Dv_Sales(0)("Profit_Perc").ToString)
            ' cal_rate recomputes that figure from the rows' taxable totals: ROI over cost, or
            ' profit over sales when Print_Profit is 1. A sale total of 120 against a cost of 100
            ' gives 20.00 or 16.67, and a zero sale total shows 0.
            If Tot_Taxable_Sal_Amt <> 0 Then
                cal_rate = Val((Val(Tot_Taxable_Sal_Amt) - Val(Tot_Taxable_Net_Amt)) * 100) / Val(Tot_Taxable_Net_Amt)

                If Val(Purchase_Print_Ini.Print_Profit) = 1 Then
                    cal_rate = Val((Val(Tot_Taxable_Sal_Amt) - Val(Tot_Taxable_Net_Amt)) * 100) / Val(Tot_Taxable_Sal_Amt)
                End If
            Else
                cal_rate = 0
            End If

            ' Bill_Change_Rate is the MRP total's markup over the net amount total; 1150 against
            ' 1000 gives 15.00.
            Bill_Change_Rate = Val((Val(Tot_Mrp_Amt) - Val(Tot_Net_Amt)) * 100) / Val(Tot_Net_Amt)

            ' The totals row sits at a fixed place three padded rows above the limit, not directly
            ' after the last detail row, so it stays in the same spot whatever the number of rows.
            Print_Height = Printer_Page_Height - ((Row_Height + 4) * 3)
            PrinterFont = New Font(F, 8, FontStyle.Bold)

            Row_Item_Sno_Rect = New Rectangle(Margin_Left, Print_Height + 2, Print_Width * 0.03, Row_Height)
            Row_Item_Code_Rect = New Rectangle(Row_Item_Sno_Rect.Left + Row_Item_Sno_Rect.Width, Row_Item_Sno_Rect.Top, Print_Width * 0.05, Row_Height)
            Row_Item_Desc_Rect = New Rectangle(Row_Item_Code_Rect.Left + Row_Item_Code_Rect.Width, Row_Item_Code_Rect.Top, Print_Width * 0.15, Row_Height)
            Row_PQty_Rect = New Rectangle(Row_Item_Desc_Rect.Left + Row_Item_Desc_Rect.Width, Row_Item_Desc_Rect.Top, Print_Width * 0.05, Row_Height)
            Row_Qty_Rect = New Rectangle(Row_PQty_Rect.Left + Row_PQty_Rect.Width, Row_PQty_Rect.Top, Print_Width * 0.05, Row_Height)
            ' The totals row merges the F_Qty, Rate and Tax% positions into one 15% rectangle that
            ' holds discount and freight as "discount/freight". The other rectangles keep their
            ' detail positions, so quantity, amount and percentage totals line up under their
            ' columns.
            Row_Tax_Perc_Rect = New Rectangle(Row_Qty_Rect.Left + Row_Qty_Rect.Width, Row_Qty_Rect.Top, Print_Width * 0.15, Row_Height)
            Row_Tot_Dis_Rect = New Rectangle(Row_Tax_Perc_Rect.Left + Row_Tax_Perc_Rect.Width, Row_Tax_Perc_Rect.Top, Print_Width * 0.05, Row_Height)
            Row_Sal_Amt_Rect = New Rectangle(Row_Tot_Dis_Rect.Left + Row_Tot_Dis_Rect.Width, Row_Tot_Dis_Rect.Top, Print_Width * 0.05, Row_Height)
            Row_Tot_Vat_Rect = New Rectangle(Row_Sal_Amt_Rect.Left + Row_Sal_Amt_Rect.Width, Row_Sal_Amt_Rect.Top, Print_Width * 0.05, Row_Height)
            Row_Taxable_Sal_Amt_Rect = New Rectangle(Row_Tot_Vat_Rect.Left + Row_Tot_Vat_Rect.Width, Row_Tot_Vat_Rect.Top, Print_Width * 0.05, Row_Height)
            Row_Net_Amt_Rect = New Rectangle(Row_Taxable_Sal_Amt_Rect.Left + Row_Taxable_Sal_Amt_Rect.Width, Row_Taxable_Sal_Amt_Rect.Top, Print_Width * 0.05, Row_Height)
            Row_Taxable_Net_Amt_Rect = New Rectangle(Row_Net_Amt_Rect.Left + Row_Net_Amt_Rect.Width, Row_Net_Amt_Rect.Top, Print_Width * 0.05, Row_Height)
            Row_Margin_Perc_Rect = New Rectangle(Row_Taxable_Net_Amt_Rect.Left + Row_Taxable_Net_Amt_Rect.Width, Row_Taxable_Net_Amt_Rect.Top, Print_Width * 0.07, Row_Height)
            Row_ROI_Perc_Rect = New Rectangle(Row_Margin_Perc_Rect.Left + Row_Margin_Perc_Rect.Width, Row_Margin_Perc_Rect.Top, Print_Width * 0.05, Row_Height)
            Row_Profit_Perc_Rect = New Rectangle(Row_ROI_Perc_Rect.Left + Row_ROI_Perc_Rect.Width, Row_ROI_Perc_Rect.Top, Print_Width * 0.05, Row_Height)
            Item_Rect = New Rectangle(Row_Profit_Perc_Rect.Left + Row_Profit_Perc_Rect.Width, Row_Profit_Perc_Rect.Top, Print_Width * 0.05, Row_Height)

            ' Tot_Qty goes through the implicit conversion and so keeps whatever decimals the sum
            ' has.
            e.Graphics.DrawString(Tot_Qty, PrinterFont, Brushes.Black, Row_Qty_Rect, sf_Right)
            e.Graphics.DrawString(Format(Val(Tot_Dis_Amt), "#0.00") & "/" & Format(Val(Tot_Vat_Amt), "#0.00"), PrinterFont, Brushes.Black, Row_Tax_Perc_Rect, sf_Right)
            e.Graphics.DrawString(Format(Val(Tot_Net_Amt), Format_AmtWithPaise), PrinterFont, Brushes.Black, Row_Margin_Perc_Rect, sf_Right)
            e.Graphics.DrawString(Format(Bill_Rate, "#0.00"), PrinterFont, Brushes.Black, Row_Profit_Perc_Rect, sf_Right)
            e.Graphics.DrawString(Format(cal_rate, "#0.00"), PrinterFont, Brushes.Black, Row_ROI_Perc_Rect, sf_Right)
            e.Graphics.DrawString(Format(Bill_Change_Rate, "#0.00"), PrinterFont, Brushes.Black, Item_Rect, sf_Right)

            Print_Height = Print_Height + (Row_Height + 4)
            e.Graphics.DrawLine(Pens.Gray, Margin_Left, Print_Height, Print_Width, Print_Height)
            ' PC_Height is set to one row below the closing rule and kept in the shared field.
            PC_Height = Print_Height + Row_Height

        Catch ex As Exception
            ' Any failure, such as a missing lookup row, an unreadable logo or a failed query, is
            ' reported through ShowErrorMsg and ends this page. HasMorePages keeps the false value
            ' the event args start with, so no further page is requested.
            ShowErrorMsg("Printing", "Print_PrintPage_Purchase_WinPrint_Job_02", ex, "", MsgBoxStyle.Critical)
            Exit Sub
        Finally

        End Try
    End Sub

End Class
