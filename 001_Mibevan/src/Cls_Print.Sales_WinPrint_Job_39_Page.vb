' Draws one page of a sales tax invoice as a PrintPage handler, which is called again while
' e.HasMorePages is True. Each call repaints the heading, customer and invoice-detail blocks. It
' then prints item rows from More_Page_CurRow until the next row would enter the footer band, and
' saves the row and serial cursors in More_Page_CurRow and More_Page_Sno before returning. The
' page that finishes the items adds the tax summary, totals, amount in words, footer messages and
' signatory, and stores its used height in PC_Height. Layout comes from Sales_Print_Ini and the
' Prop_ settings, with positions counted in rows of linespace units.
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Drawing.Printing
Imports RawPrinterHelper
Imports System.Drawing.Text.PrivateFontCollection
Imports System.Drawing.Text
Imports System.Drawing.Drawing2D

Partial Public Class Cls_Print

    ''' <summary>
    ''' All output goes through e.Graphics into rectangles built from the page width Head_X and the
    ''' row height linespace. The handler expects the bill header in row 0 of Dv_Head and the bill
    ''' lines in Dv_Dtl. Lookup views are searched with DataView.Find on their sort keys.
    ''' More_Page_CurRow must hold the first detail row before the first page is requested. After a
    ''' page that reaches the last line, it is set back to 0 and HasMorePages to False.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_39(ByVal sender As Object, ByVal e As PrintPageEventArgs)

        ' The sender is cast to PrintDocument here, before the Try block, so a sender of any other
        ' type raises out of the handler instead of reaching the error message at the end.
        ' Landscape selects the alternative width and height rules and the alternative column
        ' ratios further down.
        Dim Landscape As Boolean = CType(sender, Printing.PrintDocument).DefaultPageSettings.Landscape

        ''----------------Main Data Section -------------------------
        Dim Head_Y As Integer = 0
        ' Head_X is the drawable width measured from x = 0, and every column and right-aligned
        ' text uses it as the right edge. Head_Y stays 0 throughout and is passed as the left x
        ' coordinate of full-width rows and divider lines.
        Dim Head_X As Integer = e.MarginBounds.Width

        ' Dtl_Y is the running vertical cursor for the heading and footer sections. Inside the
        ' item table, the position is carried by the rectangle CA_Rect, and Dtl_Y is rebuilt from
        ' it for each line.
        Dim Dtl_Y As Integer = 0
        Dim Dtl_X As Integer = 0
        ' Extra height, in page units, that a multi-line line-item note needs beyond its first
        ' row. It is 0 when the line has no note or only one line of note text.
        Dim Line_Item_Remark_Line_Cnt As Integer = 0
        ' Largest item_decimal among the lines drawn during this call. It sets the decimal places
        ' of the Tot Qty figure in the footer, so a later page reflects only its own lines.
        Dim Max_Item_Decimal_Cnt As Integer = 0
        ' Result of the latest DataView.Find, reused in turn for batch, variant, item, serial,
        ' note and salesman lookups. A negative value means no match, and every use is guarded by
        ' a Row >= 0 test.
        Dim Row As Integer
        Dim I As Integer
        Dim Fmt_Qty As String
        '---------------------------------------------------

        '----Font List
        Dim linespace As Integer = 15
        ' linespace, declared just above, is the row height for every text rectangle and every
        ' row-based offset. The page-break threshold and all footer positions are multiples of it,
        ' so changing it moves them together.
        Dim Font_Family As String = "Verdana"
        Dim Font As System.Drawing.Font
        '-----------------------------

        Dim Dtl_Rect As Rectangle
        ' Scratch text for each drawn string. The loyalty section also assigns numeric Val results
        ' to it, relying on implicit conversion to String.
        Dim vVal As String

        ''------ String Format
        Dim Align_Left As New StringFormat
        Dim Align_Right As New StringFormat
        Dim Align_Center As New StringFormat
        Dim Rct As New Rectangle
        ' Pn is used only for its Brush. Once its colour is set to black, Pn.Brush fills the
        ' heading bars that carry white text.
        Dim Pn As New System.Drawing.Pen(Color.Gray, 1)
        ' Label and value rectangle pairs. Several are reused for unrelated purposes in later
        ' sections (customer rows, invoice-detail rows, tax-summary columns, totals), so their
        ' meaning depends on the section in which they are assigned.
        Dim Head_Rect, Head_Val_Rect As Rectangle
        Dim Page_Rect, Page_Val_Rect As Rectangle
        Dim CN_Rect, CN_Val_Rect As Rectangle
        Dim CA_Rect, CA_Val_Rect As Rectangle
        Dim Sno_Rect, ExpDt_Rect, Qty_Rect, Rate_Rect, RSP_Rect, MRP_Rect, DisPerc_Rect, DisAmt_Rect, VatPerc_Rect, VatAmt_Rect, Amount_Rect As Rectangle

        ' Bill-number font settings, defaulting to the body family at size 8, not bold. They
        ' change only when the heading overrides further down are switched on.
        Dim CtrBillNo_Font_Name As String = Font_Family
        Dim CtrBillNo_FontSize As Integer = 8
        Dim CtrBillNo_FontBold As Boolean = False
        Dim Font_Style As FontStyle
        ' Scale factor for the printable size: 1 normally, and 0.5 when Prop_Print_A4Cut_Sheet is
        ' set, so the invoice fits half the sheet. It is not applied to any font size in this
        ' method.
        Dim CtrBillFontA4Multiplication As Double = 1
        If Prop_Print_A4Cut_Sheet = True Then CtrBillFontA4Multiplication = 0.5
        ' Portrait height comes from the full paper height, not from the margins. For example, a
        ' paper height of 1169 with the cut-sheet flag gives CInt(584.5) = 584, because CInt
        ' rounds halves to the even integer.
        Dim Print_Height As Integer = CInt(CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height * CtrBillFontA4Multiplication)
        ' In landscape the scaling moves to the width, and the height is taken unscaled from the
        ' margin bounds. The width is halved only when the cut-sheet flag is set, since the factor
        ' is otherwise 1. Example: a margin width of 1069 with the flag gives Head_X = CInt(534.5)
        ' = 534.
        If Landscape = True Then Head_X = CInt(e.MarginBounds.Width * CtrBillFontA4Multiplication) : Print_Height = e.MarginBounds.Height

        '----------

        Align_Left.Alignment = StringAlignment.Near
        ' Vertical centring is set on all three formats, so text sits in the middle of each
        ' linespace-high row whatever the font size.
        Align_Left.LineAlignment = StringAlignment.Center
        '---- Right Align 
        Align_Right.Alignment = StringAlignment.Far
        Align_Right.LineAlignment = StringAlignment.Center
        '---- Center Align 
        Align_Center.Alignment = StringAlignment.Center
        Align_Center.LineAlignment = StringAlignment.Center
        ''------------------------------------------------------------
        Try

            ' Counts the non-empty footer messages 1 to 10 before any drawing, because the
            ' page-break threshold and every footer position are offset by this many rows.
            ' Example: three non-empty messages put the totals divider 11 + 3 = 14 rows above
            ' Print_Height. Whitespace-only messages are not counted, which matches the Trim test
            ' applied when the messages are printed.
            Dim Addr_Line_Cnt As Integer = 0

            If Sales_Print_Ini.Message_1.Trim <> "" Then
                Addr_Line_Cnt = Addr_Line_Cnt + 1
            End If
            If Sales_Print_Ini.Message_2.Trim <> "" Then
                Addr_Line_Cnt = Addr_Line_Cnt + 1
            End If
            If Sales_Print_Ini.Message_3.Trim <> "" Then
                Addr_Line_Cnt = Addr_Line_Cnt + 1
            End If
            If Sales_Print_Ini.Message_4.Trim <> "" Then
                Addr_Line_Cnt = Addr_Line_Cnt + 1
            End If
            If Sales_Print_Ini.Message_5.Trim <> "" Then
                Addr_Line_Cnt = Addr_Line_Cnt + 1
            End If
            If Sales_Print_Ini.Message_6.Trim <> "" Then
                Addr_Line_Cnt = Addr_Line_Cnt + 1
            End If
            If Sales_Print_Ini.Message_7.Trim <> "" Then
                Addr_Line_Cnt = Addr_Line_Cnt + 1
            End If
            If Sales_Print_Ini.Message_8.Trim <> "" Then
                Addr_Line_Cnt = Addr_Line_Cnt + 1
            End If
            If Sales_Print_Ini.Message_9.Trim <> "" Then
                Addr_Line_Cnt = Addr_Line_Cnt + 1
            End If
            If Sales_Print_Ini.Message_10.Trim <> "" Then
                Addr_Line_Cnt = Addr_Line_Cnt + 1
            End If


            ' Called before any other drawing, so whatever it paints lies beneath all later
            ' output.
            Fill_Printpage_White(sender, e)
            '-------------------Print Heading-----------------------------------
            If Sales_Print_Ini.Image <> String.Empty Then
                ' The logo is optional. A zero Image_Width stretches it to the right edge of the
                ' print width, and a zero Image_Height makes it 50 units tall. The Using block
                ' disposes the image, which releases the file that Image.FromFile keeps open.
                Using Img As Image = Image.FromFile(Sales_Print_Ini.Image)
                Head_Rect = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, CInt(IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, CInt(Head_X - Sales_Print_Ini.Image_Left))), CInt(IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50)))
                e.Graphics.DrawImage(Img, Head_Rect)
                End Using

            End If
            vVal = "" : vVal = Prop_CompName
            ' A CompName_Top of -999 hides the company name by blanking the text. The rectangle is
            ' still built and an empty string is drawn, so nothing visible appears.
            If Sales_Print_Ini.CompName_Top = -999 Then vVal = ""
            ' Bold is the default, and only a CompName_Font_Bold of exactly 0 selects regular.
            ' Both address lines follow the same pattern with their own settings.
            Font = New System.Drawing.Font(Sales_Print_Ini.CompName_Font_Name, CSng(Sales_Print_Ini.CompName_Font_Size), FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then Font = New System.Drawing.Font(Sales_Print_Ini.CompName_Font_Name, CSng(Sales_Print_Ini.CompName_Font_Size), FontStyle.Regular)
            ' A zero width is written back into Sales_Print_Ini as Head_X minus the left offset,
            ' so later pages and later calls see the computed width instead of 0. Example: Head_X
            ' 750 with CompName_Left 20 stores 730. The address lines do the same with their own
            ' fields.
            If Sales_Print_Ini.CompName_Width = 0 Then Sales_Print_Ini.CompName_Width = CInt(Head_X - Sales_Print_Ini.CompName_Left)
            Head_Rect = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)
            ' Only the first character of the alignment setting counts, compared in upper case. L
            ' gives left alignment, R gives right alignment, and anything else, including an empty
            ' setting, gives centred text.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(vVal, Font, Brushes.Black, Head_Rect, Align_Left)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(vVal, Font, Brushes.Black, Head_Rect, Align_Right)
            Else
                e.Graphics.DrawString(vVal, Font, Brushes.Black, Head_Rect, Align_Center)
            End If
            '----------------------- CompAddr1
            Font = New System.Drawing.Font(Sales_Print_Ini.CompAddr1_Font_Name, CSng(Sales_Print_Ini.CompAddr1_Font_Size), FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then Font = New System.Drawing.Font(Sales_Print_Ini.CompAddr1_Font_Name, CSng(Sales_Print_Ini.CompAddr1_Font_Size), FontStyle.Regular)
            vVal = Prop_CompAddr
            If Sales_Print_Ini.CompAddr1_Width = 0 Then Sales_Print_Ini.CompAddr1_Width = CInt(Head_X - Sales_Print_Ini.CompAddr1_Left)
            Head_Rect = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, Sales_Print_Ini.CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(vVal, Font, Brushes.Black, Head_Rect, Align_Left)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(vVal, Font, Brushes.Black, Head_Rect, Align_Right)
            Else
                e.Graphics.DrawString(vVal, Font, Brushes.Black, Head_Rect, Align_Center)
            End If
            '----------------------- CompAddr2
            Font = New System.Drawing.Font(Sales_Print_Ini.CompAddr2_Font_Name, CSng(Sales_Print_Ini.CompAddr2_Font_Size), FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then Font = New System.Drawing.Font(Sales_Print_Ini.CompAddr2_Font_Name, CSng(Sales_Print_Ini.CompAddr2_Font_Size), FontStyle.Regular)
            ' The second address line joins place, city and pin with single spaces after trimming
            ' each part. An empty part still leaves its separating spaces in the text.
            vVal = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            If Sales_Print_Ini.CompAddr2_Width = 0 Then Sales_Print_Ini.CompAddr2_Width = CInt(Head_X - Sales_Print_Ini.CompAddr2_Left)
            Head_Rect = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, Sales_Print_Ini.CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(vVal, Font, Brushes.Black, Head_Rect, Align_Left)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(vVal, Font, Brushes.Black, Head_Rect, Align_Right)
            Else
                e.Graphics.DrawString(vVal, Font, Brushes.Black, Head_Rect, Align_Center)
            End If

            If Prop_CompEmail.Trim <> "" Then
                vVal = Prop_CompEmail.Trim
                ' The email row sits directly under the second address line and spans the full
                ' width from x = 0. It reuses the second address line's font, which Font still
                ' holds at this point.
                Head_Rect = New Rectangle(Head_Y, Head_Rect.Top + Head_Rect.Height, Head_X, Head_Rect.Height)
                e.Graphics.DrawString(vVal, Font, Brushes.Black, Head_Rect, Align_Center)
            End If
            ' The cursor starts at the top of the last heading row drawn: the email row when there
            ' is one, otherwise the second address line. The next increment therefore puts Tin and
            ' phone on the row below it.
            Head_Y = 0 : Dtl_Y = Head_Rect.Y
            ' From here on the heading uses the fixed body family. Only the company name and the
            ' two address lines take their fonts from Sales_Print_Ini.
            Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
            vVal = "Tin : " & Prop_CompTin.Trim
            If Prop_CompTin.Trim = "" Then vVal = ""
            ' The Tin text is blanked when the company Tin is empty or Prop_Print_Vat_Details is
            ' False. Phone is then drawn right-aligned into the same rectangle, so both share one
            ' row.
            If Prop_Print_Vat_Details = False Then vVal = ""
            Dtl_Y += linespace
            Head_Rect = New Rectangle(Head_Y, Dtl_Y, Head_X, linespace)
            e.Graphics.DrawString(vVal, Font, Brushes.Black, Head_Rect, Align_Left)
            vVal = "Ph " & Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then vVal = ""

            e.Graphics.DrawString(vVal, Font, Brushes.Black, Head_Rect, Align_Right)
            Dtl_Y += linespace

            vVal = "Tax Invoice"
            ' The duplicate marker needs both Prop_Duplicate and a Prop_Print_A4_Duplicate value
            ' of 1.
            If Prop_Duplicate = True And Val(Prop_Print_A4_Duplicate) = 1 Then vVal = vVal & " (Duplicate)"
            Head_Rect = New Rectangle(Head_Y, Dtl_Y, Head_X, linespace)
            e.Graphics.DrawString(vVal, New Drawing.Font(Font_Family, 10, FontStyle.Bold), Brushes.Black, Head_Rect, Align_Center)
            Dtl_Y += linespace

            ' For Cust_Sales_Type 6 or 7, the three-line export notice is printed under the title.
            ' The third line does not advance the cursor; the increment after this block moves
            ' past it. When the notice is absent, the same increment leaves one blank row under
            ' the title.
            If Dv_Cust.Count > 0 Then
                If Val(Dv_Cust.Item(0).Item("Cust_Sales_Type").ToString) = 6 Or Val(Dv_Cust.Item(0).Item("Cust_Sales_Type").ToString) = 7 Then
                    vVal = "(SUPPLY MEANT FOR EXPORT/SUPPLY TO SEZ UNIT OR SEZ DEVELOPER FOR"
                    Head_Rect = New Rectangle(Head_Y, Dtl_Y, Head_X, linespace)
                    e.Graphics.DrawString(vVal, New Drawing.Font(Font_Family, 10, FontStyle.Regular), Brushes.Black, Head_Rect, Align_Center)

                    Dtl_Y = Dtl_Y + linespace

                    vVal = "AUTHORISED OPERATIONS UNDER BOND OR LETTER OF UNDERTAKING"
                    Head_Rect = New Rectangle(Head_Y, Dtl_Y, Head_X, linespace)
                    e.Graphics.DrawString(vVal, New Drawing.Font(Font_Family, 10, FontStyle.Regular), Brushes.Black, Head_Rect, Align_Center)
                    Dtl_Y = Dtl_Y + linespace

                    vVal = "WITHOUT PAYMENT OF IGST)"
                    Head_Rect = New Rectangle(Head_Y, Dtl_Y, Head_X, linespace)
                    e.Graphics.DrawString(vVal, New Drawing.Font(Font_Family, 10, FontStyle.Regular), Brushes.Black, Head_Rect, Align_Center)
                End If

            End If


            Dtl_Y += linespace
            ' Divider under the heading. The next rectangle is the black Customer Details bar over
            ' the left 60% of the width. The right 40% of the same row later gets the Invoice
            ' Details bar, which is built from this Head_Rect.
            e.Graphics.DrawLine(Pens.Gray, Head_Y, Dtl_Y, Head_X, Dtl_Y)

            Head_Rect = New Rectangle(Dtl_X, Dtl_Y, CInt(Head_X * 0.6), linespace)
            Pn.DashStyle = Drawing2D.DashStyle.Solid
            Pn.Color = Color.Black
            e.Graphics.FillRectangle(Pn.Brush, Head_Rect)
            vVal = "Customer Details"
            e.Graphics.DrawString(vVal, Font, Brushes.White, Head_Rect, Align_Left)

            ' Leaves three extra units of gap below the bar. Rct is the first customer row: its
            ' left 20% holds labels and the remaining 80% holds values. For Head_X 750 the row is
            ' 450 wide, with 90 for labels and 360 for values.
            Dtl_Y += (linespace + 3)
            Rct = New Rectangle(Dtl_X, Dtl_Y, CInt(Head_X * 0.6), linespace)
            CN_Rect = New Rectangle(Rct.Left, Rct.Top, CInt(Rct.Width * 0.2), Rct.Height)
            vVal = "Name"
            Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
            e.Graphics.DrawString(vVal, Font, Brushes.Black, CN_Rect, Align_Left)
            If Dv_Cust.Count > 0 Then
                CN_Val_Rect = New Rectangle(CN_Rect.Left + CN_Rect.Width, CN_Rect.Top, CInt(Rct.Width * 0.8), CN_Rect.Height)
                vVal = Dv_Cust.Item(0).Item("Cust_Name").ToString
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
                e.Graphics.DrawString(vVal, Font, Brushes.Black, CN_Val_Rect, Align_Left)
            End If


            ' CA_Rect (label column) and CN_Val_Rect (value column) each move down one row per
            ' printed pair, and they must advance together. This is why the optional address lines
            ' below draw an empty label, stepping CA_Rect along with the value.
            CA_Rect = New Rectangle(CN_Rect.Left, CN_Rect.Top + CN_Rect.Height, CN_Rect.Width, CN_Rect.Height)

            vVal = "Address"
            Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
            e.Graphics.DrawString(vVal, Font, Brushes.Black, CA_Rect, Align_Left)
            If ChkOffline() = False And Dv_Ship_Adress.Count > 0 Then
                If Dv_Ship_Adress.Count > 0 Then
                    ' The first address line shares the row of the Address label, so only the
                    ' value rectangle moves down here.
                    CN_Val_Rect = New Rectangle(CN_Val_Rect.Left, CN_Val_Rect.Top + CN_Val_Rect.Height, CN_Val_Rect.Width, CN_Val_Rect.Height)
                    vVal = Dv_Ship_Adress.Item(0).Item("CustShip_Address_1").ToString
                    Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
                    e.Graphics.DrawString(vVal, Font, Brushes.Black, CN_Val_Rect, Align_Left)
                End If
                If Dv_Ship_Adress.Count > 0 Then
                    If Dv_Ship_Adress.Item(0).Item("CustShip_Address_2").ToString <> String.Empty Then
                        CA_Rect = New Rectangle(CA_Rect.Left, CA_Rect.Top + CA_Rect.Height, CA_Rect.Width, CA_Rect.Height)
                        vVal = ""
                        Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
                        e.Graphics.DrawString(vVal, Font, Brushes.Black, CA_Rect, Align_Left)
                        CN_Val_Rect = New Rectangle(CN_Val_Rect.Left, CN_Val_Rect.Top + CN_Val_Rect.Height, CN_Val_Rect.Width, CN_Val_Rect.Height)
                        vVal = Dv_Ship_Adress.Item(0).Item("CustShip_Address_2").ToString
                        Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
                        e.Graphics.DrawString(vVal, Font, Brushes.Black, CN_Val_Rect, Align_Left)
                    End If
                    If Dv_Ship_Adress.Item(0).Item("CustShip_Address_3").ToString <> String.Empty Then
                        CA_Rect = New Rectangle(CA_Rect.Left, CA_Rect.Top + CA_Rect.Height, CA_Rect.Width, CA_Rect.Height)
                        vVal = ""
                        Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
                        e.Graphics.DrawString(vVal, Font, Brushes.Black, CA_Rect, Align_Left)
                        CN_Val_Rect = New Rectangle(CN_Val_Rect.Left, CN_Val_Rect.Top + CN_Val_Rect.Height, CN_Val_Rect.Width, CN_Val_Rect.Height)
                        vVal = Dv_Ship_Adress.Item(0).Item("CustShip_Address_3").ToString
                        Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
                        e.Graphics.DrawString(vVal, Font, Brushes.Black, CN_Val_Rect, Align_Left)
                    End If
                End If
                CA_Rect = New Rectangle(CA_Rect.Left, CA_Rect.Top + CA_Rect.Height, CA_Rect.Width, CA_Rect.Height)
                vVal = "Place"
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
                e.Graphics.DrawString(vVal, Font, Brushes.Black, CA_Rect, Align_Left)
                If Dv_Ship_Adress.Count > 0 Then
                    CN_Val_Rect = New Rectangle(CN_Val_Rect.Left, CN_Val_Rect.Top + CN_Val_Rect.Height, CN_Val_Rect.Width, CN_Val_Rect.Height)
                    vVal = Dv_Ship_Adress.Item(0).Item("CustShip_Place").ToString
                    Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
                    e.Graphics.DrawString(vVal, Font, Brushes.Black, CN_Val_Rect, Align_Left)
                End If

                CA_Rect = New Rectangle(CA_Rect.Left, CA_Rect.Top + CA_Rect.Height, CA_Rect.Width, CA_Rect.Height)
                vVal = "City"
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
                e.Graphics.DrawString(vVal, Font, Brushes.Black, CA_Rect, Align_Left)
                If Dv_Ship_Adress.Count > 0 Then
                    CN_Val_Rect = New Rectangle(CN_Val_Rect.Left, CN_Val_Rect.Top + CN_Val_Rect.Height, CN_Val_Rect.Width, CN_Val_Rect.Height)
                    vVal = Dv_Ship_Adress.Item(0).Item("CustShip_City").ToString
                    ' The pin is appended after a comma only when present. For example, city
                    ' "Town" and pin "123456" print as "Town, 123456".
                    If Dv_Ship_Adress.Item(0).Item("CustShip_PinCode").ToString <> String.Empty Then vVal = vVal & ", " & Dv_Ship_Adress.Item(0).Item("CustShip_PinCode").ToString
                    Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
                    e.Graphics.DrawString(vVal, Font, Brushes.Black, CN_Val_Rect, Align_Left)
                End If
                CA_Rect = New Rectangle(CA_Rect.Left, CA_Rect.Top + CA_Rect.Height, CA_Rect.Width, CA_Rect.Height)
                vVal = "Phone"
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
                e.Graphics.DrawString(vVal, Font, Brushes.Black, CA_Rect, Align_Left)
                If Dv_Ship_Adress.Count > 0 Then
                    CN_Val_Rect = New Rectangle(CN_Val_Rect.Left, CN_Val_Rect.Top + CN_Val_Rect.Height, CN_Val_Rect.Width, CN_Val_Rect.Height)
                    vVal = Dv_Ship_Adress.Item(0).Item("CustShip_Mobile").ToString
                    Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
                    e.Graphics.DrawString(vVal, Font, Brushes.Black, CN_Val_Rect, Align_Left)
                End If
            Else

                ' Used offline, or when there is no shipping row. If Dv_Cust is also empty, only
                ' the labels Address, Place, City and Phone are drawn, with no values beside them.
                If Dv_Cust.Count > 0 Then
                    CN_Val_Rect = New Rectangle(CN_Val_Rect.Left, CN_Val_Rect.Top + CN_Val_Rect.Height, CN_Val_Rect.Width, CN_Val_Rect.Height)
                    vVal = Dv_Cust.Item(0).Item("Cust_Address_1").ToString
                    Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
                    e.Graphics.DrawString(vVal, Font, Brushes.Black, CN_Val_Rect, Align_Left)
                End If
                If Dv_Cust.Count > 0 Then
                    If Dv_Cust.Item(0).Item("Cust_Address_2").ToString <> String.Empty Then
                        CA_Rect = New Rectangle(CA_Rect.Left, CA_Rect.Top + CA_Rect.Height, CA_Rect.Width, CA_Rect.Height)
                        vVal = ""
                        Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
                        e.Graphics.DrawString(vVal, Font, Brushes.Black, CA_Rect, Align_Left)
                        CN_Val_Rect = New Rectangle(CN_Val_Rect.Left, CN_Val_Rect.Top + CN_Val_Rect.Height, CN_Val_Rect.Width, CN_Val_Rect.Height)
                        vVal = Dv_Cust.Item(0).Item("Cust_Address_2").ToString
                        Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
                        e.Graphics.DrawString(vVal, Font, Brushes.Black, CN_Val_Rect, Align_Left)
                    End If
                    If Dv_Cust.Item(0).Item("Cust_Address_3").ToString <> String.Empty Then
                        CA_Rect = New Rectangle(CA_Rect.Left, CA_Rect.Top + CA_Rect.Height, CA_Rect.Width, CA_Rect.Height)
                        vVal = ""
                        Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
                        e.Graphics.DrawString(vVal, Font, Brushes.Black, CA_Rect, Align_Left)
                        CN_Val_Rect = New Rectangle(CN_Val_Rect.Left, CN_Val_Rect.Top + CN_Val_Rect.Height, CN_Val_Rect.Width, CN_Val_Rect.Height)
                        vVal = Dv_Cust.Item(0).Item("Cust_Address_3").ToString
                        Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
                        e.Graphics.DrawString(vVal, Font, Brushes.Black, CN_Val_Rect, Align_Left)
                    End If
                End If

                CA_Rect = New Rectangle(CA_Rect.Left, CA_Rect.Top + CA_Rect.Height, CA_Rect.Width, CA_Rect.Height)
                vVal = "Place"
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
                e.Graphics.DrawString(vVal, Font, Brushes.Black, CA_Rect, Align_Left)
                If Dv_Cust.Count > 0 Then
                    CN_Val_Rect = New Rectangle(CN_Val_Rect.Left, CN_Val_Rect.Top + CN_Val_Rect.Height, CN_Val_Rect.Width, CN_Val_Rect.Height)
                    vVal = Dv_Cust.Item(0).Item("Cust_Place").ToString
                    Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
                    e.Graphics.DrawString(vVal, Font, Brushes.Black, CN_Val_Rect, Align_Left)
                End If

                CA_Rect = New Rectangle(CA_Rect.Left, CA_Rect.Top + CA_Rect.Height, CA_Rect.Width, CA_Rect.Height)
                vVal = "City"
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
                e.Graphics.DrawString(vVal, Font, Brushes.Black, CA_Rect, Align_Left)
                If Dv_Cust.Count > 0 Then
                    CN_Val_Rect = New Rectangle(CN_Val_Rect.Left, CN_Val_Rect.Top + CN_Val_Rect.Height, CN_Val_Rect.Width, CN_Val_Rect.Height)
                    vVal = Dv_Cust.Item(0).Item("Cust_City").ToString
                    If Dv_Cust.Item(0).Item("Cust_PinCode").ToString <> String.Empty Then vVal = vVal & ", " & Dv_Cust.Item(0).Item("Cust_PinCode").ToString
                    Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
                    e.Graphics.DrawString(vVal, Font, Brushes.Black, CN_Val_Rect, Align_Left)
                End If
                CA_Rect = New Rectangle(CA_Rect.Left, CA_Rect.Top + CA_Rect.Height, CA_Rect.Width, CA_Rect.Height)
                vVal = "Phone"
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
                e.Graphics.DrawString(vVal, Font, Brushes.Black, CA_Rect, Align_Left)
                If Dv_Cust.Count > 0 Then
                    CN_Val_Rect = New Rectangle(CN_Val_Rect.Left, CN_Val_Rect.Top + CN_Val_Rect.Height, CN_Val_Rect.Width, CN_Val_Rect.Height)
                    vVal = Dv_Cust.Item(0).Item("Cust_Mobile").ToString
                    Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
                    e.Graphics.DrawString(vVal, Font, Brushes.Black, CN_Val_Rect, Align_Left)
                End If

            End If
            '----------------------Tin
            If Dv_Cust.Count > 0 Then
                ' The Tin row is added only when the customer's Tin is non-empty.
                If Dv_Cust.Item(0).Item("Cust_Tin_Number").ToString <> String.Empty Then
                    CA_Rect = New Rectangle(CA_Rect.Left, CA_Rect.Top + CA_Rect.Height, CA_Rect.Width, CA_Rect.Height)
                    vVal = "Tin"
                    Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
                    e.Graphics.DrawString(vVal, Font, Brushes.Black, CA_Rect, Align_Left)
                    CN_Val_Rect = New Rectangle(CN_Val_Rect.Left, CN_Val_Rect.Top + CN_Val_Rect.Height, CN_Val_Rect.Width, CN_Val_Rect.Height)
                    vVal = Dv_Cust.Item(0).Item("Cust_Tin_Number").ToString
                    Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
                    e.Graphics.DrawString(vVal, Font, Brushes.Black, CN_Val_Rect, Align_Left)
                End If
                ' Bond number and validity period are printed only when the customer has a bond
                ' number and a Cust_Sales_Type of 6 or 7, the same types that trigger the export
                ' notice. The number uses 10-point bold, and the period shows both dates as
                ' dd/MM/yy joined by " - ".
                If Trim(Dv_Cust.Item(0).Item("Cust_Bond_No").ToString) <> "" And (Val(Dv_Cust.Item(0).Item("Cust_Sales_Type").ToString) = 6 Or Val(Dv_Cust.Item(0).Item("Cust_Sales_Type").ToString) = 7) Then


                    CA_Rect = New Rectangle(CA_Rect.Left, CA_Rect.Top + CA_Rect.Height, CA_Rect.Width, CA_Rect.Height)
                    vVal = "LUT/Bond No "
                    Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
                    e.Graphics.DrawString(vVal, Font, Brushes.Black, CA_Rect, Align_Left)
                    CN_Val_Rect = New Rectangle(CN_Val_Rect.Left, CN_Val_Rect.Top + CN_Val_Rect.Height, CN_Val_Rect.Width, CN_Val_Rect.Height)
                    vVal = Dv_Cust.Item(0).Item("Cust_Bond_No").ToString
                    Font = New Drawing.Font(Font_Family, 10, FontStyle.Bold)
                    e.Graphics.DrawString(vVal, Font, Brushes.Black, CN_Val_Rect, Align_Left)
                    CA_Rect = New Rectangle(CA_Rect.Left, CA_Rect.Top + CA_Rect.Height, CA_Rect.Width, CA_Rect.Height)
                    vVal = "Period "
                    Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
                    e.Graphics.DrawString(vVal, Font, Brushes.Black, CA_Rect, Align_Left)
                    CN_Val_Rect = New Rectangle(CN_Val_Rect.Left, CN_Val_Rect.Top + CN_Val_Rect.Height, CN_Val_Rect.Width, CN_Val_Rect.Height)
                    vVal = Format(Dv_Cust.Item(0).Item("Cust_Bond_From"), "dd/MM/yy") & " - " & Format(Dv_Cust.Item(0).Item("Cust_Bond_To"), "dd/MM/yy")

                    Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
                    e.Graphics.DrawString(vVal, Font, Brushes.Black, CN_Val_Rect, Align_Left)
                End If
            End If
            ' The table starts three units below the last label row drawn. The customer block's
            ' height, which varies with address lines and the Tin and bond rows, therefore decides
            ' where the item table begins.
            Dtl_Y = CA_Rect.Top + CA_Rect.Height + 3

            ' The Invoice Details bar fills the rest of the Customer Details row. It starts where
            ' the 60% bar ends and takes Head_X minus that bar's width.
            Dtl_Rect = New Rectangle(Head_Rect.Left + Head_Rect.Width, Head_Rect.Top, Head_X - Head_Rect.Width, Head_Rect.Height)
            Pn.DashStyle = Drawing2D.DashStyle.Solid
            Pn.Color = Color.Black
            e.Graphics.FillRectangle(Pn.Brush, Dtl_Rect)
            vVal = "Invoice Details"
            Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
            e.Graphics.DrawString(vVal, Font, Brushes.White, Dtl_Rect, Align_Right)
            ' The invoice-detail rows run beside the customer rows, starting on the Name row, and
            ' all their text is right-aligned. Labels take 55% and values 45% of the right-hand
            ' strip, swapped to 45/55 in landscape cut-sheet mode. Example: a 300-wide strip gives
            ' 165 for labels and 135 for values.
            Page_Rect = New Rectangle(Rct.Left + Rct.Width, Rct.Top, Head_X - Rct.Width, Rct.Height)
            CN_Rect = New Rectangle(Page_Rect.Left, Page_Rect.Top, CInt(Page_Rect.Width * 0.55), Page_Rect.Height)
            If (Landscape And Prop_Print_A4Cut_Sheet = True) Then
                CN_Rect = New Rectangle(Page_Rect.Left, Page_Rect.Top, CInt(Page_Rect.Width * 0.45), Page_Rect.Height)
            End If
            vVal = "Date"
            Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
            e.Graphics.DrawString(vVal, Font, Brushes.Black, CN_Rect, Align_Right)
            CN_Val_Rect = New Rectangle(CN_Rect.Left + CN_Rect.Width, CN_Rect.Top, CInt(Page_Rect.Width * 0.45), CN_Rect.Height)
            If (Landscape And Prop_Print_A4Cut_Sheet = True) Then
                CN_Val_Rect = New Rectangle(CN_Rect.Left + CN_Rect.Width, CN_Rect.Top, CInt(Page_Rect.Width * 0.55), CN_Rect.Height)
            End If
            ' Dv_Head must have a row 0. An empty header view throws here, and the Catch block
            ' reports the error and abandons the page.
            vVal = Format(Dv_Head.Item(0).Item("Bill_Date"), "dd/MM/yyyy")
            Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
            e.Graphics.DrawString(vVal, Font, Brushes.Black, CN_Val_Rect, Align_Right)

            CA_Rect = New Rectangle(CN_Rect.Left, CN_Rect.Top + CN_Rect.Height, CN_Rect.Width, CN_Rect.Height)
            vVal = "Number"
            Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
            e.Graphics.DrawString(vVal, Font, Brushes.Black, CA_Rect, Align_Right)
            CN_Val_Rect = New Rectangle(CN_Val_Rect.Left, CN_Val_Rect.Top + CN_Val_Rect.Height, CN_Val_Rect.Width, CN_Val_Rect.Height)
            vVal = Dv_Head.Item(0).Item("Bill_Ref_No").ToString
            Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
            ' Bill number text and font are chosen in two steps. Print_Head_BillNo, when its print
            ' entry is 1, replaces only the font. Print_Head_CtrBillNo, when its print entry is 1,
            ' replaces both the font and the text, which becomes Ctr_Code/Bill_Ref_No. The second
            ' check runs later, so it wins when both are on. An empty font name falls back to the
            ' body family, a size of 0 or less to 8, and any non-zero bold entry means bold.
            With Sales_Print_Ini
                Dim CtrBillNoFont As System.Drawing.Font = Font
                If Val(.Print_Head_BillNo(.Print)) = 1 Then
                    CtrBillNo_Font_Name = .Print_Head_BillNo(.FontName) : If CtrBillNo_Font_Name = String.Empty Then CtrBillNo_Font_Name = Font_Family
                    CtrBillNo_FontSize = CInt(Val(.Print_Head_BillNo(.FontSize))) : If CtrBillNo_FontSize <= 0 Then CtrBillNo_FontSize = 8
                    CtrBillNo_FontBold = Not (Val(.Print_Head_BillNo(.FontBold)) = 0)
                    Font_Style = FontStyle.Regular : If CtrBillNo_FontBold = True Then Font_Style = FontStyle.Bold
                    CtrBillNoFont = New System.Drawing.Font(CtrBillNo_Font_Name, CtrBillNo_FontSize, Font_Style)
                End If
                If Val(.Print_Head_CtrBillNo(.Print)) = 1 Then
                    vVal = Trim(Dv_Head.Item(0).Item("Ctr_Code").ToString) & "/" & Trim(Dv_Head.Item(0).Item("Bill_Ref_No").ToString)
                    CtrBillNo_Font_Name = .Print_Head_CtrBillNo(.FontName) : If CtrBillNo_Font_Name = String.Empty Then CtrBillNo_Font_Name = Font_Family
                    CtrBillNo_FontSize = CInt(Val(.Print_Head_CtrBillNo(.FontSize))) : If CtrBillNo_FontSize <= 0 Then CtrBillNo_FontSize = 8
                    CtrBillNo_FontBold = Not (Val(.Print_Head_CtrBillNo(.FontBold)) = 0)
                    Font_Style = FontStyle.Regular : If CtrBillNo_FontBold = True Then Font_Style = FontStyle.Bold
                    CtrBillNoFont = New System.Drawing.Font(CtrBillNo_Font_Name, CtrBillNo_FontSize, Font_Style)
                End If
                ' Font is reset to the regular body font here. The bill number itself is drawn
                ' with CtrBillNoFont, which is still the 8-point bold Font when neither override
                ' is enabled.
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
                e.Graphics.DrawString(vVal, CtrBillNoFont, Brushes.Black, CN_Val_Rect, Align_Right)
            End With

            CA_Rect = New Rectangle(CA_Rect.Left, CA_Rect.Top + CA_Rect.Height, CA_Rect.Width, CA_Rect.Height)
            vVal = "Amount"
            Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
            e.Graphics.DrawString(vVal, Font, Brushes.Black, CA_Rect, Align_Right)
            CN_Val_Rect = New Rectangle(CN_Val_Rect.Left, CN_Val_Rect.Top + CN_Val_Rect.Height, CN_Val_Rect.Width, CN_Val_Rect.Height)
            ' Net amount from the header, formatted with Format_AmtWithPaise. A missing or
            ' non-numeric value prints as zero through Val.
            vVal = Format(Val(Dv_Head.Item(0).Item("Bill_Net_Amt").ToString), Format_AmtWithPaise)
            Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
            e.Graphics.DrawString(vVal, Font, Brushes.Black, CN_Val_Rect, Align_Right)

            Dim tDtl_Y As Integer = Dtl_Y
            Dim pXPos As Integer = 0
            ' Loyalty and salesman rows are stacked upward from tDtl_Y, the top of the item table,
            ' so they occupy the last rows of the customer block instead of adding rows. Loyalty
            ' is shown when Prop_Print_A4_Loyalty is 1 and either loyalty view has a row.
            If Val(Prop_Print_A4_Loyalty) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then
                CA_Rect = New Rectangle(CA_Rect.Left, tDtl_Y - CA_Rect.Height, CA_Rect.Width, CA_Rect.Height)
                If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                    ' With the opening-value option, the loyalty row becomes three label/value
                    ' pairs laid out right to left, each cell pXPos wide. Example: Head_X 750
                    ' gives pXPos = CInt((600 - 80) / 6) = 87. Closing then has its label at x 576
                    ' and value at 663, Earned at 402 and 489, and Loy Open at 228 and 315.
                    pXPos = CInt(((Head_X * 0.8) - 80) / 6)
                    CA_Rect = New Rectangle(Head_X - (pXPos * 2), tDtl_Y - CA_Rect.Height, pXPos, CA_Rect.Height)
                    vVal = "Closing"
                Else
                    vVal = "Loy Points"
                End If
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
                e.Graphics.DrawString(vVal, Font, Brushes.Black, CA_Rect, Align_Right)
                CN_Val_Rect = New Rectangle(CN_Val_Rect.Left, CA_Rect.Top, CN_Val_Rect.Width, CN_Val_Rect.Height)
                If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                    CN_Val_Rect = New Rectangle(CA_Rect.Left + CA_Rect.Width, CA_Rect.Top, CA_Rect.Width, CN_Val_Rect.Height)
                End If
                vVal = String.Empty
                ' The points are converted with Val and stored back as text. A zero result is
                ' blanked, so no "0" is printed. Closing shows the header view's loyprg_points.
                If Dv_Loyprg_Head.Count > 0 Then vVal = Val(Dv_Loyprg_Head.Item(0).Item("loyprg_points"))
                If Val(vVal) = 0 Then vVal = String.Empty
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
                e.Graphics.DrawString(vVal, Font, Brushes.Black, CN_Val_Rect, Align_Right)
                If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then

                    '----------------For Earned
                    CA_Rect = New Rectangle(CA_Rect.Left - CA_Rect.Width * 2, CA_Rect.Top, CA_Rect.Width, CA_Rect.Height)
                    vVal = "Earned"
                    Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
                    e.Graphics.DrawString(vVal, Font, Brushes.Black, CA_Rect, Align_Right)
                    CN_Val_Rect = New Rectangle(CA_Rect.Left + CA_Rect.Width, CA_Rect.Top, CA_Rect.Width, CN_Val_Rect.Height)
                    vVal = String.Empty
                    If Dv_Loyprg_Dtl.Count > 0 Then
                        vVal = Val(Dv_Loyprg_Dtl.Item(0).Item("loyprg_points"))
                    End If
                    If Val(vVal) = 0 Then vVal = String.Empty
                    Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
                    e.Graphics.DrawString(vVal, Font, Brushes.Black, CN_Val_Rect, Align_Right)

                    '--------For Loy Open
                    CA_Rect = New Rectangle(CA_Rect.Left - CA_Rect.Width * 2, CA_Rect.Top, CA_Rect.Width, CA_Rect.Height)
                    vVal = "Loy Open"
                    Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
                    e.Graphics.DrawString(vVal, Font, Brushes.Black, CA_Rect, Align_Right)
                    CN_Val_Rect = New Rectangle(CA_Rect.Left + CA_Rect.Width, CA_Rect.Top, CN_Val_Rect.Width, CN_Val_Rect.Height)
                    vVal = String.Empty
                    If Dv_Loyprg_Head.Count > 0 Then
                        vVal = Val(Dv_Loyprg_Head.Item(0).Item("loyprg_points"))
                    End If
                    ' Opening points are the header points minus the detail view's points; for
                    ' example, 150 closing and 30 earned give 120. When the header points are 0 or
                    ' absent, nothing is subtracted and the cell stays blank.
                    If Dv_Loyprg_Dtl.Count > 0 And Val(vVal) <> 0 Then
                        vVal = Val(vVal) - Val(Dv_Loyprg_Dtl.Item(0).Item("loyprg_points"))
                    End If
                    If Val(vVal) = 0 Then vVal = String.Empty
                    Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
                    e.Graphics.DrawString(vVal, Font, Brushes.Black, CN_Val_Rect, Align_Right)

                    ' The rectangles are rebuilt at the invoice-detail column widths on this same
                    ' row, including the landscape cut-sheet split. This keeps a salesman row
                    ' placed above lined up with Date, Number and Amount.
                    CA_Rect = New Rectangle(Page_Rect.Left, CA_Rect.Top, CInt(Page_Rect.Width * 0.55), Page_Rect.Height)
                    CN_Val_Rect = New Rectangle(CA_Rect.Left + CA_Rect.Width, CA_Rect.Top, CInt(Page_Rect.Width * 0.45), CA_Rect.Height)
                    CA_Rect = New Rectangle(Page_Rect.Left, CA_Rect.Top, CInt(Page_Rect.Width * 0.55), Page_Rect.Height)
                    If (Landscape And Prop_Print_A4Cut_Sheet = True) Then
                        CA_Rect = New Rectangle(Page_Rect.Left, CA_Rect.Top, CInt(Page_Rect.Width * 0.45), Page_Rect.Height)
                    End If
                    CN_Val_Rect = New Rectangle(CA_Rect.Left + CA_Rect.Width, CA_Rect.Top, CInt(Page_Rect.Width * 0.45), CA_Rect.Height)
                    If (Landscape And Prop_Print_A4Cut_Sheet = True) Then
                        CN_Val_Rect = New Rectangle(CA_Rect.Left + CA_Rect.Width, CA_Rect.Top, CInt(Page_Rect.Width * 0.55), CA_Rect.Height)
                    End If
                End If
                ' tDtl_Y moves up to the loyalty row, so a salesman row, if shown, goes one row
                ' higher still.
                tDtl_Y = CA_Rect.Top
            End If
            ' The salesman row needs Prop_Print_A4_SalesMan = 1 and a Dv_SalesMan_Head row. Its
            ' SalesMan_Code is looked up in Dv_SalesMan_Mast and the SalesMan_Id printed; the
            ' value is blank when the code is not found.
            If Val(Prop_Print_A4_SalesMan) = 1 And Dv_SalesMan_Head.Count > 0 Then
                CA_Rect = New Rectangle(CA_Rect.Left, tDtl_Y - CA_Rect.Height, CA_Rect.Width, CA_Rect.Height)
                vVal = "Salesman"
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
                e.Graphics.DrawString(vVal, Font, Brushes.Black, CA_Rect, Align_Right)
                CN_Val_Rect = New Rectangle(CN_Val_Rect.Left, CA_Rect.Top, CN_Val_Rect.Width, CN_Val_Rect.Height)
                vVal = ""
                Row = Dv_SalesMan_Mast.Find(Val(Dv_SalesMan_Head.Item(0).Item("SalesMan_Code").ToString))
                If Row >= 0 Then vVal = Dv_SalesMan_Mast(Row).Item("SalesMan_Id").ToString
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
                e.Graphics.DrawString(vVal, Font, Brushes.Black, CN_Val_Rect, Align_Right)
                tDtl_Y = CA_Rect.Top
            End If


            '----------------------------------------------------------Table Header--------------------------------------------
            Dim DescPerc, MRPPerc, DisPerc, RatePerc, AmountPerc, RSPPerc As Double

            ' Column widths are fractions of Head_X. In the default layout, Sno 0.05, Exp Dt 0.1,
            ' Description 0.12, Qty 0.08, Rate, RSP and MRP 0.07 each, Dis% and DisAmt 0.06 each,
            ' Vat% 0.08, Vat Amt 0.1 and Amount 0.11 add up to 0.97 of the width. The landscape
            ' cut-sheet set changes only the Description, Rate, MRP, discount and Amount ratios.
            DescPerc = 0 : MRPPerc = 0 : DisPerc = 0 : RatePerc = 0 : AmountPerc = 0 : RSPPerc = 0

            DescPerc = 0.12 : RatePerc = 0.07 : RSPPerc = 0.07 : MRPPerc = 0.07 : DisPerc = 0.06 : AmountPerc = 0.11
            If Landscape And Prop_Print_A4Cut_Sheet = True Then
                DescPerc = 0.07 : RatePerc = 0.1 : MRPPerc = 0.1 : DisPerc = 0.09 : AmountPerc = 0.14
            End If
            ' With no item discount on the bill, both discount columns, which share the DisPerc
            ' ratio, collapse to zero width. The description absorbs both, which is why DisPerc is
            ' added twice: 0.12 + 0.06 + 0.06 = 0.24 in the default layout. The discount captions
            ' and values are then skipped, and the table's total width does not change.
            If Val(Dv_Head.Item(0).Item("Bill_Item_Disc_Amt").ToString & "") = 0 Then
                DescPerc = DescPerc + DisPerc
                DescPerc = DescPerc + DisPerc
                DisPerc = 0
            End If
            ' The MRP column is folded into the description in the same way when
            ' Config_Var_Print_MRP_Bill_Value is 0. For example, 0.24 + 0.07 = 0.31 when the
            ' discount columns are folded too.
            If Val(Config_Var_Print_MRP_Bill_Value) = 0 Then
                DescPerc += MRPPerc
                MRPPerc = 0
            End If

            ' Divider above the caption row. Each caption rectangle starts at the previous one's
            ' right edge, so resizing one column shifts every column to its right. The same chain
            ' is rebuilt for every item row and must stay in step with this one.
            e.Graphics.DrawLine(Pens.Gray, Head_Y, Dtl_Y, Head_X, Dtl_Y)

            '--------------Caption----------------------------
            '-- Sla Numer
            Sno_Rect = New Rectangle(Head_Y, Dtl_Y + 2, CInt(Head_X * 0.05), linespace)
            ExpDt_Rect = New Rectangle(Sno_Rect.Left + Sno_Rect.Width, Sno_Rect.Top, CInt(Head_X * 0.1), linespace)
            CA_Rect = New Rectangle(ExpDt_Rect.Left + ExpDt_Rect.Width, ExpDt_Rect.Top, CInt(Head_X * DescPerc), linespace)
            '---------------------
            Qty_Rect = New Rectangle(CA_Rect.Left + CA_Rect.Width, CA_Rect.Top, CInt(Head_X * 0.08), linespace)
            Rate_Rect = New Rectangle(Qty_Rect.Left + Qty_Rect.Width, Qty_Rect.Top, CInt(Head_X * RatePerc), linespace)
            RSP_Rect = New Rectangle(Rate_Rect.Left + Rate_Rect.Width, Rate_Rect.Top, CInt(Head_X * RSPPerc), linespace)
            MRP_Rect = New Rectangle(RSP_Rect.Left + RSP_Rect.Width, RSP_Rect.Top, CInt(Head_X * MRPPerc), linespace)
            DisPerc_Rect = New Rectangle(MRP_Rect.Left + MRP_Rect.Width, MRP_Rect.Top, CInt(Head_X * DisPerc), linespace)
            DisAmt_Rect = New Rectangle(DisPerc_Rect.Left + DisPerc_Rect.Width, DisPerc_Rect.Top, CInt(Head_X * DisPerc), linespace)
            VatPerc_Rect = New Rectangle(DisAmt_Rect.Left + DisAmt_Rect.Width, DisAmt_Rect.Top, CInt(Head_X * 0.08), linespace)
            VatAmt_Rect = New Rectangle(VatPerc_Rect.Left + VatPerc_Rect.Width, VatPerc_Rect.Top, CInt(Head_X * 0.1), linespace)
            Amount_Rect = New Rectangle(VatAmt_Rect.Left + VatAmt_Rect.Width, VatAmt_Rect.Top, CInt(Head_X * AmountPerc), linespace)
            Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
            e.Graphics.DrawString("Sno", Font, Brushes.Black, Sno_Rect, Align_Left)
            e.Graphics.DrawString("Exp Dt", Font, Brushes.Black, ExpDt_Rect, Align_Left)
            e.Graphics.DrawString("Description", Font, Brushes.Black, CA_Rect, Align_Left)
            e.Graphics.DrawString("Qty", Font, Brushes.Black, Qty_Rect, Align_Right)
            e.Graphics.DrawString("Rate", Font, Brushes.Black, Rate_Rect, Align_Right)
            e.Graphics.DrawString("RSP", Font, Brushes.Black, RSP_Rect, Align_Right)
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                e.Graphics.DrawString("MRP", Font, Brushes.Black, MRP_Rect, Align_Right)
            End If
            If Not Val(Dv_Head.Item(0).Item("Bill_Item_Disc_Amt").ToString & "") = 0 Then
                e.Graphics.DrawString("Dis%", Font, Brushes.Black, DisPerc_Rect, Align_Right)
                e.Graphics.DrawString("DisAmt", Font, Brushes.Black, DisAmt_Rect, Align_Right)
            End If
            e.Graphics.DrawString("Vat%", Font, Brushes.Black, VatPerc_Rect, Align_Right)
            e.Graphics.DrawString("Vat Amt", Font, Brushes.Black, VatAmt_Rect, Align_Right)
            e.Graphics.DrawString("Amount", Font, Brushes.Black, Amount_Rect, Align_Right)
            ' Leaves two units of gap under the captions before the divider. CA_Rect, still the
            ' Description caption cell, becomes the cursor from which the first item row is
            ' placed.
            Dtl_Y = Dtl_Y + (linespace + 2)
            e.Graphics.DrawLine(Pens.Gray, Head_Y, Dtl_Y, Head_X, Dtl_Y)

            '------------------------------------------------------------------------------

            Dim Sno As Integer = More_Page_Sno
            ' Serial numbering resumes from More_Page_Sno, so a continued page keeps counting from
            ' where the previous page stopped. The bill-level totals are read once from header row
            ' 0, and Val turns missing or non-numeric values into 0.
            Dim Pur_Amt_Tot As Double = Val(Dv_Head.Item(0).Item("Bill_Basic_Amt").ToString & "")
            Dim Pur_Net_Amt_Tot As Double = Val(Dv_Head.Item(0).Item("Bill_Net_Amt").ToString & "")
            Dim Pur_Tot_Vat_AMt As Double = Val(Dv_Head.Item(0).Item("Bill_Vat_Amt").ToString & "")
            Dim Item_Disc_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Item_Disc_Amt").ToString & "")
            Dim Cash_Disc1_Perc As Double = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc1_Perc").ToString & "")
            Dim Cash_Disc1_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc1_Amt").ToString & "")
            Dim Item_Disc2_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Item_Disc2_Amt").ToString & "")
            Dim Cash_Disc2_Perc As Double = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc2_Perc").ToString & "")
            Dim Cash_Disc2_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc2_Amt").ToString & "")
            Dim Exc_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Exchange_amt").ToString & "")
            Dim SerVice_Charge_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Paym_SrvChrg_Amt").ToString & "")
            Dim TCS_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_TCS_Amt").ToString & "")
            Dim Packing_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Packing_Amt").ToString & "")
            Dim Frieght_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Freight_Amt").ToString & "")
            Dim Cess_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Cess_Amt").ToString & "")
            Dim NewCess_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_AddlCess_Amt").ToString & "")
            Dim Oth_Cess_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_OthCess_Amt").ToString & "")
            Dim Round_Off_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Round_Off_Amt").ToString & "")

            Dim Redeem_Dis_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Redeem_Dis_amt").ToString & "")
            Dim Cash_Tender_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Paym_Cash_Tender").ToString & "")
            Dim Cash_Return_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Paym_Cash_Return").ToString & "")

            Dim Pur_Tot_Qty As Double = Val(Dv_Head.Item(0).Item("Bill_Total_Qty").ToString & "")

            Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
            ' Reset to 15 so the table uses the same row height as the heading.
            linespace = 15

            Dim Mvar_Item_No As String
            Dim Mvar_Item_Code As Long
            Dim Mvar_Item_Qty As Double
            Dim Mvar_Item_Free_Qty As Double
            Dim Mvar_Item_MRP As Double
            Dim Mvar_Item_Rate As Double
            Dim Mvar_Item_Basic_Amt As Double

            Dim Mvar_Item_Disc_Perc As Double
            Dim Mvar_Item_Disc_Amt As Double
            Dim Mvar_Item_Disc_Amt2 As Double
            Dim Mvar_ExcAmt As Double
            Dim Mvar_Item_Net_Amt As Double
            Dim Mvar_Item_Vat_Perc As Double
            Dim Mvar_Item_Vat_Amt As Double
            Dim Mvar_Item_Cess_Amt As Double
            Dim Mvar_Item_Cess_Rate As Double

            Dim Mvar_Item_LSP As Double
            Dim Mvar_Bch_Code As Double

            Dim Mvar_Batch_No As String
            Dim Mvar_Expiry_Dt As String
            Dim Mvar_Variant_Name As String
            Dim Mvar_Model_Name As String
            Dim Mvar_Item_Name As String
            Dim Mvar_HSN_Code As String = ""

            Dim Mvar_Var_Id As String
            Dim Mvar_Var_Pr_Name As String
            Dim Mvar_Var_StyChr_Name As String
            Dim Mvar_Var_Design_Code As String
            Dim Mvar_SizeName As String
            Dim Mvar_ColourName As String

            Dim Mvar_Item_Dec As Integer = 0

            ' AddlFormat stays True unless some line is shown tax-exclusive. The footer uses it to
            ' decide whether the Total figure must also have tax taken out.
            Dim AddlFormat As Boolean = True

            Dim vItem_LanguageName As String = String.Empty

            Dim Line_Item_Remark As String
            ' Lines are printed from the saved cursor More_Page_CurRow to the end of Dv_Dtl. Lines
            ' with a non-zero Bill_Void_Qty are skipped without using up a serial number.
            For I = More_Page_CurRow To Dv_Dtl.Count - 1
                If Val(Dv_Dtl.Item(I).Item("Bill_Void_Qty").ToString & "") <> 0 Then
                    Continue For
                End If
                Mvar_Item_Code = Val(Dv_Dtl.Item(I).Item("Bill_Item_Code").ToString & "")
                Mvar_Item_Qty = Val(Dv_Dtl.Item(I).Item("Bill_Qty").ToString & "")
                Mvar_Item_Free_Qty = Val(Dv_Dtl.Item(I).Item("Bill_Free_Qty").ToString & "")
                Mvar_Item_Rate = Val(Dv_Dtl.Item(I).Item("Bill_Selling").ToString & "")
                Mvar_Item_Basic_Amt = Val(Dv_Dtl.Item(I).Item("Bill_Basic_Amt").ToString & "")
                Mvar_Item_Net_Amt = Val(Dv_Dtl.Item(I).Item("Bill_Net_Amt").ToString & "")
                Mvar_Item_Disc_Perc = Val(Dv_Dtl.Item(I).Item("Bill_Item_Disc_Perc").ToString & "")
                Mvar_Item_Disc_Amt = Val(Dv_Dtl.Item(I).Item("Bill_Item_Disc_Amt").ToString & "")
                Mvar_Item_Disc_Amt2 = Val(Dv_Dtl.Item(I).Item("Bill_Item_Disc2_Amt").ToString & "")
                Mvar_ExcAmt = Val(Dv_Dtl.Item(I).Item("Bill_Exchange_amt").ToString & "")
                Mvar_Item_Vat_Perc = Val(Dv_Dtl.Item(I).Item("Bill_Vat_Perc").ToString & "")
                Mvar_Item_Vat_Amt = Val(Dv_Dtl.Item(I).Item("Bill_Vat_Amt").ToString & "")
                Mvar_Item_Cess_Amt = Val(Dv_Dtl.Item(I).Item("Bill_Cess_Amt").ToString & "")
                Mvar_Item_Cess_Rate = Val(Dv_Dtl.Item(I).Item("Bill_Cess_Rate").ToString & "")
                Row = Dv_Batch.Find(Val(Dv_Dtl.Item(I).Item("Bill_Batch_Code").ToString & ""))
                Mvar_Item_LSP = 0
                ' The batch is found by Bill_Batch_Code, and its Batch_Ws_Price2 fills the RSP
                ' column. When no batch row matches, RSP prints as 0.
                If Row >= 0 Then Mvar_Item_LSP = Val(Dv_Batch(Row).Item("Batch_Ws_Price2") & "")
                Mvar_Item_MRP = Val(Dv_Dtl.Item(I).Item("Bill_MRP").ToString & "")
                ' With Prop_Print_A4_BasicAmt = 1, lines whose Bill_Formula_Id is not 13 are shown
                ' tax-exclusive. Tax and both cess figures are taken off the basic amount, and the
                ' rate is recomputed per unit. Example: basic 1180, tax 180, no cess and quantity
                ' 2 give a rate of 500 and a basic amount of 1000.
                If Prop_Print_A4_BasicAmt = 1 And Not Val(Dv_Dtl.Item(I).Item("Bill_Formula_Id").ToString & "") = 13 Then
                    AddlFormat = False
                    Mvar_Item_Rate = (Mvar_Item_Basic_Amt - Mvar_Item_Vat_Amt - Mvar_Item_Cess_Amt - Mvar_Item_Cess_Rate) / Mvar_Item_Qty
                    Mvar_Item_Basic_Amt = Mvar_Item_Basic_Amt - Mvar_Item_Vat_Amt - Mvar_Item_Cess_Amt - Mvar_Item_Cess_Rate
                End If
                Mvar_Batch_No = "" : Mvar_Expiry_Dt = ""
                Mvar_Var_Id = "" : Mvar_Var_Pr_Name = "" : Mvar_Var_StyChr_Name = "" : Mvar_Var_Design_Code = "" : Mvar_SizeName = "" : Mvar_ColourName = ""
                ' Row still refers to the batch found above. It is then reused for the variant
                ' lookup through Batch_Variant_Code, so the batch fields must be read before that
                ' lookup.
                If Row >= 0 Then
                    Mvar_Batch_No = Trim(Dv_Batch.Item(Row).Item("Batch_Batch_No") & "")
                    ' An expiry date is shown only when its year is after 2000, formatted as
                    ' MM/yyyy. Dates in or before 2000 leave the Exp Dt column blank.
                    If Year(Dv_Batch.Item(Row).Item("Batch_Exp_Dt")) > 2000 Then Mvar_Expiry_Dt = Format(Dv_Batch.Item(Row).Item("Batch_Exp_Dt"), "MM/yyyy")
                    Row = Dv_Variant.Find(Val(Dv_Batch.Item(Row).Item("Batch_Variant_Code").ToString & ""))
                    Mvar_Var_Id = "" : Mvar_Var_Pr_Name = "" : Mvar_Var_StyChr_Name = "" : Mvar_Var_Design_Code = "" : Mvar_SizeName = "" : Mvar_ColourName = ""
                    If Row >= 0 Then
                        Mvar_Var_Id = Dv_Variant.Item(Row).Item("Var_ID") & ""
                        Mvar_Var_Pr_Name = Dv_Variant.Item(Row).Item("Style_Name") & ""
                        Mvar_Var_Design_Code = Dv_Variant.Item(Row).Item("Var_Design_Code") & ""
                        Mvar_SizeName = Dv_Variant.Item(Row).Item("Size_Name") & ""
                        Mvar_ColourName = Dv_Variant.Item(Row).Item("Colour_Name") & ""

                        ' The variant descriptor joins the non-empty parts (style, design code,
                        ' size, colour) with commas and no spaces. Example: style "Slim", an empty
                        ' design, size "M" and colour "Blue" give "Slim,M,Blue". It is printed on
                        ' its own row under the item name.
                        If Mvar_Var_Pr_Name <> "" Then If Mvar_Var_StyChr_Name <> "" Then Mvar_Var_StyChr_Name = Mvar_Var_StyChr_Name & ","
                        Mvar_Var_StyChr_Name = Mvar_Var_StyChr_Name & Mvar_Var_Pr_Name

                        If Mvar_Var_Design_Code <> "" Then If Mvar_Var_StyChr_Name <> "" Then Mvar_Var_StyChr_Name = Mvar_Var_StyChr_Name & ","
                        Mvar_Var_StyChr_Name = Mvar_Var_StyChr_Name & Mvar_Var_Design_Code

                        If Mvar_SizeName <> "" Then If Mvar_Var_StyChr_Name <> "" Then Mvar_Var_StyChr_Name = Mvar_Var_StyChr_Name & ","
                        Mvar_Var_StyChr_Name = Mvar_Var_StyChr_Name & Mvar_SizeName

                        If Mvar_ColourName <> "" Then If Mvar_Var_StyChr_Name <> "" Then Mvar_Var_StyChr_Name = Mvar_Var_StyChr_Name & ","
                        Mvar_Var_StyChr_Name = Mvar_Var_StyChr_Name & Mvar_ColourName

                    End If
                End If

                ' The item name starts as the name stored on the bill line and is replaced by the
                ' item master's name when the item code is found. Both are upper-cased, and the
                ' master also supplies the HSN code and the quantity decimals.
                Row = Dv_Item.Find(Mvar_Item_Code)
                Mvar_Item_Name = Trim(Dv_Dtl.Item(I).Item("Bill_Item_Name").ToString).ToUpper
                Mvar_HSN_Code = ""
                Mvar_Item_Dec = 0
                vItem_LanguageName = String.Empty
                If Row >= 0 Then
                    Mvar_Item_Name = Trim(Dv_Item.Item(Row).Item("item_name").ToString).ToUpper
                    Mvar_HSN_Code = Trim(Dv_Item.Item(Row).Item("Item_Gst_HSN").ToString).ToUpper
                    Mvar_Item_Dec = Val(Dv_Item.Item(Row).Item("item_decimal").ToString & "")
                    ' A regional short name replaces the printed item name only when all three
                    ' hold: the item master's Item_ID is not "0", Prop_Regional_Langauge is set,
                    ' and item_lngShort_Name is not blank.
                    If Trim(Dv_Item.Item(Row).Item("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty Then
                        If Trim(Dv_Item.Item(Row).Item("item_lngShort_Name").ToString) <> "" Then
                            vItem_LanguageName = Trim(Dv_Item.Item(Row).Item("item_lngShort_Name").ToString)
                        End If
                    End If
                End If

                '------Serial 
                Row = Dv_Serial.Find(Val(Dv_Dtl.Item(I).Item("Bill_Sno").ToString & ""))
                ' Serial details are matched to the line through Bill_Sno. Each field defaults to
                ' empty, and each non-empty one later adds its own sub-row.
                Dim Mvar_Ser_Imei_No As String = ""
                Dim Mvar_Ser_Batt_No As String = ""
                Dim Mvar_Ser_Charger_No As String = ""
                Dim Mvar_Ser_SerNo As String = ""


                If Row >= 0 Then
                    Mvar_Ser_Imei_No = Dv_Serial.Item(Row).Item("Ser_Imei_No").ToString & ""
                    Mvar_Ser_Batt_No = Dv_Serial.Item(Row).Item("Ser_Battery_No").ToString & ""
                    Mvar_Ser_Charger_No = Dv_Serial.Item(Row).Item("Ser_Charger_No").ToString & ""
                    Mvar_Ser_SerNo = Dv_Serial.Item(Row).Item("Ser_Serial_No").ToString & ""
                End If

                '-----------Note
                If Mvar_Var_Id <> "" Then Mvar_Item_Name = Mvar_Var_Id & " " & Mvar_Item_Name
                ' A variant ID, when present, is prefixed to the item name with a space. The line
                ' note is matched through Bill_Sno, in the same way as the serial details.
                Row = Dv_Dtl_Note.Find(Val(Dv_Dtl.Item(I).Item("Bill_Sno").ToString & ""))
                Line_Item_Remark = ""
                Line_Item_Remark_Line_Cnt = 0
                If Row >= 0 Then
                    Line_Item_Remark = Trim(Dv_Dtl_Note.Item(Row).Item("Bill_Note").ToString & "")
                    ' Only the extra lines of a note count. A note of three CRLF-separated lines
                    ' yields 3 - 1 = 2 extra rows, that is 30 units with linespace 15. This height
                    ' is reserved in the page-break test and added to the note's rectangle.
                    Line_Item_Remark_Line_Cnt = Split(Line_Item_Remark, Chr(13) & Chr(10)).Count
                    Line_Item_Remark_Line_Cnt = Line_Item_Remark_Line_Cnt - 1
                    If Line_Item_Remark_Line_Cnt < 0 Then Line_Item_Remark_Line_Cnt = 0
                    Line_Item_Remark_Line_Cnt = Line_Item_Remark_Line_Cnt * linespace
                End If
                Sno = Sno + 1
                ' The quantity format follows the item's decimals: 0 gives "#0", and 2 gives
                ' "#0.00", so 1.5 prints as 1.50. A line with zero quantity but a non-zero free
                ' quantity prints the free quantity instead.
                Fmt_Qty = Format(Mvar_Item_Qty, IIf(Mvar_Item_Dec = 0, "#0", "#0." & New String("0"c, Mvar_Item_Dec)))
                If Val(Mvar_Item_Qty) = 0 And Val(Mvar_Item_Free_Qty) <> 0 Then Fmt_Qty = Format(Mvar_Item_Free_Qty, IIf(Mvar_Item_Dec = 0, "#0", "#0." & New String("0"c, Mvar_Item_Dec)))
                If Mvar_Item_Dec > Max_Item_Decimal_Cnt Then
                    Max_Item_Decimal_Cnt = Mvar_Item_Dec
                End If
                ' The line starts two units below the last rectangle of the previous line, or of
                ' the caption row for the first line. The cursor therefore already includes any
                ' sub-rows the previous line added.
                Dtl_Y = CA_Rect.Top + CA_Rect.Height + 2

                ' The line's start, plus its note's extra height, plus one row for each sub-row it
                ' will draw (variant, note, IMEI, battery, charger, serial, batch) must stay above
                ' the footer band. That band begins 12 + Addr_Line_Cnt rows above Print_Height.
                ' Example: Print_Height 1169 with two messages gives 1169 - 15 × 14 = 959, and a
                ' line at 920 with a one-line note and a batch needs 920 + 30 = 950, so it fits.
                If Dtl_Y + Line_Item_Remark_Line_Cnt + (linespace * (If(Mvar_Var_StyChr_Name <> "", 1, 0) + If(Line_Item_Remark <> "", 1, 0) + If(Mvar_Ser_Imei_No <> "", 1, 0) + If(Mvar_Ser_Batt_No <> "", 1, 0) + If(Mvar_Ser_Charger_No <> "", 1, 0) + If(Mvar_Ser_SerNo <> "", 1, 0) + If(Mvar_Batch_No <> "", 1, 0))) >= (Print_Height - (linespace * (12 + Addr_Line_Cnt))) Then
                    ' A page that breaks still draws the footer divider in its usual place and
                    ' writes "Continue ..." on the second-last row. The cursor is saved at this
                    ' line so it prints first on the next page. More_Page_Sno is Sno - 1 because
                    ' Sno was already incremented for the line that did not fit.
                    e.Graphics.DrawLine(Pens.Gray, Head_Y, (Print_Height - (linespace * (11 + Addr_Line_Cnt))), Head_X, (Print_Height - (linespace * (11 + Addr_Line_Cnt))))
                    Dtl_Y = Print_Height - (linespace * 2)
                    Dtl_Rect = New Rectangle(Head_Y, Dtl_Y, Head_X, linespace)
                    vVal = "Continue ..."
                    e.Graphics.DrawString(vVal, Font, Brushes.Black, Dtl_Rect, Align_Right)
                    e.HasMorePages = True
                    More_Page_CurRow = I
                    More_Page_Sno = Sno - 1
                    Return
                Else
                    '-- Sla Numer
                    Sno_Rect = New Rectangle(Head_Y, Dtl_Y + 2, CInt(Head_X * 0.05), linespace)
                    ' The item row rectangles are rebuilt at the new cursor with the same width
                    ' chain as the caption row.
                    ExpDt_Rect = New Rectangle(Sno_Rect.Left + Sno_Rect.Width, Sno_Rect.Top, CInt(Head_X * 0.1), linespace)
                    CA_Rect = New Rectangle(ExpDt_Rect.Left + ExpDt_Rect.Width, ExpDt_Rect.Top, CInt(Head_X * DescPerc), linespace)
                    Qty_Rect = New Rectangle(CA_Rect.Left + CA_Rect.Width, CA_Rect.Top, CInt(Head_X * 0.08), linespace)
                    Rate_Rect = New Rectangle(Qty_Rect.Left + Qty_Rect.Width, Qty_Rect.Top, CInt(Head_X * RatePerc), linespace)
                    RSP_Rect = New Rectangle(Rate_Rect.Left + Rate_Rect.Width, Rate_Rect.Top, CInt(Head_X * RSPPerc), linespace)
                    MRP_Rect = New Rectangle(RSP_Rect.Left + RSP_Rect.Width, RSP_Rect.Top, CInt(Head_X * MRPPerc), linespace)
                    DisPerc_Rect = New Rectangle(MRP_Rect.Left + MRP_Rect.Width, MRP_Rect.Top, CInt(Head_X * DisPerc), linespace)
                    DisAmt_Rect = New Rectangle(DisPerc_Rect.Left + DisPerc_Rect.Width, DisPerc_Rect.Top, CInt(Head_X * DisPerc), linespace)
                    VatPerc_Rect = New Rectangle(DisAmt_Rect.Left + DisAmt_Rect.Width, DisAmt_Rect.Top, CInt(Head_X * 0.08), linespace)
                    VatAmt_Rect = New Rectangle(VatPerc_Rect.Left + VatPerc_Rect.Width, VatPerc_Rect.Top, CInt(Head_X * 0.1), linespace)
                    Amount_Rect = New Rectangle(VatAmt_Rect.Left + VatAmt_Rect.Width, VatAmt_Rect.Top, CInt(Head_X * AmountPerc), linespace)

                    e.Graphics.DrawString(CStr(Sno), Font, Brushes.Black, Sno_Rect, Align_Left)
                    ' Expiry is drawn only when a matched batch supplied a date after 2000.
                    If Mvar_Expiry_Dt <> "" Then e.Graphics.DrawString(Mvar_Expiry_Dt, Font, Brushes.Black, ExpDt_Rect, Align_Left)
                    If vItem_LanguageName <> "" Then
                        ' The regional name is drawn in the Prop_Regional_Langauge font at
                        ' Sales_Print_Ini.Language_Font_Size, keeping the body font's style.
                        e.Graphics.DrawString(vItem_LanguageName, New Drawing.Font(Prop_Regional_Langauge, CSng(Sales_Print_Ini.Language_Font_Size), Font.Style), Brushes.Black, CA_Rect, Align_Left)
                    Else
                        e.Graphics.DrawString(Mvar_Item_Name, Font, Brushes.Black, CA_Rect, Align_Left)
                    End If
                    e.Graphics.DrawString(Fmt_Qty, Font, Brushes.Black, Qty_Rect, Align_Right)
                    ' MRP is drawn for every line, free lines included, whenever the MRP column is
                    ' enabled.
                    If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                        e.Graphics.DrawString(Format(Mvar_Item_MRP, Format_AmtWithPaise), Font, Brushes.Black, MRP_Rect, Align_Right)
                    End If
                    ' A free line, with zero quantity and a non-zero free quantity, shows FREE in
                    ' the Rate column and leaves RSP, discount, tax and amount blank. On other
                    ' lines the discount cells are filled only for non-zero values, so zero
                    ' discounts stay empty.
                    If Val(Mvar_Item_Qty) = 0 And Val(Mvar_Item_Free_Qty) <> 0 Then
                        e.Graphics.DrawString("FREE", Font, Brushes.Black, Rate_Rect, Align_Right)
                    Else
                        e.Graphics.DrawString(Format(Mvar_Item_Rate, Format_AmtWithPaise), Font, Brushes.Black, Rate_Rect, Align_Right)
                        e.Graphics.DrawString(Format(Mvar_Item_LSP, Format_AmtWithPaise), Font, Brushes.Black, RSP_Rect, Align_Right)
                        If Not Val(Mvar_Item_Disc_Perc) = 0 Then
                            e.Graphics.DrawString(Format(Mvar_Item_Disc_Perc, Format_AmtWithPaise), Font, Brushes.Black, DisPerc_Rect, Align_Right)
                        End If
                        If Not Val(Mvar_Item_Disc_Amt) = 0 Then
                            e.Graphics.DrawString(Format(Mvar_Item_Disc_Amt, Format_AmtWithPaise), Font, Brushes.Black, DisAmt_Rect, Align_Right)
                        End If
                        e.Graphics.DrawString(Format(Mvar_Item_Vat_Perc, Format_AmtWithPaise), Font, Brushes.Black, VatPerc_Rect, Align_Right)
                        e.Graphics.DrawString(Format(Mvar_Item_Vat_Amt, Format_AmtWithPaise), Font, Brushes.Black, VatAmt_Rect, Align_Right)
                        e.Graphics.DrawString(Format(Mvar_Item_Net_Amt, Format_AmtWithPaise), Font, Brushes.Black, Amount_Rect, Align_Right)
                    End If
                    ' Each sub-row moves CA_Rect down under the description column, which pushes
                    ' the next line's start down. The sub-rows print in the same set the
                    ' page-break test counts, so a change to either must be matched in the other.
                    If Mvar_Var_StyChr_Name <> "" Then
                        CA_Rect = New Rectangle(CA_Rect.Left, CA_Rect.Top + CA_Rect.Height, CA_Rect.Width, linespace)
                        e.Graphics.DrawString(Mvar_Var_StyChr_Name, New Drawing.Font(Font.Name, Font.Size, FontStyle.Bold), Brushes.Black, CA_Rect, Align_Left)
                    End If
                    If Line_Item_Remark <> "" Then
                        ' The note rectangle is taller by the reserved extra height, so all its
                        ' lines fit inside it.
                        CA_Rect = New Rectangle(CA_Rect.Left, CA_Rect.Top + CA_Rect.Height, CA_Rect.Width, linespace + Line_Item_Remark_Line_Cnt)
                        e.Graphics.DrawString("Note : " & Line_Item_Remark, New Drawing.Font(Font.Name, Font.Size, FontStyle.Bold), Brushes.Black, CA_Rect, Align_Left)
                    End If
                    If Mvar_Ser_Imei_No <> "" Then
                        CA_Rect = New Rectangle(CA_Rect.Left, CA_Rect.Top + CA_Rect.Height, CA_Rect.Width, linespace)
                        e.Graphics.DrawString("Imei # " & Mvar_Ser_Imei_No, New Drawing.Font(Font.Name, Font.Size, FontStyle.Bold), Brushes.Black, CA_Rect, Align_Left)
                    End If
                    If Mvar_Ser_Batt_No <> "" Then
                        CA_Rect = New Rectangle(CA_Rect.Left, CA_Rect.Top + CA_Rect.Height, CA_Rect.Width, linespace)
                        e.Graphics.DrawString("Battery # " & Mvar_Ser_Batt_No, New Drawing.Font(Font.Name, Font.Size, FontStyle.Bold), Brushes.Black, CA_Rect, Align_Left)
                    End If

                    If Mvar_Ser_Charger_No <> "" Then
                        CA_Rect = New Rectangle(CA_Rect.Left, CA_Rect.Top + CA_Rect.Height, CA_Rect.Width, linespace)
                        e.Graphics.DrawString("Charger # " & Mvar_Ser_Charger_No, New Drawing.Font(Font.Name, Font.Size, FontStyle.Bold), Brushes.Black, CA_Rect, Align_Left)
                    End If

                    If Mvar_Ser_SerNo <> "" Then
                        CA_Rect = New Rectangle(CA_Rect.Left, CA_Rect.Top + CA_Rect.Height, CA_Rect.Width, linespace)
                        e.Graphics.DrawString("Serial # " & Mvar_Ser_SerNo, New Drawing.Font(Font.Name, Font.Size, FontStyle.Bold), Brushes.Black, CA_Rect, Align_Left)
                    End If

                    ' The batch number takes the last sub-row. It exists only when a batch row
                    ' matched the line.
                    If Mvar_Batch_No <> "" Then
                        vVal = ""
                        If Mvar_Batch_No <> "" Then
                            vVal = vVal & "Batch # " & Mvar_Batch_No
                        End If
                        CA_Rect = New Rectangle(CA_Rect.Left, CA_Rect.Top + CA_Rect.Height, CA_Rect.Width, linespace)
                        e.Graphics.DrawString(vVal, New Drawing.Font(Font.Name, Font.Size, FontStyle.Bold), Brushes.Black, CA_Rect, Align_Left)
                    End If
                End If
            Next


            If Dv_Note.Count > 0 Then
                If Dtl_Y + (linespace * 2) >= (Print_Height - (linespace * (12 + Addr_Line_Cnt))) Then
                    e.Graphics.DrawLine(Pens.Gray, Head_Y, (Print_Height - (linespace * (11 + Addr_Line_Cnt))), Head_X, (Print_Height - (linespace * (11 + Addr_Line_Cnt))))
                    Dtl_Y = Print_Height - (linespace * 2)
                    Dtl_Rect = New Rectangle(Head_Y, Dtl_Y, Head_X, linespace)
                    vVal = "Continue ..."
                    e.Graphics.DrawString(vVal, Font, Brushes.Black, Dtl_Rect, Align_Right)
                    e.HasMorePages = True
                    More_Page_CurRow = I
                    More_Page_Sno = Sno - 1
                    Return
                Else
                    ' The note is drawn in 8.5-point bold on the bottom two rows of the printable
                    ' height, not directly after the items. It sits to the right of a 20-unit left
                    ' cell that receives an empty string.
                    If Dv_Note.Item(0).Item("Bill_Note").ToString <> String.Empty Then

                        Dtl_Y = Print_Height - (linespace * 2)
                        Dtl_Rect = New Rectangle(Head_Y, Dtl_Y, Head_X, linespace * 2)
                        Pn.Color = Color.Gray
                        Rct = New Rectangle(Head_Y, Dtl_Y, 20, linespace * 2)
                        CA_Val_Rect = New Rectangle(Rct.Left + Rct.Width, Rct.Top, Head_X - Rct.Width, linespace * 2)
                        vVal = ""
                        Font = New System.Drawing.Font(Font_Family, 8.5, FontStyle.Bold)
                        Pn.Color = Color.Gray
                        e.Graphics.DrawString(vVal, Font, Brushes.Black, Rct, Align_Left)
                        vVal = Dv_Note.Item(0).Item("Bill_Note").ToString
                        Font = New System.Drawing.Font(Font_Family, 8.5, FontStyle.Bold)
                        e.Graphics.DrawString(vVal, Font, Brushes.Black, CA_Val_Rect, Align_Left)
                        Font = New System.Drawing.Font(Font_Family, 8.5, FontStyle.Regular)
                    End If
                    ' When Dv_Note has a row, Dtl_Y points below the note area, at Print_Height,
                    ' even if the note text was empty.
                    Dtl_Y = Dtl_Rect.Y + Dtl_Rect.Height
                End If
            End If
            '--------------------------------------------------------------------------------------
            'Totals 
            More_Page_CurRow = I
            If I >= (Dv_Dtl.Count - 1) Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If
            ' Footer divider, 11 + Addr_Line_Cnt rows above Print_Height. It lies one row below
            ' the page-break threshold and marks the top of the totals column and the tax summary.
            e.Graphics.DrawLine(Pens.Gray, Head_Y, (Print_Height - (linespace * (11 + Addr_Line_Cnt))), Head_X, (Print_Height - (linespace * (11 + Addr_Line_Cnt))))
            '----------------Vat Sumanary
            If Prop_Print_Tax_Summary = 1 Then
                ' The tax summary starts one row below the divider, in the left 70% of the width.
                ' Tax% and Amt take 15% and 27% of that area and the tax column takes 15%, while
                ' the IGst or SGst and CGst columns each take 15% of the full width.
                If Dv_TaxSum.Count > 0 Then
                    Dtl_Rect = New Rectangle(Head_Y, (Print_Height - (linespace * (10 + Addr_Line_Cnt))), CInt(Head_X * 0.7), linespace)
                    Dtl_Y = Dtl_Rect.Top
                    CA_Rect = New Rectangle(Dtl_Rect.Left, Dtl_Y, CInt(Dtl_Rect.Width * 0.15), linespace)
                    CA_Val_Rect = New Rectangle(CA_Rect.Left + CA_Rect.Width, Dtl_Y, CInt(Dtl_Rect.Width * 0.27), linespace)
                    CN_Rect = New Rectangle(CA_Val_Rect.Left + CA_Val_Rect.Width, Dtl_Y, CInt(Dtl_Rect.Width * 0.15), linespace)
                    CN_Val_Rect = New Rectangle(CN_Rect.Left + CN_Rect.Width, Dtl_Y, CInt(Head_X * 0.15), linespace)
                    Page_Rect = New Rectangle(CN_Val_Rect.Left + CN_Val_Rect.Width, Dtl_Y, CInt(Head_X * 0.15), linespace)
                    Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
                    e.Graphics.DrawString("Tax%", Font, Brushes.Black, CA_Rect, Align_Right)
                    e.Graphics.DrawString("Amt", Font, Brushes.Black, CA_Val_Rect, Align_Right)
                    ' When the bill carries other cess, the third column shows that cess instead
                    ' of GST. Each Tax% cell then shows both rates, for example "18.00-1.00".
                    If Val(Oth_Cess_Amt) = 0 Then
                        e.Graphics.DrawString("Gst", Font, Brushes.Black, CN_Rect, Align_Right)
                    Else
                        e.Graphics.DrawString("Cess", Font, Brushes.Black, CN_Rect, Align_Right)
                    End If
                    ' Bill_Type 2, 5, 6 or 7 shows tax as a single IGst column from Bill_Vat_Amt.
                    ' Any other type splits it into SGst and CGst columns filled from
                    ' bill_sgst_amt and bill_cgst_amt.
                    If Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 2 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 5 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 6 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 7 Then
                        e.Graphics.DrawString("IGst", Font, Brushes.Black, CN_Val_Rect, Align_Right)
                    Else
                        e.Graphics.DrawString("SGst", Font, Brushes.Black, CN_Val_Rect, Align_Right)
                        e.Graphics.DrawString("CGst", Font, Brushes.Black, Page_Rect, Align_Right)
                    End If

                    Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
                    Dtl_Y = Dtl_Y + linespace
                    For I = 0 To Dv_TaxSum.Count - 1
                        CA_Rect = New Rectangle(Dtl_Rect.Left, Dtl_Y, CInt(Dtl_Rect.Width * 0.15), linespace)
                        CA_Val_Rect = New Rectangle(CA_Rect.Left + CA_Rect.Width, Dtl_Y, CInt(Dtl_Rect.Width * 0.27), linespace)
                        CN_Rect = New Rectangle(CA_Val_Rect.Left + CA_Val_Rect.Width, Dtl_Y, CInt(Dtl_Rect.Width * 0.15), linespace)
                        CN_Val_Rect = New Rectangle(CN_Rect.Left + CN_Rect.Width, Dtl_Y, CInt(Head_X * 0.15), linespace)
                        Page_Rect = New Rectangle(CN_Val_Rect.Left + CN_Val_Rect.Width, Dtl_Y, CInt(Head_X * 0.15), linespace)
                        vVal = Format(Val(Dv_TaxSum.Item(I).Item("Bill_Vat_Perc") & ""), "#0.00")
                        If Not Val(Oth_Cess_Amt) = 0 Then
                            vVal = vVal & "-" & Format(Val(Dv_TaxSum.Item(I).Item("Bill_OthCess_Perc") & ""), "#0.00")
                        End If
                        e.Graphics.DrawString(vVal, Font, Brushes.Black, CA_Rect, Align_Right)
                        ' The taxable amount for each rate is its net amount minus TCS, packing,
                        ' freight, tax and the three cess figures. For example, a net of 1180 with
                        ' tax 180 and nothing else gives 1000.00.
                        vVal = Format(Val(Dv_TaxSum.Item(I).Item("Bill_Net_Amt") & "") - Val(Dv_TaxSum.Item(I).Item("Bill_TCS_Amt") & "") - Val(Dv_TaxSum.Item(I).Item("Bill_Packing_Amt") & "") - Val(Dv_TaxSum.Item(I).Item("Bill_Freight_Amt") & "") - Val(Dv_TaxSum.Item(I).Item("Bill_Vat_Amt") & "") - Val(Dv_TaxSum.Item(I).Item("Bill_Cess_Amt") & "") - Val(Dv_TaxSum.Item(I).Item("Bill_AddlCess_Amt") & "") - Val(Dv_TaxSum.Item(I).Item("Bill_OthCess_Amt") & ""), ModCommon_Variables.Format_AmtWithPaise)
                        e.Graphics.DrawString(vVal, Font, Brushes.Black, CA_Val_Rect, Align_Right)
                        If Val(Oth_Cess_Amt) = 0 Then
                            vVal = Format(Val(Dv_TaxSum.Item(I).Item("Bill_Vat_Amt") & ""), ModCommon_Variables.Format_AmtWithPaise)
                        Else
                            vVal = Format(Val(Dv_TaxSum.Item(I).Item("Bill_OthCess_Amt") & ""), ModCommon_Variables.Format_AmtWithPaise)
                        End If
                        e.Graphics.DrawString(vVal, Font, Brushes.Black, CN_Rect, Align_Right)
                        If Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 2 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 5 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 6 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 7 Then
                            vVal = Format(Val(Dv_TaxSum.Item(I).Item("Bill_Vat_Amt") & ""), ModCommon_Variables.Format_AmtWithPaise)
                            e.Graphics.DrawString(vVal, Font, Brushes.Black, CN_Val_Rect, Align_Right)
                        Else
                            vVal = Format(Val(Dv_TaxSum.Item(I).Item("bill_sgst_amt") & ""), ModCommon_Variables.Format_AmtWithPaise)
                            e.Graphics.DrawString(vVal, Font, Brushes.Black, CN_Val_Rect, Align_Right)
                            vVal = Format(Val(Dv_TaxSum.Item(I).Item("bill_cgst_amt") & ""), ModCommon_Variables.Format_AmtWithPaise)
                            e.Graphics.DrawString(vVal, Font, Brushes.Black, Page_Rect, Align_Right)
                        End If

                        Dtl_Y = Dtl_Y + linespace
                        ' A rate that carries cess gets an extra row showing "+ Cess" with its
                        ' rate and amount. Additional cess, when also non-zero, fills the right
                        ' two columns of that row. Each such row advances Dtl_Y, which later keeps
                        ' the amount in words clear of the summary.
                        If Not Val(Dv_TaxSum.Item(I).Item("Bill_Cess_Amt") & "") = 0 Then
                            CA_Rect = New Rectangle(Dtl_Rect.Left, Dtl_Y, CInt(Dtl_Rect.Width * 0.15), linespace)
                            CA_Val_Rect = New Rectangle(CA_Rect.Left + CA_Rect.Width, Dtl_Y, CInt(Dtl_Rect.Width * 0.27), linespace)
                            CN_Rect = New Rectangle(CA_Val_Rect.Left + CA_Val_Rect.Width, Dtl_Y, CInt(Dtl_Rect.Width * 0.15), linespace)
                            CN_Val_Rect = New Rectangle(CN_Rect.Left + CN_Rect.Width, Dtl_Y, CInt(Head_X * 0.15), linespace)
                            Page_Rect = New Rectangle(CN_Val_Rect.Left + CN_Val_Rect.Width, Dtl_Y, CInt(Head_X * 0.15), linespace)
                            vVal = "+ Cess "
                            vVal = vVal & Format(Val(Dv_TaxSum.Item(I).Item("Bill_Cess_Perc") & ""), "#0.00")
                            e.Graphics.DrawString(vVal, Font, Brushes.Black, CA_Rect, Align_Right)
                            vVal = Format(Val(Dv_TaxSum.Item(I).Item("Bill_Cess_Amt") & ""), ModCommon_Variables.Format_AmtWithPaise)
                            e.Graphics.DrawString(vVal, Font, Brushes.Black, CN_Rect, Align_Right)


                            If Not Val(Dv_TaxSum.Item(I).Item("Bill_AddlCess_Amt") & "") = 0 Then
                                vVal = "Addl Cess"
                                e.Graphics.DrawString(vVal, Font, Brushes.Black, CN_Val_Rect, Align_Right)
                                vVal = Format(Val(Dv_TaxSum.Item(I).Item("Bill_AddlCess_Amt") & ""), ModCommon_Variables.Format_AmtWithPaise)
                                e.Graphics.DrawString(vVal, Font, Brushes.Black, Page_Rect, Align_Right)
                            End If
                            Dtl_Y = Dtl_Y + linespace
                        End If
                    Next
                End If
            End If
            '-----------------
            Dim Ledger_YPos As Integer = (Print_Height - (linespace * (11 + Addr_Line_Cnt)))
            ' Total quantity shares the divider row and is right-aligned across the Description
            ' and Qty columns. Its decimals follow the largest item_decimal among the lines
            ' printed on this page.
            Page_Val_Rect = New Rectangle(Head_Y, Ledger_YPos, CInt(Head_X * 0.05), linespace)
            Page_Rect = New Rectangle(Page_Val_Rect.Left + Page_Val_Rect.Width, Page_Val_Rect.Top, CInt(Head_X * 0.1), linespace)
            CN_Rect = New Rectangle(Page_Rect.Left + Page_Rect.Width, Page_Rect.Top, CInt(Head_X * DescPerc), linespace)
            CN_Val_Rect = New Rectangle(CN_Rect.Left, CN_Rect.Top, CInt(CN_Rect.Width + (Head_X * 0.08)), linespace)
            '--------------Caption----------------------------
            Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)

            e.Graphics.DrawString("Tot Qty : " & Format(Pur_Tot_Qty, IIf(Max_Item_Decimal_Cnt = 0, "#0", "#0." & New String("0"c, Max_Item_Decimal_Cnt))), Font, Brushes.Black, CN_Val_Rect, Align_Right)
            '--------------Amount-----------------------
            Rct = New Rectangle(CInt(Head_X * 0.7), (Print_Height - (linespace * (11 + Addr_Line_Cnt))), CInt(Head_X * 0.3), linespace)
            ' The totals column occupies the right 30% of the width, split evenly between labels
            ' and values, and each further row moves Rct down one linespace. Example: Head_X 750
            ' places it at x 525, with 112 for labels and 112 for values.
            Page_Val_Rect = New Rectangle(Rct.Left, Rct.Top, CInt(Rct.Width * 0.5), linespace)
            CN_Val_Rect = New Rectangle(Page_Val_Rect.Left + Page_Val_Rect.Width, Page_Val_Rect.Top, CInt(Rct.Width * 0.5), linespace)
            Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular) : vVal = "Total :"
            e.Graphics.DrawString(vVal, Font, Brushes.Black, Page_Val_Rect, Align_Right)
            Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
            ' Mirrors the per-line exclusive view: header basic minus header vat, cess and
            ' additional cess. Example: 1180 - 180 - 0 - 0 = 1000. AddlFormat covers every
            ' non-void line of the bill.
            For I = 0 To Dv_Dtl.Count - 1
                If Prop_Print_A4_BasicAmt = 1 And Val(Dv_Dtl.Item(I).Item("Bill_Void_Qty").ToString & "") = 0 And Not Val(Dv_Dtl.Item(I).Item("Bill_Formula_Id").ToString & "") = 13 Then AddlFormat = False
            Next
            If AddlFormat = False Then Pur_Amt_Tot = Pur_Amt_Tot - Pur_Tot_Vat_AMt - Cess_Amt - NewCess_Amt
            e.Graphics.DrawString(Format(Pur_Amt_Tot, Format_AmtWithPaise), Font, Brushes.Black, CN_Val_Rect, Align_Right)
            Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
            ' tCnt counts the optional rows drawn between Total and Round Off: the charges and
            ' discounts below and the cess row. The closing divider uses it to land under Net
            ' Amount. The tax and Round Off rows are always present and are not counted.
            Dim tCnt As Integer = 0
            ' Charges marked (+) and discounts marked (-) each take a row only when non-zero, in
            ' this order: TCS, packing, freight, item discount, second item discount, cash
            ' discount, offer discount and loyalty discount.
            If Not Val(TCS_Amt) = 0 Then
                tCnt = tCnt + 1
                Rct = New Rectangle(CInt(Head_X * 0.7), Rct.Top + Rct.Height, CInt(Head_X * 0.3), linespace)
                Page_Val_Rect = New Rectangle(Rct.Left, Rct.Top, CInt(Rct.Width * 0.5), linespace)
                CN_Val_Rect = New Rectangle(Page_Val_Rect.Left + Page_Val_Rect.Width, Page_Val_Rect.Top, CInt(Rct.Width * 0.5), linespace)
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular) : vVal = "(+) TCS :"
                e.Graphics.DrawString(vVal, Font, Brushes.Black, Page_Val_Rect, Align_Right)
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(TCS_Amt, Format_AmtWithPaise), Font, Brushes.Black, CN_Val_Rect, Align_Right)
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
            End If
            If Not Val(Packing_Amt) = 0 Then
                tCnt = tCnt + 1
                Rct = New Rectangle(CInt(Head_X * 0.7), Rct.Top + Rct.Height, CInt(Head_X * 0.3), linespace)
                Page_Val_Rect = New Rectangle(Rct.Left, Rct.Top, CInt(Rct.Width * 0.5), linespace)
                CN_Val_Rect = New Rectangle(Page_Val_Rect.Left + Page_Val_Rect.Width, Page_Val_Rect.Top, CInt(Rct.Width * 0.5), linespace)
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular) : vVal = "(+) Packing  :"
                e.Graphics.DrawString(vVal, Font, Brushes.Black, Page_Val_Rect, Align_Right)
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Packing_Amt, Format_AmtWithPaise), Font, Brushes.Black, CN_Val_Rect, Align_Right)
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
            End If
            If Not Val(Frieght_Amt) = 0 Then
                tCnt = tCnt + 1
                Rct = New Rectangle(CInt(Head_X * 0.7), Rct.Top + Rct.Height, CInt(Head_X * 0.3), linespace)
                Page_Val_Rect = New Rectangle(Rct.Left, Rct.Top, CInt(Rct.Width * 0.5), linespace)
                CN_Val_Rect = New Rectangle(Page_Val_Rect.Left + Page_Val_Rect.Width, Page_Val_Rect.Top, CInt(Rct.Width * 0.5), linespace)
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular) : vVal = "(+) Freight  :"
                e.Graphics.DrawString(vVal, Font, Brushes.Black, Page_Val_Rect, Align_Right)
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Frieght_Amt, Format_AmtWithPaise), Font, Brushes.Black, CN_Val_Rect, Align_Right)
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
            End If
            If Not Val(Item_Disc_Amt) = 0 Then
                tCnt = tCnt + 1
                Rct = New Rectangle(CInt(Head_X * 0.7), Rct.Top + Rct.Height, CInt(Head_X * 0.3), linespace)
                Page_Val_Rect = New Rectangle(Rct.Left, Rct.Top, CInt(Rct.Width * 0.5), linespace)
                CN_Val_Rect = New Rectangle(Page_Val_Rect.Left + Page_Val_Rect.Width, Page_Val_Rect.Top, CInt(Rct.Width * 0.5), linespace)
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular) : vVal = "(-) Item Dis :"
                e.Graphics.DrawString(vVal, Font, Brushes.Black, Page_Val_Rect, Align_Right)
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Item_Disc_Amt, Format_AmtWithPaise), Font, Brushes.Black, CN_Val_Rect, Align_Right)
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
            End If

            If Not Val(Item_Disc2_Amt) = 0 Then
                tCnt = tCnt + 1
                Rct = New Rectangle(CInt(Head_X * 0.7), Rct.Top + Rct.Height, CInt(Head_X * 0.3), linespace)
                Page_Val_Rect = New Rectangle(Rct.Left, Rct.Top, CInt(Rct.Width * 0.5), linespace)
                CN_Val_Rect = New Rectangle(Page_Val_Rect.Left + Page_Val_Rect.Width, Page_Val_Rect.Top, CInt(Rct.Width * 0.5), linespace)
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular) : vVal = "(-) I.Off Dis:"
                e.Graphics.DrawString(vVal, Font, Brushes.Black, Page_Val_Rect, Align_Right)
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Item_Disc2_Amt, Format_AmtWithPaise), Font, Brushes.Black, CN_Val_Rect, Align_Right)
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
            End If

            If Not Val(Cash_Disc1_Amt) = 0 Then
                tCnt = tCnt + 1
                Rct = New Rectangle(CInt(Head_X * 0.7), Rct.Top + Rct.Height, CInt(Head_X * 0.3), linespace)
                Page_Val_Rect = New Rectangle(Rct.Left, Rct.Top, CInt(Rct.Width * 0.5), linespace)
                CN_Val_Rect = New Rectangle(Page_Val_Rect.Left + Page_Val_Rect.Width, Page_Val_Rect.Top, CInt(Rct.Width * 0.5), linespace)
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular) : vVal = "(-) Cash Dis :"
                e.Graphics.DrawString(vVal, Font, Brushes.Black, Page_Val_Rect, Align_Right)
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Cash_Disc1_Amt, Format_AmtWithPaise), Font, Brushes.Black, CN_Val_Rect, Align_Right)
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
            End If
            If Not Val(Cash_Disc2_Amt) = 0 Then
                tCnt = tCnt + 1
                Rct = New Rectangle(CInt(Head_X * 0.7), Rct.Top + Rct.Height, CInt(Head_X * 0.3), linespace)
                Page_Val_Rect = New Rectangle(Rct.Left, Rct.Top, CInt(Rct.Width * 0.5), linespace)
                CN_Val_Rect = New Rectangle(Page_Val_Rect.Left + Page_Val_Rect.Width, Page_Val_Rect.Top, CInt(Rct.Width * 0.5), linespace)
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular) : vVal = "(-) Offr Dis :"
                e.Graphics.DrawString(vVal, Font, Brushes.Black, Page_Val_Rect, Align_Right)
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Cash_Disc2_Amt, Format_AmtWithPaise), Font, Brushes.Black, CN_Val_Rect, Align_Right)
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
            End If

            If Not Val(Redeem_Dis_Amt) = 0 Then
                tCnt = tCnt + 1
                Rct = New Rectangle(CInt(Head_X * 0.7), Rct.Top + Rct.Height, CInt(Head_X * 0.3), linespace)
                Page_Val_Rect = New Rectangle(Rct.Left, Rct.Top, CInt(Rct.Width * 0.5), linespace)
                CN_Val_Rect = New Rectangle(Page_Val_Rect.Left + Page_Val_Rect.Width, Page_Val_Rect.Top, CInt(Rct.Width * 0.5), linespace)
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular) : vVal = "(-) Loya Dis :"
                e.Graphics.DrawString(vVal, Font, Brushes.Black, Page_Val_Rect, Align_Right)
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Redeem_Dis_Amt, Format_AmtWithPaise), Font, Brushes.Black, CN_Val_Rect, Align_Right)
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
            End If

            ' Rct moves down one row for the tax line whether or not any optional row was drawn
            ' above it.
            Rct = New Rectangle(CInt(Head_X * 0.7), Rct.Top + Rct.Height, CInt(Head_X * 0.3), linespace)
            Page_Val_Rect = New Rectangle(Rct.Left, Rct.Top, CInt(Rct.Width * 0.5), linespace)
            CN_Val_Rect = New Rectangle(Page_Val_Rect.Left + Page_Val_Rect.Width, Page_Val_Rect.Top, CInt(Rct.Width * 0.5), linespace)
            Dim vVatCaption As String = ""
            ' The tax row is always printed: labelled IGst for Bill_Type 2, 5, 6 or 7, and Vat
            ' otherwise. The prefix is "(+)" when Prop_Print_A4_BasicAmt is 1 or the first line's
            ' Bill_Formula_Id is 13, and "Incl" otherwise. Reading Dv_Dtl row 0 means the detail
            ' view must not be empty.
            If Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 2 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 5 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 6 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 7 Then
                vVatCaption = "IGst :"
            Else
                vVatCaption = "Vat :"
            End If
            If Prop_Print_A4_BasicAmt = 1 Or Val(Dv_Dtl.Item(0).Item("Bill_Formula_Id").ToString & "") = 13 Then
                vVatCaption = "(+) " & vVatCaption
            Else
                vVatCaption = "Incl " & vVatCaption
            End If
            e.Graphics.DrawString(vVatCaption, Font, Brushes.Black, Page_Val_Rect, Align_Right)
            Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
            e.Graphics.DrawString(Format(Pur_Tot_Vat_AMt, Format_AmtWithPaise), Font, Brushes.Black, CN_Val_Rect, Align_Right)
            Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
            '-----------------------
            If Not Val(Cess_Amt) = 0 Or Not Val(NewCess_Amt) = 0 Then
                ' Cess and additional cess are printed as one summed row when either is non-zero,
                ' using the same (+) or Incl prefix rule as the tax row.
                tCnt = tCnt + 1
                Rct = New Rectangle(CInt(Head_X * 0.7), Rct.Top + Rct.Height, CInt(Head_X * 0.3), linespace)
                Page_Val_Rect = New Rectangle(Rct.Left, Rct.Top, CInt(Rct.Width * 0.5), linespace)
                CN_Val_Rect = New Rectangle(Page_Val_Rect.Left + Page_Val_Rect.Width, Page_Val_Rect.Top, CInt(Rct.Width * 0.5), linespace)
                vVatCaption = "Cess :"
                If Prop_Print_A4_BasicAmt = 1 Or Val(Dv_Dtl.Item(0).Item("Bill_Formula_Id").ToString & "") = 13 Then
                    vVatCaption = "(+) " & vVatCaption
                Else
                    vVatCaption = "Incl " & vVatCaption
                End If
                e.Graphics.DrawString(vVatCaption, Font, Brushes.Black, Page_Val_Rect, Align_Right)
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Cess_Amt + NewCess_Amt, Format_AmtWithPaise), Font, Brushes.Black, CN_Val_Rect, Align_Right)
                Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)

            End If
            '-----------------------
            Rct = New Rectangle(CInt(Head_X * 0.7), Rct.Top + Rct.Height, CInt(Head_X * 0.3), linespace)
            Page_Val_Rect = New Rectangle(Rct.Left, Rct.Top, CInt(Rct.Width * 0.5), linespace)
            CN_Val_Rect = New Rectangle(Page_Val_Rect.Left + Page_Val_Rect.Width, Page_Val_Rect.Top, CInt(Rct.Width * 0.5), linespace)
            e.Graphics.DrawString("Round Off :", Font, Brushes.Black, Page_Val_Rect, Align_Right)
            Font = New Drawing.Font(Font_Family, 8, FontStyle.Bold)
            e.Graphics.DrawString(Format(Round_Off_Amt, Format_AmtWithPaise), Font, Brushes.Black, CN_Val_Rect, Align_Right)
            Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)

            Dim AmtText As New Cls_Amount_2_Words
            ' The amount in words sits left of the totals column on the Round Off row, two rows
            ' high and 70% wide. With the tax summary it moves down to Dtl_Y when the summary ends
            ' lower, so the two never overlap.
            CA_Rect = New Rectangle(Dtl_X, Rct.Top, CInt(Head_X * 0.7), linespace * 2)
            If Prop_Print_Tax_Summary = 1 Then
                If Dtl_Y < Rct.Top Then Dtl_Y = Rct.Top
                CA_Rect = New Rectangle(Dtl_X, Dtl_Y, CInt(Head_X * 0.7), linespace * 2)
            End If
            ' Cls_Amount_2_Words receives the text form of the header's net amount and returns the
            ' words drawn in the left block.
            e.Graphics.DrawString(AmtText.ConvertNumberToWords(CStr(Pur_Net_Amt_Tot), False), Font, Brushes.Black, CA_Rect, Align_Left)
            Rct = New Rectangle(CInt(Head_X * 0.7), Rct.Top + Rct.Height, CInt(Head_X * 0.3), linespace)
            Page_Val_Rect = New Rectangle(Rct.Left, Rct.Top, CInt(Rct.Width * 0.5), linespace)
            CN_Val_Rect = New Rectangle(Page_Val_Rect.Left + Page_Val_Rect.Width, Page_Val_Rect.Top, CInt(Rct.Width * 0.5), linespace)
            e.Graphics.DrawString("Net Amount :", Font, Brushes.Black, Page_Val_Rect, Align_Right)
            ' Net Amount is the last totals row and is printed in 10-point bold.
            Font = New Drawing.Font(Font_Family, 10, FontStyle.Bold)
            e.Graphics.DrawString(Format(Pur_Net_Amt_Tot, Format_AmtWithPaise), Font, Brushes.Black, CN_Val_Rect, Align_Right)
            Font = New Drawing.Font(Font_Family, 8, FontStyle.Regular)
            Dim Ii As Integer

            ' Without the tax summary, the closing divider sits (7 - tCnt) + Addr_Line_Cnt rows
            ' above Print_Height, directly under Net Amount. Example: Print_Height 1169, two
            ' messages and one optional row put Total at 974 and Net Amount at 1034, so the
            ' divider lands at 1169 - 15 × 8 = 1049. With the summary it goes two rows below
            ' Dtl_Y, but never higher than that same position.
            If Prop_Print_Tax_Summary = 0 Then
                Dtl_Y = CInt(Print_Height - (linespace * ((7 - tCnt) + Addr_Line_Cnt)))
            Else
                Dtl_Y = Dtl_Y + (linespace * 2)
                If Dtl_Y < (Print_Height - (linespace * ((7 - tCnt) + Addr_Line_Cnt))) Then
                    Dtl_Y = CInt(Print_Height - (linespace * ((7 - tCnt) + Addr_Line_Cnt)))
                End If
            End If
            e.Graphics.DrawLine(Pens.Gray, Head_Y, Dtl_Y, Head_X, Dtl_Y)

            ' Each non-empty footer message takes the next row under the divider. Whitespace-only
            ' messages are skipped, matching the count that sized the footer band.
            If Sales_Print_Ini.Message_1.Trim <> "" Then
                Dtl_Y = Dtl_Y + linespace
                Dtl_Rect = New Rectangle(Head_Y, Dtl_Y, Head_X, linespace)
                vVal = Sales_Print_Ini.Message_1
                e.Graphics.DrawString(vVal, Font, Brushes.Black, Dtl_Rect, Align_Left)
            End If


            If Sales_Print_Ini.Message_2.Trim <> "" Then
                Dtl_Y = Dtl_Y + linespace
                Dtl_Rect = New Rectangle(Head_Y, Dtl_Y, Head_X, linespace)
                vVal = Sales_Print_Ini.Message_2
                e.Graphics.DrawString(vVal, Font, Brushes.Black, Dtl_Rect, Align_Left)
            End If

            If Sales_Print_Ini.Message_3.Trim <> "" Then
                Dtl_Y = Dtl_Y + linespace
                Dtl_Rect = New Rectangle(Head_Y, Dtl_Y, Head_X, linespace)
                vVal = Sales_Print_Ini.Message_3
                e.Graphics.DrawString(vVal, Font, Brushes.Black, Dtl_Rect, Align_Left)
            End If

            If Sales_Print_Ini.Message_4.Trim <> "" Then
                Dtl_Y = Dtl_Y + linespace
                Dtl_Rect = New Rectangle(Head_Y, Dtl_Y, Head_X, linespace)
                vVal = Sales_Print_Ini.Message_4
                e.Graphics.DrawString(vVal, Font, Brushes.Black, Dtl_Rect, Align_Left)
            End If

            If Sales_Print_Ini.Message_5.Trim <> "" Then
                Dtl_Y = Dtl_Y + linespace
                Dtl_Rect = New Rectangle(Head_Y, Dtl_Y, Head_X, linespace)
                vVal = Sales_Print_Ini.Message_5
                e.Graphics.DrawString(vVal, Font, Brushes.Black, Dtl_Rect, Align_Left)
            End If

            If Sales_Print_Ini.Message_6.Trim <> "" Then
                Dtl_Y = Dtl_Y + linespace
                Dtl_Rect = New Rectangle(Head_Y, Dtl_Y, Head_X, linespace)
                vVal = Sales_Print_Ini.Message_6
                e.Graphics.DrawString(vVal, Font, Brushes.Black, Dtl_Rect, Align_Left)
            End If

            If Sales_Print_Ini.Message_7.Trim <> "" Then
                Dtl_Y = Dtl_Y + linespace
                Dtl_Rect = New Rectangle(Head_Y, Dtl_Y, Head_X, linespace)
                vVal = Sales_Print_Ini.Message_7
                e.Graphics.DrawString(vVal, Font, Brushes.Black, Dtl_Rect, Align_Left)
            End If

            If Sales_Print_Ini.Message_8.Trim <> "" Then
                Dtl_Y = Dtl_Y + linespace
                Dtl_Rect = New Rectangle(Head_Y, Dtl_Y, Head_X, linespace)
                vVal = Sales_Print_Ini.Message_8
                e.Graphics.DrawString(vVal, Font, Brushes.Black, Dtl_Rect, Align_Left)
            End If

            If Sales_Print_Ini.Message_9.Trim <> "" Then
                Dtl_Y = Dtl_Y + linespace
                Dtl_Rect = New Rectangle(Head_Y, Dtl_Y, Head_X, linespace)
                vVal = Sales_Print_Ini.Message_9
                e.Graphics.DrawString(vVal, Font, Brushes.Black, Dtl_Rect, Align_Left)
            End If

            If Sales_Print_Ini.Message_10.Trim <> "" Then
                Dtl_Y = Dtl_Y + linespace
                Dtl_Rect = New Rectangle(Head_Y, Dtl_Y, Head_X, linespace)
                vVal = Sales_Print_Ini.Message_10
                e.Graphics.DrawString(vVal, Font, Brushes.Black, Dtl_Rect, Align_Left)
            End If

            ' The signatory shares the row of the last footer message, or takes its own row below
            ' the divider when there is none, right-aligned.
            If Addr_Line_Cnt = 0 Then
                Dtl_Y = Dtl_Y + linespace
                Dtl_Rect = New Rectangle(Head_Y, Dtl_Y, Head_X, linespace)
            End If
            vVal = "Authorised Signatory"
            e.Graphics.DrawString(vVal, Font, Brushes.Black, Dtl_Rect, Align_Right)
            ' Adds extra rows after the signatory. The loop runs Bottom_Skip + 1 times, so a value
            ' of 2 adds 45 units with linespace 15, and a negative value adds none.
            For Ii = 0 To Sales_Print_Ini.Bottom_Skip
                Dtl_Y = Dtl_Y + linespace
            Next
            e.Graphics.DrawString("", Font, Brushes.Black, Head_Y, Dtl_Y)

            ' PC_Height records the height used on this page, one row past the final cursor, and
            ' keeps it in class state after this call returns.
            PC_Height = Dtl_Y + linespace
        Catch ex As Exception
            ' Any failure while drawing is reported through ShowErrorMsg with this handler's name
            ' and ends the page. HasMorePages keeps whatever value it had when the error occurred.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_39", ex, "", MsgBoxStyle.Critical)
            Return
        Finally
        End Try
    End Sub
End Class
