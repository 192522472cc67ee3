' Draws one restaurant bill onto a Windows print page, top to bottom, inside a PrintPage event
' handler. A single vertical cursor, Row_Pos_2_Bottom, records where the next section starts, and
' each section moves it down. Header values come from the first row of Dv_Head, line items from
' Dv_Dtl (with names and decimals looked up in Dv_Item), payments from Dv_Paym and Dv_Tender, tax
' rows from Dv_TaxSum, and customer and loyalty data from Dv_Cust and the loyalty views.
' Positions, fonts and switches come from Sales_Print_Ini and the Config_Var values. The handler
' never sets HasMorePages, so the whole bill goes on one page, and the final cursor height is
' stored in PC_Height.
Imports System.Drawing.Printing
Imports Bpartner.TaxSummaryNew
Imports Microsoft.Office.Interop
Imports Newtonsoft.Json
Imports RawPrint

Partial Public Class Cls_Print
    '~ ----- {1}

    Private Sub Print_PrintPage_Restaurant_WinPrint_Job_02(sender As Object, e As PrintPageEventArgs)
        ' Str is scratch text that each drawn label or value reuses. Qty_Str holds formatted
        ' quantities and also group totals. Tmp_Str holds the current item's upper-cased short
        ' name.
        Dim Str$, Qty_Str$, Tmp_Str$
        Dim I%, J%, ICount%
        Dim Index_I%
        ' These hold one column's font settings from Sales_Print_Ini, resolved with defaults, just
        ' before a Font is built for that column.
        Dim P_Font_Name As String, P_Font_Size As Integer, P_Font_Bold As Boolean, P_Font_Style As FontStyle

        ' Font_Desc through Font_Amt start as the very same object as Font_Temp. The later IsNot
        ' Font_Temp checks depend on that sharing, so the shared base font is never disposed when
        ' a column gets its own font.
        Dim Font_Temp As Font, Font_Desc As Font, Font_Rate As Font, Font_MRP As Font, Font_Qty As Font, Font_Amt As Font
        Dim Named_Font$, Named_Font_Size%
        Dim Item_Name As String = String.Empty
        Dim Item_Code&
        ' Max_Decimal keeps the largest item_decimal seen among printed items, so the total
        ' quantity can be shown with enough decimal places for every line.
        Dim Item_Decimal%, Max_Decimal%, Rec_Count%
        ' Total_Vat is summed from the item rows, not taken from the header. It feeds the VAT line
        ' and the choice of the E & O.E. note.
        Dim Qty#, Free_Qty#, Selling#, MRP#, Discount_Perc#, Discount_Amount#, Item_Amount#, Total_Amt#, Item_Vat#, Total_Vat#, Item_Disc_Total_Amt#
        Dim SubTotal_Amt#, SubTot_Disc_Amt#
        Dim Total_Bill_Amount#, Net_Amount#, Total_Bill_Qty#, Total_Discount#, Bill_Vat_Amt#
        ' These are filled from the header's item discount amount, cash discount percent and cash
        ' discount amount.
        Dim Disc_1# = 0, Disc_2# = 0, Disc_3# = 0
        Dim SrvTax_Perc#, SrvTax_Amt#, SrvChrg_Perc#, SrvChrg_Amt#, Packing_Amt#, Freight_Amt#, Round_Off_Amt#
        Dim Tender_Amount#, Balance_Amount#

        ' Int_Name1 holds the item's regional-language short name when one applies. When it is
        ' empty, the plain short name is printed instead.
        Dim Int_Name1$
        ' Int_Name starts as Nothing so that the first printed row opens a group without printing
        ' a summary. After that it holds the current group's name.
        Dim Int_Name As String = Nothing
        ' Disc_Amt is seeded with the cash discount. Each printed item then adds its
        ' MRP-over-selling saving and any item discount.
        Dim Disc_Amt# = 0
        ' Int_Total is the running amount of the current group. It is reset to 0 each time a group
        ' summary is printed.
        Dim Int_Total# = 0


        'Width of print page
        Dim Header_W As Integer = e.MarginBounds.Width
        ' Col_Pos_2_Right stays 0 throughout, so every full-width row starts at the left edge.
        ' Row_Pos_2_Bottom is the shared vertical cursor that each section reads and advances.
        Dim Col_Pos_2_Right As Integer = 0
        Dim Row_Pos_2_Bottom As Integer = 0
        ' Header_H is the current row height and changes by section: 15 for the company header, 24
        ' for the bill boxes, LineItemHeight for items, and 18 for totals and the footer.
        Dim Header_H As Integer = 15

        'Declare Strings Alignment 
        Dim Drawformat As New StringFormat
        ' The three formats differ only in horizontal alignment (near, far, centre). All of them
        ' centre text vertically inside its rectangle.
        Dim DrawformatR As New StringFormat
        Dim DrawformatC As New StringFormat
        ' Drawpen is reused for every box. Its Color and DashStyle are set just before each use,
        ' and fills use Drawpen.Brush right after the colour is set, so the fill takes that
        ' colour.
        Dim Drawrect As New Rectangle, Drawpen As New Pen(Color.Gray, 1)
        ' Rect_ItemDtl is the outer frame of the item table. Its top is fixed under the column
        ' headings, and its height is only worked out after all items are drawn.
        Dim Rect_ItemDtl As New Rectangle
        Dim Rect_Descr As New Rectangle, Rect_Rate As New Rectangle, Rect_Qty As New Rectangle, Rect_Amt As New Rectangle
        Dim Rect_MRP As New Rectangle

        ' Named_Font and its size are used for the fixed labels. They are also the fallback family
        ' for any INI column whose font name is empty.
        Named_Font = "Arial Narrow"
        Named_Font_Size = 10


        Drawformat.Alignment = StringAlignment.Near
        Drawformat.LineAlignment = StringAlignment.Center

        DrawformatR.Alignment = StringAlignment.Far
        DrawformatR.LineAlignment = StringAlignment.Center

        DrawformatC.Alignment = StringAlignment.Center
        DrawformatC.LineAlignment = StringAlignment.Center
        ' Any exception stops drawing at that point and goes to the Catch block. Whatever was
        ' already drawn stays on the page.
        Try

            ' The optional header image is placed at absolute INI coordinates. A width of 0
            ' stretches it to the right margin and a height of 0 gives 50. For example, Header_W
            ' 280 with Image_Left 20 and width 0 gives a width of 260. The image is disposed right
            ' after drawing, so the file is not held open.
            If Sales_Print_Ini.Image <> String.Empty Then
                Dim Print_Image As Image = Image.FromFile(Sales_Print_Ini.Image)
                Drawrect = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, Header_W - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(Print_Image, Drawrect)
                Print_Image.Dispose()
            End If
            Str = ""
            ' A non-blank company title is drawn underlined and centred in the first 15-pixel band
            ' at y = 0, regardless of the INI positions used below.
            If Trim(Prop_CompTitle) <> String.Empty Then
                Str = Prop_CompTitle
                Font_Temp = New Font(Named_Font, Named_Font_Size, FontStyle.Underline)
                Drawrect = New Rectangle(0, 0, Header_W, Header_H)
                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, DrawformatC)
            End If
            Str = ""

            Str = Prop_CompName

            ' A CompName_Top of -999 blanks the name text. The rectangle is still built and drawn
            ' into, but with an empty string.
            If Sales_Print_Ini.CompName_Top = -999 Then Str = ""

            ' The name is bold unless CompName_Font_Bold is exactly 0, so any other value keeps it
            ' bold. The same rule applies to both address lines.
            Font_Temp = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then Font_Temp = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)

            ' A zero width is replaced by the space to the right margin on each call, without
            ' changing Sales_Print_Ini. For example, Header_W 280 with CompName_Left 10 gives 270.
            Dim CompName_Width As Integer = Sales_Print_Ini.CompName_Width
            If CompName_Width = 0 Then CompName_Width = Header_W - Sales_Print_Ini.CompName_Left
            Drawrect = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, CompName_Width, Sales_Print_Ini.CompName_Height)
            ' Alignment comes from the first letter of CompName_Align, ignoring case: L is left, R
            ' is right, and anything else, including an empty value, is centred.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, DrawformatR)
            Else
                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, DrawformatC)
            End If
            '----------- Printing Company Address
            Font_Temp = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then Font_Temp = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            Str = Prop_CompAddr
            Dim CompAddr1_Width As Integer = Sales_Print_Ini.CompAddr1_Width
            If CompAddr1_Width = 0 Then CompAddr1_Width = Header_W - Sales_Print_Ini.CompAddr1_Left
            Drawrect = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, DrawformatR)
            Else
                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, DrawformatC)
            End If
            '----------- Printing Company Place
            Font_Temp = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then Font_Temp = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            ' Place, city and pin are each trimmed and joined with single spaces. An empty part
            ' leaves two spaces side by side, or a space at either end, which the alignment then
            ' shows.
            Str = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            Dim CompAddr2_Width As Integer = Sales_Print_Ini.CompAddr2_Width
            If CompAddr2_Width = 0 Then CompAddr2_Width = Header_W - Sales_Print_Ini.CompAddr2_Left
            Drawrect = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, DrawformatR)
            Else
                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, DrawformatC)
            End If

            ' The flowing layout begins at the top of the address-line-2 rectangle, so moving that
            ' line in the INI moves everything below it. For example, CompAddr2_Top 60 puts the
            ' TIN row at 75.
            Col_Pos_2_Right = 0
            Row_Pos_2_Bottom = Drawrect.Y

            'Print Company Tin
            Font_Temp = New Font(Named_Font, Named_Font_Size, FontStyle.Regular)
            Str = "VATTIN : " + Prop_CompTin.Trim
            ' The TIN text is printed only when the TIN is non-blank and Prop_Print_Vat_Details is
            ' on. Otherwise an empty string is drawn, but the row is still used.
            If Prop_CompTin.Trim = "" Then Str = ""
            If Not Prop_Print_Vat_Details Then Str = ""
            Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
            Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
            ' The cursor moves down a row whether or not the TIN text is empty, so the rows below
            ' stay in fixed positions.
            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)
            'Print Company Phone Nos
            Str = "Ph " + Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then Str = ""
            ' The phone number is drawn right-aligned into the same rectangle as the TIN, so both
            ' share one row.
            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, DrawformatR)

            Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
            ' This gray rule across the full width closes the company header block.
            e.Graphics.DrawLine(Pens.Gray, Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Row_Pos_2_Bottom)

            ' The DUPLICATE marker takes an extra centred row only on reprints. When
            ' Prop_Duplicate is false, no space is used.
            If Prop_Duplicate Then
                Str = "DUPLICATE"
                Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, DrawformatC)

            End If

            ' From here the taller 24-pixel rows are used for the boxed bill number, date, time,
            ' cashier and counter.
            Header_H = 24
            Font_Temp = New Font(Named_Font, Named_Font_Size, FontStyle.Bold)
            '----------- Printing Bill No
            Str = "BILL"
            Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
            ' The BILL label sits in a black-filled box 35% of the page wide, with white text.
            ' Header_W 280 gives a box about 98 wide.
            Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W * 0.35, Header_H)
            Drawpen.DashStyle = Drawing2D.DashStyle.Solid
            Drawpen.Color = Color.Black
            e.Graphics.FillRectangle(Drawpen.Brush, Drawrect)
            e.Graphics.DrawString(Str, Font_Temp, Brushes.White, Drawrect, DrawformatC)

            ' The bill reference goes in a gray-outlined box on the right 35%. Header_W 280 puts
            ' it from 182 to 280.
            Str = Trim(Dv_Head(0)("Bill_Ref_No").ToString).Trim
            Font_Temp = New Font(Named_Font, Named_Font_Size, FontStyle.Regular)
            Drawrect = New Rectangle(Header_W - Header_W * 0.35, Row_Pos_2_Bottom, Header_W * 0.35, Header_H)
            Drawpen.Color = Color.Gray
            e.Graphics.DrawRectangle(Drawpen, Drawrect)
            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, DrawformatC)

            Str = "Bill No"
            ' The Bill No label takes the 30% just left of the reference box and is right-aligned
            ' against it. At Header_W 280 it spans 98 to 182, meeting the BILL box exactly.
            Drawrect = New Rectangle(Drawrect.Left - Header_W * 0.3, Row_Pos_2_Bottom, Header_W * 0.3, Header_H)
            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, DrawformatR)

            ' The date row starts 5 pixels below the bill row.
            Row_Pos_2_Bottom = Drawrect.Top + Drawrect.Height + 5
            ' The date row and the cashier row each split the width 21/29/22/28 percent. Label
            ' cells are light-gray filled with a black border, and value cells get a gray border.
            ' Each cell starts at the previous cell's right edge. At Header_W 280 the cells are
            ' 59, 81, 62 and 78 wide, totalling 280.
            Str = "Date"
            Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W * 0.21, Header_H)
            Drawpen.Color = Color.LightGray
            e.Graphics.FillRectangle(Drawpen.Brush, Drawrect)
            Drawpen.Color = Color.Black
            e.Graphics.DrawRectangle(Drawpen, Drawrect)
            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)
            ' The bill date prints as day/month/four-digit year.
            Str = Format(Dv_Head(0)("Bill_Date"), "dd/MM/yyyy")
            Drawrect = New Rectangle(Drawrect.Left + Drawrect.Width, Row_Pos_2_Bottom, Header_W * 0.29, Header_H)
            Drawpen.Color = Color.Gray
            e.Graphics.DrawRectangle(Drawpen, Drawrect)
            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)

            Str = "Time"
            Drawrect = New Rectangle(Drawrect.Left + Drawrect.Width, Row_Pos_2_Bottom, Header_W * 0.22, Header_H)
            Drawpen.Color = Color.LightGray
            e.Graphics.FillRectangle(Drawpen.Brush, Drawrect)
            Drawpen.Color = Color.Black
            e.Graphics.DrawRectangle(Drawpen, Drawrect)
            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)

            ' The bill time prints on a 12-hour clock with an AM/PM marker.
            Str = Format(Dv_Head(0)("Bill_Time"), "hh:mm:ss tt")
            Drawrect = New Rectangle(Drawrect.Left + Drawrect.Width, Row_Pos_2_Bottom, Header_W * 0.28, Header_H)
            Drawpen.Color = Color.Gray
            e.Graphics.DrawRectangle(Drawpen, Drawrect)
            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)

            ' The cashier row follows directly under the date row, with no gap.
            Row_Pos_2_Bottom = Drawrect.Top + Drawrect.Height

            Str = "Cashier"
            Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W * 0.21, Header_H)
            Drawpen.Color = Color.LightGray
            e.Graphics.FillRectangle(Drawpen.Brush, Drawrect)
            Drawpen.Color = Color.Black
            e.Graphics.DrawRectangle(Drawpen, Drawrect)
            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)

            ' The cashier shown is Login_Id, not a field of the bill header.
            Str = Login_Id
            Drawrect = New Rectangle(Drawrect.Left + Drawrect.Width, Row_Pos_2_Bottom, Header_W * 0.29, Header_H)
            Drawpen.Color = Color.Gray
            e.Graphics.DrawRectangle(Drawpen, Drawrect)
            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)

            Str = "Counter"
            Drawrect = New Rectangle(Drawrect.Left + Drawrect.Width, Row_Pos_2_Bottom, Header_W * 0.22, Header_H)
            Drawpen.Color = Color.LightGray
            e.Graphics.FillRectangle(Drawpen.Brush, Drawrect)
            Drawpen.Color = Color.Black
            e.Graphics.DrawRectangle(Drawpen, Drawrect)
            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)

            ' The counter value comes from the bill header's Ctr_Code.
            Str = Trim(Dv_Head(0)("Ctr_Code").ToString)
            Drawrect = New Rectangle(Drawrect.Left + Drawrect.Width, Row_Pos_2_Bottom, Header_W * 0.28, Header_H)
            Drawpen.Color = Color.Gray
            e.Graphics.DrawRectangle(Drawpen, Drawrect)
            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)

            '~ -----------------------------------------------------------------
            Row_Pos_2_Bottom = Drawrect.Top + Drawrect.Height + 10
            ' The column-heading band is light-gray filled with a gray border, 10 pixels below the
            ' cashier row and Header_H (24) tall.
            Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
            Drawpen.Color = Color.LightGray
            e.Graphics.FillRectangle(Drawpen.Brush, Drawrect)

            Drawpen.Color = Color.Gray
            e.Graphics.DrawRectangle(Drawpen, Drawrect)
            '~ Print Item Description Header
            Font_Temp = New Font(Named_Font, Named_Font_Size + 1, FontStyle.Bold)
            Str = "Description"

            ' The column widths depend on the MRP and Rate config flags. With both 1 the split is
            ' 43/14/14/12/17; with both 0 it is 60/20/20 with no MRP or Rate column; MRP only
            ' gives 50/17/13/20; any other combination uses Rate at 50/17/13/20. Each split sums
            ' to the full width. For example, at 280 both-on gives 120, 39, 39, 34 and 48.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                Rect_Descr = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W * 0.43, Header_H)
                Rect_MRP = New Rectangle(Rect_Descr.Left + Rect_Descr.Width, Rect_Descr.Top, Header_W * 0.14, Header_H)
                Rect_Rate = New Rectangle(Rect_MRP.Left + Rect_MRP.Width, Rect_MRP.Top, Header_W * 0.14, Header_H)
                Rect_Qty = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, Header_W * 0.12, Header_H)
                Rect_Amt = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, Header_W * 0.17, Header_H)

            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                Rect_Descr = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W * 0.6, Header_H)
                Rect_Qty = New Rectangle(Rect_Descr.Left + Rect_Descr.Width, Rect_Descr.Top, Header_W * 0.2, Header_H)
                Rect_Amt = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, Header_W * 0.2, Header_H)

            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                Rect_Descr = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W * 0.5, Header_H)
                Rect_MRP = New Rectangle(Rect_Descr.Left + Rect_Descr.Width, Rect_Descr.Top, Header_W * 0.17, Header_H)
                Rect_Qty = New Rectangle(Rect_MRP.Left + Rect_MRP.Width, Rect_MRP.Top, Header_W * 0.13, Header_H)
                Rect_Amt = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, Header_W * 0.2, Header_H)

            Else
                Rect_Descr = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W * 0.5, Header_H)
                Rect_Rate = New Rectangle(Rect_Descr.Left + Rect_Descr.Width, Rect_Descr.Top, Header_W * 0.17, Header_H)
                Rect_Qty = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, Header_W * 0.13, Header_H)
                Rect_Amt = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, Header_W * 0.2, Header_H)
            End If

            ' Any column whose INI Print flag is 1 replaces its computed position with the INI
            ' left and width. It keeps the current row top and heading height, so INI columns can
            ' overlap or leave gaps.
            With Sales_Print_Ini
                If Val(.Print_Item_Desc(.Print)) = 1 Then Rect_Descr = New Rectangle(Val(.Print_Item_Desc(.Left)), Row_Pos_2_Bottom, Val(.Print_Item_Desc(.Width)), Header_H)
                If Val(.Print_Item_Rate(.Print)) = 1 Then Rect_Rate = New Rectangle(Val(.Print_Item_Rate(.Left)), Row_Pos_2_Bottom, Val(.Print_Item_Rate(.Width)), Header_H)
                If Val(.Print_Item_MRP(.Print)) = 1 Then Rect_MRP = New Rectangle(Val(.Print_Item_MRP(.Left)), Row_Pos_2_Bottom, Val(.Print_Item_MRP(.Width)), Header_H)
                If Val(.Print_Item_Qty(.Print)) = 1 Then Rect_Qty = New Rectangle(Val(.Print_Item_Qty(.Left)), Row_Pos_2_Bottom, Val(.Print_Item_Qty(.Width)), Header_H)
                If Val(.Print_Item_Amt(.Print)) = 1 Then Rect_Amt = New Rectangle(Val(.Print_Item_Amt(.Left)), Row_Pos_2_Bottom, Val(.Print_Item_Amt(.Width)), Header_H)
            End With

            ' Description, Qty and Amt headings are always drawn. Rate and MRP headings appear
            ' only when their config flag is 1.
            e.Graphics.DrawString("Description", Font_Temp, Brushes.Black, Rect_Descr, Drawformat)
            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then e.Graphics.DrawString("Rate", Font_Temp, Brushes.Black, Rect_Rate, DrawformatR)
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString("MRP", Font_Temp, Brushes.Black, Rect_MRP, DrawformatR)
            e.Graphics.DrawString("Qty", Font_Temp, Brushes.Black, Rect_Qty, DrawformatR)
            e.Graphics.DrawString("Amt", Font_Temp, Brushes.Black, Rect_Amt, DrawformatR)

            '~ Draw the total Outer Undercurve Rectangle
            Rect_ItemDtl = New Rectangle(Rect_Descr.Left, Rect_Descr.Top + Rect_Descr.Height, Header_W, Nothing)

            ' Rec_Count counts the non-void rows that reach the item loop. It is shown later as
            ' the Items figure.
            Rec_Count = 0

            ' Header amounts go through ToString & "" and then Val, so a null or empty field reads
            ' as 0 instead of raising an error.
            Total_Bill_Amount = Val(Dv_Head(0)("Bill_Basic_Amt").ToString & "")
            Net_Amount = Val(Dv_Head(0)("Bill_Net_Amt").ToString & "")

            Disc_1 = Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString & "")
            Disc_2 = Val(Dv_Head(0)("Bill_Cash_Disc1_Perc").ToString & "")
            Disc_3 = Val(Dv_Head(0)("Bill_Cash_Disc1_Amt").ToString & "")
            ' Total_Discount takes the header's redeem discount amount, which is printed later as
            ' the loyalty discount line.
            Total_Discount = Val(Dv_Head(0)("Bill_Redeem_Dis_amt").ToString & "")
            SrvTax_Perc = Val(Dv_Head(0)("Bill_SrvTax_Perc").ToString & "")
            SrvTax_Amt = Val(Dv_Head(0)("Bill_SrvTax_Amt").ToString & "")
            SrvChrg_Perc = Val(Dv_Head(0)("Bill_SrvChrg_Perc").ToString & "")
            SrvChrg_Amt = Val(Dv_Head(0)("Bill_SrvChrg_Amt").ToString & "")
            Packing_Amt = Val(Dv_Head(0)("Bill_Packing_Amt").ToString & "")
            Freight_Amt = Val(Dv_Head(0)("Bill_Freight_Amt").ToString & "")
            Bill_Vat_Amt = Val(Dv_Head(0)("Bill_Vat_Amt").ToString & "")
            Round_Off_Amt = Val(Dv_Head(0)("Bill_Round_Off_Amt").ToString & "")
            Total_Bill_Qty = Val(Dv_Head(0)("Bill_Total_Qty").ToString & "")

            Font_Temp = New Font(Named_Font, Named_Font_Size, FontStyle.Regular)
            ' Item rows use the INI LineItemHeight. The free-quantity, discount and group rows
            ' below use a fixed 15 pixels.
            Header_H = Sales_Print_Ini.LineItemHeight
            Disc_Amt = Disc_3
            P_Font_Name = Named_Font
            ' A size of 8 is the fallback for any INI column font whose configured size is zero or
            ' below.
            P_Font_Size = 8
            P_Font_Bold = False
            ' All five column fonts start as the regular base font. A column only gets its own
            ' font when its INI Print flag is 1.
            Font_Desc = Font_Temp
            Font_Rate = Font_Temp
            Font_MRP = Font_Temp
            Font_Qty = Font_Temp
            Font_Amt = Font_Temp

            'Printing Item Details
            For ICount = 0 To Dv_Dtl.Count - 1
                ' A row with a non-zero void quantity is skipped entirely. It adds nothing to
                ' totals, groups or Rec_Count.
                If Val(Dv_Dtl(ICount)("Bill_Void_Qty").ToString & "") = 0 Then
                    Item_Code = Val(Dv_Dtl(ICount)("Bill_Item_Code").ToString & "")
                    Tmp_Str = String.Empty
                    Qty = Val(Dv_Dtl(ICount)("Bill_Qty").ToString & "")
                    Free_Qty = Val(Dv_Dtl(ICount)("Bill_Free_Qty").ToString & "")
                    Selling = Val(Dv_Dtl(ICount)("Bill_Selling").ToString & "")
                    MRP = Val(Dv_Dtl(ICount)("Bill_Mrp").ToString & "")
                    Discount_Perc = Val(Dv_Dtl(ICount)("Bill_Item_Disc_Perc").ToString & "")
                    Discount_Amount = Val(Dv_Dtl(ICount)("Bill_Item_Disc_Amt").ToString & "")
                    Item_Amount = Val(Dv_Dtl(ICount)("Bill_Basic_Amt").ToString & "")
                    Total_Amt = Val(Dv_Dtl(ICount)("Bill_Net_Amt").ToString & "")
                    Item_Vat = Val(Dv_Dtl(ICount)("Bill_Vat_Amt").ToString & "")

                    ' Rows whose Bill_Formula_Id is 4 are left out of Total_Vat. Every other row
                    ' adds its item VAT.
                    If Val(Dv_Dtl(ICount)("Bill_Formula_Id").ToString & "") <> 4 Then Total_Vat = Total_Vat + Val(Item_Vat)
                    ' Dv_Item.Find searches the view's sort key for the item code. When nothing is
                    ' found (a negative index), the decimals stay 0 and both name strings stay
                    ' empty.
                    Index_I = Dv_Item.Find(Item_Code)
                    Item_Decimal = 0
                    Int_Name1 = String.Empty
                    If Not Index_I < 0 Then
                        Item_Decimal = Val(Dv_Item(Index_I)("item_decimal").ToString & "")
                        Tmp_Str = Trim(Dv_Item(Index_I)("Item_Short_Name").ToString & "").ToUpper
                        ' The regional short name is used only when the item's Item_ID is not "0",
                        ' a regional language is set, and the regional short name is non-blank.
                        If Trim(Dv_Item(Index_I)("Item_ID").ToString & "") <> "0" And _
                            Prop_Regional_Langauge <> String.Empty And _
                            Trim(Dv_Item(Index_I)("item_lngShort_Name").ToString & "") <> "" Then
                            Int_Name1 = Trim(Dv_Item(Index_I)("item_lngShort_Name").ToString & "")

                        End If
                    End If

                    ' MRP is raised to the selling price when it is lower, so the saving added
                    ' later is never negative. For example, MRP 90 with Selling 100 becomes MRP
                    ' 100, a saving of 0.
                    If MRP < Selling Then MRP = Selling
                    ' Rec_Count goes up before the quantity check, so rows with zero paid and zero
                    ' free quantity are still counted even though they print nothing.
                    Rec_Count = Rec_Count + 1
                    ' A row with neither paid nor free quantity draws nothing and leaves the
                    ' cursor where it is. Its amounts still join the subtotals and group total
                    ' further down.
                    If Qty > 0 Or Free_Qty > 0 Then

                        ' Each row starts at the bottom of the previous description rectangle. For
                        ' the first row, that is the bottom of the column-heading band.
                        Row_Pos_2_Bottom = Rect_Descr.Top + Rect_Descr.Height
                        ' Group breaks and group summaries are handled only when
                        ' Mod_WebService.ChkOffline returns False.
                        If Not Mod_WebService.ChkOffline() Then

                            ' Group break rule. If the row's Int_Name equals the current group,
                            ' nothing happens. Otherwise, once an earlier printed row has recorded
                            ' a group, the finished group's name and Int_Total are printed and
                            ' Int_Total is reset. The new name is then recorded. The reset happens
                            ' before this row's amount is added at the end of the loop, so the row
                            ' counts toward its new group.
                            If Int_Name IsNot Nothing And Prop_Print_Inter_GroupSummary And Int_Name = Dv_Dtl(ICount)("Int_Name").ToString & "" Then
                            Else
                                If Int_Name IsNot Nothing And Prop_Print_Inter_GroupSummary Then

                                    Qty_Str = Format(Int_Total, Format_AmtWithPaise)
                                    ' The group summary row is 15 pixels tall. Its amount
                                    ' rectangle starts at the Qty column and spans the Qty and Amt
                                    ' widths together, so the total can use both columns.
                                    Rect_Descr = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Rect_Descr.Width, 15)
                                    Rect_Rate = New Rectangle(Rect_Rate.Left, Rect_Descr.Top, Rect_Rate.Width, 15)
                                    Rect_Qty = New Rectangle(Rect_Qty.Left, Rect_Rate.Top, Rect_Qty.Width, 15)
                                    Rect_Amt = New Rectangle(Rect_Qty.Left, Rect_Qty.Top, Rect_Qty.Width + Rect_Amt.Width, 15)

                                    Str = Int_Name
                                    ' The finished group's name is drawn bold and right-aligned in
                                    ' the description column, next to its total.
                                    Draw_With_Temp_Font(e.Graphics, Str, New Font(Font_Desc.Name, Font_Desc.Size, FontStyle.Bold), Brushes.Black, Rect_Descr, DrawformatR)
                                    Draw_With_Temp_Font(e.Graphics, Qty_Str, New Font(Font_Qty.Name, Font_Qty.Size, FontStyle.Bold), Brushes.Black, Rect_Amt, DrawformatR)
                                    Int_Total = 0
                                    Row_Pos_2_Bottom = Rect_Descr.Top + Rect_Descr.Height
                                End If

                                ' The new group name is recorded even when group summaries are
                                ' switched off, so Int_Name keeps following the rows' groups.
                                Int_Name = Dv_Dtl(ICount)("Int_Name").ToString & ""
                            End If

                        End If
                        ' The quantity is formatted with the item's own decimal places: "#0" for 0
                        ' decimals, "#0.00" for 2. For example, 2.25 with 0 decimals shows 2, and
                        ' with 2 decimals shows 2.25.
                        Qty_Str = Format(Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                        If Item_Decimal > Max_Decimal Then Max_Decimal = Item_Decimal
                        Str = LSet(Mid(Tmp_Str, 1, Header_W - 22), Header_W - 22) & RSet(Format(Selling, Format_AmtWithPaise), 7) & _
                        RSet(Qty_Str, 7) & RSet(Format(Item_Amount, Format_AmtWithPaise), 8)
                        'Print the UnderLine Item Details
                        '*************************************
                        If Rec_Count > 1 Then
                            Drawpen.Color = Color.Gray
                            Drawpen.DashStyle = Drawing2D.DashStyle.Dot
                            e.Graphics.DrawLine(Drawpen, Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Row_Pos_2_Bottom)
                        End If
                        ' The same proportional column split is rebuilt at the new cursor for each
                        ' row, this time with the item row height. Any INI overrides below then
                        ' replace individual columns.
                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                            Rect_Descr = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W * 0.43, Header_H)
                            Rect_MRP = New Rectangle(Rect_Descr.Left + Rect_Descr.Width, Rect_Descr.Top, Header_W * 0.14, Header_H)
                            Rect_Rate = New Rectangle(Rect_MRP.Left + Rect_MRP.Width, Rect_MRP.Top, Header_W * 0.14, Header_H)
                            Rect_Qty = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, Header_W * 0.12, Header_H)
                            Rect_Amt = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, Header_W * 0.17, Header_H)

                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                            Rect_Descr = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W * 0.6, Header_H)
                            Rect_Qty = New Rectangle(Rect_Descr.Left + Rect_Descr.Width, Rect_Descr.Top, Header_W * 0.2, Header_H)
                            Rect_Amt = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, Header_W * 0.2, Header_H)

                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                            Rect_Descr = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W * 0.5, Header_H)
                            Rect_MRP = New Rectangle(Rect_Descr.Left + Rect_Descr.Width, Rect_Descr.Top, Header_W * 0.17, Header_H)
                            Rect_Qty = New Rectangle(Rect_MRP.Left + Rect_MRP.Width, Rect_MRP.Top, Header_W * 0.13, Header_H)
                            Rect_Amt = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, Header_W * 0.2, Header_H)

                        Else
                            Rect_Descr = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W * 0.5, Header_H)
                            Rect_Rate = New Rectangle(Rect_Descr.Left + Rect_Descr.Width, Rect_Descr.Top, Header_W * 0.17, Header_H)
                            Rect_Qty = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, Header_W * 0.13, Header_H)
                            Rect_Amt = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, Header_W * 0.2, Header_H)
                        End If

                        ' For each column with INI Print flag 1, the rectangle uses the INI left,
                        ' width and height. The font resolves an empty name to Named_Font and a
                        ' non-positive size to 8, and is bold when FontBold is non-zero. The
                        ' column's previous private font is disposed first, unless it is still the
                        ' shared base font.
                        With Sales_Print_Ini
                            If Val(.Print_Item_Desc(.Print)) = 1 Then
                                Rect_Descr = New Rectangle(Val(.Print_Item_Desc(.Left)), Row_Pos_2_Bottom, Val(.Print_Item_Desc(.Width)), Val(.Print_Item_Desc(.Height)))
                                P_Font_Name = .Print_Item_Desc(.FontName)
                                If P_Font_Name = String.Empty Then P_Font_Name = Named_Font
                                P_Font_Size = Val(.Print_Item_Desc(.FontSize))
                                If P_Font_Size <= 0 Then P_Font_Size = 8
                                P_Font_Bold = IIf(Val(.Print_Item_Desc(.FontBold)) = 0, False, True)
                                P_Font_Style = FontStyle.Regular
                                If P_Font_Bold Then P_Font_Style = FontStyle.Bold
                                If Font_Desc IsNot Font_Temp Then Font_Desc.Dispose()
                                Font_Desc = New Font(P_Font_Name, P_Font_Size, P_Font_Style)
                            End If

                            If Val(.Print_Item_Rate(.Print)) = 1 Then
                                Rect_Rate = New Rectangle(Val(.Print_Item_Rate(.Left)), Row_Pos_2_Bottom, Val(.Print_Item_Rate(.Width)), Val(.Print_Item_Rate(.Height)))
                                P_Font_Name = .Print_Item_Rate(.FontName)
                                If P_Font_Name = String.Empty Then P_Font_Name = Named_Font
                                P_Font_Size = Val(.Print_Item_Rate(.FontSize))
                                If P_Font_Size <= 0 Then P_Font_Size = 8
                                P_Font_Bold = IIf(Val(.Print_Item_Rate(.FontBold)) = 0, False, True)
                                P_Font_Style = FontStyle.Regular
                                If P_Font_Bold Then P_Font_Style = FontStyle.Bold
                                If Font_Rate IsNot Font_Temp Then Font_Rate.Dispose()
                                Font_Rate = New Font(P_Font_Name, P_Font_Size, P_Font_Style)
                            End If

                            If Val(.Print_Item_MRP(.Print)) = 1 Then
                                Rect_MRP = New Rectangle(Val(.Print_Item_MRP(.Left)), Row_Pos_2_Bottom, Val(.Print_Item_MRP(.Width)), Val(.Print_Item_MRP(.Height)))
                                P_Font_Name = .Print_Item_MRP(.FontName)
                                If P_Font_Name = String.Empty Then P_Font_Name = Named_Font
                                P_Font_Size = Val(.Print_Item_MRP(.FontSize))
                                If P_Font_Size <= 0 Then P_Font_Size = 8
                                P_Font_Bold = IIf(Val(.Print_Item_MRP(.FontBold)) = 0, False, True)
                                P_Font_Style = FontStyle.Regular
                                If P_Font_Bold Then P_Font_Style = FontStyle.Bold
                                If Font_MRP IsNot Font_Temp Then Font_MRP.Dispose()
                                Font_MRP = New Font(P_Font_Name, P_Font_Size, P_Font_Style)
                            End If

                            If Val(.Print_Item_Qty(.Print)) = 1 Then
                                Rect_Qty = New Rectangle(Val(.Print_Item_Qty(.Left)), Row_Pos_2_Bottom, Val(.Print_Item_Qty(.Width)), Val(.Print_Item_Qty(.Height)))
                                P_Font_Name = .Print_Item_Qty(.FontName)
                                If P_Font_Name = String.Empty Then P_Font_Name = Named_Font
                                P_Font_Size = Val(.Print_Item_Qty(.FontSize))
                                If P_Font_Size <= 0 Then P_Font_Size = 8
                                P_Font_Bold = IIf(Val(.Print_Item_Qty(.FontBold)) = 0, False, True)
                                P_Font_Style = FontStyle.Regular
                                If P_Font_Bold Then P_Font_Style = FontStyle.Bold
                                If Font_Qty IsNot Font_Temp Then Font_Qty.Dispose()
                                Font_Qty = New Font(P_Font_Name, P_Font_Size, P_Font_Style)
                            End If

                            If Val(.Print_Item_Amt(.Print)) = 1 Then
                                Rect_Amt = New Rectangle(Val(.Print_Item_Amt(.Left)), Row_Pos_2_Bottom, Val(.Print_Item_Amt(.Width)), Val(.Print_Item_Amt(.Height)))
                                P_Font_Name = .Print_Item_Amt(.FontName)
                                If P_Font_Name = String.Empty Then P_Font_Name = Named_Font
                                P_Font_Size = Val(.Print_Item_Amt(.FontSize))
                                If P_Font_Size <= 0 Then P_Font_Size = 8
                                P_Font_Bold = IIf(Val(.Print_Item_Amt(.FontBold)) = 0, False, True)
                                P_Font_Style = FontStyle.Regular
                                If P_Font_Bold Then P_Font_Style = FontStyle.Bold
                                If Font_Amt IsNot Font_Temp Then Font_Amt.Dispose()
                                Font_Amt = New Font(P_Font_Name, P_Font_Size, P_Font_Style)
                            End If
                        End With
                        ' A paid row shows the regional or plain name, then Rate and MRP when
                        ' configured, then the quantity and the basic amount.
                        If Qty > 0 Then
                            If Int_Name1 <> "" Then
                                ' The regional name uses the Prop_Regional_Langauge font family at
                                ' the INI Language_Font_Size, with the base font's regular style.
                                Draw_With_Temp_Font(e.Graphics, Int_Name1, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, Font_Temp.Style), Brushes.Black, Rect_Descr, Drawformat)
                            Else
                                e.Graphics.DrawString(Tmp_Str, Font_Desc, Brushes.Black, Rect_Descr, Drawformat)
                            End If
                            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then e.Graphics.DrawString(Format(Selling, Format_AmtWithPaise), Font_Rate, Brushes.Black, Rect_Rate, DrawformatR)
                            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString(Format(MRP, Format_AmtWithPaise), Font_MRP, Brushes.Black, Rect_MRP, DrawformatR)
                            e.Graphics.DrawString(Qty_Str, Font_Qty, Brushes.Black, Rect_Qty, DrawformatR)
                            e.Graphics.DrawString(Format(Item_Amount, Format_AmtWithPaise), Font_Amt, Brushes.Black, Rect_Amt, DrawformatR)
                            ' The MRP saving is added as (MRP − Selling) × Qty. For example, MRP
                            ' 120, Selling 100 and Qty 2 add 40 to Disc_Amt.
                            Disc_Amt = Disc_Amt + ((MRP - Selling) * Qty)
                        Else
                            ' A free-only row draws every cell in bold and prints the word Free,
                            ' one point larger, where the amount would go.
                            If Free_Qty > 0 And Qty = 0 Then
                                Qty_Str = Format(Free_Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                                If Int_Name1 <> "" Then
                                    Draw_With_Temp_Font(e.Graphics, Int_Name1, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontStyle.Bold), Brushes.Black, Rect_Descr, Drawformat)
                                Else
                                    Draw_With_Temp_Font(e.Graphics, Tmp_Str, New Font(Font_Desc.Name, Font_Desc.Size, FontStyle.Bold), Brushes.Black, Rect_Descr, Drawformat)
                                End If

                                If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then Draw_With_Temp_Font(e.Graphics, Format(Selling, Format_AmtWithPaise), New Font(Font_Rate.Name, Font_Rate.Size, FontStyle.Bold), Brushes.Black, Rect_Rate, DrawformatR)
                                If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then Draw_With_Temp_Font(e.Graphics, Format(MRP, Format_AmtWithPaise), New Font(Font_MRP.Name, Font_MRP.Size, FontStyle.Bold), Brushes.Black, Rect_MRP, DrawformatR)
                                Draw_With_Temp_Font(e.Graphics, Qty_Str, New Font(Font_Qty.Name, Font_Qty.Size, FontStyle.Bold), Brushes.Black, Rect_Qty, DrawformatR)
                                Draw_With_Temp_Font(e.Graphics, "Free", New Font(Font_Amt.Name, Font_Amt.Size + 1, FontStyle.Bold), Brushes.Black, Rect_Amt, DrawformatR)

                            End If
                        End If
                        'Printing free qty
                        If Free_Qty > 0 And Qty > 0 Then
                            Qty_Str = Format(Free_Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                            ' When an item has both paid and free quantity, an extra 15-pixel row
                            ' follows it. Its label spans from the left edge up to the Qty column,
                            ' and the free quantity sits under Qty.
                            Row_Pos_2_Bottom = Rect_Descr.Top + Rect_Descr.Height
                            Rect_Descr = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Rect_Qty.Left, 15)
                            Rect_Rate = New Rectangle(Rect_Rate.Left, Rect_Descr.Top, Rect_Rate.Width, 15)
                            Rect_Qty = New Rectangle(Rect_Qty.Left, Rect_Rate.Top, Rect_Qty.Width, 15)
                            Rect_Amt = New Rectangle(Rect_Amt.Left, Rect_Qty.Top, Rect_Amt.Width, 15)
                            Str = "Free Qty"
                            Draw_With_Temp_Font(e.Graphics, Str, New Font(Font_Desc.Name, Font_Desc.Size + 1, FontStyle.Bold), Brushes.Black, Rect_Descr, Drawformat)
                            Draw_With_Temp_Font(e.Graphics, Qty_Str, New Font(Font_Qty.Name, Font_Qty.Size + 1, FontStyle.Bold), Brushes.Black, Rect_Qty, DrawformatR)

                        End If
                        ' An item discount is printed on its own 15-pixel row only when
                        ' Print_ItemDiscount is set. It is added to Disc_Amt either way, but only
                        ' for rows that had paid or free quantity.
                        If Not Discount_Amount = 0 Then
                            If Sales_Print_Ini.Print_ItemDiscount = True Then
                                Row_Pos_2_Bottom = Rect_Descr.Top + Rect_Descr.Height
                                ' The discount label stretches from the left edge up to the amount
                                ' column, and the discount amount sits right-aligned under Amt.
                                Rect_Descr = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Rect_Amt.Left, 15)
                                Rect_Rate = New Rectangle(Rect_Rate.Left, Rect_Descr.Top, Rect_Rate.Width, 15)
                                Rect_Qty = New Rectangle(Rect_Qty.Left, Rect_Rate.Top, Rect_Qty.Width, 15)
                                Rect_Amt = New Rectangle(Rect_Amt.Left, Rect_Qty.Top, Rect_Amt.Width, 15)
                                Str = "Discount"
                                ' The percentage is appended only when it is non-zero. For
                                ' example, 5 gives "Discount 5.00 %".
                                If Not Discount_Perc = 0 Then Str = Str + " " + Format(Discount_Perc, "#0.00") + " %"
                                e.Graphics.DrawString(Str, Font_Desc, Brushes.Black, Rect_Descr, Drawformat)
                                e.Graphics.DrawString(Format(Discount_Amount, Format_AmtWithPaise), Font_Amt, Brushes.Black, Rect_Amt, DrawformatR)

                            End If

                            Disc_Amt = Disc_Amt + Discount_Amount
                        End If

                    End If
                    ' These subtotals and the group total take every non-void row, including rows
                    ' that drew nothing.
                    SubTotal_Amt = SubTotal_Amt + Item_Amount

                    SubTot_Disc_Amt = SubTot_Disc_Amt + Discount_Amount + Item_Disc_Total_Amt
                    '*************************************

                    Int_Total += Item_Amount

                End If
            Next

            ' After the loop, the last group's summary is printed when summaries are on and the
            ' group name is not empty. It uses the same combined Qty-and-Amt rectangle as the
            ' summaries inside the loop.
            If Not Mod_WebService.ChkOffline() Then
                If Prop_Print_Inter_GroupSummary And Int_Name <> "" Then

                    Row_Pos_2_Bottom = Rect_Descr.Top + Rect_Descr.Height
                    Qty_Str = Format(Int_Total, Format_AmtWithPaise)
                    Rect_Descr = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Rect_Descr.Width, 15)

                    Rect_Rate = New Rectangle(Rect_Rate.Left, Rect_Descr.Top, Rect_Rate.Width, 15)
                    Rect_Qty = New Rectangle(Rect_Qty.Left, Rect_Rate.Top, Rect_Qty.Width, 15)
                    Rect_Amt = New Rectangle(Rect_Qty.Left, Rect_Qty.Top, Rect_Qty.Width + Rect_Amt.Width, 15)

                    Str = Int_Name
                    e.Graphics.DrawString(Str, New Font(Font_Desc.Name, Font_Desc.Size, FontStyle.Bold), Brushes.Black, Rect_Descr, DrawformatR)
                    e.Graphics.DrawString(Qty_Str, New Font(Font_Qty.Name, Font_Qty.Size, FontStyle.Bold), Brushes.Black, Rect_Amt, DrawformatR)
                    Int_Total = 0


                End If
            End If

            '~ Draw the total Outer Undercurve Rectangle
            Rect_ItemDtl = New Rectangle(Rect_ItemDtl.Left, Rect_ItemDtl.Top, Rect_ItemDtl.Width, Rect_Amt.Top + Rect_Amt.Height - Rect_ItemDtl.Top)
            ' The item frame runs from under the headings to the bottom of the last amount
            ' rectangle drawn. For example, a top of 150 and a final Rect_Amt at 300 with height
            ' 20 give a height of 170.
            e.Graphics.DrawRectangle(Pens.Gray, Rect_ItemDtl)

            ' The totals area starts 3 pixels under the item frame, with 18-pixel rows.
            Row_Pos_2_Bottom = Rect_ItemDtl.Top + Rect_ItemDtl.Height + 3
            Header_H = 18

            Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
            ' The "#Incl Vat" suffix is kept only when VAT details are on and Total_Vat is 0. Any
            ' non-zero Total_Vat drops it, because VAT then gets its own line below.
            Str = "E & O.E., #Incl Vat"
            If Not Prop_Print_Vat_Details Then Str = "E & O.E."
            If Not Val(Total_Vat) = 0 Then
                Str = "E & O.E."
            End If

            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)


            '~ -----------------------------------------------------------------
            Rect_Amt = New Rectangle(Rect_Amt.Left - 35, Row_Pos_2_Bottom, Rect_Amt.Width + 35, Header_H)

            '~ Print SubTotal(Total Amount)     
            '~ -----------------------------------------------------------------
            Str = RSet(Format(Total_Bill_Amount, Format_AmtWithPaise), 12)
            ' The bold basic total and its label print only when the net amount differs from the
            ' basic amount. Otherwise the net total box further down is the only total.
            Font_Temp = New Font(Named_Font, Named_Font_Size, FontStyle.Bold)
            If Val(Net_Amount) <> Val(Total_Bill_Amount) Then e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Rect_Amt, DrawformatR)

            ' Each total label sits in a 120-pixel cell ending where the widened amount column
            ' starts, and is right-aligned against it.
            Drawrect = New Rectangle(Rect_Amt.Left - 120, Row_Pos_2_Bottom, 120, Header_H)
            Font_Temp = New Font(Named_Font, Named_Font_Size, FontStyle.Regular)
            Str = "Total : "
            If Val(Net_Amount) <> Val(Total_Bill_Amount) Then e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, DrawformatR)

            '~ -----------------------------------------------------------------
            If Not Disc_1 = 0 Then
                'Print Total Item Discounts
                Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                ' Each adjustment line moves the cursor down one row only when its amount is
                ' non-zero, so empty adjustments leave no gap.
                Rect_Amt = New Rectangle(Rect_Amt.Left, Row_Pos_2_Bottom, Rect_Amt.Width, Header_H)
                ' The "#####.00" pattern shows no leading zero for amounts under 1: 0.5 prints as
                ' .50 and −0.25 as −.25. RSet pads the result on the left to 10 characters.
                Str = RSet(Format(Disc_1, "#####.00"), 10)
                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Rect_Amt, DrawformatR)
                Drawrect = New Rectangle(Rect_Amt.Left - 120, Row_Pos_2_Bottom, 120, Header_H)
                Str = "(-) Item Dis :"

                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, DrawformatR)
            End If
            '~ -----------------------------------------------------------------
            If Not Disc_3 = 0 Then
                Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                Rect_Amt = New Rectangle(Rect_Amt.Left, Row_Pos_2_Bottom, Rect_Amt.Width, Header_H)
                Str = RSet(Format(Disc_3, "#####.00"), 10)
                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Rect_Amt, DrawformatR)
                Drawrect = New Rectangle(Rect_Amt.Left - 120, Row_Pos_2_Bottom, 120, Header_H)
                Str = "(-) Cash Dis :"

                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, DrawformatR)
            End If

            ' The redeem discount from the header prints as the loyalty discount line.
            If Not Total_Discount = 0 Then

                Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                Rect_Amt = New Rectangle(Rect_Amt.Left, Row_Pos_2_Bottom, Rect_Amt.Width, Header_H)
                Str = RSet(Format(Total_Discount, "#####.00"), 10)

                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Rect_Amt, DrawformatR)
                Drawrect = New Rectangle(Rect_Amt.Left - 120, Row_Pos_2_Bottom, 120, Header_H)
                Str = "(-) Loya Dis :"

                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, DrawformatR)
            End If

            ' The VAT line shows Total_Vat, the sum of the item rows, not the header's
            ' Bill_Vat_Amt.
            If Not Val(Total_Vat) = 0 Then
                Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                Rect_Amt = New Rectangle(Rect_Amt.Left, Row_Pos_2_Bottom, Rect_Amt.Width, Header_H)
                Str = RSet(Format(Total_Vat, "#####.00"), 10)
                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Rect_Amt, DrawformatR)
                Drawrect = New Rectangle(Rect_Amt.Left - 120, Row_Pos_2_Bottom, 120, Header_H)
                Str = "(+) Vat :"

                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, DrawformatR)
            End If
            ' The service tax label includes its percentage. For example, 5 gives "(+) S.Tax 5.00%
            ' :".
            If Not SrvTax_Amt = 0 Then
                Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                Rect_Amt = New Rectangle(Rect_Amt.Left, Row_Pos_2_Bottom, Rect_Amt.Width, Header_H)
                Str = RSet(Format(SrvTax_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Rect_Amt, DrawformatR)
                Drawrect = New Rectangle(Rect_Amt.Left - 120, Row_Pos_2_Bottom, 120, Header_H)
                Str = "(+) S.Tax " + Format(Val(SrvTax_Perc), "#0.00") + "% :"

                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, DrawformatR)
            End If
            If Not SrvChrg_Amt = 0 Then

                Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                Rect_Amt = New Rectangle(Rect_Amt.Left, Row_Pos_2_Bottom, Rect_Amt.Width, Header_H)

                Str = RSet(Format(SrvChrg_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Rect_Amt, DrawformatR)
                Drawrect = New Rectangle(Rect_Amt.Left - 120, Row_Pos_2_Bottom, 120, Header_H)
                Str = "(+) S.Chrg " + Format(Val(SrvChrg_Perc), "#0.00") + "% :"

                ' For Delivery and Takeaway orders, the service charge amount is relabelled as a
                ' packing charge. Other order types keep the percentage label.
                If Dv_Head(0)("Bill_Order_Type") = Enum_Order_Type.OT_Delivery Or _
                    Dv_Head(0)("Bill_Order_Type") = Enum_Order_Type.OT_Takeaway Then
                    Str = "(+) Packing Chrg :"
                End If

                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, DrawformatR)

            End If

            ' Packing and freight amounts from the header get their own lines, separate from the
            ' service charge line above.
            If Not Packing_Amt = 0 Then
                Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                Rect_Amt = New Rectangle(Rect_Amt.Left, Row_Pos_2_Bottom, Rect_Amt.Width, Header_H)
                Str = RSet(Format(Packing_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Rect_Amt, DrawformatR)
                Drawrect = New Rectangle(Rect_Amt.Left - 120, Row_Pos_2_Bottom, 120, Header_H)
                Str = "(+) Packing Amt  :"

                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, DrawformatR)

            End If
            If Not Freight_Amt = 0 Then

                Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                Rect_Amt = New Rectangle(Rect_Amt.Left, Row_Pos_2_Bottom, Rect_Amt.Width, Header_H)
                Str = RSet(Format(Freight_Amt, "#####.00"), 10)

                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Rect_Amt, DrawformatR)
                Drawrect = New Rectangle(Rect_Amt.Left - 120, Row_Pos_2_Bottom, 120, Header_H)

                Str = "(+) Freight Amt  :"

                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, DrawformatR)
            End If
            ' The round-off line can be negative, in which case it shows as, for example, −.25.
            If Not Round_Off_Amt = 0 Then
                Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                Rect_Amt = New Rectangle(Rect_Amt.Left, Row_Pos_2_Bottom, Rect_Amt.Width, Header_H)
                Str = RSet(Format(Round_Off_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Rect_Amt, DrawformatR)
                Drawrect = New Rectangle(Rect_Amt.Left - 120, Row_Pos_2_Bottom, 120, Header_H)
                Str = "Round Off:"
                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, DrawformatR)
            End If

            ' One more row is skipped before the quantity and net total boxes, which sit side by
            ' side on the same top.
            Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H

            ' The quantity box takes the left 40% and is two rows tall. It appears only when
            ' Print_Tot_Qty is on and the bill's total quantity is non-zero.
            If Sales_Print_Ini.Print_Tot_Qty And Total_Bill_Qty <> 0 Then
                Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W * 0.4, Header_H * 2)
                Drawpen.Color = Color.Gray
                Drawpen.DashStyle = Drawing2D.DashStyle.Solid
                e.Graphics.DrawRectangle(Drawpen, Drawrect)
                ' The total quantity uses the widest decimals of any printed item. For example,
                ' Max_Decimal 3 gives "#0.000".
                Qty_Str = Format(Total_Bill_Qty, IIf(Max_Decimal = 0, "#0", "#0." & New String("0", Max_Decimal)))

                Str = "Qty : "
                ' Inside the box, labels take 60% and values 40% of its width, that is 24% and 16%
                ' of the page.
                Rect_Descr = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W * 0.4 * 0.6, Header_H)
                If Sales_Print_Ini.Print_Tot_Qty Then e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Rect_Descr, Drawformat)

                Str = Qty_Str

                Rect_Descr = New Rectangle(Rect_Descr.Left + Rect_Descr.Width, Row_Pos_2_Bottom, Header_W * 0.4 * 0.4, Header_H)
                Font_Temp = New Font(Named_Font, Named_Font_Size + 2, FontStyle.Bold)

                If Sales_Print_Ini.Print_Tot_Qty Then e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Rect_Descr, Drawformat)

                Str = "Items : "
                Rect_Descr = New Rectangle(Col_Pos_2_Right, Rect_Descr.Top + Rect_Descr.Height, Header_W * 0.4 * 0.6, Header_H)
                Font_Temp = New Font(Named_Font, Named_Font_Size, FontStyle.Regular)
                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Rect_Descr, Drawformat)

                ' Rec_Count is converted to text by assignment. It includes non-void rows that
                ' printed no quantity.
                Str = Rec_Count
                Rect_Descr = New Rectangle(Rect_Descr.Left + Rect_Descr.Width, Rect_Descr.Top, Header_W * 0.4 * 0.4, Header_H)
                Font_Temp = New Font(Named_Font, Named_Font_Size + 2, FontStyle.Bold)
                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Rect_Descr, Drawformat)


            End If


            ' The net total box takes the right 60%, less a 5-pixel gap from the quantity box. At
            ' Header_W 280 it starts at 117 and is 163 wide.
            Drawrect = New Rectangle((Header_W - Header_W * 0.6) + 5, Row_Pos_2_Bottom, Header_W * 0.6 - 5, Header_H * 2)
            Drawpen.Color = Color.Gray
            Drawpen.DashStyle = Drawing2D.DashStyle.Solid
            ' Without an INI override, the net total prints at the base size plus 4, in bold.
            Font_Temp = New Font(Named_Font, Named_Font_Size + 4, FontStyle.Bold)
            With Sales_Print_Ini
                ' The INI font's size defaults to 12. The style is bold only when FontBold is set.
                If Val(.Print_Bill_Net_Amt(.Print)) = 1 Then
                    P_Font_Name = .Print_Bill_Net_Amt(.FontName)
                    If P_Font_Name = String.Empty Then P_Font_Name = Named_Font
                    P_Font_Size = Val(.Print_Bill_Net_Amt(.FontSize))
                    If P_Font_Size <= 0 Then P_Font_Size = 12
                    P_Font_Bold = IIf(Val(.Print_Bill_Net_Amt(.FontBold)) = 0, False, True)
                    P_Font_Style = FontStyle.Regular
                    If P_Font_Bold Then P_Font_Style = FontStyle.Bold
                    Font_Temp = New Font(P_Font_Name, P_Font_Size, P_Font_Style)
                End If
            End With

            ' The net total box is outlined only when Print_Tot_Qty is on, matching the quantity
            ' box beside it. The amount text is drawn either way.
            If Sales_Print_Ini.Print_Tot_Qty Then e.Graphics.DrawRectangle(Drawpen, Drawrect)
            Str = "Total : " + RSet(Format(Net_Amount, Format_AmtWithPaise), 12)
            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, DrawformatR)

            '~ -----------------------------------------------------------------
            Row_Pos_2_Bottom = Drawrect.Top + Drawrect.Height + 5

            ' The tender section runs only when Print_Tender_Dtl is on and there is at least one
            ' payment row.
            If Sales_Print_Ini.Print_Tender_Dtl Then

                Tender_Amount = 0
                Balance_Amount = 0
                Font_Temp = New Font(Named_Font, 10, FontStyle.Bold)
                If Dv_Paym.Count > 0 Then
                    Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
                    ' The Payment Details heading and the per-tender lines appear only for split
                    ' payments, that is, more than one row. A single payment still adds to the
                    ' tender and return amounts.
                    If Dv_Paym.Count > 1 Then
                        Drawpen.Color = Color.LightGray
                        e.Graphics.FillRectangle(Drawpen.Brush, Drawrect)
                        Drawpen.Color = Color.Gray
                        e.Graphics.DrawRectangle(Drawpen, Drawrect)
                        e.Graphics.DrawString("Payment Details", Font_Temp, Brushes.Black, Drawrect, Drawformat)

                        Row_Pos_2_Bottom = Drawrect.Top + Drawrect.Height
                    End If

                    For I = 0 To Dv_Paym.Count - 1

                        If Dv_Paym.Count > 1 Then
                            ' The tender code is looked up in Dv_Tender. When it is not found, the
                            ' label stays blank but the amount is still printed.
                            Index_I = Dv_Tender.Find(Dv_Paym(I)("Bill_Paym_TenderCode").ToString)
                            Rect_Descr = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W * 0.4, Header_H)
                            Str = ""
                            ' The tender description is cut or padded to 13 characters, then
                            ' followed by a colon.
                            If Index_I >= 0 Then Str = LSet(Mid(Dv_Tender(Index_I)("Description").ToString, 1, 13), 13) & ":"
                            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Rect_Descr, Drawformat)

                            Rect_Rate = New Rectangle(Rect_Descr.Left + Rect_Descr.Width, Rect_Descr.Top, Header_W * 0.3, Header_H)
                            Str = RSet(Format(Val(Dv_Paym(I)("Bill_Paym_Amount").ToString), Format_AmtWithPaise), 10)
                            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Rect_Rate, Drawformat)

                            Row_Pos_2_Bottom = Rect_Descr.Top + Rect_Descr.Height
                        End If

                        ' Only payment rows whose Bill_Paym_TenderType is 1 add to the tendered
                        ' and balance totals.
                        If Val(Dv_Paym(I)("Bill_Paym_TenderType").ToString) = 1 Then
                            If Not Val(Dv_Paym(I)("Bill_Paym_Tender").ToString) = 0 Then Tender_Amount = Val(Tender_Amount) + Val(Dv_Paym(I)("Bill_Paym_Tender").ToString)
                            If Not Val(Dv_Paym(I)("Bill_Paym_Balance").ToString) = 0 Then Balance_Amount = Val(Balance_Amount) + Val(Dv_Paym(I)("Bill_Paym_Balance").ToString)
                        End If
                    Next

                    ' This frame encloses the per-tender lines under the heading band. For
                    ' example, a heading at 400 with two 18-pixel lines ends the cursor at 454,
                    ' giving a height of 454 − 18 − 400 = 36.
                    Rect_ItemDtl = New Rectangle(Drawrect.Left, Drawrect.Top + Drawrect.Height, Header_W, Row_Pos_2_Bottom - Header_H - Drawrect.Top)
                    e.Graphics.DrawRectangle(Pens.Gray, Rect_ItemDtl)
                    ' The Tender and Return lines print only when the accumulated balance is
                    ' non-zero. Each is right-aligned in the right 30%, with a 100-pixel label
                    ' cell before it.
                    If Not Val(Balance_Amount) = 0 Then
                        Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
                        Rect_Descr = New Rectangle(Header_W - Header_W * 0.3, Row_Pos_2_Bottom, Header_W * 0.3, Header_H)
                        Str = RSet(Format(Tender_Amount, Format_AmtWithPaise), 10)
                        e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Rect_Descr, DrawformatR)
                        Rect_Rate = New Rectangle(Rect_Descr.Left - 100, Rect_Descr.Top, 100, Header_H)
                        Str = "Tender :"
                        e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Rect_Rate, DrawformatR)
                        Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H

                        Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
                        Rect_Descr = New Rectangle(Header_W - Header_W * 0.3, Row_Pos_2_Bottom, Header_W * 0.3, Header_H)
                        Str = RSet(Format(Balance_Amount, Format_AmtWithPaise), 10)
                        e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Rect_Descr, DrawformatR)
                        Rect_Rate = New Rectangle(Rect_Descr.Left - 100, Rect_Descr.Top, 100, Header_H)
                        Str = "Return :"
                        e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Rect_Rate, DrawformatR)
                        Row_Pos_2_Bottom = Rect_Descr.Top + Rect_Descr.Height
                    End If
                    ' A second frame starts where the first one ends and reaches down to the
                    ' current cursor.
                    Rect_ItemDtl = New Rectangle(Rect_ItemDtl.Left, Rect_ItemDtl.Top + Rect_ItemDtl.Height, Header_W, Row_Pos_2_Bottom - (Rect_ItemDtl.Top + Rect_ItemDtl.Height))
                    e.Graphics.DrawRectangle(Pens.Gray, Rect_ItemDtl)

                End If

            End If


            ' The tax summary prints only when Prop_Print_Tax_Summary is 1 and Dv_TaxSum has rows.
            ' Tax%, Amt and Vat take 15%, 27% and 17% of the width.
            If Prop_Print_Tax_Summary = 1 Then

                If Dv_TaxSum.Count > 0 Then

                    Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H

                    Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
                    ' The table starts at x = 0, which here equals Col_Pos_2_Right.
                    Rect_Descr = New Rectangle(0, Row_Pos_2_Bottom, Header_W * 0.15, Header_H)
                    Rect_Qty = New Rectangle(Rect_Descr.Left + Rect_Descr.Width, Row_Pos_2_Bottom, Header_W * 0.27, Header_H)
                    Rect_Rate = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Row_Pos_2_Bottom, Header_W * 0.17, Header_H)
                    Rect_MRP = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Row_Pos_2_Bottom, Header_W * 0.17, Header_H)
                    Rect_Amt = New Rectangle(Rect_MRP.Left + Rect_MRP.Width, Row_Pos_2_Bottom, Header_W * 0.17, Header_H)

                    Font_Temp = New Font(Named_Font, 8, FontStyle.Bold)
                    e.Graphics.DrawString("Tax%", Font_Temp, Brushes.Black, Rect_Descr, DrawformatR)
                    e.Graphics.DrawString("Amt", Font_Temp, Brushes.Black, Rect_Qty, DrawformatR)
                    e.Graphics.DrawString("Vat", Font_Temp, Brushes.Black, Rect_Rate, DrawformatR)

                    e.Graphics.DrawRectangle(Pens.Gray, Drawrect)

                    Font_Temp = New Font(Named_Font, 8, FontStyle.Regular)

                    Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                    For I = 0 To Dv_TaxSum.Count - 1
                        Rect_Descr = New Rectangle(0, Row_Pos_2_Bottom, Header_W * 0.15, Header_H)
                        ' Drawrect.Width equals Header_W at this point, so these widths match the
                        ' heading columns.
                        Rect_Qty = New Rectangle(Rect_Descr.Left + Rect_Descr.Width, Row_Pos_2_Bottom, Drawrect.Width * 0.27, Header_H)
                        Rect_Rate = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Row_Pos_2_Bottom, Drawrect.Width * 0.17, Header_H)
                        Rect_MRP = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Row_Pos_2_Bottom, Header_W * 0.17, Header_H)
                        Rect_Amt = New Rectangle(Rect_MRP.Left + Rect_MRP.Width, Row_Pos_2_Bottom, Header_W * 0.17, Header_H)

                        Str = Format(Val(Dv_TaxSum(I)("Bill_Vat_Perc") & ""), "#0.00")
                        e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Rect_Descr, DrawformatR)
                        ' The taxable amount is the row's net amount less packing, freight and
                        ' VAT. For example, 1180 − 50 − 30 − 100 gives 1000.
                        Str = Format(Val(Dv_TaxSum(I)("Bill_Net_Amt") & "") - Val(Dv_TaxSum(I)("Bill_Packing_Amt") & "") - Val(Dv_TaxSum(I)("Bill_Freight_Amt") & "") - Val(Dv_TaxSum(I)("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Rect_Qty, DrawformatR)
                        Str = Format(Val(Dv_TaxSum(I)("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Rect_Rate, DrawformatR)

                        Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                    Next

                End If

            End If


            '~ Print the Delivery Address if Selected

            Font_Temp = New Font(Named_Font, Named_Font_Size, FontStyle.Regular)
            ' For delivery orders with a customer, the Cust ID row always advances the cursor,
            ' even when it is blank. The bold name and the regular address, place and mobile lines
            ' each advance only when printed and when their INI flag is on.
            If Dv_Head(0)("Bill_Order_Type") = Enum_Order_Type.OT_Delivery Then
                If Dv_Cust.Count > 0 Then


                    Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                    Str = ""
                    If Dv_Cust(0)("Cust_Id").ToString <> String.Empty Then
                        ' Mid limits each customer field to Header_W characters. That count comes
                        ' from the page width in pixels and is used here as a character limit.
                        Str = "Cust ID : " & Mid(Dv_Cust(0)("Cust_Id").ToString, 1, Header_W)
                    End If
                    Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)

                    Font_Temp = New Font(Named_Font, Named_Font_Size, FontStyle.Bold)

                    e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)
                    Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H

                    If Dv_Cust(0)("Cust_Name").ToString <> String.Empty Then
                        Str = Mid(Dv_Cust(0)("Cust_Name").ToString, 1, Header_W)
                        Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
                        e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)
                        Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                    End If

                    Font_Temp = New Font(Named_Font, Named_Font_Size, FontStyle.Regular)
                    If Sales_Print_Ini.Print_Cust_Address1 Then
                        If Dv_Cust(0)("Cust_Address_1").ToString <> String.Empty Then
                            Str = Mid(Dv_Cust(0)("Cust_Address_1").ToString, 1, Header_W)
                            Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
                            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)
                            Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                        End If
                    End If
                    If Sales_Print_Ini.Print_Cust_Address2 Then
                        If Dv_Cust(0)("Cust_Address_2").ToString <> String.Empty Then
                            Str = Mid(Dv_Cust(0)("Cust_Address_2").ToString, 1, Header_W)
                            Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
                            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)
                            Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                        End If
                    End If
                    ' The PlaceCity flag controls both the third address field and the place
                    ' field.
                    If Sales_Print_Ini.Print_Cust_PlaceCity Then
                        If Dv_Cust(0)("Cust_Address_3").ToString <> String.Empty Then
                            Str = Mid(Dv_Cust(0)("Cust_Address_3").ToString, 1, Header_W)
                            Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
                            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)
                            Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                        End If
                        If Dv_Cust(0)("Cust_Place").ToString <> String.Empty Then
                            Str = Mid(Dv_Cust(0)("Cust_Place").ToString, 1, Header_W)
                            Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
                            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)
                            Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                        End If

                    End If
                    If Sales_Print_Ini.Print_Cust_Phone Then
                        If Dv_Cust(0)("Cust_Mobile").ToString <> String.Empty Then
                            Str = Mid(Dv_Cust(0)("Cust_Mobile").ToString, 1, Header_W)
                            Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
                            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)
                            Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                        End If
                    End If

                End If

            ElseIf Dv_Head(0)("Bill_Order_Type") = Enum_Order_Type.OT_Takeaway Then
                ' Takeaway orders print the same customer block as delivery orders.
                If Dv_Cust.Count > 0 Then
                    Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                    Str = ""
                    If Dv_Cust(0)("Cust_Id").ToString <> String.Empty Then
                        Str = "Cust ID : " & Mid(Dv_Cust(0)("Cust_Id").ToString, 1, Header_W)
                    End If
                    Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)

                    Font_Temp = New Font(Named_Font, Named_Font_Size, FontStyle.Bold)

                    e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)
                    Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H

                    If Dv_Cust(0)("Cust_Name").ToString <> String.Empty Then
                        Str = Mid(Dv_Cust(0)("Cust_Name").ToString, 1, Header_W)
                        Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
                        e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)
                        Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                    End If

                    Font_Temp = New Font(Named_Font, Named_Font_Size, FontStyle.Regular)
                    If Sales_Print_Ini.Print_Cust_Address1 Then
                        If Dv_Cust(0)("Cust_Address_1").ToString <> String.Empty Then
                            Str = Mid(Dv_Cust(0)("Cust_Address_1").ToString, 1, Header_W)
                            Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
                            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)
                            Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                        End If
                    End If
                    If Sales_Print_Ini.Print_Cust_Address2 Then
                        If Dv_Cust(0)("Cust_Address_2").ToString <> String.Empty Then
                            Str = Mid(Dv_Cust(0)("Cust_Address_2").ToString, 1, Header_W)
                            Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
                            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)
                            Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                        End If
                    End If
                    If Sales_Print_Ini.Print_Cust_PlaceCity Then
                        If Dv_Cust(0)("Cust_Address_3").ToString <> String.Empty Then
                            Str = Mid(Dv_Cust(0)("Cust_Address_3").ToString, 1, Header_W)
                            Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
                            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)
                            Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                        End If
                        If Dv_Cust(0)("Cust_Place").ToString <> String.Empty Then
                            Str = Mid(Dv_Cust(0)("Cust_Place").ToString, 1, Header_W)
                            Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
                            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)
                            Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                        End If
                    End If
                    If Sales_Print_Ini.Print_Cust_Phone Then
                        If Dv_Cust(0)("Cust_Mobile").ToString <> String.Empty Then
                            Str = Mid(Dv_Cust(0)("Cust_Mobile").ToString, 1, Header_W)
                            Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
                            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)
                            Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                        End If
                    End If
                End If
            Else
                ' Order types other than delivery and takeaway print the reference number instead
                ' of customer details.
                Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                Str = "Ref No :" & Trim(Dv_Head(0)("Bill_Ref_No").ToString)
                Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
                e.Graphics.DrawString(Str, New Font(Named_Font, 10, FontStyle.Bold), Brushes.Black, Drawrect, Drawformat)
            End If


            ' For dine-in orders, the table number goes through Val, so "07" becomes "7". That
            ' text is looked up in Dv_Table_Mast, and the matching Table_ID is printed in 12-point
            ' bold. No match prints an empty row.
            If Dv_Head(0)("Bill_Order_Type") = Enum_Order_Type.OT_Dinein Then
                Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
                Str = Val(Dv_Head(0)("Bill_Table_No").ToString)

                Index_I = Dv_Table_Mast.Find(Str)

                Str = ""
                If Not Index_I < 0 Then
                    Str = "Table: " + Dv_Table_Mast(Index_I)("Table_ID").ToString & ""
                End If
                e.Graphics.DrawString(Str, New Font(Font_Temp.Name, 12, FontStyle.Bold), Brushes.Black, Drawrect, Drawformat)

            End If

            'print loyality
            If Val(Config_Var_Print_Loyalty_Value) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then
                ' Dine-in bills with a customer print the customer block here, inside the loyalty
                ' section, because the order-type branch above printed only the reference number
                ' for them.
                If (Dv_Cust.Count > 0 And Dv_Head(0)("Bill_Order_Type") = Enum_Order_Type.OT_Dinein) Then
                    Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                    Str = ""
                    If Dv_Cust(0)("Cust_Id").ToString <> String.Empty Then Str = ("Cust ID : " & Mid(Dv_Cust(0)("Cust_Id").ToString, 1, Header_W))
                    Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)

                    Font_Temp = New Font(Named_Font, Named_Font_Size, FontStyle.Bold)

                    e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)
                    Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H

                    If Dv_Cust(0)("Cust_Name").ToString <> String.Empty Then
                        Str = Mid(Dv_Cust(0)("Cust_Name").ToString, 1, Header_W)
                        Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
                        e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)
                        Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                    End If

                    Font_Temp = New Font(Named_Font, Named_Font_Size, FontStyle.Regular)
                    If Sales_Print_Ini.Print_Cust_Address1 Then
                        If Dv_Cust(0)("Cust_Address_1").ToString <> String.Empty Then
                            Str = Mid(Dv_Cust(0)("Cust_Address_1").ToString, 1, Header_W)
                            Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
                            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)
                            Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                        End If
                    End If
                    If Sales_Print_Ini.Print_Cust_Address2 Then
                        If Dv_Cust(0)("Cust_Address_2").ToString <> String.Empty Then
                            Str = Mid(Dv_Cust(0)("Cust_Address_2").ToString, 1, Header_W)
                            Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
                            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)
                            Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                        End If
                    End If
                    If Sales_Print_Ini.Print_Cust_PlaceCity Then
                        If Dv_Cust(0)("Cust_Address_3").ToString <> String.Empty Then
                            Str = Mid(Dv_Cust(0)("Cust_Address_3").ToString, 1, Header_W)
                            Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
                            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)
                            Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                        End If
                        If Dv_Cust(0)("Cust_Place").ToString <> String.Empty Then
                            Str = Mid(Dv_Cust(0)("Cust_Place").ToString, 1, Header_W)
                            Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
                            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)
                            Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                        End If
                    End If

                    If Sales_Print_Ini.Print_Cust_Phone Then
                        If Dv_Cust(0)("Cust_Mobile").ToString <> String.Empty Then
                            Str = Mid(Dv_Cust(0)("Cust_Mobile").ToString, 1, Header_W)
                            Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
                            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, Drawformat)
                            Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
                        End If
                    End If
                End If

                'Loyalty points box
                Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
                ' The points box has a light-gray heading band one row tall, inside a gray outline
                ' two rows tall.
                Drawpen.Color = Color.LightGray
                e.Graphics.FillRectangle(Drawpen.Brush, Drawrect)
                Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H * 2)
                Drawpen.Color = Color.Gray
                e.Graphics.DrawRectangle(Drawpen, Drawrect)

                Rect_Descr = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W * 0.4, Header_H)
                ' With the opening flag on, the heading has Points Opening (40%), Earned (30%) and
                ' Closing (30%). Otherwise a single Total Points cell takes 40%.
                If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                    Str = "Points Opening"
                    Drawpen.Color = Color.Gray
                    e.Graphics.DrawRectangle(Drawpen, Rect_Descr)
                    e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Rect_Descr, DrawformatC)
                    Rect_Rate = New Rectangle(Rect_Descr.Left + Rect_Descr.Width, Rect_Descr.Top, Header_W * 0.3, Header_H)
                    Str = "Earned"
                    Drawpen.Color = Color.Gray
                    e.Graphics.DrawRectangle(Drawpen, Rect_Rate)
                    e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Rect_Rate, DrawformatC)
                    Rect_Qty = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, Header_W * 0.3, Header_H)
                    Str = "Closing"
                Else
                    Rect_Qty = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W * 0.4, Header_H)
                    Str = "Total Points"
                End If
                Drawpen.Color = Color.Gray
                e.Graphics.DrawRectangle(Drawpen, Rect_Qty)
                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Rect_Qty, DrawformatC)


                Row_Pos_2_Bottom = Rect_Descr.Top + Rect_Descr.Height

                Rect_Descr = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W * 0.4, Header_H)
                Font_Temp = New Font(Named_Font, 10, FontStyle.Bold)

                If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                    Str = String.Empty
                    ' Opening equals the head points minus the earned detail points, when both
                    ' exist and the head value is non-zero. For example, head 250 and detail 30
                    ' show opening 220, earned 30 and closing 250. A zero result shows as blank.
                    If Dv_Loyprg_Head.Count > 0 Then Str = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                    If Dv_Loyprg_Dtl.Count > 0 And Not Val(Str) = 0 Then Str = Val(Str) - Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                    If Val(Str) = 0 Then Str = String.Empty
                    Drawpen.Color = Color.Gray
                    e.Graphics.DrawRectangle(Drawpen, Rect_Descr)
                    e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Rect_Descr, DrawformatC)
                    Rect_Rate = New Rectangle(Rect_Descr.Left + Rect_Descr.Width, Rect_Descr.Top, Header_W * 0.3, Header_H)
                    Str = String.Empty
                    If Dv_Loyprg_Dtl.Count > 0 Then Str = Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                    If Val(Str) = 0 Then Str = String.Empty
                    Drawpen.Color = Color.Gray
                    e.Graphics.DrawRectangle(Drawpen, Rect_Rate)
                    e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Rect_Rate, DrawformatC)
                    Rect_Qty = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, Header_W * 0.3, Header_H)
                Else
                    Rect_Qty = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W * 0.4, Header_H)
                End If
                Str = String.Empty
                ' Closing, or Total Points, is the head's loyprg_points. It is left blank when it
                ' is zero or when there is no head row.
                If Dv_Loyprg_Head.Count > 0 Then Str = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                If Val(Str) = 0 Then Str = String.Empty
                Drawpen.Color = Color.Gray
                e.Graphics.DrawRectangle(Drawpen, Rect_Qty)
                e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Rect_Qty, DrawformatC)

                Font_Temp = New Font(Named_Font, 8, FontStyle.Regular)
                Row_Pos_2_Bottom = Rect_Descr.Top + Rect_Descr.Height

            End If

            '~ Printing the Footer Messages
            '~ -------------------------------------

            Font_Temp = New Font(Named_Font, Named_Font_Size, FontStyle.Bold)
            ' The three INI footer messages print centred and bold on 18-pixel rows. An empty
            ' message still takes its row.
            Header_H = 18
            Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H

            Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
            Str = Sales_Print_Ini.Message_1
            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, DrawformatC)
            Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
            Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
            Str = Sales_Print_Ini.Message_2
            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, DrawformatC)
            Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
            Drawrect = New Rectangle(Col_Pos_2_Right, Row_Pos_2_Bottom, Header_W, Header_H)
            Str = Sales_Print_Ini.Message_3
            e.Graphics.DrawString(Str, Font_Temp, Brushes.Black, Drawrect, DrawformatC)

            ' The footer image's top is an offset below the last message row, unlike the header
            ' image's absolute top. A zero width or height falls back just as for the header
            ' image.
            If Sales_Print_Ini.FooterImage <> String.Empty Then
                Row_Pos_2_Bottom = Row_Pos_2_Bottom + Sales_Print_Ini.FooterImage_Top
                Dim Print_Image As Image = Image.FromFile(Sales_Print_Ini.FooterImage)
                Drawrect = New Rectangle(Sales_Print_Ini.FooterImage_Left, Row_Pos_2_Bottom, IIf(Sales_Print_Ini.FooterImage_Width <> 0, Sales_Print_Ini.FooterImage_Width, Header_W - Sales_Print_Ini.FooterImage_Left), IIf(Sales_Print_Ini.FooterImage_Height <> 0, Sales_Print_Ini.FooterImage_Height, 50))
                e.Graphics.DrawImage(Print_Image, Drawrect)
                Print_Image.Dispose()
            End If

            '~ Skip Bottom Lines
            For J = 0 To Sales_Print_Ini.Bottom_Skip
                ' The loop runs Bottom_Skip + 1 times. For example, Bottom_Skip 2 adds three
                ' 18-pixel rows, or 54 pixels.
                Row_Pos_2_Bottom = Row_Pos_2_Bottom + Header_H
            Next

            e.Graphics.DrawString("", Font_Temp, Brushes.Black, Col_Pos_2_Right, Row_Pos_2_Bottom)
            ' PC_Height is the cursor plus one more row. For example, a cursor of 900 gives 918.
            ' It is only updated when drawing finishes without an exception.
            PC_Height = Row_Pos_2_Bottom + Header_H

        Catch ex As Exception
            ' The error is reported with this method's name as its source and is not rethrown, so
            ' the print event returns normally.
            ShowErrorMsg("Printing", "Print_PrintPage_Restaurant_WinPrint_Job_02", ex, "", MsgBoxStyle.Critical)
        Finally

        End Try
    End Sub
End Class
