' Draws a whole sales receipt in one PrintPage pass, reading the bill from the class's DataViews
' (Dv_Head, Dv_Dtl, Dv_Item, Dv_Paym, Dv_TaxSum, Dv_Cust and others) and its layout from
' Sales_Print_Ini. When RollSheet is on, the builder in Sales_WinPrint_Job_11 first calls this
' handler as a dry run onto an off-screen bitmap. It also registers the handler as the document's
' PrintPage handler, so any side effect inside it can happen on both passes. Sections are stacked
' top to bottom by a running Y position, and each one starts from where the previous one left that
' position. The item loop draws the sale rows and, at the same time, builds text lists of returns,
' delivered items, customer offers and pass items. Later sections split those lists and draw them,
' so the loop has to run before them.
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports Excel = Microsoft.Office.Interop.Excel
Partial Public Class Cls_Print
    ''' <summary>
    ''' Draws the whole receipt on one page in a single pass. P is the left edge, Q the running top
    ''' edge and Lin the current row height, which changes between sections (15, 20,
    ''' LineItemHeight). HasMorePages is never set, so output below the page bottom does not appear.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_11(sender As Object, e As PrintPageEventArgs)
        ' MarginBounds gives the width between the left and right margins. The builder sets
        ' OriginAtMargins, so x = 0 is the left margin and every full-width row spans 0 to
        ' Billprint_Wid. In the builder's dry run, the PrintPageEventArgs is built with the
        ' printable-area rectangle as its margin bounds. On that pass the width is therefore the
        ' printable-area width, not the paper width less the margins.
        Dim Billprint_Wid As Integer = e.MarginBounds.Width
        Dim Tmp_Str As String, Data_Str As String
        Dim P As Integer = 0, Q As Integer = 0, Lin As Integer = 15
        ' Three shared formats, configured at the start of the Try: FSt aligns text left, FCt
        ' centres it and FEn right-aligns it. All three also centre the text vertically in its
        ' layout rectangle. Every DrawString below uses one of them, so changing one of these
        ' objects moves every string drawn with it.
        Dim FSt As New StringFormat, FCt As New StringFormat, FEn As New StringFormat
        Dim Rect As New Rectangle, Rect_Tmp As New Rectangle, Rect_Head As New Rectangle
        ' One pen is shared by every section, and its Color and DashStyle are changed in place
        ' before each use. A section that draws with it has to set both first, or it inherits what
        ' the previous section left, such as the light grey of the bill-info grid or the dotted
        ' style set in the item loop.
        Dim Pen As New Pen(Color.Black, 1), Rect_Dtl As New Rectangle, Rect_Foot As New Rectangle, Rect_Message As New Rectangle
        Dim Rect_Desc As New Rectangle, Rect_Qty As New Rectangle, Rect_Rate As New Rectangle, Rect_Rate_CGST As New Rectangle
        Dim Rect_Amt As New Rectangle, Rect_Nt_Amt As New Rectangle, Rect_Nt_Amt_Bold As New Rectangle
        Dim Rect_Item_Dis As New Rectangle, Rect_Basic As New Rectangle
        Dim Rect_Mrp As New Rectangle, Dis_Font As String = "Verdana"
        Dim Rect_Desc_CustOffer As New Rectangle, Rect_Qty_CustOffer As New Rectangle, Rect_Desc_DeliOffer As New Rectangle, Rect_Desc_DeliNote As New Rectangle, Rect_Desc_Crt As New Rectangle
        Dim Arr_Data(), Arr_Data_Line() As String, Rect_Data(), Rect_Data_Line As Rectangle
        Dim file_ As String
        Dim Dt1 As DataTable, Ro_View As DataRowView, Ro_New() As DataRow, No_Rows As Integer, Col_Name As String
        Dim Clr1 As Color, Wdt1 As Integer, Wdt2 As Integer, Wdt3 As Integer, Dtl_Count As Integer = 0, Bill_Head(), Bill_Dtl(), Bill_Paym(), Bill_DelivDtl(), Bill_DelivBoy(), Bill_Crate(), Bill_Note() As DataView
        Dim Org_Bal_Qty As Double, Org_Free_Qty As Double, Org_Deliv_Qty As Double, Org_DueAmt As Double, Org_BillAmt As Double, Fmt_Str As String
        Dim TmpStr As String, Disp_Str As String = String.Empty, Disp_Str_CustOffer As String = String.Empty, Disp_Str_Deliv As String = String.Empty, Disp_Str_PassItem As String = String.Empty
        ' Sno counts the non-voided detail rows as the loop reaches them. After the loop it is
        ' printed as the item count, and inside the loop it is written into each customer offer
        ' line as that line's serial.
        Dim Uregentarget As Integer, Prn As Integer, Sno As Integer = 0, Bill_No As Long, Bill_Desc As String, Bill_SaveDesc As String
        Dim Bill_Qty As Double, Bill_Free_Qty As Double, Bill_Selling As Double, Bill_Mrp As Double
        Dim Bill_Item_Disc_Perc As Double, Bill_Val As Double, Bill_Nt_Val As Double, Bill_Vat_Amt As Double, Bill_sgst_Amt As Double, Bill_cgst_Amt As Double
        Dim BillDisp_Total As Double = 0, Bill_Val_Tot As Double = 0, Bill_Nt_Val_Tot As Double = 0, Bill_Dis_Tot As Double = 0, Bill_Save_Tot As Double = 0, Bill_Qty_Tot As Double = 0
        ' BillDisp_Tot_Nt collects Bill_Basic_Amt from every return row, and the return block
        ' subtracts it from the bill's basic amount to get the Sales figure. PassItem_Tot_Nt_Amt
        ' sums the net value of every row listed as a pass item, and it prints as the total under
        ' that list.
        Dim BillDisp_Tot_Nt As Double = 0, PassItem As String = "", PassItem_Tot_Nt_Amt As Double = 0, PassItem_Bal_Qty As String

        ' DelivItem, CustOffer and CashMemo, together with PassItem above, are text buffers. The
        ' item loop appends one line per qualifying row, joined by vbCrLf, with fields separated
        ' by "-+-", and the later sections split them back into rows and fields. An empty
        ' DelivItem, CustOffer or PassItem leaves out its section, while the return list is gated
        ' by its total instead.
        Dim DelivItem As String = ""
        Dim Bill_Deliv_Qty As Double = 0
        Dim Deliv_Qty As Double = 0
        Dim CustOffer As String = ""
        Dim CashMemo As String = String.Empty
        Dim Bill_Item_Disc_Amt As Double = 0
        Dim Bill_Item_Exchange_Amt As Double = 0
        Dim Prn_Qty As String

        ' Item_Decimal is the decimal count taken from the item master for the current row. It
        ' sets every quantity format on that row: "#0" for 0, otherwise "#0." followed by that
        ' many zeros, so 3 gives "#0.000".
        Dim Item_Decimal As Integer = 0
        Dim Mst_Row, Instant_Head_Row1, Instant_Dtl_Row1, Instant_Pass_Row1, PassItem_Totalqty_ As Integer
        Dim item_is_remind As Integer = 0
        Dim item_Remind_qty As Integer = 0
        Dim Bill_Pass_totalAmt_ As String = ""
        Dim Bill_Pass_bal_qty_ As Double = 0
        Dim Item_lngShortName_ As String = ""
        Dim Config_Print_Loyalty As Integer = 1
        Dim totalSavingamt As Double = 0
        Dim Fnt_Ht As Integer
        ' These hold the header amounts, read once from Dv_Head(0) before the item loop. The
        ' totals and adjustment rows after the loop print them as stored, so the receipt shows the
        ' saved header figures, not sums of the rows it printed.
        Dim Bill_Basic_Amt As Double = 0
        Dim Bill_Net_Amt As Double = 0
        Dim Bill_ItemDis_Amt As Double = 0
        Dim Bill_Cash1_Per As Double = 0
        Dim Bill_Cash1_Amt As Double = 0
        Dim Bill_TotDis_Amt As Double = 0
        Dim Bill_Item_Disc2_Amt As Double = 0
        Dim Bill_Item_Dis2_Amt As Double = 0
        Dim Bill_Cash2_Per As Double = 0
        Dim Bill_Cash2_Amt As Double = 0
        Dim Bill_Exchange_Amt As Double = 0
        Dim Bill_Vat_Amt_ As Double = 0
        Dim Bill_Paym_SrvChrg_Amt As Double = 0
        Dim Bill_TCS_Amt As Double = 0
        Dim Bill_Packing_Amt As Double = 0
        Dim Bill_Freight_Amt As Double = 0
        Dim Bill_Round_Off_Amt As Double = 0
        Dim Bill_Redeem_Dis_Amt As Double = 0
        Dim Bill_Paym_Cash_Tender As Double = 0
        Dim Bill_Paym_cash_Return As Double = 0
        Dim Bill_Total_Qty As Double = 0


        Try
            ' Runs before any drawing so that everything after it lands on top.
            Call Fill_Printpage_White(sender, e)
            FSt.Alignment = StringAlignment.Near : FSt.LineAlignment = StringAlignment.Center
            FEn.Alignment = StringAlignment.Far : FEn.LineAlignment = StringAlignment.Center : FCt.Alignment = StringAlignment.Center : FCt.LineAlignment = StringAlignment.Center
            If Sales_Print_Ini.Image <> String.Empty Then
                ' The header image is loaded from its path on every run of this handler, including
                ' the dry run, so the file has to exist on both passes.
                Dim ObjImage As Image = Image.FromFile(Sales_Print_Ini.Image)
                ' A zero width stretches the image from Image_Left to the right edge of the margin
                ' area, and a zero height uses 50. A missing or unreadable file throws, and the
                ' Catch ends the page before any of the receipt is drawn.
                Rect_Head = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, Billprint_Wid - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(ObjImage, Rect_Head)
                ' Disposing right after DrawImage releases the file that Image.FromFile keeps open
                ' for as long as the image lives.
                ObjImage.Dispose()
            End If
            ' The title sits at Q = 0 and does not move Q. The company name and address use
            ' absolute positions from the settings.
            Tmp_Str = "" : If Trim(Prop_CompTitle) <> String.Empty Then Tmp_Str = Prop_CompTitle : Rect_Tmp = New Rectangle(0, Q, Billprint_Wid, Lin) : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Underline), Brushes.Black, Rect_Tmp, FCt)


            ' Tmp_Str is loaded before the -999 test so that the test can clear it. The GoTo then
            ' passes the label with nothing drawn for the name.
            Tmp_Str = "" : Tmp_Str = Prop_CompName
            ' A top of -999 hides the company name and goes straight to the tag line.
            If Sales_Print_Ini.CompName_Top = -999 Then Tmp_Str = "" : GoTo SkipComapay_Name
            Fnt_Ht = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold).Height
            ' A zero width is replaced by the room left to the right margin on each call, without
            ' changing Sales_Print_Ini. With Billprint_Wid 270 and CompName_Left 20, the width
            ' becomes 250.
            Dim CompName_Width As Integer = Sales_Print_Ini.CompName_Width
            If CompName_Width = 0 Then CompName_Width = Billprint_Wid - Sales_Print_Ini.CompName_Left
            ' The rectangle uses the configured left and top directly, not Q, and CompName_Height
            ' as its height. DrawString wraps text to the rectangle's width and clips at its
            ' edges. A name wider than CompName_Width therefore shows a second line only when the
            ' height leaves room for one.
            Rect_Tmp = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, CompName_Width, Sales_Print_Ini.CompName_Height)
            ' A bold flag of 0 draws regular text and any other value draws bold. Alignment reads
            ' only the first letter, L or R in either case. Anything else centres, including an
            ' empty setting.
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then
                Fnt_Ht = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular).Height
                If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(Tmp_Str, New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular), Brushes.Black, Rect_Tmp, FSt)
                ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(Tmp_Str, New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular), Brushes.Black, Rect_Tmp, FEn)
                Else
                    e.Graphics.DrawString(Tmp_Str, New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular), Brushes.Black, Rect_Tmp, FCt)
                End If
            Else
                If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(Tmp_Str, New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold), Brushes.Black, Rect_Tmp, FSt)
                ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(Tmp_Str, New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold), Brushes.Black, Rect_Tmp, FEn)
                Else
                    e.Graphics.DrawString(Tmp_Str, New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold), Brushes.Black, Rect_Tmp, FCt)
                End If
            End If

' Both the normal path and the -999 jump arrive here, so hiding the company name never hides the
' tag line or the address rows.
SkipComapay_Name:
            ' The tag line prints only when it is not blank and its top is not -999. The same
            ' width, bold and alignment rules as the company name apply.
            If Trim(Prop_CompTagLine) <> String.Empty Then
                Tmp_Str = Prop_CompTagLine

                If Sales_Print_Ini.CompTagLine_Top = -999 Then Tmp_Str = "" : GoTo SkipCompTagLine

                Fnt_Ht = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Bold).Height
                Dim CompTagLine_Width As Integer = Sales_Print_Ini.CompTagLine_Width
                If CompTagLine_Width = 0 Then CompTagLine_Width = Billprint_Wid - Sales_Print_Ini.CompTagLine_Left
                ' Like the company name, the tag-line rectangle is placed by its configured left
                ' and top. With CompTagLine_Left 10 and a width of 0 at Billprint_Wid 300, the box
                ' starts at x = 10 and is 290 wide.
                Rect_Tmp = New Rectangle(Sales_Print_Ini.CompTagLine_Left, Sales_Print_Ini.CompTagLine_Top, CompTagLine_Width, Sales_Print_Ini.CompTagLine_Height)
                If Sales_Print_Ini.CompTagLine_Font_Bold = 0 Then
                    Fnt_Ht = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Regular).Height
                    If Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "L".ToUpper Then
                        e.Graphics.DrawString(Tmp_Str, New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Regular), Brushes.Black, Rect_Tmp, FSt)
                    ElseIf Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "R".ToUpper Then
                        e.Graphics.DrawString(Tmp_Str, New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Regular), Brushes.Black, Rect_Tmp, FEn)
                    Else
                        e.Graphics.DrawString(Tmp_Str, New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Regular), Brushes.Black, Rect_Tmp, FCt)
                    End If
                Else
                    If Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "L".ToUpper Then
                        e.Graphics.DrawString(Tmp_Str, New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Bold), Brushes.Black, Rect_Tmp, FSt)
                    ElseIf Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "R".ToUpper Then
                        e.Graphics.DrawString(Tmp_Str, New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Bold), Brushes.Black, Rect_Tmp, FEn)
                    Else
                        e.Graphics.DrawString(Tmp_Str, New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Bold), Brushes.Black, Rect_Tmp, FCt)
                    End If
                End If
            End If
