' Draws one complete sales bill onto the graphics of a PrintPage event, working down the page with
' a single running y position. The header row Dv_Head(0) supplies the bill-level amounts and the
' Dv_Dtl rows supply the items, while the other views are looked up by key to add names,
' deliveries, salesmen, tenders, tax and customer details. While walking the items it builds
' delimited text lists for returns, delivered goods, customer offers, salesmen and pass items, and
' prints them as small tables after the totals. Sales_WinPrint_Job_22 first calls it against a
' bitmap when RollSheet is set, so the final height left in PC_Height can size the custom paper.
' It then attaches the same method as the real PrintPage handler, so on roll paper the whole
' drawing runs twice, and any settings it writes back are already changed before the printed pass.
Imports System.Math
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic.FileIO
Imports C1.Win.C1Report
Imports RawPrint

Partial Public Class Cls_Print

    ''' <summary>
    ''' PrintPage handler that draws one whole sales bill from Dv_Head, Dv_Dtl and the related
    ''' views. Layout comes from Sales_Print_Ini and the Config_Var and Prop settings. Print_Height
    ''' is the running y position; each section starts from it and leaves it at its bottom edge.
    ''' HasMorePages is never set, so the bill always prints as one page however long it runs. Any
    ''' exception shows an error and stops drawing at that point.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_22(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' C is the scratch text handed to nearly every DrawString call and is overwritten before
        ' each use. The two list strings start as Nothing. VB string comparison treats Nothing as
        ' equal to String.Empty, so their first "<> String.Empty" checks are False and the first
        ' entry is added without a leading line break.
        Dim C, Qty, Str_Customer_offers_List, Str_Item_Details_Void_Qty As String
        ' Billed_User_Name starts empty and collects salesman ids from the item rows, separated by
        ' commas, with a vbCrLf inserted once the accumulated text grows long. The salesman
        ' section later splits it on vbCrLf and prints one line per part.
        Dim Billed_User_Name As String = String.Empty
        ' RW_Item is reused as the row index for every DataView.Find in this method. Find returns
        ' -1 when no row matches the view's sort key, so a negative value means the lookup found
        ' nothing.
        Dim RW_Item As Integer
        Dim TmpAns As String
        ' Int_Decimal is the item's decimal count from Dv_Item and builds every quantity pattern
        ' for the row. For example, 0 gives "#0" and 3 gives "#0.000". It is reset to 0 on each
        ' row before the item lookup.
        Dim Int_Decimal As Integer
        ' Str_ItemFree holds the pass list: one entry per qualifying item, entries joined by
        ' vbCrLf and fields by "-+-", in the order name, quantity and net amount.
        Dim Str_ItemFree As String
        ' Str_Mtr is handed to Get_Mtr_N_Qty_Data together with the quantity text and is then
        ' drawn in the Rect_Free column of the same row.
        Dim Str_Mtr As String
        Dim Item_Id As String
        ' Str_Item_Name first holds the display name and is then overwritten with the item id once
        ' the name row is drawn. Str_Item_Name_Rec keeps the name for the delivered list and the
        ' pass list.
        Dim Str_Item_Name As String
        Dim Str_Item_Name_Rec As String
        ' Int_Companycode holds the row's Bill_Item_Code as a number and is the key used to find
        ' the item in Dv_Item.
        Dim Int_Companycode As Long
        Dim Str_Lang_Name As String
        Dim Item_Rate As Double
        ' Per-row values, all reread from the current Dv_Dtl row on each pass of the item loop.
        ' Ro_Qty may be divided by the row's meter value before use, while RoFree_Qty never is.
        Dim Delivery_Qty, Ro_Qty, RoFree_Qty, Item_Disc_Perc, MRP, Item_Disc_Amt, Item_Offer_Disc_Amt, Exch_Disc_Amount, ItemBasic_GrossAmt, ItemNet_Amount, Gst As Double
        ' Max_Decimal_Places starts at 0 and only grows, ending as the largest Int_Decimal among
        ' the printed rows. The total quantity in the totals box is formatted with it.
        Dim Max_Decimal_Places As Integer
        ' Bill-level amounts are read once from Dv_Head(0) before the item loop. The totals
        ' section prints each charge or deduction among them only when it is non-zero.
        Dim Bill_Net_Amt, Bill_Item_Disc_Amt, Bill_Paym_SrvChrg_Amt, Bill_TCS_Amt, Bill_Packing_Amt, Bill_Freight_Amt, Bill_Redeem_Dis_amt, Bill_Tender_Cash_Amt, Bill_Round_Off_Amt, Bill_Cash_Disc1_Amt, Bill_Paym_Cash_Tender, Bill_Vat_Amt, Bill_Total_Qty, Bill_BasicAmt, BillExchangeAmount, Bill_Cash_Disc2_Amt, Bill_Item_Disc2_Amt, Bill_Cash_Disc1_Perc, Bill_Cash_Disc2_Perc As Double
        Dim Bill_Discount As Double
        Dim Bill_Cash_Disc_Amt As Double
        ' TotalVoidQty sums ItemBasic_GrossAmt over the return rows, those whose billed and free
        ' quantities are both zero or negative. A non-zero sum turns on the Sales and Return
        ' section under the item box.
        Dim TotalVoidQty As Double
        ' int counts every Dv_Dtl row that is not voided, printed items and return rows alike. It
        ' drives the separator test, the serial numbers in the customer offers table and the Items
        ' figure in the totals.
        Dim int As Integer
        Dim Str_Offer_Print As String
        ' int_remind is the item's reminder flag and int_remph its quantity threshold. Both feed
        ' the pass-list test and are reset to 0 on each row, so an item missing from Dv_Item never
        ' qualifies.
        Dim int_remind, int_remph As Integer
        ' Deliv_Item_Info collects delivered items when no delivery prefix is configured. It uses
        ' the same "-+-" field layout as the other lists: name, rate and quantity.
        Dim Deliv_Item_Info As String = String.Empty
        ' Total_Bill_Print adds up the net amounts of the pass-list entries and is printed in the
        ' row under that list.
        Dim Total_Bill_Print As Double
        Dim Bill_Meter As Double
        Dim Item_Meter_Conf As Integer
        ' Width comes from the margin bounds, but drawing starts at x 0 rather than
        ' MarginBounds.Left. Every rectangle is therefore measured from the graphics origin.
        Dim Print_width As Int32 = e.MarginBounds.Width
        Dim Print_Height As Int32 = 0
        Dim Print_Left_Margin As Integer = 0
        ' Print_Gap is the current row height and changes by section. It is 15 in the header, 20
        ' from 161, LineItemHeight for items, 15 for totals, 20 from 912 and 15 for the messages.
        Dim Print_Gap As Integer = 15
        ' Arr_item and Arr_data are reused by every Split of the collected lists. Which of the two
        ' holds the rows and which holds the fields differs from one section to the next.
        Dim Arr_item, Arr_data As Array
        ' Three StringFormats give left, right and centred text. All three also centre vertically,
        ' so text sits in the middle of each row rectangle whatever its height.
        Dim MyFormatStrName As New System.Drawing.StringFormat
        Dim MyFormatStrFar As New System.Drawing.StringFormat
        Dim MyFormatStrCenter As New System.Drawing.StringFormat
        ' One pen serves every line, box outline and fill. Its Color and DashStyle carry over from
        ' one block to the next, so each block sets the colour again before drawing, and every
        ' colour change is followed by the Print_Boxes test.
        Dim Print_Rect As New Rectangle : Dim MyPen As New Pen(Drawing.Color.Gray, 1)
        ' Rect_Box outlines the item area and later the payment areas. Its height is only known
        ' once the rows inside it have been drawn.
        Dim Rect_Box As New Rectangle
        ' The column rectangles are reused across sections. In the item table the "Rate" caption
        ' and values go in Rect_Amt and the "Amt" caption and amounts go in Rect_Rate, while
        ' Rect_Free takes the meter, kilogram or piece column.
        Dim Rect_Prod As New Rectangle
        Dim Rect_Rate As New Rectangle
        Dim Rect_MRP As New Rectangle
        Dim Rect_Qty As New Rectangle
        Dim Rect_Free As New Rectangle
        Dim Rect_Amt As New Rectangle
        ' Arial is the font for fixed captions and the fallback for any column override whose font
        ' name is left empty.
        Dim Font_Name As String = "Arial"
        MyFormatStrName.Alignment = StringAlignment.Near
        MyFormatStrName.LineAlignment = StringAlignment.Center
        MyFormatStrFar.Alignment = StringAlignment.Far
        MyFormatStrFar.LineAlignment = StringAlignment.Center
        MyFormatStrCenter.Alignment = StringAlignment.Center
        MyFormatStrCenter.LineAlignment = StringAlignment.Center

        ' Font is reassigned before most drawing steps. A step that does not set it uses whatever
        ' the previous step left in it.
        Dim Font As System.Drawing.Font
        Try
            ' The page is filled white before anything else so later drawing lands on a blank
            ' background.
            Fill_Printpage_White(sender, e)
            ' The header image is optional. It is drawn after the white fill and before any text,
            ' so text drawn later lands on top of it.
            If Sales_Print_Ini.Image <> String.Empty Then
                ' The image is loaded from disk on every page event, including the measuring call
                ' made for roll paper.
                Dim curImage As System.Drawing.Image = System.Drawing.Image.FromFile(Sales_Print_Ini.Image)
                ' A zero image width fills from Image_Left to the right edge, and a zero height
                ' defaults to 50.
                Print_Rect = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, Print_width - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(curImage, Print_Rect)
                ' The image is disposed right after drawing, so the file is not held open between
                ' prints.
                curImage.Dispose()
            End If
            C = ""
            ' The company title prints only when it has non-space text. It takes the first row
            ' from y 0 across the full width, 15 high, in underlined Arial 8.
            If Trim(Prop_CompTitle) <> String.Empty Then
                C = Prop_CompTitle
                Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Underline)
                Print_Rect = New Rectangle(0, 0, Print_width, Print_Gap)
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrCenter)
            End If
            C = ""
            ' Unlike the title and tag line, the company name block always runs, even when
            ' Prop_CompName is empty.
            C = Prop_CompName
            ' A top of -999 blanks the company name. The font, rectangle and draw call still run
            ' with an empty string.
            If Sales_Print_Ini.CompName_Top = -999 Then C = ""
            ' The font is built bold and is then replaced with a regular one when
            ' CompName_Font_Bold is 0. Any other value keeps it bold.
            Font = New System.Drawing.Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, System.Drawing.FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then Font = New System.Drawing.Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, System.Drawing.FontStyle.Regular)
            ' A zero width is replaced by the rest of the line and written back into
            ' Sales_Print_Ini, so it stays set for later pages. For example, width 280 with left
            ' 20 gives 260. The tag line and address lines follow the same rule.
            If Sales_Print_Ini.CompName_Width = 0 Then Sales_Print_Ini.CompName_Width = Print_width - Sales_Print_Ini.CompName_Left
            ' The rectangle comes straight from the CompName left, top, width and height settings.
            ' Print_Height plays no part in it.
            Print_Rect = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)
            ' Only the first letter of the align setting counts, in either case. L aligns left, R
            ' aligns right, and anything else, empty included, centres.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrFar)
            Else
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrCenter)
            End If

            ' The tag line prints only when Prop_CompTagLine has non-space text. Its settings
            ' follow the same rules as the company name, including a top of -999 to blank the
            ' text.
            If Trim(Prop_CompTagLine) <> String.Empty Then
                C = Prop_CompTagLine
                If Sales_Print_Ini.CompTagLine_Top = -999 Then C = ""
                Font = New System.Drawing.Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, System.Drawing.FontStyle.Bold)
                If Sales_Print_Ini.CompTagLine_Font_Bold = 0 Then Font = New System.Drawing.Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, System.Drawing.FontStyle.Regular)
                If Sales_Print_Ini.CompTagLine_Width = 0 Then Sales_Print_Ini.CompTagLine_Width = Print_width - Sales_Print_Ini.CompTagLine_Left
                Print_Rect = New Rectangle(Sales_Print_Ini.CompTagLine_Left, Sales_Print_Ini.CompTagLine_Top, Sales_Print_Ini.CompTagLine_Width, Sales_Print_Ini.CompTagLine_Height)
                If Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
                ElseIf Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrFar)
                Else
                    e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrCenter)
                End If
            End If

            Font = New System.Drawing.Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, System.Drawing.FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then Font = New System.Drawing.Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, System.Drawing.FontStyle.Regular)
            C = Prop_CompAddr
            If Sales_Print_Ini.CompAddr1_Width = 0 Then Sales_Print_Ini.CompAddr1_Width = Print_width - Sales_Print_Ini.CompAddr1_Left
            Print_Rect = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, Sales_Print_Ini.CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrFar)
            Else
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrCenter)
            End If

            Font = New System.Drawing.Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, System.Drawing.FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then Font = New System.Drawing.Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, System.Drawing.FontStyle.Regular)
            ' Place, city and PIN are joined with single spaces. A blank part leaves a doubled
            ' space.
            C = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            If Sales_Print_Ini.CompAddr2_Width = 0 Then Sales_Print_Ini.CompAddr2_Width = Print_width - Sales_Print_Ini.CompAddr2_Left
            Print_Rect = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, Sales_Print_Ini.CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrFar)
            Else
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrCenter)
            End If

            ' Print_Left_Margin stays 0 throughout, so every flowing row starts at the graphics
            ' origin.
            Print_Left_Margin = 0
            Print_Height = Print_Rect.Y
            Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
            ' The GSTIN text is built first and then blanked by two separate tests: an empty
            ' number, or GST details turned off.
            C = "GSTin : " & Prop_CompTin.Trim
            If Prop_CompTin.Trim = "" Then C = ""
            ' GSTIN is blanked when there is no number or GST details are off. The phone still
            ' draws right-aligned in the same rectangle, so the row is always used.
            If Prop_Print_Vat_Details = False Then C = "" 'if print gst is false then not print pin and tin 

            Print_Height = Print_Height + Print_Gap
            Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
            e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
            ' The phone is drawn into the same rectangle as the GSTIN, right-aligned, so both
            ' share one row. An empty phone draws an empty string.
            C = "Ph " & Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then C = ""
            e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrFar)

            ' The separator line sits at the bottom edge of the GSTIN row and spans from x 0 to
            ' the full width.
            Print_Height = Print_Height + Print_Gap
            MyPen.Color = System.Drawing.Color.Gray
            ' With boxes off, lines, fills and borders are drawn with a transparent pen. Layout
            ' and spacing stay identical whether boxes print or not, and every later Print_Boxes
            ' check works the same way.
            If Sales_Print_Ini.Print_Boxes = False Then MyPen.Color = System.Drawing.Color.Transparent
            e.Graphics.DrawLine(MyPen, Print_Left_Margin, Print_Height, Print_width, Print_Height)
            ' DUPLICATE adds one 15-high row only on reprints. Otherwise the next section is
            ' measured from the separator line itself.
            If Prop_Duplicate = True Then
                C = "DUPLICATE"
                Print_Height = Print_Height + Print_Gap
                Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrCenter)
            End If
            ' From here rows are 20 high, for the caption badge, the bill number and the date and
            ' cashier rows.
            Print_Gap = 20
            Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
            ' Payment type SP, CA, CC or WL selects the caption. Any other code, empty included,
            ' prints CREDIT BILL.
            If Trim(Dv_Head(0).Item("Bill_Paym_Type").ToString & "") = "SP" Then
                C = "SPLIT BILL"
            ElseIf Trim(Dv_Head(0).Item("Bill_Paym_Type").ToString & "") = "CA" Then
                C = "CASH BILL"
            ElseIf Trim(Dv_Head(0).Item("Bill_Paym_Type").ToString & "") = "CC" Then
                C = "CARD BILL"
            ElseIf Trim(Dv_Head(0).Item("Bill_Paym_Type").ToString & "") = "WL" Then
                C = "WALLET BILL"
            Else
                C = "CREDIT BILL"
            End If
            ' When tender details are off, the caption is plain BILL whatever the payment type.
            If Sales_Print_Ini.Print_Tender_Dtl = 0 Then C = "BILL"
            ' The badge row begins one 20-unit gap below the separator, or below the top of the
            ' DUPLICATE row when that prints.
            Print_Height = Print_Height + Print_Gap
            ' The bill type badge takes the left 35% of the row, drawn as a filled black box with
            ' white text.
            Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, 0.35 * Print_width, Print_Gap)
            ' The shared pen is set to a solid dash style here. The item loop later switches it to
            ' dots for the separators between items.
            MyPen.DashStyle = Drawing2D.DashStyle.Solid
            MyPen.Color = System.Drawing.Color.Black
            If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
            e.Graphics.FillRectangle(MyPen.Brush, Print_Rect)
            e.Graphics.DrawString(C, Font, System.Drawing.Brushes.White, Print_Rect, MyFormatStrCenter)


            ' The bill number box shows Bill_Ref_No, while the barcode near the end encodes
            ' Bill_No.
            TmpAns = Trim(Dv_Head(0).Item("Bill_Ref_No").ToString)
            C = TmpAns.Trim
            Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
            ' The bill number box takes the right 35% of the width. The Bill No label at 193 sits
            ' in the 30% immediately to its left, right-aligned against it.
            Print_Rect = New Rectangle(Print_width - (0.35 * Print_width), Print_Height, 0.35 * Print_width, Print_Gap)
            MyPen.Color = System.Drawing.Color.Gray
            If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
            ' The bill number gets a gray outline, and its text is centred in the right 35% of the
            ' row.
            e.Graphics.DrawRectangle(MyPen, Print_Rect)
            e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrCenter)
            C = "Bill No"
            ' The label rectangle is measured back from the box's left edge. With a width of 280
            ' the box runs from 182 for 98 units and the label from 98 for 84, leaving the left 98
            ' for the badge.
            Print_Rect = New Rectangle(Print_Rect.Left - (0.3 * Print_width), Print_Height, 0.3 * Print_width, Print_Gap)
            e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrFar)


            ' A 5-unit gap separates the bill number row from the date row.
            Print_Height = Print_Rect.Top + Print_Rect.Height + 5
            C = "Date"
            ' Date and time share one row of four cells sized 21%, 30%, 23% and 26% of the width.
            ' The cashier row below uses the same split.
            Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, 0.21 * Print_width, Print_Gap)
            ' In the date and cashier rows each label cell is filled light gray and outlined in
            ' black. Each value cell gets only a gray outline.
            MyPen.Color = System.Drawing.Color.LightGray
            If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
            e.Graphics.FillRectangle(MyPen.Brush, Print_Rect)
            MyPen.Color = System.Drawing.Color.Black
            If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
            e.Graphics.DrawRectangle(MyPen, Print_Rect)
            e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
            ' The time at 223 uses a 12-hour clock with AM/PM.
            C = Format(Dv_Head(0).Item("Bill_Date"), "dd/MM/yyyy")
            ' Each cell starts where the previous one ended. With a width of 280 the four cells
            ' are 59, 84, 64 and 73 wide after rounding, which together fill exactly 280.
            Print_Rect = New Rectangle(Print_Rect.Left + Print_Rect.Width, Print_Height, 0.3 * Print_width, Print_Gap)
            MyPen.Color = System.Drawing.Color.Gray
            If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
            e.Graphics.DrawRectangle(MyPen, Print_Rect)
            e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)

            C = "Time"
            Print_Rect = New Rectangle(Print_Rect.Left + Print_Rect.Width, Print_Height, 0.23 * Print_width, Print_Gap)
            MyPen.Color = System.Drawing.Color.LightGray
            If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
            e.Graphics.FillRectangle(MyPen.Brush, Print_Rect)
            MyPen.Color = System.Drawing.Color.Black
            If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
            e.Graphics.DrawRectangle(MyPen, Print_Rect)
            e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
            C = Format(Dv_Head(0).Item("Bill_Time"), "hh:mm:ss tt")
            Print_Rect = New Rectangle(Print_Rect.Left + Print_Rect.Width, Print_Height, 0.26 * Print_width, Print_Gap)
            MyPen.Color = System.Drawing.Color.Gray
            If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
            e.Graphics.DrawRectangle(MyPen, Print_Rect)
            e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)

            ' The cashier row sits directly under the date row, with no gap.
            Print_Height = Print_Rect.Top + Print_Rect.Height
            C = "Cashier"
            Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, 0.21 * Print_width, Print_Gap)
            MyPen.Color = System.Drawing.Color.LightGray
            If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
            e.Graphics.FillRectangle(MyPen.Brush, Print_Rect)
            MyPen.Color = System.Drawing.Color.Black
            If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
            e.Graphics.DrawRectangle(MyPen, Print_Rect)
            e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
            ' The cashier cell shows the current Login_Id, not a column of the bill record.
            C = Login_Id
            Print_Rect = New Rectangle(Print_Rect.Left + Print_Rect.Width, Print_Height, 0.3 * Print_width, Print_Gap)
            MyPen.Color = System.Drawing.Color.Gray
            If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
            e.Graphics.DrawRectangle(MyPen, Print_Rect)
            e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
            C = "Counter"
            Print_Rect = New Rectangle(Print_Rect.Left + Print_Rect.Width, Print_Height, 0.23 * Print_width, Print_Gap)
            MyPen.Color = System.Drawing.Color.LightGray
            If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
            e.Graphics.FillRectangle(MyPen.Brush, Print_Rect)
            MyPen.Color = System.Drawing.Color.Black
            If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
            e.Graphics.DrawRectangle(MyPen, Print_Rect)
            e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)


            ' The counter value is the header's Ctr_Code, trimmed.
            C = Trim(Dv_Head(0).Item("Ctr_Code").ToString)

            Print_Rect = New Rectangle(Print_Rect.Left + Print_Rect.Width, Print_Height, 0.26 * Print_width, Print_Gap)
            MyPen.Color = System.Drawing.Color.Gray
            If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
            e.Graphics.DrawRectangle(MyPen, Print_Rect)
            e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)

            ' A 10-unit gap separates the cashier row from the item header.
            Print_Height = Print_Rect.Top + Print_Rect.Height + 10
            ' The column header row spans the full width, 20 high, shaded and outlined. The column
            ' rectangles set next are laid over it.
            Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
            MyPen.Color = System.Drawing.Color.LightGray
            If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
            e.Graphics.FillRectangle(MyPen.Brush, Print_Rect)
            MyPen.Color = System.Drawing.Color.Gray
            If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
            e.Graphics.DrawRectangle(MyPen, Print_Rect)
            ' Column captions use Arial 9 bold.
            Font = New System.Drawing.Font(Font_Name, 9, FontStyle.Bold)
            C = "Description"
            ' Header column layouts depend on the MRP and rate flags, and each layout's widths add
            ' up to 100% of the width. Rect_Free is the meter or kilogram column. Any flag
            ' combination not matched below, including values other than 0 and 1, falls to the
            ' rate-only Else branch.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                ' With both MRP and rate shown there are six columns at 20, 15, 15, 14, 13 and 23
                ' percent. With a width of 280 they start at 0, 56, 98, 140, 179 and 215.
                Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, 0.2 * Print_width, Print_Gap)
                Rect_MRP = New Rectangle(Rect_Prod.Left + Rect_Prod.Width, Rect_Prod.Top, 0.15 * Print_width, Print_Gap)
                Rect_Amt = New Rectangle(Rect_MRP.Left + Rect_MRP.Width, Rect_MRP.Top, 0.15 * Print_width, Print_Gap)
                Rect_Free = New Rectangle(Rect_Amt.Left + Rect_Amt.Width, Rect_Amt.Top, 0.14 * Print_width, Print_Gap)
                Rect_Qty = New Rectangle(Rect_Free.Left + Rect_Free.Width, Rect_Free.Top, 0.13 * Print_width, Print_Gap)
                Rect_Rate = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, 0.23 * Print_width, Print_Gap)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, 0.3 * Print_width, Print_Gap)
                Rect_Free = New Rectangle(Rect_Prod.Left + Rect_Prod.Width, Rect_Prod.Top, 0.15 * Print_width, Print_Gap)
                Rect_Qty = New Rectangle(Rect_Free.Left + Rect_Free.Width, Rect_Free.Top, 0.2 * Print_width, Print_Gap)
                Rect_Rate = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, 0.35 * Print_width, Print_Gap)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, 0.2 * Print_width, Print_Gap)
                Rect_MRP = New Rectangle(Rect_Prod.Left + Rect_Prod.Width, Rect_Prod.Top, 0.2 * Print_width, Print_Gap)
                Rect_Free = New Rectangle(Rect_MRP.Left + Rect_MRP.Width, Rect_MRP.Top, 0.15 * Print_width, Print_Gap)
                Rect_Qty = New Rectangle(Rect_Free.Left + Rect_Free.Width, Rect_Free.Top, 0.15 * Print_width, Print_Gap)
                Rect_Rate = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, 0.3 * Print_width, Print_Gap)
            Else
                Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, 0.2 * Print_width, Print_Gap)
                Rect_Amt = New Rectangle(Rect_Prod.Left + Rect_Prod.Width, Rect_Prod.Top, 0.2 * Print_width, Print_Gap)
                Rect_Free = New Rectangle(Rect_Amt.Left + Rect_Amt.Width, Rect_Amt.Top, 0.15 * Print_width, Print_Gap)
                Rect_Qty = New Rectangle(Rect_Free.Left + Rect_Free.Width, Rect_Free.Top, 0.15 * Print_width, Print_Gap)
                Rect_Rate = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, 0.3 * Print_width, Print_Gap)
            End If
            With Sales_Print_Ini
                ' A column with Print set to 1 in Sales_Print_Ini replaces the computed rectangle
                ' with an absolute left and width. Other columns keep their percentage positions,
                ' so mixed settings can overlap.
                If Val(.Print_Item_Desc(.Print)) = 1 Then Rect_Prod = New Rectangle(Val(.Print_Item_Desc(.Left)), Print_Height, Val(.Print_Item_Desc(.Width)), Print_Gap)
                If Val(.Print_Item_Rate(.Print)) = 1 Then Rect_Amt = New Rectangle(Val(.Print_Item_Rate(.Left)), Print_Height, Val(.Print_Item_Rate(.Width)), Print_Gap)
                If Val(.Print_Item_MRP(.Print)) = 1 Then Rect_MRP = New Rectangle(Val(.Print_Item_MRP(.Left)), Print_Height, Val(.Print_Item_MRP(.Width)), Print_Gap)
                If Val(.Print_Item_Qty(.Print)) = 1 Then Rect_Qty = New Rectangle(Val(.Print_Item_Qty(.Left)), Print_Height, Val(.Print_Item_Qty(.Width)), Print_Gap)
                If Val(.Print_Item_Amt(.Print)) = 1 Then Rect_Rate = New Rectangle(Val(.Print_Item_Amt(.Left)), Print_Height, Val(.Print_Item_Amt(.Width)), Print_Gap)
            End With
            e.Graphics.DrawString("Product", Font, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrName)
            ' The Rate and MRP captions follow the config flags alone. An override rectangle for a
            ' column whose flag is 0 gets no caption.
            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                e.Graphics.DrawString("Rate", Font, System.Drawing.Brushes.Black, Rect_Amt, MyFormatStrFar)
            End If
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                e.Graphics.DrawString("MRP", Font, System.Drawing.Brushes.Black, Rect_MRP, MyFormatStrFar)
            End If
            ' Metal and bakery shops label the two quantity columns Kg and Pcs. Other shops use
            ' Mtr or Pcs and Qty. The label order follows Prop_Skip_Pcs_Calculation, matching the
            ' division at 387.
            If Installed_Business_Type = Relax_Business_Type.MetalShop Or Installed_Business_Type = Relax_Business_Type.Bakery_Sweets Then
                If Val(Prop_Skip_Pcs_Calculation) = 0 Then
                    e.Graphics.DrawString("Kg", Font, System.Drawing.Brushes.Black, Rect_Free, MyFormatStrFar)
                    e.Graphics.DrawString("Pcs", Font, System.Drawing.Brushes.Black, Rect_Qty, MyFormatStrFar)
                Else
                    e.Graphics.DrawString("Pcs", Font, System.Drawing.Brushes.Black, Rect_Free, MyFormatStrFar)
                    e.Graphics.DrawString("Kg", Font, System.Drawing.Brushes.Black, Rect_Qty, MyFormatStrFar)
                End If
            Else
                If Val(Prop_Skip_Pcs_Calculation) = 0 Then
                    e.Graphics.DrawString("Mtr", Font, System.Drawing.Brushes.Black, Rect_Free, MyFormatStrFar)
                    e.Graphics.DrawString("Qty", Font, System.Drawing.Brushes.Black, Rect_Qty, MyFormatStrFar)
                Else
                    e.Graphics.DrawString("Pcs", Font, System.Drawing.Brushes.Black, Rect_Free, MyFormatStrFar)
                    e.Graphics.DrawString("Qty", Font, System.Drawing.Brushes.Black, Rect_Qty, MyFormatStrFar)
                End If
            End If

            ' The amount caption always prints, in Rect_Rate, whatever the flags.
            e.Graphics.DrawString("Amt", Font, System.Drawing.Brushes.Black, Rect_Rate, MyFormatStrFar) ' amount 
            ' The item box starts under the header row. Its height is only set at 684, once the
            ' last row is known.
            Rect_Box = New Rectangle(Rect_Prod.Left, Rect_Prod.Top + Rect_Prod.Height, Print_width, 0)
            ' int starts at 0, so the first non-void row makes it 1.
            int = 0

            ' Bill_Paym_Cash_Return later decides whether the Tender and Balance rows print in the
            ' payment section.
            Dim Bill_Paym_Cash_Return As Double

            ' Each amount is read through ToString & "" and Val. A DBNull column becomes an empty
            ' string and Val of an empty string is 0, so missing amounts count as zero.
            Bill_BasicAmt = Val(Dv_Head(0).Item("Bill_Basic_Amt").ToString & "")
            Bill_Net_Amt = Val(Dv_Head(0).Item("Bill_Net_Amt").ToString & "")
            Bill_Item_Disc_Amt = Val(Dv_Head(0).Item("Bill_Item_Disc_Amt").ToString & "")
            Bill_Cash_Disc1_Perc = Val(Dv_Head(0).Item("Bill_Cash_Disc1_Perc").ToString & "")
            Bill_Cash_Disc1_Amt = Val(Dv_Head(0).Item("Bill_Cash_Disc1_Amt").ToString & "")
            Bill_Item_Disc2_Amt = Val(Dv_Head(0).Item("Bill_Item_Disc2_Amt").ToString & "")

            Bill_Cash_Disc2_Perc = Val(Dv_Head(0).Item("Bill_Cash_Disc2_Perc").ToString & "")
            Bill_Cash_Disc2_Amt = Val(Dv_Head(0).Item("Bill_Cash_Disc2_Amt").ToString & "")

            BillExchangeAmount = Val(Dv_Head(0).Item("Bill_Exchange_amt").ToString & "")
            Bill_Vat_Amt = Val(Dv_Head(0).Item("Bill_Vat_Amt").ToString & "")


            Bill_Paym_SrvChrg_Amt = Val(Dv_Head(0).Item("Bill_Paym_SrvChrg_Amt").ToString & "")
            Bill_TCS_Amt = Val(Dv_Head(0).Item("Bill_TCS_Amt").ToString & "")
            Bill_Packing_Amt = Val(Dv_Head(0).Item("Bill_Packing_Amt").ToString & "")
            Bill_Freight_Amt = Val(Dv_Head(0).Item("Bill_Freight_Amt").ToString & "")
            Bill_Round_Off_Amt = Val(Dv_Head(0).Item("Bill_Round_Off_Amt").ToString & "")



            Bill_Redeem_Dis_amt = Val(Dv_Head(0).Item("Bill_Redeem_Dis_amt").ToString & "")

            Bill_Paym_Cash_Tender = Val(Dv_Head(0).Item("Bill_Paym_Cash_Tender").ToString & "")
            Bill_Paym_Cash_Return = Val(Dv_Head(0).Item("Bill_Paym_Cash_Return").ToString & "")
            Bill_Total_Qty = Val(Dv_Head(0).Item("Bill_Total_Qty").ToString & "")
            ' Verdana 8 bold is the default for item rows and becomes the base of every column
            ' font. Font keeps it through the item loop and the return section, so the E & O.E.
            ' note below is drawn in it.
            Font = New System.Drawing.Font("Verdana", 8, FontStyle.Bold)
            ' Item name rows use the configured LineItemHeight. The sub-rows for free, discount,
            ' exchange and delivery are fixed at 15.
            Print_Gap = Sales_Print_Ini.LineItemHeight
            Bill_Cash_Disc_Amt = Bill_Cash_Disc1_Amt + Bill_Cash_Disc2_Amt


            ' These scratch values are rewritten by each column override in turn and again by the
            ' net total override, so no column inherits another's font settings.
            Dim Font_Name_Language As String = Font_Name
            Dim Font_Name_Language_Size As Integer = 8
            Dim Font_Name_Language_Bold As Boolean = False
            Dim FontStr As System.Drawing.FontStyle
            ' Every column font starts as the Verdana 8 bold above. Overrides from 497 onward
            ' replace them on the first printed row and keep applying to later rows.
            Dim Font_Item_Desc_Temp As System.Drawing.Font = Font
            Dim Font_Item_MRP_Temp As System.Drawing.Font = Font
            Dim Font_Item_Qty_Temp As System.Drawing.Font = Font
            Dim Font_Item_Rate_Temp As System.Drawing.Font = Font
            Dim Font_Item_Amt_Temp As System.Drawing.Font = Font


            ' Rows are read in the view's current order, which is also the order they print in.
            For rowCnt As Integer = 0 To Dv_Dtl.Count - 1
                ' Rows with any non-zero Bill_Void_Qty are skipped before anything is read. They
                ' add nothing to the item count, the savings, the return list or the salesman
                ' list.
                If Val(Dv_Dtl(rowCnt).Item("Bill_Void_Qty").ToString & "") <> 0 Then Continue For
                ' Val turns the item code text into the number used as the Dv_Item key. A
                ' non-numeric code becomes 0.
                Int_Companycode = Val(Dv_Dtl(rowCnt).Item("Bill_Item_Code").ToString & "")
                ' The bill row's own name, trimmed and uppercased, is the fallback when the item
                ' master has no row or the item's Item_ID is "0".
                Str_Item_Name = Trim(Dv_Dtl(rowCnt).Item("Bill_Item_Name").ToString & "").ToUpper
                Ro_Qty = Val(Dv_Dtl(rowCnt).Item("Bill_Qty").ToString & "")
                Bill_Meter = Val(Dv_Dtl(rowCnt).Item("Bill_Meter").ToString & "")
                ' When Prop_Skip_Pcs_Calculation is 0 and the row carries a meter value, the
                ' billed quantity is divided by it before display. For example, Bill_Qty 12 with
                ' Bill_Meter 4 prints 3. A zero meter is skipped so the quantity stays finite.
                If Val(Prop_Skip_Pcs_Calculation) = 0 And Bill_Meter <> 0 Then Ro_Qty = Ro_Qty / Bill_Meter
                ' The free quantity is never divided by the meter value, unlike Ro_Qty.
                RoFree_Qty = Val(Dv_Dtl(rowCnt).Item("Bill_Free_Qty").ToString & "")
                ' Item_Rate is the row's selling price. It is shown in the Rate column and used in
                ' the MRP saving.
                Item_Rate = Val(Dv_Dtl(rowCnt).Item("Bill_Selling").ToString & "")
                MRP = Val(Dv_Dtl(rowCnt).Item("Bill_Mrp").ToString & "")
                Item_Disc_Perc = Val(Dv_Dtl(rowCnt).Item("Bill_Item_Disc_Perc").ToString & "")
                Item_Disc_Amt = Val(Dv_Dtl(rowCnt).Item("Bill_Item_Disc_Amt").ToString & "")
                ' Item_Offer_Disc_Amt comes from the row's Bill_Item_Disc2_Amt column.
                Item_Offer_Disc_Amt = Val(Dv_Dtl(rowCnt).Item("Bill_Item_Disc2_Amt").ToString & "")
                Exch_Disc_Amount = Val(Dv_Dtl(rowCnt).Item("Bill_Exchange_amt").ToString & "") 'added for offer setup bill wise item exchange discount
                ' The row's basic amount is what prints in the amount column, not its net amount.
                ItemBasic_GrossAmt = Val(Dv_Dtl(rowCnt).Item("Bill_Basic_Amt").ToString & "")
                ' The net amount is used only by the pass list and its total.
                ItemNet_Amount = Val(Dv_Dtl(rowCnt).Item("Bill_Net_Amt").ToString & "")
                Gst = Val(Dv_Dtl(rowCnt).Item("Bill_Vat_Amt").ToString & "")

                ' A non-blank Bill_Cust_Offer puts the row into the customer offers table.
                Str_Offer_Print = Trim(Dv_Dtl(rowCnt).Item("Bill_Cust_Offer").ToString & "")            'added for customer_offers

                ' The row's batch leads to its variant, whose Var_ID is used as the printed id.
                ' A batch missing from Dv_Batch leaves the variant unfound.
                RW_Item = Dv_Batch.Find(Val(Dv_Dtl(rowCnt).Item("Bill_Batch_Code").ToString & ""))
                ' The batch row's Batch_Variant_Code is looked up in Dv_Variant. RW_Item then
                ' holds the variant index, or -1.
                If RW_Item >= 0 Then RW_Item = Dv_Variant.Find(Val(Dv_Batch(RW_Item).Item("Batch_Variant_Code").ToString & ""))
                ' Declared with an initializer inside the loop, SelectedBarcode is set back to an
                ' empty string on every row.
                Dim SelectedBarcode As String = ""

                ' A variant id, when found, replaces the item id shown under the name at 465.
                If RW_Item >= 0 Then SelectedBarcode = Dv_Variant(RW_Item).Item("Var_ID") & ""

                ' Find matches Int_Companycode against Dv_Item's sort key. RW_Item is overwritten
                ' here, as the variant index has already been used.
                RW_Item = Dv_Item.Find(Int_Companycode)
                ' Decimals and reminder values are reset so an item missing from Dv_Item shows
                ' whole numbers and never enters the pass list.
                Int_Decimal = 0 : int_remind = 0 : int_remph = 0 : Str_Lang_Name = String.Empty : Item_Id = String.Empty
                If RW_Item >= 0 Then
                    Int_Decimal = Val(Dv_Item(RW_Item).Item("item_decimal").ToString & "")
                    int_remind = Val(Dv_Item(RW_Item).Item("item_is_remind").ToString & "")
                    int_remph = Val(Dv_Item(RW_Item).Item("item_remind_qty").ToString & "")
                    Item_Meter_Conf = Val(Dv_Item(RW_Item).Item("Item_Meter_Conf").ToString & "")
                    ' Item_Id is trimmed text, so the tests below compare it with the string "0".
                    Item_Id = Trim(Dv_Item(RW_Item).Item("Item_ID").ToString & "")
                    ' An Item_ID of 0 keeps the name stored on the bill row. Any other item takes
                    ' its name from the item master.
                    If Item_Id <> "0" Then Str_Item_Name = Trim(Dv_Item(RW_Item).Item("item_name").ToString & "").ToUpper
                    ' The variant id replaces Item_Id only when the item itself was found. A found
                    ' variant with an item missing from Dv_Item leaves Item_Id empty.
                    If SelectedBarcode <> "" Then  'added for item_id not selected
                        Item_Id = SelectedBarcode
                    End If
                    ' The regional short name replaces the English name only when the item id is
                    ' not 0, a regional font is set and the short name is not blank.
                    ' Prop_Regional_Langauge is used as the font family at 459.
                    If Trim(Dv_Item(RW_Item).Item("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item(RW_Item).Item("item_lngShort_Name").ToString & "") <> "" Then Str_Lang_Name = Trim(Dv_Item(RW_Item).Item("item_lngShort_Name").ToString & "")
                End If

                ' MRP is raised to the selling rate when it is lower. This keeps the per-unit
                ' saving (MRP - Item_Rate) added at 569 from ever going negative.
                If MRP < Item_Rate Then MRP = Item_Rate

                ' Delivery_Qty starts at 0 on each row and stays 0 unless Dv_DelivDtl holds a row
                ' for this Bill_sno.
                Delivery_Qty = 0
                If Dv_DelivDtl.Count > 0 Then
                    ' Delivery and salesman details are both keyed by the bill row's Bill_sno, not
                    ' by the item.
                    RW_Item = Dv_DelivDtl.Find(Val(Dv_Dtl(rowCnt).Item("Bill_sno").ToString & ""))
                    If RW_Item >= 0 Then
                        ' The Deliv_Qty text is converted to Double on assignment.
                        Delivery_Qty = Dv_DelivDtl(RW_Item).Item("Deliv_Qty").ToString
                        ' Delivery_Qty is a Double, so the formatted string converts straight back
                        ' to a number. The net effect is rounding to the item's decimals. For
                        ' example, 2.456 with 2 decimals becomes 2.46.
                        Delivery_Qty = Format(Delivery_Qty, IIf(Int_Decimal = 0, "#0", "#0." & New String("0", Int_Decimal)))
                    End If
                End If
                ' The salesman chain runs from Bill_sno to SalesMan_Code in Dv_SalesMan_Dtl, then
                ' from SalesMan_Code to SalesMan_Id in Dv_SalesMan_Mast. A miss at either step
                ' adds nothing.
                If Dv_SalesMan_Dtl.Count > 0 Then
                    RW_Item = Dv_SalesMan_Dtl.Find(Val(Dv_Dtl(rowCnt).Item("Bill_sno").ToString & ""))
                    If RW_Item >= 0 Then
                        RW_Item = Dv_SalesMan_Mast.Find(Val(Dv_SalesMan_Dtl(RW_Item).Item("SalesMan_Code").ToString))
                        If RW_Item >= 0 Then
                            ' Wrapping both sides in commas makes the test match whole ids only,
                            ' so an id of 1 is not found inside 12. Each salesman is listed once
                            ' however many rows name them.
                            If InStr("," & Billed_User_Name & ",", "," & Dv_SalesMan_Mast(RW_Item).Item("SalesMan_Id").ToString & ",") = 0 Then
                                ' The 40-character test measures the whole accumulated text,
                                ' earlier lines included. Once it passes 40, every further id
                                ' starts a new line. The lines are split again at 1271.
                                If Len(Billed_User_Name & "," & Dv_SalesMan_Mast(RW_Item).Item("SalesMan_Id").ToString) > 40 Then Billed_User_Name = Billed_User_Name & vbCrLf
                                ' A comma is added only when text already exists, so the very
                                ' first id has no leading comma.
                                If Billed_User_Name <> "" Then Billed_User_Name = Billed_User_Name & ","
                                Billed_User_Name = Billed_User_Name & Dv_SalesMan_Mast(RW_Item).Item("SalesMan_Id").ToString
                            End If
                        End If
                    End If
                End If
                int += 1
                ' Rows with a positive billed or free quantity are printed as items. Every other
                ' row, with both quantities zero or negative, goes to the Else branch. There it is
                ' only collected into the return list printed after the item box.
                If Ro_Qty > 0 Or RoFree_Qty > 0 Then
                    ' Format rounds to the item's decimals. With 2 decimals, 1.5 prints 1.50; with
                    ' 0 decimals it prints 2.
                    Qty = Format(Ro_Qty, IIf(Int_Decimal = 0, "#0", "#0." & New String("0", Int_Decimal)))
                    ' Only printed rows can raise Max_Decimal_Places. Return rows use their own
                    ' decimals for display but never widen the total quantity.
                    If Int_Decimal > Max_Decimal_Places Then Max_Decimal_Places = Int_Decimal
                    ' Each item starts below the previous row's last drawn line, because every
                    ' sub-row moves Rect_Prod down.
                    Print_Height = Rect_Prod.Top + Rect_Prod.Height
                    ' The dotted separator is drawn only between items, never above the first.
                    If int > 1 Then
                        MyPen.Color = System.Drawing.Color.Gray
                        If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                        ' Setting Dot here changes the shared pen. It is set back to Solid in the
                        ' totals section.
                        MyPen.DashStyle = Drawing2D.DashStyle.Dot
                        e.Graphics.DrawLine(MyPen, Print_Left_Margin, Print_Height, Print_width, Print_Height)
                    End If
                    ' The name row spans the full width at LineItemHeight, above the row of column
                    ' values.
                    Dim Rect_Item_Name As New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)

                    ' A regional name is drawn with Prop_Regional_Langauge as the font family and
                    ' Language_Font_Size as the size, in the style of the current Font, which is
                    ' bold.
                    If Str_Lang_Name <> "" Then
                        Draw_With_Temp_Font(e.Graphics, Str_Lang_Name, New System.Drawing.Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, Font.Style), System.Drawing.Brushes.Black, Rect_Item_Name, MyFormatStrName)
                    Else
                        e.Graphics.DrawString(Str_Item_Name, Font_Item_Desc_Temp, System.Drawing.Brushes.Black, Rect_Item_Name, MyFormatStrName)
                    End If
                    ' Str_Lang_Name is cleared once the name row is drawn. From here on the row's
                    ' cells use Str_Item_Name.
                    If Not Sales_Print_Ini.Print_ItemId Then Item_Id = ""
                    Str_Lang_Name = ""
                    ' After the name row the product column shows the item id instead of the name,
                    ' or nothing when Print_ItemId is off. The delivered list and the pass list
                    ' take the name from Str_Item_Name_Rec.
                    Str_Item_Name_Rec = Str_Item_Name
                    ' From here the product cell of the value row, and of a free-only row, shows
                    ' Item_Id or an empty string.
                    Str_Item_Name = Item_Id & ""

                    ' The value row starts one LineItemHeight below the top of the name row.
                    Print_Height = Print_Height + Print_Gap

                    ' These data widths are set separately from the header at 275 and differ in
                    ' three of the four layouts. A change to one layout needs a matching change in
                    ' the other.
                    If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                        ' The data layout for MRP plus rate is identical to the header: 20, 15,
                        ' 15, 14, 13 and 23 percent.
                        Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, 0.2 * Print_width, Print_Gap)
                        Rect_MRP = New Rectangle(Rect_Prod.Left + Rect_Prod.Width, Rect_Prod.Top, 0.15 * Print_width, Print_Gap)
                        Rect_Amt = New Rectangle(Rect_MRP.Left + Rect_MRP.Width, Rect_MRP.Top, 0.15 * Print_width, Print_Gap)
                        Rect_Free = New Rectangle(Rect_Amt.Left + Rect_Amt.Width, Rect_Amt.Top, 0.14 * Print_width, Print_Gap)
                        Rect_Qty = New Rectangle(Rect_Free.Left + Rect_Free.Width, Rect_Free.Top, 0.13 * Print_width, Print_Gap)
                        Rect_Rate = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, 0.23 * Print_width, Print_Gap)
                    ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                        ' The data layout with neither MRP nor rate is identical to the header:
                        ' 30, 15, 20 and 35 percent.
                        Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, 0.3 * Print_width, Print_Gap)
                        Rect_Free = New Rectangle(Rect_Prod.Left + Rect_Prod.Width, Rect_Prod.Top, 0.15 * Print_width, Print_Gap)
                        Rect_Qty = New Rectangle(Rect_Free.Left + Rect_Free.Width, Rect_Free.Top, 0.2 * Print_width, Print_Gap)
                        Rect_Rate = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, 0.35 * Print_width, Print_Gap)
                    ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                        ' The data layout for MRP only is 30, 15, 15, 15 and 25 percent, against
                        ' the header's 20, 20, 15, 15 and 30. With a width of 280 the MRP values
                        ' start at 84 while the MRP caption starts at 56.
                        Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, 0.3 * Print_width, Print_Gap)
                        Rect_MRP = New Rectangle(Rect_Prod.Left + Rect_Prod.Width, Rect_Prod.Top, 0.15 * Print_width, Print_Gap)
                        Rect_Free = New Rectangle(Rect_MRP.Left + Rect_MRP.Width, Rect_MRP.Top, 0.15 * Print_width, Print_Gap)
                        Rect_Qty = New Rectangle(Rect_Free.Left + Rect_Free.Width, Rect_Free.Top, 0.15 * Print_width, Print_Gap)
                        Rect_Rate = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, 0.25 * Print_width, Print_Gap)
                    Else

                        ' The data layout for rate only is 30, 15, 15, 15 and 25 percent, against
                        ' the header's 20, 20, 15, 15 and 30. With a width of 280 the rate values
                        ' start at 84 while the Rate caption starts at 56.
                        Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, 0.3 * Print_width, Print_Gap)
                        Rect_Amt = New Rectangle(Rect_Prod.Left + Rect_Prod.Width, Rect_Prod.Top, 0.15 * Print_width, Print_Gap)
                        Rect_Free = New Rectangle(Rect_Amt.Left + Rect_Amt.Width, Rect_Amt.Top, 0.15 * Print_width, Print_Gap)
                        Rect_Qty = New Rectangle(Rect_Free.Left + Rect_Free.Width, Rect_Free.Top, 0.15 * Print_width, Print_Gap)
                        Rect_Rate = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, 0.25 * Print_width, Print_Gap)
                    End If
                    With Sales_Print_Ini
                        If Val(.Print_Item_Desc(.Print)) = 1 Then
                            ' Overrides here also set height and font. An empty font name falls
                            ' back to Arial, and a size of 0 or less falls back to 8.
                            Rect_Prod = New Rectangle(Val(.Print_Item_Desc(.Left)), Print_Height, Val(.Print_Item_Desc(.Width)), Val(.Print_Item_Desc(.Height)))
                            ' Each override builds a new font from its own name, size and bold
                            ' settings. A column without an override keeps the font from any
                            ' earlier row's override, or else Verdana 8 bold.
                            Font_Name_Language = .Print_Item_Desc(.FontName)
                            If Font_Name_Language = String.Empty Then Font_Name_Language = Font_Name
                            Font_Name_Language_Size = Val(.Print_Item_Desc(.FontSize))
                            If Font_Name_Language_Size <= 0 Then Font_Name_Language_Size = 8
                            ' Any non-zero FontBold value gives bold. A 0 or an empty setting
                            ' gives regular.
                            Font_Name_Language_Bold = Val(.Print_Item_Desc(.FontBold)) <> 0
                            FontStr = FontStyle.Regular : If Font_Name_Language_Bold Then FontStr = FontStyle.Bold
                            Font_Item_Desc_Temp = New System.Drawing.Font(Font_Name_Language, Font_Name_Language_Size, FontStr)
                        End If

                        ' The rate override moves the rate values and sets Font_Item_Rate_Temp.
                        If Val(.Print_Item_Rate(.Print)) = 1 Then
                            Rect_Amt = New Rectangle(Val(.Print_Item_Rate(.Left)), Print_Height, Val(.Print_Item_Rate(.Width)), Val(.Print_Item_Rate(.Height)))
                            Font_Name_Language = .Print_Item_Rate(.FontName)
                            If Font_Name_Language = String.Empty Then Font_Name_Language = Font_Name
                            Font_Name_Language_Size = Val(.Print_Item_Rate(.FontSize))
                            If Font_Name_Language_Size <= 0 Then Font_Name_Language_Size = 8
                            Font_Name_Language_Bold = Val(.Print_Item_Rate(.FontBold)) <> 0
                            FontStr = FontStyle.Regular : If Font_Name_Language_Bold Then FontStr = FontStyle.Bold
                            Font_Item_Rate_Temp = New System.Drawing.Font(Font_Name_Language, Font_Name_Language_Size, FontStr)
                        End If

                        ' The MRP override moves the MRP values and sets Font_Item_MRP_Temp.
                        If Val(.Print_Item_MRP(.Print)) = 1 Then
                            Rect_MRP = New Rectangle(Val(.Print_Item_MRP(.Left)), Print_Height, Val(.Print_Item_MRP(.Width)), Val(.Print_Item_MRP(.Height)))
                            Font_Name_Language = .Print_Item_MRP(.FontName)
                            If Font_Name_Language = String.Empty Then Font_Name_Language = Font_Name
                            Font_Name_Language_Size = Val(.Print_Item_MRP(.FontSize))
                            If Font_Name_Language_Size <= 0 Then Font_Name_Language_Size = 8
                            Font_Name_Language_Bold = Val(.Print_Item_MRP(.FontBold)) <> 0
                            FontStr = FontStyle.Regular : If Font_Name_Language_Bold Then FontStr = FontStyle.Bold
                            Font_Item_MRP_Temp = New System.Drawing.Font(Font_Name_Language, Font_Name_Language_Size, FontStr)
                        End If

                        ' The quantity override font also serves the meter column, the free and
                        ' delivered quantities and the return quantities.
                        If Val(.Print_Item_Qty(.Print)) = 1 Then
                            Rect_Qty = New Rectangle(Val(.Print_Item_Qty(.Left)), Print_Height, Val(.Print_Item_Qty(.Width)), Val(.Print_Item_Qty(.Height)))
                            Font_Name_Language = .Print_Item_Qty(.FontName)
                            If Font_Name_Language = String.Empty Then Font_Name_Language = Font_Name
                            Font_Name_Language_Size = Val(.Print_Item_Qty(.FontSize))
                            If Font_Name_Language_Size <= 0 Then Font_Name_Language_Size = 8
                            Font_Name_Language_Bold = Val(.Print_Item_Qty(.FontBold)) <> 0
                            FontStr = FontStyle.Regular : If Font_Name_Language_Bold Then FontStr = FontStyle.Bold
                            Font_Item_Qty_Temp = New System.Drawing.Font(Font_Name_Language, Font_Name_Language_Size, FontStr)
                        End If

                        ' The amount override font also serves the discount, exchange and return
                        ' amounts.
                        If Val(.Print_Item_Amt(.Print)) = 1 Then
                            Rect_Rate = New Rectangle(Val(.Print_Item_Amt(.Left)), Print_Height, Val(.Print_Item_Amt(.Width)), Val(.Print_Item_Amt(.Height)))
                            Font_Name_Language = .Print_Item_Amt(.FontName)
                            If Font_Name_Language = String.Empty Then Font_Name_Language = Font_Name
                            Font_Name_Language_Size = Val(.Print_Item_Amt(.FontSize))
                            If Font_Name_Language_Size <= 0 Then Font_Name_Language_Size = 8
                            Font_Name_Language_Bold = Val(.Print_Item_Amt(.FontBold)) <> 0
                            FontStr = FontStyle.Regular : If Font_Name_Language_Bold Then FontStr = FontStyle.Bold
                            Font_Item_Amt_Temp = New System.Drawing.Font(Font_Name_Language, Font_Name_Language_Size, FontStr)
                        End If
                    End With

                    ' A row with a billed quantity draws the full value row in the column fonts.
                    If Ro_Qty > 0 Then
                        ' Qty and Str_Mtr are drawn in the quantity and meter columns right after
                        ' this call, so it runs before any drawing of the value row.
                        Get_Mtr_N_Qty_Data(Qty, Str_Mtr, Bill_Meter, Ro_Qty, Item_Meter_Conf)
                        If Str_Lang_Name <> "" Then
                            Draw_With_Temp_Font(e.Graphics, Str_Lang_Name, New System.Drawing.Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, Font.Style), System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrName)
                        Else
                            e.Graphics.DrawString(Str_Item_Name, Font_Item_Desc_Temp, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrName)
                        End If
                        ' Rate and MRP values follow the same config flags as their captions.
                        If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                            e.Graphics.DrawString(Format(Item_Rate, Format_AmtWithPaise), Font_Item_Rate_Temp, System.Drawing.Brushes.Black, Rect_Amt, MyFormatStrFar)
                        End If
                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                            e.Graphics.DrawString(Format(MRP, Format_AmtWithPaise), Font_Item_MRP_Temp, System.Drawing.Brushes.Black, Rect_MRP, MyFormatStrFar)
                        End If
                        e.Graphics.DrawString(Qty, Font_Item_Qty_Temp, System.Drawing.Brushes.Black, Rect_Qty, MyFormatStrFar)
                        e.Graphics.DrawString(Str_Mtr, Font_Item_Qty_Temp, System.Drawing.Brushes.Black, Rect_Free, MyFormatStrFar)
                        ' The row amount is ItemBasic_GrossAmt in the Format_AmtWithPaise pattern.
                        e.Graphics.DrawString(Format(ItemBasic_GrossAmt, Format_AmtWithPaise), Font_Item_Amt_Temp, System.Drawing.Brushes.Black, Rect_Rate, MyFormatStrFar)

                        ' The savings total grows by the MRP gap on the billed quantity. For
                        ' example, MRP 120, rate 100 and quantity 2 add 40. Free-only rows add
                        ' nothing here.
                        Bill_Cash_Disc_Amt += (MRP - Item_Rate) * Ro_Qty
                    ElseIf RoFree_Qty > 0 And Ro_Qty = 0 Then
                        Qty = Format(RoFree_Qty, IIf(Int_Decimal = 0, "#0", "#0." & New String("0", Int_Decimal)))
                        'check for meter configaration in item master 
                        Get_Mtr_N_Qty_Data(Qty, Str_Mtr, Bill_Meter, RoFree_Qty, Item_Meter_Conf)
                        If Str_Lang_Name <> "" Then
                            Draw_With_Temp_Font(e.Graphics, Str_Lang_Name, New System.Drawing.Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontStyle.Bold), System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrName)
                        Else
                            Draw_With_Temp_Font(e.Graphics, Str_Item_Name, New System.Drawing.Font(Font_Item_Desc_Temp.Name, Font_Item_Desc_Temp.Size, FontStyle.Bold), System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrName)
                        End If
                        If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                            Draw_With_Temp_Font(e.Graphics, Format(Item_Rate, Format_AmtWithPaise), New System.Drawing.Font(Font_Item_Rate_Temp.Name, Font_Item_Rate_Temp.Size, FontStyle.Bold), System.Drawing.Brushes.Black, Rect_Amt, MyFormatStrFar)
                        End If
                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                            Draw_With_Temp_Font(e.Graphics, Format(MRP, Format_AmtWithPaise), New System.Drawing.Font(Font_Item_MRP_Temp.Name, Font_Item_MRP_Temp.Size, FontStyle.Bold), System.Drawing.Brushes.Black, Rect_MRP, MyFormatStrFar)
                        End If
                        ' The meter text keeps the regular quantity font, while the free quantity
                        ' beside it is bold.
                        e.Graphics.DrawString(Str_Mtr, Font_Item_Qty_Temp, System.Drawing.Brushes.Black, Rect_Free, MyFormatStrFar)
                        Draw_With_Temp_Font(e.Graphics, Qty, New System.Drawing.Font(Font_Item_Qty_Temp.Name, Font_Item_Qty_Temp.Size, FontStyle.Bold), System.Drawing.Brushes.Black, Rect_Qty, MyFormatStrFar)
                        Draw_With_Temp_Font(e.Graphics, "Free", New System.Drawing.Font(Font_Item_Amt_Temp.Name, Font_Item_Amt_Temp.Size + 1, FontStyle.Bold), System.Drawing.Brushes.Black, Rect_Rate, MyFormatStrFar)
                    End If
                    ' A row with both billed and free quantity gets an extra Free Qty line. Its
                    ' label spans from the left edge to the quantity column.
                    If RoFree_Qty > 0 And Ro_Qty > 0 Then
                        ' The free quantity is formatted with the same decimals as the billed
                        ' quantity.
                        Qty = Format(RoFree_Qty, IIf(Int_Decimal = 0, "#0", "#0." & New String("0", Int_Decimal)))
                        'check for meter configaration in item master 
                        Get_Mtr_N_Qty_Data(Qty, Str_Mtr, Bill_Meter, RoFree_Qty, Item_Meter_Conf)
                        ' The sub-row starts under the value row, or under the last sub-row drawn
                        ' for this item.
                        Print_Height = Rect_Prod.Top + Rect_Prod.Height
                        ' Sub-rows keep the column x positions of the row above but are fixed at
                        ' 15 high. Rect_Free and Rect_MRP are not moved down with them.
                        Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, Rect_Qty.Left, 15)
                        Rect_Amt = New Rectangle(Rect_Amt.Left, Rect_Prod.Top, Rect_Amt.Width, 15)
                        Rect_Qty = New Rectangle(Rect_Qty.Left, Rect_Amt.Top, Rect_Qty.Width, 15)
                        Rect_Rate = New Rectangle(Rect_Rate.Left, Rect_Qty.Top, Rect_Rate.Width, 15)
                        C = "Free Qty"
                        ' Both the label and the free quantity are bold and one point larger than
                        ' their column fonts.
                        Draw_With_Temp_Font(e.Graphics, C, New System.Drawing.Font(Font_Item_Desc_Temp.Name, Font_Item_Desc_Temp.Size + 1, FontStyle.Bold), System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrName)
                        Draw_With_Temp_Font(e.Graphics, Qty, New System.Drawing.Font(Font_Item_Qty_Temp.Name, Font_Item_Qty_Temp.Size + 1, FontStyle.Bold), System.Drawing.Brushes.Black, Rect_Qty, MyFormatStrFar)
                    End If
                    ' The item discount is handled for any non-zero amount, negative included.
                    If Item_Disc_Amt <> 0 Then
                        If Sales_Print_Ini.Print_ItemDiscount Then
                            Print_Height = Rect_Prod.Top + Rect_Prod.Height
                            ' Discount labels span from the left edge up to the amount column, so
                            ' long text can run across the rate and quantity cells.
                            Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, Rect_Rate.Left, 15)
                            Rect_Amt = New Rectangle(Rect_Amt.Left, Rect_Prod.Top, Rect_Amt.Width, 15)
                            Rect_Qty = New Rectangle(Rect_Qty.Left, Rect_Amt.Top, Rect_Qty.Width, 15)
                            Rect_Rate = New Rectangle(Rect_Rate.Left, Rect_Qty.Top, Rect_Rate.Width, 15)
                            C = "Discount"
                            ' A non-zero percentage is appended as two decimals, for example
                            ' "Discount 10.00 %".
                            If Item_Disc_Perc <> 0 Then C = C & " " & Format(Item_Disc_Perc, "#0.00") & " %"
                            e.Graphics.DrawString(C, Font_Item_Desc_Temp, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrName)
                            e.Graphics.DrawString(Format(Item_Disc_Amt, Format_AmtWithPaise), Font_Item_Amt_Temp, System.Drawing.Brushes.Black, Rect_Rate, MyFormatStrFar)
                        End If
                        ' The item discount counts toward the saving even when Print_ItemDiscount
                        ' hides its line. The same holds for the offer discount at 627.
                        Bill_Cash_Disc_Amt += Item_Disc_Amt
                    End If
                    ' The offer discount gets its own sub-row, labelled Offer Dis, under the same
                    ' Print_ItemDiscount switch as the item discount.
                    If Item_Offer_Disc_Amt <> 0 Then
                        If Sales_Print_Ini.Print_ItemDiscount Then
                            Print_Height = Rect_Prod.Top + Rect_Prod.Height
                            Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, Rect_Rate.Left, 15)
                            Rect_Amt = New Rectangle(Rect_Amt.Left, Rect_Prod.Top, Rect_Amt.Width, 15)
                            Rect_Qty = New Rectangle(Rect_Qty.Left, Rect_Amt.Top, Rect_Qty.Width, 15)
                            Rect_Rate = New Rectangle(Rect_Rate.Left, Rect_Qty.Top, Rect_Rate.Width, 15)
                            C = "Offer Dis"
                            e.Graphics.DrawString(C, Font_Item_Desc_Temp, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrName)
                            e.Graphics.DrawString(Format(Item_Offer_Disc_Amt, Format_AmtWithPaise), Font_Item_Amt_Temp, System.Drawing.Brushes.Black, Rect_Rate, MyFormatStrFar)
                        End If
                        Bill_Cash_Disc_Amt += Item_Offer_Disc_Amt
                    End If
                    ' The exchange line prints whenever the row has an exchange amount. Unlike the
                    ' discount lines, it ignores Print_ItemDiscount.
                    If Exch_Disc_Amount <> 0 Then
                        ' The exchange sub-row holds a label and an amount, 15 high, under any
                        ' earlier sub-row.
                        Print_Height = Rect_Prod.Top + Rect_Prod.Height
                        Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, Rect_Rate.Left, 15)
                        Rect_Amt = New Rectangle(Rect_Amt.Left, Rect_Prod.Top, Rect_Amt.Width, 15)
                        Rect_Qty = New Rectangle(Rect_Qty.Left, Rect_Amt.Top, Rect_Qty.Width, 15)
                        Rect_Rate = New Rectangle(Rect_Rate.Left, Rect_Qty.Top, Rect_Rate.Width, 15)
                        C = "Exchange Dis"
                        e.Graphics.DrawString(C, Font_Item_Desc_Temp, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrName)
                        e.Graphics.DrawString(Format(Exch_Disc_Amount, Format_AmtWithPaise), Font_Item_Amt_Temp, System.Drawing.Brushes.Black, Rect_Rate, MyFormatStrFar)
                    End If
                    ' With a delivery prefix configured, the delivered quantity prints as a
                    ' sub-row under the item. Delivery_Qty is then cleared, so the same item never
                    ' also reaches the delivered product list at 653. The two outputs are mutually
                    ' exclusive per row.
                    If Sales_Print_Ini.Print_Delivery_Prefix <> "" And Val(Delivery_Qty) > 0 Then
                        ' The delivered quantity is formatted again and then prefixed. For
                        ' example, a prefix of Del and a quantity of 2 with no decimals gives "Del
                        ' 2".
                        Qty = Format(Delivery_Qty, IIf(Int_Decimal = 0, "#0", "#0." & New String("0", Int_Decimal)))
                        Qty = Sales_Print_Ini.Print_Delivery_Prefix & " " & Qty
                        Print_Height = Rect_Prod.Top + Rect_Prod.Height
                        Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, Rect_Qty.Left, 15)
                        Rect_Amt = New Rectangle(Rect_Amt.Left, Rect_Prod.Top, Rect_Amt.Width, 15)
                        Rect_Qty = New Rectangle(Rect_Qty.Left, Rect_Amt.Top, Rect_Qty.Width, 15)
                        Rect_Rate = New Rectangle(Rect_Rate.Left, Rect_Qty.Top, Rect_Rate.Width, 15)

                        C = "Delivered"
                        Draw_With_Temp_Font(e.Graphics, C, New System.Drawing.Font(Font_Item_Desc_Temp.Name, Font_Item_Desc_Temp.Size + 1, FontStyle.Bold), System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrName)
                        Draw_With_Temp_Font(e.Graphics, Qty, New System.Drawing.Font(Font_Item_Qty_Temp.Name, Font_Item_Qty_Temp.Size + 1, FontStyle.Bold), System.Drawing.Brushes.Black, Rect_Qty, MyFormatStrFar)
                        Delivery_Qty = 0
                    End If
                    ' Without a delivery prefix, delivered items are listed under Home Delivery
                    ' Bill instead. The list shows the item name, the rate and the quantity.
                    If Val(Delivery_Qty) > 0 Then
                        ' Val reads Delivery_Qty and the result is formatted with the item's
                        ' decimals before it joins the list.
                        Qty = Format(Val(Delivery_Qty), IIf(Int_Decimal = 0, "#0", "#0." & New String("0", Int_Decimal)))
                        If Deliv_Item_Info <> String.Empty Then Deliv_Item_Info = Deliv_Item_Info & vbCrLf
                        ' Fields are joined with "-+-" and split again at 1370. The name is cut or
                        ' padded to 18 characters and the rate and quantity right-justified in 7.
                        ' A name containing "-+-" would shift every later field.
                        Deliv_Item_Info = Deliv_Item_Info & LSet(Mid(Str_Item_Name_Rec, 1, 18), 18) & "-+-" & Format(Item_Rate, Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(Qty, 7)
                    End If
                    ' Only printed rows reach this point, so return rows never appear in the
                    ' customer offers table.
                    If Str_Offer_Print <> String.Empty Then
                        If Str_Customer_offers_List <> String.Empty Then Str_Customer_offers_List = Str_Customer_offers_List & vbCrLf
                        ' The BillQty column shows the billed quantity. The serial is the running
                        ' int, so it counts returns too.
                        Str_Customer_offers_List = Str_Customer_offers_List & LSet(CStr(int), 5) & "-+-" & Mid(Str_Offer_Print, 1, 20) & "-+-" & RSet(Format(Ro_Qty, IIf(Int_Decimal = 0, "#0", "#0." & New String("0", Int_Decimal))), 7)
                    End If
                    ' An item flagged for reminder goes to the Pass Item List when its billed
                    ' quantity exceeds item_remind_qty. For example, a threshold of 5 lists a
                    ' quantity of 6 but not a quantity of 5.
                    If Val(int_remind) > 0 And Val(int_remph) < Val(Ro_Qty) Then
                        ' The pass-list entry holds the name cut or padded to 18, the quantity
                        ' right-justified in 7 and the net amount padded to 7.
                        Qty = Format(Val(Ro_Qty), IIf(Int_Decimal = 0, "#0", "#0." & New String("0", Int_Decimal)))
                        If Str_ItemFree <> String.Empty Then Str_ItemFree = Str_ItemFree & vbCrLf
                        Str_ItemFree = Str_ItemFree & LSet(Mid(Str_Item_Name_Rec, 1, 18), 18) & "-+-" & RSet(Qty, 7) & "-+-" & Format(ItemNet_Amount, Format_AmtWithPaise).PadLeft(7)
                        ' Total_Bill_Print keeps the running sum of the listed net amounts. For
                        ' example, 12.40 then 7.80 gives 20.20.
                        Total_Bill_Print = Val(Total_Bill_Print) + Val(ItemNet_Amount)
                    End If
                Else
                    ' Return rows keep the item's uppercase name, because 463-465 only run for
                    ' printed rows. Each row is written as name, rate, quantity and basic amount.
                    ' Its discounts follow as extra rows whose rate and quantity are 0.
                    Qty = Format(Ro_Qty, IIf(Int_Decimal = 0, "#0", "#0." & New String("0", Int_Decimal)))
                    ' Return entries are joined by vbCrLf. Each discount sub-entry is a separate
                    ' line, so it counts as an entry of its own.
                    If Str_Item_Details_Void_Qty <> String.Empty Then Str_Item_Details_Void_Qty = Str_Item_Details_Void_Qty & vbCrLf
                    ' The return entry has four fields: the name cut or padded to 18, the rate
                    ' padded to 7, the quantity right-justified in 7 and the basic amount padded
                    ' to 8.
                    Str_Item_Details_Void_Qty = Str_Item_Details_Void_Qty & LSet(Mid(Str_Item_Name, 1, 18), 18) & "-+-" & Format(Item_Rate, Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(Qty, 7) & "-+-" & Format(ItemBasic_GrossAmt, Format_AmtWithPaise).PadLeft(8)
                    If Item_Disc_Amt <> 0 Then
                        ' The fixed 0 values keep four fields per entry, so the split at 702 finds
                        ' an index 3.
                        Str_Item_Details_Void_Qty = Str_Item_Details_Void_Qty & vbCrLf & "Discount" & "-+-" & 0 & "-+-" & 0 & "-+-" & Format(Item_Disc_Amt, Format_AmtWithPaise).PadLeft(8)
                    End If
                    If Item_Offer_Disc_Amt <> 0 Then
                        ' The offer discount of a return row is written as an "Off Disc" entry.
                        Str_Item_Details_Void_Qty = Str_Item_Details_Void_Qty & vbCrLf & "Off Disc" & "-+-" & 0 & "-+-" & 0 & "-+-" & Format(Item_Offer_Disc_Amt, Format_AmtWithPaise).PadLeft(8)
                    End If
                    ' The basic amount is added whatever its sign.
                    TotalVoidQty = TotalVoidQty + ItemBasic_GrossAmt
                End If
                Bill_Tender_Cash_Amt += ItemBasic_GrossAmt
                Bill_Discount = Bill_Discount + Item_Disc_Amt + Item_Offer_Disc_Amt

            Next
            ' The box runs from under the header to the bottom of the last drawn row. With no
            ' printed rows its height is 0.
            Rect_Box = New Rectangle(Rect_Box.Left, Rect_Box.Top, Rect_Box.Width, Rect_Rate.Top + Rect_Rate.Height - Rect_Box.Top)
            MyPen.Color = System.Drawing.Color.Gray
            If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
            e.Graphics.DrawRectangle(MyPen, Rect_Box)
            ' Without returns, the next section starts 3 units below the item box.
            Print_Height = Rect_Box.Top + Rect_Box.Height + 3

            ' The Sales and Return section depends on the summed amount, so return rows whose
            ' amounts add up to 0 print nothing.
            If TotalVoidQty <> 0 Then
                ' When returns print, the section starts 2 units below the box instead.
                Print_Height = Rect_Box.Top + Rect_Box.Height + 2
                ' The label takes the left 67% and the amount the right 33%. Both still use
                ' LineItemHeight as the row height.
                Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, 0.67 * Print_width, Print_Gap)
                Rect_Rate = New Rectangle(Rect_Prod.Left + Rect_Prod.Width, Rect_Prod.Top, 0.33 * Print_width, Print_Gap)
                C = "Sales : "
                e.Graphics.DrawString(C, Font_Item_Desc_Temp, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrFar)
                ' Sales is the header basic amount less the basic amounts summed from the return
                ' rows. For example, a header of 800 and return rows totalling -200 print 1000.00.
                C = Format(Bill_BasicAmt - TotalVoidQty, Format_AmtWithPaise)
                e.Graphics.DrawString(C, Font_Item_Amt_Temp, System.Drawing.Brushes.Black, Rect_Rate, MyFormatStrFar)
                ' The loop adds its own gap before each entry, so the first return entry lands two
                ' rows below the Sales line.
                Print_Height += Print_Gap
                ' The return entries split into rows and then fields, in the order name, rate,
                ' quantity and amount.
                Arr_item = Split(Str_Item_Details_Void_Qty, vbCrLf)
                ' UBound of a Split result is at least 0, so the loop always runs at least once
                ' when the section is entered.
                For j As Integer = 0 To UBound(Arr_item) Step 1
                    Print_Height += Print_Gap
                    Arr_data = Split(Arr_item(j), "-+-")
                    Str_Item_Name = Trim(Arr_data(0))
                    ' Item_Rate is a Double, so the rate text converts back to a number. Discount
                    ' entries carry 0 here.
                    Item_Rate = Trim(Arr_data(1))
                    Qty = Trim(Arr_data(2))
                    ItemBasic_GrossAmt = Trim(Arr_data(3))
                    ' The return table uses 50, 17, 13 and 20 percent for the name, rate, quantity
                    ' and amount.
                    Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, 0.5 * Print_width, Print_Gap)
                    Rect_Amt = New Rectangle(Rect_Prod.Left + Rect_Prod.Width, Rect_Prod.Top, 0.17 * Print_width, Print_Gap)
                    Rect_Qty = New Rectangle(Rect_Amt.Left + Rect_Amt.Width, Rect_Amt.Top, 0.13 * Print_width, Print_Gap)
                    Rect_Rate = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, 0.2 * Print_width, Print_Gap)
                    ' Rows named Discount or Off Disc take the amount-only layout.
                    If Trim(Str_Item_Name).ToUpper <> Trim("Discount").ToUpper And Trim(Str_Item_Name).ToUpper <> Trim("Off Disc").ToUpper Then
                        e.Graphics.DrawString(Str_Item_Name, Font_Item_Desc_Temp, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrName)
                        e.Graphics.DrawString(Format(Val(Item_Rate), Format_AmtWithPaise), Font_Item_Rate_Temp, System.Drawing.Brushes.Black, Rect_Amt, MyFormatStrFar)
                        e.Graphics.DrawString(Qty, Font_Item_Qty_Temp, System.Drawing.Brushes.Black, Rect_Qty, MyFormatStrFar)
                        e.Graphics.DrawString(Format(Val(ItemBasic_GrossAmt), Format_AmtWithPaise), Font_Item_Amt_Temp, System.Drawing.Brushes.Black, Rect_Rate, MyFormatStrFar)
                    Else
                        ' Discount entries print their label and amount only, leaving the rate and
                        ' quantity cells blank.
                        C = Str_Item_Name
                        e.Graphics.DrawString(C, Font_Item_Desc_Temp, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrName)
                        e.Graphics.DrawString(Format(Val(ItemBasic_GrossAmt), Format_AmtWithPaise), Font_Item_Amt_Temp, System.Drawing.Brushes.Black, Rect_Rate, MyFormatStrFar)
                    End If
                Next j

                Print_Height += Print_Gap
                ' The Return total appears only when the return list has more than one entry.
                ' Discount sub-rows count as entries, so a single return with a discount gets a
                ' total and one without does not.
                If UBound(Arr_item) > 0 Then
                    Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, 0.67 * Print_width, Print_Gap)
                    Rect_Rate = New Rectangle(Rect_Prod.Left + Rect_Prod.Width, Rect_Prod.Top, 0.33 * Print_width, Print_Gap)
                    C = "Return : "
                    e.Graphics.DrawString(C, Font_Item_Desc_Temp, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrFar)
                    ' The Return total is the TotalVoidQty sum.
                    C = Format(TotalVoidQty, Format_AmtWithPaise)
                    e.Graphics.DrawString(C, Font_Item_Amt_Temp, System.Drawing.Brushes.Black, Rect_Rate, MyFormatStrFar)
                    Print_Height = Print_Height + Print_Gap
                End If
            End If

            '================= Print_Total
            Print_Gap = 15
            ' From here rows are 15 high. The note and the Total label share this first row, the
            ' note on the left and the figures on the right.
            Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
            C = "E & O.E., #Incl Gst"
            If Prop_Print_Vat_Details = False Then C = "E & O.E."
            ' Font is still the Verdana 8 bold set before the item loop, so the note prints in it.
            e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
            ' The totals column follows whichever Rect_Rate was set last, either the item amount
            ' column or the return table. It is widened 5 to the left, and every charge line below
            ' reuses that left edge.
            Rect_Rate = New Rectangle(Rect_Rate.Left - 5, Print_Height, Rect_Rate.Width + 5, Print_Gap)
            ' RSet right-justifies within 12 characters. A longer string keeps only its leftmost
            ' 12 characters.
            C = RSet(Format(Bill_BasicAmt, Format_AmtWithPaise), 12)
            ' The basic total is bold Arial 8. The labels and every charge value below use regular
            ' Arial 8.
            Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Rate, MyFormatStrFar)
            ' Labels are 100 wide and end at the totals column's left edge. With the column at
            ' 210, a label spans 110 to 210.
            Print_Rect = New Rectangle(Rect_Rate.Left - 100, Print_Height, 100, Print_Gap)
            Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
            C = "Total : "
            e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrFar)

            'bill srvchrg 
            If Val(Bill_Paym_SrvChrg_Amt) <> 0 Then
                ' Each charge or deduction line below appears only when its header amount is
                ' non-zero. Each one advances one row in the fixed order charges, discounts,
                ' exchange, loyalty, round off.
                Print_Height = Print_Height + Print_Gap
                ' Each line keeps the totals column's left edge and width and only moves down one
                ' row.
                Rect_Rate = New Rectangle(Rect_Rate.Left, Print_Height, Rect_Rate.Width, Print_Gap)
                ' The #####.00 pattern drops a leading zero, so 0.50 prints as .50 and a round-off
                ' of -0.25 prints as -.25.
                C = RSet(Format(Bill_Paym_SrvChrg_Amt, "#####.00"), 10)
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Rate, MyFormatStrFar)
                Print_Rect = New Rectangle(Rect_Rate.Left - 100, Print_Height, 100, Print_Gap)
                C = "(+) SrvChrg  :"
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrFar)
            End If


            'tcs
            If Val(Bill_TCS_Amt) <> 0 Then
                ' TCS follows the same rule, one row below any service charge.
                Print_Height = Print_Height + Print_Gap
                Rect_Rate = New Rectangle(Rect_Rate.Left, Print_Height, Rect_Rate.Width, Print_Gap)
                C = RSet(Format(Bill_TCS_Amt, "#####.00"), 10)
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Rate, MyFormatStrFar)
                Print_Rect = New Rectangle(Rect_Rate.Left - 100, Print_Height, 100, Print_Gap)
                C = "(+) TCS      :"
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrFar)
            End If
            'packing
            If Val(Bill_Packing_Amt) <> 0 Then
                ' Packing prints under the same non-zero rule.
                Print_Height = Print_Height + Print_Gap
                Rect_Rate = New Rectangle(Rect_Rate.Left, Print_Height, Rect_Rate.Width, Print_Gap)
                C = RSet(Format(Bill_Packing_Amt, "#####.00"), 10)
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Rate, MyFormatStrFar)
                Print_Rect = New Rectangle(Rect_Rate.Left - 100, Print_Height, 100, Print_Gap)
                C = "(+) Packing  :"
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrFar)
            End If

            'freight 
            If Val(Bill_Freight_Amt) <> 0 Then
                ' Freight is the last of the added charges.
                Print_Height = Print_Height + Print_Gap
                Rect_Rate = New Rectangle(Rect_Rate.Left, Print_Height, Rect_Rate.Width, Print_Gap)
                C = RSet(Format(Bill_Freight_Amt, "#####.00"), 10)
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Rate, MyFormatStrFar)
                Print_Rect = New Rectangle(Rect_Rate.Left - 100, Print_Height, 100, Print_Gap)
                C = "(+) Freight  :"
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrFar)
            End If

            ' The header's item discount total prints here, apart from the per-row discount
            ' sub-lines in the item box.
            If Val(Bill_Item_Disc_Amt) <> 0 Then
                Print_Height = Print_Height + Print_Gap
                Rect_Rate = New Rectangle(Rect_Rate.Left, Print_Height, Rect_Rate.Width, Print_Gap)
                C = RSet(Format(Bill_Item_Disc_Amt, "#####.00"), 10)
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Rate, MyFormatStrFar)
                Print_Rect = New Rectangle(Rect_Rate.Left - 100, Print_Height, 100, Print_Gap)
                C = "(-) Discount :"
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrFar)
            End If

            ' The header's Bill_Item_Disc2_Amt prints as I.Off Dis.
            If Val(Bill_Item_Disc2_Amt) <> 0 Then
                Print_Height = Print_Height + Print_Gap
                Rect_Rate = New Rectangle(Rect_Rate.Left, Print_Height, Rect_Rate.Width, Print_Gap)
                C = RSet(Format(Bill_Item_Disc2_Amt, "#####.00"), 10)
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Rate, MyFormatStrFar)
                Print_Rect = New Rectangle(Rect_Rate.Left - 100, Print_Height, 100, Print_Gap)
                C = "(-) I.Off Dis:"
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrFar)
            End If

            ' Cash discount 1 shows only its amount, without the percentage.
            If Val(Bill_Cash_Disc1_Amt) <> 0 Then
                Print_Height = Print_Height + Print_Gap
                Rect_Rate = New Rectangle(Rect_Rate.Left, Print_Height, Rect_Rate.Width, Print_Gap)
                C = RSet(Format(Bill_Cash_Disc1_Amt, "#####.00"), 10)
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Rate, MyFormatStrFar)
                Print_Rect = New Rectangle(Rect_Rate.Left - 100, Print_Height, 100, Print_Gap)
                C = "(-) Cash Dis :"
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrFar)
            End If
            ' Cash discount 2 is labelled Offr Dis.
            If Val(Bill_Cash_Disc2_Amt) <> 0 Then
                Print_Height = Print_Height + Print_Gap
                Rect_Rate = New Rectangle(Rect_Rate.Left, Print_Height, Rect_Rate.Width, Print_Gap)
                C = RSet(Format(Bill_Cash_Disc2_Amt, "#####.00"), 10)
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Rate, MyFormatStrFar)
                Print_Rect = New Rectangle(Rect_Rate.Left - 100, Print_Height, 100, Print_Gap)
                C = "(-) Offr Dis :"
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrFar)
            End If

            'exchange 
            If Val(BillExchangeAmount) <> 0 Then
                ' The header exchange amount follows the discounts.
                Print_Height = Print_Height + Print_Gap
                Rect_Rate = New Rectangle(Rect_Rate.Left, Print_Height, Rect_Rate.Width, Print_Gap)
                C = RSet(Format(BillExchangeAmount, "#####.00"), 10)
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Rate, MyFormatStrFar)
                Print_Rect = New Rectangle(Rect_Rate.Left - 100, Print_Height, 100, Print_Gap)
                C = "(-) Exchange :"
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrFar)
            End If

            'redeem
            If Val(Bill_Redeem_Dis_amt) <> 0 Then
                ' Loyalty redemption is the last deduction before the round off.
                Print_Height = Print_Height + Print_Gap
                Rect_Rate = New Rectangle(Rect_Rate.Left, Print_Height, Rect_Rate.Width, Print_Gap)
                C = RSet(Format(Bill_Redeem_Dis_amt, "#####.00"), 10)
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Rate, MyFormatStrFar)
                Print_Rect = New Rectangle(Rect_Rate.Left - 100, Print_Height, 100, Print_Gap)
                C = "(-) Loya Dis :"
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrFar)
            End If

            'roundoff 
            If Val(Bill_Round_Off_Amt) <> 0 Then
                ' Round off prints with its sign and no (+) or (-) label.
                Print_Height = Print_Height + Print_Gap
                Rect_Rate = New Rectangle(Rect_Rate.Left, Print_Height, Rect_Rate.Width, Print_Gap)
                C = RSet(Format(Bill_Round_Off_Amt, "#####.00"), 10)
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Rate, MyFormatStrFar)

                Print_Rect = New Rectangle(Rect_Rate.Left - 100, Print_Height, 100, Print_Gap)
                C = "Round Off:"
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrFar)
            End If
            ' The quantity and item-count box sits on the left 40%, and the net total box drawn
            ' next starts at the same height on the right 60%. When the total quantity is 0 only
            ' the net total box prints.
            If Bill_Total_Qty <> 0 Then
                ' The quantity box starts one row below the last charge line and is two rows, 30
                ' units, high.
                Print_Height = Print_Height + Print_Gap
                Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, 0.4 * Print_width, Print_Gap * 2)
                MyPen.Color = System.Drawing.Color.Gray
                If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                MyPen.DashStyle = Drawing2D.DashStyle.Solid
                e.Graphics.DrawRectangle(MyPen, Print_Rect)
                ' The total quantity uses the most decimals any printed item used. For example,
                ' items with 0 and 3 decimals print a total of 4.250.
                Qty = Format(Bill_Total_Qty, IIf(Max_Decimal_Places = 0, "#0", "#0." & New String("0", Max_Decimal_Places)))
                C = "Qty : "
                ' Inside the 40% box the label takes 60% and the value 40%. With a width of 280
                ' that is 67 and 45 units.
                Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, Print_width * 0.4 * 0.6, Print_Gap)
                ' Print_Tot_Qty hides only the quantity label and value. The item count below
                ' always prints, and it counts return rows too.
                If Sales_Print_Ini.Print_Tot_Qty Then e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrName)
                C = Qty
                Rect_Prod = New Rectangle(Rect_Prod.Left + Rect_Prod.Width, Print_Height, Print_width * 0.4 * 0.4, Print_Gap)
                ' Values use Arial 10 bold and labels Arial 8 regular.
                Font = New System.Drawing.Font(Font_Name, 10, FontStyle.Bold)
                If Sales_Print_Ini.Print_Tot_Qty Then e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrName)
                C = "Items : "
                ' The Items row sits directly under the Qty row, inside the same box.
                Rect_Prod = New Rectangle(Print_Left_Margin, Rect_Prod.Top + Rect_Prod.Height, Print_width * 0.4 * 0.6, Print_Gap)
                Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrName)
                C = CStr(int)
                Rect_Prod = New Rectangle(Rect_Prod.Left + Rect_Prod.Width, Rect_Prod.Top, Print_width * 0.4 * 0.4, Print_Gap)
                Font = New System.Drawing.Font(Font_Name, 10, FontStyle.Bold)
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrName)
            End If
            'net total 
            If Bill_Total_Qty = 0 Then Print_Height = Print_Height + Print_Gap
            ' With a width of 280 the net box starts at 117 and is 163 wide, ending at the right
            ' edge, and is 30 high.
            Print_Rect = New Rectangle(Print_width - (0.6 * Print_width) + 5, Print_Height, 0.6 * Print_width - 5, Print_Gap * 2)
            ' The net total box overlaps nothing because the left box stops at 40% and this one
            ' starts 5 past 40%.
            MyPen.Color = System.Drawing.Color.Gray
            If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
            MyPen.DashStyle = Drawing2D.DashStyle.Solid
            ' Without an override the net total uses Arial 12 bold.
            Font = New System.Drawing.Font(Font_Name, 12, FontStyle.Bold)
            With Sales_Print_Ini
                ' With an override the net total uses the configured font name and size. A size of
                ' 0 or less falls back to 12.
                If Val(.Print_Bill_Net_Amt(.Print)) = 1 Then

                    Font_Name_Language = .Print_Bill_Net_Amt(.FontName)
                    If Font_Name_Language = String.Empty Then Font_Name_Language = Font_Name
                    Font_Name_Language_Size = Val(.Print_Bill_Net_Amt(.FontSize))
                    If Font_Name_Language_Size <= 0 Then Font_Name_Language_Size = 12
                    Font_Name_Language_Bold = Val(.Print_Bill_Net_Amt(.FontBold)) <> 0
                    FontStr = FontStyle.Regular : If Font_Name_Language_Bold Then FontStr = FontStyle.Bold

                    Font = New System.Drawing.Font(Font_Name_Language, Font_Name_Language_Size, FontStr)
                End If
            End With
            e.Graphics.DrawRectangle(MyPen, Print_Rect)
            ' The net amount is right-justified in 12 characters after the "Total : " prefix, and
            ' the whole string is right-aligned in the box.
            C = "Total : " & RSet(Format(Bill_Net_Amt, Format_AmtWithPaise), 12)
            e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrFar)
            Print_Gap = 20
            ' Rows from here are 20 high. The payment section starts 5 below the net total box.
            Print_Height = Print_Rect.Top + Print_Rect.Height + 5
            'Payment Details
            If Sales_Print_Ini.Print_Tender_Dtl = True Then
                ' The payment caption row is shaded and outlined, 20 high.
                Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                MyPen.Color = System.Drawing.Color.LightGray
                If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                e.Graphics.FillRectangle(MyPen.Brush, Print_Rect)
                MyPen.Color = System.Drawing.Color.Gray
                If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                e.Graphics.DrawRectangle(MyPen, Print_Rect)
                ' Arial 10 bold is used for the caption and for every payment line.
                Font = New System.Drawing.Font(Font_Name, 10, FontStyle.Bold)
                e.Graphics.DrawString("Payment Details", Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
                Print_Height = Print_Rect.Top + Print_Rect.Height
                ' Each Dv_Paym row adds one line, with the tender name in the left 40% and the
                ' amount in the next 30%.
                For cnt As Integer = 0 To Dv_Paym.Count - 1
                    ' Every payment row's tender code must exist in Dv_Tender. A failed lookup
                    ' gives -1, and the index raises an error that ends the page through the
                    ' Catch.
                    RW_Item = Dv_Tender.Find(Dv_Paym(cnt).Item("Bill_Paym_TenderCode").ToString)
                    Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, 0.4 * Print_width, Print_Gap)
                    ' Tender names are cut or padded to 13 characters before the colon, so the
                    ' amounts line up in a monospaced layout.
                    C = LSet(Mid(Dv_Tender(RW_Item).Item("Description").ToString, 1, 13), 13) & ":"
                    e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrName)
                    ' The amount is right-justified to 10 characters by RSet but drawn with near
                    ' alignment in its cell.
                    Rect_Amt = New Rectangle(Rect_Prod.Left + Rect_Prod.Width, Rect_Prod.Top, 0.3 * Print_width, Print_Gap)
                    C = RSet(Format(Val(Dv_Paym(cnt).Item("Bill_Paym_Amount").ToString), Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Amt, MyFormatStrName)
                    Print_Height = Rect_Prod.Top + Rect_Prod.Height
                Next
                ' The box covers the payment rows only. For example, a caption at 500 with rows at
                ' 520 and 540 gives a box from 520 with a height of 40, ending at the second row's
                ' bottom.
                Rect_Box = New Rectangle(Print_Rect.Left, Print_Rect.Top + Print_Rect.Height, Print_width, Rect_Prod.Top - Print_Rect.Top)
                MyPen.Color = System.Drawing.Color.Gray
                If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                e.Graphics.DrawRectangle(MyPen, Rect_Box)

                ' Tender and Balance print only when change was returned. Their box at 965 then
                ' covers just those two rows.
                If Val(Bill_Paym_Cash_Return) <> 0 Then

                    Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)

                    ' The tender and balance amounts sit in the right 30%, with 100-unit labels
                    ' just to their left.
                    Rect_Prod = New Rectangle(Print_width - (0.3 * Print_width), Print_Height, 0.3 * Print_width, Print_Gap)
                    C = RSet(Format(Bill_Paym_Cash_Tender, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrFar)
                    Rect_Amt = New Rectangle(Rect_Prod.Left - 100, Rect_Prod.Top, 100, Print_Gap)
                    C = "Tender :"
                    e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Amt, MyFormatStrFar)

                    Print_Height = Print_Height + Print_Gap
                    Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)

                    Rect_Prod = New Rectangle(Print_width - (0.3 * Print_width), Print_Height, 0.3 * Print_width, Print_Gap)
                    C = RSet(Format(Bill_Paym_Cash_Return, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrFar)
                    Rect_Amt = New Rectangle(Rect_Prod.Left - 100, Rect_Prod.Top, 100, Print_Gap)
                    C = "Balance :"
                    e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Amt, MyFormatStrFar)

                    Print_Height = Rect_Prod.Top + Rect_Prod.Height
                End If

                ' This box starts where the payment box ended. With no change rows its height is
                ' 0.
                Rect_Box = New Rectangle(Rect_Box.Left, Rect_Box.Top + Rect_Box.Height, Print_width, Print_Height - (Rect_Box.Top + Rect_Box.Height))
                MyPen.Color = System.Drawing.Color.Gray
                If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                e.Graphics.DrawRectangle(MyPen, Rect_Box)

            End If
            ' The tax summary prints only when enabled and at least one rate row exists. Columns
            ' take 15%, 27% and three times 17% of the width, 93% in all.
            If Prop_Print_Tax_Summary = 1 Then
                ' Dv_TaxSum holds one row per tax rate. An empty view prints nothing, not even the
                ' caption row.
                If Dv_TaxSum.Count > 0 Then
                    Print_Height = Print_Height + Print_Gap
                    Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                    ' With a width of 280 the columns are 42, 76, 48, 48 and 48 wide, which leaves
                    ' the last 18 units empty.
                    Rect_Prod = New Rectangle(0, Print_Height, 0.15 * Print_width, Print_Gap)
                    Rect_Qty = New Rectangle(Rect_Prod.Left + Rect_Prod.Width, Print_Height, Print_Rect.Width * 0.27, Print_Gap)
                    Rect_Amt = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Print_Height, Print_Rect.Width * 0.17, Print_Gap)
                    Rect_MRP = New Rectangle(Rect_Amt.Left + Rect_Amt.Width, Print_Height, 0.17 * Print_width, Print_Gap)
                    Rect_Rate = New Rectangle(Rect_MRP.Left + Rect_MRP.Width, Print_Height, 0.17 * Print_width, Print_Gap)
                    Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString("Tax%", Font, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrFar)
                    e.Graphics.DrawString("Amt", Font, System.Drawing.Brushes.Black, Rect_Qty, MyFormatStrFar)
                    e.Graphics.DrawString("Gst", Font, System.Drawing.Brushes.Black, Rect_Amt, MyFormatStrFar)
                    e.Graphics.DrawString("SGst", Font, System.Drawing.Brushes.Black, Rect_MRP, MyFormatStrFar)
                    e.Graphics.DrawString("CGst", Font, System.Drawing.Brushes.Black, Rect_Rate, MyFormatStrFar)
                    MyPen.Color = System.Drawing.Color.Gray
                    If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                    ' Only the caption row is outlined. The rate rows below have no border.
                    e.Graphics.DrawRectangle(MyPen, Print_Rect)
                    Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                    Print_Height = Print_Height + Print_Gap
                    For cnt As Integer = 0 To Dv_TaxSum.Count - 1
                        Rect_Prod = New Rectangle(0, Print_Height, 0.15 * Print_width, Print_Gap)
                        Rect_Qty = New Rectangle(Rect_Prod.Left + Rect_Prod.Width, Print_Height, Print_Rect.Width * 0.27, Print_Gap)
                        Rect_Amt = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Print_Height, Print_Rect.Width * 0.17, Print_Gap)
                        Rect_MRP = New Rectangle(Rect_Amt.Left + Rect_Amt.Width, Print_Height, 0.17 * Print_width, Print_Gap)
                        Rect_Rate = New Rectangle(Rect_MRP.Left + Rect_MRP.Width, Print_Height, 0.17 * Print_width, Print_Gap)
                        ' The rate is shown with two decimals, for example 18 as 18.00.
                        C = Format(Val(Dv_TaxSum(cnt).Item("Bill_Vat_Perc") & ""), "#0.00")
                        e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrFar)
                        ' The taxable amount is the net amount less TCS, packing, freight, GST and
                        ' the three cess amounts. For example, net 1180 with GST 180 and nothing
                        ' else prints 1000.00.
                        C = Format(Val(Dv_TaxSum(cnt).Item("Bill_Net_Amt") & "") - Val(Dv_TaxSum(cnt).Item("Bill_TCS_Amt") & "") - Val(Dv_TaxSum(cnt).Item("Bill_Packing_Amt") & "") - Val(Dv_TaxSum(cnt).Item("Bill_Freight_Amt") & "") - Val(Dv_TaxSum(cnt).Item("Bill_Vat_Amt") & "") - Val(Dv_TaxSum(cnt).Item("Bill_Cess_Amt") & "") - Val(Dv_TaxSum(cnt).Item("Bill_AddlCess_Amt") & "") - Val(Dv_TaxSum(cnt).Item("Bill_OthCess_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Qty, MyFormatStrFar)
                        C = Format(Val(Dv_TaxSum(cnt).Item("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Amt, MyFormatStrFar)
                        ' SGST and CGST come from their own columns, not from splitting the GST
                        ' amount.
                        C = Format(Val(Dv_TaxSum(cnt).Item("bill_sgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_MRP, MyFormatStrFar)
                        C = Format(Val(Dv_TaxSum(cnt).Item("bill_cgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Rate, MyFormatStrFar)

                        Print_Height = Print_Height + Print_Gap
                        ' A non-zero cess adds a row with its percentage in the rate column and
                        ' its amount in the GST column. Additional cess goes in the SGst and CGst
                        ' columns of the same row.
                        If Val(Dv_TaxSum(cnt).Item("Bill_Cess_Amt") & "") <> 0 Then
                            Rect_Prod = New Rectangle(0, Print_Height, 0.15 * Print_width, Print_Gap)
                            Rect_Qty = New Rectangle(Rect_Prod.Left + Rect_Prod.Width, Print_Height, Print_Rect.Width * 0.27, Print_Gap)
                            Rect_Amt = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Print_Height, Print_Rect.Width * 0.17, Print_Gap)
                            Rect_MRP = New Rectangle(Rect_Amt.Left + Rect_Amt.Width, Print_Height, 0.17 * Print_width, Print_Gap)
                            Rect_Rate = New Rectangle(Rect_MRP.Left + Rect_MRP.Width, Print_Height, 0.17 * Print_width, Print_Gap)
                            ' The cess row reads like "+ Cess 1.00" in the rate column.
                            C = "+ Cess "
                            C = C & Format(Val(Dv_TaxSum(cnt).Item("Bill_Cess_Perc") & ""), "#0.00")
                            e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrFar)
                            C = Format(Val(Dv_TaxSum(cnt).Item("Bill_Cess_Amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Amt, MyFormatStrFar)
                            If Val(Dv_TaxSum(cnt).Item("Bill_AddlCess_Amt") & "") <> 0 Then
                                C = "Addl Cess"
                                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_MRP, MyFormatStrFar)
                                C = Format(Val(Dv_TaxSum(cnt).Item("Bill_AddlCess_Amt") & ""), Format_AmtWithPaise)
                                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Rate, MyFormatStrFar)
                            End If
                            Print_Height = Print_Height + Print_Gap
                        End If
                    Next cnt
                End If
            End If

            ' Bill_Cash_Disc_Amt holds the header cash discounts 1 and 2, plus each printed row's
            ' MRP gap, item discount and offer discount. For example, cash discount 5, MRP gap 40
            ' and item discount 10 print "You have Saved 55.00". A config value of 0 zeroes it so
            ' the block is skipped.
            If Val(Config_Var_Print_U_Have_Saved_Value) = 0 Then Bill_Cash_Disc_Amt = 0
            ' Only a positive saving is printed. A zero or negative total leaves no row and no
            ' extra height.
            If Val(Bill_Cash_Disc_Amt) > 0 Then
                ' The savings row is 20 high, with a bordered label in the left 40% and a bordered
                ' value cell filling the rest.
                Print_Height = Print_Height + Print_Gap
                C = "You have Saved "
                Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, 0.4 * Print_width, Print_Gap)
                Font = New System.Drawing.Font(Font_Name, 10, FontStyle.Regular)
                MyPen.Color = System.Drawing.Color.Gray : If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                e.Graphics.DrawRectangle(MyPen, Print_Rect)
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
                C = Format(Bill_Cash_Disc_Amt, Format_AmtWithPaise)
                ' With a width of 280 the label is 112 wide, and the value cell starts at 112 and
                ' is 168 wide.
                Print_Rect = New Rectangle(Print_Rect.Left + Print_Rect.Width, Print_Height, Print_width - Print_Rect.Width, Print_Gap)
                Font = New System.Drawing.Font(Font_Name, 12, FontStyle.Bold)
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
                MyPen.Color = System.Drawing.Color.Gray
                If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                e.Graphics.DrawRectangle(MyPen, Print_Rect)
                Print_Height = Print_Height + Print_Gap
            End If

            ' Arial 8 regular is restored after the savings row.
            Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)

            ' The customer block needs a row in Dv_Cust. The Cust ID row advances the height even
            ' when the id is blank.
            If Dv_Cust.Count > 0 Then
                ' The customer block starts one row below whatever printed last.
                Print_Height = Print_Height + Print_Gap
                C = ""
                If Dv_Cust(0).Item("Cust_Id").ToString <> String.Empty Then
                    ' Mid caps the text at Print_width characters. The rectangle clips whatever
                    ' does not fit across the page.
                    C = "Cust ID : " & Mid(Dv_Cust(0).Item("Cust_Id").ToString, 1, Print_width)
                End If
                Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                ' Bold Arial 8 carries on to the first name line and, in the shipping branch, to
                ' the mobile line. The address lines then switch to regular.
                Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
                Print_Height = Print_Height + Print_Gap

                ' When ChkOffline returns False and a shipping address exists, the shipping name,
                ' mobile and address print. Otherwise the customer master fields print under their
                ' own Print_Cust settings. Each blank field is skipped without leaving a gap.
                If Mod_WebService.ChkOffline() = False And Dv_Ship_Adress.Count > 0 Then
                    If Dv_Ship_Adress(0).Item("CustShip_Name").ToString <> String.Empty Then
                        C = Mid(Dv_Ship_Adress(0).Item("CustShip_Name").ToString, 1, Print_width)
                        Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                        e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
                        Print_Height = Print_Height + Print_Gap
                    End If

                    If Sales_Print_Ini.Print_Cust_Phone = True Then
                        If Dv_Ship_Adress(0).Item("CustShip_Mobile").ToString <> String.Empty Then
                            C = Mid(Dv_Ship_Adress(0).Item("CustShip_Mobile").ToString, 1, Print_width)
                            Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                            e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
                            Print_Height = Print_Height + Print_Gap
                        End If
                    End If
                    ' From here the shipping address lines use regular Arial 8.
                    Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                    If Dv_Ship_Adress(0).Item("CustShip_Address_1").ToString <> String.Empty Then
                        C = Mid(Dv_Ship_Adress(0).Item("CustShip_Address_1").ToString, 1, Print_width)
                        Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                        e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
                        Print_Height = Print_Height + Print_Gap
                    End If
                    If Dv_Ship_Adress(0).Item("CustShip_Address_2").ToString <> String.Empty Then
                        C = Mid(Dv_Ship_Adress(0).Item("CustShip_Address_2").ToString, 1, Print_width)
                        Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                        e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
                        Print_Height = Print_Height + Print_Gap
                    End If

                    If Dv_Ship_Adress(0).Item("CustShip_Address_3").ToString <> String.Empty Then
                        C = Mid(Dv_Ship_Adress(0).Item("CustShip_Address_3").ToString, 1, Print_width)
                        Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                        e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
                        Print_Height = Print_Height + Print_Gap
                    End If
                    If Dv_Ship_Adress(0).Item("CustShip_Place").ToString <> String.Empty Then
                        C = Mid(Dv_Ship_Adress(0).Item("CustShip_Place").ToString, 1, Print_width)
                        Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                        e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
                        Print_Height = Print_Height + Print_Gap
                    End If

                    If Dv_Ship_Adress(0).Item("CustShip_City").ToString <> String.Empty Then
                        C = Mid(Dv_Ship_Adress(0).Item("CustShip_City").ToString, 1, Print_width)
                        Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                        e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
                        Print_Height = Print_Height + Print_Gap
                    End If

                    If Dv_Ship_Adress(0).Item("CustShip_LandMark").ToString <> String.Empty Then
                        C = Mid(Dv_Ship_Adress(0).Item("CustShip_LandMark").ToString, 1, Print_width)
                        Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                        e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
                        Print_Height = Print_Height + Print_Gap
                    End If
                Else
                    ' The master name prints in the bold font, and the later master fields switch
                    ' to regular.
                    If Dv_Cust(0).Item("Cust_Name").ToString <> String.Empty Then
                        C = Mid(Dv_Cust(0).Item("Cust_Name").ToString, 1, Print_width)
                        Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                        e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
                        Print_Height = Print_Height + Print_Gap
                    End If
                    Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                    If Sales_Print_Ini.Print_Cust_Address1 Then
                        If Dv_Cust(0).Item("Cust_Address_1").ToString <> String.Empty Then
                            C = Mid(Dv_Cust(0).Item("Cust_Address_1").ToString, 1, Print_width)
                            Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                            e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
                            Print_Height = Print_Height + Print_Gap
                        End If
                    End If
                    If Sales_Print_Ini.Print_Cust_Address2 Then
                        If Dv_Cust(0).Item("Cust_Address_2").ToString <> String.Empty Then
                            C = Mid(Dv_Cust(0).Item("Cust_Address_2").ToString, 1, Print_width)
                            Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                            e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
                            Print_Height = Print_Height + Print_Gap
                        End If
                    End If
                    ' Print_Cust_PlaceCity governs both Cust_Address_3 and Cust_Place.
                    If Sales_Print_Ini.Print_Cust_PlaceCity Then
                        If Dv_Cust(0).Item("Cust_Address_3").ToString <> String.Empty Then
                            C = Mid(Dv_Cust(0).Item("Cust_Address_3").ToString, 1, Print_width)
                            Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                            e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
                            Print_Height = Print_Height + Print_Gap
                        End If
                        If Dv_Cust(0).Item("Cust_Place").ToString <> String.Empty Then
                            C = Mid(Dv_Cust(0).Item("Cust_Place").ToString, 1, Print_width)
                            Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                            e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
                            Print_Height = Print_Height + Print_Gap
                        End If
                    End If
                    ' In this branch the mobile number uses the regular font.
                    If Sales_Print_Ini.Print_Cust_Phone = True Then
                        If Dv_Cust(0).Item("Cust_Mobile").ToString <> String.Empty Then
                            C = Mid(Dv_Cust(0).Item("Cust_Mobile").ToString, 1, Print_width)
                            Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                            e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
                            Print_Height = Print_Height + Print_Gap
                        End If
                    End If
                    ' The customer GST number has no switch. It prints whenever present, in Arial
                    ' 10 bold.
                    If Dv_Cust(0).Item("Cust_Gst_Number").ToString <> String.Empty Then
                        C = Mid("GST : " & Dv_Cust(0).Item("Cust_Gst_Number").ToString, 1, Print_width)
                        Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                        e.Graphics.DrawString(C, New System.Drawing.Font(Font.Name, 10, FontStyle.Bold), System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
                        Print_Height = Print_Height + Print_Gap
                    End If
                End If
                ' Outstanding and due amounts print only when their setting is on, a row exists
                ' and the amount is non-zero.
                If Prop_Pending_Outstanding And Dv_CustOut_Pend.Count > 0 Then
                    ' Outstanding, due and loyalty all sit inside the customer block, so a bill
                    ' with no Dv_Cust row shows none of them.
                    If Val(Dv_CustOut_Pend(0).Item("out_Amt").ToString & "") <> 0 Then 'Added for configuration print oustanding
                        C = "Outstanding : " & Format(Val(Dv_CustOut_Pend(0).Item("out_Amt").ToString & ""), Format_AmtWithPaise)
                        Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                        e.Graphics.DrawString(C, New System.Drawing.Font(Font_Name, 10, FontStyle.Bold), System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
                        Print_Height = Print_Height + Print_Gap
                    End If
                End If
                If Prop_Pending_Due And Dv_CustDue_Pend.Count > 0 Then
                    If Val(Dv_CustDue_Pend(0).Item("due_Amt").ToString & "") <> 0 Then
                        C = "Due Pending : " & Format(Val(Dv_CustDue_Pend(0).Item("due_Amt").ToString & ""), Format_AmtWithPaise)
                        Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                        e.Graphics.DrawString(C, New System.Drawing.Font(Font_Name, 10, FontStyle.Bold), System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
                        Print_Height = Print_Height + Print_Gap
                    End If
                End If
                ' Loyalty prints as a box two rows high: labels on top, values below. Opening and
                ' Earned appear only when the opening setting is 1; otherwise a single Total
                ' Points cell is shown.
                If Val(Config_Var_Print_Loyalty_Value) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then
                    ' Only the label row is shaded. The value row below is left white.
                    Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                    MyPen.Color = System.Drawing.Color.LightGray
                    If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                    e.Graphics.FillRectangle(MyPen.Brush, Print_Rect)
                    ' The border is two rows high so it encloses both the label row and the value
                    ' row.
                    Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap * 2)
                    MyPen.Color = System.Drawing.Color.Gray
                    If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                    e.Graphics.DrawRectangle(MyPen, Print_Rect)
                    ' With opening shown the cells are 40, 30 and 30 percent. Without it there is
                    ' one 40% cell at the left.
                    Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, 0.4 * Print_width, Print_Gap)
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        C = "Points Opening"
                        MyPen.Color = System.Drawing.Color.Gray
                        If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                        e.Graphics.DrawRectangle(MyPen, Rect_Prod)
                        e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrCenter)
                        Rect_Amt = New Rectangle(Rect_Prod.Left + Rect_Prod.Width, Rect_Prod.Top, 0.3 * Print_width, Print_Gap)
                        C = "Earned"
                        MyPen.Color = System.Drawing.Color.Gray
                        If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                        e.Graphics.DrawRectangle(MyPen, Rect_Amt)
                        e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Amt, MyFormatStrCenter)
                        Rect_Qty = New Rectangle(Rect_Amt.Left + Rect_Amt.Width, Rect_Amt.Top, 0.3 * Print_width, Print_Gap)
                        C = "Closing"
                    Else
                        Rect_Qty = New Rectangle(Print_Left_Margin, Print_Height, 0.4 * Print_width, Print_Gap)
                        C = "Total Points"
                    End If
                    MyPen.Color = System.Drawing.Color.Gray
                    If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                    e.Graphics.DrawRectangle(MyPen, Rect_Qty)
                    e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Qty, MyFormatStrCenter)
                    ' Rect_Prod is set at 1198 in both branches, so the height always advances by
                    ' exactly one row.
                    Print_Height = Rect_Prod.Top + Rect_Prod.Height
                    Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, 0.4 * Print_width, Print_Gap)
                    ' Point values use Arial 10 bold and are centred in their cells.
                    Font = New System.Drawing.Font(Font_Name, 10, FontStyle.Bold)
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        C = String.Empty
                        ' Closing points come from the head row. Opening is closing less the
                        ' points earned on this bill, for example 150 closing and 20 earned give
                        ' 130. Any zero value prints as a blank cell.
                        If Dv_Loyprg_Head.Count > 0 Then C = Val(Dv_Loyprg_Head(0).Item("loyprg_points"))
                        ' Earned points are subtracted only when the closing points are non-zero.
                        If Dv_Loyprg_Dtl.Count > 0 And Val(C) <> 0 Then C = Val(C) - Val(Dv_Loyprg_Dtl.Item(0).Item("loyprg_points"))
                        If Val(C) = 0 Then C = String.Empty
                        MyPen.Color = System.Drawing.Color.Gray
                        If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                        e.Graphics.DrawRectangle(MyPen, Rect_Prod)
                        e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrCenter)
                        Rect_Amt = New Rectangle(Rect_Prod.Left + Rect_Prod.Width, Rect_Prod.Top, 0.3 * Print_width, Print_Gap)
                        C = String.Empty
                        ' Earned points come from the first detail row.
                        If Dv_Loyprg_Dtl.Count > 0 Then C = Val(Dv_Loyprg_Dtl.Item(0).Item("loyprg_points"))
                        If Val(C) = 0 Then C = String.Empty
                        MyPen.Color = System.Drawing.Color.Gray
                        If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                        e.Graphics.DrawRectangle(MyPen, Rect_Amt)
                        e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Amt, MyFormatStrCenter)
                        Rect_Qty = New Rectangle(Rect_Amt.Left + Rect_Amt.Width, Rect_Amt.Top, 0.3 * Print_width, Print_Gap)
                    Else
                        Rect_Qty = New Rectangle(Print_Left_Margin, Print_Height, 0.4 * Print_width, Print_Gap)
                    End If
                    C = String.Empty
                    ' The last cell always shows the head row's points, captioned Closing when
                    ' opening is shown and Total Points otherwise.
                    If Dv_Loyprg_Head.Count > 0 Then C = Val(Dv_Loyprg_Head(0).Item("loyprg_points"))
                    If Val(C) = 0 Then C = String.Empty
                    MyPen.Color = System.Drawing.Color.Gray
                    If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                    e.Graphics.DrawRectangle(MyPen, Rect_Qty)
                    e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Qty, MyFormatStrCenter)
                    Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                    ' Rect_Prod is now the value row, so the block ends two rows below where it
                    ' began.
                    Print_Height = Rect_Prod.Top + Rect_Prod.Height
                End If
            End If

            ' Salesman ids collected from the item rows print one accumulated line per row under a
            ' shaded caption. The border at 1278 uses the pen colour last set at 1263.
            If Billed_User_Name <> String.Empty Then
                ' Each optional section from here starts 10 units below the one before it.
                Print_Height = Print_Height + 10
                Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                MyPen.Color = System.Drawing.Color.LightGray
                If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                e.Graphics.FillRectangle(MyPen.Brush, Print_Rect)
                MyPen.Color = System.Drawing.Color.Gray
                If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                e.Graphics.DrawRectangle(MyPen, Print_Rect)
                Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                Font = New System.Drawing.Font(Font_Name, 10, FontStyle.Bold)
                C = "Sales Man Details"
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrName)
                Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                ' Each accumulated line from 438 prints on its own row, trimmed.
                Arr_data = Split(Billed_User_Name, vbCrLf)
                For j1 As Integer = 0 To UBound(Arr_data) Step 1
                    Print_Height = Print_Height + Print_Gap
                    C = Trim(Arr_data(j1))
                    Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                    e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrName)
                Next
                ' The outer border runs from the caption's top to the last line's bottom. With a
                ' caption at 600 and two lines of 20, its height is 60.
                Print_Rect = New Rectangle(Print_Left_Margin, Print_Rect.Top, Print_width, Rect_Prod.Top + Rect_Prod.Height - Print_Rect.Top)
                e.Graphics.DrawRectangle(MyPen, Print_Rect)
                Print_Height = Print_Rect.Top + Print_Rect.Height
            End If
            If Str_Customer_offers_List <> String.Empty Then
                Print_Height = Print_Height + 10
                ' The caption row has an outline but no shading. The column header row below is
                ' shaded.
                Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                MyPen.Color = System.Drawing.Color.Gray
                If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                e.Graphics.DrawRectangle(MyPen, Print_Rect)
                Font = New System.Drawing.Font(Font_Name, 10, FontStyle.Bold)
                C = "Customer Offers"
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
                Print_Height = Print_Rect.Top + Print_Rect.Height
                Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                MyPen.Color = System.Drawing.Color.LightGray
                If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                e.Graphics.FillRectangle(MyPen.Brush, Print_Rect)
                MyPen.Color = System.Drawing.Color.Gray
                If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                e.Graphics.DrawRectangle(MyPen, Print_Rect)
                ' The offer table gives 40 to the serial and 70% of the remaining width to the
                ' offer text. With a width of 280 the text cell is 168 wide and the quantity
                ' starts at 208.
                Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, 40, Print_Gap)
                Rect_Qty = New Rectangle(Rect_Prod.Left + Rect_Prod.Width, Rect_Prod.Top, (Print_width - 40) * 0.7, Print_Gap)
                ' The quantity cell takes whatever width remains, so the three cells always fill
                ' the row.
                Rect_Amt = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, Print_width - Rect_Prod.Width - Rect_Qty.Width, Print_Gap)
                C = "Sno."
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrName)
                C = "Customer Offer List"
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Qty, MyFormatStrName)
                C = "BillQty"
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Amt, MyFormatStrName)
                Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                Arr_data = Split(Str_Customer_offers_List, vbCrLf)
                For j2 As Integer = 0 To UBound(Arr_data) Step 1
                    Print_Height = Print_Height + Print_Gap
                    Arr_item = Split(Arr_data(j2), "-+-")
                    ' The split fields are serial, offer text and quantity. The reused variable
                    ' names do not match that content.
                    Str_Item_Name = Trim(Arr_item(0))
                    Qty = Trim(Arr_item(1))
                    C = Trim(Arr_item(2))
                    Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, 40, Print_Gap)
                    Rect_Qty = New Rectangle(Rect_Prod.Left + Rect_Prod.Width, Rect_Prod.Top, (Print_width - 40) * 0.7, Print_Gap)
                    Rect_Amt = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, Print_width - Rect_Prod.Width - Rect_Qty.Width, Print_Gap)
                    e.Graphics.DrawString(Str_Item_Name, Font, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrName)
                    e.Graphics.DrawString(Qty, Font, System.Drawing.Brushes.Black, Rect_Qty, MyFormatStrName)
                    e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Amt, MyFormatStrName)
                Next
                ' The outer border starts at the column header row, because Print_Rect was
                ' reassigned to it. The caption keeps its own outline.
                Print_Rect = New Rectangle(Print_Left_Margin, Print_Rect.Top, Print_width, Rect_Qty.Top + Rect_Qty.Height - Print_Rect.Top)
                e.Graphics.DrawRectangle(MyPen, Print_Rect)
                Print_Height = Print_Rect.Top + Print_Rect.Height
            End If
            If Dv_Deliv.Count > 0 Then
                ' The delivery section prints only when there are crates, delivered items, a
                ' delivery person or delivery remarks.
                If Dv_Crate.Count > 0 Or Deliv_Item_Info <> String.Empty Or Val(Dv_Deliv(0).Item("Deliv_By").ToString) > 0 Or Dv_Deliv(0).Item("deliv_remarks").ToString <> String.Empty Then
                    Print_Height = Print_Height + 10
                    Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                    MyPen.Color = System.Drawing.Color.Gray
                    If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                    e.Graphics.DrawRectangle(MyPen, Print_Rect)
                    Font = New System.Drawing.Font(Font_Name, 10, FontStyle.Bold)
                    C = "Home Delivery Bill"
                    e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
                    Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                    Print_Height = Print_Rect.Top + Print_Rect.Height
                    ' The delivered list prints only when some printed row had a delivered
                    ' quantity and no delivery prefix was set.
                    If Deliv_Item_Info <> String.Empty Then
                        Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                        MyPen.Color = System.Drawing.Color.Gray
                        If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                        e.Graphics.DrawRectangle(MyPen, Print_Rect)
                        Font = New System.Drawing.Font(Font_Name, 10, FontStyle.Bold)
                        C = "Delivered Product List"
                        e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)
                        Print_Height = Print_Rect.Top + Print_Rect.Height
                        Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                        MyPen.Color = System.Drawing.Color.LightGray
                        If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                        e.Graphics.FillRectangle(MyPen.Brush, Print_Rect)
                        MyPen.Color = System.Drawing.Color.Gray
                        If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                        e.Graphics.DrawRectangle(MyPen, Print_Rect)

                        ' Product, rate and quantity take 50, 17 and 13 percent. The rest of the
                        ' row is left empty.
                        Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, 0.5 * Print_width, Print_Gap)
                        Rect_Amt = New Rectangle(Rect_Prod.Left + Rect_Prod.Width, Rect_Prod.Top, 0.17 * Print_width, Print_Gap)
                        Rect_Qty = New Rectangle(Rect_Amt.Left + Rect_Amt.Width, Rect_Amt.Top, 0.13 * Print_width, Print_Gap)
                        C = "Product"
                        e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrName)
                        C = "Rate"
                        e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Amt, MyFormatStrFar)
                        C = "Qty"
                        e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Qty, MyFormatStrFar)

                        Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                        Arr_data = Split(Deliv_Item_Info, vbCrLf)
                        For j As Integer = 0 To UBound(Arr_data) Step 1
                            Print_Height = Print_Height + Print_Gap
                            Arr_item = Split(Arr_data(j), "-+-")
                            Str_Item_Name = Trim(Arr_item(0))
                            Item_Rate = Trim(Arr_item(1))
                            Qty = Trim(Arr_item(2))
                            Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, 0.5 * Print_width, Print_Gap)
                            Rect_Amt = New Rectangle(Rect_Prod.Left + Rect_Prod.Width, Rect_Prod.Top, 0.17 * Print_width, Print_Gap)
                            Rect_Qty = New Rectangle(Rect_Amt.Left + Rect_Amt.Width, Rect_Amt.Top, 0.13 * Print_width, Print_Gap)
                            e.Graphics.DrawString(Str_Item_Name, Font, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrName)
                            e.Graphics.DrawString(Format(Val(Item_Rate), Format_AmtWithPaise), Font, System.Drawing.Brushes.Black, Rect_Amt, MyFormatStrFar)
                            e.Graphics.DrawString(Qty, Font, System.Drawing.Brushes.Black, Rect_Qty, MyFormatStrFar)
                        Next
                        ' The border runs from the column header row down to the last delivered
                        ' item.
                        Print_Rect = New Rectangle(Print_Left_Margin, Print_Rect.Top, Print_width, Rect_Qty.Top + Rect_Qty.Height - Print_Rect.Top)
                        e.Graphics.DrawRectangle(MyPen, Print_Rect)
                    End If
                    If Val(Dv_Deliv(0).Item("Deliv_By").ToString) > 0 Then
                        ' Each delivery sub-block starts at the bottom of the last Print_Rect, so
                        ' the blocks stack in the order list, delivery person, remarks, crates.
                        Print_Height = Print_Rect.Top + Print_Rect.Height
                        Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                        MyPen.Color = System.Drawing.Color.Gray
                        If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                        e.Graphics.DrawRectangle(MyPen, Print_Rect)

                        ' The label cell is a fixed 78 units, and the value cell takes the rest of
                        ' the width.
                        Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, 78, Print_Gap)

                        Rect_Amt = New Rectangle(Rect_Prod.Left + Rect_Prod.Width, Rect_Prod.Top, Print_width - Rect_Prod.Width, Print_Gap)
                        ' The Deliv_By code must exist in Dv_DelivBoy for its name to be read.
                        RW_Item = Dv_DelivBoy.Find(Val(Dv_Deliv(0).Item("Deliv_By").ToString))
                        C = "Deliv Boy"
                        Font = New System.Drawing.Font(Font_Name, 10, FontStyle.Bold)
                        MyPen.Color = System.Drawing.Color.Gray
                        If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                        e.Graphics.DrawRectangle(MyPen, Rect_Prod)
                        e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrName)
                        ' The delivery person's name is padded or cut to 20 characters.
                        C = LSet(Dv_DelivBoy(RW_Item).Item("DelBoy_Name").ToString & "", 20)
                        Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Amt, MyFormatStrName)
                        Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                    End If
                    ' Remarks print whenever the first delivery row has non-empty text.
                    If Dv_Deliv(0).Item("deliv_remarks").ToString <> String.Empty Then
                        Print_Height = Print_Rect.Top + Print_Rect.Height
                        Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                        MyPen.Color = System.Drawing.Color.Gray
                        If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                        e.Graphics.DrawRectangle(MyPen, Print_Rect)

                        Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, 78, Print_Gap)

                        Rect_Amt = New Rectangle(Rect_Prod.Left + Rect_Prod.Width, Rect_Prod.Top, Print_width - Rect_Prod.Width, Print_Gap)
                        C = "Deliv Rem"
                        Font = New System.Drawing.Font(Font_Name, 10, FontStyle.Bold)
                        MyPen.Color = System.Drawing.Color.Gray
                        If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                        e.Graphics.DrawRectangle(MyPen, Rect_Prod)
                        e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrName)
                        ' LSet pads or cuts the remarks to exactly 20 characters. The note at 1473
                        ' and the delivery name at 1401 follow the same rule.
                        C = LSet(Dv_Deliv(0).Item("deliv_remarks").ToString, 20)
                        Font = New System.Drawing.Font(Font_Name, 12, FontStyle.Bold)
                        e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Amt, MyFormatStrName)
                        Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                    End If

                    If Dv_Crate.Count > 0 Then
                        Print_Height = Print_Rect.Top + Print_Rect.Height
                        Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                        MyPen.Color = System.Drawing.Color.Gray
                        If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                        e.Graphics.DrawRectangle(MyPen, Print_Rect)
                        ' The crate label cell is a fixed 60 units wide.
                        Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, 60, Print_Gap)

                        Rect_Amt = New Rectangle(Rect_Prod.Left + Rect_Prod.Width, Rect_Prod.Top, Print_width - Rect_Prod.Width, Print_Gap)
                        C = "Crate"
                        Font = New System.Drawing.Font(Font_Name, 10, FontStyle.Bold)
                        MyPen.Color = System.Drawing.Color.Gray
                        If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                        e.Graphics.DrawRectangle(MyPen, Rect_Prod)
                        e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrName)
                        C = ""
                        ' Crate ids are joined with commas on a single row. A long list is clipped
                        ' at the right edge.
                        For rcnt As Integer = 0 To Dv_Crate.Count - 1
                            If C <> "" Then C = C & ","
                            ' Crate_Id values are joined as text, in Dv_Crate order.
                            C = C & Dv_Crate(rcnt).Item("Crate_Id")
                        Next
                        Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(C, New System.Drawing.Font(Font.Name, 10, FontStyle.Bold), System.Drawing.Brushes.Black, Rect_Amt, MyFormatStrName)
                        Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)

                    End If
                    ' The section ends at the bottom of the last block drawn.
                    Print_Height = Print_Rect.Top + Print_Rect.Height
                End If
            End If

            ' Only the first Dv_Note row is used.
            If Dv_Note.Count > 0 Then
                If Dv_Note(0).Item("Bill_Note").ToString <> String.Empty Then
                    Print_Height = Print_Height + 10
                    ' The note box is two rows, 40 units, high, with a fixed 78-unit label cell
                    ' and the note text in Arial 16 bold.
                    Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap * 2)
                    MyPen.Color = System.Drawing.Color.Gray
                    If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                    e.Graphics.DrawRectangle(MyPen, Print_Rect)
                    Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, 78, Print_Gap * 2)

                    Rect_Amt = New Rectangle(Rect_Prod.Left + Rect_Prod.Width, Rect_Prod.Top, Print_width - Rect_Prod.Width, Print_Gap * 2)
                    C = "Note"
                    Font = New System.Drawing.Font(Font_Name, 10, FontStyle.Bold)
                    MyPen.Color = System.Drawing.Color.Gray
                    If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                    e.Graphics.DrawRectangle(MyPen, Rect_Prod)
                    e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrName)
                    C = LSet(Dv_Note(0).Item("Bill_Note").ToString, 20)
                    Font = New System.Drawing.Font(Font_Name, 16, FontStyle.Bold)
                    e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Amt, MyFormatStrName)
                    Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                    Print_Height = Print_Rect.Top + Print_Rect.Height
                End If

            End If

            ' The pass list shows the name, quantity and net amount of each reminder item.
            ' The closing total is the sum from 666.
            If Str_ItemFree <> String.Empty Then
                Print_Height = Print_Height + 10
                Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                MyPen.Color = System.Drawing.Color.Gray
                If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                e.Graphics.DrawRectangle(MyPen, Print_Rect)
                Font = New System.Drawing.Font(Font_Name, 10, FontStyle.Bold)
                C = "Pass Item List"
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrName)

                Print_Height = Print_Rect.Top + Print_Rect.Height
                Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                MyPen.Color = System.Drawing.Color.LightGray
                If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                e.Graphics.FillRectangle(MyPen.Brush, Print_Rect)
                MyPen.Color = System.Drawing.Color.Gray
                If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                e.Graphics.DrawRectangle(MyPen, Print_Rect)

                ' The pass table uses 50, 13 and 20 percent for the name, quantity and amount.
                Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, 0.5 * Print_width, Print_Gap)
                Rect_Qty = New Rectangle(Rect_Prod.Left + Rect_Prod.Width, Rect_Prod.Top, 0.13 * Print_width, Print_Gap)
                Rect_Rate = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, 0.2 * Print_width, Print_Gap)

                C = "Product"
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrName)
                C = "Qty"
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Qty, MyFormatStrFar)
                C = "Amt"
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Rate, MyFormatStrFar)
                Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                Arr_data = Split(Str_ItemFree, vbCrLf)
                For j As Integer = 0 To UBound(Arr_data) Step 1
                    Print_Height = Print_Height + Print_Gap
                    Arr_item = Split(Arr_data(j), "-+-")
                    Str_Item_Name = Trim(Arr_item(0))
                    Qty = Trim(Arr_item(1))
                    ' The third field is the net amount. Item_Rate only carries it to the drawing
                    ' call.
                    Item_Rate = Trim(Arr_item(2))
                    Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, 0.5 * Print_width, Print_Gap)
                    Rect_Qty = New Rectangle(Rect_Prod.Left + Rect_Prod.Width, Rect_Prod.Top, 0.13 * Print_width, Print_Gap)
                    Rect_Rate = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, 0.2 * Print_width, Print_Gap)
                    e.Graphics.DrawString(Str_Item_Name, Font, System.Drawing.Brushes.Black, Rect_Prod, MyFormatStrName)
                    e.Graphics.DrawString(Format(Val(Item_Rate), Format_AmtWithPaise), Font, System.Drawing.Brushes.Black, Rect_Rate, MyFormatStrFar)
                    e.Graphics.DrawString(Qty, Font, System.Drawing.Brushes.Black, Rect_Qty, MyFormatStrFar)
                Next
                ' The border runs from the column header row down to the last entry.
                Print_Rect = New Rectangle(Print_Left_Margin, Print_Rect.Top, Print_width, Rect_Qty.Top + Rect_Qty.Height - Print_Rect.Top)
                e.Graphics.DrawRectangle(MyPen, Print_Rect)
                Print_Height = Print_Rect.Top + Print_Rect.Height
                Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap)
                MyPen.Color = System.Drawing.Color.Gray
                If Sales_Print_Ini.Print_Boxes = 0 Then MyPen.Color = System.Drawing.Color.Transparent
                e.Graphics.DrawRectangle(MyPen, Print_Rect)
                Rect_Prod = New Rectangle(Print_Left_Margin, Print_Height, 0.5 * Print_width, Print_Gap)
                ' The total sits in a cell from 50% to 83% of the width, so its right edge matches
                ' the amount column. With a width of 280 that is 140 to 232.
                Rect_Rate = New Rectangle(Rect_Prod.Left + Rect_Prod.Width, Rect_Prod.Top, 0.33 * Print_width, Print_Gap)
                ' The pass-list total is formatted with paise.
                C = RSet(Format(Total_Bill_Print, Format_AmtWithPaise), 10)
                Font = New System.Drawing.Font(Font_Name, 10, FontStyle.Bold)
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Rect_Rate, MyFormatStrFar)
                Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                Print_Height = Print_Rect.Top + Print_Rect.Height
            End If

            ' Footer messages use Arial 8 bold in 15-unit rows.
            Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
            Print_Gap = 15

            ' Each non-empty message uses one centred row. Blank messages leave no gap, so the
            ' later ones close up.
            If Sales_Print_Ini.Message_1 <> "" Then Print_Height = Print_Height + Print_Gap : Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap) : C = Sales_Print_Ini.Message_1 : e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrCenter)
            If Sales_Print_Ini.Message_2 <> "" Then Print_Height = Print_Height + Print_Gap : Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap) : C = Sales_Print_Ini.Message_2 : e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrCenter)
            If Sales_Print_Ini.Message_3 <> "" Then Print_Height = Print_Height + Print_Gap : Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap) : C = Sales_Print_Ini.Message_3 : e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrCenter)
            If Sales_Print_Ini.Message_4 <> "" Then Print_Height = Print_Height + Print_Gap : Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap) : C = Sales_Print_Ini.Message_4 : e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrCenter)
            If Sales_Print_Ini.Message_5 <> "" Then Print_Height = Print_Height + Print_Gap : Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap) : C = Sales_Print_Ini.Message_5 : e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrCenter)
            If Sales_Print_Ini.Message_6 <> "" Then Print_Height = Print_Height + Print_Gap : Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap) : C = Sales_Print_Ini.Message_6 : e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrCenter)
            If Sales_Print_Ini.Message_7 <> "" Then Print_Height = Print_Height + Print_Gap : Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap) : C = Sales_Print_Ini.Message_7 : e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrCenter)
            If Sales_Print_Ini.Message_8 <> "" Then Print_Height = Print_Height + Print_Gap : Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap) : C = Sales_Print_Ini.Message_8 : e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrCenter)
            If Sales_Print_Ini.Message_9 <> "" Then Print_Height = Print_Height + Print_Gap : Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap) : C = Sales_Print_Ini.Message_9 : e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrCenter)
            If Sales_Print_Ini.Message_10 <> "" Then Print_Height = Print_Height + Print_Gap : Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap) : C = Sales_Print_Ini.Message_10 : e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrCenter)


            If Sales_Print_Ini.Message_11 <> "" Then Print_Height = Print_Height + Print_Gap : Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap) : C = Sales_Print_Ini.Message_11 : e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrCenter)
            If Sales_Print_Ini.Message_12 <> "" Then Print_Height = Print_Height + Print_Gap : Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap) : C = Sales_Print_Ini.Message_12 : e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrCenter)
            If Sales_Print_Ini.Message_13 <> "" Then Print_Height = Print_Height + Print_Gap : Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap) : C = Sales_Print_Ini.Message_13 : e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrCenter)
            If Sales_Print_Ini.Message_14 <> "" Then Print_Height = Print_Height + Print_Gap : Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap) : C = Sales_Print_Ini.Message_14 : e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrCenter)
            If Sales_Print_Ini.Message_15 <> "" Then Print_Height = Print_Height + Print_Gap : Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap) : C = Sales_Print_Ini.Message_15 : e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrCenter)
            If Sales_Print_Ini.Message_16 <> "" Then Print_Height = Print_Height + Print_Gap : Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap) : C = Sales_Print_Ini.Message_16 : e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrCenter)
            If Sales_Print_Ini.Message_17 <> "" Then Print_Height = Print_Height + Print_Gap : Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap) : C = Sales_Print_Ini.Message_17 : e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrCenter)
            If Sales_Print_Ini.Message_18 <> "" Then Print_Height = Print_Height + Print_Gap : Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap) : C = Sales_Print_Ini.Message_18 : e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrCenter)

            If Sales_Print_Ini.Message_19 <> "" Then Print_Height = Print_Height + Print_Gap : Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap) : C = Sales_Print_Ini.Message_19 : e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrCenter)
            If Sales_Print_Ini.Message_20 <> "" Then Print_Height = Print_Height + Print_Gap : Print_Rect = New Rectangle(Print_Left_Margin, Print_Height, Print_width, Print_Gap) : C = Sales_Print_Ini.Message_20 : e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrCenter)
            If Val(Prop_Print_Barcode_Height) > 0 Then
                ' The barcode starts two 15-unit rows below the last message.
                Print_Height += Print_Gap * 2
                ' The minimum height of 10 is written back into Prop_Print_Barcode_Height, so it
                ' stays raised for later prints.
                If Val(Prop_Print_Barcode_Height) < 10 Then Prop_Print_Barcode_Height = 10
                ' The barcode is centred, taking the middle half of the width. Its image is
                ' stretched to fill this rectangle.
                Print_Rect = New Rectangle(Print_Left_Margin + Print_width * 0.25, Print_Height, Print_width * 0.5, Prop_Print_Barcode_Height)

                ' The C1BarCode control is created only to render an image. It is disposed once
                ' its text has been copied for the caption.
                Dim barcode As New C1.Win.C1BarCode.C1BarCode
                barcode.CodeType = CType(2, C1.Win.C1BarCode.CodeTypeEnum)
                barcode.SizeMode = PictureBoxSizeMode.AutoSize
                ' The barcode encodes the header's Bill_No, trimmed.
                barcode.Text = Trim(Dv_Head(0).Item("Bill_No").ToString)
                ' Delivery bills get a 99 prefix, which is encoded and also printed in the caption
                ' at 1581.
                If Prop_Print_Barcode_DeliveryBills Then barcode.Text = "99" & barcode.Text

                ' The rendered image is stretched into the rectangle and disposed right after
                ' drawing.
                Dim barcodeImage As System.Drawing.Image = barcode.Image
                e.Graphics.DrawImage(barcodeImage, Print_Rect)
                barcodeImage.Dispose()
                ' The caption row is 5 units below the barcode, with the same width, 15 high.
                Print_Rect = New Rectangle(Print_Rect.Left, Print_Rect.Top + Print_Rect.Height + 5, Print_Rect.Width, Print_Gap)
                ' The caption repeats the encoded text, any prefix included, between asterisks.
                C = "* " & barcode.Text & " *"
                barcode.Dispose()

                Font = New System.Drawing.Font(Font_Name, 10, System.Drawing.FontStyle.Bold)
                e.Graphics.DrawString(C, Font, System.Drawing.Brushes.Black, Print_Rect, MyFormatStrCenter)
                Print_Height = Print_Rect.Top + Print_Rect.Height
            End If
            ' The footer image uses the same zero-width and zero-height defaults as the header
            ' image, but its top is measured from the flow, not from the page.
            If Sales_Print_Ini.FooterImage <> String.Empty Then
                ' FooterImage_Top is measured from below the barcode text when a barcode prints.
                Print_Height = Print_Height + Sales_Print_Ini.FooterImage_Top
                Dim curImage As System.Drawing.Image = System.Drawing.Image.FromFile(Sales_Print_Ini.FooterImage)
                Print_Rect = New Rectangle(Sales_Print_Ini.FooterImage_Left, Print_Height, IIf(Sales_Print_Ini.FooterImage_Width <> 0, Sales_Print_Ini.FooterImage_Width, Print_width - Sales_Print_Ini.FooterImage_Left), IIf(Sales_Print_Ini.FooterImage_Height <> 0, Sales_Print_Ini.FooterImage_Height, 50))
                e.Graphics.DrawImage(curImage, Print_Rect)
                curImage.Dispose()
            End If
            ' The loop runs Bottom_Skip + 1 times. For example, 2 adds 3 rows of 15, or 45 in all.
            For Cnt1 As Integer = 0 To Sales_Print_Ini.Bottom_Skip
                Print_Height = Print_Height + Print_Gap
            Next
            e.Graphics.DrawString("", Font, System.Drawing.Brushes.Black, Print_Left_Margin, Print_Height)
            ' PC_Height receives the final drawn height plus one row.
            PC_Height = Print_Height + Print_Gap

        Catch ex As Exception
            ' Any failure, including a failed row lookup or a missing image file, ends the page
            ' here. Whatever was drawn so far is what prints.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_22", ex, "", MsgBoxStyle.Critical)
            ' Exit Sub skips the PC_Height assignment, so after a failure it keeps whatever value
            ' it held before.
            Exit Sub
        Finally

        End Try
    End Sub
End Class
