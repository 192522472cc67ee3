' Draws one page of a purchase entry printout with GDI+, using data views and settings held by the
' partial Cls_Print class. The page can show a boxed header with company and vendor details, a GST
' tax summary table, an item grid and a footer. The header shows the figures from Dv_Head and
' Dv_Cust, and the tax table shows Dv_TaxSum. Each item takes two text lines and sets the current
' batch's cost, selling price, MRP and ROI beside those of the previous batch. The footer holds
' the totals, remarks and an approval line. The handler is called once per page: the header is
' drawn only while More_Page_Ack is False, rows start at More_Page_CurRow, and running totals pass
' between calls through the class-level Page_Tot_* fields. When a row would pass the bottom limit,
' the handler sets HasMorePages, saves the row index and returns, so the footer appears only on
' the last page, after which the paging fields are reset.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Imports System.Drawing.Printing
Imports System.Drawing

Imports System.Data.SqlClient
Partial Public Class Cls_Print

    ''' <summary>
    ''' PrintPage handler for the PrintDocument passed as sender; each call draws one page onto
    ''' e.Graphics and uses e.HasMorePages to ask for another. It reads More_Page_CurRow,
    ''' More_Page_Ack and the Page_Tot_* fields and also writes them, so the calls for one job must
    ''' come in page order and must not overlap with another job. Any exception is reported through
    ''' ShowErrorMsg and ends the call.
    ''' </summary>
    Private Sub Print_PrintPage_Purchase_WinPrint_Job_03(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' Width of the paper in the sender's default page settings; later steps use it as the
        ' vertical limit for the row loop and as the base for the footer position. For example, a
        ' value of 1100 makes the loop break once a row would start at 965 or lower, and it places
        ' the footer rule at 982.
        Dim lnPageWidth As Integer = CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Width
        ' Width of e.MarginBounds; every column below is a fraction of this number. The tax table
        ' borrows this variable for its own narrower width, and the value is read again from
        ' MarginBounds before the item grid is laid out.
        Dim lnPrintableWidth As Integer = e.MarginBounds.Width
        ' Left edge for every drawn element; it takes the tax heading's left edge while the tax
        ' table is drawn, and that edge is also 0, so the grid and footer keep starting at x 0.
        Dim lnLeftMargin As Integer = 0
        Dim lnCurTopMargin As Integer = 0
        ' Base unit for vertical spacing: header rows step by 15 + 5 or 15 + 10, item rows are
        ' built from it, and the footer position is counted in multiples of 15 + 4.
        Dim lnRowHeight As Integer = 15
        ' Serial number held as text, so that " *" can be appended when the net cost changed from
        ' the previous batch.
        Dim sNo As String
        ' Counts the rows printed on this page; each even count gets a shaded band behind the row.
        Dim lnTotalTaxTranPrintLetters As Integer
        Dim i As Integer
        Dim Ar_Str_Cust As String
        Dim Ar_Str_Mrgn_Perc As String
        Dim batch_id As String
        ' Row indexes returned by DataView.Find, which gives -1 when no row matches the search
        ' key; each use below checks for a value of 0 or more before indexing.
        Dim BatchI, BatchR, PrevSoldI, StockDaysI As Object
        Dim ItemI, PrvDtlI As Integer
        Dim Item_Decimal As Integer, Item_Name As String, Item_code As Long, Item_Id As String
        Dim Received_Qty_str, Prev_Recd_Qty_str As String

        Dim Batch_Cost As Double
        Dim Batch_Rate As Double
        Dim Batch_Mrp As Double
        Dim Batch_NetCost As Double
        Dim Prev_Batch_Taxable_Amt As Double
        Dim Prev_Batch_Sal_Taxable_Amt As Double
        Dim Item_Qty As Double
        Dim Item_FreeQty As Double
        Dim Item_Tot_Disc_Amt As Double
        Dim Batch_Vat As Double
        Dim Item_Vat_Amt As Double
        Dim Item_Net_Amt As Double
        Dim Line_Total_Net_Sal_Amt As Double
        Dim Batch_roi As Double
        Dim Line_Total_Taxable_Cost_Amt As Double
        Dim Line_Total_Taxable_Sal_Amt As Double
        Dim Item_Basic_Amt As Double
        ' Prev_ values describe the previous batch linked to the purchase line and are printed in
        ' the P. columns beside the current figures.
        Dim Prev_RecdQty As Double
        Dim Prev_Item_FreeQty As Double
        Dim Prev_Batch_Mrp As Double
        Dim Prev_Batch_NetCost As Double
        Dim Prev_Batch_Rate As Double
        Dim Prev_Item_ROI As Double
        ' Read from the first Dv_Sales row; the margin text below reads the same column again when
        ' it prints the target percent.
        Dim ROI_Perc As Double
        Dim Item_Disc_Amt As Double
        Dim Item_Disc2_Amt As Double
        Dim Prev_Sold As Double
        Dim Prev_Sale_Billed_Date As String
        Dim Prev_Stock As Double
        Dim Item_Updt_Qty As Double
        Dim Item_Per_Day As Double
        Dim Item_Stk_Days As Double
        ' Margin percent over the rows printed so far, computed only where the margin text is
        ' drawn.
        Dim Mrgn_Perc As Double
        ' Summed from the addition and deduction rows in the header branch; both start at 0 on
        ' every call.
        Dim Purc_Addl As Double
        Dim Purc_Dest As Double
        ' Net payable shown in the header: the purchase net amount less Purc_Dest plus Purc_Addl.
        Dim tot_amt_sum As Double
        ' Totals for the tax summary columns; these locals start at 0 on every call and are filled
        ' only by the header branch.
        Dim Tot_SGST_Amt As Double
        Dim Tot_CGST_Amt As Double
        Dim Tot_CESS_Amt As Double

        ' Three reusable layouts for left, right and centred text, each centred vertically in its
        ' row rectangle.
        Dim sFormat As New StringFormat
        Dim sFormatRight As New StringFormat
        Dim sFormatCenter As New StringFormat

        Dim rect As New Rectangle
        ' The thin gray pen draws the divider lines. Once an even row is shaded, its color is set
        ' to light gray and stays so for every later use on the page, including the line above
        ' Approved By.
        Dim pen As New Pen(Color.Gray, 1)
        Dim penThick As New Pen(Color.Gray, 1.6)

        ' Band behind every second item row; it is two text lines high.
        Dim rect_sal_Tax As New Rectangle

        Dim rect_Dtl_Sno As New Rectangle
        Dim rect_Dtl_Basic_Hd As New Rectangle
        Dim rect_Dtl_Item As New Rectangle
        Dim rect_Dtl_Dis_Amt As New Rectangle
        Dim rect_Dtl_Sch_Amt As New Rectangle
        Dim rect_Dtl_P_Qty As New Rectangle
        Dim rect_Dtl_Qty As New Rectangle
        Dim rect_Dtl_Fqty As New Rectangle
        Dim rect_Dtl_Rate As New Rectangle
        Dim rect_Dtl_Tax_Hed As New Rectangle
        Dim rect_Dtl_Tax_P As New Rectangle
        Dim rect_Dtl_Selling As New Rectangle
        Dim rect_Dtl_P_Selling As New Rectangle
        Dim rect_Dtl_Mrp As New Rectangle
        Dim rect_Dtl_P_Mrp As New Rectangle
        Dim rect_Dtl_P_Net_Cost As New Rectangle
        Dim rect_Dtl_Net_Cost As New Rectangle
        Dim rect_Dtl_Amt As New Rectangle
        Dim rect_Dtl_RoiPerc As New Rectangle
        Dim rect_Dtl_P_RoiPerc As New Rectangle

        Dim rect_Tax_Perc As New Rectangle
        Dim rect_Tax_Taxable As New Rectangle
        Dim rect_Tax_IGST As New Rectangle
        Dim rect_Tax_SGST As New Rectangle
        Dim rect_Tax_CGST As New Rectangle
        Dim rect_Tax_Cess As New Rectangle
        Dim rect_Tax_Total As New Rectangle

        Dim rect_Dtl_MrgnAmt As New Rectangle

        Dim rect_Dtl_P_Date As New Rectangle
        Dim rect_Dtl_S_Qty As New Rectangle
        Dim rect_Dtl_Stock As New Rectangle
        Dim rect_Dtl_Basic_Amt As New Rectangle
        Dim rect_Dtl_Updt_Stock As New Rectangle
        Dim rect_Dtl_Stk_Days As New Rectangle

        ' Font family for every font built here. PrintfontBold and PrintfontReg are fixed 9-point
        ' fonts, while Printfont is swapped through Replace_Print_Font whenever a size or style
        ' change is needed.
        Dim lsFontname As String = "Verdana"
        ' In the code below, these Long variables hold the heights, x positions and widths of the
        ' header boxes, not font settings.
        Dim lFontStyle As Long
        Dim lnFontName As Long
        Dim lnBoxWidth As Long
        Dim lFontSize As Long

        Dim Printfont As Font
        Dim PrintfontBold As New Font(lsFontname, 9, FontStyle.Bold)
        Dim PrintfontReg As New Font(lsFontname, 9, FontStyle.Regular)

        ' Alignment objects are set once and shared by every DrawString call on the page.
        sFormat.Alignment = StringAlignment.Near
        sFormat.LineAlignment = StringAlignment.Center

        sFormatRight.Alignment = StringAlignment.Far
        sFormatRight.LineAlignment = StringAlignment.Center

        sFormatCenter.Alignment = StringAlignment.Center
        sFormatCenter.LineAlignment = StringAlignment.Center

        ' A current row of 0 means this call draws the first page of a job, so the running totals
        ' kept in the class fields start again from zero. Page_Tot_Mrp_Amt is not in this list; on
        ' the first page, Tot_Mrp_Amt is cleared by the header branch instead, before any row is
        ' added.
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

        ' The local running totals start from the class-level copies, so a continuation page keeps
        ' adding to what earlier pages already printed; the row loop writes them back after each
        ' row.
        Dim Tot_Qty As Double = Page_Tot_Qty
        Dim Tot_FreeQty As Double = Page_Tot_FreeQty
        Dim Tot_Dis_Amt As Double = Page_Tot_Dis_Amt
        Dim Tot_Vat_Amt As Double = Page_Tot_Vat_Amt
        Dim Tot_Net_Amt As Double = Page_Tot_Net_Amt
        Dim Tot_Sal_Amt As Double = Page_Tot_Sal_Amt
        Dim Tot_Taxable_Net_Amt As Double = Page_Tot_Taxable_Net_Amt
        Dim Tot_Taxable_Sal_Amt As Double = Page_Tot_Taxable_Sal_Amt
        Dim Tot_Mrp_Amt As Double = Page_Tot_Mrp_Amt

        ' Everything sits inside Try, so any failure is reported once and Finally still releases
        ' the pens and fonts. This also holds for the early Exit Sub taken at a page break.
        Try
            ' A continuation page starts its grid at 15; the first page starts its heading line at
            ' 10.
            If More_Page_Ack = True Then
                lnCurTopMargin = 15
            Else
                lnCurTopMargin = 10
            End If

            ' The header boxes, vendor block and tax summary are drawn only on a page that is not
            ' a continuation.
            If More_Page_Ack = False Then
                rect = New Rectangle(lnLeftMargin, lnCurTopMargin, lnPrintableWidth, lnRowHeight)
                Dim Ar_Str_Tran_Ref_Desc As String

                ' The right-aligned heading text is looked up with screen code 16 and this
                ' purchase's book type; Val turns the book type into a number before it is joined
                ' into the query text.
                Ar_Str_Tran_Ref_Desc = ModCommon_Variables.Con.GetValue("select Tran_Ref_Desc from tran_ref_master where tran_ref_screen_code = 16 and Tran_ref_Book_Type = " & Val(Dv_Head.Item(0)("purc_book_type").ToString & ""))

                ' Replace_Print_Font receives the current Printfont and a new font, and its result
                ' becomes Printfont; the font held at the end of the call is disposed in Finally.
                Printfont = Replace_Print_Font(Printfont, New Font(lsFontname, 10, FontStyle.Bold))
                e.Graphics.DrawString(Ar_Str_Tran_Ref_Desc, Printfont, Brushes.Black, rect, sFormatRight)

                ' The top becomes 10 + 15 + 5 = 30, which is the top edge of every header box.
                lnCurTopMargin = lnCurTopMargin + lnRowHeight + 5

                ' lFontStyle holds the outer box height, 15 × 20 = 300, so the box runs from y 30
                ' to y 330. The boxes that follow are sized so that each bottom edge also lands on
                ' 330.
                lFontStyle = lnRowHeight * 20
                e.Graphics.DrawRectangle(penThick, lnLeftMargin, lnCurTopMargin, lnPrintableWidth - lnLeftMargin, lFontStyle)

                ' The right panel starts at the width divided by 1.3, about 77 percent; with a
                ' width of 1000, the Long assignment stores 769.
                lFontSize = lnPrintableWidth / 1.3
                e.Graphics.DrawRectangle(penThick, lFontSize, lnCurTopMargin, lnPrintableWidth - lFontSize, lFontStyle)

                ' The right panel is split 30 units below its top: the inner box starts at 60, and
                ' its height of 300 − 30 = 270 ends it at 330.
                lnFontName = lnCurTopMargin + lnRowHeight * 2

                e.Graphics.DrawRectangle(penThick, lFontSize, lnFontName, lnPrintableWidth - lFontSize, lFontStyle - (lnFontName - lnCurTopMargin))

                ' The lower boxes start at y 120 (15 × 8). With lFontStyle cut to 300 − 120 = 180,
                ' each height of 180 + 30 = 210 ends again at 330. The first box reaches the right
                ' panel and the second covers 40 percent of the width.
                lnFontName = lnRowHeight * 8
                lnBoxWidth = lnPrintableWidth / 1.3
                lFontStyle = lFontStyle - lnFontName
                e.Graphics.DrawRectangle(penThick, lnLeftMargin, lnFontName, lnBoxWidth, lFontStyle + lnCurTopMargin)

                lnBoxWidth = lnPrintableWidth * 0.4
                lFontSize = lnLeftMargin
                e.Graphics.DrawRectangle(penThick, lFontSize, lnFontName, lnBoxWidth, lFontStyle + lnCurTopMargin)
                ' A third box starts at 120 + 30 + 15 = 165, and its height of 180 − 15 = 165
                ' closes on the same line at 330, leaving a heading strip above it.
                lnFontName = lnFontName + lnCurTopMargin + lnRowHeight
                e.Graphics.DrawRectangle(penThick, lFontSize, lnFontName, lnBoxWidth, lFontStyle - lnRowHeight)
                '_____________________________________________________________________________________________________________
                lnCurTopMargin = lnCurTopMargin + 10

                Dim rect_Cust As New Rectangle
                Ar_Str_Cust = ""

                Ar_Str_Cust = Prop_CompName
                '' IF rawprint_comp_name_top =-999 then it shud not print
                If Purchase_Print_Ini.CompName_Top = -999 Then Ar_Str_Cust = ""

                ' The company column is a quarter of the width. The vertical line after it runs
                ' from one row above this text down to y 120, where the lower boxes begin.
                rect_Cust = New Rectangle(lnLeftMargin, lnCurTopMargin, lnPrintableWidth / 4, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontBold, Brushes.Black, rect_Cust, sFormat)

                lFontStyle = lnRowHeight * 8
                e.Graphics.DrawLine(pen, rect_Cust.Left + rect_Cust.Width, lnCurTopMargin - lnRowHeight, rect_Cust.Left + rect_Cust.Width, lFontStyle)

                Printfont = Replace_Print_Font(Printfont, New Font("verdana", 8, FontStyle.Bold))

                Ar_Str_Cust = " Vendor Code : "
                ' The vendor code sits 10 above the company row and the vendor name 10 below it,
                ' so the two vendor rows straddle the company name.
                rect_Cust = New Rectangle(rect_Cust.Left + rect_Cust.Width, lnCurTopMargin - 10, lnPrintableWidth * 0.15, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, Printfont, Brushes.Black, rect_Cust, sFormat)

                Dim rect_Ven_Id As New Rectangle
                ' Value cells are sized as 80 percent of the width minus their own left edge, so
                ' each one ends at x = 0.8 × width wherever its label ended.
                rect_Ven_Id = New Rectangle(rect_Cust.Left + rect_Cust.Width, lnCurTopMargin - 10, lnPrintableWidth * 0.8 - (rect_Cust.Width + rect_Cust.Left), lnRowHeight)
                ' Vendor fields come from the first Dv_Cust row; ToString turns a database null
                ' into an empty string, so the value shows as blank.
                Ar_Str_Cust = " :  " & Dv_Cust.Item(0)("Dist_Id").ToString
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontBold, Brushes.Black, rect_Ven_Id, sFormat)

                Printfont = Replace_Print_Font(Printfont, New Font("verdana", 10, FontStyle.Bold))

                Ar_Str_Cust = " Vendor Name   "
                rect_Cust = New Rectangle(rect_Cust.Left, lnCurTopMargin + 10, lnPrintableWidth * 0.15, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, Printfont, Brushes.Black, rect_Cust, sFormat)

                rect_Cust = New Rectangle(rect_Cust.Left + rect_Cust.Width, lnCurTopMargin + 10, lnPrintableWidth * 0.8 - (rect_Cust.Width + rect_Cust.Left), lnRowHeight)
                Ar_Str_Cust = " :  " & Dv_Cust.Item(0)("Dist_Name").ToString
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontBold, Brushes.Black, rect_Cust, sFormat)

                '___________________________________
                Ar_Str_Cust = "GA Amt   "
                ' The GA Amt label follows the vendor name cell, which ends at 80 percent, and
                ' takes the next 10 percent; the value cell reuses that width, which carries it to
                ' the right edge.
                rect_Cust = New Rectangle(rect_Cust.Left + rect_Cust.Width, lnCurTopMargin, lnPrintableWidth * 0.1, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontBold, Brushes.Black, rect_Cust, sFormat)

                ' Only the first adjustment row is read; when there are none, a plain 0 is printed
                ' without the amount format.
                If Dv_AdjustTranDtl.Count > 0 Then
                    Ar_Str_Cust = " : " & VB.Format(Dv_AdjustTranDtl.Item(0)("PurAck_Inv_Amt"), Format_AmtWithPaise)
                Else
                    Ar_Str_Cust = " : " & 0
                End If

                rect_Cust = New Rectangle(rect_Cust.Left + rect_Cust.Width, lnCurTopMargin, rect_Cust.Width, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, Printfont, Brushes.Black, rect_Cust, sFormat)
                '_______________________________________
                Ar_Str_Cust = ""

                ' The second text row is at 40 + 15 + 10 = 65. The address joins place, city and
                ' pin with commas, and Trim strips only the outer spaces, so empty parts still
                ' leave their commas.
                lnCurTopMargin = lnCurTopMargin + lnRowHeight + 10
                Ar_Str_Cust = Trim(Prop_CompPlace & "," & Prop_CompCity & "," & Prop_CompPin)
                rect_Cust = New Rectangle(lnLeftMargin, lnCurTopMargin, lnPrintableWidth / 4, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontReg, Brushes.Black, rect_Cust, sFormat)

                Ar_Str_Cust = " GSTIN NO "
                ' The GSTIN and phone rows are drawn 10 below their row top, the same offset the
                ' vendor name uses.
                rect_Cust = New Rectangle(rect_Cust.Left + rect_Cust.Width, lnCurTopMargin + 10, lnPrintableWidth * 0.15, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontBold, Brushes.Black, rect_Cust, sFormat)

                Ar_Str_Cust = " :  " & Dv_Cust.Item(0)("Dist_Gst_Number") & ""
                rect_Cust = New Rectangle(rect_Cust.Left + rect_Cust.Width, lnCurTopMargin + 10, lnPrintableWidth * 0.8 - (rect_Cust.Width + rect_Cust.Left), lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontReg, Brushes.Black, rect_Cust, sFormat)
                '_________________________________________________________________
                Ar_Str_Cust = "GRN Amt   "
                Dim rect_Cust_R6 As New Rectangle
                ' rect_Cust_R6 is kept because the round-off line and the addition and deduction
                ' rows reuse its left edge, which makes them a column under GRN Amt.
                rect_Cust_R6 = New Rectangle(rect_Cust.Left + rect_Cust.Width, lnCurTopMargin, lnPrintableWidth * 0.1, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontBold, Brushes.Black, rect_Cust_R6, sFormat)

                Ar_Str_Cust = " : " & VB.Format(Dv_Head.Item(0)("Purc_Net_Amt"), Format_AmtWithPaise)
                rect_Cust = New Rectangle(rect_Cust_R6.Left + rect_Cust_R6.Width, lnCurTopMargin, rect_Cust_R6.Width, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, Printfont, Brushes.Black, rect_Cust, sFormat)
                '_______________________________________

                lnCurTopMargin = lnCurTopMargin + lnRowHeight + 10
                ' The third row is at 65 + 25 = 90, and its cells are drawn 10 lower, at 100.
                Ar_Str_Cust = Trim("GSTINO " & Prop_CompTin)
                rect_Cust = New Rectangle(lnLeftMargin, lnCurTopMargin + 10, lnPrintableWidth / 4, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontReg, Brushes.Black, rect_Cust, sFormat)

                Ar_Str_Cust = " Phone "
                Dim rect_Cust_R4 As New Rectangle
                ' rect_Cust_R4 is kept because its bottom edge, 100 + 15 = 115, later fixes where
                ' the tax summary begins.
                rect_Cust_R4 = New Rectangle(rect_Cust.Left + rect_Cust.Width, lnCurTopMargin + 10, lnPrintableWidth * 0.15, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontBold, Brushes.Black, rect_Cust_R4, sFormat)

                Ar_Str_Cust = " :  " & Dv_Cust.Item(0)("Dist_Mobile_1") & ""
                rect_Cust_R4 = New Rectangle(rect_Cust_R4.Left + rect_Cust_R4.Width, lnCurTopMargin + 10, lnPrintableWidth * 0.8 - (rect_Cust_R4.Left + rect_Cust_R4.Width), lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontReg, Brushes.Black, rect_Cust_R4, sFormat)

                ' The round-off line is printed only when the amount is non-zero, in the GRN Amt
                ' column on the third row.
                If Dv_Head.Item(0)("Purc_Round_Off_Amt") <> 0 Then
                    Dim rect_Cust_r5 As New Rectangle
                    Ar_Str_Cust = "Rounded Of "
                    rect_Cust_r5 = New Rectangle(rect_Cust_R6.Left, lnCurTopMargin, lnPrintableWidth * 0.1, lnRowHeight)
                    e.Graphics.DrawString(Ar_Str_Cust, PrintfontBold, Brushes.Black, rect_Cust_r5, sFormat)

                    Ar_Str_Cust = " : " & VB.Format(Dv_Head.Item(0)("Purc_Round_Off_Amt"), Format_AmtWithPaise)

                    rect_Cust_r5 = New Rectangle(rect_Cust_r5.Left + rect_Cust_r5.Width, lnCurTopMargin, rect_Cust_r5.Width, lnRowHeight)
                    e.Graphics.DrawString(Ar_Str_Cust, Printfont, Brushes.Black, rect_Cust_r5, sFormat)
                End If

                ' Each addition or deduction row is printed 25 below the current row in the GRN
                ' Amt column, with label and amount taking 13 percent of the width each; the
                ' current row then moves down 25 for every entry.
                If Dv_Add_Ded.Count > 0 Then
                    For i = 0 To Dv_Add_Ded.Count - 1
                        Printfont = Replace_Print_Font(Printfont, New Font("verdana", 8, FontStyle.Bold))
                        Ar_Str_Cust = Dv_Add_Ded.Item(i)("Ledger_Name") & ""
                        Dim rect_Ledger_name As New Rectangle
                        rect_Ledger_name = New Rectangle(rect_Cust_R6.Left, lnCurTopMargin + (lnRowHeight + 10), lnPrintableWidth * 0.13, lnRowHeight)
                        e.Graphics.DrawString(Ar_Str_Cust, Printfont, Brushes.Black, rect_Ledger_name, sFormat)

                        Ar_Str_Cust = " : " & VB.Format(Dv_Add_Ded.Item(i)("Mad_Amount"), Format_AmtWithPaise)

                        rect_Ledger_name = New Rectangle(rect_Ledger_name.Left + rect_Ledger_name.Width, rect_Ledger_name.Top, rect_Ledger_name.Width, lnRowHeight)
                        e.Graphics.DrawString(Ar_Str_Cust, Printfont, Brushes.Black, rect_Ledger_name, sFormat)

                        lnCurTopMargin = lnCurTopMargin + lnRowHeight + 10
                        ' A Mad_IsAdd value of -37 adds the amount to Purc_Dest, and every other
                        ' value adds it to Purc_Addl. Appending an empty string before Val makes a
                        ' null amount count as 0.
                        If Val(Dv_Add_Ded.Item(i)("Mad_IsAdd")) = -37 Then
                            Purc_Dest = Purc_Dest + Val(Dv_Add_Ded.Item(i)("Mad_Amount") & "")
                        Else
                            Purc_Addl = Purc_Addl + Val(Dv_Add_Ded.Item(i)("Mad_Amount") & "")
                        End If
                    Next i
                End If

                Printfont = Replace_Print_Font(Printfont, New Font("verdana", 10, FontStyle.Bold))
                ' The tax summary position comes from rect_Cust_R4, not from the advance made by
                ' the addition and deduction loop, so the layout below stays put however many such
                ' rows there are: 115 + 25 = 140.
                lnCurTopMargin = rect_Cust_R4.Top + rect_Cust_R4.Height

                lnCurTopMargin = lnCurTopMargin + lnRowHeight + 10
                Ar_Str_Cust = "TAX SUMMARY"

                ' The heading cell takes 40 percent of the width (width divided by 2.5). Its width
                ' later becomes the tax table's width, and the invoice and GRN details are written
                ' to its right.
                rect_Dtl_Tax_Hed = New Rectangle(lnLeftMargin, lnCurTopMargin, lnPrintableWidth / 2.5, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontBold, Brushes.Black, rect_Dtl_Tax_Hed, sFormat)

                ' Label and value pairs run in rows 30 apart, at 140, 170, 200 and 230: invoice
                ' number with GA number, invoice date with GA date, GRN number with GRN date, then
                ' user with counter code.
                Ar_Str_Cust = " Inv No "
                rect_Cust = New Rectangle(rect_Dtl_Tax_Hed.Left + rect_Dtl_Tax_Hed.Width, lnCurTopMargin, lnPrintableWidth * 0.08, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontBold, Brushes.Black, rect_Cust, sFormat)

                Ar_Str_Cust = ": " & Dv_Head.Item(0)("Purc_Inv_No") & ""
                rect_Cust = New Rectangle(rect_Cust.Left + rect_Cust.Width, lnCurTopMargin, lnPrintableWidth * 0.09, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontReg, Brushes.Black, rect_Cust, sFormat)

                Ar_Str_Cust = " GA No "
                rect_Cust = New Rectangle(rect_Cust.Left + rect_Cust.Width, lnCurTopMargin, lnPrintableWidth * 0.08, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontBold, Brushes.Black, rect_Cust, sFormat)

                If Dv_AdjustTranDtl.Count > 0 Then
                    ' The GA reference passes through Val, which keeps only a leading number, so a
                    ' reference such as 12AB prints as 12.
                    Ar_Str_Cust = ": " & Val(Dv_AdjustTranDtl.Item(0)("PurAck_Ref_No") & "")
                Else
                    Ar_Str_Cust = " : " & 0
                End If

                rect_Cust = New Rectangle(rect_Cust.Left + rect_Cust.Width, lnCurTopMargin, lnPrintableWidth * 0.09, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontReg, Brushes.Black, rect_Cust, sFormat)

                lnCurTopMargin = lnCurTopMargin + (lnRowHeight * 2)
                Ar_Str_Cust = " Inv Dt "
                rect_Cust = New Rectangle(rect_Dtl_Tax_Hed.Left + rect_Dtl_Tax_Hed.Width, lnCurTopMargin, lnPrintableWidth * 0.08, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontBold, Brushes.Black, rect_Cust, sFormat)

                Ar_Str_Cust = ": " & VB.Format(Dv_Head.Item(0)("Purc_Inv_Dt"), "dd/MM/yyyy") & ""
                rect_Cust = New Rectangle(rect_Cust.Left + rect_Cust.Width, lnCurTopMargin, lnPrintableWidth * 0.09, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontReg, Brushes.Black, rect_Cust, sFormat)

                Ar_Str_Cust = " GA Dt "
                rect_Cust = New Rectangle(rect_Cust.Left + rect_Cust.Width, lnCurTopMargin, lnPrintableWidth * 0.08, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontBold, Brushes.Black, rect_Cust, sFormat)

                If Dv_AdjustTranDtl.Count > 0 Then
                    ' The GA date comes from the ts column of the first adjustment row; when there
                    ' is no row, a blank is printed.
                    Ar_Str_Cust = ": " & VB.Format(Dv_AdjustTranDtl.Item(0)("ts"), "dd/MM/yyyy") & ""
                Else
                    Ar_Str_Cust = " "
                End If

                rect_Cust = New Rectangle(rect_Cust.Left + rect_Cust.Width, lnCurTopMargin, lnPrintableWidth * 0.12, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontReg, Brushes.Black, rect_Cust, sFormat)

                lnCurTopMargin = lnCurTopMargin + (lnRowHeight * 2)
                Ar_Str_Cust = " GRN No "
                rect_Cust = New Rectangle(rect_Dtl_Tax_Hed.Left + rect_Dtl_Tax_Hed.Width, lnCurTopMargin, lnPrintableWidth * 0.08, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontBold, Brushes.Black, rect_Cust, sFormat)

                ' When the outlet view has a non-empty Outlet_Id, the cell shows the outlet and
                ' the reference number joined by " /" instead of the ": " form.
                Ar_Str_Cust = ": " & Dv_Head.Item(0)("Purc_Ref_No") & ""
                If Dv_Outlet.Count > 0 Then
                    If Dv_Outlet.Item(0)("Outlet_Id").ToString & "" <> "" Then Ar_Str_Cust = Dv_Outlet.Item(0)("Outlet_Id") & " /" & Dv_Head.Item(0)("Purc_Ref_No").ToString
                End If
                rect_Cust = New Rectangle(rect_Cust.Left + rect_Cust.Width, lnCurTopMargin, lnPrintableWidth * 0.09, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontReg, Brushes.Black, rect_Cust, sFormat)

                Ar_Str_Cust = " GRN Dt "
                rect_Cust = New Rectangle(rect_Cust.Left + rect_Cust.Width, lnCurTopMargin, lnPrintableWidth * 0.08, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontBold, Brushes.Black, rect_Cust, sFormat)

                ' The GRN date is formatted as day/month/year and followed by a comma and the Time
                ' column as stored.
                Ar_Str_Cust = ":" & VB.Format(Dv_Head.Item(0)("Purc_Date"), "dd/MM/yyyy") & "," & Dv_Head.Item(0)("Time") & ""
                rect_Cust = New Rectangle(rect_Cust.Left + rect_Cust.Width, lnCurTopMargin, lnPrintableWidth * 0.125, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontReg, Brushes.Black, rect_Cust, sFormat)
                lnCurTopMargin = lnCurTopMargin + (lnRowHeight * 2)

                Ar_Str_Cust = " User "
                rect_Cust = New Rectangle(rect_Dtl_Tax_Hed.Left + rect_Dtl_Tax_Hed.Width, lnCurTopMargin, lnPrintableWidth * 0.08, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontBold, Brushes.Black, rect_Cust, sFormat)

                Ar_Str_Cust = ": " & Dv_Head.Item(0)("User_Id") & ""
                rect_Cust = New Rectangle(rect_Cust.Left + rect_Cust.Width, lnCurTopMargin, lnPrintableWidth * 0.09, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontReg, Brushes.Black, rect_Cust, sFormat)

                ' This vertical divider sits at the right edge of the user value cell and runs
                ' from 30 below the user row (y 260) up to one row above the heading (y 125).
                e.Graphics.DrawLine(pen, rect_Cust.Right, lnCurTopMargin + lnRowHeight + lnRowHeight, rect_Cust.Right, rect_Dtl_Tax_Hed.Top - lnRowHeight)

                Ar_Str_Cust = " Ctr code"
                rect_Cust = New Rectangle(rect_Cust.Left + rect_Cust.Width, lnCurTopMargin, lnPrintableWidth * 0.08, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontBold, Brushes.Black, rect_Cust, sFormat)

                Ar_Str_Cust = ": " & Dv_Head.Item(0)("Ctr_code") & ""
                rect_Cust = New Rectangle(rect_Cust.Left + rect_Cust.Width, lnCurTopMargin, lnPrintableWidth * 0.09, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontReg, Brushes.Black, rect_Cust, sFormat)

                ' A thick rule at y 260 spans the right 60 percent and separates the details from
                ' the amounts; lFontSize now holds that 40 percent starting x.
                lnCurTopMargin = lnCurTopMargin + lnRowHeight + lnRowHeight
                lFontSize = lnPrintableWidth / 2.5
                e.Graphics.DrawLine(penThick, lFontSize, lnCurTopMargin, lnPrintableWidth, lnCurTopMargin)

                lnCurTopMargin = lnCurTopMargin + 10

                Ar_Str_Cust = " Total Amt "
                rect_Cust = New Rectangle(rect_Dtl_Tax_Hed.Left + rect_Dtl_Tax_Hed.Width, lnCurTopMargin, lnPrintableWidth * 0.08, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontBold, Brushes.Black, rect_Cust, sFormat)

                Ar_Str_Cust = " : " & VB.Format(Dv_Head.Item(0)("Purc_Net_Amt"), Format_AmtWithPaise)
                rect_Cust = New Rectangle(rect_Cust.Left + rect_Cust.Width, lnCurTopMargin, lnPrintableWidth * 0.11, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontReg, Brushes.Black, rect_Cust, sFormat)

                Ar_Str_Cust = "Net Payable"
                rect_Cust = New Rectangle(lnPrintableWidth * 0.8, lnCurTopMargin, lnPrintableWidth * 0.1, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, Printfont, Brushes.Black, rect_Cust, sFormat)

                ' Net payable is the purchase net amount minus deductions plus additions, for
                ' example 10,000 − 200 + 50 = 9,850; when Dv_Add_Ded is empty, both adjustments
                ' are 0.
                tot_amt_sum = Dv_Head.Item(0)("Purc_Net_Amt") - Purc_Dest + Purc_Addl

                Ar_Str_Cust = " : " & VB.Format(tot_amt_sum, Format_AmtWithPaise)
                rect_Cust = New Rectangle(rect_Cust.Left + rect_Cust.Width, lnCurTopMargin, lnPrintableWidth * 0.1, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, Printfont, Brushes.Black, rect_Cust, sFormat)

                lnCurTopMargin = lnCurTopMargin + lnRowHeight + 10
                e.Graphics.DrawLine(penThick, lFontSize, lnCurTopMargin, lnPrintableWidth, lnCurTopMargin)

                lnCurTopMargin = lnCurTopMargin + 10

                Ar_Str_Cust = " Deduction "
                rect_Cust = New Rectangle(rect_Dtl_Tax_Hed.Left + rect_Dtl_Tax_Hed.Width, lnCurTopMargin, lnPrintableWidth * 0.09, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontBold, Brushes.Black, rect_Cust, sFormat)

                ' The deduction and addition totals are joined as plain numbers, without
                ' Format_AmtWithPaise.
                Ar_Str_Cust = ": "
                Ar_Str_Cust = Ar_Str_Cust & Purc_Dest
                rect_Cust = New Rectangle(rect_Cust.Left + rect_Cust.Width, lnCurTopMargin, lnPrintableWidth * 0.08, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontReg, Brushes.Black, rect_Cust, sFormat)

                Ar_Str_Cust = " Addition "
                rect_Cust = New Rectangle(rect_Cust.Left + rect_Cust.Width, lnCurTopMargin, lnPrintableWidth * 0.08, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontBold, Brushes.Black, rect_Cust, sFormat)

                Ar_Str_Cust = ": "
                Ar_Str_Cust = Ar_Str_Cust & Purc_Addl
                rect_Cust = New Rectangle(rect_Cust.Left + rect_Cust.Width, lnCurTopMargin, lnPrintableWidth * 0.09, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, PrintfontReg, Brushes.Black, rect_Cust, sFormat)

                ' Only the Margin label is drawn here. rect_Dtl_MrgnAmt is kept so that the
                ' percentage, which needs the item totals, can be written to its right after the
                ' row loop.
                Ar_Str_Cust = " Margin : "
                rect_Dtl_MrgnAmt = New Rectangle(lnPrintableWidth * 0.8, lnCurTopMargin, lnPrintableWidth * 0.08, lnRowHeight)
                e.Graphics.DrawString(Ar_Str_Cust, Printfont, Brushes.Black, rect_Dtl_MrgnAmt, sFormat)

                '__________________________________________

                Printfont = Replace_Print_Font(Printfont, New Font(lsFontname, 8, FontStyle.Bold))
                ' The tax table starts 10 below the heading: 140 + 15 + 10 = 165.
                lnCurTopMargin = rect_Dtl_Tax_Hed.Top + rect_Dtl_Tax_Hed.Height + 10

                ' lnPrintableWidth and lnLeftMargin switch to the heading cell, so every fraction
                ' below is a share of the table's 40 percent width. The width is read from
                ' MarginBounds again before the item grid, and the left edge stays 0 because the
                ' heading cell starts at 0.
                lnPrintableWidth = rect_Dtl_Tax_Hed.Width
                lnLeftMargin = rect_Dtl_Tax_Hed.Left

                ' In both layouts the column fractions add up to the whole table: 0.15 + 0.22 +
                ' 0.2 + 0.2 + 0.23 for inter-state with IGST, and 0.15 + 0.22 + 0.15 × 3 + 0.18
                ' with separate SGST and CGST.
                rect_Tax_Perc = New Rectangle(lnLeftMargin, lnCurTopMargin, lnPrintableWidth * 0.15, lnRowHeight)
                rect_Tax_Taxable = New Rectangle(rect_Tax_Perc.Left + rect_Tax_Perc.Width, lnCurTopMargin, lnPrintableWidth * 0.22, lnRowHeight)

                ' A Purc_Type equal to PT_InterState selects the single IGST column; any other
                ' type gets SGST and CGST columns.
                If Val(Dv_Head.Item(0)("Purc_Type")) = Mod_EnumTypes.Enum_Purchase_Type.PT_InterState Then
                    rect_Tax_IGST = New Rectangle(rect_Tax_Taxable.Left + rect_Tax_Taxable.Width, lnCurTopMargin, lnPrintableWidth * 0.2, lnRowHeight)
                    rect_Tax_Cess = New Rectangle(rect_Tax_IGST.Left + rect_Tax_IGST.Width, lnCurTopMargin, lnPrintableWidth * 0.2, lnRowHeight)
                    rect_Tax_Total = New Rectangle(rect_Tax_Cess.Left + rect_Tax_Cess.Width, lnCurTopMargin, lnPrintableWidth * 0.23, lnRowHeight)
                Else
                    rect_Tax_SGST = New Rectangle(rect_Tax_Taxable.Left + rect_Tax_Taxable.Width, lnCurTopMargin, lnPrintableWidth * 0.15, lnRowHeight)
                    rect_Tax_CGST = New Rectangle(rect_Tax_SGST.Left + rect_Tax_SGST.Width, lnCurTopMargin, lnPrintableWidth * 0.15, lnRowHeight)
                    rect_Tax_Cess = New Rectangle(rect_Tax_CGST.Left + rect_Tax_CGST.Width, lnCurTopMargin, lnPrintableWidth * 0.15, lnRowHeight)
                    rect_Tax_Total = New Rectangle(rect_Tax_Cess.Left + rect_Tax_Cess.Width, lnCurTopMargin, lnPrintableWidth * 0.18, lnRowHeight)
                End If

                e.Graphics.DrawString("GST%", Printfont, Brushes.Black, rect_Tax_Perc, sFormat)
                e.Graphics.DrawString("Taxable", Printfont, Brushes.Black, rect_Tax_Taxable, sFormatRight)

                If Val(Dv_Head.Item(0)("Purc_Type")) = Mod_EnumTypes.Enum_Purchase_Type.PT_InterState Then
                    e.Graphics.DrawString("IGST", Printfont, Brushes.Black, rect_Tax_IGST, sFormatRight)
                Else
                    e.Graphics.DrawString("SGST", Printfont, Brushes.Black, rect_Tax_SGST, sFormatRight)
                    e.Graphics.DrawString("CGST", Printfont, Brushes.Black, rect_Tax_CGST, sFormatRight)
                End If

                e.Graphics.DrawString("CESS", Printfont, Brushes.Black, rect_Tax_Cess, sFormatRight)

                e.Graphics.DrawString("Total", Printfont, Brushes.Black, rect_Tax_Total, sFormatCenter)

                lnCurTopMargin = rect_Tax_Total.Top + rect_Tax_Total.Height

                lnCurTopMargin = lnCurTopMargin + 5
                ' A thick rule sits 5 below the column headings, and the first data row starts 5
                ' below that.
                e.Graphics.DrawLine(penThick, lnLeftMargin, lnCurTopMargin, lnPrintableWidth + lnLeftMargin, lnCurTopMargin)

                lnCurTopMargin = lnCurTopMargin + 5

                Printfont = Replace_Print_Font(Printfont, New Font(lsFontname, 9, FontStyle.Regular))

                ' These totals are cleared for the tax table. Tot_Taxable_Net_Amt, Tot_Vat_Amt and
                ' Tot_Net_Amt are borrowed here for the summary and cleared again before the item
                ' rows.
                Tot_Net_Amt = 0
                Tot_Vat_Amt = 0
                Tot_Taxable_Net_Amt = 0
                Tot_Mrp_Amt = 0
                ' One row for each GST rate in Dv_TaxSum, stepping 20 units, with a thick rule
                ' under each row.
                For i = 0 To Dv_TaxSum.Count - 1
                    rect_Tax_Perc = New Rectangle(lnLeftMargin, lnCurTopMargin, lnPrintableWidth * 0.15, lnRowHeight)

                    rect_Tax_Taxable = New Rectangle(rect_Tax_Perc.Left + rect_Tax_Perc.Width, lnCurTopMargin, lnPrintableWidth * 0.22, lnRowHeight)

                    If Dv_Head.Item(0)("Purc_Type") = Mod_EnumTypes.Enum_Purchase_Type.PT_InterState Then
                        rect_Tax_IGST = New Rectangle(rect_Tax_Taxable.Left + rect_Tax_Taxable.Width, lnCurTopMargin, lnPrintableWidth * 0.2, lnRowHeight)
                        rect_Tax_Cess = New Rectangle(rect_Tax_IGST.Left + rect_Tax_IGST.Width, lnCurTopMargin, lnPrintableWidth * 0.2, lnRowHeight)
                        rect_Tax_Total = New Rectangle(rect_Tax_Cess.Left + rect_Tax_Cess.Width, lnCurTopMargin, lnPrintableWidth * 0.23, lnRowHeight)
                    Else
                        rect_Tax_SGST = New Rectangle(rect_Tax_Taxable.Left + rect_Tax_Taxable.Width, lnCurTopMargin, lnPrintableWidth * 0.15, lnRowHeight)
                        rect_Tax_CGST = New Rectangle(rect_Tax_SGST.Left + rect_Tax_SGST.Width, lnCurTopMargin, lnPrintableWidth * 0.15, lnRowHeight)
                        rect_Tax_Cess = New Rectangle(rect_Tax_CGST.Left + rect_Tax_CGST.Width, lnCurTopMargin, lnPrintableWidth * 0.15, lnRowHeight)
                        rect_Tax_Total = New Rectangle(rect_Tax_Cess.Left + rect_Tax_Cess.Width, lnCurTopMargin, lnPrintableWidth * 0.18, lnRowHeight)
                    End If

                    Ar_Str_Cust = VB.Format(Val(Dv_TaxSum.Item(i)("Purc_Vat_Perc") & ""), "#0.00")
                    e.Graphics.DrawString(Ar_Str_Cust, Printfont, Brushes.Black, rect_Tax_Perc, sFormat)

                    ' The taxable value is the row's net amount less cess, additional cess and
                    ' GST, for example 1,180 − 0 − 0 − 180 = 1,000. Each column total adds CDbl of
                    ' the formatted text, so the totals are sums of the printed, rounded figures.
                    Ar_Str_Cust = VB.Format(Val(Dv_TaxSum.Item(i)("Purc_Net_Amt") & "") - Val(Dv_TaxSum.Item(i)("cess_Amt") & "") - Val(Dv_TaxSum.Item(i)("Addl_Cess_Amt") & "") - Val(Dv_TaxSum.Item(i)("Purc_Vat_Amt") & ""), Format_AmtWithPaise)
                    Tot_Taxable_Net_Amt = Tot_Taxable_Net_Amt + CDbl(Ar_Str_Cust)

                    e.Graphics.DrawString(Ar_Str_Cust, Printfont, Brushes.Black, rect_Tax_Taxable, sFormatRight)

                    If Val(Dv_Head.Item(0)("Purc_Type") & "") = Mod_EnumTypes.Enum_Purchase_Type.PT_InterState Then
                        Ar_Str_Cust = VB.Format(Val(Dv_TaxSum.Item(i)("Purc_Vat_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Ar_Str_Cust, Printfont, Brushes.Black, rect_Tax_IGST, sFormatRight)
                        Tot_Vat_Amt = Tot_Vat_Amt + CDbl(Ar_Str_Cust)
                    Else
                        Ar_Str_Cust = VB.Format(Val(Dv_TaxSum.Item(i)("Purc_Sgst_Amt") & ""), "#0.00")
                        e.Graphics.DrawString(Ar_Str_Cust, Printfont, Brushes.Black, rect_Tax_SGST, sFormatRight)
                        Tot_SGST_Amt = Tot_SGST_Amt + CDbl(Ar_Str_Cust)

                        Ar_Str_Cust = VB.Format(Val(Dv_TaxSum.Item(i)("Purc_Cgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Ar_Str_Cust, Printfont, Brushes.Black, rect_Tax_CGST, sFormatRight)
                        Tot_CGST_Amt = Tot_CGST_Amt + CDbl(Ar_Str_Cust)
                    End If

                    ' Cess and additional cess are added together and shown in one column.
                    Ar_Str_Cust = VB.Format(Val((Dv_TaxSum.Item(i)("cess_Amt") + Dv_TaxSum.Item(i)("Addl_Cess_Amt")) & ""), "#0.00")
                    e.Graphics.DrawString(Ar_Str_Cust, Printfont, Brushes.Black, rect_Tax_Cess, sFormatRight)
                    Tot_CESS_Amt = Tot_CESS_Amt + CDbl(Ar_Str_Cust)

                    ' The Total column shows the row's net amount including tax.
                    Ar_Str_Cust = VB.Format(Val(Dv_TaxSum.Item(i)("Purc_Net_Amt") & ""), "#0.00")
                    e.Graphics.DrawString(Ar_Str_Cust, Printfont, Brushes.Black, rect_Tax_Total, sFormatCenter)
                    Tot_Net_Amt = Tot_Net_Amt + CDbl(Ar_Str_Cust)

                    lnCurTopMargin = lnCurTopMargin + lnRowHeight + 5
                    e.Graphics.DrawLine(penThick, lnLeftMargin, lnCurTopMargin, lnPrintableWidth + lnLeftMargin, lnCurTopMargin)
                Next i
                ' This second rule lies on the last row's rule; the totals row follows 5 below it.
                e.Graphics.DrawLine(penThick, lnLeftMargin, lnCurTopMargin, lnPrintableWidth + lnLeftMargin, lnCurTopMargin)

                lnCurTopMargin = lnCurTopMargin + 5
                Printfont = Replace_Print_Font(Printfont, New Font(lsFontname, 9, FontStyle.Bold))

                ' The bold totals row rebuilds the same column rectangles at the new top.
                rect_Tax_Perc = New Rectangle(lnLeftMargin, lnCurTopMargin, lnPrintableWidth * 0.15, lnRowHeight)

                rect_Tax_Taxable = New Rectangle(rect_Tax_Perc.Left + rect_Tax_Perc.Width, lnCurTopMargin, lnPrintableWidth * 0.22, lnRowHeight)

                If Val(Dv_Head.Item(0)("Purc_Type")) = Mod_EnumTypes.Enum_Purchase_Type.PT_InterState Then
                    rect_Tax_IGST = New Rectangle(rect_Tax_Taxable.Left + rect_Tax_Taxable.Width, lnCurTopMargin, lnPrintableWidth * 0.2, lnRowHeight)
                    rect_Tax_Cess = New Rectangle(rect_Tax_IGST.Left + rect_Tax_IGST.Width, lnCurTopMargin, lnPrintableWidth * 0.2, lnRowHeight)
                    rect_Tax_Total = New Rectangle(rect_Tax_Cess.Left + rect_Tax_Cess.Width, lnCurTopMargin, lnPrintableWidth * 0.23, lnRowHeight)
                Else
                    rect_Tax_SGST = New Rectangle(rect_Tax_Taxable.Left + rect_Tax_Taxable.Width, lnCurTopMargin, lnPrintableWidth * 0.15, lnRowHeight)
                    rect_Tax_CGST = New Rectangle(rect_Tax_SGST.Left + rect_Tax_SGST.Width, lnCurTopMargin, lnPrintableWidth * 0.15, lnRowHeight)
                    rect_Tax_Cess = New Rectangle(rect_Tax_CGST.Left + rect_Tax_CGST.Width, lnCurTopMargin, lnPrintableWidth * 0.15, lnRowHeight)
                    rect_Tax_Total = New Rectangle(rect_Tax_Cess.Left + rect_Tax_Cess.Width, lnCurTopMargin, lnPrintableWidth * 0.18, lnRowHeight)
                End If

                e.Graphics.DrawString("Total", Printfont, Brushes.Black, rect_Tax_Perc, sFormatCenter)

                e.Graphics.DrawString(VB.Format(Tot_Taxable_Net_Amt, Format_AmtWithPaise), Printfont, Brushes.Black, rect_Tax_Taxable, sFormatRight)

                If Val(Dv_Head.Item(0)("Purc_Type")) = Mod_EnumTypes.Enum_Purchase_Type.PT_InterState Then
                    e.Graphics.DrawString(VB.Format(Tot_Vat_Amt, Format_AmtWithPaise), Printfont, Brushes.Black, rect_Tax_IGST, sFormatRight)
                Else
                    e.Graphics.DrawString(VB.Format(Tot_SGST_Amt, Format_AmtWithPaise), Printfont, Brushes.Black, rect_Tax_SGST, sFormatRight)
                    e.Graphics.DrawString(VB.Format(Tot_CGST_Amt, Format_AmtWithPaise), Printfont, Brushes.Black, rect_Tax_CGST, sFormatRight)
                End If

                e.Graphics.DrawString(VB.Format(Tot_CESS_Amt, Format_AmtWithPaise), Printfont, Brushes.Black, rect_Tax_Cess, sFormatRight)

                e.Graphics.DrawString(VB.Format(Tot_Net_Amt, Format_AmtWithPaise), Printfont, Brushes.Black, rect_Tax_Total, sFormatCenter)

                lnCurTopMargin = lnCurTopMargin + (lnRowHeight + 5)
                e.Graphics.DrawLine(penThick, lnLeftMargin, lnCurTopMargin, lnPrintableWidth + lnLeftMargin, lnCurTopMargin)

                ' The column dividers come last because their bottom is the rule under the totals;
                ' they start at the table top, 165. The rectangles of the layout not chosen (IGST,
                ' or SGST and CGST) keep their empty default, so their dividers fall at x 0, on
                ' the table's left edge.
                e.Graphics.DrawLine(pen, rect_Tax_Perc.Left + rect_Tax_Perc.Width, rect_Dtl_Tax_Hed.Top + rect_Dtl_Tax_Hed.Height + 10, rect_Tax_Perc.Left + rect_Tax_Perc.Width, lnCurTopMargin)
                e.Graphics.DrawLine(pen, rect_Tax_Taxable.Left + rect_Tax_Taxable.Width, rect_Dtl_Tax_Hed.Top + rect_Dtl_Tax_Hed.Height + 10, rect_Tax_Taxable.Left + rect_Tax_Taxable.Width, lnCurTopMargin)
                e.Graphics.DrawLine(pen, rect_Tax_IGST.Left + rect_Tax_IGST.Width, rect_Dtl_Tax_Hed.Top + rect_Dtl_Tax_Hed.Height + 10, rect_Tax_IGST.Left + rect_Tax_IGST.Width, lnCurTopMargin)
                e.Graphics.DrawLine(pen, rect_Tax_SGST.Left + rect_Tax_SGST.Width, rect_Dtl_Tax_Hed.Top + rect_Dtl_Tax_Hed.Height + 10, rect_Tax_SGST.Left + rect_Tax_SGST.Width, lnCurTopMargin)
                e.Graphics.DrawLine(pen, rect_Tax_CGST.Left + rect_Tax_CGST.Width, rect_Dtl_Tax_Hed.Top + rect_Dtl_Tax_Hed.Height + 10, rect_Tax_CGST.Left + rect_Tax_CGST.Width, lnCurTopMargin)
                e.Graphics.DrawLine(pen, rect_Tax_Cess.Left + rect_Tax_Cess.Width, rect_Dtl_Tax_Hed.Top + rect_Dtl_Tax_Hed.Height + 10, rect_Tax_Cess.Left + rect_Tax_Cess.Width, lnCurTopMargin)

                ' Clearing these before the rows matters: Tot_Mrp_Amt is not reset with the
                ' Page_Tot fields, and the other three still hold tax summary sums that would
                ' otherwise be added into the item totals.
                Tot_Net_Amt = 0
                Tot_Vat_Amt = 0
                Tot_Mrp_Amt = 0
                Tot_Taxable_Net_Amt = 0
                ' Full width returns for the item grid. The grid starts at 15 × 22.5 = 337.5,
                ' stored as 338 in the Integer, just below the header boxes that end at 330.
                lnPrintableWidth = e.MarginBounds.Width
                lnCurTopMargin = lnRowHeight * 22.5
            End If
            ' This rule marks the top of the grid headings; on a continuation page it lies at 15.
            e.Graphics.DrawLine(Pens.Gray, lnLeftMargin, lnCurTopMargin, lnPrintableWidth, lnCurTopMargin)

            ' Heading cells for the first line of each item; their widths add up to 98 percent of
            ' the width, from Sno at 2.5 percent to ROI at 5 percent.
            rect_Dtl_Sno = New Rectangle(lnLeftMargin, lnCurTopMargin + 2, lnPrintableWidth * 0.025, lnRowHeight)
            rect_Dtl_Item = New Rectangle(rect_Dtl_Sno.Left + rect_Dtl_Sno.Width, rect_Dtl_Sno.Top, lnPrintableWidth * 0.175, lnRowHeight)
            rect_Dtl_Qty = New Rectangle(rect_Dtl_Item.Left + rect_Dtl_Item.Width, rect_Dtl_Item.Top, lnPrintableWidth * 0.04, lnRowHeight)
            rect_Dtl_Fqty = New Rectangle(rect_Dtl_Qty.Left + rect_Dtl_Qty.Width, rect_Dtl_Qty.Top, lnPrintableWidth * 0.04, lnRowHeight)
            rect_Dtl_Rate = New Rectangle(rect_Dtl_Fqty.Left + rect_Dtl_Fqty.Width, rect_Dtl_Fqty.Top, lnPrintableWidth * 0.05, lnRowHeight)
            rect_Dtl_Dis_Amt = New Rectangle(rect_Dtl_Rate.Left + rect_Dtl_Rate.Width, rect_Dtl_Rate.Top, lnPrintableWidth * 0.055, lnRowHeight)
            rect_Dtl_Sch_Amt = New Rectangle(rect_Dtl_Dis_Amt.Left + rect_Dtl_Dis_Amt.Width, rect_Dtl_Dis_Amt.Top, lnPrintableWidth * 0.055, lnRowHeight)
            rect_Dtl_Tax_P = New Rectangle(rect_Dtl_Sch_Amt.Left + rect_Dtl_Sch_Amt.Width, rect_Dtl_Sch_Amt.Top, lnPrintableWidth * 0.045, lnRowHeight)
            rect_Dtl_P_Net_Cost = New Rectangle(rect_Dtl_Tax_P.Left + rect_Dtl_Tax_P.Width, rect_Dtl_Tax_P.Top, lnPrintableWidth * 0.05, lnRowHeight)
            rect_Dtl_Net_Cost = New Rectangle(rect_Dtl_P_Net_Cost.Left + rect_Dtl_P_Net_Cost.Width, rect_Dtl_P_Net_Cost.Top, lnPrintableWidth * 0.06, lnRowHeight)
            rect_Dtl_P_Selling = New Rectangle(rect_Dtl_Net_Cost.Left + rect_Dtl_Net_Cost.Width, rect_Dtl_Net_Cost.Top, lnPrintableWidth * 0.05, lnRowHeight)
            rect_Dtl_Selling = New Rectangle(rect_Dtl_P_Selling.Left + rect_Dtl_P_Selling.Width, rect_Dtl_P_Selling.Top, lnPrintableWidth * 0.05, lnRowHeight)
            rect_Dtl_P_Mrp = New Rectangle(rect_Dtl_Selling.Left + rect_Dtl_Selling.Width, rect_Dtl_Selling.Top, lnPrintableWidth * 0.05, lnRowHeight)
            rect_Dtl_Mrp = New Rectangle(rect_Dtl_P_Mrp.Left + rect_Dtl_P_Mrp.Width, rect_Dtl_P_Mrp.Top, lnPrintableWidth * 0.065, lnRowHeight)
            rect_Dtl_Amt = New Rectangle(rect_Dtl_Mrp.Left + rect_Dtl_Mrp.Width, rect_Dtl_Mrp.Top, lnPrintableWidth * 0.07, lnRowHeight)
            rect_Dtl_P_RoiPerc = New Rectangle(rect_Dtl_Amt.Left + rect_Dtl_Amt.Width, rect_Dtl_Amt.Top, lnPrintableWidth * 0.05, lnRowHeight)
            rect_Dtl_RoiPerc = New Rectangle(rect_Dtl_P_RoiPerc.Left + rect_Dtl_P_RoiPerc.Width, rect_Dtl_P_RoiPerc.Top, lnPrintableWidth * 0.05, lnRowHeight)

            lnCurTopMargin = lnCurTopMargin + lnRowHeight + 5

            ' The second heading line, 20 lower, puts the basic amount under Rate. From the left
            ' edge of Selling onward it places the previous date, previous quantity, sold
            ' quantity, updated stock, stock and stock days, each borrowing a width from the
            ' columns above.
            rect_Dtl_Basic_Amt = New Rectangle(rect_Dtl_Fqty.Left + rect_Dtl_Fqty.Width, lnCurTopMargin, rect_Dtl_Rate.Width, lnRowHeight)
            rect_Dtl_P_Date = New Rectangle(rect_Dtl_P_Selling.Left + rect_Dtl_P_Selling.Width, lnCurTopMargin, rect_Dtl_Mrp.Width, lnRowHeight)
            rect_Dtl_P_Qty = New Rectangle(rect_Dtl_P_Date.Left + rect_Dtl_P_Date.Width, rect_Dtl_P_Date.Top, rect_Dtl_Amt.Width, lnRowHeight)
            rect_Dtl_S_Qty = New Rectangle(rect_Dtl_P_Qty.Left + rect_Dtl_P_Qty.Width, rect_Dtl_P_Qty.Top, rect_Dtl_P_RoiPerc.Width, lnRowHeight)
            rect_Dtl_Updt_Stock = New Rectangle(rect_Dtl_S_Qty.Left + rect_Dtl_S_Qty.Width, rect_Dtl_S_Qty.Top, rect_Dtl_P_RoiPerc.Width, lnRowHeight)
            rect_Dtl_Stock = New Rectangle(rect_Dtl_Updt_Stock.Left + rect_Dtl_Updt_Stock.Width, rect_Dtl_Updt_Stock.Top, rect_Dtl_RoiPerc.Width, lnRowHeight)
            rect_Dtl_Stk_Days = New Rectangle(rect_Dtl_Stock.Left + rect_Dtl_Stock.Width, rect_Dtl_Stock.Top, rect_Dtl_RoiPerc.Width, lnRowHeight)

            lnCurTopMargin = lnCurTopMargin + lnRowHeight + 5
            e.Graphics.DrawLine(Pens.Gray, lnLeftMargin, lnCurTopMargin, lnPrintableWidth, lnCurTopMargin)

            Printfont = Replace_Print_Font(Printfont, New Font(lsFontname, 8, FontStyle.Bold))

            e.Graphics.DrawString("Sno", Printfont, Brushes.Black, rect_Dtl_Sno, sFormat)
            e.Graphics.DrawString("Description", Printfont, Brushes.Black, rect_Dtl_Item, sFormat)
            e.Graphics.DrawString("Qty", Printfont, Brushes.Black, rect_Dtl_Qty, sFormatRight)
            e.Graphics.DrawString("F.Qty", Printfont, Brushes.Black, rect_Dtl_Fqty, sFormatRight)
            e.Graphics.DrawString("Tax%", Printfont, Brushes.Black, rect_Dtl_Tax_P, sFormatRight)
            e.Graphics.DrawString("Rate", Printfont, Brushes.Black, rect_Dtl_Rate, sFormatRight)
            e.Graphics.DrawString("Dis Amt", Printfont, Brushes.Black, rect_Dtl_Dis_Amt, sFormatRight)
            e.Graphics.DrawString("Sch Amt", Printfont, Brushes.Black, rect_Dtl_Sch_Amt, sFormatRight)
            e.Graphics.DrawString("NetCost", Printfont, Brushes.Black, rect_Dtl_Net_Cost, sFormatRight)
            e.Graphics.DrawString("P.NetCost", Printfont, Brushes.Black, rect_Dtl_P_Net_Cost, sFormatRight)
            e.Graphics.DrawString("Selling", Printfont, Brushes.Black, rect_Dtl_Selling, sFormatRight)
            e.Graphics.DrawString("P.Selling", Printfont, Brushes.Black, rect_Dtl_P_Selling, sFormatRight)
            e.Graphics.DrawString("MRP", Printfont, Brushes.Black, rect_Dtl_Mrp, sFormatRight)
            e.Graphics.DrawString("P.MRP", Printfont, Brushes.Black, rect_Dtl_P_Mrp, sFormatRight)

            e.Graphics.DrawString("Amount", Printfont, Brushes.Black, rect_Dtl_Amt, sFormatRight)
            ' Print_Profit picks the headings for the last two columns: 0 gives ROI headings and
            ' any other value gives Pro headings.
            If Val(Purchase_Print_Ini.Print_Profit) = 0 Then
                e.Graphics.DrawString("ROI%", Printfont, Brushes.Black, rect_Dtl_RoiPerc, sFormatRight)
                e.Graphics.DrawString("P.ROI%", Printfont, Brushes.Black, rect_Dtl_P_RoiPerc, sFormatRight)
            Else
                e.Graphics.DrawString("Pro%", Printfont, Brushes.Black, rect_Dtl_RoiPerc, sFormatRight)
                e.Graphics.DrawString("P.Pro%", Printfont, Brushes.Black, rect_Dtl_P_RoiPerc, sFormatRight)
            End If

            e.Graphics.DrawString("P.Qty", Printfont, Brushes.Black, rect_Dtl_P_Qty, sFormatRight)
            e.Graphics.DrawString("S.Qty", Printfont, Brushes.Black, rect_Dtl_S_Qty, sFormatRight)
            e.Graphics.DrawString("P.Date", Printfont, Brushes.Black, rect_Dtl_P_Date, sFormatRight)
            e.Graphics.DrawString("Stock", Printfont, Brushes.Black, rect_Dtl_Stock, sFormatRight)
            e.Graphics.DrawString("Upd Stk", Printfont, Brushes.Black, rect_Dtl_Updt_Stock, sFormatRight)
            e.Graphics.DrawString("Stk Days", Printfont, Brushes.Black, rect_Dtl_Stk_Days, sFormatRight)

            ' This advance does not place the first item. Each row top is worked out from the
            ' bottom of rect_Dtl_P_Qty, which at this point is the second heading line.
            lnCurTopMargin = lnCurTopMargin + lnRowHeight + 5
            ' sNo is reset here, and each row sets it from its own index plus 1, so numbering
            ' carries on across pages.
            sNo = 0
            lnTotalTaxTranPrintLetters = 0
            Printfont = Replace_Print_Font(Printfont, New Font(lsFontname, 8, FontStyle.Regular))
            lnRowHeight = 15

            ' Rows start at More_Page_CurRow, which is either the row that did not fit on the
            ' previous page or 0 on the first page.
            For i = More_Page_CurRow To Dv_Dtl.Count - 1

                ' The first lookup finds the purchase line's own batch detail. BatchI keeps
                ' pointing at it until the current net cost and ROI are read below; only after
                ' that is it reused for the previous batch.
                batch_id = Val(Dv_Dtl.Item(i)("Purc_BatchDtl_Code").ToString & "")
                BatchI = Dv_Batch_Dtl.Find(batch_id)
                If BatchI >= 0 Then
                    batch_id = Val(Dv_Batch_Dtl.Item(BatchI)("BatchDtl_Batch_Code").ToString & "")
                    BatchR = Dv_Batch.Find(batch_id)
                Else
                    BatchR = -1
                End If
                '___________________________________________
                Item_code = Val(Dv_Dtl.Item(i)("Purc_Item_Code").ToString & "")
                ' The item row supplies the name, id and decimals. If the item code is missing,
                ' Find returns -1 and the indexer throws, which ends the page in the Catch.
                ItemI = Dv_Item.Find(Item_code)
                Item_Name = Dv_Item.Item(ItemI)("Item_Name").ToString & ""
                Item_Id = Dv_Item.Item(ItemI)("Item_Id").ToString & ""

                ItemI = Dv_Item.Find(Item_code)
                Item_Decimal = Val(Dv_Item.Item(ItemI)("item_decimal").ToString & "")

                Item_Qty = Val(Dv_Dtl.Item(i)("Purc_Recd_Qty").ToString & "")
                Item_FreeQty = Val(Dv_Dtl.Item(i)("Purc_Free_Qty").ToString & "")
                Batch_Cost = Val(Dv_Dtl.Item(i)("Purc_Cost").ToString & "")
                Batch_Vat = Val(Dv_Dtl.Item(i)("Purc_Vat_Perc").ToString & "")
                Item_Disc_Amt = Val(Dv_Dtl.Item(i)("Purc_Item_Disc_Amt").ToString & "")
                Item_Disc2_Amt = Val(Dv_Dtl.Item(i)("Purc_Item_Disc2_Amt").ToString & "")

                ' Per-row values are cleared so that a row whose lookups fail prints zeros or
                ' blanks instead of the figures of the row before.
                Prev_RecdQty = 0
                Prev_Sold = 0
                Item_Updt_Qty = 0
                Item_Per_Day = 0
                Batch_Mrp = 0
                Prev_Batch_Mrp = 0
                Batch_Rate = 0
                Prev_Batch_Rate = 0
                Batch_NetCost = 0
                Prev_Batch_NetCost = 0
                Batch_roi = 0
                Prev_Item_ROI = 0
                Item_Stk_Days = 0
                Prev_Stock = 0
                Prev_Sale_Billed_Date = ""
                Prev_Batch_Taxable_Amt = 0
                Prev_Batch_Sal_Taxable_Amt = 0

                Batch_Mrp = Val(Dv_Dtl.Item(i)("Purc_Mrp").ToString & "")
                Batch_Rate = Val(Dv_Dtl.Item(i)("Purc_Selling").ToString & "")

                ' The current net cost is purchase taxable plus purchase tax from the batch
                ' detail, for example 8.00 + 0.96 = 8.96. When Print_Profit is 1, BatchDtl_Profit
                ' replaces the ROI figure.
                If BatchI >= 0 Then
                    Batch_NetCost = Val(Dv_Batch_Dtl.Item(BatchI)("BatchDtl_Pur_Taxable").ToString & "") + Val(Dv_Batch_Dtl.Item(BatchI)("BatchDtl_Pur_Tax_Amt").ToString & "")
                    Batch_roi = Val(Dv_Batch_Dtl.Item(BatchI)("BatchDtl_ROI").ToString & "")
                    If Val(Purchase_Print_Ini.Print_Profit) = 1 Then Batch_roi = Val(Dv_Batch_Dtl.Item(BatchI)("BatchDtl_Profit").ToString & "")
                End If

                ' The total discount combines item discount, second item discount and both cash
                ' discounts; only this sum goes into Tot_Dis_Amt, while the row shows the first
                ' two separately.
                Item_Tot_Disc_Amt = Val(Dv_Dtl.Item(i)("Purc_Item_Disc_Amt").ToString & "") + Val(Dv_Dtl.Item(i)("Purc_Cash_Disc2_Amt").ToString & "") + Val(Dv_Dtl.Item(i)("Purc_Item_Disc2_Amt").ToString & "") + Val(Dv_Dtl.Item(i)("Purc_Cash_Disc1_Amt").ToString & "")
                Item_Vat_Amt = Val(Dv_Dtl.Item(i)("Purc_Vat_Amt").ToString & "")
                Item_Net_Amt = Val(Dv_Dtl.Item(i)("Purc_Net_Amt").ToString & "")
                ' The line's selling value counts free units too: 12.00 × (10 + 2) = 144.
                Line_Total_Net_Sal_Amt = Val(Batch_Rate) * Val(Item_Qty + Item_FreeQty)
                Item_Basic_Amt = Val(Dv_Dtl.Item(i)("Purc_Basic_Amt").ToString & "")
                sNo = i + 1

                ' From here on, batch_id holds the previous batch detail code, while the
                ' sold-quantity and stock-days views are searched by item code.
                batch_id = Val(Dv_Dtl.Item(i)("Purc_Prev_BatchDtl_Code").ToString & "")
                PrevSoldI = Dv_PrvsoldDtl.Find(Item_code)
                StockDaysI = Dv_Stock_Days.Find(Item_code)
                ' The previous sale, stock, receipt quantity and date come from the item's row;
                ' without a match they keep the cleared values.
                If PrevSoldI >= 0 Then
                    Prev_Sold = Val(Dv_PrvsoldDtl.Item(PrevSoldI)("Sold").ToString & "")
                    Item_Updt_Qty = Val(Dv_PrvsoldDtl.Item(PrevSoldI)("Updt_Qty").ToString & "")
                    Prev_Stock = Val(Dv_PrvsoldDtl.Item(PrevSoldI)("Stock").ToString & "")
                    Prev_Sale_Billed_Date = Trim(Dv_PrvsoldDtl.Item(PrevSoldI)("Purc_Date").ToString & "")
                    Prev_RecdQty = Val(Dv_PrvsoldDtl.Item(PrevSoldI)("Received_Qty").ToString & "")
                End If
                If StockDaysI >= 0 Then
                    Item_Per_Day = Val(Dv_Stock_Days.Item(StockDaysI)("Per_Day").ToString & "")
                    ' Stock days are the previous stock divided by the daily rate, rounded to a
                    ' whole number by the "#0" format. This is done only when stock is above zero
                    ' and the daily rate is not zero.
                    ' Example: 120 / 7.5 gives 16.
                    If Prev_Stock > 0 AndAlso Item_Per_Day <> 0 Then Item_Stk_Days = VB.Format(Prev_Stock / Item_Per_Day, "#0")
                End If

                ' BatchI and BatchR now move to the previous batch detail and its batch, so every
                ' Prev_ value below comes from that batch and not from the one being received.
                BatchI = Dv_Batch_Dtl.Find(batch_id)
                If BatchI >= 0 Then
                    batch_id = Val(Dv_Batch_Dtl.Item(BatchI)("BatchDtl_Batch_Code").ToString & "")
                    BatchR = Dv_Batch.Find(batch_id)
                Else
                    BatchR = -1
                End If

                batch_id = Val(Dv_Dtl.Item(i)("Purc_Prev_BatchDtl_Code").ToString & "")
                PrvDtlI = Dv_PrvDtl.Find(batch_id)
                If PrvDtlI >= 0 Then Prev_Item_FreeQty = Val(Dv_PrvDtl.Item(PrvDtlI)("Purc_Free_Qty").ToString & "")
                ' The previous MRP comes from the batch row. The previous selling price and net
                ' cost are taxable plus tax amounts from the batch detail, built the same way as
                ' the current net cost.
                If BatchR >= 0 Then Prev_Batch_Mrp = Val(Dv_Batch.Item(BatchR)("Batch_Mrp").ToString & "")
                If BatchI >= 0 Then
                    Prev_Batch_Rate = Val(Dv_Batch_Dtl.Item(BatchI)("BatchDtl_Sal_Taxable").ToString & "") + Val(Dv_Batch_Dtl.Item(BatchI)("BatchDtl_sal_Tax_Amt").ToString & "")
                    Prev_Batch_NetCost = Val(Dv_Batch_Dtl.Item(BatchI)("BatchDtl_Pur_Taxable").ToString & "") + Val(Dv_Batch_Dtl.Item(BatchI)("BatchDtl_Pur_Tax_Amt").ToString & "")
                    Prev_Item_ROI = Val(Dv_Batch_Dtl.Item(BatchI)("BatchDtl_ROI").ToString & "")
                    If Val(Purchase_Print_Ini.Print_Profit) = 1 Then Prev_Item_ROI = Val(Dv_Batch_Dtl.Item(BatchI)("BatchDtl_Profit").ToString & "")
                    Prev_Batch_Taxable_Amt = Val(Dv_Batch_Dtl.Item(BatchI)("BatchDtl_Pur_Taxable").ToString & "")
                    Prev_Batch_Sal_Taxable_Amt = Val(Dv_Batch_Dtl.Item(BatchI)("BatchDtl_Sal_Taxable").ToString & "")
                End If

                ' Margin totals use the previous batch's taxable cost and taxable selling price
                ' per unit, times the received plus free quantity: for example 8.00 × 12 = 96 for
                ' cost and 10.00 × 12 = 120 for sale.
                Line_Total_Taxable_Cost_Amt = Val(Prev_Batch_Taxable_Amt) * Val(Item_Qty + Item_FreeQty)
                Line_Total_Taxable_Sal_Amt = Val(Prev_Batch_Sal_Taxable_Amt) * Val(Item_Qty + Item_FreeQty)

                ItemI = Dv_Item.Find(Item_code)
                Item_Decimal = Val(Dv_Item.Item(ItemI)("item_decimal").ToString & "")
                ' Quantities use the item's decimal places: 0 gives #0 and 3 gives #0.000, so 2.5
                ' prints as 2.500.
                Received_Qty_str = VB.Format(Item_Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0"c, Item_Decimal)))
                Prev_Recd_Qty_str = VB.Format(Prev_RecdQty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0"c, Item_Decimal)))

                lnCurTopMargin = rect_Dtl_P_Qty.Top + rect_Dtl_P_Qty.Height + 4
                ' When the next row would start at or below the paper width less nine row heights,
                ' the page is closed. The code draws the Continue note and two rules, saves the
                ' row index for the next call, prints the margin from the totals so far, and
                ' returns.
                If lnCurTopMargin >= lnPageWidth - (lnRowHeight * 9) Then

                    e.Graphics.DrawLine(Pens.Gray, lnLeftMargin, lnPageWidth - ((lnRowHeight + 4) * 3), lnPrintableWidth, lnPageWidth - ((lnRowHeight + 4) * 3))
                    Printfont = Replace_Print_Font(Printfont, New Font(lsFontname, 8, FontStyle.Bold))
                    rect_Dtl_Sno = New Rectangle(CInt(lnPrintableWidth - (lnPrintableWidth * 0.1)), lnCurTopMargin + 2, lnPrintableWidth * 0.1, lnRowHeight + 4)
                    e.Graphics.DrawString("Continue ...", Printfont, Brushes.Black, rect_Dtl_Sno, sFormatRight)

                    e.HasMorePages = True
                    ' The row that did not fit is not added to the totals. The next page starts
                    ' with that row, and the Page_Tot fields hold the totals through the row
                    ' before it.
                    More_Page_CurRow = i
                    More_Page_Ack = True
                    e.Graphics.DrawLine(Pens.Gray, lnLeftMargin, lnPageWidth - ((lnRowHeight + 4) * 2), lnPrintableWidth, lnPageWidth - ((lnRowHeight + 4) * 2))

                    ROI_Perc = Val(Dv_Sales.Item(0)("ROI_Perc").ToString)
                    If Val(Purchase_Print_Ini.Print_Profit) = 1 Then ROI_Perc = Val(Dv_Sales.Item(0)("Profit_Perc").ToString)

                    ' In ROI mode the margin percent is (sale − cost) × 100 / cost; profit mode
                    ' divides by the sale instead. For example, a sale of 120 and a cost of 100
                    ' give 20.00 and 16.67. A sale total of 0 prints 0.
                    If Tot_Taxable_Sal_Amt <> 0 Then
                        Mrgn_Perc = Val((Val(Tot_Taxable_Sal_Amt) - Val(Tot_Taxable_Net_Amt)) * 100) / Val(Tot_Taxable_Net_Amt)
                        If Val(Purchase_Print_Ini.Print_Profit) = 1 Then Mrgn_Perc = Val((Val(Tot_Taxable_Sal_Amt) - Val(Tot_Taxable_Net_Amt)) * 100) / Val(Tot_Taxable_Sal_Amt)
                    Else
                        Mrgn_Perc = 0
                    End If

                    If Val(Purchase_Print_Ini.Print_Profit) = 1 Then
                        ' The text shows the computed percent, an arrow, and the percent stored in
                        ' Dv_Sales, for example 20.00 -> 18.50.
                        Ar_Str_Mrgn_Perc = VB.Format(Val(Mrgn_Perc), "#0.00") & " -> " & VB.Format(Val(Dv_Sales.Item(0)("Profit_Perc").ToString), "#0.00")
                    Else
                        Ar_Str_Mrgn_Perc = VB.Format(Val(Mrgn_Perc), "#0.00") & " -> " & VB.Format(Val(Dv_Sales.Item(0)("ROI_Perc").ToString), "#0.00")
                    End If

                    Printfont = Replace_Print_Font(Printfont, New Font(lsFontname, 10, FontStyle.Bold))
                    ' The value goes just right of the Margin label. On pages without the header,
                    ' rect_Dtl_MrgnAmt keeps its empty default, so the text starts at the top-left
                    ' corner.
                    rect = New Rectangle(rect_Dtl_MrgnAmt.Left + rect_Dtl_MrgnAmt.Width, rect_Dtl_MrgnAmt.Top, lnPrintableWidth * 0.115, lnRowHeight)
                    e.Graphics.DrawString(Ar_Str_Mrgn_Perc, Printfont, Brushes.Black, rect, sFormat)

                    ' Exit Sub still runs Finally. The footer totals are left for the last page.
                    Exit Sub

                End If
                lnTotalTaxTranPrintLetters = lnTotalTaxTranPrintLetters + 1

                ' Every second printed row on the page gets a light gray band over both text lines
                ' (15 × 2 + 6); the band is filled before the text, so the text sits on top.
                If Val(lnTotalTaxTranPrintLetters Mod 2) = 0 Then
                    rect_sal_Tax = New Rectangle(lnLeftMargin, lnCurTopMargin - 2, lnPrintableWidth, lnRowHeight * 2 + 6)
                    pen.DashStyle = Drawing2D.DashStyle.Solid
                    pen.Color = Color.LightGray
                    e.Graphics.FillRectangle(pen.Brush, rect_sal_Tax)
                End If

                ' A star after the serial number marks a line whose net cost differs from the
                ' previous batch's. The two costs are compared after formatting, so small
                ' fractions below the format do not count: 10.50 against 10.75 prints "3 *". A
                ' previous cost of 0 never adds a star.
                If Val(Prev_Batch_NetCost) <> 0 And Val(VB.Format(Prev_Batch_NetCost, Format_AmtWithPaise)) <> Val(VB.Format(Batch_NetCost, Format_AmtWithPaise)) Then
                    sNo = sNo & " *"
                End If

                Printfont = Replace_Print_Font(Printfont, New Font(lsFontname, 8, FontStyle.Regular))
                rect_Dtl_Sno = New Rectangle(lnLeftMargin, lnCurTopMargin + 2, lnPrintableWidth * 0.025, lnRowHeight)
                ' The row cells repeat the heading layout, except that the item is 18 percent wide
                ' and the amount 6.5 percent. The item cell is 25 tall instead of 15, so a long
                ' name can wrap into the second line.
                rect_Dtl_Item = New Rectangle(rect_Dtl_Sno.Left + rect_Dtl_Sno.Width, rect_Dtl_Sno.Top, lnPrintableWidth * 0.18, 25)
                rect_Dtl_Qty = New Rectangle(rect_Dtl_Item.Left + rect_Dtl_Item.Width, rect_Dtl_Item.Top, lnPrintableWidth * 0.04, lnRowHeight)
                rect_Dtl_Fqty = New Rectangle(rect_Dtl_Qty.Left + rect_Dtl_Qty.Width, rect_Dtl_Qty.Top, lnPrintableWidth * 0.04, lnRowHeight)
                rect_Dtl_Rate = New Rectangle(rect_Dtl_Fqty.Left + rect_Dtl_Fqty.Width, rect_Dtl_Fqty.Top, lnPrintableWidth * 0.05, lnRowHeight)
                rect_Dtl_Dis_Amt = New Rectangle(rect_Dtl_Rate.Left + rect_Dtl_Rate.Width, rect_Dtl_Rate.Top, lnPrintableWidth * 0.055, lnRowHeight)
                rect_Dtl_Sch_Amt = New Rectangle(rect_Dtl_Dis_Amt.Left + rect_Dtl_Dis_Amt.Width, rect_Dtl_Dis_Amt.Top, lnPrintableWidth * 0.055, lnRowHeight)
                rect_Dtl_Tax_P = New Rectangle(rect_Dtl_Sch_Amt.Left + rect_Dtl_Sch_Amt.Width, rect_Dtl_Sch_Amt.Top, lnPrintableWidth * 0.045, lnRowHeight)
                rect_Dtl_P_Net_Cost = New Rectangle(rect_Dtl_Tax_P.Left + rect_Dtl_Tax_P.Width, rect_Dtl_Tax_P.Top, lnPrintableWidth * 0.05, lnRowHeight)
                rect_Dtl_Net_Cost = New Rectangle(rect_Dtl_P_Net_Cost.Left + rect_Dtl_P_Net_Cost.Width, rect_Dtl_P_Net_Cost.Top, lnPrintableWidth * 0.06, lnRowHeight)
                rect_Dtl_P_Selling = New Rectangle(rect_Dtl_Net_Cost.Left + rect_Dtl_Net_Cost.Width, rect_Dtl_Net_Cost.Top, lnPrintableWidth * 0.05, lnRowHeight)
                rect_Dtl_Selling = New Rectangle(rect_Dtl_P_Selling.Left + rect_Dtl_P_Selling.Width, rect_Dtl_P_Selling.Top, lnPrintableWidth * 0.05, lnRowHeight)
                rect_Dtl_P_Mrp = New Rectangle(rect_Dtl_Selling.Left + rect_Dtl_Selling.Width, rect_Dtl_Selling.Top, lnPrintableWidth * 0.05, lnRowHeight)
                rect_Dtl_Mrp = New Rectangle(rect_Dtl_P_Mrp.Left + rect_Dtl_P_Mrp.Width, rect_Dtl_P_Mrp.Top, lnPrintableWidth * 0.065, lnRowHeight)
                rect_Dtl_Amt = New Rectangle(rect_Dtl_Mrp.Left + rect_Dtl_Mrp.Width, rect_Dtl_Mrp.Top, lnPrintableWidth * 0.065, lnRowHeight)
                rect_Dtl_P_RoiPerc = New Rectangle(rect_Dtl_Amt.Left + rect_Dtl_Amt.Width, rect_Dtl_Amt.Top, lnPrintableWidth * 0.05, lnRowHeight)
                rect_Dtl_RoiPerc = New Rectangle(rect_Dtl_P_RoiPerc.Left + rect_Dtl_P_RoiPerc.Width, rect_Dtl_P_RoiPerc.Top, lnPrintableWidth * 0.05, lnRowHeight)
                lnCurTopMargin = lnCurTopMargin + lnRowHeight + 5

                rect_Dtl_Basic_Amt = New Rectangle(rect_Dtl_Fqty.Left + rect_Dtl_Fqty.Width, lnCurTopMargin, rect_Dtl_Rate.Width, lnRowHeight)
                rect_Dtl_P_Date = New Rectangle(rect_Dtl_P_Selling.Left + rect_Dtl_P_Selling.Width, lnCurTopMargin, rect_Dtl_Mrp.Width, lnRowHeight)
                rect_Dtl_P_Qty = New Rectangle(rect_Dtl_P_Date.Left + rect_Dtl_P_Date.Width, rect_Dtl_P_Date.Top, rect_Dtl_Amt.Width, lnRowHeight)
                rect_Dtl_S_Qty = New Rectangle(rect_Dtl_P_Qty.Left + rect_Dtl_P_Qty.Width, rect_Dtl_P_Qty.Top, rect_Dtl_P_RoiPerc.Width, lnRowHeight)
                rect_Dtl_Updt_Stock = New Rectangle(rect_Dtl_S_Qty.Left + rect_Dtl_S_Qty.Width, rect_Dtl_S_Qty.Top, rect_Dtl_P_RoiPerc.Width, lnRowHeight)
                rect_Dtl_Stock = New Rectangle(rect_Dtl_Updt_Stock.Left + rect_Dtl_Updt_Stock.Width, rect_Dtl_Updt_Stock.Top, rect_Dtl_RoiPerc.Width, lnRowHeight)
                rect_Dtl_Stk_Days = New Rectangle(rect_Dtl_Stock.Left + rect_Dtl_Stock.Width, rect_Dtl_Stock.Top, rect_Dtl_RoiPerc.Width, lnRowHeight)

                e.Graphics.DrawString(sNo, Printfont, Brushes.Black, rect_Dtl_Sno, sFormat)
                e.Graphics.DrawString(Item_Name, Printfont, Brushes.Black, rect_Dtl_Item, sFormat)
                e.Graphics.DrawString(Received_Qty_str, Printfont, Brushes.Black, rect_Dtl_Qty, sFormatRight)
                e.Graphics.DrawString(Prev_Recd_Qty_str, Printfont, Brushes.Black, rect_Dtl_P_Qty, sFormatRight)

                ' Sold, updated and stock quantities, stock days, basic amount and free quantity
                ' are passed as numbers and print as their default text, with no fixed decimals.
                e.Graphics.DrawString(Prev_Sold, Printfont, Brushes.Black, rect_Dtl_S_Qty, sFormatRight)
                e.Graphics.DrawString(Item_Updt_Qty, Printfont, Brushes.Black, rect_Dtl_Updt_Stock, sFormatRight)
                e.Graphics.DrawString(Prev_Stock, Printfont, Brushes.Black, rect_Dtl_Stock, sFormatRight)
                e.Graphics.DrawString(Item_Stk_Days, Printfont, Brushes.Black, rect_Dtl_Stk_Days, sFormatRight)
                e.Graphics.DrawString(Item_Basic_Amt, Printfont, Brushes.Black, rect_Dtl_Basic_Amt, sFormatRight)

                e.Graphics.DrawString(Prev_Sale_Billed_Date, Printfont, Brushes.Black, rect_Dtl_P_Date, sFormatRight)
                e.Graphics.DrawString(Item_FreeQty, Printfont, Brushes.Black, rect_Dtl_Fqty, sFormatRight)
                e.Graphics.DrawString(VB.Format(Val(Batch_Vat), "#0.00"), Printfont, Brushes.Black, rect_Dtl_Tax_P, sFormatRight)

                e.Graphics.DrawString(VB.Format(Val(Batch_Cost), Format_AmtWithPaise), Printfont, Brushes.Black, rect_Dtl_Rate, sFormatRight)
                e.Graphics.DrawString(VB.Format(Val(Item_Disc_Amt), Format_AmtWithPaise), Printfont, Brushes.Black, rect_Dtl_Dis_Amt, sFormatRight)
                e.Graphics.DrawString(VB.Format(Val(Item_Disc2_Amt), Format_AmtWithPaise), Printfont, Brushes.Black, rect_Dtl_Sch_Amt, sFormatRight)
                e.Graphics.DrawString(VB.Format(Val(Batch_NetCost), Format_AmtWithPaise), Printfont, Brushes.Black, rect_Dtl_Net_Cost, sFormatRight)
                e.Graphics.DrawString(VB.Format(Val(Prev_Batch_NetCost), Format_AmtWithPaise), Printfont, Brushes.Black, rect_Dtl_P_Net_Cost, sFormatRight)

                e.Graphics.DrawString(VB.Format(Val(Batch_Rate), Format_AmtWithPaise), Printfont, Brushes.Black, rect_Dtl_Selling, sFormatRight)
                e.Graphics.DrawString(VB.Format(Val(Prev_Batch_Rate), Format_AmtWithPaise), Printfont, Brushes.Black, rect_Dtl_P_Selling, sFormatRight)
                e.Graphics.DrawString(VB.Format(Val(Batch_Mrp), Format_AmtWithPaise), Printfont, Brushes.Black, rect_Dtl_Mrp, sFormatRight)
                e.Graphics.DrawString(VB.Format(Val(Prev_Batch_Mrp), Format_AmtWithPaise), Printfont, Brushes.Black, rect_Dtl_P_Mrp, sFormatRight)

                e.Graphics.DrawString(VB.Format(Val(Item_Net_Amt), Format_AmtWithPaise), Printfont, Brushes.Black, rect_Dtl_Amt, sFormatRight)
                e.Graphics.DrawString(VB.Format(Batch_roi, "#0.00"), Printfont, Brushes.Black, rect_Dtl_RoiPerc, sFormatRight)
                e.Graphics.DrawString(VB.Format(Prev_Item_ROI, "#0.00"), Printfont, Brushes.Black, rect_Dtl_P_RoiPerc, sFormatRight)

                ' Running totals take in the whole row and are then copied to the Page_Tot fields
                ' at once, so a break on a later row resumes from totals that match what was
                ' printed.
                Tot_Qty = Val(Tot_Qty) + Item_Qty
                Tot_FreeQty = Val(Tot_FreeQty) + Item_FreeQty
                Tot_Dis_Amt = Val(Tot_Dis_Amt) + Item_Tot_Disc_Amt
                Tot_Vat_Amt = Val(Tot_Vat_Amt) + Item_Vat_Amt
                Tot_Net_Amt = Val(Tot_Net_Amt) + Item_Net_Amt
                Tot_Sal_Amt = Val(Tot_Sal_Amt) + Line_Total_Net_Sal_Amt
                Tot_Mrp_Amt = Val(Tot_Mrp_Amt) + Item_Basic_Amt
                Tot_Taxable_Net_Amt = Val(Tot_Taxable_Net_Amt) + Line_Total_Taxable_Cost_Amt
                Tot_Taxable_Sal_Amt = Val(Tot_Taxable_Sal_Amt) + Line_Total_Taxable_Sal_Amt

                Page_Tot_Qty = Tot_Qty
                Page_Tot_FreeQty = Tot_FreeQty
                Page_Tot_Dis_Amt = Tot_Dis_Amt
                Page_Tot_Vat_Amt = Tot_Vat_Amt
                Page_Tot_Net_Amt = Tot_Net_Amt
                Page_Tot_Sal_Amt = Tot_Sal_Amt
                Page_Tot_Taxable_Net_Amt = Tot_Taxable_Net_Amt
                Page_Tot_Taxable_Sal_Amt = Tot_Taxable_Sal_Amt
                Page_Tot_Mrp_Amt = Tot_Mrp_Amt

            Next

            ' These lines run only after the loop ends, because a page break leaves through Exit
            ' Sub. A finished loop leaves i at Dv_Dtl.Count, or at the start row when nothing was
            ' left, so the check passes and the paging state is reset for the next job.
            More_Page_CurRow = i
            If i >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                More_Page_Ack = False
                e.HasMorePages = False
            End If

            ' The margin for the last page is built the same way as at a page break, from the
            ' totals of all rows.
            ROI_Perc = Val(Dv_Sales.Item(0)("ROI_Perc").ToString)
            If Val(Purchase_Print_Ini.Print_Profit) = 1 Then ROI_Perc = Val(Dv_Sales.Item(0)("Profit_Perc").ToString)

            If Tot_Taxable_Sal_Amt <> 0 Then
                Mrgn_Perc = Val((Val(Tot_Taxable_Sal_Amt) - Val(Tot_Taxable_Net_Amt)) * 100) / Val(Tot_Taxable_Net_Amt)
                If Val(Purchase_Print_Ini.Print_Profit) = 1 Then Mrgn_Perc = Val((Val(Tot_Taxable_Sal_Amt) - Val(Tot_Taxable_Net_Amt)) * 100) / Val(Tot_Taxable_Sal_Amt)
            Else
                Mrgn_Perc = 0
            End If

            If Val(Purchase_Print_Ini.Print_Profit) = 1 Then
                Ar_Str_Mrgn_Perc = VB.Format(Val(Mrgn_Perc), "#0.00") & " -> " & VB.Format(Val(Dv_Sales.Item(0)("Profit_Perc").ToString), "#0.00")
            Else
                Ar_Str_Mrgn_Perc = VB.Format(Val(Mrgn_Perc), "#0.00") & " -> " & VB.Format(Val(Dv_Sales.Item(0)("ROI_Perc").ToString), "#0.00")
            End If

            Printfont = Replace_Print_Font(Printfont, New Font(lsFontname, 10, FontStyle.Bold))
            rect = New Rectangle(rect_Dtl_MrgnAmt.Left + rect_Dtl_MrgnAmt.Width, rect_Dtl_MrgnAmt.Top, lnPrintableWidth * 0.115, lnRowHeight)
            e.Graphics.DrawString(Ar_Str_Mrgn_Perc, Printfont, Brushes.Black, rect, sFormat)

            ' The footer rule sits at the paper width − 19 × 7 + 15, for example 1100 − 133 + 15 =
            ' 982, a fixed spot near the bottom however many rows were printed.
            lnCurTopMargin = lnPageWidth - ((lnRowHeight + 4) * 7)
            lnCurTopMargin = lnCurTopMargin + lnRowHeight

            e.Graphics.DrawLine(Pens.Gray, lnLeftMargin, lnCurTopMargin, lnPrintableWidth, lnCurTopMargin)

            Printfont = Replace_Print_Font(Printfont, New Font(lsFontname, 8, FontStyle.Bold))
            ' Each footer label is paired with the value cell after it: basic amount, total
            ' quantity, discount, GST, the manual second discount under Ret Amt, round-off and net
            ' amount. The cell widths add up to 95 percent.
            rect_Dtl_Basic_Hd = New Rectangle(lnLeftMargin, lnCurTopMargin + 2, lnPrintableWidth * 0.09, lnRowHeight)
            rect_Dtl_Item = New Rectangle(rect_Dtl_Basic_Hd.Left + rect_Dtl_Basic_Hd.Width, rect_Dtl_Basic_Hd.Top, lnPrintableWidth * 0.08, lnRowHeight)
            rect_Dtl_P_Qty = New Rectangle(rect_Dtl_Item.Left + rect_Dtl_Item.Width, rect_Dtl_Item.Top, lnPrintableWidth * 0.06, lnRowHeight)
            rect_Dtl_Qty = New Rectangle(rect_Dtl_P_Qty.Left + rect_Dtl_P_Qty.Width, rect_Dtl_P_Qty.Top, lnPrintableWidth * 0.06, lnRowHeight)
            rect_Dtl_Fqty = New Rectangle(rect_Dtl_Qty.Left + rect_Dtl_Qty.Width, rect_Dtl_Qty.Top, lnPrintableWidth * 0.06, lnRowHeight)
            rect_Dtl_Rate = New Rectangle(rect_Dtl_Fqty.Left + rect_Dtl_Fqty.Width, rect_Dtl_Fqty.Top, lnPrintableWidth * 0.06, lnRowHeight)
            rect_Dtl_Tax_P = New Rectangle(rect_Dtl_Rate.Left + rect_Dtl_Rate.Width, rect_Dtl_Rate.Top, lnPrintableWidth * 0.07, lnRowHeight)
            rect_Dtl_P_Net_Cost = New Rectangle(rect_Dtl_Tax_P.Left + rect_Dtl_Tax_P.Width, rect_Dtl_Tax_P.Top, lnPrintableWidth * 0.06, lnRowHeight)
            rect_Dtl_Net_Cost = New Rectangle(rect_Dtl_P_Net_Cost.Left + rect_Dtl_P_Net_Cost.Width, rect_Dtl_P_Net_Cost.Top, lnPrintableWidth * 0.07, lnRowHeight)
            rect_Dtl_P_Selling = New Rectangle(rect_Dtl_Net_Cost.Left + rect_Dtl_Net_Cost.Width, rect_Dtl_Net_Cost.Top, lnPrintableWidth * 0.06, lnRowHeight)
            rect_Dtl_Selling = New Rectangle(rect_Dtl_P_Selling.Left + rect_Dtl_P_Selling.Width, rect_Dtl_P_Selling.Top, lnPrintableWidth * 0.07, lnRowHeight)
            rect_Dtl_P_Mrp = New Rectangle(rect_Dtl_Selling.Left + rect_Dtl_Selling.Width, rect_Dtl_Selling.Top, lnPrintableWidth * 0.07, lnRowHeight)
            rect_Dtl_Mrp = New Rectangle(rect_Dtl_P_Mrp.Left + rect_Dtl_P_Mrp.Width, rect_Dtl_P_Mrp.Top, lnPrintableWidth * 0.07, lnRowHeight)
            rect_Dtl_Amt = New Rectangle(rect_Dtl_Mrp.Left + rect_Dtl_Mrp.Width, rect_Dtl_Mrp.Top, lnPrintableWidth * 0.07, lnRowHeight)

            e.Graphics.DrawString("Tot Qty : ", Printfont, Brushes.Black, rect_Dtl_P_Qty, sFormat)
            e.Graphics.DrawString("Basic Amt : ", Printfont, Brushes.Black, rect_Dtl_Basic_Hd, sFormat)
            e.Graphics.DrawString("Dis Amt:", Printfont, Brushes.Black, rect_Dtl_Fqty, sFormat)
            e.Graphics.DrawString("GST Amt:", Printfont, Brushes.Black, rect_Dtl_Tax_P, sFormatRight)
            e.Graphics.DrawString("Ret Amt:", Printfont, Brushes.Black, rect_Dtl_Net_Cost, sFormat)
            e.Graphics.DrawString("RoundOff:", Printfont, Brushes.Black, rect_Dtl_Selling, sFormat)
            e.Graphics.DrawString("Net Amt:", Printfont, Brushes.Black, rect_Dtl_Mrp, sFormatRight)

            ' The basic amount total is Tot_Mrp_Amt, which the row loop fills from each line's
            ' Purc_Basic_Amt.
            e.Graphics.DrawString(VB.Format(Val(Tot_Mrp_Amt), Format_AmtWithPaise), Printfont, Brushes.Black, rect_Dtl_Item, sFormat)

            ' Total quantity counts received units only; the free quantity total is kept but not
            ' printed here.
            e.Graphics.DrawString(Tot_Qty, Printfont, Brushes.Black, rect_Dtl_Qty, sFormat)
            e.Graphics.DrawString(VB.Format(Val(Tot_Dis_Amt), "#0.00"), Printfont, Brushes.Black, rect_Dtl_Rate, sFormat)
            e.Graphics.DrawString(VB.Format(Val(Tot_Vat_Amt), "#0.00"), Printfont, Brushes.Black, rect_Dtl_P_Net_Cost, sFormat)

            ' Ret Amt, round-off and net amount come straight from the purchase head, not from the
            ' row totals.
            e.Graphics.DrawString(VB.Format(Val(Dv_Head.Item(0)("Purc_Manual_Disc2_Amt")), "#0.00"), Printfont, Brushes.Black, rect_Dtl_P_Selling, sFormat)
            e.Graphics.DrawString(VB.Format(Val(Dv_Head.Item(0)("Purc_Round_off_Amt")), "#0.00"), Printfont, Brushes.Black, rect_Dtl_P_Mrp, sFormat)
            e.Graphics.DrawString(VB.Format(Val(Dv_Head.Item(0)("Purc_Net_Amt")), Format_AmtWithPaise), Printfont, Brushes.Black, rect_Dtl_Amt, sFormat)

            ' A rule sits 22.5 units below the totals row (15 × 1.5), and the remarks start the
            ' same distance below it.
            lnCurTopMargin = lnCurTopMargin + lnRowHeight * 1.5

            e.Graphics.DrawLine(Pens.Gray, lnLeftMargin, lnCurTopMargin, lnPrintableWidth, lnCurTopMargin)

            lnCurTopMargin = lnCurTopMargin + lnRowHeight * 1.5

            Dim rect_Rem_Hd As New Rectangle

            rect_Rem_Hd = New Rectangle(lnLeftMargin, lnCurTopMargin, lnPrintableWidth * 0.15, lnRowHeight)
            Ar_Str_Mrgn_Perc = "Remarks : "
            e.Graphics.DrawString(Ar_Str_Mrgn_Perc, Printfont, Brushes.Black, rect_Rem_Hd, sFormat)

            ' The remarks take the rest of the width, starting 10 units after the label.
            rect_Rem_Hd = New Rectangle(rect_Rem_Hd.Left + rect_Rem_Hd.Width + 10, lnCurTopMargin, lnPrintableWidth - rect_Rem_Hd.Width, lnRowHeight)
            Ar_Str_Mrgn_Perc = Dv_Head.Item(0)("Purc_Remarks") & ""
            Printfont = Replace_Print_Font(Printfont, New Font(lsFontname, 8, FontStyle.Regular))
            e.Graphics.DrawString(Ar_Str_Mrgn_Perc, Printfont, Brushes.Black, rect_Rem_Hd, sFormat)

            lnCurTopMargin = lnCurTopMargin + (lnRowHeight * 3)
            Printfont = Replace_Print_Font(Printfont, New Font(lsFontname, 8, FontStyle.Bold))

            ' The approval block sits three rows lower in the right 20 percent of the width; the
            ' line drawn one row above the text is the signing line.
            rect_Dtl_MrgnAmt = New Rectangle(lnPrintableWidth - (lnPrintableWidth * 0.2), lnCurTopMargin, lnPrintableWidth * 0.2, lnRowHeight)
            Ar_Str_Mrgn_Perc = "Approved By"
            e.Graphics.DrawString(Ar_Str_Mrgn_Perc, Printfont, Brushes.Black, rect_Dtl_MrgnAmt, sFormatCenter)

            e.Graphics.DrawLine(pen, rect_Dtl_MrgnAmt.Left, lnCurTopMargin - lnRowHeight, lnPrintableWidth, lnCurTopMargin - lnRowHeight)

            ' PC_Height records the bottom of the printed content, one row below the Approved By
            ' text.
            PC_Height = lnCurTopMargin + lnRowHeight

        Catch Ex As Exception
            ' Any failure is shown through ShowErrorMsg with this routine's name, and the page
            ' ends with whatever was drawn so far.
            ShowErrorMsg("Printing", "Print_PrintPage_Purchase_WinPrint_Job_03", Ex, "", MsgBoxStyle.Critical)
            Exit Sub
        Finally
            ' Printfont is still Nothing if a failure came before the first font was set, hence
            ' the check. The fixed fonts and pens are created before Try, so they can be disposed
            ' without a check.
            If Printfont IsNot Nothing Then Printfont.Dispose()
            PrintfontBold.Dispose()
            PrintfontReg.Dispose()
            penThick.Dispose()
            pen.Dispose()
        End Try
    End Sub

End Class