' The two address rows are drawn whether or not the name and tag line were, and neither of them
' has a -999 switch.
SkipCompTagLine:


            Fnt_Ht = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold).Height
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then Fnt_Ht = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular).Height
            ' The first address row prints Prop_CompAddr as one string, so a long address shows a
            ' second line only as far as CompAddr1_Height allows.
            Tmp_Str = Prop_CompAddr
            Dim CompAddr1_Width As Integer = Sales_Print_Ini.CompAddr1_Width
            If CompAddr1_Width = 0 Then CompAddr1_Width = Billprint_Wid - Sales_Print_Ini.CompAddr1_Left
            Rect_Tmp = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)

            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Tmp_Str, New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold), Brushes.Black, Rect_Tmp, FSt)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Tmp_Str, New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold), Brushes.Black, Rect_Tmp, FEn)
            Else
                e.Graphics.DrawString(Tmp_Str, New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold), Brushes.Black, Rect_Tmp, FCt)
            End If

            ' The second address row matters beyond itself, because the body of the receipt starts
            ' from its top. A heading item placed below CompAddr2_Top + 15 ends up under the GSTin
            ' row.
            Fnt_Ht = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold).Height
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then Fnt_Ht = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular).Height
            ' Place, city and pin are joined with single spaces, so an empty part leaves a double
            ' space.
            Tmp_Str = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            Dim CompAddr2_Width As Integer = Sales_Print_Ini.CompAddr2_Width
            If CompAddr2_Width = 0 Then CompAddr2_Width = Billprint_Wid - Sales_Print_Ini.CompAddr2_Left
            Rect_Tmp = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)

            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Tmp_Str, New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold), Brushes.Black, Rect_Tmp, FSt)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Tmp_Str, New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold), Brushes.Black, Rect_Tmp, FEn)
            Else
                e.Graphics.DrawString(Tmp_Str, New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold), Brushes.Black, Rect_Tmp, FCt)
            End If


            ' Q restarts at the top of the second address rectangle, not its bottom, and Lin goes
            ' back to 15. Every row below is placed relative to CompAddr2_Top, so moving the other
            ' heading items in the settings does not shift the body of the receipt.
            P = 0 : Q = Rect_Tmp.Y : Lin = 15

            Fnt_Ht = New Font(Dis_Font, 8, FontStyle.Regular).Height
            ' The GSTin row is blank when the number is empty or VAT details are off, but the row
            ' is still used. The phone number shares it, right-aligned.
            Tmp_Str = "GSTin : " & Prop_CompTin.Trim : If Prop_CompTin.Trim = "" Then Tmp_Str = ""
            If Prop_Print_Vat_Details = False Then Tmp_Str = ""

            ' With CompAddr2_Top 60 and Lin 15, the GSTin and phone row covers 75 to 90 and the
            ' rule is drawn at 90. A second address row taller than 15 therefore reaches into the
            ' GSTin row.
            Q += Lin : Rect_Tmp = New Rectangle(P, Q, Billprint_Wid, Lin)
            e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Tmp, FSt)
            Tmp_Str = "Ph " & Prop_CompPhone.Trim : If Prop_CompPhone.Trim = "" Then Tmp_Str = ""
            ' The phone number goes into the same rectangle as the GSTin, right-aligned. The two
            ' share the one row and nothing separates them.
            e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Tmp, FEn)
            Q += Lin : e.Graphics.DrawLine(Pens.Black, P, Q, Billprint_Wid, Q)

            ' DUPLICATE takes an extra centred row under the rule only when Prop_Duplicate is
            ' True. Otherwise the bill-type row follows the rule directly.
            If Prop_Duplicate = True Then
                Tmp_Str = "DUPLICATE"
                Q += Lin : Rect_Tmp = New Rectangle(P, Q, Billprint_Wid, Lin)
                e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Tmp, FCt)
            End If

            ' From here to the item table's heading, rows are 20 high, which gives the bill-type
            ' box and the Date and Cashier grid more room than the 15-high heading rows.
            Lin = 20
            Fnt_Ht = New Font(Dis_Font, 8, FontStyle.Bold).Height
            ' SP, CA, CC and WL map to their labels. Any other code prints CREDIT BILL, including
            ' an empty one.
            If Trim(Dv_Head(0)("Bill_Paym_Type").ToString) = "SP" Then
                Tmp_Str = "SPLIT BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString) = "CA" Then
                Tmp_Str = "CASH BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString) = "CC" Then
                Tmp_Str = "CARD BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString) = "WL" Then
                Tmp_Str = "WALLET BILL"
            Else
                Tmp_Str = "CREDIT BILL"
            End If

            ' With tender details off, the label is just BILL whatever the payment type.
            If Sales_Print_Ini.Print_Tender_Dtl = False Then Tmp_Str = "BILL"


            ' Black box with white text over the left 35% of the width.
            Q += Lin : Rect_Head = New Rectangle(P, Q, CInt(Billprint_Wid * 0.35), Lin)
            ' The pen is solid black here, and FillRectangle uses its brush, so the box is painted
            ' black and the bill-type text drawn over it in white stands out.
            Pen.DashStyle = Drawing2D.DashStyle.Solid : Pen.Color = Color.Black
            e.Graphics.FillRectangle(Pen.Brush, Rect_Head)

            e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.White, Rect_Head, FCt)


            ' The number shown in the box is Bill_Ref_No, not Bill_No. The barcode near the end of
            ' the page encodes Bill_No.
            Tmp_Str = Trim(Dv_Head(0)("Bill_Ref_No").ToString) : Tmp_Str = Tmp_Str.Trim
            Fnt_Ht = New Font(Dis_Font, 8, FontStyle.Regular).Height
            ' The right-hand box starts at Billprint_Wid * 0.65, converted to an integer with
            ' round-half-to-even. At 270 the left edge is 175.5, rounded to 176, and the width
            ' 94.5, rounded to 94, so the box ends exactly at 270.
            Rect_Head = New Rectangle((Billprint_Wid - (Billprint_Wid * 0.35)), Q, CInt(Billprint_Wid * 0.35), Lin)
            ' The box is outlined with the shared pen, still solid black from the bill-type fill,
            ' and the number is centred inside it.
            e.Graphics.DrawRectangle(Pen, Rect_Head)

            e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Head, FCt)
            Tmp_Str = "Bill No"
            ' "Bill No" sits in the 30% just left of the number box.
            Rect_Head = New Rectangle(Rect_Head.Left - (Billprint_Wid * 0.3), Q, CInt(Billprint_Wid * 0.3), Lin)
            ' At Billprint_Wid 270 the number box starts at 176, so the label box runs from 95 to
            ' 176, 81 wide, with "Bill No" right-aligned against the number box.
            e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Head, FEn)

            ' The grid below starts 5 under the bill-number row. With that row at Q = 110 and Lin
            ' 20, the Date row starts at 135.
            Q = Rect_Head.Top + Rect_Head.Height + 5

            ' The Date/Time and Cashier/Counter rows split the width 18, 28, 20 and 34 percent.
            ' The transparent fill leaves the cell unpainted, so only the light grey outline
            ' shows. The shared pen is set back to black before the text.
            Tmp_Str = "Date" : Rect_Head = New Rectangle(P, Q, CInt(Billprint_Wid * 0.18), Lin)
            Pen.Color = Color.LightGray : e.Graphics.FillRectangle(Brushes.Transparent, Rect_Head) : e.Graphics.DrawRectangle(Pen, Rect_Head)
            Pen.Color = Color.Black : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Head, FSt)
            ' The "/" in the pattern is the culture's date separator, so the separator printed
            ' follows the machine's regional settings.
            Tmp_Str = Format(Dv_Head(0)("Bill_Date"), "dd/MM/yyyy") : Rect_Head = New Rectangle(Rect_Head.Left + Rect_Head.Width, Q, CInt(Billprint_Wid * 0.28), Lin)
            Pen.Color = Color.LightGray : e.Graphics.FillRectangle(Brushes.Transparent, Rect_Head) : e.Graphics.DrawRectangle(Pen, Rect_Head)
            Pen.Color = Color.Black : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Head, FSt)

            ' The Time label and value take the right half of the row, 20 plus 34 percent. At 300
            ' wide the four cells are 54, 84, 60 and 102, starting at 0, 54, 138 and 198.
            Tmp_Str = "Time" : Rect_Head = New Rectangle(Rect_Head.Left + Rect_Head.Width, Q, CInt(Billprint_Wid * 0.2), Lin)
            Pen.Color = Color.LightGray : e.Graphics.FillRectangle(Brushes.Transparent, Rect_Head) : e.Graphics.DrawRectangle(Pen, Rect_Head)
            Pen.Color = Color.Black : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Head, FEn)
            ' Twelve-hour time with an AM/PM marker.
            Tmp_Str = Format(Dv_Head(0)("Bill_Time"), "hh:mm:ss tt") : Rect_Head = New Rectangle(Rect_Head.Left + Rect_Head.Width, Q, CInt(Billprint_Wid * 0.34), Lin)
            Pen.Color = Color.LightGray : e.Graphics.FillRectangle(Brushes.Transparent, Rect_Head) : e.Graphics.DrawRectangle(Pen, Rect_Head)
            Pen.Color = Color.Black : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Head, FEn)

            ' The Cashier row sits directly under the Date row, 20 lower, and uses the same four
            ' cell widths.
            Q = Rect_Head.Top + Rect_Head.Height

            Tmp_Str = "Cashier" : Rect_Head = New Rectangle(P, Q, CInt(Billprint_Wid * 0.18), Lin)
            Pen.Color = Color.LightGray : e.Graphics.FillRectangle(Brushes.Transparent, Rect_Head) : e.Graphics.DrawRectangle(Pen, Rect_Head)
            Pen.Color = Color.Black : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Head, FSt)
            ' The cashier comes from Login_Id, not from the bill header row.
            Tmp_Str = Login_Id : Rect_Head = New Rectangle(Rect_Head.Left + Rect_Head.Width, Q, CInt(Billprint_Wid * 0.28), Lin)
            Pen.Color = Color.LightGray : e.Graphics.FillRectangle(Brushes.Transparent, Rect_Head) : e.Graphics.DrawRectangle(Pen, Rect_Head)
            Pen.Color = Color.Black : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Head, FSt)

            Tmp_Str = "Counter" : Rect_Head = New Rectangle(Rect_Head.Left + Rect_Head.Width, Q, CInt(Billprint_Wid * 0.2), Lin)
            Pen.Color = Color.LightGray : e.Graphics.FillRectangle(Brushes.Transparent, Rect_Head) : e.Graphics.DrawRectangle(Pen, Rect_Head)
            Pen.Color = Color.Black : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Head, FEn)
            ' The counter code is trimmed and right-aligned in the last cell, matching the time
            ' above it.
            Tmp_Str = Trim(Dv_Head(0)("Ctr_Code").ToString) : Rect_Head = New Rectangle(Rect_Head.Left + Rect_Head.Width, Q, CInt(Billprint_Wid * 0.34), Lin)
            Pen.Color = Color.LightGray : e.Graphics.FillRectangle(Brushes.Transparent, Rect_Head) : e.Graphics.DrawRectangle(Pen, Rect_Head)
            Pen.Color = Color.Black : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Head, FEn)

            ' The full-width outline of the item table's heading row is drawn here, before the
            ' columns are laid out, with the same light grey pen as the grid above.
            Q = Rect_Head.Top + Rect_Head.Height : Rect_Dtl = New Rectangle(P, Q, Billprint_Wid, Lin)
            Pen.Color = Color.LightGray : e.Graphics.FillRectangle(Brushes.Transparent, Rect_Dtl) : e.Graphics.DrawRectangle(Pen, Rect_Dtl)
            Pen.Color = Color.Black : Fnt_Ht = New Font(Dis_Font, 9, FontStyle.Bold).Height

            Tmp_Str = "Description"
            ' Column widths follow the MRP and Rate settings. Both on gives 24/18/18/15/25
            ' percent, both off gives 55/20/25, and MRP only gives 40/20/15/25. The Else covers
            ' every other combination of values and gives Rate 40/20/15/25. Each set sums to 100
            ' percent.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                ' At 300 wide the five columns are 72, 54, 54, 45 and 75, so Description runs from
                ' 0 to 72 and Amount from 225 to 300.
                Rect_Desc = New Rectangle(P, Q, CInt(Billprint_Wid * 0.24), Lin) : Rect_Mrp = New Rectangle(Rect_Desc.Left + Rect_Desc.Width, Rect_Desc.Top, CInt(Billprint_Wid * 0.18), Lin) : Rect_Rate = New Rectangle(Rect_Mrp.Left + Rect_Mrp.Width, Rect_Mrp.Top, CInt(Billprint_Wid * 0.18), Lin) : Rect_Qty = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, CInt(Billprint_Wid * 0.15), Lin) : Rect_Amt = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, CInt(Billprint_Wid * 0.25), Lin)
            Else
                If Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                    ' With neither price column, Description takes 165, Qty 60 and Amt 75 at 300
                    ' wide. Rect_Rate and Rect_Mrp are not set in this branch and stay empty
                    ' rectangles unless a per-column setting below places them.
                    Rect_Desc = New Rectangle(P, Q, CInt(Billprint_Wid * 0.55), Lin) : Rect_Qty = New Rectangle(Rect_Desc.Left + Rect_Desc.Width, Rect_Desc.Top, CInt(Billprint_Wid * 0.2), Lin) : Rect_Amt = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, CInt(Billprint_Wid * 0.25), Lin)
                ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                    ' MRP without Rate gives 120, 60, 45 and 75 at 300 wide. The Else below gives
                    ' the same widths with Rate in place of MRP.
                    Rect_Desc = New Rectangle(P, Q, CInt(Billprint_Wid * 0.4), Lin) : Rect_Mrp = New Rectangle(Rect_Desc.Left + Rect_Desc.Width, Rect_Desc.Top, CInt(Billprint_Wid * 0.2), Lin) : Rect_Qty = New Rectangle(Rect_Mrp.Left + Rect_Mrp.Width, Rect_Mrp.Top, CInt(Billprint_Wid * 0.15), Lin) : Rect_Amt = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, CInt(Billprint_Wid * 0.25), Lin)
                Else
                    Rect_Desc = New Rectangle(P, Q, CInt(Billprint_Wid * 0.4), Lin) : Rect_Rate = New Rectangle(Rect_Desc.Left + Rect_Desc.Width, Rect_Desc.Top, CInt(Billprint_Wid * 0.2), Lin) : Rect_Qty = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, CInt(Billprint_Wid * 0.15), Lin) : Rect_Amt = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, CInt(Billprint_Wid * 0.25), Lin)
                End If
            End If

            ' A column whose Print setting is 1 takes its left and width from the settings, in
            ' absolute units. The heading row keeps height Lin, while item rows use the configured
            ' height.
            With Sales_Print_Ini
                'Description
                If Val(.Print_Item_Desc(.Print)) = 1 Then
                    Rect_Desc = New Rectangle(Val(.Print_Item_Desc(.Left)), Q, Val(.Print_Item_Desc(.Width)), Lin)
                End If

                'Rate
                If Val(.Print_Item_Rate(.Print)) = 1 Then
                    Rect_Rate = New Rectangle(Val(.Print_Item_Rate(.Left)), Q, Val(.Print_Item_Rate(.Width)), Lin)
                End If


                'MRP
                If Val(.Print_Item_MRP(.Print)) = 1 Then
                    Rect_Mrp = New Rectangle(Val(.Print_Item_MRP(.Left)), Q, Val(.Print_Item_MRP(.Width)), Lin)
                End If

                'QTY
                If Val(.Print_Item_Qty(.Print)) = 1 Then
                    Rect_Qty = New Rectangle(Val(.Print_Item_Qty(.Left)), Q, Val(.Print_Item_Qty(.Width)), Lin)
                End If

                'Amount
                If Val(.Print_Item_Amt(.Print)) = 1 Then
                    Rect_Amt = New Rectangle(Val(.Print_Item_Amt(.Left)), Q, Val(.Print_Item_Amt(.Width)), Lin)
                End If

            End With

            ' The Description, Qty and Amt headings always print, and only Rate and Mrp depend on
            ' the config values. Headings use Verdana 9 bold whatever the per-column font settings
            ' say, because those fonts apply to item rows only.
            e.Graphics.DrawString("Description", New Font(Dis_Font, 9, FontStyle.Bold), Brushes.Black, Rect_Desc, FSt)

            ' The Rate and Mrp headings follow the config values only, not the per-column Print
            ' settings.
            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then e.Graphics.DrawString("Rate", New Font(Dis_Font, 9, FontStyle.Bold), Brushes.Black, Rect_Rate, FEn)
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString("Mrp", New Font(Dis_Font, 9, FontStyle.Bold), Brushes.Black, Rect_Mrp, FEn)
            e.Graphics.DrawString("Qty", New Font(Dis_Font, 9, FontStyle.Bold), Brushes.Black, Rect_Qty, FEn)
            e.Graphics.DrawString("Amt", New Font(Dis_Font, 9, FontStyle.Bold), Brushes.Black, Rect_Amt, FEn)


            Pen.Color = Color.Black : Pen.DashStyle = Drawing2D.DashStyle.Solid
            ' Two solid rules frame the heading row, one at its top and one at Q + Lin. The dotted
            ' style set later in the loop does not affect them, because they are already drawn.
            e.Graphics.DrawLine(Pen, P, Q, Billprint_Wid, Q) : e.Graphics.DrawLine(Pen, P, (Q + Lin), Billprint_Wid, (Q + Lin))

            ' Rect_Dtl starts as a zero-height strip under the heading. Its top is the anchor that
            ' the height calculation after the loop measures from, and its full width is kept for
            ' the return block.
            Rect_Dtl = New Rectangle(Rect_Desc.Left, Rect_Desc.Top + Rect_Desc.Height, Billprint_Wid, 0)
            ' Starts at 0, so a bill whose sale rows all use whole quantities prints its total
            ' quantity with "#0". Return rows never raise it.
            Dim Bill_Det_Lin_Count As Integer = 0

            ' Each header value goes through ToString & "" and Val, so a null or empty field reads
            ' as 0. Val takes the leading number with "." as the decimal point whatever the
            ' culture, so "12,50" reads as 12.
            Bill_Basic_Amt = Val(Dv_Head(0)("Bill_Basic_Amt").ToString & "")
            ' Bill_Net_Amt is the figure in the large net-total box. Bill_Basic_Amt is the gross
            ' Total row and, when returns exist, the starting point of the Sales figure.
            Bill_Net_Amt = Val(Dv_Head(0)("Bill_Net_Amt").ToString & "")
            Bill_ItemDis_Amt = Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString & "")
            Bill_Cash1_Per = Val(Dv_Head(0)("Bill_Cash_Disc1_Perc").ToString & "")
            Bill_Cash1_Amt = Val(Dv_Head(0)("Bill_Cash_Disc1_Amt").ToString & "")


            ' The second discount group and the exchange amount feed the adjustment rows after the
            ' loop. The two cash discount amounts also seed the savings total.
            Bill_Item_Dis2_Amt = Val(Dv_Head(0)("Bill_Item_Disc2_Amt").ToString & "")
            Bill_Cash2_Per = Val(Dv_Head(0)("Bill_Cash_Disc2_Perc").ToString & "")
            Bill_Cash2_Amt = Val(Dv_Head(0)("Bill_Cash_Disc2_Amt").ToString & "")
            Bill_Exchange_Amt = Val(Dv_Head(0)("Bill_Exchange_amt").ToString & "")

            Bill_Vat_Amt_ = Val(Dv_Head(0)("Bill_Vat_Amt").ToString & "")
            Bill_Paym_SrvChrg_Amt = Val(Dv_Head(0)("Bill_Paym_SrvChrg_Amt").ToString & "")
            Bill_TCS_Amt = Val(Dv_Head(0)("Bill_TCS_Amt").ToString & "")
            Bill_Packing_Amt = Val(Dv_Head(0)("Bill_Packing_Amt").ToString & "")
            Bill_Freight_Amt = Val(Dv_Head(0)("Bill_Freight_Amt").ToString & "")
            Bill_Round_Off_Amt = Val(Dv_Head(0)("Bill_Round_Off_Amt").ToString & "")
            Bill_Redeem_Dis_Amt = Val(Dv_Head(0)("Bill_Redeem_Dis_amt").ToString & "")

            ' These two are read here but drawn only inside the tender block after the net total.
            Bill_Paym_Cash_Tender = Val(Dv_Head(0)("Bill_Paym_Cash_Tender").ToString & "")
            Bill_Paym_cash_Return = Val(Dv_Head(0)("Bill_Paym_Cash_Return").ToString & "")
            ' Bill_Total_Qty comes from the header, not from summing rows. When it is 0, the Qty
            ' and Items block is left out, and the item count is not shown anywhere.
            Bill_Total_Qty = Val(Dv_Head(0)("Bill_Total_Qty").ToString & "")

            Fnt_Ht = New Font(Dis_Font, 8, FontStyle.Regular).Height
            ' Item rows use LineItemHeight. It stays in force through the totals until Lin goes
            ' back to 15 after the return block.
            Lin = Sales_Print_Ini.LineItemHeight
            ' Savings start from the two bill-level cash discounts, and the loop adds MRP
            ' differences and item discounts. The exchange amount is never added.
            totalSavingamt = Bill_Cash1_Amt + Bill_Cash2_Amt
            ' dstyle, dsize, dFontstyle and boolbold are scratch values. Every column override in
            ' the loop and the net-total override after it reuse them, and each override assigns
            ' all four before it builds its font.
            Dim dstyle As String = Dis_Font
            Dim dsize As Integer = 8
            Dim dFontstyle As FontStyle = FontStyle.Regular
            Dim boolbold As Boolean = False
            Dim Fnt_desc As New Font(Dis_Font, 8, FontStyle.Regular)
            ' All five column fonts start as the same 8 pt regular Font object. An override
            ' replaces only its own variable. The replacement stays for later rows and for the
            ' sections after the loop that draw with Fnt_desc, Fnt_qty or Fnt_amt.
            Dim Fnt_rate As Font = Fnt_desc, Fnt_mrp As Font = Fnt_desc, Fnt_qty As Font = Fnt_desc, Fnt_amt As Font = Fnt_desc


            ' Voided rows are skipped before anything is counted, so they affect neither Sno nor
            ' any total.
            For i = 0 To Dv_Dtl.Count - 1
                If Val(Dv_Dtl(i)("Bill_Void_Qty").ToString & "") <> 0 Then Continue For
                ' Dv_Item.Find needs Dv_Item sorted on the item code. It returns -1 when the code
                ' is absent.
                Bill_No = Val(Dv_Dtl(i)("Bill_Item_Code").ToString & "")
                ' The upper-cased name is used for the printed row, and it is copied, cut to 18
                ' characters, into the delivery, pass-item and return buffers.
                Bill_Desc = Trim(Dv_Dtl(i)("Bill_Item_Name").ToString & "").ToUpper
                Bill_Qty = Val(Dv_Dtl(i)("Bill_Qty").ToString & "")
                Bill_Free_Qty = Val(Dv_Dtl(i)("Bill_Free_Qty").ToString & "")
                Bill_Selling = Val(Dv_Dtl(i)("Bill_Selling").ToString & "")
                Bill_Mrp = Val(Dv_Dtl(i)("Bill_Mrp").ToString & "")
                Bill_Item_Disc_Perc = Val(Dv_Dtl(i)("Bill_Item_Disc_Perc").ToString & "")
                Bill_Item_Disc_Amt = Val(Dv_Dtl(i)("Bill_Item_Disc_Amt").ToString & "")
                Bill_Item_Disc2_Amt = Val(Dv_Dtl(i)("Bill_Item_Disc2_Amt").ToString & "")
                Bill_Item_Exchange_Amt = Val(Dv_Dtl(i)("Bill_Exchange_amt").ToString & "")
                Bill_Val = Val(Dv_Dtl(i)("Bill_Basic_Amt").ToString & "")
                Bill_Nt_Val = Val(Dv_Dtl(i)("Bill_Net_Amt").ToString & "")
                Bill_Vat_Amt = Val(Dv_Dtl(i)("Bill_Vat_Amt").ToString & "")
                ' For a sale row, a non-empty offer text adds a line to the customer offer list
                ' after the row is printed. Return rows never reach the offer list.
                Bill_SaveDesc = Trim(Dv_Dtl(i)("Bill_Cust_Offer").ToString & "")

                Mst_Row = Dv_Item.Find(Bill_No)
                ' These are reset per row, so an item missing from the master prints with no
                ' decimals, no pass reminder and its plain name.
                Item_Decimal = 0 : item_is_remind = 0 : item_Remind_qty = 0 : Item_lngShortName_ = String.Empty
                ' The master supplies the decimal count used by every quantity on the row, plus
                ' the pass-reminder flag and threshold. Val reads a null field as 0, so a missing
                ' value means whole numbers and no reminder.
                If Mst_Row >= 0 Then : Item_Decimal = Val(Dv_Item(Mst_Row)("item_decimal").ToString & "") : item_is_remind = Val(Dv_Item(Mst_Row)("item_is_remind").ToString & "") : item_Remind_qty = Val(Dv_Item(Mst_Row)("item_remind_qty").ToString & "")
                    ' The regional short name is used only when Item_ID is not "0" and a regional
                    ' font name is set. That name is used as the font family when drawing.
                    If Trim(Dv_Item(Mst_Row)("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty Then
                        If Trim(Dv_Item(Mst_Row)("item_lngShort_Name").ToString & "") <> "" Then
                            Item_lngShortName_ = Trim(Dv_Item(Mst_Row)("item_lngShort_Name").ToString & "")
                        End If
                    End If
                End If

                ' The MRP never prints below the selling price, which also keeps the per-item
                ' saving from going negative. MRP 40 with a selling price of 45 prints MRP 45 and
                ' saves nothing.
                If Bill_Mrp < Bill_Selling Then Bill_Mrp = Bill_Selling

                ' Reset on every row so that a row without a delivery record never carries the
                ' previous row's delivered quantity into the inline line or the delivered list.
                Deliv_Qty = 0
                If Dv_DelivDtl.Count > 0 Then
                    ' Dv_DelivDtl must be sorted on Bill_sno for Find to match.
                    Mst_Row = Dv_DelivDtl.Find(Val(Dv_Dtl(i)("Bill_sno").ToString & ""))
                    ' Formatting and converting back rounds the delivered quantity to the item's
                    ' decimal places. 2.456 becomes 2.46 with two decimals and 2 with none.
                    If Mst_Row >= 0 Then Deliv_Qty = CDbl(Dv_DelivDtl(Mst_Row)("Deliv_Qty").ToString) : Deliv_Qty = Format(Deliv_Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                End If

                ' Sno counts every row that is not voided, including return rows that never reach
                ' the item list. The "Items :" figure and the customer offer serial numbers both
                ' come from it.
                Sno += 1

                ' A row with a positive quantity or a positive free quantity prints as a sale. Any
                ' other row is treated as a return and only collected into CashMemo, including one
                ' with zero quantity and zero free quantity.
                If Bill_Qty > 0 Or Bill_Free_Qty > 0 Then
                    ' The billed quantity uses the item's decimals, so 2.5 with three decimals
                    ' prints as 2.500. The same pattern is reused for the free and delivered
                    ' quantities below.
                    Prn_Qty = Format(Bill_Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                    ' Keeps the largest decimal count among sale rows, and the total quantity is
                    ' formatted with it. Rows with 0 and 3 decimals give a total such as 12.500.
                    If Item_Decimal > Bill_Det_Lin_Count Then Bill_Det_Lin_Count = Item_Decimal

                    ' Data_Str is a fixed-width text form of the row. The name is padded or cut to
                    ' Billprint_Wid − 22 characters, the rate and quantity follow right-justified
                    ' in 7 characters each, and the value in 8.
                    Data_Str = LSet(Mid(Bill_Desc, 1, Billprint_Wid - 22), Billprint_Wid - 22) & RSet(Format(Bill_Selling, Format_AmtWithPaise), 7) & RSet(Prn_Qty, 7) & RSet(Format(Bill_Val, Format_AmtWithPaise), 8)

                    ' Each item starts under the previous Rect_Desc. The Free Qty, discount,
                    ' exchange and delivery sub-lines move Rect_Desc down, so the next item starts
                    ' below them.
                    Q = Rect_Desc.Top + Rect_Desc.Height
                    ' In a single-line If, every statement after Then is conditional. The dotted
                    ' style therefore applies from the second counted row on, and it stays on the
                    ' shared pen until the solid reset before the footer rule.
                    If Sno > 1 Then Pen.Color = Color.Black : Pen.DashStyle = Drawing2D.DashStyle.Dot
                    ' The row rectangles are rebuilt at the new Q with the same percentages as the
                    ' heading, but with height Lin, which is now LineItemHeight. A LineItemHeight
                    ' taller than 15 gives item rows more room than their sub-lines.
                    If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                        Rect_Desc = New Rectangle(P, Q, CInt(Billprint_Wid * 0.24), Lin) : Rect_Mrp = New Rectangle(Rect_Desc.Left + Rect_Desc.Width, Rect_Desc.Top, CInt(Billprint_Wid * 0.18), Lin) : Rect_Rate = New Rectangle(Rect_Mrp.Left + Rect_Mrp.Width, Rect_Mrp.Top, CInt(Billprint_Wid * 0.18), Lin) : Rect_Qty = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, CInt(Billprint_Wid * 0.15), Lin) : Rect_Amt = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, CInt(Billprint_Wid * 0.25), Lin)
                    Else
                        If Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                            Rect_Desc = New Rectangle(P, Q, CInt(Billprint_Wid * 0.55), Lin) : Rect_Qty = New Rectangle(Rect_Desc.Left + Rect_Desc.Width, Rect_Desc.Top, CInt(Billprint_Wid * 0.2), Lin) : Rect_Amt = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, CInt(Billprint_Wid * 0.25), Lin)
                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                            Rect_Desc = New Rectangle(P, Q, CInt(Billprint_Wid * 0.4), Lin) : Rect_Mrp = New Rectangle(Rect_Desc.Left + Rect_Desc.Width, Rect_Desc.Top, CInt(Billprint_Wid * 0.2), Lin) : Rect_Qty = New Rectangle(Rect_Mrp.Left + Rect_Mrp.Width, Rect_Mrp.Top, CInt(Billprint_Wid * 0.15), Lin) : Rect_Amt = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, CInt(Billprint_Wid * 0.25), Lin)
                        Else
                            Rect_Desc = New Rectangle(P, Q, CInt(Billprint_Wid * 0.4), Lin) : Rect_Rate = New Rectangle(Rect_Desc.Left + Rect_Desc.Width, Rect_Desc.Top, CInt(Billprint_Wid * 0.2), Lin) : Rect_Qty = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, CInt(Billprint_Wid * 0.15), Lin) : Rect_Amt = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, CInt(Billprint_Wid * 0.25), Lin)
                        End If
                    End If
                    ' Per-column settings override position, size and font for item rows, and
                    ' unlike the heading the row height comes from the setting's Height entry. The
                    ' next row starts at the bottom of Rect_Desc, so the Description override's
                    ' Height also sets the row pitch. A blank or 0 Height would put every row at
                    ' the same Q.
                    With Sales_Print_Ini
                        'Description
                        If Val(.Print_Item_Desc(.Print)) = 1 Then
                            ' Row overrides also set the font. An empty name falls back to
                            ' Dis_Font and a size of 0 or less falls back to 8. dsize is an
                            ' Integer, so a size such as 8.5 is rounded half to even and becomes
                            ' 8.
                            Rect_Desc = New Rectangle(Val(.Print_Item_Desc(.Left)), Q, Val(.Print_Item_Desc(.Width)), Val(.Print_Item_Desc(.Height)))
                            dstyle = .Print_Item_Desc(.FontName) : If dstyle = String.Empty Then dstyle = Dis_Font
                            dsize = Val(.Print_Item_Desc(.FontSize)) : If dsize <= 0 Then dsize = 8
                            boolbold = IIf(Val(.Print_Item_Desc(.FontBold)) = 0, False, True)
                            dFontstyle = FontStyle.Regular : If boolbold = True Then dFontstyle = FontStyle.Bold
                            Fnt_desc = New Font(dstyle, dsize, dFontstyle)
                        End If

                        'Rate
                        If Val(.Print_Item_Rate(.Print)) = 1 Then
                            ' Each column builds its own Font from its own setting, so rate, MRP,
                            ' quantity and amount can use faces and sizes that differ from the
                            ' description's.
                            Rect_Rate = New Rectangle(Val(.Print_Item_Rate(.Left)), Q, Val(.Print_Item_Rate(.Width)), Val(.Print_Item_Rate(.Height)))
                            dstyle = .Print_Item_Rate(.FontName) : If dstyle = String.Empty Then dstyle = Dis_Font
                            dsize = Val(.Print_Item_Rate(.FontSize)) : If dsize <= 0 Then dsize = 8
                            boolbold = IIf(Val(.Print_Item_Rate(.FontBold)) = 0, False, True)
                            dFontstyle = FontStyle.Regular : If boolbold = True Then dFontstyle = FontStyle.Bold
                            Fnt_rate = New Font(dstyle, dsize, dFontstyle)
                        End If

                        'MRP
                        If Val(.Print_Item_MRP(.Print)) = 1 Then
                            Rect_Mrp = New Rectangle(Val(.Print_Item_MRP(.Left)), Q, Val(.Print_Item_MRP(.Width)), Val(.Print_Item_MRP(.Height)))
                            dstyle = .Print_Item_MRP(.FontName) : If dstyle = String.Empty Then dstyle = Dis_Font
                            dsize = Val(.Print_Item_MRP(.FontSize)) : If dsize <= 0 Then dsize = 8
                            boolbold = IIf(Val(.Print_Item_MRP(.FontBold)) = 0, False, True)
                            dFontstyle = FontStyle.Regular : If boolbold = True Then dFontstyle = FontStyle.Bold
                            Fnt_mrp = New Font(dstyle, dsize, dFontstyle)
                        End If

                        'QTY
                        If Val(.Print_Item_Qty(.Print)) = 1 Then
                            Rect_Qty = New Rectangle(Val(.Print_Item_Qty(.Left)), Q, Val(.Print_Item_Qty(.Width)), Val(.Print_Item_Qty(.Height)))
                            dstyle = .Print_Item_Qty(.FontName) : If dstyle = String.Empty Then dstyle = Dis_Font
                            dsize = Val(.Print_Item_Qty(.FontSize)) : If dsize <= 0 Then dsize = 8
                            boolbold = IIf(Val(.Print_Item_Qty(.FontBold)) = 0, False, True)
                            dFontstyle = FontStyle.Regular : If boolbold = True Then dFontstyle = FontStyle.Bold
                            Fnt_qty = New Font(dstyle, dsize, dFontstyle)
                        End If

                        'Amount
                        If Val(.Print_Item_Amt(.Print)) = 1 Then
                            Rect_Amt = New Rectangle(Val(.Print_Item_Amt(.Left)), Q, Val(.Print_Item_Amt(.Width)), Val(.Print_Item_Amt(.Height)))
                            dstyle = .Print_Item_Amt(.FontName) : If dstyle = String.Empty Then dstyle = Dis_Font
                            dsize = Val(.Print_Item_Amt(.FontSize)) : If dsize <= 0 Then dsize = 8
                            boolbold = IIf(Val(.Print_Item_Amt(.FontBold)) = 0, False, True)
                            dFontstyle = FontStyle.Regular : If boolbold = True Then dFontstyle = FontStyle.Bold
                            Fnt_amt = New Font(dstyle, dsize, dFontstyle)
                        End If

                    End With

                    ' A paid row prints the name, the optional rate and MRP, the quantity and
                    ' Bill_Val. Bill_Val is the row's basic amount, before the item discounts
                    ' shown on the sub-lines.
                    If Bill_Qty > 0 Then
                        If Item_lngShortName_ <> "" Then
                            ' The regional short name uses Prop_Regional_Langauge as the font
                            ' family at Language_Font_Size, and it keeps Fnt_desc's bold or
                            ' regular style.
                            Draw_With_Temp_Font(e.Graphics, Item_lngShortName_, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, Fnt_desc.Style), Brushes.Black, Rect_Desc, FSt)
                        Else
                            e.Graphics.DrawString(Bill_Desc, Fnt_desc, Brushes.Black, Rect_Desc, FSt)
                        End If

                        If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then e.Graphics.DrawString(Format(Bill_Selling, Format_AmtWithPaise), Fnt_rate, Brushes.Black, Rect_Rate, FEn)
                        ' The MRP shown is the clamped value, so it never reads lower than the
                        ' rate printed beside it.
                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString(Format(Bill_Mrp, Format_AmtWithPaise), Fnt_mrp, Brushes.Black, Rect_Mrp, FEn)
                        e.Graphics.DrawString(Prn_Qty, Fnt_qty, Brushes.Black, Rect_Qty, FEn)
                        e.Graphics.DrawString(Format(Bill_Val, Format_AmtWithPaise), Fnt_amt, Brushes.Black, Rect_Amt, FEn)

                        ' The saving per line is (MRP - selling) × quantity, and free quantity
                        ' adds nothing. MRP 50, selling 45 and quantity 3 add 15.
                        totalSavingamt = totalSavingamt + ((Bill_Mrp - Bill_Selling) * Bill_Qty)

                    ElseIf Bill_Free_Qty > 0 And Bill_Qty = 0 Then
                        Prn_Qty = Format(Bill_Free_Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))

                        If Item_lngShortName_ <> "" Then
                            Draw_With_Temp_Font(e.Graphics, Item_lngShortName_, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontStyle.Bold), Brushes.Black, Rect_Desc, FSt)
                        Else
                            Draw_With_Temp_Font(e.Graphics, Bill_Desc, New Font(Fnt_desc.Name, Fnt_desc.Size, FontStyle.Bold), Brushes.Black, Rect_Desc, FSt)
                        End If

                        If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then Draw_With_Temp_Font(e.Graphics, Format(Bill_Selling, Format_AmtWithPaise), New Font(Fnt_rate.Name, Fnt_rate.Size, FontStyle.Bold), Brushes.Black, Rect_Rate, FEn)
                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then Draw_With_Temp_Font(e.Graphics, Format(Bill_Mrp, Format_AmtWithPaise), New Font(Fnt_mrp.Name, Fnt_mrp.Size, FontStyle.Bold), Brushes.Black, Rect_Mrp, FEn)

                        Draw_With_Temp_Font(e.Graphics, Prn_Qty, New Font(Fnt_qty.Name, Fnt_qty.Size, FontStyle.Bold), Brushes.Black, Rect_Qty, FEn)
                        Draw_With_Temp_Font(e.Graphics, "Free", New Font(Fnt_amt.Name, Fnt_amt.Size + 1, FontStyle.Bold), Brushes.Black, Rect_Amt, FEn)
                    End If

                    ' When one row has both paid and free quantity, the free quantity goes on its
                    ' own sub-line. Sub-lines are always 15 high, not LineItemHeight.
                    If Bill_Free_Qty > 0 And Bill_Qty > 0 Then
                        Prn_Qty = Format(Bill_Free_Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                        ' The sub-line starts at the bottom of the main row. Without a Description
                        ' override, a row at Q = 200 with LineItemHeight 18 puts Free Qty at 218
                        ' to 233. Description's width becomes Rect_Qty.Left, so the label can run
                        ' across the rate columns.
                        Q = Rect_Desc.Top + Rect_Desc.Height
                        Rect_Desc = New Rectangle(P, Q, Rect_Qty.Left, 15)
                        Rect_Rate = New Rectangle(Rect_Rate.Left, Rect_Desc.Top, Rect_Rate.Width, 15)
                        Rect_Qty = New Rectangle(Rect_Qty.Left, Rect_Rate.Top, Rect_Qty.Width, 15)
                        Rect_Amt = New Rectangle(Rect_Amt.Left, Rect_Qty.Top, Rect_Amt.Width, 15)

                        Tmp_Str = "Free Qty"
                        Draw_With_Temp_Font(e.Graphics, Tmp_Str, New Font(Fnt_desc.Name, Fnt_desc.Size, FontStyle.Bold), Brushes.Black, Rect_Desc, FSt)
                        Draw_With_Temp_Font(e.Graphics, Prn_Qty, New Font(Fnt_qty.Name, Fnt_qty.Size, FontStyle.Bold), Brushes.Black, Rect_Qty, FEn)

                    End If
                    ' The discount line prints only with Print_ItemDiscount on, but the amount
                    ' always counts toward savings. The percentage appears only when nonzero, as
                    ' in "Discount 10.00 %".
                    If Bill_Item_Disc_Amt <> 0 Then  ' comes in net
                        If Sales_Print_Ini.Print_ItemDiscount = True Then
                            Q = Rect_Desc.Top + Rect_Desc.Height
                            ' The discount label box runs from the left edge to the amount column,
                            ' wider than the Free Qty label box, because this sub-line prints
                            ' nothing in the rate or quantity columns.
                            Rect_Desc = New Rectangle(P, Q, Rect_Amt.Left, 15)
                            Rect_Rate = New Rectangle(Rect_Rate.Left, Rect_Desc.Top, Rect_Rate.Width, 15)
                            Rect_Qty = New Rectangle(Rect_Qty.Left, Rect_Rate.Top, Rect_Qty.Width, 15)
                            Rect_Amt = New Rectangle(Rect_Amt.Left, Rect_Qty.Top, Rect_Amt.Width, 15)
                            Tmp_Str = "Discount"
                            If Bill_Item_Disc_Perc <> 0 Then Tmp_Str = Tmp_Str & " " & Format(Bill_Item_Disc_Perc, "#0.00") & " %"
                            e.Graphics.DrawString(Tmp_Str, Fnt_desc, Brushes.Black, Rect_Desc, FSt)
                            e.Graphics.DrawString(Format(Bill_Item_Disc_Amt, Format_AmtWithPaise), Fnt_amt, Brushes.Black, Rect_Amt, FEn)
                        End If
                        totalSavingamt = totalSavingamt + Bill_Item_Disc_Amt
                    End If
                    ' Offer Dis follows the same rules as the item discount. It prints only when
                    ' Print_ItemDiscount is on, it stacks below any earlier sub-line, and it is
                    ' always added to savings.
                    If Bill_Item_Disc2_Amt <> 0 Then  ' comes in net
                        If Sales_Print_Ini.Print_ItemDiscount = True Then
                            Q = Rect_Desc.Top + Rect_Desc.Height
                            Rect_Desc = New Rectangle(P, Q, Rect_Amt.Left, 15)
                            Rect_Rate = New Rectangle(Rect_Rate.Left, Rect_Desc.Top, Rect_Rate.Width, 15)
                            Rect_Qty = New Rectangle(Rect_Qty.Left, Rect_Rate.Top, Rect_Qty.Width, 15)
                            Rect_Amt = New Rectangle(Rect_Amt.Left, Rect_Qty.Top, Rect_Amt.Width, 15)
                            Tmp_Str = "Offer Dis"
                            e.Graphics.DrawString(Tmp_Str, Fnt_desc, Brushes.Black, Rect_Desc, FSt)
                            e.Graphics.DrawString(Format(Bill_Item_Disc2_Amt, Format_AmtWithPaise), Fnt_amt, Brushes.Black, Rect_Amt, FEn)
                        End If
                        totalSavingamt = totalSavingamt + Bill_Item_Disc2_Amt
                    End If

                    ' The exchange line prints whatever Print_ItemDiscount is set to, and it does
                    ' not count toward savings.
                    If Bill_Item_Exchange_Amt <> 0 Then
                        Q = Rect_Desc.Top + Rect_Desc.Height
                        ' The exchange sub-line stacks below whichever of Free Qty, Discount and
                        ' Offer Dis printed, because each of them moved Rect_Desc down.
                        Rect_Desc = New Rectangle(P, Q, Rect_Amt.Left, 15)
                        Rect_Rate = New Rectangle(Rect_Rate.Left, Rect_Desc.Top, Rect_Rate.Width, 15)
                        Rect_Qty = New Rectangle(Rect_Qty.Left, Rect_Rate.Top, Rect_Qty.Width, 15)
                        Rect_Amt = New Rectangle(Rect_Amt.Left, Rect_Qty.Top, Rect_Amt.Width, 15)
                        Tmp_Str = "Exchange Dis"
                        e.Graphics.DrawString(Tmp_Str, Fnt_desc, Brushes.Black, Rect_Desc, FSt)
                        e.Graphics.DrawString(Format(Bill_Item_Exchange_Amt, Format_AmtWithPaise), Fnt_amt, Brushes.Black, Rect_Amt, FEn)

                    End If

                    ' When a delivery prefix is configured, the delivered quantity prints inline
                    ' under the item. Deliv_Qty is then cleared, which keeps the row out of the
                    ' Delivered Product List built just below. Without a prefix the quantity goes
                    ' only to that list.
                    If Sales_Print_Ini.Print_Delivery_Prefix <> "" And Val(Deliv_Qty) > 0 Then
                        Prn_Qty = Format(Deliv_Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                        ' With the prefix Dlv and a delivered quantity of 2 on a whole-number
                        ' item, the Qty column shows Dlv 2, in bold one point larger than the
                        ' column font.
                        Prn_Qty = Sales_Print_Ini.Print_Delivery_Prefix & " " & Prn_Qty

                        Q = Rect_Desc.Top + Rect_Desc.Height
                        Rect_Desc = New Rectangle(P, Q, Rect_Qty.Left, 15)
                        Rect_Rate = New Rectangle(Rect_Rate.Left, Rect_Desc.Top, Rect_Rate.Width, 15)
                        Rect_Qty = New Rectangle(Rect_Qty.Left, Rect_Rate.Top, Rect_Qty.Width, 15)
                        Rect_Amt = New Rectangle(Rect_Amt.Left, Rect_Qty.Top, Rect_Amt.Width, 15)
                        Tmp_Str = "Delivered"

                        Draw_With_Temp_Font(e.Graphics, Tmp_Str, New Font(Fnt_desc.Name, Fnt_desc.Size + 1, FontStyle.Bold), Brushes.Black, Rect_Desc, FSt)
                        Draw_With_Temp_Font(e.Graphics, Prn_Qty, New Font(Fnt_qty.Name, Fnt_qty.Size + 1, FontStyle.Bold), Brushes.Black, Rect_Qty, FEn)

                        Deliv_Qty = 0
                    End If

                    If Val(Deliv_Qty) > 0 Then
                        Prn_Qty = Format(Val(Deliv_Qty), IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                        If DelivItem <> String.Empty Then DelivItem = DelivItem & vbCrLf
                        ' Fields are joined with "-+-" and rows with vbCrLf, and the later
                        ' sections split on the same markers. Neither marker may occur inside an
                        ' item name or offer text, or the fields shift.
                        DelivItem += LSet(Mid(Bill_Desc, 1, 18), 18) & "-+-" & Format(Bill_Selling, Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(Prn_Qty, 7)
                    End If
                    'CustomeOffer---------------
                    If Bill_SaveDesc <> String.Empty Then
                        ' Each offer line holds the serial Sno, the first 20 characters of the
                        ' offer text and the billed quantity right-justified in 7 characters.
                        If CustOffer <> String.Empty Then CustOffer = CustOffer & vbCrLf
                        ' The offer list's BillQty column shows the billed quantity.
                        CustOffer += LSet(CStr(Sno), 5) & "-+-" & Mid(Bill_SaveDesc, 1, 20) & "-+-" & RSet(Format(Bill_Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal))), 7)
                    End If

                    'PassItemQty------------
                    If item_is_remind > 0 And item_Remind_qty < Bill_Qty Then
                        Prn_Qty = Format(Val(Bill_Qty), IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                        If PassItem <> String.Empty Then PassItem = PassItem & vbCrLf
                        ' The net value Bill_Nt_Val goes into the third field, formatted and
                        ' padded to 7. The list section converts it back with CDbl, so the field
                        ' has to stay numeric text.
                        PassItem += LSet(Mid(Bill_Desc, 1, 18), 18) & "-+-" & RSet(Prn_Qty, 7) & "-+-" & Format(Bill_Nt_Val, Format_AmtWithPaise).PadLeft(7)

                        ' PassItem_Tot_Nt_Amt keeps the running sum of the pass items' net values.
                        PassItem_Tot_Nt_Amt = Val(PassItem_Tot_Nt_Amt) + Val(Bill_Nt_Val)

                    End If

                Else

                    ' Return rows are not drawn here. They go into CashMemo with the same field
                    ' markers and print after the item list, and their values are summed into
                    ' BillDisp_Tot_Nt.
                    Prn_Qty = Format(Bill_Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))

                    ' Each return row stores four fields: the name cut to 18 characters, the rate,
                    ' the quantity, and the basic value padded to 8.
                    If CashMemo <> String.Empty Then CashMemo = CashMemo & vbCrLf
                    CashMemo = CashMemo & LSet(Mid(Bill_Desc, 1, 18), 18) & "-+-" & Format(Bill_Selling, Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(Prn_Qty, 7) & "-+-" & Format(Bill_Val, Format_AmtWithPaise).PadLeft(8)

                    ' Discount lines are appended right after their item line, so in the return
                    ' list they print directly under the returned item.
                    If Bill_Item_Disc_Amt <> 0 Then CashMemo = CashMemo & vbCrLf & "Discount" & "-+-" & Format(Bill_Item_Disc_Amt, Format_AmtWithPaise).PadLeft(8)
                    If Bill_Item_Disc2_Amt <> 0 Then CashMemo = CashMemo & vbCrLf & "Off Disc" & "-+-" & Format(Bill_Item_Disc2_Amt, Format_AmtWithPaise).PadLeft(8)

                    BillDisp_Tot_Nt += Bill_Val
                End If
                ' Bill_Val_Tot takes every non-voided row, sale and return alike. Bill_Nt_Val_Tot
                ' sums the two item discounts of each row.
                Bill_Val_Tot = Bill_Val_Tot + Bill_Val
                Bill_Nt_Val_Tot = Bill_Nt_Val_Tot + Bill_Item_Disc_Amt + Bill_Item_Disc2_Amt
            Next



            ' Closes the detail area at the bottom of the last amount cell drawn. With no sale
            ' rows, Rect_Amt is still the heading cell, so the area ends just below the heading.
            Rect_Dtl = New Rectangle(Rect_Dtl.Left, Rect_Dtl.Top, Rect_Dtl.Width, Rect_Amt.Top + Rect_Amt.Height - Rect_Dtl.Top)
            Tmp_Str = String.Empty


            Fnt_Ht = New Font("Times New Roman", 8, FontStyle.Regular).Height
            ' Q starts 3 below the item area. When the return block prints, it recomputes Q at 2
            ' below instead.
            Q = Rect_Dtl.Top + Rect_Dtl.Height + 3
            ' The return block appears only when the return rows add up to a nonzero value. Sales
            ' is the bill basic amount minus that sum. With a basic amount of 380 and returns
            ' summing to -120, Sales prints 500.00 and Return prints -120.00.
            If BillDisp_Tot_Nt <> 0 Then
                Q = Rect_Dtl.Top + Rect_Dtl.Height + 2
                ' The Sales row splits the width 67 and 33 percent. The label is right-aligned in
                ' the left part and the amount sits in the right part, both in Times New Roman 10
                ' bold.
                Rect_Dtl = New Rectangle(P, Q, CInt(Billprint_Wid * 0.67), Lin)
                Rect_Nt_Amt = New Rectangle(Rect_Dtl.Left + Rect_Dtl.Width, Rect_Dtl.Top, CInt(Billprint_Wid * 0.33), Lin)
                Tmp_Str = "Sales : "
                e.Graphics.DrawString(Tmp_Str, New Font("Times New Roman", 10, FontStyle.Bold), Brushes.Black, Rect_Dtl, FEn)
                Tmp_Str = Format(Bill_Basic_Amt - BillDisp_Tot_Nt, Format_AmtWithPaise)

                e.Graphics.DrawString(Tmp_Str, New Font("Times New Roman", 10, FontStyle.Bold), Brushes.Black, Rect_Nt_Amt, FEn)
                ' Q moves one row after Sales, and the loop adds another row before each return
                ' row, so the first return row is two rows below Sales. With Sales at 300 and Lin
                ' 18, the first return row starts at 336.
                Q = Q + Lin
                ' A CashMemo with one line splits into a one-element array with UBound 0, and the
                ' Return-total test below relies on that.
                Dim CashMemo_Dtl() As String = Split(CashMemo, vbCrLf)

                For i = 0 To UBound(CashMemo_Dtl)
                    Q = Q + Lin
                    Dim CashMemo_Desc() As String = Split(CashMemo_Dtl(i), "-+-") : Bill_Desc = Trim(CashMemo_Desc(0))
                    ' Item rows carry four fields: name, rate, quantity and value. The Discount
                    ' and Off Disc rows added with them carry two, so their amount is read from
                    ' the second field.
                    If UBound(CashMemo_Desc) >= 3 Then
                        ' Bill_Selling, Prn_Qty and Bill_Val are reused as scratch values here.
                        ' CDbl turns the stored text back into numbers, so a rate or value that is
                        ' not numeric text throws into the Catch.
                        Bill_Selling = CDbl(Trim(CashMemo_Desc(1))) : Prn_Qty = Trim(CashMemo_Desc(2)) : Bill_Val = CDbl(Trim(CashMemo_Desc(3)))
                    Else
                        Bill_Val = CDbl(Trim(CashMemo_Desc(1)))
                    End If
                    ' Return rows use a fixed grid of 50, 17, 13 and 20 percent and ignore the
                    ' item-table settings. At 300 wide that is 150, 51, 39 and 60.
                    Rect_Dtl = New Rectangle(P, Q, CInt(Billprint_Wid * 0.5), Lin) : Rect_Rate = New Rectangle(Rect_Dtl.Left + Rect_Dtl.Width, Rect_Dtl.Top, CInt(Billprint_Wid * 0.17), Lin) : Rect_Qty = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, CInt(Billprint_Wid * 0.13), Lin) : Rect_Amt = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, CInt(Billprint_Wid * 0.2), Lin)

                    If UBound(CashMemo_Desc) >= 3 Then
                        e.Graphics.DrawString(Bill_Desc, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Dtl, FSt)
                        e.Graphics.DrawString(Format(Val(Bill_Selling), Format_AmtWithPaise), New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Rate, FEn)
                        e.Graphics.DrawString(Prn_Qty, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Qty, FEn)
                        e.Graphics.DrawString(Format(Val(Bill_Val), Format_AmtWithPaise), New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Amt, FEn)
                    Else
                        ' Discount rows put their label in the name column and the amount in the
                        ' amount column, leaving rate and quantity blank.
                        Tmp_Str = Bill_Desc
                        e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Dtl, FSt)
                        e.Graphics.DrawString(Format(Val(Bill_Val), Format_AmtWithPaise), New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Amt, FEn)
                    End If


                Next


                ' Moves Q past the last return row, so the Return total, when it prints, sits
                ' directly under the list.
                Q = Q + Lin

                ' The Return total prints only when CashMemo holds more than one line. A single
                ' return row with no discount lines shows the row but no Return line.
                If UBound(CashMemo_Dtl) > 0 Then
                    Rect_Dtl = New Rectangle(P, Q, CInt(Billprint_Wid * 0.67), Lin)
                    Rect_Nt_Amt = New Rectangle(Rect_Dtl.Left + Rect_Dtl.Width, Rect_Dtl.Top, CInt(Billprint_Wid * 0.33), Lin)
                    Tmp_Str = "Return : "
                    e.Graphics.DrawString(Tmp_Str, New Font("Times New Roman", 10, FontStyle.Bold), Brushes.Black, Rect_Dtl, FEn)
                    Tmp_Str = Format(BillDisp_Tot_Nt, Format_AmtWithPaise)
                    e.Graphics.DrawString(Tmp_Str, New Font("Times New Roman", 10, FontStyle.Bold), Brushes.Black, Rect_Nt_Amt, FEn)
                    Q = Q + Lin
                End If
            End If

            ' The solid style is restored here because the item loop left the shared pen dotted.
            ' The rule under the item or return area is drawn at Q.
            Pen.DashStyle = Drawing2D.DashStyle.Solid
            e.Graphics.DrawLine(Pen, P, Q, Billprint_Wid, Q) : Lin = 15

            ' The footer row holds the E & O.E. note on the left and the gross Total on the right.
            ' Both sit at Q and share one 15-high row.
            Rect_Foot = New Rectangle(P, Q, Billprint_Wid, Lin)
            Tmp_Str = "E & O.E., #Incl Gst"
            If Prop_Print_Vat_Details = False Then Tmp_Str = "E & O.E."
            e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Foot, FSt)
            ' Rect_Amt here is whichever amount cell was set last. That is the return list column
            ' when returns were printed, otherwise the last item row's column. The gross total and
            ' every adjustment row below line up under it.
            Rect_Nt_Amt = New Rectangle(Rect_Amt.Left - 5, Q, Rect_Amt.Width + 5, Lin)
            ' RSet pads the text on the left to 12 characters and keeps only the first 12
            ' characters of a longer string.
            Tmp_Str = RSet(Format(Bill_Basic_Amt, Format_AmtWithPaise), 12)
            e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Nt_Amt, FEn)

            ' The label box is 100 wide and ends exactly where the amount box begins, 5 left of
            ' the amount column.
            Rect_Tmp = New Rectangle(Rect_Nt_Amt.Left - 100, Q, 100, Lin)
            e.Graphics.DrawString("Total : ", New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Tmp, FEn)

            ' Each nonzero adjustment adds one row below the previous one, in a fixed order: the
            ' additions, then the deductions, then round off. With three nonzero adjustments Q
            ' moves 45 at Lin 15. Each amount box keeps the left and width of the Total amount
            ' box.
            If Val(Bill_Paym_SrvChrg_Amt) <> 0 Then
                Q = Q + Lin
                Rect_Nt_Amt = New Rectangle(Rect_Nt_Amt.Left, Q, Rect_Nt_Amt.Width, Lin)
                ' "#####.00" drops the leading zero, so 0.5 prints as ".50". Only nonzero
                ' adjustments get a row. The amounts print as stored, and the (+) or (-) label
                ' carries the sign.
                Tmp_Str = RSet(Format(Bill_Paym_SrvChrg_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Nt_Amt, FEn)
                Rect_Tmp = New Rectangle(Rect_Nt_Amt.Left - 100, Q, 100, Lin)
                e.Graphics.DrawString("(+) SrvChrg  :", New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Tmp, FEn)
            End If

            If Val(Bill_TCS_Amt) <> 0 Then
                Q = Q + Lin
                Rect_Nt_Amt = New Rectangle(Rect_Nt_Amt.Left, Q, Rect_Nt_Amt.Width, Lin)
                Tmp_Str = RSet(Format(Bill_TCS_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Nt_Amt, FEn)
                Rect_Tmp = New Rectangle(Rect_Nt_Amt.Left - 100, Q, 100, Lin)
                e.Graphics.DrawString("(+) TCS      :", New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Tmp, FEn)
            End If

            If Val(Bill_Packing_Amt) <> 0 Then
                Q = Q + Lin
                Rect_Nt_Amt = New Rectangle(Rect_Nt_Amt.Left, Q, Rect_Nt_Amt.Width, Lin)
                Tmp_Str = RSet(Format(Bill_Packing_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Nt_Amt, FEn)
                Rect_Tmp = New Rectangle(Rect_Nt_Amt.Left - 100, Q, 100, Lin)
                e.Graphics.DrawString("(+) Packing  :", New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Tmp, FEn)
            End If

            If Val(Bill_Freight_Amt) <> 0 Then
                Q = Q + Lin
                Rect_Nt_Amt = New Rectangle(Rect_Nt_Amt.Left, Q, Rect_Nt_Amt.Width, Lin)
                Tmp_Str = RSet(Format(Bill_Freight_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Nt_Amt, FEn)
                Rect_Tmp = New Rectangle(Rect_Nt_Amt.Left - 100, Q, 100, Lin)
                e.Graphics.DrawString("(+) Freight  :", New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Tmp, FEn)
            End If

            ' The deduction rows use the same layout. The (-) in the label shows the direction on
            ' paper, and the stored amount prints unchanged.
            If Val(Bill_ItemDis_Amt) <> 0 Then
                Q = Q + Lin
                Rect_Nt_Amt = New Rectangle(Rect_Nt_Amt.Left, Q, Rect_Nt_Amt.Width, Lin)
                Tmp_Str = RSet(Format(Bill_ItemDis_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Nt_Amt, FEn)
                Rect_Tmp = New Rectangle(Rect_Nt_Amt.Left - 100, Q, 100, Lin)
                e.Graphics.DrawString("(-) Item Dis :", New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Tmp, FEn)
            End If

            If Val(Bill_Item_Dis2_Amt) <> 0 Then
                Q = Q + Lin
                Rect_Nt_Amt = New Rectangle(Rect_Nt_Amt.Left, Q, Rect_Nt_Amt.Width, Lin)
                Tmp_Str = RSet(Format(Bill_Item_Dis2_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Nt_Amt, FEn)
                Rect_Tmp = New Rectangle(Rect_Nt_Amt.Left - 100, Q, 100, Lin)
                e.Graphics.DrawString("(-) I.Off Dis:", New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Tmp, FEn)
            End If

            If Val(Bill_Cash1_Amt) <> 0 Then
                Q = Q + Lin
                Rect_Nt_Amt = New Rectangle(Rect_Nt_Amt.Left, Q, Rect_Nt_Amt.Width, Lin)
                Tmp_Str = RSet(Format(Bill_Cash1_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Nt_Amt, FEn)
                Rect_Tmp = New Rectangle(Rect_Nt_Amt.Left - 100, Q, 100, Lin)
                e.Graphics.DrawString("(-) Cash Dis :", New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Tmp, FEn)
            End If

            If Val(Bill_Cash2_Amt) <> 0 Then
                Q = Q + Lin
                Rect_Nt_Amt = New Rectangle(Rect_Nt_Amt.Left, Q, Rect_Nt_Amt.Width, Lin)
                Tmp_Str = RSet(Format(Bill_Cash2_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Nt_Amt, FEn)
                Rect_Tmp = New Rectangle(Rect_Nt_Amt.Left - 100, Q, 100, Lin)
                e.Graphics.DrawString("(-) Offr Dis :", New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Tmp, FEn)
            End If

            If Val(Bill_Exchange_Amt) <> 0 Then
                Q = Q + Lin
                Rect_Nt_Amt = New Rectangle(Rect_Nt_Amt.Left, Q, Rect_Nt_Amt.Width, Lin)
                Tmp_Str = RSet(Format(Bill_Exchange_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Nt_Amt, FEn)
                Rect_Tmp = New Rectangle(Rect_Nt_Amt.Left - 100, Q, 100, Lin)
                e.Graphics.DrawString("(-) Exchange :", New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Tmp, FEn)
            End If

            If Val(Bill_Redeem_Dis_Amt) <> 0 Then
                Q = Q + Lin
                Rect_Nt_Amt = New Rectangle(Rect_Nt_Amt.Left, Q, Rect_Nt_Amt.Width, Lin)
                Tmp_Str = RSet(Format(Bill_Redeem_Dis_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Nt_Amt, FEn)
                Rect_Tmp = New Rectangle(Rect_Nt_Amt.Left - 100, Q, 100, Lin)
                e.Graphics.DrawString("(-) Loya Dis :", New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Tmp, FEn)
            End If

            ' Round Off has no (+) or (-) in its label, so its printed sign gives the direction.
            ' With this pattern, -0.40 prints as -.40.
            If Val(Bill_Round_Off_Amt) <> 0 Then
                Q = Q + Lin
                Rect_Nt_Amt = New Rectangle(Rect_Nt_Amt.Left, Q, Rect_Nt_Amt.Width, Lin)
                Tmp_Str = RSet(Format(Bill_Round_Off_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Nt_Amt, FEn)
                Rect_Tmp = New Rectangle(Rect_Nt_Amt.Left - 100, Q, 100, Lin)
                e.Graphics.DrawString("Round Off:", New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Tmp, FEn)
            End If

            ' The quantity and item-count block appears only when the bill's total quantity is
            ' nonzero. Print_Tot_Qty hides only the quantity, and the item count from Sno always
            ' prints here.
            If Bill_Total_Qty <> 0 Then

                Q = Q + Lin
                Rect_Dtl = New Rectangle(P, Q, CInt(Billprint_Wid * 0.4), Lin * 2) : Pen.Color = Color.Black : Pen.DashStyle = Drawing2D.DashStyle.Solid
                Prn_Qty = Format(Bill_Total_Qty, IIf(Bill_Det_Lin_Count = 0, "#0", "#0." & New String("0", Bill_Det_Lin_Count)))
                Tmp_Str = "Qty : "
                ' The Qty and Items labels take 60% and their values 40% of the left 40% strip. At
                ' 300 wide, each label is 72 wide and each value 48.
                Rect_Rate = New Rectangle(P, Q, CInt(Billprint_Wid * 0.4 * 0.6), Lin)
                If Sales_Print_Ini.Print_Tot_Qty = True Then e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Rate, FSt)

                Tmp_Str = Prn_Qty : Rect_Rate = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Q, CInt(Billprint_Wid * 0.4 * 0.4), Lin)
                If Sales_Print_Ini.Print_Tot_Qty = True Then e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 10, FontStyle.Bold), Brushes.Black, Rect_Rate, FSt)

                ' Q is not moved for the Items row. The net-total box that follows starts at the
                ' same Q, so it sits to the right of the Qty and Items rows and spans both of
                ' them.
                Tmp_Str = "Items : " : Rect_Rate = New Rectangle(P, Rect_Rate.Top + Rect_Rate.Height, CInt(Billprint_Wid * 0.4 * 0.6), Lin)
                e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Rate, FSt)

                Tmp_Str = CStr(Sno) : Rect_Rate = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, CInt(Billprint_Wid * 0.4 * 0.4), Lin)
                e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 10, FontStyle.Bold), Brushes.Black, Rect_Rate, FSt)
            Else
                ' Without the quantity block, the net-total box still drops one row below the last
                ' adjustment.
                Q = Q + Lin
            End If
            ' The net total box covers the right 60% less 5 and is two rows high. At width 270 it
            ' starts at 113 and is 157 wide. It prints whether or not the block above did, one
            ' row below the last total line when that block is left out.
            Rect_Dtl = New Rectangle(CInt(Billprint_Wid - (Billprint_Wid * 0.6)) + 5, Q, CInt(Billprint_Wid * 0.6) - 5, Lin * 2) : Pen.Color = Color.Black : Pen.DashStyle = Drawing2D.DashStyle.Solid

            Fnt_Ht = New Font(Dis_Font, 12, FontStyle.Bold).Height
            ' The default net-total font is Verdana 12 bold, and the setting below can replace it.
            Dim Fnt_billnet_amt As New Font(Dis_Font, 12, FontStyle.Bold)

            ' A Print setting of 1 replaces the net-total font. An empty name falls back to
            ' Dis_Font and a size of 0 or less falls back to 12.
            If Val(Sales_Print_Ini.Print_Bill_Net_Amt(Sales_Print_Ini.Print)) = 1 Then

                dstyle = Sales_Print_Ini.Print_Bill_Net_Amt(Sales_Print_Ini.FontName)
                dsize = Val(Sales_Print_Ini.Print_Bill_Net_Amt(Sales_Print_Ini.FontSize))
                boolbold = False
                dFontstyle = FontStyle.Regular

                If dstyle = String.Empty Then dstyle = Dis_Font
                If dsize <= 0 Then dsize = 12
                boolbold = IIf(Val(Sales_Print_Ini.Print_Bill_Net_Amt(Sales_Print_Ini.FontBold)) = 0, False, True)

                If boolbold = True Then dFontstyle = FontStyle.Bold
                Fnt_billnet_amt = New Font(dstyle, dsize, dFontstyle)
            End If
            ' The label and amount are one string, right-aligned and vertically centred in the
            ' two-row box.
            e.Graphics.DrawString("Total : " & RSet(Format(Bill_Net_Amt, Format_AmtWithPaise), 12), Fnt_billnet_amt, Brushes.Black, Rect_Dtl, FEn)

            ' Double rule above the net total and a single rule below it.
            e.Graphics.DrawLine(Pen, P, Rect_Dtl.Top, Billprint_Wid, Rect_Dtl.Top) : e.Graphics.DrawLine(Pen, P, Rect_Dtl.Top - 2, Billprint_Wid, Rect_Dtl.Top - 2)
            e.Graphics.DrawLine(Pen, P, Rect_Dtl.Top + Rect_Dtl.Height, Billprint_Wid, Rect_Dtl.Top + Rect_Dtl.Height)

            ' A gap of 10 separates the net-total box from the tender rows or from whichever
            ' section follows.
            Q = Rect_Dtl.Top + Rect_Dtl.Height + 10
            If Sales_Print_Ini.Print_Tender_Dtl = True Then
                Rect_Dtl = New Rectangle(P, Q, Billprint_Wid, Lin) : Pen.Color = Color.LightGray : Pen.Color = Color.Black
                ' One row per payment: the tender name in bold 10 in the left 30%, then its
                ' amount, padded to 10 characters, left-aligned in the next 30%. Q moves down one
                ' row each time, so the rows stack.
                For i = 0 To Dv_Paym.Count - 1
                    ' Dv_Tender must be sorted on the tender code. A code missing from it makes
                    ' Find return -1, the indexing below then throws, and the Catch ends the page.
                    Mst_Row = Dv_Tender.Find(Dv_Paym(i)("Bill_Paym_TenderCode").ToString)
                    Rect_Rate = New Rectangle(P, Q, CInt(Billprint_Wid * 0.3), Lin)
                    ' The tender name is cut or padded to 13 characters before the colon.
                    Tmp_Str = LSet(Mid(Dv_Tender(Mst_Row)("Description").ToString, 1, 13), 13) & ":"
                    e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 10, FontStyle.Bold), Brushes.Black, Rect_Rate, FSt)
                    Rect_Nt_Amt = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, CInt(Billprint_Wid * 0.3), Lin)
                    ' Val reads the amount field as text, so a null amount prints as zero.
                    Tmp_Str = RSet(Format(Val(Dv_Paym(i)("Bill_Paym_Amount").ToString), Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 10, FontStyle.Bold), Brushes.Black, Rect_Nt_Amt, FSt)
                    Q = Rect_Rate.Top + Rect_Rate.Height
                Next
                Rect_Head = New Rectangle(Rect_Dtl.Left, Rect_Dtl.Top + Rect_Dtl.Height, Billprint_Wid, Rect_Rate.Top - Rect_Dtl.Top)
                ' Tender and Balance print only when change was given.
                If Bill_Paym_cash_Return <> 0 Then
                    Rect_Dtl = New Rectangle(P, Q, Billprint_Wid, Lin)
                    ' At 300 wide the amount box is the right-hand 90, from x = 210, and the label
                    ' box is the 100 to its left, from 110.
                    Rect_Nt_Amt = New Rectangle(CInt(Billprint_Wid - (Billprint_Wid * 0.3)), Q, CInt(Billprint_Wid * 0.3), Lin)
                    Tmp_Str = RSet(Format(Bill_Paym_Cash_Tender, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 10, FontStyle.Regular), Brushes.Black, Rect_Nt_Amt, FEn)
                    Rect_Tmp = New Rectangle(Rect_Nt_Amt.Left - 100, Rect_Nt_Amt.Top, 100, Lin)
                    e.Graphics.DrawString("Tender :", New Font(Dis_Font, 10, FontStyle.Regular), Brushes.Black, Rect_Tmp, FEn)
                    Q = Q + Lin
                    Rect_Dtl = New Rectangle(P, Q, Billprint_Wid, Lin)
                    Rect_Nt_Amt = New Rectangle(CInt(Billprint_Wid - (Billprint_Wid * 0.3)), Q, CInt(Billprint_Wid * 0.3), Lin)
                    Tmp_Str = RSet(Format(Bill_Paym_cash_Return, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 10, FontStyle.Regular), Brushes.Black, Rect_Nt_Amt, FEn)
                    Rect_Tmp = New Rectangle(Rect_Nt_Amt.Left - 100, Rect_Nt_Amt.Top, 100, Lin)
                    e.Graphics.DrawString("Balance :", New Font(Dis_Font, 10, FontStyle.Regular), Brushes.Black, Rect_Tmp, FEn)
                    Q = Rect_Nt_Amt.Top + Rect_Nt_Amt.Height
                End If
                Rect_Head = New Rectangle(Rect_Head.Left, Rect_Head.Top + Rect_Head.Height, Billprint_Wid, Q - (Rect_Head.Top + Rect_Head.Height))
            End If

            ' The tax summary needs both the setting and at least one row. Its columns take 15,
            ' 27, 17, 17 and 17 percent of the width.
            If Prop_Print_Tax_Summary = 1 Then
                If Dv_TaxSum.Count > 0 Then
                    ' The summary starts one row below the previous section, with its heading row
                    ' outlined in grey.
                    Q = Q + Lin : Rect_Dtl = New Rectangle(P, Q, Billprint_Wid, Lin)
                    ' The five tax columns add up to 93 percent and leave the rightmost 7 percent
                    ' empty. At 300 wide they are 45, 81, 51, 51 and 51, starting from x = 0.
                    Rect_Desc = New Rectangle(0, Q, CInt(Billprint_Wid * 0.15), Lin) : Rect_Mrp = New Rectangle(Rect_Desc.Left + Rect_Desc.Width, Q, CInt(Billprint_Wid * 0.27), Lin) : Rect_Rate = New Rectangle(Rect_Mrp.Left + Rect_Mrp.Width, Q, CInt(Billprint_Wid * 0.17), Lin) : Rect_Rate_CGST = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Q, CInt(Billprint_Wid * 0.17), Lin) : Rect_Qty = New Rectangle(Rect_Rate_CGST.Left + Rect_Rate_CGST.Width, Q, CInt(Billprint_Wid * 0.17), Lin)

                    e.Graphics.DrawString("Tax%", New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Desc, FEn)
                    e.Graphics.DrawString("Amt", New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Mrp, FEn)
                    e.Graphics.DrawString("Gst", New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Rate, FEn)
                    e.Graphics.DrawString("SGst", New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Rate_CGST, FEn)
                    e.Graphics.DrawString("CGst", New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Qty, FEn)


                    e.Graphics.DrawRectangle(Pens.Gray, Rect_Dtl)
                    Q = Q + Lin
                    For i = 0 To Dv_TaxSum.Count - 1
                        ' Data columns take their 27 and 17 percent from Rect_Dtl.Width, which
                        ' equals Billprint_Wid here, so they line up with the heading.
                        Rect_Desc = New Rectangle(0, Q, CInt(Billprint_Wid * 0.15), Lin) : Rect_Mrp = New Rectangle(Rect_Desc.Left + Rect_Desc.Width, Q, CInt(Rect_Dtl.Width * 0.27), Lin) : Rect_Rate = New Rectangle(Rect_Mrp.Left + Rect_Mrp.Width, Q, CInt(Rect_Dtl.Width * 0.17), Lin) : Rect_Rate_CGST = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Q, CInt(Billprint_Wid * 0.17), Lin) : Rect_Qty = New Rectangle(Rect_Rate_CGST.Left + Rect_Rate_CGST.Width, Q, CInt(Billprint_Wid * 0.17), Lin)

                        ' Appending "" turns a null field into an empty string, which Val reads as
                        ' 0, so a missing percentage prints 0.00.
                        Tmp_Str = Format(Val(Dv_TaxSum(i)("Bill_Vat_Perc") & ""), "#0.00") : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Desc, FEn)
                        ' The taxable amount is the row's net amount less TCS, packing, freight,
                        ' tax and the three cess amounts. A net of 1180 with tax of 180 and
                        ' nothing else prints 1000.00.
                        Tmp_Str = Format(Val(Dv_TaxSum(i)("Bill_Net_Amt") & "") - Val(Dv_TaxSum(i)("Bill_TCS_Amt") & "") - Val(Dv_TaxSum(i)("Bill_Packing_Amt") & "") - Val(Dv_TaxSum(i)("Bill_Freight_Amt") & "") - Val(Dv_TaxSum(i)("Bill_Vat_Amt") & "") - Val(Dv_TaxSum(i)("Bill_Cess_Amt") & "") - Val(Dv_TaxSum(i)("Bill_AddlCess_Amt") & "") - Val(Dv_TaxSum(i)("Bill_OthCess_Amt") & ""), Format_AmtWithPaise) : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Mrp, FEn)
                        ' Gst is the row's tax amount. SGst and CGst print as stored and are not
                        ' derived from it.
                        Tmp_Str = Format(Val(Dv_TaxSum(i)("Bill_Vat_Amt") & ""), Format_AmtWithPaise) : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Rate, FEn)
                        Tmp_Str = Format(Val(Dv_TaxSum(i)("bill_sgst_amt") & ""), Format_AmtWithPaise) : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Rate_CGST, FEn)
                        Tmp_Str = Format(Val(Dv_TaxSum(i)("bill_cgst_amt") & ""), Format_AmtWithPaise) : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Qty, FEn)

                        Q = Q + Lin

                        ' A cess line follows only when the cess is nonzero. Additional cess
                        ' shares that line and prints only then, so a row with additional cess but
                        ' no cess shows no extra line.
                        If Val(Dv_TaxSum(i)("Bill_Cess_Amt") & "") = 0 Then Continue For
                        Rect_Desc = New Rectangle(0, Q, CInt(Billprint_Wid * 0.15), Lin) : Rect_Mrp = New Rectangle(Rect_Desc.Left + Rect_Desc.Width, Q, CInt(Rect_Dtl.Width * 0.27), Lin) : Rect_Rate = New Rectangle(Rect_Mrp.Left + Rect_Mrp.Width, Q, CInt(Rect_Dtl.Width * 0.17), Lin) : Rect_Rate_CGST = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Q, CInt(Billprint_Wid * 0.17), Lin) : Rect_Qty = New Rectangle(Rect_Rate_CGST.Left + Rect_Rate_CGST.Width, Q, CInt(Billprint_Wid * 0.17), Lin)

                        Tmp_Str = "+ Cess "
                        Tmp_Str += Format(Val(Dv_TaxSum(i)("Bill_Cess_Perc") & ""), "#0.00") : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Desc, FEn)
                        Tmp_Str = Format(Val(Dv_TaxSum(i)("Bill_Cess_Amt") & ""), Format_AmtWithPaise) : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Rate, FEn)

                        ' Moves Q here because the Continue skips the move at the end of the loop
                        ' body.
                        If Val(Dv_TaxSum(i)("Bill_AddlCess_Amt") & "") = 0 Then Q = Q + Lin : Continue For
                        ' Additional cess uses the SGst and CGst columns of the cess line: the
                        ' label in the first and the amount in the second.
                        Tmp_Str = "Addl Cess" : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Rate_CGST, FEn)
                        Tmp_Str = Format(Val(Dv_TaxSum(i)("Bill_AddlCess_Amt") & ""), Format_AmtWithPaise) : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Qty, FEn)
                        Q = Q + Lin
                    Next
                End If
            End If
            ' A config value of 0 suppresses the savings line. Otherwise the line shows only for a
            ' positive total.
            If Val(Config_Var_Print_U_Have_Saved_Value) = 0 Then
                totalSavingamt = 0
            End If
            ' The savings row is boxed in grey, with the label in the left 40% and the amount in
            ' 12 bold in the rest. Q moves one row before it and one row after it.
            If Val(totalSavingamt) > 0 Then
                Q = Q + Lin
                Tmp_Str = "You have Saved "
                Rect_Dtl = New Rectangle(P, Q, CInt(Billprint_Wid * 0.4), Lin)
                e.Graphics.DrawRectangle(Pens.Gray, Rect_Dtl)
                e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 10, FontStyle.Regular), Brushes.Black, Rect_Dtl, FSt)
                Tmp_Str = Format(totalSavingamt, Format_AmtWithPaise)
                Rect_Dtl = New Rectangle(Rect_Dtl.Left + Rect_Dtl.Width, Q, Billprint_Wid - Rect_Dtl.Width, Lin)
                e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 12, FontStyle.Bold), Brushes.Black, Rect_Dtl, FSt)
                e.Graphics.DrawRectangle(Pens.Gray, Rect_Dtl)
                Q = Q + Lin
            End If

            Tmp_Str = String.Empty
            Lin = 15


            Fnt_Ht = New Font(Dis_Font, 8, FontStyle.Regular).Height

            ' The customer block needs a Dv_Cust row. The Cust ID row takes a line even when the
            ' id is empty, because Tmp_Str was cleared above.
            If Dv_Cust.Count > 0 Then
                Q = Q + Lin
                ' The Mid limit counts characters, not pixels, so what actually limits the printed
                ' text is the width of the row rectangle.
                If Dv_Cust(0)("Cust_Id").ToString <> String.Empty Then Tmp_Str = "Cust ID : " & Mid(Dv_Cust(0)("Cust_Id").ToString, 1, Billprint_Wid)

                Rect_Tmp = New Rectangle(P, Q, Billprint_Wid, Lin)
                e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Tmp, FSt)
                Q = Q + Lin
                ' Each customer line below prints only when its field is non-empty and, from the
                ' addresses on, only when its setting is also True. Q moves only for lines that
                ' print, so hidden lines leave no gap.
                If Dv_Cust(0)("Cust_Name").ToString <> String.Empty Then
                    Tmp_Str = Mid(Dv_Cust(0)("Cust_Name").ToString, 1, Billprint_Wid) : Rect_Tmp = New Rectangle(P, Q, Billprint_Wid, Lin)
                    e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Tmp, FSt)
                    Q = Q + Lin
                End If
                If Sales_Print_Ini.Print_Cust_Address1 = True Then
                    If Dv_Cust(0)("Cust_Address_1").ToString <> String.Empty Then
                        Tmp_Str = Mid(Dv_Cust(0)("Cust_Address_1").ToString, 1, Billprint_Wid) : Rect_Tmp = New Rectangle(P, Q, Billprint_Wid, Lin)
                        e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Tmp, FSt)
                        Q = Q + Lin
                    End If
                End If
                If Sales_Print_Ini.Print_Cust_Address2 = True Then
                    If Dv_Cust(0)("Cust_Address_2").ToString <> String.Empty Then
                        Tmp_Str = Mid(Dv_Cust(0)("Cust_Address_2").ToString, 1, Billprint_Wid) : Rect_Tmp = New Rectangle(P, Q, Billprint_Wid, Lin)
                        e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Tmp, FSt)
                        Q = Q + Lin
                    End If
                End If
                ' This one setting controls both the third address line and the place.
                If Sales_Print_Ini.Print_Cust_PlaceCity = True Then
                    If Dv_Cust(0)("Cust_Address_3").ToString <> String.Empty Then
                        Tmp_Str = Mid(Dv_Cust(0)("Cust_Address_3").ToString, 1, Billprint_Wid) : Rect_Tmp = New Rectangle(P, Q, Billprint_Wid, Lin)
                        e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Tmp, FSt)
                        Q = Q + Lin
                    End If

                    If Dv_Cust(0)("Cust_Place").ToString <> String.Empty Then
                        Tmp_Str = Mid(Dv_Cust(0)("Cust_Place").ToString, 1, Billprint_Wid) : Rect_Tmp = New Rectangle(P, Q, Billprint_Wid, Lin)
                        e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Tmp, FSt)
                        Q = Q + Lin
                    End If
                End If
                If Sales_Print_Ini.Print_Cust_Phone = True Then
                    If Dv_Cust(0)("Cust_Mobile").ToString <> String.Empty Then
                        Tmp_Str = Mid(Dv_Cust(0)("Cust_Mobile").ToString, 1, Billprint_Wid) : Rect_Tmp = New Rectangle(P, Q, Billprint_Wid, Lin)
                        e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Tmp, FSt)
                        Q = Q + Lin
                    End If
                End If

                ' Outstanding needs Prop_Pending_Outstanding and a row in Dv_CustOut_Pend. This
                ' line and the due line below sit inside the customer block, so neither prints
                ' without a Dv_Cust row.
                If Prop_Pending_Outstanding = True And Dv_CustOut_Pend.Count > 0 Then
                    ' A zero outstanding amount is skipped without using a line.
                    If Val(Dv_CustOut_Pend(0)("out_Amt").ToString & "") = 0 Then GoTo SkipOutstanding

                    Tmp_Str = "Outstanding : " & Format(Val(Dv_CustOut_Pend(0)("out_Amt").ToString & ""), Format_AmtWithPaise)

                    Rect_Tmp = New Rectangle(P, Q, Billprint_Wid, Lin) : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 10, FontStyle.Bold), Brushes.Black, Rect_Tmp, FSt)
                    Q = Q + Lin
                End If
