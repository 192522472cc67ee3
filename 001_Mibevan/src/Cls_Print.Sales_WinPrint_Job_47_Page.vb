' Draws one page of an A4 sales tax invoice as a PrintPage handler, reading bill, customer, item,
' batch, tax and loyalty rows from the class's data views and layout settings from
' Sales_Print_Ini. Each call redraws the header, the customer and invoice blocks and the item
' table header, then prints detail lines from More_Page_CurRow onward. If a line would enter the
' reserved footer band, the page gets "Continue ...", HasMorePages is set, and More_Page_CurRow
' and More_Page_Sno are saved so the next call resumes at that line. The page that gets past every
' line prints the tax summary, totals, amount in words and messages, and resets More_Page_CurRow.
Partial Public Class Cls_Print


    ''' <summary>
    ''' The sender is cast to PrintDocument here and again for the paper size. Both casts run before
    ''' the Try, so a failure there goes to the caller instead of to ShowErrorMsg.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_47(sender As Object, e As Drawing.Printing.PrintPageEventArgs)
        ' Landscape comes from the document's default page settings, not from e.PageSettings. It
        ' chooses between the portrait and landscape size rules below.
        Dim Landscape As Boolean = CType(sender, Printing.PrintDocument).DefaultPageSettings.Landscape

        Dim Str As String, Str4 As String
        Dim Sno As Integer, Irow As Integer
        Dim I As Int32
        ' Zero on each call. It is raised by the Math.Max before the item loop and then by each
        ' printed line's decimal count.
        Dim DecimalCount As Integer = 0
        Dim ItemName As String
        Dim Pur_Item_Code As Long
        Dim ItemSNo As Integer
        Dim BillNo As String
        Dim Qty As Double, Rate As Double, ItemAmount As Double, Free_Qty_print As Double
        Dim ItmDisPer As Double, VatPer As Double
        Dim BillAmount As Double
        Dim expdate As String, Batch As String
        Dim Warranty_Months As Integer
        Dim BasicAmt As Double, NetAmt As Double
        Dim Code_1 As String
        Dim Itm_Disc_Amt As Double, MRP As Double
        Dim Dtl_Disc_Amt As Double, Dtl_Disc2_Amt As Double, Dtl_Exchg_Amt As Double, Dtl_Cess_Amt As Double

        Dim VatAmt As Double, Cess_Amt As Double, AddlCess_Amt As Double, OthCess_Amt As Double

        Dim Pur_CashDiscPer As Double, Pur_CashDiscAmt As Double, Pur_OffrDiscPer As Double, Pur_OffrDiscAmt As Double
        Dim Pur_ItemDisc2Amt As Double, Pur_ExchgAmt As Double, Pur_Round_Off As Double
        Dim Pur_Freight As Double, Pur_Packing As Double, Pur_SrvChrg As Double

        Dim BillVatAmt As Double, Pur_Total_Qty As Double
        Dim Pur_TCSAmt As Double
        Dim Ucc As String, Cess_Rate As Double
        Dim Pur_Redeem_Dis_Amt As Double
        Dim Pur_Cash_Tendered As Double, Pur_Cash_Return As Double

        ' Holds pixels, not a row count. After the note lookup it is (note lines - 1) × LineGap,
        ' which is the extra height a multi-line note needs beyond one row.
        Dim RowsInANotes As Integer = 0

        Dim Language_Head As String
        Dim Variant_Desc As String
        Dim Str1 As String
        Dim Var_Design_Code As String
        Dim Size_Name As String
        Dim Colour_Name As String
        Dim Str7 As String
        Dim Id1 As String
        Dim Ph_base As String, Imei_No As String, Batt_No As String, Charger_No As String

        ' Counts the non-blank footer messages. It is computed before anything is drawn because
        ' the page-break test and every footer position reserve one LineGap per message.
        Dim MsgCnt As Integer = 0

#Region "Print Command Variables"
        ' Width defaults to the margin width while rows start at x = RcptTblLeft (0), so every
        ' column below is a fraction of PgeWidth measured from that left edge.
        Dim PgeWidth As Integer = e.MarginBounds.Width
        Dim RcptTblLeft As Integer = 0
        Dim Rowpos As Integer = 0
        Dim mleft As Rectangle = New Rectangle()
        Dim Rect As Rectangle = New Rectangle()
        Dim sf As StringFormat = New StringFormat()
        Dim sf2 As StringFormat = New StringFormat()
        Dim sf3 As StringFormat = New StringFormat()
        Dim Pen1 As New System.Drawing.Pen(System.Drawing.Color.Gray, 1)
        ' Height of one printed row. Nearly every vertical position below is a multiple of it,
        ' including the footer band of (11 + MsgCnt) or (12 + MsgCnt) rows measured up from
        ' PaperHeight.
        Dim LineGap As Integer = 15
        Dim recSno As Rectangle, recSHsn As Rectangle, recSDesc As Rectangle, recSPartNo As Rectangle
        Dim recSQty As Rectangle, recSrate As Rectangle, recSDisP As Rectangle, recSDisA As Rectangle
        Dim recSGstPer As Rectangle, recSAmt As Rectangle
        Dim recSMrp As Rectangle

#End Region

        Dim Font_Name As String = "Verdana"
        Dim Normal_Font As Font, Bold_Font As Font

        Dim Ratio As Double = 1
        Dim PaperHeight As Int32
        ' For A4 cut-sheet printing, Ratio 0.5 halves the usable height in portrait and the usable
        ' width in landscape, and the layout below scales to that half.
        If Prop_Print_A4Cut_Sheet = True Then
            Ratio = 0.5 'in case of spliting into 2 Pages Only

        End If
        ' PaperSize.Height is in hundredths of an inch. Converting the scaled Double to Int32
        ' rounds half to even, so 1169 × 0.5 = 584.5 gives 584.
        PaperHeight = CType(sender, Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * Ratio

        ' In landscape the height is the margin height, unscaled, and the width is the margin
        ' width times Ratio. In portrait the width stays the full margin width.
        If Landscape = True Then
            PgeWidth = e.MarginBounds.Width * Ratio
            PaperHeight = e.MarginBounds.Height
        End If

        ' prnFont_Name and rsal are the font name and size for the bill-number value. They change
        ' only when Sales_Print_Ini enables a bill-number font, and 8 is the fallback size.
        Dim prnFont_Name As String = Font_Name, rsal As Integer = 8

        Dim fntBold As Boolean = False
        ' sf, sf2 and sf3 give left, right and centre alignment, all vertically centred. Every
        ' DrawString below picks one of the three.
        sf.Alignment = StringAlignment.Near
        sf.LineAlignment = StringAlignment.Center

        sf2.Alignment = StringAlignment.Far
        sf2.LineAlignment = StringAlignment.Center

        sf3.Alignment = StringAlignment.Center
        sf3.LineAlignment = StringAlignment.Center
        Try
            'Chk Print Message
            If Sales_Print_Ini.Message_1.Trim <> "" Then MsgCnt = MsgCnt + 1
            If Sales_Print_Ini.Message_2.Trim <> "" Then MsgCnt = MsgCnt + 1
            If Sales_Print_Ini.Message_3.Trim <> "" Then MsgCnt = MsgCnt + 1
            If Sales_Print_Ini.Message_4.Trim <> "" Then MsgCnt = MsgCnt + 1
            If Sales_Print_Ini.Message_5.Trim <> "" Then MsgCnt = MsgCnt + 1
            If Sales_Print_Ini.Message_6.Trim <> "" Then MsgCnt = MsgCnt + 1
            If Sales_Print_Ini.Message_7.Trim <> "" Then MsgCnt = MsgCnt + 1
            If Sales_Print_Ini.Message_8.Trim <> "" Then MsgCnt = MsgCnt + 1
            If Sales_Print_Ini.Message_9.Trim <> "" Then MsgCnt = MsgCnt + 1
            If Sales_Print_Ini.Message_10.Trim <> "" Then MsgCnt = MsgCnt + 1

            ' Runs before any drawing, so anything it paints lies beneath the logo and the text.
            Call Fill_Printpage_White(sender, e)

            ' The logo file is loaded on every page and disposed by Using once drawn. A width of 0
            ' stretches it from Image_Left to the right edge, and a height of 0 means 50.
            If Sales_Print_Ini.Image <> "" Then
                Using I_img As Image = CType(Image.FromFile(Sales_Print_Ini.Image), Image)

                mleft = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, (PgeWidth - Sales_Print_Ini.Image_Left)), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(I_img, mleft)
                End Using
            End If

            Str = ""

            Str = Prop_CompName
            ' A CompName_Top of -999 blanks the company name text. The rectangle is still built
            ' with that top, and the address rows below do not depend on it.
            If Sales_Print_Ini.CompName_Top = -999 Then Str = ""
            ' Bold is the default. Only a CompName_Font_Bold of exactly 0 switches to regular, and
            ' the same pattern sets each address font below.
            Normal_Font = New System.Drawing.Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then Normal_Font = New System.Drawing.Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' A zero width is replaced by the space from CompName_Left to the right edge and
            ' written back into Sales_Print_Ini, so later pages reuse that width instead of
            ' recomputing it.
            If Sales_Print_Ini.CompName_Width = 0 Then Sales_Print_Ini.CompName_Width = PgeWidth - Sales_Print_Ini.CompName_Left
            mleft = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)
            ' Only the first letter of CompName_Align decides the alignment, ignoring case: "L" is
            ' left, "R" is right, and anything else, including empty, is centred.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, mleft, sf)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, mleft, sf2)
            Else
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, mleft, sf3)
            End If

            Normal_Font = New System.Drawing.Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then Normal_Font = New System.Drawing.Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            Str = Prop_CompAddr
            If Sales_Print_Ini.CompAddr1_Width = 0 Then Sales_Print_Ini.CompAddr1_Width = PgeWidth - Sales_Print_Ini.CompAddr1_Left
            mleft = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, Sales_Print_Ini.CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, mleft, sf)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, mleft, sf2)
            Else
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, mleft, sf3)
            End If

            Normal_Font = New System.Drawing.Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then Normal_Font = New System.Drawing.Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            ' Place, city and pin are trimmed and joined with single spaces, so a blank part
            ' leaves a double space rather than being skipped.
            Str = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            If Sales_Print_Ini.CompAddr2_Width = 0 Then Sales_Print_Ini.CompAddr2_Width = PgeWidth - Sales_Print_Ini.CompAddr2_Left
            mleft = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, Sales_Print_Ini.CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, mleft, sf)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, mleft, sf2)
            Else
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, mleft, sf3)
            End If

            ' The e-mail row sits directly below the address-2 box at the same height, spans the
            ' full width and reuses the address-2 font. It is skipped entirely when the e-mail is
            ' blank.
            If Prop_CompEmail.Trim <> "" Then
                Str = Prop_CompEmail.Trim
                mleft = New Rectangle(RcptTblLeft, mleft.Top + mleft.Height, PgeWidth, mleft.Height)
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, mleft, sf3)
            End If

            RcptTblLeft = 0
            Rowpos = mleft.Y
            Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
            ' The GSTin text stays blank unless a tax number exists and Prop_Print_Vat_Details is
            ' True. The phone is then drawn right-aligned in the same rectangle, so both share one
            ' row.
            Str = "GSTin : " & Prop_CompTin.Trim
            If Prop_CompTin.Trim = "" Then Str = ""
            If Prop_Print_Vat_Details = False Then Str = ""
            Rowpos = Rowpos + LineGap
            mleft = New Rectangle(RcptTblLeft, Rowpos, PgeWidth, LineGap)
            e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, mleft, sf)
            Str = "Ph " & Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then Str = ""
            e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, mleft, sf2)

            Rowpos = Rowpos + LineGap
            Str = "Tax Invoice"

            ' "(Duplicate)" is appended only when Prop_Duplicate is True and
            ' Prop_Print_A4_Duplicate reads as 1 through Val.
            If Prop_Duplicate = True And Val(Prop_Print_A4_Duplicate) = 1 Then Str = Str & " (Duplicate)"
            mleft = New Rectangle(RcptTblLeft, Rowpos, PgeWidth, LineGap)
            e.Graphics.DrawString(Str, New System.Drawing.Font(Font_Name, 10, FontStyle.Bold), Brushes.Black, mleft, sf3)
            Rowpos = Rowpos + LineGap
            If Dv_Cust.Count > 0 Then
                ' Customer sales types 6 and 7 add a three-line export/SEZ statement under the
                ' title, and each line advances Rowpos by one LineGap. With no customer row,
                ' nothing is added.
                If Val(Dv_Cust(0)("Cust_Sales_Type").ToString) = 6 Or Val(Dv_Cust(0)("Cust_Sales_Type").ToString) = 7 Then
                    Str = "(SUPPLY MEANT FOR EXPORT/SUPPLY TO SEZ UNIT OR SEZ DEVELOPER FOR"
                    mleft = New Rectangle(RcptTblLeft, Rowpos, PgeWidth, LineGap)
                    e.Graphics.DrawString(Str, New System.Drawing.Font(Font_Name, 10, FontStyle.Regular), Brushes.Black, mleft, sf3)
                    Rowpos = Rowpos + LineGap
                    Str = "AUTHORISED OPERATIONS UNDER BOND OR LETTER OF UNDERTAKING"
                    mleft = New Rectangle(RcptTblLeft, Rowpos, PgeWidth, LineGap)
                    e.Graphics.DrawString(Str, New System.Drawing.Font(Font_Name, 10, FontStyle.Regular), Brushes.Black, mleft, sf3)
                    Rowpos = Rowpos + LineGap
                    Str = "WITHOUT PAYMENT OF IGST)"
                    mleft = New Rectangle(RcptTblLeft, Rowpos, PgeWidth, LineGap)
                    e.Graphics.DrawString(Str, New System.Drawing.Font(Font_Name, 10, FontStyle.Regular), Brushes.Black, mleft, sf3)
                End If
            End If
            ' One more LineGap of space always follows the title block before the divider line.
            Rowpos = Rowpos + LineGap


            e.Graphics.DrawLine(Pens.Gray, RcptTblLeft, Rowpos, PgeWidth, Rowpos)

            ' The Customer Details bar covers the left 60% of the width. mleft keeps this
            ' rectangle unchanged until the Invoice Details bar is placed beside it.
            mleft = New Rectangle(RcptTblLeft, Rowpos, CInt(PgeWidth * 0.6), LineGap)


            Pen1.DashStyle = Drawing2D.DashStyle.Solid
            Pen1.Color = Color.Black
            ' Pen1.Brush is used as the fill, so setting Pen1.Color to black just before gives a
            ' black bar under the white title text.
            e.Graphics.FillRectangle(Pen1.Brush, mleft)
            Str = "Customer Details"
            e.Graphics.DrawString(Str, Normal_Font, Brushes.White, mleft, sf)
            ' The extra 3 units separate the bar from the first label row.
            Rowpos = Rowpos + LineGap + 3

            'Customer Details
            Rect = New Rectangle(RcptTblLeft, Rowpos, CInt(PgeWidth * 0.6), LineGap)
            ' Within the 60% customer area, labels take the first 20% and values the remaining
            ' 80%. Each later row moves both rectangles down by one row height, so labels and
            ' values stay paired.
            recSDesc = New Rectangle(Rect.Left, Rect.Top, CInt(Rect.Width * 0.2), Rect.Height)
            Str = "Name"
            Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSDesc, sf)


            If Dv_Cust.Count > 0 Then
                ' The value rectangle is created only when a customer row exists. Both address
                ' branches below move it down from here.
                recSPartNo = New Rectangle(recSDesc.Left + recSDesc.Width, recSDesc.Top, CInt(Rect.Width * 0.8), recSDesc.Height)
                Str = Dv_Cust(0)("Cust_Name").ToString
                Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSPartNo, sf)
            End If

            recSDesc = New Rectangle(recSDesc.Left, recSDesc.Top + recSDesc.Height, recSDesc.Width, recSDesc.Height)
            Str = "Address"
            Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSDesc, sf)
            ' The shipping address is used only when ChkOffline() is False and a shipping row
            ' exists. Otherwise address, place, city and phone come from the customer record.
            If ChkOffline() = False And Dv_Ship_Adress.Count > 0 Then
                If Dv_Ship_Adress.Count > 0 Then
                    recSPartNo = New Rectangle(recSPartNo.Left, recSPartNo.Top + recSPartNo.Height, recSPartNo.Width, recSPartNo.Height)
                    Str = Dv_Ship_Adress(0)("CustShip_Address_1").ToString
                    Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSPartNo, sf)
                End If

                If Dv_Ship_Adress.Count > 0 Then
                    If Dv_Ship_Adress(0)("CustShip_Address_2").ToString <> String.Empty Then

                        recSDesc = New Rectangle(recSDesc.Left, recSDesc.Top + recSDesc.Height, recSDesc.Width, recSDesc.Height)
                        Str = ""
                        Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                        e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSDesc, sf)

                        recSPartNo = New Rectangle(recSPartNo.Left, recSPartNo.Top + recSPartNo.Height, recSPartNo.Width, recSPartNo.Height)
                        Str = Dv_Ship_Adress(0)("CustShip_Address_2").ToString
                        Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSPartNo, sf)
                    End If
                    If Dv_Ship_Adress(0)("CustShip_Address_3").ToString <> String.Empty Then

                        recSDesc = New Rectangle(recSDesc.Left, recSDesc.Top + recSDesc.Height, recSDesc.Width, recSDesc.Height)
                        Str = ""
                        Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                        e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSDesc, sf)

                        recSPartNo = New Rectangle(recSPartNo.Left, recSPartNo.Top + recSPartNo.Height, recSPartNo.Width, recSPartNo.Height)
                        Str = Dv_Ship_Adress(0)("CustShip_Address_3").ToString
                        Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSPartNo, sf)
                    End If
                End If
                recSDesc = New Rectangle(recSDesc.Left, recSDesc.Top + recSDesc.Height, recSDesc.Width, recSDesc.Height)
                Str = "Place"
                Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSDesc, sf)

                If Dv_Ship_Adress.Count > 0 Then

                    recSPartNo = New Rectangle(recSPartNo.Left, recSPartNo.Top + recSPartNo.Height, recSPartNo.Width, recSPartNo.Height)
                    Str = Dv_Ship_Adress(0)("CustShip_Place").ToString
                    Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSPartNo, sf)
                End If

                recSDesc = New Rectangle(recSDesc.Left, recSDesc.Top + recSDesc.Height, recSDesc.Width, recSDesc.Height)
                Str = "City"
                Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSDesc, sf)
                If Dv_Ship_Adress.Count > 0 Then
                    recSPartNo = New Rectangle(recSPartNo.Left, recSPartNo.Top + recSPartNo.Height, recSPartNo.Width, recSPartNo.Height)
                    Str = Dv_Ship_Adress(0)("CustShip_City").ToString
                    ' City and pin print as "City, Pin", and the comma is added only when a pin
                    ' code exists. The customer branch below follows the same rule.
                    If Dv_Ship_Adress(0)("CustShip_PinCode").ToString <> String.Empty Then Str = Str & ", " & Dv_Ship_Adress(0)("CustShip_PinCode").ToString
                    Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSPartNo, sf)
                End If

                recSDesc = New Rectangle(recSDesc.Left, recSDesc.Top + recSDesc.Height, recSDesc.Width, recSDesc.Height)
                Str = "Phone"
                Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSDesc, sf)
                If Dv_Ship_Adress.Count > 0 Then
                    recSPartNo = New Rectangle(recSPartNo.Left, recSPartNo.Top + recSPartNo.Height, recSPartNo.Width, recSPartNo.Height)
                    Str = Dv_Ship_Adress(0)("CustShip_Mobile").ToString
                    Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSPartNo, sf)
                End If
            Else
                If Dv_Cust.Count > 0 Then
                    recSPartNo = New Rectangle(recSPartNo.Left, recSPartNo.Top + recSPartNo.Height, recSPartNo.Width, recSPartNo.Height)
                    Str = Dv_Cust(0)("Cust_Address_1").ToString
                    Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSPartNo, sf)
                End If

                If Dv_Cust.Count > 0 Then
                    If Dv_Cust(0)("Cust_Address_2").ToString <> String.Empty Then

                        recSDesc = New Rectangle(recSDesc.Left, recSDesc.Top + recSDesc.Height, recSDesc.Width, recSDesc.Height)
                        Str = ""
                        Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                        e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSDesc, sf)

                        recSPartNo = New Rectangle(recSPartNo.Left, recSPartNo.Top + recSPartNo.Height, recSPartNo.Width, recSPartNo.Height)
                        Str = Dv_Cust(0)("Cust_Address_2").ToString
                        Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSPartNo, sf)
                    End If
                    If Dv_Cust(0)("Cust_Address_3").ToString <> String.Empty Then

                        recSDesc = New Rectangle(recSDesc.Left, recSDesc.Top + recSDesc.Height, recSDesc.Width, recSDesc.Height)
                        Str = ""
                        Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                        e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSDesc, sf)

                        recSPartNo = New Rectangle(recSPartNo.Left, recSPartNo.Top + recSPartNo.Height, recSPartNo.Width, recSPartNo.Height)
                        Str = Dv_Cust(0)("Cust_Address_3").ToString
                        Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSPartNo, sf)
                    End If
                End If


                recSDesc = New Rectangle(recSDesc.Left, recSDesc.Top + recSDesc.Height, recSDesc.Width, recSDesc.Height)
                Str = "Place"
                Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSDesc, sf)
                If Dv_Cust.Count > 0 Then
                    recSPartNo = New Rectangle(recSPartNo.Left, recSPartNo.Top + recSPartNo.Height, recSPartNo.Width, recSPartNo.Height)
                    Str = Dv_Cust(0)("Cust_Place").ToString
                    Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSPartNo, sf)
                End If

                recSDesc = New Rectangle(recSDesc.Left, recSDesc.Top + recSDesc.Height, recSDesc.Width, recSDesc.Height)
                Str = "City"
                Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSDesc, sf)
                If Dv_Cust.Count > 0 Then
                    recSPartNo = New Rectangle(recSPartNo.Left, recSPartNo.Top + recSPartNo.Height, recSPartNo.Width, recSPartNo.Height)
                    Str = Dv_Cust(0)("Cust_City").ToString
                    If Dv_Cust(0)("Cust_PinCode").ToString <> String.Empty Then Str = Str & ", " & Dv_Cust(0)("Cust_PinCode").ToString
                    Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSPartNo, sf)
                End If

                recSDesc = New Rectangle(recSDesc.Left, recSDesc.Top + recSDesc.Height, recSDesc.Width, recSDesc.Height)
                Str = "Phone"
                Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSDesc, sf)
                If Dv_Cust.Count > 0 Then
                    recSPartNo = New Rectangle(recSPartNo.Left, recSPartNo.Top + recSPartNo.Height, recSPartNo.Width, recSPartNo.Height)
                    Str = Dv_Cust(0)("Cust_Mobile").ToString
                    Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSPartNo, sf)
                End If
            End If
            If Dv_Cust.Count > 0 Then
                ' The GST row is added only when the customer has a GST number, so the height of
                ' the customer block varies from bill to bill.
                If Dv_Cust(0)("Cust_Gst_Number").ToString <> String.Empty Then
                    recSDesc = New Rectangle(recSDesc.Left, recSDesc.Top + recSDesc.Height, recSDesc.Width, recSDesc.Height)
                    Str = "Gst"
                    Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSDesc, sf)
                    recSPartNo = New Rectangle(recSPartNo.Left, recSPartNo.Top + recSPartNo.Height, recSPartNo.Width, recSPartNo.Height)
                    Str = Dv_Cust(0)("Cust_Gst_Number").ToString
                    Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSPartNo, sf)
                End If
                ' Bond number and period rows appear only for sales types 6 and 7 with a non-blank
                ' bond number. The number uses a 10-point font, and the period shows both dates as
                ' dd/MM/yy.
                If Trim(Dv_Cust(0)("Cust_Bond_No").ToString) <> "" And (Val(Dv_Cust(0)("Cust_Sales_Type").ToString) = 6 Or Val(Dv_Cust(0)("Cust_Sales_Type").ToString) = 7) Then
                    recSDesc = New Rectangle(recSDesc.Left, recSDesc.Top + recSDesc.Height, recSDesc.Width, recSDesc.Height)
                    Str = "LUT/Bond No "
                    Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSDesc, sf)
                    recSPartNo = New Rectangle(recSPartNo.Left, recSPartNo.Top + recSPartNo.Height, recSPartNo.Width, recSPartNo.Height)
                    Str = Dv_Cust(0)("Cust_Bond_No").ToString
                    Normal_Font = New System.Drawing.Font(Font_Name, 10, FontStyle.Bold)
                    e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSPartNo, sf)

                    recSDesc = New Rectangle(recSDesc.Left, recSDesc.Top + recSDesc.Height, recSDesc.Width, recSDesc.Height)
                    Str = "Period "
                    Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSDesc, sf)
                    recSPartNo = New Rectangle(recSPartNo.Left, recSPartNo.Top + recSPartNo.Height, recSPartNo.Width, recSPartNo.Height)
                    Str = Format(Dv_Cust(0)("Cust_Bond_From"), "dd/MM/yy") & " - " & Format(Dv_Cust(0)("Cust_Bond_To"), "dd/MM/yy")
                    Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSPartNo, sf)


                End If
            End If



            ' Rowpos now marks 3 units below the last customer label row, whichever rows were
            ' printed. The item table starts here.
            Rowpos = recSDesc.Top + recSDesc.Height + 3

            'Invoice Details
            mleft = New Rectangle(mleft.Left + mleft.Width, mleft.Top, PgeWidth - mleft.Width, mleft.Height)

            ' The Invoice Details bar starts where the Customer Details bar ends, at 60% of the
            ' width, and takes the remaining width. Its title is right-aligned.
            Pen1.DashStyle = Drawing2D.DashStyle.Solid
            Pen1.Color = Color.Black
            e.Graphics.FillRectangle(Pen1.Brush, mleft)
            Str = "Invoice Details"
            Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, Normal_Font, Brushes.White, mleft, sf2)

            ' Rect moves the same way, so the invoice rows sit in the right 40% of the page, level
            ' with the customer rows.
            Rect = New Rectangle(Rect.Left + Rect.Width, Rect.Top, PgeWidth - Rect.Width, Rect.Height)
            recSDesc = New Rectangle(Rect.Left, Rect.Top, CInt(Rect.Width * 0.55), Rect.Height)
            ' Labels take 55% and values 45% of that area, reversed to 45/55 on landscape
            ' cut-sheet pages. Labels and values are both right-aligned.
            If Landscape = True And Prop_Print_A4Cut_Sheet = True Then recSDesc = New Rectangle(Rect.Left, Rect.Top, CInt(Rect.Width * 0.45), Rect.Height)
            Str = "Date"
            Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSDesc, sf2)
            recSPartNo = New Rectangle(recSDesc.Left + recSDesc.Width, recSDesc.Top, CInt(Rect.Width * 0.45), recSDesc.Height)
            If Landscape = True And Prop_Print_A4Cut_Sheet = True Then recSPartNo = New Rectangle(recSDesc.Left + recSDesc.Width, recSDesc.Top, CInt(Rect.Width * 0.55), recSDesc.Height)
            ' Dv_Head must hold a row. Dv_Head(0) throws otherwise, and the Catch ends the page.
            Str = Format(Dv_Head(0)("Bill_Date"), "dd/MM/yyyy")
            Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSPartNo, sf2)

            recSDesc = New Rectangle(recSDesc.Left, recSDesc.Top + recSDesc.Height, recSDesc.Width, recSDesc.Height)
            Str = "Number"
            Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSDesc, sf2)
            recSPartNo = New Rectangle(recSPartNo.Left, recSPartNo.Top + recSPartNo.Height, recSPartNo.Width, recSPartNo.Height)
            Str = Dv_Head(0)("Bill_Ref_No").ToString
            Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
            With Sales_Print_Ini
                Bold_Font = Normal_Font
                ' Print_Head_BillNo switches only the font of the bill number.
                ' Print_Head_CtrBillNo also replaces the text. When both are on, the second
                ' block's font wins. A blank font name falls back to Verdana, and a size of zero
                ' or less falls back to 8.
                If Val(.Print_Head_BillNo(.Print)) = 1 Then
                    prnFont_Name = .Print_Head_BillNo(.FontName) : If prnFont_Name = String.Empty Then prnFont_Name = Font_Name
                    rsal = Val(.Print_Head_BillNo(.FontSize)) : If rsal <= 0 Then rsal = 8
                    fntBold = Val(.Print_Head_BillNo(.FontBold)) <> 0
                    Dim fs As FontStyle = FontStyle.Regular : If fntBold = True Then fs = FontStyle.Bold
                    Bold_Font = New Font(prnFont_Name, rsal, fs)
                End If
                If Val(.Print_Head_CtrBillNo(.Print)) = 1 Then
                    ' Counter code and bill number are trimmed and joined with a slash, so counter
                    ' "C1" and bill "245" print as "C1/245".
                    Str = Trim(Dv_Head(0)("Ctr_Code").ToString) & "/" & Trim(Dv_Head(0)("Bill_Ref_No").ToString)
                    prnFont_Name = .Print_Head_CtrBillNo(.FontName) : If prnFont_Name = String.Empty Then prnFont_Name = Font_Name
                    rsal = Val(.Print_Head_CtrBillNo(.FontSize)) : If rsal <= 0 Then rsal = 8
                    fntBold = Val(.Print_Head_CtrBillNo(.FontBold)) <> 0
                    Dim fs As FontStyle = FontStyle.Regular : If fntBold = True Then fs = FontStyle.Bold
                    Bold_Font = New Font(prnFont_Name, rsal, fs)
                End If
            End With

            Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
            ' Bold_Font starts as the 8-point bold font, so the number prints bold even when
            ' neither bill-number setting is on.
            e.Graphics.DrawString(Str, Bold_Font, Brushes.Black, recSPartNo, sf2)

            recSDesc = New Rectangle(recSDesc.Left, recSDesc.Top + recSDesc.Height, recSDesc.Width, recSDesc.Height)
            Str = "Amount"
            Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSDesc, sf2)
            recSPartNo = New Rectangle(recSPartNo.Left, recSPartNo.Top + recSPartNo.Height, recSPartNo.Width, recSPartNo.Height)
            ' Val reads a blank amount as 0, so the row then shows zero in Format_AmtWithPaise.
            Str = Format(Val(Dv_Head(0)("Bill_Net_Amt").ToString), Format_AmtWithPaise)
            Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSPartNo, sf2)

            Dim RcptLoyTop As Integer
            Dim BoxWth1 As Integer = 0

            ' RcptLoyTop starts at the table top. Each optional row below is drawn one row above
            ' it and then becomes the new reference, so loyalty and salesman rows stack upward
            ' beside the customer block instead of pushing the table down.
            RcptLoyTop = Rowpos

            ' The loyalty row prints only when the A4 loyalty setting is 1 and a loyalty head or
            ' detail row exists.
            If Val(Prop_Print_A4_Loyalty) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then
                recSDesc = New Rectangle(recSDesc.Left, RcptLoyTop - recSDesc.Height, recSDesc.Width, recSDesc.Height)
                If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                    ' With opening values enabled, the row becomes three label/value pairs of
                    ' equal width BoxWth1, packed against the right edge with Closing rightmost.
                    ' PgeWidth 750 gives (600 - 80) / 6 = 86.67, stored as 87, so Closing's label
                    ' starts at 750 - 174 = 576 and its value at 663.
                    BoxWth1 = (PgeWidth * 0.8 - 80) / 6
                    recSDesc = New Rectangle(PgeWidth - (BoxWth1 * 2), RcptLoyTop - recSDesc.Height, BoxWth1, recSDesc.Height)
                    Str = "Closing"
                Else
                    Str = "Loy Points"
                End If

                Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSDesc, sf2)

                recSPartNo = New Rectangle(recSPartNo.Left, recSDesc.Top, recSPartNo.Width, recSPartNo.Height)
                If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                    ' In that layout the value box sits right after its label and takes the same
                    ' width as the label.
                    recSPartNo = New Rectangle(recSDesc.Left + recSDesc.Width, recSDesc.Top, recSDesc.Width, recSPartNo.Height)
                End If
                Str = String.Empty
                ' Closing, or plain Loy Points, is the head row's points. A zero or missing value
                ' prints as blank rather than 0.
                If Dv_Loyprg_Head.Count > 0 Then Str = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                If Val(Str) = 0 Then Str = String.Empty
                Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSPartNo, sf2)

                If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                    'Earned
                    recSDesc = New Rectangle(recSDesc.Left - (recSDesc.Width * 2), recSDesc.Top, recSDesc.Width, recSDesc.Height)
                    ' Each earlier pair sits two box widths further left. In the example above,
                    ' Earned's label starts at 576 - 174 = 402 and Loy Open's at 228.
                    Str = "Earned"
                    Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSDesc, sf2)

                    recSPartNo = New Rectangle(recSDesc.Left + recSDesc.Width, recSDesc.Top, recSDesc.Width, recSPartNo.Height)
                    Str = String.Empty
                    If Dv_Loyprg_Dtl.Count > 0 Then Str = Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                    If Val(Str) = 0 Then Str = String.Empty
                    Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSPartNo, sf2)

                    'Loy Open
                    recSDesc = New Rectangle(recSDesc.Left - (recSDesc.Width * 2), recSDesc.Top, recSDesc.Width, recSDesc.Height)
                    Str = "Loy Open"
                    Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSDesc, sf2)

                    recSPartNo = New Rectangle(recSDesc.Left + recSDesc.Width, recSDesc.Top, recSPartNo.Width, recSPartNo.Height)
                    Str = String.Empty
                    If Dv_Loyprg_Head.Count > 0 Then Str = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                    ' Loy Open is closing minus earned, computed only when closing is non-zero.
                    ' Closing 150 and earned 20 print an opening of 130, and a result of 0 prints
                    ' blank.
                    If Dv_Loyprg_Dtl.Count > 0 And Val(Str) <> 0 Then Str = Val(Str) - Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                    If Val(Str) = 0 Then Str = String.Empty
                    Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSPartNo, sf2)

                    ' The label and value rectangles return to the normal invoice-column widths at
                    ' the loyalty row's height, so a salesman row above uses the usual layout.
                    recSDesc = New Rectangle(Rect.Left, recSDesc.Top, CInt(Rect.Width * 0.55), Rect.Height)
                    recSPartNo = New Rectangle(recSDesc.Left + recSDesc.Width, recSDesc.Top, CInt(Rect.Width * 0.45), recSDesc.Height)

                    'Data
                    recSDesc = New Rectangle(Rect.Left, recSDesc.Top, CInt(Rect.Width * 0.55), Rect.Height)
                    If Landscape = True And Prop_Print_A4Cut_Sheet = True Then recSDesc = New Rectangle(Rect.Left, recSDesc.Top, CInt(Rect.Width * 0.45), Rect.Height)
                    recSPartNo = New Rectangle(recSDesc.Left + recSDesc.Width, recSDesc.Top, CInt(Rect.Width * 0.45), recSDesc.Height)
                    If Landscape = True And Prop_Print_A4Cut_Sheet = True Then recSPartNo = New Rectangle(recSDesc.Left + recSDesc.Width, recSDesc.Top, CInt(Rect.Width * 0.55), recSDesc.Height)
                End If

                ' The loyalty row's top becomes the new reference, so a salesman row goes one row
                ' higher still.
                RcptLoyTop = recSDesc.Top
            End If

            If Val(Prop_Print_A4_SalesMan) = 1 And Dv_SalesMan_Head.Count > 0 Then
                ' The salesman row has an empty label. Only the salesman's Id shows, right-aligned
                ' in the value column.
                recSDesc = New Rectangle(recSDesc.Left, RcptLoyTop - recSDesc.Height, recSDesc.Width, recSDesc.Height)
                Str = ""
                Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSDesc, sf2)

                recSPartNo = New Rectangle(recSPartNo.Left, recSDesc.Top, recSPartNo.Width, recSPartNo.Height)
                Str = ""
                ' DataView.Find searches the view's sort key, so Dv_SalesMan_Mast must be sorted
                ' by salesman code, and a result of -1 leaves the Id blank. The batch, variant,
                ' item, serial and note lookups below rely on their views' sort keys the same way.
                Irow = Dv_SalesMan_Mast.Find(Val(Dv_SalesMan_Head(0)("SalesMan_Code").ToString))
                If Irow >= 0 Then
                    Str = Dv_SalesMan_Mast(Irow)("SalesMan_Id").ToString
                End If
                Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSPartNo, sf2)

                RcptLoyTop = recSDesc.Top
            End If


            Dim prodWidth As Double = 0, FreeWidth As Double = 0, rateWidth As Double = 0, MrpWidth As Double = 0
            Dim DisPerWidth As Double = 0, GstPerWidth As Double = 0

            ' These fractions of PgeWidth size the item columns, but the names do not match the
            ' columns. prodWidth sizes Description, GstPerWidth Part No, FreeWidth Rate, rateWidth
            ' MRP, MrpWidth both discount columns, and DisPerWidth Amount. With Sno 0.05, Hsn 0.1,
            ' Qty 0.08 and Gst% 0.08, the defaults add up to 0.97 of the width.
            prodWidth = 0.18
            FreeWidth = 0.07
            rateWidth = 0.07
            MrpWidth = 0.05
            DisPerWidth = 0.11
            GstPerWidth = 0.13

            ' On landscape cut-sheet pages the numeric columns widen while Description and Part No
            ' shrink. The total becomes 0.99 of the width.
            If Landscape = True And Prop_Print_A4Cut_Sheet = True Then

                prodWidth = 0.15
                FreeWidth = 0.1
                rateWidth = 0.1
                MrpWidth = 0.04
                DisPerWidth = 0.14
                GstPerWidth = 0.11
            End If

            ' Without an item discount on the bill, both discount columns collapse to zero width
            ' and their space, twice MrpWidth, goes to Description: 0.18 + 0.05 + 0.05 = 0.28 by
            ' default. Their headings are skipped below.
            If Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString & "") = 0 Then
                prodWidth = prodWidth + MrpWidth
                prodWidth = prodWidth + MrpWidth
                MrpWidth = 0
            End If
            ' When MRP is not printed, its column width also moves to Description. With no
            ' discount either, Description reaches 0.35.
            If Val(Config_Var_Print_MRP_Bill_Value) = 0 Then
                prodWidth = prodWidth + rateWidth
                rateWidth = 0
            End If
            ' In basic-amount mode, 0.02 moves from Description to the Rate column, which then
            ' prints rates with four decimals.
            If Prop_Print_A4_BasicAmt = 1 Then
                prodWidth = prodWidth - 0.02
                FreeWidth = FreeWidth + 0.02
            End If


            e.Graphics.DrawLine(Pens.Gray, RcptTblLeft, Rowpos, PgeWidth, Rowpos)

            ' The header rectangles use the same chain of widths as each item row below, so
            ' headings and values line up. Each column starts where the previous one ends.
            recSno = New Rectangle(RcptTblLeft, Rowpos + 2, CInt(PgeWidth * 0.05), LineGap)
            recSHsn = New Rectangle(recSno.Left + recSno.Width, recSno.Top, CInt(PgeWidth * 0.1), LineGap)
            recSPartNo = New Rectangle(recSHsn.Left + recSHsn.Width, recSHsn.Top, CInt(PgeWidth * GstPerWidth), LineGap)
            recSDesc = New Rectangle(recSPartNo.Left + recSPartNo.Width, recSPartNo.Top, CInt(PgeWidth * prodWidth), LineGap)
            recSQty = New Rectangle(recSDesc.Left + recSDesc.Width, recSDesc.Top, CInt(PgeWidth * 0.08), LineGap)

            recSrate = New Rectangle(recSQty.Left + recSQty.Width, recSQty.Top, CInt(PgeWidth * FreeWidth), LineGap)
            recSMrp = New Rectangle(recSrate.Left + recSrate.Width, recSrate.Top, CInt(PgeWidth * rateWidth), LineGap)
            recSDisP = New Rectangle(recSMrp.Left + recSMrp.Width, recSMrp.Top, CInt(PgeWidth * MrpWidth), LineGap)
            recSDisA = New Rectangle(recSDisP.Left + recSDisP.Width, recSDisP.Top, CInt(PgeWidth * MrpWidth), LineGap)
            recSGstPer = New Rectangle(recSDisA.Left + recSDisA.Width, recSDisA.Top, CInt(PgeWidth * 0.08), LineGap)
            recSAmt = New Rectangle(recSGstPer.Left + recSGstPer.Width, recSGstPer.Top, CInt(PgeWidth * DisPerWidth), LineGap)

            Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString("Sno", Normal_Font, Brushes.Black, recSno, sf)
            e.Graphics.DrawString("Hsn Code", Normal_Font, Brushes.Black, recSHsn, sf)
            e.Graphics.DrawString("Description", Normal_Font, Brushes.Black, recSDesc, sf)

            e.Graphics.DrawString("Part No", Normal_Font, Brushes.Black, recSPartNo, sf)

            e.Graphics.DrawString("Qty", Normal_Font, Brushes.Black, recSQty, sf2)
            e.Graphics.DrawString("Rate", Normal_Font, Brushes.Black, recSrate, sf2)
            ' The MRP heading prints only when the MRP setting is 1, and the discount headings
            ' only when the bill has an item discount, matching the column widths chosen above.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                e.Graphics.DrawString("MRP", Normal_Font, Brushes.Black, recSMrp, sf2)
            End If
            If Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString & "") <> 0 Then
                e.Graphics.DrawString("Dis%", Normal_Font, Brushes.Black, recSDisP, sf2)
                e.Graphics.DrawString("DisAmt", Normal_Font, Brushes.Black, recSDisA, sf2)
            End If

            e.Graphics.DrawString("Gst%", Normal_Font, Brushes.Black, recSGstPer, sf2)
            e.Graphics.DrawString("Amount", Normal_Font, Brushes.Black, recSAmt, sf2)
            ' Header row height plus 2 units. The rule drawn here closes the header, and the first
            ' item row starts 2 units below the header's recSDesc.
            Rowpos = Rowpos + LineGap + 2
            e.Graphics.DrawLine(Pens.Gray, RcptTblLeft, Rowpos, PgeWidth, Rowpos)

            ' Serial numbers continue from More_Page_Sno, the last number printed on earlier pages
            ' of this bill.
            Sno = More_Page_Sno
            '======================================================= Sales
            BasicAmt = Val(Dv_Head(0)("Bill_Basic_Amt").ToString & "")
            NetAmt = Val(Dv_Head(0)("Bill_Net_Amt").ToString & "")

            BillVatAmt = Val(Dv_Head(0)("Bill_Vat_Amt").ToString & "")
            Itm_Disc_Amt = Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString & "")
            Pur_CashDiscPer = Val(Dv_Head(0)("Bill_Cash_Disc1_Perc").ToString & "")
            Pur_CashDiscAmt = Val(Dv_Head(0)("Bill_Cash_Disc1_Amt").ToString & "")
            Pur_ItemDisc2Amt = Val(Dv_Head(0)("Bill_Item_Disc2_Amt").ToString & "")
            Pur_OffrDiscPer = Val(Dv_Head(0)("Bill_Cash_Disc2_Perc").ToString & "")
            Pur_OffrDiscAmt = Val(Dv_Head(0)("Bill_Cash_Disc2_Amt").ToString & "")
            Pur_ExchgAmt = Val(Dv_Head(0)("Bill_Exchange_amt").ToString & "")
            Pur_SrvChrg = Val(Dv_Head(0)("Bill_Paym_SrvChrg_Amt").ToString & "")
            Pur_TCSAmt = Val(Dv_Head(0)("Bill_TCS_Amt").ToString & "")
            Pur_Packing = Val(Dv_Head(0)("Bill_Packing_Amt").ToString & "")
            Pur_Freight = Val(Dv_Head(0)("Bill_Freight_Amt").ToString & "")
            Cess_Amt = Val(Dv_Head(0)("Bill_Cess_Amt").ToString & "")
            AddlCess_Amt = Val(Dv_Head(0)("Bill_AddlCess_Amt").ToString & "")
            OthCess_Amt = Val(Dv_Head(0)("Bill_OthCess_Amt").ToString & "")
            Pur_Round_Off = Val(Dv_Head(0)("Bill_Round_Off_Amt").ToString & "")

            Pur_Redeem_Dis_Amt = Val(Dv_Head(0)("Bill_Redeem_Dis_amt").ToString & "")
            Pur_Cash_Tendered = Val(Dv_Head(0)("Bill_Paym_Cash_Tender").ToString & "")
            Pur_Cash_Return = Val(Dv_Head(0)("Bill_Paym_Cash_Return").ToString & "")

            Pur_Total_Qty = Val(Dv_Head(0)("Bill_Total_Qty").ToString & "")

            Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
            LineGap = 15


            ' PrnAmt and PrtFormat change only when a line prints in basic-amount mode. Once set,
            ' PrtFormat stays "#0.0000" for the rest of the page, including later lines whose
            ' formula id is 13.
            Dim PrnAmt As Boolean = True
            Dim PrtFormat As String = Format_AmtWithPaise
            '----------------------------------------------------------- Item

            ' DecimalCount first takes the rows printed on earlier pages, so Tot Qty keeps their
            ' decimals.
            DecimalCount = Math.Max(DecimalCount, Bill_Item_Decimals(More_Page_CurRow))
            For I = More_Page_CurRow To Dv_Dtl.Count - 1
                ' Lines with a non-zero void quantity are skipped before Sno is raised, so they
                ' neither print nor use a serial number.
                If Val(Dv_Dtl(I)("Bill_Void_Qty").ToString & "") <> 0 Then Continue For

                Pur_Item_Code = Val(Dv_Dtl(I)("Bill_Item_Code").ToString & "")

                Qty = Val(Dv_Dtl(I)("Bill_Qty").ToString & "")
                Free_Qty_print = Val(Dv_Dtl(I)("Bill_Free_Qty").ToString & "")
                Rate = Val(Dv_Dtl(I)("Bill_Selling").ToString & "")

                ItemAmount = Val(Dv_Dtl(I)("Bill_Basic_Amt").ToString & "")
                BillAmount = Val(Dv_Dtl(I)("Bill_Net_Amt").ToString & "")
                ItmDisPer = Val(Dv_Dtl(I)("Bill_Item_Disc_Perc").ToString & "")
                Dtl_Disc_Amt = Val(Dv_Dtl(I)("Bill_Item_Disc_Amt").ToString & "")
                Dtl_Disc2_Amt = Val(Dv_Dtl(I)("Bill_Item_Disc2_Amt").ToString & "")
                Dtl_Exchg_Amt = Val(Dv_Dtl(I)("Bill_Exchange_amt").ToString & "")
                VatPer = Val(Dv_Dtl(I)("Bill_Vat_Perc").ToString & "")
                VatAmt = Val(Dv_Dtl(I)("Bill_Vat_Amt").ToString & "")
                Dtl_Cess_Amt = Val(Dv_Dtl(I)("Bill_Cess_Amt").ToString & "")
                Cess_Rate = Val(Dv_Dtl(I)("Bill_Cess_Rate").ToString & "")

                Irow = Dv_Batch.Find(Val(Dv_Dtl(I)("Bill_Batch_Code").ToString & ""))
                MRP = Val(Dv_Dtl(I)("Bill_MRP").ToString & "")

                ' In basic-amount mode, for lines whose formula id is not 13, the amount and rate
                ' exclude the line's tax and cess. Amount 1180, tax 180, no cess and Qty 2 give a
                ' rate of 500.0000 and an amount of 1000.00. A zero Qty raises no exception in
                ' this Double division.
                If Prop_Print_A4_BasicAmt = 1 And Val(Dv_Dtl(I)("Bill_Formula_Id").ToString & "") <> 13 Then
                    PrnAmt = False
                    PrtFormat = "#0.0000"
                    Rate = (ItemAmount - VatAmt - Dtl_Cess_Amt - Cess_Rate) / Qty
                    ItemAmount = (ItemAmount - VatAmt - Dtl_Cess_Amt - Cess_Rate)
                End If

                ' All batch and variant fields are cleared for each line, so a failed lookup never
                ' shows the previous line's values.
                Batch = ""
                expdate = ""
                Code_1 = ""
                Variant_Desc = ""
                Str1 = ""
                Colour_Name = ""
                Var_Design_Code = ""
                Size_Name = ""
                ' Expiry is formatted MM/yyyy only when its year is after 2000. The batch row then
                ' leads to the variant through Batch_Variant_Code, and Irow is reused for that
                ' lookup.
                If Irow >= 0 Then
                    Batch = Trim(Dv_Batch(Irow)("Batch_Batch_No") & "")
                    If Year(Dv_Batch(Irow)("Batch_Exp_Dt")) > 2000 Then expdate = Format(Dv_Batch(Irow)("Batch_Exp_Dt"), "MM/yyyy")
                    Irow = Dv_Variant.Find(Val(Dv_Batch(Irow)("Batch_Variant_Code").ToString & ""))
                    Code_1 = ""
                    Variant_Desc = ""
                    Str1 = ""
                    Colour_Name = ""
                    Var_Design_Code = ""
                    Size_Name = ""
                    If Irow >= 0 Then
                        Code_1 = Dv_Variant(Irow)("Var_ID") & ""
                        Str1 = Dv_Variant(Irow)("Style_Name") & ""
                        Var_Design_Code = Dv_Variant(Irow)("Var_Design_Code") & ""
                        Size_Name = Dv_Variant(Irow)("Size_Name") & ""
                        Colour_Name = Dv_Variant(Irow)("Colour_Name") & ""
                        ' Variant_Desc joins style, design code, size and colour with commas,
                        ' skipping blank parts. Style "Slim", no design, size "M" and colour
                        ' "Blue" give "Slim,M,Blue".
                        If Str1 <> "" Then
                            If Variant_Desc <> "" Then Variant_Desc = Variant_Desc & ","
                            Variant_Desc = Variant_Desc & Str1
                        End If
                        If Var_Design_Code <> "" Then
                            If Variant_Desc <> "" Then Variant_Desc = Variant_Desc & ","
                            Variant_Desc = Variant_Desc & Var_Design_Code
                        End If
                        If Size_Name <> "" Then
                            If Variant_Desc <> "" Then Variant_Desc = Variant_Desc & ","
                            Variant_Desc = Variant_Desc & Size_Name
                        End If
                        If Colour_Name <> "" Then
                            If Variant_Desc <> "" Then Variant_Desc = Variant_Desc & ","
                            Variant_Desc = Variant_Desc & Colour_Name
                        End If
                    End If
                End If

                ' Irow is reused again, now for the item master row.
                Irow = Dv_Item.Find(Pur_Item_Code)

                ' The bill's own item name is the default. An item master row whose Item_ID is not
                ' "0" replaces it and supplies the Part No value.
                ItemName = Trim(Dv_Dtl(I)("Bill_Item_Name").ToString & "").ToUpper

                Ucc = ""
                ItemSNo = 0
                Language_Head = String.Empty
                Id1 = "0"
                If Irow >= 0 Then
                    Ucc = Trim(Dv_Item(Irow)("Item_Gst_HSN").ToString & "").ToUpper
                    ItemSNo = Val(Dv_Item(Irow)("item_decimal").ToString & "")
                    If Trim(Dv_Item(Irow)("Item_ID").ToString & "") <> "0" Then
                        Id1 = Dv_Item(Irow)("Item_ID").ToString & ""
                        ItemName = Trim(Dv_Item(Irow)("item_name").ToString & "").ToUpper
                        ' The regional short name is used only when a regional font name is
                        ' configured and the item has one. It then replaces the whole description
                        ' cell.
                        If Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item(Irow)("item_lngShort_Name").ToString & "") <> "" Then
                            Language_Head = Trim(Dv_Item(Irow)("item_lngShort_Name").ToString & "")
                        End If
                    End If
                    Warranty_Months = CInt(Val(Dv_Item(Irow)("Item_Warranty_Month")).ToString & "")
                End If

                Imei_No = ""
                Batt_No = ""
                Charger_No = ""
                Ph_base = ""

                If ChkOffline() = False Then
                    Irow = Dv_Serial.Find(Val(Dv_Dtl(I)("Bill_Sno").ToString & ""))
                    If Irow >= 0 Then
                        Imei_No = Dv_Serial(Irow)("Ser_Imei_No").ToString & ""
                        Batt_No = Dv_Serial(Irow)("Ser_Battery_No").ToString & ""
                        Charger_No = Dv_Serial(Irow)("Ser_Charger_No").ToString & ""
                        Ph_base = Dv_Serial(Irow)("Ser_Serial_No").ToString & ""
                    End If
                End If

                ' The variant's Var_ID goes in front of the upper-cased item name, separated by a
                ' space.
                If Code_1 <> "" Then ItemName = Code_1 & " " & ItemName

                Irow = Dv_Dtl_Note.Find(Val(Dv_Dtl(I)("Bill_Sno").ToString & ""))
                Str7 = ""
                RowsInANotes = 0
                If Irow >= 0 Then
                    Str7 = Trim(Dv_Dtl_Note(Irow)("Bill_Note").ToString & "")
                    ' Splitting on vbCrLf counts the note's lines. A one-line note adds 0 pixels,
                    ' and a three-line note adds 2 × 15 = 30.
                    RowsInANotes = Split(Str7, vbCrLf).Count
                    RowsInANotes = RowsInANotes - 1
                    If RowsInANotes < 0 Then RowsInANotes = 0
                    RowsInANotes = RowsInANotes * LineGap
                End If


                ' Sno rises before the page-break test. If this line moves to the next page,
                ' More_Page_Sno saves Sno - 1, so the same number is reused there.
                Sno = Sno + 1

                ' The quantity text uses the item's decimal count: 0 gives "#0" and 3 gives
                ' "#0.000", so 2.5 prints as "2.500". A line with zero Qty but a free quantity
                ' shows the free quantity instead.
                BillNo = Format(Qty, IIf(ItemSNo = 0, "#0", "#0." + New String("0", ItemSNo)))
                If Val(Qty) = 0 And Val(Free_Qty_print) <> 0 Then
                    BillNo = Format(Free_Qty_print, IIf(ItemSNo = 0, "#0", "#0." + New String("0", ItemSNo)))
                End If
                ' DecimalCount keeps the largest decimal count of the lines printed so far, for
                ' Tot Qty on the last page.
                If ItemSNo > DecimalCount Then
                    DecimalCount = ItemSNo
                End If

                ' The row starts 2 units below recSDesc. After the previous line, recSDesc is its
                ' variant or note rectangle if those were drawn, so a line's extra rows push the
                ' next line down.
                Rowpos = recSDesc.Top + recSDesc.Height + 2
                ' Count_Filled's result is taken as the number of extra LineGap rows that this
                ' line's variant and note text will add.
                Dim Extra_Rows As Integer = Count_Filled(Variant_Desc, Str7)

                ' A row may start only above a reserved bottom band of (12 + MsgCnt) lines, which
                ' holds the footer totals and messages. Its variant and note lines (Extra_Rows)
                ' and extra note lines are counted too. With PaperHeight 1169 and MsgCnt 2,
                ' 1169 - 15 * 14 = 959, so a row at 959 or lower, plus its detail height, moves to
                ' the next page.
                If Rowpos + RowsInANotes + (Extra_Rows * LineGap) >= PaperHeight - (LineGap * (12 + MsgCnt)) Then

                    ' Before leaving, the footer divider is drawn at the same height the final
                    ' page uses. "Continue ..." goes right-aligned two rows above PaperHeight.
                    e.Graphics.DrawLine(Pens.Gray, RcptTblLeft, PaperHeight - (LineGap * (11 + MsgCnt)), PgeWidth, PaperHeight - (LineGap * (11 + MsgCnt)))

                    Rowpos = PaperHeight - (LineGap * 2)

                    mleft = New Rectangle(RcptTblLeft, Rowpos, PgeWidth, LineGap)
                    Str = "Continue ..."
                    e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, mleft, sf2)
                    e.HasMorePages = True
                    ' More_Page_CurRow keeps this unprinted line's index, so the next call starts
                    ' with it. Exit Sub skips the footer, which only the last page draws.
                    More_Page_CurRow = I
                    More_Page_Sno = Sno - 1
                    Exit Sub
                End If



                ' The rectangles are rebuilt for each row at the new Rowpos with the header's
                ' widths, 2 units below Rowpos as in the header.
                recSno = New Rectangle(RcptTblLeft, Rowpos + 2, CInt(PgeWidth * 0.05), LineGap)
                recSHsn = New Rectangle(recSno.Left + recSno.Width, recSno.Top, CInt(PgeWidth * 0.1), LineGap)
                recSPartNo = New Rectangle(recSHsn.Left + recSHsn.Width, recSHsn.Top, CInt(PgeWidth * GstPerWidth), LineGap)
                recSDesc = New Rectangle(recSPartNo.Left + recSPartNo.Width, recSPartNo.Top, CInt(PgeWidth * prodWidth), LineGap)
                recSQty = New Rectangle(recSDesc.Left + recSDesc.Width, recSDesc.Top, CInt(PgeWidth * 0.08), LineGap)
                recSrate = New Rectangle(recSQty.Left + recSQty.Width, recSQty.Top, CInt(PgeWidth * FreeWidth), LineGap)
                recSMrp = New Rectangle(recSrate.Left + recSrate.Width, recSrate.Top, CInt(PgeWidth * rateWidth), LineGap)
                recSDisP = New Rectangle(recSMrp.Left + recSMrp.Width, recSMrp.Top, CInt(PgeWidth * MrpWidth), LineGap)
                recSDisA = New Rectangle(recSDisP.Left + recSDisP.Width, recSDisP.Top, CInt(PgeWidth * MrpWidth), LineGap)
                recSGstPer = New Rectangle(recSDisA.Left + recSDisA.Width, recSDisA.Top, CInt(PgeWidth * 0.08), LineGap)
                recSAmt = New Rectangle(recSGstPer.Left + recSGstPer.Width, recSGstPer.Top, CInt(PgeWidth * DisPerWidth), LineGap)

                ' Sno is an Integer and is converted to its decimal text for DrawString.
                e.Graphics.DrawString(Sno, Normal_Font, Brushes.Black, recSno, sf)
                e.Graphics.DrawString(Ucc, Normal_Font, Brushes.Black, recSHsn, sf)

                If Language_Head <> "" Then
                    ' The regional text uses Prop_Regional_Langauge as the font family at
                    ' Language_Font_Size and keeps the current style.
                    Draw_With_Temp_Font(e.Graphics, Language_Head, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, Normal_Font.Style), Brushes.Black, recSDesc, sf)
                Else
                    e.Graphics.DrawString(ItemName, Normal_Font, Brushes.Black, recSDesc, sf)
                End If

                e.Graphics.DrawString(BillNo, Normal_Font, Brushes.Black, recSQty, sf2)
                If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                    e.Graphics.DrawString(Format(MRP, Format_AmtWithPaise), Normal_Font, Brushes.Black, recSMrp, sf2)
                End If
                ' A free-only line prints FREE in the Rate column and leaves discount, Gst% and
                ' amount blank. Other lines print the rate with PrtFormat and show the discount
                ' figures only when non-zero.
                If Val(Qty) = 0 And Val(Free_Qty_print) <> 0 Then
                    e.Graphics.DrawString("FREE", Normal_Font, Brushes.Black, recSrate, sf2)
                Else
                    e.Graphics.DrawString(Format(Rate, PrtFormat), Normal_Font, Brushes.Black, recSrate, sf2)
                    If Val(ItmDisPer) <> 0 Then e.Graphics.DrawString(Format(ItmDisPer, Format_AmtWithPaise), Normal_Font, Brushes.Black, recSDisP, sf2)

                    If Val(Dtl_Disc_Amt) <> 0 Then e.Graphics.DrawString(Format(Dtl_Disc_Amt, Format_AmtWithPaise), Normal_Font, Brushes.Black, recSDisA, sf2)

                    e.Graphics.DrawString(Format(VatPer, Format_AmtWithPaise), Normal_Font, Brushes.Black, recSGstPer, sf2)
                    e.Graphics.DrawString(Format(ItemAmount, Format_AmtWithPaise), Normal_Font, Brushes.Black, recSAmt, sf2)
                End If


                ' The variant row goes one row below the description. The note row goes below
                ' that, or below the description when there is no variant, and is RowsInANotes
                ' taller so a multi-line note has room.
                If Variant_Desc <> "" Then

                    recSDesc = New Rectangle(recSDesc.Left, recSDesc.Top + recSDesc.Height, recSDesc.Width, LineGap)
                    Draw_With_Temp_Font(e.Graphics, Variant_Desc, New Font(Normal_Font.Name, Normal_Font.Size, FontStyle.Bold), Brushes.Black, recSDesc, sf)
                End If

                If Str7 <> "" Then
                    recSDesc = New Rectangle(recSDesc.Left, recSDesc.Top + recSDesc.Height, recSDesc.Width, LineGap + RowsInANotes)
                    Draw_With_Temp_Font(e.Graphics, "Note : " & Str7, New Font(Normal_Font.Name, Normal_Font.Size, FontStyle.Bold), Brushes.Black, recSDesc, sf)
                End If

                ' The item Id fills the Part No column, left-aligned, only when the item master
                ' supplied one.
                If Id1 <> "0" Then
                    e.Graphics.DrawString(Id1, Normal_Font, Brushes.Black, recSPartNo, sf)
                End If

            Next I

            If Dv_Note.Count > 0 Then

                If Rowpos + (LineGap * 2) >= PaperHeight - (LineGap * (12 + MsgCnt)) Then

                    e.Graphics.DrawLine(Pens.Gray, RcptTblLeft, PaperHeight - (LineGap * (11 + MsgCnt)), PgeWidth, PaperHeight - (LineGap * (11 + MsgCnt)))

                    Rowpos = PaperHeight - (LineGap * 2)

                    mleft = New Rectangle(RcptTblLeft, Rowpos, PgeWidth, LineGap)
                    Str = "Continue ..."
                    e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, mleft, sf2)
                    e.HasMorePages = True
                    More_Page_CurRow = I
                    More_Page_Sno = Sno - 1
                    Exit Sub
                End If

                If Dv_Note(0)("Bill_Note").ToString <> String.Empty Then

                    ' The note box is fixed seven rows above PaperHeight and is seven rows tall,
                    ' whatever Rowpos was. A 20-unit column on its left stays empty, and the text
                    ' fills the rest.
                    Rowpos = PaperHeight - (LineGap * 7)
                    mleft = New Rectangle(RcptTblLeft, Rowpos, PgeWidth, LineGap * 7)
                    Pen1.Color = Color.Gray
                    recSHsn = New Rectangle(RcptTblLeft, Rowpos, 20, LineGap * 7)
                    recSAmt = New Rectangle(recSHsn.Left + recSHsn.Width, recSHsn.Top, PgeWidth - recSHsn.Width, LineGap * 7)
                    Str = ""
                    Normal_Font = New System.Drawing.Font(Font_Name, 8.5, FontStyle.Bold)
                    Pen1.Color = Color.Gray
                    e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSHsn, sf)
                    Str = "Note : " & Dv_Note(0)("Bill_Note").ToString
                    Normal_Font = New System.Drawing.Font(Font_Name, 8.5, FontStyle.Bold)
                    e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSAmt, sf)
                    Normal_Font = New System.Drawing.Font(Font_Name, 8.5, FontStyle.Regular)
                    ' Rowpos ends at the box bottom, which is PaperHeight. The tax summary or the
                    ' divider placement below resets it.
                    Rowpos = mleft.Top + mleft.Height
                End If

            End If


            'TAX
            More_Page_CurRow = I
            If I >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If


            ' The footer divider sits (11 + MsgCnt) rows above the bottom, the same spot used on
            ' continued pages. With 1169 and MsgCnt 2 it lands at 1169 - 195 = 974.
            e.Graphics.DrawLine(Pens.Gray, RcptTblLeft, PaperHeight - (LineGap * (11 + MsgCnt)), PgeWidth, PaperHeight - (LineGap * (11 + MsgCnt)))


            If Prop_Print_Tax_Summary = 1 Then
                If Dv_TaxSum.Count > 0 Then

                    ' The tax summary table starts one row below the divider, in the left 70% of
                    ' the page. It has one row per Dv_TaxSum entry, plus a second row for entries
                    ' that carry cess.
                    mleft = New Rectangle(RcptTblLeft, PaperHeight - (LineGap * (10 + MsgCnt)), CInt(PgeWidth * 0.7), LineGap)
                    Rowpos = mleft.Top
                    ' The first three columns are fractions of the 70% area (15%, 27%, 15%), and
                    ' the last two are each 15% of the full width. PgeWidth 750 gives an area of
                    ' 525 and columns of 79, 142, 79, 112 and 112.
                    recSHsn = New Rectangle(mleft.Left, Rowpos, CInt(mleft.Width * 0.15), LineGap)
                    recSAmt = New Rectangle(recSHsn.Left + recSHsn.Width, Rowpos, CInt(mleft.Width * 0.27), LineGap)
                    recSDesc = New Rectangle(recSAmt.Left + recSAmt.Width, Rowpos, CInt(mleft.Width * 0.15), LineGap)
                    recSPartNo = New Rectangle(recSDesc.Left + recSDesc.Width, Rowpos, CInt(PgeWidth * 0.15), LineGap)
                    recSrate = New Rectangle(recSPartNo.Left + recSPartNo.Width, Rowpos, CInt(PgeWidth * 0.15), LineGap)
                    Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString("Tax%", Normal_Font, Brushes.Black, recSHsn, sf2)
                    e.Graphics.DrawString("Amt", Normal_Font, Brushes.Black, recSAmt, sf2)
                    ' The third column shows other-cess figures instead of GST whenever the bill
                    ' carries other cess.
                    If Val(OthCess_Amt) = 0 Then e.Graphics.DrawString("Gst", Normal_Font, Brushes.Black, recSDesc, sf2) Else e.Graphics.DrawString("Cess", Normal_Font, Brushes.Black, recSDesc, sf2)
                    ' In this single-line If, every statement after Else, both SGst and CGst,
                    ' belongs to the Else. Bill types 2, 5, 6 and 7 get one IGst column, and all
                    ' other types get the SGst/CGst pair.
                    If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Then e.Graphics.DrawString("IGst", Normal_Font, Brushes.Black, recSPartNo, sf2) Else e.Graphics.DrawString("SGst", Normal_Font, Brushes.Black, recSPartNo, sf2) : e.Graphics.DrawString("CGst", Normal_Font, Brushes.Black, recSrate, sf2)


                    Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
                    Rowpos = Rowpos + LineGap
                    For I = 0 To Dv_TaxSum.Count - 1
                        recSHsn = New Rectangle(mleft.Left, Rowpos, CInt(mleft.Width * 0.15), LineGap)
                        recSAmt = New Rectangle(recSHsn.Left + recSHsn.Width, Rowpos, CInt(mleft.Width * 0.27), LineGap)
                        recSDesc = New Rectangle(recSAmt.Left + recSAmt.Width, Rowpos, CInt(mleft.Width * 0.15), LineGap)
                        recSPartNo = New Rectangle(recSDesc.Left + recSDesc.Width, Rowpos, CInt(PgeWidth * 0.15), LineGap)
                        recSrate = New Rectangle(recSPartNo.Left + recSPartNo.Width, Rowpos, CInt(PgeWidth * 0.15), LineGap)

                        Str = Format(Val(Dv_TaxSum(I)("Bill_Vat_Perc") & ""), "#0.00")
                        ' With other cess on the bill, the rate cell shows both rates joined by a
                        ' dash, such as "12.00-1.00".
                        If Val(OthCess_Amt) <> 0 Then Str = Str & "-" & Format(Val(Dv_TaxSum(I)("Bill_OthCess_Perc") & ""), "#0.00")
                        e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSHsn, sf2)
                        ' The taxable amount is the net amount less TCS, packing, freight, tax and
                        ' all three cesses. Net 1180 with tax 180 and nothing else prints 1000.00.
                        Str = Format(Val(Dv_TaxSum(I)("Bill_Net_Amt") & "") - Val(Dv_TaxSum(I)("Bill_TCS_Amt") & "") - Val(Dv_TaxSum(I)("Bill_Packing_Amt") & "") - Val(Dv_TaxSum(I)("Bill_Freight_Amt") & "") - Val(Dv_TaxSum(I)("Bill_Vat_Amt") & "") - Val(Dv_TaxSum(I)("Bill_Cess_Amt") & "") - Val(Dv_TaxSum(I)("Bill_AddlCess_Amt") & "") - Val(Dv_TaxSum(I)("Bill_OthCess_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSAmt, sf2)
                        If Val(OthCess_Amt) = 0 Then Str = Format(Val(Dv_TaxSum(I)("Bill_Vat_Amt") & ""), Format_AmtWithPaise) Else Str = Format(Val(Dv_TaxSum(I)("Bill_OthCess_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSDesc, sf2)
                        ' The IGst column shows the whole tax amount. Otherwise SGST and CGST come
                        ' from their own fields in the summary row.
                        If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Then
                            Str = Format(Val(Dv_TaxSum(I)("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSPartNo, sf2)
                        Else
                            Str = Format(Val(Dv_TaxSum(I)("bill_sgst_amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSPartNo, sf2)
                            Str = Format(Val(Dv_TaxSum(I)("bill_cgst_amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSrate, sf2)
                        End If
                        Rowpos = Rowpos + LineGap
                        ' A cess row follows only for entries with cess. It shows "+ Cess" with
                        ' the cess rate and amount under the Gst column and, when present,
                        ' additional cess in the SGst/CGst columns. Each extra row moves Rowpos
                        ' down one LineGap.
                        If Val(Dv_TaxSum(I)("Bill_Cess_Amt") & "") <> 0 Then
                            recSHsn = New Rectangle(mleft.Left, Rowpos, CInt(mleft.Width * 0.15), LineGap)
                            recSAmt = New Rectangle(recSHsn.Left + recSHsn.Width, Rowpos, CInt(mleft.Width * 0.27), LineGap)
                            recSDesc = New Rectangle(recSAmt.Left + recSAmt.Width, Rowpos, CInt(mleft.Width * 0.15), LineGap)
                            recSPartNo = New Rectangle(recSDesc.Left + recSDesc.Width, Rowpos, CInt(PgeWidth * 0.15), LineGap)
                            recSrate = New Rectangle(recSPartNo.Left + recSPartNo.Width, Rowpos, CInt(PgeWidth * 0.15), LineGap)

                            Str = "+ Cess "
                            Str = Str & Format(Val(Dv_TaxSum(I)("Bill_Cess_Perc") & ""), "#0.00")
                            e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSHsn, sf2)
                            Str = Format(Val(Dv_TaxSum(I)("Bill_Cess_Amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSDesc, sf2)
                            If Val(Dv_TaxSum(I)("Bill_AddlCess_Amt") & "") <> 0 Then

                                Str = "Addl Cess"
                                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSPartNo, sf2)
                                Str = Format(Val(Dv_TaxSum(I)("Bill_AddlCess_Amt") & ""), Format_AmtWithPaise)
                                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, recSrate, sf2)

                            End If
                            Rowpos = Rowpos + LineGap
                        End If
                    Next

                End If
            End If

            'Second Summary
            Dim Summ_Top As Int32 = PaperHeight - (LineGap * (11 + MsgCnt))

            ' Tot Qty sits on the divider row, in a box that starts after the Sno and Hsn widths
            ' and is prodWidth plus 0.08 of the page wide, right-aligned.
            recSno = New Rectangle(RcptTblLeft, Summ_Top, CInt(PgeWidth * 0.05), LineGap)
            recSHsn = New Rectangle(recSno.Left + recSno.Width, recSno.Top, CInt(PgeWidth * 0.1), LineGap)
            recSDesc = New Rectangle(recSHsn.Left + recSHsn.Width, recSHsn.Top, CInt(PgeWidth * prodWidth), LineGap)
            recSPartNo = New Rectangle(recSDesc.Left, recSDesc.Top, CInt(recSDesc.Width + PgeWidth * 0.08), LineGap)

            Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
            ' The quantity is the head's total for the whole bill, formatted with DecimalCount
            ' decimals. With DecimalCount 2, a total of 7.5 prints as "7.50".
            e.Graphics.DrawString("Tot Qty : " & Format(Pur_Total_Qty, IIf(DecimalCount = 0, "#0", "#0." + New String("0", DecimalCount))), Normal_Font, Brushes.Black, recSPartNo, sf2)
            Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)

            ' The totals column takes the right 30% of the width, split into a label half and a
            ' value half, both right-aligned. It starts on the divider row, and each row below
            ' moves down one LineGap.
            recSDesc = New Rectangle(CInt(PgeWidth * 0.7), PaperHeight - (LineGap * (11 + MsgCnt)), CInt(PgeWidth * 0.3), LineGap)
            recSrate = New Rectangle(recSDesc.Left, recSDesc.Top, CInt(recSDesc.Width * 0.5), LineGap)
            recSAmt = New Rectangle(recSrate.Left + recSrate.Width, recSrate.Top, CInt(recSDesc.Width * 0.5), LineGap)

            e.Graphics.DrawString("Total :", Normal_Font, Brushes.Black, recSrate, sf2)
            Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
            ' This matches the per-line stripping above, for a line on this page or an earlier
            ' one. Total 1180 with tax 180 and no cess prints 1000.
            For Bs_Row As Integer = 0 To Dv_Dtl.Count - 1
                If Prop_Print_A4_BasicAmt = 1 And Val(Dv_Dtl(Bs_Row)("Bill_Void_Qty").ToString & "") = 0 And Val(Dv_Dtl(Bs_Row)("Bill_Formula_Id").ToString & "") <> 13 Then PrnAmt = False
            Next
            If PrnAmt = False Then BasicAmt = BasicAmt - BillVatAmt - Cess_Amt - AddlCess_Amt
            e.Graphics.DrawString(Format(BasicAmt, Format_AmtWithPaise), Normal_Font, Brushes.Black, recSAmt, sf2)

            Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)

            ' Summ_Rowcnt counts the optional rows that print between Total and Round Off: TCS,
            ' packing, freight, the five discounts and cess. The divider placement at the end
            ' depends on it.
            Dim Summ_Rowcnt As Int32 = 0
            ' Each optional row appears only when its amount, as read by Val, is non-zero.
            If Val(Pur_TCSAmt) <> 0 Then
                Summ_Rowcnt = Summ_Rowcnt + 1
                recSDesc = New Rectangle(CInt(PgeWidth * 0.7), recSDesc.Top + recSDesc.Height, CInt(PgeWidth * 0.3), LineGap)
                recSrate = New Rectangle(recSDesc.Left, recSDesc.Top, CInt(recSDesc.Width * 0.5), LineGap)
                recSAmt = New Rectangle(recSrate.Left + recSrate.Width, recSrate.Top, CInt(recSDesc.Width * 0.5), LineGap)

                e.Graphics.DrawString("(+) TCS :", Normal_Font, Brushes.Black, recSrate, sf2)
                Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Pur_TCSAmt, Format_AmtWithPaise), Normal_Font, Brushes.Black, recSAmt, sf2)
                Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
            End If
            If Val(Pur_Packing) <> 0 Then
                Summ_Rowcnt = Summ_Rowcnt + 1
                recSDesc = New Rectangle(CInt(PgeWidth * 0.7), recSDesc.Top + recSDesc.Height, CInt(PgeWidth * 0.3), LineGap)
                recSrate = New Rectangle(recSDesc.Left, recSDesc.Top, CInt(recSDesc.Width * 0.5), LineGap)
                recSAmt = New Rectangle(recSrate.Left + recSrate.Width, recSrate.Top, CInt(recSDesc.Width * 0.5), LineGap)

                e.Graphics.DrawString("(+) Packing  :", Normal_Font, Brushes.Black, recSrate, sf2)
                Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Pur_Packing, Format_AmtWithPaise), Normal_Font, Brushes.Black, recSAmt, sf2)
                Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
            End If
            If Val(Pur_Freight) <> 0 Then
                Summ_Rowcnt = Summ_Rowcnt + 1
                recSDesc = New Rectangle(CInt(PgeWidth * 0.7), recSDesc.Top + recSDesc.Height, CInt(PgeWidth * 0.3), LineGap)
                recSrate = New Rectangle(recSDesc.Left, recSDesc.Top, CInt(recSDesc.Width * 0.5), LineGap)
                recSAmt = New Rectangle(recSrate.Left + recSrate.Width, recSrate.Top, CInt(recSDesc.Width * 0.5), LineGap)

                e.Graphics.DrawString("(+) Freight  :", Normal_Font, Brushes.Black, recSrate, sf2)
                Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Pur_Freight, Format_AmtWithPaise), Normal_Font, Brushes.Black, recSAmt, sf2)
                Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
            End If
            ' Discount rows show the amount as a positive number, and the "(-)" in the label marks
            ' it as a deduction.
            If Val(Itm_Disc_Amt) <> 0 Then
                Summ_Rowcnt = Summ_Rowcnt + 1
                recSDesc = New Rectangle(CInt(PgeWidth * 0.7), recSDesc.Top + recSDesc.Height, CInt(PgeWidth * 0.3), LineGap)
                recSrate = New Rectangle(recSDesc.Left, recSDesc.Top, CInt(recSDesc.Width * 0.5), LineGap)
                recSAmt = New Rectangle(recSrate.Left + recSrate.Width, recSrate.Top, CInt(recSDesc.Width * 0.5), LineGap)

                e.Graphics.DrawString("(-) Item Dis :", Normal_Font, Brushes.Black, recSrate, sf2)
                Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Itm_Disc_Amt, Format_AmtWithPaise), Normal_Font, Brushes.Black, recSAmt, sf2)
                Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
            End If

            If Val(Pur_ItemDisc2Amt) <> 0 Then
                Summ_Rowcnt = Summ_Rowcnt + 1
                recSDesc = New Rectangle(CInt(PgeWidth * 0.7), recSDesc.Top + recSDesc.Height, CInt(PgeWidth * 0.3), LineGap)
                recSrate = New Rectangle(recSDesc.Left, recSDesc.Top, CInt(recSDesc.Width * 0.5), LineGap)
                recSAmt = New Rectangle(recSrate.Left + recSrate.Width, recSrate.Top, CInt(recSDesc.Width * 0.5), LineGap)

                e.Graphics.DrawString("(-) I.Off Dis:", Normal_Font, Brushes.Black, recSrate, sf2)
                Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Pur_ItemDisc2Amt, Format_AmtWithPaise), Normal_Font, Brushes.Black, recSAmt, sf2)
                Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
            End If
            If Val(Pur_CashDiscAmt) <> 0 Then
                Summ_Rowcnt = Summ_Rowcnt + 1
                recSDesc = New Rectangle(CInt(PgeWidth * 0.7), recSDesc.Top + recSDesc.Height, CInt(PgeWidth * 0.3), LineGap)
                recSrate = New Rectangle(recSDesc.Left, recSDesc.Top, CInt(recSDesc.Width * 0.5), LineGap)
                recSAmt = New Rectangle(recSrate.Left + recSrate.Width, recSrate.Top, CInt(recSDesc.Width * 0.5), LineGap)

                e.Graphics.DrawString("(-) Cash Dis :", Normal_Font, Brushes.Black, recSrate, sf2)
                Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Pur_CashDiscAmt, Format_AmtWithPaise), Normal_Font, Brushes.Black, recSAmt, sf2)
                Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
            End If

            If Val(Pur_OffrDiscAmt) <> 0 Then
                Summ_Rowcnt = Summ_Rowcnt + 1
                recSDesc = New Rectangle(CInt(PgeWidth * 0.7), recSDesc.Top + recSDesc.Height, CInt(PgeWidth * 0.3), LineGap)
                recSrate = New Rectangle(recSDesc.Left, recSDesc.Top, CInt(recSDesc.Width * 0.5), LineGap)
                recSAmt = New Rectangle(recSrate.Left + recSrate.Width, recSrate.Top, CInt(recSDesc.Width * 0.5), LineGap)

                e.Graphics.DrawString("(-) Offr Dis :", Normal_Font, Brushes.Black, recSrate, sf2)
                Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Pur_OffrDiscAmt, Format_AmtWithPaise), Normal_Font, Brushes.Black, recSAmt, sf2)
                Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
            End If

            If Val(Pur_Redeem_Dis_Amt) <> 0 Then
                Summ_Rowcnt = Summ_Rowcnt + 1
                recSDesc = New Rectangle(CInt(PgeWidth * 0.7), recSDesc.Top + recSDesc.Height, CInt(PgeWidth * 0.3), LineGap)
                recSrate = New Rectangle(recSDesc.Left, recSDesc.Top, CInt(recSDesc.Width * 0.5), LineGap)
                recSAmt = New Rectangle(recSrate.Left + recSrate.Width, recSrate.Top, CInt(recSDesc.Width * 0.5), LineGap)

                e.Graphics.DrawString("(-) Loya Dis :", Normal_Font, Brushes.Black, recSrate, sf2)
                Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Pur_Redeem_Dis_Amt, Format_AmtWithPaise), Normal_Font, Brushes.Black, recSAmt, sf2)
                Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
            End If
            ' The Gst row always prints, even when the tax is zero, and it is not counted in
            ' Summ_Rowcnt.
            recSDesc = New Rectangle(CInt(PgeWidth * 0.7), recSDesc.Top + recSDesc.Height, CInt(PgeWidth * 0.3), LineGap)
            recSrate = New Rectangle(recSDesc.Left, recSDesc.Top, CInt(recSDesc.Width * 0.5), LineGap)
            recSAmt = New Rectangle(recSrate.Left + recSrate.Width, recSrate.Top, CInt(recSDesc.Width * 0.5), LineGap)

            Str4 = ""
            If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Then Str4 = "IGst :" Else Str4 = "Gst :"

            ' The prefix is "(+) " in basic-amount mode or when the first detail line's formula id
            ' is 13, otherwise "Incl ". Only Dv_Dtl(0) decides this. With no detail rows it
            ' throws, and the Catch ends the page.
            If Prop_Print_A4_BasicAmt = 1 Or Val(Dv_Dtl(0)("Bill_Formula_Id").ToString & "") = 13 Then Str4 = "(+) " & Str4 Else Str4 = "Incl " & Str4

            e.Graphics.DrawString(Str4, Normal_Font, Brushes.Black, recSrate, sf2)
            Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Format(BillVatAmt, Format_AmtWithPaise), Normal_Font, Brushes.Black, recSAmt, sf2)
            Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
            ' Cess and additional cess print as one combined amount, with the same prefix rule as
            ' the Gst row.
            If Val(Cess_Amt) <> 0 Or Val(AddlCess_Amt) <> 0 Then
                Summ_Rowcnt = Summ_Rowcnt + 1
                recSDesc = New Rectangle(CInt(PgeWidth * 0.7), recSDesc.Top + recSDesc.Height, CInt(PgeWidth * 0.3), LineGap)
                recSrate = New Rectangle(recSDesc.Left, recSDesc.Top, CInt(recSDesc.Width * 0.5), LineGap)
                recSAmt = New Rectangle(recSrate.Left + recSrate.Width, recSrate.Top, CInt(recSDesc.Width * 0.5), LineGap)

                Str4 = "Cess :"
                If Prop_Print_A4_BasicAmt = 1 Or Val(Dv_Dtl(0)("Bill_Formula_Id").ToString & "") = 13 Then Str4 = "(+) " & Str4 Else Str4 = "Incl " & Str4

                e.Graphics.DrawString(Str4, Normal_Font, Brushes.Black, recSrate, sf2)
                Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Cess_Amt + AddlCess_Amt, Format_AmtWithPaise), Normal_Font, Brushes.Black, recSAmt, sf2)
                Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
            End If

            ' Round Off always prints, even at zero, on the row after Gst or Cess.
            recSDesc = New Rectangle(CInt(PgeWidth * 0.7), recSDesc.Top + recSDesc.Height, CInt(PgeWidth * 0.3), LineGap)
            recSrate = New Rectangle(recSDesc.Left, recSDesc.Top, CInt(recSDesc.Width * 0.5), LineGap)
            recSAmt = New Rectangle(recSrate.Left + recSrate.Width, recSrate.Top, CInt(recSDesc.Width * 0.5), LineGap)

            e.Graphics.DrawString("Round Off :", Normal_Font, Brushes.Black, recSrate, sf2)
            Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Format(Pur_Round_Off, Format_AmtWithPaise), Normal_Font, Brushes.Black, recSAmt, sf2)
            Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)

            Dim Cls_Words As New Cls_Amount_2_Words
            ' The amount in words goes in the left 70%, beside the totals, two rows tall, starting
            ' at the Round Off row.
            Rect = New Rectangle(RcptTblLeft, recSDesc.Top, CInt(PgeWidth * 0.7), LineGap * 2)

            ' With a tax summary, the words box moves down to the row after the summary's last row
            ' when that is lower than Round Off.
            If Prop_Print_Tax_Summary = 1 Then
                If Rowpos < recSDesc.Top Then Rowpos = recSDesc.Top
                Rect = New Rectangle(RcptTblLeft, Rowpos, CInt(PgeWidth * 0.7), LineGap * 2)
            End If

            ' NetAmt is the head's net amount, passed with False as the second argument.
            e.Graphics.DrawString(Cls_Words.ConvertNumberToWords(NetAmt, False), Normal_Font, Brushes.Black, Rect, sf)


            'NETAMT
            recSDesc = New Rectangle(CInt(PgeWidth * 0.7), recSDesc.Top + recSDesc.Height, CInt(PgeWidth * 0.3), LineGap)
            recSrate = New Rectangle(recSDesc.Left, recSDesc.Top, CInt(recSDesc.Width * 0.5), LineGap)
            recSAmt = New Rectangle(recSrate.Left + recSrate.Width, recSrate.Top, CInt(recSDesc.Width * 0.5), LineGap)

            ' Net Amount is one row below Round Off, with a 10-point bold value. Its bottom edge
            ' lies (7 - Summ_Rowcnt + MsgCnt) rows above PaperHeight: with 1169, Summ_Rowcnt 2 and
            ' MsgCnt 2, the row runs from 974 + 75 = 1049 down to 1064.
            e.Graphics.DrawString("Net Amount :", Normal_Font, Brushes.Black, recSrate, sf2)
            Normal_Font = New System.Drawing.Font(Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawString(Format(NetAmt, Format_AmtWithPaise), Normal_Font, Brushes.Black, recSAmt, sf2)
            Normal_Font = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)

            ' Without a tax summary the divider lands on Net Amount's bottom edge. With one, the
            ' words box may sit lower, so the position is taken from Rowpos instead.
            If Prop_Print_Tax_Summary = 0 Then
                ' The message divider sits (7 - Summ_Rowcnt + MsgCnt) lines up from the scaled
                ' paper height, so each optional totals row pushes it one line lower. With 1169,
                ' Summ_Rowcnt 2 and MsgCnt 2, 1169 - 15 * 7 = 1064. This uses PaperHeight, so the
                ' landscape height set at the top applies here too.
                Rowpos = PaperHeight - (LineGap * (7 - Summ_Rowcnt + MsgCnt))
            Else
                ' Rowpos is the words box top here, so adding two rows reaches its bottom. The
                ' divider never goes higher than the position used without a summary.
                Rowpos = Rowpos + (LineGap * 2)
                If Rowpos < PaperHeight - (LineGap * (7 - Summ_Rowcnt + MsgCnt)) Then Rowpos = (PaperHeight - (LineGap * (7 - Summ_Rowcnt + MsgCnt)))
            End If

            ' The messages follow, one row each below this divider, in order from 1 to 10 with
            ' blank ones skipped. They fill exactly the MsgCnt rows counted at the start.
            e.Graphics.DrawLine(Pens.Gray, RcptTblLeft, Rowpos, PgeWidth, Rowpos)


            If Sales_Print_Ini.Message_1.Trim <> "" Then
                Rowpos = Rowpos + LineGap
                mleft = New Rectangle(RcptTblLeft, Rowpos, PgeWidth, LineGap)
                Str = Sales_Print_Ini.Message_1
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, mleft, sf)
            End If
            If Sales_Print_Ini.Message_2.Trim <> "" Then
                Rowpos = Rowpos + LineGap
                mleft = New Rectangle(RcptTblLeft, Rowpos, PgeWidth, LineGap)
                Str = Sales_Print_Ini.Message_2
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, mleft, sf)
            End If
            If Sales_Print_Ini.Message_3.Trim <> "" Then
                Rowpos = Rowpos + LineGap
                mleft = New Rectangle(RcptTblLeft, Rowpos, PgeWidth, LineGap)
                Str = Sales_Print_Ini.Message_3
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, mleft, sf)
            End If
            If Sales_Print_Ini.Message_4.Trim <> "" Then
                Rowpos = Rowpos + LineGap
                mleft = New Rectangle(RcptTblLeft, Rowpos, PgeWidth, LineGap)
                Str = Sales_Print_Ini.Message_4
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, mleft, sf)
            End If
            If Sales_Print_Ini.Message_5.Trim <> "" Then
                Rowpos = Rowpos + LineGap
                mleft = New Rectangle(RcptTblLeft, Rowpos, PgeWidth, LineGap)
                Str = Sales_Print_Ini.Message_5
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, mleft, sf)
            End If
            If Sales_Print_Ini.Message_6.Trim <> "" Then
                Rowpos = Rowpos + LineGap
                mleft = New Rectangle(RcptTblLeft, Rowpos, PgeWidth, LineGap)
                Str = Sales_Print_Ini.Message_6
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, mleft, sf)
            End If
            If Sales_Print_Ini.Message_7.Trim <> "" Then
                Rowpos = Rowpos + LineGap
                mleft = New Rectangle(RcptTblLeft, Rowpos, PgeWidth, LineGap)
                Str = Sales_Print_Ini.Message_7
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, mleft, sf)
            End If
            If Sales_Print_Ini.Message_8.Trim <> "" Then
                Rowpos = Rowpos + LineGap
                mleft = New Rectangle(RcptTblLeft, Rowpos, PgeWidth, LineGap)
                Str = Sales_Print_Ini.Message_8
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, mleft, sf)
            End If
            If Sales_Print_Ini.Message_9.Trim <> "" Then
                Rowpos = Rowpos + LineGap
                mleft = New Rectangle(RcptTblLeft, Rowpos, PgeWidth, LineGap)
                Str = Sales_Print_Ini.Message_9
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, mleft, sf)
            End If
            If Sales_Print_Ini.Message_10.Trim <> "" Then
                Rowpos = Rowpos + LineGap
                mleft = New Rectangle(RcptTblLeft, Rowpos, PgeWidth, LineGap)
                Str = Sales_Print_Ini.Message_10
                e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, mleft, sf)
            End If

            ' The signature is right-aligned on the last message row, or on the divider row when
            ' there are no messages.
            mleft = New Rectangle(RcptTblLeft, Rowpos, PgeWidth, LineGap)
            Str = "Authorised Signatory"
            e.Graphics.DrawString(Str, Normal_Font, Brushes.Black, mleft, sf2)

            ' Adds Bottom_Skip + 1 rows of space, since a For from 0 to N runs N + 1 times. A
            ' negative Bottom_Skip adds none.
            For Skip_Row As Integer = 0 To Sales_Print_Ini.Bottom_Skip
                Rowpos = Rowpos + LineGap
            Next
            e.Graphics.DrawString("", Normal_Font, Brushes.Black, RcptTblLeft, Rowpos)
            ' PC_Height records the lowest drawn row plus one more LineGap.
            PC_Height = Rowpos + LineGap
        Catch ex As Exception
            ' Any exception inside the Try ends drawing for this page and is reported through
            ' ShowErrorMsg. HasMorePages is still False at that point, so printing stops after
            ' this page.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_47", ex, "", MsgBoxStyle.Critical)
        Finally

        End Try

    End Sub

End Class
