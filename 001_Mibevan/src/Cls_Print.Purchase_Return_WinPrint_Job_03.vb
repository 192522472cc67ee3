' Builds a print job for a purchase return and draws the whole document through GDI+ on one page.
' The page shows the company header, a title, the supplier name and GSTIN, the return date, number
' and amount, one row per detail line with quantity, net cost and amount, a totals row, and
' signature captions. The factory method configures the printer, margins and a silent print
' controller, zeroes the shared Page_Tot_* totals and attaches the PrintPage handler. The handler
' reads the shared Dv_Head, Dv_Cust, Dv_Dtl and Dv_Item views and the PurchaseRet_Print_Ini layout
' settings, so these must be loaded before Print is called on the returned document. The handler
' starts at More_Page_CurRow, writes its running totals back into the Page_Tot_* fields and
' records the content height in PC_Height.
Option Strict Off
Option Explicit On
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.Windows.Forms.DataVisualization.Charting

Imports System.Drawing
Imports System.Drawing.Imaging

Imports Microsoft.Office
Imports Microsoft.Office.Interop
Imports Excel = Microsoft.Office.Interop.Excel
Partial Public Class Cls_Print

    ''' <summary>
    ''' Returns a configured but unprinted document, and the caller decides whether to print or
    ''' preview it. Each call creates a new PrintDocument with its own handler, so calling it twice
    ''' never attaches the handler twice to one document.
    ''' </summary>
    Private Function Purchase_Return_WinPrint_Job_03() As System.Drawing.Printing.PrintDocument
        Dim PrintDoc As New System.Drawing.Printing.PrintDocument()
        ' An empty printer name in the settings leaves the system default printer in place.
        If PurchaseRet_Print_Ini.Printer_Name <> String.Empty Then
            PrintDoc.PrinterSettings.PrinterName = PurchaseRet_Print_Ini.Printer_Name
        End If
        Dim PrintArea As System.Drawing.RectangleF = Printable_Area(PrintDoc)
        Dim bmap As New Bitmap(Convert.ToInt32(Math.Floor(PrintArea.Width)), Convert.ToInt32(Math.Floor(PrintArea.Height)))
        Dim g As Graphics = Graphics.FromImage(bmap)

        Dim rect As New Rectangle(CInt(PrintArea.X), CInt(PrintArea.Y), CInt(PrintArea.Width), CInt(PrintArea.Height))
        Dim rect_content As New Rectangle(CInt(PrintArea.X), CInt(PrintArea.Y), CInt(PrintArea.Width), CInt(PrintArea.Height))
        Dim thepagesettings As PageSettings = New System.Drawing.Printing.PageSettings

        ' Zeroing the shared totals here means a new job never inherits sums from an earlier one,
        ' even though the handler only resets them when it starts from the first detail row.
        Page_Tot_Qty = 0
        Page_Tot_FreeQty = 0
        Page_Tot_Dis_Amt = 0
        Page_Tot_Vat_Amt = 0
        Page_Tot_Net_Amt = 0
        Page_Tot_Sal_Amt = 0
        Page_Tot_Taxable_Net_Amt = 0
        Page_Tot_Taxable_Sal_Amt = 0
        ' Only the left, top and right margins come from the settings, so the bottom margin keeps
        ' the printer's default.
        PrintDoc.DefaultPageSettings.Margins.Left = PurchaseRet_Print_Ini.Margin_left
        PrintDoc.DefaultPageSettings.Margins.Top = PurchaseRet_Print_Ini.Margin_Top
        PrintDoc.DefaultPageSettings.Margins.Right = PurchaseRet_Print_Ini.Margin_Right

        ' StandardPrintController sends pages to the printer without the progress dialog that the
        ' default controller shows.
        PrintDoc.PrintController = New System.Drawing.Printing.StandardPrintController()
        ' With OriginAtMargins set, the Graphics origin sits at the top-left margin, so every
        ' coordinate in the handler, including X = MarginBounds.Width, is relative to the margin
        ' box rather than the paper edge.
        PrintDoc.OriginAtMargins = True
        g.Dispose()
        bmap.Dispose()
        AddHandler PrintDoc.PrintPage, AddressOf Print_PrintPage_Purchase_Return_WinPrint_Job_03
        Return PrintDoc
    End Function

    ''' <summary>
    ''' Draws the entire return on one page, top to bottom, advancing yLoc after each block.
    ''' e.HasMorePages is never set, so it stays False and the job ends after this page.
    ''' </summary>
    Private Sub Print_PrintPage_Purchase_Return_WinPrint_Job_03(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim Sft As Integer, RowId As Integer, ItemId As Long, ItemDesc As String, I As Integer, Col As Integer
        Dim hPos As Double, vPos As Double, encToDRcr As Double, AmtStr As String
        Dim Itm As String, Det As String, TaxC As String, CessR As String, CurRow As Integer, BarCode As String, Disc As String
        Dim Qty As Double, Srate As String, FreeQ As Double, Val1 As Double, MRP As String, Rate As Double
        Dim Scheme As String, Bookcode As String, DocRefNo As String, Brate As String, NetCost As String, SchQ As String, schF As String
        Dim i1 As String, s1 As String, g1 As String, p1 As String, pt1 As String, ptv1 As String, tmpStr As String, TaxDec As String
        Dim ptc1 As String, ptvp1 As String, ptcp1 As String, tmpstr1 As String, tmpstr2 As String, TaxAmt As String
        Dim SNo As Integer, s2 As String, Wd1 As Integer, wd2 As Integer, res As Integer, Ps As Integer, TotAmt As String
        Dim LinPos As Integer, RowCnt As Integer, PriY As Integer, LineY As Integer, SalAmt As String, DisAmt As String
        Dim iP As String, I11 As String, S11 As String, G11 As String, WP11 As String, Wi11 As String, ws11 As String
        Dim WPC11 As String, WPV11 As String, WPT11 As String, wi1 As String, ws1 As String, WPC1 As String, WPV1 As String
        Dim WPt1 As String, ws2 As String, ws3 As String, NetAmt As Double, InRupees As String, ExRupees As String, pq1 As String
        Dim OrgNetAmt As String, OrgNetTotal As String, SchAmt As String, DecPoints As Integer, PO_Qty As String, PO_Srate As String, PO_Disc As String
        Dim Sal_Amt As String, CGVATRATE As Double, DiscAmt As Double, NetRate As Double, VATPerc As Double, VatAMt As Double, SGSTPerc As Double, CGSTPerc As Double, IGSTPerc As Double, appr_qty As String
        Dim SGSTAmt As Double, CGSTAmt As Double, IGSTAmt As Double, NetRate1 As String, grossvalueamt As String, Taxable_Net_Amt As String
        Dim Amt As Double, Sal_rate As Double, ds As String
        Dim yPos As Integer, PageNo As Integer, LineHeight As Integer, DrawLine As Boolean, Bpan As String, tot_qty As Double, tot_freeQ As Double, tot_schq As Double
        Dim Tot_D_Amt As Double, Tot_C_Amt As Double, Tot_Sch_Amt As Double, Tot_Basic_Amt As Double, Tot_S_Amt As Double, Tot_Vat_Amt As Double, Tot_Net_Amt As Double
        Dim FreeQty As String, Schdet As String, Extra_Item_Desc As String
        Dim TotItms As Double, TotQty As Double, TotFreeQty As Double, BillDt As String, batch_code As String
        Dim strHtmlTbl As String, schP As String, Inclusive_Tax_Rate As Double
        Dim TaxType As String, TaxType1 As String, Bar_code_For_All_Item As Integer
        Dim TaxTypeNo As Tax_Type_No_Enum

        Dim BillAmt As Double, addLess As Double, netAmount As Double, dbl As Double
        Dim TexAmountname As String, addLessName As String, RnfV As String
        Dim CrNoofPages As Integer, CrStartY As Integer, CrEndY As Integer, CrPageSize As Integer, LoopCount As Integer, Pn1 As String
        Dim lastLine As Integer, lastpage As String, collect As Double

        Dim RepType As Integer, ReportHead As ReportHead_Count_Enum
        Dim REC_height As Long, ItemDet As String
        Dim FtrBarCode As Integer, FtrBarCodeString As String, tmp_Str As String
        Dim vpos2 As Integer, VPos3 As Integer, I2 As Integer, HTRAT As Double
        Dim Qty_And_Uom As String
        Dim topHead As Integer, borderwidth As Integer
        ' X is the usable line width, and every column and rule below is sized as a fraction of it
        ' or stretched to it.
        Dim X As Integer = e.MarginBounds.Width
        Dim xLoc As Integer = 0
        Dim yLoc As Integer = 0
        ' Row height in page units, which default to hundredths of an inch when printing. Most
        ' vertical steps below are this value plus a small gap.
        Dim LineY_Diff As Integer = 15
        Dim vpos1 As Integer
        Dim Tax_Col_Vpos As Integer, Add_Sub_Vpos As Integer, Group_Item_Det_To_Print As String, Group_Det_To_Print As Object, Group_Det_Arry As Object
        Dim Show_Col_As_Percent As Boolean, Group_W_Tax_Total() As String, Discount_Amt_To_print As String, Group_WO_Tax_Total() As String
        Dim IsAddedToEarlierPage As Boolean, CancelOutAmt As Boolean, Earlier_Group_Det_To_Print As String
        Dim Highest_hpos As Integer, tmp_hpos As Integer
        Dim mL_Decimal_Points As Integer, ThisGroupTotalAmt As Double

        Dim sf1 As New StringFormat, sf2 As New StringFormat, sf3 As New StringFormat
        Dim rect_Image As Rectangle = New Rectangle()
        Dim rect_Rectangle As Rectangle = New Rectangle()
        Dim p As Pen = New Pen(Color.Gray, 1)
        Dim rect_CompName As Rectangle = New Rectangle()
        Dim rect_CompAddr1 As Rectangle = New Rectangle()
        Dim rect_CompAddr2 As Rectangle = New Rectangle()
        Dim rect_PinCode_GSTIN_HSN As Rectangle = New Rectangle()
        Dim rect_Print_Head_Title As Rectangle = New Rectangle()
        Dim Rect_Customer_Name As Rectangle = New Rectangle()
        Dim Rect_Customer_Name_Value As Rectangle = New Rectangle()
        Dim Rect_GST_Number As Rectangle = New Rectangle()
        Dim Rect_GST_Number_Value As Rectangle = New Rectangle()
        Dim Rect_Sale_Date As Rectangle = New Rectangle()
        Dim Rect_Sale_Date_Value As Rectangle = New Rectangle()
        Dim Rect_Sale_Number As Rectangle = New Rectangle()
        Dim Rect_Sale_Number_Value As Rectangle = New Rectangle()
        Dim Rect_Sale_Amount As Rectangle = New Rectangle()
        Dim Rect_Sale_Amount_Value As Rectangle = New Rectangle()
        Dim Rect_Item_Head As Rectangle = New Rectangle()
        Dim Rect_Item_Head_Desc As Rectangle = New Rectangle()
        Dim Rect_Item_Head_Qty As Rectangle = New Rectangle()
        Dim Rect_Item_Head_Cost As Rectangle = New Rectangle()
        Dim Rect_Item_Head_Amount As Rectangle = New Rectangle()
        Dim Rect_Item_Value As Rectangle = New Rectangle()
        Dim Rect_Item_Value_Desc As Rectangle = New Rectangle()
        Dim Rect_Item_Value_Qty As Rectangle = New Rectangle()
        Dim Rect_Item_Value_Cost As Rectangle = New Rectangle()
        Dim Rect_Item_Value_Amount As Rectangle = New Rectangle()
        Dim Rect_Item_Total As Rectangle = New Rectangle()
        Dim Rect_Item_Total_Qty As Rectangle = New Rectangle()
        Dim Rect_Item_Total_Amount As Rectangle = New Rectangle()
        Dim curFont As String = "Verdana"
        ' sf1 aligns left, sf2 aligns right and sf3 centres text, and all three centre it
        ' vertically in its rectangle. The alignment codes read from the settings choose between
        ' them.
        sf1.Alignment = StringAlignment.Near
        sf1.LineAlignment = StringAlignment.Center
        sf2.Alignment = StringAlignment.Far
        sf2.LineAlignment = StringAlignment.Center
        sf3.Alignment = StringAlignment.Center
        sf3.LineAlignment = StringAlignment.Center

        ' A start at detail row 0 means a fresh document, so the totals restart. Any other start
        ' row continues the totals left by the previous call.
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
        ' The loop accumulates into these local copies and writes them back after every row, so
        ' the shared fields always hold the totals up to the last drawn row.
        Dim Pre_Page_Tot_Qty As Double = Page_Tot_Qty
        Dim Pre_Page_Tot_FreeQty As Double = Page_Tot_FreeQty
        Dim Pre_Page_Tot_Dis_Amt As Double = Page_Tot_Dis_Amt
        Dim Pre_Page_Tot_Vat_Amt As Double = Page_Tot_Vat_Amt
        Dim Pre_Page_Tot_Net_Amt As Double = Page_Tot_Net_Amt
        Dim Pre_Page_Tot_Sal_Amt As Double = Page_Tot_Sal_Amt
        Dim Pre_Page_Tot_Taxable_Net_Amt As Double = Page_Tot_Taxable_Net_Amt
        Dim Pre_Page_Tot_Taxable_Sal_Amt As Double = Page_Tot_Taxable_Sal_Amt
        Try
            Dim Image As Image
            ' The logo is optional. A zero width stretches it to the right edge, and a zero height
            ' defaults to 50. For example, X = 750 and Image_Left = 20 with width 0 give a
            ' 730-wide image.
            If PurchaseRet_Print_Ini.Image <> String.Empty Then
                Image = Drawing.Image.FromFile(PurchaseRet_Print_Ini.Image)
                rect_Image = New Rectangle(PurchaseRet_Print_Ini.Image_Left, PurchaseRet_Print_Ini.Image_Top, CType(IIf(PurchaseRet_Print_Ini.Image_Width <> 0, PurchaseRet_Print_Ini.Image_Width, X - PurchaseRet_Print_Ini.Image_Left), Integer), CType(IIf(PurchaseRet_Print_Ini.Image_Height <> 0, PurchaseRet_Print_Ini.Image_Height, 50), Integer))
                e.Graphics.DrawImage(Image, rect_Image)
                Image.Dispose()
            End If

            Dim strPrtStr As String
            strPrtStr = ""
            strPrtStr = Prop_CompName
            ' A top of -999 in the settings hides the company name. The empty string is still
            ' drawn, so the layout does not move.
            If PurchaseRet_Print_Ini.CompName_Top = -999 Then
                strPrtStr = ""
            End If
            Dim Curfontz As Font
            ' The name is bold unless the setting is exactly 0.
            Curfontz = New Font(PurchaseRet_Print_Ini.CompName_Font_Name, PurchaseRet_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If PurchaseRet_Print_Ini.CompName_Font_Bold = 0 Then
                Curfontz = New Font(PurchaseRet_Print_Ini.CompName_Font_Name, PurchaseRet_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            End If
            ' A zero width is replaced by the space from Left to the right edge and written back
            ' into the settings object, so later calls reuse the computed width instead of
            ' recomputing it.
            If PurchaseRet_Print_Ini.CompName_Width = 0 Then
                PurchaseRet_Print_Ini.CompName_Width = X - PurchaseRet_Print_Ini.CompName_Left
            End If
            rect_CompName = New Rectangle(PurchaseRet_Print_Ini.CompName_Left, PurchaseRet_Print_Ini.CompName_Top, PurchaseRet_Print_Ini.CompName_Width, PurchaseRet_Print_Ini.CompName_Height)
            ' Only the first character of the alignment code counts, case-insensitively. "L…"
            ' aligns left, "R…" aligns right, and anything else, including an empty code, is
            ' centred.
            If Mid$(PurchaseRet_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(strPrtStr, Curfontz, Brushes.Black, rect_CompName, sf1)
            ElseIf Mid$(PurchaseRet_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(strPrtStr, Curfontz, Brushes.Black, rect_CompName, sf2)
            Else
                e.Graphics.DrawString(strPrtStr, Curfontz, Brushes.Black, rect_CompName, sf3)
            End If

            Curfontz = New Font(PurchaseRet_Print_Ini.CompAddr1_Font_Name, PurchaseRet_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If PurchaseRet_Print_Ini.CompAddr1_Font_Bold = 0 Then
                Curfontz = New Font(PurchaseRet_Print_Ini.CompAddr1_Font_Name, PurchaseRet_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            End If
            strPrtStr = Prop_CompAddr
            If PurchaseRet_Print_Ini.CompAddr1_Width = 0 Then
                PurchaseRet_Print_Ini.CompAddr1_Width = X - PurchaseRet_Print_Ini.CompAddr1_Left
            End If
            rect_CompAddr1 = New Rectangle(PurchaseRet_Print_Ini.CompAddr1_Left, PurchaseRet_Print_Ini.CompAddr1_Top, PurchaseRet_Print_Ini.CompAddr1_Width, PurchaseRet_Print_Ini.CompAddr1_Height)
            If Mid$(PurchaseRet_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(strPrtStr, Curfontz, Brushes.Black, rect_CompAddr1, sf1)
            ElseIf Mid$(PurchaseRet_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(strPrtStr, Curfontz, Brushes.Black, rect_CompAddr1, sf2)
            Else
                e.Graphics.DrawString(strPrtStr, Curfontz, Brushes.Black, rect_CompAddr1, sf3)
            End If

            Curfontz = New Font(PurchaseRet_Print_Ini.CompAddr2_Font_Name, PurchaseRet_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If PurchaseRet_Print_Ini.CompAddr2_Font_Bold = 0 Then
                Curfontz = New Font(PurchaseRet_Print_Ini.CompAddr2_Font_Name, PurchaseRet_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            End If
            ' The second address line joins place and city with one space after trimming each.
            strPrtStr = Prop_CompPlace.Trim + " " + Prop_CompCity.Trim
            If PurchaseRet_Print_Ini.CompAddr2_Width = 0 Then
                PurchaseRet_Print_Ini.CompAddr2_Width = X - PurchaseRet_Print_Ini.CompAddr2_Left
            End If
            rect_CompAddr2 = New Rectangle(PurchaseRet_Print_Ini.CompAddr2_Left, PurchaseRet_Print_Ini.CompAddr2_Top, PurchaseRet_Print_Ini.CompAddr2_Width, PurchaseRet_Print_Ini.CompAddr2_Height)
            If Mid$(PurchaseRet_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(strPrtStr, Curfontz, Brushes.Black, rect_CompAddr2, sf1)
            ElseIf Mid$(PurchaseRet_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(strPrtStr, Curfontz, Brushes.Black, rect_CompAddr2, sf2)
            Else
                e.Graphics.DrawString(strPrtStr, Curfontz, Brushes.Black, rect_CompAddr2, sf3)
            End If

            xLoc = 0
            ' The GSTIN line is placed from the top of the second address rectangle, not its
            ' bottom: 8 plus one row height, so a top of 60 puts it at 83.
            yLoc = rect_CompAddr2.Y + 8
            Curfontz = New Font(curFont, 8, FontStyle.Regular)
            strPrtStr = "GSTin : " & Prop_CompTin.Trim
            ' A blank company TIN prints nothing rather than a bare label.
            If Prop_CompTin.Trim = "" Then
                strPrtStr = ""
            End If
            yLoc = yLoc + LineY_Diff
            rect_PinCode_GSTIN_HSN = New Rectangle(xLoc, yLoc, X, LineY_Diff)
            e.Graphics.DrawString(strPrtStr, Curfontz, Brushes.Black, rect_PinCode_GSTIN_HSN, sf1)

            strPrtStr = "Ph " & Prop_CompPhone.Trim
            ' The phone is drawn right-aligned in the same rectangle, so it shares the GSTIN line.
            ' The "Ph " prefix prints even when the phone is blank.
            e.Graphics.DrawString(strPrtStr, Curfontz, Brushes.Black, rect_PinCode_GSTIN_HSN, sf2)

            ' The 1.5-row step yields a fractional value that is converted back to Integer with VB
            ' rounding: 83 + 22.5 becomes 106.
            yLoc = yLoc + LineY_Diff * 1.5
            strPrtStr = Prop_Print_Head_Title
            If Prop_Print_Head_Title = "" Then
                ' When no title is set, the description is looked up for transaction screen 28 and
                ' the return's book type. Val turns a missing or non-numeric book type into 0.
                strPrtStr = Con.GetValue("select Tran_Ref_Desc from tran_ref_master where tran_ref_screen_code = 28 and Tran_ref_Book_Type = " & Val(Dv_Head(0).Item("purret_book_type").ToString))
            End If
            rect_Print_Head_Title = New Rectangle(xLoc, yLoc, X, LineY_Diff)
            Curfontz = New Font(curFont, 9, FontStyle.Bold Or FontStyle.Italic)
            e.Graphics.DrawString(strPrtStr, Curfontz, Brushes.Black, rect_Print_Head_Title, sf3)

            ' The rule sits one row plus 5 below the title.
            yLoc = yLoc + (LineY_Diff + 5)
            e.Graphics.DrawLine(Pens.Gray, xLoc, yLoc, X, yLoc)

            yLoc = yLoc + 4
            Rect_Customer_Name = New Rectangle(xLoc, yLoc, X, LineY_Diff)
            Rect_Customer_Name_Value = New Rectangle(Rect_Customer_Name.Left, Rect_Customer_Name.Top, Rect_Customer_Name.Width, Rect_Customer_Name.Height)

            ' The supplier name spans the full width in a larger bold font.
            strPrtStr = Dv_Cust(0).Item("Dist_Name").ToString
            Curfontz = New Font(curFont, 10, FontStyle.Bold)
            e.Graphics.DrawString(strPrtStr, Curfontz, Brushes.Black, Rect_Customer_Name_Value, sf1)

            Rect_GST_Number = New Rectangle(Rect_Customer_Name_Value.Left + Rect_Customer_Name_Value.Width, Rect_Customer_Name_Value.Top, CInt(X * 0.33), Rect_Customer_Name_Value.Height)
            ' The supplier's GSTIN goes on its own line under the name and is left blank when the
            ' column is empty.
            Dim CustGstNo As String = Dv_Cust(0).Item("Dist_Gst_Number").ToString
            strPrtStr = "GSTin : " & CustGstNo
            If CustGstNo = "" Then
                strPrtStr = ""
            End If
            yLoc = yLoc + (LineY_Diff + 5)
            rect_CompAddr1 = New Rectangle(xLoc, yLoc, X, LineY_Diff)
            Curfontz = New Font(curFont, 8, FontStyle.Regular)
            e.Graphics.DrawString(strPrtStr, Curfontz, Brushes.Black, rect_CompAddr1, sf1)

            yLoc = yLoc + (LineY_Diff + 5)
            ' The labels take 40% of a 90%-wide block, which is 36% of X, and the values start
            ' right after. With X = 750 the block is 675 wide, the labels 270 and the values
            ' CInt(337.5) = 338.
            Rect_Sale_Date = New Rectangle(xLoc, yLoc, CInt(X * 0.9), LineY_Diff)
            Rect_Sale_Date_Value = New Rectangle(Rect_Sale_Date.Left, Rect_Sale_Date.Top, CInt(Rect_Sale_Date.Width * 0.4), Rect_Sale_Date.Height)
            strPrtStr = "PurRet Date : "
            Curfontz = New Font(curFont, 8, FontStyle.Regular)
            e.Graphics.DrawString(strPrtStr, Curfontz, Brushes.Black, Rect_Sale_Date_Value, sf1)

            Rect_Item_Value_Desc = New Rectangle(Rect_Sale_Date_Value.Left + Rect_Sale_Date_Value.Width, Rect_Sale_Date_Value.Top, CInt(Rect_Sale_Date.Width * 0.5), Rect_Sale_Date_Value.Height)
            ' Format renders the stored date as day/month/year.
            strPrtStr = Format(Dv_Head(0).Item("purret_Date"), "dd/MM/yyyy")
            Curfontz = New Font(curFont, 8, FontStyle.Bold)
            e.Graphics.DrawString(strPrtStr, Curfontz, Brushes.Black, Rect_Item_Value_Desc, sf1)

            ' The number and amount rows each sit exactly one row height below the previous label
            ' and value rectangles, so the three pairs stack without gaps.
            Rect_Sale_Number_Value = New Rectangle(Rect_Sale_Date_Value.Left, Rect_Sale_Date_Value.Top + Rect_Sale_Date_Value.Height, Rect_Sale_Date_Value.Width, Rect_Sale_Date_Value.Height)
            strPrtStr = "PurRet Number : "
            Curfontz = New Font(curFont, 8, FontStyle.Regular)
            e.Graphics.DrawString(strPrtStr, Curfontz, Brushes.Black, Rect_Sale_Number_Value, sf1)

            Rect_Item_Value_Desc = New Rectangle(Rect_Item_Value_Desc.Left, Rect_Item_Value_Desc.Top + Rect_Item_Value_Desc.Height, Rect_Item_Value_Desc.Width, Rect_Item_Value_Desc.Height)
            strPrtStr = Dv_Head(0).Item("purret_Ref_no").ToString
            Curfontz = New Font(curFont, 8, FontStyle.Bold)
            e.Graphics.DrawString(strPrtStr, Curfontz, Brushes.Black, Rect_Item_Value_Desc, sf1)

            Rect_Sale_Amount_Value = New Rectangle(Rect_Sale_Number_Value.Left, Rect_Sale_Number_Value.Top + Rect_Sale_Number_Value.Height, Rect_Sale_Number_Value.Width, Rect_Sale_Number_Value.Height)
            strPrtStr = "PurRet Amount : "
            Curfontz = New Font(curFont, 8, FontStyle.Regular)
            e.Graphics.DrawString(strPrtStr, Curfontz, Brushes.Black, Rect_Sale_Amount_Value, sf1)

            Rect_Item_Value_Desc = New Rectangle(Rect_Item_Value_Desc.Left, Rect_Item_Value_Desc.Top + Rect_Item_Value_Desc.Height, Rect_Item_Value_Desc.Width, Rect_Item_Value_Desc.Height)
            ' The header amount is the return's stored net amount formatted with the application's
            ' paise format, not a sum of the printed lines.
            strPrtStr = Format(Val(Dv_Head(0).Item("purret_Net_Amt").ToString), Format_AmtWithPaise)
            Curfontz = New Font(curFont, 8, FontStyle.Bold)
            e.Graphics.DrawString(strPrtStr, Curfontz, Brushes.Black, Rect_Item_Value_Desc, sf1)

            ' The divider sits 4 below the amount row.
            yLoc = Rect_Sale_Amount_Value.Top + Rect_Sale_Amount_Value.Height + 4
            e.Graphics.DrawLine(Pens.Gray, xLoc, yLoc, X, yLoc)

            ' The columns take 55%, 8%, 17% and 18% of X, which leaves 2% blank at the right. With
            ' X = 750 the widths are 412, 60, 128 and 135, starting at 0, 412, 472 and 600.
            Rect_Item_Head = New Rectangle(xLoc, yLoc + 2, CInt(X * 0.55), LineY_Diff)
            Rect_Item_Head_Desc = New Rectangle(Rect_Item_Head.Left + Rect_Item_Head.Width, Rect_Item_Head.Top, CInt(X * 0.08), LineY_Diff)
            Rect_Item_Head_Cost = New Rectangle(Rect_Item_Head_Desc.Left + Rect_Item_Head_Desc.Width, Rect_Item_Head_Desc.Top, CInt(X * 0.17), LineY_Diff)
            Rect_Item_Head_Amount = New Rectangle(Rect_Item_Head_Cost.Left + Rect_Item_Head_Cost.Width, Rect_Item_Head_Cost.Top, CInt(X * 0.18), LineY_Diff)

            Curfontz = New Font(curFont, 8, FontStyle.Bold)
            e.Graphics.DrawString("Description", Curfontz, Brushes.Black, Rect_Item_Head, sf1)
            e.Graphics.DrawString("Qty", Curfontz, Brushes.Black, Rect_Item_Head_Desc, sf2)
            e.Graphics.DrawString("NetCost", Curfontz, Brushes.Black, Rect_Item_Head_Cost, sf2)
            e.Graphics.DrawString("Amt", Curfontz, Brushes.Black, Rect_Item_Head_Amount, sf2)

            yLoc = yLoc + (LineY_Diff + 5)
            e.Graphics.DrawLine(Pens.Gray, xLoc, yLoc, X, yLoc)

            batch_code = 0
            RowId = 0
            Curfontz = New Font(curFont, 8, FontStyle.Regular)
            LineY_Diff = 15
            ' Every remaining detail row is drawn on this page. The loop checks no page height, so
            ' a long return runs past the bottom margin.
            For CurRow = More_Page_CurRow To Dv_Dtl.Count - 1
                BarCode = Val(Dv_Dtl(CurRow).Item("purret_Batch_Code").ToString)
                RowId = Dv_Batch.Find(BarCode)
                If RowId >= 0 Then
                Else
                    RowId = -1
                End If

                ' The item is looked up by code to get its display name and the decimal count used
                ' for its quantity.
                ItemId = Val(Dv_Dtl(CurRow).Item("purret_Item_Code").ToString)
                Sft = Dv_Item.Find(ItemId)
                ItemDesc = Dv_Item(Sft).Item("Item_Name").ToString
                Extra_Item_Desc = Dv_Item(Sft).Item("Item_Id").ToString

                Sft = Dv_Item.Find(ItemId)
                DecPoints = Val(Dv_Item(Sft).Item("item_decimal").ToString)
                Qty = Val(Dv_Dtl(CurRow).Item("purret_Qty").ToString)
                FreeQ = 0
                Rate = Val(Dv_Dtl(CurRow).Item("purret_Cost").ToString)
                VATPerc = Val(Dv_Dtl(CurRow).Item("purret_Vat_Perc").ToString)
                DiscAmt = 0
                NetRate = 0
                ' The net cost per unit is the line's net amount divided by quantity, and a zero
                ' or negative quantity shows 0. For example, a net of 236 over 4 units prints
                ' 59.00.
                If Qty > 0 Then
                    NetRate = Val(Dv_Dtl(CurRow).Item("PurRet_Net_Amt").ToString) / Val(Qty)
                End If
                NetAmt = Val(Dv_Dtl(CurRow).Item("purret_Net_Amt").ToString)
                SGSTAmt = Val(Sal_rate) * Val(Qty + FreeQ)
                CGSTAmt = Val(Amt) * Val(Qty + FreeQ)
                IGSTAmt = Val(VatAMt) * Val(Qty + FreeQ)
                Sft = Dv_Item.Find(ItemId)
                DecPoints = Val(Dv_Item(Sft).Item("item_decimal").ToString)
                ' The quantity uses the item's own decimals: 0 gives "#0", while 3 gives "#0.000",
                ' so 2.5 prints as "2.500".
                Qty_And_Uom = Format$(Qty, IIf(DecPoints = 0, "#0", "#0." & New String("0"c, DecPoints)))
                FreeQty = Format$(tot_freeQ, IIf(DecPoints = 0, "#0", "#0." & New String("0"c, DecPoints)))
                ' Each row is positioned from the previous row's Cost rectangle, which is rebuilt
                ' every pass, so rows step down by 21 (15 + 4 + 2). The first row lands 21 below
                ' the header text, just under the header rule.
                yLoc = Rect_Item_Head_Cost.Top + Rect_Item_Head_Cost.Height + 4
                Rect_Item_Head = New Rectangle(xLoc, yLoc + 2, CInt(X * 0.55), LineY_Diff)
                Rect_Item_Head_Desc = New Rectangle(Rect_Item_Head.Left + Rect_Item_Head.Width, Rect_Item_Head.Top, CInt(X * 0.08), LineY_Diff)
                Rect_Item_Head_Cost = New Rectangle(Rect_Item_Head_Desc.Left + Rect_Item_Head_Desc.Width, Rect_Item_Head_Desc.Top, CInt(X * 0.17), LineY_Diff)
                Rect_Item_Head_Amount = New Rectangle(Rect_Item_Head_Cost.Left + Rect_Item_Head_Cost.Width, Rect_Item_Head_Cost.Top, CInt(X * 0.18), LineY_Diff)

                e.Graphics.DrawString(ItemDesc, Curfontz, Brushes.Black, Rect_Item_Head, sf1)
                e.Graphics.DrawString(Qty_And_Uom, Curfontz, Brushes.Black, Rect_Item_Head_Desc, sf2)
                e.Graphics.DrawString(Format$(Val(NetRate), Format_AmtWithPaise), Curfontz, Brushes.Black, Rect_Item_Head_Cost, sf2)
                e.Graphics.DrawString(Format$(Val(NetAmt), Format_AmtWithPaise), Curfontz, Brushes.Black, Rect_Item_Head_Amount, sf2)

                ' Only quantity and net amount come from the detail data. The carried free
                ' quantity, discount and VAT totals are copied back unchanged.
                Pre_Page_Tot_Qty = Val(Pre_Page_Tot_Qty) + Qty
                Pre_Page_Tot_Net_Amt = Val(Pre_Page_Tot_Net_Amt) + NetAmt
                Pre_Page_Tot_Sal_Amt = Val(Pre_Page_Tot_Sal_Amt) + SGSTAmt
                Pre_Page_Tot_Taxable_Net_Amt = Val(Pre_Page_Tot_Taxable_Net_Amt) + CGSTAmt
                Pre_Page_Tot_Taxable_Sal_Amt = Val(Pre_Page_Tot_Taxable_Sal_Amt) + IGSTAmt

                ' Writing the totals back on every row keeps the shared fields correct even if a
                ' later row throws and the catch ends the page.
                Page_Tot_Qty = Pre_Page_Tot_Qty
                Page_Tot_FreeQty = Pre_Page_Tot_FreeQty
                Page_Tot_Dis_Amt = Pre_Page_Tot_Dis_Amt
                Page_Tot_Vat_Amt = Pre_Page_Tot_Vat_Amt
                Page_Tot_Net_Amt = Pre_Page_Tot_Net_Amt
                Page_Tot_Sal_Amt = Pre_Page_Tot_Sal_Amt
                Page_Tot_Taxable_Net_Amt = Pre_Page_Tot_Taxable_Net_Amt
                Page_Tot_Taxable_Sal_Amt = Pre_Page_Tot_Taxable_Sal_Amt

            Next
            ' The closing rule sits under the last drawn row. With no detail rows, Rect_Item_Head
            ' is still the header rectangle, so the rule falls just below the header.
            yLoc = Rect_Item_Head.Top + Rect_Item_Head.Height
            e.Graphics.DrawLine(Pens.Gray, xLoc, yLoc, X, yLoc)

            Curfontz = New Font(curFont, 8, FontStyle.Bold)
            Rect_Item_Head = New Rectangle(xLoc, yLoc + 2, CInt(X * 0.55), LineY_Diff)
            Rect_Item_Head_Desc = New Rectangle(Rect_Item_Head.Left + Rect_Item_Head.Width, Rect_Item_Head.Top, CInt(X * 0.08), LineY_Diff)
            Rect_Item_Head_Cost = New Rectangle(Rect_Item_Head_Desc.Left + Rect_Item_Head_Desc.Width, Rect_Item_Head_Desc.Top, CInt(X * 0.17), LineY_Diff)
            Rect_Item_Head_Amount = New Rectangle(Rect_Item_Head_Cost.Left + Rect_Item_Head_Cost.Width, Rect_Item_Head_Cost.Top, CInt(X * 0.18), LineY_Diff)

            ' The total quantity is a Double turned into text by the default conversion, not the
            ' item decimal format, so 7.5 prints as "7.5". Both totals include amounts carried
            ' from earlier calls when the start row is above 0.
            e.Graphics.DrawString(Pre_Page_Tot_Qty, Curfontz, Brushes.Black, Rect_Item_Head_Desc, sf2)
            e.Graphics.DrawString(Format$(Val(Pre_Page_Tot_Net_Amt), Format_AmtWithPaise), Curfontz, Brushes.Black, Rect_Item_Head_Amount, sf2)
            yLoc = yLoc + (LineY_Diff + 4)
            e.Graphics.DrawLine(Pens.Gray, xLoc, yLoc, X, yLoc)

            ' The signature row sits three row steps of 19 below the totals rule, 57 in all,
            ' leaving room to sign.
            yLoc = yLoc + (4 + LineY_Diff) * 3
            rect_Rectangle = New Rectangle(xLoc, yLoc, X, LineY_Diff)
            strPrtStr = "Receiver Signatory"
            ' Both captions share one full-width rectangle: the receiver's on the left, the
            ' authorised one on the right.
            e.Graphics.DrawString(strPrtStr, Curfontz, Brushes.Black, rect_Rectangle, sf1)
            strPrtStr = "Authorised Signatory"
            e.Graphics.DrawString(strPrtStr, Curfontz, Brushes.Black, rect_Rectangle, sf2)
            ' PC_Height records the bottom of the drawn content, the signature row's top plus one
            ' row height.
            PC_Height = yLoc + LineY_Diff

        Catch ex As Exception
            ' Any failure, such as a missing data row, shows an error message and abandons the
            ' rest of the page. Whatever was drawn before the failure is still sent to the
            ' printer.
            ShowErrorMsg("Printing", "Print_PrintPage_Purchase_Return_WinPrint_Job_02", ex, "", MsgBoxStyle.Critical)
            Exit Sub
        Finally
        End Try
    End Sub

End Class
