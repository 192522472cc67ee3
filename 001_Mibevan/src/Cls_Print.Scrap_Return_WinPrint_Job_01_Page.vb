' Draws one printed scrap return slip onto a page as the PrintPage handler
' Print_PrintPage_Scrap_Return_WinPrint_Job_01, reading layout settings from ScrapRet_Print_Ini
' and record data from Dv_Head, Dv_Dtl, Dv_Item, Dv_Paym and Dv_Cust. Drawing runs strictly top to
' bottom: a logo and company block, a header grid, an item table, the totals lines, refund rows,
' customer lines, three messages and an optional barcode. Print_Top carries the running vertical
' position from each block to the next, and Print_Height sets the row height, switching between 15
' and 20. The final height is written to PC_Height, and errors are reported through ShowErrorMsg
' rather than thrown to the print engine.
Imports C1.Win.C1BarCode

Partial Public Class Cls_Print

#Region "Scrap Return Code 01"

    ''' <summary>
    ''' HasMorePages is never set here, so the event args keep their default of False and everything
    ''' prints as a single page, however many rows there are.
    ''' </summary>
    Private Sub Print_PrintPage_Scrap_Return_WinPrint_Job_01(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        Dim loc_Str, loc_Qty_Str As String
        Dim i, loc_Int, loc_Deci, loc_Counter, loc_DeciStr As Integer
        Dim loc_Count_Amount As Integer
        Dim loc_Short_Name As String
        Dim loc_Qty, loc_Rate, loc_Tot_Amount1, loc_Discount_Amount As Double
        Dim loc_Net_Amount, loc_Discount_Percent As Double

        'Header Varaiables
        Dim loc_ScrRet_No As String
        Dim loc_BillBasicAmt, loc_BillNetAmt, loc_BillItemDisc_Amt As Double
        Dim loc_BillCashDisc1_Per, loc_BillCashDisc1_Amt, loc_BillVatAmt As Double
        Dim loc_SrvChrgAmt, loc_TotQty, loc_Round_Off As Double

        'DetailTable
        Dim loc_ScrRet_Item_Code As Long

        ' Every horizontal position is a fraction of the margin width, but drawing starts at X = 0
        ' and Y = 0 instead of at the margin origin, so offsets are measured from the page's
        ' printable origin.
        Dim Print_Width As Integer = e.MarginBounds.Width
        Dim Print_Left As Integer = 0
        Dim Print_Top As Integer = 0
        Dim Print_Height As Integer = 15

        Dim loc_TaxAmt, loc_SumAmt, loc_ItemDisc As Double

        Dim StrFormat_Left As New StringFormat
        Dim StrFormat_Rght As New StringFormat
        Dim StrFormat_Center As New StringFormat

        ' One pen is reused for every box and rule; its Color and DashStyle are changed just
        ' before each use, so any new drawing step must set both itself rather than rely on the
        ' previous state.
        Dim Rec_Rect As Rectangle = Nothing
        Dim HorRuleThick_Pen As New Pen(Color.Gray, 1)
        Dim RecTbl As Rectangle = Nothing
        Dim Tbl_Left_Rect As Rectangle = Nothing
        Dim RecUnit As Rectangle = Nothing
        Dim Tbl_Rect As Rectangle = Nothing
        Dim RecAmount As Rectangle = Nothing

        Dim Prn_Font_Name As String = "Times New Roman"

        ' LineAlignment Center puts text in the vertical middle of each row rectangle, and
        ' Near/Far/Center sets the horizontal placement used by the L, R and default alignment
        ' settings below.
        StrFormat_Left.Alignment = StringAlignment.Near
        StrFormat_Left.LineAlignment = StringAlignment.Center

        StrFormat_Rght.Alignment = StringAlignment.Far
        StrFormat_Rght.LineAlignment = StringAlignment.Center

        StrFormat_Center.Alignment = StringAlignment.Center
        StrFormat_Center.LineAlignment = StringAlignment.Center

        Dim PrintFont As Font = Nothing


        Try

            'Logo Printing
            If ScrapRet_Print_Ini.Image <> String.Empty Then
                ' The logo loads from the configured file path on every page, so a missing or
                ' unreadable file raises an exception and the Catch block stops the rest of the
                ' slip.
                Dim newImagef As Image = Image.FromFile(ScrapRet_Print_Ini.Image)
                ' A zero width falls back to the space left of the logo's left edge, and a zero
                ' height falls back to 50; for example, Print_Width 300 and Image_Left 20 give a
                ' 280-wide box.
                Rec_Rect = New Rectangle(ScrapRet_Print_Ini.Image_Left, ScrapRet_Print_Ini.Image_Top, IIf(ScrapRet_Print_Ini.Image_Width <> 0, ScrapRet_Print_Ini.Image_Width, Print_Width - ScrapRet_Print_Ini.Image_Left), IIf(ScrapRet_Print_Ini.Image_Height <> 0, ScrapRet_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(newImagef, Rec_Rect)
                newImagef.Dispose()
            End If

            loc_Str = ""
            loc_Str = Prop_CompName
            ' A top setting of -999 blanks the company name, but the empty string is still drawn
            ' in the configured rectangle.
            If ScrapRet_Print_Ini.CompName_Top = -999 Then loc_Str = ""

            ' The font is built bold first and swapped for a regular one only when the bold
            ' setting is exactly 0, so any other value keeps it bold.
            PrintFont = New Font(ScrapRet_Print_Ini.CompName_Font_Name, ScrapRet_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If (ScrapRet_Print_Ini.CompName_Font_Bold = 0) Then
                PrintFont = Replace_Print_Font(PrintFont, New Font(ScrapRet_Print_Ini.CompName_Font_Name, ScrapRet_Print_Ini.CompName_Font_Size, FontStyle.Regular))
            End If

            ' A zero width is replaced by the space to the right edge and written back into
            ' ScrapRet_Print_Ini, so later calls see the stored width instead of 0.
            If ScrapRet_Print_Ini.CompName_Width = 0 Then
                ScrapRet_Print_Ini.CompName_Width = Print_Width - ScrapRet_Print_Ini.CompName_Left
            End If
            Rec_Rect = New Rectangle(ScrapRet_Print_Ini.CompName_Left, ScrapRet_Print_Ini.CompName_Top, ScrapRet_Print_Ini.CompName_Width, ScrapRet_Print_Ini.CompName_Height)
            ' Only the first letter of the alignment setting counts: L means left, R means right,
            ' and anything else, empty included, means centered.
            If Mid(ScrapRet_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Left)
            ElseIf Mid(ScrapRet_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Rght)
            Else
                e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Center)
            End If


            PrintFont = Replace_Print_Font(PrintFont, New Font(ScrapRet_Print_Ini.CompAddr1_Font_Name, ScrapRet_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold))
            If (ScrapRet_Print_Ini.CompAddr1_Font_Bold = 0) Then
                PrintFont = Replace_Print_Font(PrintFont, New Font(ScrapRet_Print_Ini.CompAddr1_Font_Name, ScrapRet_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular))
            End If
            loc_Str = Prop_CompAddr

            If ScrapRet_Print_Ini.CompAddr1_Width = 0 Then ScrapRet_Print_Ini.CompAddr1_Width = Print_Width - ScrapRet_Print_Ini.CompAddr1_Left
            Rec_Rect = New Rectangle(ScrapRet_Print_Ini.CompAddr1_Left, ScrapRet_Print_Ini.CompAddr1_Top, ScrapRet_Print_Ini.CompAddr1_Width, ScrapRet_Print_Ini.CompAddr1_Height)
            If Mid(ScrapRet_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Left)
            ElseIf Mid(ScrapRet_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Rght)
            Else
                e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Center)
            End If


            PrintFont = Replace_Print_Font(PrintFont, New Font(ScrapRet_Print_Ini.CompAddr2_Font_Name, ScrapRet_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold))
            If (ScrapRet_Print_Ini.CompAddr2_Font_Bold = 0) Then
                PrintFont = Replace_Print_Font(PrintFont, New Font(ScrapRet_Print_Ini.CompAddr2_Font_Name, ScrapRet_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular))
            End If
            ' Place, city and pin are each trimmed and joined with single spaces, so a blank part
            ' still leaves its separator space.
            loc_Str = Prop_CompPlace.Trim + " " + Prop_CompCity.Trim + " " + Prop_CompPin.Trim


            If ScrapRet_Print_Ini.CompAddr2_Width = 0 Then ScrapRet_Print_Ini.CompAddr2_Width = Print_Width - ScrapRet_Print_Ini.CompAddr2_Left
            Rec_Rect = New Rectangle(ScrapRet_Print_Ini.CompAddr2_Left, ScrapRet_Print_Ini.CompAddr2_Top, ScrapRet_Print_Ini.CompAddr2_Width, ScrapRet_Print_Ini.CompAddr2_Height)
            If Mid(ScrapRet_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Left)
            ElseIf Mid(ScrapRet_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Rght)
            Else
                e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Center)
            End If



            Print_Left = 0
            ' The GST/phone row is placed one row below the top of the second address rectangle,
            ' not below its bottom, so a taller address rectangle can overlap it.
            Print_Top = Rec_Rect.Y
            PrintFont = Replace_Print_Font(PrintFont, New Font(Prn_Font_Name, 8, FontStyle.Regular))

            loc_Str = "GSTin : " + Prop_CompTin.Trim
            ' When VAT details are turned off only the GST text is blanked; the phone number is
            ' still drawn right-aligned in the same rectangle.
            If Prop_Print_Vat_Details = False Then loc_Str = ""
            Print_Top = Print_Top + Print_Height
            Rec_Rect = New Rectangle(Print_Left, Print_Top, Print_Width, Print_Height)
            e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Left)

            loc_Str = "Ph " + Prop_CompPhone.Trim
            e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Rght)

            Print_Top = Print_Top + Print_Height
            e.Graphics.DrawLine(Pens.Gray, Print_Left, Print_Top, Print_Width, Print_Top)

            'Duplicate Information
            If Prop_Duplicate = True Then
                loc_Str = "DUPLICATE"
                Print_Top = Print_Top + Print_Height
                Rec_Rect = New Rectangle(Print_Left, Print_Top, Print_Width, Print_Height)
                e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Center)
            End If

            Print_Height = 20
            PrintFont = Replace_Print_Font(PrintFont, New Font(Prn_Font_Name, 8, FontStyle.Bold))
            loc_Str = "SCRAP RETURN"
            Print_Top = Print_Top + Print_Height
            ' The title box takes 35% of the width; with Print_Width 300 it spans about 0 to 105
            ' and is filled black so the white text stands out.
            Rec_Rect = New Rectangle(Print_Left, Print_Top, Print_Width * 0.35, Print_Height)
            HorRuleThick_Pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
            HorRuleThick_Pen.Color = Color.Black
            e.Graphics.FillRectangle(HorRuleThick_Pen.Brush, Rec_Rect)
            e.Graphics.DrawString(loc_Str, PrintFont, Brushes.White, Rec_Rect, StrFormat_Center)

            ' Dv_Head must hold at least one row, because row 0 is read with no check; a missing
            ' row throws and ends the page in the Catch block.
            loc_ScrRet_No = Trim(Dv_Head.Item(0)("ScrRet_Ref_No").ToString)

            loc_Str = loc_ScrRet_No.Trim
            PrintFont = Replace_Print_Font(PrintFont, New Font(Prn_Font_Name, 8, FontStyle.Regular))
            ' The number box is right-aligned: with Print_Width 300 it starts at 300 - 105 = 195,
            ' and the Sc No label box is the 90-wide span just to its left, from 105 to 195.
            Rec_Rect = New Rectangle(Print_Width - (Print_Width * 0.35), Print_Top, Print_Width * 0.35, Print_Height)
            HorRuleThick_Pen.Color = Color.Gray
            e.Graphics.DrawRectangle(HorRuleThick_Pen, Rec_Rect)
            e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Center)
            loc_Str = "Sc No"
            Rec_Rect = New Rectangle(Rec_Rect.Left - (Print_Width * 0.3), Print_Top, Print_Width * 0.3, Print_Height)
            e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Rght)

            Print_Top = Rec_Rect.Top + Rec_Rect.Height + 5

            loc_Str = "Date"
            ' The four header columns take 21%, 30%, 23% and 26% of the width, which adds up to
            ' the full width; with 300 that is about 63, 90, 69 and 78. The label cells are shaded
            ' light gray and the value cells are only outlined.
            Rec_Rect = New Rectangle(Print_Left, Print_Top, Print_Width * 0.21, Print_Height)
            HorRuleThick_Pen.Color = Color.LightGray
            e.Graphics.FillRectangle(HorRuleThick_Pen.Brush, Rec_Rect)
            HorRuleThick_Pen.Color = Color.Black
            e.Graphics.DrawRectangle(HorRuleThick_Pen, Rec_Rect)
            e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Left)

            loc_Str = Format(Dv_Head.Item(0)("ScrRet_Date"), "dd/MM/yyyy")
            Rec_Rect = New Rectangle(Rec_Rect.Left + Rec_Rect.Width, Print_Top, Print_Width * 0.3, Print_Height)
            HorRuleThick_Pen.Color = Color.Gray
            e.Graphics.DrawRectangle(HorRuleThick_Pen, Rec_Rect)
            e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Left)

            loc_Str = "Time"
            Rec_Rect = New Rectangle(Rec_Rect.Left + Rec_Rect.Width, Print_Top, Print_Width * 0.23, Print_Height)
            HorRuleThick_Pen.Color = Color.LightGray
            e.Graphics.FillRectangle(HorRuleThick_Pen.Brush, Rec_Rect)
            HorRuleThick_Pen.Color = Color.Black
            e.Graphics.DrawRectangle(HorRuleThick_Pen, Rec_Rect)
            e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Left)

            ' HH gives 24-hour time, so an afternoon record prints as 14:05:00, not 2:05.
            loc_Str = Format(Dv_Head.Item(0)("ScrRet_Time"), "HH:mm:ss")
            Rec_Rect = New Rectangle(Rec_Rect.Left + Rec_Rect.Width, Print_Top, Print_Width * 0.26, Print_Height)
            HorRuleThick_Pen.Color = Color.Gray
            e.Graphics.DrawRectangle(HorRuleThick_Pen, Rec_Rect)
            e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Left)

            Print_Top = Rec_Rect.Top + Rec_Rect.Height
            loc_Str = "Cashier"
            Rec_Rect = New Rectangle(Print_Left, Print_Top, Print_Width * 0.21, Print_Height)
            HorRuleThick_Pen.Color = Color.LightGray
            e.Graphics.FillRectangle(HorRuleThick_Pen.Brush, Rec_Rect)
            HorRuleThick_Pen.Color = Color.Black
            e.Graphics.DrawRectangle(HorRuleThick_Pen, Rec_Rect)
            e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Left)

            loc_Str = Login_Id
            Rec_Rect = New Rectangle(Rec_Rect.Left + Rec_Rect.Width, Print_Top, Print_Width * 0.3, Print_Height)
            HorRuleThick_Pen.Color = Color.Gray
            e.Graphics.DrawRectangle(HorRuleThick_Pen, Rec_Rect)
            e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Left)

            loc_Str = "Counter"
            Rec_Rect = New Rectangle(Rec_Rect.Left + Rec_Rect.Width, Print_Top, Print_Width * 0.23, Print_Height)
            HorRuleThick_Pen.Color = Color.LightGray
            e.Graphics.FillRectangle(HorRuleThick_Pen.Brush, Rec_Rect)
            HorRuleThick_Pen.Color = Color.Black
            e.Graphics.DrawRectangle(HorRuleThick_Pen, Rec_Rect)
            e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Left)

            loc_Str = Trim(Dv_Head.Item(0)("Ctr_Code").ToString)
            Rec_Rect = New Rectangle(Rec_Rect.Left + Rec_Rect.Width, Print_Top, Print_Width * 0.26, Print_Height)
            HorRuleThick_Pen.Color = Color.Gray
            e.Graphics.DrawRectangle(HorRuleThick_Pen, Rec_Rect)
            e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Left)


            'Table Header
            Print_Top = Rec_Rect.Top + Rec_Rect.Height + 10
            Rec_Rect = New Rectangle(Print_Left, Print_Top, Print_Width, Print_Height)
            HorRuleThick_Pen.Color = Color.LightGray
            e.Graphics.FillRectangle(HorRuleThick_Pen.Brush, Rec_Rect)
            HorRuleThick_Pen.Color = Color.Gray
            e.Graphics.DrawRectangle(HorRuleThick_Pen, Rec_Rect)

            PrintFont = Replace_Print_Font(PrintFont, New Font(Prn_Font_Name, 9, FontStyle.Bold))
            loc_Str = "Description"
            ' The table columns are 50%, 17%, 13% and 20% of the width, chained left to right so
            ' that each starts where the previous one ends; the same split is rebuilt for every
            ' detail and discount row.
            Tbl_Left_Rect = New Rectangle(Print_Left, Print_Top, Print_Width * 0.5, Print_Height)
            Tbl_Rect = New Rectangle(Tbl_Left_Rect.Left + Tbl_Left_Rect.Width, Tbl_Left_Rect.Top, Print_Width * 0.17, Print_Height)
            RecUnit = New Rectangle(Tbl_Rect.Left + Tbl_Rect.Width, Tbl_Rect.Top, Print_Width * 0.13, Print_Height)
            RecAmount = New Rectangle(RecUnit.Left + RecUnit.Width, RecUnit.Top, Print_Width * 0.2, Print_Height)

            'Table headers
            e.Graphics.DrawString("Description", PrintFont, Brushes.Black, Tbl_Left_Rect, StrFormat_Left)
            e.Graphics.DrawString("Rate", PrintFont, Brushes.Black, Tbl_Rect, StrFormat_Rght)
            e.Graphics.DrawString("Qty", PrintFont, Brushes.Black, RecUnit, StrFormat_Rght)
            e.Graphics.DrawString("Amount", PrintFont, Brushes.Black, RecAmount, StrFormat_Rght)

            ' The outer table box starts just below the header row with zero height and is sized
            ' after the loop to reach the bottom of the last row drawn.
            RecTbl = New Rectangle(Tbl_Left_Rect.Left, Tbl_Left_Rect.Top + Tbl_Left_Rect.Height, Print_Width, 0)

            loc_Count_Amount = 0

            ' Val turns empty or non-numeric text into 0 and reads only the leading number with a
            ' dot as the decimal point, whatever the culture; for example "12.5" gives 12.5 and
            ' "12abc" gives 12.
            loc_BillBasicAmt = Val(Dv_Head(0)("ScrRet_Basic_Amt").ToString)
            loc_BillNetAmt = Val(Dv_Head(0)("ScrRet_Net_Amt").ToString)
            loc_BillItemDisc_Amt = Val(Dv_Head(0)("ScrRet_Item_Disc_Amt").ToString)

            loc_BillCashDisc1_Per = Val(Dv_Head(0)("ScrRet_Cash_Disc1_Perc").ToString)
            loc_BillCashDisc1_Amt = Val(Dv_Head(0)("ScrRet_Cash_Disc1_Amt").ToString)

            loc_BillVatAmt = Val(Dv_Head(0)("ScrRet_Vat_Amt").ToString)
            loc_SrvChrgAmt = Val(Dv_Head(0)("ScrRet_Paym_SrvChrg_Amt").ToString)
            loc_Round_Off = Val(Dv_Head(0)("ScrRet_Round_Off_Amt").ToString)
            loc_TotQty = Val(Dv_Head(0)("ScrRet_Total_Qty").ToString)

            PrintFont = Replace_Print_Font(PrintFont, New Font(Prn_Font_Name, 8, FontStyle.Regular))
            Print_Height = 15
            ' Each detail row is drawn one row below the previous one, because Tbl_Left_Rect still
            ' holds the last drawn row, which at first is the header row.
            For i = 0 To Dv_Dtl.Count - 1
                loc_ScrRet_Item_Code = Val(Dv_Dtl(i)("ScrRet_Item_Code").ToString())
                ' The index returned by Find is used directly to read Dv_Item, so every item code
                ' in the details needs a matching item row.
                loc_Int = Dv_Item.Find(loc_ScrRet_Item_Code)
                loc_Short_Name = Trim(Dv_Item(loc_Int)("Item_Name").ToString)
                loc_Qty = Val(Dv_Dtl(i)("ScrRet_Qty").ToString)
                loc_Rate = Val(Dv_Dtl(i)("ScrRet_Selling").ToString)
                loc_Discount_Percent = Val(Dv_Dtl(i)("ScrRet_Item_Disc_Perc").ToString)
                loc_Discount_Amount = Val(Dv_Dtl(i)("ScrRet_Item_Disc_Amt").ToString)
                loc_Tot_Amount1 = Val(Dv_Dtl(i)("ScrRet_Basic_Amt").ToString)
                loc_Net_Amount = Val(Dv_Dtl(i)("ScrRet_Net_Amt").ToString)
                loc_TaxAmt = Val(Dv_Dtl(i)("ScrRet_Vat_Amt").ToString)
                loc_Int = Dv_Item.Find(loc_ScrRet_Item_Code)
                loc_Deci = Val(Dv_Item(loc_Int)("item_decimal").ToString)
                ' The item counter goes up for every detail row, including rows whose quantity is
                ' not positive, and it later prints as the Items count.
                loc_Count_Amount = loc_Count_Amount + 1
                ' The quantity uses the item's decimal places, so 3 decimals gives the pattern
                ' #0.000 and 2.5 prints as 2.500, while 0 decimals gives #0 and prints 2.
                loc_Qty_Str = Format(loc_Qty, IIf(loc_Deci = 0, "#0", "#0." & New String("0"c, loc_Deci)))
                ' The largest decimal count seen across all items is kept, so the total quantity
                ' line below uses the widest precision; it starts at 0.
                If loc_Deci > loc_DeciStr Then loc_DeciStr = loc_Deci
                loc_Str =
                    LSet(Mid(loc_Short_Name, 1, Print_Width - 22), Print_Width - 22) &
                    RSet(Format(loc_Rate, Format_AmtWithPaise), 7) &
                    RSet(loc_Qty_Str, 7) &
                    RSet(Format(loc_Tot_Amount1, Format_AmtWithPaise), 8)
                Print_Top = Tbl_Left_Rect.Top + Tbl_Left_Rect.Height
                ' The dotted separator is drawn above the second and later rows only, because the
                ' first row already sits directly under the header box.
                If loc_Count_Amount > 1 Then
                    HorRuleThick_Pen.Color = Color.Gray
                    HorRuleThick_Pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot
                    e.Graphics.DrawLine(HorRuleThick_Pen, Print_Left, Print_Top, Print_Width, Print_Top)
                End If
                Tbl_Left_Rect = New Rectangle(Print_Left, Print_Top, Print_Width * 0.5, Print_Height)
                Tbl_Rect = New Rectangle(Tbl_Left_Rect.Left + Tbl_Left_Rect.Width, Tbl_Left_Rect.Top, Print_Width * 0.17, Print_Height)
                RecUnit = New Rectangle(Tbl_Rect.Left + Tbl_Rect.Width, Tbl_Rect.Top, Print_Width * 0.13, Print_Height)
                RecAmount = New Rectangle(RecUnit.Left + RecUnit.Width, RecUnit.Top, Print_Width * 0.2, Print_Height)
                ' Rows with a zero or negative quantity still take up their row space and count as
                ' items, but no text is printed for them.
                If loc_Qty > 0 Then
                    e.Graphics.DrawString(loc_Short_Name, PrintFont, Brushes.Black, Tbl_Left_Rect, StrFormat_Left)
                    e.Graphics.DrawString(Format(loc_Rate, Format_AmtWithPaise), PrintFont, Brushes.Black, Tbl_Rect, StrFormat_Rght)
                    e.Graphics.DrawString(loc_Qty_Str, PrintFont, Brushes.Black, RecUnit, StrFormat_Rght)
                    e.Graphics.DrawString(Format(loc_Tot_Amount1, Format_AmtWithPaise), PrintFont, Brushes.Black, RecAmount, StrFormat_Rght)
                End If

                'item Discount
                If loc_Discount_Amount <> 0 Then
                    Print_Top = Tbl_Left_Rect.Top + Tbl_Left_Rect.Height
                    Tbl_Left_Rect = New Rectangle(Print_Left, Print_Top, Print_Width * 0.5, Print_Height)
                    Tbl_Rect = New Rectangle(Tbl_Left_Rect.Left + Tbl_Left_Rect.Width, Tbl_Left_Rect.Top, Print_Width * 0.17, Print_Height)
                    RecUnit = New Rectangle(Tbl_Rect.Left + Tbl_Rect.Width, Tbl_Rect.Top, Print_Width * 0.13, Print_Height)
                    RecAmount = New Rectangle(RecUnit.Left + RecUnit.Width, RecUnit.Top, Print_Width * 0.2, Print_Height)
                    loc_Str = "Discount"
                    e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Tbl_Left_Rect, StrFormat_Left)
                    e.Graphics.DrawString(Format(loc_Discount_Amount, Format_AmtWithPaise), PrintFont, Brushes.Black, RecAmount, StrFormat_Rght)
                End If

                loc_SumAmt += loc_Tot_Amount1
                loc_ItemDisc += loc_Discount_Amount
            Next
            ' The box height is the bottom of the last amount cell minus the table top. With no
            ' detail rows the last cell is still the header row, which gives a box of zero height.
            RecTbl = New Rectangle(RecTbl.Left, RecTbl.Top, RecTbl.Width, RecAmount.Top + RecAmount.Height - RecTbl.Top)
            e.Graphics.DrawRectangle(Pens.Gray, RecTbl)

            Print_Top = RecTbl.Top + RecTbl.Height + 3
            Rec_Rect = New Rectangle(Print_Left, Print_Top, Print_Width, Print_Height)
            loc_Str = "Incl Gst "
            e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Left)
            ' The amount cell is widened 5 pixels to the left so the 12-character padded basic
            ' total fits; the Total label fills the 100 pixels just left of it.
            RecAmount = New Rectangle(RecAmount.Left - 5, Print_Top, RecAmount.Width + 5, Print_Height)
            loc_Str = RSet(Format(loc_BillBasicAmt, Format_AmtWithPaise), 12)

            PrintFont = Replace_Print_Font(PrintFont, New Font(Prn_Font_Name, 8, FontStyle.Bold))
            e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, RecAmount, StrFormat_Rght)
            Rec_Rect = New Rectangle(RecAmount.Left - 100, Print_Top, 100, Print_Height)

            PrintFont = Replace_Print_Font(PrintFont, New Font(Prn_Font_Name, 8, FontStyle.Regular))
            loc_Str = "Total : "
            e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Rght)

            ' Each optional adjustment line advances the position by one row only when its amount
            ' is non-zero, so zero amounts leave no blank lines.
            If Val(loc_SrvChrgAmt) <> 0 Then
                'Service Charge
                Print_Top = Print_Top + Print_Height
                RecAmount = New Rectangle(RecAmount.Left, Print_Top, RecAmount.Width, Print_Height)
                ' The #####.00 pattern always shows two decimals but no leading zero, so 12.3
                ' prints as 12.30 and 0.5 as .50.
                loc_Str = RSet(Format(loc_SrvChrgAmt, "#####.00"), 10)
                e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, RecAmount, StrFormat_Rght)
                Rec_Rect = New Rectangle(RecAmount.Left - 100, Print_Top, 100, Print_Height)
                loc_Str = "(+) SrvChrg  :"
                e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Rght)
            End If

            If Val(loc_BillItemDisc_Amt) <> 0 Then
                'Item Discount
                Print_Top = Print_Top + Print_Height
                RecAmount = New Rectangle(RecAmount.Left, Print_Top, RecAmount.Width, Print_Height)
                loc_Str = RSet(Format(loc_BillItemDisc_Amt, "#####.00"), 10)
                e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, RecAmount, StrFormat_Rght)
                Rec_Rect = New Rectangle(RecAmount.Left - 100, Print_Top, 100, Print_Height)
                loc_Str = "(-) Item Dis :"
                e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Rght)
            End If

            If Val(loc_BillCashDisc1_Amt) <> 0 Then
                'Cash Discount
                Print_Top = Print_Top + Print_Height
                RecAmount = New Rectangle(RecAmount.Left, Print_Top, RecAmount.Width, Print_Height)
                loc_Str = RSet(Format(loc_BillCashDisc1_Amt, "#####.00"), 10)
                e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, RecAmount, StrFormat_Rght)
                Rec_Rect = New Rectangle(RecAmount.Left - 100, Print_Top, 100, Print_Height)
                loc_Str = "(-) Cash Dis :"
                e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Rght)
            End If

            ' The round-off value keeps its sign, so -0.25 prints as -.25 with the same
            ' two-decimal pattern.
            If Val(loc_Round_Off) <> 0 Then
                'Round_Off
                Print_Top = Print_Top + Print_Height
                RecAmount = New Rectangle(RecAmount.Left, Print_Top, RecAmount.Width, Print_Height)
                loc_Str = RSet(Format(loc_Round_Off, "#####.00"), 10)
                e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, RecAmount, StrFormat_Rght)
                Rec_Rect = New Rectangle(RecAmount.Left - 100, Print_Top, 100, Print_Height)
                loc_Str = "Round Off:"
                e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Rght)
            End If

            'Total Quantity
            If loc_TotQty <> 0 Then
                Print_Top = Print_Top + Print_Height
                Rec_Rect = New Rectangle(Print_Left, Print_Top, Print_Width * 0.4, Print_Height * 2)
                HorRuleThick_Pen.Color = Color.Gray
                HorRuleThick_Pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
                e.Graphics.DrawRectangle(HorRuleThick_Pen, Rec_Rect)
                ' The total quantity uses the widest decimal count found among the items, for
                ' example 3 when any item uses 3, so 7 prints as 7.000.
                loc_Qty_Str = Format(loc_TotQty, IIf(loc_DeciStr = 0, "#0", "#0." & New String("0"c, loc_DeciStr)))
                loc_Str = "Qty : "
                Tbl_Left_Rect = New Rectangle(Print_Left, Print_Top, Print_Width * 0.4 * 0.6, Print_Height)
                e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Tbl_Left_Rect, StrFormat_Left)
                loc_Str = loc_Qty_Str
                Tbl_Left_Rect = New Rectangle(Tbl_Left_Rect.Left + Tbl_Left_Rect.Width, Print_Top, Print_Width * 0.4 * 0.4, Print_Height)
                PrintFont = Replace_Print_Font(PrintFont, New Font(Prn_Font_Name, 10, FontStyle.Bold))
                e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Tbl_Left_Rect, StrFormat_Left)

                'Total Items
                loc_Str = "Items : "
                Tbl_Left_Rect = New Rectangle(Print_Left, Tbl_Left_Rect.Top + Tbl_Left_Rect.Height, Print_Width * 0.4 * 0.6, Print_Height)
                PrintFont = Replace_Print_Font(PrintFont, New Font(Prn_Font_Name, 8, FontStyle.Regular))
                e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Tbl_Left_Rect, StrFormat_Left)
                ' The Items figure is the number of detail rows read, not the sum of quantities.
                loc_Str = CStr(loc_Count_Amount)
                Tbl_Left_Rect = New Rectangle(Tbl_Left_Rect.Left + Tbl_Left_Rect.Width, Tbl_Left_Rect.Top, Print_Width * 0.4 * 0.4, Print_Height)
                PrintFont = Replace_Print_Font(PrintFont, New Font(Prn_Font_Name, 10, FontStyle.Bold))
                e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Tbl_Left_Rect, StrFormat_Left)

            Else
                ' Without a total quantity the position still advances one row, so the net total
                ' box below lands at the same height either way.
                Print_Top = Print_Top + Print_Height
            End If
            ' The net total box takes the right 60% less a 5-pixel gap from the quantity box; with
            ' Print_Width 300 it starts at 125 and is 175 wide, two rows tall.
            Rec_Rect = New Rectangle(Print_Width - (Print_Width * 0.6) + 5, Print_Top, Print_Width * 0.6 - 5, Print_Height * 2)
            HorRuleThick_Pen.Color = Color.Gray
            HorRuleThick_Pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
            PrintFont = Replace_Print_Font(PrintFont, New Font(Prn_Font_Name, 12, FontStyle.Bold))
            e.Graphics.DrawRectangle(HorRuleThick_Pen, Rec_Rect)
            loc_Str = "Total : " & RSet(Format(loc_BillNetAmt, Format_AmtWithPaise), 12)
            e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Rght)


            ' The refund section uses 20-pixel rows, starting 5 pixels below the net total box.
            Print_Height = 20
            Print_Top = Rec_Rect.Top + Rec_Rect.Height + 5
            Rec_Rect = New Rectangle(Print_Left, Print_Top, Print_Width, Print_Height)
            HorRuleThick_Pen.Color = Color.LightGray
            e.Graphics.FillRectangle(HorRuleThick_Pen.Brush, Rec_Rect)
            HorRuleThick_Pen.Color = Color.Gray
            e.Graphics.DrawRectangle(HorRuleThick_Pen, Rec_Rect)
            PrintFont = Replace_Print_Font(PrintFont, New Font(Prn_Font_Name, 10, FontStyle.Bold))
            e.Graphics.DrawString("Refund Details", PrintFont, Brushes.Black, Rec_Rect, StrFormat_Left)

            Print_Top = Rec_Rect.Top + Rec_Rect.Height

            For loc_Counter = 0 To Dv_Paym.Count - 1
                Tbl_Left_Rect = New Rectangle(Print_Left, Print_Top, Print_Width * 0.4, Print_Height)

                ' Each payment description is cut or padded to 13 characters and followed by a
                ' colon; the amount is padded to 10 characters, giving the rows a shared text
                ' layout.
                loc_Str = LSet(Mid(Dv_Paym(loc_Counter)("Description").ToString(), 1, 13), 13) & ":"
                e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Tbl_Left_Rect, StrFormat_Left)

                Tbl_Rect = New Rectangle(Tbl_Left_Rect.Left + Tbl_Left_Rect.Width, Tbl_Left_Rect.Top, Print_Width * 0.3, Print_Height)

                loc_Str = RSet(Format(Val(Dv_Paym(loc_Counter)("Bill_Paym_Amount").ToString()), Format_AmtWithPaise), 10)
                e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Tbl_Rect, StrFormat_Left)

                Print_Top = Tbl_Left_Rect.Top + Tbl_Left_Rect.Height
            Next
            ' The box starts under the Refund Details heading. Its height is the top of the last
            ' payment row minus the heading top, so n rows of 20 give a height of 20n.
            RecTbl = New Rectangle(Rec_Rect.Left, Rec_Rect.Top + Rec_Rect.Height, Print_Width, Tbl_Left_Rect.Top - Rec_Rect.Top)
            e.Graphics.DrawRectangle(Pens.Gray, RecTbl)

            PrintFont = Replace_Print_Font(PrintFont, New Font(Prn_Font_Name, 8, FontStyle.Regular))
            ' The customer block prints only when a customer row exists, and it always uses row 0.
            If Dv_Cust.Count > 0 Then
                Print_Top = Print_Top + Print_Height

                ' The Cust ID row always uses up one line, even when the ID is empty and nothing
                ' is printed on it.
                loc_Str = ""
                If Dv_Cust(0)("Cust_Id").ToString() <> String.Empty Then
                    loc_Str = "Cust ID : " & Mid(Dv_Cust(0)("Cust_Id").ToString(), 1, Print_Width)
                End If
                Rec_Rect = New Rectangle(Print_Left, Print_Top, Print_Width, Print_Height)
                PrintFont = Replace_Print_Font(PrintFont, New Font(Prn_Font_Name, 8, FontStyle.Bold))
                e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Left)
                Print_Top = Print_Top + Print_Height

                ' Each customer field that is not empty takes one row, cut to Print_Width
                ' characters; empty fields are skipped with no gap.
                If Dv_Cust(0)("Cust_Name").ToString() <> String.Empty Then
                    loc_Str = Mid(Dv_Cust(0)("Cust_Name").ToString(), 1, Print_Width)
                    Rec_Rect = New Rectangle(Print_Left, Print_Top, Print_Width, Print_Height)
                    e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Left)
                    Print_Top = Print_Top + Print_Height
                End If


                If Dv_Cust(0)("Cust_Address_1").ToString() <> String.Empty Then
                    loc_Str = Mid(Dv_Cust(0)("Cust_Address_1").ToString(), 1, Print_Width)
                    Rec_Rect = New Rectangle(Print_Left, Print_Top, Print_Width, Print_Height)
                    ' The regular font is set only inside this branch, so when Address 1 is empty
                    ' the later address, place and mobile lines keep the bold font from the name.
                    PrintFont = Replace_Print_Font(PrintFont, New Font(Prn_Font_Name, 8, FontStyle.Regular))
                    e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Left)
                    Print_Top = Print_Top + Print_Height
                End If


                If Dv_Cust(0)("Cust_Address_2").ToString() <> String.Empty Then
                    loc_Str = Mid(Dv_Cust(0)("Cust_Address_2").ToString(), 1, Print_Width)
                    Rec_Rect = New Rectangle(Print_Left, Print_Top, Print_Width, Print_Height)
                    e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Left)
                    Print_Top = Print_Top + Print_Height
                End If


                If Dv_Cust(0)("Cust_Address_3").ToString() <> String.Empty Then
                    loc_Str = Mid(Dv_Cust(0)("Cust_Address_3").ToString(), 1, Print_Width)
                    Rec_Rect = New Rectangle(Print_Left, Print_Top, Print_Width, Print_Height)
                    e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Left)
                    Print_Top = Print_Top + Print_Height
                End If


                If Dv_Cust(0)("Cust_Place").ToString() <> String.Empty Then
                    loc_Str = Mid(Dv_Cust(0)("Cust_Place").ToString(), 1, Print_Width)
                    Rec_Rect = New Rectangle(Print_Left, Print_Top, Print_Width, Print_Height)
                    e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Left)
                    Print_Top = Print_Top + Print_Height
                End If


                If Dv_Cust(0)("Cust_Mobile").ToString() <> String.Empty Then
                    loc_Str = Mid(Dv_Cust(0)("Cust_Mobile").ToString(), 1, Print_Width)
                    Rec_Rect = New Rectangle(Print_Left, Print_Top, Print_Width, Print_Height)
                    e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Left)
                    Print_Top = Print_Top + Print_Height
                End If

            End If

            PrintFont = Replace_Print_Font(PrintFont, New Font(Prn_Font_Name, 8, FontStyle.Bold))
            ' Row height goes back to 15 here, and the three message lines and the bottom padding
            ' use it.
            Print_Height = 15
            Print_Top = Print_Top + Print_Height

            ''Message
            Rec_Rect = New Rectangle(Print_Left, Print_Top, Print_Width, Print_Height)
            ' The three configured messages always take three centered rows, even when their text
            ' is empty.
            loc_Str = ScrapRet_Print_Ini.Message_1
            e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Center)

            Print_Top = Print_Top + Print_Height
            ''Message
            Rec_Rect = New Rectangle(Print_Left, Print_Top, Print_Width, Print_Height)
            loc_Str = ScrapRet_Print_Ini.Message_2
            e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Center)

            Print_Top = Print_Top + Print_Height
            ''Message
            Rec_Rect = New Rectangle(Print_Left, Print_Top, Print_Width, Print_Height)
            loc_Str = ScrapRet_Print_Ini.Message_3
            e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Center)

            'bar code
            Dim loc_Barcode As C1.Win.C1BarCode.C1BarCode
            ' The barcode prints only when the record type reads as a positive number; the & ""
            ' keeps a database null from failing before Val turns it into 0.
            If Val(Dv_Head(0)("ScrRet_Type") & "") > 0 Then
                Print_Top = Print_Top + Print_Height * 2
                ' The shared barcode height property is set to 20 for this slip before the barcode
                ' rectangle is built from it.
                Prop_Print_Barcode_Height = 20
                ' The barcode image is stretched into the middle half of the width, from 25% to
                ' 75%, whatever its natural size.
                Rec_Rect = New Rectangle(Print_Left + Print_Width * 0.25, Print_Top, Print_Width * 0.5, Prop_Print_Barcode_Height)
                loc_Barcode = New C1.Win.C1BarCode.C1BarCode()
                ' Ansi39x is the extended Code 39 symbology, and the encoded text is ScrRet_No,
                ' which is not the ScrRet_Ref_No shown in the header.
                loc_Barcode.CodeType = CodeTypeEnum.Ansi39x
                loc_Barcode.SizeMode = PictureBoxSizeMode.AutoSize
                loc_Barcode.Text = Trim(Dv_Head(0)("ScrRet_No").ToString())
                Dim loc_Barcode_Image As Image = loc_Barcode.Image
                e.Graphics.DrawImage(loc_Barcode_Image, Rec_Rect)
                loc_Barcode_Image.Dispose()

                Rec_Rect = New Rectangle(Rec_Rect.Left, Rec_Rect.Top + Rec_Rect.Height + 5, Rec_Rect.Width, Print_Height)
                ' The caption wraps the barcode text in asterisks, the Code 39 start and stop
                ' marks, and is read before the control is disposed on the next line.
                loc_Str = "* " & loc_Barcode.Text & " *"
                loc_Barcode.Dispose()
                PrintFont = Replace_Print_Font(PrintFont, New Font(Prn_Font_Name, 10, FontStyle.Bold))
                e.Graphics.DrawString(loc_Str, PrintFont, Brushes.Black, Rec_Rect, StrFormat_Center)
            End If

            ' The loop runs Bottom_Skip + 1 times, so a setting of 3 adds 4 rows of 15, which is
            ' 60 pixels of trailing space, and a setting of -1 adds none.
            For loc_Counter = 0 To ScrapRet_Print_Ini.Bottom_Skip
                Print_Top = Print_Top + Print_Height
            Next
            ' An empty string is drawn at the final position, which puts no visible mark on the
            ' page.
            e.Graphics.DrawString("", PrintFont, Brushes.Black, Print_Left, Print_Top)

            ' PC_Height records the total height used, including one more row, and is left for
            ' other code in the class to read.
            PC_Height = Print_Top + Print_Height

        Catch ex As Exception
            ' Any error during layout is shown to the user and not rethrown, so the page goes out
            ' with only what was drawn before the failure.
            ShowErrorMsg("Printing", "Print_PrintPage_Scrap_Return_WinPrint_Job_01", ex, "", MsgBoxStyle.Critical)

        Finally
            ' Only the current font is disposed here; the fonts it replaced were handed to
            ' Replace_Print_Font as the drawing went along.
            If PrintFont IsNot Nothing Then PrintFont.Dispose()
            HorRuleThick_Pen.Dispose()
            StrFormat_Left.Dispose()
            StrFormat_Rght.Dispose()
            StrFormat_Center.Dispose()
        End Try

    End Sub

#End Region

End Class
