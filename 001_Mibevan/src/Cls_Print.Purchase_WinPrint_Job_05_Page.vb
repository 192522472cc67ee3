' Draws one printed page of a purchase receipt report as a PrintPage handler. Each page draws an
' optional logo, the company name, a title looked up from tran_ref_master, a three-column summary
' of supplier, invoice and G.R.N details, column headings and one row per purchase detail line.
' Each row follows lookups from the detail row to its batch detail, batch, previous batch detail
' and item, and carries either ROI or profit figures depending on Purchase_Print_Ini.Print_Profit.
' Paging uses the shared field More_Page_CurRow, which holds the detail row to start from; the
' Page_Tot_* fields carry running totals from one page call to the next. The footer row with
' totals and the item-wise ROI or profit percentage is drawn only when the last detail row has
' been placed.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Data
Imports System.Math
Partial Public Class Cls_Print

    ''' <summary>
    ''' The sender must be a PrintDocument because it is cast to one to read page settings. The
    ''' handler either ends early with HasMorePages set and More_Page_CurRow pointing at the first
    ''' unprinted row, or finishes the list, draws the footer and sets PC_Height.
    ''' </summary>
    Private Sub Print_PrintPage_Purchase_WinPrint_Job_05(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Landscape only changes how the usable width is scaled and which height is used as the
        ' bottom limit.
        Dim Is_Landscape As Boolean = CType(sender, Drawing.Printing.PrintDocument).DefaultPageSettings.Landscape
        Dim Str_Cat_Name As String
        Dim Item_Name As String
        Dim Item_Brand_Name As String
        Dim Loop_Index As Integer
        Dim Item_Index As Integer
        Dim BatchDtlIndex As Integer
        Dim Batch_Index As Integer
        Dim Row_Count As Integer
        Dim BarBatchdtlcode As String
        Dim Batchcode As String
        Dim Item_Decimal As Integer
        Dim Batch_Mrp As Double
        Dim Batch_Selling As Double
        Dim Gst_Amt As Double
        Dim Cost As Double
        Dim Recd_Qty As Double
        Dim Free_Qty As Double
        Dim Recd_Qty_Str As String
        Dim Prev_Recd_Qty_Str As String
        Dim Disc_Amt As Double
        Dim Vat_Amt As Double

        Dim Net_Amt As Double
        Dim Tot_Amt As Double
        Dim Tot_Qty As Double
        Dim Tot_Free_Qty As Double
        Dim Tot_Dis_Amt As Double
        Dim Sno As String
        Dim Tot_Vat_Amt As Double
        Dim Tot_Net_Amt As Double
        Dim Tot_Sal_Amt As Double
        Dim Tot_Taxable_Net_Amt As Double
        Dim Tot_Taxable_Sal_Amt As Double
        Dim PrevBatchIndex As Integer
        Dim Prev_BarBatchdtlcode As String
        Dim Prev_Recd_Qty As Double
        Dim Prev_Free_Qty As Double
        Dim Prev_Batch_Mrp As Double
        Dim Prev_Taxable_Net_Amt As Double
        Dim Prev_Taxable_Sal_Amt As Double
        Dim Tot_Roi_Amt, Prev_Sal_Taxable, Prev_Tot_Pur_Taxable As Double
        Dim Prev_Batch_Roi As Double
        Dim ItemWiseTotal_Roi_Amt As Double
        Dim Pur_Roi_Amt As Double
        Dim Prev_Disc_Amt As Double
        Dim Prev_Net_Amt As Double
        Dim Tot_Roi_Perc As Double
        Dim Item_Id As Long
        ' PrintLine is the usable width. Every column and header cell below is a fraction of it,
        ' so the layout scales with the margins.
        Dim PrintLine As Integer = e.MarginBounds.Width         'for Straight Line
        Dim PrintLeft As Integer = 0
        Dim PrintTop As Integer = 0
        ' RowHeight drives the row spacing, the page-break threshold and the footer position near
        ' the bottom.
        Dim RowHeight As Integer = 15
        Dim StrFormat1 As New StringFormat
        Dim StrFormat2 As New StringFormat
        Dim StrFormat3 As New StringFormat
        Dim Rec_Print As New Rectangle
        Dim myPen As Pen = New Pen(Color.Gray, 1) 'Design Line
        Dim Rectangle1 As New Rectangle
        Dim Rectangle2 As New Rectangle
        Dim Rectangle3 As New Rectangle
        Dim Rectangle4 As New Rectangle
        Dim Rectangle5 As New Rectangle
        Dim Rectangle6 As New Rectangle
        Dim Rectangle7 As New Rectangle
        Dim Rectangle8 As New Rectangle
        Dim Rectangle9 As New Rectangle
        Dim Rectangle10 As New Rectangle
        Dim Rectangle11 As New Rectangle
        Dim Rectangle12 As New Rectangle
        Dim Rectangle13 As New Rectangle
        Dim Rectangle14 As New Rectangle
        Dim Prv_Fnt_Name As String = "Verdana"
        Dim Fnt As Font
        Dim Print_Perc As Double = 1
        Dim Ht As Integer
        ' Cut-sheet mode prints on half the paper height. A paper height of 1169, for example,
        ' gives Ht 584 after conversion to Integer.
        If Prop_Print_A4Cut_Sheet = True Then Print_Perc = 0.5
        ' Ht is the bottom limit that the page-break test and the footer are measured from.
        Ht = CType(sender, Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * Print_Perc
        ' In landscape the width is halved in cut-sheet mode, while Ht switches to the full margin
        ' height and ignores Print_Perc.
        If Is_Landscape = True Then
            PrintLine = e.MarginBounds.Width * Print_Perc
            Ht = e.MarginBounds.Height  'for Straight Line
        End If
        ' StrFormat1 is left-aligned, StrFormat2 right-aligned and StrFormat3 centred, all centred
        ' vertically within their rectangles.
        StrFormat1.Alignment = StringAlignment.Near
        StrFormat1.LineAlignment = StringAlignment.Center

        StrFormat2.Alignment = StringAlignment.Far
        StrFormat2.LineAlignment = StringAlignment.Center

        StrFormat3.Alignment = StringAlignment.Center
        StrFormat3.LineAlignment = StringAlignment.Center

        ' A start row of 0 means a fresh print run, so the totals carried from a previous run are
        ' cleared. Later pages keep the totals accumulated so far.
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
        ' The running totals are copied into locals. Each printed row adds to them and writes them
        ' straight back to the Page_Tot_* fields, so a row deferred to the next page is not
        ' counted twice.
        Tot_Qty = Page_Tot_Qty
        Tot_Free_Qty = Page_Tot_FreeQty
        Tot_Dis_Amt = Page_Tot_Dis_Amt
        Tot_Vat_Amt = Page_Tot_Vat_Amt
        Tot_Net_Amt = Page_Tot_Net_Amt
        Tot_Sal_Amt = Page_Tot_Sal_Amt
        Tot_Taxable_Net_Amt = Page_Tot_Taxable_Net_Amt
        Tot_Taxable_Sal_Amt = Page_Tot_Taxable_Sal_Amt
        Try
            Dim Imge As Image
            'HeaderLine
            If Not Purchase_Print_Ini.Image = String.Empty Then
                ' The bitmap is loaded from disk on every page and disposed right after drawing,
                ' which releases the file.
                Imge = Bitmap.FromFile(Purchase_Print_Ini.Image)
                ' A configured width of 0 stretches the image to the right edge; a height of 0
                ' falls back to 50.
                Rec_Print = New Drawing.Rectangle(Purchase_Print_Ini.Image_Left, Purchase_Print_Ini.Image_Top,
                                                  IIf(Purchase_Print_Ini.Image_Width <> 0, Purchase_Print_Ini.Image_Width, (PrintLine - Purchase_Print_Ini.Image_Left)),
                                                  IIf(Purchase_Print_Ini.Image_Height <> 0, Purchase_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(Imge, Rec_Print)
                Imge.Dispose()
            End If
            Str_Cat_Name = ""

            Str_Cat_Name = Prop_CompName
            ' A CompName_Top of -999 hides the company name by drawing an empty string in its
            ' place.
            If Purchase_Print_Ini.CompName_Top = -999 Then Str_Cat_Name = ""
            ' Bold is the default; the next line replaces the font with a regular one when
            ' CompName_Font_Bold is False.
            Fnt = New Drawing.Font(Purchase_Print_Ini.CompName_Font_Name, Purchase_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Purchase_Print_Ini.CompName_Font_Bold = False Then Fnt = New Drawing.Font(Purchase_Print_Ini.CompName_Font_Name, Purchase_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' A zero width is written back into Purchase_Print_Ini. Later pages therefore reuse
            ' the width computed on the first page instead of recomputing it.
            If Purchase_Print_Ini.CompName_Width = 0 Then Purchase_Print_Ini.CompName_Width = PrintLine - Purchase_Print_Ini.CompName_Left
            Rec_Print = New Drawing.Rectangle(Purchase_Print_Ini.CompName_Left, Purchase_Print_Ini.CompName_Top, Purchase_Print_Ini.CompName_Width, Purchase_Print_Ini.CompName_Height)
            ' Only the first letter of CompName_Align counts: L aligns left, R aligns right and
            ' anything else centres.
            If Mid(Purchase_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str_Cat_Name, Fnt, Brushes.Black, Rec_Print, StrFormat1)
            ElseIf Mid(Purchase_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str_Cat_Name, Fnt, Brushes.Black, Rec_Print, StrFormat2)
            Else
                e.Graphics.DrawString(Str_Cat_Name, Fnt, Brushes.Black, Rec_Print, StrFormat3)
            End If

            ' The lines below are placed from the company name's top (the page's top when -999
            ' hides the name), not its bottom, two rows down.
            If Purchase_Print_Ini.CompName_Top = -999 Then PrintTop = 0 Else PrintTop = Rec_Print.Y
            PrintTop += (RowHeight) * 2
            ' The report title comes from tran_ref_master for screen code 16 and the header's book
            ' type. Val keeps the concatenated SQL value numeric, so a blank book type becomes 0.
            Str_Cat_Name = ModCommon_Variables.Con.GetValue("select Tran_Ref_Desc from tran_ref_master where tran_ref_screen_code = 16 and Tran_ref_Book_Type = " & Val(Dv_Head.Item(0).Item("purc_book_type").ToString & ""))
            ' The title spans the full width and is centred.
            Rec_Print = New Drawing.Rectangle(PrintLeft, PrintTop, PrintLine, RowHeight)
            Fnt = New Drawing.Font(Prv_Fnt_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Str_Cat_Name, Fnt, Brushes.Black, Rec_Print, StrFormat3)

            PrintTop += (RowHeight)
            ' A separator line is drawn, then a 4-unit gap is left before the summary block.
            e.Graphics.DrawLine(Pens.Gray, PrintLeft, PrintTop, PrintLine, PrintTop)
            PrintTop += 4
            'Line1=================================================================================================================
            Rectangle1 = New Rectangle(PrintLeft, PrintTop, PrintLine * 0.34, RowHeight)
            ' The first summary row splits the width 34/33/33 percent. The supplier name from
            ' Dv_Cust row 0 fills the whole first cell.
            Rectangle2 = New Rectangle(Rectangle1.Left, Rectangle1.Top, Rectangle1.Width, Rectangle1.Height)
            Item_Name = Dv_Cust.Item(0).Item("Dist_Name").ToString
            Fnt = New Drawing.Font(Prv_Fnt_Name, 10, FontStyle.Bold)
            e.Graphics.DrawString(Item_Name, Fnt, Brushes.Black, Rectangle2, StrFormat1)

            Rectangle1 = New Rectangle(Rectangle1.Left + Rectangle1.Width, Rectangle1.Top, PrintLine * 0.33, Rectangle1.Height)
            ' In the middle column the label takes 40 percent of the cell and the value takes the
            ' remaining 60 percent.
            Rectangle2 = New Rectangle(Rectangle1.Left, Rectangle1.Top, Rectangle1.Width * 0.4, Rectangle1.Height)
            Item_Name = "R.O.I Amount"
            ' Setting Print_Profit to 1 switches the labels from R.O.I to Profit wording.
            If Val(Purchase_Print_Ini.Print_Profit) = 1 Then Item_Name = "Profit Amount"
            Fnt = New Drawing.Font(Prv_Fnt_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Item_Name, Fnt, Brushes.Black, Rectangle2, StrFormat1)

            Rectangle3 = New Rectangle(Rectangle2.Left + Rectangle2.Width, Rectangle2.Top, Rectangle1.Width * 0.6, Rectangle2.Height)
            ' The amount shown here is Profit_Amt from Dv_Sales row 0 with two decimals, under
            ' either label.
            Item_Name = Format(Val(Dv_Sales(0)("Profit_Amt").ToString()), "#0.00")
            Fnt = New Drawing.Font(Prv_Fnt_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Item_Name, Fnt, Brushes.Black, Rectangle3, StrFormat1)

            Rectangle1 = New Rectangle(Rectangle1.Left + Rectangle1.Width, Rectangle1.Top, PrintLine * 0.33, Rectangle1.Height)
            ' The right column reverses the split: a right-aligned label takes 60 percent and the
            ' value takes 40 percent.
            Rectangle2 = New Rectangle(Rectangle1.Left, Rectangle1.Top, Rectangle1.Width * 0.6, Rectangle1.Height)
            Item_Name = "R.O.I %"
            If Val(Purchase_Print_Ini.Print_Profit) = 1 Then Item_Name = "Profit %"
            Fnt = New Drawing.Font(Prv_Fnt_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Item_Name, Fnt, Brushes.Black, Rectangle2, StrFormat2)

            Rectangle3 = New Rectangle(Rectangle2.Left + Rectangle2.Width, Rectangle2.Top, Rectangle1.Width * 0.4, Rectangle2.Height)
            Item_Name = Format(Val(Dv_Sales(0)("ROI_Perc").ToString()), "#0.00")
            ' In profit mode Profit_Perc replaces the ROI_Perc value read on the line above.
            If Val(Purchase_Print_Ini.Print_Profit) = 1 Then Item_Name = Format(Val(Dv_Sales(0)("Profit_Perc").ToString()), "#0.00")
            Fnt = New Drawing.Font(Prv_Fnt_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Item_Name, Fnt, Brushes.Black, Rectangle3, StrFormat2)

            ' The second block stacks three label/value pairs per column. Each pair moves down by
            ' one row by adding Height to the previous rectangle's Top.
            PrintTop = PrintTop + (RowHeight + 5)
            Rectangle1 = New Rectangle(PrintLeft, PrintTop, PrintLine * 0.34, RowHeight)
            Rectangle2 = New Rectangle(Rectangle1.Left, Rectangle1.Top, Rectangle1.Width * 0.4, Rectangle1.Height)
            Item_Name = "Invoice Date"
            Fnt = New Drawing.Font(Prv_Fnt_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Item_Name, Fnt, Brushes.Black, Rectangle2, StrFormat1)

            Rectangle3 = New Rectangle(Rectangle2.Left + Rectangle2.Width, Rectangle2.Top, Rectangle1.Width * 0.6, Rectangle2.Height)
            ' Dates are printed day first, as dd/MM/yyyy.
            Item_Name = Format(Dv_Head.Item(0).Item("Purc_Inv_Dt"), "dd/MM/yyyy")
            Fnt = New Drawing.Font(Prv_Fnt_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Item_Name, Fnt, Brushes.Black, Rectangle3, StrFormat1)

            Rectangle2 = New Rectangle(Rectangle2.Left, Rectangle2.Top + Rectangle2.Height, Rectangle2.Width, Rectangle2.Height)
            Item_Name = "Invoice Number"
            Fnt = New Drawing.Font(Prv_Fnt_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Item_Name, Fnt, Brushes.Black, Rectangle2, StrFormat1)

            Rectangle3 = New Rectangle(Rectangle3.Left, Rectangle3.Top + Rectangle3.Height, Rectangle3.Width, Rectangle3.Height)
            Item_Name = Dv_Head.Item(0).Item("Purc_Inv_no").ToString
            Fnt = New Drawing.Font(Prv_Fnt_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Item_Name, Fnt, Brushes.Black, Rectangle3, StrFormat1)

            Rectangle2 = New Rectangle(Rectangle2.Left, Rectangle2.Top + Rectangle2.Height, Rectangle2.Width, Rectangle2.Height)
            Item_Name = "Invoice Amount"
            Fnt = New Drawing.Font(Prv_Fnt_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Item_Name, Fnt, Brushes.Black, Rectangle2, StrFormat1)

            Rectangle3 = New Rectangle(Rectangle3.Left, Rectangle3.Top + Rectangle3.Height, Rectangle3.Width, Rectangle3.Height)
            ' Format_AmtWithPaise is the shared format string used for money values throughout the
            ' page.
            Item_Name = Format(Val(Dv_Head.Item(0).Item("Purc_Inv_Amt").ToString()), Format_AmtWithPaise)
            Fnt = New Drawing.Font(Prv_Fnt_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Item_Name, Fnt, Brushes.Black, Rectangle3, StrFormat1)

            ' Rectangle1.Top still holds the block's first row, so the middle column starts level
            ' with the left column.
            Rectangle1 = New Rectangle(Rectangle1.Left + Rectangle1.Width, Rectangle1.Top, PrintLine * 0.33, Rectangle1.Height)
            Rectangle2 = New Rectangle(Rectangle1.Left, Rectangle1.Top, Rectangle1.Width * 0.4, Rectangle1.Height)
            Item_Name = "Cash Discount"
            Fnt = New Drawing.Font(Prv_Fnt_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Item_Name, Fnt, Brushes.Black, Rectangle2, StrFormat1)

            Rectangle3 = New Rectangle(Rectangle2.Left + Rectangle2.Width, Rectangle2.Top, Rectangle1.Width * 0.6, Rectangle2.Height)
            ' The cash discount is shown as a percentage followed by its amount, for example
            ' "2.00%, 150.00".
            Item_Name = Format(Val(Dv_Head.Item(0).Item("Purc_Cash_Disc1_Perc").ToString()), "#0.00") & "%, " & _
                        Format(Val(Dv_Head.Item(0).Item("Purc_Cash_Disc1_Amt").ToString()), Format_AmtWithPaise)
            Fnt = New Drawing.Font(Prv_Fnt_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Item_Name, Fnt, Brushes.Black, Rectangle3, StrFormat1)

            Rectangle2 = New Rectangle(Rectangle2.Left, Rectangle2.Top + Rectangle2.Height, Rectangle2.Width, Rectangle2.Height)
            Item_Name = "Gst"
            Fnt = New Drawing.Font(Prv_Fnt_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Item_Name, Fnt, Brushes.Black, Rectangle2, StrFormat1)

            Rectangle3 = New Rectangle(Rectangle3.Left, Rectangle3.Top + Rectangle3.Height, Rectangle3.Width, Rectangle3.Height)
            Item_Name = Format(Val(Dv_Head.Item(0).Item("Purc_Vat_Amt").ToString()), Format_AmtWithPaise)
            Fnt = New Drawing.Font(Prv_Fnt_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Item_Name, Fnt, Brushes.Black, Rectangle3, StrFormat1)

            Rectangle2 = New Rectangle(Rectangle2.Left, Rectangle2.Top + Rectangle2.Height, Rectangle2.Width, Rectangle2.Height)
            Item_Name = "User"
            Fnt = New Drawing.Font(Prv_Fnt_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Item_Name, Fnt, Brushes.Black, Rectangle2, StrFormat1)

            Rectangle3 = New Rectangle(Rectangle3.Left, Rectangle3.Top + Rectangle3.Height, Rectangle3.Width, Rectangle3.Height)
            Item_Name = Dv_Head.Item(0).Item("User_Id").ToString
            Fnt = New Drawing.Font(Prv_Fnt_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Item_Name, Fnt, Brushes.Black, Rectangle3, StrFormat1)

            ' PrintTop is taken from the bottom of the third stacked row plus 3. The right column
            ' has the same three rows, so this is also the bottom of the whole block.
            PrintTop = CInt(Rectangle2.Top + Rectangle2.Height + 3)
            ' The right column also starts from Rectangle1.Top, the first row of the block.
            Rectangle1 = New Rectangle(Rectangle1.Left + Rectangle1.Width, Rectangle1.Top, PrintLine * 0.33, Rectangle1.Height)
            Rectangle2 = New Rectangle(Rectangle1.Left, Rectangle1.Top, Rectangle1.Width * 0.6, Rectangle1.Height)
            Item_Name = "G.R.N Date"
            Fnt = New Drawing.Font(Prv_Fnt_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Item_Name, Fnt, Brushes.Black, Rectangle2, StrFormat2)

            Rectangle3 = New Rectangle(Rectangle2.Left + Rectangle2.Width, Rectangle2.Top, Rectangle1.Width * 0.4, Rectangle2.Height)
            Item_Name = Format(Dv_Head.Item(0).Item("Purc_Date"), "dd/MM/yyyy")
            Fnt = New Drawing.Font(Prv_Fnt_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Item_Name, Fnt, Brushes.Black, Rectangle3, StrFormat2)

            Rectangle2 = New Rectangle(Rectangle2.Left, Rectangle2.Top + Rectangle2.Height, Rectangle2.Width, Rectangle2.Height)
            Item_Name = "G.R.N Number"
            Fnt = New Drawing.Font(Prv_Fnt_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Item_Name, Fnt, Brushes.Black, Rectangle2, StrFormat2)

            Rectangle3 = New Rectangle(Rectangle3.Left, Rectangle3.Top + Rectangle3.Height, Rectangle3.Width, Rectangle3.Height)
            Item_Name = Dv_Head.Item(0).Item("Purc_Ref_no").ToString
            Fnt = New Drawing.Font(Prv_Fnt_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Item_Name, Fnt, Brushes.Black, Rectangle3, StrFormat2)

            Rectangle2 = New Rectangle(Rectangle2.Left, Rectangle2.Top + Rectangle2.Height, Rectangle2.Width, Rectangle2.Height)
            Item_Name = "G.R.N Amount"
            Fnt = New Drawing.Font(Prv_Fnt_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Item_Name, Fnt, Brushes.Black, Rectangle2, StrFormat2)

            Rectangle3 = New Rectangle(Rectangle3.Left, Rectangle3.Top + Rectangle3.Height, Rectangle3.Width, Rectangle3.Height)
            Item_Name = Format(Val(Dv_Head.Item(0).Item("Purc_Net_Amt").ToString()), Format_AmtWithPaise)
            Fnt = New Drawing.Font(Prv_Fnt_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Item_Name, Fnt, Brushes.Black, Rectangle3, StrFormat2)

            'Line4============================================================================================================================================
            e.Graphics.DrawLine(Pens.Gray, PrintLeft, PrintTop, PrintLine, PrintTop)
            'Line6============================================================================================================================================
            Rectangle1 = New Rectangle(PrintLeft, PrintTop + 2, PrintLine * 0.03, RowHeight)
            ' Column widths are 3, 5, 20, 7, 5, 7, 7, 9, 7, 7, 7, 9 and 7 percent of PrintLine,
            ' which sum to 100. Rectangle9 is placed before Rectangle8, so Gst Amt sits to the
            ' left of NetCost.
            Rectangle2 = New Rectangle(Rectangle1.Left + Rectangle1.Width, Rectangle1.Top, PrintLine * 0.05, RowHeight)
            Rectangle3 = New Rectangle(Rectangle2.Left + Rectangle2.Width, Rectangle2.Top, PrintLine * 0.2, RowHeight)
            Rectangle4 = New Rectangle(Rectangle3.Left + Rectangle3.Width, Rectangle3.Top, PrintLine * 0.07, RowHeight)
            Rectangle5 = New Rectangle(Rectangle4.Left + Rectangle4.Width, Rectangle4.Top, PrintLine * 0.05, RowHeight)
            Rectangle6 = New Rectangle(Rectangle5.Left + Rectangle5.Width, Rectangle5.Top, PrintLine * 0.07, RowHeight)
            Rectangle7 = New Rectangle(Rectangle6.Left + Rectangle6.Width, Rectangle6.Top, PrintLine * 0.07, RowHeight)
            Rectangle9 = New Rectangle(Rectangle7.Left + Rectangle7.Width, Rectangle7.Top, PrintLine * 0.09, RowHeight)
            Rectangle8 = New Rectangle(Rectangle9.Left + Rectangle9.Width, Rectangle9.Top, PrintLine * 0.07, RowHeight)
            Rectangle10 = New Rectangle(Rectangle8.Left + Rectangle8.Width, Rectangle8.Top, PrintLine * 0.07, RowHeight)
            Rectangle12 = New Rectangle(Rectangle10.Left + Rectangle10.Width, Rectangle10.Top, PrintLine * 0.07, RowHeight)
            Rectangle13 = New Rectangle(Rectangle12.Left + Rectangle12.Width, Rectangle12.Top, PrintLine * 0.09, RowHeight)
            Rectangle14 = New Rectangle(Rectangle13.Left + Rectangle13.Width, Rectangle13.Top, PrintLine * 0.07, RowHeight)

            ' The heading labels are drawn into the same rectangles the detail rows use below, so
            ' headings and values line up.
            Fnt = New Drawing.Font(Prv_Fnt_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString("Sno", Fnt, Brushes.Black, Rectangle1, StrFormat1)
            e.Graphics.DrawString("Code", Fnt, Brushes.Black, Rectangle2, StrFormat1)
            e.Graphics.DrawString("Description", Fnt, Brushes.Black, Rectangle3, StrFormat1)

            e.Graphics.DrawString("Qty", Fnt, Brushes.Black, Rectangle4, StrFormat2)
            e.Graphics.DrawString("F_Qty", Fnt, Brushes.Black, Rectangle5, StrFormat2)
            e.Graphics.DrawString("Gst %", Fnt, Brushes.Black, Rectangle7, StrFormat2)
            e.Graphics.DrawString("Cost", Fnt, Brushes.Black, Rectangle6, StrFormat2)
            e.Graphics.DrawString("Gst Amt", Fnt, Brushes.Black, Rectangle9, StrFormat2)
            e.Graphics.DrawString("NetCost", Fnt, Brushes.Black, Rectangle8, StrFormat2)
            e.Graphics.DrawString("Selling", Fnt, Brushes.Black, Rectangle10, StrFormat2)
            e.Graphics.DrawString("MRP", Fnt, Brushes.Black, Rectangle12, StrFormat2)
            e.Graphics.DrawString("Amount", Fnt, Brushes.Black, Rectangle13, StrFormat2)
            ' The last column heading follows the same Print_Profit switch as the summary labels.
            If Val(Purchase_Print_Ini.Print_Profit) = 0 Then
                e.Graphics.DrawString("ROI%", Fnt, Brushes.Black, Rectangle14, StrFormat2)
            Else
                e.Graphics.DrawString("Pro%", Fnt, Brushes.Black, Rectangle14, StrFormat2)
            End If
            ' The header row is closed with a line, and the row loop starts below it.
            PrintTop = PrintTop + (RowHeight + 5)
            e.Graphics.DrawLine(Pens.Gray, PrintLeft, PrintTop, PrintLine, PrintTop)
            ' Sno is a String. It is numbered from the absolute row index and may get a marker
            ' appended. Row_Count counts rows on this page only and drives the striping.
            Sno = 0
            Row_Count = 0
            Fnt = New Drawing.Font(Prv_Fnt_Name, 8, FontStyle.Regular)
            RowHeight = 15
            ' The loop resumes at More_Page_CurRow, so a continued page picks up exactly where the
            ' previous page stopped.
            For Loop_Index = More_Page_CurRow To Dv_Dtl.Count - 1
                ' The first lookup chain goes from the detail row's batch-detail code to the
                ' batch-detail row, then to its batch. Every index is checked against 0 before
                ' use, and a miss leaves the batch values at 0.
                BarBatchdtlcode = Val(Dv_Dtl.Item(Loop_Index).Item("Purc_BatchDtl_Code").ToString & "")
                BatchDtlIndex = Dv_Batch_Dtl.Find(BarBatchdtlcode)
                If BatchDtlIndex >= 0 Then
                    Batchcode = Val(Dv_Batch_Dtl.Item(BatchDtlIndex).Item("BatchDtl_Batch_Code").ToString & "")
                    Batch_Index = Dv_Batch.Find(Batchcode)
                Else
                    Batch_Index = -1
                End If
                Item_Id = Val(Dv_Dtl.Item(Loop_Index).Item("Purc_Item_Code").ToString & "")
                ' The item index is used without a check, so every detail row's item code must
                ' exist in Dv_Item. The Code column shows the item's Item_Id field through
                ' Item_Brand_Name.
                Item_Index = Dv_Item.Find(Item_Id)
                Item_Name = Dv_Item.Item(Item_Index).Item("Item_Name").ToString & ""
                Item_Brand_Name = Dv_Item.Item(Item_Index).Item("Item_Id").ToString & ""
                Item_Index = Dv_Item.Find(Item_Id)
                Item_Decimal = Val(Dv_Item.Item(Item_Index).Item("item_decimal").ToString & "")

                Recd_Qty = Val(Dv_Dtl.Item(Loop_Index).Item("Purc_Recd_Qty").ToString & "")
                Free_Qty = Val(Dv_Dtl.Item(Loop_Index).Item("Purc_Free_Qty").ToString & "")
                Cost = Val(Dv_Dtl.Item(Loop_Index).Item("Purc_Cost").ToString & "")
                ' Gst_Amt holds the GST percentage (Purc_Vat_Perc) and is printed under "Gst %".
                ' Vat_Amt holds the amount.
                Gst_Amt = Val(Dv_Dtl.Item(Loop_Index).Item("Purc_Vat_Perc").ToString & "")
                Vat_Amt = Val(Dv_Dtl.Item(Loop_Index).Item("Purc_Vat_Amt").ToString & "")
                ' These values are reset for every row so that a failed batch lookup prints zeros
                ' instead of figures from the previous row.
                Prev_Recd_Qty = 0
                Batch_Mrp = 0
                Prev_Batch_Mrp = 0
                Batch_Selling = 0
                Prev_Taxable_Sal_Amt = 0
                Pur_Roi_Amt = 0
                Prev_Taxable_Net_Amt = 0
                Tot_Roi_Amt = 0
                Prev_Batch_Roi = 0
                Prev_Tot_Pur_Taxable = 0
                Prev_Sal_Taxable = 0
                If Batch_Index >= 0 Then
                    Batch_Mrp = Val(Dv_Batch.Item(Batch_Index).Item("Batch_Mrp").ToString & "")
                    Batch_Selling = Val(Dv_Batch.Item(Batch_Index).Item("Batch_Selling").ToString & "")
                End If
                ' Pur_Roi_Amt is the current batch detail's purchase taxable value plus its tax,
                ' and it is printed as NetCost. Tot_Roi_Amt is that batch detail's ROI or, in
                ' profit mode, its profit.
                If BatchDtlIndex >= 0 Then
                    Pur_Roi_Amt = Val(Dv_Batch_Dtl.Item(BatchDtlIndex).Item("BatchDtl_Pur_Taxable").ToString & "") + Val(Dv_Batch_Dtl.Item(BatchDtlIndex).Item("BatchDtl_Pur_Tax_Amt").ToString & "")
                    Tot_Roi_Amt = Val(Dv_Batch_Dtl.Item(BatchDtlIndex).Item("BatchDtl_ROI").ToString & "")
                    If Val(Purchase_Print_Ini.Print_Profit) = 1 Then Tot_Roi_Amt = Val(Dv_Batch_Dtl.Item(BatchDtlIndex).Item("BatchDtl_Profit").ToString & "")
                End If
                ' The item discount and the second cash discount are added into Disc_Amt. The
                ' footer later shows their running total before the slash.
                Disc_Amt = Val(Dv_Dtl.Item(Loop_Index).Item("Purc_Item_Disc_Amt").ToString & "") + Val(Dv_Dtl.Item(Loop_Index).Item("Purc_Cash_Disc2_Amt").ToString & "")
                Net_Amt = Val(Dv_Dtl.Item(Loop_Index).Item("Purc_Net_Amt").ToString & "")
                ' Selling price times all units received. For example, 12.50 × (10 + 2) = 150.00.
                ' The result is accumulated into Tot_Sal_Amt.
                Tot_Amt = Val(Batch_Selling) * Val(Recd_Qty + Free_Qty)
                ' Numbering uses the absolute row index, so it continues across pages rather than
                ' restarting.
                Sno = Loop_Index + 1
                ' The second chain reuses BatchDtlIndex and Batch_Index for the previous batch
                ' detail. From here on in the row, those indexes no longer refer to the current
                ' batch.
                BarBatchdtlcode = Val(Dv_Dtl.Item(Loop_Index).Item("Purc_Prev_BatchDtl_Code").ToString & "")
                BatchDtlIndex = Dv_Batch_Dtl.Find(BarBatchdtlcode)
                If BatchDtlIndex >= 0 Then
                    Batchcode = Val(Dv_Batch_Dtl.Item(BatchDtlIndex).Item("BatchDtl_Batch_Code").ToString & "")
                    Batch_Index = Dv_Batch.Find(Batchcode)
                Else
                    Batch_Index = -1
                End If
                Prev_BarBatchdtlcode = Val(Dv_Dtl.Item(Loop_Index).Item("Purc_Prev_BatchDtl_Code").ToString & "")
                ' The same previous batch-detail code is looked up in Dv_PrvDtl to get the earlier
                ' purchase's quantities.
                PrevBatchIndex = Dv_PrvDtl.Find(Prev_BarBatchdtlcode)
                If PrevBatchIndex >= 0 Then
                    Prev_Recd_Qty = Val(Dv_PrvDtl.Item(PrevBatchIndex).Item("Purc_Recd_Qty").ToString & "")
                    Prev_Free_Qty = Val(Dv_PrvDtl.Item(PrevBatchIndex).Item("Purc_Free_Qty").ToString & "")
                End If
                If Batch_Index >= 0 Then
                    Prev_Batch_Mrp = Val(Dv_Batch.Item(Batch_Index).Item("Batch_Mrp").ToString & "")
                End If
                If BatchDtlIndex >= 0 Then
                    ' These are the previous batch's sale and purchase values: taxable value plus
                    ' tax, ROI or profit, and the bare taxable values.
                    Prev_Taxable_Sal_Amt = Val(Dv_Batch_Dtl.Item(BatchDtlIndex).Item("BatchDtl_Sal_Taxable").ToString & "") + Val(Dv_Batch_Dtl.Item(BatchDtlIndex).Item("BatchDtl_sal_Tax_Amt").ToString & "")
                    Prev_Taxable_Net_Amt = Val(Dv_Batch_Dtl.Item(BatchDtlIndex).Item("BatchDtl_Pur_Taxable").ToString & "") + Val(Dv_Batch_Dtl.Item(BatchDtlIndex).Item("BatchDtl_Pur_Tax_Amt").ToString & "")
                    Prev_Batch_Roi = Val(Dv_Batch_Dtl.Item(BatchDtlIndex).Item("BatchDtl_ROI").ToString & "")
                    If Val(Purchase_Print_Ini.Print_Profit) = 1 Then Prev_Batch_Roi = Val(Dv_Batch_Dtl.Item(BatchDtlIndex).Item("BatchDtl_Profit").ToString & "")
                    Prev_Tot_Pur_Taxable = Val(Dv_Batch_Dtl.Item(BatchDtlIndex).Item("BatchDtl_Pur_Taxable").ToString & "")
                    Prev_Sal_Taxable = Val(Dv_Batch_Dtl.Item(BatchDtlIndex).Item("BatchDtl_Sal_Taxable").ToString & "")
                End If

                ' The previous per-unit taxable values are scaled by the current total quantity.
                ' For example, purchase 8 and sale 10 with 12 units give Prev_Disc_Amt 96 and
                ' Prev_Net_Amt 120. Both feed the footer's item-wise percentage.
                Prev_Disc_Amt = Val(Prev_Tot_Pur_Taxable) * Val(Recd_Qty + Free_Qty)
                Prev_Net_Amt = Val(Prev_Sal_Taxable) * Val(Recd_Qty + Free_Qty)

                Item_Index = Dv_Item.Find(Item_Id)
                Item_Decimal = Val(Dv_Item.Item(Item_Index).Item("item_decimal").ToString & "")
                ' Quantities use the item's decimal places. Item_Decimal 2 gives "#0.00", so 5
                ' prints as "5.00"; 0 gives "#0".
                Recd_Qty_Str = Format(Recd_Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0"c, Item_Decimal)))
                Prev_Recd_Qty_Str = Format(Prev_Recd_Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0"c, Item_Decimal)))

                ' The next row's top is the bottom of the last drawn row, or of the heading row on
                ' a page's first iteration, plus 4.
                PrintTop = Rectangle14.Top + Rectangle14.Height + 4
                ' A row is deferred when its top is within four row-heights of Ht. With Ht 1169
                ' and RowHeight 15, any top of 1109 or more breaks the page. The closing line then
                ' goes at 1169 − 57 = 1112.
                If PrintTop >= Ht - (RowHeight) * 4 Then
                    e.Graphics.DrawLine(Pens.Gray, PrintLeft, Ht - (RowHeight + 4) * 3, PrintLine, Ht - (RowHeight + 4) * 3)
                    Fnt = New Drawing.Font(Prv_Fnt_Name, 8, FontStyle.Bold)
                    Rectangle1 = New Rectangle(PrintLine - (PrintLine * 0.1), PrintTop + 2, PrintLine * 0.1, RowHeight + 4)
                    e.Graphics.DrawString("Continue ...", Fnt, Brushes.Black, Rectangle1, StrFormat2)
                    ' Exiting here skips the footer and the totals update for this row. The footer
                    ' is therefore drawn only on the page that finishes the list, and the stored
                    ' row is printed first on the next page.
                    e.HasMorePages = True
                    More_Page_CurRow = Loop_Index
                    Exit Sub
                Else
                    Row_Count += 1
                    ' Every second row on a page gets a light-gray band. The band starts 2 units
                    ' above the text and is 6 units taller than the row, so neighbouring stripes
                    ' do not leave gaps.
                    If Val(Row_Count Mod 2) = 0 Then
                        Rec_Print = New Rectangle(PrintLeft, PrintTop - 2, PrintLine, RowHeight + 6)
                        myPen.DashStyle = Drawing2D.DashStyle.Solid
                        myPen.Color = Color.LightGray
                        e.Graphics.FillRectangle(myPen.Brush, Rec_Print)
                    End If
                    ' A row is marked with " *" when the previous batch's purchase value is
                    ' non-zero and differs from the current one after both are rounded with
                    ' Format_AmtWithPaise. For example, 105.00 against 107.50 turns "3" into "3
                    ' *".
                    If Val(Prev_Taxable_Net_Amt) <> 0 And (Val(Format(Prev_Taxable_Net_Amt, Format_AmtWithPaise)) <> Val(Format(Pur_Roi_Amt, Format_AmtWithPaise))) Then Sno = Sno & " *"
                    ' The row cells are rebuilt with the same fractions as the heading.
                    ' Rectangle14 also becomes the reference for the next row's top.
                    Rectangle1 = New Rectangle(PrintLeft, PrintTop + 2, PrintLine * 0.03, RowHeight)
                    Rectangle2 = New Rectangle(Rectangle1.Left + Rectangle1.Width, Rectangle1.Top, PrintLine * 0.05, RowHeight)
                    Rectangle3 = New Rectangle(Rectangle2.Left + Rectangle2.Width, Rectangle2.Top, PrintLine * 0.2, RowHeight)
                    Rectangle4 = New Rectangle(Rectangle3.Left + Rectangle3.Width, Rectangle3.Top, PrintLine * 0.07, RowHeight)
                    Rectangle5 = New Rectangle(Rectangle4.Left + Rectangle4.Width, Rectangle4.Top, PrintLine * 0.05, RowHeight)
                    Rectangle6 = New Rectangle(Rectangle5.Left + Rectangle5.Width, Rectangle5.Top, PrintLine * 0.07, RowHeight)
                    Rectangle7 = New Rectangle(Rectangle6.Left + Rectangle6.Width, Rectangle6.Top, PrintLine * 0.07, RowHeight)
                    Rectangle9 = New Rectangle(Rectangle7.Left + Rectangle7.Width, Rectangle7.Top, PrintLine * 0.09, RowHeight)
                    Rectangle8 = New Rectangle(Rectangle9.Left + Rectangle9.Width, Rectangle9.Top, PrintLine * 0.07, RowHeight)
                    Rectangle10 = New Rectangle(Rectangle8.Left + Rectangle8.Width, Rectangle8.Top, PrintLine * 0.07, RowHeight)
                    Rectangle12 = New Rectangle(Rectangle10.Left + Rectangle10.Width, Rectangle10.Top, PrintLine * 0.07, RowHeight)
                    Rectangle13 = New Rectangle(Rectangle12.Left + Rectangle12.Width, Rectangle12.Top, PrintLine * 0.09, RowHeight)
                    Rectangle14 = New Rectangle(Rectangle13.Left + Rectangle13.Width, Rectangle13.Top, PrintLine * 0.07, RowHeight)

                    e.Graphics.DrawString(Sno, Fnt, Brushes.Black, Rectangle1, StrFormat1)
                    e.Graphics.DrawString(Item_Brand_Name, Fnt, Brushes.Black, Rectangle2, StrFormat1)
                    e.Graphics.DrawString(Item_Name, Fnt, Brushes.Black, Rectangle3, StrFormat1)

                    e.Graphics.DrawString(Recd_Qty_Str, Fnt, Brushes.Black, Rectangle4, StrFormat2)
                    e.Graphics.DrawString(Format(Val(Vat_Amt), Format_AmtWithPaise), Fnt, Brushes.Black, Rectangle9, StrFormat2)
                    e.Graphics.DrawString(CStr(Free_Qty), Fnt, Brushes.Black, Rectangle5, StrFormat2)
                    e.Graphics.DrawString(Format(Val(Gst_Amt), "#0.00"), Fnt, Brushes.Black, Rectangle7, StrFormat2)
                    e.Graphics.DrawString(Format(Val(Cost), Format_AmtWithPaise), Fnt, Brushes.Black, Rectangle6, StrFormat2)
                    e.Graphics.DrawString(Format(Val(Pur_Roi_Amt), Format_AmtWithPaise), Fnt, Brushes.Black, Rectangle8, StrFormat2)
                    e.Graphics.DrawString(Format(Val(Batch_Selling), Format_AmtWithPaise), Fnt, Brushes.Black, Rectangle10, StrFormat2)
                    e.Graphics.DrawString(Format(Val(Batch_Mrp), Format_AmtWithPaise), Fnt, Brushes.Black, Rectangle12, StrFormat2)
                    e.Graphics.DrawString(Format(Val(Net_Amt), Format_AmtWithPaise), Fnt, Brushes.Black, Rectangle13, StrFormat2)
                    ' The last column shows the batch detail's ROI or profit value with two
                    ' decimals.
                    e.Graphics.DrawString(Format(Tot_Roi_Amt, "#0.00"), Fnt, Brushes.Black, Rectangle14, StrFormat2)

                    ' The totals are written back to the Page_Tot_* fields after every row. If the
                    ' next row forces a page break, the fields already hold everything printed so
                    ' far.
                    Tot_Qty = Val(Tot_Qty) + Recd_Qty
                    Tot_Free_Qty = Val(Tot_Free_Qty) + Free_Qty
                    Tot_Dis_Amt = Val(Tot_Dis_Amt) + Disc_Amt
                    Tot_Vat_Amt = Val(Tot_Vat_Amt) + Vat_Amt
                    Tot_Net_Amt = Val(Tot_Net_Amt) + Net_Amt
                    Tot_Sal_Amt = Val(Tot_Sal_Amt) + Tot_Amt
                    Tot_Taxable_Net_Amt = Val(Tot_Taxable_Net_Amt) + Prev_Disc_Amt
                    Tot_Taxable_Sal_Amt = Val(Tot_Taxable_Sal_Amt) + Prev_Net_Amt
                    Page_Tot_Qty = Tot_Qty
                    Page_Tot_FreeQty = Tot_Free_Qty
                    Page_Tot_Dis_Amt = Tot_Dis_Amt
                    Page_Tot_Vat_Amt = Tot_Vat_Amt
                    Page_Tot_Net_Amt = Tot_Net_Amt
                    Page_Tot_Sal_Amt = Tot_Sal_Amt
                    Page_Tot_Taxable_Net_Amt = Tot_Taxable_Net_Amt
                    Page_Tot_Taxable_Sal_Amt = Tot_Taxable_Sal_Amt
                End If
            Next
            ' After a loop that runs to the end, the For counter equals Dv_Dtl.Count, so the test
            ' below holds and paging is reset for the next print run. An empty Dv_Dtl also ends
            ' here with More_Page_CurRow 0.
            More_Page_CurRow = Loop_Index
            If Loop_Index >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If
            ' The footer line sits at a fixed distance above Ht rather than directly under the
            ' last row.
            e.Graphics.DrawLine(Pens.Gray, PrintLeft, Ht - (RowHeight + 4) * 3, PrintLine, Ht - (RowHeight + 4) * 3)

            ' The overall percentage comes from Dv_Sales row 0: ROI_Perc, or Profit_Perc in profit
            ' mode.
            Tot_Roi_Perc = Val(Dv_Sales(0)("ROI_Perc").ToString())
            If Val(Purchase_Print_Ini.Print_Profit) = 1 Then Tot_Roi_Perc = Val(Dv_Sales(0)("Profit_Perc").ToString())
            ' The item-wise figure compares the summed previous sale and purchase taxable values.
            ' With sale 120 and purchase 96, ROI is (120 − 96) × 100 / 96 = 25.00 and profit is 24
            ' × 100 / 120 = 20.00. A zero divisor leaves the ROI figure at 0.
            If Tot_Taxable_Sal_Amt <> 0 Then
                ItemWiseTotal_Roi_Amt = 0
                If Tot_Taxable_Net_Amt <> 0 Then ItemWiseTotal_Roi_Amt = Val((Val(Tot_Taxable_Sal_Amt) - Val(Tot_Taxable_Net_Amt)) * 100) / Val(Tot_Taxable_Net_Amt)
                If Val(Purchase_Print_Ini.Print_Profit) = 1 Then ItemWiseTotal_Roi_Amt = Val((Val(Tot_Taxable_Sal_Amt) - Val(Tot_Taxable_Net_Amt)) * 100) / Val(Tot_Taxable_Sal_Amt)
            Else
                ItemWiseTotal_Roi_Amt = 0
            End If
            ' The footer row is placed relative to Ht, on the closing line drawn just above.
            PrintTop = Ht - (RowHeight + 4) * 3
            Fnt = New Drawing.Font(Prv_Fnt_Name, 8, FontStyle.Bold)
            ' The footer reuses the column chain with different widths: Rectangle9 widens to 14
            ' percent and Rectangle8 shrinks to 3 percent to fit the combined discount/GST text.
            ' Rectangle11 overlays the MRP cell.
            Rectangle1 = New Rectangle(PrintLeft, PrintTop + 2, PrintLine * 0.03, RowHeight)
            Rectangle2 = New Rectangle(Rectangle1.Left + Rectangle1.Width, Rectangle1.Top, PrintLine * 0.05, RowHeight)
            Rectangle3 = New Rectangle(Rectangle2.Left + Rectangle2.Width, Rectangle2.Top, PrintLine * 0.2, RowHeight)
            Rectangle4 = New Rectangle(Rectangle3.Left + Rectangle3.Width, Rectangle3.Top, PrintLine * 0.07, RowHeight)
            Rectangle5 = New Rectangle(Rectangle4.Left + Rectangle4.Width, Rectangle4.Top, PrintLine * 0.05, RowHeight)
            Rectangle6 = New Rectangle(Rectangle5.Left + Rectangle5.Width, Rectangle5.Top, PrintLine * 0.07, RowHeight)
            Rectangle7 = New Rectangle(Rectangle6.Left + Rectangle6.Width, Rectangle6.Top, PrintLine * 0.07, RowHeight)
            Rectangle9 = New Rectangle(Rectangle7.Left + Rectangle7.Width, Rectangle7.Top, PrintLine * 0.14, RowHeight)
            Rectangle8 = New Rectangle(Rectangle9.Left + Rectangle9.Width, Rectangle9.Top, PrintLine * 0.03, RowHeight)
            Rectangle10 = New Rectangle(Rectangle8.Left + Rectangle8.Width, Rectangle8.Top, PrintLine * 0.07, RowHeight)
            Rectangle12 = New Rectangle(Rectangle10.Left + Rectangle10.Width, Rectangle10.Top, PrintLine * 0.07, RowHeight)
            Rectangle13 = New Rectangle(Rectangle12.Left + Rectangle12.Width, Rectangle12.Top, PrintLine * 0.09, RowHeight)
            Rectangle14 = New Rectangle(Rectangle13.Left + Rectangle13.Width, Rectangle13.Top, PrintLine * 0.07, RowHeight)
            Rectangle11 = New Rectangle(Rectangle12.Left, Rectangle12.Top, Rectangle12.Width, RowHeight)

            ' Total discount and total GST amount are printed together as "discount/gst", each
            ' with two decimals.
            e.Graphics.DrawString(Format(Val(Tot_Dis_Amt), "#0.00") & "/" & Format(Val(Tot_Vat_Amt), "#0.00"), Fnt, Brushes.Black, Rectangle9, StrFormat2)
            e.Graphics.DrawString(Format(Val(Tot_Net_Amt), Format_AmtWithPaise), Fnt, Brushes.Black, Rectangle13, StrFormat2)
            ' The overall percentage appears under the ROI/Pro% column, and the item-wise figure
            ' appears in the MRP column through Rectangle11.
            e.Graphics.DrawString(Format(Tot_Roi_Perc, "#0.00"), Fnt, Brushes.Black, Rectangle14, StrFormat2)
            e.Graphics.DrawString(Format(ItemWiseTotal_Roi_Amt, "#0.00"), Fnt, Brushes.Black, Rectangle11, StrFormat2)
            PrintTop = PrintTop + (RowHeight + 4)
            e.Graphics.DrawLine(Pens.Gray, PrintLeft, PrintTop, PrintLine, PrintTop)
            ' PC_Height is a shared field recording how far down the finished page was drawn. It
            ' is set only on the page that completes the list.
            PC_Height = PrintTop + RowHeight
        Catch ex As Exception
            ' Any failure while drawing is reported through ShowErrorMsg. HasMorePages keeps its
            ' default of False, so the job stops after this page.
            ShowErrorMsg("Printing", "Print_PrintPage_Purchase_WinPrint_Job_05", ex, "", MsgBoxStyle.Critical)
            Exit Sub
        Finally
        End Try
    End Sub

End Class
