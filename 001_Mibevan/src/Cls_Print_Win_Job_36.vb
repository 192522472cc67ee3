' Renders one page of a sales quotation for the PrintDocument PrintPage event. It reads the bill
' header from Dv_Head, the customer from Dv_Cust, line items from Dv_Dtl, item and unit lookups
' from Dv_Item and Dv_Uom, and a note from Dv_Note. The page is laid out top to bottom: the
' configured header block, the customer and date band, the item table, then a right-hand totals
' column and footer messages placed at offsets from the paper bottom. Paging state lives in class
' fields: More_Page_CurRow and More_Page_Sno say where the next call resumes, and the
' More_Page_Tot_* fields carry a partly merged item line from one call to the next. Consecutive
' detail rows with the same item code and selling price print as one line, and totals are drawn
' only on the call that finishes the rows.
Partial Public Class Cls_Print
    Private Sub Print_PrintPage_Sales_WinPrint_Job_36(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        Dim Str As String
        Dim PkQty As String
        Dim Hlp_Indx, j, UOM_Indx As Integer
        Dim Sno, Udec, MaxUom_dec As Integer
        Dim TmpStr As String = String.Empty

        Dim Icode As Long
        Dim Itm_Name As String
        Dim BSelling, LBMrp, BMrp, ItmDisPer, WeightNetAmt As Double
        Dim IR As Integer
        Dim UCode As String
        Dim TmpFlavour As String
        Dim BQty, FQty, Amoumt, LItmDisAmt, VatPer, LVatAmt, LNetAmt, LItmDis2Amt, LExchangeDisAmt As Double
        Dim TmpItmCode As String
        Dim LBSelling As Double

        ' LineSplApplied is True when the current row closes a merged group and must be drawn, and
        ' False when it was only accumulated.
        Dim LineSplApplied As Boolean = False

        Dim Total_Qty, Basic_Amt, Net_Amt, ItmDisAmt, CDisPer, CDisAmt, VatAmt, ItmDis2Amt, SchemeDisPer, SchemeDisAmt As Double
        Dim ExChngAmt, CCrdSerChrgAmt, TCSAmt, PackingAmt, FRightAmt, NetRndOff, RedeemDiscAmt, CashTender, CashReturn As Double

        ' PrintWid is the width inside the margins, but every row is drawn from x = NewPage (0),
        ' so the table spans from the graphics origin to PrintWid.
        Dim PrintWid As Integer = e.MarginBounds.Width
        Dim NewPage As Integer = 0
        Dim PrevAddHeight As Integer = 0
        ' ColWidth acts as the row height in page units. Each table and totals row is 15 tall, and
        ' the page-bottom anchors are multiples of it, e.g. 12 * 15 = 180 above the paper bottom
        ' for the totals block.
        Dim ColWidth As Integer = 15

        Dim Format As New System.Drawing.StringFormat
        Dim FormatN As New System.Drawing.StringFormat
        Dim FormatC As New System.Drawing.StringFormat

        Dim DrawArea As New Rectangle
        Dim objPen As New Pen(Color.Gray, 1)
        Dim ColDef As New Rectangle
        Dim ColSno As New Rectangle
        Dim ColCode As New Rectangle
        Dim ColItem As New Rectangle
        Dim ColQty As New Rectangle
        Dim Colrate As New Rectangle
        Dim ColDisc As New Rectangle
        Dim ColAmount As New Rectangle
        Dim ColVat As New Rectangle
        Dim ColNetamount As New Rectangle

        Dim ArialFont As String = "Verdana"
        Dim drawFont As System.Drawing.Font

        ' FontAdjust only scales the paper height in the page-break and bottom-anchor calculations
        ' and never resizes a font. With a cut sheet, a paper height of 1169 is treated as 584.5,
        ' so breaks and the totals block sit within the upper half.
        Dim FontAdjust As Double = 1
        If Prop_Print_A4Cut_Sheet Then
            FontAdjust = 0.5
        End If

        ' The three formats give left (Format), right (FormatN, used for every number) and centred
        ' (FormatC) placement, and all of them centre the text vertically in its rectangle.
        Format.Alignment = StringAlignment.Near
        Format.LineAlignment = StringAlignment.Center

        FormatN.Alignment = StringAlignment.Far
        FormatN.LineAlignment = StringAlignment.Center

        FormatC.Alignment = StringAlignment.Center
        FormatC.LineAlignment = StringAlignment.Center
        Try
            Fill_Printpage_White(sender, e)

            '****header start
            If Sales_Print_Ini.Image <> String.Empty Then
                ' An Image_Width or Image_Height of 0 (Nothing for an Integer) falls back to the
                ' rest of the printable width and a height of 50. IIf evaluates both branches, so
                ' both fallbacks are computed either way. The image file is loaded and disposed
                ' again on every page call.
                Dim imgheader As Image = Image.FromFile(Sales_Print_Ini.Image)
                DrawArea = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> Nothing, Sales_Print_Ini.Image_Width, PrintWid - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> Nothing, Sales_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(imgheader, DrawArea)
                imgheader.Dispose()
            End If

            Str = ""

            Str = ""
            If Sales_Print_Ini.CompName_Top = -999 Then Str = ""

            ' The font is built bold first and replaced with a regular one when the bold flag is
            ' 0. The same pattern repeats for both address lines.
            drawFont = New System.Drawing.Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)

            If Sales_Print_Ini.CompName_Font_Bold = 0 Then
                drawFont = New System.Drawing.Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            End If

            ' A zero width is written back into Sales_Print_Ini as the distance to the right edge,
            ' so it persists for later pages and calls. E.g. Left 20 with PrintWid 780 stores 760.
            If Sales_Print_Ini.CompName_Width = 0 Then Sales_Print_Ini.CompName_Width = PrintWid - Sales_Print_Ini.CompName_Left

            DrawArea = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)
            ' Only the first letter of the align setting is tested, case-insensitively: L gives
            ' left, R gives right, and anything else centres the text.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str, drawFont, Brushes.Black, DrawArea, Format)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str, drawFont, Brushes.Black, DrawArea, FormatN)
            Else
                e.Graphics.DrawString(Str, drawFont, Brushes.Black, DrawArea, FormatC)
            End If


            drawFont = New System.Drawing.Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then
                drawFont = New System.Drawing.Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            End If

            Str = ""
            If Sales_Print_Ini.CompAddr1_Width = 0 Then Sales_Print_Ini.CompAddr1_Width = PrintWid - Sales_Print_Ini.CompAddr1_Left
            DrawArea = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, Sales_Print_Ini.CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str, drawFont, Brushes.Black, DrawArea, Format)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str, drawFont, Brushes.Black, DrawArea, FormatN)
            Else
                e.Graphics.DrawString(Str, drawFont, Brushes.Black, DrawArea, FormatC)
            End If

            drawFont = New System.Drawing.Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then
                drawFont = New System.Drawing.Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            End If

            Str = ""
            If Sales_Print_Ini.CompAddr2_Width = 0 Then Sales_Print_Ini.CompAddr2_Width = PrintWid - Sales_Print_Ini.CompAddr2_Left
            DrawArea = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, Sales_Print_Ini.CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str, drawFont, Brushes.Black, DrawArea, Format)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str, drawFont, Brushes.Black, DrawArea, FormatN)
            Else
                e.Graphics.DrawString(Str, drawFont, Brushes.Black, DrawArea, FormatC)
            End If

            ' From here the layout flows from the top of the second address rectangle. NewPage
            ' stays 0 and serves as the left x of every full-width row.
            NewPage = 0
            PrevAddHeight = DrawArea.Y

            drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Regular)
            Str = ""
            If Prop_CompTin.Trim = "" Then Str = ""
            If Prop_Print_Vat_Details = False Then Str = ""

            ' The next rows step down by ColWidth. First comes one row whose rectangle is shared
            ' by a left-aligned and a right-aligned string, then the centred QUOTATION title.
            PrevAddHeight += ColWidth
            DrawArea = New Rectangle(NewPage, PrevAddHeight, PrintWid, ColWidth)
            e.Graphics.DrawString(Str, drawFont, Brushes.Black, DrawArea, Format)
            Str = ""

            If Prop_CompPhone.Trim = "" Then Str = ""

            e.Graphics.DrawString(Str, drawFont, Brushes.Black, DrawArea, FormatN)

            PrevAddHeight += ColWidth
            Str = "QUOTATION"
            DrawArea = New Rectangle(NewPage, PrevAddHeight, PrintWid, ColWidth)
            e.Graphics.DrawString(Str, New System.Drawing.Font("Verdana", 10, FontStyle.Bold), Brushes.Black, DrawArea, FormatC)

            ' Two row steps leave one blank row below the title before the separator line.
            PrevAddHeight += ColWidth

            PrevAddHeight += ColWidth

            e.Graphics.DrawLine(Pens.Gray, NewPage, PrevAddHeight, PrintWid, PrevAddHeight)

            ' The Customer Details heading is a black filled bar with white text. objPen's brush
            ' is used here only as a solid fill.
            DrawArea = New Rectangle(NewPage, PrevAddHeight, PrintWid, ColWidth)

            objPen.DashStyle = Drawing2D.DashStyle.Solid
            objPen.Color = Color.Black
            e.Graphics.FillRectangle(objPen.Brush, DrawArea)
            Str = "Customer Details"
            e.Graphics.DrawString(Str, drawFont, Brushes.White, DrawArea, Format)

            ' Customer labels take the left 15% of the width and values the remaining 85%, and
            ' both step down one row at a time. A gap of 3 units separates them from the heading
            ' bar.
            PrevAddHeight = PrevAddHeight + ColWidth + 3
            ColDef = New Rectangle(NewPage, PrevAddHeight, PrintWid, ColWidth)
            ColNetamount = New Rectangle(ColDef.Left, ColDef.Top, (ColDef.Width * 0.15), ColDef.Height)
            Str = "Name"
            drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, drawFont, Brushes.Black, ColNetamount, Format)

            ' With no customer row the labels still print but every value is skipped, while the
            ' label rectangle keeps advancing row by row.
            If Dv_Cust.Count > 0 Then
                ColAmount = New Rectangle(ColNetamount.Left + ColNetamount.Width, ColNetamount.Top, ColDef.Width * 0.85, ColNetamount.Height)
                Str = Dv_Cust.Item(0).Item("Cust_Name").ToString
                drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Bold)
                e.Graphics.DrawString(Str, drawFont, Brushes.Black, ColAmount, Format)
            End If


            ColNetamount = New Rectangle(ColNetamount.Left, ColNetamount.Top + ColNetamount.Height, ColNetamount.Width, ColNetamount.Height)
            Str = "Address"
            drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, drawFont, Brushes.Black, ColNetamount, Format)

            If Dv_Cust.Count > 0 Then
                ColAmount = New Rectangle(ColAmount.Left, ColAmount.Top + ColAmount.Height, ColAmount.Width, ColAmount.Height)
                Str = Dv_Cust.Item(0).Item("Cust_Address_1").ToString
                drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Bold)
                e.Graphics.DrawString(Str, drawFont, Brushes.Black, ColAmount, Format)
            End If

            ' The second and third address lines take a row only when they are non-empty, so Place
            ' sits directly below the last filled address line. Label and value rectangles advance
            ' together to stay aligned.
            If Dv_Cust.Count > 0 Then
                If Not Dv_Cust.Item(0).Item("Cust_Address_2").ToString = String.Empty Then
                    ColNetamount = New Rectangle(ColNetamount.Left, ColNetamount.Top + ColNetamount.Height, ColNetamount.Width, ColNetamount.Height)
                    Str = ""

                    drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Str, drawFont, Brushes.Black, ColNetamount, Format)

                    ColAmount = New Rectangle(ColAmount.Left, ColAmount.Top + ColAmount.Height, ColAmount.Width, ColAmount.Height)
                    Str = Dv_Cust.Item(0).Item("Cust_Address_2").ToString
                    drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, drawFont, Brushes.Black, ColAmount, Format)
                End If
                If Not Dv_Cust.Item(0).Item("Cust_Address_3").ToString = String.Empty Then
                    ColNetamount = New Rectangle(ColNetamount.Left, ColNetamount.Top + ColNetamount.Height, ColNetamount.Width, ColNetamount.Height)
                    Str = ""
                    drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Str, drawFont, Brushes.Black, ColNetamount, Format)

                    ColAmount = New Rectangle(ColAmount.Left, ColAmount.Top + ColAmount.Height, ColAmount.Width, ColAmount.Height)
                    Str = Dv_Cust.Item(0).Item("Cust_Address_3").ToString
                    drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, drawFont, Brushes.Black, ColAmount, Format)
                End If
            End If


            ColNetamount = New Rectangle(ColNetamount.Left, ColNetamount.Top + ColNetamount.Height, ColNetamount.Width, ColNetamount.Height)
            Str = "Place"
            drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, drawFont, Brushes.Black, ColNetamount, Format)


            If Dv_Cust.Count > 0 Then
                ColAmount = New Rectangle(ColAmount.Left, ColAmount.Top + ColAmount.Height, ColAmount.Width, ColAmount.Height)
                Str = Dv_Cust.Item(0).Item("Cust_Place").ToString
                drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Bold)
                e.Graphics.DrawString(Str, drawFont, Brushes.Black, ColAmount, Format)
            End If

            ' The table starts 3 units below the Place row. This Y is kept for the separator drawn
            ' after the date.
            PrevAddHeight = ColNetamount.Top + ColNetamount.Height + 3
            ' DrawArea still holds the Customer Details bar, so this fills the right 35% of that
            ' same band. E.g. PrintWid 780 gives a bar starting at x 507 that is 273 wide.
            DrawArea = New Rectangle(DrawArea.Left + (PrintWid * 0.65), DrawArea.Top, PrintWid * 0.35, DrawArea.Height)
            objPen.DashStyle = Drawing2D.DashStyle.Solid
            objPen.Color = Color.Black
            e.Graphics.FillRectangle(objPen.Brush, DrawArea)

            Str = ""
            drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, drawFont, Brushes.White, DrawArea, FormatN)

            ' The date pair sits in the right 35% on the same row as Place, split into equal label
            ' and value halves, both right aligned.
            ColDef = New Rectangle(ColDef.Left + (PrintWid * 0.65), ColNetamount.Top, PrintWid * 0.35, ColDef.Height)
            ColNetamount = New Rectangle(ColDef.Left, ColDef.Top, ColDef.Width * 0.5, ColDef.Height)
            'Date
            Str = "Date"
            drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, drawFont, Brushes.Black, ColNetamount, FormatN)

            ColAmount = New Rectangle(ColNetamount.Left + ColNetamount.Width, ColNetamount.Top, ColDef.Width * 0.5, ColNetamount.Height)
            ' Dv_Head must hold a row. If the view is empty, this line throws and the rest of the
            ' page goes to the error handler.
            Str = Strings.Format(Dv_Head.Item(0).Item("Bill_Date"), "dd/MM/yyyy")
            drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Bold)
            e.Graphics.DrawString(Str, drawFont, Brushes.Black, ColAmount, FormatN)

            ' Column widths are 5, 48, 15, 12 and 20 percent, summing to the full width. Headings
            ' are drawn one rectangle ahead of the names: ColCode holds Description, ColItem Qty,
            ' ColQty Rate and Colrate Amount, and data rows below keep the same mapping.
            e.Graphics.DrawLine(Pens.Gray, NewPage, PrevAddHeight, PrintWid, PrevAddHeight)
            'Sno
            ColSno = New Rectangle(NewPage, PrevAddHeight + 2, PrintWid * 0.05, ColWidth)
            'Description
            ColCode = New Rectangle(ColSno.Left + ColSno.Width, ColSno.Top, PrintWid * 0.48, ColWidth)
            ColItem = New Rectangle(ColCode.Left + ColCode.Width, ColCode.Top, PrintWid * 0.15, ColWidth)


            ColQty = New Rectangle(ColItem.Left + ColItem.Width, ColItem.Top, PrintWid * 0.12, ColWidth)
            Colrate = New Rectangle(ColQty.Left + ColQty.Width, ColQty.Top, PrintWid * 0.2, ColWidth)
            drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Bold)
            e.Graphics.DrawString("Sno", drawFont, Brushes.Black, ColSno, Format)
            e.Graphics.DrawString("Description", drawFont, Brushes.Black, ColCode, Format)
            e.Graphics.DrawString("Qty", drawFont, Brushes.Black, ColItem, FormatN)
            e.Graphics.DrawString("Rate", drawFont, Brushes.Black, ColQty, FormatN)
            e.Graphics.DrawString("Amount", drawFont, Brushes.Black, Colrate, FormatN)


            ' The header row is ColWidth + 2 tall. Data rows then use a pitch of 19 (height 15
            ' plus 2 + 2 spacing), measured from ColCode's position.
            PrevAddHeight += ColWidth + 2
            e.Graphics.DrawLine(Pens.Gray, NewPage, PrevAddHeight, PrintWid, PrevAddHeight)

            ' Serial numbering resumes from the count saved when the previous page broke, so
            ' numbers run on across pages.
            Sno = More_Page_Sno

            ' Bill-level amounts are read once per call. Val turns blank or non-numeric field text
            ' into 0, so missing amounts simply drop out of the conditional totals rows later.
            Basic_Amt = Val(Dv_Head.Item(0).Item("Bill_Basic_Amt").ToString)
            Net_Amt = Val(Dv_Head.Item(0).Item("Bill_Net_Amt").ToString)
            VatAmt = Val(Dv_Head.Item(0).Item("Bill_Vat_Amt").ToString)
            ItmDisAmt = Val(Dv_Head.Item(0).Item("Bill_Item_Disc_Amt").ToString)
            CDisPer = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc1_Perc").ToString)
            CDisAmt = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc1_Amt").ToString)
            ItmDis2Amt = Val(Dv_Head.Item(0).Item("Bill_Item_Disc2_Amt").ToString)
            SchemeDisPer = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc2_Perc").ToString)
            SchemeDisAmt = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc2_Amt").ToString)
            ExChngAmt = Val(Dv_Head.Item(0).Item("Bill_Exchange_amt").ToString)
            CCrdSerChrgAmt = Val(Dv_Head.Item(0).Item("Bill_Paym_SrvChrg_Amt").ToString)
            TCSAmt = Val(Dv_Head.Item(0).Item("Bill_TCS_Amt").ToString)
            PackingAmt = Val(Dv_Head.Item(0).Item("Bill_Packing_Amt").ToString)
            FRightAmt = Val(Dv_Head.Item(0).Item("Bill_Freight_Amt").ToString)
            NetRndOff = Val(Dv_Head.Item(0).Item("Bill_Round_Off_Amt").ToString)

            RedeemDiscAmt = Val(Dv_Head.Item(0).Item("Bill_Redeem_Dis_amt").ToString)
            CashTender = Val(Dv_Head.Item(0).Item("Bill_Paym_Cash_Tender").ToString)
            CashReturn = Val(Dv_Head.Item(0).Item("Bill_Paym_Cash_Return").ToString)
            Total_Qty = Val(Dv_Head.Item(0).Item("Bill_Total_Qty").ToString)

            drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Regular)
            ColWidth = 15

            ' Voided rows are removed by extending the view's existing filter, so j and
            ' More_Page_CurRow index rows of the filtered view. The condition is appended on each
            ' page call, which leaves the selected rows the same.
            Dim strcons As String = Dv_Dtl.RowFilter
            If strcons <> "" Then strcons += " and "
            strcons += "Bill_Void_Qty = 0"
            Dv_Dtl.RowFilter = strcons

            ' The loop starts at More_Page_CurRow, which is the row that did not fit on the
            ' previous page, or 0 after a finished job.
            For j = More_Page_CurRow To Dv_Dtl.Count - 1
                If Val(Dv_Dtl.Item(j).Item("Bill_Void_Qty").ToString) = 0 Then
                    Icode = Val(Dv_Dtl.Item(j).Item("Bill_Item_Code").ToString)
                    BQty = Val(Dv_Dtl.Item(j).Item("Bill_Qty").ToString)
                    BSelling = Val(Dv_Dtl.Item(j).Item("Bill_Selling").ToString)
                    BMrp = Val(Dv_Dtl.Item(j).Item("Bill_Mast_Selling").ToString)
                    Amoumt = Val(Dv_Dtl.Item(j).Item("Bill_Basic_Amt").ToString)
                    LNetAmt = Val(Dv_Dtl.Item(j).Item("Bill_Net_Amt").ToString)
                    ItmDisPer = Val(Dv_Dtl.Item(j).Item("Bill_Item_Disc_Perc").ToString)
                    LItmDisAmt = Val(Dv_Dtl.Item(j).Item("Bill_Item_Disc_Amt").ToString)
                    LItmDis2Amt = Val(Dv_Dtl.Item(j).Item("Bill_Item_Disc2_Amt").ToString)
                    LExchangeDisAmt = Val(Dv_Dtl.Item(j).Item("Bill_Exchange_amt").ToString)
                    VatPer = Val(Dv_Dtl.Item(j).Item("Bill_Vat_Perc").ToString)
                    LVatAmt = Val(Dv_Dtl.Item(j).Item("Bill_Vat_Amt").ToString)

                    LBMrp = Val(Dv_Dtl.Item(j).Item("Bill_MRP").ToString)

                    ' Dv_Item.Find searches the view's sort key and returns -1 when nothing
                    ' matches. In that case the bill's own item name is kept, and decimals, weight
                    ' and unit stay at their empty defaults.
                    Hlp_Indx = Dv_Item.Find(Icode)
                    Itm_Name = Trim(Dv_Dtl.Item(j).Item("Bill_Item_Name").ToString).ToUpper
                    Udec = 0
                    WeightNetAmt = 0
                    IR = 0
                    UCode = ""

                    If Hlp_Indx >= 0 Then

                        Itm_Name = Trim(Dv_Item.Item(Hlp_Indx).Item("item_name").ToString).ToUpper
                        Udec = Val(Dv_Item.Item(Hlp_Indx).Item("item_decimal").ToString)
                        WeightNetAmt = Val(Dv_Item.Item(Hlp_Indx).Item("Item_Weight").ToString)
                        ' The item weight is divided by 1000, multiplied by the quantity and added
                        ' to the running More_Page_Weight. E.g. weight 250 and quantity 4 add 1.
                        ' Every row counts here, including rows later merged into one printed
                        ' line.
                        If Val(WeightNetAmt) <> 0 Then WeightNetAmt = WeightNetAmt / 1000
                        WeightNetAmt = WeightNetAmt * BQty
                        More_Page_Weight = More_Page_Weight + WeightNetAmt
                        IR = Val(Dv_Item.Item(Hlp_Indx).Item("item_uom").ToString)
                        UOM_Indx = Dv_Uom.Find(IR)

                        UCode = ""
                        If UOM_Indx >= 0 Then
                            UCode = Trim(Dv_Uom.Item(UOM_Indx).Item("uom_id").ToString)

                        End If
                    End If

                    If TmpFlavour <> "" Then
                        Itm_Name = TmpFlavour + " " + Itm_Name
                    End If


                    ' Looking at the next row decides whether to merge. On the last row both
                    ' comparison values are 0, so that row prints whenever its code or price is
                    ' non-zero.
                    If j = Dv_Dtl.Count - 1 Then
                        TmpItmCode = 0
                        LBSelling = 0
                    Else
                        TmpItmCode = Val(Dv_Dtl.Item(j + 1).Item("Bill_Item_Code").ToString)
                        LBSelling = Val(Dv_Dtl.Item(j + 1).Item("Bill_Selling").ToString)
                    End If

                    ' A row is drawn only when the next row differs in code or selling price;
                    ' otherwise it is added to the More_Page_Tot_* fields and not drawn. E.g. rows
                    ' A@10 x2, A@10 x3, B@5 x1: the first only accumulates 2, the second adds 3
                    ' and prints one line of 5, then B prints alone.
                    If CDbl(TmpItmCode) <> Icode Or LBSelling <> BSelling Then
                        LineSplApplied = True
                    Else
                        More_Page_Tot_Qty = More_Page_Tot_Qty + BQty
                        More_Page_Tot_FreeQty = More_Page_Tot_FreeQty + FQty
                        ' Name, selling price, discount percent, VAT percent and MRP keep the
                        ' latest row's value, while quantities and amounts are summed.
                        More_Page_Tot_Item_Name = Itm_Name
                        More_Page_Tot_Item_Selling = BSelling
                        More_Page_Tot_Basic_Amt = More_Page_Tot_Basic_Amt + Amoumt
                        More_Page_Tot_Net_Amt = More_Page_Tot_Net_Amt + LNetAmt
                        More_Page_Tot_Item_Dis_Perc = ItmDisPer
                        More_Page_Tot_Dis_Amt = More_Page_Tot_Dis_Amt + LItmDisAmt
                        More_Page_Tot_Dis2_Amt = More_Page_Tot_Dis2_Amt + LItmDis2Amt
                        More_Page_Tot_Exchange_Dis_Amt = More_Page_Tot_Exchange_Dis_Amt + LExchangeDisAmt
                        More_Page_Tot_Vat_Perc = VatPer
                        More_Page_Tot_Vat_Amt = More_Page_Tot_Vat_Amt + LVatAmt
                        More_Page_Tot_Item_Mrp = LBMrp
                        LineSplApplied = False
                    End If

                    If LineSplApplied = True Then
                        Sno = Sno + 1
                        ' PrevAddHeight is taken 2 units below the bottom of the last drawn row,
                        ' so for the first item the header row counts as the previous row.
                        PrevAddHeight = ColCode.Top + ColCode.Height + 2

                        ' The break test keeps 13 rows free at the bottom. E.g. height 1169,
                        ' FontAdjust 1 and ColWidth 15 give a limit of 974, so a row that would
                        ' start at y 974 or further down moves to the next page.
                        If PrevAddHeight >= (CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * FontAdjust) - (ColWidth * 13) Then
                            ' The closing line is drawn at the same 12-row offset where the totals
                            ' block starts. Continue ... is right aligned two rows above the paper
                            ' bottom.
                            e.Graphics.DrawLine(Pens.Gray, NewPage, CInt(CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * FontAdjust) - (ColWidth * 12), PrintWid, CInt(CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * FontAdjust) - (ColWidth * 12))

                            PrevAddHeight = (CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * FontAdjust) - (ColWidth * 2)
                            DrawArea = New Rectangle(NewPage, PrevAddHeight, PrintWid, ColWidth)
                            Str = "Continue ..."
                            e.Graphics.DrawString(Str, drawFont, Brushes.Black, DrawArea, FormatN)
                            ' Row j has not been added to the accumulators yet, so saving j makes
                            ' the next call read it again, while earlier merged rows stay in the
                            ' More_Page_Tot_* fields. Sno is stored minus one to undo this row's
                            ' increment.
                            e.HasMorePages = True
                            More_Page_CurRow = j
                            More_Page_Sno = Sno - 1
                            Exit Sub
                        Else
                            ' The current row joins the accumulated group, the group's totals
                            ' become the line's values, and the fields are cleared so the next
                            ' group starts from zero.
                            More_Page_Tot_Qty = More_Page_Tot_Qty + BQty
                            More_Page_Tot_FreeQty = More_Page_Tot_FreeQty + FQty
                            More_Page_Tot_Item_Name = Itm_Name
                            More_Page_Tot_Item_Selling = BSelling
                            More_Page_Tot_Basic_Amt = More_Page_Tot_Basic_Amt + Amoumt
                            More_Page_Tot_Net_Amt = More_Page_Tot_Net_Amt + LNetAmt
                            More_Page_Tot_Item_Dis_Perc = ItmDisPer
                            More_Page_Tot_Dis_Amt = More_Page_Tot_Dis_Amt + LItmDisAmt
                            More_Page_Tot_Dis2_Amt = More_Page_Tot_Dis2_Amt + LItmDis2Amt
                            More_Page_Tot_Exchange_Dis_Amt = More_Page_Tot_Exchange_Dis_Amt + LExchangeDisAmt
                            More_Page_Tot_Vat_Perc = VatPer
                            More_Page_Tot_Vat_Amt = More_Page_Tot_Vat_Amt + LVatAmt
                            More_Page_Tot_Item_Mrp = LBMrp

                            BQty = More_Page_Tot_Qty
                            FQty = More_Page_Tot_FreeQty
                            Itm_Name = More_Page_Tot_Item_Name
                            BSelling = More_Page_Tot_Item_Selling
                            Amoumt = More_Page_Tot_Basic_Amt
                            LNetAmt = More_Page_Tot_Net_Amt
                            ItmDisPer = More_Page_Tot_Item_Dis_Perc
                            LItmDisAmt = More_Page_Tot_Dis_Amt
                            LItmDis2Amt = More_Page_Tot_Dis2_Amt
                            LExchangeDisAmt = More_Page_Tot_Exchange_Dis_Amt
                            VatPer = More_Page_Tot_Vat_Perc
                            LVatAmt = More_Page_Tot_Vat_Amt
                            LBMrp = More_Page_Tot_Item_Mrp

                            More_Page_Tot_Qty = 0
                            More_Page_Tot_FreeQty = 0
                            More_Page_Tot_Item_Name = ""
                            More_Page_Tot_Item_Selling = 0
                            More_Page_Tot_Basic_Amt = 0
                            More_Page_Tot_Net_Amt = 0
                            More_Page_Tot_Item_Dis_Perc = 0
                            More_Page_Tot_Dis_Amt = 0
                            More_Page_Tot_Dis2_Amt = 0
                            More_Page_Tot_Exchange_Dis_Amt = 0
                            More_Page_Tot_Vat_Perc = 0
                            More_Page_Tot_Vat_Amt = 0
                            More_Page_Tot_Item_Mrp = 0

                            ' The quantity shows Udec decimal places: Udec 2 formats 5 as 5.00,
                            ' and Udec 0 formats it as 5. The unit code follows after a space when
                            ' one was found.
                            PkQty = Strings.Format(BQty, IIf(Udec = 0, "#0", "#0." + New String("0"c, Udec)))
                            If UCode <> "" Then PkQty = PkQty + " " + UCode


                            If Udec > MaxUom_dec Then MaxUom_dec = Udec

                            ' The rectangles are rebuilt at the new Y with the header's widths.
                            ' This also moves ColCode, so the next row and the next page-break
                            ' test measure from here.
                            ColSno = New Rectangle(NewPage, PrevAddHeight + 2, PrintWid * 0.05, ColWidth)
                            ColCode = New Rectangle(ColSno.Left + ColSno.Width, ColSno.Top, PrintWid * 0.48, ColWidth)
                            ColItem = New Rectangle(ColCode.Left + ColCode.Width, ColCode.Top, PrintWid * 0.15, ColWidth)


                            ColQty = New Rectangle(ColItem.Left + ColItem.Width, ColItem.Top, PrintWid * 0.12, ColWidth)
                            Colrate = New Rectangle(ColQty.Left + ColQty.Width, ColQty.Top, PrintWid * 0.2, ColWidth)
                            e.Graphics.DrawString(Sno, drawFont, Brushes.Black, ColSno, Format)
                            e.Graphics.DrawString(Itm_Name, drawFont, Brushes.Black, ColCode, Format)
                            ' The rate is drawn in ColQty and the quantity in ColItem, matching
                            ' the heading mapping.
                            e.Graphics.DrawString(Strings.Format(BSelling, Format_AmtWithPaise), drawFont, Brushes.Black, ColQty, FormatN)

                            ' A bold asterisk in a 10-wide box just right of the rate marks a line
                            ' whose selling price differs from Bill_Mast_Selling. The comparison
                            ' uses the group's selling price and the current row's master price.
                            If BSelling <> BMrp Then
                                ColQty = New Rectangle(ColQty.Left + ColQty.Width, ColQty.Top, 10, ColWidth)
                                Draw_With_Temp_Font(e.Graphics, "*", New System.Drawing.Font(drawFont.Name, drawFont.Size, FontStyle.Bold), Brushes.Black, ColQty, Format)
                            End If

                            e.Graphics.DrawString(PkQty, drawFont, Brushes.Black, ColItem, FormatN)
                            e.Graphics.DrawString(Strings.Format(Amoumt, Format_AmtWithPaise), drawFont, Brushes.Black, Colrate, FormatN)


                        End If
                    End If

                End If
            Next

            ' After a completed For loop, j is one past the last index, so this test resets the
            ' paging state. The test also holds when the view is empty, because j then equals the
            ' start row and Count - 1 is -1.
            More_Page_CurRow = j
            If j >= Dv_Dtl.Count - 1 Then More_Page_CurRow = 0 : e.HasMorePages = False


            ' Totals and footer are drawn only on the final page, because a page break exits
            ' earlier. The block starts 12 rows above the paper bottom in the right 30% of the
            ' width, split into equal label and value halves.
            e.Graphics.DrawLine(Pens.Gray, NewPage, CInt(CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * FontAdjust) - (ColWidth * 12), PrintWid, CInt(CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * FontAdjust) - (ColWidth * 12))
            DrawArea = New Rectangle(NewPage, CInt(CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * FontAdjust) - (ColWidth * 12), PrintWid * 0.7, ColWidth)

            PrevAddHeight = DrawArea.Top
            ColDef = New Rectangle(PrintWid * 0.7, CInt(CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * FontAdjust) - (ColWidth * 12), PrintWid * 0.3, ColWidth)

            ColAmount = New Rectangle(ColDef.Left, ColDef.Top, ColDef.Width * 0.5, ColWidth)
            ColNetamount = New Rectangle(ColAmount.Left + ColAmount.Width, ColAmount.Top, ColDef.Width * 0.5, ColWidth)
            e.Graphics.DrawString("Total :", drawFont, Brushes.Black, ColAmount, FormatN)


            drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Bold)
            e.Graphics.DrawString(Strings.Format(Basic_Amt, Format_AmtWithPaise), drawFont, Brushes.Black, ColNetamount, FormatN)

            drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Regular)
            ' More_Page_CurRowIndex counts the optional rows added below Total and is used later
            ' to place the footer line.
            Dim More_Page_CurRowIndex As Integer = 0
            ' Each discount or charge row appears only when its bill amount is non-zero, one row
            ' further down. The value font switches to bold and back for each row.
            If Not Val(ItmDisAmt) = 0 Then
                More_Page_CurRowIndex += 1
                ColDef = New Rectangle(PrintWid * 0.7, ColDef.Top + ColDef.Height, PrintWid * 0.3, ColWidth)
                ColAmount = New Rectangle(ColDef.Left, ColDef.Top, ColDef.Width * 0.5, ColWidth)
                ColNetamount = New Rectangle(ColAmount.Left + ColAmount.Width, ColAmount.Top, ColDef.Width * 0.5, ColWidth)

                e.Graphics.DrawString("(-) Item Dis :", drawFont, Brushes.Black, ColAmount, FormatN)
                drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Bold)
                e.Graphics.DrawString(Strings.Format(ItmDisAmt, Format_AmtWithPaise), drawFont, Brushes.Black, ColNetamount, FormatN)
                drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Regular)
            End If
            If Not Val(ItmDis2Amt) = 0 Then
                More_Page_CurRowIndex += 1
                ColDef = New Rectangle(PrintWid * 0.7, ColDef.Top + ColDef.Height, PrintWid * 0.3, ColWidth)
                ColAmount = New Rectangle(ColDef.Left, ColDef.Top, ColDef.Width * 0.5, ColWidth)
                ColNetamount = New Rectangle(ColAmount.Left + ColAmount.Width, ColAmount.Top, ColDef.Width * 0.5, ColWidth)

                e.Graphics.DrawString("I.Off :", drawFont, Brushes.Black, ColAmount, FormatN)
                drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Bold)
                e.Graphics.DrawString(Strings.Format(ItmDis2Amt, Format_AmtWithPaise), drawFont, Brushes.Black, ColNetamount, FormatN)
                drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Regular)
            End If
            If Not Val(CDisAmt) = 0 Then
                More_Page_CurRowIndex += 1
                ColDef = New Rectangle(PrintWid * 0.7, ColDef.Top + ColDef.Height, PrintWid * 0.3, ColWidth)
                ColAmount = New Rectangle(ColDef.Left, ColDef.Top, ColDef.Width * 0.5, ColWidth)
                ColNetamount = New Rectangle(ColAmount.Left + ColAmount.Width, ColAmount.Top, ColDef.Width * 0.5, ColWidth)

                e.Graphics.DrawString("C.Dis :", drawFont, Brushes.Black, ColAmount, FormatN)
                drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Bold)
                e.Graphics.DrawString(Strings.Format(CDisAmt, Format_AmtWithPaise), drawFont, Brushes.Black, ColNetamount, FormatN)
                drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Regular)
            End If
            If Not Val(SchemeDisAmt) = 0 Then
                More_Page_CurRowIndex += 1
                ColDef = New Rectangle(PrintWid * 0.7, ColDef.Top + ColDef.Height, PrintWid * 0.3, ColWidth)
                ColAmount = New Rectangle(ColDef.Left, ColDef.Top, ColDef.Width * 0.5, ColWidth)
                ColNetamount = New Rectangle(ColAmount.Left + ColAmount.Width, ColAmount.Top, ColDef.Width * 0.5, ColWidth)

                e.Graphics.DrawString("O.Dis :", drawFont, Brushes.Black, ColAmount, FormatN)
                drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Bold)
                e.Graphics.DrawString(Strings.Format(SchemeDisAmt, Format_AmtWithPaise), drawFont, Brushes.Black, ColNetamount, FormatN)
                drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Regular)
            End If
            If Not Val(ExChngAmt) = 0 Then
                More_Page_CurRowIndex += 1
                ColDef = New Rectangle(PrintWid * 0.7, ColDef.Top + ColDef.Height, PrintWid * 0.3, ColWidth)
                ColAmount = New Rectangle(ColDef.Left, ColDef.Top, ColDef.Width * 0.5, ColWidth)
                ColNetamount = New Rectangle(ColAmount.Left + ColAmount.Width, ColAmount.Top, ColDef.Width * 0.5, ColWidth)

                e.Graphics.DrawString("Excng :", drawFont, Brushes.Black, ColAmount, FormatN)
                drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Bold)
                e.Graphics.DrawString(Strings.Format(ExChngAmt, Format_AmtWithPaise), drawFont, Brushes.Black, ColNetamount, FormatN)
                drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Regular)
            End If

            If Not Val(RedeemDiscAmt) = 0 Then
                More_Page_CurRowIndex += 1
                ColDef = New Rectangle(PrintWid * 0.7, ColDef.Top + ColDef.Height, PrintWid * 0.3, ColWidth)
                ColAmount = New Rectangle(ColDef.Left, ColDef.Top, ColDef.Width * 0.5, ColWidth)
                ColNetamount = New Rectangle(ColAmount.Left + ColAmount.Width, ColAmount.Top, ColDef.Width * 0.5, ColWidth)

                e.Graphics.DrawString("L.Dis :", drawFont, Brushes.Black, ColAmount, FormatN)
                drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Bold)
                e.Graphics.DrawString(Strings.Format(RedeemDiscAmt, Format_AmtWithPaise), drawFont, Brushes.Black, ColNetamount, FormatN)
                drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Regular)
            End If

            If Not Val(PackingAmt) = 0 Then

                More_Page_CurRowIndex += 1
                ColDef = New Rectangle(PrintWid * 0.7, ColDef.Top + ColDef.Height, PrintWid * 0.3, ColWidth)
                ColAmount = New Rectangle(ColDef.Left, ColDef.Top, ColDef.Width * 0.5, ColWidth)
                ColNetamount = New Rectangle(ColAmount.Left + ColAmount.Width, ColAmount.Top, ColDef.Width * 0.5, ColWidth)

                e.Graphics.DrawString("Forwarding Charges :", drawFont, Brushes.Black, ColAmount, FormatN)
                drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Bold)
                e.Graphics.DrawString(Strings.Format(PackingAmt, Format_AmtWithPaise), drawFont, Brushes.Black, ColNetamount, FormatN)
                drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Regular)

            End If

            ' The round-off and net amount rows always print, even at zero, and the net value uses
            ' a 10-point bold font.
            ColDef = New Rectangle(PrintWid * 0.7, ColDef.Top + ColDef.Height, PrintWid * 0.3, ColWidth)
            ColAmount = New Rectangle(ColDef.Left, ColDef.Top, ColDef.Width * 0.5, ColWidth)
            ColNetamount = New Rectangle(ColAmount.Left + ColAmount.Width, ColAmount.Top, ColDef.Width * 0.5, ColWidth)

            e.Graphics.DrawString("R.Off :", drawFont, Brushes.Black, ColAmount, FormatN)
            drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Bold)
            e.Graphics.DrawString(Strings.Format(NetRndOff, Format_AmtWithPaise), drawFont, Brushes.Black, ColNetamount, FormatN)
            drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Regular)

            ColDef = New Rectangle(PrintWid * 0.7, ColDef.Top + ColDef.Height, PrintWid * 0.3, ColWidth)
            ColAmount = New Rectangle(ColDef.Left, ColDef.Top, ColDef.Width * 0.5, ColWidth)
            ColNetamount = New Rectangle(ColAmount.Left + ColAmount.Width, ColAmount.Top, ColDef.Width * 0.5, ColWidth)

            e.Graphics.DrawString("NetAmt:", drawFont, Brushes.Black, ColAmount, FormatN)
            drawFont = New System.Drawing.Font(ArialFont, 10, FontStyle.Bold)
            e.Graphics.DrawString(Strings.Format(Net_Amt, Format_AmtWithPaise), drawFont, Brushes.Black, ColNetamount, FormatN)


            drawFont = New System.Drawing.Font(ArialFont, 8, FontStyle.Regular)
            ' A non-empty note is drawn two rows above the NetAmt row, starting 20 units from the
            ' left edge and running across the rest of the width.
            If Dv_Note.Count > 0 Then
                If Not Dv_Note.Item(0).Item("Bill_Note").ToString = String.Empty Then
                    PrevAddHeight = ColDef.Top - (ColWidth * 2)
                    DrawArea = New Rectangle(NewPage, PrevAddHeight, PrintWid, ColWidth)
                    objPen.Color = Color.Gray
                    ColItem = New Rectangle(NewPage, PrevAddHeight, 20, ColWidth)
                    ColQty = New Rectangle(ColItem.Left + ColItem.Width, ColItem.Top, PrintWid - ColItem.Width, ColWidth)
                    Str = ""

                    drawFont = New System.Drawing.Font(ArialFont, 8.5, FontStyle.Bold)
                    objPen.Color = Color.Gray

                    e.Graphics.DrawString(Str, drawFont, Brushes.Black, ColItem, Format)
                    Str = Dv_Note.Item(0).Item("Bill_Note").ToString

                    drawFont = New System.Drawing.Font(ArialFont, 8.5, FontStyle.Bold)
                    e.Graphics.DrawString(Str, drawFont, Brushes.Black, ColQty, Format)
                    drawFont = New System.Drawing.Font(ArialFont, 8.5, FontStyle.Regular)


                End If
            End If

            ' This runs only when some item weight was accumulated. The value is then replaced by
            ' Get_Tot_Weight's result and drawn at the left on the NetAmt row.
            If More_Page_Weight <> 0 Then

                More_Page_Weight = Get_Tot_Weight()

                PrevAddHeight = ColDef.Top
                DrawArea = New Rectangle(NewPage, PrevAddHeight, PrintWid, ColWidth)
                objPen.Color = Color.Gray
                ColItem = New Rectangle(NewPage, PrevAddHeight, 20, ColWidth)
                ColQty = New Rectangle(ColItem.Left + ColItem.Width, ColItem.Top, PrintWid - ColItem.Width, ColWidth)
                Str = ""

                drawFont = New System.Drawing.Font(ArialFont, 8.5, FontStyle.Bold)
                objPen.Color = Color.Gray

                e.Graphics.DrawString(Str, drawFont, Brushes.Black, ColItem, Format)
                Str = More_Page_Weight
                drawFont = New System.Drawing.Font(ArialFont, 8.5, FontStyle.Bold)
                e.Graphics.DrawString(Str, drawFont, Brushes.Black, ColQty, Format)
                drawFont = New System.Drawing.Font(ArialFont, 8.5, FontStyle.Regular)


            End If

            ' With no tax summary, the footer line sits 9 - k rows above the bottom, where k is
            ' the optional row count, which is the bottom of the NetAmt row. E.g. k = 2 with
            ' height 1169 and row 15: totals start at 989, and NetAmt ends at 1064 = 1169 - 7 *
            ' 15.
            If Prop_Print_Tax_Summary = 0 Then
                PrevAddHeight = (CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * FontAdjust) - (ColWidth * (9 - More_Page_CurRowIndex))
            Else
                ' With a tax summary, the line goes two rows below PrevAddHeight (the totals top,
                ' or the note or weight row if one was drawn), but never higher than the
                ' NetAmt-bottom position.
                PrevAddHeight = PrevAddHeight + (ColWidth * 2)
                If PrevAddHeight < ((CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * FontAdjust) - (ColWidth * (9 - More_Page_CurRowIndex))) Then PrevAddHeight = (CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * FontAdjust) - (ColWidth * (9 - More_Page_CurRowIndex))
            End If
            e.Graphics.DrawLine(Pens.Gray, NewPage, PrevAddHeight, PrintWid, PrevAddHeight)

            DrawArea = New Rectangle(NewPage, PrevAddHeight, PrintWid, ColWidth)
            ' Three footer messages from Sales_Print_Ini follow one row apart, left aligned across
            ' the full width.
            Str = Sales_Print_Ini.Message_1
            e.Graphics.DrawString(Str, drawFont, Brushes.Black, DrawArea, Format)

            PrevAddHeight = PrevAddHeight + ColWidth
            DrawArea = New Rectangle(NewPage, PrevAddHeight, PrintWid, ColWidth)
            Str = Sales_Print_Ini.Message_2
            e.Graphics.DrawString(Str, drawFont, Brushes.Black, DrawArea, Format)


            PrevAddHeight = PrevAddHeight + ColWidth
            DrawArea = New Rectangle(NewPage, PrevAddHeight, PrintWid, ColWidth)
            Str = Sales_Print_Ini.Message_3
            e.Graphics.DrawString(Str, drawFont, Brushes.Black, DrawArea, Format)


            ' The loop runs Bottom_Skip + 1 times because the bound is inclusive. E.g. 2 adds 3
            ' rows of 15, and a negative value adds none.
            For CurY As Integer = 0 To Sales_Print_Ini.Bottom_Skip
                PrevAddHeight = PrevAddHeight + ColWidth
            Next

            e.Graphics.DrawString("", drawFont, Brushes.Black, NewPage, PrevAddHeight)
            ' PC_Height records the page's final Y plus one row, which is the vertical extent this
            ' layout used.
            PC_Height = PrevAddHeight + ColWidth

        Catch ex As Exception
            ' Any exception, such as an empty head view or an image file that cannot be loaded, is
            ' reported through ShowErrorMsg. HasMorePages is set True only just before the
            ' page-break Exit Sub, so after an error the job does not request another page.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_36", ex, "", MsgBoxStyle.Critical)
        Finally

        End Try

    End Sub
End Class
