' Prints a sales order slip on a single page. Print_Sales_Order loads the order head, its lines,
' the item and customer masters, the advance payments, the shipping address and the note into the
' shared Dv_ views. It then builds a PrintDocument and hands it to Print_Or_Preview.
' Print_PrintPage_Sales_Order_WinPrint_Job_01 runs on each PrintPage after Page_In_Hundredths and
' reads only those views, so they must be filled before printing starts. The page handler moves a
' vertical cursor down the page through the company header, order box, items, totals, payments,
' customer block, note and footer messages, using positions and texts from SalesOrd_Print_Ini, and
' stores the final height in PC_Height.
Partial Public Class Cls_Print

    ''' <summary>
    ''' Prints sales order Print_RefNo (Tran_SalesOrd_Head.SalOrd_No) on its slip: its lines, the advance
    ''' paid on it, its customer and shipping address, and its note.
    ''' </summary>
    Public Sub Print_Sales_Order()
        ' Val then CStr normalises the reference to its numeric value: " 0042" becomes "42" and
        ' "12A" becomes "12". Text with no leading digits becomes "0", which matches no order.
        Dim No As String = CStr(Val(Prop_Print_RefNo))
        ' Later code reads Dv_Head(0) directly, in this method and in the page handler, so the
        ' order number must match at least one head row.
        Dv_Head = Load_Print_Dv("Select * from Tran_SalesOrd_Head with (nolock) where SalOrd_No = @P0", "SalesOrd_Print_Head", "", No)
        Dv_Dtl = Load_Print_Dv("Select * from Tran_SalesOrd_Dtl with (nolock) where SalOrd_No = @P0 order by SalOrd_Sno", "SalesOrd_Print_Dtl", "", No)
        Dv_Item = Get_Item_Master_Print_Dv()
        ' Payments are matched on the Nt_Sales_Order transaction type and on the head's
        ' SalOrd_Ref_No, not on SalOrd_No. Appending "" before Val turns a null reference into 0.
        ' The left outer join keeps a payment even when its tender code has no Mast_Tender row;
        ' its Description is then null.
        Dv_Paym = Load_Print_Dv("Select p.Bill_Paym_Amount, t.Description from Tran_Paym_Dtl p with (nolock) left outer join Mast_Tender t with (nolock) on t.Tid_Pk = p.Bill_Paym_TenderCode" &
                                " where p.Bill_Paym_Tran_Type = @P0 and p.Bill_Paym_Tran_No = @P1", "SalesOrd_Print_Paym", "", CInt(ClsTransaction.Transaction.Nt_Sales_Order), Val(Dv_Head(0)("SalOrd_Ref_No") & ""))
        ' The customer lookup uses the head's customer code, and a null code becomes 0 through
        ' Val.
        Dv_Cust = Get_Cust_Master_Print_Dv(Val(Dv_Head(0)("SalOrd_Cust_Code") & ""))
        ' The inner join drops a shipping link whose SalOrd_Ship_Code has no Mast_Cust_ShipAdr
        ' row, so the page then falls back to the customer master address.
        Dv_Ship_Adress = Load_Print_Dv("Select * from Tran_SalesOrd_Head_ShipAdr s with (nolock) inner join Mast_Cust_ShipAdr a with (nolock) on a.CustShip_Code = s.SalOrd_Ship_Code where s.SalOrd_No = @P0", "SalesOrd_Print_ShipAdr", "", No)
        Dv_Note = Load_Print_Dv("Select * from Tran_SalesOrd_Head_Note with (nolock) where SalOrd_No = @P0", "SalesOrd_Print_Note", "", No)
        Dim Doc As New System.Drawing.Printing.PrintDocument
        ' An empty printer name leaves PrinterSettings on the system default printer.
        If SalesOrd_Print_Ini.Printer_Name <> String.Empty Then Doc.PrinterSettings.PrinterName = SalesOrd_Print_Ini.Printer_Name
        ' PrintPage handlers run in the order they were added, so Page_In_Hundredths handles each
        ' page before the drawing handler below.
        AddHandler Doc.PrintPage, AddressOf Page_In_Hundredths
        AddHandler Doc.PrintPage, AddressOf Print_PrintPage_Sales_Order_WinPrint_Job_01
        ' Print_Or_Preview decides whether the document goes to the printer or to a preview.
        Print_Or_Preview(Doc)
    End Sub

    ''' <summary>
    ''' Draws the whole slip in one pass. HasMorePages is never set, so the document ends after this
    ''' page however long the order is. Every font is collected in pFonts and disposed in Finally,
    ''' together with the pen.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_Order_WinPrint_Job_01(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)

        Dim pr_Str As String
        Dim pFrmt As String
        Dim pRow As Integer
        Dim pIdx As Integer
        Dim pItem_Str As String
        ' Holds the item_decimal value of the current line, which sets how many decimals its
        ' quantity shows.
        Dim pDec As New Integer
        ' Keeps the largest decimal count seen across all lines, so the total quantity is
        ' formatted with enough decimals for any line.
        Dim pFrmtDec As Integer = 0
        Dim pItem_Code As Long
        Dim pItem_Name As String
        Dim pQty As Double
        Dim pRate, pDisc_Perc, pAmt, pDisc_Amt, pVat_Perc As Double
        Dim pBasic_Amt, pNet_Amt, pVat_Amt As Double
        Dim pTot_Basic_Amt As Double = 0.0, pTot_Disc_Amt As Double = 0.0
        Dim pTot_Basic As Double = 0.0
        Dim pTot_Net As Double = 0.0
        Dim pTot_Item_Disc As Double = 0.0
        Dim pCash_Disc_Perc As Double = 0.0
        Dim pCash_Disc_Amt As Double = 0.0
        Dim pVat_Amt_Hd As Double = 0.0
        Dim pPaym_Srv_Chrg As Double = 0.0
        Dim pRound_Off As Double = 0
        Dim pTot_Qty As Double = 0.0
        Dim pTot_Items As Integer = 0
        Dim rects As Array
        Dim recta As Array

        ' c is the left edge and stays 0. r is the running top of the next row. pWidth is the
        ' usable width taken from MarginBounds, while x positions start at 0 instead of at the
        ' left margin.
        Dim c, r, pWidth As Integer
        pWidth = e.MarginBounds.Width
        c = 0
        r = 0
        Dim f, s As String
        Dim R1, sR1, sR2, R2, sR3, R3 As Rectangle
        ' c1 is the current row height. It is 15 for the header and totals, 20 for the order box,
        ' payments and customer block, and SalesOrd_Print_Ini.LineItemHeight for item rows.
        Dim c1 As Integer = 15

        ' sf, sfr and sfc align text left, right and centred horizontally, and all three centre it
        ' vertically, so each string sits in the middle of its row rectangle.
        Dim sf As New StringFormat
        Dim sfr As New StringFormat
        Dim sfc As New StringFormat
        Dim sa As New Rectangle
        ' The pen is reused for every outline and, through p.Brush, for every fill, so its Color
        ' must be set before each FillRectangle or DrawRectangle call.
        Dim p As New Pen(Color.Gray, 1)
        Dim ra As New Rectangle
        Dim rb As New Rectangle
        Dim rc As New Rectangle
        Dim rd As New Rectangle
        Dim re As New Rectangle
        Dim rf As New Rectangle
        Dim fg As String = "Times New Roman"
        Dim f1 As Font
        ' Each font is added here as soon as it is created, including ones replaced a line later,
        ' so the Finally block can dispose all of them.
        Dim pFonts As New System.Collections.Generic.List(Of Font)


        sf.Alignment = StringAlignment.Near
        sf.LineAlignment = StringAlignment.Center
        sfr.Alignment = StringAlignment.Far
        sfr.LineAlignment = StringAlignment.Center
        sfc.Alignment = StringAlignment.Center
        sfc.LineAlignment = StringAlignment.Center

        Try
            If SalesOrd_Print_Ini.Image <> String.Empty Then
                Using i As Drawing.Image = Image.FromFile(SalesOrd_Print_Ini.Image)
                ' A zero image width stretches the logo to the right margin, and a zero height
                ' defaults to 50. For example, with pWidth 300 and Image_Left 20 the logo is 280
                ' wide. The Using block releases the image file once it has been drawn.
                sa = New Rectangle(SalesOrd_Print_Ini.Image_Left, SalesOrd_Print_Ini.Image_Top, IIf(SalesOrd_Print_Ini.Image_Width <> 0, SalesOrd_Print_Ini.Image_Width, pWidth - SalesOrd_Print_Ini.Image_Left), IIf(SalesOrd_Print_Ini.Image_Height <> 0, SalesOrd_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(i, sa)
                End Using
            End If


            f = ""
            f = Prop_CompName
            ' A CompName_Top of -999 blanks the company name. The text box is still built at that
            ' top value.
            If SalesOrd_Print_Ini.CompName_Top = -999 Then f = ""
            ' The font is bold by default. A CompName_Font_Bold of 0 swaps it for a regular font
            ' of the same name and size, and both fonts are kept in pFonts for disposal.
            f1 = New Font(SalesOrd_Print_Ini.CompName_Font_Name, SalesOrd_Print_Ini.CompName_Font_Size, FontStyle.Bold) : pFonts.Add(f1)
            If SalesOrd_Print_Ini.CompName_Font_Bold = 0 Then f1 = New Font(SalesOrd_Print_Ini.CompName_Font_Name, SalesOrd_Print_Ini.CompName_Font_Size, FontStyle.Regular) : pFonts.Add(f1)
            ' A zero width is replaced by the span to the right margin and written back into
            ' SalesOrd_Print_Ini. Later pages or prints therefore see a non-zero width and keep
            ' this value.
            If SalesOrd_Print_Ini.CompName_Width = 0 Then SalesOrd_Print_Ini.CompName_Width = pWidth - SalesOrd_Print_Ini.CompName_Left
            sa = New Rectangle(SalesOrd_Print_Ini.CompName_Left, SalesOrd_Print_Ini.CompName_Top, SalesOrd_Print_Ini.CompName_Width, SalesOrd_Print_Ini.CompName_Height)
            ' Only the first letter of the alignment setting counts, ignoring case. "Left" or "l"
            ' align left, "Right" aligns right, and anything else, including an empty value,
            ' centres the text.
            If Mid(SalesOrd_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(f, f1, Brushes.Black, sa, sf)
            ElseIf Mid(SalesOrd_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(f, f1, Brushes.Black, sa, sfr)
            Else
                e.Graphics.DrawString(f, f1, Brushes.Black, sa, sfc)
            End If


            f1 = New Font(SalesOrd_Print_Ini.CompAddr1_Font_Name, SalesOrd_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold) : pFonts.Add(f1)
            If SalesOrd_Print_Ini.CompAddr1_Font_Bold = 0 Then f1 = New Font(SalesOrd_Print_Ini.CompAddr1_Font_Name, SalesOrd_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular) : pFonts.Add(f1)
            f = Prop_CompAddr
            If SalesOrd_Print_Ini.CompAddr1_Width = 0 Then SalesOrd_Print_Ini.CompAddr1_Width = pWidth - SalesOrd_Print_Ini.CompAddr1_Left
            sa = New Rectangle(SalesOrd_Print_Ini.CompAddr1_Left, SalesOrd_Print_Ini.CompAddr1_Top, SalesOrd_Print_Ini.CompAddr1_Width, SalesOrd_Print_Ini.CompAddr1_Height)
            If Mid(SalesOrd_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(f, f1, Brushes.Black, sa, sf)
            ElseIf Mid(SalesOrd_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(f, f1, Brushes.Black, sa, sfr)
            Else
                e.Graphics.DrawString(f, f1, Brushes.Black, sa, sfc)
            End If

            f1 = New Font(SalesOrd_Print_Ini.CompAddr2_Font_Name, SalesOrd_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold) : pFonts.Add(f1)
            If SalesOrd_Print_Ini.CompAddr2_Font_Bold = 0 Then f1 = New Font(SalesOrd_Print_Ini.CompAddr2_Font_Name, SalesOrd_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular) : pFonts.Add(f1)
            ' Place, city and pin are trimmed and joined with single spaces. An empty part still
            ' leaves its separating space.
            f = Prop_CompPlace.Trim + " " + Prop_CompCity.Trim + " " + Prop_CompPin.Trim
            If SalesOrd_Print_Ini.CompAddr2_Width = 0 Then SalesOrd_Print_Ini.CompAddr2_Width = pWidth - SalesOrd_Print_Ini.CompAddr2_Left
            sa = New Rectangle(SalesOrd_Print_Ini.CompAddr2_Left, SalesOrd_Print_Ini.CompAddr2_Top, SalesOrd_Print_Ini.CompAddr2_Width, SalesOrd_Print_Ini.CompAddr2_Height)
            If Mid(SalesOrd_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(f, f1, Brushes.Black, sa, sf)
            ElseIf Mid(SalesOrd_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(f, f1, Brushes.Black, sa, sfr)
            Else
                e.Graphics.DrawString(f, f1, Brushes.Black, sa, sfc)
            End If


            '==== The below code is given for Getting Tin No and Phone No ===='
            c = 0
            ' The GSTin and phone row starts from the second address line's top plus one row, not
            ' from its bottom, so a CompAddr2_Height over 15 can overlap it.
            r = sa.Y
            f1 = New Font(fg, 8, FontStyle.Regular) : pFonts.Add(f1)
            f = "GSTin : " + Prop_CompTin.Trim
            ' With VAT details off the GSTin text is blanked, but the phone number is still drawn
            ' right-aligned in the same rectangle.
            If Prop_Print_Vat_Details = False Then f = ""
            r = r + c1
            sa = New Rectangle(c, r, pWidth, c1)
            e.Graphics.DrawString(f, f1, Brushes.Black, sa, sf)
            f = "Ph " + Prop_CompPhone.Trim
            e.Graphics.DrawString(f, f1, Brushes.Black, sa, sfr)
            '==== Upto Heare =================
            r = r + c1
            e.Graphics.DrawLine(Pens.Gray, c, r, pWidth, r) 'single line

            ' The DUPLICATE banner takes an extra 15-unit row only on reprints, so everything
            ' below it moves down by that row.
            If Prop_Duplicate = True Then
                f = "DUPLICATE"
                r = r + c1
                sa = New Rectangle(c, r, pWidth, c1)
                e.Graphics.DrawString(f, f1, Brushes.Black, sa, sfc)
            End If

            c1 = 20

            f1 = New Font(fg, 8, FontStyle.Bold) : pFonts.Add(f1)
            f = "SALES ORDER"
            r = r + c1
            ' Fractional widths are converted to Integer when the Rectangle is built. With pWidth
            ' 300 this box is 105 wide.
            sa = New Rectangle(c, r, pWidth * 0.35, c1)

            ' p.Brush gives a brush in the pen's current colour, so the title box is filled black
            ' and its text is drawn white on top.
            p.DashStyle = Drawing2D.DashStyle.Solid
            p.Color = Color.Black
            e.Graphics.FillRectangle(p.Brush, sa)
            e.Graphics.DrawString(f, f1, Brushes.White, sa, sfc)
            s = Trim(Dv_Head(0)("SalOrd_Ref_No").ToString)
            f = s.Trim
            f1 = New Font(fg, 8, FontStyle.Regular) : pFonts.Add(f1)
            ' The order reference box is right-aligned to the margin with the same 35% width as
            ' the title box.
            sa = New Rectangle((pWidth - (pWidth * 0.35)), r, pWidth * 0.35, c1)

            p.Color = Color.Gray
            e.Graphics.DrawRectangle(p, sa)
            e.Graphics.DrawString(f, f1, Brushes.Black, sa, sfc)
            f = "SR No"
            ' The label box sits immediately left of the reference box. With pWidth 300 the
            ' reference box starts at 195, so the "SR No" box spans 105 to 195 and right-aligns
            ' its text against the value.
            sa = New Rectangle(sa.Left - (pWidth * 0.30), r, (pWidth * 0.30), c1)

            e.Graphics.DrawString(f, f1, Brushes.Black, sa, sfr)

            '------------
            r = sa.Top + sa.Height + 5
            f = "Date"
            ' The four cells in this row, and in the cashier row below, take 21%, 30%, 23% and 26%
            ' of the width. That is 100% in total, so each row ends at the right margin.
            sR1 = New Rectangle(c, r, pWidth * 0.21, c1)
            p.Color = Color.LightGray
            e.Graphics.FillRectangle(p.Brush, sR1)
            p.Color = Color.Black
            e.Graphics.DrawRectangle(p, sR1)
            e.Graphics.DrawString(f, f1, Brushes.Black, sR1, sf)
            ' The date is shown as day/month/year and the time below on a 24-hour clock.
            f = Format(Dv_Head(0)("SalOrd_Date"), "dd/MM/yyyy")
            sR2 = New Rectangle(sR1.Left + sR1.Width, r, (pWidth * 0.3), c1)

            p.Color = Color.Gray
            e.Graphics.DrawRectangle(p, sR2)
            e.Graphics.DrawString(f, f1, Brushes.Black, sR2, sf)
            f = "Time"
            sR1 = New Rectangle(sR2.Left + sR2.Width, r, (pWidth * 0.23), c1)

            p.Color = Color.LightGray
            e.Graphics.FillRectangle(p.Brush, sR1)
            p.Color = Color.Black
            e.Graphics.DrawRectangle(p, sR1)
            e.Graphics.DrawString(f, f1, Brushes.Black, sR1, sf)
            f = Format(Dv_Head(0)("SalOrd_Time"), "HH:mm:ss")

            sR2 = New Rectangle(sR1.Left + sR1.Width, r, (pWidth * 0.26), c1)

            p.Color = Color.Gray
            e.Graphics.DrawRectangle(p, sR2)
            e.Graphics.DrawString(f, f1, Brushes.Black, sR2, sf)
            '---------
            r = sR2.Top + sR2.Height

            f = "Cashier"
            R1 = New Rectangle(c, r, (pWidth * 0.21), c1)
            p.Color = Color.LightGray
            e.Graphics.FillRectangle(p.Brush, R1)
            p.Color = Color.Black
            e.Graphics.DrawRectangle(p, R1)
            e.Graphics.DrawString(f, f1, Brushes.Black, R1, sf)
            ' The cashier cell shows the current Login_Id, not a value from the order head, while
            ' the counter comes from the head's Ctr_Code.
            f = Login_Id
            R2 = New Rectangle(R1.Left + R1.Width, r, (pWidth * 0.3), c1)
            p.Color = Color.Gray
            e.Graphics.DrawRectangle(p, R2)
            e.Graphics.DrawString(f, f1, Brushes.Black, R2, sf)
            f = "Counter"
            R1 = New Rectangle(R2.Left + R2.Width, r, (pWidth * 0.23), c1)
            p.Color = Color.LightGray
            e.Graphics.FillRectangle(p.Brush, R1)
            p.Color = Color.Black
            e.Graphics.DrawRectangle(p, R1)
            e.Graphics.DrawString(f, f1, Brushes.Black, R1, sf)
            f = Trim(Dv_Head(0)("Ctr_Code").ToString)
            R2 = New Rectangle(R1.Left + R1.Width, r, (pWidth * 0.26), c1)
            p.Color = Color.Gray
            e.Graphics.DrawRectangle(p, R2)
            e.Graphics.DrawString(f, f1, Brushes.Black, R2, sf)

            ' There is a 10-unit gap before the grey band that carries the column headings.
            r = R2.Top + R2.Height + 10
            sR2 = New Rectangle(c, r, pWidth, c1)
            p.Color = Color.LightGray
            e.Graphics.FillRectangle(p.Brush, sR2)
            p.Color = Color.Gray
            e.Graphics.DrawRectangle(p, sR2)

            f1 = New Font(fg, 9, FontStyle.Bold) : pFonts.Add(f1)

            f = "Description"

            ' The item columns take 50%, 17%, 13% and 20% of the width. For pWidth 300 that is
            ' 150, 51, 39 and 60, ending at 300. Each item row rebuilds the same four rectangles.
            R1 = New Rectangle(c, r, CInt(pWidth * 0.5), c1)
            R2 = New Rectangle(R1.Left + R1.Width, R1.Top, (pWidth * 0.17), c1)
            R3 = New Rectangle(R2.Left + R2.Width, R2.Top, (pWidth * 0.13), c1)
            sR1 = New Rectangle(R3.Left + R3.Width, R3.Top, (pWidth * 0.2), c1)


            e.Graphics.DrawString("Description", f1, Brushes.Black, R1, sf)
            e.Graphics.DrawString("Rate", f1, Brushes.Black, R2, sfr)
            e.Graphics.DrawString("Qty", f1, Brushes.Black, R3, sfr)
            e.Graphics.DrawString("Amount", f1, Brushes.Black, sR1, sfr)

            ' This zero-height rectangle marks the top of the item area. It is stretched to the
            ' last drawn row after the loop to frame all items.
            sa = New Rectangle(R1.Left, R1.Top + R1.Height, pWidth, 0)

            pTot_Items = 0
            ' The advance, totals, discounts, tax, service charge, round-off and total quantity
            ' all come from the order head and are not recomputed from the lines. Appending ""
            ' makes Val return 0 for a null column.
            pAmt = Val(Dv_Head(0)("SalOrd_Advance_Amt").ToString() & "")
            pTot_Basic = Val(Dv_Head(0)("SalOrd_Basic_Amt").ToString() & "")
            pTot_Net = Val(Dv_Head(0)("SalOrd_Net_Amt").ToString() & "")
            pTot_Item_Disc = Val(Dv_Head(0)("SalOrd_Item_Disc_Amt").ToString() & "")
            pCash_Disc_Perc = Val(Dv_Head(0)("SalOrd_Cash_Disc1_Perc").ToString() & "")
            pCash_Disc_Amt = Val(Dv_Head(0)("SalOrd_Cash_Disc1_Amt").ToString() & "")
            pVat_Amt_Hd = Val(Dv_Head(0)("SalOrd_Vat_Amt").ToString() & "")
            pPaym_Srv_Chrg = Val(Dv_Head(0)("SalOrd_Paym_SrvChrg_Amt").ToString() & "")
            pRound_Off = Val(Dv_Head(0)("SalOrd_Round_Off_Amt").ToString() & "")
            pTot_Qty = Val(Dv_Head(0)("SalOrd_Total_Qty").ToString() & "")
            '*-------  line Item ------------*
            f1 = New Font(fg, 8, FontStyle.Regular) : pFonts.Add(f1)
            c1 = SalesOrd_Print_Ini.LineItemHeight
            For pRow = 0 To Dv_Dtl.Count - 1
                pItem_Code = Val(Dv_Dtl(pRow)("SalOrd_Item_Code").ToString() & "")
                ' DataView.Find searches the view's Sort key and returns the matching row index,
                ' or -1 when no item has this code. Indexing with -1 throws, and the Catch block
                ' then ends the page.
                pIdx = Dv_Item.Find(pItem_Code)
                pItem_Name = Trim(Dv_Item(pIdx)("Item_Name").ToString() & "")

                pQty = Val(Dv_Dtl(pRow)("SalOrd_Qty").ToString() & "")
                pRate = Val(Dv_Dtl(pRow)("SalOrd_Selling").ToString() & "")
                pDisc_Perc = Val(Dv_Dtl(pRow)("SalOrd_Item_Disc_Perc").ToString() & "")
                pDisc_Amt = Val(Dv_Dtl(pRow)("SalOrd_Item_Disc_Amt").ToString() & "")
                pBasic_Amt = Val(Dv_Dtl(pRow)("SalOrd_Basic_Amt").ToString() & "")
                pNet_Amt = Val(Dv_Dtl(pRow)("SalOrd_Net_Amt").ToString() & "")
                pVat_Amt = Val(Dv_Dtl(pRow)("SalOrd_Vat_Amt").ToString() & "")

                pIdx = Dv_Item.Find(pItem_Code)
                pDec = Val(Dv_Item(pIdx)("item_decimal").ToString() & "")

                pTot_Items = pTot_Items + 1

                ' The quantity format follows the item's decimal count. pDec 0 uses "#0", so 3
                ' prints "3". pDec 2 uses "#0.00", so 2.5 prints "2.50".
                pFrmt = Format(pQty, IIf(pDec = 0, "#0", "#0." + New String("0", pDec)))
                If pDec > pFrmtDec Then
                    pFrmtDec = pDec
                End If

                pr_Str = LSet(Mid(pItem_Name, 1, pWidth - 22), pWidth - 22) + _
                RSet(Format(pRate, Format_AmtWithPaise), 7) + _
                RSet(pFrmt, 7) + _
                RSet(Format(pBasic_Amt, Format_AmtWithPaise), 8)

                '--- Item Qty Line

                r = R1.Top + R1.Height
                ' From the second item on, a dotted grey line separates each item from the row
                ' above it.
                If pTot_Items > 1 Then
                    p.Color = Color.Gray
                    p.DashStyle = Drawing2D.DashStyle.Dot
                    e.Graphics.DrawLine(p, c, r, pWidth, r) 'single line
                End If
                ' Each item row starts at the bottom of the previous row, which may be a discount
                ' sub-row.
                R1 = New Rectangle(c, r, CInt(pWidth * 0.5), c1)
                R2 = New Rectangle(R1.Left + R1.Width, R1.Top, (pWidth * 0.17), c1)
                R3 = New Rectangle(R2.Left + R2.Width, R2.Top, (pWidth * 0.13), c1)
                sR1 = New Rectangle(R3.Left + R3.Width, R3.Top, (pWidth * 0.2), c1)

                ' A line with zero or negative quantity still gets its row rectangles, so it
                ' leaves a blank row, but any discount on it is still printed below.
                If pQty > 0 Then

                    e.Graphics.DrawString(pItem_Name, f1, Brushes.Black, R1, sf)
                    e.Graphics.DrawString(Format(pRate, Format_AmtWithPaise), f1, Brushes.Black, R2, sfr)
                    e.Graphics.DrawString(pFrmt, f1, Brushes.Black, R3, sfr)
                    e.Graphics.DrawString(Format(pBasic_Amt, Format_AmtWithPaise), f1, Brushes.Black, sR1, sfr)

                End If
                ' A non-zero line discount adds a "Discount" sub-row under the item, with its
                ' amount in the Amount column.
                If pDisc_Amt <> 0 Then

                    r = R1.Top + R1.Height
                    R1 = New Rectangle(c, r, CInt(pWidth * 0.5), c1)
                    R2 = New Rectangle(R1.Left + R1.Width, R1.Top, (pWidth * 0.17), c1)
                    R3 = New Rectangle(R2.Left + R2.Width, R2.Top, (pWidth * 0.13), c1)
                    sR1 = New Rectangle(R3.Left + R3.Width, R3.Top, (pWidth * 0.2), c1)

                    pr_Str = "Discount"

                    e.Graphics.DrawString(pr_Str, f1, Brushes.Black, R1, sf)
                    e.Graphics.DrawString(Format(pDisc_Amt, Format_AmtWithPaise), f1, Brushes.Black, sR1, sfr)


                End If
                pTot_Basic_Amt = pTot_Basic_Amt + pBasic_Amt
                pTot_Disc_Amt = pTot_Disc_Amt + pDisc_Amt

            Next pRow
            ' The frame's bottom is the last row's bottom. With no detail rows sR1 is still the
            ' heading cell, whose bottom equals sa.Top, so the frame has zero height.
            sa = New Rectangle(sa.Left, sa.Top, sa.Width, sR1.Top + sR1.Height - sa.Top)
            e.Graphics.DrawRectangle(Pens.Gray, sa)

            '-----------------------------------------------
            '*---------- Finished line Items ----------*
            '-----------------------------------------------

            c1 = 15

            ' The totals rows start 3 units below the item frame and use 15-unit rows again.
            r = sa.Top + sa.Height + 3
            ra = New Rectangle(c, r, pWidth, c1)
            f = "Incl Gst "
            e.Graphics.DrawString(f, f1, Brushes.Black, ra, sf)

            ' The amount cell is widened 5 units to the left of the Amount column. Each label box
            ' is 100 wide and sits directly left of it.
            sR1 = New Rectangle(sR1.Left - 5, r, sR1.Width + 5, c1)
            ' RSet pads the figure to 12 characters. With a proportional font the visible
            ' alignment comes from the right-aligned sfr format rather than from the padding.
            f = RSet(Format(pTot_Basic, Format_AmtWithPaise), 12)
            f1 = New Font(fg, 8, FontStyle.Bold) : pFonts.Add(f1)
            e.Graphics.DrawString(f, f1, Brushes.Black, sR1, sfr)

            ra = New Rectangle(sR1.Left - 100, r, 100, c1)
            f1 = New Font(fg, 8, FontStyle.Regular) : pFonts.Add(f1)
            f = "Total : "
            e.Graphics.DrawString(f, f1, Brushes.Black, ra, sfr)

            ' The service charge, item discount, cash discount and round-off each add a row only
            ' when non-zero. They use a fixed "#####.00" format instead of Format_AmtWithPaise.
            If Val(pPaym_Srv_Chrg) <> 0 Then

                r = r + c1
                sR1 = New Rectangle(sR1.Left, r, sR1.Width, c1)
                f = RSet(Format(pPaym_Srv_Chrg, "#####.00"), 10)
                e.Graphics.DrawString(f, f1, Brushes.Black, sR1, sfr)

                ra = New Rectangle(sR1.Left - 100, r, 100, c1)
                f = "(+) SrvChrg  :"
                e.Graphics.DrawString(f, f1, Brushes.Black, ra, sfr)

            End If

            If Val(pTot_Item_Disc) <> 0 Then

                r = r + c1
                sR1 = New Rectangle(sR1.Left, r, sR1.Width, c1)
                f = RSet(Format(pTot_Item_Disc, "#####.00"), 10)
                e.Graphics.DrawString(f, f1, Brushes.Black, sR1, sfr)

                ra = New Rectangle(sR1.Left - 100, r, 100, c1)
                f = "(-) Item Dis :"
                e.Graphics.DrawString(f, f1, Brushes.Black, ra, sfr)

            End If


            If Val(pCash_Disc_Amt) <> 0 Then

                r = r + c1
                sR1 = New Rectangle(sR1.Left, r, sR1.Width, c1)
                f = RSet(Format(pCash_Disc_Amt, "#####.00"), 10)
                e.Graphics.DrawString(f, f1, Brushes.Black, sR1, sfr)

                ra = New Rectangle(sR1.Left - 100, r, 100, c1)
                f = "(-) Cash Dis :"
                e.Graphics.DrawString(f, f1, Brushes.Black, ra, sfr)

            End If

            If Val(pRound_Off) <> 0 Then

                r = r + c1
                sR1 = New Rectangle(sR1.Left, r, sR1.Width, c1)
                f = RSet(Format(pRound_Off, "#####.00"), 10)
                e.Graphics.DrawString(f, f1, Brushes.Black, sR1, sfr)

                ra = New Rectangle(sR1.Left - 100, r, 100, c1)
                f = "Round Off:"
                e.Graphics.DrawString(f, f1, Brushes.Black, ra, sfr)

            End If

            '-----------------------------------------------
            '*------------------ Qty Box ----------------*
            '-----------------------------------------------
            If pTot_Qty <> 0 Then

                r = r + c1
                ' The quantity box is 40% wide and two rows tall. Its labels take 60% of that and
                ' the values 40%, so with pWidth 300 the widths are 120, 72 and 48.
                ra = New Rectangle(c, r, pWidth * 0.40, c1 * 2)
                p.Color = Color.Gray
                p.DashStyle = Drawing2D.DashStyle.Solid
                e.Graphics.DrawRectangle(p, ra)

                pFrmt = Format(pTot_Qty, IIf(pFrmtDec = 0, "#0", "#0." + New String("0", pFrmtDec)))
                f = "Qty : "

                R1 = New Rectangle(ra.Left, r, CInt(pWidth * 0.40 * 0.60), c1)

                e.Graphics.DrawString(f, f1, Brushes.Black, R1, sf)
                f = pFrmt
                R1 = New Rectangle(R1.Left + R1.Width, r, CInt(pWidth * 0.40 * 0.40), c1)
                f1 = New Font(fg, 10, FontStyle.Bold) : pFonts.Add(f1)
                e.Graphics.DrawString(f, f1, Brushes.Black, R1, sf)

                f = "Items : "
                R1 = New Rectangle(ra.Left, R1.Top + R1.Height, CInt(pWidth * 0.40 * 0.60), c1)
                f1 = New Font(fg, 8, FontStyle.Regular) : pFonts.Add(f1)
                e.Graphics.DrawString(f, f1, Brushes.Black, R1, sf)

                ' The item count is the number of detail rows, including lines with zero quantity,
                ' and it is converted to text by the assignment.
                f = pTot_Items
                R1 = New Rectangle(R1.Left + R1.Width, R1.Top, CInt(pWidth * 0.40 * 0.4), c1)
                f1 = New Font(fg, 10, FontStyle.Bold) : pFonts.Add(f1)
                e.Graphics.DrawString(f, f1, Brushes.Black, R1, sf)

            Else
                ' The cursor still moves down one row without a quantity box, so the total box
                ' lands in the same place either way.
                r = r + c1
            End If

            '----------------------------------------------
            '*--------------- Total Box  ----------------*

            ra = New Rectangle((pWidth - ((pWidth * 0.6) - 5)), r, (pWidth * 0.6 - 5), c1 * 2)
            p.Color = Color.Gray
            p.DashStyle = Drawing2D.DashStyle.Solid
            f1 = New Font(fg, 12, FontStyle.Bold) : pFonts.Add(f1)
            e.Graphics.DrawRectangle(p, ra)
            f = "Total : " + RSet(Format(pTot_Net, Format_AmtWithPaise), 12)
            e.Graphics.DrawString(f, f1, Brushes.Black, ra, sfr)


            '-----------------------------------------------
            '*----------------- Paym Box ------------------*
            '-----------------------------------------------


            c1 = 20
            ' The payment section starts 5 units below the two-row total box, with rows 20 units
            ' tall.
            r = ra.Top + ra.Height + 5

            ' The advance figure appears only when at least one payment row exists. It comes from
            ' the head's SalOrd_Advance_Amt, not from the sum of the listed payments.
            If Dv_Paym.Count > 0 Then
                ra = New Rectangle(c, r, pWidth, c1)
                p.Color = Color.LightGray
                e.Graphics.FillRectangle(p.Brush, ra)
                p.Color = Color.Gray
                e.Graphics.DrawRectangle(p, ra)
                f1 = New Font(fg, 10, FontStyle.Bold) : pFonts.Add(f1)
                f = "Advance : " + Format(pAmt, Format_AmtWithPaise) + " - " & "Payment Details"
                e.Graphics.DrawString(f, f1, Brushes.Black, ra, sf)
                r = ra.Top + ra.Height
                For pRow = 0 To Dv_Paym.Count - 1
                    sR1 = New Rectangle(c, r, CInt(pWidth * 0.4), c1)

                    ' The tender description is cut or padded to 13 characters before the colon. A
                    ' null description from the outer join prints as 13 spaces.
                    f = LSet(Mid(Dv_Paym(pRow)("Description").ToString, 1, 13), 13) & ":"
                    e.Graphics.DrawString(f, f1, Brushes.Black, sR1, sf)
                    sR3 = New Rectangle(sR1.Left + sR1.Width, sR1.Top, CInt(pWidth * 0.3), c1)
                    f = RSet(Format(Val(Dv_Paym(pRow)("Bill_Paym_Amount").ToString), Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(f, f1, Brushes.Black, sR3, sf)

                    r = sR1.Top + sR1.Height
                Next

                ' The frame starts under the grey header with height sR1.Top - ra.Top. For n
                ' payment rows that is 20 times n, so its bottom is the last row's bottom, e.g.
                ' one row gives a 20-high frame around that row.
                sa = New Rectangle(ra.Left, ra.Top + ra.Height, pWidth, sR1.Top - ra.Top)
                e.Graphics.DrawRectangle(Pens.Gray, sa)
            End If

            '-----------------------------------------------
            '*------------ Customer Detail  ---------------*
            '-----------------------------------------------

            f1 = New Font(fg, 8, FontStyle.Regular) : pFonts.Add(f1)
            ' Nothing in the customer block is drawn when the customer code matched no master row,
            ' and r is then not advanced for it.
            If Dv_Cust.Count > 0 Then

                r = r + c1
                ' Mid keeps at most pWidth characters, a character count taken from the pixel
                ' width, so in practice long text is limited by the rectangle instead.
                If Dv_Cust(0)("Cust_Id").ToString <> String.Empty Then f = "Cust ID : " + Mid(Dv_Cust(0)("Cust_Id").ToString, 1, pWidth) Else f = ""
                ra = New Rectangle(c, r, pWidth, c1)
                f1 = New Font(fg, 8, FontStyle.Bold) : pFonts.Add(f1)
                e.Graphics.DrawString(f, f1, Brushes.Black, ra, sf)

                r = r + c1
                ' A linked shipping address takes the place of the customer master address. Only
                ' non-empty fields are printed, and each one advances the cursor by one row.
                If Dv_Ship_Adress.Count > 0 Then
                    ' The ID, name and mobile here are drawn with the bold font set above. The
                    ' address lines switch back to regular.
                    If Dv_Ship_Adress(0)("CustShip_Name").ToString <> String.Empty Then
                        f = Mid(Dv_Ship_Adress(0)("CustShip_Name").ToString, 1, pWidth)
                        ra = New Rectangle(c, r, pWidth, c1)
                        e.Graphics.DrawString(f, f1, Brushes.Black, ra, sf)
                        r = r + c1
                    End If
                    If Dv_Ship_Adress(0)("CustShip_Mobile").ToString <> String.Empty Then
                        f = Mid(Dv_Ship_Adress(0)("CustShip_Mobile").ToString, 1, pWidth)
                        ra = New Rectangle(c, r, pWidth, c1)
                        e.Graphics.DrawString(f, f1, Brushes.Black, ra, sf)
                        r = r + c1
                    End If
                    f1 = New Font(fg, 8, FontStyle.Regular) : pFonts.Add(f1)
                    If Dv_Ship_Adress(0)("CustShip_Address_1").ToString <> String.Empty Then
                        f = Mid(Dv_Ship_Adress(0)("CustShip_Address_1").ToString, 1, pWidth)
                        ra = New Rectangle(c, r, pWidth, c1)
                        e.Graphics.DrawString(f, f1, Brushes.Black, ra, sf)
                        r = r + c1
                    End If
                    If Dv_Ship_Adress(0)("CustShip_Address_2").ToString <> String.Empty Then
                        f = Mid(Dv_Ship_Adress(0)("CustShip_Address_2").ToString, 1, pWidth)
                        ra = New Rectangle(c, r, pWidth, c1)
                        e.Graphics.DrawString(f, f1, Brushes.Black, ra, sf)
                        r = r + c1
                    End If
                    If Dv_Ship_Adress(0)("CustShip_Address_3").ToString <> String.Empty Then
                        f = Mid(Dv_Ship_Adress(0)("CustShip_Address_3").ToString, 1, pWidth)
                        ra = New Rectangle(c, r, pWidth, c1)
                        e.Graphics.DrawString(f, f1, Brushes.Black, ra, sf)
                        r = r + c1
                    End If
                    If Dv_Ship_Adress(0)("CustShip_Place").ToString <> String.Empty Then
                        f = Mid(Dv_Ship_Adress(0)("CustShip_Place").ToString, 1, pWidth)
                        ra = New Rectangle(c, r, pWidth, c1)
                        e.Graphics.DrawString(f, f1, Brushes.Black, ra, sf)
                        r = r + c1
                    End If
                    If Dv_Ship_Adress(0)("CustShip_City").ToString <> String.Empty Then
                        f = Mid(Dv_Ship_Adress(0)("CustShip_City").ToString, 1, pWidth)
                        ra = New Rectangle(c, r, pWidth, c1)
                        e.Graphics.DrawString(f, f1, Brushes.Black, ra, sf)
                        r = r + c1
                    End If
                    If Dv_Ship_Adress(0)("CustShip_LandMark").ToString <> String.Empty Then
                        f = Mid(Dv_Ship_Adress(0)("CustShip_LandMark").ToString, 1, pWidth)
                        ra = New Rectangle(c, r, pWidth, c1)
                        e.Graphics.DrawString(f, f1, Brushes.Black, ra, sf)
                        r = r + c1
                    End If
                Else
                    ' Without a shipping address, the name comes from the customer master in bold
                    ' and the address, place and mobile in regular.
                    If Dv_Cust(0)("Cust_Name").ToString <> String.Empty Then
                        f = Mid(Dv_Cust(0)("Cust_Name").ToString, 1, pWidth)
                        ra = New Rectangle(c, r, pWidth, c1)
                        e.Graphics.DrawString(f, f1, Brushes.Black, ra, sf)
                        r = r + c1
                    End If
                    f1 = New Font(fg, 8, FontStyle.Regular) : pFonts.Add(f1)
                    If Dv_Cust(0)("Cust_Address_1").ToString <> String.Empty Then
                        f = Mid(Dv_Cust(0)("Cust_Address_1").ToString, 1, pWidth)
                        ra = New Rectangle(c, r, pWidth, c1)
                        e.Graphics.DrawString(f, f1, Brushes.Black, ra, sf)
                        r = r + c1
                    End If
                    If Dv_Cust(0)("Cust_Address_2").ToString <> String.Empty Then
                        f = Mid(Dv_Cust(0)("Cust_Address_2").ToString, 1, pWidth)
                        ra = New Rectangle(c, r, pWidth, c1)
                        e.Graphics.DrawString(f, f1, Brushes.Black, ra, sf)
                        r = r + c1
                    End If
                    If Dv_Cust(0)("Cust_Address_3").ToString <> String.Empty Then
                        f = Mid(Dv_Cust(0)("Cust_Address_3").ToString, 1, pWidth)
                        ra = New Rectangle(c, r, pWidth, c1)
                        e.Graphics.DrawString(f, f1, Brushes.Black, ra, sf)
                        r = r + c1
                    End If
                    If Dv_Cust(0)("Cust_Place").ToString <> String.Empty Then
                        f = Mid(Dv_Cust(0)("Cust_Place").ToString, 1, pWidth)
                        ra = New Rectangle(c, r, pWidth, c1)
                        e.Graphics.DrawString(f, f1, Brushes.Black, ra, sf)
                        r = r + c1
                    End If
                    If Dv_Cust(0)("Cust_Mobile").ToString <> String.Empty Then
                        f = Mid(Dv_Cust(0)("Cust_Mobile").ToString, 1, pWidth)
                        ra = New Rectangle(c, r, pWidth, c1)
                        e.Graphics.DrawString(f, f1, Brushes.Black, ra, sf)
                        r = r + c1
                    End If
                    If Dv_Cust(0)("Cust_Gst_Number").ToString <> String.Empty Then
                        f = Mid("GST : " + Dv_Cust(0)("Cust_Gst_Number").ToString, 1, pWidth)
                        ra = New Rectangle(c, r, pWidth, c1)
                        ' The GST number uses its own 10-point bold font, released by Using, so it
                        ' is not added to pFonts.
                        Using pGstFont As New Font(f1.Name, 10, FontStyle.Bold)
                            e.Graphics.DrawString(f, pGstFont, Brushes.Black, ra, sf)
                        End Using
                        r = r + c1
                    End If
                End If
            End If

            ' Only the first note row is printed, and only when its text is non-empty.
            If Dv_Note.Count > 0 Then
                If Dv_Note(0)("SalOrd_Note").ToString <> String.Empty Then
                    r = r + 10
                    ra = New Rectangle(c, r, pWidth, c1 * 2)
                    p.Color = Color.Gray
                    e.Graphics.DrawRectangle(p, ra)

                    ' A fixed 78-wide "Note" label sits on the left, and the text box fills the
                    ' rest of the two-row frame.
                    sR1 = New Rectangle(c, r, 78, c1 * 2)
                    sR3 = New Rectangle(sR1.Left + sR1.Width, sR1.Top, pWidth - sR1.Width, c1 * 2)

                    f = "Note"
                    f1 = New Font(fg, 10, FontStyle.Bold) : pFonts.Add(f1)
                    p.Color = Color.Gray
                    e.Graphics.DrawRectangle(p, sR1)
                    e.Graphics.DrawString(f, f1, Brushes.Black, sR1, sf)
                    ' LSet pads or cuts the note to exactly 20 characters before it is drawn in
                    ' 16-point bold.
                    f = LSet(Dv_Note(0)("SalOrd_Note").ToString, 20)

                    f1 = New Font(fg, 16, FontStyle.Bold) : pFonts.Add(f1)
                    e.Graphics.DrawString(f, f1, Brushes.Black, sR3, sf)
                    f1 = New Font(fg, 8, FontStyle.Regular) : pFonts.Add(f1)

                    r = ra.Top + ra.Height
                End If
            End If


            f1 = New Font(fg, 8, FontStyle.Bold) : pFonts.Add(f1)

            c1 = 15
            r = r + c1
            ra = New Rectangle(c, r, pWidth, c1)
            ' All three footer messages are always given a row, so an empty message still leaves a
            ' blank 15-unit gap.
            f = SalesOrd_Print_Ini.Message_1
            e.Graphics.DrawString(f, f1, Brushes.Black, ra, sfc)

            r = r + c1
            ra = New Rectangle(c, r, pWidth, c1)
            f = SalesOrd_Print_Ini.Message_2
            e.Graphics.DrawString(f, f1, Brushes.Black, ra, sfc)

            r = r + c1
            ra = New Rectangle(c, r, pWidth, c1)
            f = SalesOrd_Print_Ini.Message_3
            e.Graphics.DrawString(f, f1, Brushes.Black, ra, sfc)

            ' The loop runs Bottom_Skip + 1 times. A value of 2 adds three rows, 45 units in
            ' total, and a negative value adds none.
            For i As Integer = 0 To SalesOrd_Print_Ini.Bottom_Skip
                r = r + c1
            Next

            e.Graphics.DrawString("", f1, Brushes.Black, c, r)
            ' PC_Height keeps the slip's drawn height: the cursor after the bottom skip plus one
            ' more row.
            PC_Height = r + c1

        Catch ex As Exception
            ' Any failure, such as a missing item or an empty head view, is reported through
            ' ShowErrorMsg. The page then keeps whatever was drawn before the error.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_Order_WinPrint_Job_01", ex, "", MsgBoxStyle.Critical)
        Finally
            ' This runs on success and on error, so every font and the pen are released either
            ' way.
            For Each pFont As Font In pFonts
                pFont.Dispose()
            Next
            p.Dispose()
        End Try
    End Sub

End Class
