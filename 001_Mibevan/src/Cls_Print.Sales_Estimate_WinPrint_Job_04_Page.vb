' Draws one page of a sales estimate, headed QUOTATION, for a PrintPage event. The page runs top
' to bottom in this order: an optional logo, three configurable company lines, a GSTin/phone row,
' the estimate number, date, cashier and counter boxes, the item table, the totals, the customer
' block, three footer messages and an optional Code39 barcode. Layout settings come from
' SalesEst_Print_Ini and the Prop_ values. The estimate data comes from row 0 of Dv_Head, every
' row of Dv_Dtl, lookups into Dv_Item and row 0 of Dv_Cust. One running Y value, ChlY, carries
' each block's end position to the next, so a height change in any block moves everything below
' it. The final height is stored in PC_Height.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports C1.Win.C1BarCode

Partial Public Class Cls_Print

    ''' <summary>
    ''' Everything is drawn on this one call. e.HasMorePages is never set here. X positions start at
    ''' 0 and widths are fractions of PaperWidth.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_Estimate_WinPrint_Job_04(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim S As String, I As Integer, J As Integer, Itm_Name As String, L1 As Long
        Dim Ref_No As String
        Dim TmpProduct_Decimal As Integer, Max_Product_Decimal As Integer = 0, Tmp_Qty As String
        Dim TDbl As Double, TDbl1 As Double, TDbl2 As Double, TDbl3 As Double, TDbl4 As Double, TDbl5 As Double
        Dim Itm_Vat_Amt As Double, Itm_Basic_Total As Double = 0, Itm_Disc_Total As Double = 0
        Dim SalEst_Basic_Amt As Double = 0, SalEst_Item_Disc_Amt As Double = 0
        Dim Salest_Net_Amt As Double = 0, SalEst_Cash_Disc1_Perc As Double = 0
        Dim SalEst_Cash_Disc1_Amt As Double = 0, SalEst_Vat_Amt As Double = 0
        Dim SalEst_Round_Off_Amt As Double = 0, SalEst_Total_Qty As Double = 0
        ' PaperWidth is the margin-bounds width in page units. Every proportional column below
        ' multiplies it, and the Double result is converted to Integer when the Rectangle is
        ' built.
        Dim PaperWidth As Integer = e.MarginBounds.Width
        Dim ChlX As Integer = 0
        Dim ChlY As Integer = 0
        ' RowTop is the current row height. It is set to 15 for the header rows, items and
        ' messages, and to 20 for the estimate block and the customer block. Each ChlY step uses
        ' whatever value RowTop holds at that moment.
        Dim RowTop As Integer = 15
        ' The three formats differ only in horizontal alignment (near, far, center). All three
        ' centre text vertically in its row rectangle.
        Dim SF As StringFormat = New System.Drawing.StringFormat()
        Dim SF_RIGHT As StringFormat = New System.Drawing.StringFormat()
        Dim SF_CENTER As StringFormat = New System.Drawing.StringFormat()
        Dim Pr_Rectangle As Rectangle = New Rectangle()
        Dim pR As Rectangle = New Rectangle()
        Dim L_Pen As Pen = New Pen(Color.Gray, 1)
        Dim L1_Rectangle As Rectangle = New Rectangle()
        Dim L2_Rectangle As Rectangle = New Rectangle()
        Dim L3_Rectangle As Rectangle = New Rectangle()
        Dim L4_Rectangle As Rectangle = New Rectangle()
        Dim Font_Name As String = "Verdana"
        SF.Alignment = StringAlignment.Near
        SF.LineAlignment = StringAlignment.Center
        SF_RIGHT.Alignment = StringAlignment.Far
        SF_RIGHT.LineAlignment = StringAlignment.Center
        SF_CENTER.Alignment = StringAlignment.Center
        SF_CENTER.LineAlignment = StringAlignment.Center
        Dim printFont As Font = Nothing
        Try
            Dim Image As System.Drawing.Image
            ' The logo is drawn only when an image path is configured. The file is loaded on every
            ' page call and disposed right after drawing.
            If SalesEst_Print_Ini.Image <> String.Empty Then
                Image = System.Drawing.Image.FromFile(SalesEst_Print_Ini.Image)
                ' A width of 0 stretches the logo to the right edge, and a height of 0 falls back
                ' to 50. For example, with Image_Left 10, both sizes 0 and PaperWidth 280, the
                ' logo box is 270 by 50 at (10, Image_Top).
                Pr_Rectangle = New Rectangle(SalesEst_Print_Ini.Image_Left, SalesEst_Print_Ini.Image_Top, CInt(IIf(SalesEst_Print_Ini.Image_Width <> 0, SalesEst_Print_Ini.Image_Width, PaperWidth - SalesEst_Print_Ini.Image_Left)), CInt(IIf(SalesEst_Print_Ini.Image_Height <> 0, SalesEst_Print_Ini.Image_Height, 50)))
                e.Graphics.DrawImage(Image, Pr_Rectangle)
                Image.Dispose()
            End If
            S = ""
            S = Prop_CompName
            ' A CompName_Top of -999 blanks the name. The empty string is still drawn, at Y -999.
            If SalesEst_Print_Ini.CompName_Top = -999 Then S = ""
            ' The font is bold unless the Bold setting is exactly 0. Any other value, including a
            ' negative one, keeps it bold. The company address lines below follow the same rule.
            printFont = Replace_Print_Font(printFont, New Font(SalesEst_Print_Ini.CompName_Font_Name, SalesEst_Print_Ini.CompName_Font_Size, FontStyle.Bold))
            If SalesEst_Print_Ini.CompName_Font_Bold = 0 Then printFont = Replace_Print_Font(printFont, New Font(SalesEst_Print_Ini.CompName_Font_Name, SalesEst_Print_Ini.CompName_Font_Size, FontStyle.Regular))
            ' A width of 0 means "stretch to the right edge". It is derived on each call, without
            ' changing SalesEst_Print_Ini.
            Dim CompName_Width As Integer = SalesEst_Print_Ini.CompName_Width
            If CompName_Width = 0 Then CompName_Width = PaperWidth - SalesEst_Print_Ini.CompName_Left
            Pr_Rectangle = New Rectangle(SalesEst_Print_Ini.CompName_Left, SalesEst_Print_Ini.CompName_Top, CompName_Width, SalesEst_Print_Ini.CompName_Height)
            ' Only the first letter of the Align setting counts, compared without case, so "Left"
            ' and "l" both give near alignment. Anything other than L or R, including an empty
            ' setting, centres the text.
            If Mid(SalesEst_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF)
            ElseIf Mid(SalesEst_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF_RIGHT)
            Else
                e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF_CENTER)
            End If

            printFont = Replace_Print_Font(printFont, New Font(SalesEst_Print_Ini.CompAddr1_Font_Name, SalesEst_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold))
            If SalesEst_Print_Ini.CompAddr1_Font_Bold = 0 Then printFont = Replace_Print_Font(printFont, New Font(SalesEst_Print_Ini.CompAddr1_Font_Name, SalesEst_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular))
            S = Prop_CompAddr
            Dim CompAddr1_Width As Integer = SalesEst_Print_Ini.CompAddr1_Width
            If CompAddr1_Width = 0 Then CompAddr1_Width = PaperWidth - SalesEst_Print_Ini.CompAddr1_Left
            Pr_Rectangle = New Rectangle(SalesEst_Print_Ini.CompAddr1_Left, SalesEst_Print_Ini.CompAddr1_Top, CompAddr1_Width, SalesEst_Print_Ini.CompAddr1_Height)
            If Mid(SalesEst_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF)
            ElseIf Mid(SalesEst_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF_RIGHT)
            Else
                e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF_CENTER)
            End If

            printFont = Replace_Print_Font(printFont, New Font(SalesEst_Print_Ini.CompAddr2_Font_Name, SalesEst_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold))
            If SalesEst_Print_Ini.CompAddr2_Font_Bold = 0 Then printFont = Replace_Print_Font(printFont, New Font(SalesEst_Print_Ini.CompAddr2_Font_Name, SalesEst_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular))
            ' Place, city and pin are each trimmed and joined with single spaces. If one part is
            ' empty, the line keeps a double space.
            S = Prop_CompPlace.Trim + " " + Prop_CompCity.Trim + " " + Prop_CompPin.Trim
            Dim CompAddr2_Width As Integer = SalesEst_Print_Ini.CompAddr2_Width
            If CompAddr2_Width = 0 Then CompAddr2_Width = PaperWidth - SalesEst_Print_Ini.CompAddr2_Left
            Pr_Rectangle = New Rectangle(SalesEst_Print_Ini.CompAddr2_Left, SalesEst_Print_Ini.CompAddr2_Top, CompAddr2_Width, SalesEst_Print_Ini.CompAddr2_Height)
            If Mid(SalesEst_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF)
            ElseIf Mid(SalesEst_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF_RIGHT)
            Else
                e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF_CENTER)
            End If

            ChlX = 0
            ChlY = Pr_Rectangle.Y
            printFont = Replace_Print_Font(printFont, New Font(Font_Name, 8, FontStyle.Regular))

            S = "GSTin : " + Prop_CompTin.Trim
            ' With VAT details off, the GSTin text is blanked. The phone number is still drawn,
            ' right-aligned, in the same row.
            If Prop_Print_Vat_Details = False Then S = ""
            ChlY = ChlY + RowTop
            Pr_Rectangle = New Rectangle(ChlX, ChlY, PaperWidth, RowTop)
            e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF)
            S = "Ph " + Prop_CompPhone.Trim
            e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF_RIGHT)
            ChlY = ChlY + RowTop
            ' This gray rule marks the end of the company header. It sits one row below the GSTin
            ' row.
            e.Graphics.DrawLine(System.Drawing.Pens.Gray, ChlX, ChlY, PaperWidth, ChlY)

            ' When Prop_Duplicate is set, the DUPLICATE mark takes its own centred row. Without
            ' it, the QUOTATION row follows directly.
            If Prop_Duplicate = True Then
                S = "DUPLICATE"
                ChlY = ChlY + RowTop
                Pr_Rectangle = New Rectangle(ChlX, ChlY, PaperWidth, RowTop)
                e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF_CENTER)
            End If

            ' From here the estimate block uses 20-unit rows and a bold 8-point font.
            RowTop = 20
            printFont = Replace_Print_Font(printFont, New Font(Font_Name, 8, FontStyle.Bold))
            S = "QUOTATION"
            ChlY = ChlY + RowTop
            ' QUOTATION sits in the left 35%, shown as white text on a black fill drawn with the
            ' pen's brush. With PaperWidth 280, that box spans 0 to 98.
            Pr_Rectangle = New Rectangle(ChlX, ChlY, PaperWidth * 0.35, RowTop)
            L_Pen.DashStyle = Drawing2D.DashStyle.Solid
            L_Pen.Color = Color.Black
            e.Graphics.FillRectangle(L_Pen.Brush, Pr_Rectangle)
            e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.White, Pr_Rectangle, SF_CENTER)
            ' Row 0 of Dv_Head supplies the number, date, time, counter, header totals and barcode
            ' text, so Dv_Head must hold at least one row.
            Ref_No = Trim(Dv_Head(0).Item("SalEst_Ref_No").ToString())
            S = Ref_No.Trim
            printFont = Replace_Print_Font(printFont, New Font(Font_Name, 8, FontStyle.Regular))
            ' The reference box takes the right 35%. With PaperWidth 280 it starts at 182 and is
            ' 98 wide.
            Pr_Rectangle = New Rectangle(PaperWidth - PaperWidth * 0.35, ChlY, PaperWidth * 0.35, RowTop)
            L_Pen.Color = Color.Gray
            e.Graphics.DrawRectangle(L_Pen, Pr_Rectangle)
            e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF_CENTER)
            S = "Est No"
            ' The "Est No" label box ends where the reference box begins: left 182 - 84 = 98,
            ' width 84. Right alignment puts the label next to the number.
            Pr_Rectangle = New Rectangle(Pr_Rectangle.Left - PaperWidth * 0.3, ChlY, PaperWidth * 0.3, RowTop)
            e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF_RIGHT)

            ' The date row starts 5 units below the estimate-number row.
            ChlY = Pr_Rectangle.Top + Pr_Rectangle.Height + 5
            S = "Date"
            ' The four boxes use 21%, 30%, 23% and 26% of the width, which adds up to the full
            ' width. At 280 the widths are 59, 84, 64 and 73, and the boxes start at 0, 59, 143
            ' and 207.
            Pr_Rectangle = New Rectangle(ChlX, ChlY, PaperWidth * 0.21, RowTop)
            L_Pen.Color = Color.LightGray
            L_Pen.Color = Color.Black

            e.Graphics.DrawRectangle(L_Pen, Pr_Rectangle)
            e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF)
            ' Date and time come from separate head columns, formatted as day/month/year and as
            ' 24-hour time.
            S = Format(Dv_Head(0).Item("SalEst_Date"), "dd/MM/yyyy")
            Pr_Rectangle = New Rectangle(Pr_Rectangle.Left + Pr_Rectangle.Width, ChlY, PaperWidth * 0.3, RowTop)
            L_Pen.Color = Color.Gray
            e.Graphics.DrawRectangle(L_Pen, Pr_Rectangle)
            e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF)

            S = "Time"
            Pr_Rectangle = New Rectangle(Pr_Rectangle.Left + Pr_Rectangle.Width, ChlY, PaperWidth * 0.23, RowTop)
            L_Pen.Color = Color.LightGray
            L_Pen.Color = Color.Black
            e.Graphics.DrawRectangle(L_Pen, Pr_Rectangle)
            e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF)
            S = Format(Dv_Head(0).Item("SalEst_Time"), "HH:mm:ss")
            Pr_Rectangle = New Rectangle(Pr_Rectangle.Left + Pr_Rectangle.Width, ChlY, PaperWidth * 0.26, RowTop)
            L_Pen.Color = Color.Gray
            e.Graphics.DrawRectangle(L_Pen, Pr_Rectangle)
            e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF)

            ' The cashier row sits directly under the date row with no gap. It reuses the same
            ' four widths, so its boxes line up with the boxes above.
            ChlY = Pr_Rectangle.Top + Pr_Rectangle.Height
            S = "Cashier"
            Pr_Rectangle = New Rectangle(ChlX, ChlY, PaperWidth * 0.21, RowTop)
            L_Pen.Color = Color.LightGray
            L_Pen.Color = Color.Black
            e.Graphics.DrawRectangle(L_Pen, Pr_Rectangle)
            e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF)
            ' The cashier shown is the current Login_Id, not a value stored with the estimate.
            S = Login_Id
            Pr_Rectangle = New Rectangle(Pr_Rectangle.Left + Pr_Rectangle.Width, ChlY, PaperWidth * 0.3, RowTop)
            L_Pen.Color = Color.Gray
            e.Graphics.DrawRectangle(L_Pen, Pr_Rectangle)
            e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF)

            S = "Counter"
            Pr_Rectangle = New Rectangle(Pr_Rectangle.Left + Pr_Rectangle.Width, ChlY, PaperWidth * 0.23, RowTop)
            L_Pen.Color = Color.LightGray
            L_Pen.Color = Color.Black
            e.Graphics.DrawRectangle(L_Pen, Pr_Rectangle)
            e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF)
            S = Trim(Dv_Head(0).Item("Ctr_Code").ToString())
            Pr_Rectangle = New Rectangle(Pr_Rectangle.Left + Pr_Rectangle.Width, ChlY, PaperWidth * 0.26, RowTop)
            L_Pen.Color = Color.Gray
            e.Graphics.DrawRectangle(L_Pen, Pr_Rectangle)
            e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF)

            ' The table heading starts 10 units lower. Its gray outline spans the full width.
            ChlY = Pr_Rectangle.Top + Pr_Rectangle.Height + 10
            Pr_Rectangle = New Rectangle(ChlX, ChlY, PaperWidth, RowTop)
            L_Pen.Color = Color.LightGray
            L_Pen.Color = Color.Gray
            e.Graphics.DrawRectangle(L_Pen, Pr_Rectangle)
            printFont = Replace_Print_Font(printFont, New Font(Font_Name, 9, FontStyle.Bold))
            S = "Description"
            ' Columns: the description takes 60%, Qty 18% and Rate 22%. L4 continues past the
            ' right edge. It is only used to find the bottom of the last row and later as the
            ' totals amount column.
            L1_Rectangle = New Rectangle(ChlX, ChlY, PaperWidth * 0.6, RowTop)
            L2_Rectangle = New Rectangle(L1_Rectangle.Left + L1_Rectangle.Width, L1_Rectangle.Top, PaperWidth * 0.18, RowTop)
            L3_Rectangle = New Rectangle(L2_Rectangle.Left + L2_Rectangle.Width, L2_Rectangle.Top, PaperWidth * 0.22, RowTop)
            L4_Rectangle = New Rectangle(L3_Rectangle.Left + L3_Rectangle.Width, L3_Rectangle.Top, PaperWidth * 0.2, RowTop)
            e.Graphics.DrawString("Description", printFont, System.Drawing.Brushes.Black, L1_Rectangle, SF)
            e.Graphics.DrawString("Rate", printFont, System.Drawing.Brushes.Black, L3_Rectangle, SF_RIGHT)
            e.Graphics.DrawString("Qty", printFont, System.Drawing.Brushes.Black, L2_Rectangle, SF_RIGHT)

            ' The table frame starts at the bottom of the heading with zero height. Its height is
            ' set after the loop, once the last row's bottom is known.
            pR = New Rectangle(L1_Rectangle.Left, L1_Rectangle.Top + L1_Rectangle.Height, PaperWidth, 0)

            ' This counter goes up once for every detail row. It controls the dotted separators
            ' and is printed as the Items count.
            Dim I_Itm_Decimal As Integer = 0
            ' The totals printed later are read from the head row, not summed from the detail
            ' rows. Val turns an empty or non-numeric value into 0.
            SalEst_Basic_Amt = Val(Dv_Head(0).Item("SalEst_Basic_Amt").ToString() & "")
            Salest_Net_Amt = Val(Dv_Head(0).Item("SalEst_Net_Amt").ToString() & "")
            SalEst_Item_Disc_Amt = Val(Dv_Head(0).Item("SalEst_Item_Disc_Amt").ToString() & "")
            SalEst_Cash_Disc1_Perc = Val(Dv_Head(0).Item("SalEst_Cash_Disc1_Perc").ToString() & "")
            SalEst_Cash_Disc1_Amt = Val(Dv_Head(0).Item("SalEst_Cash_Disc1_Amt").ToString() & "")
            SalEst_Vat_Amt = Val(Dv_Head(0).Item("SalEst_Vat_Amt").ToString() & "")
            SalEst_Round_Off_Amt = Val(Dv_Head(0).Item("SalEst_Round_Off_Amt").ToString() & "")
            SalEst_Total_Qty = Val(Dv_Head(0).Item("SalEst_Total_Qty").ToString() & "")

            printFont = Replace_Print_Font(printFont, New Font(Font_Name, 8, FontStyle.Regular))
            RowTop = 15

            ' Each detail row reads its item code, looks up the item in Dv_Item, and draws one
            ' line plus an optional discount line.
            For I = 0 To Dv_Dtl.Count - 1
                L1 = Val(Dv_Dtl(I).Item("SalEst_Item_Code").ToString() & "")
                ' Find locates the item row by code. The index it returns is used to read the item
                ' name and, a few lines later, the item's decimal count.
                J = Dv_Item.Find(L1)
                Itm_Name = Trim(Dv_Item(J).Item("Item_Name").ToString() & "")
                TDbl1 = Val(Dv_Dtl(I).Item("SalEst_Qty").ToString() & "")
                TDbl = Val(Dv_Dtl(I).Item("SalEst_Selling").ToString() & "")
                TDbl2 = Val(Dv_Dtl(I).Item("SalEst_Item_Disc_Perc").ToString() & "")
                TDbl5 = Val(Dv_Dtl(I).Item("SalEst_Item_Disc_Amt").ToString() & "")
                TDbl4 = Val(Dv_Dtl(I).Item("SalEst_Basic_Amt").ToString() & "")
                TDbl3 = Val(Dv_Dtl(I).Item("SalEst_Net_Amt").ToString() & "")
                Itm_Vat_Amt = Val(Dv_Dtl(I).Item("SalEst_Vat_Amt").ToString() & "")
                J = Dv_Item.Find(L1)
                ' item_decimal sets how many decimals this item's quantity shows.
                TmpProduct_Decimal = Val(Dv_Item(J).Item("item_decimal").ToString() & "")
                I_Itm_Decimal = I_Itm_Decimal + 1
                ' With 3 decimals, a quantity of 2.5 prints as "2.500". With 0 decimals the format
                ' is "#0", so 2.5 prints rounded as a whole number.
                Tmp_Qty = Format(TDbl1, IIf(TmpProduct_Decimal = 0, "#0", "#0." & New String("0"c, TmpProduct_Decimal)))
                ' The largest decimal count seen across all rows is kept so the total quantity can
                ' be shown with the same precision.
                If TmpProduct_Decimal > Max_Product_Decimal Then Max_Product_Decimal = TmpProduct_Decimal
                S = LSet(Mid(Itm_Name, 1, PaperWidth - 22), PaperWidth - 22) + RSet(Format(TDbl, Format_AmtWithPaise), 7) + RSet(Tmp_Qty, 7) + RSet(Format(TDbl4, Format_AmtWithPaise), 8)
                ' Each new row begins at the bottom of the previous L1 rectangle, which is the
                ' heading, the previous item line or a discount line.
                ChlY = L1_Rectangle.Top + L1_Rectangle.Height
                ' The dotted separator is drawn above every row except the first, so it never
                ' doubles the heading's outline.
                If I_Itm_Decimal > 1 Then
                    L_Pen.Color = Color.Gray
                    L_Pen.DashStyle = Drawing2D.DashStyle.Dot
                    e.Graphics.DrawLine(L_Pen, ChlX, ChlY, PaperWidth, ChlY)
                End If
                L1_Rectangle = New Rectangle(ChlX, ChlY, PaperWidth * 0.6, RowTop)
                L2_Rectangle = New Rectangle(L1_Rectangle.Left + L1_Rectangle.Width, L1_Rectangle.Top, PaperWidth * 0.18, RowTop)
                L3_Rectangle = New Rectangle(L2_Rectangle.Left + L2_Rectangle.Width, L2_Rectangle.Top, PaperWidth * 0.22, RowTop)
                L4_Rectangle = New Rectangle(L3_Rectangle.Left + L3_Rectangle.Width, L3_Rectangle.Top, PaperWidth * 0.2, RowTop)
                ' Name, rate and quantity are drawn only for a positive quantity. A row with zero
                ' or negative quantity still takes up an empty line.
                If TDbl1 > 0 Then
                    e.Graphics.DrawString(Itm_Name, printFont, System.Drawing.Brushes.Black, L1_Rectangle, SF)
                    e.Graphics.DrawString(Format(TDbl, Format_AmtWithPaise), printFont, System.Drawing.Brushes.Black, L3_Rectangle, SF_RIGHT)
                    e.Graphics.DrawString(Tmp_Qty, printFont, System.Drawing.Brushes.Black, L2_Rectangle, SF_RIGHT)
                End If
                ' A non-zero item discount adds one more line under the item. The line shows
                ' "Discount" and the amount in the Rate column.
                If TDbl5 <> 0 Then
                    ChlY = L1_Rectangle.Top + L1_Rectangle.Height
                    L1_Rectangle = New Rectangle(ChlX, ChlY, PaperWidth * 0.6, RowTop)
                    L2_Rectangle = New Rectangle(L1_Rectangle.Left + L1_Rectangle.Width, L1_Rectangle.Top, PaperWidth * 0.18, RowTop)
                    L3_Rectangle = New Rectangle(L2_Rectangle.Left + L2_Rectangle.Width, L2_Rectangle.Top, PaperWidth * 0.22, RowTop)
                    L4_Rectangle = New Rectangle(L3_Rectangle.Left + L3_Rectangle.Width, L3_Rectangle.Top, PaperWidth * 0.2, RowTop)
                    S = "Discount"
                    e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, L1_Rectangle, SF)
                    e.Graphics.DrawString(Format(TDbl5, Format_AmtWithPaise), printFont, System.Drawing.Brushes.Black, L3_Rectangle, SF_RIGHT)
                End If

                Itm_Basic_Total = Itm_Basic_Total + TDbl4
                Itm_Disc_Total = Itm_Disc_Total + TDbl5
            Next
            ' The frame height runs from the heading bottom to the last row's bottom. With no
            ' detail rows the height is 0.
            pR = New Rectangle(pR.Left, pR.Top, pR.Width, ((L4_Rectangle.Top + L4_Rectangle.Height) - pR.Top))
            e.Graphics.DrawRectangle(System.Drawing.Pens.Gray, pR)

            ' The totals start 3 units below the table frame.
            ChlY = pR.Top + pR.Height + 3
            Pr_Rectangle = New Rectangle(ChlX, ChlY, PaperWidth, RowTop)
            S = ""
            e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF)
            ' The Rate column is widened 10 units to the left to fit the bold basic total. The
            ' "Total : " label sits in the 100 units to its left.
            L3_Rectangle = New Rectangle(L3_Rectangle.Left - 10, ChlY, L3_Rectangle.Width + 10, RowTop)
            S = RSet(Format(SalEst_Basic_Amt, Format_AmtWithPaise), 12)
            printFont = Replace_Print_Font(printFont, New Font(Font_Name, 8, FontStyle.Bold))
            e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, L3_Rectangle, SF_RIGHT)
            Pr_Rectangle = New Rectangle(L3_Rectangle.Left - 100, ChlY, 100, RowTop)
            printFont = Replace_Print_Font(printFont, New Font(Font_Name, 8, FontStyle.Regular))
            S = "Total : "
            e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF_RIGHT)
            ' L4 becomes the amount column for the adjustment lines below, with the same left edge
            ' and width as the widened total.
            L4_Rectangle = New Rectangle(L3_Rectangle.Left, ChlY, L3_Rectangle.Width, RowTop)

            ' Each adjustment line appears only when its amount is non-zero, and each moves down
            ' one row. With "#####.00", 0.5 prints as ".50" and 12.5 as "12.50", padded to 10
            ' characters.
            If Val(SalEst_Item_Disc_Amt) <> 0 Then
                ChlY = ChlY + RowTop
                L4_Rectangle = New Rectangle(L4_Rectangle.Left, ChlY, L4_Rectangle.Width, RowTop)
                S = RSet(Format(SalEst_Item_Disc_Amt, "#####.00"), 10)
                e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, L4_Rectangle, SF_RIGHT)
                Pr_Rectangle = New Rectangle(L4_Rectangle.Left - 100, ChlY, 100, RowTop)
                S = "(-) Item Dis :"
                e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF_RIGHT)
            End If

            If Val(SalEst_Cash_Disc1_Amt) <> 0 Then
                ChlY = ChlY + RowTop
                L4_Rectangle = New Rectangle(L4_Rectangle.Left, ChlY, L4_Rectangle.Width, RowTop)
                S = RSet(Format(SalEst_Cash_Disc1_Amt, "#####.00"), 10)
                e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, L4_Rectangle, SF_RIGHT)
                Pr_Rectangle = New Rectangle(L4_Rectangle.Left - 100, ChlY, 100, RowTop)
                S = "(-) Cash Dis :"
                e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF_RIGHT)
            End If

            ' A negative round-off prints with its sign, for example "-.30".
            If Val(SalEst_Round_Off_Amt) <> 0 Then
                ChlY = ChlY + RowTop
                L4_Rectangle = New Rectangle(L4_Rectangle.Left, ChlY, L4_Rectangle.Width, RowTop)
                S = RSet(Format(SalEst_Round_Off_Amt, "#####.00"), 10)
                e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, L4_Rectangle, SF_RIGHT)
                Pr_Rectangle = New Rectangle(L4_Rectangle.Left - 100, ChlY, 100, RowTop)
                S = "Round Off:"
                e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF_RIGHT)
            End If

            ' The quantity summary box takes the left 40% and is two rows tall. It is left out
            ' when the head total quantity is 0.
            If SalEst_Total_Qty <> 0 Then
                ChlY = ChlY + RowTop
                Pr_Rectangle = New Rectangle(ChlX, ChlY, PaperWidth * 0.4, RowTop * 2)
                L_Pen.Color = Color.Gray
                L_Pen.DashStyle = Drawing2D.DashStyle.Solid
                e.Graphics.DrawRectangle(L_Pen, Pr_Rectangle)
                ' The total uses the widest item precision. Rows with 0 and 2 decimals and a total
                ' of 3.5 give "3.50".
                Tmp_Qty = Format(SalEst_Total_Qty, IIf(Max_Product_Decimal = 0, "#0", "#0." & New String("0"c, Max_Product_Decimal)))
                S = "Qty : "
                ' Inside the 40% box, labels take 60% and values 40%. At 280 the box is 112 wide,
                ' the label 67 and the value 45.
                L1_Rectangle = New Rectangle(ChlX, ChlY, PaperWidth * 0.4 * 0.6, RowTop)
                e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, L1_Rectangle, SF)
                S = Tmp_Qty
                L1_Rectangle = New Rectangle(L1_Rectangle.Left + L1_Rectangle.Width, ChlY, PaperWidth * 0.4 * 0.4, RowTop)
                printFont = Replace_Print_Font(printFont, New Font(Font_Name, 10, FontStyle.Bold))
                e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, L1_Rectangle, SF)
                S = "Items : "
                L1_Rectangle = New Rectangle(ChlX, L1_Rectangle.Top + L1_Rectangle.Height, PaperWidth * 0.4 * 0.6, RowTop)
                printFont = Replace_Print_Font(printFont, New Font(Font_Name, 8, FontStyle.Regular))
                e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, L1_Rectangle, SF)
                ' The Items figure is the number of detail rows, including rows whose quantity was
                ' not positive. It is converted to text by assignment.
                S = I_Itm_Decimal
                L1_Rectangle = New Rectangle(L1_Rectangle.Left + L1_Rectangle.Width, L1_Rectangle.Top, PaperWidth * 0.4 * 0.4, RowTop)
                printFont = Replace_Print_Font(printFont, New Font(Font_Name, 10, FontStyle.Bold))
                e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, L1_Rectangle, SF)
            Else
                ' Without the quantity box, the net total still moves one row below the last
                ' totals line.
                ChlY = ChlY + RowTop
            End If

            ' The net total box takes the right 60%, less 5, and starts at the same Y as the Qty
            ' box, or one row below the last total line when that box is left out.
            Pr_Rectangle = New Rectangle(PaperWidth - PaperWidth * 0.6 + 5, ChlY, PaperWidth * 0.6 - 5, RowTop * 2)
            L_Pen.Color = Color.Gray
            L_Pen.DashStyle = Drawing2D.DashStyle.Solid
            printFont = Replace_Print_Font(printFont, New Font(Font_Name, 10, FontStyle.Bold))
            e.Graphics.DrawRectangle(L_Pen, Pr_Rectangle)
            ' The boxed total shows the net amount, which can differ from the basic total printed
            ' above the adjustment lines.
            S = "Total : " + RSet(Format(Salest_Net_Amt, Format_AmtWithPaise), 12)
            e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF_RIGHT)

            RowTop = 20
            'Begin Of Bottom (Customer, Address, Mobile, Message)
            ChlY = Pr_Rectangle.Top + Pr_Rectangle.Height + 5
            printFont = Replace_Print_Font(printFont, New Font(Font_Name, 8, FontStyle.Regular))
            ' The customer block is printed only when Dv_Cust has a row, and only row 0 is used.
            If Dv_Cust.Count > 0 Then
                ChlY = ChlY + RowTop
                S = ""
                ' The Cust ID row is always kept, even as a blank line when the ID is empty.
                If Dv_Cust(0).Item("Cust_Id").ToString() <> String.Empty Then
                    ' Mid limits each customer field to PaperWidth characters. This is a character
                    ' count, not a drawing width.
                    S = "Cust ID : " + Mid(Dv_Cust(0).Item("Cust_Id").ToString(), 1, PaperWidth)
                End If
                Pr_Rectangle = New Rectangle(ChlX, ChlY, PaperWidth, RowTop)
                ' The ID and name are printed bold.
                printFont = Replace_Print_Font(printFont, New Font(Font_Name, 8, FontStyle.Bold))
                e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF)
                ChlY = ChlY + RowTop
                ' The name and each of the fields below take a row only when they are non-empty,
                ' so missing fields leave no gaps.
                If Dv_Cust(0).Item("Cust_Name").ToString() <> String.Empty Then
                    S = Mid(Dv_Cust(0).Item("Cust_Name").ToString(), 1, PaperWidth)
                    Pr_Rectangle = New Rectangle(ChlX, ChlY, PaperWidth, RowTop)
                    e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF)
                    ChlY = ChlY + RowTop
                End If
                If Dv_Cust(0).Item("Cust_Address_1").ToString() <> String.Empty Then
                    S = Mid(Dv_Cust(0).Item("Cust_Address_1").ToString(), 1, PaperWidth)
                    Pr_Rectangle = New Rectangle(ChlX, ChlY, PaperWidth, RowTop)
                    ' The font turns regular only in this branch. When Address_1 is empty, the
                    ' later address, place and mobile lines keep the bold font.
                    printFont = Replace_Print_Font(printFont, New Font(Font_Name, 8, FontStyle.Regular))
                    e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF)
                    ChlY = ChlY + RowTop
                End If
                If Dv_Cust(0).Item("Cust_Address_2").ToString() <> String.Empty Then
                    S = Mid(Dv_Cust(0).Item("Cust_Address_2").ToString(), 1, PaperWidth)
                    Pr_Rectangle = New Rectangle(ChlX, ChlY, PaperWidth, RowTop)
                    e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF)
                    ChlY = ChlY + RowTop
                End If
                If Dv_Cust(0).Item("Cust_Address_3").ToString() <> String.Empty Then
                    S = Mid(Dv_Cust(0).Item("Cust_Address_3").ToString(), 1, PaperWidth)
                    Pr_Rectangle = New Rectangle(ChlX, ChlY, PaperWidth, RowTop)
                    e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF)
                    ChlY = ChlY + RowTop
                End If
                If Dv_Cust(0).Item("Cust_Place").ToString() <> String.Empty Then
                    S = Mid(Dv_Cust(0).Item("Cust_Place").ToString(), 1, PaperWidth)
                    Pr_Rectangle = New Rectangle(ChlX, ChlY, PaperWidth, RowTop)
                    e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF)
                    ChlY = ChlY + RowTop
                End If
                If Dv_Cust(0).Item("Cust_Mobile").ToString() <> String.Empty Then
                    S = Mid(Dv_Cust(0).Item("Cust_Mobile").ToString(), 1, PaperWidth)
                    Pr_Rectangle = New Rectangle(ChlX, ChlY, PaperWidth, RowTop)
                    e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF)
                    ChlY = ChlY + RowTop
                End If
            End If
            ' The footer messages are printed bold in 15-unit rows, starting one row below the
            ' customer block.
            printFont = Replace_Print_Font(printFont, New Font(Font_Name, 8, FontStyle.Bold))

            RowTop = 15
            ChlY = ChlY + RowTop

            ' All three messages always take a row each, even when a message is empty.
            Pr_Rectangle = New Rectangle(ChlX, ChlY, PaperWidth, RowTop)
            S = SalesEst_Print_Ini.Message_1
            e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF_CENTER)

            ChlY = ChlY + RowTop
            Pr_Rectangle = New Rectangle(ChlX, ChlY, PaperWidth, RowTop)
            S = SalesEst_Print_Ini.Message_2
            e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF_CENTER)

            ChlY = ChlY + RowTop
            Pr_Rectangle = New Rectangle(ChlX, ChlY, PaperWidth, RowTop)
            S = SalesEst_Print_Ini.Message_3
            e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF_CENTER)

            Dim BC As C1.Win.C1BarCode.C1BarCode
            ' A barcode is drawn only when a positive height is configured. It starts two rows
            ' below the last message.
            If Val(Prop_Print_Barcode_Height) > 0 Then
                ChlY = ChlY + RowTop * 2
                ' A positive height below 10 is raised to 10, for example 4 becomes 10. The new
                ' value is written back to Prop_Print_Barcode_Height.
                If Val(Prop_Print_Barcode_Height) < 10 Then Prop_Print_Barcode_Height = 10
                ' The barcode is centred in the middle half of the width: from 25% to 75%, which
                ' at 280 is from 70, 140 wide.
                Pr_Rectangle = New Rectangle(ChlX + PaperWidth * 0.25, ChlY, PaperWidth * 0.5, Prop_Print_Barcode_Height)
                BC = New C1BarCode
                BC.CodeType = C1.Win.C1BarCode.CodeTypeEnum.Code39
                BC.SizeMode = PictureBoxSizeMode.AutoSize
                BC.Text = Trim(Dv_Head(0).Item("SalEst_No").ToString())
                ' The barcode image is scaled into the target box and then disposed by the Using
                ' block.
                Using BC_Img As System.Drawing.Image = BC.Image
                    e.Graphics.DrawImage(BC_Img, Pr_Rectangle)
                End Using
                ' The estimate number is printed between asterisks, 5 units below the barcode.
                Pr_Rectangle = New Rectangle(Pr_Rectangle.Left, Pr_Rectangle.Top + Pr_Rectangle.Height + 5, Pr_Rectangle.Width, RowTop)
                S = "* " + BC.Text + " *"
                ' The barcode text is copied into S first, so disposing the control here does not
                ' affect what is drawn next.
                BC.Dispose()
                printFont = Replace_Print_Font(printFont, New Font(Font_Name, 10, FontStyle.Bold))
                e.Graphics.DrawString(S, printFont, System.Drawing.Brushes.Black, Pr_Rectangle, SF_CENTER)
            End If

            ' The loop runs Bottom_Skip + 1 times, so a Bottom_Skip of 2 adds three rows of 15,
            ' that is 45 units of blank space.
            For k = 0 To SalesEst_Print_Ini.Bottom_Skip
                ChlY = ChlY + RowTop
            Next
            e.Graphics.DrawString("", printFont, System.Drawing.Brushes.Black, ChlX, ChlY)
            ' PC_Height is set to the bottom of the last reserved row.
            PC_Height = ChlY + RowTop

        Catch ex As Exception
            ' Any exception stops drawing at that point and is reported through ShowErrorMsg
            ' instead of being thrown back to the print engine.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_Estimate_WinPrint_Job_04", ex, "", MsgBoxStyle.Critical)
        Finally
            ' Only the font held last is disposed here. Earlier fonts are passed through
            ' Replace_Print_Font as each new one is set.
            If printFont IsNot Nothing Then printFont.Dispose()
            L_Pen.Dispose()
            SF.Dispose()
            SF_RIGHT.Dispose()
            SF_CENTER.Dispose()
        End Try
    End Sub

End Class
