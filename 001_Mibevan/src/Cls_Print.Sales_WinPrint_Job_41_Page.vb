' Draws one page of a sales tax invoice for the PrintPage event that Sales_WinPrint_Job_41 wires
' up, and runs again for each page while HasMorePages is left True. Every call redraws the logo,
' company lines, customer and invoice panels and the item column headings. It then prints detail
' rows from More_Page_CurRow until a row would cross the footer band; at that point it stores the
' resume row and serial number in More_Page_CurRow and More_Page_Sno and returns early. Only the
' call whose row loop reaches the end draws the footer (tax summary, totals column, amount in
' words, outstanding, messages and signature), and that call sets More_Page_CurRow back to 0 for
' the next job. Layout comes from Sales_Print_Ini and the Prop_ and Config_Var_ settings, and bill
' data from the Dv_ views; Dv_Head and Dv_Dtl each need at least one row.
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports System.Drawing.Imaging
Imports Bpartner.Mod_DB_Support
Imports Bpartner.Mod_EnumTypes
Imports Bpartner.Mod_TableNames
Imports Bpartner.Mod_FieldNames
Imports Bpartner.Mod_Procedures
Imports System.Drawing.Drawing2D

Partial Public Class Cls_Print
#Region "Print Event Procedures"

    ''' <summary>
    ''' Handles one PrintPage event. Positions and sizes are Integers, so every Double product such
    ''' as MRight * 0.6 is converted to Integer when it is stored or passed to Rectangle, rounding
    ''' half to even. Any exception inside the Try is shown through ShowErrorMsg and ends the page
    ''' where it happened. HasMorePages is set True only just before the two early returns, so after
    ''' an error no further page is requested.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_41(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Landscape is read from the document's DefaultPageSettings, which Sales_WinPrint_Job_41
        ' sets from Sales_Print_Ini.IsLandscape, not from e.PageSettings. These reads and the
        ' MBottom calculation come before the Try, so an error in them is not handled by the Catch
        ' below.
        Dim Landscape_Prop As Boolean = DirectCast(sender, PrintDocument).DefaultPageSettings.Landscape

        ' MarginBounds.Width is the printable width between the left and right margins. With
        ' OriginAtMargins set in Sales_WinPrint_Job_41, x 0 is the left margin, so every column
        ' below is placed as a fraction of MRight counted from 0.
        Dim MRight As Integer = e.MarginBounds.Width
        ' Left_Pos stays 0 throughout as the left edge of full-width rows. T_Pos is the running
        ' top of the next row and moves down as each section is drawn.
        Dim Left_Pos As Integer = 0
        Dim T_Pos As Integer = 0
        ' One text row is 15 units high. Row steps, the footer band depth of 14 lines plus one per
        ' message, and the "Continue ..." positions are all multiples of LINE.
        Dim LINE As Integer = 15
        ' The three shared formats set below are SF_LC near, SF_RC far and SF_CC centred
        ' horizontally. All three are centred vertically, so one line of text sits in the middle
        ' of its row rectangle.
        Dim SF_LC As New StringFormat
        Dim SF_RC As New StringFormat
        Dim SF_CC As New StringFormat
        Dim DR1 As New Rectangle
        ' MyPen draws no lines. Only its Brush is used, to fill the black heading bars behind
        ' white text.
        Dim MyPen As New Pen(Color.Gray, 1)
        ' These rectangles are reused with different roles in each section. In the item table,
        ' left to right, DR2 is Sno, DR14 Hsn Code, DR3 Description, DR4 Qty, DR5 Rate, DR6 MRP,
        ' DR8 Dis%, DR9 DisAmt, DR7 Gst% and DR10 Amount. In the footer, DR11 holds each totals
        ' row, and DR12 and DR13 hold its label and value halves.
        Dim DR2, DR3, DR4, DR5, DR6, DR7, DR8, DR9, DR10, DR11, DR12, DR13, DR14 As Rectangle
        ' Body text uses Verdana. Only the company name and address lines take their font from
        ' Sales_Print_Ini.
        Dim Font_Name As String = "Verdana"
        ' F1 is reassigned for almost every string drawn. F1_Upd carries the bill number font.
        ' F1_Sub_Bold and F1_Sub_Italic are the item sub-line fonts that the Finally block
        ' releases.
        Dim F1, F1_Upd, F1_Sub_Bold, F1_Sub_Italic As Font
        ' ScaleFactor stays 1 for a full sheet. It scales the paper height used for MBottom and
        ' for the closing rule depth, and in landscape it also scales the width.
        Dim ScaleFactor As Double = 1
        ' A cut sheet prints on half of the sheet. For example, a portrait paper height of 1169
        ' becomes MBottom 584, since 584.5 rounds to even on conversion to Integer.
        If Prop_Print_A4Cut_Sheet Then ScaleFactor = 0.5
        ' In portrait, the bottom limit comes from the paper height while the width comes from the
        ' margin bounds. In landscape, both come from the margin bounds and only the width is
        ' halved.
        Dim MBottom As Integer = DirectCast(sender, PrintDocument).DefaultPageSettings.PaperSize.Height * ScaleFactor
        ' For example, a landscape cut sheet with MarginBounds of 1069 by 727 gives MRight 534
        ' (534.5 rounds to even) and MBottom 727. The full margin height is used, and the invoice
        ' fills the left half of the width.
        If Landscape_Prop Then
            MRight = e.MarginBounds.Width * ScaleFactor
            MBottom = e.MarginBounds.Height
        End If

        SF_LC.Alignment = StringAlignment.Near
        SF_LC.LineAlignment = StringAlignment.Center
        SF_RC.Alignment = StringAlignment.Far
        SF_RC.LineAlignment = StringAlignment.Center
        SF_CC.Alignment = StringAlignment.Center
        SF_CC.LineAlignment = StringAlignment.Center

        ' Everything from here on is inside one Try. A missing logo file or an absent Dv_Head or
        ' Dv_Dtl row ends the page at the failing step and goes to the Catch.
        Try
            ' Net_Amt is filled from Bill_Net_Amt further down. It feeds both the amount in words
            ' and the Net Amount row.
            Dim Net_Amt As Double

            ' Addl_Msgs must use the same blank test as the message lines printed at the bottom.
            ' Each message adds one LINE to the footer band reserved for the page break test.
            Dim Addl_Msgs As Integer
            Addl_Msgs = 0
            ' Addl_Msgs ranges from 0 to 10. With all ten messages set, the band reserved above
            ' MBottom grows from 14 to 24 lines, or 360 units.
            If Sales_Print_Ini.Message_1.Trim <> "" Then Addl_Msgs = Addl_Msgs + 1
            If Sales_Print_Ini.Message_2.Trim <> "" Then Addl_Msgs = Addl_Msgs + 1
            If Sales_Print_Ini.Message_3.Trim <> "" Then Addl_Msgs = Addl_Msgs + 1
            If Sales_Print_Ini.Message_4.Trim <> "" Then Addl_Msgs = Addl_Msgs + 1
            If Sales_Print_Ini.Message_5.Trim <> "" Then Addl_Msgs = Addl_Msgs + 1
            If Sales_Print_Ini.Message_6.Trim <> "" Then Addl_Msgs = Addl_Msgs + 1
            If Sales_Print_Ini.Message_7.Trim <> "" Then Addl_Msgs = Addl_Msgs + 1
            If Sales_Print_Ini.Message_8.Trim <> "" Then Addl_Msgs = Addl_Msgs + 1
            If Sales_Print_Ini.Message_9.Trim <> "" Then Addl_Msgs = Addl_Msgs + 1
            If Sales_Print_Ini.Message_10.Trim <> "" Then Addl_Msgs = Addl_Msgs + 1

            ' Fill_Printpage_White is called before any drawing, so everything below is drawn over
            ' whatever it paints.
            Fill_Printpage_White(sender, e)

            Dim Print_Content As String
            Dim MLeft As Integer
            Dim DTmp As Double
            Dim I As Integer


            ' The logo is drawn only when an image path is configured.
            If Sales_Print_Ini.Image <> String.Empty Then
                Dim Image As Image
                ' The logo file is loaded on every page. A missing file throws into the Catch
                ' below and stops the page at that point.
                Image = Image.FromFile(Sales_Print_Ini.Image)

                ' A zero width runs the logo to the right margin, and a zero height defaults to
                ' 50.
                DR1 = New Rectangle(Sales_Print_Ini.Image_Left,
                                    Sales_Print_Ini.Image_Top,
                                    IIf(Sales_Print_Ini.Image_Width <> Nothing, Sales_Print_Ini.Image_Width, (MRight - Sales_Print_Ini.Image_Left)),
                                    IIf(Sales_Print_Ini.Image_Height <> Nothing, Sales_Print_Ini.Image_Height, 50))
                ' DrawImage with a rectangle scales the logo to fill DR1 exactly, so a width and
                ' height that do not match the file's proportions stretch it.
                e.Graphics.DrawImage(Image, DR1)
                ' Disposing right after drawing releases the file, which Image.FromFile keeps open
                ' for as long as the Image lives.
                Image.Dispose()
            End If


            'Company Name
            Print_Content = ""
            Print_Content = Prop_CompName
            ' A CompName_Top of -999 hides the company name, but its font and rectangle are still
            ' built.
            If Sales_Print_Ini.CompName_Top = -999 Then
                Print_Content = ""
            End If
            F1 = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = False Then F1 = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' A zero width stretches the field to the right margin. The value is written back into
            ' Sales_Print_Ini, so later pages keep it.
            If Sales_Print_Ini.CompName_Width = Nothing Then Sales_Print_Ini.CompName_Width = (MRight - Sales_Print_Ini.CompName_Left)
            ' Left, top and height come straight from Sales_Print_Ini. Only a zero width is filled
            ' in.
            DR1 = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)
            ' Only the first letter of the alignment setting counts, in either case. Anything
            ' other than L or R, including blank, is centred.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR1, SF_LC)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR1, SF_RC)
            Else
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR1, SF_CC)
            End If


            F1 = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = False Then F1 = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            'Address
            Print_Content = Prop_CompAddr
            ' Once written back, the width is no longer zero. Later pages, and later jobs that use
            ' the same Sales_Print_Ini, keep the width worked out from this page's MRight.
            If Sales_Print_Ini.CompAddr1_Width = Nothing Then Sales_Print_Ini.CompAddr1_Width = (MRight - Sales_Print_Ini.CompAddr1_Left)
            DR1 = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, Sales_Print_Ini.CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR1, SF_LC)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR1, SF_RC)
            Else
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR1, SF_CC)
            End If

            ' The place line is Prop_CompPlace, Prop_CompCity and Prop_CompPin, each trimmed and
            ' joined with single spaces. An empty part therefore leaves a double space between its
            ' neighbours.
            F1 = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = False Then F1 = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            'Place City
            Print_Content = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            If Sales_Print_Ini.CompAddr2_Width = Nothing Then Sales_Print_Ini.CompAddr2_Width = (MRight - Sales_Print_Ini.CompAddr2_Left)
            DR1 = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, Sales_Print_Ini.CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR1, SF_LC)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR1, SF_RC)
            Else
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR1, SF_CC)
            End If

            ' Only a non-blank email is printed. Otherwise DR1 remains the place line rectangle.
            If Prop_CompEmail.Trim <> "" Then
                Print_Content = Prop_CompEmail.Trim
                ' The email goes one row below the place and city line, full width, in that line's
                ' font. The GST row below then follows the email when there is one.
                DR1 = New Rectangle(Left_Pos, DR1.Top + DR1.Height, MRight, DR1.Height)
                ' The email always uses the centred format, whatever CompAddr2_Align says.
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR1, SF_CC)
            End If

            'Vat
            Left_Pos = 0
            ' T_Pos is taken from DR1, so the rows below follow the configured CompAddr2_Top. For
            ' example, CompAddr2_Top 80 and height 15 with an email put the email at 95 and the
            ' GST row at 110. Without an email, the GST row is at 95.
            T_Pos = DR1.Y
            F1 = New Font(Font_Name, 8, FontStyle.Regular)
            Print_Content = "GSTin : " & Prop_CompTin.Trim
            ' The text is blanked instead of the row being skipped. The row stays in the layout,
            ' so turning GST details off does not move anything below it.
            If Prop_CompTin.Trim = "" Then Print_Content = ""
            If Prop_Print_Vat_Details = False Then Print_Content = ""
            ' GST number and phone share one row, on the left and right.
            T_Pos = T_Pos + LINE
            DR1 = New Rectangle(Left_Pos, T_Pos, MRight, LINE)
            e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR1, SF_LC)

            'Phone
            Print_Content = "Ph " & Prop_CompPhone.Trim
            ' The phone is drawn into the same DR1 as the GST text but right-aligned. An empty
            ' phone leaves that side blank.
            If Prop_CompPhone.Trim = "" Then Print_Content = ""
            e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR1, SF_RC)
            ' After this step, T_Pos points one row below the GST and phone row, where the invoice
            ' title goes.
            T_Pos = T_Pos + LINE

            ' The title becomes, for example, "Tax Invoice(CASH BILL)", with no space before the
            ' bracket. It can then gain " (Duplicate)".
            Print_Content = "Tax Invoice"


            ' Any payment type not listed, including blank, prints as CREDIT BILL.
            If Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "SP" Then
                Print_Content = Print_Content & "(SPLIT BILL)"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "CA" Then
                Print_Content = Print_Content & "(CASH BILL)"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "CC" Then
                Print_Content = Print_Content & "(CARD BILL)"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "WL" Then
                Print_Content = Print_Content & "(WALLET BILL)"
            Else
                Print_Content = Print_Content & "(CREDIT BILL)"
            End If

            ' Turning off tender detail removes the payment type suffix. The duplicate mark below
            ' can still be added.
            If Sales_Print_Ini.Print_Tender_Dtl = False Then Print_Content = "Tax Invoice"

            ' Val reads the setting as a number and ignores spaces, so "1" and " 1" both enable
            ' the mark. Prop_Duplicate must also be True.
            If Prop_Duplicate = True And Val(Prop_Print_A4_Duplicate) = 1 Then Print_Content = Print_Content & " (Duplicate)"
            DR1 = New Rectangle(Left_Pos, T_Pos, MRight, LINE)
            ' The title uses a fixed 10 point bold Verdana, centred across the full width.
            e.Graphics.DrawString(Print_Content, New Font("Verdana", 10, FontStyle.Bold), Brushes.Black, DR1, SF_CC)
            T_Pos = T_Pos + LINE

            ' The export notice needs a customer row. With no customer, it is skipped without
            ' error.
            If Dv_Cust.Count > 0 Then
                ' Sales types 6 and 7 add a three-line export or SEZ notice.
                If Val(Dv_Cust(0)("Cust_Sales_Type").ToString) = 6 Or Val(Dv_Cust(0)("Cust_Sales_Type").ToString) = 7 Then
                    Print_Content = "(SUPPLY MEANT FOR EXPORT/SUPPLY TO SEZ UNIT OR SEZ DEVELOPER FOR"
                    DR1 = New Rectangle(Left_Pos, T_Pos, MRight, LINE)
                    e.Graphics.DrawString(Print_Content, New Font("Verdana", 10, FontStyle.Regular), Brushes.Black, DR1, SF_CC)
                    T_Pos = T_Pos + LINE
                    Print_Content = "AUTHORISED OPERATIONS UNDER BOND OR LETTER OF UNDERTAKING"
                    DR1 = New Rectangle(Left_Pos, T_Pos, MRight, LINE)
                    e.Graphics.DrawString(Print_Content, New Font("Verdana", 10, FontStyle.Regular), Brushes.Black, DR1, SF_CC)
                    T_Pos = T_Pos + LINE
                    Print_Content = "WITHOUT PAYMENT OF IGST)"
                    DR1 = New Rectangle(Left_Pos, T_Pos, MRight, LINE)
                    e.Graphics.DrawString(Print_Content, New Font("Verdana", 10, FontStyle.Regular), Brushes.Black, DR1, SF_CC)
                End If
            End If

            ' Without the notice, this step leaves one blank row below the title. With it, the
            ' three notice lines take the rows at +0, +15 and +30, and this step ends at +45. The
            ' notice therefore pushes everything below down by 30.
            T_Pos = T_Pos + LINE

            ' This rule marks the top of the customer and invoice panels, and both black heading
            ' bars start on the same line.
            e.Graphics.DrawLine(Pens.Gray, Left_Pos, T_Pos, MRight, T_Pos)
            ' The customer heading bar takes the left 60% of the width. Its rectangle stays in DR1
            ' until the invoice bar is built from it.
            DR1 = New Rectangle(Left_Pos, T_Pos, MRight * 0.6, LINE)
            MyPen.DashStyle = Drawing2D.DashStyle.Solid
            MyPen.Color = Color.Black
            ' FillRectangle with MyPen's black brush makes the bar, and the heading is then drawn
            ' on it in white.
            e.Graphics.FillRectangle(MyPen.Brush, DR1)
            Print_Content = "Customer Details"
            e.Graphics.DrawString(Print_Content, F1, Brushes.White, DR1, SF_LC)
            ' The 3 extra units separate the bar from the first panel row.
            T_Pos = T_Pos + LINE + 3

            ' DR2 is the customer panel's first row. It is not changed again until the invoice
            ' panel reuses its top.
            DR2 = New Rectangle(Left_Pos, T_Pos, MRight * 0.6, LINE)
            ' Labels take 20% of the 60% customer panel. Values take the other 80%.
            DR3 = New Rectangle(DR2.Left, DR2.Top, DR2.Width * 0.2, DR2.Height)

            'Customer Name Label
            Print_Content = "Name"
            F1 = New Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR3, SF_LC)

            ' With MRight 727, the panel row DR2 is 436 wide, the label cell DR3 is 87 and the
            ' value cell DR4 is 349, so values start at x 87. DR4 is only created here when a
            ' customer row exists.
            If Dv_Cust.Count > 0 Then
                'Customer Name
                DR4 = New Rectangle(DR3.Left + DR3.Width, DR3.Top, ((DR2.Width * 0.8)), DR3.Height)
                Print_Content = Dv_Cust(0)("Cust_Name").ToString
                F1 = New Font(Font_Name, 8, Drawing.FontStyle.Bold)
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR4, SF_LC)
            End If

            'Address Label
            DR3 = New Rectangle(DR3.Left, DR3.Top + DR3.Height, DR3.Width, DR3.Height)

            ' From here, DR3 moves down one row for every label, including blank ones, and DR4
            ' moves down one row for every value. The two stay level because each extra value row
            ' gets a matching label step.
            Print_Content = "Address"
            F1 = New Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR3, SF_LC)

            ' The shipping address replaces the customer address only when ChkOffline() is false
            ' and a shipping row exists.
            If Not ChkOffline() And Dv_Ship_Adress.Count > 0 Then
                'Address
                If Dv_Ship_Adress.Count > 0 Then

                    DR4 = New Rectangle(DR4.Left, DR4.Top + DR4.Height, DR4.Width, DR4.Height)

                    Print_Content = Dv_Ship_Adress(0)("CustShip_Address_1").ToString
                    F1 = New Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR4, SF_LC)

                End If
                If Dv_Ship_Adress.Count > 0 Then
                    ' The test is on the raw text, so an address line of only spaces still takes a
                    ' row.
                    If Dv_Ship_Adress(0)("CustShip_Address_2").ToString <> String.Empty Then

                        DR3 = New Rectangle(DR3.Left, DR3.Top + DR3.Height, DR3.Width, DR3.Height)
                        ' A blank label is drawn here so the label column moves down with each
                        ' extra address line, keeping the later labels level with their values.
                        Print_Content = ""
                        F1 = New Font(Font_Name, 8, FontStyle.Regular)
                        e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR3, SF_LC)

                        DR4 = New Rectangle(DR4.Left, DR4.Top + DR4.Height, DR4.Width, DR4.Height)
                        Print_Content = Dv_Ship_Adress(0)("CustShip_Address_2").ToString
                        F1 = New Font(Font_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR4, SF_LC)

                    End If
                    If Dv_Ship_Adress(0)("CustShip_Address_3").ToString <> String.Empty Then

                        DR3 = New Rectangle(DR3.Left, DR3.Top + DR3.Height, DR3.Width, DR3.Height)
                        Print_Content = ""
                        F1 = New Font(Font_Name, 8, FontStyle.Regular)
                        e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR3, SF_LC)

                        DR4 = New Rectangle(DR4.Left, DR4.Top + DR4.Height, DR4.Width, DR4.Height)
                        Print_Content = Dv_Ship_Adress(0)("CustShip_Address_3").ToString
                        F1 = New Font(Font_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR4, SF_LC)

                    End If
                End If

                'Place
                DR3 = New Rectangle(DR3.Left, DR3.Top + DR3.Height, DR3.Width, DR3.Height)
                ' The Place, City and Phone labels print in every case, even when the value beside
                ' them is blank.
                Print_Content = "Place"
                F1 = New Font(Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR3, SF_LC)

                If Dv_Ship_Adress.Count > 0 Then

                    DR4 = New Rectangle(DR4.Left, DR4.Top + DR4.Height, DR4.Width, DR4.Height)
                    Print_Content = Dv_Ship_Adress(0)("CustShip_Place").ToString
                    F1 = New Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR4, SF_LC)
                End If

                'City
                DR3 = New Rectangle(DR3.Left, DR3.Top + DR3.Height, DR3.Width, DR3.Height)
                Print_Content = "City"
                F1 = New Font(Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR3, SF_LC)

                If Dv_Ship_Adress.Count > 0 Then

                    DR4 = New Rectangle(DR4.Left, DR4.Top + DR4.Height, DR4.Width, DR4.Height)
                    Print_Content = Dv_Ship_Adress(0)("CustShip_City").ToString
                    ' A non-empty pin code is appended after a comma and a space, giving "city,
                    ' pin". With no city, this gives ", pin".
                    If Dv_Ship_Adress(0)("CustShip_PinCode").ToString <> String.Empty Then Print_Content = Print_Content & ", " & Dv_Ship_Adress(0)("CustShip_PinCode").ToString
                    F1 = New Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR4, SF_LC)

                End If

                'Phone
                DR3 = New Rectangle(DR3.Left, DR3.Top + DR3.Height, DR3.Width, DR3.Height)
                Print_Content = "Phone"
                F1 = New Font(Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR3, SF_LC)

                If Dv_Ship_Adress.Count > 0 Then
                    DR4 = New Rectangle(DR4.Left, DR4.Top + DR4.Height, DR4.Width, DR4.Height)
                    Print_Content = Dv_Ship_Adress(0)("CustShip_Mobile").ToString
                    F1 = New Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR4, SF_LC)

                End If
            Else
                ' Without a shipping address, the customer's own address is used. Here Dv_Cust may
                ' be empty, and then only the labels print.
                If Dv_Cust.Count > 0 Then

                    DR4 = New Rectangle(DR4.Left, DR4.Top + DR4.Height, DR4.Width, DR4.Height)

                    Print_Content = Dv_Cust(0)("Cust_Address_1").ToString
                    F1 = New Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR4, SF_LC)

                End If
                If Dv_Cust.Count > 0 Then
                    If Dv_Cust(0)("Cust_Address_2").ToString <> String.Empty Then

                        DR3 = New Rectangle(DR3.Left, DR3.Top + DR3.Height, DR3.Width, DR3.Height)
                        Print_Content = ""
                        F1 = New Font(Font_Name, 8, FontStyle.Regular)
                        e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR3, SF_LC)

                        DR4 = New Rectangle(DR4.Left, DR4.Top + DR4.Height, DR4.Width, DR4.Height)
                        Print_Content = Dv_Cust(0)("Cust_Address_2").ToString
                        F1 = New Font(Font_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR4, SF_LC)

                    End If
                    If Dv_Cust(0)("Cust_Address_3").ToString <> String.Empty Then

                        DR3 = New Rectangle(DR3.Left, DR3.Top + DR3.Height, DR3.Width, DR3.Height)
                        Print_Content = ""
                        F1 = New Font(Font_Name, 8, FontStyle.Regular)
                        e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR3, SF_LC)

                        DR4 = New Rectangle(DR4.Left, DR4.Top + DR4.Height, DR4.Width, DR4.Height)
                        Print_Content = Dv_Cust(0)("Cust_Address_3").ToString
                        F1 = New Font(Font_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR4, SF_LC)

                    End If
                End If

                'Place
                DR3 = New Rectangle(DR3.Left, DR3.Top + DR3.Height, DR3.Width, DR3.Height)
                Print_Content = "Place"
                F1 = New Font(Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR3, SF_LC)

                If Dv_Cust.Count > 0 Then

                    DR4 = New Rectangle(DR4.Left, DR4.Top + DR4.Height, DR4.Width, DR4.Height)
                    Print_Content = Dv_Cust(0)("Cust_Place").ToString
                    F1 = New Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR4, SF_LC)
                End If

                'City
                DR3 = New Rectangle(DR3.Left, DR3.Top + DR3.Height, DR3.Width, DR3.Height)
                Print_Content = "City"
                F1 = New Font(Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR3, SF_LC)

                If Dv_Cust.Count > 0 Then

                    DR4 = New Rectangle(DR4.Left, DR4.Top + DR4.Height, DR4.Width, DR4.Height)
                    Print_Content = Dv_Cust(0)("Cust_City").ToString
                    If Dv_Cust(0)("Cust_PinCode").ToString <> String.Empty Then Print_Content = Print_Content & ", " & Dv_Cust(0)("Cust_PinCode").ToString
                    F1 = New Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR4, SF_LC)

                End If

                'Phone
                DR3 = New Rectangle(DR3.Left, DR3.Top + DR3.Height, DR3.Width, DR3.Height)
                Print_Content = "Phone"
                F1 = New Font(Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR3, SF_LC)

                If Dv_Cust.Count > 0 Then
                    DR4 = New Rectangle(DR4.Left, DR4.Top + DR4.Height, DR4.Width, DR4.Height)
                    Print_Content = Dv_Cust(0)("Cust_Mobile").ToString
                    F1 = New Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR4, SF_LC)
                End If
            End If

            'Gst no
            If Dv_Cust.Count > 0 Then
                ' The GST row appears only when the customer has a GST number. When the number is
                ' missing, the rows below it, and the item table, start one row higher.
                If Dv_Cust(0)("Cust_Gst_Number").ToString <> String.Empty Then

                    DR3 = New Rectangle(DR3.Left, DR3.Top + DR3.Height, DR3.Width, DR3.Height)
                    Print_Content = "Gst"
                    F1 = New Font(Font_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR3, SF_LC)

                    DR4 = New Rectangle(DR4.Left, DR4.Top + DR4.Height, DR4.Width, DR4.Height)
                    Print_Content = Dv_Cust(0)("Cust_Gst_Number").ToString
                    F1 = New Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR4, SF_LC)

                End If
                ' The bond number and period rows need a non-blank bond number and sales type 6 or
                ' 7, the same types that print the export notice. And does not short-circuit, but
                ' Dv_Cust(0) is known to exist from the enclosing test.
                If Trim(Dv_Cust(0)("Cust_Bond_No").ToString) <> "" And (Val(Dv_Cust(0)("Cust_Sales_Type").ToString) = 6 Or Val(Dv_Cust(0)("Cust_Sales_Type").ToString) = 7) Then

                    DR3 = New Rectangle(DR3.Left, DR3.Top + DR3.Height, DR3.Width, DR3.Height)
                    Print_Content = "LUT/Bond No "
                    F1 = New Font(Font_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR3, SF_LC)

                    DR4 = New Rectangle(DR4.Left, DR4.Top + DR4.Height, DR4.Width, DR4.Height)
                    Print_Content = Dv_Cust(0)("Cust_Bond_No").ToString
                    ' The bond number uses a 10 point bold font in a row that is still only LINE
                    ' high.
                    F1 = New Font(Font_Name, 10, FontStyle.Bold)
                    e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR4, SF_LC)

                    DR3 = New Rectangle(DR3.Left, DR3.Top + DR3.Height, DR3.Width, DR3.Height)
                    Print_Content = "Period "
                    F1 = New Font(Font_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR3, SF_LC)

                    DR4 = New Rectangle(DR4.Left, DR4.Top + DR4.Height, DR4.Width, DR4.Height)
                    ' Both bond dates are formatted as dd/MM/yy and joined with " - ".
                    Print_Content = Format(Dv_Cust(0)("Cust_Bond_From"), "dd/MM/yy") + " - " + Format(Dv_Cust(0)("Cust_Bond_To"), "dd/MM/yy")
                    F1 = New Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR4, SF_LC)

                End If
            End If

            ' The item table starts 3 units below the last customer label row, however many
            ' address and bond rows were printed.
            T_Pos = DR3.Top + DR3.Height + 3

            ' Relies on DR1 still being the "Customer Details" bar. Nothing between the two bars
            ' changes DR1, so this bar fills the width to the right of the 60% customer panel.
            DR1 = New Rectangle(DR1.Left + DR1.Width, DR1.Top, MRight - DR1.Width, DR1.Height)
            MyPen.DashStyle = Drawing2D.DashStyle.Solid
            MyPen.Color = Color.Black
            ' Fills the invoice heading bar in black, beside the customer bar and on the same
            ' rule.
            e.Graphics.FillRectangle(MyPen.Brush, DR1)
            Print_Content = "Invoice Details"
            F1 = New Font(Font_Name, 8, FontStyle.Regular)
            ' The heading is right-aligned, so it ends at the right margin.
            e.Graphics.DrawString(Print_Content, F1, Brushes.White, DR1, SF_RC)

            ' Likewise relies on DR2 still being the first customer row. The invoice rows
            ' therefore start level with the Name row, whatever T_Pos has become.
            DR2 = New Rectangle(DR2.Left + DR2.Width, DR2.Top, MRight - DR2.Width, DR2.Height)

            'Date
            DR3 = New Rectangle(DR2.Left, DR2.Top, DR2.Width * 0.55, DR2.Height)
            ' On a landscape cut sheet, the invoice label and value split changes from 55/45 to
            ' 45/55.
            If Landscape_Prop And Prop_Print_A4Cut_Sheet Then DR3 = New Rectangle(DR2.Left, DR2.Top, DR2.Width * 0.45, DR2.Height)
            ' With MRight 727, the invoice panel is 727 - 436 = 291 wide. The label cell is 160
            ' wide, and the value cell built below is 131, ending at 727. Labels are right-aligned
            ' against their value cells.
            Print_Content = "Date"
            F1 = New Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR3, SF_RC)

            ' The value cell sits on the same row as the Date label. The landscape cut-sheet swap
            ' keeps the two widths adding up to the panel width.
            DR4 = New Rectangle(DR3.Left + DR3.Width, DR3.Top, DR2.Width * 0.45, DR3.Height)
            If Landscape_Prop And Prop_Print_A4Cut_Sheet Then DR4 = New Rectangle(DR3.Left + DR3.Width, DR3.Top, DR2.Width * 0.55, DR3.Height)
            ' Bill_Date prints as day, month and four-digit year.
            Print_Content = Format(Dv_Head(0)("Bill_Date"), "dd/MM/yyyy")
            F1 = New Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR4, SF_RC)


            'Bill NO
            DR3 = New Rectangle(DR3.Left, DR3.Top + DR3.Height, DR3.Width, DR3.Height)
            Print_Content = "Bill Number"
            F1 = New Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR3, SF_RC)

            DR4 = New Rectangle(DR4.Left, DR4.Top + DR4.Height, DR4.Width, DR4.Height)
            ' The plain reference number is the default text. The counter setting below can
            ' replace it.
            Print_Content = Dv_Head(0)("Bill_Ref_No").ToString
            F1 = New Font(Font_Name, 8, FontStyle.Bold)

            ' These three values start as the body font defaults and change only when a header
            ' setting asks for it.
            Dim Upd_Font_Name As String = Font_Name
            Dim Font_Size As Integer = 8
            Dim Font_Bold As Boolean = False
            With Sales_Print_Ini
                ' Without either setting, the bill number uses the bold 8 point Verdana built just
                ' above.
                F1_Upd = F1
                ' A bill number setting with Print 1 overrides the font. A font size of zero or
                ' less falls back to 8, and a blank font name falls back to Verdana.
                If Val(.Print_Head_BillNo(.Print)) = 1 Then
                    Upd_Font_Name = .Print_Head_BillNo(.FontName)
                    If Upd_Font_Name = String.Empty Then Upd_Font_Name = Font_Name
                    ' Val returns a Double that is stored in an Integer, so a size of "8.5"
                    ' becomes 8, since half rounds to even.
                    Font_Size = Val(.Print_Head_BillNo(.FontSize))
                    If Font_Size <= 0 Then Font_Size = 8
                    ' Any non-zero value, such as "1" or "2", means bold.
                    Font_Bold = Val(.Print_Head_BillNo(.FontBold)) <> 0
                    Dim FStyle As System.Drawing.FontStyle = FontStyle.Regular
                    If Font_Bold Then FStyle = FontStyle.Bold
                    F1_Upd = New Font(Upd_Font_Name, Font_Size, FStyle)
                End If

                ' The counter setting runs last, so it wins over the bill number setting for both
                ' text and font. For example, counter C1 and bill 245 print "C1/245".
                If Val(.Print_Head_CtrBillNo(.Print)) = 1 Then
                    ' Ctr_Code and Bill_Ref_No are each trimmed before they are joined.
                    Print_Content = Trim(Dv_Head(0)("Ctr_Code").ToString) & "/" & Trim(Dv_Head(0)("Bill_Ref_No").ToString)
                    Upd_Font_Name = .Print_Head_CtrBillNo(.FontName)
                    If Upd_Font_Name = String.Empty Then Upd_Font_Name = Font_Name
                    Font_Size = Val(.Print_Head_CtrBillNo(.FontSize))
                    If Font_Size <= 0 Then Font_Size = 8
                    Font_Bold = Val(.Print_Head_CtrBillNo(.FontBold)) <> 0
                    Dim FStyle As System.Drawing.FontStyle = FontStyle.Regular
                    If Font_Bold Then FStyle = FontStyle.Bold
                    F1_Upd = New Font(Upd_Font_Name, Font_Size, FStyle)
                End If
            End With

            ' Resetting F1 here does not affect the bill number, which is drawn with F1_Upd.
            F1 = New Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Print_Content, F1_Upd, Brushes.Black, DR4, SF_RC)


            'Amount label 
            DR3 = New Rectangle(DR3.Left, DR3.Top + DR3.Height, DR3.Width, DR3.Height)
            Print_Content = "Amount"
            F1 = New Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR3, SF_RC)

            'Amount
            DR4 = New Rectangle(DR4.Left, DR4.Top + DR4.Height, DR4.Width, DR4.Height)
            ' The header net amount uses Format_AmtWithPaise, the format used for money values
            ' throughout the invoice.
            Print_Content = Format(Val(Dv_Head(0)("Bill_Net_Amt").ToString), Format_AmtWithPaise)
            F1 = New Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR4, SF_RC)


            Dim Y_Pos_Bak As Integer
            ' Loyalty and salesman rows are stacked upward from the top of the item table, each
            ' one row above the last. They do not follow the invoice rows.
            Y_Pos_Bak = T_Pos

            Dim Column_Width As Integer = 0
            ' The setting must be 1, and either loyalty view having a row is enough.
            If Val(Prop_Print_A4_Loyalty) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then
                ' Suppose only the five customer rows that always print are present: Name,
                ' Address, Place, City and Phone. This row then sits 3 units below the Phone row's
                ' top, and a salesman row goes one row higher, just under the Amount row of the
                ' invoice panel.
                DR3 = New Rectangle(DR3.Left, Y_Pos_Bak - DR3.Height, DR3.Width, DR3.Height)
                If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                    ' Six equal columns for Loy Open, Earned and Closing, each as a label and
                    ' value pair. For example, MRight 727 gives (581.6 - 80) / 6 = 83.6, which is
                    ' stored as 84.
                    Column_Width = ((MRight * 0.8) - 80) / 6
                    ' With MRight 727 and Column_Width 84, Closing goes at x 559 with its value at
                    ' 643. Earned goes at 391 and 475, and Loy Open at 223 and 307, so the three
                    ' pairs run from x 223 to the right margin.
                    DR3 = New Rectangle(MRight - Column_Width * 2, Y_Pos_Bak - DR3.Height, Column_Width, DR3.Height)
                    Print_Content = "Closing"
                Else
                    ' Without the opening value option, a single "Loy Points" pair uses the
                    ' invoice panel's label and value cells.
                    Print_Content = "Loy Points"
                End If
                F1 = New Font(Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR3, SF_RC)

                ' The value cell moves onto the label's row. Its left edge and width stay those of
                ' the last invoice value cell.
                DR4 = New Rectangle(DR4.Left, DR3.Top, DR4.Width, DR4.Height)
                If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then DR4 = New Rectangle(DR3.Left + DR3.Width, DR3.Top, DR3.Width, DR4.Height)

                Print_Content = String.Empty
                ' The points are converted to a number and back to text, so a stored 150.0 prints
                ' as 150, and zero prints blank.
                If Dv_Loyprg_Head.Count > 0 Then Print_Content = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                If Val(Print_Content) = 0 Then Print_Content = String.Empty
                F1 = New Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR4, SF_RC)

                If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                    ' Each step to the left covers two columns, one label and one value.
                    DR3 = New Rectangle(DR3.Left - DR3.Width * 2, DR3.Top, DR3.Width, DR3.Height)
                    Print_Content = "Earned"
                    F1 = New Font(Font_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR3, SF_RC)

                    DR4 = New Rectangle(DR3.Left + DR3.Width, DR3.Top, DR3.Width, DR4.Height)
                    Print_Content = ""
                    If Dv_Loyprg_Dtl.Count > 0 Then Print_Content = Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                    If Val(Print_Content) = 0 Then Print_Content = ""
                    F1 = New Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR4, SF_RC)


                    DR3 = New Rectangle(DR3.Left - DR3.Width * 2, DR3.Top, DR3.Width, DR3.Height)
                    Print_Content = "Loy Open"
                    F1 = New Font(Font_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR3, SF_RC)

                    ' This value cell keeps DR4's width from the Earned value, which is also
                    ' Column_Width.
                    DR4 = New Rectangle(DR3.Left + DR3.Width, DR3.Top, DR4.Width, DR4.Height)
                    Print_Content = ""
                    If Dv_Loyprg_Head.Count > 0 Then Print_Content = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                    ' Opening points are closing points less points earned on this bill. For
                    ' example, 150 closing with 20 earned prints 130. A zero result prints blank.
                    If Dv_Loyprg_Dtl.Count > 0 And Val(Print_Content) <> 0 Then Print_Content = Val(Print_Content) - Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                    If Val(Print_Content) = 0 Then Print_Content = String.Empty
                    F1 = New Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR4, SF_RC)

                    DR3 = New Rectangle(DR2.Left, DR3.Top, DR2.Width * 0.55, DR2.Height)
                    DR4 = New Rectangle(DR3.Left + DR3.Width, DR3.Top, DR2.Width * 0.45, DR3.Height)

                    ' Puts DR3 and DR4 back to the invoice label and value split, so the salesman
                    ' row lines up with the Date and Bill Number rows.
                    DR3 = New Rectangle(DR2.Left, DR3.Top, DR2.Width * 0.55, DR2.Height)
                    If Landscape_Prop And Prop_Print_A4Cut_Sheet Then DR3 = New Rectangle(DR2.Left, DR3.Top, DR2.Width * 0.45, DR2.Height)
                    DR4 = New Rectangle(DR3.Left + DR3.Width, DR3.Top, DR2.Width * 0.45, DR3.Height)
                    If Landscape_Prop And Prop_Print_A4Cut_Sheet Then DR4 = New Rectangle(DR3.Left + DR3.Width, DR3.Top, DR2.Width * 0.55, DR3.Height)
                End If
                ' Moves the stacking base up, so a salesman row lands above the loyalty row.
                Y_Pos_Bak = DR3.Top
            End If

            ' The salesman row needs the setting at 1 and a salesman header row.
            If Val(Prop_Print_A4_SalesMan) = 1 And Dv_SalesMan_Head.Count > 0 Then
                DR3 = New Rectangle(DR3.Left, Y_Pos_Bak - DR3.Height, DR3.Width, DR3.Height)
                Print_Content = "Salesman"
                F1 = New Font(Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR3, SF_RC)

                DR4 = New Rectangle(DR4.Left, DR3.Top, DR4.Width, DR4.Height)
                Print_Content = ""
                ' DataView.Find returns -1 when there is no match, and the salesman is then left
                ' blank. It searches on the view's sort key.
                I = Dv_SalesMan_Mast.Find(Val(Dv_SalesMan_Head(0)("SalesMan_Code").ToString))
                If I >= 0 Then
                    ' SalesMan_Id from the master view is printed, not SalesMan_Code.
                    Print_Content = Dv_SalesMan_Mast(I)("SalesMan_Id").ToString
                End If
                F1 = New Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR4, SF_RC)

                Y_Pos_Bak = DR3.Top
            End If

            ' P_Head to P_Amt are fractions of MRight for the variable columns. Sno 0.05, Hsn
            ' 0.10, Qty 0.08 and Gst% 0.08 stay fixed in the layout below.
            Dim P_Head, P_Unit, P_Disc, P_Tax, P_Amt As Double

            P_Head = 0
            P_Unit = 0
            P_Disc = 0
            P_Tax = 0
            P_Amt = 0

            ' Column fractions add up to exactly 1.00 of MRight. Portrait: .05 + .10 + .25 + .08 +
            ' .08 + .08 + .08 * 2 + .08 + .12. Landscape cut sheet: .05 + .10 + .17 + .08 + .10 +
            ' .10 + .09 * 2 + .08 + .14. Change one and another must give up the same width.
            P_Head = 0.25
            P_Unit = 0.08
            P_Disc = 0.08
            P_Tax = 0.08
            P_Amt = 0.12
            ' With MRight 727 in portrait, with discount and MRP, the cells are Sno 36, Hsn 73,
            ' Description 182, six cells of 58 and Amount 87. They total 726 because each width is
            ' rounded on its own.
            If Landscape_Prop And Prop_Print_A4Cut_Sheet Then
                P_Head = 0.17
                P_Unit = 0.1
                P_Disc = 0.1
                P_Tax = 0.09
                P_Amt = 0.14
            End If

            ' With no item discount on the bill, the Dis% and DisAmt columns are hidden. Both use
            ' the P_Tax width, so Description takes that width twice to keep the total at 1.00.
            If Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString & "") = 0 Then
                ' For example, in portrait with no item discount, P_Head becomes 0.25 + 0.08 +
                ' 0.08 = 0.41, and DR8 and DR9 get zero width.
                P_Head = P_Head + P_Tax
                P_Head = P_Head + P_Tax
                P_Tax = 0
            End If


            ' The MRP column uses the P_Disc width. When MRP is not printed, that width goes to
            ' Description.
            If Val(Config_Var_Print_MRP_Bill_Value) = 0 Then
                ' With neither discount nor MRP printed, P_Head reaches 0.49, so Description is
                ' 356 wide at MRight 727.
                P_Head = P_Head + P_Disc
                P_Disc = 0
            End If

            ' The rule over the headings sits at the item table top, the same T_Pos above which
            ' the loyalty and salesman rows were stacked.
            e.Graphics.DrawLine(Pens.Gray, Left_Pos, T_Pos, MRight, T_Pos)

            ' Each cell starts where the previous one ends. A zero-width column takes no space,
            ' and the next column moves left.
            DR2 = New Rectangle(Left_Pos, T_Pos + 2, MRight * 0.05, LINE)
            DR14 = New Rectangle(DR2.Left + DR2.Width, DR2.Top, MRight * 0.1, LINE)
            DR3 = New Rectangle(DR14.Left + DR14.Width, DR14.Top, MRight * P_Head, LINE)
            DR4 = New Rectangle(DR3.Left + DR3.Width, DR3.Top, MRight * 0.08, LINE)
            DR5 = New Rectangle(DR4.Left + DR4.Width, DR4.Top, MRight * P_Unit, LINE)
            DR6 = New Rectangle(DR5.Left + DR5.Width, DR5.Top, MRight * P_Disc, LINE)
            DR8 = New Rectangle(DR6.Left + DR6.Width, DR6.Top, MRight * P_Tax, LINE)
            DR9 = New Rectangle(DR8.Left + DR8.Width, DR8.Top, MRight * P_Tax, LINE)
            DR7 = New Rectangle(DR9.Left + DR9.Width, DR9.Top, MRight * 0.08, LINE)
            DR10 = New Rectangle(DR7.Left + DR7.Width, DR7.Top, MRight * P_Amt, LINE)

            F1 = New Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString("Sno", F1, Brushes.Black, DR2, SF_LC)
            e.Graphics.DrawString("Hsn Code", F1, Brushes.Black, DR14, SF_LC)
            e.Graphics.DrawString("Description", F1, Brushes.Black, DR3, SF_LC)
            ' Text columns are left-aligned and number columns right-aligned, matching how the
            ' values are drawn in the loop.
            e.Graphics.DrawString("Qty", F1, Brushes.Black, DR4, SF_RC)
            e.Graphics.DrawString("Rate", F1, Brushes.Black, DR5, SF_RC)
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString("MRP", F1, Brushes.Black, DR6, SF_RC)
            ' This uses the same test as the width change above, so the discount headings appear
            ' exactly when their columns have width.
            If Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString & "") <> 0 Then
                e.Graphics.DrawString("Dis%", F1, Brushes.Black, DR8, SF_RC)
                e.Graphics.DrawString("DisAmt", F1, Brushes.Black, DR9, SF_RC)
            End If
            e.Graphics.DrawString("Gst%", F1, Brushes.Black, DR7, SF_RC)
            e.Graphics.DrawString("Amount", F1, Brushes.Black, DR10, SF_RC)

            ' The first row's T_Pos is taken from DR3, the Description heading cell. If the
            ' heading top is R, that cell starts at R + 2, the loop's first T_Pos is R + 19 and
            ' its cells start at R + 21, 4 units under this rule at R + 17.
            T_Pos = T_Pos + LINE + 2
            e.Graphics.DrawLine(Pens.Gray, Left_Pos, T_Pos, MRight, T_Pos)


            Dim I_Sno, J As Integer
            Dim Qty_Dec As Integer
            Dim Max_Qty_Dec As Integer = 0
            ' These per-row values are read again from Dv_Dtl for each row printed.
            Dim Namt, MRP, Qty, Free, Rate, Disc_Perc, Disc_Amt, Disc2_Amt, Exchange_Amt, Vat_Perc, Vat_Amt, Cess_Amt As Double
            Dim Cess_Rate, Net As Double
            Dim Packing_Perc, Gen_Frt, Gen_TCS As Double
            Dim Item_Disc_Perc, Gen_Cash_Disc1_Perc, Gen_Vat_Amt As Double
            Dim Gen_ItemDisc_Perc, Cash_Disc1_Perc, Cash_Disc2_Perc As Double
            Dim Cash_Disc1_Amt, Cash_Disc2_Amt, Gen_Disc2_Amt, Gen_Exchange_Amt, Gen_SrvChrg_Amt As Double
            Dim Gen_Cess_Amt, Gen_AddlCess_Amt, Gen_Othercess_Amt, Gen_RoundOff_Amt, Redeem_Amt As Double
            Dim bill_paym_cash_tender, bill_paym_cash_return, G_TotQty As Double
            Dim Batch, ExpDt As String
            Dim Item_Code As Long
            Dim Item_Name As String
            Dim Item_HsnCode As String
            Dim Godown_Code As String
            Dim VarId As String
            Dim VarConcat As String
            Dim VarStyle As String
            Dim VarDesign As String
            Dim VarSize As String
            Dim VarColour As String
            Dim RowHeight As Integer


            Dim LngName As String
            Dim S_Warranty_month As Integer
            ' Serial numbers carry on from the previous page.
            I_Sno = More_Page_Sno

            ' Gen_Cash_Disc1_Perc holds Bill_Basic_Amt and is printed as the Total. Packing_Perc
            ' holds Bill_Packing_Amt.
            Gen_Cash_Disc1_Perc = Val(Dv_Head(0)("Bill_Basic_Amt").ToString & "")
            ' Each header amount goes through ToString & "" and Val. A null field therefore reads
            ' as 0, and non-numeric text reads as its leading number, or 0.
            Net_Amt = Val(Dv_Head(0)("Bill_Net_Amt").ToString & "")
            Gen_Vat_Amt = Val(Dv_Head(0)("Bill_Vat_Amt").ToString & "")
            Gen_ItemDisc_Perc = Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString & "")
            Cash_Disc1_Perc = Val(Dv_Head(0)("Bill_Cash_Disc1_Perc").ToString & "")
            Cash_Disc1_Amt = Val(Dv_Head(0)("Bill_Cash_Disc1_Amt").ToString & "")
            Gen_Disc2_Amt = Val(Dv_Head(0)("Bill_Item_Disc2_Amt").ToString & "")
            Cash_Disc2_Perc = Val(Dv_Head(0)("Bill_Cash_Disc2_Perc").ToString & "")
            Cash_Disc2_Amt = Val(Dv_Head(0)("Bill_Cash_Disc2_Amt").ToString & "")
            Gen_Exchange_Amt = Val(Dv_Head(0)("Bill_Exchange_amt").ToString & "")
            Gen_SrvChrg_Amt = Val(Dv_Head(0)("Bill_Paym_SrvChrg_Amt").ToString & "")
            Gen_TCS = Val(Dv_Head(0)("Bill_TCS_Amt").ToString & "")
            Packing_Perc = Val(Dv_Head(0)("Bill_Packing_Amt").ToString & "")
            Gen_Frt = Val(Dv_Head(0)("Bill_Freight_Amt").ToString & "")
            Gen_Cess_Amt = Val(Dv_Head(0)("Bill_Cess_Amt").ToString & "")
            Gen_AddlCess_Amt = Val(Dv_Head(0)("Bill_AddlCess_Amt").ToString & "")
            Gen_Othercess_Amt = Val(Dv_Head(0)("Bill_OthCess_Amt").ToString & "")
            Gen_RoundOff_Amt = Val(Dv_Head(0)("Bill_Round_Off_Amt").ToString & "")
            Redeem_Amt = Val(Dv_Head(0)("Bill_Redeem_Dis_amt").ToString & "")
            bill_paym_cash_tender = Val(Dv_Head(0)("Bill_Paym_Cash_Tender").ToString & "")
            bill_paym_cash_return = Val(Dv_Head(0)("Bill_Paym_Cash_Return").ToString & "")
            G_TotQty = Val(Dv_Head(0)("Bill_Total_Qty").ToString & "")

            ' The sub-line fonts copy F1's name and size, so they are 8 point Verdana in bold and
            ' in italic.
            F1 = New Font(Font_Name, 8, FontStyle.Regular)
            F1_Sub_Bold = New Font(F1.Name, F1.Size, FontStyle.Bold)
            F1_Sub_Italic = New Font(F1.Name, F1.Size, FontStyle.Italic)

            ' LINE is set again to 15 before the row loop, the same value it started with.
            LINE = 15
            ' tempprice stays True unless a row reached on this page switches to tax-exclusive
            ' amounts. The Total row reads it after the loop.
            Dim tempprice As Boolean
            tempprice = True
            ' More_Page_CurRow must be 0 when a job's first page starts. It is set to 0 when a
            ' page finishes the rows; Sales_WinPrint_Job_41 resets only More_Page_Sno.
            For J = More_Page_CurRow To Dv_Dtl.Count - 1
                ' Rows with any void quantity are neither printed nor numbered.
                If Val(Dv_Dtl(J)("Bill_Void_Qty").ToString & "") = 0 Then
                    ' Item_Code is a Long, so Val's Double result is rounded into it.
                    Item_Code = Val(Dv_Dtl(J)("Bill_Item_Code").ToString & "")
                    Qty = Val(Dv_Dtl(J)("Bill_Qty").ToString & "")
                    Free = Val(Dv_Dtl(J)("Bill_Free_Qty").ToString & "")
                    Rate = Val(Dv_Dtl(J)("Bill_Selling").ToString & "")
                    Namt = Val(Dv_Dtl(J)("Bill_Basic_Amt").ToString & "")
                    Net = Val(Dv_Dtl(J)("Bill_Net_Amt").ToString & "")

                    Disc_Perc = Val(Dv_Dtl(J)("Bill_Item_Disc_Perc").ToString & "")
                    Disc_Amt = Val(Dv_Dtl(J)("Bill_Item_Disc_Amt").ToString & "")
                    Disc2_Amt = Val(Dv_Dtl(J)("Bill_Item_Disc2_Amt").ToString & "")
                    Exchange_Amt = Val(Dv_Dtl(J)("Bill_Exchange_amt").ToString & "")

                    Vat_Perc = Val(Dv_Dtl(J)("Bill_Vat_Perc").ToString & "")
                    Vat_Amt = Val(Dv_Dtl(J)("Bill_Vat_Amt").ToString & "")
                    Cess_Amt = Val(Dv_Dtl(J)("Bill_Cess_Amt").ToString & "")
                    Cess_Rate = Val(Dv_Dtl(J)("Bill_Cess_Rate").ToString & "")

                    I = Dv_Batch.Find(Val(Dv_Dtl(J)("Bill_Batch_Code").ToString & ""))

                    MRP = Val(Dv_Dtl(J)("Bill_MRP").ToString & "")

                    ' Shows rate and amount without GST and cess, unless the row uses formula 13.
                    ' For example, Namt 118, Vat_Amt 18, cess 0 and Qty 2 give Rate 50 and Namt
                    ' 100. Clearing tempprice makes the bill Total below take off tax the same
                    ' way.
                    If Prop_Print_A4_BasicAmt = 1 And Val(Dv_Dtl(J)("Bill_Formula_Id").ToString & "") <> 13 Then
                        tempprice = False
                        ' For a free row, Qty is 0, so this Double division gives an infinite or
                        ' NaN rate. Such rows show FREE in place of the rate.
                        Rate = (Namt - Vat_Amt - Cess_Amt - Cess_Rate) / Qty
                        Namt = (Namt - Vat_Amt - Cess_Amt - Cess_Rate)
                    End If

                    ' These are cleared for every row, so a row without a batch does not show the
                    ' previous row's batch or variant.
                    Batch = ""
                    ExpDt = ""
                    VarId = ""
                    VarConcat = ""
                    VarStyle = ""
                    VarDesign = ""
                    VarSize = ""
                    VarColour = ""
                    If I >= 0 Then

                        Batch = Trim(Dv_Batch(I)("Batch_Batch_No") & "")
                        ' Expiry dates in or before year 2000 are treated as unset and not
                        ' printed.
                        If Year(Dv_Batch(I)("Batch_Exp_Dt")) > 2000 Then ExpDt = Format(Dv_Batch(I)("Batch_Exp_Dt"), "MM/yyyy")

                        I = Dv_Variant.Find(Val(Dv_Batch(I)("Batch_Variant_Code").ToString & ""))
                        VarId = ""
                        VarConcat = ""
                        VarStyle = ""
                        VarDesign = ""
                        VarSize = ""
                        VarColour = ""

                        If I >= 0 Then
                            VarId = Dv_Variant(I)("Var_ID") & ""
                            VarStyle = Dv_Variant(I)("Style_Name") & ""
                            VarDesign = Dv_Variant(I)("Var_Design_Code") & ""
                            VarSize = Dv_Variant(I)("Size_Name") & ""
                            VarColour = Dv_Variant(I)("Colour_Name") & ""

                            ' Non-blank parts are joined with commas and no spaces, in the order
                            ' style, design, size, colour. For example, style "S" and colour "C"
                            ' alone give "S,C".
                            If VarStyle <> "" Then

                                If VarConcat <> "" Then VarConcat = VarConcat & ","
                                VarConcat = VarConcat & VarStyle

                            End If

                            If VarDesign <> "" Then

                                If VarConcat <> "" Then VarConcat = VarConcat & ","
                                VarConcat = VarConcat & VarDesign

                            End If

                            If VarSize <> "" Then

                                If VarConcat <> "" Then VarConcat = VarConcat & ","
                                VarConcat = VarConcat & VarSize

                            End If

                            If VarColour <> "" Then

                                If VarConcat <> "" Then VarConcat = VarConcat & ","
                                VarConcat = VarConcat & VarColour

                            End If
                        End If
                    End If
                    ' Dv_Item is searched with the item code as its key.
                    I = Dv_Item.Find(Item_Code)
                    ' The bill row's item name is kept only when the item is not found in Dv_Item.
                    Item_Name = Trim(Dv_Dtl(J)("Bill_Item_Name").ToString & "").ToUpper
                    Item_HsnCode = ""
                    Qty_Dec = 0
                    LngName = String.Empty
                    S_Warranty_month = 0

                    If I >= 0 Then
                        ' The master name, HSN code and decimal places all need the item to be
                        ' found. Otherwise HSN prints blank and the quantity has no decimals.
                        Item_Name = Trim(Dv_Item(I)("item_name").ToString & "").ToUpper
                        Item_HsnCode = Trim(Dv_Item(I)("Item_Gst_HSN").ToString & "").ToUpper
                        Qty_Dec = Val(Dv_Item(I)("item_decimal").ToString & "")

                        ' The regional short name replaces the item name only when the item ID is
                        ' not "0", a regional font is configured and the short name is not blank.
                        If Trim(Dv_Item(I)("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item(I)("item_lngShort_Name").ToString & "") <> "" Then
                            LngName = Trim(Dv_Item(I)("item_lngShort_Name").ToString & "")
                        End If

                        ' A month count of 0 leaves S_Warranty_month at 0, so no warranty line is
                        ' counted or drawn.
                        S_Warranty_month = Val(Dv_Item(I)("Item_Warranty_Month")).ToString & ""

                    End If

                    ' Serial numbers are found by the row's Bill_Sno. With no match, all four stay
                    ' blank.
                    I = Dv_Serial.Find(Val(Dv_Dtl(J)("Bill_Sno").ToString & ""))
                    Dim Ser_Imei_No, Ser_Battery_No, Ser_Charger_No, Ser_Serial_No As String
                    Ser_Imei_No = ""
                    Ser_Battery_No = ""
                    Ser_Charger_No = ""
                    Ser_Serial_No = ""
                    If I >= 0 Then

                        Ser_Imei_No = Dv_Serial(I)("Ser_Imei_No").ToString & ""

                        Ser_Battery_No = Dv_Serial(I)("Ser_Battery_No").ToString & ""

                        Ser_Charger_No = Dv_Serial(I)("Ser_Charger_No").ToString & ""

                        Ser_Serial_No = Dv_Serial(I)("Ser_Serial_No").ToString & ""

                    End If


                    ' A variant ID goes before the upper-cased name, giving "V1 SHIRT" for variant
                    ' ID V1 and item name shirt. A regional short name, when used, replaces this
                    ' text.
                    If VarId <> "" Then Item_Name = VarId & " " & Item_Name

                    ' Notes are also matched on the row's Bill_Sno.
                    I = Dv_Dtl_Note.Find(Val(Dv_Dtl(J)("Bill_Sno").ToString & ""))

                    Dim Note As String
                    Note = ""
                    RowHeight = 0

                    If I >= 0 Then
                        Note = Trim(Dv_Dtl_Note(I)("Bill_Note").ToString & "")
                        ' Only the note's extra lines add height, and lines are split on CR LF
                        ' only. For example, a three-line note adds 2 * 15 = 30.
                        RowHeight = Split(Note, vbCrLf).Count
                        RowHeight = RowHeight - 1
                        If RowHeight < 0 Then RowHeight = 0
                        RowHeight = RowHeight * LINE
                    End If

                    ' The serial number counts printed rows only, and it carries over from earlier
                    ' pages through More_Page_Sno.
                    I_Sno = I_Sno + 1

                    ' Decimal places come from the item. For example, item_decimal 3 prints 2.5 as
                    ' "2.500". A row with no sold quantity but a free quantity shows the free
                    ' quantity.
                    Print_Content = Format(Qty, IIf(Qty_Dec = 0, "#0", "#0." & New String("0", Qty_Dec)))
                    ' For a row with both quantities set, the sold quantity is shown and the free
                    ' quantity is not printed.
                    If Val(Qty) = 0 And Not Val(Free) = 0 Then
                        Print_Content = Format(Free, IIf(Qty_Dec = 0, "#0", "#0." & New String("0", Qty_Dec)))
                    End If
                    ' Only rows drawn in this call count toward Max_Qty_Dec. The total quantity is
                    ' printed only on the last page, so it uses the widest decimals among that
                    ' page's rows.
                    If Qty_Dec > Max_Qty_Dec Then Max_Qty_Dec = Qty_Dec

                    ' The next row starts 2 units below the last sub-line drawn in the Description
                    ' column. Variant, note, serial, batch and warranty lines all extend DR3.
                    T_Pos = DR3.Top + DR3.Height + 2

                    ' Sub_Lines is the value Count_Filled returns for the seven texts. Batch and
                    ' expiry are passed joined, because they share one sub-line below.
                    Dim Sub_Lines As Integer = Count_Filled(VarConcat, Note, Ser_Imei_No, Ser_Battery_No, Ser_Charger_No, Ser_Serial_No, Batch & ExpDt)
                    ' The warranty line is counted under the same business type and month test
                    ' that draws it, so the page break test reserves room for it.
                    If (Installed_Business_Type = Relax_Business_Type.Electronics Or Installed_Business_Type = Relax_Business_Type.Mobile) And Val(S_Warranty_month) > 0 Then Sub_Lines = Sub_Lines + 1

                    ' A row must end above the reserved footer band of 14 lines plus one line per
                    ' message. For example, MBottom 1169 with 2 messages gives 1169 - 15 * 16 =
                    ' 929; a row whose top plus note and sub-line height reaches 929 moves to the
                    ' next page.
                    If T_Pos + RowHeight + (Sub_Lines * LINE) >= MBottom - (LINE * (14 + Addl_Msgs)) Then
                        ' This rule is drawn one line below the band top. For example, MBottom
                        ' 1169 with 2 messages puts it at 1169 - 15 * 15 = 944.
                        e.Graphics.DrawLine(Pens.Gray, Left_Pos, MBottom - (LINE * (13 + Addl_Msgs)), MRight, MBottom - (LINE * (13 + Addl_Msgs)))
                        ' "Continue ..." is right-aligned two lines above MBottom, at 1139 when
                        ' MBottom is 1169.
                        T_Pos = MBottom - (LINE * 2)
                        DR1 = New Rectangle(Left_Pos, T_Pos, MRight, LINE)
                        Print_Content = "Continue ..."
                        e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR1, SF_RC)
                        ' HasMorePages makes PrintDocument raise PrintPage again for a new page,
                        ' which redraws the full header before the rows resume.
                        e.HasMorePages = True

                        ' The page resumes at row J, the row that did not fit. One is taken off
                        ' the serial because I_Sno was already raised for this row.
                        More_Page_CurRow = J
                        More_Page_Sno = I_Sno - 1

                        ' Returning here skips the totals, tax summary and messages. They are
                        ' drawn only on the page where the row loop runs to its end, so they
                        ' appear on the last page only.
                        Return
                    End If

                    ' This geometry must match the header cells laid out before the loop, or the
                    ' values will not sit under their headings.
                    DR2 = New Rectangle(Left_Pos, T_Pos + 2, MRight * 0.05, LINE)
                    ' The cells sit 2 units below T_Pos, as in the header row.
                    DR14 = New Rectangle(DR2.Left + DR2.Width, DR2.Top, MRight * 0.1, LINE)
                    DR3 = New Rectangle(DR14.Left + DR14.Width, DR14.Top, MRight * P_Head, LINE)
                    DR4 = New Rectangle(DR3.Left + DR3.Width, DR3.Top, MRight * 0.08, LINE)
                    DR5 = New Rectangle(DR4.Left + DR4.Width, DR4.Top, MRight * P_Unit, LINE)
                    DR6 = New Rectangle(DR5.Left + DR5.Width, DR5.Top, MRight * P_Disc, LINE)
                    DR8 = New Rectangle(DR6.Left + DR6.Width, DR6.Top, MRight * P_Tax, LINE)
                    DR9 = New Rectangle(DR8.Left + DR8.Width, DR8.Top, MRight * P_Tax, LINE)
                    DR7 = New Rectangle(DR9.Left + DR9.Width, DR9.Top, MRight * 0.08, LINE)
                    DR10 = New Rectangle(DR7.Left + DR7.Width, DR7.Top, MRight * P_Amt, LINE)

                    ' I_Sno is an Integer passed where DrawString expects text, so it is converted
                    ' to its digits.
                    e.Graphics.DrawString(I_Sno, F1, Brushes.Black, DR2, SF_LC)
                    e.Graphics.DrawString(Item_HsnCode, F1, Brushes.Black, DR14, SF_LC)

                    If LngName <> "" Then
                        ' Prop_Regional_Langauge is used as the font family name for this text.
                        Using LngFont As New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, F1.Style)
                            ' The Using block releases the regional font after each row. The font
                            ' takes Language_Font_Size and F1's regular style.
                            e.Graphics.DrawString(LngName, LngFont, Brushes.Black, DR3, SF_LC)
                        End Using
                    Else
                        e.Graphics.DrawString(Item_Name, F1, Brushes.Black, DR3, SF_LC)
                    End If

                    ' Print_Content still holds the quantity text built before the page break
                    ' test. Only the page break path reassigns it, and that path returns.
                    e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR4, SF_RC)

                    If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                        ' MRP prints only under the same setting that gives DR6 its width.
                        e.Graphics.DrawString(Format(MRP, Format_AmtWithPaise), F1, Brushes.Black, DR6, SF_RC)
                    End If

                    ' For free rows, FREE replaces the rate, and discount, GST% and amount are
                    ' left empty.
                    If Val(Qty) = 0 And Not Val(Free) = 0 Then
                        ' A free row is one with zero Qty and a non-zero Free quantity.
                        e.Graphics.DrawString("FREE", F1, Brushes.Black, DR5, SF_RC)
                    Else
                        e.Graphics.DrawString(Format(Rate, Format_AmtWithPaise), F1, Brushes.Black, DR5, SF_RC)
                        ' Zero discounts leave their cells blank. The discount percentage uses the
                        ' money format rather than "#0.00".
                        If Not Val(Disc_Perc) = 0 Then e.Graphics.DrawString(Format(Disc_Perc, Format_AmtWithPaise), F1, Brushes.Black, DR8, SF_RC)
                        If Not Val(Disc_Amt) = 0 Then e.Graphics.DrawString(Format(Disc_Amt, Format_AmtWithPaise), F1, Brushes.Black, DR9, SF_RC)

                        e.Graphics.DrawString(Format(Vat_Perc, Format_AmtWithPaise), F1, Brushes.Black, DR7, SF_RC)
                        e.Graphics.DrawString(Format(Namt, Format_AmtWithPaise), F1, Brushes.Black, DR10, SF_RC)

                    End If

                    If VarConcat <> "" Then
                        ' Each sub-line moves DR3 down below the previous one. The order is
                        ' variant, note, IMEI, battery, charger, serial, batch and expiry, then
                        ' warranty.
                        DR3 = New Rectangle(DR3.Left, DR3.Top + DR3.Height, DR3.Width, LINE)
                        e.Graphics.DrawString(VarConcat, F1_Sub_Bold, Brushes.Black, DR3, SF_LC)
                    End If
                    If Note <> "" Then
                        ' The note cell is LINE plus RowHeight tall. A three-line note therefore
                        ' gets 45 units, and the next row starts below all of it.
                        DR3 = New Rectangle(DR3.Left, DR3.Top + DR3.Height, DR3.Width, LINE + RowHeight)
                        e.Graphics.DrawString("Note : " & Note, F1_Sub_Bold, Brushes.Black, DR3, SF_LC)
                    End If
                    If Ser_Imei_No <> "" Then
                        DR3 = New Rectangle(DR3.Left, DR3.Top + DR3.Height, DR3.Width, LINE)
                        e.Graphics.DrawString("Imei # " & Ser_Imei_No, F1_Sub_Bold, Brushes.Black, DR3, SF_LC)
                    End If
                    If Ser_Battery_No <> "" Then
                        DR3 = New Rectangle(DR3.Left, DR3.Top + DR3.Height, DR3.Width, LINE)
                        e.Graphics.DrawString("Battery # " & Ser_Battery_No, F1_Sub_Bold, Brushes.Black, DR3, SF_LC)
                    End If
                    If Ser_Charger_No <> "" Then
                        DR3 = New Rectangle(DR3.Left, DR3.Top + DR3.Height, DR3.Width, LINE)
                        e.Graphics.DrawString("Charger # " & Ser_Charger_No, F1_Sub_Bold, Brushes.Black, DR3, SF_LC)
                    End If
                    If Ser_Serial_No <> "" Then
                        DR3 = New Rectangle(DR3.Left, DR3.Top + DR3.Height, DR3.Width, LINE)
                        e.Graphics.DrawString("Serial # " & Ser_Serial_No, F1_Sub_Bold, Brushes.Black, DR3, SF_LC)
                    End If
                    ' With only a batch, the line reads "Batch # " and the batch. With only an
                    ' expiry, it reads "Exp # " and the month. With both, they are joined by ", ".
                    If Batch <> "" Or ExpDt <> "" Then
                        Print_Content = ""
                        If Batch <> "" Then Print_Content = Print_Content & "Batch # " & Batch
                        If Print_Content <> "" Then Print_Content = Print_Content & ", "
                        If ExpDt <> "" Then Print_Content = Print_Content & "Exp # " & ExpDt
                        DR3 = New Rectangle(DR3.Left, DR3.Top + DR3.Height, DR3.Width, LINE)
                        e.Graphics.DrawString(Print_Content, F1_Sub_Bold, Brushes.Black, DR3, SF_LC)
                    End If
                    ' Warranty lines print only for the Electronics and Mobile business types.
                    If Installed_Business_Type = Relax_Business_Type.Electronics Or Installed_Business_Type = Relax_Business_Type.Mobile Then
                        If Val(S_Warranty_month) > 0 Then
                            DR3 = New Rectangle(DR3.Left, DR3.Top + DR3.Height, DR3.Width, LINE)
                            ' The warranty line is drawn in italic, unlike the bold sub-lines
                            ' above it.
                            e.Graphics.DrawString("Warranty In " & S_Warranty_month & " Months", F1_Sub_Italic, Brushes.Black, DR3, SF_LC)
                        End If
                    End If
                End If
            Next


            ' The bill note needs two lines above the footer band. If they are not free, the page
            ' breaks with J already past the last row, so the next page carries only the header,
            ' note and footer.
            If Dv_Note.Count > 0 Then
                ' The two lines are measured from T_Pos, the top of the last item row drawn, or
                ' from the header when no row was drawn on this page.
                If T_Pos + LINE * 2 >= MBottom - (LINE * (14 + Addl_Msgs)) Then
                    e.Graphics.DrawLine(Pens.Gray, Left_Pos, MBottom - (LINE * (13 + Addl_Msgs)), MRight, MBottom - (LINE * (13 + Addl_Msgs)))
                    ' Here "Continue ..." sits three lines above MBottom, one line higher than
                    ' after an item row break.
                    T_Pos = MBottom - (LINE * 3)
                    DR1 = New Rectangle(Left_Pos, T_Pos, MRight, LINE)
                    Print_Content = "Continue ..."
                    e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR1, SF_RC)
                    e.HasMorePages = True

                    More_Page_CurRow = J
                    More_Page_Sno = I_Sno - 1

                    Return
                End If
                ' An empty bill note prints nothing, even though the space test above has passed.
                If Dv_Note(0)("Bill_Note").ToString <> String.Empty Then
                    ' The note is anchored five lines above MBottom, whatever depth the items
                    ' reached.
                    T_Pos = MBottom - (LINE * 5)
                    ' The note box runs from MBottom - 75 down to MBottom, inside the footer band.
                    DR1 = New Rectangle(Left_Pos, T_Pos, MRight, LINE * 5)
                    MyPen.Color = Color.Gray
                    DR3 = New Rectangle(Left_Pos, T_Pos, 20, LINE * 5)
                    DR5 = New Rectangle(Left_Pos, DR3.Top, MRight - DR3.Width, LINE * 5)

                    Print_Content = ""
                    F1 = New Font(Font_Name, 8.5, FontStyle.Bold)
                    MyPen.Color = Color.Gray
                    e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR2, SF_LC)

                    Print_Content = "Note : " & Dv_Note(0)("Bill_Note").ToString
                    F1 = New Font(Font_Name, 8.5, FontStyle.Bold)
                    ' SF_LC centres text vertically, so a short note sits in the middle of the
                    ' five-line box.
                    e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR5, SF_LC)
                    F1 = New Font(Font_Name, 8.5, FontStyle.Regular)
                    ' T_Pos ends at the bottom of the note box.
                    T_Pos = DR1.Top + DR1.Height
                End If
            End If


            ' After a For loop runs to the end, J is one past the last index, so the test below
            ' passes and the next print job starts again from row 0. This must be read before J is
            ' reused by the tax summary loop.
            More_Page_CurRow = J

            If J >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                ' Clearing HasMorePages ends the job after this page.
                e.HasMorePages = False
            End If

            ' This rule uses the same depth as the page break test, so item rows always end above
            ' it.
            e.Graphics.DrawLine(Pens.Gray, Left_Pos, MBottom - (LINE * (14 + Addl_Msgs)), MRight, MBottom - (LINE * (14 + Addl_Msgs)))

            ' The summary needs the setting at 1 and at least one row in Dv_TaxSum.
            If Prop_Print_Tax_Summary = 1 Then
                If Dv_TaxSum.Count > 0 Then
                    ' The tax summary takes the left 70%, one line below the footer rule. The
                    ' totals use the right 30% from the same rule.
                    DR1 = New Rectangle(Left_Pos, MBottom - (LINE * (13 + Addl_Msgs)), MRight * 0.7, LINE)
                    ' T_Pos tracks the summary's depth, which later decides where the amount in
                    ' words goes.
                    T_Pos = DR1.Top
                    ' With MRight 727, the summary area is 509 wide, with cells Tax% 76, Amt 137
                    ' and a third column of 76. The IGst or SGst cell and the CGst cell are 109
                    ' each, taken from MRight, so the last cell ends at 507.
                    DR2 = New Rectangle(DR1.Left, T_Pos, (DR1.Width * 0.15), LINE)
                    DR4 = New Rectangle(DR2.Left + DR2.Width, T_Pos, (DR1.Width * 0.27), LINE)
                    DR5 = New Rectangle(DR4.Left + DR4.Width, T_Pos, (DR1.Width * 0.15), LINE)
                    DR6 = New Rectangle(DR5.Left + DR5.Width, T_Pos, (MRight * 0.15), LINE)
                    DR10 = New Rectangle(DR6.Left + DR6.Width, T_Pos, (MRight * 0.15), LINE)
                    F1 = New Font(Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString("Tax%", F1, Brushes.Black, DR2, SF_RC)
                    e.Graphics.DrawString("Amt", F1, Brushes.Black, DR4, SF_RC)
                    ' When the bill has other cess, the third column and the rate text switch to
                    ' that cess. A rate then reads like "18.00-1.00".
                    If Val(Gen_Othercess_Amt) = 0 Then
                        ' The third heading is Gst unless the bill has other cess, matching the
                        ' amounts printed under it.
                        e.Graphics.DrawString("Gst", F1, Brushes.Black, DR5, SF_RC)
                    Else
                        e.Graphics.DrawString("Cess", F1, Brushes.Black, DR5, SF_RC)
                    End If
                    ' Bill types 2, 5, 6 and 7 print one IGst column. All other types split the
                    ' tax into SGst and CGst columns.
                    If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Then
                        ' Bill types 2, 5, 6 and 7 leave the CGst cell empty.
                        e.Graphics.DrawString("IGst", F1, Brushes.Black, DR6, SF_RC)
                    Else
                        e.Graphics.DrawString("SGst", F1, Brushes.Black, DR6, SF_RC)
                        e.Graphics.DrawString("CGst", F1, Brushes.Black, DR10, SF_RC)
                    End If
                    F1 = New Font(Font_Name, 8, FontStyle.Regular)
                    T_Pos = T_Pos + LINE
                    ' J is reused here. This is only safe because More_Page_CurRow was already
                    ' taken from J above.
                    For J = 0 To Dv_TaxSum.Count - 1


                        ' The cells are rebuilt at each row's T_Pos with the same widths as the
                        ' headings.
                        DR2 = New Rectangle(DR1.Left, T_Pos, (DR1.Width * 0.15), LINE)
                        DR4 = New Rectangle(DR2.Left + DR2.Width, T_Pos, (DR1.Width * 0.27), LINE)
                        DR5 = New Rectangle(DR4.Left + DR4.Width, T_Pos, (DR1.Width * 0.15), LINE)
                        DR6 = New Rectangle(DR5.Left + DR5.Width, T_Pos, (MRight * 0.15), LINE)
                        DR10 = New Rectangle(DR6.Left + DR6.Width, T_Pos, (MRight * 0.15), LINE)
                        ' The rate uses a fixed "#0.00" format, not the money format.
                        Print_Content = Format(Val(Dv_TaxSum(J)("Bill_Vat_Perc").ToString & ""), "#0.00")
                        If Val(Gen_Othercess_Amt) <> 0 Then Print_Content = Print_Content & "-" & Format(Val(Dv_TaxSum(J)("Bill_OthCess_Perc").ToString & ""), "#0.00")
                        e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR2, SF_RC)

                        ' The taxable amount for each rate is its net less TCS, packing, freight,
                        ' GST and all cess. For example, net 1180 with GST 180 and nothing else
                        ' prints 1000.
                        Print_Content = Format(Val(Dv_TaxSum(J)("Bill_Net_Amt").ToString & "") - Val(Dv_TaxSum(J)("Bill_TCS_Amt").ToString & "") - Val(Dv_TaxSum(J)("Bill_Packing_Amt").ToString & "") - Val(Dv_TaxSum(J)("Bill_Freight_Amt").ToString & "") - Val(Dv_TaxSum(J)("Bill_Vat_Amt").ToString & "") - Val(Dv_TaxSum(J)("Bill_Cess_Amt").ToString & "") - Val(Dv_TaxSum(J)("Bill_AddlCess_Amt").ToString & "") - Val(Dv_TaxSum(J)("Bill_OthCess_Amt").ToString & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR4, SF_RC)
                        ' The third column shows this rate's GST, or its other cess when the bill
                        ' has any.
                        If Val(Gen_Othercess_Amt) = 0 Then
                            Print_Content = Format(Val(Dv_TaxSum(J)("Bill_Vat_Amt").ToString & ""), Format_AmtWithPaise)
                        Else
                            Print_Content = Format(Val(Dv_TaxSum(J)("Bill_OthCess_Amt").ToString & ""), Format_AmtWithPaise)
                        End If
                        e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR5, SF_RC)
                        If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Then
                            ' The IGst column repeats Bill_Vat_Amt. Split bills read bill_sgst_amt
                            ' and bill_cgst_amt separately.
                            Print_Content = Format(Val(Dv_TaxSum(J)("Bill_Vat_Amt").ToString & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR6, SF_RC)
                        Else
                            Print_Content = Format(Val(Dv_TaxSum(J)("bill_sgst_amt").ToString & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR6, SF_RC)
                            Print_Content = Format(Val(Dv_TaxSum(J)("bill_cgst_amt").ToString & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR10, SF_RC)
                        End If
                        ' Each rate takes one line, plus one more for a cess sub-row. For example,
                        ' the heading and two rates, one of them with cess, take four lines.
                        T_Pos = T_Pos + LINE

                        ' A cess sub-row is added only under rates that carry cess. Additional
                        ' cess shares that sub-row.
                        If Val(Dv_TaxSum(J)("Bill_Cess_Amt").ToString & "") <> 0 Then

                            DR2 = New Rectangle(DR1.Left, T_Pos, (DR1.Width * 0.15), LINE)
                            DR4 = New Rectangle(DR2.Left + DR2.Width, T_Pos, (DR1.Width * 0.27), LINE)
                            DR5 = New Rectangle(DR4.Left + DR4.Width, T_Pos, (DR1.Width * 0.15), LINE)
                            DR6 = New Rectangle(DR5.Left + DR5.Width, T_Pos, (MRight * 0.15), LINE)
                            DR10 = New Rectangle(DR6.Left + DR6.Width, T_Pos, (MRight * 0.15), LINE)

                            ' The cess rate goes in the Tax% column after "+ Cess ", and its
                            ' amount goes in the third column.
                            Print_Content = "+ Cess "
                            Print_Content = Print_Content & Format(Val(Dv_TaxSum(J)("Bill_Cess_Perc").ToString & ""), "#0.00")
                            e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR2, SF_RC)
                            Print_Content = Format(Val(Dv_TaxSum(J)("Bill_Cess_Amt").ToString & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR5, SF_RC)
                            ' Additional cess uses the SGst and CGst cells for its label and
                            ' amount.
                            If Val(Dv_TaxSum(J)("Bill_AddlCess_Amt").ToString & "") <> 0 Then
                                Print_Content = "Addl Cess"
                                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR6, SF_RC)
                                Print_Content = Format(Val(Dv_TaxSum(J)("Bill_AddlCess_Amt").ToString & ""), Format_AmtWithPaise)
                                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR10, SF_RC)
                            End If
                            T_Pos = T_Pos + LINE
                        End If
                    Next
                End If
            End If
            ' Total_Lines is the top of the footer band, the same depth as the rule drawn after
            ' the rows.
            Dim Total_Lines As Integer
            Total_Lines = MBottom - (LINE * (14 + Addl_Msgs))

            ' These cells repeat the item column layout at the footer top, so the total quantity
            ' lines up with the Qty column.
            DR2 = New Rectangle(Left_Pos, Total_Lines, MRight * 0.05, LINE)
            DR14 = New Rectangle(DR2.Left + DR2.Width, DR2.Top, MRight * 0.1, LINE)
            DR3 = New Rectangle(DR14.Left + DR14.Width, DR14.Top, MRight * P_Head, LINE)
            DR4 = New Rectangle(DR3.Left, DR3.Top, DR3.Width + (MRight * 0.08), LINE)

            ' The total quantity comes from the header's Bill_Total_Qty, not from adding up the
            ' printed rows, and it uses Max_Qty_Dec decimals.
            F1 = New Font(Font_Name, 8, FontStyle.Bold)
            ' The total quantity spans the Description and Qty widths and is right-aligned under
            ' the Qty column.
            e.Graphics.DrawString("Tot Qty : " & Format(G_TotQty, IIf(Max_Qty_Dec = 0, "#0", "#0." & New String("0", Max_Qty_Dec))), F1, Brushes.Black, DR4, SF_RC)

            F1 = New Font(Font_Name, 8, FontStyle.Regular)
            ' With MRight 727, the totals column starts at x 509 and is 218 wide, split into a 109
            ' label cell and a 109 value cell.
            DR11 = New Rectangle(MRight * 0.7, MBottom - (LINE * (14 + Addl_Msgs)), MRight * 0.3, LINE)

            DR12 = New Rectangle(DR11.Left, DR11.Top, DR11.Width * 0.5, LINE)
            DR13 = New Rectangle(DR12.Left + DR12.Width, DR12.Top, DR11.Width * 0.5, LINE)

            ' "Total :" is the top row of the totals column, level with Tot Qty on the left.
            e.Graphics.DrawString("Total :", F1, Brushes.Black, DR12, SF_RC)

            F1 = New Font(Font_Name, 8, FontStyle.Bold)
            ' Matches the per-row exclusive amounts. For example, basic 1180 with GST 180 and no
            ' cess prints a Total of 1000. A page with no item rows follows the first row's
            ' formula.
            If Not tempprice Or (I_Sno = More_Page_Sno AndAlso Prop_Print_A4_BasicAmt = 1 AndAlso Val(Dv_Dtl(0)("Bill_Formula_Id").ToString & "") <> 13) Then Gen_Cash_Disc1_Perc = Gen_Cash_Disc1_Perc - Gen_Vat_Amt - Gen_Cess_Amt - Gen_AddlCess_Amt
            ' Gen_Cash_Disc1_Perc here is the bill's basic amount, less tax when the rows were
            ' printed without tax.
            e.Graphics.DrawString(Format(Gen_Cash_Disc1_Perc, Format_AmtWithPaise), F1, Brushes.Black, DR13, SF_RC)

            F1 = New Font(Font_Name, 8, FontStyle.Regular)
            ' I_Sno now counts the optional total rows printed on the right. That count lowers the
            ' closing rule below by one line per row.
            I_Sno = 0

            ' Each optional row below moves DR11 down one line and adds one to I_Sno. The rows
            ' appear in the order TCS, Packing, Freight, Item Dis, I.Off Dis, Cash Dis, Offr Dis,
            ' Loya Dis.
            If Not Val(Gen_TCS) = 0 Then
                I_Sno = I_Sno + 1
                DR11 = New Rectangle(MRight * 0.7, DR11.Top + DR11.Height, MRight * 0.3, LINE)
                DR12 = New Rectangle(DR11.Left, DR11.Top, DR11.Width * 0.5, LINE)
                DR13 = New Rectangle(DR12.Left + DR12.Width, DR12.Top, DR11.Width * 0.5, LINE)
                e.Graphics.DrawString("(+) TCS :", F1, Brushes.Black, DR12, SF_RC)
                F1 = New Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Gen_TCS, Format_AmtWithPaise), F1, Brushes.Black, DR13, SF_RC)
                F1 = New Font(Font_Name, 8, FontStyle.Regular)
            End If
            If Not Val(Packing_Perc) = 0 Then
                I_Sno = I_Sno + 1
                DR11 = New Rectangle(MRight * 0.7, DR11.Top + DR11.Height, MRight * 0.3, LINE)
                DR12 = New Rectangle(DR11.Left, DR11.Top, DR11.Width * 0.5, LINE)
                DR13 = New Rectangle(DR12.Left + DR12.Width, DR12.Top, DR11.Width * 0.5, LINE)
                e.Graphics.DrawString("(+) Packing  :", F1, Brushes.Black, DR12, SF_RC)
                F1 = New Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Packing_Perc, Format_AmtWithPaise), F1, Brushes.Black, DR13, SF_RC)
                F1 = New Font(Font_Name, 8, FontStyle.Regular)
            End If
            If Not Val(Gen_Frt) = 0 Then
                I_Sno = I_Sno + 1
                DR11 = New Rectangle(MRight * 0.7, DR11.Top + DR11.Height, MRight * 0.3, LINE)
                DR12 = New Rectangle(DR11.Left, DR11.Top, DR11.Width * 0.5, LINE)
                DR13 = New Rectangle(DR12.Left + DR12.Width, DR12.Top, DR11.Width * 0.5, LINE)
                e.Graphics.DrawString("(+) Freight  :", F1, Brushes.Black, DR12, SF_RC)
                F1 = New Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Gen_Frt, Format_AmtWithPaise), F1, Brushes.Black, DR13, SF_RC)
                F1 = New Font(Font_Name, 8, FontStyle.Regular)
            End If
            If Not Val(Gen_ItemDisc_Perc) = 0 Then
                I_Sno = I_Sno + 1
                DR11 = New Rectangle(MRight * 0.7, DR11.Top + DR11.Height, MRight * 0.3, LINE)
                DR12 = New Rectangle(DR11.Left, DR11.Top, DR11.Width * 0.5, LINE)
                DR13 = New Rectangle(DR12.Left + DR12.Width, DR12.Top, DR11.Width * 0.5, LINE)
                e.Graphics.DrawString("(-) Item Dis :", F1, Brushes.Black, DR12, SF_RC)
                F1 = New Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Gen_ItemDisc_Perc, Format_AmtWithPaise), F1, Brushes.Black, DR13, SF_RC)
                F1 = New Font(Font_Name, 8, FontStyle.Regular)
            End If
            If Not Val(Gen_Disc2_Amt) = 0 Then
                I_Sno = I_Sno + 1
                DR11 = New Rectangle(MRight * 0.7, DR11.Top + DR11.Height, MRight * 0.3, LINE)
                DR12 = New Rectangle(DR11.Left, DR11.Top, DR11.Width * 0.5, LINE)
                DR13 = New Rectangle(DR12.Left + DR12.Width, DR12.Top, DR11.Width * 0.5, LINE)
                e.Graphics.DrawString("(-) I.Off Dis:", F1, Brushes.Black, DR12, SF_RC)
                F1 = New Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Gen_Disc2_Amt, Format_AmtWithPaise), F1, Brushes.Black, DR13, SF_RC)
                F1 = New Font(Font_Name, 8, FontStyle.Regular)
            End If
            If Not Val(Cash_Disc1_Amt) = 0 Then
                I_Sno = I_Sno + 1
                DR11 = New Rectangle(MRight * 0.7, DR11.Top + DR11.Height, MRight * 0.3, LINE)
                DR12 = New Rectangle(DR11.Left, DR11.Top, DR11.Width * 0.5, LINE)
                DR13 = New Rectangle(DR12.Left + DR12.Width, DR12.Top, DR11.Width * 0.5, LINE)
                e.Graphics.DrawString("(-) Cash Dis :", F1, Brushes.Black, DR12, SF_RC)
                F1 = New Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Cash_Disc1_Amt, Format_AmtWithPaise), F1, Brushes.Black, DR13, SF_RC)
                F1 = New Font(Font_Name, 8, FontStyle.Regular)
            End If
            If Not Val(Cash_Disc2_Amt) = 0 Then
                I_Sno = I_Sno + 1
                DR11 = New Rectangle(MRight * 0.7, DR11.Top + DR11.Height, MRight * 0.3, LINE)
                DR12 = New Rectangle(DR11.Left, DR11.Top, DR11.Width * 0.5, LINE)
                DR13 = New Rectangle(DR12.Left + DR12.Width, DR12.Top, DR11.Width * 0.5, LINE)
                e.Graphics.DrawString("(-) Offr Dis :", F1, Brushes.Black, DR12, SF_RC)
                F1 = New Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Cash_Disc2_Amt, Format_AmtWithPaise), F1, Brushes.Black, DR13, SF_RC)
                F1 = New Font(Font_Name, 8, FontStyle.Regular)
            End If
            If Not Val(Redeem_Amt) = 0 Then
                I_Sno = I_Sno + 1
                DR11 = New Rectangle(MRight * 0.7, DR11.Top + DR11.Height, MRight * 0.3, LINE)
                DR12 = New Rectangle(DR11.Left, DR11.Top, DR11.Width * 0.5, LINE)
                DR13 = New Rectangle(DR12.Left + DR12.Width, DR12.Top, DR11.Width * 0.5, LINE)
                e.Graphics.DrawString("(-) Loya Dis :", F1, Brushes.Black, DR12, SF_RC)
                F1 = New Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Redeem_Amt, Format_AmtWithPaise), F1, Brushes.Black, DR13, SF_RC)
                F1 = New Font(Font_Name, 8, FontStyle.Regular)
            End If
            ' The GST row always prints and is not counted in I_Sno.
            DR11 = New Rectangle(MRight * 0.7, DR11.Top + DR11.Height, MRight * 0.3, LINE)
            DR12 = New Rectangle(DR11.Left, DR11.Top, DR11.Width * 0.5, LINE)
            DR13 = New Rectangle(DR12.Left + DR12.Width, DR12.Top, DR11.Width * 0.5, LINE)

            Dim Gst_Title As String = ""
            ' Bill types 2, 5, 6 and 7 label the row IGst, matching the tax summary columns.
            If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Then
                Gst_Title = "IGst :"
            Else
                Gst_Title = "Gst :"
            End If
            ' Whether GST is shown as added "(+)" or included "Incl" depends on the first detail
            ' row's formula only. Dv_Dtl must therefore have at least one row here.
            If Prop_Print_A4_BasicAmt = 1 Or Val(Dv_Dtl(0)("Bill_Formula_Id").ToString & "") = 13 Then
                Gst_Title = "(+) " & Gst_Title
            Else
                Gst_Title = "Incl " & Gst_Title
            End If

            ' Basic-amount printing gives "(+) Gst :". Otherwise, a first row with formula 13 also
            ' gives "(+)", and any other first row gives "Incl Gst :".
            e.Graphics.DrawString(Gst_Title, F1, Brushes.Black, DR12, SF_RC)
            F1 = New Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Format(Gen_Vat_Amt, Format_AmtWithPaise), F1, Brushes.Black, DR13, SF_RC)
            F1 = New Font(Font_Name, 8, FontStyle.Regular)



            ' Cess and additional cess print as one combined amount, labelled "(+)" or "Incl" by
            ' the same rule as GST.
            If Not Val(Gen_Cess_Amt) = 0 Or Not Val(Gen_AddlCess_Amt) = 0 Then
                ' This row is counted in I_Sno like the optional rows above.
                I_Sno = I_Sno + 1
                DR11 = New Rectangle(MRight * 0.7, DR11.Top + DR11.Height, MRight * 0.3, LINE)
                DR12 = New Rectangle(DR11.Left, DR11.Top, DR11.Width * 0.5, LINE)
                DR13 = New Rectangle(DR12.Left + DR12.Width, DR12.Top, DR11.Width * 0.5, LINE)
                Gst_Title = "Cess :"
                If Prop_Print_A4_BasicAmt = 1 Or Val(Dv_Dtl(0)("Bill_Formula_Id").ToString & "") = 13 Then
                    Gst_Title = "(+) " & Gst_Title
                Else
                    Gst_Title = "Incl " & Gst_Title
                End If
                e.Graphics.DrawString(Gst_Title, F1, Brushes.Black, DR12, SF_RC)
                F1 = New Font(Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format((Gen_Cess_Amt + Gen_AddlCess_Amt), Format_AmtWithPaise), F1, Brushes.Black, DR13, SF_RC)
                F1 = New Font(Font_Name, 8, FontStyle.Regular)
            End If

            ' With no optional rows, Total, GST and Round Off take the first three lines of the
            ' totals column, and Net Amount takes the fourth.
            DR11 = New Rectangle(MRight * 0.7, DR11.Top + DR11.Height, MRight * 0.3, LINE)
            DR12 = New Rectangle(DR11.Left, DR11.Top, DR11.Width * 0.5, LINE)
            DR13 = New Rectangle(DR12.Left + DR12.Width, DR12.Top, DR11.Width * 0.5, LINE)
            ' Round Off always prints, even when it is zero.
            e.Graphics.DrawString("Round Off :", F1, Brushes.Black, DR12, SF_RC)
            F1 = New Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Format(Gen_RoundOff_Amt, Format_AmtWithPaise), F1, Brushes.Black, DR13, SF_RC)
            F1 = New Font(Font_Name, 8, FontStyle.Regular)

            ' ConvertNumberToWords on Cls_Amount_2_Words supplies the text drawn on the words
            ' line.
            Dim oAmt As New Cls_Amount_2_Words
            ' The amount in words sits on the left at the Round Off row and spans two lines. With
            ' the tax summary, it drops below the summary if the summary reaches further down.
            DR8 = New Rectangle(Left_Pos, DR11.Top, MRight * 0.7, LINE * 2)
            ' With the tax summary, T_Pos holds the summary's bottom. For example, a heading and
            ' two rates end 60 units below the footer rule, while Round Off sits 30 below it when
            ' there are no optional rows, so the words go at 60.
            If Prop_Print_Tax_Summary = 1 Then
                If T_Pos < DR11.Top Then T_Pos = DR11.Top
                DR8 = New Rectangle(Left_Pos, T_Pos, MRight * 0.7, LINE * 2)
            End If
            ' The words box is two lines tall and 70% wide, with the text left-aligned and
            ' vertically centred.
            e.Graphics.DrawString(oAmt.ConvertNumberToWords(Net_Amt, False), F1, Brushes.Black, DR8, SF_LC)


            DR11 = New Rectangle(MRight * 0.7, DR11.Top + DR11.Height, MRight * 0.3, LINE)
            DR12 = New Rectangle(DR11.Left, DR11.Top, DR11.Width * 0.5, LINE)
            DR13 = New Rectangle(DR12.Left + DR12.Width, DR12.Top, DR11.Width * 0.5, LINE)
            ' Net Amount is the last totals row and is drawn in 10 point bold.
            e.Graphics.DrawString("Net Amount :", F1, Brushes.Black, DR12, SF_RC)
            F1 = New Font(Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawString(Format(Net_Amt, Format_AmtWithPaise), F1, Brushes.Black, DR13, SF_RC)
            F1 = New Font(Font_Name, 8, FontStyle.Regular)

            If Prop_Print_Tax_Summary = 0 Then
                ' Without the tax summary, the closing rule sits at a fixed depth. For example,
                ' paper height 1169, two optional total rows and three messages give 1169 - 15 *
                ' (7 - 2 + 3) = 1049.
                T_Pos = (DirectCast(sender, PrintDocument).DefaultPageSettings.PaperSize.Height * ScaleFactor) - (LINE * (7 - I_Sno + Addl_Msgs))
            Else
                ' With the tax summary, the rule goes two lines below the amount in words. It is
                ' never placed above the fixed depth used when there is no summary.
                T_Pos = T_Pos + LINE * 2
                If T_Pos < (DirectCast(sender, PrintDocument).DefaultPageSettings.PaperSize.Height * ScaleFactor) - (LINE * (7 - I_Sno + Addl_Msgs)) Then
                    T_Pos = CInt(DirectCast(sender, PrintDocument).DefaultPageSettings.PaperSize.Height * ScaleFactor) - (LINE * (7 - I_Sno + Addl_Msgs))
                End If
            End If


            ' Everything after this rule (outstanding line, messages and signature) flows downward
            ' from T_Pos.
            e.Graphics.DrawLine(Pens.Gray, Left_Pos, T_Pos, MRight, T_Pos)


            ' This needs the setting and a row in Dv_CustOut_Pend. A zero outstanding prints no
            ' text but still adds 5 units and a second rule.
            If Prop_Pending_Outstanding And Dv_CustOut_Pend.Count > 0 Then
                If Val(Dv_CustOut_Pend(0)("out_Amt").ToString & "") <> 0 Then
                    ' LINE / 3 adds 5 units above and below the outstanding line.
                    T_Pos = T_Pos + LINE / 3
                    Print_Content = "Total Outstanding : " & Format(Val(Dv_CustOut_Pend(0)("out_Amt").ToString & ""), Format_AmtWithPaise)
                    DR1 = New Rectangle(Left_Pos, T_Pos, MRight, LINE)
                    e.Graphics.DrawString(Print_Content, New Font(Font_Name, 10, FontStyle.Bold), Brushes.Black, DR1, SF_LC)
                    T_Pos = T_Pos + LINE
                End If
                ' The closing 5 units and the rule are drawn whether or not an amount was printed.
                T_Pos = T_Pos + LINE / 3
                e.Graphics.DrawLine(Pens.Gray, Left_Pos, T_Pos, MRight, T_Pos)
            End If

            ' Each message goes one row below the previous one, starting one row below the last
            ' rule. The text is printed untrimmed.
            If Sales_Print_Ini.Message_1.Trim <> "" Then
                T_Pos = T_Pos + LINE
                DR1 = New Rectangle(Left_Pos, T_Pos, MRight, LINE)
                Print_Content = Sales_Print_Ini.Message_1
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR1, SF_LC)
            End If
            If Sales_Print_Ini.Message_2.Trim <> "" Then
                T_Pos = T_Pos + LINE
                DR1 = New Rectangle(Left_Pos, T_Pos, MRight, LINE)
                Print_Content = Sales_Print_Ini.Message_2
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR1, SF_LC)
            End If
            If Sales_Print_Ini.Message_3.Trim <> "" Then
                T_Pos = T_Pos + LINE
                DR1 = New Rectangle(Left_Pos, T_Pos, MRight, LINE)
                Print_Content = Sales_Print_Ini.Message_3
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR1, SF_LC)
            End If
            If Sales_Print_Ini.Message_4.Trim <> "" Then
                T_Pos = T_Pos + LINE
                DR1 = New Rectangle(Left_Pos, T_Pos, MRight, LINE)
                Print_Content = Sales_Print_Ini.Message_4
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR1, SF_LC)
            End If
            If Sales_Print_Ini.Message_5.Trim <> "" Then
                T_Pos = T_Pos + LINE
                DR1 = New Rectangle(Left_Pos, T_Pos, MRight, LINE)
                Print_Content = Sales_Print_Ini.Message_5
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR1, SF_LC)
            End If
            If Sales_Print_Ini.Message_6.Trim <> "" Then
                T_Pos = T_Pos + LINE
                DR1 = New Rectangle(Left_Pos, T_Pos, MRight, LINE)
                Print_Content = Sales_Print_Ini.Message_6
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR1, SF_LC)
            End If
            If Sales_Print_Ini.Message_7.Trim <> "" Then
                T_Pos = T_Pos + LINE
                DR1 = New Rectangle(Left_Pos, T_Pos, MRight, LINE)
                Print_Content = Sales_Print_Ini.Message_7
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR1, SF_LC)
            End If
            If Sales_Print_Ini.Message_8.Trim <> "" Then
                T_Pos = T_Pos + LINE
                DR1 = New Rectangle(Left_Pos, T_Pos, MRight, LINE)
                Print_Content = Sales_Print_Ini.Message_8
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR1, SF_LC)
            End If
            If Sales_Print_Ini.Message_9.Trim <> "" Then
                T_Pos = T_Pos + LINE
                DR1 = New Rectangle(Left_Pos, T_Pos, MRight, LINE)
                Print_Content = Sales_Print_Ini.Message_9
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR1, SF_LC)
            End If
            If Sales_Print_Ini.Message_10.Trim <> "" Then
                T_Pos = T_Pos + LINE
                DR1 = New Rectangle(Left_Pos, T_Pos, MRight, LINE)
                Print_Content = Sales_Print_Ini.Message_10
                e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR1, SF_LC)
            End If

            Print_Content = "Authorised Signatory"
            ' This is drawn right-aligned into whichever DR1 was set last, so it shares the row of
            ' the last message when there is one.
            e.Graphics.DrawString(Print_Content, F1, Brushes.Black, DR1, SF_RC)

            ' The loop runs Bottom_Skip + 1 times. For example, Bottom_Skip 2 adds 45 units of
            ' bottom space.
            For n As Integer = 0 To Sales_Print_Ini.Bottom_Skip
                T_Pos = T_Pos + LINE
            Next
            e.Graphics.DrawString("", F1, Brushes.Black, Left_Pos, T_Pos)

            ' PC_Height is the lowest position drawn on this page plus one line.
            PC_Height = T_Pos + LINE

        Catch ex As Exception
            ' After an error, the page still prints whatever was drawn before it.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_07", ex, "", MsgBoxStyle.Critical)
        Finally
            ' The sub-line fonts are still Nothing if an error happened before they were created,
            ' hence the checks.
            If F1_Sub_Bold IsNot Nothing Then F1_Sub_Bold.Dispose()
            If F1_Sub_Italic IsNot Nothing Then F1_Sub_Italic.Dispose()
        End Try
    End Sub

#End Region

End Class
