' Draws one page of a GST tax invoice, using bill data from shared DataViews and layout settings
' from Sales_Print_Ini, each time the PrintPage handler that Sales_WinPrint_Job_37 attaches is
' called. Drawing works top-down with a running y position: company header, customer and invoice
' blocks, then column captions whose widths are fixed once and reused for every item row. Item
' rows fill the space above a footer band of tbline_cnt rows of 15 px, computed before the loop,
' so the page-break test and the footer layout use the same measure. A page that runs out of room
' sets HasMorePages and records where to resume, and the printer's next call redraws the header
' and carries on from there.
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports System.ComponentModel
Imports VB = Microsoft.VisualBasic

Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.IO.Ports
Imports Excel = Microsoft.Office.Interop.Excel


Partial Public Class Cls_Print


#Region "Print_08.PrintPage_Sales_WinPrint_Job_37"

    ''' <summary>
    ''' Draws one page of the A4 GST invoice for one PrintPage event. The header and the item-table
    ''' frame are drawn on every page. The totals, tax summary, messages, signature and QR code are
    ''' drawn only on the page where the last item row fits. Paging state lives in More_Page_CurRow
    ''' (next detail row) and More_Page_Sno (last serial number printed). Dv_Head and Dv_Dtl must
    ''' each hold at least one row, because row 0 of each is read without a count check.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_37(sender As Object,
                                                          e As System.Drawing.Printing.PrintPageEventArgs)

        ' Orientation is read from the document's default page settings, not from this page's
        ' settings.
        Dim Landscape As Boolean = DirectCast(sender, PrintDocument).DefaultPageSettings.Landscape

        ' Printtext holds the text of whichever field is being drawn; each block assigns it just
        ' before its own DrawString call.
        Dim Printtext As String
        ' Disp_Qty is the row quantity already formatted with the item's decimal count, ready to
        ' draw in the Qty column.
        Dim Disp_Qty As String
        ' The Pos_ variables hold DataView.Find results: a row index into the searched view, or -1
        ' when no row has that key.
        Dim Pos_State As Integer
        Dim Pos_Batch_No As Integer
        Dim Pos_Variant As Integer
        Dim Pos_Item As Integer
        Dim Pos_Serial As Integer
        Dim pos_Dtl_Note As Integer
        ' Main_Dtl_Row indexes Dv_Dtl. After the loop its value is copied into More_Page_CurRow,
        ' so it matters beyond the loop itself.
        Dim Main_Dtl_Row As Integer
        Dim I As Integer
        ' RowNo_Cnt is the serial number shown in the Sno column. It starts from More_Page_Sno, so
        ' numbering runs on across pages instead of restarting at 1.
        Dim RowNo_Cnt As Integer
        ' Temp_Decimal is the current item's decimal count from the item master, and stays 0 when
        ' the item is not found there.
        Dim Temp_Decimal As Integer
        ' Line_Decimal is the largest decimal count seen so far. It only grows, and it decides how
        ' many decimals the Tot Qty figure shows.
        Dim Line_Decimal As Integer = 0
        ' Temp_Note is the trimmed note for the current row, empty when the row has no note.
        Dim Temp_Note As String
        ' The item code is read with Val into a Long, so a non-numeric code becomes 0 before the
        ' item-master lookup.
        Dim Temp_Barcode As Long
        ' The HSN code comes only from the item master, so it stays empty for items missing from
        ' the master.
        Dim Temp_HSN_No As String
        Dim Temp_Item_Name As String
        ' Holds the regional-language short name. When it is not empty it is drawn in place of
        ' Temp_Item_Name.
        Dim Temp_Item_Name_Regional As String
        ' Variant id taken from the row's batch, placed in front of the item name when present.
        Dim Temp_Variant_id As String

        ''Detail values
        Dim Temp_Taxable_Selling As Double
        ' Per-row figures are reloaded from the current Dv_Dtl row on every pass, so nothing
        ' carries over from the previous item.
        Dim Temp_MRP As Double
        Dim Temp_Plus_Disc_Per As Double
        Dim Temp_Qty As Double
        Dim Temp_Free_Qty As Double
        Dim Temp_Basic_Amt As Double
        Dim Temp_Plus_Disc_Amt As Double
        Dim Temp_Vat_Perc As Double
        Dim Temp_Vat_Amt As Double
        Dim Temp_Net_Amt As Double
        Dim Temp_Offer_Qty As Double
        Dim Temp_Excg_Qty As Double
        Dim Temp_CESS_Per As Double
        Dim Temp_Item_CESS_Amt As Double
        Dim Temp_CESS_Rate As Double
        Dim Temp_Dtl_Freight_Amt As Double
        Dim Temp_Dtl_Cess_Amt As Double
        ' The four serial details are reset to empty for each row and filled only when Dv_Serial
        ' has a row for that row's Bill_Sno.
        Dim IMEI_No, BatteryNo, Charger_No, SerialNo As String

        ''Bill header values
        Dim Temp_TtlQty As Double
        ' The bill-level figures below come from Dv_Head row 0. They are read once per page and
        ' used only by the footer.
        Dim Temp_Bill_Basic_Amt As Double
        Dim Temp_Bill_Net_Amt As Double
        Dim Temp_Item_Disp_Disc As Double
        Dim Temp_CashDis_1 As Double
        Dim Temp_Cash_Disc_Amt As Double
        Dim Temp_Bill_Vat_Amt As Double
        Dim Temp_Cess_amt As Double
        Dim Temp_Cess_Addl_amt As Double
        Dim Temp_Item_Disp_extra As Double
        Dim Temp_CashDis_2 As Double
        Dim Temp_CashDis_Amt_2 As Double
        Dim Temp_Exch_Value As Double
        Dim Temp_Serch_amt As Double
        Dim Temp_TCs_Amt As Double
        Dim Temp_Pack_amt As Double
        Dim Temp_Freight_amt As Double
        Dim Temp_Round_Off_Amt As Double
        Dim Temp_Redeem_Dis_amt As Double
        Dim Temp_Paym_Cash_Tender As Double
        Dim Temp_Paym_Cash_Return As Double

        ''left, TOP , width, height
        Dim Page_Size As Integer = 0
        ' OriginAtMargins is set when the document is built, so x = 0 is the left margin and all
        ' drawing lies between 0 and Disp_Width. Example: margin bounds 750 wide give a 750-px
        ' layout.
        Dim Disp_Width As Integer = e.MarginBounds.Width
        ' Disp_Left stays 0 throughout, so every block starts at the left margin.
        Dim Disp_Left As Integer = 0
        ' Disp_Top is the running y position. Each block reads it, draws, and moves it down for
        ' the next block.
        Dim Disp_Top As Integer = 0
        ' Extra pixel height for a row's note beyond its first line, recomputed for each row.
        Dim Temp_Note_Length As Integer = 0
        ' All rows are 15 px tall except the column header, which is made 2.5 times as tall
        ' further down.
        Dim Line_Gap_Basic As Integer = 15

        ' All three formats centre text vertically in its rectangle, so 8-point text sits in the
        ' middle of a 15-px row; only the horizontal alignment differs.
        Dim StrFormat_Left As New StringFormat()
        Dim StrFormat_Right As New StringFormat()
        Dim StrFormat_Cent As New StringFormat()
        ' RectPt_Loc is a shared working rectangle. Several later steps read the value an earlier
        ' block left in it, such as the customer band and the signatory row, so blocks cannot be
        ' reordered freely.
        Dim RectPt_Loc As New Rectangle                                     ''Print location
        ' P is reused for the border and for the band fills; its colour is set to black before
        ' each use.
        Dim P As New Pen(Color.Gray, 1)                                     ''Border Pen

        ' Rect_Cust_Label_Loc marks the first customer row. The invoice block later takes its top
        ' and its left edge from this rectangle.
        Dim Rect_Cust_Label_Loc As New Rectangle
        Dim Rect_Dtl_Col_SNo_Loc As New Rectangle
        Dim Rect_Cust_Frame_Loc As New Rectangle
        Dim Rect_Dtl_Col_Name_Loc As New Rectangle
        Dim Rect_Dtl_Col_Hsn_Loc As New Rectangle
        Dim Rect_Cust_Adr_Loc As New Rectangle
        Dim Rect_Dtl_Col_Qty_Loc As New Rectangle
        Dim Rect_Dtl_Col_Rate_Loc As New Rectangle
        Dim Rect_Dtl_Col_MRP_Loc As New Rectangle
        Dim Rect_Dtl_Col_Dis_Loc As New Rectangle
        Dim Rect_Dtl_Col_Tax_Loc As New Rectangle
        Dim Rect_Dtl_Col_VatRate_Loc As New Rectangle
        Dim Rect_Dtl_Col_CgstAmt_Loc As New Rectangle
        Dim Rect_Dtl_Col_SgstRate_Loc As New Rectangle
        Dim Rect_Dtl_Col_SgstAmt_Loc As New Rectangle
        ' The Rect_Dtl_Col_ rectangles are built for the caption row, rebuilt for each item row,
        ' and rebuilt again for the Tot Qty row, always chained left to right.
        Dim Rect_Dtl_Col_Amt_Loc As New Rectangle
        Dim Rect_Dtl_Col_CessRate_Loc As New Rectangle

        ' The Rect_Inv_ rectangles serve the invoice-details block first and the right-hand totals
        ' column of the footer later.
        Dim Rect_Inv_Label_Loc As New Rectangle
        Dim Rect_Inv_Frame_Loc As New Rectangle
        Dim Rect_Inv_Value_Loc As New Rectangle
        Dim Rect_Inv_Adr_Loc As New Rectangle
        Dim Rect_Net_Tot_Label_Loc As New Rectangle
        ' The Vat and Exch rectangles, together with Rect_Cust_Adr_Loc, are reused as the five
        ' columns of the tax summary in the footer.
        Dim Rect_Vat_Caption_Loc As New Rectangle
        Dim Rect_Vat_Value_Loc As New Rectangle
        Dim Rect_Exch_Lbl_Loc As New Rectangle
        Dim Rect_Exch_Value_Loc As New Rectangle

        ' Header text uses this font name. It is switched to Arial before the item rows, and every
        ' later font built from Disp_Font_Name follows that switch.
        Dim Disp_Font_Name As String = "Verdana"
        ' BillNo_Font is used only for the bill-number value in the invoice block.
        Dim Print_Font As Font, BillNo_Font As Font

        ' Print_Ratio scales the page for A4 cut-sheet mode: 1 uses the whole sheet and 0.5 uses
        ' half of it.
        Dim Print_Ratio As Double = 1
        If Prop_Print_A4Cut_Sheet Then Print_Ratio = 0.5
        ' Page height follows the margin bounds. A4 cut-sheet mode halves it so the invoice fits
        ' half a sheet.
        Dim Page_Height As Integer = DirectCast(sender, PrintDocument).DefaultPageSettings.PaperSize.Height * Print_Ratio
        ' Margin height in hundredths of an inch, which is the default printer drawing unit.
        ' Example: 1000 in cut-sheet mode gives Page_Height 500.
        Page_Height = e.MarginBounds.Height * Print_Ratio
        ' In landscape the cut-sheet ratio applies to the width and the height stays full, so the
        ' invoice uses half the sheet side by side.
        If Landscape Then
            ' Example: a 750-wide margin area in landscape cut-sheet mode leaves Disp_Width at
            ' 375, and every percentage-based column below scales from that width.
            Disp_Width = e.MarginBounds.Width * Print_Ratio
            Page_Height = e.MarginBounds.Height
        End If

        ' Default font for the bill number. It is replaced only when one of the bill-number print
        ' settings is switched on.
        Dim FName_Head_BillNo As String = Disp_Font_Name
        Dim FSize_Head_BillNo As Integer = 8
        Dim FBold_Head_BillNo As Boolean = False

        ' Near, Far and Center give left, right and centred text inside each layout rectangle.
        StrFormat_Left.Alignment = StringAlignment.Near
        StrFormat_Left.LineAlignment = StringAlignment.Center
        StrFormat_Right.Alignment = StringAlignment.Far
        StrFormat_Right.LineAlignment = StringAlignment.Center
        StrFormat_Cent.Alignment = StringAlignment.Center
        StrFormat_Cent.LineAlignment = StringAlignment.Center

        ' Style for the bill number, chosen from that setting group's bold flag.
        Dim FStyle_Head_BillNo As FontStyle

        ' All drawing runs inside this Try, so any failure, such as an unreadable logo file or a
        ' failed lookup, stops the page at the Catch.
        Try

#Region "Variable Initialization"
            ' Page_Size starts at 5 and adds one for each non-blank footer message. The message
            ' block below prints exactly one row for each of these, so the reserved height matches
            ' what is printed.
            Page_Size = 5
            ' Example: with messages 1 and 4 set and the other eight blank, Page_Size ends at 7.
            If Sales_Print_Ini.Message_1.Trim <> "" Then Page_Size = Page_Size + 1
            If Sales_Print_Ini.Message_2.Trim <> "" Then Page_Size = Page_Size + 1
            If Sales_Print_Ini.Message_3.Trim <> "" Then Page_Size = Page_Size + 1
            If Sales_Print_Ini.Message_4.Trim <> "" Then Page_Size = Page_Size + 1
            If Sales_Print_Ini.Message_5.Trim <> "" Then Page_Size = Page_Size + 1
            If Sales_Print_Ini.Message_6.Trim <> "" Then Page_Size = Page_Size + 1
            If Sales_Print_Ini.Message_7.Trim <> "" Then Page_Size = Page_Size + 1
            If Sales_Print_Ini.Message_8.Trim <> "" Then Page_Size = Page_Size + 1
            If Sales_Print_Ini.Message_9.Trim <> "" Then Page_Size = Page_Size + 1
            If Sales_Print_Ini.Message_10.Trim <> "" Then Page_Size = Page_Size + 1
            ' Called before any drawing, so anything it paints lies beneath the border, text and
            ' images drawn after it.
            Fill_Printpage_White(sender, e)

            ' The outer border starts 3 px above the company name and runs Page_Height + 2 px
            ' down.
            Disp_Top = Sales_Print_Ini.CompName_Top - 3
            ' Example: CompName_Top 20 and Page_Height 1000 give a border from y 17 down to y
            ' 1019.
            RectPt_Loc = New Rectangle(Disp_Left, Disp_Top, Disp_Width, Page_Height + 2)
            ' The pen is set to solid black here because the same pen object is used for the later
            ' band fills.
            P.DashStyle = Drawing2D.DashStyle.Solid
            P.Color = Color.Black

            ' Draw Border Rectangle
            e.Graphics.DrawRectangle(P, RectPt_Loc)

            Dim X0_Sno_Width, X0_Name_Width, X0_Hsn_Width, X0_Qty_Width, X0_MRP_Width, X0_Dis_Width, X0_Rate_Width As Double
            Dim X0_Tax_Width, X0_GstRate_Width, X0_GstAmt_Width As Integer
            Dim X0_Amt_Width As Double
            Dim X0_CessRate_Width, tbline_cnt As Integer
            Dim First_Page_Amt_Words As Boolean
            Dim Cls_Amt_To_Word As Cls_Amount_2_Words
            Dim Hgt_FmtQty, Foot_Top, Prt_Footer_No As Integer
            Dim temp_fld As String
            Dim Foot_Frame, Sign_Top As Integer

            ' Logo_Image is loaded from disk on every page and disposed right after it is drawn.
            Dim Logo_Image As Image
            ' The logo is drawn only when a path is set. A width of 0 stretches it to the right
            ' edge, and a height of 0 uses 50 px.
            If Sales_Print_Ini.Image <> String.Empty Then
                ' Image.FromFile throws when the path cannot be read, and the Catch then ends the
                ' page.
                Logo_Image = Image.FromFile(Sales_Print_Ini.Image)
                ' Example: Image_Left 10 with width and height both 0 on a 750-px page gives a
                ' logo box 740 wide and 50 tall.
                RectPt_Loc = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top,
                                           IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, Disp_Width - Sales_Print_Ini.Image_Left),
                                           IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(Logo_Image, RectPt_Loc)
                ' Disposing releases the file, which Image.FromFile keeps open for as long as the
                ' image exists.
                Logo_Image.Dispose()
            End If

            ' The company-name text is set first; the -999 check below may blank it.
            Printtext = "" : Printtext = Prop_CompName
            ' A company-name top of -999 blanks the name but keeps the layout rectangle.
            If Sales_Print_Ini.CompName_Top = -999 Then Printtext = ""
#End Region


#Region "CompName - CompAddr"
#Region "Comp Name"
            ' Any non-zero bold setting gives bold; only 0 gives regular.
            Print_Font = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            ' The bold style is built first and swapped for regular only when the setting is
            ' exactly 0.
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then Print_Font = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' A width of 0 means "to the right edge". The computed width is written back into
            ' Sales_Print_Ini, so later pages reuse it.
            If Sales_Print_Ini.CompName_Width = 0 Then Sales_Print_Ini.CompName_Width = Disp_Width - Sales_Print_Ini.CompName_Left
            ' The name rectangle comes entirely from Sales_Print_Ini; its top also anchors the
            ' outer border drawn earlier.
            RectPt_Loc = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)
            ' Only the first letter of the alignment setting counts, case-insensitively. L means
            ' left, R means right, and anything else, including blank, means centred.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black, RectPt_Loc, StrFormat_Left)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black, RectPt_Loc, StrFormat_Right)
            Else
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black, RectPt_Loc, StrFormat_Cent)
            End If

            ' The trailing space keeps the number one character clear of the rectangle's right
            ' edge.
            Printtext = "Ph:" & Trim(Prop_CompPhone) & Space(1)
            ' A blank phone draws an empty string, so only the name shows on that line.
            If Trim(Prop_CompPhone) = "" Then Printtext = ""
            ' The phone number shares the company-name rectangle, right-aligned, so it sits on the
            ' name's line.
            e.Graphics.DrawString(Printtext, New Font(Disp_Font_Name, 8, FontStyle.Regular), Brushes.Black, RectPt_Loc, StrFormat_Right)

#End Region
#Region "Comp Add"
            Print_Font = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then Print_Font = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            Printtext = Prop_CompAddr
            ' As with the name, the stretched width is saved in Sales_Print_Ini and reused on
            ' later pages.
            If Sales_Print_Ini.CompAddr1_Width = 0 Then Sales_Print_Ini.CompAddr1_Width = Disp_Width - Sales_Print_Ini.CompAddr1_Left
            RectPt_Loc = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, Sales_Print_Ini.CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black, RectPt_Loc, StrFormat_Left)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black, RectPt_Loc, StrFormat_Right)
            Else
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black, RectPt_Loc, StrFormat_Cent)
            End If

            Print_Font = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then Print_Font = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            ' Place, city and pin are trimmed and joined with single spaces; blank parts still
            ' leave their separating spaces.
            Printtext = Trim(Prop_CompPlace) & " " & Trim(Prop_CompCity) & " " & Trim(Prop_CompPin)
            If Sales_Print_Ini.CompAddr2_Width = 0 Then Sales_Print_Ini.CompAddr2_Width = Disp_Width - Sales_Print_Ini.CompAddr2_Left
            RectPt_Loc = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, Sales_Print_Ini.CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black, RectPt_Loc, StrFormat_Left)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black, RectPt_Loc, StrFormat_Right)
            Else
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black, RectPt_Loc, StrFormat_Cent)
            End If

            If Trim(Prop_CompEmail) <> "" Then
                Printtext = Trim(Prop_CompEmail)
                RectPt_Loc = New Rectangle(Disp_Left, RectPt_Loc.Top + RectPt_Loc.Height, Disp_Width, RectPt_Loc.Height)
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                        RectPt_Loc, StrFormat_Cent)
            End If

