' Paints one sales receipt onto a single print page, section by section, from the company block
' through the item table, totals, payments, tax summary and customer details down to the footer
' messages and a barcode. Print_PrintPage_Sales_WinPrint_Job_28 reads the bill from shared views
' such as Dv_Head and Dv_Dtl, takes layout from Sales_Print_Ini and switches from the Prop_ and
' Config_Var_ values, and moves one vertical cursor, yPos, down the page. The item loop packs
' returns, offers, deliveries and pass items into "-+-" separated text records, which later
' sections split and print. The views must be filled, with a header row, before printing starts,
' and the final height is left in PC_Height.
Partial Public Class Cls_Print

    Private Sub Print_PrintPage_Sales_WinPrint_Job_28(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim Rsize, TmpStr, Str1, Str2 As String
        Dim ItFont As String
        ' Every horizontal size below is a fraction of q, the width of the page's margin bounds,
        ' so the receipt scales with the paper. With q = 280, a 0.35 box is 98 units wide, because
        ' each Double width is rounded to a whole number when a Rectangle is built from it.
        Dim q As Integer = e.MarginBounds.Width
        ' yPos is the single vertical cursor. Each section reads it, draws, and moves it down, so
        ' the order of the blocks below is the order they appear on paper. Moving a block means
        ' moving its yPos updates along with it.
        Dim yPos As Integer = 0
        Dim xPos As Integer = 0
        Dim Rint As Integer
        Dim NewInstru As String = ""
        Dim FirstLine As String = System.String.Empty
        Dim RtLine As String = System.String.Empty
        Dim SmanName As String = System.String.Empty
        Dim RcType As Boolean
        Dim RowRestLine As Integer
        Dim BarCode As String
        Dim DescStr As String
        Dim DescLangStr As String = ""
        Dim ItemCodeStr As String = ""
        Dim DecPoint As Integer
        Dim UnitDecPoint As Integer
        Dim BominNum As Integer
        Dim ReminQty As Integer
        Dim UnitName As String = System.String.Empty
        Dim HSN As String = ""
        Dim DiscStr, OfferStr As String
        Dim ReturnAmt As Double
        Dim BillDiscAmt As Double
        Dim MaxUnitDec As Integer
        Dim MaxOfferDec As Integer
        Dim TotQty As Double
        Dim GrossAmt, NetAmt As Double
        Dim SavedAmt, SalesAmt, DiscAmt As Double
        Dim PrintItemOffer As String = String.Empty

        Dim FntDefault As System.Drawing.Font
        Dim drawFont As System.Drawing.Font
        Dim drawBrush As System.Drawing.SolidBrush
        Dim drawPen As Pen
        Dim sf As New StringFormat
        Dim sfRight As New StringFormat
        Dim sfCenter As New StringFormat
        Dim rectBox As New Rectangle
        Dim rectDetail As New Rectangle
        Dim rectFixed As New Rectangle
        Dim rectSub As New Rectangle

        Dim rectNetItem As New Rectangle
        Dim rectNetRate As New Rectangle
        Dim rectNetQty As New Rectangle
        Dim rectNetDisc As New Rectangle
        Dim rectNetAmt As New Rectangle

        Dim rectMRPitem As New Rectangle
        Dim rectMRPRate As New Rectangle
        Dim rectMRPQty As New Rectangle
        Dim rectMRPDisc As New Rectangle

        ' FontName is the fallback face. Fixed labels use it directly, and the configured item and
        ' net-amount fonts fall back to it when their name entry is empty.
        Dim FontName As String = "Verdana"

        ' All three formats centre text vertically in its rectangle and differ only across: sf is
        ' left-aligned, sfRight right-aligned and sfCenter centred. The alignment letter of each
        ' header field picks one of them.
        sf.Alignment = StringAlignment.Near : sf.LineAlignment = StringAlignment.Center
        sfRight.Alignment = StringAlignment.Far : sfRight.LineAlignment = StringAlignment.Center
        sfCenter.Alignment = StringAlignment.Center : sfCenter.LineAlignment = StringAlignment.Center

        Dim ItHead As String
        Dim ItHeadFont, ItemLangFont As Font
        Dim NewItemHeight As Integer
        Try
            ' Fill_Printpage_White runs before anything else is drawn, so every later drawing
            ' lands on top of whatever it paints.
            Call Fill_Printpage_White(sender, e)

            ItFont = FontName
            ItHead = ""

            'Draw Bill Image If Exists
            If Sales_Print_Ini.Image <> String.Empty Then
                ' The header image is loaded from the Sales_Print_Ini.Image path on every page
                ' print and disposed right after DrawImage, so the image object is released before
                ' the rest of the page is drawn.
                Dim ItmIm As System.Drawing.Image = CType(Image.FromFile(Sales_Print_Ini.Image), Image)
                ' A zero Image_Width fills the rest of the line from Image_Left, and a zero
                ' Image_Height falls back to 50. For example, with q = 280, Image_Left = 10 and
                ' both sizes zero, the image is stretched into a 270 by 50 box at Image_Top.
                rectBox = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, (q - Sales_Print_Ini.Image_Left)), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(ItmIm, rectBox)
                ItmIm.Dispose()
            End If
            '--------------------------------

            FntDefault = New System.Drawing.Font(FontName, 8, FontStyle.Regular)
            ItHead = ""

            'Company Title in Underlined Font
            ItHead = ""
            ' The company title, when not blank, sits in a fixed strip 15 high at the very top of
            ' the margin area, underlined and centred, whatever the Sales_Print_Ini positions are.
            ' The configured company block has to start below that strip to keep the two apart.
            If Trim(Prop_CompTitle) <> String.Empty Then
                ItHead = Prop_CompTitle
                ItHeadFont = New Font(FontName, 8, FontStyle.Underline)
                rectBox = New Rectangle(0, 0, q, 15)
                e.Graphics.DrawString(ItHead, ItHeadFont, Brushes.Black, rectBox, sfCenter)
            End If
            '--------------------------------

            ItHead = ""
            ItHead = Prop_CompName
            ' A CompName_Top of -999 blanks the company name text, while the font, box and
            ' alignment steps below still run.
            If Sales_Print_Ini.CompName_Top = -999 Then ItHead = ""
            ItHeadFont = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            ' A CompName_Font_Bold of 0 swaps the bold font for a regular one at the same face and
            ' size; any other value keeps bold.
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then ItHeadFont = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' A zero width is derived on each call, without changing Sales_Print_Ini.
            Dim CompName_Width As Integer = Sales_Print_Ini.CompName_Width
            If CompName_Width = 0 Then CompName_Width = (q - Sales_Print_Ini.CompName_Left)
            rectBox = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, CompName_Width, Sales_Print_Ini.CompName_Height)
            ' Only the first letter of CompName_Align counts, and case is ignored. L left-aligns,
            ' R right-aligns, and any other letter, or none, centres the name in its box.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(ItHead, ItHeadFont, Brushes.Black, rectBox, sf)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(ItHead, ItHeadFont, Brushes.Black, rectBox, sfRight)
            Else
                e.Graphics.DrawString(ItHead, ItHeadFont, Brushes.Black, rectBox, sfCenter)
            End If

            'Company TagLine
            If Trim(Prop_CompTagLine) <> String.Empty Then
                ItHead = Prop_CompTagLine
                ' As with the company name, a top of -999 suppresses the tag line text. The whole
                ' block is skipped when Prop_CompTagLine is blank, so no tag line settings are
                ' read in that case.
                If Sales_Print_Ini.CompTagLine_Top = -999 Then ItHead = ""
                ItHeadFont = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Bold)
                If Sales_Print_Ini.CompTagLine_Font_Bold = 0 Then ItHeadFont = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Regular)
                Dim CompTagLine_Width As Integer = Sales_Print_Ini.CompTagLine_Width
                If CompTagLine_Width = 0 Then CompTagLine_Width = (q - Sales_Print_Ini.CompTagLine_Left)
                rectBox = New Rectangle(Sales_Print_Ini.CompTagLine_Left, Sales_Print_Ini.CompTagLine_Top, CompTagLine_Width, Sales_Print_Ini.CompTagLine_Height)
                If Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(ItHead, ItHeadFont, Brushes.Black, rectBox, sf)
                ElseIf Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(ItHead, ItHeadFont, Brushes.Black, rectBox, sfRight)
                Else
                    e.Graphics.DrawString(ItHead, ItHeadFont, Brushes.Black, rectBox, sfCenter)
                End If
            End If


            ItHead = ""
            ' The first address line follows the same bold-flag, zero-width and alignment rules as
            ' the company name, with Prop_CompAddr as its text, but it has no -999 check.
            ItHeadFont = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then ItHeadFont = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            ItHead = Prop_CompAddr
            Dim CompAddr1_Width As Integer = Sales_Print_Ini.CompAddr1_Width
            If CompAddr1_Width = 0 Then CompAddr1_Width = (q - Sales_Print_Ini.CompAddr1_Left)
            rectBox = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(ItHead, ItHeadFont, Brushes.Black, rectBox, sf)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(ItHead, ItHeadFont, Brushes.Black, rectBox, sfRight)
            Else
                e.Graphics.DrawString(ItHead, ItHeadFont, Brushes.Black, rectBox, sfCenter)
            End If


            ItHead = ""
            ItHeadFont = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then ItHeadFont = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            ' The second address line joins Prop_CompPlace, Prop_CompCity and Prop_CompPin, each
            ' trimmed, with single spaces. An empty part still leaves its separating space.
            ItHead = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            Dim CompAddr2_Width As Integer = Sales_Print_Ini.CompAddr2_Width
            If CompAddr2_Width = 0 Then CompAddr2_Width = (q - Sales_Print_Ini.CompAddr2_Left)
            rectBox = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(ItHead, ItHeadFont, Brushes.Black, rectBox, sf)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(ItHead, ItHeadFont, Brushes.Black, rectBox, sfRight)
            Else
                e.Graphics.DrawString(ItHead, ItHeadFont, Brushes.Black, rectBox, sfCenter)
            End If

            'Company GstIN No And Ph No
            xPos = 0 : yPos = rectBox.Y
            ' The GSTin and phone row is placed from the top of the second address box, not its
            ' bottom: yPos starts at CompAddr2_Top and moves down 15. This row therefore always
            ' starts 15 below that box's top, whatever CompAddr2_Height is.
            ItemLangFont = New Font(FontName, 8, FontStyle.Regular)
            ItHead = "GSTin : " & Prop_CompTin.Trim
            ' GSTin prints only when the company tax number is not blank and
            ' Prop_Print_Vat_Details is True; otherwise the left side of the row stays empty.
            If Prop_CompTin.Trim = "" Then ItHead = ""
            If Prop_Print_Vat_Details = False Then ItHead = ""
            yPos = yPos + 15
            rectBox = New Rectangle(xPos, yPos, q, 15)
            e.Graphics.DrawString(ItHead, ItemLangFont, Brushes.Black, rectBox, sf)
            ItHead = "Ph " & Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then ItHead = ""
            ' The phone number is drawn into the same rectangle as GSTin but right-aligned, so
            ' both share one 15-high row at opposite ends. A blank phone leaves the right side
            ' empty.
            e.Graphics.DrawString(ItHead, ItemLangFont, Brushes.Black, rectBox, sfRight)
            yPos = yPos + 15
            ' A gray rule across the full width closes the company block 15 below the GSTin row's
            ' top. Everything below continues from this yPos.
            e.Graphics.DrawLine(System.Drawing.Pens.Gray, xPos, yPos, q, yPos)
            '--------------------------------

            'DUPLICATE Print if (Print_Duplicate)
            If Prop_Duplicate = True Then
                ' The DUPLICATE marker appears only when Prop_Duplicate is True, and it adds its
                ' own 15 to yPos, so every later section is drawn 15 lower on a duplicate.
                ItHead = "DUPLICATE"
                yPos = yPos + 15
                rectBox = New Rectangle(xPos, yPos, q, 15)
                e.Graphics.DrawString(ItHead, ItemLangFont, Brushes.Black, rectBox, sfCenter)
            End If
            '--------------------------------

            'CASH BILL Print....
            RowRestLine = 20
            ' RowRestLine is the row height for the bill information rows (20). It is reset
            ' several times later: to LineItemHeight for items, 15 for totals and footers, and 20
            ' again for payments.
            drawFont = New Font(FontName, 8, FontStyle.Bold)
            ' Bill_Paym_Type picks the caption. SP gives SPLIT BILL, CA gives CASH BILL, CC gives
            ' CARD BILL, WL gives WALLET BILL, and any other code, blank included, gives CREDIT
            ' BILL.
            If Trim(Dv_Head(0).Item("Bill_Paym_Type").ToString) = "SP" Then
                RtLine = "SPLIT BILL"
            ElseIf Trim(Dv_Head(0).Item("Bill_Paym_Type").ToString) = "CA" Then
                RtLine = "CASH BILL"
            ElseIf Trim(Dv_Head(0).Item("Bill_Paym_Type").ToString) = "CC" Then
                RtLine = "CARD BILL"
            ElseIf Trim(Dv_Head(0).Item("Bill_Paym_Type").ToString) = "WL" Then
                RtLine = "WALLET BILL"
            Else
                RtLine = "CREDIT BILL"
            End If
            ' When tender details are switched off, the caption collapses to plain BILL so the
            ' payment type is not shown. The same flag later skips the whole Payment Details
            ' section.
            If Sales_Print_Ini.Print_Tender_Dtl = False Then
                RtLine = "BILL"
            End If

            yPos = yPos + 15
            ' The caption box takes the left 35% of the width and is filled solid black with white
            ' text. The pen's colour is set to black before its Brush is read, so the fill takes
            ' the pen's current colour.
            rectBox = New Rectangle(xPos, yPos, q * 0.35, RowRestLine)
            drawPen = New Pen(Color.Gray, 1.0F)
            drawPen.DashStyle = Drawing2D.DashStyle.Solid
            drawPen.Color = Color.Black
            e.Graphics.FillRectangle(drawPen.Brush, rectBox)
            e.Graphics.DrawString(RtLine, drawFont, Brushes.White, rectBox, sfCenter)
            '--------------------------------

            'BillNo display.....
            Str2 = Trim(Dv_Head(0).Item("Bill_Ref_No").ToString)
            TmpStr = Str2.Trim
            drawFont = New Font(FontName, 8, FontStyle.Regular)
            ' The bill number box mirrors the caption box at the right edge, starting at q -
            ' 0.35q. With q = 280 it spans 182 to 280, and the right-aligned Bill No label fills
            ' the 84 units just left of it, from 98 to 182, meeting the caption box.
            rectBox = New Rectangle(q - q * 0.35, yPos, q * 0.35, RowRestLine)
            drawPen.Color = Color.Gray
            e.Graphics.DrawRectangle(drawPen, rectBox)
            e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sfCenter)
            TmpStr = "Bill No"
            rectBox = New Rectangle(rectBox.Left - q * 0.3, yPos, q * 0.3, RowRestLine)
            e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sfRight)
            ' The next row starts 5 below the bill number box. It is computed from that box's own
            ' top and height, because yPos was not moved for this row.
            yPos = rectBox.Top + rectBox.Height + 5
            '--------------------------------

            'Date & Time Print.....
            TmpStr = "Date"
            ' The date and time row splits the width 21/30/23/26 percent into label, value, label
            ' and value boxes, each starting where the previous one ends. With q = 280 the rounded
            ' widths 59, 84, 64 and 73 start at 0, 59, 143 and 207.
            rectBox = New Rectangle(xPos, yPos, q * 0.21, RowRestLine)
            ' Label cells are filled light gray and then outlined in black by switching the same
            ' pen's colour. Value cells only get a gray outline.
            drawPen.Color = Color.LightGray
            e.Graphics.FillRectangle(drawPen.Brush, rectBox)
            drawPen.Color = Color.Black
            e.Graphics.DrawRectangle(drawPen, rectBox)
            e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sf)
            ' The format strings print Bill_Date day first with a four-digit year, and Bill_Time
            ' further down on a 12-hour clock with an AM/PM marker.
            TmpStr = Format(Dv_Head(0).Item("Bill_Date"), "dd/MM/yyyy")
            rectBox = New Rectangle(rectBox.Left + rectBox.Width, yPos, q * 0.3, RowRestLine)
            drawPen.Color = Color.Gray
            e.Graphics.DrawRectangle(drawPen, rectBox)
            e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sf)

            TmpStr = "Time"
            rectBox = New Rectangle(rectBox.Left + rectBox.Width, yPos, q * 0.23, RowRestLine)
            drawPen.Color = Color.LightGray
            e.Graphics.FillRectangle(drawPen.Brush, rectBox)
            drawPen.Color = Color.Black
            e.Graphics.DrawRectangle(drawPen, rectBox)
            e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sf)
            TmpStr = Format(Dv_Head(0).Item("Bill_Time"), "hh:mm:ss tt")
            rectBox = New Rectangle(rectBox.Left + rectBox.Width, yPos, q * 0.26, RowRestLine)
            drawPen.Color = Color.Gray
            e.Graphics.DrawRectangle(drawPen, rectBox)
            e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sf)
            ' No gap is added here, so the cashier row sits directly beneath the date row and
            ' their borders touch.
            yPos = rectBox.Top + rectBox.Height
            '--------------------------------

            'Cashier & Counter Print.....
            TmpStr = "Cashier"
            rectBox = New Rectangle(xPos, yPos, q * 0.21, RowRestLine)
            drawPen.Color = Color.LightGray
            e.Graphics.FillRectangle(drawPen.Brush, rectBox)
            drawPen.Color = Color.Black
            e.Graphics.DrawRectangle(drawPen, rectBox)
            e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sf)
            ' The cashier cell shows Login_Id rather than a field of Dv_Head, while the counter
            ' cell uses Dv_Head's Ctr_Code.
            TmpStr = Login_Id
            rectBox = New Rectangle(rectBox.Left + rectBox.Width, yPos, q * 0.3, RowRestLine)
            drawPen.Color = Color.Gray
            e.Graphics.DrawRectangle(drawPen, rectBox)
            e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sf)

            TmpStr = "Counter"
            rectBox = New Rectangle(rectBox.Left + rectBox.Width, yPos, q * 0.23, RowRestLine)
            drawPen.Color = Color.LightGray
            e.Graphics.FillRectangle(drawPen.Brush, rectBox)
            drawPen.Color = Color.Black
            e.Graphics.DrawRectangle(drawPen, rectBox)
            e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sf)
            TmpStr = Trim(Dv_Head(0).Item("Ctr_Code").ToString)
            rectBox = New Rectangle(rectBox.Left + rectBox.Width, yPos, q * 0.26, RowRestLine)
            drawPen.Color = Color.Gray
            e.Graphics.DrawRectangle(drawPen, rectBox)
            e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sf)
            ' A 10-unit gap separates the information rows from the item table heading.
            yPos = rectBox.Top + rectBox.Height + 10
            '--------------------------------

            'Item Listing Header Print....
            rectBox = New Rectangle(xPos, yPos, q, RowRestLine * 2)
            drawPen.Color = Color.LightGray
            e.Graphics.FillRectangle(drawPen.Brush, rectBox)
            drawPen.Color = Color.Gray
            e.Graphics.DrawRectangle(drawPen, rectBox)
            drawFont = New Font(FontName, 8, FontStyle.Bold)
            TmpStr = "Description"

            ' Four fixed layouts depend on the MRP and Rate print switches. Each lays its columns
            ' end to end, and the percentages in every case add up to the full width. With both on
            ' and q = 280: description 67, MRP 53 at 67, Rate 53 at 120, Qty 39 at 173 and Amt 67
            ' at 212, ending at 279 because each width is rounded on its own.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                rectFixed = New Rectangle(xPos, yPos, q * 0.24, RowRestLine)
                rectMRPitem = New Rectangle(rectFixed.Left + rectFixed.Width, rectFixed.Top, q * 0.19, RowRestLine)
                rectNetRate = New Rectangle(rectMRPitem.Left + rectMRPitem.Width, rectMRPitem.Top, q * 0.19, RowRestLine)
                rectMRPQty = New Rectangle(rectNetRate.Left + rectNetRate.Width, rectNetRate.Top, q * 0.14, RowRestLine)
                rectNetAmt = New Rectangle(rectMRPQty.Left + rectMRPQty.Width, rectMRPQty.Top, q * 0.24, RowRestLine)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                rectFixed = New Rectangle(xPos, yPos, q * 0.3, RowRestLine)
                rectMRPQty = New Rectangle(rectFixed.Left + rectFixed.Width, rectFixed.Top, q * 0.35, RowRestLine)
                rectNetAmt = New Rectangle(rectMRPQty.Left + rectMRPQty.Width, rectMRPQty.Top, q * 0.35, RowRestLine)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                rectFixed = New Rectangle(xPos, yPos, q * 0.27, RowRestLine)
                rectMRPitem = New Rectangle(rectFixed.Left + rectFixed.Width, rectFixed.Top, q * 0.23, RowRestLine)
                rectMRPQty = New Rectangle(rectMRPitem.Left + rectMRPitem.Width, rectMRPitem.Top, q * 0.2, RowRestLine)
                rectNetAmt = New Rectangle(rectMRPQty.Left + rectMRPQty.Width, rectMRPQty.Top, q * 0.3, RowRestLine)
            Else
                ' The Else branch is the Rate-only layout with the same 27/23/20/30 split. It is
                ' also taken for any switch value other than 0 or 1.
                rectFixed = New Rectangle(xPos, yPos, q * 0.27, RowRestLine)
                rectNetRate = New Rectangle(rectFixed.Left + rectFixed.Width, rectFixed.Top, q * 0.23, RowRestLine)
                rectMRPQty = New Rectangle(rectNetRate.Left + rectNetRate.Width, rectNetRate.Top, q * 0.2, RowRestLine)
                rectNetAmt = New Rectangle(rectMRPQty.Left + rectMRPQty.Width, rectMRPQty.Top, q * 0.3, RowRestLine)
            End If

            With Sales_Print_Ini
                ' Each column whose Print entry in Sales_Print_Ini is 1 replaces its computed box
                ' with an absolute Left and Width from the settings, keeping this row's yPos and
                ' height. Columns without that entry keep the percentage layout, so configured and
                ' computed columns can be mixed on one row.
                If Val(Sales_Print_Ini.Print_Item_Desc(Sales_Print_Ini.Print)) = 1 Then rectFixed = New Rectangle(Val(.Print_Item_Desc(.Left)), yPos, Val(.Print_Item_Desc(.Width)), RowRestLine)
                If Val(Sales_Print_Ini.Print_Item_Rate(Sales_Print_Ini.Print)) = 1 Then rectNetRate = New Rectangle(Val(.Print_Item_Rate(.Left)), yPos, Val(.Print_Item_Rate(.Width)), RowRestLine)
                If Val(Sales_Print_Ini.Print_Item_MRP(Sales_Print_Ini.Print)) = 1 Then rectMRPitem = New Rectangle(Val(.Print_Item_MRP(.Left)), yPos, Val(.Print_Item_MRP(.Width)), RowRestLine)
                If Val(Sales_Print_Ini.Print_Item_Qty(Sales_Print_Ini.Print)) = 1 Then rectMRPQty = New Rectangle(Val(.Print_Item_Qty(.Left)), yPos, Val(.Print_Item_Qty(.Width)), RowRestLine)
                If Val(Sales_Print_Ini.Print_Item_Amt(Sales_Print_Ini.Print)) = 1 Then rectNetAmt = New Rectangle(Val(.Print_Item_Amt(.Left)), yPos, Val(.Print_Item_Amt(.Width)), RowRestLine)
            End With

            ' The first heading row carries only HSN/GST in the description column. yPos then
            ' moves down by that column's height to reach the second heading row.
            e.Graphics.DrawString("HSN/GST", drawFont, Brushes.Black, rectFixed, sf)
            yPos = rectFixed.Top + rectFixed.Height

            ' The layout and override steps repeat for the second heading row because every box
            ' carries its own Top. The boxes built for the first row still point at that row's
            ' yPos.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                rectFixed = New Rectangle(xPos, yPos, q * 0.24, RowRestLine)
                rectMRPitem = New Rectangle(rectFixed.Left + rectFixed.Width, rectFixed.Top, q * 0.19, RowRestLine)
                rectNetRate = New Rectangle(rectMRPitem.Left + rectMRPitem.Width, rectMRPitem.Top, q * 0.19, RowRestLine)
                rectMRPQty = New Rectangle(rectNetRate.Left + rectNetRate.Width, rectNetRate.Top, q * 0.14, RowRestLine)
                rectNetAmt = New Rectangle(rectMRPQty.Left + rectMRPQty.Width, rectMRPQty.Top, q * 0.24, RowRestLine)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                rectFixed = New Rectangle(xPos, yPos, q * 0.3, RowRestLine)
                rectMRPQty = New Rectangle(rectFixed.Left + rectFixed.Width, rectFixed.Top, q * 0.35, RowRestLine)
                rectNetAmt = New Rectangle(rectMRPQty.Left + rectMRPQty.Width, rectMRPQty.Top, q * 0.35, RowRestLine)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                rectFixed = New Rectangle(xPos, yPos, q * 0.27, RowRestLine)
                rectMRPitem = New Rectangle(rectFixed.Left + rectFixed.Width, rectFixed.Top, q * 0.23, RowRestLine)
                rectMRPQty = New Rectangle(rectMRPitem.Left + rectMRPitem.Width, rectMRPitem.Top, q * 0.2, RowRestLine)
                rectNetAmt = New Rectangle(rectMRPQty.Left + rectMRPQty.Width, rectMRPQty.Top, q * 0.3, RowRestLine)
            Else
                rectFixed = New Rectangle(xPos, yPos, q * 0.27, RowRestLine)
                rectNetRate = New Rectangle(rectFixed.Left + rectFixed.Width, rectFixed.Top, q * 0.23, RowRestLine)
                rectMRPQty = New Rectangle(rectNetRate.Left + rectNetRate.Width, rectNetRate.Top, q * 0.2, RowRestLine)
                rectNetAmt = New Rectangle(rectMRPQty.Left + rectMRPQty.Width, rectMRPQty.Top, q * 0.3, RowRestLine)
            End If

            With Sales_Print_Ini
                If Val(Sales_Print_Ini.Print_Item_Desc(Sales_Print_Ini.Print)) = 1 Then rectFixed = New Rectangle(Val(.Print_Item_Desc(.Left)), yPos, Val(.Print_Item_Desc(.Width)), RowRestLine)
                If Val(Sales_Print_Ini.Print_Item_Rate(Sales_Print_Ini.Print)) = 1 Then rectNetRate = New Rectangle(Val(.Print_Item_Rate(.Left)), yPos, Val(.Print_Item_Rate(.Width)), RowRestLine)
                If Val(Sales_Print_Ini.Print_Item_MRP(Sales_Print_Ini.Print)) = 1 Then rectMRPitem = New Rectangle(Val(.Print_Item_MRP(.Left)), yPos, Val(.Print_Item_MRP(.Width)), RowRestLine)
                If Val(Sales_Print_Ini.Print_Item_Qty(Sales_Print_Ini.Print)) = 1 Then rectMRPQty = New Rectangle(Val(.Print_Item_Qty(.Left)), yPos, Val(.Print_Item_Qty(.Width)), RowRestLine)
                If Val(Sales_Print_Ini.Print_Item_Amt(Sales_Print_Ini.Print)) = 1 Then rectNetAmt = New Rectangle(Val(.Print_Item_Amt(.Left)), yPos, Val(.Print_Item_Amt(.Width)), RowRestLine)
            End With

            e.Graphics.DrawString("Tag/Item", drawFont, Brushes.Black, rectFixed, sf)
            ' Rate and MRP titles follow the Config switches, not the Sales_Print_Ini Print
            ' entries, so an overridden column box is titled only when its Config switch is also
            ' 1.
            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then e.Graphics.DrawString("Rate", drawFont, Brushes.Black, rectNetRate, sfRight)
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString("MRP", drawFont, Brushes.Black, rectMRPitem, sfRight)
            e.Graphics.DrawString("Qty", drawFont, Brushes.Black, rectMRPQty, sfRight)
            e.Graphics.DrawString("Amt", drawFont, Brushes.Black, rectNetAmt, sfRight)

            ' rectDetail becomes the frame of the whole item table. It starts just under the
            ' heading with zero height and is stretched after the loop down to the bottom of the
            ' last amount box drawn.
            rectDetail = New Rectangle(rectFixed.Left, rectFixed.Top + rectFixed.Height, q, 0)

            Dim trnCol As Integer
            Dim ItQty As Double
            Dim BillBasAmt, BillNetAmt, QtyNetAmt As Double
            Dim ItemNetAmt As Double
            Dim ItemVatPerc As Double
            Dim ItemVatAmt As Double
            Dim NetRate As Double
            Dim ItemDiscPerc, ItemDiscAmt, OffDiscAmt As Double
            Dim ExchDiscAmt, ItemDisc2Amt As Double
            Dim ItemExchAmt As Double
            Dim CashDiscPerc, CashDiscAmt As Double
            Dim CashDisc2Perc, CashDisc2Amt As Double
            Dim RefBillNo As String
            Dim ItemOffer As String
            Dim ssAmount As Double
            Dim MRPRate As Double
            Dim ItmCd As Long
            Dim VariantStkCd As Integer
            Dim BatchRow, ItemRow, GstRow, UnitRow As Integer
            Dim ItName As String
            Dim FreeQty As Double

            Dim VarId, BrandName, StyleName, VarDesign As String
            Dim ColorName, SizeName As String
            Dim GenderName, MatName As String

            'Delivery BillParts Variable Decl.......
            Dim DelivStr As String = String.Empty
            Dim DelQty As Double
            Dim DelMRP, DelRate As Double


            'Pass Items Variable Declarations....
            Dim PassStr As String = String.Empty
            Dim PassQty As Double
            Dim PassAmt As Double
            Dim PassBillAmt As Double


            'SalesMan Billing ....
            Dim SmanStr As String = String.Empty

            'Font Declaration for Line Items....
            Dim Int_Item_Font_Name As String = FontName
            Dim Int_Item_Font_Size As Integer = 8
            Dim Int_Item_Font_Bold As Boolean = False
            Dim ItemNameFont As Font = FntDefault
            Dim ItmRateFont As Font = FntDefault
            Dim ItmMRPFont As Font = FntDefault
            Dim ItmQtyFont As Font = FntDefault
            Dim ItmAmtFont As Font = FntDefault

            ' trnCol counts every non-void detail row, sold or returned. It drives the dotted
            ' separators, the Sno of customer offers and the Items count printed beside the
            ' totals.
            trnCol = 0

            ' Bill-level figures come from the first Dv_Head row. Val turns blank or non-numeric
            ' text into 0, so a missing amount simply skips its total row further down.
            BillBasAmt = Val(Dv_Head(0).Item("Bill_Basic_Amt").ToString)
            BillNetAmt = Val(Dv_Head(0).Item("Bill_Net_Amt").ToString)
            BillDiscAmt = Val(Dv_Head(0).Item("Bill_Item_Disc_Amt").ToString)
            CashDiscPerc = Val(Dv_Head(0).Item("Bill_Cash_Disc1_Perc").ToString)
            CashDiscAmt = Val(Dv_Head(0).Item("Bill_Cash_Disc1_Amt").ToString)
            ItemDisc2Amt = Val(Dv_Head(0).Item("Bill_Item_Disc2_Amt").ToString)
            CashDisc2Perc = Val(Dv_Head(0).Item("Bill_Cash_Disc2_Perc").ToString)
            CashDisc2Amt = Val(Dv_Head(0).Item("Bill_Cash_Disc2_Amt").ToString)
            ExchDiscAmt = Val(Dv_Head(0).Item("Bill_Exchange_amt").ToString)
            ' ItemVatAmt is read here from the header, but inside the loop each detail row
            ' overwrites it with its own value.
            ItemVatAmt = Val(Dv_Head(0).Item("Bill_Vat_Amt").ToString)
            Dim BillSrvChrAmt As Double = Val(Dv_Head(0).Item("Bill_Paym_SrvChrg_Amt").ToString)
            Dim BillTCSAmt As Double = Val(Dv_Head(0).Item("Bill_TCS_Amt").ToString)
            Dim BillPackingAmt As Double = Val(Dv_Head(0).Item("Bill_Packing_Amt").ToString)
            Dim BillFrightAmt As Double = Val(Dv_Head(0).Item("Bill_Freight_Amt").ToString)
            Dim BillRoundOffAmt As Double = Val(Dv_Head(0).Item("Bill_Round_Off_Amt").ToString)
            Dim BillRedeemAmt As Double = Val(Dv_Head(0).Item("Bill_Redeem_Dis_amt").ToString)
            Dim CashTender As Double = Val(Dv_Head(0).Item("Bill_Paym_Cash_Tender").ToString)
            Dim CashRet As Double = Val(Dv_Head(0).Item("Bill_Paym_Cash_Return").ToString)


            TotQty = Val(Dv_Head(0).Item("Bill_Total_Qty").ToString)
            GrossAmt = BillBasAmt
            NetAmt = BillNetAmt

            ItemOffer = ""

            ' Savings start from the two bill-level cash discounts, and the loop adds each paid
            ' line's MRP markdown plus its item and offer discounts. For example, cash discounts
            ' of 10 and 5, plus one line of 2 at MRP 120 selling at 100 with a 15 item discount,
            ' give 15 + 40 + 15 = 70.
            SavedAmt = CashDiscAmt + CashDisc2Amt

            ' All five item fonts start as Verdana 8 regular. The Sales_Print_Ini overrides inside
            ' the loop replace them, and a replacement stays in force for every later line of the
            ' bill.
            ItemNameFont = New Font("Verdana", 8, FontStyle.Regular)
            ItmRateFont = New Font("Verdana", 8, FontStyle.Regular)
            ItmMRPFont = New Font("Verdana", 8, FontStyle.Regular)
            ItmQtyFont = New Font("Verdana", 8, FontStyle.Regular)
            ItmAmtFont = New Font("Verdana", 8, FontStyle.Regular)

            ' Line item rows use LineItemHeight from the settings, converted with CInt. The
            ' heading above was laid out at 20, before this change.
            RowRestLine = CInt(Sales_Print_Ini.LineItemHeight)

            'Line Items Loop Print....
            For LoopCnt As Integer = 0 To Dv_Dtl.Count - 1

                ' Rows with any voided quantity are skipped entirely: they are not counted in
                ' trnCol, not drawn, and not added to any total or text record.
                If Val(Dv_Dtl(LoopCnt).Item("Bill_Void_Qty").ToString) = 0 Then

                    ' ItmCd is the detail's item code used to find the Dv_Item row. ItName starts
                    ' as the detail's name in upper case and is replaced by the master name when
                    ' the item is found.
                    ItmCd = Val(Dv_Dtl(LoopCnt).Item("Bill_Item_Code").ToString)
                    ItName = Trim(Dv_Dtl(LoopCnt).Item("Bill_Item_Name").ToString).ToUpper

                    ' Every per-line figure goes through Val, so a blank field reads as 0. These
                    ' values decide below whether the row is a paid line, a free-only line or a
                    ' return.
                    ItQty = Val(Dv_Dtl(LoopCnt).Item("Bill_Qty").ToString)
                    FreeQty = Val(Dv_Dtl(LoopCnt).Item("Bill_Free_Qty").ToString)
                    NetRate = Val(Dv_Dtl(LoopCnt).Item("Bill_Selling").ToString)
                    MRPRate = Val(Dv_Dtl(LoopCnt).Item("Bill_Mrp").ToString)
                    ItemDiscPerc = Val(Dv_Dtl(LoopCnt).Item("Bill_Item_Disc_Perc").ToString)
                    ItemDiscAmt = Val(Dv_Dtl(LoopCnt).Item("Bill_Item_Disc_Amt").ToString)
                    OffDiscAmt = Val(Dv_Dtl(LoopCnt).Item("Bill_Item_Disc2_Amt").ToString)
                    ItemExchAmt = Val(Dv_Dtl(LoopCnt).Item("Bill_Exchange_amt").ToString)
                    QtyNetAmt = Val(Dv_Dtl(LoopCnt).Item("Bill_Basic_Amt").ToString)
                    ItemNetAmt = Val(Dv_Dtl(LoopCnt).Item("Bill_Net_Amt").ToString)
                    ItemVatAmt = Val(Dv_Dtl(LoopCnt).Item("Bill_Vat_Amt").ToString)
                    ItemVatPerc = Val(Dv_Dtl(LoopCnt).Item("Bill_Vat_Perc").ToString)
                    ItemOffer = Trim(Dv_Dtl(LoopCnt).Item("Bill_Cust_Offer").ToString)

                    ' The batch row links to a variant row: the batch code finds a Dv_Batch row,
                    ' whose Batch_Variant_Code then finds a Dv_Variant row. VariantStkCd stays -1
                    ' when either lookup fails, and all variant names then stay empty.
                    BatchRow = Dv_Batch.Find(Val(Dv_Dtl(LoopCnt).Item("Bill_Batch_Code").ToString))
                    VariantStkCd = -1
                    If BatchRow >= 0 Then VariantStkCd = Dv_Variant.Find(Val(Dv_Batch(BatchRow).Item("Batch_Variant_Code").ToString))

                    'Variant Item Scan And Name Concat...
                    VarId = "" : BrandName = "" : StyleName = ""
                    VarDesign = "" : ColorName = "" : SizeName = ""
                    GenderName = "" : MatName = ""

                    ' Concatenating an empty string turns a DBNull field into empty text, so a
                    ' missing variant attribute reads as blank and is skipped when the description
                    ' is built.
                    If VariantStkCd >= 0 Then
                        VarId = Dv_Variant(VariantStkCd).Item("Var_ID") & ""
                        BrandName = Dv_Variant(VariantStkCd).Item("Brand_Name") & ""
                        StyleName = Dv_Variant(VariantStkCd).Item("Style_Name") & ""

                        VarDesign = Dv_Variant(VariantStkCd).Item("Var_Design_Code") & ""

                        ColorName = Dv_Variant(VariantStkCd).Item("Colour_Name") & ""
                        SizeName = Dv_Variant(VariantStkCd).Item("Size_Name") & ""
                        GenderName = Dv_Variant(VariantStkCd).Item("Gender_Name") & ""
                        MatName = Dv_Variant(VariantStkCd).Item("Material_Name") & ""
                    End If

                    ' The item master row overrides the detail's name and supplies the decimals,
                    ' remind settings, HSN and item code. Each of these is reset first, so nothing
                    ' carries over from the previous line when the item is not found.
                    ItemRow = Dv_Item.Find(ItmCd)
                    DecPoint = 0 : BominNum = 0 : ReminQty = 0 : DescLangStr = String.Empty : ItemCodeStr = "" : SmanName = String.Empty

                    ' HSN defaults to a single space. The HSN row below treats that as absent,
                    ' because it prints only values longer than two characters.
                    HSN = " "

                    If ItemRow >= 0 Then
                        ' DecPoint sets how many decimals every quantity of this line prints with,
                        ' and it stays 0 when the item is not found.
                        DecPoint = Val(Dv_Item(ItemRow).Item("item_decimal").ToString)
                        BominNum = Val(Dv_Item(ItemRow).Item("item_is_remind").ToString)
                        ReminQty = Val(Dv_Item(ItemRow).Item("item_remind_qty").ToString)
                        HSN = Dv_Item(ItemRow).Item("Item_Gst_HSN").ToString()
                        ItemCodeStr = Trim(Dv_Item(ItemRow).Item("Item_ID").ToString)
                        ' When the batch has a variant, its Var_ID replaces the master Item_ID as
                        ' the code printed on the description row.
                        If VarId <> "" Then ItemCodeStr = VarId
                        ItName = Trim(Dv_Item(ItemRow).Item("item_name").ToString).ToUpper

                        ' A regional short name is used only when Prop_Regional_Langauge names a
                        ' font, the item's Item_ID is not 0 and the short name is not blank.
                        ' DescLangStr then switches the name and description rows to that font.
                        If Trim(Dv_Item(ItemRow).Item("Item_ID").ToString) <> "0" And Prop_Regional_Langauge <> String.Empty Then
                            If Trim(Dv_Item(ItemRow).Item("item_lngShort_Name").ToString) <> "" Then
                                DescLangStr = Trim(Dv_Item(ItemRow).Item("item_lngShort_Name").ToString)
                            End If
                        End If
                    End If

                    ' MRP is never printed below the selling rate: a lower or zero MRP is raised
                    ' to NetRate, which also makes that line's markdown savings zero. For example,
                    ' MRP 0 with rate 50 prints MRP 50 and saves nothing.
                    If MRPRate < NetRate Then MRPRate = NetRate

                    'Irregular Delivery Billing Portions
                    DelQty = 0
                    ' The delivered quantity is looked up by the detail row's Bill_sno in
                    ' Dv_DelivDtl. It is reset to 0 for each line, so only lines with a delivery
                    ' record carry one.
                    If Dv_DelivDtl.Count > 0 Then
                        ItemRow = Dv_DelivDtl.Find(Val(Dv_Dtl(LoopCnt).Item("Bill_sno").ToString))
                        If ItemRow >= 0 Then
                            DelQty = Dv_DelivDtl(ItemRow).Item("Deliv_Qty").ToString()
                            ' The quantity is rounded to the item's decimals by formatting it and
                            ' converting the text back to Double. For example, 2.456 with DecPoint
                            ' 2 becomes 2.46, and with DecPoint 0 the #0 pattern makes it 2.
                            DelQty = Format((DelQty), IIf(DecPoint = 0, "#0", "#0." & New String("0", DecPoint)))
                        End If
                    End If


                    ' The line's salesman is found through Dv_SalesMan_Dtl by Bill_sno, and then
                    ' in Dv_SalesMan_Mast by SalesMan_Code. The name goes onto the description
                    ' row, and the Id is gathered into SmanStr.
                    If Dv_SalesMan_Dtl.Count > 0 Then
                        ItemRow = Dv_SalesMan_Dtl.Find(Val(Dv_Dtl(LoopCnt).Item("Bill_sno").ToString))
                        If ItemRow >= 0 Then
                            GstRow = Dv_SalesMan_Mast.Find(Val(Dv_SalesMan_Dtl(ItemRow).Item("SalesMan_Code").ToString))
                            If GstRow >= 0 Then
                                SmanName = Dv_SalesMan_Mast(GstRow).Item("SalesMan_Name").ToString
                                ' Wrapping both SmanStr and the Id in commas makes InStr match
                                ' whole Ids only, so Id 1 is not taken as present in 12,31. Each
                                ' Id is added once, and a line break goes in first when the list
                                ' would pass 40 characters.
                                If InStr("," & SmanStr & ",", "," & Dv_SalesMan_Mast(GstRow).Item("SalesMan_Id").ToString & ",") = 0 Then
                                    If Len(SmanStr & "," & Dv_SalesMan_Mast(GstRow).Item("SalesMan_Id").ToString) > 40 Then SmanStr = SmanStr & vbCrLf
                                    If SmanStr <> "" Then SmanStr = SmanStr & ","
                                    SmanStr = SmanStr & Dv_SalesMan_Mast(GstRow).Item("SalesMan_Id").ToString
                                End If
                            End If
                        End If
                    End If


                    ' trnCol is bumped before the paid/return split, so return lines also take a
                    ' number.
                    trnCol = trnCol + 1

                    ' A row counts as a sale when it has a paid or a free quantity. A row with
                    ' neither, including zero or negative quantities, goes to the return branch at
                    ' the bottom of the loop.
                    If ItQty > 0 Or FreeQty > 0 Then
                        ' The quantity gets as many decimals as the item's DecPoint, so 1.5 with
                        ' DecPoint 2 prints 1.50. MaxUnitDec keeps the largest DecPoint seen, so
                        ' the total quantity can be printed with the same precision.
                        DescStr = Format((ItQty), IIf(DecPoint = 0, "#0", "#0." & New String("0", DecPoint)))
                        If DecPoint > MaxUnitDec Then MaxUnitDec = DecPoint
                        ItHead = LSet(Mid(ItName, 1, q - 22), (q - 22)) & RSet(Format(CDbl(NetRate), Format_AmtWithPaise), 7) & RSet(DescStr, 7) & RSet(Format(CDbl(QtyNetAmt), Format_AmtWithPaise), 8)
                        ' Each line starts under the last box of the previous line, which may be a
                        ' free, discount, exchange or delivered row. The first line starts under
                        ' the second heading row.
                        yPos = rectFixed.Top + rectFixed.Height
                        ' The dotted separator is drawn from the second counted line on. Because
                        ' trnCol also counts returns, the first paid line gets one if a return
                        ' came before it in Dv_Dtl.
                        If trnCol > 1 Then
                            drawPen.Color = Color.Gray
                            drawPen.DashStyle = Drawing2D.DashStyle.Dot
                            e.Graphics.DrawLine(drawPen, xPos, yPos, q, yPos)
                        End If

                        Dim MainStr As String = ""
                        Dim ItemDescStr As String = ""
                        ' The first of three rows per line shows the HSN and GST rate across the
                        ' full width. An HSN of two characters or fewer is replaced by a blank, so
                        ' only the GST part carries a value.
                        Dim rectFullName As Rectangle = New Rectangle(xPos, yPos, q, RowRestLine)
                        MainStr = "HSN : "
                        If Len(HSN) > 2 Then
                            MainStr &= HSN
                        Else
                            MainStr &= " "
                        End If
                        MainStr = MainStr & "/GST : " & Format(ItemVatPerc, Format_AmtWithPaise) & "%"
                        e.Graphics.DrawString(MainStr, ItemNameFont, Brushes.Black, rectFullName, sf)

                        yPos = rectFullName.Top + rectFullName.Height
                        rectFullName = New Rectangle(xPos, yPos, q, RowRestLine)
                        ' The second row is the description: the item code, then "/" and the
                        ' regional or plain name, then "_"-joined brand, style, size and colour,
                        ' "/" and the design code, and "-" and the salesman name. Each part is
                        ' added only when it is not empty; for example, code A1, name SHIRT, size
                        ' M and salesman SM give A1/SHIRT_M-SM.
                        ItemDescStr = ItemCodeStr
                        If DescLangStr <> "" Then ItemDescStr = ItemDescStr & "/" & DescLangStr Else ItemDescStr = ItemDescStr & "/" & ItName
                        If BrandName <> "" Then ItemDescStr = ItemDescStr & "_" & BrandName
                        If StyleName <> "" Then ItemDescStr = ItemDescStr & "_" & StyleName
                        If SizeName <> "" Then ItemDescStr = ItemDescStr & "_" & SizeName
                        If ColorName <> "" Then ItemDescStr = ItemDescStr & "_" & ColorName
                        If VarDesign <> "" Then ItemDescStr = ItemDescStr & "/" & VarDesign
                        If SmanName <> "" Then ItemDescStr = ItemDescStr & "-" & SmanName
                        If DescLangStr <> "" Then

                            ' With a regional short name, the whole description row is drawn in
                            ' the Prop_Regional_Langauge face at Language_Font_Size, keeping the
                            ' item font's style.
                            Draw_With_Temp_Font(e.Graphics, ItemDescStr, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, ItemNameFont.Style), Brushes.Black, rectFullName, sf)
                        Else
                            e.Graphics.DrawString(ItemDescStr, ItemNameFont, Brushes.Black, rectFullName, sf)
                        End If


                        yPos = rectFullName.Top + rectFullName.Height

                        ' The third row holds the figures, so the column layout is rebuilt at the
                        ' new yPos using the same four cases as the heading. Unlike the heading,
                        ' the overrides here also take a Height and a font from Sales_Print_Ini.
                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                            rectFixed = New Rectangle(xPos, yPos, q * 0.24, RowRestLine)
                            rectMRPitem = New Rectangle(rectFixed.Left + rectFixed.Width, rectFixed.Top, q * 0.19, RowRestLine)
                            rectNetRate = New Rectangle(rectMRPitem.Left + rectMRPitem.Width, rectMRPitem.Top, q * 0.19, RowRestLine)
                            rectMRPQty = New Rectangle(rectNetRate.Left + rectNetRate.Width, rectNetRate.Top, q * 0.14, RowRestLine)
                            rectNetAmt = New Rectangle(rectMRPQty.Left + rectMRPQty.Width, rectMRPQty.Top, q * 0.24, RowRestLine)
                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                            rectFixed = New Rectangle(xPos, yPos, q * 0.3, RowRestLine)
                            rectMRPQty = New Rectangle(rectFixed.Left + rectFixed.Width, rectFixed.Top, q * 0.35, RowRestLine)
                            rectNetAmt = New Rectangle(rectMRPQty.Left + rectMRPQty.Width, rectMRPQty.Top, q * 0.35, RowRestLine)
                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                            rectFixed = New Rectangle(xPos, yPos, q * 0.27, RowRestLine)
                            rectMRPitem = New Rectangle(rectFixed.Left + rectFixed.Width, rectFixed.Top, q * 0.23, RowRestLine)
                            rectMRPQty = New Rectangle(rectMRPitem.Left + rectMRPitem.Width, rectMRPitem.Top, q * 0.2, RowRestLine)
                            rectNetAmt = New Rectangle(rectMRPQty.Left + rectMRPQty.Width, rectMRPQty.Top, q * 0.3, RowRestLine)
                        Else
                            rectFixed = New Rectangle(xPos, yPos, q * 0.27, RowRestLine)
                            rectNetRate = New Rectangle(rectFixed.Left + rectFixed.Width, rectFixed.Top, q * 0.23, RowRestLine)
                            rectMRPQty = New Rectangle(rectNetRate.Left + rectNetRate.Width, rectNetRate.Top, q * 0.2, RowRestLine)
                            rectNetAmt = New Rectangle(rectMRPQty.Left + rectMRPQty.Width, rectMRPQty.Top, q * 0.3, RowRestLine)
                        End If

                        With Sales_Print_Ini
                            If Val(Sales_Print_Ini.Print_Item_Desc(Sales_Print_Ini.Print)) = 1 Then
                                ' An overridden description column also brings its own height,
                                ' which sets how far the next row moves down, and its own font. An
                                ' empty font name falls back to FontName, a size of zero or less
                                ' falls back to 8, and any non-zero FontBold value means bold.
                                rectFixed = New Rectangle(Val(.Print_Item_Desc(.Left)), yPos, Val(.Print_Item_Desc(.Width)), Val(.Print_Item_Desc(.Height)))
                                Int_Item_Font_Name = .Print_Item_Desc(.FontName)
                                If Int_Item_Font_Name = String.Empty Then Int_Item_Font_Name = FontName
                                Int_Item_Font_Size = Val(.Print_Item_Desc(.FontSize))
                                If Int_Item_Font_Size <= 0 Then Int_Item_Font_Size = 8
                                Int_Item_Font_Bold = IIf(Val(.Print_Item_Desc(.FontBold)) <> 0, True, False)

                                Dim FontStyle As FontStyle = FontStyle.Regular
                                If Int_Item_Font_Bold = True Then FontStyle = FontStyle.Bold
                                ItemNameFont = New Font(Int_Item_Font_Name, Int_Item_Font_Size, FontStyle)
                            End If
                            If Val(Sales_Print_Ini.Print_Item_Rate(Sales_Print_Ini.Print)) = 1 Then
                                rectNetRate = New Rectangle(Val(.Print_Item_Rate(.Left)), yPos, Val(.Print_Item_Rate(.Width)), Val(.Print_Item_Rate(.Height)))
                                Int_Item_Font_Name = .Print_Item_Rate(.FontName)
                                If Int_Item_Font_Name = String.Empty Then Int_Item_Font_Name = FontName
                                Int_Item_Font_Size = Val(.Print_Item_Rate(.FontSize))
                                If Int_Item_Font_Size <= 0 Then Int_Item_Font_Size = 8
                                Int_Item_Font_Bold = IIf(Val(.Print_Item_Rate(.FontBold)) <> 0, True, False)

                                Dim FontStyle As FontStyle = FontStyle.Regular
                                If Int_Item_Font_Bold = True Then FontStyle = FontStyle.Bold
                                ItmRateFont = New Font(Int_Item_Font_Name, Int_Item_Font_Size, FontStyle)
                            End If
                            If Val(Sales_Print_Ini.Print_Item_MRP(Sales_Print_Ini.Print)) = 1 Then
                                rectMRPitem = New Rectangle(Val(.Print_Item_MRP(.Left)), yPos, Val(.Print_Item_MRP(.Width)), Val(.Print_Item_MRP(.Height)))
                                Int_Item_Font_Name = .Print_Item_MRP(.FontName)
                                If Int_Item_Font_Name = String.Empty Then Int_Item_Font_Name = FontName
                                Int_Item_Font_Size = Val(.Print_Item_MRP(.FontSize))
                                If Int_Item_Font_Size <= 0 Then Int_Item_Font_Size = 8
                                Int_Item_Font_Bold = IIf(Val(.Print_Item_MRP(.FontBold)) <> 0, True, False)

                                Dim FontStyle As FontStyle = FontStyle.Regular
                                If Int_Item_Font_Bold = True Then FontStyle = FontStyle.Bold
                                ItmMRPFont = New Font(Int_Item_Font_Name, Int_Item_Font_Size, FontStyle)
                            End If
                            If Val(Sales_Print_Ini.Print_Item_Qty(Sales_Print_Ini.Print)) = 1 Then
                                rectMRPQty = New Rectangle(Val(.Print_Item_Qty(.Left)), yPos, Val(.Print_Item_Qty(.Width)), Val(.Print_Item_Qty(.Height)))
                                Int_Item_Font_Name = .Print_Item_Qty(.FontName)
                                If Int_Item_Font_Name = String.Empty Then Int_Item_Font_Name = FontName
                                Int_Item_Font_Size = Val(.Print_Item_Qty(.FontSize))
                                If Int_Item_Font_Size <= 0 Then Int_Item_Font_Size = 8
                                Int_Item_Font_Bold = IIf(Val(.Print_Item_Qty(.FontBold)) <> 0, True, False)

                                Dim FontStyle As FontStyle = FontStyle.Regular
                                If Int_Item_Font_Bold = True Then FontStyle = FontStyle.Bold
                                ItmQtyFont = New Font(Int_Item_Font_Name, Int_Item_Font_Size, FontStyle)
                            End If
                            If Val(Sales_Print_Ini.Print_Item_Amt(Sales_Print_Ini.Print)) = 1 Then
                                rectNetAmt = New Rectangle(Val(.Print_Item_Amt(.Left)), yPos, Val(.Print_Item_Amt(.Width)), Val(.Print_Item_Amt(.Height)))
                                Int_Item_Font_Name = .Print_Item_Amt(.FontName)
                                If Int_Item_Font_Name = String.Empty Then Int_Item_Font_Name = FontName
                                Int_Item_Font_Size = Val(.Print_Item_Amt(.FontSize))
                                If Int_Item_Font_Size <= 0 Then Int_Item_Font_Size = 8
                                Int_Item_Font_Bold = IIf(Val(.Print_Item_Amt(.FontBold)) <> 0, True, False)

                                Dim FontStyle As FontStyle = FontStyle.Regular
                                If Int_Item_Font_Bold = True Then FontStyle = FontStyle.Bold
                                ItmAmtFont = New Font(Int_Item_Font_Name, Int_Item_Font_Size, FontStyle)
                            End If
                        End With
                        ' A line with a paid quantity prints name, rate, MRP, quantity and amount
                        ' in the item fonts. On this row only the regional short name or the plain
                        ' name is shown, not the full description.
                        If ItQty > 0 Then
                            If DescLangStr <> "" Then
                                Draw_With_Temp_Font(e.Graphics, DescLangStr, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, ItemNameFont.Style), Brushes.Black, rectFixed, sf)
                            Else
                                e.Graphics.DrawString(ItName, ItemNameFont, Brushes.Black, rectFixed, sf)
                            End If

                            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then e.Graphics.DrawString(Format(CDbl(NetRate), Format_AmtWithPaise), ItmRateFont, Brushes.Black, rectNetRate, sfRight)
                            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString(Format(CDbl(MRPRate), Format_AmtWithPaise), ItmMRPFont, Brushes.Black, rectMRPitem, sfRight)
                            e.Graphics.DrawString(DescStr, ItmQtyFont, Brushes.Black, rectMRPQty, sfRight)
                            e.Graphics.DrawString(Format(CDbl(QtyNetAmt), Format_AmtWithPaise), ItmAmtFont, Brushes.Black, rectNetAmt, sfRight)

                            ' Only paid lines add the MRP markdown to savings, as (MRP - rate) ×
                            ' quantity. For example, MRP 120, rate 100 and quantity 3 add 60.
                            SavedAmt = SavedAmt + (MRPRate - NetRate) * ItQty
                        ElseIf FreeQty > 0 And ItQty = 0 Then

                            ' A free-only line prints the free quantity in the Qty column and the
                            ' word Free instead of an amount, all in bold, with Free one point
                            ' larger.
                            DescStr = Format((FreeQty), IIf(DecPoint = 0, "#0", "#0." & New String("0", DecPoint)))
                            ' If the item has a regional short name, it replaces the plain name on
                            ' the free-only row and is drawn bold in the regional face.
                            If DescLangStr <> "" Then
                                Draw_With_Temp_Font(e.Graphics, DescLangStr, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontStyle.Bold), Brushes.Black, rectFixed, sf)
                            Else
                                Draw_With_Temp_Font(e.Graphics, ItName, New Font(ItemNameFont.Name, ItemNameFont.Size, FontStyle.Bold), Brushes.Black, rectFixed, sf)
                            End If

                            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then Draw_With_Temp_Font(e.Graphics, Format(CDbl(NetRate), Format_AmtWithPaise), New Font(ItmRateFont.Name, ItmRateFont.Size, FontStyle.Bold), Brushes.Black, rectNetRate, sfRight)
                            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then Draw_With_Temp_Font(e.Graphics, Format(CDbl(MRPRate), Format_AmtWithPaise), New Font(ItmMRPFont.Name, ItmMRPFont.Size, FontStyle.Bold), Brushes.Black, rectMRPitem, sfRight)
                            Draw_With_Temp_Font(e.Graphics, DescStr, New Font(ItmQtyFont.Name, ItmQtyFont.Size, FontStyle.Bold), Brushes.Black, rectMRPQty, sfRight)
                            Draw_With_Temp_Font(e.Graphics, "Free", New Font(ItmAmtFont.Name, ItmAmtFont.Size + 1, FontStyle.Bold), Brushes.Black, rectNetAmt, sfRight)
                        End If


                        ' A line with both paid and free quantities gets an extra 15-high row
                        ' labelled Free Qty that holds only the free quantity.
                        If FreeQty > 0 And ItQty > 0 Then

                            DescStr = Format((FreeQty), IIf(DecPoint = 0, "#0", "#0." & New String("0", DecPoint)))
                            yPos = rectFixed.Top + rectFixed.Height
                            ' The label box runs from the left edge up to where the Qty column
                            ' starts. The other column boxes keep their left and width but move to
                            ' the new row at height 15, so later extra rows and the table frame
                            ' follow on from this row.
                            rectFixed = New Rectangle(xPos, yPos, rectMRPQty.Left, 15)

                            rectNetRate = New Rectangle(rectNetRate.Left, rectFixed.Top, rectNetRate.Width, 15)
                            rectMRPQty = New Rectangle(rectMRPQty.Left, rectNetRate.Top, rectMRPQty.Width, 15)
                            rectNetAmt = New Rectangle(rectNetAmt.Left, rectMRPQty.Top, rectNetAmt.Width, 15)

                            Str1 = "Free Qty"

                            Draw_With_Temp_Font(e.Graphics, Str1, New Font(ItemNameFont.Name, ItemNameFont.Size + 1, FontStyle.Bold), Brushes.Black, rectFixed, sf)
                            Draw_With_Temp_Font(e.Graphics, DescStr, New Font(ItmQtyFont.Name, ItmQtyFont.Size + 1, FontStyle.Bold), Brushes.Black, rectMRPQty, sfRight)

                        End If

                        '-------------------------------
                        If ItemDiscAmt <> 0 Then
                            ' The discount row prints only when Print_ItemDiscount is on, but its
                            ' amount is added to savings either way. A non-zero percentage is
                            ' appended with two decimals, for example "Discount 10.00 %".
                            If Sales_Print_Ini.Print_ItemDiscount = True Then
                                yPos = rectFixed.Top + rectFixed.Height
                                ' Discount, offer and exchange rows widen the label box up to the
                                ' Amt column, because only the amount column is filled on these
                                ' rows.
                                rectFixed = New Rectangle(xPos, yPos, rectNetAmt.Left, 15)

                                rectNetRate = New Rectangle(rectNetRate.Left, rectFixed.Top, rectNetRate.Width, 15)
                                rectMRPQty = New Rectangle(rectMRPQty.Left, rectNetRate.Top, rectMRPQty.Width, 15)
                                rectNetAmt = New Rectangle(rectNetAmt.Left, rectMRPQty.Top, rectNetAmt.Width, 15)
                                Str1 = "Discount"
                                If ItemDiscPerc <> 0 Then Str1 = Str1 & " " & Format(CDbl(ItemDiscPerc), "#0.00") & " %"
                                e.Graphics.DrawString(Str1, ItemNameFont, Brushes.Black, rectFixed, sf)
                                Draw_With_Temp_Font(e.Graphics, Format(CDbl(ItemDiscAmt), Format_AmtWithPaise), New Font(ItmAmtFont.Name, ItmAmtFont.Size, FontStyle.Regular), Brushes.Black, rectNetAmt, sfRight)
                            End If
                            SavedAmt = SavedAmt + ItemDiscAmt
                        End If
                        '-------------------------------
                        If OffDiscAmt <> 0 Then
                            ' The offer discount follows the same rule as the item discount: it is
                            ' printed only with Print_ItemDiscount but is always added to savings.
                            If Sales_Print_Ini.Print_ItemDiscount = True Then
                                yPos = rectFixed.Top + rectFixed.Height
                                rectFixed = New Rectangle(xPos, yPos, rectNetAmt.Left, 15)

                                rectNetRate = New Rectangle(rectNetRate.Left, rectFixed.Top, rectNetRate.Width, 15)
                                rectMRPQty = New Rectangle(rectMRPQty.Left, rectNetRate.Top, rectMRPQty.Width, 15)
                                rectNetAmt = New Rectangle(rectNetAmt.Left, rectMRPQty.Top, rectNetAmt.Width, 15)
                                Str1 = "Offer Dis"
                                e.Graphics.DrawString(Str1, ItemNameFont, Brushes.Black, rectFixed, sf)
                                Draw_With_Temp_Font(e.Graphics, Format(CDbl(OffDiscAmt), Format_AmtWithPaise), New Font(ItmAmtFont.Name, ItmAmtFont.Size, FontStyle.Regular), Brushes.Black, rectNetAmt, sfRight)
                            End If
                            SavedAmt = SavedAmt + OffDiscAmt
                        End If
                        '-------------------------------
                        If ItemExchAmt <> 0 Then
                            ' The exchange row prints whenever the line has an exchange amount,
                            ' with no setting to hide it, and its amount is not added to savings.
                            yPos = rectFixed.Top + rectFixed.Height
                            rectFixed = New Rectangle(xPos, yPos, rectNetAmt.Left, 15)

                            rectNetRate = New Rectangle(rectNetRate.Left, rectFixed.Top, rectNetRate.Width, 15)
                            rectMRPQty = New Rectangle(rectMRPQty.Left, rectNetRate.Top, rectMRPQty.Width, 15)
                            rectNetAmt = New Rectangle(rectNetAmt.Left, rectMRPQty.Top, rectNetAmt.Width, 15)
                            Str1 = "Exchange Dis"
                            e.Graphics.DrawString(Str1, ItemNameFont, Brushes.Black, rectFixed, sf)
                            Draw_With_Temp_Font(e.Graphics, Format(CDbl(ItemExchAmt), Format_AmtWithPaise), New Font(ItmAmtFont.Name, ItmAmtFont.Size, FontStyle.Regular), Brushes.Black, rectNetAmt, sfRight)
                        End If

                        'Printing Delivery Qty............
                        If Sales_Print_Ini.Print_Delivery_Prefix <> "" And Val(DelQty) > 0 Then
                            ' With a delivery prefix set, a delivered quantity is printed under
                            ' the line as "Delivered" with the prefix and the quantity. DelQty is
                            ' then cleared, so the same quantity is not also listed in the Home
                            ' Delivery section.
                            DescStr = Format((DelQty), IIf(DecPoint = 0, "#0", "#0." & New String("0", DecPoint)))
                            DescStr = Sales_Print_Ini.Print_Delivery_Prefix & " " & DescStr

                            yPos = rectFixed.Top + rectFixed.Height
                            rectFixed = New Rectangle(xPos, yPos, rectMRPQty.Left, 15)

                            rectNetRate = New Rectangle(rectNetRate.Left, rectFixed.Top, rectNetRate.Width, 15)
                            rectMRPQty = New Rectangle(rectMRPQty.Left, rectNetRate.Top, rectMRPQty.Width, 15)
                            rectNetAmt = New Rectangle(rectNetAmt.Left, rectMRPQty.Top, rectNetAmt.Width, 15)

                            Str1 = "Delivered"
                            Draw_With_Temp_Font(e.Graphics, Str1, New Font(ItemNameFont.Name, ItemNameFont.Size + 1, FontStyle.Bold), Brushes.Black, rectFixed, sf)
                            Draw_With_Temp_Font(e.Graphics, DescStr, New Font(ItmQtyFont.Name, ItmQtyFont.Size + 1, FontStyle.Bold), Brushes.Black, rectMRPQty, sfRight)
                            DelQty = 0
                        End If


                        ' Without a prefix, the delivered quantity is gathered into DelivStr
                        ' instead, as the name (first 18 characters, padded), rate and quantity
                        ' joined by "-+-", one record per line, for the Delivered Product List
                        ' printed later.
                        If Val(DelQty) > 0 Then
                            DescStr = Format(Val(DelQty), IIf(DecPoint = 0, "#0", "#0." & New String("0", DecPoint)))
                            If DelivStr <> String.Empty Then DelivStr = DelivStr & vbCrLf
                            DelivStr = DelivStr & LSet(Mid(ItName, 1, 18), 18) & "-+-" & Format(CDbl(NetRate), Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(DescStr, 7)
                        End If

                        'Rem Part Printing....
                        If ItemOffer <> String.Empty Then
                            If PrintItemOffer <> String.Empty Then PrintItemOffer = PrintItemOffer & vbCrLf
                            ' Offer records hold the 1-based line number padded to 5, up to 20
                            ' characters of offer text, and the line's bill quantity.
                            PrintItemOffer = PrintItemOffer & LSet((trnCol), 5) & "-+-" & Mid(ItemOffer, 1, 20) & "-+-" & RSet(Format((ItQty), IIf(DecPoint = 0, "#0", "#0." & New String("0", DecPoint))), 7)
                        End If

                        ' A line goes on the pass list when the item's remind flag is positive and
                        ' its quantity exceeds item_remind_qty, for example remind quantity 2 and
                        ' quantity 3. The record holds name, quantity and net amount, and
                        ' PassBillAmt sums the net amounts.
                        If Val(BominNum) > 0 And Val(ReminQty) < Val(ItQty) Then
                            DescStr = Format(Val(ItQty), IIf(DecPoint = 0, "#0", "#0." & New String("0", DecPoint)))
                            If PassStr <> String.Empty Then PassStr = PassStr & vbCrLf
                            PassStr = PassStr & LSet(Mid(ItName, 1, 18), 18) & "-+-" & RSet(DescStr, 7) & "-+-" & Format(CDbl(ItemNetAmt), Format_AmtWithPaise).PadLeft(7)
                            PassBillAmt = Val(PassBillAmt) + Val(ItemNetAmt)
                        End If

                        DescLangStr = "" : ItName = ""



                    Else

                        ' Return lines are not drawn in the table. Each becomes a RefBillNo record
                        ' of name, rate, quantity and amount, followed by separate Discount and
                        ' Off Disc records, with 0 in the rate and quantity fields, when those
                        ' amounts are non-zero.
                        DescStr = Format((ItQty), IIf(DecPoint = 0, "#0", "#0." & New String("0", DecPoint)))
                        If RefBillNo <> String.Empty Then RefBillNo = RefBillNo & vbCrLf
                        RefBillNo = RefBillNo & LSet(Mid(ItName, 1, 18), 18) & "-+-" & Format(CDbl(NetRate), Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(DescStr, 7) & "-+-" & Format(CDbl(QtyNetAmt), Format_AmtWithPaise).PadLeft(8)
                        If ItemDiscAmt <> 0 Then RefBillNo = RefBillNo & vbCrLf & "Discount" & "-+-" & "0" & "-+-" & "0" & "-+-" & Format(CDbl(ItemDiscAmt), Format_AmtWithPaise).PadLeft(8)
                        If OffDiscAmt <> 0 Then RefBillNo = RefBillNo & vbCrLf & "Off Disc" & "-+-" & "0" & "-+-" & "0" & "-+-" & Format(CDbl(OffDiscAmt), Format_AmtWithPaise).PadLeft(8)
                        ' ReturnAmt sums the return lines' basic amounts as stored, sign included,
                        ' and its being non-zero decides whether the return section prints.
                        ReturnAmt = ReturnAmt + QtyNetAmt
                    End If

                    ' These sales and discount sums take every non-void line, whether paid or
                    ' returned.
                    SalesAmt = SalesAmt + QtyNetAmt
                    DiscAmt = DiscAmt + ItemDiscAmt + OffDiscAmt

                End If
            Next LoopCnt

            'Line Item frame here
            rectDetail = New Rectangle(rectDetail.Left, rectDetail.Top, rectDetail.Width, (rectNetAmt.Top + rectNetAmt.Height) - rectDetail.Top)
            ' The table frame uses the box positions left by the last drawn row, so return lines
            ' add nothing to its height. With no paid lines, the frame ends at the heading's
            ' bottom edge.
            e.Graphics.DrawRectangle(Pens.Gray, rectDetail)
            '--------------------------------

            yPos = rectDetail.Top + rectDetail.Height + 3

            'Return If Come....
            If ReturnAmt <> 0 Then
                ' The return section starts 2 below the table instead of 3. It prints Sales as the
                ' bill basic amount minus ReturnAmt, for example 900 - 200 = 700, in a bold amount
                ' font.
                yPos = rectDetail.Top + rectDetail.Height + 2
                rectSub = New Rectangle(xPos, yPos, q * 0.67, RowRestLine)
                rectNetAmt = New Rectangle(rectSub.Left + rectSub.Width, rectSub.Top, q * 0.33, RowRestLine)
                TmpStr = "Sales : "
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectSub, sfRight)
                TmpStr = Format(CDbl(BillBasAmt - ReturnAmt), Format_AmtWithPaise)
                e.Graphics.DrawString(TmpStr, New Font(ItmAmtFont.Name, ItmAmtFont.Size, FontStyle.Bold), Brushes.Black, rectNetAmt, sfRight)
                yPos = yPos + RowRestLine

                ' Each RefBillNo record is split on "-+-" back into its fields. The rows are
                ' spaced one RowRestLine apart, and the first starts two rows below the Sales
                ' line, leaving a blank row after it.
                Dim RetStr() As String = Split(RefBillNo, vbCrLf)
                For RetCnt As Integer = 0 To UBound(RetStr)
                    yPos = yPos + RowRestLine
                    Dim FormLine() As String = Split(RetStr(RetCnt), "-+-")
                    ' DelRate and DelMRP, otherwise used for deliveries, hold the return's rate
                    ' and amount here; the text fields are converted to Double on assignment.
                    DescLangStr = Trim(FormLine(0)) : DelRate = Trim(FormLine(1)) : DescStr = Trim(FormLine(2)) : DelMRP = Trim(FormLine(3))
                    rectSub = New Rectangle(xPos, yPos, q * 0.5, RowRestLine)
                    rectMRPQty = New Rectangle(rectSub.Left + rectSub.Width, rectSub.Top, q * 0.17, RowRestLine)
                    rectNetQty = New Rectangle(rectMRPQty.Left + rectMRPQty.Width, rectMRPQty.Top, q * 0.13, RowRestLine)
                    rectNetAmt = New Rectangle(rectNetQty.Left + rectNetQty.Width, rectNetQty.Top, q * 0.2, RowRestLine)
                    ' A record whose first field reads Discount or Off Disc, ignoring case, prints
                    ' only its label and amount. Every other record prints all four fields.
                    If Trim(DescLangStr).ToUpper <> Trim("Discount").ToUpper And Trim(DescLangStr).ToUpper <> Trim("Off Disc").ToUpper Then
                        e.Graphics.DrawString(DescLangStr, ItemNameFont, Brushes.Black, rectSub, sf)
                        e.Graphics.DrawString(Format(Val(DelRate), Format_AmtWithPaise), New Font(ItmRateFont.Name, ItmRateFont.Size, FontStyle.Regular), Brushes.Black, rectMRPQty, sfRight)
                        e.Graphics.DrawString(DescStr, New Font(ItmQtyFont.Name, ItmQtyFont.Size, FontStyle.Regular), Brushes.Black, rectNetQty, sfRight)
                        e.Graphics.DrawString(Format(Val(DelMRP), Format_AmtWithPaise), New Font(ItmAmtFont.Name, ItmAmtFont.Size, FontStyle.Regular), Brushes.Black, rectNetAmt, sfRight)
                    Else
                        TmpStr = DescLangStr
                        e.Graphics.DrawString(TmpStr, ItemNameFont, Brushes.Black, rectSub, sf)
                        e.Graphics.DrawString(Format(Val(DelMRP), Format_AmtWithPaise), New Font(ItmAmtFont.Name, ItmAmtFont.Size, FontStyle.Regular), Brushes.Black, rectNetAmt, sfRight)
                    End If
                Next
                yPos = yPos + RowRestLine
                ' The Return total appears only when RefBillNo split into at least two records, so
                ' a single return line with no discounts gets no separate total.
                If UBound(RetStr) > 0 Then
                    rectSub = New Rectangle(xPos, yPos, q * 0.67, RowRestLine)
                    rectNetAmt = New Rectangle(rectSub.Left + rectSub.Width, rectSub.Top, q * 0.33, RowRestLine)
                    TmpStr = "Return : "
                    e.Graphics.DrawString(TmpStr, ItemNameFont, Brushes.Black, rectSub, sfRight)
                    TmpStr = Format(CDbl(ReturnAmt), Format_AmtWithPaise)
                    e.Graphics.DrawString(TmpStr, New Font(ItmAmtFont.Name, ItmAmtFont.Size, FontStyle.Bold), Brushes.Black, rectNetAmt, sfRight)
                    yPos = yPos + RowRestLine
                End If
            End If
            '--------------------------------

            RowRestLine = 15
            ' From here on, every summary row is 15 high. RowHeight and RowRestLine both hold 15
            ' until the payment section sets RowRestLine back to 20.
            Dim RowHeight As Integer = 15
            rectBox = New Rectangle(xPos, yPos, q, RowHeight)
            drawFont = New Font(FontName, 8, FontStyle.Regular)
            ' The footnote mentions GST inclusion only when Prop_Print_Vat_Details is True.
            ItHead = "E & O.E., #Incl Gst"
            If Prop_Print_Vat_Details = False Then
                ItHead = "E & O.E."
            End If
            e.Graphics.DrawString(ItHead, drawFont, Brushes.Black, rectBox, sf)

            'Main Bill Total Amount Display Part
            rectNetAmt = New Rectangle(rectNetAmt.Left - 5, yPos, rectNetAmt.Width + 5, RowHeight)
            ' The Total amount reuses the horizontal position of the last amount box set, from the
            ' item table or the return list, widened 5 to the left. Its 100-wide label box sits
            ' immediately to the left of it.
            ItHead = RSet(Format(CDbl(BillBasAmt), Format_AmtWithPaise), 12)
            drawFont = New Font(FontName, 8, FontStyle.Bold)
            e.Graphics.DrawString(ItHead, drawFont, Brushes.Black, rectNetAmt, sfRight)
            rectBox = New Rectangle(rectNetAmt.Left - 100, yPos, 100, RowHeight)
            drawFont = New Font(FontName, 8, FontStyle.Regular)
            ItHead = "Total : "
            e.Graphics.DrawString(ItHead, drawFont, Brushes.Black, rectBox, sfRight)
            '--------------------------------

            'Other Item Level Additional Items Print...
            If Val(BillSrvChrAmt) <> 0 Then
                ' Each extra charge or deduction gets its own 15-high row, only when non-zero, in
                ' a fixed order: service charge, TCS, packing and freight, then the deductions.
                ' Amounts use #####.00 right-aligned in 10 characters, so 12.5 prints as 12.50 and
                ' 0.5 as .50.
                yPos = yPos + RowHeight
                rectNetAmt = New Rectangle(rectNetAmt.Left, yPos, rectNetAmt.Width, RowHeight)
                TmpStr = RSet(Format(BillSrvChrAmt, "#####.00"), 10)
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetAmt, sfRight)
                rectBox = New Rectangle(rectNetAmt.Left - 100, yPos, 100, RowHeight)
                ItHead = "(+) SrvChrg  :"
                e.Graphics.DrawString(ItHead, drawFont, Brushes.Black, rectBox, sfRight)
            End If

            If Val(BillTCSAmt) <> 0 Then
                yPos = yPos + RowHeight
                rectNetAmt = New Rectangle(rectNetAmt.Left, yPos, rectNetAmt.Width, RowHeight)
                TmpStr = RSet(Format(BillTCSAmt, "#####.00"), 10)
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetAmt, sfRight)
                rectBox = New Rectangle(rectNetAmt.Left - 100, yPos, 100, RowHeight)
                ItHead = "(+) TCS      :"
                e.Graphics.DrawString(ItHead, drawFont, Brushes.Black, rectBox, sfRight)
            End If

            If Val(BillPackingAmt) <> 0 Then
                yPos = yPos + RowHeight
                rectNetAmt = New Rectangle(rectNetAmt.Left, yPos, rectNetAmt.Width, RowHeight)
                TmpStr = RSet(Format(BillPackingAmt, "#####.00"), 10)
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetAmt, sfRight)
                rectBox = New Rectangle(rectNetAmt.Left - 100, yPos, 100, RowHeight)
                ItHead = "(+) Packing  :"
                e.Graphics.DrawString(ItHead, drawFont, Brushes.Black, rectBox, sfRight)
            End If

            If Val(BillFrightAmt) <> 0 Then
                yPos = yPos + RowHeight
                rectNetAmt = New Rectangle(rectNetAmt.Left, yPos, rectNetAmt.Width, RowHeight)
                TmpStr = RSet(Format(BillFrightAmt, "#####.00"), 10)
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetAmt, sfRight)
                rectBox = New Rectangle(rectNetAmt.Left - 100, yPos, 100, RowHeight)
                ItHead = "(+) Freight  :"
                e.Graphics.DrawString(ItHead, drawFont, Brushes.Black, rectBox, sfRight)
            End If

            ' BillDiscAmt is the header's Bill_Item_Disc_Amt and prints as Item Dis, while
            ' ItemDisc2Amt, from Bill_Item_Disc2_Amt, prints as I.Off Dis. Both were read before
            ' the loop and are the bill totals, not per-line values.
            If BillDiscAmt <> 0 Then
                yPos = yPos + RowHeight
                rectNetAmt = New Rectangle(rectNetAmt.Left, yPos, rectNetAmt.Width, RowHeight)
                TmpStr = RSet(Format(BillDiscAmt, "#####.00"), 10)
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetAmt, sfRight)
                rectBox = New Rectangle(rectNetAmt.Left - 100, yPos, 100, RowHeight)
                ItHead = "(-) Item Dis :"
                e.Graphics.DrawString(ItHead, drawFont, Brushes.Black, rectBox, sfRight)
            End If

            If ItemDisc2Amt <> 0 Then
                yPos = yPos + RowHeight
                rectNetAmt = New Rectangle(rectNetAmt.Left, yPos, rectNetAmt.Width, RowHeight)
                TmpStr = RSet(Format(ItemDisc2Amt, "#####.00"), 10)
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetAmt, sfRight)
                rectBox = New Rectangle(rectNetAmt.Left - 100, yPos, 100, RowHeight)
                ItHead = "(-) I.Off Dis:"
                e.Graphics.DrawString(ItHead, drawFont, Brushes.Black, rectBox, sfRight)
            End If

            If CashDiscAmt <> 0 Then
                yPos = yPos + RowHeight
                rectNetAmt = New Rectangle(rectNetAmt.Left, yPos, rectNetAmt.Width, RowHeight)
                TmpStr = RSet(Format(CashDiscAmt, "#####.00"), 10)
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetAmt, sfRight)
                rectBox = New Rectangle(rectNetAmt.Left - 100, yPos, 100, RowHeight)
                ItHead = "(-) Cash Dis :"
                e.Graphics.DrawString(ItHead, drawFont, Brushes.Black, rectBox, sfRight)
            End If

            If CashDisc2Amt <> 0 Then
                yPos = yPos + RowHeight
                rectNetAmt = New Rectangle(rectNetAmt.Left, yPos, rectNetAmt.Width, RowHeight)
                TmpStr = RSet(Format(CashDisc2Amt, "#####.00"), 10)
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetAmt, sfRight)
                rectBox = New Rectangle(rectNetAmt.Left - 100, yPos, 100, RowHeight)
                ItHead = "(-) Offr Dis :"
                e.Graphics.DrawString(ItHead, drawFont, Brushes.Black, rectBox, sfRight)
            End If

            If ExchDiscAmt <> 0 Then
                yPos = yPos + RowHeight
                rectNetAmt = New Rectangle(rectNetAmt.Left, yPos, rectNetAmt.Width, RowHeight)
                TmpStr = RSet(Format(ExchDiscAmt, "#####.00"), 10)
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetAmt, sfRight)
                rectBox = New Rectangle(rectNetAmt.Left - 100, yPos, 100, RowHeight)
                ItHead = "(-) Exchange :"
                e.Graphics.DrawString(ItHead, drawFont, Brushes.Black, rectBox, sfRight)
            End If

            If BillRedeemAmt <> 0 Then
                yPos = yPos + RowHeight
                rectNetAmt = New Rectangle(rectNetAmt.Left, yPos, rectNetAmt.Width, RowHeight)
                TmpStr = RSet(Format(BillRedeemAmt, "#####.00"), 10)
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetAmt, sfRight)
                rectBox = New Rectangle(rectNetAmt.Left - 100, yPos, 100, RowHeight)
                ItHead = "(-) Loya Dis :"
                e.Graphics.DrawString(ItHead, drawFont, Brushes.Black, rectBox, sfRight)
            End If


            ' Round off is the last adjustment row and uses the same format, so a negative value
            ' keeps its minus sign; -0.25 prints as -.25.
            If Val(BillRoundOffAmt) <> 0 Then
                yPos = yPos + RowHeight
                rectNetAmt = New Rectangle(rectNetAmt.Left, yPos, rectNetAmt.Width, RowHeight)
                TmpStr = RSet(Format(BillRoundOffAmt, "#####.00"), 10)
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetAmt, sfRight)
                rectBox = New Rectangle(rectNetAmt.Left - 100, yPos, 100, RowHeight)
                ItHead = "Round Off:"
                e.Graphics.DrawString(ItHead, drawFont, Brushes.Black, rectBox, sfRight)
            End If

            ' The quantity/items box appears only when the bill's total quantity is non-zero,
            ' taking the left 40% and two rows. The net total box drawn next starts at the same
            ' yPos on the right, so the two sit side by side.
            If TotQty <> 0 Then
                yPos = yPos + RowHeight
                rectBox = New Rectangle(xPos, yPos, q * 0.4, RowRestLine * 2)
                drawPen.Color = Color.Gray
                drawPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
                e.Graphics.DrawRectangle(drawPen, rectBox)
                ' The total quantity uses MaxUnitDec, the largest decimal count among paid lines,
                ' so 2.5 with MaxUnitDec 3 prints as 2.500. Print_Tot_Qty hides only the quantity
                ' label and value, not the item count.
                Str1 = Format((TotQty), IIf(MaxUnitDec = 0, "#0", "#0." & New String("0", MaxUnitDec)))
                DescStr = "Qty : "
                rectFixed = New Rectangle(xPos, yPos, q * 0.4 * 0.6, RowRestLine)
                If Sales_Print_Ini.Print_Tot_Qty = True Then e.Graphics.DrawString(DescStr, drawFont, Brushes.Black, rectFixed, sf)
                DescStr = Str1
                rectFixed = New Rectangle(rectFixed.Left + rectFixed.Width, yPos, q * 0.4 * 0.4, RowRestLine)
                drawFont = New Font(FontName, 10, FontStyle.Bold)
                If Sales_Print_Ini.Print_Tot_Qty = True Then e.Graphics.DrawString(DescStr, drawFont, Brushes.Black, rectFixed, sf)
                DescStr = "Items : "
                rectFixed = New Rectangle(xPos, rectFixed.Top + rectFixed.Height, q * 0.4 * 0.6, RowRestLine)
                drawFont = New Font(FontName, 8, FontStyle.Regular)
                e.Graphics.DrawString(DescStr, drawFont, Brushes.Black, rectFixed, sf)
                ' The Items count is trnCol, so it includes return lines as well as paid ones.
                DescStr = CStr(trnCol)
                rectFixed = New Rectangle(rectFixed.Left + rectFixed.Width, rectFixed.Top, q * 0.4 * 0.4, RowRestLine)
                drawFont = New Font(FontName, 10, FontStyle.Bold)
                e.Graphics.DrawString(DescStr, drawFont, Brushes.Black, rectFixed, sf)
            Else
                yPos = yPos + RowHeight
            End If
            '--------------------------------

            'Net Amount Payable Display Part of Main Bill with Bold Rectangle Box all around
            Dim FS As FontStyle
            ' The net amount box runs from q - 0.6q + 5 to the right edge and is two rows high;
            ' with q = 280 it starts at 117 and is 163 wide, leaving room for the quantity box on
            ' its left.
            rectBox = New Rectangle((q - q * 0.6 + 5), yPos, q * 0.6 - 5, RowRestLine * 2)
            drawPen.Color = Color.Gray
            drawPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
            drawFont = New Font(FontName, 12, FontStyle.Bold)
            With Sales_Print_Ini
                ' When Print_Bill_Net_Amt is enabled, its font replaces the default 12 bold. An
                ' empty font name falls back to FontName, a size of zero or less to 12, and a
                ' non-zero FontBold means bold.
                If Val(.Print_Bill_Net_Amt(.Print)) = 1 Then
                    Int_Item_Font_Name = .Print_Bill_Net_Amt(.FontName)
                    If Int_Item_Font_Name = String.Empty Then Int_Item_Font_Name = FontName
                    Int_Item_Font_Size = Val(.Print_Bill_Net_Amt(.FontSize))
                    If Int_Item_Font_Size <= 0 Then Int_Item_Font_Size = 12
                    Int_Item_Font_Bold = IIf(Val(.Print_Bill_Net_Amt(.FontBold)) <> 0, True, False)

                    FS = FontStyle.Regular
                    If Int_Item_Font_Bold = True Then FS = FontStyle.Bold
                    drawFont = New Font(Int_Item_Font_Name, Int_Item_Font_Size, FS)
                End If
            End With
            e.Graphics.DrawRectangle(drawPen, rectBox)
            ' The net total text pads the amount to 12 characters and is right-aligned, so it ends
            ' at the box's right edge.
            TmpStr = "Total : " & RSet(Format(CDbl(BillNetAmt), Format_AmtWithPaise), 12)
            e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sfRight)
            '--------------------------------

            'Payment Tender Split Part Print....
            RowRestLine = 20
            ' Payments start 5 below the net total box. Both boxes on that row are 30 high, so
            ' measuring from the net box also clears the quantity box beside it.
            yPos = rectBox.Top + rectBox.Height + 5
            If Sales_Print_Ini.Print_Tender_Dtl = True Then
                rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                drawPen.Color = Color.LightGray
                e.Graphics.FillRectangle(drawPen.Brush, rectBox)
                drawPen.Color = Color.Gray
                e.Graphics.DrawRectangle(drawPen, rectBox)
                drawFont = New Font(FontName, 10, FontStyle.Bold)
                e.Graphics.DrawString("Payment Details", drawFont, Brushes.Black, rectBox, sf)
                yPos = rectBox.Top + rectBox.Height
                For PayCnt As Integer = 0 To Dv_Paym.Count - 1
                    ' Each Dv_Paym row is matched to Dv_Tender by its tender code. An unmatched
                    ' code prints its amount with a blank label; otherwise the label is the tender
                    ' description cut or padded to 13 characters, plus a colon.
                    ItemRow = Dv_Tender.Find(Dv_Paym(PayCnt).Item("Bill_Paym_TenderCode").ToString)

                    rectMRPQty = New Rectangle(xPos, yPos, q * 0.4, RowRestLine)
                    TmpStr = ""
                    If ItemRow >= 0 Then TmpStr = LSet(Mid(Dv_Tender(ItemRow).Item("Description").ToString, 1, 13), 13) & ":"
                    e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectMRPQty, sf)
                    rectNetAmt = New Rectangle(rectMRPQty.Left + rectMRPQty.Width, rectMRPQty.Top, q * 0.3, RowRestLine)
                    TmpStr = RSet(Format(Val(Dv_Paym(PayCnt).Item("Bill_Paym_Amount").ToString), Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetAmt, sf)
                    yPos = rectMRPQty.Top + rectMRPQty.Height
                Next

                ' The frame around the payment rows starts under the heading. Its height runs from
                ' the heading's top to the last row's top, which equals the rows' total height:
                ' two payments of 20 give 40.
                rectDetail = New Rectangle(rectBox.Left, rectBox.Top + rectBox.Height, q, rectMRPQty.Top - rectBox.Top)
                e.Graphics.DrawRectangle(Pens.Gray, rectDetail)

                ' Tender and Balance rows appear only when cash was returned. They are
                ' right-aligned in the last 30% of the width, with 100-wide labels to their left.
                If CashRet <> 0 Then
                    rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                    rectMRPQty = New Rectangle(q - q * 0.3, yPos, q * 0.3, RowRestLine)
                    TmpStr = RSet(Format(CashTender, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectMRPQty, sfRight)
                    rectNetRate = New Rectangle(rectMRPQty.Left - 100, rectMRPQty.Top, 100, RowRestLine)
                    TmpStr = "Tender :"
                    e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetRate, sfRight)
                    yPos = yPos + RowRestLine
                    rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                    rectMRPQty = New Rectangle(q - q * 0.3, yPos, q * 0.3, RowRestLine)
                    TmpStr = RSet(Format(CashRet, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectMRPQty, sfRight)
                    rectNetRate = New Rectangle(rectMRPQty.Left - 100, rectMRPQty.Top, 100, RowRestLine)
                    TmpStr = "Balance :"
                    e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetRate, sfRight)
                    yPos = rectMRPQty.Top + rectMRPQty.Height
                End If
                ' A second frame continues from the first one's bottom down to yPos, enclosing the
                ' Tender and Balance rows. With no change returned, its height is 0.
                rectDetail = New Rectangle(rectDetail.Left, rectDetail.Top + rectDetail.Height, q, yPos - (rectDetail.Top + rectDetail.Height))
                e.Graphics.DrawRectangle(Pens.Gray, rectDetail)
            End If
            '--------------------------------

            'GST VAT Taxwise Summary Part Print....
            If Prop_Print_Tax_Summary = 1 Then
                ' The tax summary needs Prop_Print_Tax_Summary = 1 and at least one Dv_TaxSum row,
                ' and it starts one 20-high row below the previous section. Its columns take 15,
                ' 27, 17, 17 and 17 percent, so 7% of the width stays empty at the right.
                If Dv_TaxSum.Count > 0 Then
                    yPos = yPos + RowRestLine
                    rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                    ' The tax summary columns start at x = 0 instead of xPos; the two are equal on
                    ' this page.
                    rectFixed = New Rectangle(0, yPos, q * 0.15, RowRestLine)
                    rectNetItem = New Rectangle(rectFixed.Left + rectFixed.Width, yPos, rectBox.Width * 0.27, RowRestLine)
                    rectNetRate = New Rectangle(rectNetItem.Left + rectNetItem.Width, yPos, rectBox.Width * 0.17, RowRestLine)
                    rectNetDisc = New Rectangle(rectNetRate.Left + rectNetRate.Width, yPos, q * 0.17, RowRestLine)
                    rectNetQty = New Rectangle(rectNetDisc.Left + rectNetDisc.Width, yPos, q * 0.17, RowRestLine)
                    drawFont = New Font(FontName, 8, FontStyle.Bold)
                    e.Graphics.DrawString("Tax%", drawFont, Brushes.Black, rectFixed, sfRight)
                    e.Graphics.DrawString("Amt", drawFont, Brushes.Black, rectNetItem, sfRight)
                    e.Graphics.DrawString("Gst", drawFont, Brushes.Black, rectNetRate, sfRight)
                    e.Graphics.DrawString("SGst", drawFont, Brushes.Black, rectNetDisc, sfRight)
                    e.Graphics.DrawString("CGst", drawFont, Brushes.Black, rectNetQty, sfRight)
                    e.Graphics.DrawRectangle(Pens.Gray, rectBox)
                    drawFont = New Font(FontName, 8, FontStyle.Regular)
                    yPos = yPos + RowRestLine
                    For VATCount As Integer = 0 To Dv_TaxSum.Count - 1
                        rectFixed = New Rectangle(0, yPos, q * 0.15, RowRestLine)
                        rectNetItem = New Rectangle(rectFixed.Left + rectFixed.Width, yPos, rectBox.Width * 0.27, RowRestLine)
                        rectNetRate = New Rectangle(rectNetItem.Left + rectNetItem.Width, yPos, rectBox.Width * 0.17, RowRestLine)
                        rectNetDisc = New Rectangle(rectNetRate.Left + rectNetRate.Width, yPos, q * 0.17, RowRestLine)
                        rectNetQty = New Rectangle(rectNetDisc.Left + rectNetDisc.Width, yPos, q * 0.17, RowRestLine)

                        TmpStr = Format(Val(Dv_TaxSum(VATCount).Item("Bill_Vat_Perc") & ""), "#0.00")
                        e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectFixed, sfRight)

                        ' The Amt column is the taxable value: the net amount less TCS, packing,
                        ' freight, GST and the three cess amounts. For example, 1180 net with 180
                        ' GST and nothing else gives 1000.
                        TmpStr = Format(Val(Dv_TaxSum(VATCount).Item("Bill_Net_Amt") & "") - Val(Dv_TaxSum(VATCount).Item("Bill_TCS_Amt") & "") - Val(Dv_TaxSum(VATCount).Item("Bill_Packing_Amt") & "") - Val(Dv_TaxSum(VATCount).Item("Bill_Freight_Amt") & "") - Val(Dv_TaxSum(VATCount).Item("Bill_Vat_Amt") & "") - Val(Dv_TaxSum(VATCount).Item("Bill_Cess_Amt") & "") - Val(Dv_TaxSum(VATCount).Item("Bill_AddlCess_Amt") & "") - Val(Dv_TaxSum(VATCount).Item("Bill_OthCess_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetItem, sfRight)
                        TmpStr = Format(Val(Dv_TaxSum(VATCount).Item("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetRate, sfRight)
                        TmpStr = Format(Val(Dv_TaxSum(VATCount).Item("bill_sgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetDisc, sfRight)
                        TmpStr = Format(Val(Dv_TaxSum(VATCount).Item("bill_cgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetQty, sfRight)

                        yPos = yPos + RowRestLine

                        ' A cess row follows its rate row only when the cess amount is non-zero.
                        ' The additional cess is printed only inside that row, so it does not show
                        ' when the main cess is 0.
                        If Val(Dv_TaxSum(VATCount).Item("Bill_Cess_Amt") & "") <> 0 Then
                            rectFixed = New Rectangle(0, yPos, q * 0.15, RowRestLine)
                            rectNetItem = New Rectangle(rectFixed.Left + rectFixed.Width, yPos, rectBox.Width * 0.27, RowRestLine)
                            rectNetRate = New Rectangle(rectNetItem.Left + rectNetItem.Width, yPos, rectBox.Width * 0.17, RowRestLine)
                            rectNetDisc = New Rectangle(rectNetRate.Left + rectNetRate.Width, yPos, q * 0.17, RowRestLine)
                            rectNetQty = New Rectangle(rectNetDisc.Left + rectNetDisc.Width, yPos, q * 0.17, RowRestLine)

                            TmpStr = "+ Cess "
                            TmpStr = TmpStr & Format(Val(Dv_TaxSum(VATCount).Item("Bill_Cess_Perc") & ""), "#0.00")
                            e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectFixed, sfRight)

                            TmpStr = Format(Val(Dv_TaxSum(VATCount).Item("Bill_Cess_Amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetRate, sfRight)

                            If Val(Dv_TaxSum(VATCount).Item("Bill_AddlCess_Amt") & "") <> 0 Then
                                TmpStr = "Addl Cess"
                                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetDisc, sfRight)
                                TmpStr = Format(Val(Dv_TaxSum(VATCount).Item("Bill_AddlCess_Amt") & ""), Format_AmtWithPaise)
                                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetQty, sfRight)
                            End If

                            yPos = yPos + RowRestLine
                        End If

                    Next
                End If
            End If
            '--------------------------------

            'Savings, Loyalty and Customer Name and Balance Print....
            If Val(Config_Var_Print_U_Have_Saved_Value) = 0 Then
                ' When the savings switch is 0, the amount is zeroed. That hides the row, because
                ' it prints only for a positive total.
                SavedAmt = 0
            End If
            ' The savings row has a 40% label box, with the rest of the width holding the amount
            ' in 12 bold. A zero or negative total prints nothing.
            If Val(SavedAmt) > 0 Then
                yPos = yPos + RowRestLine
                TmpStr = "You have Saved "
                rectFixed = New Rectangle(xPos, yPos, q * 0.4, RowRestLine)
                drawFont = New Font(FontName, 10, FontStyle.Regular)
                e.Graphics.DrawRectangle(Pens.Gray, rectFixed)
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectFixed, sf)
                TmpStr = Format(SavedAmt, Format_AmtWithPaise)
                rectFixed = New Rectangle(rectFixed.Left + rectFixed.Width, yPos, q - rectFixed.Width, RowRestLine)
                drawFont = New Font(FontName, 12, FontStyle.Bold)
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectFixed, sf)
                e.Graphics.DrawRectangle(Pens.Gray, rectFixed)
                yPos = yPos + RowRestLine
            End If

            drawFont = New Font(FontName, 8, FontStyle.Regular)
            ' Customer details use only the first Dv_Cust row. The Cust ID row always takes a
            ' line, even when the Id is blank.
            If Dv_Cust.Count > 0 Then

                yPos = yPos + RowRestLine
                TmpStr = ""
                If Dv_Cust(0).Item("Cust_Id").ToString <> String.Empty Then
                    ' Mid with q as its length cuts each customer field to q characters, reusing
                    ' the page width as a character count.
                    TmpStr = "Cust ID : " & Mid(Dv_Cust(0).Item("Cust_Id").ToString, 1, q)
                End If
                rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                drawFont = New Font(FontName, 8, FontStyle.Bold)
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sf)
                yPos = yPos + RowRestLine
                ' The customer name row is skipped when the name is blank, unlike the Id row.
                If Dv_Cust(0).Item("Cust_Name").ToString <> String.Empty Then
                    TmpStr = Mid(Dv_Cust(0).Item("Cust_Name").ToString, 1, q)
                    rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                    e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sf)
                    yPos = yPos + RowRestLine
                End If
                drawFont = New Font(FontName, 8, FontStyle.Regular)

                ' Address lines, place and mobile number each print only when their
                ' Sales_Print_Ini switch is on and the field is not empty, and each adds one row.
                If Sales_Print_Ini.Print_Cust_Address1 Then
                    If Dv_Cust(0).Item("Cust_Address_1").ToString <> String.Empty Then
                        TmpStr = Mid(Dv_Cust(0).Item("Cust_Address_1").ToString, 1, q)
                        rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                        e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sf)
                        yPos = yPos + RowRestLine
                    End If
                End If

                If Sales_Print_Ini.Print_Cust_Address2 Then
                    If Dv_Cust(0).Item("Cust_Address_2").ToString <> String.Empty Then
                        TmpStr = Mid(Dv_Cust(0).Item("Cust_Address_2").ToString, 1, q)
                        rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                        e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sf)
                        yPos = yPos + RowRestLine
                    End If
                End If

                ' Print_Cust_PlaceCity controls both Cust_Address_3 and Cust_Place.
                If Sales_Print_Ini.Print_Cust_PlaceCity Then
                    If Dv_Cust(0).Item("Cust_Address_3").ToString <> String.Empty Then
                        TmpStr = Mid(Dv_Cust(0).Item("Cust_Address_3").ToString, 1, q)
                        rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                        e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sf)
                        yPos = yPos + RowRestLine
                    End If
                    If Dv_Cust(0).Item("Cust_Place").ToString <> String.Empty Then
                        TmpStr = Mid(Dv_Cust(0).Item("Cust_Place").ToString, 1, q)
                        rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                        e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sf)
                        yPos = yPos + RowRestLine
                    End If
                End If

                If Sales_Print_Ini.Print_Cust_Phone Then
                    If Dv_Cust(0).Item("Cust_Mobile").ToString <> String.Empty Then
                        TmpStr = Mid(Dv_Cust(0).Item("Cust_Mobile").ToString, 1, q)
                        rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                        e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sf)
                        yPos = yPos + RowRestLine
                    End If
                End If

                ' Outstanding and due balances print from the first row of their views. Each
                ' appears only when its Prop_ flag is True and the amount is non-zero, in 10 bold.
                If Prop_Pending_Outstanding = True Then
                    If Dv_CustOut_Pend.Count > 0 Then
                        If Val(Dv_CustOut_Pend(0).Item("out_Amt").ToString) <> 0 Then
                            TmpStr = "Outstanding : " & Format(Val(Dv_CustOut_Pend(0).Item("out_Amt").ToString), Format_AmtWithPaise)
                            rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                            e.Graphics.DrawString(TmpStr, New Font(FontName, 10, FontStyle.Bold), Brushes.Black, rectBox, sf)
                            yPos = yPos + RowRestLine
                        End If
                    End If
                End If
                If Prop_Pending_Due = True Then
                    If Dv_CustDue_Pend.Count > 0 Then
                        If Val(Dv_CustDue_Pend(0).Item("due_Amt").ToString) <> 0 Then
                            TmpStr = "Due Pending : " & Format(Val(Dv_CustDue_Pend(0).Item("due_Amt").ToString), Format_AmtWithPaise)
                            rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                            e.Graphics.DrawString(TmpStr, New Font(FontName, 10, FontStyle.Bold), Brushes.Black, rectBox, sf)
                            yPos = yPos + RowRestLine
                        End If
                    End If
                End If

                ' The loyalty block needs the loyalty switch at 1 and a row in either loyalty
                ' view. It sits inside the customer block, so it is skipped when Dv_Cust has no
                ' rows.
                If Val(Config_Var_Print_Loyalty_Value) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then

                    rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                    drawPen.Color = Color.LightGray
                    e.Graphics.FillRectangle(drawPen.Brush, rectBox)

                    ' A light gray heading row and a two-row gray frame are drawn first, and the
                    ' column boxes are then drawn over them.
                    rectBox = New Rectangle(xPos, yPos, q, RowRestLine * 2)
                    drawPen.Color = Color.Gray
                    e.Graphics.DrawRectangle(drawPen, rectBox)
                    rectFixed = New Rectangle(xPos, yPos, q * 0.4, RowRestLine)
                    ' With the opening switch on, three columns of 40/30/30 percent show Points
                    ' Opening, Earned and Closing; otherwise a single 40% Total Points column is
                    ' drawn.
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        TmpStr = "Points Opening"
                        drawPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(drawPen, rectFixed)
                        e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectFixed, sfCenter)
                        rectNetRate = New Rectangle(rectFixed.Left + rectFixed.Width, rectFixed.Top, q * 0.3, RowRestLine)
                        TmpStr = "Earned"
                        drawPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(drawPen, rectNetRate)
                        e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetRate, sfCenter)

                        rectNetItem = New Rectangle(rectNetRate.Left + rectNetRate.Width, rectNetRate.Top, q * 0.3, RowRestLine)
                        TmpStr = "Closing"
                    Else
                        rectNetItem = New Rectangle(xPos, yPos, q * 0.4, RowRestLine)
                        TmpStr = "Total Points"
                    End If
                    drawPen.Color = Color.Gray
                    e.Graphics.DrawRectangle(drawPen, rectNetItem)
                    e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetItem, sfCenter)
                    yPos = rectFixed.Top + rectFixed.Height
                    rectFixed = New Rectangle(xPos, yPos, q * 0.4, RowRestLine)
                    drawFont = New Font(FontName, 10, FontStyle.Bold)
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        TmpStr = String.Empty
                        ' Opening is derived as the head points minus this bill's detail points,
                        ' and only when the head value is non-zero, so 250 closing and 50 earned
                        ' print an opening of 200. A zero result prints as an empty cell.
                        If Dv_Loyprg_Head.Count > 0 Then TmpStr = Val(Dv_Loyprg_Head(0).Item("loyprg_points"))
                        If Dv_Loyprg_Dtl.Count > 0 And Val(TmpStr) <> 0 Then TmpStr = Val(TmpStr) - Val(Dv_Loyprg_Dtl(0).Item("loyprg_points"))
                        If Val(TmpStr) = 0 Then TmpStr = String.Empty
                        drawPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(drawPen, rectFixed)
                        e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectFixed, sfCenter)
                        rectNetRate = New Rectangle(rectFixed.Left + rectFixed.Width, rectFixed.Top, q * 0.3, RowRestLine)
                        TmpStr = String.Empty
                        ' Earned is the first Dv_Loyprg_Dtl row's points, shown as an empty cell
                        ' when zero.
                        If Dv_Loyprg_Dtl.Count > 0 Then TmpStr = Val(Dv_Loyprg_Dtl(0).Item("loyprg_points"))
                        If Val(TmpStr) = 0 Then TmpStr = String.Empty
                        drawPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(drawPen, rectNetRate)
                        e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetRate, sfCenter)
                        rectNetItem = New Rectangle(rectNetRate.Left + rectNetRate.Width, rectNetRate.Top, q * 0.3, RowRestLine)
                    Else
                        rectNetItem = New Rectangle(xPos, yPos, q * 0.4, RowRestLine)
                    End If

                    TmpStr = String.Empty
                    ' The closing or total value is the first Dv_Loyprg_Head row's points, also
                    ' left empty when zero. Val converts the field, and the number is stored back
                    ' into TmpStr as text.
                    If Dv_Loyprg_Head.Count > 0 Then TmpStr = Val(Dv_Loyprg_Head(0).Item("loyprg_points"))
                    If Val(TmpStr) = 0 Then TmpStr = String.Empty
                    drawPen.Color = Color.Gray
                    e.Graphics.DrawRectangle(drawPen, rectNetItem)
                    e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetItem, sfCenter)
                    drawFont = New Font(FontName, 8, FontStyle.Regular)
                    yPos = rectFixed.Top + rectFixed.Height
                End If
            End If
            '--------------------------------

            'Customer Offer List Print....
            If PrintItemOffer <> String.Empty Then

                ' The offer list starts 10 below the previous section, and it prints only when at
                ' least one paid line had a customer offer.
                yPos = yPos + 10
                rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                drawPen.Color = Color.Gray
                e.Graphics.DrawRectangle(drawPen, rectBox)
                drawFont = New Font(FontName, 10, FontStyle.Bold)
                TmpStr = "Customer Offers"
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sf)

                yPos = rectBox.Top + rectBox.Height

                rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                drawPen.Color = Color.LightGray
                e.Graphics.FillRectangle(drawPen.Brush, rectBox)
                drawPen.Color = Color.Gray
                e.Graphics.DrawRectangle(drawPen, rectBox)
                ' The Sno column is a fixed 40 wide, the offer text takes 70% of the rest, and
                ' BillQty takes the remainder; with q = 280 that is 40, 168 and 72.
                rectNetItem = New Rectangle(xPos, yPos, 40, RowRestLine)
                rectNetRate = New Rectangle(rectNetItem.Left + rectNetItem.Width, rectNetItem.Top, (q - 40) * 0.7, RowRestLine)
                rectNetQty = New Rectangle(rectNetRate.Left + rectNetRate.Width, rectNetRate.Top, q - rectNetItem.Width - rectNetRate.Width, RowRestLine)
                TmpStr = "Sno."
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetItem, sf)
                TmpStr = "Customer Offer List"
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetRate, sf)
                TmpStr = "BillQty"
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetQty, sf)

                drawFont = New Font(FontName, 8, FontStyle.Regular)
                Dim RetStr() As String = Split(PrintItemOffer, vbCrLf)

                For RetCnt As Integer = 0 To UBound(RetStr)

                    yPos = yPos + RowRestLine

                    Dim FormLine() As String = Split(RetStr(RetCnt), "-+-")
                    ' Each PrintItemOffer record splits into the line number, the offer text and
                    ' the quantity. The line number is trnCol, which counts return lines too.
                    DescLangStr = Trim(FormLine(0)) : DescStr = Trim(FormLine(1)) : TmpStr = Trim(FormLine(2))
                    rectNetItem = New Rectangle(xPos, yPos, 40, RowRestLine)
                    rectNetRate = New Rectangle(rectNetItem.Left + rectNetItem.Width, rectNetItem.Top, (q - 40) * 0.7, RowRestLine)
                    rectNetQty = New Rectangle(rectNetRate.Left + rectNetRate.Width, rectNetRate.Top, q - rectNetItem.Width - rectNetRate.Width, RowRestLine)

                    e.Graphics.DrawString(DescLangStr, drawFont, Brushes.Black, rectNetItem, sf)
                    e.Graphics.DrawString((DescStr), drawFont, Brushes.Black, rectNetRate, sf)
                    e.Graphics.DrawString((TmpStr), drawFont, Brushes.Black, rectNetQty, sf)

                Next
                ' The frame is redrawn from the column heading's top down to the bottom of the
                ' last offer row, using the pen's current gray.
                rectBox = New Rectangle(xPos, rectBox.Top, q, rectNetRate.Top + rectNetRate.Height - rectBox.Top)
                e.Graphics.DrawRectangle(drawPen, rectBox)
                yPos = rectBox.Top + rectBox.Height
            End If

            'Delivery Bill Data Print....
            If Dv_Deliv.Count > 0 Then
                ' The delivery block prints only when a Dv_Deliv row exists and there is something
                ' to show: crates, delivered products in DelivStr, a Deliv_By code above 0, or
                ' remarks.
                If Dv_Crate.Count > 0 Or DelivStr <> String.Empty Or Val(Dv_Deliv(0).Item("Deliv_By").ToString) > 0 Or Dv_Deliv(0).Item("deliv_remarks").ToString <> String.Empty Then
                    yPos = yPos + 10
                    rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                    drawPen.Color = Color.Gray
                    e.Graphics.DrawRectangle(drawPen, rectBox)
                    drawFont = New Font(FontName, 10, FontStyle.Bold)
                    TmpStr = "Home Delivery Bill"
                    e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sf)
                    drawFont = New Font(FontName, 8, FontStyle.Regular)

                    yPos = rectBox.Top + rectBox.Height

                    ' The delivered product list uses the records gathered in the loop. It is
                    ' empty when a delivery prefix was set, because those quantities were printed
                    ' under their own lines instead.
                    If DelivStr <> String.Empty Then
                        rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                        drawPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(drawPen, rectBox)
                        drawFont = New Font(FontName, 10, FontStyle.Bold)
                        TmpStr = "Delivered Product List"
                        e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sf)

                        yPos = rectBox.Top + rectBox.Height
                        rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                        drawPen.Color = Color.LightGray
                        e.Graphics.FillRectangle(drawPen.Brush, rectBox)
                        drawPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(drawPen, rectBox)
                        rectNetItem = New Rectangle(xPos, yPos, q * 0.5, RowRestLine)
                        rectNetDisc = New Rectangle(rectNetItem.Left + rectNetItem.Width, rectNetItem.Top, q * 0.17, RowRestLine)
                        rectNetQty = New Rectangle(rectNetDisc.Left + rectNetDisc.Width, rectNetDisc.Top, q * 0.13, RowRestLine)
                        TmpStr = "Product"
                        e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetItem, sf)
                        TmpStr = "Rate"
                        e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetDisc, sfRight)
                        TmpStr = "Qty"
                        e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetQty, sfRight)

                        drawFont = New Font(FontName, 8, FontStyle.Regular)
                        Dim RetStr() As String = Split(DelivStr, vbCrLf)

                        For RetCnt As Integer = 0 To UBound(RetStr)

                            yPos = yPos + RowRestLine

                            Dim FormLine() As String = Split(RetStr(RetCnt), "-+-")
                            ' Each record splits back into name, rate and quantity. The rate is
                            ' converted with Val and formatted again, and the quantity is printed
                            ' as already formatted.
                            DescLangStr = Trim(FormLine(0)) : DelRate = Trim(FormLine(1)) : DescStr = Trim(FormLine(2))
                            rectNetItem = New Rectangle(xPos, yPos, q * 0.5, RowRestLine)
                            rectNetDisc = New Rectangle(rectNetItem.Left + rectNetItem.Width, rectNetItem.Top, q * 0.17, RowRestLine)
                            rectNetQty = New Rectangle(rectNetDisc.Left + rectNetDisc.Width, rectNetDisc.Top, q * 0.13, RowRestLine)

                            e.Graphics.DrawString(DescLangStr, drawFont, Brushes.Black, rectNetItem, sf)
                            e.Graphics.DrawString(Format(Val(DelRate), Format_AmtWithPaise), drawFont, Brushes.Black, rectNetDisc, sfRight)
                            e.Graphics.DrawString((DescStr), drawFont, Brushes.Black, rectNetQty, sfRight)

                        Next
                        rectBox = New Rectangle(xPos, rectBox.Top, q, rectNetQty.Top + rectNetQty.Height - rectBox.Top)
                        e.Graphics.DrawRectangle(drawPen, rectBox)
                    End If

                    'bill_delivery type print....
                    If Val(Dv_Deliv(0).Item("Deliv_By").ToString) > 0 Then
                        ' The following rows chain from rectBox's bottom rather than from yPos, so
                        ' each delivery row sits directly beneath the previous box, whichever of
                        ' them were printed.
                        yPos = rectBox.Top + rectBox.Height
                        rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                        drawPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(drawPen, rectBox)

                        rectMRPQty = New Rectangle(xPos, yPos, 78, RowRestLine)
                        rectNetAmt = New Rectangle(rectMRPQty.Left + rectMRPQty.Width, rectMRPQty.Top, q - rectMRPQty.Width, RowRestLine)
                        ' The delivery person's name comes from the Dv_DelivBoy row found by the
                        ' Deliv_By code, and LSet pads or cuts it to 20 characters.
                        ItemRow = Dv_DelivBoy.Find(Val(Dv_Deliv(0).Item("Deliv_By").ToString))

                        TmpStr = "Deliv Boy"
                        drawFont = New Font(FontName, 10, FontStyle.Bold)
                        drawPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(drawPen, rectMRPQty)
                        e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectMRPQty, sf)

                        TmpStr = LSet(Dv_DelivBoy(ItemRow).Item("DelBoy_Name").ToString, 20)

                        drawFont = New Font(FontName, 8, FontStyle.Bold)
                        e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetAmt, sf)

                        drawFont = New Font(FontName, 8, FontStyle.Regular)

                    End If


                    'bill_delivery remark print....
                    If Dv_Deliv(0).Item("deliv_remarks").ToString <> String.Empty Then
                        yPos = rectBox.Top + rectBox.Height
                        rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                        drawPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(drawPen, rectBox)

                        rectMRPQty = New Rectangle(xPos, yPos, 78, RowRestLine)
                        rectNetAmt = New Rectangle(rectMRPQty.Left + rectMRPQty.Width, rectMRPQty.Top, q - rectMRPQty.Width, RowRestLine)

                        TmpStr = "Deliv Rem"
                        drawFont = New Font(FontName, 10, FontStyle.Bold)
                        drawPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(drawPen, rectMRPQty)
                        e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectMRPQty, sf)

                        ' Remarks are cut or padded to 20 characters by LSet and printed in 12
                        ' bold beside a 78-wide label.
                        TmpStr = LSet(Dv_Deliv(0).Item("deliv_remarks").ToString, 20)

                        drawFont = New Font(FontName, 12, FontStyle.Bold)
                        e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetAmt, sf)

                        drawFont = New Font(FontName, 8, FontStyle.Regular)

                    End If

                    ' Crate Ids from every Dv_Crate row are joined with commas and printed in 10
                    ' bold beside a 60-wide label.
                    If Dv_Crate.Count > 0 Then
                        yPos = rectBox.Top + rectBox.Height
                        rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                        drawPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(drawPen, rectBox)

                        rectMRPQty = New Rectangle(xPos, yPos, 60, RowRestLine)
                        rectNetAmt = New Rectangle(rectMRPQty.Left + rectMRPQty.Width, rectMRPQty.Top, q - rectMRPQty.Width, RowRestLine)

                        TmpStr = "Crate"
                        drawFont = New Font(FontName, 10, FontStyle.Bold)
                        drawPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(drawPen, rectMRPQty)

                        e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectMRPQty, sf)

                        TmpStr = ""
                        For CrCnt As Integer = 0 To Dv_Crate.Count - 1

                            If TmpStr <> "" Then TmpStr = TmpStr & ","
                            TmpStr = TmpStr & Dv_Crate(CrCnt).Item("Crate_Id")
                        Next
                        drawFont = New Font(FontName, 8, FontStyle.Bold)
                        e.Graphics.DrawString(TmpStr, New Font(drawFont.Name, 10, FontStyle.Bold), Brushes.Black, rectNetAmt, sf)
                        drawFont = New Font(FontName, 8, FontStyle.Regular)

                    End If
                    ' yPos moves to the bottom of the last delivery box, so the note below starts
                    ' under it.
                    yPos = rectBox.Top + rectBox.Height
                End If
            End If
            '--------------------------------

            'Bill Note Print....
            If Dv_Note.Count > 0 Then
                ' A bill note prints only when the first Dv_Note row has text. It fills a two-row
                ' box, with the text cut to 20 characters by LSet and printed in 16 bold.
                If Dv_Note(0).Item("Bill_Note").ToString <> String.Empty Then
                    yPos = yPos + 10
                    rectBox = New Rectangle(xPos, yPos, q, RowRestLine * 2)
                    drawPen.Color = Color.Gray
                    e.Graphics.DrawRectangle(drawPen, rectBox)

                    rectMRPQty = New Rectangle(xPos, yPos, 78, RowRestLine * 2)
                    rectNetAmt = New Rectangle(rectMRPQty.Left + rectMRPQty.Width, rectMRPQty.Top, q - rectMRPQty.Width, RowRestLine * 2)

                    TmpStr = "Note"
                    drawFont = New Font(FontName, 10, FontStyle.Bold)
                    drawPen.Color = Color.Gray
                    e.Graphics.DrawRectangle(drawPen, rectMRPQty)
                    e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectMRPQty, sf)

                    TmpStr = LSet(Dv_Note(0).Item("Bill_Note").ToString, 20)

                    drawFont = New Font(FontName, 16, FontStyle.Bold)
                    e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetAmt, sf)
                    drawFont = New Font(FontName, 8, FontStyle.Regular)

                    yPos = rectBox.Top + rectBox.Height
                End If
            End If

            'Pass Items Amount & Bill Pass List Print
            If PassStr <> String.Empty Then

                ' The pass list starts 10 below the previous section and prints each pass record
                ' as name, quantity and amount under a shaded heading row.
                yPos = yPos + 10
                rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                drawPen.Color = Color.Gray
                e.Graphics.DrawRectangle(drawPen, rectBox)
                drawFont = New Font(FontName, 10, FontStyle.Bold)
                TmpStr = "Pass Item List"
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sf)

                yPos = rectBox.Top + rectBox.Height
                rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                drawPen.Color = Color.LightGray
                e.Graphics.FillRectangle(drawPen.Brush, rectBox)
                drawPen.Color = Color.Gray
                e.Graphics.DrawRectangle(drawPen, rectBox)
                rectNetItem = New Rectangle(xPos, yPos, q * 0.5, RowRestLine)
                rectNetQty = New Rectangle(rectNetItem.Left + rectNetItem.Width, rectNetItem.Top, q * 0.13, RowRestLine)
                rectNetAmt = New Rectangle(rectNetQty.Left + rectNetQty.Width, rectNetQty.Top, q * 0.2, RowRestLine)
                TmpStr = "Product"
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetItem, sf)
                TmpStr = "Qty"
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetQty, sfRight)
                TmpStr = "Amt"
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetAmt, sfRight)

                drawFont = New Font(FontName, 8, FontStyle.Regular)
                Dim RetStr() As String = Split(PassStr, vbCrLf)

                For RetCnt As Integer = 0 To UBound(RetStr)

                    yPos = yPos + RowRestLine

                    Dim FormLine() As String = Split(RetStr(RetCnt), "-+-")
                    ' PassAmt is a Double, so the amount field is converted back to a number
                    ' before being formatted again for printing.
                    DescLangStr = Trim(FormLine(0)) : DescStr = Trim(FormLine(1)) : PassAmt = Trim(FormLine(2))
                    rectNetItem = New Rectangle(xPos, yPos, q * 0.5, RowRestLine)
                    rectNetQty = New Rectangle(rectNetItem.Left + rectNetItem.Width, rectNetItem.Top, q * 0.13, RowRestLine)
                    rectNetAmt = New Rectangle(rectNetQty.Left + rectNetQty.Width, rectNetQty.Top, q * 0.2, RowRestLine)

                    e.Graphics.DrawString(DescLangStr, drawFont, Brushes.Black, rectNetItem, sf)
                    e.Graphics.DrawString(Format(Val(PassAmt), Format_AmtWithPaise), drawFont, Brushes.Black, rectNetAmt, sfRight)
                    e.Graphics.DrawString((DescStr), drawFont, Brushes.Black, rectNetQty, sfRight)

                Next

                ' After the rows and their frame, a single total row shows PassBillAmt, the sum of
                ' the pass lines' net amounts, right-aligned in the 33% box that follows the first
                ' half of the width.
                rectBox = New Rectangle(xPos, rectBox.Top, q, rectNetQty.Top + rectNetQty.Height - rectBox.Top)
                e.Graphics.DrawRectangle(drawPen, rectBox)
                yPos = rectBox.Top + rectBox.Height

                rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                drawPen.Color = Color.Gray
                e.Graphics.DrawRectangle(drawPen, rectBox)
                rectNetItem = New Rectangle(xPos, yPos, q * 0.5, RowRestLine)
                rectNetAmt = New Rectangle(rectNetItem.Left + rectNetItem.Width, rectNetItem.Top, q * 0.33, RowRestLine)
                TmpStr = RSet(Format(PassBillAmt, Format_AmtWithPaise), 10)
                drawFont = New Font(FontName, 10, FontStyle.Bold)
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectNetAmt, sfRight)
                drawFont = New Font(FontName, 8, FontStyle.Regular)
                yPos = rectBox.Top + rectBox.Height
            End If
            '--------------------------------

            'Main Footer Message Print....
            drawFont = New Font(FontName, 8, FontStyle.Bold)

            ' Footer messages use 15-high rows again. Each of Message_1 to Message_20 that is not
            ' empty adds one centred bold line, and empty ones take no space.
            RowRestLine = 15
            If Sales_Print_Ini.Message_1 <> "" Then
                yPos = yPos + RowRestLine
                rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                TmpStr = Sales_Print_Ini.Message_1
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sfCenter)
            End If

            If Sales_Print_Ini.Message_2 <> "" Then
                yPos = yPos + RowRestLine
                rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                TmpStr = Sales_Print_Ini.Message_2
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sfCenter)
            End If

            If Sales_Print_Ini.Message_3 <> "" Then
                yPos = yPos + RowRestLine
                rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                TmpStr = Sales_Print_Ini.Message_3
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sfCenter)
            End If
            If Sales_Print_Ini.Message_4 <> "" Then
                yPos = yPos + RowRestLine
                rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                TmpStr = Sales_Print_Ini.Message_4
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sfCenter)
            End If
            If Sales_Print_Ini.Message_5 <> "" Then
                yPos = yPos + RowRestLine
                rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                TmpStr = Sales_Print_Ini.Message_5
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sfCenter)
            End If

            If Sales_Print_Ini.Message_6 <> "" Then
                yPos = yPos + RowRestLine
                rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                TmpStr = Sales_Print_Ini.Message_6
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sfCenter)
            End If
            If Sales_Print_Ini.Message_7 <> "" Then
                yPos = yPos + RowRestLine
                rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                TmpStr = Sales_Print_Ini.Message_7
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sfCenter)
            End If
            If Sales_Print_Ini.Message_8 <> "" Then
                yPos = yPos + RowRestLine
                rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                TmpStr = Sales_Print_Ini.Message_8
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sfCenter)
            End If
            If Sales_Print_Ini.Message_9 <> "" Then
                yPos = yPos + RowRestLine
                rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                TmpStr = Sales_Print_Ini.Message_9
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sfCenter)
            End If
            If Sales_Print_Ini.Message_10 <> "" Then
                yPos = yPos + RowRestLine
                rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                TmpStr = Sales_Print_Ini.Message_10
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sfCenter)
            End If
            If Sales_Print_Ini.Message_11 <> "" Then
                yPos = yPos + RowRestLine
                rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                TmpStr = Sales_Print_Ini.Message_11
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sfCenter)
            End If
            If Sales_Print_Ini.Message_12 <> "" Then
                yPos = yPos + RowRestLine
                rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                TmpStr = Sales_Print_Ini.Message_12
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sfCenter)
            End If
            If Sales_Print_Ini.Message_13 <> "" Then
                yPos = yPos + RowRestLine
                rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                TmpStr = Sales_Print_Ini.Message_13
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sfCenter)
            End If
            If Sales_Print_Ini.Message_14 <> "" Then
                yPos = yPos + RowRestLine
                rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                TmpStr = Sales_Print_Ini.Message_14
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sfCenter)
            End If
            If Sales_Print_Ini.Message_15 <> "" Then
                yPos = yPos + RowRestLine
                rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                TmpStr = Sales_Print_Ini.Message_15
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sfCenter)
            End If
            If Sales_Print_Ini.Message_16 <> "" Then
                yPos = yPos + RowRestLine
                rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                TmpStr = Sales_Print_Ini.Message_16
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sfCenter)
            End If
            If Sales_Print_Ini.Message_17 <> "" Then
                yPos = yPos + RowRestLine
                rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                TmpStr = Sales_Print_Ini.Message_17
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sfCenter)
            End If
            If Sales_Print_Ini.Message_18 <> "" Then
                yPos = yPos + RowRestLine
                rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                TmpStr = Sales_Print_Ini.Message_18
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sfCenter)
            End If
            If Sales_Print_Ini.Message_19 <> "" Then
                yPos = yPos + RowRestLine
                rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                TmpStr = Sales_Print_Ini.Message_19
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sfCenter)
            End If
            If Sales_Print_Ini.Message_20 <> "" Then
                yPos = yPos + RowRestLine
                rectBox = New Rectangle(xPos, yPos, q, RowRestLine)
                TmpStr = Sales_Print_Ini.Message_20
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sfCenter)
            End If


            '--------------------------------

            'Bottom BarcodedPrint....
            If Val(Prop_Print_Barcode_Height) > 0 Then
                ' The barcode starts two rows below the footer messages. A height below 10 is
                ' raised to 10 and written back into Prop_Print_Barcode_Height, so it stays raised
                ' for later prints.
                yPos = yPos + RowRestLine * 2
                If Val(Prop_Print_Barcode_Height) < 10 Then Prop_Print_Barcode_Height = 10
                ' The barcode image is stretched into the middle half of the width, from 0.25q to
                ' 0.75q, at the configured height.
                rectBox = New Rectangle(xPos + q * 0.25, yPos, q * 0.5, Prop_Print_Barcode_Height)

                Dim c1BarCode As New C1.Win.C1BarCode.C1BarCode()
                ' The bill number is drawn with C1BarCode's Ansi39x code type. When
                ' Prop_Print_Barcode_DeliveryBills is True, "99" is put in front of it, and the
                ' same text is printed under the bars between asterisks.
                c1BarCode.CodeType = C1.Win.C1BarCode.CodeTypeEnum.Ansi39x
                c1BarCode.SizeMode = Windows.Forms.PictureBoxSizeMode.AutoSize

                c1BarCode.Text = Trim(Dv_Head(0).Item("Bill_No").ToString)
                If Prop_Print_Barcode_DeliveryBills = True Then
                    c1BarCode.Text = "99" & c1BarCode.Text
                End If

                ' The control's image is drawn and then disposed, and the control itself is
                ' disposed once its text has been read for the caption.
                Dim BarImg As Image = c1BarCode.Image
                e.Graphics.DrawImage(BarImg, rectBox)
                BarImg.Dispose()

                rectBox = New Rectangle(rectBox.Left, rectBox.Top + rectBox.Height + 5, rectBox.Width, RowRestLine)

                TmpStr = "* " & c1BarCode.Text & " *"
                c1BarCode.Dispose()
                drawFont = New Font(FontName, 10, FontStyle.Bold)
                e.Graphics.DrawString(TmpStr, drawFont, Brushes.Black, rectBox, sfCenter)
            End If
            '--------------------------------

            'Bottom Image Draw if Not Blank
            If Sales_Print_Ini.FooterImage <> String.Empty Then
                ' The footer image's offset is added to yPos, which was not moved past the
                ' barcode, so FooterImage_Top has to allow for the barcode's height when both
                ' print. A zero width or height falls back as for the header image.
                yPos = yPos + Sales_Print_Ini.FooterImage_Top
                Dim ItmIm As System.Drawing.Image = CType(Image.FromFile(Sales_Print_Ini.FooterImage), Image)
                rectBox = New Rectangle(Sales_Print_Ini.FooterImage_Left, yPos, IIf(Sales_Print_Ini.FooterImage_Width <> 0, Sales_Print_Ini.FooterImage_Width, (q - Sales_Print_Ini.FooterImage_Left)), IIf(Sales_Print_Ini.FooterImage_Height <> 0, Sales_Print_Ini.FooterImage_Height, 50))
                e.Graphics.DrawImage(ItmIm, rectBox)
                ItmIm.Dispose()
            End If
            '--------------------------------

            'Bottom Margin Skipping before cutting......
            For BottomSkip As Integer = 0 To Sales_Print_Ini.Bottom_Skip
                ' The bottom skip loop runs Bottom_Skip + 1 times and adds one 15-high row each
                ' time, so Bottom_Skip 2 adds 45. PC_Height then records yPos plus one more row as
                ' the height this page used.
                yPos = yPos + RowRestLine
            Next
            '--------------------------------

            'Print SpaceLine at bottom....
            e.Graphics.DrawString("", drawFont, Brushes.Black, xPos, yPos)
            '--------------------------------

            'Total Printing page height....
            PC_Height = yPos + RowRestLine
            '--------------------------------
        Catch ex As Exception
            ' Any exception stops drawing where it happened, leaves what was already drawn on the
            ' page, skips the PC_Height update and is reported through ShowErrorMsg with this
            ' handler's name.
            Call ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_28", ex, "", MsgBoxStyle.Critical)
            Exit Sub
        Finally
        End Try
    End Sub

End Class