SkipOutstanding:

                ' Due Pending works like Outstanding, with Prop_Pending_Due and Dv_CustDue_Pend in
                ' their places.
                If Prop_Pending_Due = True And Dv_CustDue_Pend.Count > 0 Then
                    ' A zero due amount is skipped without using a line.
                    If Val(Dv_CustDue_Pend(0)("due_Amt").ToString & "") = 0 Then GoTo SkipDue

                    Tmp_Str = "Due Pending : " & Format(Val(Dv_CustDue_Pend(0)("due_Amt").ToString & ""), Format_AmtWithPaise)
                    Rect_Tmp = New Rectangle(P, Q, Billprint_Wid, Lin) : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 10, FontStyle.Bold), Brushes.Black, Rect_Tmp, FSt)
                    Q = Q + Lin
                End If
SkipDue:


                ' Loyalty needs the config value 1 and at least one head or detail row.
                If Val(Config_Var_Print_Loyalty_Value) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then
                    Q = Q + Lin
                    Rect_Tmp = New Rectangle(P, Q, Billprint_Wid, Lin)
                    Rect_Tmp = New Rectangle(P, Q, Billprint_Wid, Lin * 2)
                    ' Headings and values share one layout. With the opening shown it has three
                    ' columns of 40, 30 and 30 percent, and otherwise a single 40% column holding
                    ' Total Points.
                    Rect_Desc = New Rectangle(P, Q, CInt(Billprint_Wid * 0.4), Lin)

                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        Tmp_Str = "Points Opening"
                        e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Desc, FSt)
                        Rect_Rate = New Rectangle(Rect_Desc.Left + Rect_Desc.Width, Rect_Desc.Top, CInt(Billprint_Wid * 0.3), Lin)
                        Tmp_Str = "Earned"
                        e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Rate, FSt)
                        Rect_Qty = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, CInt(Billprint_Wid * 0.3), Lin)
                        Tmp_Str = "Closing"
                    Else
                        Rect_Qty = New Rectangle(P, Q, CInt(Billprint_Wid * 0.4), Lin)
                        Tmp_Str = "Total Points"
                    End If
                    e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Qty, FSt)
                    ' The value row starts directly under the headings.
                    Q = Rect_Desc.Top + Rect_Desc.Height
                    Rect_Desc = New Rectangle(P, Q, CInt(Billprint_Wid * 0.4), Lin)
                    Fnt_Ht = New Font(Dis_Font, 10, FontStyle.Bold).Height
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        Tmp_Str = String.Empty
                        ' Opening is the head points less this bill's detail points, Earned is the
                        ' detail points and Closing is the head points. Head 250 and detail 30
                        ' give 220, 30 and 250. Any zero prints blank, and with no head points the
                        ' opening stays blank.
                        If Dv_Loyprg_Head.Count > 0 Then Tmp_Str = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                        If Dv_Loyprg_Dtl.Count > 0 And Val(Tmp_Str) <> 0 Then Tmp_Str = Val(Tmp_Str) - Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                        If Val(Tmp_Str) = 0 Then Tmp_Str = String.Empty
                        ' Point values draw with Fnt_desc, which is whatever the last item row's
                        ' Description override left in it, or the default 8 pt regular.
                        e.Graphics.DrawString(Tmp_Str, Fnt_desc, Brushes.Black, (Rect_Desc), FSt)
                        Rect_Rate = New Rectangle(Rect_Desc.Left + Rect_Desc.Width, Rect_Desc.Top, CInt(Billprint_Wid * 0.3), Lin)
                        Tmp_Str = String.Empty : If Dv_Loyprg_Dtl.Count > 0 Then Tmp_Str = Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                        If Val(Tmp_Str) = 0 Then Tmp_Str = String.Empty
                        e.Graphics.DrawString(Tmp_Str, Fnt_desc, Brushes.Black, (Rect_Rate), FSt)
                        Rect_Qty = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, CInt(Billprint_Wid * 0.3), Lin)
                    Else
                        Rect_Qty = New Rectangle(P, Q, CInt(Billprint_Wid * 0.4), Lin)
                    End If
                    Tmp_Str = String.Empty : If Dv_Loyprg_Head.Count > 0 Then Tmp_Str = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                    If Val(Tmp_Str) = 0 Then Tmp_Str = String.Empty
                    e.Graphics.DrawString(Tmp_Str, Fnt_desc, Brushes.Black, (Rect_Qty), FSt)
                    Fnt_Ht = New Font(Dis_Font, 8, FontStyle.Regular).Height
                    ' Q ends at the bottom of the value row, so the next section measures from
                    ' there.
                    Q = Rect_Desc.Top + Rect_Desc.Height
                End If
            End If


            If CustOffer <> String.Empty Then

                ' Customer Offers starts 10 below the previous section rather than a full row.
                Q = Q + 10

                Rect_Tmp = New Rectangle(P, Q, Billprint_Wid, Lin) : Pen.Color = Color.Gray : e.Graphics.DrawRectangle(Pen, Rect_Tmp)
                e.Graphics.DrawString("Customer Offers", New Font(Dis_Font, 10, FontStyle.Bold), Brushes.Black, Rect_Tmp, FSt) : Q = Rect_Tmp.Top + Rect_Tmp.Height

                Rect_Tmp = New Rectangle(P, Q, Billprint_Wid, Lin)
                ' FillRectangle takes the pen's brush while the pen is light grey, which shades
                ' the column-heading row. The pen then turns grey for the outline.
                Pen.Color = Color.LightGray : e.Graphics.FillRectangle(Pen.Brush, Rect_Tmp) : Pen.Color = Color.Gray : e.Graphics.DrawRectangle(Pen, Rect_Tmp)

                ' Offer table layout: the serial column is 40 wide, the offer text takes 70% of
                ' the rest, and the quantity follows it.
                Rect_Desc = New Rectangle(P, Q, 40, Lin)
                ' At 300 wide the offer columns are 40, 182 and 78. The text column takes CInt(260
                ' × 0.7) and the quantity column takes what is left.
                Rect_Desc_CustOffer = New Rectangle(Rect_Desc.Left + Rect_Desc.Width, Rect_Desc.Top, CInt((Billprint_Wid - 40) * 0.7), Lin)
                Rect_Qty_CustOffer = New Rectangle(Rect_Desc_CustOffer.Left + Rect_Desc_CustOffer.Width, Rect_Desc_CustOffer.Top, Billprint_Wid - Rect_Desc.Width - Rect_Desc_CustOffer.Width, Lin)

                Tmp_Str = "Sno." : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Desc, FSt)
                Tmp_Str = "Customer Offer List" : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Desc_CustOffer, FSt)
                Tmp_Str = "BillQty" : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Qty_CustOffer, FSt)


                Dim CustOffer_Dtl() As String = Split(CustOffer, vbCrLf)

                For i = 0 To UBound(CustOffer_Dtl)
                    Q = Q + Lin
                    ' Each line splits into serial, offer text and billed quantity, and all three
                    ' print as stored text.
                    Dim CustOffer_Desc() As String = Split(CustOffer_Dtl(i), "-+-") : Bill_Desc = Trim(CustOffer_Desc(0)) : Data_Str = Trim(CustOffer_Desc(1)) : Tmp_Str = Trim(CustOffer_Desc(2))

                    Rect_Desc = New Rectangle(P, Q, 40, Lin)
                    Rect_Desc_CustOffer = New Rectangle(Rect_Desc.Left + Rect_Desc.Width, Rect_Desc.Top, CInt((Billprint_Wid - 40) * 0.7), Lin)
                    Rect_Qty_CustOffer = New Rectangle(Rect_Desc_CustOffer.Left + Rect_Desc_CustOffer.Width, Rect_Desc_CustOffer.Top, Billprint_Wid - Rect_Desc.Width - Rect_Desc_CustOffer.Width, Lin)

                    e.Graphics.DrawString(Bill_Desc, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Desc, FSt)
                    e.Graphics.DrawString(Data_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Desc_CustOffer, FSt)
                    e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Qty_CustOffer, FSt)

                Next
                ' Redraws the border from the heading row down to the last offer row.
                Rect_Tmp = New Rectangle(P, Rect_Tmp.Top, Billprint_Wid, Rect_Qty_CustOffer.Top + Rect_Qty_CustOffer.Height - Rect_Tmp.Top)
                e.Graphics.DrawRectangle(Pen, Rect_Tmp)

                ' Q moves to the bottom of the bordered table.
                Q = Rect_Tmp.Top + Rect_Tmp.Height
            End If


            If Dv_Deliv.Count > 0 Then
                ' The delivery section needs a Dv_Deliv row and at least one of these: crates,
                ' collected items, a delivery boy id above 0, or remarks.
                If Dv_Crate.Count > 0 Or DelivItem <> String.Empty Or Val(Dv_Deliv(0)("Deliv_By").ToString) > 0 Or Dv_Deliv(0)("deliv_remarks").ToString <> String.Empty Then
                    ' The section title sits one row below the previous section, and Lin goes back
                    ' to 15 for the delivery rows.
                    Q = Q + Lin
                    Rect_Tmp = New Rectangle(P, Q, Billprint_Wid, Lin) : Pen.Color = Color.Gray

                    e.Graphics.DrawString("Home Delivery Bill", New Font(Dis_Font, 10, FontStyle.Bold), Brushes.Black, Rect_Tmp, FSt) : Q = Rect_Tmp.Top + Rect_Tmp.Height : Lin = 15
                    Fnt_Ht = New Font(Dis_Font, 8, FontStyle.Regular).Height
                    If DelivItem <> String.Empty Then
                        Rect_Tmp = New Rectangle(P, Q, Billprint_Wid, Lin) : Pen.Color = Color.Gray

                        Fnt_Ht = New Font(Dis_Font, 10, FontStyle.Bold).Height
                        e.Graphics.DrawString("Delivered Product List", New Font(Dis_Font, 10, FontStyle.Bold), Brushes.Black, Rect_Tmp, FSt) : Q = Rect_Tmp.Top + Rect_Tmp.Height

                        Rect_Tmp = New Rectangle(P, Q, Billprint_Wid, Lin)
                        Pen.Color = Color.Black : e.Graphics.DrawLine(Pen, P, Rect_Tmp.Top, Billprint_Wid, Rect_Tmp.Top)
                        Pen.DashStyle = Drawing2D.DashStyle.Solid : e.Graphics.DrawLine(Pen, P, Rect_Tmp.Top + Rect_Tmp.Height, Billprint_Wid, Rect_Tmp.Top + Rect_Tmp.Height) : Pen.Color = Color.Gray

                        ' The delivered list uses 50, 17 and 13 percent and has no amount column,
                        ' so it covers the same left 80% as the return list.
                        Rect_Desc = New Rectangle(P, Q, CInt(Billprint_Wid * 0.5), Lin)
                        Rect_Rate = New Rectangle(Rect_Desc.Left + Rect_Desc.Width, Rect_Desc.Top, CInt(Billprint_Wid * 0.17), Lin)
                        Rect_Qty = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, CInt(Billprint_Wid * 0.13), Lin)

                        ' Product uses Fnt_desc, the item-row description font, while Rate and Qty
                        ' use Verdana 8 bold, so the headings can differ in style.
                        Tmp_Str = "Product" : e.Graphics.DrawString(Tmp_Str, Fnt_desc, Brushes.Black, Rect_Desc, FSt)
                        Tmp_Str = "Rate" : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Rate, FEn)
                        Tmp_Str = "Qty" : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Qty, FEn)

                        Fnt_Ht = New Font(Dis_Font, 8, FontStyle.Regular).Height
                        Dim DelivItem_Dtl() As String = Split(DelivItem, vbCrLf)
                        For i = 0 To UBound(DelivItem_Dtl)
                            Q = Q + Lin
                            Dim DelivItem_Desc() As String = Split(DelivItem_Dtl(i), "-+-") : Bill_Desc = Trim(DelivItem_Desc(0))
                            ' The rate text is converted back with CDbl and formatted again, while
                            ' the quantity prints as stored.
                            Bill_Selling = CDbl(Trim(DelivItem_Desc(1))) : Prn_Qty = Trim(DelivItem_Desc(2))

                            Rect_Desc = New Rectangle(P, Q, CInt(Billprint_Wid * 0.5), Lin)
                            Rect_Rate = New Rectangle(Rect_Desc.Left + Rect_Desc.Width, Rect_Desc.Top, CInt(Billprint_Wid * 0.17), Lin)
                            Rect_Qty = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, CInt(Billprint_Wid * 0.13), Lin)

                            e.Graphics.DrawString(Bill_Desc, Fnt_desc, Brushes.Black, Rect_Desc, FSt)
                            e.Graphics.DrawString(Format(Val(Bill_Selling), Format_AmtWithPaise), Fnt_desc, Brushes.Black, Rect_Rate, FEn)
                            e.Graphics.DrawString(Prn_Qty, Fnt_desc, Brushes.Black, Rect_Qty, FEn)
                        Next
                        ' Rect_Tmp is stretched from the heading row to the bottom of the last
                        ' product row, and a closing line is drawn at that bottom.
                        Rect_Tmp = New Rectangle(P, Rect_Tmp.Top, Billprint_Wid, Rect_Qty.Top + Rect_Qty.Height - Rect_Tmp.Top)
                        e.Graphics.DrawLine(Pen, P, Rect_Tmp.Top + Rect_Tmp.Height, Billprint_Wid, Rect_Tmp.Top + Rect_Tmp.Height)

                    End If
                    If Val(Dv_Deliv(0)("Deliv_By").ToString) > 0 Then
                        ' Each delivery part chains from the bottom of Rect_Tmp. That is the
                        ' product list when one was drawn, otherwise the section title row.
                        Q = Rect_Tmp.Top + Rect_Tmp.Height
                        Rect_Tmp = New Rectangle(P, Q, Billprint_Wid, Lin) : Pen.Color = Color.Black

                        e.Graphics.DrawLine(Pen, P, Rect_Tmp.Top + Rect_Tmp.Height, Billprint_Wid, Rect_Tmp.Top + Rect_Tmp.Height)
                        ' The label column is 78 wide, and the delivery boy's name takes the rest
                        ' of the width.
                        Rect_Desc = New Rectangle(P, Q, 78, Lin) : Rect_Desc_DeliOffer = New Rectangle(Rect_Desc.Left + Rect_Desc.Width, Rect_Desc.Top, Billprint_Wid - Rect_Desc.Width, Lin)

                        ' Dv_DelivBoy must be sorted on the delivery boy id. An id missing from it
                        ' makes the indexing below throw into the Catch.
                        Mst_Row = Dv_DelivBoy.Find(Val(Dv_Deliv(0)("Deliv_By").ToString)) : Tmp_Str = "Deliv Boy"

                        Fnt_Ht = New Font(Dis_Font, 10, FontStyle.Bold).Height
                        e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 10, FontStyle.Bold), Brushes.Black, Rect_Desc, FSt)

                        ' LSet pads or cuts the name to exactly 20 characters.
                        Tmp_Str = LSet(Dv_DelivBoy(Mst_Row)("DelBoy_Name").ToString, 20)
                        Fnt_Ht = New Font(Dis_Font, 8, FontStyle.Bold).Height
                        e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Desc_DeliOffer, FSt)
                        Fnt_Ht = New Font(Dis_Font, 8, FontStyle.Regular).Height
                    End If
                    If Dv_Deliv(0)("deliv_remarks").ToString <> String.Empty Then
                        Q = Rect_Tmp.Top + Rect_Tmp.Height
                        Rect_Tmp = New Rectangle(P, Q, Billprint_Wid, Lin) : Pen.Color = Color.Gray
                        e.Graphics.DrawLine(Pen, P, Rect_Tmp.Top + Rect_Tmp.Height, Billprint_Wid, Rect_Tmp.Top + Rect_Tmp.Height)
                        Rect_Desc = New Rectangle(P, Q, 78, Lin) : Rect_Desc_DeliOffer = New Rectangle(Rect_Desc.Left + Rect_Desc.Width, Rect_Desc.Top, Billprint_Wid - Rect_Desc.Width, Lin)

                        Tmp_Str = "Deliv Rem"
                        Fnt_Ht = New Font(Dis_Font, 10, FontStyle.Bold).Height
                        Pen.Color = Color.Gray : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 10, FontStyle.Bold), Brushes.Black, Rect_Desc, FSt)
                        ' LSet cuts remarks longer than 20 characters at 20, and they print in 12
                        ' bold.
                        Tmp_Str = LSet(Dv_Deliv(0)("deliv_remarks").ToString, 20)
                        Fnt_Ht = New Font(Dis_Font, 12, FontStyle.Bold).Height
                        e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 12, FontStyle.Bold), Brushes.Black, Rect_Desc_DeliOffer, FSt)

                        Fnt_Ht = New Font(Dis_Font, 8, FontStyle.Regular).Height
                    End If


                    If Dv_Crate.Count > 0 Then
                        Q = Rect_Tmp.Top + Rect_Tmp.Height

                        ' The crate row is boxed in grey, with the Crate label in its own 60-wide
                        ' box.
                        Rect_Tmp = New Rectangle(P, Q, Billprint_Wid, Lin) : Pen.Color = Color.Gray : e.Graphics.DrawRectangle(Pen, Rect_Tmp)

                        Rect_Desc = New Rectangle(P, Q, 60, Lin) : Rect_Desc_Crt = New Rectangle(Rect_Desc.Left + Rect_Desc.Width, Rect_Desc.Top, Billprint_Wid - Rect_Desc.Width, Lin)

                        Tmp_Str = "Crate" : Pen.Color = Color.Gray
                        Fnt_Ht = New Font(Dis_Font, 10, FontStyle.Bold).Height

                        e.Graphics.DrawRectangle(Pen, Rect_Desc)
                        e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 10, FontStyle.Bold), Brushes.Black, Rect_Desc, FSt)
                        Tmp_Str = ""
                        ' Crate ids are joined with commas on one line.
                        For i = 0 To Dv_Crate.Count - 1
                            If Tmp_Str <> "" Then Tmp_Str = Tmp_Str + ","
                            ' Crate ids 4, 7 and 9 print as 4,7,9, with no space after the commas,
                            ' all in one 15-high row.
                            Tmp_Str = Tmp_Str & Dv_Crate(i)("Crate_Id")
                        Next

                        Fnt_Ht = New Font(Dis_Font, 8, FontStyle.Regular).Height
                        Fnt_Ht = New Font(Dis_Font, 18, FontStyle.Bold).Height
                        e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 10, FontStyle.Bold), Brushes.Black, Rect_Desc_Crt, FSt)
                        Fnt_Ht = New Font(Dis_Font, 8, FontStyle.Regular).Height

                    End If
                    ' Q ends under the last delivery part drawn, whichever part that was.
                    Q = Rect_Tmp.Top + Rect_Tmp.Height
                End If

            End If


            If Dv_Note.Count > 0 Then

                If Dv_Note(0)("Bill_Note").ToString <> String.Empty Then
                    Q = Q + 10
                    ' The note row is two lines high and the text is padded to 20 characters.
                    Rect_Tmp = New Rectangle(P, Q, Billprint_Wid, Lin * 2) : Pen.Color = Color.Gray
                    ' The label column is 78 wide and the note takes the rest, both two rows, or
                    ' 30, high.
                    Rect_Desc = New Rectangle(P, Q, 78, Lin * 2) : Rect_Desc_DeliNote = New Rectangle(Rect_Desc.Left + Rect_Desc.Width, Rect_Desc.Top, Billprint_Wid - Rect_Desc.Width, Lin * 2)
                    Tmp_Str = "Note"

                    Fnt_Ht = New Font(Dis_Font, 10, FontStyle.Bold).Height
                    Pen.Color = Color.Gray : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 10, FontStyle.Bold), Brushes.Black, Rect_Desc, FSt)
                    Tmp_Str = LSet(Dv_Note(0)("Bill_Note").ToString, 20)
                    Fnt_Ht = New Font(Dis_Font, 16, FontStyle.Bold).Height
                    ' The note prints in 16 bold, and LSet also cuts a longer note at 20
                    ' characters.
                    e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 16, FontStyle.Bold), Brushes.Black, Rect_Desc_DeliNote, FSt)
                    Fnt_Ht = New Font(Dis_Font, 8, FontStyle.Regular).Height

                    ' Q moves below the note row only when a note was printed.
                    Q = Rect_Tmp.Top + Rect_Tmp.Height
                End If

            End If


            If PassItem <> String.Empty Then

                ' The pass-item section starts one row below the previous section.
                Q = Q + Lin

                Rect_Tmp = New Rectangle(P, Q, Billprint_Wid, Lin) : Pen.Color = Color.Gray
                Fnt_Ht = New Font(Dis_Font, 10, FontStyle.Bold).Height
                e.Graphics.DrawString("Pass Item List", New Font(Dis_Font, 10, FontStyle.Bold), Brushes.Black, Rect_Tmp, FSt) : Q = Rect_Tmp.Top + Rect_Tmp.Height

                Rect_Tmp = New Rectangle(P, Q, Billprint_Wid, Lin)
                Pen.Color = Color.LightGray : Pen.Color = Color.Black : e.Graphics.DrawLine(Pen, P, Rect_Tmp.Top, Billprint_Wid, Rect_Tmp.Top)
                Pen.DashStyle = Drawing2D.DashStyle.Solid : e.Graphics.DrawLine(Pen, P, Rect_Tmp.Top + Rect_Tmp.Height, Billprint_Wid, Rect_Tmp.Top + Rect_Tmp.Height) : Pen.Color = Color.Gray

                ' The columns are 50, 13 and 20 percent, with quantity before amount, which is the
                ' reverse of the return list.
                Rect_Desc = New Rectangle(P, Q, CInt(Billprint_Wid * 0.5), Lin)
                Rect_Qty = New Rectangle(Rect_Desc.Left + Rect_Desc.Width, Rect_Desc.Top, CInt(Billprint_Wid * 0.13), Lin)
                Rect_Amt = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, CInt(Billprint_Wid * 0.2), Lin)

                Tmp_Str = "Product" : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Desc, FSt)
                Tmp_Str = "Qty" : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Qty, FEn)
                Tmp_Str = "Amt" : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, Rect_Amt, FEn)

                Fnt_Ht = New Font(Dis_Font, 8, FontStyle.Regular).Height
                Dim PassItem_Dtl() As String = Split(PassItem, vbCrLf)
                For i = 0 To UBound(PassItem_Dtl)
                    Q = Q + Lin
                    ' Field order matches how PassItem was built: name, billed quantity, net
                    ' value.
                    Dim PassItem_Desc() As String = Split(PassItem_Dtl(i), "-+-") : Bill_Desc = Trim(PassItem_Desc(0)) : PassItem_Bal_Qty = Trim(PassItem_Desc(1)) : Data_Str = Trim(PassItem_Desc(2))

                    Rect_Desc = New Rectangle(P, Q, CInt(Billprint_Wid * 0.5), Lin)
                    Rect_Qty = New Rectangle(Rect_Desc.Left + Rect_Desc.Width, Rect_Desc.Top, CInt(Billprint_Wid * 0.13), Lin)
                    Rect_Amt = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, CInt(Billprint_Wid * 0.2), Lin)

                    e.Graphics.DrawString(Bill_Desc, Fnt_desc, Brushes.Black, Rect_Desc, FSt)
                    ' The net value text is converted back with CDbl and formatted again.
                    e.Graphics.DrawString(Format(CDbl(Data_Str), Format_AmtWithPaise), Fnt_amt, Brushes.Black, Rect_Amt, FEn)
                    e.Graphics.DrawString(PassItem_Bal_Qty, Fnt_qty, Brushes.Black, Rect_Qty, FEn)
                Next
                Rect_Tmp = New Rectangle(P, Rect_Tmp.Top, Billprint_Wid, Rect_Amt.Top + Rect_Amt.Height - Rect_Tmp.Top)
                Pen.Color = Color.Gray : e.Graphics.DrawLine(Pen, P, Rect_Tmp.Top + Rect_Tmp.Height, Billprint_Wid, Rect_Tmp.Top + Rect_Tmp.Height)

                ' The total row sits under the closing line. Its amount box starts at 50% and is
                ' 33% wide, 150 and 99 at 300 wide, and it has no label.
                Q = Rect_Tmp.Top + Rect_Tmp.Height
                Rect_Tmp = New Rectangle(P, Q, Billprint_Wid, Lin)
                Pen.Color = Color.Gray : e.Graphics.DrawLine(Pen, P, Rect_Tmp.Top + Rect_Tmp.Height, Billprint_Wid, Rect_Tmp.Top + Rect_Tmp.Height)
                Rect_Desc = New Rectangle(P, Q, CInt(Billprint_Wid * 0.5), Lin)
                Rect_Amt = New Rectangle(Rect_Desc.Left + Rect_Desc.Width, Rect_Desc.Top, CInt(Billprint_Wid * 0.33), Lin)

                ' Shows the sum built in the item loop.
                Tmp_Str = RSet(Format(PassItem_Tot_Nt_Amt, Format_AmtWithPaise), 10)
                Fnt_Ht = New Font(Dis_Font, 10, FontStyle.Bold).Height
                e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 10, FontStyle.Bold), Brushes.Black, Rect_Amt, FEn)

                Fnt_Ht = New Font(Dis_Font, 8, FontStyle.Regular).Height

            End If

            Fnt_Ht = New Font(Dis_Font, 8, FontStyle.Bold).Height
            Lin = 15
            ' Each non-empty message gets one centred row, and empty ones leave no gap.
            If sales_print_ini.Message_1 <> "" Then Q += Lin : Rect_Message = New Rectangle(P, Q, Billprint_Wid, Lin) : Tmp_Str = Sales_Print_Ini.Message_1 : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Message, FCt)
            ' VB names are case-insensitive, so sales_print_ini is the same object as
            ' Sales_Print_Ini. With only messages 1, 2 and 5 set, Q moves 45 and the three rows
            ' sit directly under one another.
            If sales_print_ini.Message_2 <> "" Then Q += Lin : Rect_Message = New Rectangle(P, Q, Billprint_Wid, Lin) : Tmp_Str = Sales_Print_Ini.Message_2 : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Message, FCt)
            If sales_print_ini.Message_3 <> "" Then Q += Lin : Rect_Message = New Rectangle(P, Q, Billprint_Wid, Lin) : Tmp_Str = Sales_Print_Ini.Message_3 : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Message, FCt)
            If sales_print_ini.Message_4 <> "" Then Q += Lin : Rect_Message = New Rectangle(P, Q, Billprint_Wid, Lin) : Tmp_Str = Sales_Print_Ini.Message_4 : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Message, FCt)
            If sales_print_ini.Message_5 <> "" Then Q += Lin : Rect_Message = New Rectangle(P, Q, Billprint_Wid, Lin) : Tmp_Str = Sales_Print_Ini.Message_5 : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Message, FCt)

            If sales_print_ini.Message_6 <> "" Then Q += Lin : Rect_Message = New Rectangle(P, Q, Billprint_Wid, Lin) : Tmp_Str = Sales_Print_Ini.Message_6 : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Message, FCt)
            If sales_print_ini.Message_7 <> "" Then Q += Lin : Rect_Message = New Rectangle(P, Q, Billprint_Wid, Lin) : Tmp_Str = Sales_Print_Ini.Message_7 : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Message, FCt)
            If sales_print_ini.Message_8 <> "" Then Q += Lin : Rect_Message = New Rectangle(P, Q, Billprint_Wid, Lin) : Tmp_Str = Sales_Print_Ini.Message_8 : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Message, FCt)
            If sales_print_ini.Message_9 <> "" Then Q += Lin : Rect_Message = New Rectangle(P, Q, Billprint_Wid, Lin) : Tmp_Str = Sales_Print_Ini.Message_9 : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Message, FCt)
            If sales_print_ini.Message_10 <> "" Then Q += Lin : Rect_Message = New Rectangle(P, Q, Billprint_Wid, Lin) : Tmp_Str = Sales_Print_Ini.Message_10 : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Message, FCt)


            ' Messages 11 to 20 follow the same rule, so twenty set messages add 300 to Q at Lin
            ' 15.
            If sales_print_ini.Message_11 <> "" Then Q += Lin : Rect_Message = New Rectangle(P, Q, Billprint_Wid, Lin) : Tmp_Str = Sales_Print_Ini.Message_11 : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Message, FCt)
            If sales_print_ini.Message_12 <> "" Then Q += Lin : Rect_Message = New Rectangle(P, Q, Billprint_Wid, Lin) : Tmp_Str = Sales_Print_Ini.Message_12 : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Message, FCt)
            If sales_print_ini.Message_13 <> "" Then Q += Lin : Rect_Message = New Rectangle(P, Q, Billprint_Wid, Lin) : Tmp_Str = Sales_Print_Ini.Message_13 : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Message, FCt)
            If sales_print_ini.Message_14 <> "" Then Q += Lin : Rect_Message = New Rectangle(P, Q, Billprint_Wid, Lin) : Tmp_Str = Sales_Print_Ini.Message_14 : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Message, FCt)
            If sales_print_ini.Message_15 <> "" Then Q += Lin : Rect_Message = New Rectangle(P, Q, Billprint_Wid, Lin) : Tmp_Str = Sales_Print_Ini.Message_15 : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Message, FCt)
            If sales_print_ini.Message_16 <> "" Then Q += Lin : Rect_Message = New Rectangle(P, Q, Billprint_Wid, Lin) : Tmp_Str = Sales_Print_Ini.Message_16 : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Message, FCt)
            If sales_print_ini.Message_17 <> "" Then Q += Lin : Rect_Message = New Rectangle(P, Q, Billprint_Wid, Lin) : Tmp_Str = Sales_Print_Ini.Message_17 : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Message, FCt)
            If sales_print_ini.Message_18 <> "" Then Q += Lin : Rect_Message = New Rectangle(P, Q, Billprint_Wid, Lin) : Tmp_Str = Sales_Print_Ini.Message_18 : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Message, FCt)
            If sales_print_ini.Message_19 <> "" Then Q += Lin : Rect_Message = New Rectangle(P, Q, Billprint_Wid, Lin) : Tmp_Str = Sales_Print_Ini.Message_19 : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Message, FCt)
            If sales_print_ini.Message_20 <> "" Then Q += Lin : Rect_Message = New Rectangle(P, Q, Billprint_Wid, Lin) : Tmp_Str = Sales_Print_Ini.Message_20 : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 8, FontStyle.Bold), Brushes.Black, Rect_Message, FCt)

            ' The barcode control is created only inside the If below, and it is disposed there
            ' after drawing.
            Dim BarCode As C1.Win.C1BarCode.C1BarCode
            ' Val reads an empty or non-numeric height as 0, which leaves out the barcode
            ' altogether, and a negative value does the same.
            If Val(Prop_Print_Barcode_Height) > 0 Then
                ' Heights below 10 are raised to 10 and written back to Prop_Print_Barcode_Height,
                ' so the raised value stays after this page.
                Q += Lin * 2 : If CDbl(Prop_Print_Barcode_Height) < 10 Then Prop_Print_Barcode_Height = 10
                ' Q is not advanced past the barcode or the text under it. The footer image and
                ' the bottom skip start from the barcode's top, so FooterImage_Top has to allow
                ' for the barcode height.
                Rect_Message = New Rectangle(CInt(Billprint_Wid * 0.25) + P, Q, CInt(Billprint_Wid * 0.5), CInt(Prop_Print_Barcode_Height))

                BarCode = New C1.Win.C1BarCode.C1BarCode
                ' Code39 of the bill number, prefixed with "99" for delivery bills. The image is
                ' scaled into the middle half of the width.
                BarCode.CodeType = C1.Win.C1BarCode.CodeTypeEnum.Code39

                BarCode.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
                BarCode.Text = Trim(Dv_Head(0)("Bill_No").ToString) : If Prop_Print_Barcode_DeliveryBills = True Then BarCode.Text = "99" & BarCode.Text
                ' The Using block disposes the barcode image as soon as it has been drawn into the
                ' middle half of the width. At 300 wide that box starts at 75 and is 150 wide.
                Using objBarImage As Image = BarCode.Image
                    e.Graphics.DrawImage(objBarImage, Rect_Message)
                End Using

                ' The caption row starts 5 below the barcode's bottom edge and spans the same
                ' middle half.
                Rect_Message = New Rectangle(Rect_Message.Left, Rect_Message.Top + Rect_Message.Height + 5, Rect_Message.Width, Lin)
                ' The same text prints under the bars between asterisks, the start and stop
                ' character Code39 uses.
                Tmp_Str = "* " & BarCode.Text & " *" : e.Graphics.DrawString(Tmp_Str, New Font(Dis_Font, 10, FontStyle.Bold), Brushes.Black, Rect_Message, FCt)
                BarCode.Dispose()
            End If

            If sales_print_ini.FooterImage <> String.Empty Then
                ' The footer image starts FooterImage_Top below Q. A zero width runs to the right
                ' edge and a zero height uses 50. Q is not moved past the image.
                Q = Q + sales_print_ini.FooterImage_Top
                ' A missing footer file makes Image.FromFile throw into the Catch after everything
                ' above it has been drawn, so only the footer image and the bottom skip are lost.
                Dim ObjImage As Image = Image.FromFile(Sales_Print_Ini.FooterImage)
                Rect_Message = New Rectangle(Sales_Print_Ini.FooterImage_Left, Q, IIf(Sales_Print_Ini.FooterImage_Width <> 0, Sales_Print_Ini.FooterImage_Width, Billprint_Wid - Sales_Print_Ini.FooterImage_Left), IIf(Sales_Print_Ini.FooterImage_Height <> 0, Sales_Print_Ini.FooterImage_Height, 50))
                e.Graphics.DrawImage(ObjImage, Rect_Message)
                ' Disposed right after drawing, like the header image, which releases the file.
                ObjImage.Dispose()
            End If

            ' The loop runs Bottom_Skip + 1 times. A setting of 0 still adds one row, and 3 adds
            ' four rows, 60 at Lin = 15.
            For K = 0 To Sales_Print_Ini.Bottom_Skip : Q = Q + Lin : Next
            ' Puts nothing visible on the page; it only draws at the final position reached.
            e.Graphics.DrawString("", New Font(Dis_Font, 8, FontStyle.Regular), Brushes.Black, P, Q)
        Catch Ex As Exception
            ' Any exception shows a message and leaves the page with whatever was drawn so far.
            ' HasMorePages stays unset, so the job ends after this page.
            Call ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_11", Ex, "", MsgBoxStyle.Critical)
            ' Exit Sub leaves through the empty Finally, and everything drawn inside the Try stays
            ' on the page.
            Exit Sub
        Finally
        End Try
    End Sub

End Class
