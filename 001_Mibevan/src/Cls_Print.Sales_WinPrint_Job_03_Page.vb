' Draws a whole sales bill onto one print page inside a single PrintPage handler of Cls_Print,
' from top to bottom. The order is company header, bill mode and number, item table, returns,
' charges and deductions, net total, tenders, tax summary, savings, customer and loyalty details,
' offers, delivery, note, pass list, messages, barcode, QR and footer image. A running CurY, often
' reset from the bottom of the last cRect_desc or cRect_qty, carries the position from one section
' to the next, so each section depends on the one before it. Data comes from Dv_Head(0) and the
' other Dv_ views, and layout comes from Sales_Print_Ini and the Config_Var_ flags. The item loop
' fills "-+-" delimited text buffers that later sections split back into columns.
Imports System.Drawing.Printing

Partial Public Class Cls_Print

    ''' <summary>
    ''' Handles one PrintPage event. Every header value is read from Dv_Head(0), so Dv_Head must
    ''' hold at least one row before printing starts. Dv_Dtl supplies the item rows. The Find calls
    ''' on Dv_Item, Dv_Uom, Dv_DelivDtl, Dv_Tender and Dv_DelivBoy search each view on its sort key,
    ''' so each must be sorted on the key passed in. HasMorePages is never set, so the whole bill
    ''' goes on one page however long it grows, and CurY is not compared with the page bottom.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_03(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        Dim MQty As Double
        Dim Temp_Qty As String, Temp_Offer As String, Msg As String, Msg2 As String, MSgRemind As String
        Dim HSNo As Integer, Desc As String
        Dim itc As Long, Item_Name As String, Item_Lang As String
        Dim rate As Double, mrp As Double
        Dim Qty As Double, free As Double, dis As Double, dispc As Double
        Dim Amt As Double, item_Amt As Double, TAmt As Double, Special_Msg As String
        Dim disc As Double, discAmt As Double, discoffer As Double, exchAmt As Double
        Dim patt As String, ibd As Integer, ibp As Integer, uom As Integer
        Dim tsno As Integer, tax As Double
        Dim j As Integer, Ct As Integer, k As Integer, t As Integer, MaxSno As Integer
        Dim Vat_Perc As Double
        Dim ln As Double, MaxDigit As Integer
        Dim nc As Integer
        Dim MBill_Qty As Double, MMrp_Amt As Double
        Dim bposition As Integer
        Dim MBill_Basic_Amt As Double, Bill_Net_Amt As Double, Bill_Redeem_Point_Amt As Double
        Dim MSales_Return_Amt As Double, Item_Basic_Total As Double, Item_Disc_Total As Double
        Dim esp As Double

        Dim Bill_No_Reduce As Double
        Dim f As String = ""

        ' Despite its name, LineItemHeight holds the printable width taken from MarginBounds.
        ' Every column below is a fraction of it. Rectangle takes Integer arguments, so each
        ' product is rounded when passed: with a width of 280, 280 * 0.35 = 98 and 280 * 0.21 =
        ' 58.8 becomes 59.
        Dim LineItemHeight As Integer = e.MarginBounds.Width
        Dim L = 0

        Dim CurY As Integer
        Dim CurX As Integer = 0
        ' CurH is the current row height and changes per section: 15 for the header text rows, 20
        ' from the bill-mode box through the column headings, Sales_Print_Ini.LineItemHeight for
        ' item and return rows, and 15 again from the totals onward. Each section steps CurY by
        ' whatever CurH holds at that moment.
        Dim CurH As Integer = 15
        Dim LineItem() As String
        Dim LineItem2() As String
        Dim c As String
        Dim oa As String
        Dim msuom As String
        Dim format_Left As New StringFormat()
        Dim format_Right As New StringFormat()
        Dim format_Center As New StringFormat()
        Dim cRect_Image As New Rectangle
        ' One pen is shared by the whole page. Its Color and DashStyle are changed section by
        ' section, and the bill-mode box is filled with its Brush, so the colour set just before a
        ' fill or line decides what appears.
        Dim linePen As Pen = New Pen(Color.Black, 1)
        Dim cRect_desc As New Rectangle
        Dim cRect_rate As New Rectangle
        Dim cRect_mrp As New Rectangle
        Dim cRect_qty As New Rectangle
        Dim cRect_amt As New Rectangle
        Dim cRect_CrateHead As New Rectangle
        Dim cRect_HSN As New Rectangle
        Dim cRect_tax As New Rectangle

        Dim FontName As String = "Times New Roman"

        ' All three formats centre text vertically in its rectangle, so text sits midway in the
        ' row height. They differ only in horizontal alignment, and every cell drawn below picks
        ' one of them.
        format_Left.Alignment = StringAlignment.Near
        format_Left.LineAlignment = StringAlignment.Center
        format_Right.Alignment = StringAlignment.Far
        format_Right.LineAlignment = StringAlignment.Center
        format_Center.Alignment = StringAlignment.Center
        format_Center.LineAlignment = StringAlignment.Center

        Try
            ' Runs before anything else is drawn, so whatever it paints lies beneath the whole
            ' bill.
            Fill_Printpage_White(sender, e)

            ' A header image is drawn only when Sales_Print_Ini.Image names a file. A width of 0
            ' stretches it to the right edge (width minus Image_Left, e.g. 280 - 20 = 260), and a
            ' height of 0 means 50. The file is loaded on every page and disposed right after
            ' drawing, which releases the lock Image.FromFile keeps on it.
            If (Sales_Print_Ini.Image <> String.Empty) Then

                Dim Img As System.Drawing.Image = System.Drawing.Image.FromFile(Sales_Print_Ini.Image)
                cRect_Image = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, LineItemHeight - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(Img, cRect_Image)
                Img.Dispose()
            End If

            '===========I.Company Head
            '-------Company Title
            c = ""
            ' The title is always drawn at y = 0, one 15-unit row high, centred across the full
            ' width in 8 pt underlined type. It does not move for the header image or the
            ' configured company rows, so the ini positions alone decide whether they overlap it.
            If Trim(Prop_CompTitle) <> String.Empty Then
                c = Prop_CompTitle
                Dim FontTitle As New Font(FontName, 8, FontStyle.Underline)
                cRect_desc = New Rectangle(0, 0, LineItemHeight, CurH)
                e.Graphics.DrawString(c, FontTitle, Brushes.Black, cRect_desc, format_Center)
            End If

            '-------Company Name
            c = ""
            c = Prop_CompName
            ' A CompName_Top of -999 switches the name off. The text is emptied, so the DrawString
            ' below puts no ink on the page even though its rectangle is still built at that
            ' position.
            If Sales_Print_Ini.CompName_Top = -999 Then
                c = ""
            End If
            ' The name is bold unless CompName_Font_Bold is exactly 0; any other value keeps it
            ' bold. The tagline and both address rows set their fonts the same way from their own
            ' ini fields.
            Dim FontHead As New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then
                FontHead = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            End If
            ' The default width is derived on each call, without changing Sales_Print_Ini.
            Dim CompName_Width As Integer = Sales_Print_Ini.CompName_Width
            If CompName_Width = 0 Then CompName_Width = LineItemHeight - Sales_Print_Ini.CompName_Left
            cRect_desc = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, CompName_Width, Sales_Print_Ini.CompName_Height)

            ' Only the first character of CompName_Align counts, compared without case. L aligns
            ' left, R aligns right, and anything else, including an empty value, centres. The
            ' tagline and address rows follow the same rule with their own Align settings.
            If Strings.Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(c, FontHead, Brushes.Black, cRect_desc, format_Left)
            ElseIf Strings.Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(c, FontHead, Brushes.Black, cRect_desc, format_Right)
            Else
                e.Graphics.DrawString(c, FontHead, Brushes.Black, cRect_desc, format_Center)
            End If

            '-------Company Tagline
            If Trim(Prop_CompTagLine) <> String.Empty Then
                c = Prop_CompTagLine
                If Sales_Print_Ini.CompTagLine_Top = -999 Then
                    c = ""
                End If

                Dim FontTagLine As New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Bold)
                If Sales_Print_Ini.CompTagLine_Font_Bold = 0 Then
                    FontTagLine = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Regular)
                End If
                Dim CompTagLine_Width As Integer = Sales_Print_Ini.CompTagLine_Width
                If CompTagLine_Width = 0 Then CompTagLine_Width = LineItemHeight - Sales_Print_Ini.CompTagLine_Left
                cRect_desc = New Rectangle(Sales_Print_Ini.CompTagLine_Left, Sales_Print_Ini.CompTagLine_Top, CompTagLine_Width, Sales_Print_Ini.CompTagLine_Height)

                If Strings.Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(c, FontTagLine, Brushes.Black, cRect_desc, format_Left)
                ElseIf Strings.Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(c, FontTagLine, Brushes.Black, cRect_desc, format_Right)
                Else
                    e.Graphics.DrawString(c, FontTagLine, Brushes.Black, cRect_desc, format_Center)
                End If

            End If

            '-------Company Addr1
            FontHead = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then
                FontHead = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            End If

            c = Prop_CompAddr
            Dim CompAddr1_Width As Integer = Sales_Print_Ini.CompAddr1_Width
            If CompAddr1_Width = 0 Then CompAddr1_Width = LineItemHeight - Sales_Print_Ini.CompAddr1_Left
            cRect_desc = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)

            If Strings.Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(c, FontHead, Brushes.Black, cRect_desc, format_Left)
            ElseIf Strings.Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(c, FontHead, Brushes.Black, cRect_desc, format_Right)
            Else
                e.Graphics.DrawString(c, FontHead, Brushes.Black, cRect_desc, format_Center)
            End If


            '-------Company Addr2
            FontHead = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then
                FontHead = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            End If

            ' Place, city and PIN are each trimmed and joined with single spaces, so an empty part
            ' leaves a double space: place "Main Rd", an empty city and PIN "123456" print "Main
            ' Rd  123456".
            c = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            Dim CompAddr2_Width As Integer = Sales_Print_Ini.CompAddr2_Width
            If CompAddr2_Width = 0 Then CompAddr2_Width = LineItemHeight - Sales_Print_Ini.CompAddr2_Left
            cRect_desc = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)

            If Strings.Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(c, FontHead, Brushes.Black, cRect_desc, format_Left)
            ElseIf Strings.Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(c, FontHead, Brushes.Black, cRect_desc, format_Right)
            Else
                e.Graphics.DrawString(c, FontHead, Brushes.Black, cRect_desc, format_Center)
            End If

            '-------GstIn
            CurX = 0
            ' From here the layout flows downward from the address-2 row's configured top, not its
            ' bottom. With CompAddr2_Top = 60, the GSTIN and phone row lands at 60 + 15 = 75, so a
            ' taller address-2 height does not push the flow down.
            CurY = cRect_desc.Y
            FontHead = New Font(FontName, 8, FontStyle.Regular)

            ' The GSTIN text is blanked when the company tin is empty or when
            ' Prop_Print_Vat_Details is off. The row's space is taken either way.
            c = "GSTin : " & Prop_CompTin.Trim
            If Prop_CompTin.Trim = "" Then c = ""
            If Prop_Print_Vat_Details = False Then c = ""
            CurY = CurY + CurH
            cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
            e.Graphics.DrawString(c, FontHead, Brushes.Black, cRect_desc, format_Left)

            '-------Company Phone
            c = "Ph " & Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then c = ""
            ' The phone shares the GSTIN row's rectangle and is right-aligned, so both sit on one
            ' line. An empty phone leaves the right side blank.
            e.Graphics.DrawString(c, FontHead, Brushes.Black, cRect_desc, format_Right)

            CurY = CurY + CurH
            ' A full-width rule closes the company block one row below the GSTIN line.
            e.Graphics.DrawLine(Pens.Black, CurX, CurY, LineItemHeight, CurY)

            '-------Duplicate
            If Prop_Duplicate = True Then
                c = "DUPLICATE"
                CurY = CurY + CurH
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                e.Graphics.DrawString(c, FontHead, Brushes.Black, cRect_desc, format_Center)
            End If

            ' Rows grow to 20 units for the bill-mode box, the bill-number, date and cashier rows,
            ' and the column headings.
            CurH = 20
            Dim FontBillMode As New Font(FontName, 8, FontStyle.Bold)
            '-------Bill Mode
            If Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "SP" Then
                c = "SPLIT BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "CA" Then
                c = "CASH BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "CC" Then
                c = "CARD BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "WL" Then
                c = "WALLET BILL"
            Else
                c = "CREDIT BILL"
            End If
            If Sales_Print_Ini.Print_Tender_Dtl = False Then c = "BILL"

            '------Company BillNo
            CurY = CurY + CurH
            ' The bill-mode box spans the left 35% of the width and is painted solid with the
            ' pen's brush, then its label is drawn in white over it, giving reversed text. The pen
            ' is set to solid black first because its colour decides the fill.
            cRect_desc = New Rectangle(CurX, CurY, LineItemHeight * 0.35, CurH)

            linePen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
            linePen.Color = Color.Black
            e.Graphics.FillRectangle(linePen.Brush, cRect_desc)
            e.Graphics.DrawString(c, FontBillMode, Brushes.White, cRect_desc, format_Center)

            ' The reference number sits in an outlined box flush right, 35% wide. The Bill No
            ' caption goes in a 30% cell just left of it, right-aligned so it meets the box. At
            ' width 280 the box spans 182 to 280 and the caption 98 to 182.
            Dim BillRefno As String = Trim(Dv_Head(0)("Bill_Ref_No").ToString)
            c = BillRefno.Trim

            Dim FontBillNo As New Font(FontName, 8, FontStyle.Regular)
            cRect_mrp = New Rectangle(LineItemHeight - LineItemHeight * 0.35, CurY, LineItemHeight * 0.35, CurH)
            e.Graphics.DrawRectangle(linePen, cRect_mrp)
            e.Graphics.DrawString(c, FontBillNo, Brushes.Black, cRect_mrp, format_Center)

            c = "Bill No"
            cRect_mrp = New Rectangle(cRect_mrp.Left - LineItemHeight * 0.3, CurY, LineItemHeight * 0.3, CurH)
            e.Graphics.DrawString(c, FontBillNo, Brushes.Black, cRect_mrp, format_Right)

            '-------Bill Date & Bill Time
            CurY = cRect_mrp.Top + cRect_mrp.Height + 5
            c = "Date"
            cRect_desc = New Rectangle(CurX, CurY, LineItemHeight * 0.21, CurH)
            linePen.Color = Color.LightGray
            linePen.Color = Color.Black
            e.Graphics.DrawString(c, FontBillNo, Brushes.Black, cRect_desc, format_Left)
            ' The date prints as day, month and four-digit year separated by slashes. The time
            ' further on uses a 12-hour clock with seconds and an AM/PM designator; both go
            ' through the VB Format function.
            c = Format(Dv_Head(0)("Bill_Date"), "dd/MM/yyyy")
            cRect_desc = New Rectangle(cRect_desc.Left + cRect_desc.Width, CurY, LineItemHeight * 0.3, CurH)
            linePen.Color = Color.Black
            e.Graphics.DrawString(c, FontBillNo, Brushes.Black, cRect_desc, format_Left)

            c = "Time"
            cRect_desc = New Rectangle(cRect_desc.Left + cRect_desc.Width, CurY, LineItemHeight * 0.23, CurH)
            linePen.Color = Color.LightGray
            linePen.Color = Color.Black
            e.Graphics.DrawString(c, FontBillNo, Brushes.Black, cRect_desc, format_Right)

            c = Format(Dv_Head(0)("Bill_Time"), "hh:mm:ss tt")
            cRect_desc = New Rectangle(cRect_desc.Left + cRect_desc.Width, CurY, LineItemHeight * 0.26, CurH)
            linePen.Color = Color.Black
            e.Graphics.DrawString(c, FontBillNo, Brushes.Black, cRect_desc, format_Right)


            '-------Cashier & Counter
            CurY = cRect_desc.Top + cRect_desc.Height
            c = "Cashier"
            cRect_desc = New Rectangle(CurX, CurY, LineItemHeight * 0.21, CurH)
            linePen.Color = Color.LightGray
            linePen.Color = Color.Black
            e.Graphics.DrawString(c, FontBillNo, Brushes.Black, cRect_desc, format_Left)

            c = Login_Id
            cRect_desc = New Rectangle(cRect_desc.Left + cRect_desc.Width, CurY, LineItemHeight * 0.3, CurH)
            linePen.Color = Color.Black
            e.Graphics.DrawString(c, FontBillNo, Brushes.Black, cRect_desc, format_Left)

            c = "Counter"
            cRect_desc = New Rectangle(cRect_desc.Left + cRect_desc.Width, CurY, LineItemHeight * 0.23, CurH)
            linePen.Color = Color.LightGray
            linePen.Color = Color.Black
            e.Graphics.DrawString(c, FontBillNo, Brushes.Black, cRect_desc, format_Right)

            ' The counter code is the trimmed Ctr_Code of the bill header, right-aligned in the
            ' last cell.
            c = Trim(Dv_Head(0)("Ctr_Code").ToString)
            cRect_desc = New Rectangle(cRect_desc.Left + cRect_desc.Width, CurY, LineItemHeight * 0.26, CurH)
            linePen.Color = Color.Black
            e.Graphics.DrawString(c, FontBillNo, Brushes.Black, cRect_desc, format_Right)


            '===========I.Bill Head
            '------Item head
            CurY = cRect_desc.Top + cRect_desc.Height
            cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)

            If Val(Config_Var_Print_Hsn_Tax_Value) = 1 Then
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH * 2)
            End If

            linePen.Color = Color.LightGray
            linePen.Color = Color.Black
            Dim FontHead1 As New Font(FontName, 9, FontStyle.Bold)
            c = "Description"


            If Val(Config_Var_Print_Hsn_Tax_Value) = 1 Then
                cRect_HSN = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                e.Graphics.DrawString("Description", FontHead1, Brushes.Black, cRect_HSN, format_Left)
                CurY = cRect_HSN.Top + cRect_HSN.Height
            End If
            ' Four column layouts are chosen from the MRP and Rate flags, and each set of
            ' percentages adds to 100. With both flags on and width 280: description 0-120, MRP
            ' 120-159, rate 159-198, qty 198-232, amount 232-280. Only the rectangles a case
            ' assigns are updated; the rest keep whatever they last held. The final Else also
            ' catches any flag values other than 0 and 1.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight * 0.43, CurH)
                cRect_mrp = New Rectangle(cRect_desc.Left + cRect_desc.Width, cRect_desc.Top, LineItemHeight * 0.14, CurH)
                cRect_rate = New Rectangle(cRect_mrp.Left + cRect_mrp.Width, cRect_mrp.Top, LineItemHeight * 0.14, CurH)
                cRect_qty = New Rectangle(cRect_rate.Left + cRect_rate.Width, cRect_rate.Top, LineItemHeight * 0.12, CurH)
                cRect_amt = New Rectangle(cRect_qty.Left + cRect_qty.Width, cRect_qty.Top, LineItemHeight * 0.17, CurH)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight * 0.6, CurH)
                cRect_qty = New Rectangle(cRect_desc.Left + cRect_desc.Width, cRect_desc.Top, LineItemHeight * 0.2, CurH)
                cRect_amt = New Rectangle(cRect_qty.Left + cRect_qty.Width, cRect_qty.Top, LineItemHeight * 0.2, CurH)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight * 0.5, CurH)
                cRect_rate = New Rectangle(cRect_desc.Left + cRect_desc.Width, cRect_desc.Top, LineItemHeight * 0.17, CurH)
                cRect_qty = New Rectangle(cRect_rate.Left + cRect_rate.Width, cRect_rate.Top, LineItemHeight * 0.13, CurH)
                cRect_amt = New Rectangle(cRect_qty.Left + cRect_qty.Width, cRect_qty.Top, LineItemHeight * 0.2, CurH)
            Else
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight * 0.5, CurH)
                cRect_mrp = New Rectangle(cRect_desc.Left + cRect_desc.Width, cRect_desc.Top, LineItemHeight * 0.17, CurH)
                cRect_qty = New Rectangle(cRect_mrp.Left + cRect_mrp.Width, cRect_mrp.Top, LineItemHeight * 0.13, CurH)
                cRect_amt = New Rectangle(cRect_qty.Left + cRect_qty.Width, cRect_qty.Top, LineItemHeight * 0.2, CurH)
            End If
            ' When an ini column entry has its print flag at 1, its configured left and width
            ' replace the computed ones for the heading, keeping the heading's top and CurH.
            ' Columns whose flag is not 1 keep the percentage layout.
            With Sales_Print_Ini
                If Val(.Print_Item_Desc(.Print)) = 1 Then cRect_desc = New Rectangle(Val(.Print_Item_Desc(.Left)), CurY, Val(.Print_Item_Desc(.Width)), CurH)
                If Val(.Print_Item_Rate(.Print)) = 1 Then cRect_rate = New Rectangle(Val(.Print_Item_Rate(.Left)), CurY, Val(.Print_Item_Rate(.Width)), CurH)
                If Val(.Print_Item_MRP(.Print)) = 1 Then cRect_mrp = New Rectangle(Val(.Print_Item_MRP(.Left)), CurY, Val(.Print_Item_MRP(.Width)), CurH)
                If Val(.Print_Item_Qty(.Print)) = 1 Then cRect_qty = New Rectangle(Val(.Print_Item_Qty(.Left)), CurY, Val(.Print_Item_Qty(.Width)), CurH)
                If Val(.Print_Item_Amt(.Print)) = 1 Then cRect_amt = New Rectangle(Val(.Print_Item_Amt(.Left)), CurY, Val(.Print_Item_Amt(.Width)), CurH)
            End With
            ' In HSN mode the second heading row carries Hsn Code on the left of the description
            ' cell and Tax % on the right, but Tax % is left out when
            ' Config_Var_Print_GroupTax_Value is not 0. Otherwise the cell shows the plain
            ' Description caption.
            If Val(Config_Var_Print_Hsn_Tax_Value) = 1 Then 'Hsn Code & Tax % below "Description"
                e.Graphics.DrawString("Hsn Code", FontHead1, Brushes.Black, cRect_desc, format_Left)
                If Val(Config_Var_Print_GroupTax_Value) = 0 Then
                    e.Graphics.DrawString("Tax %", FontHead1, Brushes.Black, cRect_desc, format_Right)
                End If
            Else
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Left)
            End If

            ' Rate and MRP captions appear only with their flags; Qty and Amt are always printed.
            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then e.Graphics.DrawString("Rate", FontHead1, Brushes.Black, cRect_rate, format_Right)
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString("Mrp", FontHead1, Brushes.Black, cRect_mrp, format_Right)
            e.Graphics.DrawString("Qty", FontHead1, Brushes.Black, cRect_qty, format_Right)
            e.Graphics.DrawString("Amt", FontHead1, Brushes.Black, cRect_amt, format_Right)

            linePen.Color = Color.Black
            linePen.DashStyle = Drawing2D.DashStyle.Solid
            ' The upper rule sits above the whole heading. In HSN mode CurY has already moved past
            ' the Description row, so the rule is drawn CurH higher. The lower rule is one row
            ' below CurY, under the last heading row.
            If Val(Config_Var_Print_Hsn_Tax_Value) = 1 Then
                e.Graphics.DrawLine(linePen, CurX, CurY - CurH, LineItemHeight, CurY - CurH)
            Else
                e.Graphics.DrawLine(linePen, CurX, CurY, LineItemHeight, CurY)
            End If
            e.Graphics.DrawLine(linePen, CurX, CurY + CurH, LineItemHeight, CurY + CurH)
            ' cRect_SrvChrg marks where the item block begins, just under the heading cell, with
            ' zero height. After the loop its height is stretched to the last amount cell to find
            ' where the items end.
            Dim cRect_SrvChrg As New Rectangle(cRect_desc.Left, cRect_desc.Top + cRect_desc.Height, LineItemHeight, 0)

            '======================I.Fill Bill Detaill Items One By one
            t = 0

            '-------Bill Head
            MBill_Basic_Amt = Val(Dv_Head(0)("Bill_Basic_Amt").ToString & "")
            Bill_Net_Amt = Val(Dv_Head(0)("Bill_Net_Amt").ToString & "")
            Bill_Redeem_Point_Amt = Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString & "")
            Dim MBillDisc1_Perc As Double = Val(Dv_Head(0)("Bill_Cash_Disc1_Perc").ToString & "")
            Dim MBillDisc1_Amt As Double = Val(Dv_Head(0)("Bill_Cash_Disc1_Amt").ToString & "")
            Dim MBill_Item_Disc2_Amt As Double = Val(Dv_Head(0)("Bill_Item_Disc2_Amt").ToString & "")
            Dim MBillDisc2_Perc As Double = Val(Dv_Head(0)("Bill_Cash_Disc2_Perc").ToString & "")
            Dim MBillDisc2_Amt As Double = Val(Dv_Head(0)("Bill_Cash_Disc2_Amt").ToString & "")
            Dim MExchange_Amt As Double = Val(Dv_Head(0)("Bill_Exchange_amt").ToString & "")
            Dim MBill_Vat_Amt As Double = Val(Dv_Head(0)("Bill_Vat_Amt").ToString & "")
            Dim MBill_SrvChrg_Amt As Double = Val(Dv_Head(0)("Bill_Paym_SrvChrg_Amt").ToString & "")
            Dim MBill_TCS_Amt As Double = Val(Dv_Head(0)("Bill_TCS_Amt").ToString & "")
            Dim MBill_Packing_Amt As Double = Val(Dv_Head(0)("Bill_Packing_Amt").ToString & "")
            Dim MBill_Frt_Amt As Double = Val(Dv_Head(0)("Bill_Freight_Amt").ToString & "")
            Dim MBill_RoundOff_Amt As Double = Val(Dv_Head(0)("Bill_Round_Off_Amt").ToString & "")
            Dim MRedeem_Amt As Double = Val(Dv_Head(0)("Bill_Redeem_Dis_amt").ToString & "")
            Dim MBill_Paym_Cash_Tender As Double = Val(Dv_Head(0)("Bill_Paym_Cash_Tender").ToString & "")
            Dim MBill_Paym_Cash_Return As Double = Val(Dv_Head(0)("Bill_Paym_Cash_Return").ToString & "")

            Dim MBill_Total_Qty As Double = Val(Dv_Head(0)("Bill_Total_Qty").ToString & "")

            FontHead1 = New Font(FontName, 8, FontStyle.Regular)

            ' Sales_Print_Ini.LineItemHeight is a row height, separate from the local
            ' LineItemHeight, which holds the page width. It sets the height of item and return
            ' rows. The free, discount, exchange and delivered sub-rows use a fixed 15 instead.
            CurH = Sales_Print_Ini.LineItemHeight

            '============II.Fill Sales Details Items
            Dim MBill_Cash_Disc_Amt As Double = MBillDisc1_Amt + MBillDisc2_Amt
            ' ItmQty totals the quantity of rows whose item has decimals (item_decimal above 0)
            ' and a positive Qty, after unit conversion. It is printed as the Weight figure with
            ' three decimals.
            Dim ItmQty As Double = 0
            Dim Desc_font As String = FontName
            Dim Desc_Size As Integer = 8
            Dim Desc_Bold As Boolean = False
            ' Column fonts start as 8 pt regular and are replaced only when the ini override for
            ' that column is on. A replaced font stays in force for later rows and for the return
            ' and summary sections that reuse these variables.
            Dim Itm_Desc_Font As Font = FontHead1
            Dim Rate_Font As Font = FontHead1
            Dim Mrp_Font As Font = FontHead1
            Dim Qty_Font As Font = FontHead1
            Dim Amt_Font As Font = FontHead1
            ' Rows with a non-zero Bill_Void_Qty are skipped before anything is counted, so they
            ' add to no total, buffer or item count.
            For i = 0 To Dv_Dtl.Count - 1
                If Val(Dv_Dtl(i)("Bill_Void_Qty").ToString & "") <> 0 Then Continue For
                itc = Val(Dv_Dtl(i)("Bill_Item_Code").ToString & "")
                Item_Name = Trim(Dv_Dtl(i)("Bill_Item_Name").ToString & "").ToUpper
                Qty = Val(Dv_Dtl(i)("Bill_Qty").ToString & "")
                free = Val(Dv_Dtl(i)("Bill_Free_Qty").ToString & "")
                rate = Val(Dv_Dtl(i)("Bill_Selling").ToString & "")
                mrp = Val(Dv_Dtl(i)("Bill_Mrp").ToString & "")
                disc = Val(Dv_Dtl(i)("Bill_Item_Disc_Perc").ToString & "")
                discAmt = Val(Dv_Dtl(i)("Bill_Item_Disc_Amt").ToString & "")
                discoffer = Val(Dv_Dtl(i)("Bill_Item_Disc2_Amt").ToString & "")
                exchAmt = Val(Dv_Dtl(i)("Bill_Exchange_amt").ToString & "")
                item_Amt = Val(Dv_Dtl(i)("Bill_Basic_Amt").ToString & "")
                Amt = Val(Dv_Dtl(i)("Bill_Net_Amt").ToString & "")
                tax = Val(Dv_Dtl(i)("Bill_Vat_Amt").ToString & "")
                Temp_Offer = Trim(Dv_Dtl(i)("Bill_Cust_Offer").ToString & "")
                Vat_Perc = Val(Dv_Dtl(i)("Bill_Vat_Perc").ToString & "")
                Desc = ""
                '==================Check Conversion
                k = Dv_Item.Find(itc)
                j = -1
                If k >= 0 Then
                    uom = Val(Dv_Item(k)("item_uom").ToString & "")
                    j = Dv_Uom.Find(uom) 'Get Uom Id with Short Code
                End If
                msuom = ""
                If j >= 0 Then msuom = Strings.Mid(Trim(Dv_Uom(j)("uom_id").ToString & ""), 1, 2)
                ' A positive Bill_Conv_Code means the line was billed in a converted unit. When
                ' that unit is found, the suffix switches to it, the quantity is divided and the
                ' rate multiplied by Bill_Conv_Qty, and MRP is scaled only if, rounded to two
                ' places, it is below the new rate. Example: Qty 24, rate 10, mrp 12 and
                ' conversion 12 give Qty 2, rate 120 and mrp 144, because 12 < 120. If the unit is
                ' not found, the suffix is empty and the figures stay unchanged.
                uom = Val(Dv_Dtl(i)("Bill_Conv_Code").ToString & "")
                If uom > 0 Then
                    msuom = ""
                    If uom > 0 Then
                        j = Dv_Uom.Find(uom)
                        If j >= 0 Then
                            msuom = Strings.Mid(Trim(Dv_Uom(j)("uom_id").ToString & ""), 1, 2)
                            Qty = Qty / Val(Dv_Dtl(i)("Bill_Conv_Qty").ToString & "")
                            rate = rate * Val(Dv_Dtl(i)("Bill_Conv_Qty").ToString & "")
                            If Math.Round(mrp, 2) < Math.Round(rate, 2) Then mrp = mrp * Val(Dv_Dtl(i)("Bill_Conv_Qty").ToString & "")
                        End If
                    End If
                End If
                '==================
                k = Dv_Item.Find(itc)
                ibd = 0
                ibp = 0
                uom = 0
                Item_Lang = String.Empty
                If k >= 0 Then
                    ibd = Val(Dv_Item(k)("item_decimal").ToString & "")
                    Desc = Trim(Dv_Item(k)("Item_Gst_Hsn").ToString & "")
                    ibp = Val(Dv_Item(k)("item_is_remind").ToString & "")
                    uom = Val(Dv_Item(k)("item_remind_qty").ToString & "")
                    If Trim(Item_Name) = "" Then Item_Name = Trim(Dv_Item(k)("item_Short_name").ToString & "").ToUpper
                    If Trim(Dv_Item(k)("Item_ID").ToString & "") <> "0" And Val(Config_Var_Print_Hsn_Tax_Value) = 1 Then Item_Name = Trim(Dv_Item(k)("Item_Name").ToString & "").ToUpper
                    If Trim(Dv_Item(k)("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty Then
                        If Trim(Dv_Item(k)("item_lngShort_Name").ToString & "") <> "" Then
                            Item_Lang = Trim(Dv_Item(k)("item_lngShort_Name").ToString & "")
                        End If
                    End If
                End If
                ' MRP is lifted to the rate when lower. The (mrp - rate) * Qty saving added below
                ' is therefore never negative for a positive quantity, and the printed MRP never
                ' sits under the selling rate.
                If mrp < rate Then mrp = rate

                '===================Get Delivery qty
                MQty = 0
                If Dv_DelivDtl.Count > 0 Then
                    k = Dv_DelivDtl.Find(Val(Dv_Dtl(i)("Bill_sno").ToString & ""))
                    If k >= 0 Then
                        MQty = Dv_DelivDtl(k)("Deliv_Qty").ToString
                        MQty = Format(MQty, IIf(ibd = 0, "#0", "#0." & New String("0", ibd)))
                    End If
                End If
                '===================Get Units Count
                If ibd > 0 Then
                    If Qty > 0 Then
                        ItmQty = ItmQty + Qty
                    End If
                End If
                '===================Bill Item
                t = t + 1
                ' A row prints in the item table when it has a positive quantity or free quantity.
                ' Any other row, including one with both at 0, is treated as a return and only
                ' collected into Special_Msg for the return block.
                If Qty > 0 Or free > 0 Then

                    ' The quantity shows exactly the item's decimal places: with 3 decimals 1.25
                    ' becomes "1.250", and with 0 decimals 2.4 becomes "2". MaxDigit keeps the
                    ' largest count seen, which later formats the bill's total quantity.
                    Temp_Qty = Format(Qty, IIf(ibd = 0, "#0", "#0." & New String("0", ibd)))
                    If ibd > MaxDigit Then MaxDigit = ibd

                    c = LSet(Mid(Item_Name, 1, LineItemHeight - 22), LineItemHeight - 22) & RSet(Format(rate, Format_AmtWithPaise), 7) & RSet(Temp_Qty, 7) & RSet(Format(item_Amt, Format_AmtWithPaise), 8)
                    ' Each row begins under the previous cRect_desc. The free, discount, exchange
                    ' and delivered sub-rows each replace cRect_desc, so the next item starts
                    ' below the last of them. The first item starts below the heading cell.
                    CurY = cRect_desc.Top + cRect_desc.Height
                    ' From the second item on, the pen is switched to dotted. It stays dotted
                    ' until the rule after the item area sets it back to solid.
                    If t > 1 Then
                        linePen.Color = Color.Black
                        linePen.DashStyle = Drawing2D.DashStyle.Dot
                    End If

                    ' In HSN mode the name takes a full-width row of its own, in the regional font
                    ' when a regional name exists, and the price row is placed under it.
                    If Val(Config_Var_Print_Hsn_Tax_Value) = 1 Then
                        cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                        If Item_Lang <> "" Then
                            ' Prop_Regional_Langauge is passed as the font family, sized by
                            ' Language_Font_Size and styled like FontHead1.
                            Draw_With_Temp_Font(e.Graphics, Item_Lang, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontHead1.Style), Brushes.Black, cRect_desc, format_Left)
                        Else
                            e.Graphics.DrawString(Item_Name, Itm_Desc_Font, Brushes.Black, cRect_desc, format_Left)
                        End If
                        CurY = cRect_desc.Top + cRect_desc.Height
                    End If
                    ' The same four layouts as the heading are rebuilt at this row's CurY, so rows
                    ' line up with their captions unless the ini overrides below move them.
                    If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                        cRect_desc = New Rectangle(CurX, CurY, LineItemHeight * 0.43, CurH)
                        cRect_mrp = New Rectangle(cRect_desc.Left + cRect_desc.Width, cRect_desc.Top, LineItemHeight * 0.14, CurH)
                        cRect_rate = New Rectangle(cRect_mrp.Left + cRect_mrp.Width, cRect_mrp.Top, LineItemHeight * 0.14, CurH)
                        cRect_qty = New Rectangle(cRect_rate.Left + cRect_rate.Width, cRect_rate.Top, LineItemHeight * 0.12, CurH)
                        cRect_amt = New Rectangle(cRect_qty.Left + cRect_qty.Width, cRect_qty.Top, LineItemHeight * 0.17, CurH)
                    ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                        cRect_desc = New Rectangle(CurX, CurY, LineItemHeight * 0.6, CurH)
                        cRect_qty = New Rectangle(cRect_desc.Left + cRect_desc.Width, cRect_desc.Top, LineItemHeight * 0.2, CurH)
                        cRect_amt = New Rectangle(cRect_qty.Left + cRect_qty.Width, cRect_qty.Top, LineItemHeight * 0.2, CurH)
                    ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                        cRect_desc = New Rectangle(CurX, CurY, LineItemHeight * 0.5, CurH)
                        cRect_rate = New Rectangle(cRect_desc.Left + cRect_desc.Width, cRect_desc.Top, LineItemHeight * 0.17, CurH)
                        cRect_qty = New Rectangle(cRect_rate.Left + cRect_rate.Width, cRect_rate.Top, LineItemHeight * 0.13, CurH)
                        cRect_amt = New Rectangle(cRect_qty.Left + cRect_qty.Width, cRect_qty.Top, LineItemHeight * 0.2, CurH)
                    Else
                        cRect_desc = New Rectangle(CurX, CurY, LineItemHeight * 0.5, CurH)
                        cRect_mrp = New Rectangle(cRect_desc.Left + cRect_desc.Width, cRect_desc.Top, LineItemHeight * 0.17, CurH)
                        cRect_qty = New Rectangle(cRect_mrp.Left + cRect_mrp.Width, cRect_mrp.Top, LineItemHeight * 0.13, CurH)
                        cRect_amt = New Rectangle(cRect_qty.Left + cRect_qty.Width, cRect_qty.Top, LineItemHeight * 0.2, CurH)
                    End If
                    ' Each column override sets position, width, height and font for this row from
                    ' the ini. An empty font name falls back to Times New Roman, a size of 0 or
                    ' less to 8, and any non-zero bold value means bold. Desc_Size is an Integer,
                    ' so a fractional size is rounded: 9.5 becomes 10. The description cell's
                    ' height matters most, because the next row starts at its bottom.
                    With Sales_Print_Ini
                        If Val(.Print_Item_Desc(.Print)) = 1 Then
                            cRect_desc = New Rectangle(Val(.Print_Item_Desc(.Left)), CurY, Val(.Print_Item_Desc(.Width)), Val(.Print_Item_Desc(.Height)))
                            Desc_font = .Print_Item_Desc(.FontName)
                            If Desc_font = String.Empty Then Desc_font = FontName
                            Desc_Size = Val(.Print_Item_Desc(.FontSize))
                            If Desc_Size <= 0 Then Desc_Size = 8
                            Desc_Bold = IIf(Val(.Print_Item_Desc(.FontBold)) <> 0, True, False)
                            Dim Desc_style As FontStyle = FontStyle.Regular
                            If Desc_Bold = True Then Desc_style = FontStyle.Bold
                            Itm_Desc_Font = New Font(Desc_font, Desc_Size, Desc_style)
                        End If
                        If Val(.Print_Item_Rate(.Print)) = 1 Then
                            cRect_rate = New Rectangle(Val(.Print_Item_Rate(.Left)), CurY, Val(.Print_Item_Rate(.Width)), Val(.Print_Item_Rate(.Height)))
                            Desc_font = .Print_Item_Rate(.FontName)
                            If Desc_font = String.Empty Then Desc_font = FontName
                            Desc_Size = Val(.Print_Item_Rate(.FontSize))
                            If Desc_Size <= 0 Then Desc_Size = 8
                            Desc_Bold = IIf(Val(.Print_Item_Rate(.FontBold)) <> 0, True, False)
                            Dim Desc_style As FontStyle = FontStyle.Regular
                            If Desc_Bold = True Then Desc_style = FontStyle.Bold
                            Rate_Font = New Font(Desc_font, Desc_Size, Desc_style)
                        End If
                        If Val(.Print_Item_MRP(.Print)) = 1 Then
                            cRect_mrp = New Rectangle(Val(.Print_Item_MRP(.Left)), CurY, Val(.Print_Item_MRP(.Width)), Val(.Print_Item_MRP(.Height)))
                            Desc_font = .Print_Item_MRP(.FontName)
                            If Desc_font = String.Empty Then Desc_font = FontName
                            Desc_Size = Val(.Print_Item_MRP(.FontSize))
                            If Desc_Size <= 0 Then Desc_Size = 8
                            Desc_Bold = IIf(Val(.Print_Item_MRP(.FontBold)) <> 0, True, False)
                            Dim Desc_style As FontStyle = FontStyle.Regular
                            If Desc_Bold = True Then Desc_style = FontStyle.Bold
                            Mrp_Font = New Font(Desc_font, Desc_Size, Desc_style)
                        End If
                        If Val(.Print_Item_Qty(.Print)) = 1 Then
                            cRect_qty = New Rectangle(Val(.Print_Item_Qty(.Left)), CurY, Val(.Print_Item_Qty(.Width)), Val(.Print_Item_Qty(.Height)))
                            Desc_font = .Print_Item_Qty(.FontName)
                            If Desc_font = String.Empty Then Desc_font = FontName
                            Desc_Size = Val(.Print_Item_Qty(.FontSize))
                            If Desc_Size <= 0 Then Desc_Size = 8
                            Desc_Bold = IIf(Val(.Print_Item_Qty(.FontBold)) <> 0, True, False)
                            Dim Desc_style As FontStyle = FontStyle.Regular
                            If Desc_Bold = True Then Desc_style = FontStyle.Bold
                            Qty_Font = New Font(Desc_font, Desc_Size, Desc_style)
                        End If
                        If Val(.Print_Item_Amt(.Print)) = 1 Then
                            cRect_amt = New Rectangle(Val(.Print_Item_Amt(.Left)), CurY, Val(.Print_Item_Amt(.Width)), Val(.Print_Item_Amt(.Height)))
                            Desc_font = .Print_Item_Amt(.FontName)
                            If Desc_font = String.Empty Then Desc_font = FontName
                            Desc_Size = Val(.Print_Item_Amt(.FontSize))
                            If Desc_Size <= 0 Then Desc_Size = 8
                            Desc_Bold = IIf(Val(.Print_Item_Amt(.FontBold)) <> 0, True, False)
                            Dim Desc_style As FontStyle = FontStyle.Regular
                            If Desc_Bold = True Then Desc_style = FontStyle.Bold
                            Amt_Font = New Font(Desc_font, Desc_Size, Desc_style)
                        End If


                    End With

                    ' The unit suffix goes in a cell that starts at the right edge of the quantity
                    ' column and is as wide as that column. A leading space keeps it off the
                    ' digits.
                    cRect_CrateHead = New Rectangle(cRect_qty.Left + cRect_qty.Width, cRect_qty.Top, cRect_qty.Width, CurH)
                    If msuom <> "" Then e.Graphics.DrawString(" " & msuom, Qty_Font, Brushes.Black, cRect_CrateHead, format_Left)
                    ' In HSN mode this row's description cell shows the HSN code on the left and
                    ' the tax rate on the right; the rate is left out when tax is grouped.
                    ' Otherwise the cell shows the item name or regional name.
                    If Qty > 0 Then
                        If Val(Config_Var_Print_Hsn_Tax_Value) = 1 Then
                            e.Graphics.DrawString(Desc, FontHead1, Brushes.Black, cRect_desc, format_Left)
                            If Val(Config_Var_Print_GroupTax_Value) = 0 Then
                                e.Graphics.DrawString(Format(Vat_Perc, "#0.00"), FontHead1, Brushes.Black, cRect_desc, format_Right)
                            End If
                        Else
                            If Item_Lang <> "" Then
                                Draw_With_Temp_Font(e.Graphics, Item_Lang, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontHead1.Style), Brushes.Black, cRect_desc, format_Left)
                            Else
                                e.Graphics.DrawString(Item_Name, Itm_Desc_Font, Brushes.Black, cRect_desc, format_Left)
                            End If
                        End If
                        If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then e.Graphics.DrawString(Format(rate, Format_AmtWithPaise), Rate_Font, Brushes.Black, cRect_rate, format_Right)
                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString(Format(mrp, Format_AmtWithPaise), Mrp_Font, Brushes.Black, cRect_mrp, format_Right)
                        e.Graphics.DrawString(Temp_Qty, Qty_Font, Brushes.Black, cRect_qty, format_Right)
                        e.Graphics.DrawString(Format(item_Amt, Format_AmtWithPaise), Amt_Font, Brushes.Black, cRect_amt, format_Right)
                        ' Only rows with a positive Qty add the MRP gap to the savings, using the
                        ' converted Qty and rate: 2 boxes at mrp 144 and rate 120 add (144 - 120)
                        ' * 2 = 48.
                        MBill_Cash_Disc_Amt = MBill_Cash_Disc_Amt + ((mrp - rate) * Qty)

                    ElseIf free > 0 And Qty = 0 Then
                        Temp_Qty = Format(free, IIf(ibd = 0, "#0", "#0." & New String("0", ibd)))
                        If Val(Config_Var_Print_Hsn_Tax_Value) = 1 Then
                            e.Graphics.DrawString(Desc, FontHead1, Brushes.Black, cRect_desc, format_Left)
                            If Val(Config_Var_Print_GroupTax_Value) = 0 Then
                                e.Graphics.DrawString(Format(Vat_Perc, "#0.00"), FontHead1, Brushes.Black, cRect_desc, format_Right)
                            End If
                        Else
                            If Item_Lang <> "" Then
                                Draw_With_Temp_Font(e.Graphics, Item_Lang, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontHead1.Style), Brushes.Black, cRect_desc, format_Left)
                            Else
                                e.Graphics.DrawString(Item_Name, Itm_Desc_Font, Brushes.Black, cRect_desc, format_Left)
                            End If
                        End If
                        If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then Draw_With_Temp_Font(e.Graphics, Format(rate, Format_AmtWithPaise), New Font(Rate_Font.Name, Rate_Font.Size, FontStyle.Bold), Brushes.Black, cRect_rate, format_Right)
                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then Draw_With_Temp_Font(e.Graphics, Format(mrp, Format_AmtWithPaise), New Font(Mrp_Font.Name, Mrp_Font.Size, FontStyle.Bold), Brushes.Black, cRect_mrp, format_Right)
                        Draw_With_Temp_Font(e.Graphics, Temp_Qty, New Font(Qty_Font.Name, Qty_Font.Size, FontStyle.Bold), Brushes.Black, cRect_qty, format_Right)
                        Draw_With_Temp_Font(e.Graphics, "Free", New Font(Amt_Font.Name, Amt_Font.Size + 1, FontStyle.Bold), Brushes.Black, cRect_amt, format_Right)
                    End If

                    ' When a row has both sold and free quantity, a 15-high sub-row underneath
                    ' shows Free Qty and the free amount in bold. Its label cell runs from the
                    ' left margin to the start of the quantity column.
                    If free > 0 And Qty > 0 Then
                        Temp_Qty = Format(free, IIf(ibd = 0, "#0", "#0." & New String("0", ibd)))
                        CurY = cRect_desc.Top + cRect_desc.Height
                        cRect_desc = New Rectangle(CurX, CurY, cRect_qty.Left, 15)
                        cRect_rate = New Rectangle(cRect_rate.Left, cRect_desc.Top, cRect_rate.Width, 15)
                        cRect_qty = New Rectangle(cRect_qty.Left, cRect_rate.Top, cRect_qty.Width, 15)
                        cRect_amt = New Rectangle(cRect_amt.Left, cRect_qty.Top, cRect_amt.Width, 15)

                        c = "Free Qty"
                        Draw_With_Temp_Font(e.Graphics, c, New Font(Itm_Desc_Font.Name, Itm_Desc_Font.Size, FontStyle.Bold), Brushes.Black, cRect_desc, format_Left)
                        Draw_With_Temp_Font(e.Graphics, Temp_Qty, New Font(Qty_Font.Name, Qty_Font.Size, FontStyle.Bold), Brushes.Black, cRect_qty, format_Right)

                    End If
                    ' The item discount sub-row appears only when Print_ItemDiscount is on, but
                    ' the amount is added to savings either way. The label shows the percentage
                    ' when one is stored: 10 gives "Discount 10.00 %". Its label cell runs up to
                    ' the amount column.
                    If discAmt <> 0 Then
                        If Sales_Print_Ini.Print_ItemDiscount = True Then
                            CurY = cRect_desc.Top + cRect_desc.Height
                            cRect_desc = New Rectangle(CurX, CurY, cRect_amt.Left, 15)
                            cRect_rate = New Rectangle(cRect_rate.Left, cRect_desc.Top, cRect_rate.Width, 15)
                            cRect_qty = New Rectangle(cRect_qty.Left, cRect_rate.Top, cRect_qty.Width, 15)
                            cRect_amt = New Rectangle(cRect_amt.Left, cRect_qty.Top, cRect_amt.Width, 15)

                            c = "Discount"
                            If disc <> 0 Then c = c & " " & Format(disc, "#0.00") & " %"
                            e.Graphics.DrawString(c, Itm_Desc_Font, Brushes.Black, cRect_desc, format_Left)

                            e.Graphics.DrawString(Format(discAmt, Format_AmtWithPaise), Amt_Font, Brushes.Black, cRect_amt, format_Right)
                        End If
                        MBill_Cash_Disc_Amt = MBill_Cash_Disc_Amt + discAmt
                    End If
                    ' The offer discount follows the same rules as the item discount: it is shown
                    ' only with Print_ItemDiscount and always added to savings.
                    If discoffer <> 0 Then
                        If Sales_Print_Ini.Print_ItemDiscount = True Then
                            CurY = cRect_desc.Top + cRect_desc.Height
                            cRect_desc = New Rectangle(CurX, CurY, cRect_amt.Left, 15)
                            cRect_rate = New Rectangle(cRect_rate.Left, cRect_desc.Top, cRect_rate.Width, 15)
                            cRect_qty = New Rectangle(cRect_qty.Left, cRect_rate.Top, cRect_qty.Width, 15)
                            cRect_amt = New Rectangle(cRect_amt.Left, cRect_qty.Top, cRect_amt.Width, 15)

                            c = "Offer Dis"
                            e.Graphics.DrawString(c, Itm_Desc_Font, Brushes.Black, cRect_desc, format_Left)

                            e.Graphics.DrawString(Format(discoffer, Format_AmtWithPaise), Amt_Font, Brushes.Black, cRect_amt, format_Right)
                        End If
                        MBill_Cash_Disc_Amt = MBill_Cash_Disc_Amt + discoffer
                    End If
                    ' An exchange amount always gets its own sub-row, whatever Print_ItemDiscount
                    ' says, and it is not counted in the savings.
                    If exchAmt <> 0 Then
                        CurY = cRect_desc.Top + cRect_desc.Height
                        cRect_desc = New Rectangle(CurX, CurY, cRect_amt.Left, 15)
                        cRect_rate = New Rectangle(cRect_rate.Left, cRect_desc.Top, cRect_rate.Width, 15)
                        cRect_qty = New Rectangle(cRect_qty.Left, cRect_rate.Top, cRect_qty.Width, 15)
                        cRect_amt = New Rectangle(cRect_amt.Left, cRect_qty.Top, cRect_amt.Width, 15)

                        c = "Exchange Dis"
                        e.Graphics.DrawString(c, Itm_Desc_Font, Brushes.Black, cRect_desc, format_Left)

                        e.Graphics.DrawString(Format(exchAmt, Format_AmtWithPaise), Amt_Font, Brushes.Black, cRect_amt, format_Right)
                    End If
                    ' With a delivery prefix configured, the delivered quantity prints under the
                    ' item as Delivered plus the prefix and quantity. MQty is then reset, so the
                    ' row is not also queued for the delivery list below. Without a prefix,
                    ' delivered rows go to Msg instead.
                    If Sales_Print_Ini.Print_Delivery_Prefix <> "" And Val(MQty) > 0 Then
                        Temp_Qty = Format(MQty, IIf(ibd = 0, "#0", "#0." & New String("0", ibd)))
                        Temp_Qty = Sales_Print_Ini.Print_Delivery_Prefix & " " & Temp_Qty
                        CurY = cRect_desc.Top + cRect_desc.Height
                        cRect_desc = New Rectangle(CurX, CurY, cRect_qty.Left, 15)
                        cRect_rate = New Rectangle(cRect_rate.Left, cRect_desc.Top, cRect_rate.Width, 15)
                        cRect_qty = New Rectangle(cRect_qty.Left, cRect_rate.Top, cRect_qty.Width, 15)
                        cRect_amt = New Rectangle(cRect_amt.Left, cRect_qty.Top, cRect_amt.Width, 15)

                        c = "Delivered"
                        Draw_With_Temp_Font(e.Graphics, c, New Font(Itm_Desc_Font.Name, Itm_Desc_Font.Size + 1, FontStyle.Bold), Brushes.Black, cRect_desc, format_Left)
                        Draw_With_Temp_Font(e.Graphics, Temp_Qty, New Font(Qty_Font.Name, Qty_Font.Size + 1, FontStyle.Bold), Brushes.Black, cRect_qty, format_Right)
                        MQty = 0
                    End If
                    ' Each delivered row is added to Msg as the name cut or padded to 18
                    ' characters, the rate padded to 7 and the quantity right-set to 7, joined by
                    ' "-+-". The home-delivery section splits these lines back on that marker.
                    If Val(MQty) > 0 Then
                        Temp_Qty = Format(Val(MQty), IIf(ibd = 0, "#0", "#0." & New String("0", ibd)))

                        If Msg <> String.Empty Then Msg = Msg & vbNewLine
                        Msg = Msg & LSet(Mid(Item_Name, 1, 18), 18) & "-+-" & Format(rate, Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(Temp_Qty, 7)
                    End If
                    If Temp_Offer <> String.Empty Then
                        If Msg2 <> String.Empty Then Msg2 = Msg2 & vbNewLine
                        ' Offer lines carry the row number t, the offer text cut to 20 characters,
                        ' and the billed quantity.
                        Msg2 = Msg2 & LSet(t, 5) & "-+-" & Mid(Temp_Offer, 1, 20) & "-+-" & RSet(Format(Qty, IIf(ibd = 0, "#0", "#0." & New String("0", ibd))), 7)
                    End If
                    ' A row joins the pass list when its item has the remind flag set and the
                    ' remind quantity is below the billed quantity: remind 5 with Qty 6 is listed,
                    ' Qty 5 is not. The line carries the name, the quantity and the net amount
                    ' Amt, not the basic amount.
                    If Val(ibp) > 0 And Val(uom) < Val(Qty) Then
                        Temp_Qty = Format(Val(Qty), IIf(ibd = 0, "#0", "#0." & New String("0", ibd)))
                        If MSgRemind <> String.Empty Then MSgRemind = MSgRemind & vbNewLine
                        MSgRemind = MSgRemind & LSet(Mid(Item_Name, 1, 18), 18) & "-+-" & RSet(Temp_Qty, 7) & "-+-" & Format(Amt, Format_AmtWithPaise).PadLeft(7)
                        ' MMrp_Amt keeps the paise of each addition. Adding 12.5 and then 7.75
                        ' leaves 12.5 and then 20.25.
                        MMrp_Amt = Val(MMrp_Amt) + Val(Amt)
                    End If
                Else
                    ' A return row becomes a four-field Special_Msg line: the name (regional if
                    ' present) cut to 18 characters, the rate, the quantity and the basic amount.
                    ' Its discounts, if any, follow as two-field lines, which the return block
                    ' prints in the short form. MSales_Return_Amt sums the basic amounts of these
                    ' rows.
                    Temp_Qty = Format(Qty, IIf(ibd = 0, "#0", "#0." & New String("0", ibd)))
                    If Special_Msg <> String.Empty Then Special_Msg = Special_Msg & vbNewLine
                    If Item_Lang <> "" Then
                        Special_Msg = Special_Msg & LSet(Mid(Item_Lang, 1, 18), 18) & "-+-" & Format(rate, Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(Temp_Qty, 7) & "-+-" & Format(item_Amt, Format_AmtWithPaise).PadLeft(8)
                    Else
                        Special_Msg = Special_Msg & LSet(Mid(Item_Name, 1, 18), 18) & "-+-" & Format(rate, Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(Temp_Qty, 7) & "-+-" & Format(item_Amt, Format_AmtWithPaise).PadLeft(8)
                    End If
                    If discAmt <> 0 Then Special_Msg = Special_Msg & vbNewLine & "Discount-+-" & Format(discAmt, Format_AmtWithPaise).PadLeft(8)
                    If discoffer <> 0 Then Special_Msg = Special_Msg & vbNewLine & "Off Disc-+-" & Format(discoffer, Format_AmtWithPaise).PadLeft(8)
                    MSales_Return_Amt = MSales_Return_Amt + item_Amt
                End If
                Item_Basic_Total = Item_Basic_Total + item_Amt
                Item_Disc_Total = Item_Disc_Total + discAmt + discoffer
            Next i

            ' The item block's height runs from its top to the bottom of the last amount cell. If
            ' no sale row printed, cRect_amt is still the heading's amount cell, so the block ends
            ' at the heading.
            cRect_SrvChrg = New Rectangle(cRect_SrvChrg.Left, cRect_SrvChrg.Top, cRect_SrvChrg.Width, cRect_amt.Top + cRect_amt.Height - cRect_SrvChrg.Top)
            ' CurY resumes 3 units below the items.
            CurY = cRect_SrvChrg.Top + cRect_SrvChrg.Height + 3

            '================Sales Return Items
            If MSales_Return_Amt <> 0 Then
                CurY = cRect_SrvChrg.Top + cRect_SrvChrg.Height + 2
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight * 0.67, CurH)
                cRect_amt = New Rectangle(cRect_desc.Left + cRect_desc.Width, cRect_desc.Top, LineItemHeight * 0.33, CurH)
                c = "Sales : "
                e.Graphics.DrawString(c, Itm_Desc_Font, Brushes.Black, cRect_desc, format_Right)

                c = Format(MBill_Basic_Amt - MSales_Return_Amt, Format_AmtWithPaise)
                e.Graphics.DrawString(c, Amt_Font, Brushes.Black, cRect_amt, format_Right)
                ' CurY advances here and again at the top of each loop pass, so one blank row
                ' separates the Sales line from the first return line. The return lines use a
                ' fixed 50/17/13/20 layout regardless of the MRP and Rate flags.
                CurY = CurY + CurH

                LineItem = Split(Special_Msg, vbNewLine)
                For j = 0 To UBound(LineItem)
                    CurY = CurY + CurH
                    LineItem2 = Split(LineItem(j), "-+-")
                    Item_Name = Trim(LineItem2(0))
                    ' Four or more fields mean an item line. Anything shorter is a discount line
                    ' whose amount is its last field, and it prints in the short form under its
                    ' own label.
                    If UBound(LineItem2) >= 3 Then
                        ' Rate and amount are Double variables, so the trimmed text is converted
                        ' on assignment and formatted again for printing.
                        rate = Trim(LineItem2(1))
                        Temp_Qty = Trim(LineItem2(2))
                        item_Amt = Trim(LineItem2(3))
                    Else
                        rate = 0
                        Temp_Qty = ""
                        item_Amt = Trim(LineItem2(UBound(LineItem2)))
                    End If
                    cRect_desc = New Rectangle(CurX, CurY, LineItemHeight * 0.5, CurH)
                    cRect_rate = New Rectangle(cRect_desc.Left + cRect_desc.Width, cRect_desc.Top, LineItemHeight * 0.17, CurH)
                    cRect_qty = New Rectangle(cRect_rate.Left + cRect_rate.Width, cRect_rate.Top, LineItemHeight * 0.13, CurH)
                    cRect_amt = New Rectangle(cRect_qty.Left + cRect_qty.Width, cRect_qty.Top, LineItemHeight * 0.2, CurH)

                    If UBound(LineItem2) >= 3 Then
                        e.Graphics.DrawString(Item_Name, Itm_Desc_Font, Brushes.Black, cRect_desc, format_Left)
                        e.Graphics.DrawString(Format(Val(rate), Format_AmtWithPaise), Rate_Font, Brushes.Black, cRect_rate, format_Right)
                        e.Graphics.DrawString(Temp_Qty, Mrp_Font, Brushes.Black, cRect_qty, format_Right)
                        e.Graphics.DrawString(Format(Val(item_Amt), Format_AmtWithPaise), Amt_Font, Brushes.Black, cRect_amt, format_Right)
                    Else
                        c = Item_Name
                        e.Graphics.DrawString(c, Itm_Desc_Font, Brushes.Black, cRect_desc, format_Left)
                        e.Graphics.DrawString(Format(Val(item_Amt), Format_AmtWithPaise), Amt_Font, Brushes.Black, cRect_amt, format_Right)
                    End If
                Next
                CurY = CurY + CurH
                ' The Return total prints only when Special_Msg split into more than one line. One
                ' return item with no discounts shows no total, while the same item with a
                ' discount, giving two lines, does.
                If UBound(LineItem) > 0 Then
                    '============Saleable Item Return Amt
                    cRect_desc = New Rectangle(CurX, CurY, LineItemHeight * 0.67, CurH)
                    cRect_amt = New Rectangle(cRect_desc.Left + cRect_desc.Width, cRect_desc.Top, LineItemHeight * 0.33, CurH)
                    c = "Return : "
                    e.Graphics.DrawString(c, Itm_Desc_Font, Brushes.Black, cRect_desc, format_Right)
                    c = Format(MSales_Return_Amt, Format_AmtWithPaise)
                    e.Graphics.DrawString(c, Amt_Font, Brushes.Black, cRect_amt, format_Right)
                    CurY = CurY + CurH
                End If
            End If

            ' The pen goes back to solid before the rule that closes the item and return area.
            linePen.DashStyle = Drawing2D.DashStyle.Solid

            e.Graphics.DrawLine(linePen, CurX, CurY, LineItemHeight, CurY)

            ' From here rows are 15 high again.
            CurH = 15
            '-------Note
            c = "E & O.E., #Incl Gst"
            If Prop_Print_Vat_Details = False Then c = "E & O.E."
            cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
            e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Left)

            cRect_amt = New Rectangle(cRect_amt.Left - 5, CurY, cRect_amt.Width + 5, CurH)
            c = RSet(Format(MBill_Basic_Amt, Format_AmtWithPaise), 12)
            FontHead1 = New Font(FontName, 8, FontStyle.Bold)
            e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_amt, format_Right)

            ' Every label in this summary is a 100-unit cell ending where the amount cell begins,
            ' right-aligned against the figure.
            cRect_desc = New Rectangle(cRect_amt.Left - 100, CurY, 100, CurH)
            FontHead1 = New Font(FontName, 8, FontStyle.Regular)
            c = "Total : "
            e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Right)


            ' Each charge or deduction below adds a row only when non-zero and keeps the same
            ' amount column. They print with "#####.00", which drops the leading zero: 0.5 shows
            ' as ".50" and 1234.5 as "1234.50". The labels carry the sign; the figures are printed
            ' as stored.
            If Val(MBill_SrvChrg_Amt) <> 0 Then
                CurY = CurY + CurH
                cRect_amt = New Rectangle(cRect_amt.Left, CurY, cRect_amt.Width, CurH)
                c = RSet(Format(MBill_SrvChrg_Amt, "#####.00"), 10)
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_amt, format_Right)

                cRect_desc = New Rectangle(cRect_amt.Left - 100, CurY, 100, CurH)
                c = "(+) SrvChrg  :"
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Right)
            End If
            If Val(MBill_TCS_Amt) <> 0 Then
                CurY = CurY + CurH
                cRect_amt = New Rectangle(cRect_amt.Left, CurY, cRect_amt.Width, CurH)
                c = RSet(Format(MBill_TCS_Amt, "#####.00"), 10)
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_amt, format_Right)

                cRect_desc = New Rectangle(cRect_amt.Left - 100, CurY, 100, CurH)
                c = "(+) TCS      :"
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Right)
            End If
            If Val(MBill_Packing_Amt) <> 0 Then
                CurY = CurY + CurH
                cRect_amt = New Rectangle(cRect_amt.Left, CurY, cRect_amt.Width, CurH)
                c = RSet(Format(MBill_Packing_Amt, "#####.00"), 10)
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_amt, format_Right)

                cRect_desc = New Rectangle(cRect_amt.Left - 100, CurY, 100, CurH)
                c = "(+) Packing  :"
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Right)
            End If
            If Val(MBill_Frt_Amt) <> 0 Then
                CurY = CurY + CurH
                cRect_amt = New Rectangle(cRect_amt.Left, CurY, cRect_amt.Width, CurH)
                c = RSet(Format(MBill_Frt_Amt, "#####.00"), 10)
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_amt, format_Right)

                cRect_desc = New Rectangle(cRect_amt.Left - 100, CurY, 100, CurH)
                c = "(+) Freight  :"
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Right)
            End If
            ' Item Dis prints the header's Bill_Item_Disc_Amt, read earlier into
            ' Bill_Redeem_Point_Amt.
            If Val(Bill_Redeem_Point_Amt) <> 0 Then
                CurY = CurY + CurH
                cRect_amt = New Rectangle(cRect_amt.Left, CurY, cRect_amt.Width, CurH)
                c = RSet(Format(Bill_Redeem_Point_Amt, "#####.00"), 10)
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_amt, format_Right)

                cRect_desc = New Rectangle(cRect_amt.Left - 100, CurY, 100, CurH)
                c = "(-) Item Dis :"
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Right)
            End If
            If Val(MBill_Item_Disc2_Amt) <> 0 Then
                CurY = CurY + CurH
                cRect_amt = New Rectangle(cRect_amt.Left, CurY, cRect_amt.Width, CurH)
                c = RSet(Format(MBill_Item_Disc2_Amt, "#####.00"), 10)
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_amt, format_Right)

                cRect_desc = New Rectangle(cRect_amt.Left - 100, CurY, 100, CurH)
                c = "(-) I.Off Dis:"
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Right)
            End If
            If Val(MBillDisc1_Amt) <> 0 Then
                CurY = CurY + CurH
                cRect_amt = New Rectangle(cRect_amt.Left, CurY, cRect_amt.Width, CurH)
                c = RSet(Format(MBillDisc1_Amt, "#####.00"), 10)
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_amt, format_Right)

                cRect_desc = New Rectangle(cRect_amt.Left - 100, CurY, 100, CurH)
                c = "(-) Cash Dis :"
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Right)
            End If
            If Val(MBillDisc2_Amt) <> 0 Then
                CurY = CurY + CurH
                cRect_amt = New Rectangle(cRect_amt.Left, CurY, cRect_amt.Width, CurH)
                c = RSet(Format(MBillDisc2_Amt, "#####.00"), 10)
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_amt, format_Right)

                cRect_desc = New Rectangle(cRect_amt.Left - 100, CurY, 100, CurH)
                c = "(-) Offr Dis :"
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Right)
            End If

            If Val(MExchange_Amt) <> 0 Then
                CurY = CurY + CurH
                cRect_amt = New Rectangle(cRect_amt.Left, CurY, cRect_amt.Width, CurH)
                c = RSet(Format(MExchange_Amt, "#####.00"), 10)
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_amt, format_Right)

                cRect_desc = New Rectangle(cRect_amt.Left - 100, CurY, 100, CurH)
                c = "(-) Exchange :"
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Right)
            End If
            If Val(MRedeem_Amt) <> 0 Then
                CurY = CurY + CurH
                cRect_amt = New Rectangle(cRect_amt.Left, CurY, cRect_amt.Width, CurH)
                c = RSet(Format(MRedeem_Amt, "#####.00"), 10)
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_amt, format_Right)

                cRect_desc = New Rectangle(cRect_amt.Left - 100, CurY, 100, CurH)
                c = "(-) Loya Dis :"
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Right)
            End If

            ' Round Off uses the same format, so a negative adjustment keeps its minus sign: -0.4
            ' shows as "-.40".
            If Val(MBill_RoundOff_Amt) <> 0 Then
                CurY = CurY + CurH
                cRect_amt = New Rectangle(cRect_amt.Left, CurY, cRect_amt.Width, CurH)
                c = RSet(Format(MBill_RoundOff_Amt, "#####.00"), 10)
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_amt, format_Right)

                cRect_desc = New Rectangle(cRect_amt.Left - 100, CurY, 100, CurH)
                c = "Round Off:"
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Right)
            End If
            ' The quantity summary fills the left 40% of the width, split 60/40 into label and
            ' value. The total quantity uses MaxDigit decimals: MaxDigit 3 and a total of 4.5
            ' print "4.500". Qty shows only with Print_Tot_Qty and Weight only with
            ' Print_Tot_Weight. Items always shows within this block, one row lower when the
            ' Weight row is present.
            If MBill_Total_Qty <> 0 Then
                CurY = CurY + CurH
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight * 0.4, CurH * 2)
                linePen.Color = Color.Black
                linePen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
                Temp_Qty = Format(MBill_Total_Qty, IIf(MaxDigit = 0, "#0", "#0." & New String("0", MaxDigit)))
                c = "Qty : "
                cRect_qty = New Rectangle(CurX, CurY, LineItemHeight * 0.4 * 0.6, CurH)
                If Sales_Print_Ini.Print_Tot_Qty = True Then e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_qty, format_Left)
                c = Temp_Qty
                cRect_qty = New Rectangle(cRect_qty.Left + cRect_qty.Width, CurY, LineItemHeight * 0.4 * 0.4, CurH)
                FontHead1 = New Font(FontName, 10, FontStyle.Bold)
                If Sales_Print_Ini.Print_Tot_Qty = True Then e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_qty, format_Left)
                If Sales_Print_Ini.Print_Tot_Weight = True Then
                    Temp_Qty = Format(ItmQty, "#0.000")
                    c = "Weight: "
                    cRect_qty = New Rectangle(CurX, CurY + cRect_qty.Height, LineItemHeight * 0.4 * 0.6, CurH)
                    e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_qty, format_Left)
                    c = Temp_Qty
                    cRect_qty = New Rectangle(cRect_qty.Left + cRect_qty.Width, cRect_qty.Top, LineItemHeight * 0.4 * 0.4, CurH)
                    FontHead1 = New Font(FontName, 10, FontStyle.Bold)
                    e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_qty, format_Left)
                End If
                c = "Items : "
                cRect_qty = New Rectangle(CurX, cRect_qty.Top + cRect_qty.Height, LineItemHeight * 0.4 * 0.6, CurH)
                FontHead1 = New Font(FontName, 8, FontStyle.Regular)
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_qty, format_Left)
                ' Items shows t, which counts return rows as well as sold rows.
                c = t
                cRect_qty = New Rectangle(cRect_qty.Left + cRect_qty.Width, cRect_qty.Top, LineItemHeight * 0.4 * 0.4, CurH)
                FontHead1 = New Font(FontName, 10, FontStyle.Bold)
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_qty, format_Left)
            End If
            ' Without a total quantity the summary is skipped and one row of space is left
            ' instead.
            If MBill_Total_Qty = 0 Then CurY = CurY + CurH
            ' The net total box sits in the right 60% of the width less 5 units, beside the
            ' quantity summary. It is three rows tall when a weight is printed and ItmQty is
            ' non-zero, and two rows otherwise. At width 280 it spans 117 to 280.
            If Sales_Print_Ini.Print_Tot_Weight = True And ItmQty <> 0 Then
                cRect_amt = New Rectangle(LineItemHeight - LineItemHeight * 0.6 + 5, CurY, LineItemHeight * 0.6 - 5, CurH * 3)
            Else
                cRect_amt = New Rectangle(LineItemHeight - LineItemHeight * 0.6 + 5, CurY, LineItemHeight * 0.6 - 5, CurH * 2)
            End If

            linePen.Color = Color.Black
            linePen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid

            ' The net total defaults to 12 pt bold. The Print_Bill_Net_Amt ini entry can replace
            ' the font, with an empty name falling back to Times New Roman and a size of 0 or less
            ' to 12.
            FontHead1 = New Font(FontName, 12, FontStyle.Bold)
            With Sales_Print_Ini
                If Val(.Print_Bill_Net_Amt(.Print)) = 1 Then
                    Desc_font = .Print_Bill_Net_Amt(.FontName)
                    If Desc_font = String.Empty Then Desc_font = FontName
                    Desc_Size = Val(.Print_Bill_Net_Amt(.FontSize))
                    If Desc_Size <= 0 Then Desc_Size = 12
                    Desc_Bold = IIf(Val(.Print_Bill_Net_Amt(.FontBold)) <> 0, True, False)
                    Dim Desc_style As FontStyle = FontStyle.Regular
                    If Desc_Bold = True Then Desc_style = FontStyle.Bold
                    FontHead1 = New Font(Desc_font, Desc_Size, Desc_style)
                End If
            End With
            c = "Total : " & RSet(Format(Bill_Net_Amt, Format_AmtWithPaise), 12)

            e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_amt, format_Right)
            ' Two rules 2 units apart mark the top of the total box and one rule marks its bottom,
            ' all full width.
            e.Graphics.DrawLine(linePen, CurX, cRect_amt.Top, LineItemHeight, cRect_amt.Top)
            e.Graphics.DrawLine(linePen, CurX, cRect_amt.Top - 2, LineItemHeight, cRect_amt.Top - 2)
            e.Graphics.DrawLine(linePen, CurX, cRect_amt.Top + cRect_amt.Height, LineItemHeight, cRect_amt.Top + cRect_amt.Height)

            '========================Show Tender Details

            CurY = cRect_amt.Top + cRect_amt.Height + 10
            ' Each payment row shows its tender description, cut or padded to 13 characters plus a
            ' colon, and the amount in the next 30% cell. Every Bill_Paym_TenderCode must exist in
            ' Dv_Tender, which must be sorted on that code. A missing code gives index -1, the row
            ' access raises, and the Catch below reports it.
            If Sales_Print_Ini.Print_Tender_Dtl = True Then
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                linePen.Color = Color.LightGray
                linePen.Color = Color.Black

                FontHead1 = New Font(FontName, 10, FontStyle.Bold)
                For n As Integer = 0 To Dv_Paym.Count - 1
                    Dim uom_row As Integer = Dv_Tender.Find(Dv_Paym(n)("Bill_Paym_TenderCode").ToString)
                    cRect_qty = New Rectangle(CurX, CurY, LineItemHeight * 0.3, CurH)
                    c = LSet(Mid(Dv_Tender(uom_row)("Description").ToString(), 1, 13), 13) + ":"
                    e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_qty, format_Left)

                    cRect_rate = New Rectangle(cRect_qty.Left + cRect_qty.Width, cRect_qty.Top, LineItemHeight * 0.3, CurH)
                    c = RSet(Format(Val(Dv_Paym(n)("Bill_Paym_Amount").ToString), Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_rate, format_Left)
                    CurY = cRect_qty.Top + cRect_qty.Height
                Next
                cRect_SrvChrg = New Rectangle(cRect_desc.Left, cRect_desc.Top + cRect_desc.Height, LineItemHeight, cRect_qty.Top - cRect_desc.Top)

                ' Tender and Balance rows are added only when change was returned. Both use the
                ' right 30% of the width, with a 100-unit label before them.
                If Val(MBill_Paym_Cash_Return) <> 0 Then
                    cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                    cRect_qty = New Rectangle(LineItemHeight - LineItemHeight * 0.3, CurY, LineItemHeight * 0.3, CurH)
                    c = RSet(Format(MBill_Paym_Cash_Tender, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_qty, format_Right)

                    cRect_rate = New Rectangle(cRect_qty.Left - 100, cRect_qty.Top, 100, CurH)
                    c = "Tender :"

                    e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_rate, format_Right)

                    CurY = cRect_qty.Top + cRect_qty.Height
                    '========================Cash Return

                    cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                    cRect_qty = New Rectangle(LineItemHeight - LineItemHeight * 0.3, CurY, LineItemHeight * 0.3, CurH)
                    c = RSet(Format(MBill_Paym_Cash_Return, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_qty, format_Right)

                    cRect_rate = New Rectangle(cRect_qty.Left - 100, cRect_qty.Top, 100, CurH)
                    c = "Balance :"

                    e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_rate, format_Right)
                    CurY = cRect_qty.Top + cRect_qty.Height
                End If

                cRect_SrvChrg = New Rectangle(cRect_SrvChrg.Left, cRect_SrvChrg.Top + cRect_SrvChrg.Height, LineItemHeight, CurY - (cRect_SrvChrg.Top + cRect_SrvChrg.Height))
            End If

            '=====================Print TaxSummary
            If Prop_Print_Tax_Summary = 1 Then
                If Dv_TaxSum.Count > 0 Then
                    CurY = CurY + CurH
                    cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)

                    cRect_tax = New Rectangle(0, CurY, LineItemHeight * 0.15, CurH)
                    cRect_rate = New Rectangle(cRect_tax.Left + cRect_tax.Width, CurY, LineItemHeight * 0.27, CurH)
                    cRect_mrp = New Rectangle(cRect_rate.Left + cRect_rate.Width, CurY, LineItemHeight * 0.17, CurH)
                    cRect_amt = New Rectangle(cRect_mrp.Left + cRect_mrp.Width, CurY, LineItemHeight * 0.17, CurH)
                    cRect_qty = New Rectangle(cRect_amt.Left + cRect_amt.Width, CurY, LineItemHeight * 0.17, CurH)
                    FontHead1 = New Font(FontName, 8, FontStyle.Bold)
                    e.Graphics.DrawString("Tax%", FontHead1, Brushes.Black, cRect_tax, format_Right)
                    e.Graphics.DrawString("Amt", FontHead1, Brushes.Black, cRect_rate, format_Right)
                    e.Graphics.DrawString("Gst", FontHead1, Brushes.Black, cRect_mrp, format_Right)
                    e.Graphics.DrawString("SGst", FontHead1, Brushes.Black, cRect_amt, format_Right)
                    e.Graphics.DrawString("CGst", FontHead1, Brushes.Black, cRect_qty, format_Right)
                    e.Graphics.DrawRectangle(Pens.Gray, cRect_desc)
                    FontHead1 = New Font(FontName, 8, FontStyle.Regular)
                    CurY = CurY + CurH
                    For Yu As Integer = 0 To Dv_TaxSum.Count - 1
                        cRect_tax = New Rectangle(0, CurY, LineItemHeight * 0.15, CurH)
                        cRect_rate = New Rectangle(cRect_tax.Left + cRect_tax.Width, CurY, cRect_desc.Width * 0.27, CurH)
                        cRect_mrp = New Rectangle(cRect_rate.Left + cRect_rate.Width, CurY, cRect_desc.Width * 0.17, CurH)
                        cRect_amt = New Rectangle(cRect_mrp.Left + cRect_mrp.Width, CurY, LineItemHeight * 0.17, CurH)
                        cRect_qty = New Rectangle(cRect_amt.Left + cRect_amt.Width, CurY, LineItemHeight * 0.17, CurH)

                        c = Format(Val(Dv_TaxSum(Yu)("Bill_Vat_Perc") & ""), "#0.00")
                        e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_tax, format_Right)
                        ' The taxable amount is worked back from the net: net minus TCS, packing,
                        ' freight, VAT and the three cess amounts. A row with net 1180, VAT 180
                        ' and nothing else prints 1000.
                        c = Format(Val(Dv_TaxSum(Yu)("Bill_Net_Amt") & "") - Val(Dv_TaxSum(Yu)("Bill_TCS_Amt") & "") - Val(Dv_TaxSum(Yu)("Bill_Packing_Amt") & "") - Val(Dv_TaxSum(Yu)("Bill_Freight_Amt") & "") - Val(Dv_TaxSum(Yu)("Bill_Vat_Amt") & "") - Val(Dv_TaxSum(Yu)("Bill_Cess_Amt") & "") - Val(Dv_TaxSum(Yu)("Bill_AddlCess_Amt") & "") - Val(Dv_TaxSum(Yu)("Bill_OthCess_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_rate, format_Right)
                        c = Format(Val(Dv_TaxSum(Yu)("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_mrp, format_Right)
                        c = Format(Val(Dv_TaxSum(Yu)("bill_sgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_amt, format_Right)
                        c = Format(Val(Dv_TaxSum(Yu)("bill_cgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_qty, format_Right)
                        CurY = CurY + CurH
                        ' A non-zero cess adds a sub-row with its rate after "+ Cess" in the Tax%
                        ' column and its amount under Gst. When additional cess is also non-zero,
                        ' its label and amount go in the SGst and CGst columns.
                        If Val(Dv_TaxSum(Yu)("Bill_Cess_Amt") & "") <> 0 Then
                            cRect_tax = New Rectangle(0, CurY, LineItemHeight * 0.15, CurH)
                            cRect_rate = New Rectangle(cRect_tax.Left + cRect_tax.Width, CurY, cRect_desc.Width * 0.27, CurH)
                            cRect_mrp = New Rectangle(cRect_rate.Left + cRect_rate.Width, CurY, cRect_desc.Width * 0.17, CurH)
                            cRect_amt = New Rectangle(cRect_mrp.Left + cRect_mrp.Width, CurY, LineItemHeight * 0.17, CurH)
                            cRect_qty = New Rectangle(cRect_amt.Left + cRect_amt.Width, CurY, LineItemHeight * 0.17, CurH)

                            c = "+ Cess "
                            c = c & Format(Val(Dv_TaxSum(Yu)("Bill_Cess_Perc") & ""), "#0.00")
                            e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_tax, format_Right)

                            c = Format(Val(Dv_TaxSum(Yu)("Bill_Cess_Amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_mrp, format_Right)
                            If Val(Dv_TaxSum(Yu)("Bill_AddlCess_Amt") & "") <> 0 Then
                                c = "Addl Cess"
                                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_amt, format_Right)
                                c = Format(Val(Dv_TaxSum(Yu)("Bill_AddlCess_Amt") & ""), Format_AmtWithPaise)
                                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_qty, format_Right)
                            End If
                            CurY = CurY + CurH
                        End If
                    Next
                End If
            End If

            ' Savings are cleared when the you-have-saved option is off. The row appears only for
            ' a positive figure, so a zero or negative saving prints nothing.
            If Val(Config_Var_Print_U_Have_Saved_Value) = 0 Then MBill_Cash_Disc_Amt = 0
            If Val(MBill_Cash_Disc_Amt) > 0 Then
                CurY = CurY + CurH
                c = "You have Saved "
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight * 0.4, CurH)
                FontHead1 = New Font(FontName, 10, FontStyle.Regular)
                e.Graphics.DrawRectangle(Pens.Gray, cRect_desc)
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Left)

                c = Format(MBill_Cash_Disc_Amt, Format_AmtWithPaise)
                ' The caption takes 40% of the width and the amount the rest. Both cells are
                ' outlined in grey, and the figure is in 12 pt bold.
                cRect_desc = New Rectangle(cRect_desc.Left + cRect_desc.Width, CurY, LineItemHeight - cRect_desc.Width, CurH)
                FontHead1 = New Font(FontName, 12, FontStyle.Bold)
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Left)
                e.Graphics.DrawRectangle(Pens.Gray, cRect_desc)

                CurY = CurY + CurH

            End If
            '==========Cust_Info
            Dim MOs_Amt As Double
            FontHead1 = New Font(FontName, 8, FontStyle.Regular)
            ' Customer details use only the first Dv_Cust row. The Cust ID row always takes a
            ' line, left blank when the ID is empty. The name takes a line only when set. The
            ' address and phone lines need both a value and their ini flag, and
            ' Print_Cust_PlaceCity controls both Cust_Address_3 and Cust_Place.
            If Dv_Cust.Count > 0 Then
                CurY = CurY + CurH
                c = ""
                If Dv_Cust(0)("Cust_Id").ToString <> String.Empty Then
                    c = "Cust ID : " & Mid(Dv_Cust(0)("Cust_Id").ToString, 1, LineItemHeight)
                End If
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                FontHead1 = New Font(FontName, 8, FontStyle.Bold)
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Left)
                CurY = CurY + CurH
                If Dv_Cust(0)("Cust_Name").ToString <> String.Empty Then
                    c = Mid(Dv_Cust(0)("Cust_Name").ToString, 1, LineItemHeight)
                    cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                    e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Left)
                    CurY = CurY + CurH
                End If

                FontHead1 = New Font(FontName, 8, FontStyle.Regular)
                If Sales_Print_Ini.Print_Cust_Address1 = True Then
                    If Dv_Cust(0)("Cust_Address_1").ToString <> String.Empty Then
                        c = Mid(Dv_Cust(0)("Cust_Address_1").ToString, 1, LineItemHeight)
                        cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                        e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Left)
                        CurY = CurY + CurH
                    End If
                End If
                If Sales_Print_Ini.Print_Cust_Address2 = True Then
                    If Dv_Cust(0)("Cust_Address_2").ToString <> String.Empty Then
                        c = Mid(Dv_Cust(0)("Cust_Address_2").ToString, 1, LineItemHeight)
                        cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                        e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Left)
                        CurY = CurY + CurH
                    End If
                End If
                If Sales_Print_Ini.Print_Cust_PlaceCity = True Then
                    If Dv_Cust(0)("Cust_Address_3").ToString <> String.Empty Then
                        c = Mid(Dv_Cust(0)("Cust_Address_3").ToString, 1, LineItemHeight)
                        cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                        e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Left)
                        CurY = CurY + CurH
                    End If

                    If Dv_Cust(0)("Cust_Place").ToString <> String.Empty Then
                        c = Mid(Dv_Cust(0)("Cust_Place").ToString, 1, LineItemHeight)
                        cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                        e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Left)
                        CurY = CurY + CurH
                    End If
                End If

                If Sales_Print_Ini.Print_Cust_Phone = True Then
                    If Dv_Cust(0)("Cust_Mobile").ToString <> String.Empty Then
                        c = Mid(Dv_Cust(0)("Cust_Mobile").ToString, 1, LineItemHeight)
                        cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                        e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Left)
                        CurY = CurY + CurH
                    End If

                End If
                '=============Pending Outstanding
                If Prop_Pending_Outstanding And Dv_CustOut_Pend.Count > 0 Then
                    If Val(Dv_CustOut_Pend(0)("out_Amt").ToString & "") <> 0 Then
                        c = "Outstanding : " & Format(Val(Dv_CustOut_Pend(0)("out_Amt").ToString & ""), Format_AmtWithPaise)
                        cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                        e.Graphics.DrawString(c, New Font(FontName, 10, FontStyle.Bold), Brushes.Black, cRect_desc, format_Left)
                        CurY = CurY + CurH
                    End If
                End If
                '=============Pending Due
                If Prop_Pending_Due And Dv_CustDue_Pend.Count > 0 Then
                    If Val(Dv_CustDue_Pend(0)("due_Amt").ToString & "") <> 0 Then
                        c = "Due Pending : " & Format(Val(Dv_CustDue_Pend(0)("due_Amt").ToString & ""), Format_AmtWithPaise)
                        cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                        e.Graphics.DrawString(c, New Font(FontName, 10, FontStyle.Bold), Brushes.Black, cRect_desc, format_Left)
                        CurY = CurY + CurH
                    End If
                End If

                '=============Loyalty
                '----------Point Summary
                If Val(Config_Var_Print_Loyalty_Value) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then
                    CurY = CurY + CurH
                    cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                    cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH * 2)
                    cRect_qty = New Rectangle(CurX, CurY, LineItemHeight * 0.4, CurH)

                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then

                        c = "Points Opening"
                        e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_qty, format_Left)

                        cRect_rate = New Rectangle(cRect_qty.Left + cRect_qty.Width, cRect_qty.Top, LineItemHeight * 0.3, CurH)
                        c = "Earned"
                        e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_rate, format_Left)

                        cRect_mrp = New Rectangle(cRect_rate.Left + cRect_rate.Width, cRect_rate.Top, LineItemHeight * 0.3, CurH)
                        c = "Closing"
                    Else
                        cRect_mrp = New Rectangle(CurX, CurY, LineItemHeight * 0.4, CurH)
                        c = "Total Points"
                    End If
                    e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_mrp, format_Left)
                    ' The caption row and the value row below it each take CurH, and the values
                    ' use 10 pt bold.
                    CurY = cRect_qty.Top + cRect_qty.Height

                    cRect_qty = New Rectangle(CurX, CurY, LineItemHeight * 0.4, CurH)
                    FontHead1 = New Font(FontName, 10, FontStyle.Bold)

                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        'LoyaPoint
                        c = String.Empty
                        If Dv_Loyprg_Head.Count > 0 Then
                            c = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                        End If
                        ' The opening is derived only when the head points are non-zero. With no
                        ' head row, the opening cell stays blank even when detail points exist.
                        If Dv_Loyprg_Dtl.Count > 0 And Val(c) <> 0 Then
                            c = Val(c) - Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                        End If
                        If Val(c) = 0 Then c = String.Empty
                        e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_qty, format_Left)

                        cRect_rate = New Rectangle(cRect_qty.Left + cRect_qty.Width, cRect_qty.Top, LineItemHeight * 0.3, CurH)
                        'LoyaPoint
                        c = String.Empty
                        If Dv_Loyprg_Dtl.Count > 0 Then
                            c = Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                        End If
                        If Val(c) = 0 Then c = String.Empty
                        e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_rate, format_Left)

                        cRect_mrp = New Rectangle(cRect_rate.Left + cRect_rate.Width, cRect_rate.Top, LineItemHeight * 0.3, CurH)
                    Else
                        cRect_mrp = New Rectangle(CurX, CurY, LineItemHeight * 0.4, CurH)
                    End If
                    'LoyaPoint
                    c = String.Empty
                    If Dv_Loyprg_Head.Count > 0 Then
                        c = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                    End If
                    If Val(c) = 0 Then c = String.Empty
                    e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_mrp, format_Left)
                    FontHead1 = New Font(FontName, 8, FontStyle.Regular)
                    CurY = cRect_qty.Top + cRect_qty.Height

                End If
            End If

            '======================I.Fill Customer Offers
            If Msg2 <> String.Empty Then
                CurY = CurY + 10
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                linePen.Color = Color.Gray
                e.Graphics.DrawRectangle(linePen, cRect_desc)
                FontHead1 = New Font(FontName, 10, FontStyle.Bold)
                c = "Customer Offers"
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Left)

                CurY = cRect_desc.Top + cRect_desc.Height
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                linePen.Color = Color.LightGray
                e.Graphics.FillRectangle(linePen.Brush, cRect_desc)
                linePen.Color = Color.Gray
                e.Graphics.DrawRectangle(linePen, cRect_desc)

                '------Customer Offer Item head
                cRect_rate = New Rectangle(CurX, CurY, 40, CurH)
                cRect_mrp = New Rectangle(cRect_rate.Left + cRect_rate.Width, cRect_rate.Top, (LineItemHeight - 40) * 0.7, CurH)
                cRect_qty = New Rectangle(cRect_mrp.Left + cRect_mrp.Width, cRect_mrp.Top, LineItemHeight - cRect_rate.Width - cRect_mrp.Width, CurH)

                c = "Sno."
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_rate, format_Left)
                c = "Customer Offer List"
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_mrp, format_Left)
                c = "BillQty"
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_qty, format_Left)
                FontHead1 = New Font(FontName, 8, FontStyle.Regular)

                ' Each Msg2 line splits on "-+-" into the row number, the offer text and the
                ' billed quantity, and each goes in the matching caption column.
                LineItem = Split(Msg2, vbNewLine)
                For j = 0 To UBound(LineItem)
                    CurY = CurY + CurH
                    LineItem2 = Split(LineItem(j), "-+-")
                    Item_Name = Trim(LineItem2(0))
                    Temp_Qty = Trim(LineItem2(1))
                    c = Trim(LineItem2(2))

                    cRect_rate = New Rectangle(CurX, CurY, 40, CurH)
                    cRect_mrp = New Rectangle(cRect_rate.Left + cRect_rate.Width, cRect_rate.Top, (LineItemHeight - 40) * 0.7, CurH)
                    cRect_qty = New Rectangle(cRect_mrp.Left + cRect_mrp.Width, cRect_mrp.Top, LineItemHeight - cRect_rate.Width - cRect_mrp.Width, CurH)

                    e.Graphics.DrawString(Item_Name, FontHead1, Brushes.Black, cRect_rate, format_Left)
                    e.Graphics.DrawString(Temp_Qty, FontHead1, Brushes.Black, cRect_mrp, format_Left)
                    e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_qty, format_Left)
                Next
                cRect_desc = New Rectangle(CurX, cRect_desc.Top, LineItemHeight, cRect_qty.Top + cRect_qty.Height - cRect_desc.Top)
                e.Graphics.DrawRectangle(linePen, cRect_desc)
                CurY = cRect_desc.Top + cRect_desc.Height
            End If
            '-------Delivery Item
            If Dv_Deliv.Count > 0 Then
                If Dv_Crate.Count > 0 Or Msg <> String.Empty Or Val(Dv_Deliv(0)("Deliv_By").ToString) > 0 Or Dv_Deliv(0)("deliv_remarks").ToString <> String.Empty Then
                    CurY = CurY + CurH
                    cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                    linePen.Color = Color.Gray
                    FontHead1 = New Font(FontName, 10, FontStyle.Bold)
                    c = "Home Delivery Bill"
                    e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Left)
                    CurY = cRect_desc.Top + cRect_desc.Height

                    FontHead1 = New Font(FontName, 8, FontStyle.Regular)
                    ' Delivered items are listed from Msg in a 50/17/13 layout, with Product, Rate
                    ' and Qty captions between two rules and a closing rule under the last line.
                    If Msg <> String.Empty Then
                        cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                        linePen.Color = Color.Gray
                        FontHead1 = New Font(FontName, 10, FontStyle.Bold)
                        c = "Delivered Product List"
                        e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Left)
                        CurY = cRect_desc.Top + cRect_desc.Height

                        cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                        linePen.Color = Color.Black

                        e.Graphics.DrawLine(linePen, CurX, cRect_desc.Top, LineItemHeight, cRect_desc.Top)
                        linePen.DashStyle = Drawing2D.DashStyle.Solid
                        e.Graphics.DrawLine(linePen, CurX, cRect_desc.Top + cRect_desc.Height, LineItemHeight, cRect_desc.Top + cRect_desc.Height)

                        '------Delivery Item head
                        cRect_desc = New Rectangle(CurX, CurY, LineItemHeight * 0.5, CurH)
                        cRect_rate = New Rectangle(cRect_desc.Left + cRect_desc.Width, cRect_desc.Top, LineItemHeight * 0.17, CurH)
                        cRect_qty = New Rectangle(cRect_rate.Left + cRect_rate.Width, cRect_rate.Top, LineItemHeight * 0.13, CurH)

                        c = "Product"
                        e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Left)
                        c = "Rate"
                        e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_rate, format_Right)
                        c = "Qty"
                        e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_qty, format_Right)
                        FontHead1 = New Font(FontName, 8, FontStyle.Regular)

                        LineItem = Split(Msg, vbNewLine)
                        For j = 0 To UBound(LineItem)
                            CurY = CurY + CurH
                            LineItem2 = Split(LineItem(j), "-+-")
                            Item_Name = Trim(LineItem2(0))
                            rate = Trim(LineItem2(1))
                            Temp_Qty = Trim(LineItem2(2))

                            cRect_desc = New Rectangle(CurX, CurY, LineItemHeight * 0.5, CurH)
                            cRect_rate = New Rectangle(cRect_desc.Left + cRect_desc.Width, cRect_desc.Top, LineItemHeight * 0.17, CurH)
                            cRect_qty = New Rectangle(cRect_rate.Left + cRect_rate.Width, cRect_rate.Top, LineItemHeight * 0.13, CurH)

                            e.Graphics.DrawString(Item_Name, FontHead1, Brushes.Black, cRect_desc, format_Left)
                            e.Graphics.DrawString(Format(Val(rate), Format_AmtWithPaise), FontHead1, Brushes.Black, cRect_rate, format_Right)
                            e.Graphics.DrawString(Temp_Qty, FontHead1, Brushes.Black, cRect_qty, format_Right)
                        Next
                        cRect_desc = New Rectangle(CurX, cRect_desc.Top, LineItemHeight, cRect_qty.Top + cRect_qty.Height - cRect_desc.Top)

                        e.Graphics.DrawLine(linePen, CurX, cRect_desc.Top + cRect_desc.Height, LineItemHeight, cRect_desc.Top + cRect_desc.Height)
                    End If

                    ' The delivery person is looked up in Dv_DelivBoy by Deliv_By, and LSet fits
                    ' the name to exactly 20 characters, padding or cutting it. The row starts
                    ' under the last cRect_desc, which is the section title when no delivered list
                    ' was printed.
                    If Val(Dv_Deliv(0)("Deliv_By").ToString) > 0 Then
                        CurY = cRect_desc.Top + cRect_desc.Height
                        cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)

                        linePen.Color = Color.Black
                        e.Graphics.DrawLine(linePen, CurX, cRect_desc.Top + cRect_desc.Height, LineItemHeight, cRect_desc.Top + cRect_desc.Height)
                        '------Deliv Boy
                        cRect_rate = New Rectangle(CurX, CurY, 78, CurH)
                        cRect_qty = New Rectangle(cRect_rate.Left + cRect_rate.Width, cRect_rate.Top, LineItemHeight - cRect_rate.Width, CurH)
                        uom = Dv_DelivBoy.Find(Val(Dv_Deliv(0)("Deliv_By").ToString))
                        c = "Deliv Boy"
                        FontHead1 = New Font(FontName, 10, FontStyle.Bold)
                        linePen.Color = Color.Gray
                        e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_rate, format_Left)
                        c = LSet(Dv_DelivBoy(uom)("DelBoy_Name").ToString, 20)
                        FontHead1 = New Font(FontName, 8, FontStyle.Bold)
                        e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_qty, format_Left)
                        FontHead1 = New Font(FontName, 8, FontStyle.Regular)
                    End If

                    ' Remarks get the same 78-unit label cell. They are also fitted to 20
                    ' characters and printed in 12 pt bold.
                    If Dv_Deliv(0)("deliv_remarks").ToString <> String.Empty Then
                        CurY = cRect_desc.Top + cRect_desc.Height
                        cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)

                        linePen.Color = Color.Gray
                        e.Graphics.DrawLine(linePen, CurX, cRect_desc.Top + cRect_desc.Height, LineItemHeight, cRect_desc.Top + cRect_desc.Height)
                        '------Deliv Remarks
                        cRect_rate = New Rectangle(CurX, CurY, 78, CurH)
                        cRect_qty = New Rectangle(cRect_rate.Left + cRect_rate.Width, cRect_rate.Top, LineItemHeight - cRect_rate.Width, CurH)
                        c = "Deliv Rem"
                        FontHead1 = New Font(FontName, 10, FontStyle.Bold)
                        linePen.Color = Color.Gray
                        e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_rate, format_Left)
                        c = LSet(Dv_Deliv(0)("deliv_remarks").ToString, 20)
                        FontHead1 = New Font(FontName, 12, FontStyle.Bold)
                        e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_qty, format_Left)
                        FontHead1 = New Font(FontName, 8, FontStyle.Regular)
                    End If


                    ' Crate IDs from every Dv_Crate row are joined with commas, for example
                    ' 12,15,18, and printed beside a boxed Crate label. The whole row is outlined
                    ' in grey.
                    If Dv_Crate.Count > 0 Then
                        CurY = cRect_desc.Top + cRect_desc.Height
                        cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)

                        linePen.Color = Color.Gray
                        e.Graphics.DrawRectangle(linePen, cRect_desc)

                        '------back head
                        cRect_rate = New Rectangle(CurX, CurY, 60, CurH)
                        cRect_qty = New Rectangle(cRect_rate.Left + cRect_rate.Width, cRect_rate.Top, LineItemHeight - cRect_rate.Width, CurH)

                        c = "Crate"
                        FontHead1 = New Font(FontName, 10, FontStyle.Bold)
                        linePen.Color = Color.Gray
                        e.Graphics.DrawRectangle(linePen, cRect_rate)
                        e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_rate, format_Left)

                        '------Crate Id

                        c = ""
                        For cr As Integer = 0 To Dv_Crate.Count - 1
                            If c <> "" Then c = c & ","
                            c = c & Dv_Crate(cr)("Crate_Id")
                        Next
                        FontHead1 = New Font(FontName, 8, FontStyle.Bold)
                        e.Graphics.DrawString(c, New Font(FontHead1.Name, 10, FontStyle.Bold), Brushes.Black, cRect_qty, format_Left)
                        FontHead1 = New Font(FontName, 8, FontStyle.Regular)
                    End If
                    CurY = cRect_desc.Top + cRect_desc.Height
                End If
            End If
            ' A note prints only when the first Dv_Note row has text. It appears in a grey box two
            ' rows tall with a 78-unit Note label, and the note is fitted to 20 characters in 16
            ' pt bold.
            If Dv_Note.Count > 0 Then
                If Dv_Note(0)("Bill_Note").ToString <> String.Empty Then
                    CurY = CurY + 10
                    cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH * 2)
                    linePen.Color = Color.Gray
                    e.Graphics.DrawRectangle(linePen, cRect_desc)

                    '------back head
                    cRect_rate = New Rectangle(CurX, CurY, 78, CurH * 2)
                    cRect_qty = New Rectangle(cRect_rate.Left + cRect_rate.Width, cRect_rate.Top, LineItemHeight - cRect_rate.Width, CurH * 2)

                    c = "Note"
                    FontHead1 = New Font(FontName, 10, FontStyle.Bold)
                    linePen.Color = Color.Gray
                    e.Graphics.DrawRectangle(linePen, cRect_rate)
                    e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_rate, format_Left)

                    c = LSet(Dv_Note(0)("Bill_Note").ToString, 20)
                    FontHead1 = New Font(FontName, 16, FontStyle.Bold)
                    e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_qty, format_Left)
                    FontHead1 = New Font(FontName, 8, FontStyle.Regular)

                    CurY = cRect_desc.Top + cRect_desc.Height
                End If
            End If
            '=================PassItemList
            If MSgRemind <> String.Empty Then
                CurY = CurY + CurH
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                linePen.Color = Color.Gray
                FontHead1 = New Font(FontName, 10, FontStyle.Bold)
                c = "Pass Item List"
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Left)
                CurY = cRect_desc.Top + cRect_desc.Height

                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                linePen.Color = Color.LightGray
                linePen.Color = Color.Black
                e.Graphics.DrawLine(linePen, CurX, cRect_desc.Top, LineItemHeight, cRect_desc.Top)
                linePen.DashStyle = Drawing2D.DashStyle.Solid
                e.Graphics.DrawLine(linePen, CurX, cRect_desc.Top + cRect_desc.Height, LineItemHeight, cRect_desc.Top + cRect_desc.Height)

                '------Pass Item head
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight * 0.5, CurH)
                cRect_qty = New Rectangle(cRect_desc.Left + cRect_desc.Width, cRect_desc.Top, LineItemHeight * 0.13, CurH)
                cRect_amt = New Rectangle(cRect_qty.Left + cRect_qty.Width, cRect_qty.Top, LineItemHeight * 0.2, CurH)

                c = "Product"
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Left)
                c = "Qty"
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_qty, format_Right)
                c = "Amt"
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_amt, format_Right)
                FontHead1 = New Font(FontName, 8, FontStyle.Regular)

                ' Each MSgRemind line splits into name, quantity and net amount. The amount goes
                ' back through Val before it is formatted.
                LineItem = Split(MSgRemind, vbNewLine)
                For j = 0 To UBound(LineItem)
                    CurY = CurY + CurH
                    LineItem2 = Split(LineItem(j), "-+-")
                    Item_Name = Trim(LineItem2(0))
                    Temp_Qty = Trim(LineItem2(1))
                    item_Amt = Trim(LineItem2(2))

                    cRect_desc = New Rectangle(CurX, CurY, LineItemHeight * 0.5, CurH)
                    cRect_qty = New Rectangle(cRect_desc.Left + cRect_desc.Width, cRect_desc.Top, LineItemHeight * 0.13, CurH)
                    cRect_amt = New Rectangle(cRect_qty.Left + cRect_qty.Width, cRect_qty.Top, LineItemHeight * 0.2, CurH)

                    e.Graphics.DrawString(Item_Name, FontHead1, Brushes.Black, cRect_desc, format_Left)
                    e.Graphics.DrawString(Format(Val(item_Amt), Format_AmtWithPaise), FontHead1, Brushes.Black, cRect_amt, format_Right)
                    e.Graphics.DrawString(Temp_Qty, FontHead1, Brushes.Black, cRect_qty, format_Right)
                Next

                cRect_desc = New Rectangle(CurX, cRect_desc.Top, LineItemHeight, cRect_qty.Top + cRect_qty.Height - cRect_desc.Top)
                e.Graphics.DrawLine(linePen, CurX, cRect_desc.Top + cRect_desc.Height, LineItemHeight, cRect_desc.Top + cRect_desc.Height)

                CurY = cRect_desc.Top + cRect_desc.Height
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                linePen.Color = Color.Gray
                e.Graphics.DrawLine(linePen, CurX, cRect_desc.Top + cRect_desc.Height, LineItemHeight, cRect_desc.Top + cRect_desc.Height)

                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight * 0.5, CurH)
                cRect_amt = New Rectangle(cRect_desc.Left + cRect_desc.Width, cRect_desc.Top, LineItemHeight * 0.33, CurH)

                ' The pass list total is MMrp_Amt.
                c = RSet(Format(MMrp_Amt, Format_AmtWithPaise), 10)
                FontHead1 = New Font(FontName, 10, FontStyle.Bold)

                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_amt, format_Right)
                FontHead1 = New Font(FontName, 8, FontStyle.Regular)
            End If
            ' Footer messages print in 8 pt bold, each centred on its own 15-unit row. An empty
            ' Message_ entry is skipped without leaving a gap, so only set messages take space.
            FontHead1 = New Font(FontName, 8, FontStyle.Bold)


            CurH = 15
            If Sales_Print_Ini.Message_1 <> "" Then
                CurY = CurY + CurH
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                c = Sales_Print_Ini.Message_1
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Center)
            End If
            If Sales_Print_Ini.Message_2 <> "" Then
                CurY = CurY + CurH
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                c = Sales_Print_Ini.Message_2
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Center)
            End If
            If Sales_Print_Ini.Message_3 <> "" Then
                CurY = CurY + CurH
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                c = Sales_Print_Ini.Message_3
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Center)
            End If
            If Sales_Print_Ini.Message_4 <> "" Then
                CurY = CurY + CurH
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                c = Sales_Print_Ini.Message_4
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Center)
            End If
            If Sales_Print_Ini.Message_5 <> "" Then
                CurY = CurY + CurH
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                c = Sales_Print_Ini.Message_5
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Center)
            End If
            If Sales_Print_Ini.Message_6 <> "" Then
                CurY = CurY + CurH
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                c = Sales_Print_Ini.Message_6
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Center)
            End If
            If Sales_Print_Ini.Message_7 <> "" Then
                CurY = CurY + CurH
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                c = Sales_Print_Ini.Message_7
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Center)
            End If
            If Sales_Print_Ini.Message_8 <> "" Then
                CurY = CurY + CurH
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                c = Sales_Print_Ini.Message_8
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Center)
            End If
            If Sales_Print_Ini.Message_9 <> "" Then
                CurY = CurY + CurH
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                c = Sales_Print_Ini.Message_9
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Center)
            End If
            If Sales_Print_Ini.Message_10 <> "" Then
                CurY = CurY + CurH
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                c = Sales_Print_Ini.Message_10
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Center)
            End If
            If Sales_Print_Ini.Message_11 <> "" Then
                CurY = CurY + CurH
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                c = Sales_Print_Ini.Message_11
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Center)
            End If
            If Sales_Print_Ini.Message_12 <> "" Then
                CurY = CurY + CurH
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                c = Sales_Print_Ini.Message_12
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Center)
            End If
            If Sales_Print_Ini.Message_13 <> "" Then
                CurY = CurY + CurH
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                c = Sales_Print_Ini.Message_13
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Center)
            End If
            If Sales_Print_Ini.Message_14 <> "" Then
                CurY = CurY + CurH
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                c = Sales_Print_Ini.Message_14
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Center)
            End If
            If Sales_Print_Ini.Message_15 <> "" Then
                CurY = CurY + CurH
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                c = Sales_Print_Ini.Message_15
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Center)
            End If
            If Sales_Print_Ini.Message_16 <> "" Then
                CurY = CurY + CurH
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                c = Sales_Print_Ini.Message_16
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Center)
            End If
            If Sales_Print_Ini.Message_17 <> "" Then
                CurY = CurY + CurH
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                c = Sales_Print_Ini.Message_17
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Center)
            End If
            If Sales_Print_Ini.Message_18 <> "" Then
                CurY = CurY + CurH
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                c = Sales_Print_Ini.Message_18
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Center)
            End If
            If Sales_Print_Ini.Message_19 <> "" Then
                CurY = CurY + CurH
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                c = Sales_Print_Ini.Message_19
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Center)
            End If
            If Sales_Print_Ini.Message_20 <> "" Then
                CurY = CurY + CurH
                cRect_desc = New Rectangle(CurX, CurY, LineItemHeight, CurH)
                c = Sales_Print_Ini.Message_20
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Center)
            End If
            ' A barcode prints when Prop_Print_Barcode_Height is positive. A height below 10 is
            ' raised to 10 and stored back, so the raised value stays for later bills. The barcode
            ' is placed in the middle half of the width, two rows below the messages.
            If Val(Prop_Print_Barcode_Height) > 0 Then
                CurY = CurY + CurH * 2
                If Val(Prop_Print_Barcode_Height) < 10 Then Prop_Print_Barcode_Height = 10
                cRect_desc = New Rectangle(LineItemHeight * 0.25 + CurX, CurY, LineItemHeight * 0.5, Prop_Print_Barcode_Height)
                Dim oC1Barcode As New C1.Win.C1BarCode.C1BarCode
                oC1Barcode.CodeType = C1.Win.C1BarCode.CodeTypeEnum.Ansi39x
                oC1Barcode.SizeMode = PictureBoxSizeMode.AutoSize
                ' The bill number is encoded, with "99" put in front when
                ' Prop_Print_Barcode_DeliveryBills is on. Bill 1234 then encodes 991234, and the
                ' caption under the image reads "* 991234 *".
                oC1Barcode.Text = Trim(Dv_Head(0)("Bill_No").ToString)
                If Prop_Print_Barcode_DeliveryBills = True Then
                    oC1Barcode.Text = "99" & oC1Barcode.Text
                End If
                ' The Using block disposes the barcode image once it is drawn. The control itself
                ' is disposed after its text has been read for the caption.
                Using Barcode_Image As Image = oC1Barcode.Image
                    e.Graphics.DrawImage(Barcode_Image, cRect_desc)
                End Using
                cRect_desc = New Rectangle(cRect_desc.Left, cRect_desc.Top + cRect_desc.Height + 5, cRect_desc.Width, CurH)
                c = "* " & oC1Barcode.Text.ToString & " *"
                oC1Barcode.Dispose()
                FontHead1 = New Font(FontName, 10, FontStyle.Bold)
                e.Graphics.DrawString(c, FontHead1, Brushes.Black, cRect_desc, format_Center)

                CurY = cRect_desc.Top + cRect_desc.Height
            End If

            '===========UPI QR code
            If Val(Dv_Head(0)("Bill_Cust_Code").ToString) <> 0 Then
                If Dv_CustDue_Pend.Count > 0 AndAlso Val(Dv_CustDue_Pend(0)("due_Amt").ToString & "") <> 0 Then
                    If Sales_Print_Ini.UPIImage <> String.Empty Or Cfg_UPI_ID <> "" Then
                        If Sales_Print_Ini.UPIImage_Width <> 0 Then Prop_UPI_QR_height = Sales_Print_Ini.UPIImage_Width
                        If Sales_Print_Ini.UPIImage_Top = 0 Then Sales_Print_Ini.UPIImage_Top = 10
                        If Sales_Print_Ini.UPIImage_Left = 0 Then Sales_Print_Ini.UPIImage_Left = (LineItemHeight - Prop_UPI_QR_height) / 2
                        If Sales_Print_Ini.UPIImage_Width = 0 Then Sales_Print_Ini.UPIImage_Width = Prop_UPI_QR_height
                        If Sales_Print_Ini.UPIImage_Height = 0 Then Sales_Print_Ini.UPIImage_Height = Prop_UPI_QR_height

                        CurY = CurY + Sales_Print_Ini.UPIImage_Top
                        Dim UPIImg As Image = Nothing
                        ' With a UPI ID set, the QR comes from MyQrCode.Get_UPI_QR_Code for the
                        ' due amount; otherwise the static image file is loaded. Either image is
                        ' disposed after drawing.
                        If Cfg_UPI_ID <> "" Then UPIImg = MyQrCode.Get_UPI_QR_Code(Cfg_UPI_ID, Val(Dv_CustDue_Pend(0)("due_Amt").ToString & ""), "")
                        If Cfg_UPI_ID = "" Then UPIImg = System.Drawing.Image.FromFile(Sales_Print_Ini.UPIImage)
                        cRect_desc = New Rectangle(Sales_Print_Ini.UPIImage_Left, CurY, IIf(Sales_Print_Ini.UPIImage_Width <> 0, Sales_Print_Ini.UPIImage_Width, LineItemHeight - Sales_Print_Ini.UPIImage_Left), IIf(Sales_Print_Ini.UPIImage_Height <> 0, Sales_Print_Ini.UPIImage_Height, 50))
                        e.Graphics.DrawImage(UPIImg, cRect_desc)
                        UPIImg.Dispose()
                    End If
                End If
            End If

            '===========Footer Image
            If Sales_Print_Ini.FooterImage <> String.Empty Then
                CurY = CurY + Sales_Print_Ini.FooterImage_Top
                Dim Img As System.Drawing.Image = System.Drawing.Image.FromFile(Sales_Print_Ini.FooterImage)
                cRect_desc = New Rectangle(Sales_Print_Ini.FooterImage_Left, CurY, IIf(Sales_Print_Ini.FooterImage_Width <> 0, Sales_Print_Ini.FooterImage_Width, LineItemHeight - Sales_Print_Ini.FooterImage_Left), IIf(Sales_Print_Ini.FooterImage_Height <> 0, Sales_Print_Ini.FooterImage_Height, 50))
                e.Graphics.DrawImage(Img, cRect_desc)
                Img.Dispose()
            End If
            '===========Bottom Skip
            For i As Integer = 0 To Sales_Print_Ini.Bottom_Skip
                CurY = CurY + CurH
            Next
            e.Graphics.DrawString("", FontHead1, Brushes.Black, CurX, CurY)

        Catch ex As Exception
            ' Any exception ends the page after ShowErrorMsg reports it. What was drawn before the
            ' failure stays on the page, and nothing after it is printed.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_03", ex, "", vbCritical)
            Exit Sub
        Finally

        End Try
    End Sub

End Class