#End Region

#End Region


#Region "Tax Invoice Caption"
            Disp_Left = 0
            Disp_Top = RectPt_Loc.Y
            Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Regular)

            ' The GSTIN text is blanked when the company has none or when tax details are switched
            ' off, but its row still takes space.
            Printtext = "GSTIN : " & Trim(Prop_CompTin)
            If Trim(Prop_CompTin) = "" Then Printtext = ""
            If Prop_Print_Vat_Details = False Then Printtext = ""
            Disp_Top = Disp_Top + Line_Gap_Basic
            ' GSTIN is centred across the full width on its own 15-px row.
            RectPt_Loc = New Rectangle(Disp_Left, Disp_Top, Disp_Width, Line_Gap_Basic)
            e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                        RectPt_Loc, StrFormat_Cent)
            ' The three copy labels are always printed, whatever the bill type or settings.
            Printtext = "☐ Triplicate for Supplier"
            ' The copy-marking labels fill the right 30 percent and stack upward from the GSTIN
            ' row. Example: a 750-px width puts them at x = 525, 225 px wide.
            RectPt_Loc = New Rectangle(Disp_Width - (Disp_Width * 0.3), Disp_Top, Disp_Width * 0.3, Line_Gap_Basic)
            e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                        RectPt_Loc, StrFormat_Left)

            Printtext = "☐ Duplicate for Supplier by Transporter"
            ' Each label sits one row above the previous one, so Duplicate is 15 px and Original
            ' 30 px above the GSTIN row, sharing rows with the company address.
            RectPt_Loc = New Rectangle(RectPt_Loc.Left, RectPt_Loc.Top - RectPt_Loc.Height, RectPt_Loc.Width, RectPt_Loc.Height)
            e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                        RectPt_Loc, StrFormat_Left)

            Printtext = "☐ Original for Receipient"
            RectPt_Loc = New Rectangle(RectPt_Loc.Left, RectPt_Loc.Top - RectPt_Loc.Height, RectPt_Loc.Width, RectPt_Loc.Height)
            e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                        RectPt_Loc, StrFormat_Left)

            ' A rule under the GSTIN row separates the company header from the title.
            e.Graphics.DrawLine(Pens.Black, Disp_Left, Disp_Top + Line_Gap_Basic, Disp_Width, Disp_Top + Line_Gap_Basic)
            ' 15 * 1.5 = 22.5 is added and the sum is stored in an Integer, so it rounds to even.
            ' Example: a top of 100 becomes 122, not 123.
            Disp_Top = Disp_Top + (Line_Gap_Basic * 1.5)
            Printtext = "Tax Invoice"
            ' "(Duplicate)" is added only when this is a duplicate print and the A4 duplicate
            ' setting is 1.
            If Prop_Duplicate = True And Val(Prop_Print_A4_Duplicate) = 1 Then Printtext = Printtext & " (Duplicate)"

            ' The title row is 15 px tall and uses Verdana 10 bold, a font fixed here rather than
            ' taken from the settings.
            RectPt_Loc = New Rectangle(Disp_Left, Disp_Top, Disp_Width, Line_Gap_Basic)
            e.Graphics.DrawString(Printtext,
                                        New Font("Verdana", 10, FontStyle.Bold), Brushes.Black,
                                        RectPt_Loc, StrFormat_Cent)

            ' Another 22.5-px step, rounded the same way, then a gray rule above the customer and
            ' invoice bands.
            Disp_Top = Disp_Top + (Line_Gap_Basic * 1.5)
            e.Graphics.DrawLine(Pens.Gray, Disp_Left, Disp_Top, Disp_Width, Disp_Top)
#End Region

