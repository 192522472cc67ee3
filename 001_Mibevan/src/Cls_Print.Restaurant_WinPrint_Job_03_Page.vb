' Draws one restaurant tax invoice onto a single printed page from a PrintPage event. The page has
' a configurable company header, a grid with bill number, date and cashier, the item table and a
' block of totals. Optional payment, tax-summary, customer, table and loyalty sections follow,
' then footer messages and an image. All data comes from state shared across the Cls_Print partial
' class: mainly row 0 of Dv_Head, the Dv_Dtl item rows, lookup views such as Dv_Item and
' Dv_Tender, and the Sales_Print_Ini layout settings. One running Line_Top value carries the
' vertical position from section to section, so blocks must be drawn in the order shown, and any
' inserted block has to advance it. e.HasMorePages is never set, so everything lands on one page,
' and the height used is written to PC_Height at the end.
Imports System.Drawing.Printing

Partial Public Class Cls_Print

    ''' <summary>
    ''' The handler signature is that of a PrintPage event. It expects Dv_Head to hold at least one
    ''' row, because Dv_Head(0) is read with no count check. An empty view throws, and drawing stops
    ''' in the Catch block after whatever was already drawn. Failures from fonts, image files or
    ''' missing columns end the same way. The method owns only the pen, the three StringFormats and
    ''' the current font p, and releases them all in Finally.
    ''' </summary>
    Private Sub Print_PrintPage_Restaurant_WinPrint_Job_03(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Line_Top is the running Y position passed from one section to the next. Line_Left stays
        ' 0 because every full-width row starts at the left edge of the drawing area.
        Dim Line_Top As Integer = 0
        Dim Line_Left As Integer = 0
        Dim Print_Height As Integer = 15
        ' Only the width comes from the margins. X and Y positions below start at 0 rather than at
        ' MarginBounds.Left or MarginBounds.Top, so they are measured from the Graphics origin.
        ' Print_Height starts at 15 for the header rows. It then becomes 24 for the title band,
        ' LineItemHeight for item rows and 18 for the totals and later sections.
        Dim Print_Width As Integer = e.MarginBounds.Width
        Dim Print_String As String

        ' The three formats differ only in horizontal alignment: near (left), far (right) and
        ' centered. All three center text vertically inside its rectangle, so text sits midway in
        ' its row whatever the font size.
        Dim StrFormat As New StringFormat
        Dim StrFormatR As New StringFormat
        Dim StrFormatC As New StringFormat
        Dim Rect_Print As New Rectangle
        Dim Rect_Line As New Rectangle
        Dim Pen_Line As New Pen(Color.Gray, 1)
        ' These column rectangles serve the item table first. They are reused later for the tender
        ' lines, the tax-summary grid and the loyalty grid, so their names do not describe those
        ' later uses.
        Dim Rect_Print_ItemName As New Rectangle
        Dim Rect_Print_Qty As New Rectangle
        Dim Rect_Print_Rate As New Rectangle
        Dim Rect_Print_Amt As New Rectangle
        Dim Rect_Print_Mrp As New Rectangle
        Dim Font_Name As String

        Dim Font_Size As Integer

        ' This fixed family and size are used for the built-in labels: title, GSTIN, bill grid and
        ' totals. Only the company block and the item columns take their fonts from
        ' Sales_Print_Ini.
        Font_Name = "Arial Narrow"
        Font_Size = 10

        StrFormat.Alignment = StringAlignment.Near
        StrFormat.LineAlignment = StringAlignment.Center
        StrFormatR.Alignment = StringAlignment.Far
        StrFormatR.LineAlignment = StringAlignment.Center

        StrFormatC.Alignment = StringAlignment.Center
        StrFormatC.LineAlignment = StringAlignment.Center

        ' p is the single current font. Every change goes through Replace_Print_Font with the
        ' previous value, and whatever p holds at the end is disposed in Finally. The item-column
        ' fonts below start as the same object as p, which is why they are compared with p before
        ' being disposed.
        Dim p As Font
        Try

            ' The header image is placed at the absolute Image_Left and Image_Top. A width of 0
            ' stretches it to the right edge, and a height of 0 falls back to 50. For example,
            ' Print_Width 280 with Image_Left 20 and both sizes 0 gives a 260 by 50 box. A path
            ' that cannot be loaded throws and ends the whole page through the Catch block.
            If Sales_Print_Ini.Image <> String.Empty Then
                Dim newImage As Image = Image.FromFile(Sales_Print_Ini.Image)
                Rect_Print = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, Print_Width - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(newImage, Rect_Print)
                newImage.Dispose()
            End If

            Print_String = ""
            ' The title is drawn underlined and centered in the top 15-unit strip at Y 0, so its
            ' position does not depend on the header image. A title of only whitespace is skipped
            ' by the Trim check.
            If Trim(Prop_CompTitle) <> String.Empty Then
                Print_String = Prop_CompTitle
                p = Replace_Print_Font(p, New Font(Font_Name, Font_Size, FontStyle.Underline))
                Rect_Print = New Rectangle(0, 0, Print_Width, Print_Height)
                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormatC)
            End If

            Print_String = ""
            Print_String = Prop_CompName

            ' A CompName_Top of -999 blanks the company name. The rectangle is still built at that
            ' Top and DrawString is still called, but with an empty string nothing appears.
            If Sales_Print_Ini.CompName_Top = -999 Then
                Print_String = ""
            End If

            ' Bold is the default. Only a CompName_Font_Bold of exactly 0 switches to Regular, and
            ' then the bold font is created first and replaced at once. Both address lines below
            ' follow the same pattern.
            p = Replace_Print_Font(p, New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold))
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then
                p = Replace_Print_Font(p, New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular))
            End If

            ' A width of zero means "up to the right edge": it becomes Print_Width minus the left
            ' offset, e.g. 280 - 10 = 270. The result is written back into Sales_Print_Ini, so
            ' that setting keeps the computed width and later pages skip this step. Both address
            ' lines do the same.
            If Sales_Print_Ini.CompName_Width = 0 Then Sales_Print_Ini.CompName_Width = Print_Width - Sales_Print_Ini.CompName_Left
            Rect_Print = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)
            ' Alignment comes from the first character of CompName_Align, in any case: "L..."
            ' gives left and "R..." gives right. Anything else, including an empty setting,
            ' centers the text.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormatR)
            Else
                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormatC)
            End If

            p = Replace_Print_Font(p, New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold))
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then
                p = Replace_Print_Font(p, New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular))
            End If

            ' Prop_CompAddr is drawn as stored, without trimming. The second address line, by
            ' contrast, is built from trimmed parts.
            Print_String = Prop_CompAddr
            If Sales_Print_Ini.CompAddr1_Width = 0 Then Sales_Print_Ini.CompAddr1_Width = Print_Width - Sales_Print_Ini.CompAddr1_Left
            Rect_Print = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, Sales_Print_Ini.CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormatR)
            Else
                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormatC)
            End If

            p = Replace_Print_Font(p, New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold))
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then
                p = Replace_Print_Font(p, New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular))
            End If

            ' Place, city and pin are each trimmed and joined with single spaces. An empty middle
            ' part therefore leaves two spaces side by side.
            Print_String = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            If Sales_Print_Ini.CompAddr2_Width = 0 Then Sales_Print_Ini.CompAddr2_Width = Print_Width - Sales_Print_Ini.CompAddr2_Left
            Rect_Print = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, Sales_Print_Ini.CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormatR)
            Else
                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormatC)
            End If

            ' The contact row is placed from the top of the second address rectangle, not its
            ' bottom, plus one 15-unit step. With CompAddr2_Top 80 the GSTIN and phone row sits at
            ' Y 95, whatever CompAddr2_Height is.
            Line_Left = 0
            Line_Top = Rect_Print.Y
            p = Replace_Print_Font(p, New Font(Font_Name, Font_Size, FontStyle.Regular))
            ' The GSTIN text is blanked when no number is set or when Prop_Print_Vat_Details is
            ' off. The row is still kept, because Line_Top advances either way.
            Print_String = "GSTIN : " & Prop_CompTin.Trim
            If Prop_CompTin.Trim = "" Then Print_String = ""
            If Not Prop_Print_Vat_Details Then Print_String = ""

            Line_Top = Line_Top + Print_Height
            Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)

            Print_String = "Ph " & Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then Print_String = ""
            ' The phone reuses the GSTIN rectangle with right alignment, so both share one row:
            ' GSTIN at the left, phone at the right.
            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormatR)

            Line_Top = Line_Top + Print_Height
            ' A gray rule runs from 0 to Print_Width along the bottom edge of the contact row.
            e.Graphics.DrawLine(Pens.Gray, Line_Left, Line_Top, Print_Width, Line_Top)

            ' On reprints the DUPLICATE banner takes an extra centered 15-unit row. Without
            ' Prop_Duplicate, the title band below moves up by that row.
            If Prop_Duplicate Then
                Print_String = "DUPLICATE"
                Line_Top = Line_Top + Print_Height
                Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormatC)


            End If

            ' From here the title and bill-number band uses 24-unit rows, and Line_Top jumps by
            ' the new height. The left 35% of the width is filled black and shows white centered
            ' text. With Print_Width 280 that box is 98 wide.
            Print_Height = 24
            p = Replace_Print_Font(p, New Font(Font_Name, Font_Size, FontStyle.Bold))
            Print_String = "TAX INVOICE"
            Line_Top = Line_Top + Print_Height
            Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width * 0.35, Print_Height)
            ' FillRectangle takes its brush from Pen_Line.Brush, so the pen's current Color sets
            ' the fill as well as the outline. Every fill and border below therefore sets Color
            ' just before the call that depends on it.
            Pen_Line.DashStyle = Drawing2D.DashStyle.Solid
            Pen_Line.Color = Color.Black
            e.Graphics.FillRectangle(Pen_Line.Brush, Rect_Print)
            e.Graphics.DrawString(Print_String, p, Brushes.White, Rect_Print, StrFormatC)

            ' The bill number, date, time and counter come from row 0 of Dv_Head. ToString turns a
            ' DBNull into an empty string rather than throwing.
            Dim Bill_No As String = Trim(Dv_Head(0)("Bill_Ref_No").ToString)
            Print_String = Bill_No.Trim
            p = Replace_Print_Font(p, New Font(Font_Name, Font_Size, FontStyle.Regular))
            ' The bill-number box sits against the right edge, 35% wide, with only a gray outline.
            ' Its left edge is Print_Width minus 35%, e.g. 280 - 98 = 182.
            Rect_Print = New Rectangle(Print_Width - Print_Width * 0.35, Line_Top, Print_Width * 0.35, Print_Height)

            Pen_Line.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen_Line, Rect_Print)
            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormatC)

            Print_String = "No"
            ' The "No" caption sits in a 30%-wide box that ends where the bill-number box starts.
            ' With Print_Width 280 it spans 98 to 182, and far alignment pushes the caption
            ' against the box.
            Rect_Print = New Rectangle(Rect_Print.Left - Print_Width * 0.3, Line_Top, Print_Width * 0.3, Print_Height)
            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormatR)


            ' The info grid starts 5 units below the band. Each of its two rows has four cells,
            ' 21%, 29%, 22% and 28% of the width, which add up to 100%. Each cell starts at the
            ' previous cell's right edge, so the cells must be built in this order.
            Line_Top = Rect_Print.Top + Rect_Print.Height + 5
            Print_String = "Date"
            Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width * 0.21, Print_Height)
            ' Caption cells are filled light gray and then outlined in black. Value cells get only
            ' a gray outline. Because one pen supplies both colours, the Color changes between
            ' fill and outline are needed.
            Pen_Line.Color = Color.LightGray
            e.Graphics.FillRectangle(Pen_Line.Brush, Rect_Print)
            Pen_Line.Color = Color.Black
            e.Graphics.DrawRectangle(Pen_Line, Rect_Print)
            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)

            ' Format is applied to the raw column value. The date prints as day/month/year. The
            ' time below prints as a 12-hour clock with seconds and an AM/PM designator, e.g.
            ' 14:05:09 becomes "02:05:09 PM".
            Print_String = Format(Dv_Head(0)("Bill_Date"), "dd/MM/yyyy")
            Rect_Print = New Rectangle(Rect_Print.Left + Rect_Print.Width, Line_Top, Print_Width * 0.29, Print_Height)

            Pen_Line.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen_Line, Rect_Print)
            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)


            Print_String = "Time"
            Rect_Print = New Rectangle(Rect_Print.Left + Rect_Print.Width, Line_Top, Print_Width * 0.22, Print_Height)
            Pen_Line.Color = Color.LightGray
            e.Graphics.FillRectangle(Pen_Line.Brush, Rect_Print)
            Pen_Line.Color = Color.Black
            e.Graphics.DrawRectangle(Pen_Line, Rect_Print)
            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)

            Print_String = Format(Dv_Head(0)("Bill_Time"), "hh:mm:ss tt")
            Rect_Print = New Rectangle(Rect_Print.Left + Rect_Print.Width, Line_Top, Print_Width * 0.28, Print_Height)

            Pen_Line.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen_Line, Rect_Print)
            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)

            ' The second grid row starts at the first row's bottom with no gap, so the two rows
            ' share an edge.
            Line_Top = Rect_Print.Top + Rect_Print.Height
            Print_String = "Cashier"
            Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width * 0.21, Print_Height)
            Pen_Line.Color = Color.LightGray
            e.Graphics.FillRectangle(Pen_Line.Brush, Rect_Print)
            Pen_Line.Color = Color.Black
            e.Graphics.DrawRectangle(Pen_Line, Rect_Print)
            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)

            ' Cashier shows Login_Id, a value held outside this method, not a column of the bill.
            Print_String = Login_Id
            Rect_Print = New Rectangle(Rect_Print.Left + Rect_Print.Width, Line_Top, Print_Width * 0.29, Print_Height)

            Pen_Line.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen_Line, Rect_Print)
            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)


            Print_String = "Counter"
            Rect_Print = New Rectangle(Rect_Print.Left + Rect_Print.Width, Line_Top, Print_Width * 0.22, Print_Height)
            Pen_Line.Color = Color.LightGray
            e.Graphics.FillRectangle(Pen_Line.Brush, Rect_Print)
            Pen_Line.Color = Color.Black
            e.Graphics.DrawRectangle(Pen_Line, Rect_Print)
            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)

            Print_String = Trim(Dv_Head(0)("Ctr_Code").ToString)
            Rect_Print = New Rectangle(Rect_Print.Left + Rect_Print.Width, Line_Top, Print_Width * 0.28, Print_Height)


            Pen_Line.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen_Line, Rect_Print)
            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)


            ' The column-header band starts 10 units below the grid. It is filled light gray,
            ' outlined gray, and uses the 24-unit height still in Print_Height.
            Line_Top = Rect_Print.Top + Rect_Print.Height + 10
            Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
            Pen_Line.Color = Color.LightGray
            e.Graphics.FillRectangle(Pen_Line.Brush, Rect_Print)
            Pen_Line.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen_Line, Rect_Print)

            ' Header captions use a bold font one point larger than the base size, that is 11.
            p = Replace_Print_Font(p, New Font(Font_Name, Font_Size + 1, FontStyle.Bold))
            Print_String = "Description"
            ' Two configuration values choose one of four column layouts, each filling the full
            ' width. MRP and Rate both on gives 43/14/14/12/17%, both off gives 60/20/20%, MRP
            ' only gives 50/17/13/20%, and otherwise Rate only gives 50/17/13/20%. The last case
            ' also catches values other than 0 or 1; a Rate value of 2 with MRP 0, for instance,
            ' gets the Rate-only layout. Rectangles for hidden columns keep their earlier value,
            ' which here is empty.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                Rect_Print_ItemName = New Rectangle(Line_Left, Line_Top, Print_Width * 0.43, Print_Height)
                Rect_Print_Mrp = New Rectangle(Rect_Print_ItemName.Left + Rect_Print_ItemName.Width, Rect_Print_ItemName.Top, Print_Width * 0.14, Print_Height)
                Rect_Print_Rate = New Rectangle(Rect_Print_Mrp.Left + Rect_Print_Mrp.Width, Rect_Print_Mrp.Top, Print_Width * 0.14, Print_Height)
                Rect_Print_Qty = New Rectangle(Rect_Print_Rate.Left + Rect_Print_Rate.Width, Rect_Print_Rate.Top, Print_Width * 0.12, Print_Height)
                Rect_Print_Amt = New Rectangle(Rect_Print_Qty.Left + Rect_Print_Qty.Width, Rect_Print_Qty.Top, Print_Width * 0.17, Print_Height)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                Rect_Print_ItemName = New Rectangle(Line_Left, Line_Top, Print_Width * 0.6, Print_Height)
                Rect_Print_Qty = New Rectangle(Rect_Print_ItemName.Left + Rect_Print_ItemName.Width, Rect_Print_ItemName.Top, Print_Width * 0.2, Print_Height)
                Rect_Print_Amt = New Rectangle(Rect_Print_Qty.Left + Rect_Print_Qty.Width, Rect_Print_Qty.Top, Print_Width * 0.2, Print_Height)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                Rect_Print_ItemName = New Rectangle(Line_Left, Line_Top, Print_Width * 0.5, Print_Height)
                Rect_Print_Mrp = New Rectangle(Rect_Print_ItemName.Left + Rect_Print_ItemName.Width, Rect_Print_ItemName.Top, Print_Width * 0.17, Print_Height)
                Rect_Print_Qty = New Rectangle(Rect_Print_Mrp.Left + Rect_Print_Mrp.Width, Rect_Print_Mrp.Top, Print_Width * 0.13, Print_Height)
                Rect_Print_Amt = New Rectangle(Rect_Print_Qty.Left + Rect_Print_Qty.Width, Rect_Print_Qty.Top, Print_Width * 0.2, Print_Height)
            Else
                Rect_Print_ItemName = New Rectangle(Line_Left, Line_Top, Print_Width * 0.5, Print_Height)
                Rect_Print_Rate = New Rectangle(Rect_Print_ItemName.Left + Rect_Print_ItemName.Width, Rect_Print_ItemName.Top, Print_Width * 0.17, Print_Height)
                Rect_Print_Qty = New Rectangle(Rect_Print_Rate.Left + Rect_Print_Rate.Width, Rect_Print_Rate.Top, Print_Width * 0.13, Print_Height)
                Rect_Print_Amt = New Rectangle(Rect_Print_Qty.Left + Rect_Print_Qty.Width, Rect_Print_Qty.Top, Print_Width * 0.2, Print_Height)
            End If

            ' For a column whose Print entry in Sales_Print_Ini is 1, the computed rectangle is
            ' replaced by the configured Left and Width. Top stays Line_Top and Height stays the
            ' current 24-unit header height. These overrides are absolute X positions and are not
            ' scaled with Print_Width.
            With Sales_Print_Ini
                If Val(.Print_Item_Desc(.Print)) = 1 Then Rect_Print_ItemName = New Rectangle(Val(.Print_Item_Desc(.Left)), Line_Top, Val(.Print_Item_Desc(.Width)), Print_Height)
                If Val(.Print_Item_Rate(.Print)) = 1 Then Rect_Print_Rate = New Rectangle(Val(.Print_Item_Rate(.Left)), Line_Top, Val(.Print_Item_Rate(.Width)), Print_Height)
                If Val(.Print_Item_MRP(.Print)) = 1 Then Rect_Print_Mrp = New Rectangle(Val(.Print_Item_MRP(.Left)), Line_Top, Val(.Print_Item_MRP(.Width)), Print_Height)
                If Val(.Print_Item_Qty(.Print)) = 1 Then Rect_Print_Qty = New Rectangle(Val(.Print_Item_Qty(.Left)), Line_Top, Val(.Print_Item_Qty(.Width)), Print_Height)
                If Val(.Print_Item_Amt(.Print)) = 1 Then Rect_Print_Amt = New Rectangle(Val(.Print_Item_Amt(.Left)), Line_Top, Val(.Print_Item_Amt(.Width)), Print_Height)
            End With

            ' "Description", "Qty" and "Amt" are always drawn. "Rate" and "MRP" appear only when
            ' their configuration value is 1, even if an ini override gave them a rectangle.
            e.Graphics.DrawString("Description", p, Brushes.Black, Rect_Print_ItemName, StrFormat)
            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then e.Graphics.DrawString("Rate", p, Brushes.Black, Rect_Print_Rate, StrFormatR)
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString("MRP", p, Brushes.Black, Rect_Print_Mrp, StrFormatR)
            e.Graphics.DrawString("Qty", p, Brushes.Black, Rect_Print_Qty, StrFormatR)

            e.Graphics.DrawString("Amt", p, Brushes.Black, Rect_Print_Amt, StrFormatR)
            ' Rect_Line records the header's bottom-left corner, with full width and zero height.
            ' After the loop its height is stretched to the last drawn row, giving one gray frame
            ' around all item rows.
            Rect_Line = New Rectangle(Rect_Print_ItemName.Left, Rect_Print_ItemName.Top + Rect_Print_ItemName.Height, Print_Width, 0)

            Dim Sr_No As Integer = 0
            Dim Bill_Basic_Amt As Double = 0
            Dim Bill_Kot_Totals As Double = 0
            Dim Item_Code As Long
            Dim Item_Qty As Double
            Dim Item_Amt As Double = 0
            Dim Item_Basic_Amt As Double = 0
            Dim Item_Rate As Double
            Dim Item_MRP As Double
            Dim Item_Short_Name As String
            Dim Decimal_Place As Integer = 0
            Dim Max_Decimal_Place As Integer = 0
            Dim Language_ItemName As String
            Dim Bill_Grand_Total As Double
            Dim Item_Disc_Amt As Double = 0
            Dim Item_Disc_Perc As Double
            Dim Item_Free_Qty As Double = 0
            Dim Item_Vat_Amt As Double
            Dim Item_Cash_Disc_Amt As Double = 0
            Dim Bill_Total_Disc_Amt As Double = 0
            Dim Bill_Vat_Perc As Double = 0
            Dim Item_Grp_Amt As Double = 0
            ' Nothing, not an empty string, marks that no group has been seen yet. The in-loop
            ' subtotal test depends on the IsNot Nothing check.
            Dim Item_Group_Name As String = Nothing
            Dim RowIndex As Integer
            Dim Qty_String As String

            Dim Bill_BasicAmt As Double
            Dim Bill_ItemDiscAmt As Double
            Dim Bill_CashDiscPerc As Double
            Dim Bill_CashDiscAmt As Double
            Dim Bill_RedeemDisAmt As Double
            Dim Bill_ServiceTaxPerc As Double
            Dim Bill_ServiceTaxAmt As Double
            Dim Bill_ServiceChargePerc As Double
            Dim Bill_ServiceChargeAmt As Double
            Dim Bill_Packing_Amt As Double
            Dim Bill_Freight_Amt As Double
            Dim Bill_Vat_Amt As Double
            Dim Bill_GrandTotal_Roundoff As Double
            Dim Bill_TotalQty As Double

            ' Bill-level figures are read once from the header row. Appending "" before Val makes
            ' an empty or non-numeric value read as 0, which later hides that total line. The
            ' Total line prints Bill_BasicAmt from this header row, not the sum Bill_Basic_Amt
            ' built up in the loop.
            Bill_BasicAmt = Val(Dv_Head(0)("Bill_Basic_Amt").ToString & "")
            Bill_Grand_Total = Val(Dv_Head(0)("Bill_Net_Amt").ToString & "")
            Bill_ItemDiscAmt = Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString & "")
            Bill_CashDiscPerc = Val(Dv_Head(0)("Bill_Cash_Disc1_Perc").ToString & "")
            Bill_CashDiscAmt = Val(Dv_Head(0)("Bill_Cash_Disc1_Amt").ToString & "")
            Bill_RedeemDisAmt = Val(Dv_Head(0)("Bill_Redeem_Dis_amt").ToString & "")
            Bill_ServiceTaxPerc = Val(Dv_Head(0)("Bill_SrvTax_Perc").ToString & "")
            Bill_ServiceTaxAmt = Val(Dv_Head(0)("Bill_SrvTax_Amt").ToString & "")
            Bill_ServiceChargePerc = Val(Dv_Head(0)("Bill_SrvChrg_Perc").ToString & "")
            Bill_ServiceChargeAmt = Val(Dv_Head(0)("Bill_SrvChrg_Amt").ToString & "")
            Bill_Packing_Amt = Val(Dv_Head(0)("Bill_Packing_Amt").ToString & "")
            Bill_Freight_Amt = Val(Dv_Head(0)("Bill_Freight_Amt").ToString & "")
            Bill_Vat_Amt = Val(Dv_Head(0)("Bill_Vat_Amt").ToString & "")
            Bill_GrandTotal_Roundoff = Val(Dv_Head(0)("Bill_Round_Off_Amt").ToString & "")
            Bill_TotalQty = Val(Dv_Head(0)("Bill_Total_Qty").ToString & "")

            p = Replace_Print_Font(p, New Font(Font_Name, Font_Size, FontStyle.Regular))
            ' Item rows use the height configured as LineItemHeight, and each row is placed at the
            ' previous row's bottom. A value of 0 would put every row at the same Y.
            Print_Height = Sales_Print_Ini.LineItemHeight
            ' Total_CashDisc_Amt starts from the bill's cash discount. Inside the loop it gains
            ' each row's MRP-over-rate saving and item discount.
            Dim Total_CashDisc_Amt As Double = Bill_CashDiscAmt
            Dim New_Font As String = Font_Name
            Dim New_Font_Size As Integer = 8
            Dim New_Font_Bold As Boolean = False
            ' Each column font starts as the same object as p, not a copy. An ini override
            ' replaces it with a new font owned by this method. The IsNot p checks ensure p itself
            ' is never disposed here, since Finally still needs it.
            Dim Desc_Font As Font = p
            Dim Rate_Font As Font = p
            Dim Mrp_Font As Font = p
            Dim Qty_Font As Font = p
            Dim Amt_Font As Font = p
            Dim FontStyle_Item As FontStyle
            ' Rows are processed in the order of the Dv_Dtl view. Rows with a non-zero
            ' Bill_Void_Qty are skipped entirely: they are not drawn, not numbered and not added
            ' to any total.
            For RowIndex_Dv_Dtl As Integer = 0 To Dv_Dtl.Count - 1
                If Val(Dv_Dtl(RowIndex_Dv_Dtl)("Bill_Void_Qty").ToString & "") = 0 Then
                    Item_Code = Val(Dv_Dtl(RowIndex_Dv_Dtl)("Bill_Item_Code").ToString & "")
                    Item_Short_Name = String.Empty
                    Item_Qty = Val(Dv_Dtl(RowIndex_Dv_Dtl)("Bill_Qty").ToString & "")
                    Item_Free_Qty = Val(Dv_Dtl(RowIndex_Dv_Dtl)("Bill_Free_Qty").ToString & "")
                    Item_Rate = Val(Dv_Dtl(RowIndex_Dv_Dtl)("Bill_Selling").ToString & "")
                    Item_MRP = Val(Dv_Dtl(RowIndex_Dv_Dtl)("Bill_Mrp").ToString & "")
                    Item_Disc_Perc = Val(Dv_Dtl(RowIndex_Dv_Dtl)("Bill_Item_Disc_Perc").ToString & "")
                    Item_Disc_Amt = Val(Dv_Dtl(RowIndex_Dv_Dtl)("Bill_Item_Disc_Amt").ToString & "")
                    Item_Basic_Amt = Val(Dv_Dtl(RowIndex_Dv_Dtl)("Bill_Basic_Amt").ToString & "")
                    Item_Amt = Val(Dv_Dtl(RowIndex_Dv_Dtl)("Bill_Net_Amt").ToString & "")
                    Item_Vat_Amt = Val(Dv_Dtl(RowIndex_Dv_Dtl)("Bill_Vat_Amt").ToString & "")
                    ' Bill_Kot_Totals sums the row tax amounts, leaving out rows whose
                    ' Bill_Formula_Id is 4, and is printed later as the GST total line. It is
                    ' added before the quantity check, so tax on zero-quantity rows still counts.
                    If Val(Dv_Dtl(RowIndex_Dv_Dtl)("Bill_Formula_Id").ToString & "") <> 4 Then Bill_Kot_Totals += Val(Item_Vat_Amt)
                    ' The item master is looked up by code. On a miss (a negative index) the row
                    ' prints with a blank name and zero decimal places. The regional name is used
                    ' only when three things hold: Item_ID is not "0", Prop_Regional_Langauge
                    ' names a font, and the item has such a name.
                    RowIndex = Dv_Item.Find(Item_Code)
                    Decimal_Place = 0
                    Language_ItemName = String.Empty
                    If RowIndex >= 0 Then
                        Decimal_Place = Val(Dv_Item(RowIndex)("item_decimal").ToString & "")
                        Item_Short_Name = Trim(Dv_Item(RowIndex)("Item_Short_Name").ToString & "").ToUpper
                        If Trim(Dv_Item(RowIndex)("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item(RowIndex)("item_lngShort_Name").ToString & "") <> "" Then Language_ItemName = Trim(Dv_Item(RowIndex)("item_lngShort_Name").ToString & "")
                    End If
                    ' An MRP below the selling rate is raised to the rate, so the MRP column never
                    ' shows less than the price. This also keeps the MRP-minus-rate saving from
                    ' going negative. For example, MRP 90 with rate 100 prints 100.00.
                    If Item_MRP < Item_Rate Then Item_MRP = Item_Rate
                    Sr_No += 1

                    ' Rows with neither quantity nor free quantity are not drawn. Their basic
                    ' amount and discount still reach the totals below, and Sr_No has already
                    ' counted them.
                    If Item_Qty > 0 Or Item_Free_Qty > 0 Then
                        ' The row's Y comes from the bottom of the previous Rect_Print_ItemName,
                        ' which for the first row is the header description cell. This carried
                        ' rectangle is the only link between iterations, so anything that
                        ' reassigns it inside the loop moves every later row.
                        Line_Top = Rect_Print_ItemName.Top + Rect_Print_ItemName.Height
                        If Not ChkOffline() Then
                            ' When group summaries are on and ChkOffline returns False, a change
                            ' in Int_Name prints a bold subtotal for the group just finished,
                            ' before the current row. The group name is right-aligned in the
                            ' description column, and the amount sits in a box spanning the Qty
                            ' and Amt columns. The first row never triggers it because the name is
                            ' still Nothing. Example: group A rows worth 100 and 50, then a group
                            ' B row, print "A" with 150.00 and reset the sum.
                            If Item_Group_Name IsNot Nothing And Prop_Print_Inter_GroupSummary = True And Item_Group_Name <> Dv_Dtl(RowIndex_Dv_Dtl)("Int_Name").ToString & "" Then
                                Dim text_Item_Grp_Amt As String = Format(Item_Grp_Amt, Format_AmtWithPaise)
                                Rect_Print_ItemName = New Rectangle(Line_Left, Line_Top, Rect_Print_ItemName.Width, 15)
                                Rect_Print_Rate = New Rectangle(Rect_Print_Rate.Left, Rect_Print_ItemName.Top, Rect_Print_Rate.Width, 15)
                                Rect_Print_Qty = New Rectangle(Rect_Print_Qty.Left, Rect_Print_Rate.Top, Rect_Print_Qty.Width, 15)
                                Rect_Print_Amt = New Rectangle(Rect_Print_Qty.Left, Rect_Print_Qty.Top, Rect_Print_Qty.Width + Rect_Print_Amt.Width, 15)
                                Print_String = Item_Group_Name
                                Draw_With_Temp_Font(e.Graphics, Print_String, New Font(Desc_Font.Name, Desc_Font.Size, FontStyle.Bold), Brushes.Black, Rect_Print_ItemName, StrFormatR)

                                Draw_With_Temp_Font(e.Graphics, text_Item_Grp_Amt, New Font(Qty_Font.Name, Qty_Font.Size, FontStyle.Bold), Brushes.Black, Rect_Print_Amt, StrFormatR)
                                Item_Grp_Amt = 0
                                Line_Top = Rect_Print_ItemName.Top + Rect_Print_ItemName.Height
                            End If
                            ' The group name is tracked only while ChkOffline returns False.
                            ' Offline it stays Nothing, so no subtotal rows print, including the
                            ' final one after the loop.
                            Item_Group_Name = Dv_Dtl(RowIndex_Dv_Dtl)("Int_Name").ToString & ""
                        End If
                        ' Quantity uses the item's decimal places. With 0 the pattern is "#0", so
                        ' 3 prints "3". With 2 it is "#0.00", so 1.5 prints "1.50".
                        Qty_String = Format(Item_Qty, IIf(Decimal_Place = 0, "#0", "#0." & New String("0", Decimal_Place)))
                        If Decimal_Place > Max_Decimal_Place Then Max_Decimal_Place = Decimal_Place
                        Print_String = LSet(Mid(Item_Short_Name, 1, Print_Width - 22), Print_Width - 22) & RSet(Format(Item_Rate, Format_AmtWithPaise), 7) & RSet(Qty_String, 7) & RSet(Format(Item_Basic_Amt, Format_AmtWithPaise), 8)
                        ' A dotted gray separator is drawn above each drawn row whenever Sr_No is
                        ' above 1. Sr_No also counts undrawn zero-quantity rows, so the first
                        ' drawn row can still get one. The pen stays dotted for every later
                        ' DrawRectangle with it.
                        If Sr_No > 1 Then
                            Pen_Line.Color = Color.Gray
                            Pen_Line.DashStyle = Drawing2D.DashStyle.Dot
                            e.Graphics.DrawLine(Pen_Line, Line_Left, Line_Top, Print_Width, Line_Top)
                        End If

                        ' The default column layout is rebuilt for every row at the current
                        ' Line_Top with the item row height. It uses the same four cases as the
                        ' header, so each row lines up under its captions.
                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                            Rect_Print_ItemName = New Rectangle(Line_Left, Line_Top, Print_Width * 0.43, Print_Height)
                            Rect_Print_Mrp = New Rectangle(Rect_Print_ItemName.Left + Rect_Print_ItemName.Width, Rect_Print_ItemName.Top, Print_Width * 0.14, Print_Height)
                            Rect_Print_Rate = New Rectangle(Rect_Print_Mrp.Left + Rect_Print_Mrp.Width, Rect_Print_Mrp.Top, Print_Width * 0.14, Print_Height)
                            Rect_Print_Qty = New Rectangle(Rect_Print_Rate.Left + Rect_Print_Rate.Width, Rect_Print_Rate.Top, Print_Width * 0.12, Print_Height)
                            Rect_Print_Amt = New Rectangle(Rect_Print_Qty.Left + Rect_Print_Qty.Width, Rect_Print_Qty.Top, Print_Width * 0.17, Print_Height)
                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                            Rect_Print_ItemName = New Rectangle(Line_Left, Line_Top, Print_Width * 0.6, Print_Height)
                            Rect_Print_Qty = New Rectangle(Rect_Print_ItemName.Left + Rect_Print_ItemName.Width, Rect_Print_ItemName.Top, Print_Width * 0.2, Print_Height)
                            Rect_Print_Amt = New Rectangle(Rect_Print_Qty.Left + Rect_Print_Qty.Width, Rect_Print_Qty.Top, Print_Width * 0.2, Print_Height)
                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                            Rect_Print_ItemName = New Rectangle(Line_Left, Line_Top, Print_Width * 0.5, Print_Height)
                            Rect_Print_Mrp = New Rectangle(Rect_Print_ItemName.Left + Rect_Print_ItemName.Width, Rect_Print_ItemName.Top, Print_Width * 0.17, Print_Height)
                            Rect_Print_Qty = New Rectangle(Rect_Print_Mrp.Left + Rect_Print_Mrp.Width, Rect_Print_Mrp.Top, Print_Width * 0.13, Print_Height)
                            Rect_Print_Amt = New Rectangle(Rect_Print_Qty.Left + Rect_Print_Qty.Width, Rect_Print_Qty.Top, Print_Width * 0.2, Print_Height)
                        Else
                            Rect_Print_ItemName = New Rectangle(Line_Left, Line_Top, Print_Width * 0.5, Print_Height)
                            Rect_Print_Rate = New Rectangle(Rect_Print_ItemName.Left + Rect_Print_ItemName.Width, Rect_Print_ItemName.Top, Print_Width * 0.17, Print_Height)
                            Rect_Print_Qty = New Rectangle(Rect_Print_Rate.Left + Rect_Print_Rate.Width, Rect_Print_Rate.Top, Print_Width * 0.13, Print_Height)
                            Rect_Print_Amt = New Rectangle(Rect_Print_Qty.Left + Rect_Print_Qty.Width, Rect_Print_Qty.Top, Print_Width * 0.2, Print_Height)
                        End If

                        ' Per-column ini overrides apply again to item rows, now with a configured
                        ' Height and font as well. An empty font name falls back to the base
                        ' family, a size of 0 or less falls back to 8, and any non-zero FontBold
                        ' gives bold. The column's previous override font is disposed before the
                        ' new one is made, so each column owns at most one font at a time. These
                        ' fonts are rebuilt on every row.
                        With Sales_Print_Ini
                            If Val(.Print_Item_Desc(.Print)) = 1 Then
                                Rect_Print_ItemName = New Rectangle(Val(.Print_Item_Desc(.Left)), Line_Top, Val(.Print_Item_Desc(.Width)), Val(.Print_Item_Desc(.Height)))
                                New_Font = .Print_Item_Desc(.FontName)
                                If New_Font = String.Empty Then New_Font = Font_Name
                                New_Font_Size = Val(.Print_Item_Desc(.FontSize))
                                If New_Font_Size <= 0 Then New_Font_Size = 8
                                New_Font_Bold = Not Val(.Print_Item_Desc(.FontBold)) = 0
                                FontStyle_Item = FontStyle.Regular
                                If New_Font_Bold = True Then FontStyle_Item = FontStyle.Bold
                                If Desc_Font IsNot p Then Desc_Font.Dispose()
                                Desc_Font = New Font(New_Font, New_Font_Size, FontStyle_Item)
                            End If
                            If Val(.Print_Item_Rate(.Print)) = 1 Then
                                Rect_Print_Rate = New Rectangle(Val(.Print_Item_Rate(.Left)), Line_Top, Val(.Print_Item_Rate(.Width)), Val(.Print_Item_Rate(.Height)))
                                New_Font = .Print_Item_Rate(.FontName)
                                If New_Font = String.Empty Then New_Font = Font_Name
                                New_Font_Size = Val(.Print_Item_Rate(.FontSize))
                                If New_Font_Size <= 0 Then New_Font_Size = 8
                                New_Font_Bold = Not Val(.Print_Item_Rate(.FontBold)) = 0
                                FontStyle_Item = FontStyle.Regular
                                If New_Font_Bold = True Then FontStyle_Item = FontStyle.Bold
                                If Rate_Font IsNot p Then Rate_Font.Dispose()
                                Rate_Font = New Font(New_Font, New_Font_Size, FontStyle_Item)
                            End If
                            If Val(.Print_Item_MRP(.Print)) = 1 Then
                                Rect_Print_Mrp = New Rectangle(Val(.Print_Item_MRP(.Left)), Line_Top, Val(.Print_Item_MRP(.Width)), Val(.Print_Item_MRP(.Height)))
                                New_Font = .Print_Item_MRP(.FontName)
                                If New_Font = String.Empty Then New_Font = Font_Name
                                New_Font_Size = Val(.Print_Item_MRP(.FontSize))
                                If New_Font_Size <= 0 Then New_Font_Size = 8
                                New_Font_Bold = Not Val(.Print_Item_MRP(.FontBold)) = 0
                                FontStyle_Item = FontStyle.Regular
                                If New_Font_Bold = True Then FontStyle_Item = FontStyle.Bold
                                If Mrp_Font IsNot p Then Mrp_Font.Dispose()
                                Mrp_Font = New Font(New_Font, New_Font_Size, FontStyle_Item)
                            End If
                            If Val(.Print_Item_Qty(.Print)) = 1 Then
                                Rect_Print_Qty = New Rectangle(Val(.Print_Item_Qty(.Left)), Line_Top, Val(.Print_Item_Qty(.Width)), Val(.Print_Item_Qty(.Height)))
                                New_Font = .Print_Item_Qty(.FontName)
                                If New_Font = String.Empty Then New_Font = Font_Name
                                New_Font_Size = Val(.Print_Item_Qty(.FontSize))
                                If New_Font_Size <= 0 Then New_Font_Size = 8
                                New_Font_Bold = Not Val(.Print_Item_Qty(.FontBold)) = 0
                                FontStyle_Item = FontStyle.Regular
                                If New_Font_Bold = True Then FontStyle_Item = FontStyle.Bold
                                If Qty_Font IsNot p Then Qty_Font.Dispose()
                                Qty_Font = New Font(New_Font, New_Font_Size, FontStyle_Item)
                            End If
                            If Val(.Print_Item_Amt(.Print)) = 1 Then
                                Rect_Print_Amt = New Rectangle(Val(.Print_Item_Amt(.Left)), Line_Top, Val(.Print_Item_Amt(.Width)), Val(.Print_Item_Amt(.Height)))
                                New_Font = .Print_Item_Amt(.FontName)
                                If New_Font = String.Empty Then New_Font = Font_Name
                                New_Font_Size = Val(.Print_Item_Amt(.FontSize))
                                If New_Font_Size <= 0 Then New_Font_Size = 8
                                New_Font_Bold = Not Val(.Print_Item_Amt(.FontBold)) = 0
                                FontStyle_Item = FontStyle.Regular
                                If New_Font_Bold = True Then FontStyle_Item = FontStyle.Bold
                                If Amt_Font IsNot p Then Amt_Font.Dispose()
                                Amt_Font = New Font(New_Font, New_Font_Size, FontStyle_Item)
                            End If
                        End With

                        ' Paid rows draw the name, the optional Rate and MRP, the quantity and the
                        ' basic amount, each in its column font. The name is the regional name, at
                        ' Language_Font_Size in p's style, when there is one; otherwise it is the
                        ' short name in the description font.
                        If Item_Qty > 0 Then
                            If Language_ItemName <> "" Then
                                Draw_With_Temp_Font(e.Graphics, Language_ItemName, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, p.Style), Brushes.Black, Rect_Print_ItemName, StrFormat)
                            Else
                                e.Graphics.DrawString(Item_Short_Name, Desc_Font, Brushes.Black, Rect_Print_ItemName, StrFormat)
                            End If
                            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then e.Graphics.DrawString(Format(Item_Rate, Format_AmtWithPaise), Rate_Font, Brushes.Black, Rect_Print_Rate, StrFormatR)
                            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString(Format(Item_MRP, Format_AmtWithPaise), Mrp_Font, Brushes.Black, Rect_Print_Mrp, StrFormatR)
                            e.Graphics.DrawString(Qty_String, Qty_Font, Brushes.Black, Rect_Print_Qty, StrFormatR)
                            e.Graphics.DrawString(Format(Item_Basic_Amt, Format_AmtWithPaise), Amt_Font, Brushes.Black, Rect_Print_Amt, StrFormatR)
                            ' The MRP saving is added per unit sold, e.g. MRP 120, rate 100 and
                            ' quantity 2 add 40.
                            Total_CashDisc_Amt += (Item_MRP - Item_Rate) * Item_Qty
                        ElseIf Item_Free_Qty > 0 And Item_Qty = 0 Then
                            Qty_String = Format(Item_Free_Qty, IIf(Decimal_Place = 0, "#0", "#0." & New String("0", Decimal_Place)))
                            If Language_ItemName <> "" Then
                                Draw_With_Temp_Font(e.Graphics, Language_ItemName, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontStyle.Bold), Brushes.Black, Rect_Print_ItemName, StrFormat)
                            Else
                                Draw_With_Temp_Font(e.Graphics, Item_Short_Name, New Font(Desc_Font.Name, Desc_Font.Size, FontStyle.Bold), Brushes.Black, Rect_Print_ItemName, StrFormat)
                            End If

                            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then Draw_With_Temp_Font(e.Graphics, Format(Item_Rate, Format_AmtWithPaise), New Font(Rate_Font.Name, Rate_Font.Size, FontStyle.Bold), Brushes.Black, Rect_Print_Rate, StrFormatR)
                            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then Draw_With_Temp_Font(e.Graphics, Format(Item_MRP, Format_AmtWithPaise), New Font(Mrp_Font.Name, Mrp_Font.Size, FontStyle.Bold), Brushes.Black, Rect_Print_Mrp, StrFormatR)
                            Draw_With_Temp_Font(e.Graphics, Qty_String, New Font(Qty_Font.Name, Qty_Font.Size, FontStyle.Bold), Brushes.Black, Rect_Print_Qty, StrFormatR)
                            Draw_With_Temp_Font(e.Graphics, "Free", New Font(Amt_Font.Name, Amt_Font.Size + 1, FontStyle.Bold), Brushes.Black, Rect_Print_Amt, StrFormatR)

                        End If


                        ' A row with both paid and free quantity gets an extra line of fixed
                        ' height 15 underneath. It reads "Free Qty" and the free quantity, bold
                        ' and one point larger. The caption box is as wide as the space left of
                        ' the Qty column.
                        If Item_Free_Qty > 0 And Item_Qty > 0 Then
                            Qty_String = Format(Item_Free_Qty, IIf(Decimal_Place = 0, "#0", "#0." & New String("0", Decimal_Place)))
                            Line_Top = Rect_Print_ItemName.Top + Rect_Print_ItemName.Height

                            Rect_Print_ItemName = New Rectangle(Line_Left, Line_Top, Rect_Print_Qty.Left, 15)
                            Rect_Print_Rate = New Rectangle(Rect_Print_Rate.Left, Rect_Print_ItemName.Top, Rect_Print_Rate.Width, 15)
                            Rect_Print_Qty = New Rectangle(Rect_Print_Qty.Left, Rect_Print_Rate.Top, Rect_Print_Qty.Width, 15)
                            Rect_Print_Amt = New Rectangle(Rect_Print_Amt.Left, Rect_Print_Qty.Top, Rect_Print_Amt.Width, 15)

                            Print_String = "Free Qty"
                            Draw_With_Temp_Font(e.Graphics, Print_String, New Font(Desc_Font.Name, Desc_Font.Size + 1, FontStyle.Bold), Brushes.Black, Rect_Print_ItemName, StrFormat)
                            Draw_With_Temp_Font(e.Graphics, Qty_String, New Font(Qty_Font.Name, Qty_Font.Size + 1, FontStyle.Bold), Brushes.Black, Rect_Print_Qty, StrFormatR)
                        End If

                        ' An item discount adds a "Discount" line only when Print_ItemDiscount is
                        ' set, but the amount goes into Total_CashDisc_Amt either way. A non-zero
                        ' percentage is appended, e.g. 10 gives "Discount 10.00 %". This line also
                        ' has a fixed height of 15.
                        If Item_Disc_Amt <> 0 Then
                            If Sales_Print_Ini.Print_ItemDiscount Then
                                Line_Top = Rect_Print_ItemName.Top + Rect_Print_ItemName.Height
                                Rect_Print_ItemName = New Rectangle(Line_Left, Line_Top, Rect_Print_Amt.Left, 15)
                                Rect_Print_Rate = New Rectangle(Rect_Print_Rate.Left, Rect_Print_ItemName.Top, Rect_Print_Rate.Width, 15)
                                Rect_Print_Qty = New Rectangle(Rect_Print_Qty.Left, Rect_Print_Rate.Top, Rect_Print_Qty.Width, 15)
                                Rect_Print_Amt = New Rectangle(Rect_Print_Amt.Left, Rect_Print_Qty.Top, Rect_Print_Amt.Width, 15)

                                Print_String = "Discount"
                                If Item_Disc_Perc <> 0 Then
                                    Print_String = Print_String & " " & Format(Item_Disc_Perc, "#0.00") & " %"
                                End If
                                e.Graphics.DrawString(Print_String, Desc_Font, Brushes.Black, Rect_Print_ItemName, StrFormat)
                                e.Graphics.DrawString(Format(Item_Disc_Amt, Format_AmtWithPaise), Amt_Font, Brushes.Black, Rect_Print_Amt, StrFormatR)
                            End If
                            Total_CashDisc_Amt += Item_Disc_Amt
                        End If

                    End If
                    ' Bill_Basic_Amt and Item_Grp_Amt add every non-void row's basic amount.
                    ' Bill_Vat_Perc keeps the highest row tax percentage, e.g. rows at 5 and 18
                    ' leave 18, which becomes the percentage on the GST total line. Item_Grp_Amt
                    ' is added after the group check above, so the current row counts toward its
                    ' new group.
                    Bill_Basic_Amt += Item_Basic_Amt
                    Bill_Total_Disc_Amt = Bill_Total_Disc_Amt + Item_Disc_Amt + Item_Cash_Disc_Amt
                    Item_Grp_Amt += Item_Basic_Amt
                    If Bill_Vat_Perc < Val(Dv_Dtl(RowIndex_Dv_Dtl)("Bill_Vat_Perc").ToString & "") Then Bill_Vat_Perc = Val(Dv_Dtl(RowIndex_Dv_Dtl)("Bill_Vat_Perc").ToString & "")
                End If
            Next

            ' After the loop, the last group's subtotal prints the same way, below the last drawn
            ' row. In Visual Basic an Item_Group_Name still Nothing compares equal to "", so
            ' nothing prints when no group was recorded.
            If Not ChkOffline() Then
                If Prop_Print_Inter_GroupSummary = True And Item_Group_Name <> "" Then
                    Line_Top = Rect_Print_ItemName.Top + Rect_Print_ItemName.Height
                    Dim text_Item_Grp_Amt As String = Format(Item_Grp_Amt, Format_AmtWithPaise)

                    Rect_Print_ItemName = New Rectangle(Line_Left, Line_Top, Rect_Print_ItemName.Width, 15)
                    Rect_Print_Rate = New Rectangle(Rect_Print_Rate.Left, Rect_Print_ItemName.Top, Rect_Print_Rate.Width, 15)
                    Rect_Print_Qty = New Rectangle(Rect_Print_Qty.Left, Rect_Print_Rate.Top, Rect_Print_Qty.Width, 15)
                    Rect_Print_Amt = New Rectangle(Rect_Print_Qty.Left, Rect_Print_Qty.Top, Rect_Print_Qty.Width + Rect_Print_Amt.Width, 15)


                    Print_String = Item_Group_Name
                    Draw_With_Temp_Font(e.Graphics, Print_String, New Font(Desc_Font.Name, Desc_Font.Size, FontStyle.Bold), Brushes.Black, Rect_Print_ItemName, StrFormatR)

                    Draw_With_Temp_Font(e.Graphics, text_Item_Grp_Amt, New Font(Qty_Font.Name, Qty_Font.Size, FontStyle.Bold), Brushes.Black, Rect_Print_Amt, StrFormatR)
                    Item_Grp_Amt = 0
                End If
            End If
            ' Column fonts made by overrides are released here. Fonts still pointing at p are left
            ' for Finally.
            If Desc_Font IsNot p Then Desc_Font.Dispose()
            If Rate_Font IsNot p Then Rate_Font.Dispose()
            If Mrp_Font IsNot p Then Mrp_Font.Dispose()
            If Qty_Font IsNot p Then Qty_Font.Dispose()
            If Amt_Font IsNot p Then Amt_Font.Dispose()
            ' The frame opened at the header is closed at the bottom of the last Amt rectangle.
            ' That rectangle may belong to a free, discount or group line, so those lines fall
            ' inside the frame.
            Rect_Line = New Rectangle(Rect_Line.Left, Rect_Line.Top, Rect_Line.Width, Rect_Print_Amt.Top + Rect_Print_Amt.Height - Rect_Line.Top)
            e.Graphics.DrawRectangle(Pens.Gray, Rect_Line)

            ' Totals start 3 units below the frame and use 18-unit rows.
            Line_Top = Rect_Line.Top + Rect_Line.Height + 3
            Print_Height = 18
            Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
            Print_String = "E & O.E., #Incl Gst"
            If Not Prop_Print_Vat_Details Then Print_String = "E & O.E."

            If Val(Bill_Kot_Totals) <> 0 Then Print_String = "E & O.E."

            Print_String = ""
            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)

            ' The totals amount column is the last Amt rectangle moved 35 units left and widened
            ' by 35, which keeps its right edge. Every later total reuses this Left and Width, so
            ' all figures end at one right margin. Each caption sits in a 120-unit box immediately
            ' to its left.
            Rect_Print_Amt = New Rectangle(Rect_Print_Amt.Left - 35, Line_Top, Rect_Print_Amt.Width + 35, Print_Height)
            ' RSet pads the text to a fixed number of characters: 12 here and 10 for most lines
            ' below. Longer text is cut to its leftmost characters.
            Print_String = RSet(Format(Bill_BasicAmt, Format_AmtWithPaise), 12)
            p = Replace_Print_Font(p, New Font(Font_Name, Font_Size, FontStyle.Bold))
            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print_Amt, StrFormatR)

            Rect_Print = New Rectangle(Rect_Print_Amt.Left - 120, Line_Top, 120, Print_Height)

            p = Replace_Print_Font(p, New Font(Font_Name, Font_Size, FontStyle.Regular))
            Print_String = "Total : "
            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormatR)

            ' Each optional line below prints only when its amount is non-zero, and each one moves
            ' Line_Top down one 18-unit row. The Grand Total's position therefore depends on how
            ' many appear. The order is fixed: item discount, cash discount, loyalty discount,
            ' service tax, service charge, GST, packing, freight, round off.
            If Val(Bill_ItemDiscAmt) <> 0 Then
                Line_Top = Line_Top + Print_Height
                Rect_Print_Amt = New Rectangle(Rect_Print_Amt.Left, Line_Top, Rect_Print_Amt.Width, Print_Height)
                Print_String = RSet(Format(Bill_ItemDiscAmt, Format_AmtWithPaise), 10)
                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print_Amt, StrFormatR)

                Rect_Print = New Rectangle(Rect_Print_Amt.Left - 120, Line_Top, 120, Print_Height)
                Print_String = "(-) Item Dis :"
                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormatR)
            End If

            If Val(Bill_CashDiscAmt) <> 0 Then
                Line_Top = Line_Top + Print_Height
                Rect_Print_Amt = New Rectangle(Rect_Print_Amt.Left, Line_Top, Rect_Print_Amt.Width, Print_Height)
                Print_String = RSet(Format(Bill_CashDiscAmt, Format_AmtWithPaise), 10)

                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print_Amt, StrFormatR)

                Rect_Print = New Rectangle(Rect_Print_Amt.Left - 120, Line_Top, 120, Print_Height)
                Print_String = "(-) Cash Dis :"
                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormatR)
            End If

            If Val(Bill_RedeemDisAmt) <> 0 Then
                Line_Top = Line_Top + Print_Height
                Rect_Print_Amt = New Rectangle(Rect_Print_Amt.Left, Line_Top, Rect_Print_Amt.Width, Print_Height)
                ' This line uses the fixed pattern "#####.00" instead of Format_AmtWithPaise, so
                ' 0.5, for example, prints ".50" with no leading digit.
                Print_String = RSet(Format(Bill_RedeemDisAmt, "#####.00"), 10)
                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print_Amt, StrFormatR)

                Rect_Print = New Rectangle(Rect_Print_Amt.Left - 120, Line_Top, 120, Print_Height)
                Print_String = "(-) Loya Dis :"
                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormatR)

            End If

            If Val(Bill_ServiceTaxAmt) <> 0 Then
                Line_Top = Line_Top + Print_Height
                Rect_Print_Amt = New Rectangle(Rect_Print_Amt.Left, Line_Top, Rect_Print_Amt.Width, Print_Height)
                Print_String = RSet(Format(Bill_ServiceTaxAmt, Format_AmtWithPaise), 10)
                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print_Amt, StrFormatR)

                Rect_Print = New Rectangle(Rect_Print_Amt.Left - 120, Line_Top, 120, Print_Height)
                ' Percentages in captions show two decimals, e.g. a service tax of 5 reads "(+)
                ' S.Tax 5.00% :".
                Print_String = "(+) S.Tax " & Format(Val(Bill_ServiceTaxPerc), "#0.00") & "% :"
                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormatR)

            End If
            If Val(Bill_ServiceChargeAmt) <> 0 Then
                Line_Top = Line_Top + Print_Height
                Rect_Print_Amt = New Rectangle(Rect_Print_Amt.Left, Line_Top, Rect_Print_Amt.Width, Print_Height)
                Print_String = RSet(Format(Bill_ServiceChargeAmt, Format_AmtWithPaise), 10)
                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print_Amt, StrFormatR)

                Rect_Print = New Rectangle(Rect_Print_Amt.Left - 120, Line_Top, 120, Print_Height)
                Print_String = "(+) S.Chrg " & Format(Val(Bill_ServiceChargePerc), "#0.00") & "% :"
                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormatR)

            End If
            ' The GST line shows the tax summed in the loop, not Bill_Vat_Amt from the header. Its
            ' label uses the highest row percentage.
            If Val(Bill_Kot_Totals) <> 0 Then
                Line_Top = Line_Top + Print_Height
                Rect_Print_Amt = New Rectangle(Rect_Print_Amt.Left, Line_Top, Rect_Print_Amt.Width, Print_Height)
                Print_String = RSet(Format(Bill_Kot_Totals, Format_AmtWithPaise), 10)
                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print_Amt, StrFormatR)

                Rect_Print = New Rectangle(Rect_Print_Amt.Left - 120, Line_Top, 120, Print_Height)
                Print_String = "(+) GST " & Format(Val(Bill_Vat_Perc), "#0.00") & "% :"
                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormatR)

            End If
            If Val(Bill_Packing_Amt) <> 0 Then
                Line_Top = Line_Top + Print_Height
                Rect_Print_Amt = New Rectangle(Rect_Print_Amt.Left, Line_Top, Rect_Print_Amt.Width, Print_Height)
                Print_String = RSet(Format(Bill_Packing_Amt, Format_AmtWithPaise), 10)
                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print_Amt, StrFormatR)

                Rect_Print = New Rectangle(Rect_Print_Amt.Left - 120, Line_Top, 120, Print_Height)
                Print_String = "(+) Packing Amt  :"
                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormatR)

            End If
            If Val(Bill_Freight_Amt) <> 0 Then
                Line_Top = Line_Top + Print_Height
                Rect_Print_Amt = New Rectangle(Rect_Print_Amt.Left, Line_Top, Rect_Print_Amt.Width, Print_Height)
                Print_String = RSet(Format(Bill_Freight_Amt, Format_AmtWithPaise), 10)
                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print_Amt, StrFormatR)

                Rect_Print = New Rectangle(Rect_Print_Amt.Left - 120, Line_Top, 120, Print_Height)
                Print_String = "(+) Freight Amt  :"
                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormatR)

            End If
            If Val(Bill_GrandTotal_Roundoff) <> 0 Then
                Line_Top = Line_Top + Print_Height
                Rect_Print_Amt = New Rectangle(Rect_Print_Amt.Left, Line_Top, Rect_Print_Amt.Width, Print_Height)
                Print_String = RSet(Format(Bill_GrandTotal_Roundoff, Format_AmtWithPaise), 10)
                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print_Amt, StrFormatR)

                Rect_Print = New Rectangle(Rect_Print_Amt.Left - 120, Line_Top, 120, Print_Height)
                Print_String = "Round Off:"
                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormatR)

            End If

            ' The Grand Total is drawn in bold, with the currency symbol and Bill_Net_Amt from the
            ' header row. It is not recomputed from the lines above.
            Line_Top = Line_Top + Print_Height
            Rect_Print_Amt = New Rectangle(Rect_Print_Amt.Left, Line_Top, Rect_Print_Amt.Width, Print_Height)
            Print_String = RSet(Currency_Symbol_Rs & " " & Format(Bill_Grand_Total, Format_AmtWithPaise), 14)
            p = Replace_Print_Font(p, New Font(Font_Name, Font_Size, FontStyle.Bold))
            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print_Amt, StrFormatR)

            p = Replace_Print_Font(p, New Font(Font_Name, Font_Size, FontStyle.Regular))
            Rect_Print = New Rectangle(Rect_Print_Amt.Left - 120, Line_Top, 120, Print_Height)
            Print_String = "Grand Total :"
            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormatR)


            ' A second figure, labelled "USD", is the grand total divided by the constant U_R,
            ' e.g. 154.20 / 15.42 prints 10.00. Its caption box is drawn with an empty string.
            Dim U_R As Double = 15.42
            Line_Top = Line_Top + Print_Height
            Rect_Print_Amt = New Rectangle(Rect_Print_Amt.Left, Line_Top, Rect_Print_Amt.Width, Print_Height)
            Print_String = RSet("USD " & Format(Bill_Grand_Total / U_R, Format_AmtWithPaise), 14)
            p = Replace_Print_Font(p, New Font(Font_Name, Font_Size, FontStyle.Bold))
            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print_Amt, StrFormatR)

            p = Replace_Print_Font(p, New Font(Font_Name, Font_Size, FontStyle.Regular))
            Rect_Print = New Rectangle(Rect_Print_Amt.Left - 120, Line_Top, 120, Print_Height)
            Print_String = ""
            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormatR)

            Line_Top = Line_Top + Print_Height
            ' The next section starts 5 units below this last totals row.
            Line_Top = Rect_Print.Top + Rect_Print.Height + 5

            ' Tender details need three things: Print_Tender_Dtl set, at least one payment row,
            ' and a Kot_Head_Name that does not contain "_ticket_" in any case. The heading band
            ' and per-tender lines appear only with two or more payments. A single payment adds no
            ' heading or tender line but still feeds the Tender and Return sums.
            If Sales_Print_Ini.Print_Tender_Dtl Then

                Dim Bill_TotalTender As Double = 0, Bill_TotalReturn As Double = 0

                p = Replace_Print_Font(p, New Font(Font_Name, 10, FontStyle.Bold))
                If Dv_Paym.Count > 0 And InStr(Kot_Head_Name.ToLower, "_Ticket_".ToLower) = 0 Then
                    Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)

                    If Dv_Paym.Count > 1 Then

                        Pen_Line.Color = Color.LightGray
                        e.Graphics.FillRectangle(Pen_Line.Brush, Rect_Print)
                        Pen_Line.Color = Color.Gray
                        e.Graphics.DrawRectangle(Pen_Line, Rect_Print)
                        e.Graphics.DrawString("Payment Details", p, Brushes.Black, Rect_Print, StrFormat)
                        Line_Top = Rect_Print.Top + Rect_Print.Height
                    End If

                    For Row_Dv_Paym As Integer = 0 To Dv_Paym.Count - 1
                        If Dv_Paym.Count > 1 Then
                            ' A tender code missing from Dv_Tender makes Find return -1, and the
                            ' tender name is then left blank.
                            RowIndex = Dv_Tender.Find(Dv_Paym(Row_Dv_Paym)("Bill_Paym_TenderCode").ToString)
                            ' Each tender line has two parts. The left 40% shows the tender
                            ' description, cut or padded to 13 characters, plus a colon. The next
                            ' 30% shows the amount.
                            Rect_Print_ItemName = New Rectangle(Line_Left, Line_Top, Print_Width * 0.4, Print_Height)
                            Print_String = ""
                            If RowIndex >= 0 Then Print_String = LSet(Mid(Dv_Tender(RowIndex)("Description").ToString, 1, 13), 13) & ":"
                            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print_ItemName, StrFormat)
                            Rect_Print_Rate = New Rectangle(Rect_Print_ItemName.Left + Rect_Print_ItemName.Width, Rect_Print_ItemName.Top, Print_Width * 0.3, Print_Height)
                            Print_String = RSet(Format(Val(Dv_Paym(Row_Dv_Paym)("Bill_Paym_Amount").ToString), Format_AmtWithPaise), 10)
                            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print_Rate, StrFormat)

                            Line_Top = Rect_Print_ItemName.Top + Rect_Print_ItemName.Height
                        End If
                        ' Only rows with tender type 1 add to the Tender and Return sums. Other
                        ' types are listed but not totalled.
                        If Val(Dv_Paym(Row_Dv_Paym)("Bill_Paym_TenderType").ToString) = 1 Then
                            If Val(Dv_Paym(Row_Dv_Paym)("Bill_Paym_Tender").ToString) <> 0 Then
                                Bill_TotalTender += Val(Dv_Paym(Row_Dv_Paym)("Bill_Paym_Tender").ToString)
                            End If
                            If Val(Dv_Paym(Row_Dv_Paym)("Bill_Paym_Balance").ToString) <> 0 Then
                                Bill_TotalReturn += Val(Dv_Paym(Row_Dv_Paym)("Bill_Paym_Balance").ToString)
                            End If
                        End If
                    Next
                    ' For n tender lines the frame starts below the heading and is n rows high.
                    ' With the heading at T, Line_Top ends at T + 18 + 18n, so the height works
                    ' out to 18n.
                    Rect_Line = New Rectangle(Rect_Print.Left, Rect_Print.Top + Rect_Print.Height, Print_Width, Line_Top - Print_Height - Rect_Print.Top)
                    e.Graphics.DrawRectangle(Pens.Gray, Rect_Line)


                    ' Tender and Return print only when some balance was recorded. The figures are
                    ' right-aligned in the rightmost 30%, each with a 100-unit caption before it.
                    If Val(Bill_TotalReturn) <> 0 Then

                        Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
                        Rect_Print_ItemName = New Rectangle(Print_Width - (Print_Width * 0.3), Line_Top, Print_Width * 0.3, Print_Height)
                        Print_String = RSet(Format(Bill_TotalTender, Format_AmtWithPaise), 10)
                        e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print_ItemName, StrFormatR)
                        Rect_Print_Rate = New Rectangle(Rect_Print_ItemName.Left - 100, Rect_Print_ItemName.Top, 100, Print_Height)
                        Print_String = "Tender :"
                        e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print_Rate, StrFormatR)

                        Line_Top = Line_Top + Print_Height
                        Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
                        Rect_Print_ItemName = New Rectangle(Print_Width - (Print_Width * 0.3), Line_Top, Print_Width * 0.3, Print_Height)
                        Print_String = RSet(Format(Bill_TotalReturn, Format_AmtWithPaise), 10)
                        e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print_ItemName, StrFormatR)
                        Rect_Print_Rate = New Rectangle(Rect_Print_ItemName.Left - 100, Rect_Print_ItemName.Top, 100, Print_Height)
                        Print_String = "Return :"
                        e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print_Rate, StrFormatR)

                        Line_Top = Rect_Print_ItemName.Top + Rect_Print_ItemName.Height
                    End If

                    ' A second frame runs from the bottom of the first down to Line_Top, around
                    ' the Tender and Return lines. Without those lines its height is zero.
                    Rect_Line = New Rectangle(Rect_Line.Left, Rect_Line.Top + Rect_Line.Height, Print_Width, Line_Top - (Rect_Line.Top + Rect_Line.Height))
                    e.Graphics.DrawRectangle(Pens.Gray, Rect_Line)
                End If
            End If
            Dim i As Integer
            ' The tax summary needs Prop_Print_Tax_Summary equal to 1 and at least one Dv_TaxSum
            ' row. Its five columns take 15, 27, 17, 17 and 17 percent, 93 percent in all, so the
            ' grid stops short of the right edge. Only the header row is outlined.
            If Prop_Print_Tax_Summary = 1 Then
                If Dv_TaxSum.Count > 0 Then
                    Line_Top = Line_Top + Print_Height
                    Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
                    Rect_Print_ItemName = New Rectangle(0, Line_Top, Print_Width * 0.15, Print_Height)
                    Rect_Print_Qty = New Rectangle(Rect_Print_ItemName.Left + Rect_Print_ItemName.Width, Line_Top, Print_Width * 0.27, Print_Height)
                    Rect_Print_Rate = New Rectangle(Rect_Print_Qty.Left + Rect_Print_Qty.Width, Line_Top, Print_Width * 0.17, Print_Height)
                    Rect_Print_Mrp = New Rectangle(Rect_Print_Rate.Left + Rect_Print_Rate.Width, Line_Top, Print_Width * 0.17, Print_Height)
                    Rect_Print_Amt = New Rectangle(Rect_Print_Mrp.Left + Rect_Print_Mrp.Width, Line_Top, Print_Width * 0.17, Print_Height)

                    p = Replace_Print_Font(p, New Font(Font_Name, 8, FontStyle.Bold))
                    e.Graphics.DrawString("Tax%", p, Brushes.Black, Rect_Print_ItemName, StrFormatR)
                    e.Graphics.DrawString("Amt", p, Brushes.Black, Rect_Print_Qty, StrFormatR)
                    e.Graphics.DrawString("Gst", p, Brushes.Black, Rect_Print_Rate, StrFormatR)
                    e.Graphics.DrawString("SGst", p, Brushes.Black, Rect_Print_Mrp, StrFormatR)
                    e.Graphics.DrawString("CGst", p, Brushes.Black, Rect_Print_Amt, StrFormatR)

                    e.Graphics.DrawRectangle(Pens.Gray, Rect_Print)
                    p = Replace_Print_Font(p, New Font(Font_Name, 8, FontStyle.Regular))
                    Line_Top = Line_Top + Print_Height

                    For i = 0 To Dv_TaxSum.Count - 1
                        Rect_Print_ItemName = New Rectangle(0, Line_Top, Print_Width * 0.15, Print_Height)
                        Rect_Print_Qty = New Rectangle(Rect_Print_ItemName.Left + Rect_Print_ItemName.Width, Line_Top, Rect_Print.Width * 0.27, Print_Height)
                        Rect_Print_Rate = New Rectangle(Rect_Print_Qty.Left + Rect_Print_Qty.Width, Line_Top, Rect_Print.Width * 0.17, Print_Height)
                        Rect_Print_Mrp = New Rectangle(Rect_Print_Rate.Left + Rect_Print_Rate.Width, Line_Top, Print_Width * 0.17, Print_Height)
                        Rect_Print_Amt = New Rectangle(Rect_Print_Mrp.Left + Rect_Print_Mrp.Width, Line_Top, Print_Width * 0.17, Print_Height)

                        ' Each row covers one tax rate. Amt is the net amount less packing,
                        ' freight and tax, e.g. 1050 - 0 - 0 - 50 = 1000.00. The Gst column shows
                        ' the row's total tax, and the SGst and CGst columns show the stored split
                        ' amounts.
                        Print_String = Format(Val(Dv_TaxSum(i)("Bill_Vat_Perc") & ""), "#0.00")
                        e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print_ItemName, StrFormatR)

                        Print_String = Format(Val(Dv_TaxSum(i)("Bill_Net_Amt") & "") - Val(Dv_TaxSum(i)("Bill_Packing_Amt") & "") - Val(Dv_TaxSum(i)("Bill_Freight_Amt") & "") - Val(Dv_TaxSum(i)("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print_Qty, StrFormatR)

                        Print_String = Format(Val(Dv_TaxSum(i)("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print_Rate, StrFormatR)

                        Print_String = Format(Val(Dv_TaxSum(i)("bill_sgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print_Mrp, StrFormatR)

                        Print_String = Format(Val(Dv_TaxSum(i)("bill_cgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print_Amt, StrFormatR)
                        Line_Top = Line_Top + Print_Height
                    Next
                End If
            End If

            ' The base font is restored before the order-type section, which picks one of three
            ' layouts from Bill_Order_Type.
            p = Replace_Print_Font(p, New Font(Font_Name, Font_Size, FontStyle.Regular))

            'Address Print Order Type
            If Dv_Head(0)("Bill_Order_Type") = Enum_Order_Type.OT_Delivery Then
                ' For delivery bills with a customer row, a customer block prints. First come a
                ' bold Cust ID line, kept even when the ID is empty, and a bold name. Then come
                ' the address lines, place and mobile, each gated by its Sales_Print_Ini flag and
                ' skipped when empty. Mid with Print_Width as the length caps each value at that
                ' many characters, e.g. 280.
                If Dv_Cust.Count > 0 Then
                    Line_Top = Line_Top + Print_Height
                    Print_String = ""
                    If Dv_Cust(0)("Cust_Id").ToString <> String.Empty Then
                        Print_String = "Cust ID : " & Mid(Dv_Cust(0)("Cust_Id").ToString, 1, Print_Width)
                    End If
                    Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
                    p = Replace_Print_Font(p, New Font(Font_Name, Font_Size, FontStyle.Bold))
                    e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)
                    Line_Top = Line_Top + Print_Height

                    If Dv_Cust(0)("Cust_Name").ToString <> String.Empty Then
                        Print_String = Mid(Dv_Cust(0)("Cust_Name").ToString, 1, Print_Width)
                        Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
                        e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)
                        Line_Top = Line_Top + Print_Height
                    End If
                    p = Replace_Print_Font(p, New Font(Font_Name, Font_Size, FontStyle.Regular))
                    If Sales_Print_Ini.Print_Cust_Address1 Then
                        If Dv_Cust(0)("Cust_Address_1").ToString <> String.Empty Then
                            Print_String = Mid(Dv_Cust(0)("Cust_Address_1").ToString, 1, Print_Width)
                            Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
                            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)
                            Line_Top = Line_Top + Print_Height
                        End If
                    End If

                    If Sales_Print_Ini.Print_Cust_Address2 Then
                        If Dv_Cust(0)("Cust_Address_2").ToString <> String.Empty Then
                            Print_String = Mid(Dv_Cust(0)("Cust_Address_2").ToString, 1, Print_Width)
                            Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
                            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)
                            Line_Top = Line_Top + Print_Height
                        End If
                    End If

                    If Sales_Print_Ini.Print_Cust_PlaceCity Then
                        ' Under the PlaceCity flag, Cust_Address_3 and Cust_Place both print, each
                        ' on its own line.
                        If Dv_Cust(0)("Cust_Address_3").ToString <> String.Empty Then
                            Print_String = Mid(Dv_Cust(0)("Cust_Address_3").ToString, 1, Print_Width)
                            Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
                            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)
                            Line_Top = Line_Top + Print_Height
                        End If
                        If Dv_Cust(0)("Cust_Place").ToString <> String.Empty Then
                            Print_String = Mid(Dv_Cust(0)("Cust_Place").ToString, 1, Print_Width)
                            Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
                            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)
                            Line_Top = Line_Top + Print_Height
                        End If
                    End If
                    If Sales_Print_Ini.Print_Cust_Phone Then
                        If Dv_Cust(0)("Cust_Mobile").ToString <> String.Empty Then
                            Print_String = Mid(Dv_Cust(0)("Cust_Mobile").ToString, 1, Print_Width)
                            Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
                            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)
                            Line_Top = Line_Top + Print_Height
                        End If
                    End If
                End If
            ElseIf Dv_Head(0)("Bill_Order_Type") = Enum_Order_Type.OT_Takeaway Then
                ' Takeaway bills use the same customer block. With no customer row, they print the
                ' bill reference instead, in bold 10-point.
                If Dv_Cust.Count > 0 Then
                    Line_Top = Line_Top + Print_Height
                    Print_String = ""
                    If Dv_Cust(0)("Cust_Id").ToString <> String.Empty Then
                        Print_String = "Cust ID : " & Mid(Dv_Cust(0)("Cust_Id").ToString, 1, Print_Width)
                    End If
                    Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
                    p = Replace_Print_Font(p, New Font(Font_Name, Font_Size, FontStyle.Bold))
                    e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)
                    Line_Top = Line_Top + Print_Height

                    If Dv_Cust(0)("Cust_Name").ToString <> String.Empty Then
                        Print_String = Mid(Dv_Cust(0)("Cust_Name").ToString, 1, Print_Width)
                        Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
                        e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)
                        Line_Top = Line_Top + Print_Height
                    End If
                    p = Replace_Print_Font(p, New Font(Font_Name, Font_Size, FontStyle.Regular))
                    If Sales_Print_Ini.Print_Cust_Address1 Then
                        If Dv_Cust(0)("Cust_Address_1").ToString <> String.Empty Then
                            Print_String = Mid(Dv_Cust(0)("Cust_Address_1").ToString, 1, Print_Width)
                            Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
                            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)
                            Line_Top = Line_Top + Print_Height
                        End If
                    End If

                    If Sales_Print_Ini.Print_Cust_Address2 Then
                        If Dv_Cust(0)("Cust_Address_2").ToString <> String.Empty Then
                            Print_String = Mid(Dv_Cust(0)("Cust_Address_2").ToString, 1, Print_Width)
                            Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
                            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)
                            Line_Top = Line_Top + Print_Height
                        End If
                    End If

                    If Sales_Print_Ini.Print_Cust_PlaceCity Then
                        If Dv_Cust(0)("Cust_Address_3").ToString <> String.Empty Then
                            Print_String = Mid(Dv_Cust(0)("Cust_Address_3").ToString, 1, Print_Width)
                            Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
                            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)
                            Line_Top = Line_Top + Print_Height
                        End If
                        If Dv_Cust(0)("Cust_Place").ToString <> String.Empty Then
                            Print_String = Mid(Dv_Cust(0)("Cust_Place").ToString, 1, Print_Width)
                            Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
                            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)
                            Line_Top = Line_Top + Print_Height
                        End If
                    End If
                    If Sales_Print_Ini.Print_Cust_Phone Then
                        If Dv_Cust(0)("Cust_Mobile").ToString <> String.Empty Then
                            Print_String = Mid(Dv_Cust(0)("Cust_Mobile").ToString, 1, Print_Width)
                            Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
                            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)
                            Line_Top = Line_Top + Print_Height
                        End If
                    End If
                Else
                    Line_Top = Line_Top + Print_Height

                    Print_String = "Ref No :" & Trim(Dv_Head(0)("Bill_Ref_No").ToString)
                    Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
                    Draw_With_Temp_Font(e.Graphics, Print_String, New Font(Font_Name, 10, FontStyle.Bold), Brushes.Black, Rect_Print, StrFormat)
                End If
            ElseIf Dv_Head(0)("Bill_Order_Type") = Enum_Order_Type.OT_Dinein Then
                ' Dine-in bills print the table. The stored table number passes through Val and
                ' CStr before the lookup, so "07" or " 7" both search for "7". A table missing
                ' from Dv_Table_Mast prints an empty line. The text uses p's family in 12-point
                ' bold.
                Line_Top = Line_Top + Print_Height
                Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
                Print_String = CStr(Val(Dv_Head(0)("Bill_Table_No").ToString))
                RowIndex = Dv_Table_Mast.Find(Print_String)
                Print_String = ""
                If RowIndex >= 0 Then Print_String = "Table: " & Dv_Table_Mast(RowIndex)("Table_ID").ToString & ""
                Draw_With_Temp_Font(e.Graphics, Print_String, New Font(p.Name, 12, FontStyle.Bold), Brushes.Black, Rect_Print, StrFormat)
            End If

            ' The loyalty section needs the loyalty configuration value 1 and at least one loyalty
            ' head or detail row. Dine-in bills have not shown a customer yet, so only for them
            ' the customer block prints here.
            If Val(Config_Var_Print_Loyalty_Value) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then
                'Address Print Order Type
                If Dv_Cust.Count > 0 And Dv_Head(0)("Bill_Order_Type") = Enum_Order_Type.OT_Dinein Then
                    Line_Top = Line_Top + Print_Height
                    Print_String = ""
                    If Dv_Cust(0)("Cust_Id").ToString <> String.Empty Then
                        Print_String = "Cust ID : " & Mid(Dv_Cust(0)("Cust_Id").ToString, 1, Print_Width)
                    End If
                    Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
                    p = Replace_Print_Font(p, New Font(Font_Name, Font_Size, FontStyle.Bold))
                    e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)
                    Line_Top = Line_Top + Print_Height

                    If Dv_Cust(0)("Cust_Name").ToString <> String.Empty Then
                        Print_String = Mid(Dv_Cust(0)("Cust_Name").ToString, 1, Print_Width)
                        Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
                        e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)
                        Line_Top = Line_Top + Print_Height
                    End If
                    p = Replace_Print_Font(p, New Font(Font_Name, Font_Size, FontStyle.Regular))
                    If Sales_Print_Ini.Print_Cust_Address1 Then
                        If Dv_Cust(0)("Cust_Address_1").ToString <> String.Empty Then
                            Print_String = Mid(Dv_Cust(0)("Cust_Address_1").ToString, 1, Print_Width)
                            Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
                            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)
                            Line_Top = Line_Top + Print_Height
                        End If
                    End If

                    If Sales_Print_Ini.Print_Cust_Address2 Then
                        If Dv_Cust(0)("Cust_Address_2").ToString <> String.Empty Then
                            Print_String = Mid(Dv_Cust(0)("Cust_Address_2").ToString, 1, Print_Width)
                            Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
                            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)
                            Line_Top = Line_Top + Print_Height
                        End If
                    End If

                    If Sales_Print_Ini.Print_Cust_PlaceCity Then
                        If Dv_Cust(0)("Cust_Address_3").ToString <> String.Empty Then
                            Print_String = Mid(Dv_Cust(0)("Cust_Address_3").ToString, 1, Print_Width)
                            Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
                            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)
                            Line_Top = Line_Top + Print_Height
                        End If
                        If Dv_Cust(0)("Cust_Place").ToString <> String.Empty Then
                            Print_String = Mid(Dv_Cust(0)("Cust_Place").ToString, 1, Print_Width)
                            Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
                            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)
                            Line_Top = Line_Top + Print_Height
                        End If
                    End If
                    If Sales_Print_Ini.Print_Cust_Phone Then
                        If Dv_Cust(0)("Cust_Mobile").ToString <> String.Empty Then
                            Print_String = Mid(Dv_Cust(0)("Cust_Mobile").ToString, 1, Print_Width)
                            Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
                            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormat)
                            Line_Top = Line_Top + Print_Height
                        End If
                    End If
                End If

                ' The points grid is two rows high, a light-gray caption row and a value row,
                ' framed by one outline of double height. With the opening option on it has three
                ' columns: Opening 40%, Earned 30%, Closing 30%. Otherwise it has a single 40%
                ' "Total Points" column.
                Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)

                Pen_Line.Color = Color.LightGray
                e.Graphics.FillRectangle(Pen_Line.Brush, Rect_Print)
                Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height * 2)

                Pen_Line.Color = Color.Gray
                e.Graphics.DrawRectangle(Pen_Line, Rect_Print)
                Rect_Print_ItemName = New Rectangle(Line_Left, Line_Top, Print_Width * 0.4, Print_Height)

                If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                    Print_String = "Points Opening"
                    Pen_Line.Color = Color.Gray
                    e.Graphics.DrawRectangle(Pen_Line, Rect_Print_ItemName)
                    e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print_ItemName, StrFormatC)
                    Rect_Print_Rate = New Rectangle(Rect_Print_ItemName.Left + Rect_Print_ItemName.Width, Rect_Print_ItemName.Top, Print_Width * 0.3, Print_Height)
                    Print_String = "Earned"
                    Pen_Line.Color = Color.Gray
                    e.Graphics.DrawRectangle(Pen_Line, Rect_Print_Rate)
                    e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print_Rate, StrFormatC)
                    Rect_Print_Qty = New Rectangle(Rect_Print_Rate.Left + Rect_Print_Rate.Width, Rect_Print_Rate.Top, Print_Width * 0.3, Print_Height)
                    Print_String = "Closing"
                Else
                    Rect_Print_Qty = New Rectangle(Line_Left, Line_Top, Print_Width * 0.4, Print_Height)
                    Print_String = "Total Points"
                End If

                Pen_Line.Color = Color.Gray
                e.Graphics.DrawRectangle(Pen_Line, Rect_Print_Qty)
                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print_Qty, StrFormatC)
                Line_Top = Rect_Print_ItemName.Top + Rect_Print_ItemName.Height

                Rect_Print_ItemName = New Rectangle(Line_Left, Line_Top, Print_Width * 0.4, Print_Height)
                p = Replace_Print_Font(p, New Font(Font_Name, 10, FontStyle.Bold))

                ' Opening is the head balance minus this bill's earned points. It is computed only
                ' when the head balance is non-zero, e.g. 120 - 20 = 100, so the row reads 100,
                ' 20, 120. Any value that works out to 0 prints as an empty cell.
                If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                    Print_String = String.Empty
                    If Dv_Loyprg_Head.Count > 0 Then Print_String = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                    If Dv_Loyprg_Dtl.Count > 0 And Not Val(Print_String) = 0 Then Print_String = Val(Print_String) - Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                    If Val(Print_String) = 0 Then Print_String = String.Empty

                    Pen_Line.Color = Color.Gray
                    e.Graphics.DrawRectangle(Pen_Line, Rect_Print_ItemName)
                    e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print_ItemName, StrFormatC)
                    Rect_Print_Rate = New Rectangle(Rect_Print_ItemName.Left + Rect_Print_ItemName.Width, Rect_Print_ItemName.Top, Print_Width * 0.3, Print_Height)
                    Print_String = String.Empty
                    If Dv_Loyprg_Dtl.Count > 0 Then Print_String = Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                    If Val(Print_String) = 0 Then Print_String = String.Empty
                    Pen_Line.Color = Color.Gray
                    e.Graphics.DrawRectangle(Pen_Line, Rect_Print_Rate)
                    e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print_Rate, StrFormatC)
                    Rect_Print_Qty = New Rectangle(Rect_Print_Rate.Left + Rect_Print_Rate.Width, Rect_Print_Rate.Top, Print_Width * 0.3, Print_Height)
                Else
                    Rect_Print_Qty = New Rectangle(Line_Left, Line_Top, Print_Width * 0.4, Print_Height)
                End If

                ' The last cell always shows the head balance, labelled Closing or Total Points
                ' depending on the option.
                Print_String = String.Empty
                If Dv_Loyprg_Head.Count > 0 Then Print_String = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                If Val(Print_String) = 0 Then Print_String = String.Empty
                Pen_Line.Color = Color.Gray
                e.Graphics.DrawRectangle(Pen_Line, Rect_Print_Qty)
                e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print_Qty, StrFormatC)
                p = Replace_Print_Font(p, New Font(Font_Name, 8, FontStyle.Regular))
                Line_Top = Rect_Print_ItemName.Top + Rect_Print_ItemName.Height
            End If


            ' Three configured footer messages follow, bold and centered. Each takes an 18-unit
            ' row even when empty, so blank messages still add space.
            p = Replace_Print_Font(p, New Font(Font_Name, Font_Size, FontStyle.Bold))
            Print_Height = 18
            Line_Top = Line_Top + Print_Height
            Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
            Print_String = Sales_Print_Ini.Message_1
            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormatC)

            Line_Top = Line_Top + Print_Height
            Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
            Print_String = Sales_Print_Ini.Message_2
            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormatC)

            Line_Top = Line_Top + Print_Height
            Rect_Print = New Rectangle(Line_Left, Line_Top, Print_Width, Print_Height)
            Print_String = Sales_Print_Ini.Message_3
            e.Graphics.DrawString(Print_String, p, Brushes.Black, Rect_Print, StrFormatC)

            ' Unlike the header image, the footer image's Top is an offset added to Line_Top, so
            ' it follows the content. Width and height default the same way as the header image:
            ' to the right edge and to 50.
            If Sales_Print_Ini.FooterImage <> String.Empty Then
                Line_Top = Line_Top + Sales_Print_Ini.FooterImage_Top
                Dim newImage As Image = Image.FromFile(Sales_Print_Ini.FooterImage)
                Rect_Print = New Rectangle(Sales_Print_Ini.FooterImage_Left, Line_Top, IIf(Sales_Print_Ini.FooterImage_Width <> 0, Sales_Print_Ini.FooterImage_Width, Print_Width - Sales_Print_Ini.FooterImage_Left), IIf(Sales_Print_Ini.FooterImage_Height <> 0, Sales_Print_Ini.FooterImage_Height, 50))
                e.Graphics.DrawImage(newImage, Rect_Print)
                newImage.Dispose()
            End If

            ' The loop runs Bottom_Skip + 1 times, e.g. a setting of 2 adds three 18-unit rows of
            ' blank space below the footer.
            For i = 0 To Sales_Print_Ini.Bottom_Skip
                Line_Top = Line_Top + Print_Height
            Next
            e.Graphics.DrawString("", p, Brushes.Black, Line_Left, Line_Top)
            ' PC_Height, held outside this method, receives the bottom of the last reserved row.
            ' It is not updated when an exception ends drawing early.
            PC_Height = Line_Top + Print_Height
        Catch ex As Exception
            ' Any failure is reported through ShowErrorMsg and not rethrown, so the handler
            ' returns normally with whatever was drawn so far.
            ShowErrorMsg("Printing", "Print_PrintPage_Restaurant_WinPrint_Job_03", ex, "", MsgBoxStyle.Critical)
        Finally
            ' p may still be Nothing if the failure came before the first font was assigned, hence
            ' the check. The pen and formats were created before the Try, so they are always
            ' released here.
            If p IsNot Nothing Then p.Dispose()
            Pen_Line.Dispose()
            StrFormat.Dispose()
            StrFormatR.Dispose()
            StrFormatC.Dispose()
        End Try
    End Sub


End Class
