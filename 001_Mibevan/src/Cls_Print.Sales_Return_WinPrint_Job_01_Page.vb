' Draws a complete sales-return receipt onto one print page with GDI+, reading its data from the
' class's shared data views and its layout from the SalesRet_Print_Ini settings object. Control
' runs top to bottom through one event handler. The logo and company block go at configured
' positions, and after that a running vertical cursor, intCurrentTop, moves down as each section
' draws its rows of rectangles and strings. The head view supplies the document number, date,
' time, counter and totals; the detail view supplies item rows, matched against the item view for
' names and decimal places; payment, tax-summary and customer views feed the refund, tax and
' customer sections. The first row of Dv_Head is read without a check, so it must hold a row; the
' handler ends by storing the final cursor position in PC_Height.
Imports System.Drawing
Imports System.Drawing.Printing

Imports Excel = Microsoft.Office.Interop.Excel


Partial Public Class Cls_Print


#Region "SalesReturn_WinPrint_Job_01"
    ''' <summary>
    ''' Handles a PrintPage event and never sets e.HasMorePages, so the whole receipt goes on a
    ''' single page however many item, payment or tax rows exist. Every width is a fraction of
    ''' e.MarginBounds.Width, and every section after the company block starts at x = 0.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_Return_WinPrint_Job_01(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim strStr As String
        Dim strFormat As String
        Dim intFind As Integer
        Dim StrItemName As String
        Dim strPrintName As String
        Dim i As Integer
        Dim intDecimal As Integer
        Dim SalRet_Item_Code As Long
        Dim SalRet_Qty As Double
        Dim SalRet_Item_Rate As Double
        Dim SalRet_Item_Disc_Perc As Double
        Dim SalRet_Item_Disc_Amt As Double
        Dim SalRet_Reg_Amt As Double
        Dim SalRet_Net_Amt As Double
        Dim SalRet_Vat_Amt As Double

        Dim dblTotAMount As Double
        Dim dblTotTaxAMount As Double
        Dim dblEachItemTaxAmount As Double
        Dim dblEachItemDisc As Double

        Dim intPageWidth As Integer = e.MarginBounds.Width
        Dim intLeftMargin As Integer = 0
        Dim intCurrentTop As Integer = 0
        ' intPrintFontSize is used as the row height in drawing units, not as a font size: 15 for
        ' normal rows and 20 for the title, refund, tax and customer rows. The cursor always
        ' advances by its current value.
        Dim intPrintFontSize As Integer = 15

        ' Three formats are shared by every DrawString call: sf aligns left, sf1 right and sf2
        ' centred, all centred vertically, so each line of text sits in the middle of its row box.
        Dim sf As New StringFormat
        Dim sf1 As New StringFormat
        Dim sf2 As New StringFormat

        Dim pData As New Rectangle
        Dim drawPen As New Pen(Color.Gray, 1)
        Dim rect As Rectangle
        Dim rectDtlsHead As Rectangle
        Dim rectDtlsbody As Rectangle
        Dim rectDtlsAmt As Rectangle
        Dim rectDtlsRate As Rectangle
        Dim rectDtlsQty As Rectangle
        Dim rectCash As Rectangle
        Dim rectcashValue As Rectangle
        Dim rectCard As Rectangle
        Dim rectCardValue As Rectangle
        Dim rectCheck As Rectangle

        Dim Fontname As String = "Times New Roman"

        sf.Alignment = StringAlignment.Near
        sf.LineAlignment = StringAlignment.Center

        sf1.Alignment = StringAlignment.Far
        sf1.LineAlignment = StringAlignment.Center

        sf2.Alignment = StringAlignment.Center
        sf2.LineAlignment = StringAlignment.Center

        Dim Font As Drawing.Font


        Try
            ' The logo is optional and an empty Image path skips it. A zero Image_Width stretches
            ' the picture from Image_Left to the right edge, and a zero Image_Height falls back to
            ' 50 units. The Using block disposes the loaded image once it is drawn.
            If SalesRet_Print_Ini.Image <> String.Empty Then
                Using newImage As Image = Image.FromFile(SalesRet_Print_Ini.Image)
                pData = New Rectangle(SalesRet_Print_Ini.Image_Left, SalesRet_Print_Ini.Image_Top, CInt(IIf(SalesRet_Print_Ini.Image_Width <> 0, SalesRet_Print_Ini.Image_Width, intPageWidth - SalesRet_Print_Ini.Image_Left)), CInt(IIf(SalesRet_Print_Ini.Image_Height <> 0, SalesRet_Print_Ini.Image_Height, 50)))
                e.Graphics.DrawImage(newImage, pData)
                End Using
            End If


            'Company
            strStr = ""
            strStr = Prop_CompName
            ' A CompName_Top of -999 blanks the text, but the drawing calls still run with an
            ' empty string.
            If SalesRet_Print_Ini.CompName_Top = -999 Then strStr = ""
            Font = New Drawing.Font(SalesRet_Print_Ini.CompName_Font_Name, SalesRet_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If SalesRet_Print_Ini.CompName_Font_Bold = 0 Then Font = New Drawing.Font(SalesRet_Print_Ini.CompName_Font_Name, SalesRet_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' A zero width is replaced by the remaining page width and written back into
            ' SalesRet_Print_Ini, so later print runs see the computed width instead of zero. Both
            ' address lines do the same.
            If SalesRet_Print_Ini.CompName_Width = 0 Then SalesRet_Print_Ini.CompName_Width = intPageWidth - SalesRet_Print_Ini.CompName_Left
            pData = New Rectangle(SalesRet_Print_Ini.CompName_Left, SalesRet_Print_Ini.CompName_Top, SalesRet_Print_Ini.CompName_Width, SalesRet_Print_Ini.CompName_Height)
            ' Only the first character of the Align setting matters: "L..." aligns left, "R..."
            ' aligns right, and anything else, including an empty setting, centres the text.
            If Mid$(SalesRet_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(strStr, Font, Brushes.Black, pData, sf)
            ElseIf Mid$(SalesRet_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(strStr, Font, Brushes.Black, pData, sf1)
            Else
                e.Graphics.DrawString(strStr, Font, Brushes.Black, pData, sf2)
            End If

            'Company Address Line1
            Font = New Drawing.Font(SalesRet_Print_Ini.CompAddr1_Font_Name, SalesRet_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If SalesRet_Print_Ini.CompAddr1_Font_Bold = 0 Then Font = New Drawing.Font(SalesRet_Print_Ini.CompAddr1_Font_Name, SalesRet_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            strStr = Prop_CompAddr
            If SalesRet_Print_Ini.CompAddr1_Width = 0 Then SalesRet_Print_Ini.CompAddr1_Width = intPageWidth - SalesRet_Print_Ini.CompAddr1_Left
            pData = New Rectangle(SalesRet_Print_Ini.CompAddr1_Left, SalesRet_Print_Ini.CompAddr1_Top, SalesRet_Print_Ini.CompAddr1_Width, SalesRet_Print_Ini.CompAddr1_Height)
            If Mid$(SalesRet_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(strStr, Font, Brushes.Black, pData, sf)
            ElseIf Mid$(SalesRet_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(strStr, Font, Brushes.Black, pData, sf1)
            Else
                e.Graphics.DrawString(strStr, Font, Brushes.Black, pData, sf2)
            End If

            'Company Address Line2
            Font = New Drawing.Font(SalesRet_Print_Ini.CompAddr2_Font_Name, SalesRet_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If SalesRet_Print_Ini.CompAddr2_Font_Bold = 0 Then Font = New Drawing.Font(SalesRet_Print_Ini.CompAddr2_Font_Name, SalesRet_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            ' The parts are joined with single spaces after each is trimmed, so an empty city
            ' leaves a double space instead of being skipped.
            strStr = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            If SalesRet_Print_Ini.CompAddr2_Width = 0 Then SalesRet_Print_Ini.CompAddr2_Width = intPageWidth - SalesRet_Print_Ini.CompAddr2_Left
            pData = New Rectangle(SalesRet_Print_Ini.CompAddr2_Left, SalesRet_Print_Ini.CompAddr2_Top, SalesRet_Print_Ini.CompAddr2_Width, SalesRet_Print_Ini.CompAddr2_Height)
            If Mid$(SalesRet_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(strStr, Font, Brushes.Black, pData, sf)
            ElseIf Mid$(SalesRet_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(strStr, Font, Brushes.Black, pData, sf1)
            Else
                e.Graphics.DrawString(strStr, Font, Brushes.Black, pData, sf2)
            End If

            'Company tin and phone no
            intLeftMargin = 0 : intCurrentTop = pData.Y
            Font = New Drawing.Font(Fontname, 8, FontStyle.Regular)
            strStr = "GSTin : " & Prop_CompTin.Trim
            ' With VAT details turned off the GSTin text is blanked, but the row is still used.
            ' The phone number is drawn right-aligned inside the same rectangle.
            If Prop_Print_Vat_Details = False Then strStr = ""
            intCurrentTop = intCurrentTop + intPrintFontSize
            rect = New Rectangle(intLeftMargin, intCurrentTop, intPageWidth, intPrintFontSize)
            e.Graphics.DrawString(strStr, Font, Brushes.Black, rect, sf)
            strStr = "Ph " & Prop_CompPhone.Trim
            e.Graphics.DrawString(strStr, Font, Brushes.Black, rect, sf1)

            intCurrentTop = intCurrentTop + intPrintFontSize
            ' A full-width gray rule closes the company block one row below the GSTin and phone
            ' line.
            e.Graphics.DrawLine(Pens.Gray, intLeftMargin, intCurrentTop, intPageWidth, intCurrentTop)

            'Duplicate
            If Prop_Duplicate = True Then
                strStr = "DUPLICATE"
                intCurrentTop = intCurrentTop + intPrintFontSize
                rect = New Rectangle(intLeftMargin, intCurrentTop, intPageWidth, intPrintFontSize)
                e.Graphics.DrawString(strStr, Font, Brushes.Black, rect, sf2)
            End If

            'Sub Head

            'TendBack head----------------------------------------------

            intPrintFontSize = 20
            ' An empty Prop_Print_Head_Title falls back to the fixed caption. The caption is drawn
            ' in white on a black box that fills the left 35 % of the width.
            Font = New Drawing.Font(Fontname, 8, FontStyle.Bold)
            strStr = Prop_Print_Head_Title
            If Prop_Print_Head_Title = "" Then strStr = "SALES RETURN"

            intCurrentTop = intCurrentTop + intPrintFontSize
            rect = New Rectangle(intLeftMargin, intCurrentTop, CInt(intPageWidth * 0.35), intPrintFontSize)
            drawPen.DashStyle = Drawing2D.DashStyle.Solid
            drawPen.Color = Color.Black
            e.Graphics.FillRectangle(drawPen.Brush, rect)
            e.Graphics.DrawString(strStr, Font, Brushes.White, rect, sf2)

            ' Dv_Head.Item(0) is read without a row check. An empty head view raises an exception,
            ' which the Catch block reports, and the page keeps only what was drawn before it.
            strStr = Trim(Dv_Head.Item(0)("SalRet_Ref_No").ToString())
            strStr = strStr.Trim

            Font = New Drawing.Font(Fontname, 8, FontStyle.Regular)
            ' The reference box is aligned to the right edge and the "SR No" label box sits
            ' directly to its left. With a 300-unit width the title covers 0–105, the label
            ' 105–195 and the reference 195–300, so the three boxes meet exactly.
            rect = New Rectangle(CInt(intPageWidth - (intPageWidth * 0.35)), intCurrentTop, CInt(intPageWidth * 0.35), intPrintFontSize)
            drawPen.Color = Color.Gray
            e.Graphics.DrawRectangle(drawPen, rect)
            e.Graphics.DrawString(strStr, Font, Brushes.Black, rect, sf2)

            strStr = "SR No"
            rect = New Rectangle(CInt(rect.Left - (intPageWidth * 0.3)), intCurrentTop, CInt(intPageWidth * 0.3), intPrintFontSize)
            e.Graphics.DrawString(strStr, Font, Brushes.Black, rect, sf1)


            ' Each info row has four cells at 21 %, 30 %, 23 % and 26 % of the width, which sum to
            ' the full width. Each cell starts at the previous cell's right edge. Label cells get
            ' a light gray fill and a black border, and value cells get a gray border only.
            intCurrentTop = rect.Top + rect.Height + 5
            strStr = "Date"
            rect = New Rectangle(CInt(intLeftMargin), intCurrentTop, CInt(intPageWidth * 0.21), intPrintFontSize)
            drawPen.Color = Color.LightGray
            e.Graphics.FillRectangle(drawPen.Brush, rect)
            drawPen.Color = Color.Black
            e.Graphics.DrawRectangle(drawPen, rect)
            e.Graphics.DrawString(strStr, Font, Brushes.Black, rect, sf)

            ' Date and time come from separate head columns and are formatted on their own as
            ' day/month/year and as 24-hour time.
            strStr = Format(Dv_Head.Item(0)("SalRet_Date"), "dd/MM/yyyy")
            rect = New Drawing.Rectangle(CInt(rect.Left + rect.Width), intCurrentTop, CInt(intPageWidth * 0.3), intPrintFontSize)
            drawPen.Color = Color.Gray
            e.Graphics.DrawRectangle(drawPen, rect)
            e.Graphics.DrawString(strStr, Font, Brushes.Black, rect, sf)

            strStr = "Time"
            rect = New Drawing.Rectangle(CInt(rect.Left + rect.Width), intCurrentTop, CInt(intPageWidth * 0.23), intPrintFontSize)
            drawPen.Color = Color.LightGray
            e.Graphics.FillRectangle(drawPen.Brush, rect)
            drawPen.Color = Color.Black
            e.Graphics.DrawRectangle(drawPen, rect)
            e.Graphics.DrawString(strStr, Font, Brushes.Black, rect, sf)

            strStr = Format(Dv_Head.Item(0)("SalRet_Time"), "HH:mm:ss")
            rect = New Drawing.Rectangle(CInt(rect.Left + rect.Width), intCurrentTop, CInt(intPageWidth * 0.26), intPrintFontSize)
            drawPen.Color = Color.Gray
            e.Graphics.DrawRectangle(drawPen, rect)
            e.Graphics.DrawString(strStr, Font, Brushes.Black, rect, sf)

            ' The second info row starts exactly at the bottom of the first, so the two rows share
            ' a border line. A 5-unit gap separates the pair from the title band above.
            intCurrentTop = rect.Top + rect.Height
            strStr = "Cashier"
            rect = New Rectangle(CInt(intLeftMargin), intCurrentTop, CInt(intPageWidth * 0.21), intPrintFontSize)
            drawPen.Color = Color.LightGray
            e.Graphics.FillRectangle(drawPen.Brush, rect)
            drawPen.Color = Color.Black
            e.Graphics.DrawRectangle(drawPen, rect)
            e.Graphics.DrawString(strStr, Font, Brushes.Black, rect, sf)

            ' The cashier cell shows Login_Id as it is held in the class, not a value from the
            ' return record.
            strStr = Login_Id
            rect = New Drawing.Rectangle(CInt(rect.Left + rect.Width), intCurrentTop, CInt(intPageWidth * 0.3), intPrintFontSize)
            drawPen.Color = Color.Gray
            e.Graphics.DrawRectangle(drawPen, rect)
            e.Graphics.DrawString(strStr, Font, Brushes.Black, rect, sf)

            strStr = "Counter"
            rect = New Drawing.Rectangle(CInt(rect.Left + rect.Width), intCurrentTop, CInt(intPageWidth * 0.23), intPrintFontSize)
            drawPen.Color = Color.LightGray
            e.Graphics.FillRectangle(drawPen.Brush, rect)
            drawPen.Color = Color.Black
            e.Graphics.DrawRectangle(drawPen, rect)
            e.Graphics.DrawString(strStr, Font, Brushes.Black, rect, sf)

            strStr = Trim(Dv_Head.Item(0)("Ctr_Code").ToString())
            rect = New Drawing.Rectangle(CInt(rect.Left + rect.Width), intCurrentTop, CInt(intPageWidth * 0.26), intPrintFontSize)
            drawPen.Color = Color.Gray
            e.Graphics.DrawRectangle(drawPen, rect)
            e.Graphics.DrawString(strStr, Font, Brushes.Black, rect, sf)

            ' After a 10-unit gap comes a full-width shaded band, which becomes the background for
            ' the item column headings drawn on top of it.
            intCurrentTop = CInt(rect.Top + rect.Height + 10)
            rect = New Rectangle(intLeftMargin, intCurrentTop, CInt(intPageWidth), intPrintFontSize)
            drawPen.Color = Color.LightGray
            e.Graphics.FillRectangle(drawPen.Brush, rect)
            drawPen.Color = Color.Gray
            e.Graphics.DrawRectangle(drawPen, rect)

            'Item Head
            Font = New Drawing.Font(Fontname, 9, FontStyle.Bold)

            strStr = "Description"

            ' Item columns are 50 %, 17 %, 13 % and 20 % of the width; a width of 280 gives 140,
            ' 48, 36 and 56 after CInt rounding, which totals 280. The same split is rebuilt for
            ' every detail and discount row, so headings and values line up.
            rectDtlsHead = New Rectangle(CInt(intLeftMargin), CInt(intCurrentTop), CInt(intPageWidth * 0.5), intPrintFontSize)
            rectDtlsRate = New Rectangle(CInt(rectDtlsHead.Left + rectDtlsHead.Width), CInt(rectDtlsHead.Top), CInt(intPageWidth * 0.17), intPrintFontSize)
            rectDtlsQty = New Rectangle(CInt(rectDtlsRate.Left + rectDtlsRate.Width), CInt(rectDtlsRate.Top), CInt(intPageWidth * 0.13), intPrintFontSize)
            rectDtlsAmt = New Rectangle(CInt(rectDtlsQty.Left + rectDtlsQty.Width), CInt(rectDtlsQty.Top), CInt(intPageWidth * 0.2), intPrintFontSize)

            e.Graphics.DrawString("Description", Font, Brushes.Black, rectDtlsHead, sf)
            e.Graphics.DrawString("Rate", Font, Brushes.Black, rectDtlsRate, sf1)
            e.Graphics.DrawString("Qty", Font, Brushes.Black, rectDtlsQty, sf1)
            e.Graphics.DrawString("Amount", Font, Brushes.Black, rectDtlsAmt, sf1)

            ' rectDtlsbody records where the item area begins, with zero height. Its height is set
            ' after the loop from the last row drawn.
            rectDtlsbody = New Rectangle(CInt(rectDtlsHead.Left), CInt(rectDtlsHead.Top + rectDtlsHead.Height), intPageWidth, 0)

            ' i counts the detail rows looped over, and that count later becomes the Items figure
            ' in the quantity box.
            i = 0

            ' Header totals are parsed with Val on the column text. A DBNull value turns into an
            ' empty string and so gives 0, and Val reads only the leading numeric part, so text
            ' with no leading number also gives 0.
            Dim Dbl_Basic_Amt As Double = Val(Dv_Head.Item(0)("SalRet_Basic_Amt").ToString() & "")
            Dim Dbl_Net_Amt As Double = Val(Dv_Head.Item(0)("SalRet_Net_Amt").ToString() & "")

            Dim Dbl_Item_Dis As Double = Val(Dv_Head.Item(0)("SalRet_Item_Disc_Amt").ToString() & "")
            Dim Dbl_Cash_Dis_Perc As Double = Val(Dv_Head.Item(0)("SalRet_Cash_Disc1_Perc").ToString() & "")    '---02.12.2011
            Dim Dbl_Cash_Dis As Double = Val(Dv_Head.Item(0)("SalRet_Cash_Disc1_Amt").ToString() & "")
            Dim Dbl_Tax_Amount As Double = Val(Dv_Head.Item(0)("SalRet_Vat_Amt").ToString() & "")
            Dim Dbl_Other_Cess As Double = Val(Dv_Head.Item(0)("SalRet_OthCess_Amt").ToString() & "")
            Dim Dbl_Service As Double = Val(Dv_Head.Item(0)("SalRet_Paym_SrvChrg_Amt").ToString() & "")
            Dim Dbl_S_Off As Double = Val(Dv_Head.Item(0)("SalRet_Round_Off_Amt").ToString() & "")
            ' Dbl_DivBy tracks the largest item decimal count seen in the loop. The total quantity
            ' later prints with that many decimal places.
            Dim Dbl_DivBy As Integer = 0
            Dim Dbl_Qty_Total As Double = Val(Dv_Head.Item(0)("SalRet_Total_Qty").ToString() & "")

            ' Item rows go back to 15-unit rows in an 8-point regular font.
            Font = New Drawing.Font(Fontname, 8, FontStyle.Regular)
            intPrintFontSize = 15
            For intRow As Integer = 0 To Dv_Dtl.Count - 1
                SalRet_Item_Code = Val(Dv_Dtl.Item(intRow)("SalRet_Item_Code").ToString() & "")
                SalRet_Qty = Val(Dv_Dtl.Item(intRow)("SalRet_Qty").ToString() & "")
                SalRet_Item_Rate = Val(Dv_Dtl.Item(intRow)("SalRet_Selling").ToString() & "")
                SalRet_Item_Disc_Perc = Val(Dv_Dtl.Item(intRow)("SalRet_Item_Disc_Perc").ToString() & "")
                SalRet_Item_Disc_Amt = Val(Dv_Dtl.Item(intRow)("SalRet_Item_Disc_Amt").ToString() & "")
                SalRet_Reg_Amt = Val(Dv_Dtl.Item(intRow)("SalRet_Basic_Amt").ToString() & "")
                SalRet_Net_Amt = Val(Dv_Dtl.Item(intRow)("SalRet_Net_Amt").ToString() & "")
                SalRet_Vat_Amt = Val(Dv_Dtl.Item(intRow)("SalRet_Vat_Amt").ToString() & "")

                ' Find looks the code up through Dv_Item's sort key, so the view must be sorted on
                ' the item code. It returns -1 when nothing matches; the name then stays empty and
                ' the quantity prints with no decimals.
                intFind = Dv_Item.Find(SalRet_Item_Code)
                intDecimal = 0 : strPrintName = String.Empty : StrItemName = String.Empty
                If Not intFind < 0 Then
                    intDecimal = CInt(Val(Dv_Item.Item(intFind).Item("item_decimal").ToString() & ""))
                    StrItemName = Trim(Dv_Item.Item(intFind).Item("Item_Name").ToString() & "")

                    ' The regional short name replaces the normal name only when all three
                    ' conditions hold: the Item_ID text is not "0", a regional language is set,
                    ' and the short name is not blank.
                    If Trim(Dv_Item.Item(intFind).Item("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item.Item(intFind).Item("item_lngShort_Name").ToString() & "") <> "" Then strPrintName = Trim(Dv_Item.Item(intFind).Item("item_lngShort_Name").ToString() & "")
                End If


                i = i + 1
                ' The quantity format follows the item's decimal count. Zero gives "#0", and 3
                ' gives "#0.000", so a quantity of 2.5 prints as 2.500.
                strFormat = Format(SalRet_Qty, IIf(intDecimal = 0, "#0", "#0." & New String("0"c, intDecimal)))
                If intDecimal > Dbl_DivBy Then Dbl_DivBy = intDecimal

                strStr = LSet(Mid$(StrItemName, 1, intPageWidth - 22), intPageWidth - 22) & RSet(Format(SalRet_Item_Rate, Format_AmtWithPaise), 7) & RSet(strFormat, 7) & RSet(Format(SalRet_Reg_Amt, Format_AmtWithPaise), 8)

                ' Each row starts at the bottom of the previous row rectangle, which is the
                ' heading row for the first item. From the second item on, a dotted gray rule
                ' separates the row from the one above.
                intCurrentTop = rectDtlsHead.Top + rectDtlsHead.Height
                If i > 1 Then
                    drawPen.Color = Color.Gray
                    drawPen.DashStyle = Drawing2D.DashStyle.Dot
                    e.Graphics.DrawLine(drawPen, CInt(intLeftMargin), intCurrentTop, CInt(intPageWidth), intCurrentTop)
                End If

                rectDtlsHead = New Rectangle(CInt(intLeftMargin), CInt(intCurrentTop), CInt(intPageWidth * 0.5), intPrintFontSize)
                rectDtlsRate = New Rectangle(CInt(rectDtlsHead.Left + rectDtlsHead.Width), CInt(rectDtlsHead.Top), CInt(intPageWidth * 0.17), intPrintFontSize)
                rectDtlsQty = New Rectangle(CInt(rectDtlsRate.Left + rectDtlsRate.Width), CInt(rectDtlsRate.Top), CInt(intPageWidth * 0.13), intPrintFontSize)
                rectDtlsAmt = New Rectangle(CInt(rectDtlsQty.Left + rectDtlsQty.Width), CInt(rectDtlsQty.Top), CInt(intPageWidth * 0.2), intPrintFontSize)

                ' Rows with zero or negative quantity still take up a row, because the rectangles
                ' have already moved down, but nothing is written in them.
                If SalRet_Qty > 0 Then
                    If strPrintName <> "" Then
                        ' The regional name uses Prop_Regional_Langauge as the font family and
                        ' Language_Font_Size from the settings, and keeps the current font style.
                        e.Graphics.DrawString(strPrintName, New Drawing.Font(Prop_Regional_Langauge, SalesRet_Print_Ini.Language_Font_Size, Font.Style), Brushes.Black, rectDtlsHead, sf)
                    Else
                        e.Graphics.DrawString(StrItemName, Font, Brushes.Black, rectDtlsHead, sf)
                    End If
                    e.Graphics.DrawString(Format(SalRet_Item_Rate, Format_AmtWithPaise), Font, Brushes.Black, rectDtlsRate, sf1)
                    e.Graphics.DrawString(strFormat, Font, Brushes.Black, rectDtlsQty, sf1)
                    e.Graphics.DrawString(Format(SalRet_Reg_Amt, Format_AmtWithPaise), Font, Brushes.Black, rectDtlsAmt, sf1)

                End If

                ' Items without a discount jump to label D and skip the extra line. Otherwise one
                ' more row shows "Discount" with the amount in the Amount column. The running sums
                ' after D are updated on both paths.
                If SalRet_Item_Disc_Amt = 0 Then GoTo D
                intCurrentTop = rectDtlsHead.Top + rectDtlsHead.Height
                rectDtlsHead = New Rectangle(CInt(intLeftMargin), CInt(intCurrentTop), CInt(intPageWidth * 0.5), intPrintFontSize)
                rectDtlsRate = New Rectangle(CInt(rectDtlsHead.Left + rectDtlsHead.Width), CInt(rectDtlsHead.Top), CInt(intPageWidth * 0.17), intPrintFontSize)
                rectDtlsQty = New Rectangle(CInt(rectDtlsRate.Left + rectDtlsRate.Width), CInt(rectDtlsRate.Top), CInt(intPageWidth * 0.13), intPrintFontSize)
                rectDtlsAmt = New Rectangle(CInt(rectDtlsQty.Left + rectDtlsQty.Width), CInt(rectDtlsQty.Top), CInt(intPageWidth * 0.2), intPrintFontSize)

                strStr = "Discount"
                e.Graphics.DrawString(strStr, Font, Brushes.Black, rectDtlsHead, sf)
                e.Graphics.DrawString(Format(SalRet_Item_Disc_Amt, Format_AmtWithPaise), Font, Brushes.Black, rectDtlsAmt, sf1)
D:
                dblTotAMount = dblTotAMount + SalRet_Reg_Amt
                dblEachItemDisc = dblEachItemDisc + SalRet_Item_Disc_Amt
            Next

            'table body
            rectDtlsbody = New Rectangle(rectDtlsbody.Left, rectDtlsbody.Top, rectDtlsbody.Width, rectDtlsAmt.Top + rectDtlsAmt.Height - rectDtlsbody.Top)
            e.Graphics.DrawRectangle(Pens.Gray, rectDtlsbody)

            'Total
            intCurrentTop = rectDtlsbody.Top + rectDtlsbody.Height + 3
            ' The totals area starts 3 units under the item box, with the "Incl Gst" caption at
            ' the left.
            pData = New Drawing.Rectangle(intLeftMargin, intCurrentTop, intPageWidth, intPrintFontSize)
            strStr = "Incl Gst "
            e.Graphics.DrawString(strStr, Font, Brushes.Black, pData, sf)

            ' For the summary figures the Amount column is widened 5 units to the left. Each label
            ' is drawn right-aligned in a 100-unit box that ends where this column starts.
            rectDtlsAmt = New Drawing.Rectangle(CInt(rectDtlsAmt.Left - 5), intCurrentTop, CInt(rectDtlsAmt.Width + 5), intPrintFontSize)

            ' The first summary figure is the head row's basic amount, drawn in bold; the lines
            ' after it are regular weight.
            strStr = RSet(Format(Dbl_Basic_Amt, Format_AmtWithPaise), 12)
            Font = New Drawing.Font(Fontname, 8, FontStyle.Bold)

            e.Graphics.DrawString(strStr, Font, Brushes.Black, rectDtlsAmt, sf1)

            pData = New Rectangle(CInt(rectDtlsAmt.Left - 100), intCurrentTop, 100, intPrintFontSize)
            Font = New Drawing.Font(Fontname, 8, FontStyle.Regular)
            strStr = "Total : "
            e.Graphics.DrawString(strStr, Font, Brushes.Black, pData, sf1)

            ' Each adjustment line prints only when its head total is nonzero, one row further
            ' down each time, in this order: service charge, item discount, cash discount,
            ' round-off. The fixed "#####.00" pattern prints 12.5 as 12.50 and 0.5 as .50.
            If Val(Dbl_Service) <> 0 Then
                intCurrentTop = intCurrentTop + intPrintFontSize
                rectDtlsAmt = New Rectangle(rectDtlsAmt.Left, intCurrentTop, rectDtlsAmt.Width, intPrintFontSize)
                strStr = RSet(Format(Dbl_Service, "#####.00"), 10)
                e.Graphics.DrawString(strStr, Font, Brushes.Black, rectDtlsAmt, sf1)

                pData = New Rectangle(CInt(rectDtlsAmt.Left - 100), intCurrentTop, 100, intPrintFontSize)
                strStr = "(+) SrvChrg  :"
                e.Graphics.DrawString(strStr, Font, Brushes.Black, pData, sf1)

            End If

            If Val(Dbl_Item_Dis) <> 0 Then
                intCurrentTop = intCurrentTop + intPrintFontSize
                rectDtlsAmt = New Rectangle(rectDtlsAmt.Left, intCurrentTop, rectDtlsAmt.Width, intPrintFontSize)
                strStr = RSet(Format(Dbl_Item_Dis, "#####.00"), 10)
                e.Graphics.DrawString(strStr, Font, Brushes.Black, rectDtlsAmt, sf1)

                pData = New Rectangle(CInt(rectDtlsAmt.Left - 100), intCurrentTop, 100, intPrintFontSize)
                strStr = "(-) Item Dis :"
                e.Graphics.DrawString(strStr, Font, Brushes.Black, pData, sf1)

            End If

            If Val(Dbl_Cash_Dis) <> 0 Then
                intCurrentTop = intCurrentTop + intPrintFontSize
                rectDtlsAmt = New Rectangle(rectDtlsAmt.Left, intCurrentTop, rectDtlsAmt.Width, intPrintFontSize)
                strStr = RSet(Format(Dbl_Cash_Dis, "#####.00"), 10)
                e.Graphics.DrawString(strStr, Font, Brushes.Black, rectDtlsAmt, sf1)

                pData = New Rectangle(CInt(rectDtlsAmt.Left - 100), intCurrentTop, 100, intPrintFontSize)
                strStr = "(-) Cash Dis :"
                e.Graphics.DrawString(strStr, Font, Brushes.Black, pData, sf1)

            End If

            If Val(Dbl_S_Off) <> 0 Then
                intCurrentTop = intCurrentTop + intPrintFontSize
                rectDtlsAmt = New Rectangle(rectDtlsAmt.Left, intCurrentTop, rectDtlsAmt.Width, intPrintFontSize)
                strStr = RSet(Format(Dbl_S_Off, "#####.00"), 10)
                e.Graphics.DrawString(strStr, Font, Brushes.Black, rectDtlsAmt, sf1)

                pData = New Rectangle(CInt(rectDtlsAmt.Left - 100), intCurrentTop, 100, intPrintFontSize)
                strStr = "Round Off:"
                e.Graphics.DrawString(strStr, Font, Brushes.Black, pData, sf1)

            End If

            ' A nonzero total quantity draws a two-row box across the left 40 % of the width, with
            ' "Qty" above "Items". In it the labels take 60 % and the values 40 %, the values in
            ' 10-point bold. A zero total only moves down one row, so the totals box below starts
            ' at the same height in both cases.
            If Dbl_Qty_Total <> 0 Then
                'Qty 
                intCurrentTop = intCurrentTop + intPrintFontSize

                rect = New Rectangle(intLeftMargin, intCurrentTop, CInt(intPageWidth * 0.4), intPrintFontSize * 2)
                drawPen.Color = Color.Gray
                drawPen.DashStyle = Drawing2D.DashStyle.Solid
                e.Graphics.DrawRectangle(drawPen, rect)

                ' The total quantity uses Dbl_DivBy decimals, so if the items had 0 and 2
                ' decimals, a total of 3.5 prints as 3.50.
                strFormat = Format(Dbl_Qty_Total, IIf(Dbl_DivBy = 0, "#0", "#0." & New String("0"c, Dbl_DivBy)))

                strStr = "Qty : "
                rectDtlsHead = New Rectangle(intLeftMargin, intCurrentTop, CInt((intPageWidth * 0.4) * 0.6), intPrintFontSize)
                e.Graphics.DrawString(strStr, Font, Brushes.Black, rectDtlsHead, sf)

                strStr = strFormat
                rectDtlsHead = New Rectangle(CInt((rectDtlsHead.Left + rectDtlsHead.Width)), intCurrentTop, CInt((intPageWidth * 0.4) * 0.4), intPrintFontSize)
                Font = New Drawing.Font(Fontname, 10, FontStyle.Bold)
                e.Graphics.DrawString(strStr, Font, Brushes.Black, rectDtlsHead, sf)

                strStr = "Items : "
                rectDtlsHead = New Rectangle(intLeftMargin, rectDtlsHead.Top + rectDtlsHead.Height, CInt((intPageWidth * 0.4) * 0.6), intPrintFontSize)
                Font = New Drawing.Font(Fontname, 8, FontStyle.Regular)
                e.Graphics.DrawString(strStr, Font, Brushes.Black, rectDtlsHead, sf)

                ' The Items figure is i, the number of detail rows looped over, so it also counts
                ' zero-quantity rows that printed blank.
                strStr = i
                rectDtlsHead = New Rectangle(CInt(rectDtlsHead.Left + rectDtlsHead.Width), rectDtlsHead.Top, CInt((intPageWidth * 0.4) * 0.4), intPrintFontSize)
                Font = New Drawing.Font(Fontname, 10, FontStyle.Bold)
                e.Graphics.DrawString(strStr, Font, Brushes.Black, rectDtlsHead, sf)
            Else
                intCurrentTop = intCurrentTop + intPrintFontSize
            End If

            'total
            rect = New Drawing.Rectangle(CInt(intPageWidth - (intPageWidth * 0.6) + 5), intCurrentTop, CInt((intPageWidth * 0.6) - 5), intPrintFontSize * 2)
            drawPen.Color = Color.Gray
            drawPen.DashStyle = Drawing2D.DashStyle.Solid
            Font = New Drawing.Font(Fontname, 12, FontStyle.Bold)
            e.Graphics.DrawRectangle(drawPen, rect)

            strStr = "Total : " & RSet(Format(Dbl_Net_Amt, Format_AmtWithPaise), 12)
            e.Graphics.DrawString(strStr, Font, Brushes.Black, rect, sf1)
            '---------------------------------------------------------------END----------------------------------
            'Refund
            intPrintFontSize = 20
            ' The refund section uses 20-unit rows and starts 5 units below the total box, under a
            ' shaded full-width title band.
            intCurrentTop = rect.Top + rect.Height + 5
            pData = New Drawing.Rectangle(intLeftMargin, intCurrentTop, intPageWidth, intPrintFontSize)
            drawPen.Color = Color.LightGray
            e.Graphics.FillRectangle(drawPen.Brush, pData)
            drawPen.Color = Color.Gray
            e.Graphics.DrawRectangle(drawPen, pData)

            Font = New Drawing.Font(Fontname, 10, FontStyle.Bold)

            e.Graphics.DrawString("Refund Details", Font, Brushes.Black, pData, sf)
            intCurrentTop = pData.Top + pData.Height

            ' Each payment row shows the description, cut or padded to 13 characters plus a colon,
            ' in the left 40 %. The amount, padded to 10 characters, goes in the next 30 %.
            ' Amounts go through Val, so a blank one prints as zero.
            For i = 0 To Dv_Paym.Count - 1
                rectDtlsHead = New Rectangle(intLeftMargin, intCurrentTop, CInt(intPageWidth * 0.4), intPrintFontSize)
                strStr = LSet(Mid$(Dv_Paym.Item(i)("Description").ToString, 1, 13), 13) & ":"
                e.Graphics.DrawString(strStr, Font, Brushes.Black, rectDtlsHead, sf)

                rectDtlsAmt = New Drawing.Rectangle(rectDtlsHead.Left + rectDtlsHead.Width, rectDtlsHead.Top, CInt(intPageWidth * 0.3), intPrintFontSize)
                strStr = RSet(Format(Val(Dv_Paym.Item(i)("Bill_Paym_Amount").ToString), Format_AmtWithPaise), 10)
                e.Graphics.DrawString(strStr, Font, Brushes.Black, rectDtlsAmt, sf)
                intCurrentTop = rectDtlsHead.Top + rectDtlsHead.Height
            Next
            ' The outline starts under the title band. Its height is the last row's top minus the
            ' band's top, which equals the total height of the rows: two payment rows of 20 units
            ' give a 40-unit box.
            rectDtlsbody = New Rectangle(pData.Left, pData.Top + pData.Height, intPageWidth, rectDtlsHead.Top - pData.Top)
            e.Graphics.DrawRectangle(Pens.Gray, rectDtlsbody)
            '-----------------------Tax-------------------------------
            If Prop_Print_Tax_Summary = 1 Then
                If Dv_TaxSum.Count > 0 Then
                    intCurrentTop = intCurrentTop + intPrintFontSize
                    rect = New Rectangle(intLeftMargin, intCurrentTop, intPageWidth, intPrintFontSize)

                    ' Column widths are 15 %, 27 % and three of 17 %, which total 93 % of the
                    ' width, so the columns end before the right edge of the outlined heading
                    ' band.
                    rectCash = New Rectangle(0, intCurrentTop, CInt(intPageWidth * 0.15), intPrintFontSize)
                    rectcashValue = New Rectangle(rectCash.Left + rectCash.Width, intCurrentTop, CInt(intPageWidth * 0.27), intPrintFontSize)
                    rectCard = New Rectangle(rectcashValue.Left + rectcashValue.Width, intCurrentTop, CInt(intPageWidth * 0.17), intPrintFontSize)
                    rectCardValue = New Rectangle(rectCard.Left + rectCard.Width, intCurrentTop, CInt(intPageWidth * 0.17), intPrintFontSize)
                    rectCheck = New Rectangle(rectCardValue.Left + rectCardValue.Width, intCurrentTop, CInt(intPageWidth * 0.17), intPrintFontSize)

                    Font = New Drawing.Font(Fontname, 8, FontStyle.Bold)
                    e.Graphics.DrawString("Tax%", Font, Brushes.Black, rectCash, sf1)
                    e.Graphics.DrawString("Amt", Font, Brushes.Black, rectcashValue, sf1)
                    ' Whether the head row has other-cess sets the third column for the whole
                    ' table. With none it is "Gst", filled with each rate's VAT amount. Otherwise
                    ' it is "Cess", filled with the other-cess amount, and the rate cell then
                    ' shows both percentages joined by a dash.
                    If Val(Dbl_Other_Cess) = 0 Then
                        e.Graphics.DrawString("Gst", Font, Brushes.Black, rectCard, sf1)
                    Else
                        e.Graphics.DrawString("Cess", Font, Brushes.Black, rectCard, sf1)
                    End If
                    e.Graphics.DrawString("SGst", Font, Brushes.Black, rectCardValue, sf1)
                    e.Graphics.DrawString("CGst", Font, Brushes.Black, rectCheck, sf1)

                    e.Graphics.DrawRectangle(Pens.Gray, rect)

                    Font = New Drawing.Font(Fontname, 8, FontStyle.Regular)
                    intCurrentTop = intCurrentTop + intPrintFontSize
                    For i = 0 To Dv_TaxSum.Count - 1

                        rectCash = New Rectangle(0, intCurrentTop, CInt(intPageWidth * 0.15), intPrintFontSize)
                        ' rect is the full-width heading band, so rect.Width here gives the same
                        ' column widths as the heading row.
                        rectcashValue = New Rectangle(rectCash.Left + rectCash.Width, intCurrentTop, CInt(rect.Width * 0.27), intPrintFontSize)
                        rectCard = New Rectangle(rectcashValue.Left + rectcashValue.Width, intCurrentTop, CInt(rect.Width * 0.17), intPrintFontSize)
                        rectCardValue = New Rectangle(rectCard.Left + rectCard.Width, intCurrentTop, CInt(intPageWidth * 0.17), intPrintFontSize)
                        rectCheck = New Rectangle(rectCardValue.Left + rectCardValue.Width, intCurrentTop, CInt(intPageWidth * 0.17), intPrintFontSize)

                        strStr = Format(Val(Dv_TaxSum.Item(i)("SalRet_Vat_Perc") & ""), "#0.00")
                        If Val(Dbl_Other_Cess) <> 0 Then
                            strStr = strStr & "-" & Format(Val(Dv_TaxSum.Item(i)("SalRet_OthCess_Perc") & ""), "#0.00")
                        End If
                        e.Graphics.DrawString(strStr, Font, Brushes.Black, rectCash, sf1)

                        ' The taxable amount for each rate is net minus VAT, cess and additional
                        ' cess; a net of 118.00 with VAT 18.00 and no cess shows 100.00.
                        strStr = Format(Val(Dv_TaxSum.Item(i)("SalRet_Net_Amt") & "") - Val(Dv_TaxSum.Item(i)("SalRet_Vat_Amt") & "") - Val(Dv_TaxSum.Item(i)("SAlRet_Cess_Amt") & "") - Val(Dv_TaxSum.Item(i)("SalRet_AddlCess_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(strStr, Font, Brushes.Black, rectcashValue, sf1)

                        If Val(Dbl_Other_Cess) = 0 Then
                            strStr = Format(Val(Dv_TaxSum.Item(i)("SalRet_Vat_Amt") & ""), Format_AmtWithPaise)
                        Else
                            strStr = Format(Val(Dv_TaxSum.Item(i)("SalRet_OthCess_Amt") & ""), Format_AmtWithPaise)
                        End If

                        e.Graphics.DrawString(strStr, Font, Brushes.Black, rectCard, sf1)
                        strStr = Format(Val(Dv_TaxSum.Item(i)("Salret_sgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(strStr, Font, Brushes.Black, rectCardValue, sf1)
                        strStr = Format(Val(Dv_TaxSum.Item(i)("SalRet_cgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(strStr, Font, Brushes.Black, rectCheck, sf1)

                        intCurrentTop = intCurrentTop + intPrintFontSize
                        ' A rate with a nonzero cess gets a second line with the cess percentage
                        ' and amount, and the additional cess goes in the last two columns when
                        ' that is nonzero too. Rates without cess take one row only.
                        If Val(Dv_TaxSum.Item(i)("SalRet_Cess_Amt") & "") <> 0 Then
                            rectCash = New Rectangle(0, intCurrentTop, CInt(intPageWidth * 0.15), intPrintFontSize)
                            rectcashValue = New Rectangle(rectCash.Left + rectCash.Width, intCurrentTop, CInt(rect.Width * 0.27), intPrintFontSize)
                            rectCard = New Rectangle(rectcashValue.Left + rectcashValue.Width, intCurrentTop, CInt(rect.Width * 0.17), intPrintFontSize)
                            rectCardValue = New Rectangle(rectCard.Left + rectCard.Width, intCurrentTop, CInt(intPageWidth * 0.17), intPrintFontSize)
                            rectCheck = New Rectangle(rectCardValue.Left + rectCardValue.Width, intCurrentTop, CInt(intPageWidth * 0.17), intPrintFontSize)
                            strStr = "+ Cess "
                            strStr = strStr & Format(Val(Dv_TaxSum.Item(i)("SalRet_Cess_Perc") & ""), "#0.00")
                            e.Graphics.DrawString(strStr, Font, Brushes.Black, rectCash, sf1)
                            strStr = Format(Val(Dv_TaxSum.Item(i)("SalRet_Cess_Amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(strStr, Font, Brushes.Black, rectCard, sf1)
                            If Val(Dv_TaxSum.Item(i)("Salret_AddlCess_Amt") & "") <> 0 Then
                                strStr = "Addl Cess"
                                e.Graphics.DrawString(strStr, Font, Brushes.Black, rectCardValue, sf1)
                                strStr = Format(Val(Dv_TaxSum.Item(i)("SalRet_AddlCess_Amt") & ""), Format_AmtWithPaise)
                                e.Graphics.DrawString(strStr, Font, Brushes.Black, rectCheck, sf1)

                            End If
                            intCurrentTop = intCurrentTop + intPrintFontSize

                        End If

                    Next
                End If
            End If
            Font = New Drawing.Font(Fontname, 8, FontStyle.Regular)

            ' The customer block appears only when Dv_Cust has a row. The Cust ID line always
            ' takes a row, blank when the ID is empty, while each later field adds a row only when
            ' it is not empty. Mid$ caps each field at intPageWidth characters.
            If Dv_Cust.Count > 0 Then
                intCurrentTop = intCurrentTop + intPrintFontSize
                strStr = String.Empty
                If Dv_Cust.Item(0)("Cust_Id").ToString() <> String.Empty Then      '--Cus_Id--
                    strStr = "Cust ID : " & Mid$(Dv_Cust.Item(0)("Cust_Id").ToString(), 1, intPageWidth)
                End If

                rectDtlsHead = New Rectangle(intLeftMargin, intCurrentTop, intPageWidth, intPrintFontSize)
                Font = New Drawing.Font(Fontname, 8, FontStyle.Bold)
                e.Graphics.DrawString(strStr, Font, Brushes.Black, rectDtlsHead, sf)

                intCurrentTop = intCurrentTop + intPrintFontSize
                ' The name keeps the bold font set for the ID. Regular weight is set only inside
                ' the Address_1 branch, so when that field is empty the later address lines stay
                ' bold.
                If Dv_Cust.Item(0)("Cust_Name").ToString() <> String.Empty Then
                    strStr = Mid$(Dv_Cust.Item(0)("Cust_Name").ToString(), 1, intPageWidth)
                    rectDtlsHead = New Rectangle(intLeftMargin, intCurrentTop, intPageWidth, intPrintFontSize)
                    e.Graphics.DrawString(strStr, Font, Brushes.Black, rectDtlsHead, sf)
                    intCurrentTop = intCurrentTop + intPrintFontSize
                End If

                If Dv_Cust.Item(0)("Cust_Address_1").ToString() <> String.Empty Then
                    strStr = Mid$(Dv_Cust.Item(0)("Cust_Address_1").ToString(), 1, intPageWidth)
                    rectDtlsHead = New Rectangle(intLeftMargin, intCurrentTop, intPageWidth, intPrintFontSize)
                    Font = New Drawing.Font(Fontname, 8, FontStyle.Regular)
                    e.Graphics.DrawString(strStr, Font, Brushes.Black, rectDtlsHead, sf)
                    intCurrentTop = intCurrentTop + intPrintFontSize
                End If

                If Dv_Cust.Item(0)("Cust_Address_2").ToString() <> String.Empty Then
                    strStr = Mid$(Dv_Cust.Item(0)("Cust_Address_2").ToString(), 1, intPageWidth)
                    rectDtlsHead = New Rectangle(intLeftMargin, intCurrentTop, intPageWidth, intPrintFontSize)
                    e.Graphics.DrawString(strStr, Font, Brushes.Black, rectDtlsHead, sf)
                    intCurrentTop = intCurrentTop + intPrintFontSize
                End If

                If Dv_Cust.Item(0)("Cust_Address_3").ToString() <> String.Empty Then
                    strStr = Mid$(Dv_Cust.Item(0)("Cust_Address_3").ToString(), 1, intPageWidth)
                    rectDtlsHead = New Rectangle(intLeftMargin, intCurrentTop, intPageWidth, intPrintFontSize)
                    e.Graphics.DrawString(strStr, Font, Brushes.Black, rectDtlsHead, sf)
                    intCurrentTop = intCurrentTop + intPrintFontSize
                End If

                If Dv_Cust.Item(0)("Cust_Place").ToString() <> String.Empty Then
                    strStr = Mid$(Dv_Cust.Item(0)("Cust_Place").ToString(), 1, intPageWidth)
                    rectDtlsHead = New Rectangle(intLeftMargin, intCurrentTop, intPageWidth, intPrintFontSize)
                    e.Graphics.DrawString(strStr, Font, Brushes.Black, rectDtlsHead, sf)
                    intCurrentTop = intCurrentTop + intPrintFontSize
                End If

                If Dv_Cust.Item(0)("Cust_Mobile").ToString() <> String.Empty Then
                    strStr = Mid$(Dv_Cust.Item(0)("Cust_Mobile").ToString(), 1, intPageWidth)
                    rectDtlsHead = New Rectangle(intLeftMargin, intCurrentTop, intPageWidth, intPrintFontSize)
                    e.Graphics.DrawString(strStr, Font, Brushes.Black, rectDtlsHead, sf)
                    intCurrentTop = intCurrentTop + intPrintFontSize
                End If

                If Dv_Cust.Item(0)("Cust_Gst_Number").ToString() <> String.Empty Then
                    ' The customer GST number gets a prefix and is drawn in a 10-point bold
                    ' version of the current font family.
                    strStr = Mid$("GST : " & Dv_Cust.Item(0)("Cust_Gst_Number").ToString(), 1, intPageWidth)
                    rectDtlsHead = New Rectangle(intLeftMargin, intCurrentTop, intPageWidth, intPrintFontSize)
                    e.Graphics.DrawString(strStr, New Drawing.Font(Font.Name, 10, FontStyle.Bold), Brushes.Black, rectDtlsHead, sf)
                    intCurrentTop = intCurrentTop + intPrintFontSize
                End If
            End If

            ' The footer goes back to 15-unit rows. The three settings messages are centred in
            ' bold, and each takes its own row even when it is empty.
            Font = New Drawing.Font(Fontname, 8, FontStyle.Bold)

            intPrintFontSize = 15
            intCurrentTop = intCurrentTop + intPrintFontSize
            rectDtlsHead = New Rectangle(intLeftMargin, intCurrentTop, intPageWidth, intPrintFontSize)
            strStr = SalesRet_Print_Ini.Message_1
            e.Graphics.DrawString(strStr, Font, Brushes.Black, rectDtlsHead, sf2)

            intCurrentTop = intCurrentTop + intPrintFontSize
            rectDtlsHead = New Rectangle(intLeftMargin, intCurrentTop, intPageWidth, intPrintFontSize)
            strStr = SalesRet_Print_Ini.Message_2
            e.Graphics.DrawString(strStr, Font, Brushes.Black, rectDtlsHead, sf2)

            intCurrentTop = intCurrentTop + intPrintFontSize
            rectDtlsHead = New Rectangle(intLeftMargin, intCurrentTop, intPageWidth, intPrintFontSize)
            strStr = SalesRet_Print_Ini.Message_3
            e.Graphics.DrawString(strStr, Font, Brushes.Black, rectDtlsHead, sf2)

            ' The barcode is added only for a positive SalRet_Type, after a two-row gap. It
            ' encodes the return number as Code128 and is scaled into the middle half of the width
            ' at 20 units high, with the number repeated under it between asterisks. Setting
            ' Prop_Print_Barcode_Height here also changes that shared property.
            If Val(Dv_Head.Item(0)("SalRet_Type") & "") > 0 Then                ''SR 
                intCurrentTop = intCurrentTop + (intPrintFontSize * 2)

                Prop_Print_Barcode_Height = 20
                rect = New Drawing.Rectangle(CInt(intLeftMargin + (intPageWidth * 0.25)), intCurrentTop, CInt(intPageWidth * 0.5), Prop_Print_Barcode_Height)

                Dim C1Barcode1 As New C1.Win.C1BarCode.C1BarCode     '------Code bar_print-------
                C1Barcode1.CodeType = C1.Win.C1BarCode.CodeTypeEnum.Code128
                C1Barcode1.SizeMode = PictureBoxSizeMode.AutoSize
                C1Barcode1.Text = Trim(Dv_Head.Item(0)("SalRet_No").ToString())
                Using objBarImage As Image = C1Barcode1.Image
                    e.Graphics.DrawImage(objBarImage, rect)
                End Using
                rect = New Drawing.Rectangle(rect.Left, rect.Top + rect.Height + 5, rect.Width, intPrintFontSize)

                strStr = "* " & C1Barcode1.Text & " *"
                Font = New Drawing.Font(Fontname, 10, FontStyle.Bold)
                e.Graphics.DrawString(strStr, Font, Brushes.Black, rect, sf2)
            End If

            ' The range starts at 0, so the loop runs Bottom_Skip + 1 times; a setting of 2 adds
            ' three rows, 45 units, of blank space at the end.
            For i = 0 To SalesRet_Print_Ini.Bottom_Skip
                intCurrentTop = intCurrentTop + intPrintFontSize
            Next
            e.Graphics.DrawString("", Font, Brushes.Black, intLeftMargin, intCurrentTop)

            ' PC_Height records the height used, one row past the cursor, and stays available to
            ' the class's other members after printing.
            PC_Height = intCurrentTop + intPrintFontSize


        Catch ex As Exception
            ' Errors are reported through ShowErrorMsg under this handler's name. The page keeps
            ' whatever was drawn before the failure, and PC_Height is not updated.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_Return_WinPrint_Job_01", ex, "", MsgBoxStyle.Critical)
            Exit Sub
        Finally

        End Try

    End Sub
#End Region

End Class
