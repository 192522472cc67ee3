' Draws one page of a sales tax invoice with GDI+ inside a PrintDocument PrintPage event, reading
' the bill from shared DataViews (Dv_Head, Dv_Dtl, Dv_Cust, Dv_Item, Dv_Batch, Dv_Variant,
' Dv_Paym, Dv_Tender) and layout settings from Sales_Print_Ini. Every call redraws the logo,
' company block, customer and invoice details and the column headings, then prints item rows until
' the next row would reach the footer band. If rows remain, it saves the resume row and serial
' count in More_Page_CurRow and More_Page_Sno, asks for another page and returns, and the next
' call carries on from there. Only the call that reaches the last row prints the tender lines,
' totals, amount in words, closing messages and signature line, and sets PC_Height.
Imports System.Drawing.Printing

Partial Public Class Cls_Print


    ''' <summary>
    ''' The sender is cast to PrintDocument to read the paper height, so it must be the document
    ''' raising the event. More_Page_CurRow and More_Page_Sno set where the item loop starts, so
    ''' they must point at the first row for a fresh bill; this method puts them back to 0 once
    ''' every row has printed.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_12(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        'Bill 12
        Dim Pagewidth As Integer = e.MarginBounds.Width
        Dim X0 As Integer = 0
        Dim Y0 As Integer = 0
        ' LineHeight is the unit for header line spacing, row rectangles and the footer band,
        ' which is measured in multiples of it up from the bottom of the paper.
        Dim LineHeight As Integer = 15
        Dim Font_Name As String = "Verdana"
        Dim Font_Size As Double

        Dim SF1 As New StringFormat
        Dim SF2 As New StringFormat
        Dim SF3 As New StringFormat
        Dim Rect0 As New Rectangle
        Dim R1, R2, R3 As New Rectangle
        Dim BackColor As String
        Dim ForeColor As String
        Dim IsHeader As Boolean
        Dim IsBold As Boolean
        Dim Is_Border As Boolean
        Dim Underline As Boolean
        Dim Align As String = ""
        Dim Wid As Integer

        Dim D0 As Font
        Dim FNT_Name As String
        Dim FNT_Size As Double
        Dim FNT_Bold As Boolean
        Dim FNT_Fore_Color As System.Drawing.Color

        Dim BDR_Pen As System.Drawing.Pen = New Pen(Color.Gray, 1)
        Dim Msg As String
        Dim I As Integer = 0
        Dim It_Code As Int64
        Dim It_Name As String
        Dim It_Qty As Double
        Dim It_MRP, It_Rate As Double
        Dim It_TaxPerc As Double
        Dim It_Amt, ItTot_Amt, It_GrAmt, It_TaxAmt As Double
        Dim It_Cess_Perc, It_Cess_Amt As Double
        Dim It_BasicAmt, It_Disc_Perc, It_Disc_Amt, It_VatAmt, It_Exchg As Double
        Dim It_Disc_Perc1, It_Disc_Amt1, It_Disc_Perc2, It_Disc_Amt2 As Double
        Dim BoxNo As String
        Dim Batch_Box_Idx, IT_Idx, UOM_Idx, Tax_Group_Idx As Int32
        Dim B_MRP As Double
        Dim S_No As Int32
        Dim W_Qty As Boolean
        Dim Decimal_Places As Int32
        Dim Rect_Item, Rect_Qty, Rect_MRP, Rect_Rate, Rect_Amount As Rectangle
        Dim AmtAftTax, AmtNetAmt As Double
        Dim Bill_Code, Bill_Dtl_Code As Int32

        Dim TotAmt, TotDisc, TotExchg, TotRedeem, TotTaxAmt, NetAmount, TotRoundOff, TotalQty, TotalBillDisc, TotCashDisc, Paym_Chg, TotLoyality_Amt, TotSrvChrg_Amt, TotExchange_Amt, TotPacking_Amt, TotFreight_Amt As Double
        Dim TotDisc2, TotBillDisc2, TotCashDisc2, TotTurnOverTaxAmt As Double
        Dim CashTender, CashReturned As Double
        Dim TenderIdx, VariantIdx As Int32

        Dim _Dv_Tot_Qty As DataView
        Dim _Dv_Tot_VatAmt As DataView
        Dim _Dv_Tot_CessAmt As DataView
        Dim _Dv_Tot_TurnOverTaxAmt As DataView
        Dim _Dv_Tot_NetAmt As DataView
        Dim Vat_Perc As Double
        Dim Vat_Amt As Double
        Dim _FilterText As String
        Dim VSno As String
        Dim VSno_Count As Int32
        Dim It_Mrp_Single_Row As Boolean
        Dim BtCLR_BrandName As String
        Dim St_Value, St_RptVal_1, St_RptVal_2, St_RptVal_3, St_RptVal_4 As String
        Dim St_Idx As Int32
        Dim It_Srl_Code As Int64
        Dim It_Srl_No As String
        Dim Pitch, Qty_Mrp_Rate_Col_Width As Integer
        Dim Unit_Height As Integer
        Dim Rect_Srl_No As Rectangle
        Dim It_AMRP As Double
        Dim Srl_Dtl_Rect_Height As Int32


        Font_Name = "Verdana"

        ' SF1 aligns left, SF2 right and SF3 centres; all three centre vertically, so text sits in
        ' the middle of its LineHeight-tall box.
        SF1.Alignment = StringAlignment.Near
        SF1.LineAlignment = StringAlignment.Center
        SF2.Alignment = StringAlignment.Far
        SF2.LineAlignment = StringAlignment.Center
        SF3.Alignment = StringAlignment.Center
        SF3.LineAlignment = StringAlignment.Center

        ' With the A4 cut sheet option on, every footer position is measured from half the paper
        ' height, so the whole invoice fits on the top half. Example: a paper height of 1169 gives
        ' 584.5 as the bottom reference.
        Dim ScaleFact As Double = 1
        If Prop_Print_A4Cut_Sheet = True Then ScaleFact = 0.5
        Try
            ' The page is filled white first so everything drawn afterwards lands on a clean
            ' background.
            Fill_Printpage_White(sender, e)
            If Sales_Print_Ini.Image <> String.Empty Then
                ' The optional logo is loaded from a file path on every page and disposed right
                ' after drawing. A zero width stretches it from Image_Left to the right edge of
                ' the margin width; a zero height uses 50.
                Dim Img As Image = Image.FromFile(Sales_Print_Ini.Image)
                Rect0 = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, Pagewidth - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(Img, Rect0)
                Img.Dispose()
            End If

            Dim Msg1 As String
            ' Company Name

            Msg1 = ""
            Msg1 = Prop_CompName

            ' A top position of -999 blanks the company name text; the rectangle is still built
            ' and an empty string is drawn into it.
            If Sales_Print_Ini.CompName_Top = -999 Then Msg1 = ""

            ' The font starts bold and switches to regular only when CompName_Font_Bold is exactly
            ' 0, so any other value prints bold; the two address lines follow the same rule.
            D0 = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then D0 = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)

            ' A zero width is replaced by the room left from CompName_Left to Pagewidth and is
            ' written back into Sales_Print_Ini, so later pages reuse the computed width. Example:
            ' Pagewidth 700 and Left 50 give 650.
            If Sales_Print_Ini.CompName_Width = 0 Then Sales_Print_Ini.CompName_Width = Pagewidth - Sales_Print_Ini.CompName_Left
            Rect0 = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)
            ' Only the first character of the alignment setting counts, upper-cased: L aligns
            ' left, R aligns right, and anything else, including an empty setting, centres the
            ' text.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Msg1, D0, Brushes.Black, Rect0, SF1)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Msg1, D0, Brushes.Black, Rect0, SF2)
            Else
                e.Graphics.DrawString(Msg1, D0, Brushes.Black, Rect0, SF3)
            End If

            'Company Address 1

            D0 = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then D0 = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)

            Msg1 = Prop_CompAddr

            If Sales_Print_Ini.CompAddr1_Width = 0 Then Sales_Print_Ini.CompAddr1_Width = Pagewidth - Sales_Print_Ini.CompAddr1_Left
            Rect0 = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, Sales_Print_Ini.CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Msg1, D0, Brushes.Black, Rect0, SF1)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Msg1, D0, Brushes.Black, Rect0, SF2)
            Else
                e.Graphics.DrawString(Msg1, D0, Brushes.Black, Rect0, SF3)
            End If

            'Company Address 2
            D0 = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then D0 = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)


            ' Place, city and pin code are joined with single spaces, so blank parts still leave
            ' their separating spaces.
            Msg1 = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim

            If Sales_Print_Ini.CompAddr2_Width = 0 Then Sales_Print_Ini.CompAddr2_Width = Pagewidth - Sales_Print_Ini.CompAddr2_Left
            Rect0 = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, Sales_Print_Ini.CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Msg1, D0, Brushes.Black, Rect0, SF1)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Msg1, D0, Brushes.Black, Rect0, SF2)
            Else
                e.Graphics.DrawString(Msg1, D0, Brushes.Black, Rect0, SF3)
            End If

            'Line 1
            X0 = 0
            ' Y0 restarts from the top of the second address rectangle, not its bottom, so the
            ' GSTIN and phone line falls one LineHeight below that top whatever CompAddr2_Height
            ' is.
            Y0 = Rect0.Y

            D0 = New Font(Font_Name, 8, FontStyle.Regular)
            ' GSTIN prints left and phone prints right in the same rectangle; each is blank when
            ' its value is empty, and GSTIN is also blank when Prop_Print_Vat_Details is False.
            Msg1 = "GSTin : " & Prop_CompTin.Trim
            If Prop_CompTin.Trim = "" Then Msg1 = ""
            If Prop_Print_Vat_Details = False Then Msg1 = ""
            Y0 = Y0 + LineHeight
            Rect0 = New Rectangle(X0, Y0, Pagewidth, LineHeight)
            e.Graphics.DrawString(Msg1, D0, Brushes.Black, Rect0, SF1)
            Msg1 = "Ph " & Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then Msg1 = ""
            e.Graphics.DrawString(Msg1, D0, Brushes.Black, Rect0, SF2)

            'Line 2
            Y0 = Y0 + LineHeight
            Msg1 = "Tax Invoice"
            ' For a duplicate copy the suffix is appended to the centred title in the bold font.
            If Prop_Duplicate Then Msg1 = Msg1 & " (Duplicate)"
            Dim BoldFont As Font
            BoldFont = New Font("Verdana", 10, FontStyle.Bold)
            Rect0 = New Rectangle(X0, Y0, Pagewidth, LineHeight)
            e.Graphics.DrawString(Msg1, BoldFont, Brushes.Black, Rect0, SF3)

            'Line 3

            Y0 = Y0 + LineHeight
            ' Two LineHeight steps leave one blank line under the title before the gray rule
            ' across the page.
            Y0 = Y0 + LineHeight
            e.Graphics.DrawLine(Pens.Gray, X0, Y0, Pagewidth, Y0)


            ' A black bar covers the left half of the page starting on the rule; the pen's Brush
            ' paints it in the pen colour, and the heading is written over it in white. Rect0
            ' keeps this bar and is later shifted right for the Invoice Details bar.
            Rect0 = New Rectangle(X0, Y0, CInt(Pagewidth * 0.5), LineHeight)
            BDR_Pen.DashStyle = Drawing2D.DashStyle.Solid
            BDR_Pen.Color = Color.Black
            e.Graphics.FillRectangle(BDR_Pen.Brush, Rect0)

            Msg = "Customer Details"
            e.Graphics.DrawString(Msg, D0, Brushes.White, Rect0, SF1)

            ' Customer rows begin 3 units below the bar so the first row does not touch it.
            Y0 = Y0 + LineHeight + 3

            'Line 4
            '-----------
            R1 = New Rectangle(X0, Y0, CInt(Pagewidth * 0.5), LineHeight)
            R2 = New Rectangle(R1.Left, R1.Top, CInt(R1.Width * 0.2), R1.Height)

            Msg = "Name"
            D0 = New Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Msg, D0, Brushes.Black, R2, SF1)
            ' Labels are always drawn, but values only when Dv_Cust has a row, and only its first
            ' row is used. R2 and R3 each move down one row height per field so a label and its
            ' value share a line.
            If Dv_Cust.Count > 0 Then
                R3 = New Rectangle(R2.Left + R2.Width, R2.Top, CInt(R1.Width * 0.8), R2.Height)
                Msg = Dv_Cust(0)("Cust_Name").ToString
                D0 = New Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Msg, D0, Brushes.Black, R3, SF1)
            End If

            '-----------
            R2 = New Rectangle(R2.Left, R2.Top + R2.Height, R2.Width, R2.Height)
            Msg = "Address"
            D0 = New Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Msg, D0, Brushes.Black, R2, SF1)
            If Dv_Cust.Count > 0 Then
                R3 = New Rectangle(R3.Left, R3.Top + R3.Height, R3.Width, R3.Height)
                Msg = Dv_Cust(0)("Cust_Address_1").ToString
                D0 = New Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Msg, D0, Brushes.Black, R3, SF1)
            End If
            ' The second and third address lines add rows only when they are not empty, with a
            ' blank label, so the block grows from five rows to seven, and to eight with a GST
            ' number.
            If Dv_Cust.Count > 0 Then
                If Dv_Cust(0)("Cust_Address_2").ToString <> String.Empty Then
                    R2 = New Rectangle(R2.Left, R2.Top + R2.Height, R2.Width, R2.Height)
                    Msg = ""
                    D0 = New Font(Font_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Msg, D0, Brushes.Black, R2, SF1)
                    R3 = New Rectangle(R3.Left, R3.Top + R3.Height, R3.Width, R3.Height)
                    Msg = Dv_Cust(0)("Cust_Address_2").ToString
                    D0 = New Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Msg, D0, Brushes.Black, R3, SF1)
                End If
                If Dv_Cust(0)("Cust_Address_3").ToString <> String.Empty Then
                    R2 = New Rectangle(R2.Left, R2.Top + R2.Height, R2.Width, R2.Height)
                    Msg = ""
                    D0 = New Font(Font_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Msg, D0, Brushes.Black, R2, SF1)
                    R3 = New Rectangle(R3.Left, R3.Top + R3.Height, R3.Width, R3.Height)
                    Msg = Dv_Cust(0)("Cust_Address_3").ToString
                    D0 = New Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Msg, D0, Brushes.Black, R3, SF1)
                End If

            End If
            '-----------
            R2 = New Rectangle(R2.Left, R2.Top + R2.Height, R2.Width, R2.Height)
            Msg = "Place"
            D0 = New Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Msg, D0, Brushes.Black, R2, SF1)
            If Dv_Cust.Count > 0 Then
                R3 = New Rectangle(R3.Left, R3.Top + R3.Height, R3.Width, R3.Height)
                Msg = Dv_Cust(0)("Cust_Place").ToString
                D0 = New Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Msg, D0, Brushes.Black, R3, SF1)
            End If
            '-----------
            R2 = New Rectangle(R2.Left, R2.Top + R2.Height, R2.Width, R2.Height)
            Msg = "City"
            D0 = New Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Msg, D0, Brushes.Black, R2, SF1)
            If Dv_Cust.Count > 0 Then
                R3 = New Rectangle(R3.Left, R3.Top + R3.Height, R3.Width, R3.Height)
                Msg = Dv_Cust(0)("Cust_City").ToString
                ' The pin code is appended after a comma only when the customer has one.
                If Dv_Cust(0)("Cust_PinCode").ToString <> String.Empty Then
                    Msg = Msg & ", " & Dv_Cust(0)("Cust_PinCode").ToString
                End If
                D0 = New Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Msg, D0, Brushes.Black, R3, SF1)
            End If

            '-----------
            R2 = New Rectangle(R2.Left, R2.Top + R2.Height, R2.Width, R2.Height)
            Msg = "Phone"
            D0 = New Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Msg, D0, Brushes.Black, R2, SF1)
            If Dv_Cust.Count > 0 Then
                R3 = New Rectangle(R3.Left, R3.Top + R3.Height, R3.Width, R3.Height)
                Msg = Dv_Cust(0)("Cust_Mobile").ToString
                D0 = New Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Msg, D0, Brushes.Black, R3, SF1)
            End If
            '-----------
            If Dv_Cust.Count > 0 Then
                ' The GST row appears only when the customer has a GST number, and it moves both
                ' columns down like the other rows.
                If Dv_Cust(0)("Cust_Gst_Number").ToString <> String.Empty Then
                    R2 = New Rectangle(R2.Left, R2.Top + R2.Height, R2.Width, R2.Height)
                    Msg = "Gst"
                    D0 = New Font(Font_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Msg, D0, Brushes.Black, R2, SF1)
                    R3 = New Rectangle(R3.Left, R3.Top + R3.Height, R3.Width, R3.Height)
                    Msg = Dv_Cust(0)("Cust_Gst_Number").ToString
                    D0 = New Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Msg, D0, Brushes.Black, R3, SF1)
                End If
            End If
            '-----------
            Y0 = R2.Top + R2.Height + 3

            'Line 4
            '------------------

            Rect0 = New Rectangle(Rect0.Left + Rect0.Width, Rect0.Top, Rect0.Width, Rect0.Height)

            BDR_Pen.DashStyle = Drawing2D.DashStyle.Solid
            BDR_Pen.Color = Color.Black
            e.Graphics.FillRectangle(BDR_Pen.Brush, Rect0)


            Msg = "Invoice Details"
            D0 = New Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Msg, D0, Brushes.White, Rect0, SF2)

            ' R1 is still the first customer row, shifted to the right half, so the invoice rows
            ' start level with Name. Labels take 60% and values 40%, and both are right-aligned.
            R1 = New Rectangle(R1.Left + R1.Width, R1.Top, R1.Width, R1.Height)
            R2 = New Rectangle(R1.Left, R1.Top, CInt(R1.Width * 0.6), R1.Height)

            Msg = "Date"
            D0 = New Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Msg, D0, Brushes.Black, R2, SF2)
            R3 = New Rectangle(R2.Left + R2.Width, R2.Top, CInt(R1.Width * 0.4), R2.Height)
            ' Row 0 of Dv_Head is read here and for all totals below; with no row the indexer
            ' throws and the Catch ends the page with an error message.
            Msg = Format(Dv_Head(0)("Bill_Date"), "dd/MM/yyyy")
            D0 = New Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Msg, D0, Brushes.Black, R3, SF2)
            '-----------
            R2 = New Rectangle(R2.Left, R2.Top + R2.Height, R2.Width, R2.Height)
            Msg = "Number"
            D0 = New Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Msg, D0, Brushes.Black, R2, SF2)
            R3 = New Rectangle(R3.Left, R3.Top + R3.Height, R3.Width, R3.Height)
            Msg = Dv_Head(0)("Bill_Ref_No").ToString
            D0 = New Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Msg, D0, Brushes.Black, R3, SF2)
            '-----------
            R2 = New Rectangle(R2.Left, R2.Top + R2.Height, R2.Width, R2.Height)
            Msg = "Amount"
            D0 = New Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Msg, D0, Brushes.Black, R2, SF2)
            R3 = New Rectangle(R3.Left, R3.Top + R3.Height, R3.Width, R3.Height)
            ' The net amount goes through Val and then the shared money format
            ' Format_AmtWithPaise, the format used for every amount on the page.
            Msg = Format(Val(Dv_Head(0)("Bill_Net_Amt").ToString), ModCommon_Variables.Format_AmtWithPaise)
            D0 = New Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Msg, D0, Brushes.Black, R3, SF2)
            '-----------------
            e.Graphics.DrawLine(Pens.Gray, X0, Y0, Pagewidth, Y0)

            ' Column widths as fractions of Pagewidth: 5% serial, 41% description, 10% quantity,
            ' 12%, 12% and 20% amount, together 100%. Rect_Qty holds the Rate heading and
            ' Rect_Rate the MRP heading, and the item rows use the same mapping. Example:
            ' Pagewidth 700 gives widths 35, 287, 70, 84, 84 and 140.
            R1 = New Rectangle(X0, Y0 + 2, CInt(Pagewidth * 0.05), LineHeight)
            R2 = New Rectangle(R1.Left + R1.Width, R1.Top, CInt(Pagewidth * 0.41), LineHeight)
            R3 = New Rectangle(R2.Left + R2.Width, R2.Top, CInt(Pagewidth * 0.1), LineHeight)
            Rect_Qty = New Rectangle(R3.Left + R3.Width, R3.Top, CInt(Pagewidth * 0.12), LineHeight)
            Rect_Rate = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, CInt(Pagewidth * 0.12), LineHeight)
            Rect_Amount = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, CInt(Pagewidth * 0.2), LineHeight)

            D0 = New Font(Font_Name, 8, FontStyle.Bold)

            e.Graphics.DrawString("Sno", D0, Brushes.Black, R1, SF1)
            e.Graphics.DrawString("Description", D0, Brushes.Black, R2, SF1)
            e.Graphics.DrawString("Qty", D0, Brushes.Black, R3, SF2)
            e.Graphics.DrawString("Rate", D0, Brushes.Black, Rect_Qty, SF2)
            ' The MRP heading and values print only when Config_Var_Print_MRP_Bill_Value reads as
            ' 1 through Val; otherwise that column stays blank.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                e.Graphics.DrawString("MRP", D0, Brushes.Black, Rect_Rate, SF2)
            End If
            e.Graphics.DrawString("Amount", D0, Brushes.Black, Rect_Amount, SF2)
            Y0 = Y0 + LineHeight + 2
            e.Graphics.DrawLine(Pens.Gray, X0, Y0, Pagewidth, Y0)


            ' Serial numbers continue from the count saved by the previous page, so numbering runs
            ' unbroken across pages.
            S_No = More_Page_Sno
            ' Totals come from the bill header rather than being summed from the rows. Val on the
            ' text reads only its leading number, so a field with no digits reads as 0.
            TotAmt = Val(Dv_Head(0)("Bill_Basic_Amt").ToString & "")
            NetAmount = Val(Dv_Head(0)("Bill_Net_Amt").ToString & "")
            TotTaxAmt = Val(Dv_Head(0)("Bill_Vat_Amt").ToString & "")

            TotDisc = Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString & "")
            TotalBillDisc = Val(Dv_Head(0)("Bill_Cash_Disc1_Perc").ToString & "")
            TotCashDisc = Val(Dv_Head(0)("Bill_Cash_Disc1_Amt").ToString & "")

            TotDisc2 = Val(Dv_Head(0)("Bill_Item_Disc2_Amt").ToString & "")
            TotBillDisc2 = Val(Dv_Head(0)("Bill_Cash_Disc2_Perc").ToString & "")
            TotCashDisc2 = Val(Dv_Head(0)("Bill_Cash_Disc2_Amt").ToString & "")

            TotExchg = Val(Dv_Head(0)("Bill_Exchange_amt").ToString & "")
            Paym_Chg = Val(Dv_Head(0)("Bill_Paym_SrvChrg_Amt").ToString & "")
            TotTurnOverTaxAmt = Val(Dv_Head(0)("Bill_TCS_Amt").ToString & "")
            TotPacking_Amt = Val(Dv_Head(0)("Bill_Packing_Amt").ToString & "")
            TotFreight_Amt = Val(Dv_Head(0)("Bill_Freight_Amt").ToString & "")
            TotRoundOff = Val(Dv_Head(0)("Bill_Round_Off_Amt").ToString & "")
            TotRedeem = Val(Dv_Head(0)("Bill_Redeem_Dis_amt").ToString & "")
            CashTender = Val(Dv_Head(0)("Bill_Paym_Cash_Tender").ToString & "")
            CashReturned = Val(Dv_Head(0)("Bill_Paym_Cash_Return").ToString & "")
            TotalQty = Val(Dv_Head(0)("Bill_Total_Qty").ToString & "")

            D0 = New Font(Font_Name, 8, FontStyle.Regular)
            LineHeight = 15
            ' The loop starts at the row saved by the previous page. Rows with a nonzero
            ' Bill_Void_Qty are skipped entirely and use up no serial number.
            For I = More_Page_CurRow To Dv_Dtl.Count - 1

                If Val(Dv_Dtl(I)("Bill_Void_Qty").ToString & "") = 0 Then

                    It_Code = Val(Dv_Dtl(I)("Bill_Item_Code").ToString & "")
                    It_Qty = Val(Dv_Dtl(I)("Bill_Qty").ToString & "")
                    It_Rate = Val(Dv_Dtl(I)("Bill_Selling").ToString & "")
                    It_BasicAmt = Val(Dv_Dtl(I)("Bill_Basic_Amt").ToString & "")
                    AmtNetAmt = Val(Dv_Dtl(I)("Bill_Net_Amt").ToString & "")
                    It_Disc_Perc = Val(Dv_Dtl(I)("Bill_Item_Disc_Perc").ToString & "")
                    It_Disc_Amt = Val(Dv_Dtl(I)("Bill_Item_Disc_Amt").ToString & "")
                    It_Disc_Amt2 = Val(Dv_Dtl(I)("Bill_Item_Disc2_Amt").ToString & "")
                    It_Exchg = Val(Dv_Dtl(I)("Bill_Exchange_amt").ToString & "")
                    Vat_Perc = Val(Dv_Dtl(I)("Bill_Vat_Perc").ToString & "")
                    Vat_Amt = Val(Dv_Dtl(I)("Bill_Vat_Amt").ToString & "")

                    ' DataView.Find searches on the view's sort key and returns -1 when nothing
                    ' matches. A missing batch keeps the detail row's MRP and skips the variant
                    ' lookup; a found batch replaces the MRP with Batch_Mrp and supplies the
                    ' variant code.
                    Batch_Box_Idx = Dv_Batch.Find(Val(Dv_Dtl(I)("Bill_Batch_Code").ToString & ""))
                    It_MRP = Val(Dv_Dtl(I)("Bill_MRP").ToString & "")
                    If Batch_Box_Idx >= 0 Then
                        It_MRP = Val(Dv_Batch(Batch_Box_Idx)("Batch_Mrp") & "")
                    End If

                    If Batch_Box_Idx >= 0 Then VariantIdx = Dv_Variant.Find(Val(Dv_Batch(Batch_Box_Idx)("Batch_Variant_Code").ToString & "")) Else VariantIdx = -1
                    BtCLR_BrandName = ""
                    If VariantIdx >= 0 Then
                        BtCLR_BrandName = Dv_Variant(VariantIdx)("Var_ID") & ""
                    End If

                    ' The name starts as the detail row's text in upper case and is replaced by
                    ' the item master name when the item is found. item_decimal sets the quantity
                    ' decimals, and stays 0 when the item is missing. A variant Var_ID of V1 with
                    ' item SHIRT prints as "V1 SHIRT".
                    IT_Idx = Dv_Item.Find(It_Code)

                    It_Name = Trim(Dv_Dtl(I)("Bill_Item_Name").ToString & "").ToUpper
                    Decimal_Places = 0
                    If IT_Idx >= 0 Then
                        It_Name = Trim(Dv_Item(IT_Idx)("item_name").ToString & "").ToUpper
                        Decimal_Places = Val(Dv_Item(IT_Idx)("item_decimal").ToString & "")
                    End If
                    If BtCLR_BrandName <> "" Then
                        It_Name = BtCLR_BrandName & " " & It_Name
                    End If

                    ' S_No is incremented before the page-break test, so on a break the saved
                    ' count is S_No - 1 and the next page prints this row with the same serial.
                    S_No = S_No + 1
                    ' Zero decimals use "#0"; three decimals build "#0.000", so a quantity of 2.5
                    ' prints as 2.500, and 2 with no decimals prints as 2.
                    Msg = Format(It_Qty, IIf(Decimal_Places = 0, "#0", "#0." & New String("0", Decimal_Places)))
                    If Decimal_Places > Unit_Height Then
                        Unit_Height = Decimal_Places
                    End If


                    ' Each row's y is the previous R2 bottom plus 2, and R1 is then placed at Y0 +
                    ' 2, so rows step LineHeight + 4 = 19 apart. The first row measures from the
                    ' heading's R2.
                    Y0 = R2.Top + R2.Height + 2
                    If Y0 >= ((DirectCast(sender, PrintDocument)).DefaultPageSettings.PaperSize.Height * ScaleFact) - (LineHeight * 13) Then
                        e.Graphics.DrawLine(Pens.Gray, X0, CInt((DirectCast(sender, PrintDocument)).DefaultPageSettings.PaperSize.Height * ScaleFact) - (LineHeight * 12), Pagewidth, CInt((DirectCast(sender, PrintDocument)).DefaultPageSettings.PaperSize.Height * ScaleFact) - (LineHeight * 12))
                        Y0 = (DirectCast(sender, PrintDocument)).DefaultPageSettings.PaperSize.Height * ScaleFact - LineHeight * 2
                        Rect0 = New Rectangle(X0, Y0, Pagewidth, LineHeight)
                        Msg = "Continue ..."
                        e.Graphics.DrawString(Msg, D0, Brushes.Black, Rect0, SF2)
                        e.HasMorePages = True
                        More_Page_CurRow = I
                        More_Page_Sno = S_No - 1
                        Return
                    End If

                    ' Row rectangles are rebuilt at the new y with the heading fractions so each
                    ' value sits under its heading.
                    R1 = New Rectangle(X0, Y0 + 2, CInt(Pagewidth * 0.05), LineHeight)
                    R2 = New Rectangle(R1.Left + R1.Width, R1.Top, CInt(Pagewidth * 0.41), LineHeight)
                    R3 = New Rectangle(R2.Left + R2.Width, R2.Top, CInt(Pagewidth * 0.1), LineHeight)
                    Rect_Qty = New Rectangle(R3.Left + R3.Width, R3.Top, CInt(Pagewidth * 0.12), LineHeight)
                    Rect_Rate = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, CInt(Pagewidth * 0.12), LineHeight)
                    Rect_Amount = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, CInt(Pagewidth * 0.2), LineHeight)

                    e.Graphics.DrawString(S_No, D0, Brushes.Black, R1, SF1)

                    e.Graphics.DrawString(It_Name, D0, Brushes.Black, R2, SF1)

                    e.Graphics.DrawString(Format(It_Rate, ModCommon_Variables.Format_AmtWithPaise), D0, Brushes.Black, Rect_Qty, SF2)
                    If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                        e.Graphics.DrawString(Format(It_MRP, ModCommon_Variables.Format_AmtWithPaise), D0, Brushes.Black, Rect_Rate, SF2)
                    End If
                    ' The quantity string is right-aligned in the Qty column, and the amount shown
                    ' is the row's Bill_Basic_Amt, not its net amount.
                    e.Graphics.DrawString(Msg, D0, Brushes.Black, R3, SF2)
                    e.Graphics.DrawString(Format(It_BasicAmt, ModCommon_Variables.Format_AmtWithPaise), D0, Brushes.Black, Rect_Amount, SF2)

                End If
            Next I
            More_Page_CurRow = I
            If I >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If

            ' On the final page the footer band starts 12 line heights above the scaled paper
            ' height, the same y as the rule on continued pages. The left 70% holds the tender
            ' lines and the right 30% the totals.
            e.Graphics.DrawLine(Pens.Gray, X0, CInt((DirectCast(sender, PrintDocument)).DefaultPageSettings.PaperSize.Height * ScaleFact) - (LineHeight * 12), Pagewidth, CInt((DirectCast(sender, PrintDocument)).DefaultPageSettings.PaperSize.Height * ScaleFact) - (LineHeight * 12))

            R1 = New Rectangle(X0, CInt((DirectCast(sender, PrintDocument)).DefaultPageSettings.PaperSize.Height * ScaleFact) - (LineHeight * 12), CInt(Pagewidth * 0.7), LineHeight)

            '---------- Tender Printing
            Y0 = R1.Top
            ' Tender lines print only when Print_Tender_Dtl is set, one per Dv_Paym row going down
            ' from the footer top. The tender description is cut to 13 characters and
            ' right-aligned in a label that is 25% of the 70% area; RSet pads the amount on the
            ' left to 10 characters before it is drawn left-aligned in the next 45%.
            If Sales_Print_Ini.Print_Tender_Dtl = True Then
                For I = 0 To Dv_Paym.Count - 1
                    TenderIdx = Dv_Tender.Find(Dv_Paym(I)("Bill_Paym_TenderCode").ToString)
                    R2 = New Rectangle(R1.Left, Y0, CInt(R1.Width * 0.25), LineHeight)
                    Msg = Mid(Dv_Tender(TenderIdx)("Description").ToString, 1, 13) & " :"
                    e.Graphics.DrawString(Msg, D0, Brushes.Black, R2, SF2)

                    R3 = New Rectangle(R2.Left + R2.Width, R2.Top, CInt(R1.Width * 0.45), LineHeight)
                    Msg = RSet(Format(Val(Dv_Paym(I)("Bill_Paym_Amount").ToString), ModCommon_Variables.Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Msg, D0, Brushes.Black, R3, SF1)
                    Y0 = R2.Top + R2.Height
                Next I

                ' Tender and Balance lines are added only when some cash was returned, and they
                ' continue below the last payment line.
                If CashReturned <> 0 Then
                    R1 = New Rectangle(X0, Y0, CInt(Pagewidth * 0.7), LineHeight)
                    R2 = New Rectangle(R1.Left, Y0, CInt(R1.Width * 0.25), LineHeight)
                    Msg = "Tender :"
                    e.Graphics.DrawString(Msg, D0, Brushes.Black, R2, SF2)

                    R3 = New Rectangle(R2.Left + R2.Width, R2.Top, CInt(R1.Width * 0.45), LineHeight)
                    Msg = RSet(Format(CashTender, ModCommon_Variables.Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Msg, D0, Brushes.Black, R3, SF1)
                    '-----------------
                    Y0 = Y0 + LineHeight
                    R1 = New Rectangle(X0, Y0, CInt(Pagewidth * 0.7), LineHeight)

                    R2 = New Rectangle(R1.Left, Y0, CInt(R1.Width * 0.25), LineHeight)
                    Msg = "Balance :"
                    e.Graphics.DrawString(Msg, D0, Brushes.Black, R2, SF2)

                    R3 = New Rectangle(R2.Left + R2.Width, R2.Top, CInt(R1.Width * 0.45), LineHeight)
                    Msg = RSet(Format(CashReturned, ModCommon_Variables.Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Msg, D0, Brushes.Black, R3, SF1)
                    Y0 = R2.Top + R2.Height
                End If

            End If
            '---------------
            '---------------
            R1 = New Rectangle(CInt(Pagewidth * 0.7), CInt((DirectCast(sender, PrintDocument)).DefaultPageSettings.PaperSize.Height * ScaleFact) - (LineHeight * 12), CInt(Pagewidth * 0.3), LineHeight)
            R2 = New Rectangle(R1.Left, R1.Top, CInt(R1.Width * 0.5), LineHeight)
            R3 = New Rectangle(R2.Left + R2.Width, R2.Top, CInt(R1.Width * 0.5), LineHeight)

            '---------------
            e.Graphics.DrawString("Total :", D0, Brushes.Black, R2, SF2)
            ' Each value is drawn in bold, and the font goes back to regular for the next label;
            ' the same swap repeats for every totals row.
            D0 = New Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Format(TotAmt, ModCommon_Variables.Format_AmtWithPaise), D0, Brushes.Black, R3, SF2)
            D0 = New Font(Font_Name, 8, FontStyle.Regular)
            ' Deduction_Cnt counts the optional rows printed between Total and Round Off, the GST
            ' row included, and later fixes where the footer rule goes.
            Dim Deduction_Cnt As Int32
            Deduction_Cnt = 0
            '---------------
            If Val(TotDisc) <> 0 Then
                Deduction_Cnt = Deduction_Cnt + 1
                R1 = New Rectangle(CInt(Pagewidth * 0.7), R1.Top + R1.Height, CInt(Pagewidth * 0.3), LineHeight)
                R2 = New Rectangle(R1.Left, R1.Top, CInt(R1.Width * 0.5), LineHeight)
                R3 = New Rectangle(R2.Left + R2.Width, R2.Top, CInt(R1.Width * 0.5), LineHeight)
                '---------------
                e.Graphics.DrawString("(-) Item Dis :", D0, Brushes.Black, R2, SF2)
                D0 = New Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(TotDisc, ModCommon_Variables.Format_AmtWithPaise), D0, Brushes.Black, R3, SF2)
                D0 = New Font(Font_Name, 8, FontStyle.Regular)
            End If
            If Val(TotDisc2) <> 0 Then
                Deduction_Cnt = Deduction_Cnt + 1
                R1 = New Rectangle(CInt(Pagewidth * 0.7), R1.Top + R1.Height, CInt(Pagewidth * 0.3), LineHeight)
                R2 = New Rectangle(R1.Left, R1.Top, CInt(R1.Width * 0.5), LineHeight)
                R3 = New Rectangle(R2.Left + R2.Width, R2.Top, CInt(R1.Width * 0.5), LineHeight)
                '---------------
                e.Graphics.DrawString("(-) I.Off Dis:", D0, Brushes.Black, R2, SF2)
                D0 = New Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(TotDisc2, ModCommon_Variables.Format_AmtWithPaise), D0, Brushes.Black, R3, SF2)
                D0 = New Font(Font_Name, 8, FontStyle.Regular)
            End If
            If Val(TotCashDisc) <> 0 Then
                Deduction_Cnt = Deduction_Cnt + 1
                R1 = New Rectangle(CInt(Pagewidth * 0.7), R1.Top + R1.Height, CInt(Pagewidth * 0.3), LineHeight)
                R2 = New Rectangle(R1.Left, R1.Top, CInt(R1.Width * 0.5), LineHeight)
                R3 = New Rectangle(R2.Left + R2.Width, R2.Top, CInt(R1.Width * 0.5), LineHeight)
                '---------------
                e.Graphics.DrawString("(-) Cash Dis :", D0, Brushes.Black, R2, SF2)
                D0 = New Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(TotCashDisc, ModCommon_Variables.Format_AmtWithPaise), D0, Brushes.Black, R3, SF2)
                D0 = New Font(Font_Name, 8, FontStyle.Regular)
            End If
            If Val(TotCashDisc2) <> 0 Then
                Deduction_Cnt = Deduction_Cnt + 1
                R1 = New Rectangle(CInt(Pagewidth * 0.7), R1.Top + R1.Height, CInt(Pagewidth * 0.3), LineHeight)
                R2 = New Rectangle(R1.Left, R1.Top, CInt(R1.Width * 0.5), LineHeight)
                R3 = New Rectangle(R2.Left + R2.Width, R2.Top, CInt(R1.Width * 0.5), LineHeight)
                '---------------
                e.Graphics.DrawString("(-) Offr Dis :", D0, Brushes.Black, R2, SF2)
                D0 = New Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(TotCashDisc2, ModCommon_Variables.Format_AmtWithPaise), D0, Brushes.Black, R3, SF2)
                D0 = New Font(Font_Name, 8, FontStyle.Regular)
            End If

            If Val(TotExchg) <> 0 Then
                Deduction_Cnt = Deduction_Cnt + 1
                R1 = New Rectangle(CInt(Pagewidth * 0.7), R1.Top + R1.Height, CInt(Pagewidth * 0.3), LineHeight)
                R2 = New Rectangle(R1.Left, R1.Top, CInt(R1.Width * 0.5), LineHeight)
                R3 = New Rectangle(R2.Left + R2.Width, R2.Top, CInt(R1.Width * 0.5), LineHeight)
                '---------------
                e.Graphics.DrawString("(-) Exchange :", D0, Brushes.Black, R2, SF2)
                D0 = New Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(TotExchg, ModCommon_Variables.Format_AmtWithPaise), D0, Brushes.Black, R3, SF2)
                D0 = New Font(Font_Name, 8, FontStyle.Regular)
            End If
            If Val(TotRedeem) <> 0 Then
                Deduction_Cnt = Deduction_Cnt + 1
                R1 = New Rectangle(CInt(Pagewidth * 0.7), R1.Top + R1.Height, CInt(Pagewidth * 0.3), LineHeight)
                R2 = New Rectangle(R1.Left, R1.Top, CInt(R1.Width * 0.5), LineHeight)
                R3 = New Rectangle(R2.Left + R2.Width, R2.Top, CInt(R1.Width * 0.5), LineHeight)
                '---------------
                e.Graphics.DrawString("(-) Loya Dis :", D0, Brushes.Black, R2, SF2)
                D0 = New Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(TotRedeem, ModCommon_Variables.Format_AmtWithPaise), D0, Brushes.Black, R3, SF2)
                D0 = New Font(Font_Name, 8, FontStyle.Regular)
            End If

            If Val(TotTaxAmt) <> 0 Then

                Deduction_Cnt = Deduction_Cnt + 1
                R1 = New Rectangle(CInt(Pagewidth * 0.7), R1.Top + R1.Height, CInt(Pagewidth * 0.3), LineHeight)
                R2 = New Rectangle(R1.Left, R1.Top, CInt(R1.Width * 0.5), LineHeight)
                R3 = New Rectangle(R2.Left + R2.Width, R2.Top, CInt(R1.Width * 0.5), LineHeight)
                '---------------
                e.Graphics.DrawString("Gst :", D0, Brushes.Black, R2, SF2)
                D0 = New Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(TotTaxAmt, ModCommon_Variables.Format_AmtWithPaise), D0, Brushes.Black, R3, SF2)
                D0 = New Font(Font_Name, 8, FontStyle.Regular)

            End If

            ' Round Off is always printed, even when its amount is zero, so Total, Round Off and
            ' Net Amount make three fixed rows.
            R1 = New Rectangle(CInt(Pagewidth * 0.7), R1.Top + R1.Height, CInt(Pagewidth * 0.3), LineHeight)
            R2 = New Rectangle(R1.Left, R1.Top, CInt(R1.Width * 0.5), LineHeight)
            R3 = New Rectangle(R2.Left + R2.Width, R2.Top, CInt(R1.Width * 0.5), LineHeight)
            '---------------
            e.Graphics.DrawString("Round Off :", D0, Brushes.Black, R2, SF2)
            D0 = New Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Format(TotRoundOff, ModCommon_Variables.Format_AmtWithPaise), D0, Brushes.Black, R3, SF2)
            D0 = New Font(Font_Name, 8, FontStyle.Regular)

            '---------------
            Dim Conv As New Cls_Amount_2_Words

            ' The amount in words takes the left 70%, two line heights tall and level with the
            ' Round Off row, so it spans the Round Off and Net Amount rows. With the tax summary
            ' option on, it moves down to Y0 when the tender lines end below that row.
            R2 = New Rectangle(X0, R1.Top, CInt(Pagewidth * 0.7), LineHeight * 2)
            If Prop_Print_Tax_Summary = 1 Then
                If Y0 < R1.Top Then Y0 = R1.Top
                R2 = New Rectangle(X0, Y0, CInt(Pagewidth * 0.7), LineHeight * 2)

            End If
            ' ConvertNumberToWords turns the header's net amount into text, passing False as its
            ' second argument.
            e.Graphics.DrawString(Conv.ConvertNumberToWords(NetAmount, False), D0, Brushes.Black, R2, SF1)

            R1 = New Rectangle(CInt(Pagewidth * 0.7), R1.Top + R1.Height, CInt(Pagewidth * 0.3), LineHeight)
            R2 = New Rectangle(R1.Left, R1.Top, CInt(R1.Width * 0.5), LineHeight)
            R3 = New Rectangle(R2.Left + R2.Width, R2.Top, CInt(R1.Width * 0.5), LineHeight)
            '---------------
            e.Graphics.DrawString("Net Amount :", D0, Brushes.Black, R2, SF2)
            D0 = New Font(Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawString(Format(NetAmount, ModCommon_Variables.Format_AmtWithPaise), D0, Brushes.Black, R3, SF2)
            D0 = New Font(Font_Name, 8, FontStyle.Regular)



            ' Without the tax summary option, the rule goes at the scaled paper height minus (9 -
            ' Deduction_Cnt) line heights, just under Net Amount. Example: height 1100 with two
            ' optional rows gives 1100 - 105 = 995, where rows at 920, 935, 950, 965 and 980 end.
            ' With the option on, it goes two line heights below the words block, but never above
            ' that y.
            If Prop_Print_Tax_Summary = 0 Then
                Y0 = (DirectCast(sender, PrintDocument)).DefaultPageSettings.PaperSize.Height * ScaleFact - LineHeight * (9 - Deduction_Cnt)
            Else

                Y0 = Y0 + LineHeight * 2

                If (Y0 < ((DirectCast(sender, PrintDocument)).DefaultPageSettings.PaperSize.Height * ScaleFact) - (LineHeight * (9 - Deduction_Cnt))) Then Y0 = (DirectCast(sender, PrintDocument)).DefaultPageSettings.PaperSize.Height * ScaleFact - LineHeight * (9 - Deduction_Cnt)


            End If
            e.Graphics.DrawLine(Pens.Gray, X0, Y0, Pagewidth, Y0)


            Rect0 = New Rectangle(X0, Y0, Pagewidth, LineHeight)
            ' Three message lines come from the print settings, and Authorised Signatory is
            ' right-aligned on the third line's rectangle.
            Msg = Sales_Print_Ini.Message_1
            e.Graphics.DrawString(Msg, D0, Brushes.Black, Rect0, SF1)
            Y0 = Y0 + LineHeight
            Rect0 = New Rectangle(X0, Y0, Pagewidth, LineHeight)
            Msg = Sales_Print_Ini.Message_2
            e.Graphics.DrawString(Msg, D0, Brushes.Black, Rect0, SF1)
            Y0 = Y0 + LineHeight
            Rect0 = New Rectangle(X0, Y0, Pagewidth, LineHeight)
            Msg = Sales_Print_Ini.Message_3
            e.Graphics.DrawString(Msg, D0, Brushes.Black, Rect0, SF1)

            Msg = "Authorised Signatory"
            e.Graphics.DrawString(Msg, D0, Brushes.Black, Rect0, SF2)

            ' The loop runs Bottom_Skip + 1 times, since 0 To N includes both ends, and each pass
            ' adds one LineHeight of blank space; a negative Bottom_Skip adds none.
            For Skip_Idx As Integer = 0 To Sales_Print_Ini.Bottom_Skip
                Y0 = Y0 + LineHeight
            Next
            e.Graphics.DrawString("", D0, Brushes.Black, X0, Y0)

            ' PC_Height records the bottom of the used area, one LineHeight below the last
            ' position.
            PC_Height = Y0 + LineHeight

        Catch ex As Exception
            ' Any exception is reported through ShowErrorMsg and the method returns at once;
            ' HasMorePages is set to True only just before the page-break Return, so this path
            ' leaves it as the event args supplied it.
            Mod_Message.ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_12", ex, "", MsgBoxStyle.Critical)
            Exit Sub
        Finally
        End Try

    End Sub

End Class