#Region "Customer Details Fixed"

            ' The customer band takes the left 60 percent; the invoice band later fills the
            ' remaining 40 percent of this same row.
            RectPt_Loc = New Rectangle(Disp_Left, Disp_Top, Disp_Width * 0.6, Line_Gap_Basic)
            ' The fill uses the pen's brush, so the pen colour set here decides the band colour.
            P.DashStyle = Drawing2D.DashStyle.Solid
            P.Color = Color.Black
            ' Fill Rectangle 
            e.Graphics.FillRectangle(P.Brush, RectPt_Loc)
            Printtext = "Customer Details"

            ' White text on the black band gives the reversed caption.
            e.Graphics.DrawString(Printtext, Print_Font, Brushes.White,
                                        RectPt_Loc, StrFormat_Left)

            ' The first customer row starts 18 px below the band top: one 15-px row plus a 3-px
            ' gap.
            Disp_Top = Disp_Top + (Line_Gap_Basic + 3)
            ' Example: on a 750-px page the band is 450 px wide, so the labels get 90 px.
            Rect_Cust_Label_Loc = New Rectangle(Disp_Left, Disp_Top, Disp_Width * 0.6, Line_Gap_Basic)
            ' Customer labels take 20 percent of the band and values the other 80 percent.
            Rect_Cust_Frame_Loc = New Rectangle(Rect_Cust_Label_Loc.Left,
                                                Rect_Cust_Label_Loc.Top,
                                                Rect_Cust_Label_Loc.Width * 0.2,
                                                Rect_Cust_Label_Loc.Height)

            ' Labels are regular 8 point and values are bold 8 point throughout this block.
            Printtext = "Name"
            Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                  Rect_Cust_Frame_Loc, StrFormat_Left)

            ' Without a customer row the name value is not drawn, and Rect_Cust_Adr_Loc keeps its
            ' starting empty rectangle.
            If Dv_Cust.Count > 0 Then
                ' The value column starts at the label's right edge. Example: 90-px labels put
                ' values at x 90, 360 px wide.
                Rect_Cust_Adr_Loc = New Rectangle(Rect_Cust_Frame_Loc.Left + Rect_Cust_Frame_Loc.Width,
                                                      Rect_Cust_Frame_Loc.Top,
                                                      Rect_Cust_Label_Loc.Width * 0.8,
                                                      Rect_Cust_Frame_Loc.Height)
                Printtext = Dv_Cust(0)("Cust_Name").ToString
                Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                      Rect_Cust_Adr_Loc, StrFormat_Left)
            End If

            ' The label rectangle moves down one row for each new line. The value rectangle moves
            ' separately, so both must step together to stay level.
            Rect_Cust_Frame_Loc = New Rectangle(Rect_Cust_Frame_Loc.Left,
                                                    Rect_Cust_Frame_Loc.Top + Rect_Cust_Frame_Loc.Height,
                                                    Rect_Cust_Frame_Loc.Width,
                                                    Rect_Cust_Frame_Loc.Height)
            Printtext = "Address"
            Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                  Rect_Cust_Frame_Loc, StrFormat_Left)

            ' These keep the first column's lefts while the Payment field is drawn in a second
            ' column.
            Dim Temp_Cust_Lbl_Lft As Integer
            Dim Temp_Cust_Add_Lft As Integer
            ' The shipping address is used only when online and shipping rows exist; otherwise the
            ' customer master address prints. The Payment row appears only with the customer
            ' address.
            If Not ChkOffline() And Dv_Ship_Adress.Count > 0 Then
                ''''''''''''''''''''''''''''''''
                '''' CustShip_Address_1 ''''''''
                ''''''''''''''''''''''''''''''''
                If Dv_Ship_Adress.Count > 0 Then
                    ' Each value row is placed directly under the previous value row.
                    Rect_Cust_Adr_Loc = New Rectangle(Rect_Cust_Adr_Loc.Left,
                                                          Rect_Cust_Adr_Loc.Top + Rect_Cust_Adr_Loc.Height,
                                                          Rect_Cust_Adr_Loc.Width,
                                                          Rect_Cust_Adr_Loc.Height)
                    Printtext = Dv_Ship_Adress(0)("CustShip_Address_1").ToString
                    Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                          Rect_Cust_Adr_Loc, StrFormat_Left)
                End If
                ''''''''''''''''''''''''''''''''
                '''' CustShip_Address_2 ''''''''
                ''''''''''''''''''''''''''''''''
                If Dv_Ship_Adress.Count > 0 Then
                    Rect_Cust_Frame_Loc = New Rectangle(Rect_Cust_Frame_Loc.Left,
                                                         Rect_Cust_Frame_Loc.Top + Rect_Cust_Frame_Loc.Height,
                                                         Rect_Cust_Frame_Loc.Width,
                                                         Rect_Cust_Frame_Loc.Height)
                    ' An empty label is drawn only to move the label row down in step with the
                    ' value row.
                    Printtext = ""
                    Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                          Rect_Cust_Frame_Loc, StrFormat_Left)

                    Rect_Cust_Adr_Loc = New Rectangle(Rect_Cust_Adr_Loc.Left,
                                                             Rect_Cust_Adr_Loc.Top + Rect_Cust_Adr_Loc.Height,
                                                             Rect_Cust_Adr_Loc.Width,
                                                             Rect_Cust_Adr_Loc.Height)
                    Printtext = Dv_Ship_Adress(0)("CustShip_Address_2").ToString
                    Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                          Rect_Cust_Adr_Loc, StrFormat_Left)
                End If

                ' The Place label moves down one row to match the ship-to place value below it.
                Rect_Cust_Frame_Loc = New Rectangle(Rect_Cust_Frame_Loc.Left,
                                                    Rect_Cust_Frame_Loc.Top + Rect_Cust_Frame_Loc.Height,
                                                    Rect_Cust_Frame_Loc.Width,
                                                    Rect_Cust_Frame_Loc.Height)

                Printtext = "Place"
                Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                      Rect_Cust_Frame_Loc, StrFormat_Left)

                If Dv_Ship_Adress.Count > 0 Then
                    Rect_Cust_Adr_Loc = New Rectangle(Rect_Cust_Adr_Loc.Left,
                                                            Rect_Cust_Adr_Loc.Top + Rect_Cust_Adr_Loc.Height,
                                                            Rect_Cust_Adr_Loc.Width,
                                                            Rect_Cust_Adr_Loc.Height)
                    ' The ship-to place comes from the first shipping row only.
                    Printtext = Dv_Ship_Adress(0)("CustShip_Place").ToString
                    Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                          Rect_Cust_Adr_Loc, StrFormat_Left)
                End If
                Rect_Cust_Frame_Loc = New Rectangle(Rect_Cust_Frame_Loc.Left,
                                                    Rect_Cust_Frame_Loc.Top + Rect_Cust_Frame_Loc.Height,
                                                    Rect_Cust_Frame_Loc.Width,
                                                    Rect_Cust_Frame_Loc.Height)

                Printtext = "City"
                Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                      Rect_Cust_Frame_Loc, StrFormat_Left)

                If Dv_Ship_Adress.Count > 0 Then
                    Rect_Cust_Adr_Loc = New Rectangle(Rect_Cust_Adr_Loc.Left,
                                                            Rect_Cust_Adr_Loc.Top + Rect_Cust_Adr_Loc.Height,
                                                            Rect_Cust_Adr_Loc.Width,
                                                            Rect_Cust_Adr_Loc.Height)
                    ' The pin follows the city after a comma and a space, and is left out when
                    ' blank.
                    Printtext = Dv_Ship_Adress(0)("CustShip_City").ToString

                    If Dv_Ship_Adress(0)("CustShip_PinCode").ToString <> String.Empty Then
                        Printtext = Printtext & ", " & Dv_Ship_Adress(0)("CustShip_PinCode").ToString
                    End If

                    Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                          Rect_Cust_Adr_Loc, StrFormat_Left)
                End If
            Else
                ''''''''''''''''''''''''''''''''
                '''' Cust_Address_1 ''''''''''''
                ''''''''''''''''''''''''''''''''
                If Dv_Cust.Count > 0 Then
                    ' The master-address rows mirror the shipping rows one for one, so both paths
                    ' end after the same number of rows.
                    Rect_Cust_Adr_Loc = New Rectangle(Rect_Cust_Adr_Loc.Left,
                                                          Rect_Cust_Adr_Loc.Top + Rect_Cust_Adr_Loc.Height,
                                                          Rect_Cust_Adr_Loc.Width,
                                                          Rect_Cust_Adr_Loc.Height)
                    Printtext = Dv_Cust(0)("Cust_Address_1").ToString
                    Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                          Rect_Cust_Adr_Loc, StrFormat_Left)
                End If
                ''''''''''''''''''''''''''''''''
                '''' Cust_Address_2 ''''''''''''
                ''''''''''''''''''''''''''''''''
                If Dv_Cust.Count > 0 Then
                    Rect_Cust_Frame_Loc = New Rectangle(Rect_Cust_Frame_Loc.Left,
                                                         Rect_Cust_Frame_Loc.Top + Rect_Cust_Frame_Loc.Height,
                                                         Rect_Cust_Frame_Loc.Width,
                                                         Rect_Cust_Frame_Loc.Height)
                    Printtext = ""
                    Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                          Rect_Cust_Frame_Loc, StrFormat_Left)

                    Rect_Cust_Adr_Loc = New Rectangle(Rect_Cust_Adr_Loc.Left,
                                                             Rect_Cust_Adr_Loc.Top + Rect_Cust_Adr_Loc.Height,
                                                             Rect_Cust_Adr_Loc.Width,
                                                             Rect_Cust_Adr_Loc.Height)
                    Printtext = Dv_Cust(0)("Cust_Address_2").ToString
                    Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                          Rect_Cust_Adr_Loc, StrFormat_Left)
                End If

                Rect_Cust_Frame_Loc = New Rectangle(Rect_Cust_Frame_Loc.Left,
                                                    Rect_Cust_Frame_Loc.Top + Rect_Cust_Frame_Loc.Height,
                                                    Rect_Cust_Frame_Loc.Width,
                                                    Rect_Cust_Frame_Loc.Height)

                Printtext = "Place"
                Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                      Rect_Cust_Frame_Loc, StrFormat_Left)

                If Dv_Cust.Count > 0 Then
                    Rect_Cust_Adr_Loc = New Rectangle(Rect_Cust_Adr_Loc.Left,
                                                            Rect_Cust_Adr_Loc.Top + Rect_Cust_Adr_Loc.Height,
                                                            Rect_Cust_Adr_Loc.Width,
                                                            Rect_Cust_Adr_Loc.Height)
                    ' The customer place comes from the first customer-master row.
                    Printtext = Dv_Cust(0)("Cust_Place").ToString
                    Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                          Rect_Cust_Adr_Loc, StrFormat_Left)
                End If

                Rect_Cust_Frame_Loc = New Rectangle(Rect_Cust_Frame_Loc.Left,
                                                    Rect_Cust_Frame_Loc.Top + Rect_Cust_Frame_Loc.Height,
                                                    Rect_Cust_Frame_Loc.Width,
                                                    Rect_Cust_Frame_Loc.Height)

                Printtext = "City"
                Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                      Rect_Cust_Frame_Loc, StrFormat_Left)

                If Dv_Cust.Count > 0 Then
                    Rect_Cust_Adr_Loc = New Rectangle(Rect_Cust_Adr_Loc.Left,
                                                            Rect_Cust_Adr_Loc.Top + Rect_Cust_Adr_Loc.Height,
                                                            Rect_Cust_Adr_Loc.Width,
                                                            Rect_Cust_Adr_Loc.Height)
                    ' Same city-and-pin rule as the shipping address.
                    Printtext = Dv_Cust(0)("Cust_City").ToString
                    If Dv_Cust(0)("Cust_PinCode").ToString <> String.Empty Then
                        Printtext = Printtext & ", " & Dv_Cust(0)("Cust_PinCode").ToString
                    End If
                    Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                          Rect_Cust_Adr_Loc, StrFormat_Left)
                End If

                ''''''''''''''''''''''''''''''''''''
                Temp_Cust_Lbl_Lft = Rect_Cust_Frame_Loc.Left
                Temp_Cust_Add_Lft = Rect_Cust_Adr_Loc.Left
                ' Payment goes in a second column at 37 percent of the width, with its value 80 px
                ' to the right.
                Rect_Cust_Frame_Loc = New Rectangle(RectPt_Loc.Left + (Disp_Width * 0.37),
                                                    Rect_Cust_Frame_Loc.Top,
                                                    Rect_Cust_Frame_Loc.Width,
                                                    Rect_Cust_Frame_Loc.Height)

                ' Payment shares the City row, to the right of the address values.
                Printtext = "Payment"
                Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                      Rect_Cust_Frame_Loc, StrFormat_Left)

                ' CR and DU print CREDIT, CC prints CARD and CO prints COUPON. Every other code,
                ' blank included, prints CASH.
                Rect_Cust_Adr_Loc = New Rectangle(Rect_Cust_Frame_Loc.Left + 80,
                                                    Rect_Cust_Frame_Loc.Top,
                                                    Rect_Cust_Adr_Loc.Width,
                                                    Rect_Cust_Adr_Loc.Height)
                ''CASH,CC,CHQ,CO,DU,ET,CR
                If Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "CR" Or Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "DU" Then
                    Printtext = "CREDIT"
                ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "CC" Then
                    Printtext = "CARD"
                ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "CO" Then
                    Printtext = "COUPON"
                Else
                    Printtext = "CASH"
                End If
                Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                      Rect_Cust_Adr_Loc, StrFormat_Left)

                ' The label and value lefts go back to the first column so the GSTIN row lines up
                ' under the address.
                Rect_Cust_Frame_Loc = New Rectangle(Temp_Cust_Lbl_Lft,
                                                     Rect_Cust_Frame_Loc.Top,
                                                     Rect_Cust_Frame_Loc.Width,
                                                     Rect_Cust_Frame_Loc.Height)
                ' The value left returns to the first column's value left, on the same row as the
                ' label.
                Rect_Cust_Adr_Loc = New Rectangle(Temp_Cust_Add_Lft,
                                                         Rect_Cust_Frame_Loc.Top,
                                                         Rect_Cust_Adr_Loc.Width,
                                                         Rect_Cust_Adr_Loc.Height)
            End If

            ' GSTIN and state code print only when a customer row exists. The state code uses the
            ' 37-percent second column.
            If Dv_Cust.Count > 0 Then

                ' GSTIN goes one row below the City row, which also holds Payment in this branch.
                Rect_Cust_Frame_Loc = New Rectangle(Rect_Cust_Frame_Loc.Left,
                                                    Rect_Cust_Frame_Loc.Top + Rect_Cust_Frame_Loc.Height,
                                                    Rect_Cust_Frame_Loc.Width,
                                                    Rect_Cust_Frame_Loc.Height)

                Printtext = "GSTIN"
                Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                      Rect_Cust_Frame_Loc, StrFormat_Left)

                ' The value steps down one row from the previous value, keeping it level with the
                ' GSTIN label.
                Rect_Cust_Adr_Loc = New Rectangle(Rect_Cust_Adr_Loc.Left,
                                                            Rect_Cust_Adr_Loc.Top + Rect_Cust_Adr_Loc.Height,
                                                            Rect_Cust_Adr_Loc.Width,
                                                            Rect_Cust_Adr_Loc.Height)
                ' The GSTIN is printed as stored, so a blank number leaves the value empty.
                Printtext = Dv_Cust(0)("Cust_Gst_Number").ToString
                Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                      Rect_Cust_Adr_Loc, StrFormat_Left)

                ' State Code moves to the 37-percent column on the GSTIN row. Example: 750 * 0.37
                ' = 277.5, which rounds to 278.
                Rect_Cust_Frame_Loc = New Rectangle(RectPt_Loc.Left + (Disp_Width * 0.37),
                                                    Rect_Cust_Frame_Loc.Top,
                                                    Rect_Cust_Frame_Loc.Width,
                                                    Rect_Cust_Frame_Loc.Height)

                Printtext = "State Code"
                Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                      Rect_Cust_Frame_Loc, StrFormat_Left)

                ' The value sits 80 px to the right of the label, at x 358 in that example.
                Rect_Cust_Adr_Loc = New Rectangle(Rect_Cust_Frame_Loc.Left + 80,
                                                    Rect_Cust_Frame_Loc.Top,
                                                    Rect_Cust_Adr_Loc.Width,
                                                    Rect_Cust_Adr_Loc.Height)
                Printtext = Dv_Cust(0)("Cust_State_Code").ToString
                Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                      Rect_Cust_Adr_Loc, StrFormat_Left)

            End If

            ' The IRN row appears only for bills with e-invoice data. Its value runs from the
            ' label's right edge across the rest of the page.
            If Dv_EInvoice.Count > 0 Then
                ' RectPt_Loc still holds the customer band, whose left is 0, so IRN starts at the
                ' left margin one row below the last customer row.
                Rect_Cust_Frame_Loc = New Rectangle(RectPt_Loc.Left,
                                                    Rect_Cust_Frame_Loc.Top + Rect_Cust_Frame_Loc.Height,
                                                    Rect_Cust_Frame_Loc.Width,
                                                    Rect_Cust_Frame_Loc.Height)

                Printtext = "IRN : "
                Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                      Rect_Cust_Frame_Loc, StrFormat_Left)

                ' Example: a 90-px label puts the IRN value at x 90, 660 px wide on a 750-px page.
                Rect_Cust_Adr_Loc = New Rectangle(Rect_Cust_Frame_Loc.Left + Rect_Cust_Frame_Loc.Width,
                                                            Rect_Cust_Adr_Loc.Top + Rect_Cust_Adr_Loc.Height,
                                                            Disp_Width - Rect_Cust_Frame_Loc.Width,
                                                            Rect_Cust_Adr_Loc.Height)
                ' Only the first e-invoice row is used.
                Printtext = Dv_EInvoice(0)("IRN").ToString
                Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                      Rect_Cust_Adr_Loc, StrFormat_Left)
            End If
#End Region

#Region "Invoice Details Fixed"
            ' The item table starts 3 px below the last customer row.
            Disp_Top = Rect_Cust_Frame_Loc.Top + Rect_Cust_Frame_Loc.Height + 3
            ' RectPt_Loc still holds the customer band, so this fills the remaining 40 percent of
            ' the band's row.
            RectPt_Loc = New Rectangle(RectPt_Loc.Left + RectPt_Loc.Width, RectPt_Loc.Top,
                                       Disp_Width - RectPt_Loc.Width, RectPt_Loc.Height)
            ' Both bands share one row, so the black strip now runs the full width.
            P.DashStyle = Drawing2D.DashStyle.Solid
            P.Color = Color.Black
            e.Graphics.FillRectangle(P.Brush, RectPt_Loc) 'draw rectangle

            ' The caption is right-aligned, at the far end of the strip.
            Printtext = "Invoice Details"
            Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Printtext, Print_Font, Brushes.White,
                                  RectPt_Loc, StrFormat_Right)
            ' Invoice labels take 55 percent of the right block and values 45 percent. Example: a
            ' 750-px page gives a 300-px block, with 165 px for labels and 135 px for values.
            Rect_Inv_Label_Loc = New Rectangle(Rect_Cust_Label_Loc.Left + Rect_Cust_Label_Loc.Width,
                                                 Rect_Cust_Label_Loc.Top,
                                                 Disp_Width - Rect_Cust_Label_Loc.Width, Rect_Cust_Label_Loc.Height)
            ' Example: a 300-px block gives the labels 165 px.
            Rect_Inv_Frame_Loc = New Rectangle(Rect_Inv_Label_Loc.Left,
                                               Rect_Inv_Label_Loc.Top, (Rect_Inv_Label_Loc.Width * 0.55), Rect_Inv_Label_Loc.Height)
            ' Landscape cut-sheet swaps the split to 45/55, giving the values more room.
            If Landscape = True And Prop_Print_A4Cut_Sheet = True Then Rect_Inv_Frame_Loc = New Rectangle(Rect_Inv_Label_Loc.Left, Rect_Inv_Label_Loc.Top, (Rect_Inv_Label_Loc.Width * 0.45), Rect_Inv_Label_Loc.Height)
            Printtext = "Date"
            Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                  Rect_Inv_Frame_Loc, StrFormat_Right)
            ' The value starts where the label ends and takes 135 px of a 300-px block.
            Rect_Inv_Value_Loc = New Rectangle(Rect_Inv_Frame_Loc.Left + Rect_Inv_Frame_Loc.Width,
                                                Rect_Inv_Frame_Loc.Top, (Rect_Inv_Label_Loc.Width * 0.45), Rect_Inv_Frame_Loc.Height)
            ' In the swapped layout the labels get 135 px and the values 165 px of a 300-px block.
            If Landscape = True And Prop_Print_A4Cut_Sheet = True Then Rect_Inv_Value_Loc = New Rectangle(Rect_Inv_Frame_Loc.Left + Rect_Inv_Frame_Loc.Width,
                                                Rect_Inv_Frame_Loc.Top, (Rect_Inv_Label_Loc.Width * 0.55), Rect_Inv_Frame_Loc.Height)
            ' The bill date shows as day/month/year with a four-digit year.
            Printtext = Format(Dv_Head(0)("Bill_Date"), "dd/MM/yyyy")
            Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                  Rect_Inv_Value_Loc, StrFormat_Right)
            ' Each invoice row steps down 15 px, with the label and value rectangles moved
            ' separately.
            Rect_Inv_Frame_Loc = New Rectangle(Rect_Inv_Frame_Loc.Left,
                                                Rect_Inv_Frame_Loc.Top + Rect_Inv_Frame_Loc.Height,
                                                Rect_Inv_Frame_Loc.Width, Rect_Inv_Frame_Loc.Height)
            Printtext = "Number"
            Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                  Rect_Inv_Frame_Loc, StrFormat_Right)
            Rect_Inv_Value_Loc = New Rectangle(Rect_Inv_Value_Loc.Left,
                                                Rect_Inv_Value_Loc.Top + Rect_Inv_Value_Loc.Height,
                                                Rect_Inv_Value_Loc.Width, Rect_Inv_Value_Loc.Height)
            ' The number reads as counter code, slash, prefix and reference. Example: counter 2,
            ' prefix A and number 105 give 2/A105.
            Printtext = Trim(Dv_Head(0)("Ctr_Code").ToString) & "/" & Trim(Dv_Head(0)("Bill_Prefix").ToString) & Dv_Head(0)("Bill_Ref_No").ToString
            Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Bold)

            With Sales_Print_Ini
                ' The default bill-number font is the bold Verdana 8 just built.
                BillNo_Font = Print_Font
                ' Print_Head_BillNo changes only the font of the number.
                If Val(.Print_Head_BillNo(.Print)) = 1 Then
                    ' Name, size and bold flag all come from the Print_Head_BillNo setting group.
                    FName_Head_BillNo = .Print_Head_BillNo(.FontName)
                    If FName_Head_BillNo = String.Empty Then FName_Head_BillNo = Disp_Font_Name

                    FSize_Head_BillNo = Val(.Print_Head_BillNo(.FontSize))
                    ' A font size of zero, negative or non-numeric falls back to 8, and a blank
                    ' font name falls back to Verdana.
                    If Not FSize_Head_BillNo > 0 Then FSize_Head_BillNo = 8
                    ' The bold value is numeric text. Val turns it into a number, and storing any
                    ' non-zero result in the Boolean counts as bold.
                    FBold_Head_BillNo = Val(.Print_Head_BillNo(.FontBold))

                    FStyle_Head_BillNo = FontStyle.Regular
                    If FBold_Head_BillNo Then FStyle_Head_BillNo = FontStyle.Bold
                    BillNo_Font = New Font(FName_Head_BillNo, FSize_Head_BillNo, FStyle_Head_BillNo)
                End If

                ' Print_Head_CtrBillNo drops the prefix (2/105) and sets its own font. It runs
                ' second, so it overrides the font chosen above.
                If Val(.Print_Head_CtrBillNo(.Print)) = 1 Then
                    ' Unlike the default format, the reference number is trimmed here.
                    Printtext = Trim(Dv_Head(0)("Ctr_Code").ToString) & "/" & Trim(Dv_Head(0)("Bill_Ref_No").ToString)

                    FName_Head_BillNo = .Print_Head_CtrBillNo(.FontName)
                    If FName_Head_BillNo = String.Empty Then FName_Head_BillNo = Disp_Font_Name

                    FSize_Head_BillNo = Val(.Print_Head_CtrBillNo(.FontSize))
                    If Not FSize_Head_BillNo > 0 Then FSize_Head_BillNo = 8
                    FBold_Head_BillNo = Val(.Print_Head_CtrBillNo(.FontBold))

                    FStyle_Head_BillNo = FontStyle.Regular
                    If FBold_Head_BillNo Then FStyle_Head_BillNo = FontStyle.Bold
                    BillNo_Font = New Font(FName_Head_BillNo, FSize_Head_BillNo, FStyle_Head_BillNo)
                End If
            End With
            ' The bill-number font is used only for the number; other labels go back to Verdana 8.
            Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Regular)

            e.Graphics.DrawString(Printtext, BillNo_Font, Brushes.Black,
                                  Rect_Inv_Value_Loc, StrFormat_Right)
            Rect_Inv_Frame_Loc = New Rectangle(Rect_Inv_Frame_Loc.Left,
                                                Rect_Inv_Frame_Loc.Top + Rect_Inv_Frame_Loc.Height,
                                                Rect_Inv_Frame_Loc.Width, Rect_Inv_Frame_Loc.Height)
            ' Amount shows the bill's net amount in the shared amount format.
            Printtext = "Amount"
            Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                  Rect_Inv_Frame_Loc, StrFormat_Right)
            Rect_Inv_Value_Loc = New Rectangle(Rect_Inv_Value_Loc.Left,
                                                Rect_Inv_Value_Loc.Top + Rect_Inv_Value_Loc.Height,
                                                Rect_Inv_Value_Loc.Width, Rect_Inv_Value_Loc.Height)
            ' Val of the text gives 0 for a blank or non-numeric value.
            Printtext = Format(Val(Dv_Head(0)("Bill_Net_Amt").ToString), Format_AmtWithPaise)
            Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                  Rect_Inv_Value_Loc, StrFormat_Right)
            Rect_Inv_Frame_Loc = New Rectangle(Rect_Inv_Frame_Loc.Left,
                                                Rect_Inv_Frame_Loc.Top + Rect_Inv_Frame_Loc.Height,
                                                Rect_Inv_Frame_Loc.Width, Rect_Inv_Frame_Loc.Height)
            Printtext = "State"
            Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                  Rect_Inv_Frame_Loc, StrFormat_Right)
            Rect_Inv_Value_Loc = New Rectangle(Rect_Inv_Value_Loc.Left,
                                                Rect_Inv_Value_Loc.Top + Rect_Inv_Value_Loc.Height,
                                                Rect_Inv_Value_Loc.Width, Rect_Inv_Value_Loc.Height)
            ' Printtext starts empty, so an unmatched state code prints nothing.
            Printtext = ""
            ' The state shown is the shop's configured state, not the customer's. Find returns -1
            ' when no row matches, and the name is then left blank.
            Pos_State = Dv_State.Find(Cfg_State_code)
            ' Find searches on the view's Sort key, so this lookup relies on Dv_State being sorted
            ' by state code.
            If Pos_State >= 0 Then Printtext = Dv_State(Pos_State)("State_Name").ToString
            Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                  Rect_Inv_Value_Loc, StrFormat_Right)
            Rect_Inv_Frame_Loc = New Rectangle(Rect_Inv_Frame_Loc.Left,
                                                Rect_Inv_Frame_Loc.Top + Rect_Inv_Frame_Loc.Height,
                                                Rect_Inv_Frame_Loc.Width, Rect_Inv_Frame_Loc.Height)
            Printtext = "State Code"
            Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                  Rect_Inv_Frame_Loc, StrFormat_Right)
            Rect_Inv_Value_Loc = New Rectangle(Rect_Inv_Value_Loc.Left,
                                                Rect_Inv_Value_Loc.Top + Rect_Inv_Value_Loc.Height,
                                                Rect_Inv_Value_Loc.Width, Rect_Inv_Value_Loc.Height)
            ' The state code prints exactly as configured, with no lookup.
            Printtext = Cfg_State_code
            Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                  Rect_Inv_Value_Loc, StrFormat_Right)

            Rect_Inv_Frame_Loc = New Rectangle(Rect_Inv_Frame_Loc.Left,
                                                Rect_Inv_Frame_Loc.Top + Rect_Inv_Frame_Loc.Height,
                                                Rect_Inv_Frame_Loc.Width, Rect_Inv_Frame_Loc.Height)
            ' This is the sixth invoice row. The table's top was already taken from the customer
            ' column, not from this block.
            Printtext = "PO.No"
            Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                  Rect_Inv_Frame_Loc, StrFormat_Right)
            Rect_Inv_Value_Loc = New Rectangle(Rect_Inv_Value_Loc.Left,
                                                Rect_Inv_Value_Loc.Top + Rect_Inv_Value_Loc.Height,
                                                Rect_Inv_Value_Loc.Width, Rect_Inv_Value_Loc.Height)
            Printtext = ""
            ' PO.No shows the first bill-note row in 7-point type, and is blank when there is
            ' none.
            If Dv_Note.Count > 0 Then
                ' Only a non-empty first note is shown; later note rows are not read here.
                If Dv_Note(0)("Bill_Note").ToString <> String.Empty Then
                    Printtext = Dv_Note(0)("Bill_Note").ToString
                End If
            End If
            Print_Font = New Font(Disp_Font_Name, 7, FontStyle.Regular)
            e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                  Rect_Inv_Value_Loc, StrFormat_Right)

#End Region
#Region "Define Print Points"
            ' The widths are cleared first, so X0_CessRate_Width stays 0 on bills without cess and
            ' subtracts nothing from the description width.
            X0_Sno_Width = 0
            X0_Name_Width = 0
            X0_Hsn_Width = 0
            X0_Qty_Width = 0
            X0_MRP_Width = 0
            X0_Dis_Width = 0
            X0_Rate_Width = 0
            X0_Tax_Width = 0
            X0_GstRate_Width = 0
            X0_GstAmt_Width = 0
            X0_Amt_Width = 0
            X0_CessRate_Width = 0
#End Region
#Region "Define no.of lines in address"

            ' The serial, HSN, quantity and MRP widths are the same in every layout.
            X0_Sno_Width = 30
            X0_Hsn_Width = 60
            X0_Qty_Width = 35
            X0_MRP_Width = 50
            ' Bills with cess narrow the discount, tax-value and GST-amount columns to make room
            ' for a 40-px cess column.
            If Val(Dv_Head(0)("Bill_cess_Amt")) > 0 Then
                X0_Rate_Width = 50
                X0_Dis_Width = 35
                X0_Tax_Width = 55
                X0_GstRate_Width = 40
                X0_GstAmt_Width = 40
                X0_CessRate_Width = 40
                X0_Amt_Width = 60
            Else
                X0_Rate_Width = 50
                X0_Dis_Width = 50
                X0_Tax_Width = 60
                X0_GstRate_Width = 40
                X0_GstAmt_Width = 50
                X0_Amt_Width = 60
            End If
            ' The description column takes whatever width the fixed columns leave. Example: a
            ' 750-px width without cess leaves 750 - 395 - 180 = 175. With cess it leaves 750 -
            ' 415 - 160 = 175.
            X0_Name_Width = Disp_Width - X0_Sno_Width - X0_Hsn_Width - X0_Qty_Width - X0_MRP_Width - X0_Rate_Width - X0_Dis_Width - X0_Tax_Width - X0_CessRate_Width - X0_Amt_Width
            ' The CGST and SGST rate and amount pairs are subtracted twice because the CGST/SGST
            ' layout has two of each.
            X0_Name_Width = X0_Name_Width - X0_GstRate_Width * 2 - X0_GstAmt_Width * 2

            ' The header row is 2.5 rows tall. Line_Gap_Basic is an Integer, so 15 * 2.5 = 37.5 is
            ' stored as 38 (rounded to even).
            Line_Gap_Basic = Line_Gap_Basic * 2.5
            ' Gray rule at the top of the caption row.
            e.Graphics.DrawLine(Pens.Gray, Disp_Left, Disp_Top, Disp_Width, Disp_Top)

            ' Caption cells start 2 px below the rule and are 38 px tall. Rectangle takes
            ' Integers, so the Double widths are rounded when passed in.
            Rect_Dtl_Col_SNo_Loc = New Rectangle(Disp_Left, Disp_Top + 2, X0_Sno_Width, Line_Gap_Basic)
            ' Each cell's left is the previous cell's left plus its width, so changing one width
            ' shifts every column after it.
            Rect_Dtl_Col_Name_Loc = New Rectangle(Rect_Dtl_Col_SNo_Loc.Left + Rect_Dtl_Col_SNo_Loc.Width, Rect_Dtl_Col_SNo_Loc.Top, X0_Name_Width, Line_Gap_Basic)
            Rect_Dtl_Col_Hsn_Loc = New Rectangle(Rect_Dtl_Col_Name_Loc.Left + Rect_Dtl_Col_Name_Loc.Width, Rect_Dtl_Col_Name_Loc.Top, X0_Hsn_Width, Line_Gap_Basic)
            Rect_Dtl_Col_Qty_Loc = New Rectangle(Rect_Dtl_Col_Hsn_Loc.Left + Rect_Dtl_Col_Hsn_Loc.Width, Rect_Dtl_Col_Hsn_Loc.Top, X0_Qty_Width, Line_Gap_Basic)
            Rect_Dtl_Col_MRP_Loc = New Rectangle(Rect_Dtl_Col_Qty_Loc.Left + Rect_Dtl_Col_Qty_Loc.Width, Rect_Dtl_Col_Qty_Loc.Top, X0_MRP_Width, Line_Gap_Basic)
            Rect_Dtl_Col_Rate_Loc = New Rectangle(Rect_Dtl_Col_MRP_Loc.Left + Rect_Dtl_Col_MRP_Loc.Width, Rect_Dtl_Col_MRP_Loc.Top, X0_Rate_Width, Line_Gap_Basic)
            Rect_Dtl_Col_Dis_Loc = New Rectangle(Rect_Dtl_Col_Rate_Loc.Left + Rect_Dtl_Col_Rate_Loc.Width, Rect_Dtl_Col_Rate_Loc.Top, X0_Dis_Width, Line_Gap_Basic)
            Rect_Dtl_Col_Tax_Loc = New Rectangle(Rect_Dtl_Col_Dis_Loc.Left + Rect_Dtl_Col_Dis_Loc.Width, Rect_Dtl_Col_Dis_Loc.Top, X0_Tax_Width, Line_Gap_Basic)
            ' Bill types 2, 5, 6 and 7 print one IGST rate and amount pair in place of CGST plus
            ' SGST. The single pair is 1.5 times as wide, and Amount gains half a rate column and
            ' half an amount column. The total width is unchanged: without cess, 60 + 75 + 105 =
            ' 240 = 40 + 50 + 40 + 50 + 60. The Amount column therefore ends at the same right
            ' edge in both layouts.
            If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Then
                ' Example without cess: the rate cell is 40 * 1.5 = 60 and the amount cell 50 *
                ' 1.5 = 75.
                Rect_Dtl_Col_VatRate_Loc = New Rectangle(Rect_Dtl_Col_Tax_Loc.Left + Rect_Dtl_Col_Tax_Loc.Width, Rect_Dtl_Col_Tax_Loc.Top, X0_GstRate_Width * 1.5, Line_Gap_Basic)
                Rect_Dtl_Col_CgstAmt_Loc = New Rectangle(Rect_Dtl_Col_VatRate_Loc.Left + Rect_Dtl_Col_VatRate_Loc.Width, Rect_Dtl_Col_VatRate_Loc.Top, X0_GstAmt_Width * 1.5, Line_Gap_Basic)

                If Val(Dv_Head(0)("Bill_cess_Amt")) > 0 Then
                    Rect_Dtl_Col_CessRate_Loc = New Rectangle(Rect_Dtl_Col_CgstAmt_Loc.Left + Rect_Dtl_Col_CgstAmt_Loc.Width, Rect_Dtl_Col_CgstAmt_Loc.Top, X0_CessRate_Width, Line_Gap_Basic)
                    ' With cess the amount cell is 60 + 20 + 20 = 100. Then 60 + 60 + 40 + 100 =
                    ' 260, which matches the 260 px the CGST/SGST layout takes with cess.
                    Rect_Dtl_Col_Amt_Loc = New Rectangle(Rect_Dtl_Col_CessRate_Loc.Left + Rect_Dtl_Col_CessRate_Loc.Width, Rect_Dtl_Col_CessRate_Loc.Top, X0_Amt_Width + X0_GstRate_Width * 0.5 + X0_GstAmt_Width * 0.5, Line_Gap_Basic)
                Else
                    ' Without cess the amount cell is 60 + 20 + 25 = 105 px.
                    Rect_Dtl_Col_Amt_Loc = New Rectangle(Rect_Dtl_Col_CgstAmt_Loc.Left + Rect_Dtl_Col_CgstAmt_Loc.Width, Rect_Dtl_Col_CgstAmt_Loc.Top, X0_Amt_Width + X0_GstRate_Width * 0.5 + X0_GstAmt_Width * 0.5, Line_Gap_Basic)
                End If

            Else
                ' The CGST/SGST layout has four tax cells at the base widths, in the order CGST
                ' rate, CGST amount, SGST rate, SGST amount.
                Rect_Dtl_Col_VatRate_Loc = New Rectangle(Rect_Dtl_Col_Tax_Loc.Left + Rect_Dtl_Col_Tax_Loc.Width, Rect_Dtl_Col_Tax_Loc.Top, X0_GstRate_Width, Line_Gap_Basic)
                Rect_Dtl_Col_CgstAmt_Loc = New Rectangle(Rect_Dtl_Col_VatRate_Loc.Left + Rect_Dtl_Col_VatRate_Loc.Width, Rect_Dtl_Col_VatRate_Loc.Top, X0_GstAmt_Width, Line_Gap_Basic)
                Rect_Dtl_Col_SgstRate_Loc = New Rectangle(Rect_Dtl_Col_CgstAmt_Loc.Left + Rect_Dtl_Col_CgstAmt_Loc.Width, Rect_Dtl_Col_CgstAmt_Loc.Top, X0_GstRate_Width, Line_Gap_Basic)
                Rect_Dtl_Col_SgstAmt_Loc = New Rectangle(Rect_Dtl_Col_SgstRate_Loc.Left + Rect_Dtl_Col_SgstRate_Loc.Width, Rect_Dtl_Col_SgstRate_Loc.Top, X0_GstAmt_Width, Line_Gap_Basic)
                If Val(Dv_Head(0)("Bill_cess_Amt")) > 0 Then
                    Rect_Dtl_Col_CessRate_Loc = New Rectangle(Rect_Dtl_Col_SgstAmt_Loc.Left + Rect_Dtl_Col_SgstAmt_Loc.Width, Rect_Dtl_Col_SgstAmt_Loc.Top, X0_CessRate_Width, Line_Gap_Basic)
                    Rect_Dtl_Col_Amt_Loc = New Rectangle(Rect_Dtl_Col_CessRate_Loc.Left + Rect_Dtl_Col_CessRate_Loc.Width, Rect_Dtl_Col_CessRate_Loc.Top, X0_Amt_Width, Line_Gap_Basic)
                Else
                    Rect_Dtl_Col_Amt_Loc = New Rectangle(Rect_Dtl_Col_SgstAmt_Loc.Left + Rect_Dtl_Col_SgstAmt_Loc.Width, Rect_Dtl_Col_SgstAmt_Loc.Top, X0_Amt_Width, Line_Gap_Basic)
                End If

            End If

#End Region

#Region "Print column Head"
            ' Captions use Verdana 8 bold, centred in the tall cells.
            Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString("Sno", Print_Font, Brushes.Black, Rect_Dtl_Col_SNo_Loc, StrFormat_Cent)
            e.Graphics.DrawString("Hs.No", Print_Font, Brushes.Black, Rect_Dtl_Col_Hsn_Loc, StrFormat_Cent)
            e.Graphics.DrawString("Description", Print_Font, Brushes.Black, Rect_Dtl_Col_Name_Loc, StrFormat_Cent)
            e.Graphics.DrawString("Qty", Print_Font, Brushes.Black, Rect_Dtl_Col_Qty_Loc, StrFormat_Cent)
            e.Graphics.DrawString("Rate", Print_Font, Brushes.Black, Rect_Dtl_Col_Rate_Loc, StrFormat_Cent)
            e.Graphics.DrawString("MRP", Print_Font, Brushes.Black, Rect_Dtl_Col_MRP_Loc, StrFormat_Cent)
            e.Graphics.DrawString("Dis", Print_Font, Brushes.Black, Rect_Dtl_Col_Dis_Loc, StrFormat_Cent)
            e.Graphics.DrawString("Tax Value", Print_Font, Brushes.Black, Rect_Dtl_Col_Tax_Loc, StrFormat_Cent)
            ' For the IGST bill types the captions say IGST and use the two widened cells.
            If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Then
                e.Graphics.DrawString("IGST Rate", Print_Font, Brushes.Black, Rect_Dtl_Col_VatRate_Loc, StrFormat_Cent)
                e.Graphics.DrawString("IGST Amt", Print_Font, Brushes.Black, Rect_Dtl_Col_CgstAmt_Loc, StrFormat_Cent)
            Else
                e.Graphics.DrawString("CGST Rate", Print_Font, Brushes.Black, Rect_Dtl_Col_VatRate_Loc, StrFormat_Cent)
                e.Graphics.DrawString("CGST Amt", Print_Font, Brushes.Black, Rect_Dtl_Col_CgstAmt_Loc, StrFormat_Cent)
                e.Graphics.DrawString("SGST Rate", Print_Font, Brushes.Black, Rect_Dtl_Col_SgstRate_Loc, StrFormat_Cent)
                e.Graphics.DrawString("SGST Amt", Print_Font, Brushes.Black, Rect_Dtl_Col_SgstAmt_Loc, StrFormat_Cent)
            End If
            ' The cess caption is drawn only on bills with cess, the only bills where that column
            ' exists.
            If Val(Dv_Head(0)("Bill_cess_Amt")) > 0 Then e.Graphics.DrawString("Cess Rate", Print_Font, Brushes.Black, Rect_Dtl_Col_CessRate_Loc, StrFormat_Cent)
            e.Graphics.DrawString("Amount", Print_Font, Brushes.Black, Rect_Dtl_Col_Amt_Loc, StrFormat_Cent)

            ' Disp_Top moves down 40 px, to the bottom of the caption cells.
            Disp_Top = Disp_Top + (Line_Gap_Basic + 2)
            ' Gray rule under the captions.
            e.Graphics.DrawLine(Pens.Gray, Disp_Left, Disp_Top, Disp_Width, Disp_Top)
            ' 38 / 2.5 = 15.2 is stored back as 15, so the basic row height returns to 15 for the
            ' reserve sums below.
            Line_Gap_Basic = Line_Gap_Basic / 2.5
            ' tbline_cnt is the number of 15-px rows reserved at the page bottom for the footer.
            ' The item-column lines, the page-break test and all footer positions are measured up
            ' from Page_Height by this count. Example: 2 messages give Page_Size 7 and tbline_cnt
            ' 18, which is 270 px.
            tbline_cnt = 11 + Page_Size
            ' With a tax summary, the reserve grows by one row for each tax rate beyond three. It
            ' shrinks when there are fewer than three; with no rates it drops by 3.
            If Prop_Print_Tax_Summary = 1 Then tbline_cnt = tbline_cnt + (Dv_TaxSum.Count - 3)
            ' Column lines run from the header top down to the top of the footer band at
            ' Page_Height - 15 * tbline_cnt.
            e.Graphics.DrawLine(Pens.Black, Rect_Dtl_Col_Name_Loc.Left, Rect_Dtl_Col_Name_Loc.Top, Rect_Dtl_Col_Name_Loc.Left, Page_Height - Line_Gap_Basic * tbline_cnt)
            ' Lines run down each column's left edge. The outer border supplies the far left and
            ' far right edges.
            e.Graphics.DrawLine(Pens.Black, Rect_Dtl_Col_Hsn_Loc.Left, Rect_Dtl_Col_Hsn_Loc.Top, Rect_Dtl_Col_Hsn_Loc.Left, Page_Height - Line_Gap_Basic * tbline_cnt)
            e.Graphics.DrawLine(Pens.Black, Rect_Dtl_Col_Qty_Loc.Left, Rect_Dtl_Col_Qty_Loc.Top, Rect_Dtl_Col_Qty_Loc.Left, Page_Height - Line_Gap_Basic * tbline_cnt)
            e.Graphics.DrawLine(Pens.Black, Rect_Dtl_Col_MRP_Loc.Left, Rect_Dtl_Col_MRP_Loc.Top, Rect_Dtl_Col_MRP_Loc.Left, Page_Height - Line_Gap_Basic * tbline_cnt)
            e.Graphics.DrawLine(Pens.Black, Rect_Dtl_Col_Rate_Loc.Left, Rect_Dtl_Col_Rate_Loc.Top, Rect_Dtl_Col_Rate_Loc.Left, Page_Height - Line_Gap_Basic * tbline_cnt)
            e.Graphics.DrawLine(Pens.Black, Rect_Dtl_Col_Dis_Loc.Left, Rect_Dtl_Col_Dis_Loc.Top, Rect_Dtl_Col_Dis_Loc.Left, Page_Height - Line_Gap_Basic * tbline_cnt)
            e.Graphics.DrawLine(Pens.Black, Rect_Dtl_Col_Tax_Loc.Left, Rect_Dtl_Col_Tax_Loc.Top, Rect_Dtl_Col_Tax_Loc.Left, Page_Height - Line_Gap_Basic * tbline_cnt)

            If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Then
                ' The IGST layout needs only two tax-column lines.
                e.Graphics.DrawLine(Pens.Black, Rect_Dtl_Col_VatRate_Loc.Left, Rect_Dtl_Col_VatRate_Loc.Top, Rect_Dtl_Col_VatRate_Loc.Left, Page_Height - Line_Gap_Basic * tbline_cnt)
                e.Graphics.DrawLine(Pens.Black, Rect_Dtl_Col_CgstAmt_Loc.Left, Rect_Dtl_Col_CgstAmt_Loc.Top, Rect_Dtl_Col_CgstAmt_Loc.Left, Page_Height - Line_Gap_Basic * tbline_cnt)
            Else
                e.Graphics.DrawLine(Pens.Black, Rect_Dtl_Col_VatRate_Loc.Left, Rect_Dtl_Col_VatRate_Loc.Top, Rect_Dtl_Col_VatRate_Loc.Left, Page_Height - Line_Gap_Basic * tbline_cnt)
                e.Graphics.DrawLine(Pens.Black, Rect_Dtl_Col_CgstAmt_Loc.Left, Rect_Dtl_Col_CgstAmt_Loc.Top, Rect_Dtl_Col_CgstAmt_Loc.Left, Page_Height - Line_Gap_Basic * tbline_cnt)
                e.Graphics.DrawLine(Pens.Black, Rect_Dtl_Col_SgstRate_Loc.Left, Rect_Dtl_Col_SgstRate_Loc.Top, Rect_Dtl_Col_SgstRate_Loc.Left, Page_Height - Line_Gap_Basic * tbline_cnt)
                e.Graphics.DrawLine(Pens.Black, Rect_Dtl_Col_SgstAmt_Loc.Left, Rect_Dtl_Col_SgstAmt_Loc.Top, Rect_Dtl_Col_SgstAmt_Loc.Left, Page_Height - Line_Gap_Basic * tbline_cnt)
            End If
            ' The cess line is drawn only when the cess column exists.
            If Val(Dv_Head(0)("Bill_cess_Amt")) > 0 Then e.Graphics.DrawLine(Pens.Black, Rect_Dtl_Col_CessRate_Loc.Left, Rect_Dtl_Col_CessRate_Loc.Top, Rect_Dtl_Col_CessRate_Loc.Left, Page_Height - Line_Gap_Basic * tbline_cnt)
            e.Graphics.DrawLine(Pens.Black, Rect_Dtl_Col_Amt_Loc.Left, Rect_Dtl_Col_Amt_Loc.Top, Rect_Dtl_Col_Amt_Loc.Left, Page_Height - Line_Gap_Basic * tbline_cnt)

#End Region

            ' Serial numbers continue from the previous page, and detail rows resume at
            ' More_Page_CurRow.
            RowNo_Cnt = More_Page_Sno
            ' Header figures are read with Val on the text plus an empty string, so a DBNull or
            ' blank value reads as 0.
            Temp_Bill_Basic_Amt = Val(Dv_Head(0)("Bill_Basic_Amt").ToString & "")
            Temp_Bill_Net_Amt = Val(Dv_Head(0)("Bill_Net_Amt").ToString & "")
            Temp_Bill_Vat_Amt = Val(Dv_Head(0)("Bill_Vat_Amt").ToString & "")
            Temp_Item_Disp_Disc = Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString & "")
            Temp_CashDis_1 = Val(Dv_Head(0)("Bill_Cash_Disc1_Perc").ToString & "")
            Temp_Cash_Disc_Amt = Val(Dv_Head(0)("Bill_Cash_Disc1_Amt").ToString & "")
            Temp_Item_Disp_extra = Val(Dv_Head(0)("Bill_Item_Disc2_Amt").ToString & "")
            Temp_CashDis_2 = Val(Dv_Head(0)("Bill_Cash_Disc2_Perc").ToString & "")
            Temp_CashDis_Amt_2 = Val(Dv_Head(0)("Bill_Cash_Disc2_Amt").ToString & "")
            Temp_Exch_Value = Val(Dv_Head(0)("Bill_Exchange_amt").ToString & "")
            Temp_Serch_amt = Val(Dv_Head(0)("Bill_Paym_SrvChrg_Amt").ToString & "")
            Temp_TCs_Amt = Val(Dv_Head(0)("Bill_TCS_Amt").ToString & "")
            Temp_Pack_amt = Val(Dv_Head(0)("Bill_Packing_Amt").ToString & "")
            Temp_Freight_amt = Val(Dv_Head(0)("Bill_Freight_Amt").ToString & "")
            Temp_Cess_amt = Val(Dv_Head(0)("Bill_Cess_Amt").ToString & "")
            Temp_Cess_Addl_amt = Val(Dv_Head(0)("Bill_AddlCess_Amt").ToString & "")
            Temp_Round_Off_Amt = Val(Dv_Head(0)("Bill_Round_Off_Amt").ToString & "")
            Temp_Redeem_Dis_amt = Val(Dv_Head(0)("Bill_Redeem_Dis_amt").ToString & "")
            Temp_Paym_Cash_Tender = Val(Dv_Head(0)("Bill_Paym_Cash_Tender").ToString & "")
            Temp_Paym_Cash_Return = Val(Dv_Head(0)("Bill_Paym_Cash_Return").ToString & "")
            ' Tot Qty uses the header's total quantity, not a sum of the printed rows.
            Temp_TtlQty = Val(Dv_Head(0)("Bill_Total_Qty").ToString & "")

            ' Item rows and the footer use Arial; the header above uses Verdana.
            Disp_Font_Name = "ARIAL"
            ' Item rows use Arial 8 bold.
            Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Bold)
            ' The row height is set back to 15 px for the item rows and the footer.
            Line_Gap_Basic = 15
            ' Starts True on every page; any tax-exclusive row sets it False.
            First_Page_Amt_Words = True

            ' SI_Num is the first row to draw: 0 on the first page, or the row that did not fit on
            ' the previous page.
            Dim SI_Num As Integer = More_Page_CurRow
            ' SI_Max is the last row index. With no detail rows it is -1, and the loop body never
            ' runs.
            Dim SI_Max As Int32 = Dv_Dtl.Count - 1

            ' Line_Decimal first takes the rows printed on earlier pages, so Tot Qty keeps their
            ' decimals.
            Line_Decimal = Math.Max(Line_Decimal, Bill_Item_Decimals(SI_Num))
            ' One pass per detail row, from the resume point to the end of Dv_Dtl.
            For Main_Dtl_Row = SI_Num To SI_Max
                ' Voided rows are skipped entirely: they get no serial number, line or space.
                If Val(Dv_Dtl(Main_Dtl_Row)("Bill_Void_Qty").ToString & "") <> 0 Then Continue For
                ' The item code, read as a number, is the key for the item-master lookup.
                Temp_Barcode = Val(Dv_Dtl(Main_Dtl_Row)("Bill_Item_Code").ToString & "")
                Temp_Qty = Val(Dv_Dtl(Main_Dtl_Row)("Bill_Qty").ToString & "")
                Temp_Free_Qty = Val(Dv_Dtl(Main_Dtl_Row)("Bill_Free_Qty").ToString & "")
                ' The taxable selling price is what the Rate column shows.
                Temp_Taxable_Selling = Val(Dv_Dtl(Main_Dtl_Row)("Bill_taxable_selling").ToString & "")
                Temp_MRP = Val(Dv_Dtl(Main_Dtl_Row)("Bill_Mrp").ToString & "")
                ' The row's basic amount, adjusted below, prints in the Tax Value column.
                Temp_Basic_Amt = Val(Dv_Dtl(Main_Dtl_Row)("Bill_Basic_Amt").ToString & "")
                Temp_Net_Amt = Val(Dv_Dtl(Main_Dtl_Row)("Bill_Net_Amt").ToString & "")
                Temp_Plus_Disc_Per = Val(Dv_Dtl(Main_Dtl_Row)("Bill_Item_Disc_Perc").ToString & "")
                Temp_Plus_Disc_Amt = Val(Dv_Dtl(Main_Dtl_Row)("Bill_Item_Disc_Amt").ToString & "")
                Temp_Offer_Qty = Val(Dv_Dtl(Main_Dtl_Row)("Bill_Item_Disc2_Amt").ToString & "")
                Temp_Excg_Qty = Val(Dv_Dtl(Main_Dtl_Row)("Bill_Exchange_amt").ToString & "")
                ' Row GST rate and amount. For CGST/SGST bills both are halved when printed.
                Temp_Vat_Perc = Val(Dv_Dtl(Main_Dtl_Row)("Bill_Vat_Perc").ToString & "")
                Temp_Vat_Amt = Val(Dv_Dtl(Main_Dtl_Row)("Bill_Vat_Amt").ToString & "")

                ' The row's batch code is looked up in Dv_Batch. Find needs that view sorted on
                ' the batch key and returns -1 when there is no match.
                Pos_Batch_No = Dv_Batch.Find(Val(Dv_Dtl(Main_Dtl_Row)("Bill_Batch_Code").ToString & ""))
                Temp_MRP = Val(Dv_Dtl(Main_Dtl_Row)("Bill_MRP").ToString & "")
                ' The cess percent prints in the cess column. Bill_Cess_Rate is used only in the
                ' tax-exclusive formula.
                Temp_CESS_Per = Val(Dv_Dtl(Main_Dtl_Row)("Bill_Cess_Perc").ToString & "")
                Temp_Item_CESS_Amt = Val(Dv_Dtl(Main_Dtl_Row)("Bill_Cess_Amt").ToString & "")
                Temp_CESS_Rate = Val(Dv_Dtl(Main_Dtl_Row)("Bill_Cess_Rate").ToString & "")
                Temp_Dtl_Freight_Amt = Val(Dv_Dtl(Main_Dtl_Row)("Bill_Freight_Amt").ToString & "")
                ' Row freight and row cess are the two amounts taken out of Tax Value and Amount
                ' below.
                Temp_Dtl_Cess_Amt = Val(Dv_Dtl(Main_Dtl_Row)("Bill_Cess_Amt").ToString & "")

                ' In basic-amount mode, any row whose formula id is not 13 shows a tax-exclusive
                ' value: net minus GST and cess rate; the row cess is taken out below. Example: net 118.00 with GST
                ' 18.00 and no cess shows 100.00.
                If Prop_Print_A4_BasicAmt = 1 And Val(Dv_Dtl(Main_Dtl_Row)("Bill_Formula_Id").ToString & "") <> 13 Then
                    ' This flag records that at least one row on this page was printed
                    ' tax-exclusive.
                    First_Page_Amt_Words = False
                    ' Example with cess: net 120.00, GST 18.00 and cess rate 2.00 give 100.00,
                    ' before the row cess and freight are removed.
                    Temp_Basic_Amt = (Temp_Net_Amt - (Temp_Vat_Amt + Temp_CESS_Rate))
                End If

                ' Row freight and row cess are taken out of both the taxable value and the row
                ' amount. Example: net 120.00 with freight 2.00 prints 118.00 in Amount.
                Temp_Basic_Amt = Temp_Basic_Amt - (Temp_Dtl_Freight_Amt + Temp_Dtl_Cess_Amt)
                ' Amount gets the same deduction as Tax Value, so both columns stay on the same
                ' basis.
                Temp_Net_Amt = Temp_Net_Amt - (Temp_Dtl_Freight_Amt + Temp_Dtl_Cess_Amt)
                ' Cleared for each row, so a variant never carries over from the previous item.
                Temp_Variant_id = ""
                ' When the batch has a variant, the variant id is put in front of the item name.
                If Pos_Batch_No >= 0 Then
                    ' The batch's variant code is looked up in Dv_Variant.
                    Pos_Variant = Dv_Variant.Find(Val(Dv_Batch(Pos_Batch_No)("Batch_Variant_Code").ToString & ""))
                    Temp_Variant_id = ""
                    ' Appending an empty string turns DBNull into empty text, so a missing id adds
                    ' no prefix.
                    If Pos_Variant >= 0 Then Temp_Variant_id = Dv_Variant(Pos_Variant)("Var_ID") & ""
                End If

                ' Item-master lookup by code. A result of -1 leaves the bill row's own name in
                ' use.
                Pos_Item = Dv_Item.Find(Temp_Barcode)
                ' The bill row's name, trimmed and upper-cased, is the fallback name.
                Temp_Item_Name = Trim(Dv_Dtl(Main_Dtl_Row)("Bill_Item_Name").ToString & "").ToUpper

                ' HSN, decimals and regional name are cleared for each row before the master
                ' lookup can fill them.
                Temp_HSN_No = ""
                Temp_Decimal = 0
                Temp_Item_Name_Regional = String.Empty
                ' When the item is in the master, its name replaces the name stored on the bill
                ' row. The regional short name replaces both when the item id is not "0", a
                ' regional font is set and the short name is not blank.
                If Pos_Item >= 0 Then
                    Temp_Item_Name = Trim(Dv_Item(Pos_Item)("item_name").ToString & "").ToUpper
                    Temp_HSN_No = Trim(Dv_Item(Pos_Item)("Item_Gst_HSN").ToString & "").ToUpper
                    Temp_Decimal = Val(Dv_Item(Pos_Item)("item_decimal").ToString & "")
                    ' Item_ID is compared as text, so only the exact string 0 blocks the regional
                    ' name.
                    If Trim(Dv_Item(Pos_Item)("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item(Pos_Item)("item_lngShort_Name").ToString & "") <> "" Then Temp_Item_Name_Regional = Trim(Dv_Item(Pos_Item)("item_lngShort_Name").ToString & "")
                End If

                ' Serial numbers and notes are matched on the row's Bill_Sno.
                Pos_Serial = Dv_Serial.Find(Val(Dv_Dtl(Main_Dtl_Row)("Bill_Sno").ToString & ""))
                ' All four serial fields are reset, so a row without serial data prints none of
                ' those lines.
                IMEI_No = ""
                BatteryNo = ""
                Charger_No = ""
                SerialNo = ""

                If Pos_Serial >= 0 Then
                    IMEI_No = Dv_Serial(Pos_Serial)("Ser_Imei_No").ToString & ""
                    BatteryNo = Dv_Serial(Pos_Serial)("Ser_Battery_No").ToString & ""
                    Charger_No = Dv_Serial(Pos_Serial)("Ser_Charger_No").ToString & ""
                    SerialNo = Dv_Serial(Pos_Serial)("Ser_Serial_No").ToString & ""
                End If

                ' Example: variant id V2 and name SHIRT give V2 SHIRT. A regional name, when used,
                ' is drawn without this prefix.
                If Temp_Variant_id <> "" Then Temp_Item_Name = Temp_Variant_id & " " & Temp_Item_Name
                ' The note is matched on the same Bill_Sno key as the serial data.
                pos_Dtl_Note = Dv_Dtl_Note.Find(Val(Dv_Dtl(Main_Dtl_Row)("Bill_Sno").ToString & ""))
                Temp_Note = ""
                Temp_Note_Length = 0
                If pos_Dtl_Note >= 0 Then
                    Temp_Note = Trim(Dv_Dtl_Note(pos_Dtl_Note)("Bill_Note").ToString & "")
                    ' A note adds one 15-px row for each line after the first; the first line
                    ' shares the item's own row. Example: a three-line note adds 30 px. Lines are
                    ' split on CR+LF only, and an empty note adds nothing.
                    Temp_Note_Length = Split(Temp_Note, vbCrLf).Count
                    Temp_Note_Length = Temp_Note_Length - 1
                    If Temp_Note_Length < 0 Then Temp_Note_Length = 0
                    Temp_Note_Length = Temp_Note_Length * Line_Gap_Basic
                End If

                ' The serial number counts only printed rows, because voided rows leave through
                ' Continue For before reaching this line.
                RowNo_Cnt = RowNo_Cnt + 1

                ' Quantity decimals come from the item master. A value of 0 gives "#0" and 3 gives
                ' "#0.000". Items missing from the master print whole numbers.
                Disp_Qty = Format(Temp_Qty, IIf(Temp_Decimal = 0, "#0", "#0." & New String("0"c, Temp_Decimal)))
                ' A row with zero quantity but a free quantity shows the free quantity. Such a row
                ' prints "FREE" in the rate column and no tax or amount figures.
                If Val(Temp_Qty) = 0 And Val(Temp_Free_Qty) <> 0 Then Disp_Qty = Format(Temp_Free_Qty, IIf(Temp_Decimal = 0, "#0", "#0." & New String("0"c, Temp_Decimal)))

                ' Line_Decimal keeps the largest decimal count of the rows so far; it sets the
                ' format of the Tot Qty figure in the footer.
                If Temp_Decimal > Line_Decimal Then Line_Decimal = Temp_Decimal

                ' Each row starts below the previous row's name rectangle. Note and serial lines
                ' push that rectangle down, so the next item starts below them. The first row
                ' starts 2 px under the 38-px header cell.
                Disp_Top = Rect_Dtl_Col_Name_Loc.Top + Rect_Dtl_Col_Name_Loc.Height + 2
                ' Page-break test. A row goes to the next page when its top plus the height of its
                ' note and serial lines reaches one row above the reserved footer band. Example:
                ' Page_Height 1000 and tbline_cnt 20 give a limit of 1000 - 15 * 21 = 685. The
                ' note's rows and each IMEI, battery, charger and serial line below the name count.
                If Disp_Top + Temp_Note_Length + IIf(Temp_Note <> "", Line_Gap_Basic, 0) + IIf(IMEI_No <> "", Line_Gap_Basic, 0) + IIf(BatteryNo <> "", Line_Gap_Basic, 0) + IIf(Charger_No <> "", Line_Gap_Basic, 0) + IIf(SerialNo <> "", Line_Gap_Basic, 0) >= Page_Height - (Line_Gap_Basic * (tbline_cnt + 1)) Then
                    ' Before leaving the page, a gray rule closes the table at the top of the
                    ' footer band. Example: Page_Height 1000 and tbline_cnt 20 put it at y 700.
                    e.Graphics.DrawLine(Pens.Gray, Disp_Left, Page_Height - (Line_Gap_Basic * tbline_cnt), Disp_Width, Page_Height - (Line_Gap_Basic * tbline_cnt))
                    ' The Continue marker sits two rows above the page bottom, at y 970 when
                    ' Page_Height is 1000.
                    Disp_Top = Page_Height - (Line_Gap_Basic * 2)
                    RectPt_Loc = New Rectangle(Disp_Left, Disp_Top, Disp_Width, Line_Gap_Basic)
                    Printtext = "Continue ..."
                    e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                             RectPt_Loc, StrFormat_Right)

                    ' Return leaves the footer undrawn on this page, so totals appear only on the
                    ' final page. The next page redraws the whole header and restarts the loop at
                    ' this same row.
                    e.HasMorePages = True
                    ' The row that did not fit is stored as the start row, so it is printed again
                    ' in full on the next page.
                    More_Page_CurRow = Main_Dtl_Row
                    ' RowNo_Cnt was already incremented for the row that did not fit. Subtracting
                    ' one means that row gets the same serial number on the next page.
                    More_Page_Sno = RowNo_Cnt - 1
                    ' Return skips the rest of the method, and the empty Finally does nothing, so
                    ' control goes straight back to the printer.
                    Return
                End If

                ' Row cells are rebuilt at the new top with the same widths as the header, so
                ' values stay under their captions.
                Rect_Dtl_Col_SNo_Loc = New Rectangle(Disp_Left, Disp_Top + 2, X0_Sno_Width, Line_Gap_Basic)
                Rect_Dtl_Col_Name_Loc = New Rectangle(Rect_Dtl_Col_SNo_Loc.Left + Rect_Dtl_Col_SNo_Loc.Width, Rect_Dtl_Col_SNo_Loc.Top, X0_Name_Width, Line_Gap_Basic)
                Rect_Dtl_Col_Hsn_Loc = New Rectangle(Rect_Dtl_Col_Name_Loc.Left + Rect_Dtl_Col_Name_Loc.Width, Rect_Dtl_Col_Name_Loc.Top, X0_Hsn_Width, Line_Gap_Basic)
                Rect_Dtl_Col_Qty_Loc = New Rectangle(Rect_Dtl_Col_Hsn_Loc.Left + Rect_Dtl_Col_Hsn_Loc.Width, Rect_Dtl_Col_Hsn_Loc.Top, X0_Qty_Width, Line_Gap_Basic)
                Rect_Dtl_Col_MRP_Loc = New Rectangle(Rect_Dtl_Col_Qty_Loc.Left + Rect_Dtl_Col_Qty_Loc.Width, Rect_Dtl_Col_Qty_Loc.Top, X0_MRP_Width, Line_Gap_Basic)
                Rect_Dtl_Col_Rate_Loc = New Rectangle(Rect_Dtl_Col_MRP_Loc.Left + Rect_Dtl_Col_MRP_Loc.Width, Rect_Dtl_Col_MRP_Loc.Top, X0_Rate_Width, Line_Gap_Basic)
                Rect_Dtl_Col_Dis_Loc = New Rectangle(Rect_Dtl_Col_Rate_Loc.Left + Rect_Dtl_Col_Rate_Loc.Width, Rect_Dtl_Col_Rate_Loc.Top, X0_Dis_Width, Line_Gap_Basic)
                Rect_Dtl_Col_Tax_Loc = New Rectangle(Rect_Dtl_Col_Dis_Loc.Left + Rect_Dtl_Col_Dis_Loc.Width, Rect_Dtl_Col_Dis_Loc.Top, X0_Tax_Width, Line_Gap_Basic)
                ' The same layout choice as the captions, so the row cells line up under them.
                If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Then
                    Rect_Dtl_Col_VatRate_Loc = New Rectangle(Rect_Dtl_Col_Tax_Loc.Left + Rect_Dtl_Col_Tax_Loc.Width, Rect_Dtl_Col_Tax_Loc.Top, X0_GstRate_Width * 1.5, Line_Gap_Basic)
                    Rect_Dtl_Col_CgstAmt_Loc = New Rectangle(Rect_Dtl_Col_VatRate_Loc.Left + Rect_Dtl_Col_VatRate_Loc.Width, Rect_Dtl_Col_VatRate_Loc.Top, X0_GstAmt_Width * 1.5, Line_Gap_Basic)

                    If Val(Dv_Head(0)("Bill_cess_Amt")) > 0 Then
                        ' The cess cell keeps the width set in the header layout.
                        Rect_Dtl_Col_CessRate_Loc = New Rectangle(Rect_Dtl_Col_CgstAmt_Loc.Left + Rect_Dtl_Col_CgstAmt_Loc.Width, Rect_Dtl_Col_CgstAmt_Loc.Top, Rect_Dtl_Col_CessRate_Loc.Width, Line_Gap_Basic)
                        Rect_Dtl_Col_Amt_Loc = New Rectangle(Rect_Dtl_Col_CessRate_Loc.Left + Rect_Dtl_Col_CessRate_Loc.Width, Rect_Dtl_Col_CessRate_Loc.Top, X0_Amt_Width + X0_GstRate_Width * 0.5 + X0_GstAmt_Width * 0.5, Line_Gap_Basic)
                    Else
                        Rect_Dtl_Col_Amt_Loc = New Rectangle(Rect_Dtl_Col_CgstAmt_Loc.Left + Rect_Dtl_Col_CgstAmt_Loc.Width, Rect_Dtl_Col_CgstAmt_Loc.Top, X0_Amt_Width + X0_GstRate_Width * 0.5 + X0_GstAmt_Width * 0.5, Line_Gap_Basic)
                    End If

                Else
                    Rect_Dtl_Col_VatRate_Loc = New Rectangle(Rect_Dtl_Col_Tax_Loc.Left + Rect_Dtl_Col_Tax_Loc.Width, Rect_Dtl_Col_Tax_Loc.Top, X0_GstRate_Width, Line_Gap_Basic)
                    Rect_Dtl_Col_CgstAmt_Loc = New Rectangle(Rect_Dtl_Col_VatRate_Loc.Left + Rect_Dtl_Col_VatRate_Loc.Width, Rect_Dtl_Col_VatRate_Loc.Top, X0_GstAmt_Width, Line_Gap_Basic)
                    Rect_Dtl_Col_SgstRate_Loc = New Rectangle(Rect_Dtl_Col_CgstAmt_Loc.Left + Rect_Dtl_Col_CgstAmt_Loc.Width, Rect_Dtl_Col_CgstAmt_Loc.Top, X0_GstRate_Width, Line_Gap_Basic)
                    Rect_Dtl_Col_SgstAmt_Loc = New Rectangle(Rect_Dtl_Col_SgstRate_Loc.Left + Rect_Dtl_Col_SgstRate_Loc.Width, Rect_Dtl_Col_SgstRate_Loc.Top, X0_GstAmt_Width, Line_Gap_Basic)
                    If Val(Dv_Head(0)("Bill_cess_Amt")) > 0 Then
                        Rect_Dtl_Col_CessRate_Loc = New Rectangle(Rect_Dtl_Col_SgstAmt_Loc.Left + Rect_Dtl_Col_SgstAmt_Loc.Width, Rect_Dtl_Col_SgstAmt_Loc.Top, X0_CessRate_Width, Line_Gap_Basic)
                        Rect_Dtl_Col_Amt_Loc = New Rectangle(Rect_Dtl_Col_CessRate_Loc.Left + Rect_Dtl_Col_CessRate_Loc.Width, Rect_Dtl_Col_CessRate_Loc.Top, X0_Amt_Width, Line_Gap_Basic)
                    Else
                        Rect_Dtl_Col_Amt_Loc = New Rectangle(Rect_Dtl_Col_SgstAmt_Loc.Left + Rect_Dtl_Col_SgstAmt_Loc.Width, Rect_Dtl_Col_SgstAmt_Loc.Top, X0_Amt_Width, Line_Gap_Basic)
                    End If

                End If

                ' Serial number, left-aligned in the 30-px column.
                e.Graphics.DrawString(CStr(RowNo_Cnt), Print_Font, Brushes.Black,
                                          Rect_Dtl_Col_SNo_Loc, StrFormat_Left)
                ' HSN, left-aligned, and empty for items missing from the master.
                e.Graphics.DrawString(Temp_HSN_No, Print_Font, Brushes.Black,
                                          Rect_Dtl_Col_Hsn_Loc, StrFormat_Left)
                ' The regional name uses the regional font at the configured size, in the row
                ' font's style.
                If Temp_Item_Name_Regional <> "" Then
                    ' A new font is built for each regional row from the regional font name, the
                    ' configured size and the row font's style.
                    e.Graphics.DrawString(Temp_Item_Name_Regional,
                               New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, Print_Font.Style), Brushes.Black,
                                         Rect_Dtl_Col_Name_Loc, StrFormat_Left)
                Else
                    ' Otherwise the name is drawn, with any variant prefix, in the row font.
                    e.Graphics.DrawString(Temp_Item_Name, Print_Font, Brushes.Black,
                                             Rect_Dtl_Col_Name_Loc, StrFormat_Left)
                End If

                ' Quantity, right-aligned and formatted with the item's decimals.
                e.Graphics.DrawString(Disp_Qty, Print_Font, Brushes.Black,
                                      Rect_Dtl_Col_Qty_Loc, StrFormat_Right)
                ' MRP prints on every row, free rows included.
                e.Graphics.DrawString(Format(Temp_MRP, Format_AmtWithPaise), Print_Font, Brushes.Black,
                                          Rect_Dtl_Col_MRP_Loc, StrFormat_Right)
                ' Free rows stop here: FREE goes in Rate, and the discount, tax, cess and amount
                ' cells stay empty.
                If Val(Temp_Qty) = 0 And Val(Temp_Free_Qty) <> 0 Then
                    e.Graphics.DrawString("FREE", Print_Font, Brushes.Black,
                                          Rect_Dtl_Col_Rate_Loc, StrFormat_Right)
                Else
                    ' The rate is printed unformatted, so it shows as many decimals as it holds.
                    e.Graphics.DrawString(CStr(Temp_Taxable_Selling), Print_Font, Brushes.Black,
                                          Rect_Dtl_Col_Rate_Loc, StrFormat_Right)
                    ' The discount cell is left empty when the row has no discount, rather than
                    ' showing 0.00.
                    If Val(Temp_Plus_Disc_Amt) <> 0 Then
                        e.Graphics.DrawString(Format(Temp_Plus_Disc_Amt, Format_AmtWithPaise), Print_Font, Brushes.Black,
                                              Rect_Dtl_Col_Dis_Loc, StrFormat_Right)
                    End If

                    ' The IGST test reads the same header value on every row, so all rows of a
                    ' bill use one layout.
                    If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Then
                        ' IGST bills print the full rate and amount in the widened pair.
                        e.Graphics.DrawString(Format(Temp_Vat_Perc, Format_AmtWithPaise), Print_Font, Brushes.Black,
                                          Rect_Dtl_Col_VatRate_Loc, StrFormat_Right)
                        e.Graphics.DrawString(Format(Temp_Vat_Amt, Format_AmtWithPaise), Print_Font, Brushes.Black,
                                          Rect_Dtl_Col_CgstAmt_Loc, StrFormat_Right)
                    Else
                        ' For CGST/SGST, both the rate and the amount are split in half. Example:
                        ' 18 percent on 36.00 shows 9.00 and 18.00 in each pair.
                        e.Graphics.DrawString(Format(Temp_Vat_Perc / 2, Format_AmtWithPaise), Print_Font, Brushes.Black,
                                    Rect_Dtl_Col_VatRate_Loc, StrFormat_Right)
                        e.Graphics.DrawString(Format(Temp_Vat_Amt / 2, Format_AmtWithPaise), Print_Font, Brushes.Black,
                                              Rect_Dtl_Col_CgstAmt_Loc, StrFormat_Right)
                        e.Graphics.DrawString(Format(Temp_Vat_Perc / 2, Format_AmtWithPaise), Print_Font, Brushes.Black,
                                   Rect_Dtl_Col_SgstRate_Loc, StrFormat_Right)
                        e.Graphics.DrawString(Format(Temp_Vat_Amt / 2, Format_AmtWithPaise), Print_Font, Brushes.Black,
                                          Rect_Dtl_Col_SgstAmt_Loc, StrFormat_Right)
                    End If

                    ' Tax Value shows the adjusted basic amount, after freight and cess were taken
                    ' out.
                    e.Graphics.DrawString(Format(Temp_Basic_Amt, Format_AmtWithPaise), Print_Font, Brushes.Black,
                                           Rect_Dtl_Col_Tax_Loc, StrFormat_Right)
                    ' The cess percent uses a fixed two-decimal format instead of the shared
                    ' amount format.
                    e.Graphics.DrawString(Format(Temp_CESS_Per, "#0.00"), Print_Font, Brushes.Black,
                                      Rect_Dtl_Col_CessRate_Loc, StrFormat_Right)
                    ' Amount shows the row net less freight and cess.
                    e.Graphics.DrawString(Format(Temp_Net_Amt, Format_AmtWithPaise), Print_Font, Brushes.Black,
                                              Rect_Dtl_Col_Amt_Loc, StrFormat_Right)
                End If

                ' The note cell is tall enough for all its lines. It moves the name rectangle
                ' down, so the serial lines and the next item follow below it.
                If Temp_Note <> "" Then
                    ' The note rectangle starts at the name cell's bottom, with no gap. Example: a
                    ' three-line note gets a 45-px cell.
                    Rect_Dtl_Col_Name_Loc = New Rectangle(Rect_Dtl_Col_Name_Loc.Left,
                                                              Rect_Dtl_Col_Name_Loc.Top + Rect_Dtl_Col_Name_Loc.Height,
                                                              Rect_Dtl_Col_Name_Loc.Width,
                                                              Line_Gap_Basic + Temp_Note_Length)
                    ' The note is drawn with a "Note : " prefix in a bold copy of the row font,
                    ' breaking at the note's own line breaks.
                    e.Graphics.DrawString("Note : " & Temp_Note,
                                          New Font(Print_Font.Name, Print_Font.Size, FontStyle.Bold),
                                          Brushes.Black,
                                          Rect_Dtl_Col_Name_Loc, StrFormat_Left)
                End If

                ' Each serial detail that is present gets its own row under the name, in the order
                ' IMEI, battery, charger, serial.
                If IMEI_No <> "" Then
                    ' Each serial line starts where the previous name or note cell ends and is one
                    ' row tall.
                    Rect_Dtl_Col_Name_Loc = New Rectangle(Rect_Dtl_Col_Name_Loc.Left,
                                                         Rect_Dtl_Col_Name_Loc.Top + Rect_Dtl_Col_Name_Loc.Height,
                                                         Rect_Dtl_Col_Name_Loc.Width,
                                                         Line_Gap_Basic)
                    e.Graphics.DrawString("Imei # " & IMEI_No,
                                         New Font(Print_Font.Name, Print_Font.Size, FontStyle.Bold),
                                         Brushes.Black,
                                         Rect_Dtl_Col_Name_Loc, StrFormat_Left)
                End If
                If BatteryNo <> "" Then
                    ' The battery line goes below the IMEI line, or directly below the name or
                    ' note when there is no IMEI.
                    Rect_Dtl_Col_Name_Loc = New Rectangle(Rect_Dtl_Col_Name_Loc.Left,
                                                         Rect_Dtl_Col_Name_Loc.Top + Rect_Dtl_Col_Name_Loc.Height,
                                                         Rect_Dtl_Col_Name_Loc.Width,
                                                         Line_Gap_Basic)
                    e.Graphics.DrawString("Battery # " & BatteryNo,
                                         New Font(Print_Font.Name, Print_Font.Size, FontStyle.Bold),
                                         Brushes.Black,
                                         Rect_Dtl_Col_Name_Loc, StrFormat_Left)
                End If
                If Charger_No <> "" Then
                    Rect_Dtl_Col_Name_Loc = New Rectangle(Rect_Dtl_Col_Name_Loc.Left,
                                                         Rect_Dtl_Col_Name_Loc.Top + Rect_Dtl_Col_Name_Loc.Height,
                                                         Rect_Dtl_Col_Name_Loc.Width,
                                                         Line_Gap_Basic)
                    e.Graphics.DrawString("Charger # " & Charger_No,
                                         New Font(Print_Font.Name, Print_Font.Size, FontStyle.Bold),
                                         Brushes.Black,
                                         Rect_Dtl_Col_Name_Loc, StrFormat_Left)
                End If
                If SerialNo <> "" Then
                    ' The serial line comes last; the next item starts below whichever line was
                    ' drawn last.
                    Rect_Dtl_Col_Name_Loc = New Rectangle(Rect_Dtl_Col_Name_Loc.Left,
                                                         Rect_Dtl_Col_Name_Loc.Top + Rect_Dtl_Col_Name_Loc.Height,
                                                         Rect_Dtl_Col_Name_Loc.Width,
                                                         Line_Gap_Basic)
                    e.Graphics.DrawString("Serial # " & SerialNo,
                                         New Font(Print_Font.Name, Print_Font.Size, FontStyle.Bold),
                                         Brushes.Black,
                                         Rect_Dtl_Col_Name_Loc, StrFormat_Left)
                End If
            Next

            ' When the loop runs to completion, Main_Dtl_Row ends one past SI_Max, so this test is
            ' true. More_Page_CurRow is then reset to 0 so the next print job starts at the first
            ' detail row.
            More_Page_CurRow = Main_Dtl_Row
            ' Reaching this point means every remaining row fitted on this page. The footer below
            ' is drawn only in that case.
            If Main_Dtl_Row >= Dv_Dtl.Count - 1 Then
                ' Cleared so the next job, or a reprint, starts from the first detail row.
                More_Page_CurRow = 0
                ' No further pages: this is the last page of the invoice.
                e.HasMorePages = False
            End If

#Region "Begin of Footer Part"

            ' The footer rule marks the top of the reserved band, at the same y where the column
            ' lines end.
            e.Graphics.DrawLine(Pens.Gray, Disp_Left, Page_Height - (Line_Gap_Basic * tbline_cnt), Disp_Width, Page_Height - (Line_Gap_Basic * tbline_cnt))

            ' A new converter is created for each footer.
            Cls_Amt_To_Word = New Cls_Amount_2_Words
            ' The amount in words starts one row below the footer rule, 10 px in. Its second
            ' rectangle is two rows tall so long text can wrap.
            Rect_Net_Tot_Label_Loc = New Rectangle(Disp_Left + 10, Page_Height - (Line_Gap_Basic * (tbline_cnt - 1)), Disp_Width * 0.55, Line_Gap_Basic)
            ' Example: on a 750-px page this label area is 412 px wide from x 10, so it ends at
            ' 422, left of the totals column at 450.
            e.Graphics.DrawString("Total Invoice Amount in words :", Print_Font, Brushes.Black, Rect_Net_Tot_Label_Loc, StrFormat_Left)
            Rect_Net_Tot_Label_Loc = New Rectangle(Rect_Net_Tot_Label_Loc.Left, Rect_Net_Tot_Label_Loc.Top + Rect_Net_Tot_Label_Loc.Height, Rect_Net_Tot_Label_Loc.Width, Line_Gap_Basic * 2)
            ' The net amount is passed as text through CStr, so no decimals are forced. Example:
            ' 1180 is passed as 1180, not 1180.00.
            e.Graphics.DrawString("sum of " & Cls_Amt_To_Word.ConvertNumberToWords(CStr(Temp_Bill_Net_Amt), False), Print_Font, Brushes.Black, Rect_Net_Tot_Label_Loc, StrFormat_Left)

            ' Disp_Top now sits below the two-row words area. Without a summary it stays there
            ' until the certification line is placed.
            Disp_Top = Rect_Net_Tot_Label_Loc.Top + Rect_Net_Tot_Label_Loc.Height
            Dim Tax_Sum_Top As Integer
            Dim Tot_Taxable, Tot_Cgst, Tot_Sgst, Tot_Cess As Double
            ' The summary needs both the setting and at least one tax row.
            If Prop_Print_Tax_Summary = 1 Then
                If Dv_TaxSum.Count > 0 Then
                    ' The summary starts directly below the amount in words, 10 px in, across half
                    ' the page width.
                    RectPt_Loc = New Rectangle(Disp_Left + 10, Rect_Net_Tot_Label_Loc.Top + Rect_Net_Tot_Label_Loc.Height, Disp_Width * 0.5, Line_Gap_Basic)
                    Disp_Top = RectPt_Loc.Top
                    ' Tax_Sum_Top keeps the caption row's top, so the vertical rules can start
                    ' from it once every row is drawn.
                    Tax_Sum_Top = Disp_Top
                    ' The totals restart at zero on each page that draws the summary.
                    Tot_Taxable = 0 : Tot_Cgst = 0 : Tot_Sgst = 0 : Tot_Cess = 0

                    ' Summary columns take 15, 22, 21, 21 and 21 percent of half the page width.
                    ' Example: 375 px gives 56, 82, 79, 79 and 79.
                    Rect_Vat_Caption_Loc = New Rectangle(RectPt_Loc.Left, Disp_Top, RectPt_Loc.Width * 0.15, Line_Gap_Basic)
                    Rect_Vat_Value_Loc = New Rectangle(Rect_Vat_Caption_Loc.Left + Rect_Vat_Caption_Loc.Width, Disp_Top, RectPt_Loc.Width * 0.22, Line_Gap_Basic)
                    Rect_Cust_Adr_Loc = New Rectangle(Rect_Vat_Value_Loc.Left + Rect_Vat_Value_Loc.Width, Disp_Top, RectPt_Loc.Width * 0.21, Line_Gap_Basic)
                    Rect_Exch_Lbl_Loc = New Rectangle(Rect_Cust_Adr_Loc.Left + Rect_Cust_Adr_Loc.Width, Disp_Top, RectPt_Loc.Width * 0.21, Line_Gap_Basic)
                    Rect_Exch_Value_Loc = New Rectangle(Rect_Exch_Lbl_Loc.Left + Rect_Exch_Lbl_Loc.Width, Disp_Top, RectPt_Loc.Width * 0.21, Line_Gap_Basic)
                    ' Captions are bold; the rate rows below are regular.
                    Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawLine(Pens.Black, Rect_Vat_Caption_Loc.Left, Rect_Vat_Caption_Loc.Top, Rect_Exch_Value_Loc.Left + Rect_Exch_Value_Loc.Width, Rect_Vat_Caption_Loc.Top)
                    e.Graphics.DrawLine(Pens.Black, Rect_Vat_Caption_Loc.Left, Rect_Vat_Caption_Loc.Top + Rect_Vat_Caption_Loc.Height, Rect_Exch_Value_Loc.Left + Rect_Exch_Value_Loc.Width, Rect_Vat_Caption_Loc.Top + Rect_Vat_Caption_Loc.Height)

                    e.Graphics.DrawString("GST%", Print_Font, Brushes.Black, Rect_Vat_Caption_Loc, StrFormat_Left)
                    e.Graphics.DrawString("Amount", Print_Font, Brushes.Black, Rect_Vat_Value_Loc, StrFormat_Right)

                    ' For IGST bills only the third column gets a caption; the fourth has none.
                    If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Then
                        e.Graphics.DrawString("IGst", Print_Font, Brushes.Black, Rect_Cust_Adr_Loc, StrFormat_Right)
                    Else
                        ' For other bills the third column is SGST and the fourth is CGST.
                        e.Graphics.DrawString("SGST Amt", Print_Font, Brushes.Black, Rect_Cust_Adr_Loc, StrFormat_Right)
                        e.Graphics.DrawString("CGST Amt", Print_Font, Brushes.Black, Rect_Exch_Lbl_Loc, StrFormat_Right)
                    End If
                    ' The fifth column shows the per-rate total (taxable plus GST) when the bill
                    ' has no cess, and the cess amount otherwise. Tot_Cess holds whichever one was
                    ' printed.
                    If Val(Temp_Cess_amt) = 0 Then
                        e.Graphics.DrawString("Total Amt", Print_Font, Brushes.Black, Rect_Exch_Value_Loc, StrFormat_Right)
                    Else
                        e.Graphics.DrawString("Cess", Print_Font, Brushes.Black, Rect_Exch_Value_Loc, StrFormat_Right)
                    End If

                    Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Regular)
                    Disp_Top = Disp_Top + Line_Gap_Basic
                    ' One 15-px row for each tax rate in Dv_TaxSum.
                    For I = 0 To Dv_TaxSum.Count - 1
                        ' Each rate row rebuilds the five cells at the current Disp_Top with the
                        ' caption widths.
                        Rect_Vat_Caption_Loc = New Rectangle(RectPt_Loc.Left, Disp_Top, RectPt_Loc.Width * 0.15, Line_Gap_Basic)
                        Rect_Vat_Value_Loc = New Rectangle(Rect_Vat_Caption_Loc.Left + Rect_Vat_Caption_Loc.Width, Disp_Top, RectPt_Loc.Width * 0.22, Line_Gap_Basic)
                        Rect_Cust_Adr_Loc = New Rectangle(Rect_Vat_Value_Loc.Left + Rect_Vat_Value_Loc.Width, Disp_Top, RectPt_Loc.Width * 0.21, Line_Gap_Basic)
                        Rect_Exch_Lbl_Loc = New Rectangle(Rect_Cust_Adr_Loc.Left + Rect_Cust_Adr_Loc.Width, Disp_Top, RectPt_Loc.Width * 0.21, Line_Gap_Basic)
                        Rect_Exch_Value_Loc = New Rectangle(Rect_Exch_Lbl_Loc.Left + Rect_Exch_Lbl_Loc.Width, Disp_Top, RectPt_Loc.Width * 0.21, Line_Gap_Basic)
                        ' With a cess rate, the GST% cell reads as the GST rate and the cess rate
                        ' joined by a dash, for example 18.00-1.00.
                        Printtext = Format(Val(Dv_TaxSum(I)("Bill_Vat_Perc") & ""), "#0.00")
                        If Val(Dv_TaxSum(I)("Bill_Cess_Perc") & "") <> 0 Then
                            Printtext = Printtext & "-" & Format(Val(Dv_TaxSum(I)("Bill_Cess_Perc") & ""), "#0.00")
                        End If
                        e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                       Rect_Vat_Caption_Loc, StrFormat_Left)
                        ' Taxable value per rate = net - TCS - packing - freight - GST - cess -
                        ' additional cess. Example: net 1180.00 with GST 180.00 and nothing else
                        ' gives 1000.00.
                        Printtext = Format(Val(Dv_TaxSum(I)("Bill_Net_Amt") & "") - Val(Dv_TaxSum(I)("Bill_TCS_Amt") & "") -
                                           Val(Dv_TaxSum(I)("Bill_Packing_Amt") & "") - Val(Dv_TaxSum(I)("Bill_Freight_Amt") & "") - Val(Dv_TaxSum(I)("Bill_Vat_Amt") & "") - Val(Dv_TaxSum(I)("Bill_Cess_Amt") & "") - Val(Dv_TaxSum(I)("Bill_AddlCess_Amt") & ""), Format_AmtWithPaise)
                        ' Totals are summed from the formatted text, so they add exactly the
                        ' figures printed. Format_AmtWithPaise must yield text Val can read back;
                        ' Val stops at the first character it cannot parse.
                        Tot_Taxable = Tot_Taxable + Val(Printtext)
                        e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                       Rect_Vat_Value_Loc, StrFormat_Right)

                        ' For IGST the amount goes in the third column and adds into Tot_Sgst.
                        ' Tot_Cgst stays 0, so the totals row shows 0.00 under the fourth column.
                        If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Then
                            ' IGST bills show the rate's full GST amount.
                            Printtext = Format(Val(Dv_TaxSum(I)("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                           Rect_Cust_Adr_Loc, StrFormat_Right)
                            Tot_Sgst = Tot_Sgst + Val(Printtext)
                        Else
                            ' SGST and CGST come from their own columns, not from halving the GST.
                            Printtext = Format(Val(Dv_TaxSum(I)("bill_sgst_amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                           Rect_Cust_Adr_Loc, StrFormat_Right)
                            Tot_Sgst = Tot_Sgst + Val(Printtext)

                            Printtext = Format(Val(Dv_TaxSum(I)("bill_cgst_amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                           Rect_Exch_Lbl_Loc, StrFormat_Right)
                            Tot_Cgst = Tot_Cgst + Val(Printtext)
                        End If
                        ' Without cess, the fifth column is net less TCS, packing, freight, cess
                        ' and additional cess, with GST still included. Example: net 1180.00 with
                        ' GST 180.00 shows 1180.00.
                        If Val(Temp_Cess_amt) = 0 Then
                            Printtext = Format(Val(Dv_TaxSum(I)("Bill_Net_Amt") & "") - Val(Dv_TaxSum(I)("Bill_TCS_Amt") & "") -
                                           Val(Dv_TaxSum(I)("Bill_Packing_Amt") & "") - Val(Dv_TaxSum(I)("Bill_Freight_Amt") & "") - Val(Dv_TaxSum(I)("Bill_Cess_Amt") & "") - Val(Dv_TaxSum(I)("Bill_AddlCess_Amt") & ""), Format_AmtWithPaise)
                            Tot_Cess = Tot_Cess + Val(Printtext)
                        Else
                            ' With cess, the fifth column shows the rate's cess amount.
                            Printtext = Format(Val(Dv_TaxSum(I)("Bill_Cess_Amt") & ""), Format_AmtWithPaise)
                            Tot_Cess = Tot_Cess + Val(Printtext)
                        End If
                        e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                       Rect_Exch_Value_Loc, StrFormat_Right)
                        Disp_Top = Disp_Top + Line_Gap_Basic
                    Next

                    ' The total row uses the same five cells, one row below the last rate row.
                    Rect_Vat_Caption_Loc = New Rectangle(RectPt_Loc.Left, Disp_Top, RectPt_Loc.Width * 0.15, Line_Gap_Basic)
                    Rect_Vat_Value_Loc = New Rectangle(Rect_Vat_Caption_Loc.Left + Rect_Vat_Caption_Loc.Width, Disp_Top, RectPt_Loc.Width * 0.22, Line_Gap_Basic)
                    Rect_Cust_Adr_Loc = New Rectangle(Rect_Vat_Value_Loc.Left + Rect_Vat_Value_Loc.Width, Disp_Top, RectPt_Loc.Width * 0.21, Line_Gap_Basic)
                    Rect_Exch_Lbl_Loc = New Rectangle(Rect_Cust_Adr_Loc.Left + Rect_Cust_Adr_Loc.Width, Disp_Top, RectPt_Loc.Width * 0.21, Line_Gap_Basic)
                    Rect_Exch_Value_Loc = New Rectangle(Rect_Exch_Lbl_Loc.Left + Rect_Exch_Lbl_Loc.Width, Disp_Top, RectPt_Loc.Width * 0.21, Line_Gap_Basic)
                    ' Rules above and below the total row.
                    e.Graphics.DrawLine(Pens.Black, Rect_Vat_Caption_Loc.Left, Rect_Vat_Caption_Loc.Top, Rect_Exch_Value_Loc.Left + Rect_Exch_Value_Loc.Width, Rect_Vat_Caption_Loc.Top)
                    e.Graphics.DrawLine(Pens.Black, Rect_Vat_Caption_Loc.Left, Rect_Vat_Caption_Loc.Top + Rect_Vat_Caption_Loc.Height, Rect_Exch_Value_Loc.Left + Rect_Exch_Value_Loc.Width, Rect_Vat_Caption_Loc.Top + Rect_Vat_Caption_Loc.Height)
                    ' Six vertical rules run from the caption top to the total row's bottom and
                    ' close the grid: one at the left, one between each pair of columns and one at
                    ' the right.
                    e.Graphics.DrawLine(Pens.Black, Rect_Vat_Caption_Loc.Left, Tax_Sum_Top, Rect_Vat_Caption_Loc.Left, Rect_Vat_Caption_Loc.Top + Rect_Vat_Caption_Loc.Height)
                    e.Graphics.DrawLine(Pens.Black, Rect_Vat_Value_Loc.Left, Tax_Sum_Top, Rect_Vat_Value_Loc.Left, Rect_Vat_Caption_Loc.Top + Rect_Vat_Caption_Loc.Height)
                    e.Graphics.DrawLine(Pens.Black, Rect_Cust_Adr_Loc.Left, Tax_Sum_Top, Rect_Cust_Adr_Loc.Left, Rect_Vat_Caption_Loc.Top + Rect_Vat_Caption_Loc.Height)
                    e.Graphics.DrawLine(Pens.Black, Rect_Exch_Lbl_Loc.Left, Tax_Sum_Top, Rect_Exch_Lbl_Loc.Left, Rect_Vat_Caption_Loc.Top + Rect_Vat_Caption_Loc.Height)
                    e.Graphics.DrawLine(Pens.Black, Rect_Exch_Value_Loc.Left, Tax_Sum_Top, Rect_Exch_Value_Loc.Left, Rect_Vat_Caption_Loc.Top + Rect_Vat_Caption_Loc.Height)
                    e.Graphics.DrawLine(Pens.Black, Rect_Exch_Value_Loc.Left + Rect_Exch_Value_Loc.Width, Tax_Sum_Top, Rect_Exch_Value_Loc.Left + Rect_Exch_Value_Loc.Width, Rect_Vat_Caption_Loc.Top + Rect_Vat_Caption_Loc.Height)

                    ' Disp_Top now sits below the summary's total row. The certification line
                    ' later takes the lower of this and the last totals row, so the two never
                    ' overlap.
                    Disp_Top = Disp_Top + Line_Gap_Basic
                    ' The totals are drawn in bold, then the font goes back to regular.
                    Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString("Total", Print_Font, Brushes.Black, Rect_Vat_Caption_Loc, StrFormat_Left)
                    e.Graphics.DrawString(Format(Tot_Taxable, Format_AmtWithPaise), Print_Font, Brushes.Black, Rect_Vat_Value_Loc, StrFormat_Right)
                    e.Graphics.DrawString(Format(Tot_Sgst, Format_AmtWithPaise), Print_Font, Brushes.Black, Rect_Cust_Adr_Loc, StrFormat_Right)
                    e.Graphics.DrawString(Format(Tot_Cgst, Format_AmtWithPaise), Print_Font, Brushes.Black, Rect_Exch_Lbl_Loc, StrFormat_Right)
                    e.Graphics.DrawString(Format(Tot_Cess, Format_AmtWithPaise), Print_Font, Brushes.Black, Rect_Exch_Value_Loc, StrFormat_Right)
                    Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Regular)
                End If

            End If

#End Region
#Region "Print Height Lower Portion"
            ' Hgt_FmtQty is a font size in points for the totals text, not a height in pixels.
            Hgt_FmtQty = 8
            ' Foot_Top is the y of the footer rule.
            Foot_Top = Page_Height - (Line_Gap_Basic * tbline_cnt)
            ' The Sno and description cells are rebuilt at the footer top only to place the
            ' quantity cell.
            Rect_Dtl_Col_SNo_Loc = New Rectangle(Disp_Left, Foot_Top, X0_Sno_Width, Line_Gap_Basic)
            Rect_Dtl_Col_Name_Loc = New Rectangle(Rect_Dtl_Col_SNo_Loc.Left + Rect_Dtl_Col_SNo_Loc.Width, Rect_Dtl_Col_SNo_Loc.Top, X0_Name_Width, Line_Gap_Basic)
            ' A zero-width HSN cell makes Tot Qty span the HSN and Qty columns, right-aligned
            ' under the quantities.
            Rect_Dtl_Col_Hsn_Loc = New Rectangle(Rect_Dtl_Col_Name_Loc.Left + Rect_Dtl_Col_Name_Loc.Width, Rect_Dtl_Col_Name_Loc.Top, 0, Line_Gap_Basic)
            ' Example on a 750-px page without cess: the cell runs from x 205 to 300, the right
            ' edge of the Qty column.
            Rect_Dtl_Col_Qty_Loc = New Rectangle(Rect_Dtl_Col_Hsn_Loc.Left + Rect_Dtl_Col_Hsn_Loc.Width, Rect_Dtl_Col_Hsn_Loc.Top, X0_Hsn_Width + X0_Qty_Width, Line_Gap_Basic)
            Print_Font = New Font(Disp_Font_Name, Hgt_FmtQty, FontStyle.Bold)

            ' Tot Qty uses the bill header's total, formatted with the largest item decimal count
            ' seen on this page.
            e.Graphics.DrawString("Tot Qty : " & Format(Temp_TtlQty, IIf(Line_Decimal = 0, "#0", "#0." & New String("0"c, Line_Decimal))),
                    Print_Font, Brushes.Black,
                   Rect_Dtl_Col_Qty_Loc, StrFormat_Right)

            ' The totals column is the right 40 percent of the page, split evenly between labels
            ' and values.
            Rect_Inv_Adr_Loc = New Rectangle(Disp_Width * 0.6, Page_Height - (Line_Gap_Basic * tbline_cnt), Disp_Width * 0.4, Line_Gap_Basic)
            ' Example: the totals column starts at x 450, with a 150-px label and a 150-px value
            ' on a 750-px page.
            RectPt_Loc = New Rectangle(Rect_Inv_Adr_Loc.Left, Rect_Inv_Adr_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
            Rect_Inv_Value_Loc = New Rectangle(RectPt_Loc.Left + RectPt_Loc.Width, RectPt_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
            ' Total sits on the footer rule's row, level with Tot Qty.
            e.Graphics.DrawString("Total :", Print_Font, Brushes.Black, RectPt_Loc, StrFormat_Right)
            ' When any row on this page printed tax-exclusive, the header basic amount is reduced
            ' by GST, cess and additional cess.
            If First_Page_Amt_Words = False Then Temp_Bill_Basic_Amt = Temp_Bill_Basic_Amt - (Temp_Bill_Vat_Amt + Temp_Cess_amt + Temp_Cess_Addl_amt)
            ' Total = net + loyalty redeem discount - freight - packing. Example: net 1000.00,
            ' redeem 50.00, freight 20.00 and packing 10.00 give 1020.00.
            e.Graphics.DrawString(Format(Temp_Bill_Net_Amt + Temp_Redeem_Dis_amt - (Temp_Freight_amt + Temp_Pack_amt), Format_AmtWithPaise), Print_Font, Brushes.Black, Rect_Inv_Value_Loc, StrFormat_Right)
            ' Gray rule under the Total row, across the full width.
            e.Graphics.DrawLine(Pens.Gray, Disp_Left, Rect_Inv_Adr_Loc.Top + Rect_Inv_Adr_Loc.Height, Disp_Width, Rect_Inv_Adr_Loc.Top + Rect_Inv_Adr_Loc.Height)

            ' Prt_Footer_No counts the extra rows stacked in the right-hand totals column. The
            ' message block start below is moved down by this many rows.
            Prt_Footer_No = 0
            ' Each optional row sits directly under the previous one, and only a non-zero amount
            ' gets a row.
            If Val(Temp_TCs_Amt) <> 0 Then
                Prt_Footer_No = Prt_Footer_No + 1
                ' The next totals row goes one row below the last one drawn.
                Rect_Inv_Adr_Loc = New Rectangle(Disp_Width * 0.6, Rect_Inv_Adr_Loc.Top + Rect_Inv_Adr_Loc.Height, Disp_Width * 0.4, Line_Gap_Basic)
                RectPt_Loc = New Rectangle(Rect_Inv_Adr_Loc.Left, Rect_Inv_Adr_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
                Rect_Inv_Value_Loc = New Rectangle(RectPt_Loc.Left + RectPt_Loc.Width, RectPt_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
                ' The TCS row is labelled as an addition.
                e.Graphics.DrawString("(+) TCS :", Print_Font, Brushes.Black, RectPt_Loc, StrFormat_Right)
                e.Graphics.DrawString(Format(Temp_TCs_Amt, Format_AmtWithPaise), Print_Font, Brushes.Black, Rect_Inv_Value_Loc, StrFormat_Right)
            End If
            ' Packing and freight are the amounts taken out of the Total row above; here they are
            ' listed back as additions.
            If Val(Temp_Pack_amt) <> 0 Then
                Prt_Footer_No = Prt_Footer_No + 1
                Rect_Inv_Adr_Loc = New Rectangle(Disp_Width * 0.6, Rect_Inv_Adr_Loc.Top + Rect_Inv_Adr_Loc.Height, Disp_Width * 0.4, Line_Gap_Basic)
                RectPt_Loc = New Rectangle(Rect_Inv_Adr_Loc.Left, Rect_Inv_Adr_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
                Rect_Inv_Value_Loc = New Rectangle(RectPt_Loc.Left + RectPt_Loc.Width, RectPt_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
                e.Graphics.DrawString("(+) Packing  :", Print_Font, Brushes.Black, RectPt_Loc, StrFormat_Right)
                e.Graphics.DrawString(Format(Temp_Pack_amt, Format_AmtWithPaise), Print_Font, Brushes.Black, Rect_Inv_Value_Loc, StrFormat_Right)
            End If
            If Val(Temp_Freight_amt) <> 0 Then
                Prt_Footer_No = Prt_Footer_No + 1
                Rect_Inv_Adr_Loc = New Rectangle(Disp_Width * 0.6, Rect_Inv_Adr_Loc.Top + Rect_Inv_Adr_Loc.Height, Disp_Width * 0.4, Line_Gap_Basic)
                RectPt_Loc = New Rectangle(Rect_Inv_Adr_Loc.Left, Rect_Inv_Adr_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
                Rect_Inv_Value_Loc = New Rectangle(RectPt_Loc.Left + RectPt_Loc.Width, RectPt_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
                e.Graphics.DrawString("(+) Freight  :", Print_Font, Brushes.Black, RectPt_Loc, StrFormat_Right)
                e.Graphics.DrawString(Format(Temp_Freight_amt, Format_AmtWithPaise), Print_Font, Brushes.Black, Rect_Inv_Value_Loc, StrFormat_Right)
            End If
            ' The header's item-level discount.
            If Val(Temp_Item_Disp_Disc) <> 0 Then
                Prt_Footer_No = Prt_Footer_No + 1
                Rect_Inv_Adr_Loc = New Rectangle(Disp_Width * 0.6, Rect_Inv_Adr_Loc.Top + Rect_Inv_Adr_Loc.Height, Disp_Width * 0.4, Line_Gap_Basic)
                RectPt_Loc = New Rectangle(Rect_Inv_Adr_Loc.Left, Rect_Inv_Adr_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
                Rect_Inv_Value_Loc = New Rectangle(RectPt_Loc.Left + RectPt_Loc.Width, RectPt_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
                e.Graphics.DrawString("(-) Item Dis :", Print_Font, Brushes.Black, RectPt_Loc, StrFormat_Right)
                e.Graphics.DrawString(Format(Temp_Item_Disp_Disc, Format_AmtWithPaise), Print_Font, Brushes.Black, Rect_Inv_Value_Loc, StrFormat_Right)
            End If
            ' The second item discount, labelled as the item-offer discount.
            If Val(Temp_Item_Disp_extra) <> 0 Then
                Prt_Footer_No = Prt_Footer_No + 1
                Rect_Inv_Adr_Loc = New Rectangle(Disp_Width * 0.6, Rect_Inv_Adr_Loc.Top + Rect_Inv_Adr_Loc.Height, Disp_Width * 0.4, Line_Gap_Basic)
                RectPt_Loc = New Rectangle(Rect_Inv_Adr_Loc.Left, Rect_Inv_Adr_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
                Rect_Inv_Value_Loc = New Rectangle(RectPt_Loc.Left + RectPt_Loc.Width, RectPt_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
                e.Graphics.DrawString("(-) I.Off Dis:", Print_Font, Brushes.Black, RectPt_Loc, StrFormat_Right)
                e.Graphics.DrawString(Format(Temp_Item_Disp_extra, Format_AmtWithPaise), Print_Font, Brushes.Black, Rect_Inv_Value_Loc, StrFormat_Right)
            End If
            ' The first cash-discount amount.
            If Val(Temp_Cash_Disc_Amt) <> 0 Then
                Prt_Footer_No = Prt_Footer_No + 1
                Rect_Inv_Adr_Loc = New Rectangle(Disp_Width * 0.6, Rect_Inv_Adr_Loc.Top + Rect_Inv_Adr_Loc.Height, Disp_Width * 0.4, Line_Gap_Basic)
                RectPt_Loc = New Rectangle(Rect_Inv_Adr_Loc.Left, Rect_Inv_Adr_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
                Rect_Inv_Value_Loc = New Rectangle(RectPt_Loc.Left + RectPt_Loc.Width, RectPt_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
                e.Graphics.DrawString("(-) Cash Dis :", Print_Font, Brushes.Black, RectPt_Loc, StrFormat_Right)
                e.Graphics.DrawString(Format(Temp_Cash_Disc_Amt, Format_AmtWithPaise), Print_Font, Brushes.Black, Rect_Inv_Value_Loc, StrFormat_Right)
            End If
            ' The second cash-discount amount, labelled as an offer discount.
            If Val(Temp_CashDis_Amt_2) <> 0 Then
                Prt_Footer_No = Prt_Footer_No + 1
                Rect_Inv_Adr_Loc = New Rectangle(Disp_Width * 0.6, Rect_Inv_Adr_Loc.Top + Rect_Inv_Adr_Loc.Height, Disp_Width * 0.4, Line_Gap_Basic)
                RectPt_Loc = New Rectangle(Rect_Inv_Adr_Loc.Left, Rect_Inv_Adr_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
                Rect_Inv_Value_Loc = New Rectangle(RectPt_Loc.Left + RectPt_Loc.Width, RectPt_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
                e.Graphics.DrawString("(-) Offr Dis :", Print_Font, Brushes.Black, RectPt_Loc, StrFormat_Right)
                e.Graphics.DrawString(Format(Temp_CashDis_Amt_2, Format_AmtWithPaise), Print_Font, Brushes.Black, Rect_Inv_Value_Loc, StrFormat_Right)
            End If
            'Redeem_Dis_amt
            If Val(Temp_Redeem_Dis_amt) <> 0 Then
                ' The loyalty redeem discount is listed, and is also added back into the "Total"
                ' and "Before Tax" figures.
                Prt_Footer_No = Prt_Footer_No + 1
                Rect_Inv_Adr_Loc = New Rectangle(Disp_Width * 0.6, Rect_Inv_Adr_Loc.Top + Rect_Inv_Adr_Loc.Height, Disp_Width * 0.4, Line_Gap_Basic)
                RectPt_Loc = New Rectangle(Rect_Inv_Adr_Loc.Left, Rect_Inv_Adr_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
                Rect_Inv_Value_Loc = New Rectangle(RectPt_Loc.Left + RectPt_Loc.Width, RectPt_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
                e.Graphics.DrawString("(-) Loya Dis :", Print_Font, Brushes.Black, RectPt_Loc, StrFormat_Right)
                e.Graphics.DrawString(Format(Temp_Redeem_Dis_amt, Format_AmtWithPaise), Print_Font, Brushes.Black, Rect_Inv_Value_Loc, StrFormat_Right)
            End If

            ' The before-tax block prints in basic-amount mode, or when the first detail row's
            ' formula id is 13; other rows' formulas are not checked here.
            If Prop_Print_A4_BasicAmt = 1 Or Val(Dv_Dtl(0)("Bill_Formula_Id").ToString & "") = 13 Then
                ' The before-tax row counts toward the message offset like the others.
                Prt_Footer_No = Prt_Footer_No + 1
                Rect_Inv_Adr_Loc = New Rectangle(Disp_Width * 0.6, Rect_Inv_Adr_Loc.Top + Rect_Inv_Adr_Loc.Height, Disp_Width * 0.4, Line_Gap_Basic)
                RectPt_Loc = New Rectangle(Rect_Inv_Adr_Loc.Left, Rect_Inv_Adr_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
                Rect_Inv_Value_Loc = New Rectangle(RectPt_Loc.Left + RectPt_Loc.Width, RectPt_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
                e.Graphics.DrawString("Total Amount Before Tax :", Print_Font, Brushes.Black, RectPt_Loc, StrFormat_Right)

                ' Before tax = net + redeem discount - (GST + cess + additional cess + packing +
                ' freight). Example: net 1180.00 with GST 180.00 gives 1000.00.
                e.Graphics.DrawString(Format(Temp_Bill_Net_Amt + Temp_Redeem_Dis_amt - (Temp_Bill_Vat_Amt + Temp_Cess_amt + Temp_Cess_Addl_amt + Temp_Pack_amt + Temp_Freight_amt), Format_AmtWithPaise), Print_Font, Brushes.Black, Rect_Inv_Value_Loc, StrFormat_Right)
                ' IGST bills add no split lines, so the Then branch is left empty.
                If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Then
                Else
                    ' Two more rows, CGST then SGST.
                    Prt_Footer_No = Prt_Footer_No + 1
                    Rect_Inv_Adr_Loc = New Rectangle(Disp_Width * 0.6, Rect_Inv_Adr_Loc.Top + Rect_Inv_Adr_Loc.Height, Disp_Width * 0.4, Line_Gap_Basic)
                    RectPt_Loc = New Rectangle(Rect_Inv_Adr_Loc.Left, Rect_Inv_Adr_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
                    Rect_Inv_Value_Loc = New Rectangle(RectPt_Loc.Left + RectPt_Loc.Width, RectPt_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
                    e.Graphics.DrawString("Add:CGST :", Print_Font, Brushes.Black, RectPt_Loc, StrFormat_Right)
                    ' CGST and SGST are each half the bill's GST. Example: 180.00 prints 90.00 on
                    ' each line.
                    e.Graphics.DrawString(Format(Temp_Bill_Vat_Amt / 2, Format_AmtWithPaise), Print_Font, Brushes.Black, Rect_Inv_Value_Loc, StrFormat_Right)

                    Prt_Footer_No = Prt_Footer_No + 1
                    Rect_Inv_Adr_Loc = New Rectangle(Disp_Width * 0.6, Rect_Inv_Adr_Loc.Top + Rect_Inv_Adr_Loc.Height, Disp_Width * 0.4, Line_Gap_Basic)
                    RectPt_Loc = New Rectangle(Rect_Inv_Adr_Loc.Left, Rect_Inv_Adr_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
                    Rect_Inv_Value_Loc = New Rectangle(RectPt_Loc.Left + RectPt_Loc.Width, RectPt_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
                    e.Graphics.DrawString("Add:SGST :", Print_Font, Brushes.Black, RectPt_Loc, StrFormat_Right)
                    e.Graphics.DrawString(Format(Temp_Bill_Vat_Amt / 2, Format_AmtWithPaise), Print_Font, Brushes.Black, Rect_Inv_Value_Loc, StrFormat_Right)
                End If
            End If

            ' The GST line goes on the next row, whatever the amount.
            Rect_Inv_Adr_Loc = New Rectangle(Disp_Width * 0.6, Rect_Inv_Adr_Loc.Top + Rect_Inv_Adr_Loc.Height, Disp_Width * 0.4, Line_Gap_Basic)
            RectPt_Loc = New Rectangle(Rect_Inv_Adr_Loc.Left, Rect_Inv_Adr_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
            Rect_Inv_Value_Loc = New Rectangle(RectPt_Loc.Left + RectPt_Loc.Width, RectPt_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
            ' IGST for the IGST bill types, GST for all others.
            temp_fld = ""
            If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Then
                temp_fld = "IGST :"
            Else
                temp_fld = "GST :"
            End If

            ' The GST line reads "Tax Amount : GST :" in basic-amount mode and "Incl GST :"
            ' otherwise, matching whether the row figures include tax.
            If Prop_Print_A4_BasicAmt = 1 Or Val(Dv_Dtl(0)("Bill_Formula_Id").ToString & "") = 13 Then
                temp_fld = "Tax Amount : " & temp_fld
            Else
                temp_fld = "Incl " & temp_fld
            End If
            ' Example: a CGST/SGST bill in basic-amount mode reads "Tax Amount : GST :" on the
            ' label side.
            e.Graphics.DrawString(temp_fld, Print_Font, Brushes.Black, RectPt_Loc, StrFormat_Right)
            ' The full GST amount, not halved.
            e.Graphics.DrawString(Format(Temp_Bill_Vat_Amt, Format_AmtWithPaise), Print_Font, Brushes.Black, Rect_Inv_Value_Loc, StrFormat_Right)

            ' Cess and additional cess each get a row only when non-zero.
            If Val(Temp_Cess_amt) <> 0 Then
                Prt_Footer_No = Prt_Footer_No + 1
                Rect_Inv_Adr_Loc = New Rectangle(Disp_Width * 0.6, Rect_Inv_Adr_Loc.Top + Rect_Inv_Adr_Loc.Height, Disp_Width * 0.4, Line_Gap_Basic)
                RectPt_Loc = New Rectangle(Rect_Inv_Adr_Loc.Left, Rect_Inv_Adr_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
                Rect_Inv_Value_Loc = New Rectangle(RectPt_Loc.Left + RectPt_Loc.Width, RectPt_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
                e.Graphics.DrawString("Cess Amount : ", Print_Font, Brushes.Black, RectPt_Loc, StrFormat_Right)
                e.Graphics.DrawString(Format(Temp_Cess_amt, Format_AmtWithPaise), Print_Font, Brushes.Black, Rect_Inv_Value_Loc, StrFormat_Right)
            End If
            If Val(Temp_Cess_Addl_amt) <> 0 Then
                Prt_Footer_No = Prt_Footer_No + 1
                Rect_Inv_Adr_Loc = New Rectangle(Disp_Width * 0.6, Rect_Inv_Adr_Loc.Top + Rect_Inv_Adr_Loc.Height, Disp_Width * 0.4, Line_Gap_Basic)
                RectPt_Loc = New Rectangle(Rect_Inv_Adr_Loc.Left, Rect_Inv_Adr_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
                Rect_Inv_Value_Loc = New Rectangle(RectPt_Loc.Left + RectPt_Loc.Width, RectPt_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
                e.Graphics.DrawString("AddlCess Amount : ", Print_Font, Brushes.Black, RectPt_Loc, StrFormat_Right)
                e.Graphics.DrawString(Format(Temp_Cess_Addl_amt, Format_AmtWithPaise), Print_Font, Brushes.Black, Rect_Inv_Value_Loc, StrFormat_Right)
            End If
            ' The "After Tax" row is always counted toward the message offset.
            Prt_Footer_No = Prt_Footer_No + 1
            ' After Tax shows the bill's net amount, the same figure as Grand Total.
            Rect_Inv_Adr_Loc = New Rectangle(Disp_Width * 0.6, Rect_Inv_Adr_Loc.Top + Rect_Inv_Adr_Loc.Height, Disp_Width * 0.4, Line_Gap_Basic)
            RectPt_Loc = New Rectangle(Rect_Inv_Adr_Loc.Left, Rect_Inv_Adr_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
            Rect_Inv_Value_Loc = New Rectangle(RectPt_Loc.Left + RectPt_Loc.Width, RectPt_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)

            e.Graphics.DrawString("Total Amount After Tax :", Print_Font, Brushes.Black, RectPt_Loc, StrFormat_Right)
            e.Graphics.DrawString(Format(Temp_Bill_Net_Amt, Format_AmtWithPaise), Print_Font, Brushes.Black, Rect_Inv_Value_Loc, StrFormat_Right)
            ' One row below After Tax is kept for Round Off.
            Rect_Inv_Adr_Loc = New Rectangle(Disp_Width * 0.6, Rect_Inv_Adr_Loc.Top + Rect_Inv_Adr_Loc.Height, Disp_Width * 0.4, Line_Gap_Basic)
            RectPt_Loc = New Rectangle(Rect_Inv_Adr_Loc.Left, Rect_Inv_Adr_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
            Rect_Inv_Value_Loc = New Rectangle(RectPt_Loc.Left + RectPt_Loc.Width, RectPt_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
            ' The round-off slot is always reserved, but it is labelled and filled only when the
            ' amount is non-zero.
            If Not Temp_Round_Off_Amt = 0 Then e.Graphics.DrawString("Round Off :", Print_Font, Brushes.Black, RectPt_Loc, StrFormat_Right)
            If Not Temp_Round_Off_Amt = 0 Then e.Graphics.DrawString(Format(Temp_Round_Off_Amt, Format_AmtWithPaise), Print_Font, Brushes.Black, Rect_Inv_Value_Loc, StrFormat_Right)
            ' The certification line goes below whichever ends lower, the tax summary or the
            ' right-hand totals column.
            If Disp_Top < Rect_Inv_Adr_Loc.Top + Rect_Inv_Adr_Loc.Height Then Disp_Top = Rect_Inv_Adr_Loc.Top + Rect_Inv_Adr_Loc.Height
            ' The certification line starts 10 px in at that y, in a rectangle 40 percent of the
            ' page wide.
            Rect_Inv_Adr_Loc = New Rectangle(Disp_Left + 10, Disp_Top, Rect_Inv_Adr_Loc.Width, Line_Gap_Basic)

            Printtext = "Certified that the particulars given above are true and correct"
            e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black, Rect_Inv_Adr_Loc, StrFormat_Left)
            ' Foot_Frame keeps this row's top so Grand Total can share the row.
            Foot_Frame = Rect_Inv_Adr_Loc.Top

            ' Grand Total uses a 10-point bold font.
            Print_Font = New Font(Disp_Font_Name, Hgt_FmtQty + 2, FontStyle.Bold)
            ' Grand Total shares the certification line's row and uses a font 2 points larger.
            Rect_Inv_Adr_Loc = New Rectangle(Disp_Width * 0.6, Foot_Frame, Disp_Width * 0.4, Line_Gap_Basic)
            RectPt_Loc = New Rectangle(Rect_Inv_Adr_Loc.Left, Rect_Inv_Adr_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)
            Rect_Inv_Value_Loc = New Rectangle(RectPt_Loc.Left + RectPt_Loc.Width, RectPt_Loc.Top, Rect_Inv_Adr_Loc.Width * 0.5, Line_Gap_Basic)

            e.Graphics.DrawString("Grand Total :", Print_Font, Brushes.Black, RectPt_Loc, StrFormat_Right)
            ' Grand Total prints the bill's net amount.
            e.Graphics.DrawString(Format(Temp_Bill_Net_Amt, Format_AmtWithPaise), Print_Font, Brushes.Black, Rect_Inv_Value_Loc, StrFormat_Right)

            Print_Font = New Font(Disp_Font_Name, Hgt_FmtQty, FontStyle.Regular)
            ' Without a tax summary, messages start Prt_Footer_No rows below the footer rule.
            ' Example: tbline_cnt 20 and 4 extra rows give Page_Height - 240. With a summary they
            ' start one row below the certification line, and never above that same point.
            If Prop_Print_Tax_Summary = 0 Then
                Disp_Top = Page_Height - (Line_Gap_Basic * (tbline_cnt - Prt_Footer_No))
            Else
                ' With a summary, the messages begin one row below the certification line.
                Disp_Top = Disp_Top + Line_Gap_Basic
                ' The offset position is a floor, so the messages never start above it.
                If Disp_Top < Page_Height - (Line_Gap_Basic * (tbline_cnt - Prt_Footer_No)) Then Disp_Top = Page_Height - (Line_Gap_Basic * (tbline_cnt - Prt_Footer_No))
            End If

            Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Regular)
            ' Gray rule above the messages.
            e.Graphics.DrawLine(Pens.Gray, Disp_Left, Disp_Top, Disp_Width, Disp_Top)

            ' Messages print in order 1 to 10, one row each, and blank ones take no space.
            If Sales_Print_Ini.Message_1.Trim <> "" Then
                ' Each message row spans the full width. The text prints as stored; only the blank
                ' test trims it.
                RectPt_Loc = New Rectangle(Disp_Left, Disp_Top, Disp_Width, Line_Gap_Basic)
                Printtext = Sales_Print_Ini.Message_1
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                       RectPt_Loc, StrFormat_Left)
                Disp_Top = Disp_Top + Line_Gap_Basic
            End If
            If Sales_Print_Ini.Message_2.Trim <> "" Then
                RectPt_Loc = New Rectangle(Disp_Left, Disp_Top, Disp_Width, Line_Gap_Basic)
                Printtext = Sales_Print_Ini.Message_2
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                      RectPt_Loc, StrFormat_Left)
                Disp_Top = Disp_Top + Line_Gap_Basic
            End If
            If Sales_Print_Ini.Message_3.Trim <> "" Then
                RectPt_Loc = New Rectangle(Disp_Left, Disp_Top, Disp_Width, Line_Gap_Basic)
                Printtext = Sales_Print_Ini.Message_3
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                   RectPt_Loc, StrFormat_Left)
                Disp_Top = Disp_Top + Line_Gap_Basic
            End If
            If Sales_Print_Ini.Message_4.Trim <> "" Then
                RectPt_Loc = New Rectangle(Disp_Left, Disp_Top, Disp_Width, Line_Gap_Basic)
                Printtext = Sales_Print_Ini.Message_4
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                     RectPt_Loc, StrFormat_Left)
                Disp_Top = Disp_Top + Line_Gap_Basic
            End If
            If Sales_Print_Ini.Message_5.Trim <> "" Then
                RectPt_Loc = New Rectangle(Disp_Left, Disp_Top, Disp_Width, Line_Gap_Basic)
                Printtext = Sales_Print_Ini.Message_5
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                    RectPt_Loc, StrFormat_Left)
                Disp_Top = Disp_Top + Line_Gap_Basic
            End If
            If Sales_Print_Ini.Message_6.Trim <> "" Then
                RectPt_Loc = New Rectangle(Disp_Left, Disp_Top, Disp_Width, Line_Gap_Basic)
                Printtext = Sales_Print_Ini.Message_6
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                     RectPt_Loc, StrFormat_Left)
                Disp_Top = Disp_Top + Line_Gap_Basic
            End If
            If Sales_Print_Ini.Message_7.Trim <> "" Then
                RectPt_Loc = New Rectangle(Disp_Left, Disp_Top, Disp_Width, Line_Gap_Basic)
                Printtext = Sales_Print_Ini.Message_7
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                   RectPt_Loc, StrFormat_Left)
                Disp_Top = Disp_Top + Line_Gap_Basic
            End If
            If Sales_Print_Ini.Message_8.Trim <> "" Then
                RectPt_Loc = New Rectangle(Disp_Left, Disp_Top, Disp_Width, Line_Gap_Basic)
                Printtext = Sales_Print_Ini.Message_8
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                     RectPt_Loc, StrFormat_Left)
                Disp_Top = Disp_Top + Line_Gap_Basic
            End If
            If Sales_Print_Ini.Message_9.Trim <> "" Then
                RectPt_Loc = New Rectangle(Disp_Left, Disp_Top, Disp_Width, Line_Gap_Basic)
                Printtext = Sales_Print_Ini.Message_9
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                    RectPt_Loc, StrFormat_Left)
                Disp_Top = Disp_Top + Line_Gap_Basic
            End If
            If Sales_Print_Ini.Message_10.Trim <> "" Then
                RectPt_Loc = New Rectangle(Disp_Left, Disp_Top, Disp_Width, Line_Gap_Basic)
                Printtext = Sales_Print_Ini.Message_10
                e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                   RectPt_Loc, StrFormat_Left)
                Disp_Top = Disp_Top + Line_Gap_Basic
            End If

            ' The company signature line uses Arial 10 bold.
            Print_Font = New Font(Disp_Font_Name, 10, FontStyle.Bold)

            ' Gray rule under the last message, or directly under the rule above them when no
            ' message is set.
            e.Graphics.DrawLine(Pens.Gray, Disp_Left, Disp_Top, Disp_Width, Disp_Top)
            ' A 2-px gap, then the signature block.
            Disp_Top = Disp_Top + 2
            ' Sign_Top keeps the For line's top, which is also the upper edge of the QR square.
            Sign_Top = Disp_Top
            ' The rectangle is 10 px narrower than the page, so right-aligned text stops 10 px
            ' from the border.
            RectPt_Loc = New Rectangle(Disp_Left, Disp_Top, Disp_Width - 10, Line_Gap_Basic)
            ' "For" is followed by the company name, printed even when the header name was blanked
            ' by -999.
            Printtext = "For " & Prop_CompName
            e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                    RectPt_Loc, StrFormat_Right)

            Print_Font = New Font(Disp_Font_Name, 8, FontStyle.Regular)

            ' The signatory line sits five rows below the "For" line; this gap also sets the QR
            ' code size.
            Disp_Top = Disp_Top + (Line_Gap_Basic * 5)
            ' Same left and width as the For line.
            RectPt_Loc = New Rectangle(RectPt_Loc.Left, Disp_Top, RectPt_Loc.Width, Line_Gap_Basic)
            Printtext = "Authorised Signatory"
            e.Graphics.DrawString(Printtext, Print_Font, Brushes.Black,
                                     RectPt_Loc, StrFormat_Right)
            Dim QR_Size_Temp As Integer
            Dim QRCode_Bitmap1 As Bitmap
            ' The QR code is drawn only for bills with e-invoice data.
            If Dv_EInvoice.Count > 0 Then
                ' The QR square spans from just under the "For ..." line to the signatory row's
                ' bottom less 5 px, centred across the page. Example: Sign_Top 900 gives 900 + 75
                ' + 15 - 900 - 5 = 85 px, placed at x = 332 on a 750-px width.
                QR_Size_Temp = Disp_Top + RectPt_Loc.Height - Sign_Top - 5
                RectPt_Loc = New Rectangle((Disp_Width - QR_Size_Temp) / 2, Sign_Top + 3, QR_Size_Temp, QR_Size_Temp)
                ' The bitmap is made from the first e-invoice row's SignedQrCode text.
                QRCode_Bitmap1 = MyQrCode.Get_QR_Code(Dv_EInvoice(0)("SignedQrCode").ToString())
                ' DrawImage scales the bitmap to fill the square.
                e.Graphics.DrawImage(QRCode_Bitmap1, RectPt_Loc)
            End If

            ' The loop runs Bottom_Skip + 1 times. A setting of 0 still adds one 15-px row, and 2
            ' adds 45 px.
            For Temp_CNt As Integer = 0 To Sales_Print_Ini.Bottom_Skip
                ' Each pass moves 15 px further down below the signatory row.
                Disp_Top = Disp_Top + Line_Gap_Basic
            Next

            e.Graphics.DrawString("", Print_Font, Brushes.Black, Disp_Left, Disp_Top)

            ' PC_Height records the height used, ending one row below the last position.
            PC_Height = Disp_Top + Line_Gap_Basic
#End Region
        Catch ex As Exception
            ' Any exception is shown as a critical message. e.HasMorePages is left False, so the
            ' job ends with whatever was drawn on this page.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_37", ex, "", MsgBoxStyle.Critical)
        Finally
        End Try
    End Sub
#End Region


End Class
