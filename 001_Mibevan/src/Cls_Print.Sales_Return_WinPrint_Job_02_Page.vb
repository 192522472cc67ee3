' Draws one page of a sales-return credit note as a PrintPage handler. Layout settings come from
' ModPrintVariables.SalesRet_Print_Ini, company details from the Prop_ properties, and document
' data from Dv_Head, Dv_Cust and Dv_Dtl plus their lookup views. Every page gets the company
' header, the customer and credit-note blocks and the item grid heading. Item rows then run from
' More_Page_CurRow until the reserved footer area is reached. On overflow the handler saves
' More_Page_CurRow and More_Page_Sno, sets HasMorePages and returns, so the next call resumes at
' that row. Only the page that finishes the rows draws totals, tax summary, messages, signature
' and QR code, then sets PC_Height.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports RawPrint
Imports Bp_Panel.O_Panel
Imports Bp_Panel.O_Panel.PANEL_LIST

Partial Public Class Cls_Print

#Region "08/10/2019 Sales Return Print"

    ''' <summary>
    ''' sender is cast to PrintDocument to read orientation and paper size, so the handler only
    ''' works when attached to a PrintDocument's PrintPage event. The first serial number on a page
    ''' is More_Page_Sno + 1 and the first detail row is More_Page_CurRow, so both values must be
    ''' set by the caller before the first page of a job.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_Return_WinPrint_Job_02(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)

        ' Orientation decides two things. It decides whether headerwidth is scaled by Pen_Width,
        ' and whether a cut-sheet credit-note detail block uses the 45/55 label/value split
        ' instead of 55/45.
        Dim Is_Landscape As Boolean = CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.Landscape

        Dim Funct_Result As String
        Dim J As Integer
        Dim SNo As Integer

        ' Max_No_Of_Decimal only grows, and only from the rows printed in this call. The
        ' total-quantity line on the final page therefore uses the widest decimal count seen among
        ' that page's rows.
        Dim No_Of_Decimal As Integer, Max_No_Of_Decimal As Integer = 0

        Dim Desc As String
        Dim Item_Note As String = String.Empty
        Dim Note_Str As String

        Dim Item_Code As Long
        Dim Qty As String

        Dim Mrp As Double
        Dim Total_Amt As Double

        Dim Total_Bill_Amount As Double
        Dim Total_Tax_Amount As Double
        Dim Total_Discount_Amount As Double
        Dim Total_Gross_Amount As Double

        Dim Free_Pcs As Double
        Dim Cur_Pcs As Double
        Dim Bat_Rate As Double
        Dim Gross_Amt_Dbl As Double

        Dim Cls_Desc As String

        Dim Item_Disc_Perc As Double
        Dim Item_Disc_Amt As Double
        Dim Item_Disc_Perc2 As Double

        Dim VAT_Perc As Double
        Dim VAT_Amt As Double

        Dim TempVar As Integer

        Dim Variant_Id As String

        Dim Item_Dis_Amt As Double

        Dim Amt_2_Words As Cls_Amount_2_Words

        Dim SCount As Integer
        Dim Serial_Imei As String, Serial_Battery As String, Serial_Charger As String, Serial_Serial As String
        Dim Cess_Perc As Double, Cess_Amt As Double, Cess_Rate As Double

        Dim Total_Qty As Double
        Dim Tot_Cess_Amt As Double, Tot_AddlCess_Amt As Double
        Dim Tcs_Amt As Double = 0, Packing_Chrg As Double = 0, Delivery_Chrg As Double = 0, Round_Off_Amt As Double, Loya_Disc_Amt As Double = 0

        Dim Page_Height As Integer

        Dim Row_Count As Integer = 0

        ' AN2, AN3 and AN4 are each read from header discount columns. Each one prints its own
        ' deduction line in the totals block only when it is nonzero.
        Dim AN1 As Double, AN2 As Double, AN3 As Double, AN4 As Double

        ' Printable width. Every column width, the 37% and 60% offsets and the right-hand totals
        ' block are computed from this value.
        Dim headerwidth As Integer = e.MarginBounds.Width
        Dim Start_Left = 0
        Dim Start_Top = 0
        ' Base row height of 15 units. It is enlarged 2.5 times for the grid heading and restored
        ' afterwards, and every reserved-footer calculation multiplies it by TempVar.
        Dim Row_Default_Height = 15

        ' sf draws left-aligned, sf1 right-aligned and sf2 centred text; all three centre text
        ' vertically in its rectangle.
        Dim sf As New StringFormat
        Dim sf1 As New StringFormat
        Dim sf2 As New StringFormat

        Dim r1, r2, r3, r4, r5, r6, r7, r8, r9, r10, r11, r12 As Rectangle
        Dim r13 As New Rectangle
        Dim r14 As New Rectangle
        Dim r15, r16, r17, r18 As Rectangle

        Dim Temp_B_Series_Yes_No As Boolean
        Dim Font_FaceName As String = "Verdana"
        Dim Font_Size, BillNo_Font As Font

        Dim Pen_Width As Double = 1

        Dim bit_ReportName As Image


        ' Pen_Width works here as a scale factor for page size: 1 normally, 0.5 for A4 cut sheets.
        If Prop_Print_A4Cut_Sheet = True Then Pen_Width = 0.5

        Page_Height = CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * Pen_Width
        ' Layout height is the margin height times Pen_Width. For example, a margin height of 1000
        ' gives 1000 normally and 500 on a cut sheet.
        Page_Height = e.MarginBounds.Height * Pen_Width

        ' In landscape only the width is scaled; Page_Height goes back to the unscaled margin
        ' height.
        If Is_Landscape = True Then
            headerwidth = e.MarginBounds.Width * Pen_Width
            Page_Height = e.MarginBounds.Height
        End If

        Dim Font_Name As String = Font_FaceName : Dim Font_Size_Value As Integer = 8 : Dim Font_Style As Boolean = False

        sf.Alignment = StringAlignment.Near
        sf.LineAlignment = StringAlignment.Center

        sf1.Alignment = StringAlignment.Far
        sf1.LineAlignment = StringAlignment.Center

        sf2.Alignment = StringAlignment.Center
        sf2.LineAlignment = StringAlignment.Center

        Try
            ' Row_Count starts at 5 and gains one for each non-blank footer message, so two
            ' messages give 7. It feeds TempVar, which sizes the footer area kept free below the
            ' item grid.
            Row_Count = 5

            If ModPrintVariables.SalesRet_Print_Ini.Message_1.Trim <> "" Then Row_Count += 1
            If ModPrintVariables.SalesRet_Print_Ini.Message_2.Trim <> "" Then Row_Count += 1
            If ModPrintVariables.SalesRet_Print_Ini.Message_3.Trim <> "" Then Row_Count += 1
            If ModPrintVariables.SalesRet_Print_Ini.Message_4.Trim <> "" Then Row_Count += 1
            If ModPrintVariables.SalesRet_Print_Ini.Message_5.Trim <> "" Then Row_Count += 1
            If ModPrintVariables.SalesRet_Print_Ini.Message_6.Trim <> "" Then Row_Count += 1
            If ModPrintVariables.SalesRet_Print_Ini.Message_7.Trim <> "" Then Row_Count += 1
            If ModPrintVariables.SalesRet_Print_Ini.Message_8.Trim <> "" Then Row_Count += 1
            If ModPrintVariables.SalesRet_Print_Ini.Message_9.Trim <> "" Then Row_Count += 1
            If ModPrintVariables.SalesRet_Print_Ini.Message_10.Trim <> "" Then Row_Count += 1

            ' Called before anything else is drawn, so every later DrawString and DrawLine paints
            ' over its result.
            Call Fill_Printpage_White(sender, e)

            ' The outer border starts 3 units above the configured company-name top so the name
            ' sits inside the frame.
            Start_Top = ModPrintVariables.SalesRet_Print_Ini.CompName_Top - 3

            ' Full-page border rectangle, drawn with a black pen of width 1.
            r1 = New Rectangle(Start_Left, Start_Top, headerwidth, Page_Height + 2)

            Dim pen1 As New Pen(Color.Gray, 1)
            With pen1
                .DashStyle = Drawing2D.DashStyle.Solid
                .Color = Color.Black
                e.Graphics.DrawRectangle(pen1, r1)
            End With

            ' An optional logo is loaded from the configured file path, drawn, and disposed
            ' straight away. A bad path raises an exception that the Catch at the end reports.
            If ModPrintVariables.SalesRet_Print_Ini.Image <> String.Empty Then
                bit_ReportName = Image.FromFile(ModPrintVariables.SalesRet_Print_Ini.Image)
                ' Zero width means the logo stretches from Image_Left to the right edge of
                ' headerwidth; zero height means 50 units.
                r1 = New Rectangle(ModPrintVariables.SalesRet_Print_Ini.Image_Left, ModPrintVariables.SalesRet_Print_Ini.Image_Top, IIf(ModPrintVariables.SalesRet_Print_Ini.Image_Width <> 0, ModPrintVariables.SalesRet_Print_Ini.Image_Width, headerwidth - ModPrintVariables.SalesRet_Print_Ini.Image_Left), IIf(ModPrintVariables.SalesRet_Print_Ini.Image_Height <> 0, ModPrintVariables.SalesRet_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(bit_ReportName, r1)
                bit_ReportName.Dispose()
            End If

            Funct_Result = ""
            Funct_Result = Prop_CompName ' compname

            ' A CompName_Top of -999 blanks the company name text. The rectangle is still built
            ' from that top value.
            If ModPrintVariables.SalesRet_Print_Ini.CompName_Top = -999 Then Funct_Result = ""


            ' Bold is the default; the font switches to regular only when CompName_Font_Bold is
            ' exactly 0. The same rule applies to both address lines below.
            Font_Size = New Font(ModPrintVariables.SalesRet_Print_Ini.CompName_Font_Name, ModPrintVariables.SalesRet_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If ModPrintVariables.SalesRet_Print_Ini.CompName_Font_Bold = 0 Then Font_Size = New Font(ModPrintVariables.SalesRet_Print_Ini.CompName_Font_Name, ModPrintVariables.SalesRet_Print_Ini.CompName_Font_Size, FontStyle.Regular)

            ' A zero width is written back into the shared print settings as headerwidth minus the
            ' left offset. Later pages and later calls therefore see that computed width instead
            ' of 0.
            If ModPrintVariables.SalesRet_Print_Ini.CompName_Width = 0 Then ModPrintVariables.SalesRet_Print_Ini.CompName_Width = headerwidth - ModPrintVariables.SalesRet_Print_Ini.CompName_Left
            r1 = New Rectangle(ModPrintVariables.SalesRet_Print_Ini.CompName_Left, ModPrintVariables.SalesRet_Print_Ini.CompName_Top, ModPrintVariables.SalesRet_Print_Ini.CompName_Width, ModPrintVariables.SalesRet_Print_Ini.CompName_Height)

            ' Alignment uses only the first letter of the setting, case-insensitively. "L..." is
            ' left, "R..." is right, and anything else, including blank, is centred.
            If Mid(ModPrintVariables.SalesRet_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r1, sf)
            ElseIf Mid(ModPrintVariables.SalesRet_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r1, sf1)
            Else
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r1, sf2)
            End If

            'Ph
            Funct_Result = "Ph:" & Prop_CompPhone.Trim & Microsoft.VisualBasic.Space(1)
            ' The phone number is drawn right-aligned inside the same rectangle as the company
            ' name, so both share one line. It is blank when no phone is set.
            If Prop_CompPhone.Trim = "" Then Funct_Result = ""
            e.Graphics.DrawString(Funct_Result, New Font(Font_FaceName, 8, FontStyle.Regular), Brushes.Black, r1, sf1)


            Font_Size = New Font(ModPrintVariables.SalesRet_Print_Ini.CompAddr1_Font_Name, ModPrintVariables.SalesRet_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If ModPrintVariables.SalesRet_Print_Ini.CompAddr1_Font_Bold = 0 Then Font_Size = New Font(ModPrintVariables.SalesRet_Print_Ini.CompAddr1_Font_Name, ModPrintVariables.SalesRet_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)

            'place
            Funct_Result = Prop_CompAddr
            If ModPrintVariables.SalesRet_Print_Ini.CompAddr1_Width = 0 Then ModPrintVariables.SalesRet_Print_Ini.CompAddr1_Width = headerwidth - ModPrintVariables.SalesRet_Print_Ini.CompAddr1_Left
            r1 = New Rectangle(ModPrintVariables.SalesRet_Print_Ini.CompAddr1_Left, ModPrintVariables.SalesRet_Print_Ini.CompAddr1_Top, ModPrintVariables.SalesRet_Print_Ini.CompAddr1_Width, ModPrintVariables.SalesRet_Print_Ini.CompAddr1_Height)

            If Mid(ModPrintVariables.SalesRet_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r1, sf)
            ElseIf Mid(ModPrintVariables.SalesRet_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r1, sf1)
            Else
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r1, sf2)
            End If

            ' City
            Font_Size = New Font(ModPrintVariables.SalesRet_Print_Ini.CompAddr2_Font_Name, ModPrintVariables.SalesRet_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If ModPrintVariables.SalesRet_Print_Ini.CompAddr2_Font_Bold = 0 Then Font_Size = New Font(ModPrintVariables.SalesRet_Print_Ini.CompAddr2_Font_Name, ModPrintVariables.SalesRet_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)

            ' Place, city and pin are joined with single spaces after trimming; an empty part
            ' leaves a doubled or trailing space.
            Funct_Result = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim

            If ModPrintVariables.SalesRet_Print_Ini.CompAddr2_Width = 0 Then ModPrintVariables.SalesRet_Print_Ini.CompAddr2_Width = headerwidth - ModPrintVariables.SalesRet_Print_Ini.CompAddr2_Left
            r1 = New Rectangle(ModPrintVariables.SalesRet_Print_Ini.CompAddr2_Left, ModPrintVariables.SalesRet_Print_Ini.CompAddr2_Top, ModPrintVariables.SalesRet_Print_Ini.CompAddr2_Width, ModPrintVariables.SalesRet_Print_Ini.CompAddr2_Height)

            If Mid(ModPrintVariables.SalesRet_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r1, sf)
            ElseIf Mid(ModPrintVariables.SalesRet_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r1, sf1)
            Else
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r1, sf2)
            End If

            If Prop_CompEmail.Trim <> "" Then
                Funct_Result = Prop_CompEmail.Trim
                r1 = New Rectangle(Start_Left, r1.Top + r1.Height, headerwidth, r1.Height)
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r1, sf2)
            End If


            Start_Left = 0
            Start_Top = r1.Y

            Font_Size = New Font(Font_FaceName, 8, FontStyle.Regular)
            Funct_Result = "GSTIN : " & Prop_CompTin.Trim
            If Prop_CompTin.Trim = "" Then Funct_Result = ""

            ' GSTIN text is blanked when no tax number is set or when VAT details are turned off;
            ' the row space is still used.
            If Prop_Print_Vat_Details = False Then Funct_Result = ""
            Start_Top = Start_Top + Row_Default_Height
            r1 = New Rectangle(Start_Left, Start_Top, headerwidth, Row_Default_Height)
            e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r1, sf2)

            ' The three copy labels sit in the right 30% of the width. They are stacked upward:
            ' Triplicate on the GSTIN row, Duplicate one row above, Original two rows above.
            Funct_Result = "☐ Triplicate for Supplier"
            r1 = New Rectangle(headerwidth - (headerwidth * 0.3), Start_Top, headerwidth * 0.3, Row_Default_Height)
            e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r1, sf)

            Funct_Result = "☐ Duplicate for Supplier by Transporter"
            r1 = New Rectangle(r1.Left, r1.Top - r1.Height, r1.Width, r1.Height)
            e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r1, sf)

            Funct_Result = "☐ Original for Receipient"
            r1 = New Rectangle(r1.Left, r1.Top - r1.Height, r1.Width, r1.Height)
            e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r1, sf)

            ' A black rule just under the GSTIN row separates the company header from the title.
            e.Graphics.DrawLine(Pens.Black, Start_Left, Start_Top + Row_Default_Height, headerwidth, Start_Top + Row_Default_Height)

            'Credit Note
            Start_Top = Start_Top + Row_Default_Height * 1.5

            ' Title row placed 1.5 rows below the GSTIN row, centred in Verdana 10 bold.
            Funct_Result = "Credit Note"
            ' The "(Duplicate)" suffix needs both flags: Prop_Duplicate must be True and
            ' Prop_Print_A4_Duplicate must evaluate to 1.
            If Prop_Duplicate = True And Val(Prop_Print_A4_Duplicate) = 1 Then Funct_Result = Funct_Result & " (Duplicate)"
            r1 = New Rectangle(Start_Left, Start_Top, headerwidth, Row_Default_Height)
            e.Graphics.DrawString(Funct_Result, New Font("Verdana", 10, FontStyle.Bold), Brushes.Black, r1, sf2)

            Start_Top = Start_Top + Row_Default_Height * 1.5

            e.Graphics.DrawLine(Pens.Gray, Start_Left, Start_Top, headerwidth, Start_Top)

            r1 = New Rectangle(Start_Left, Start_Top, headerwidth * 0.6, Row_Default_Height)

            Dim pen2 As New Pen(Color.Gray, 1)
            With pen2
                .DashStyle = Drawing2D.DashStyle.Solid
                .Color = Color.Black
                e.Graphics.FillRectangle(pen2.Brush, r1)
            End With

            Funct_Result = "Customer Details"
            e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.White, r1, sf)

            ' Customer rows start 3 units below the band.
            Start_Top = Start_Top + (Row_Default_Height + 3)

            ' r2 is the full left block row. r3 is the label cell (20% of it) and r4 the value
            ' cell (80%) right after the label.
            r2 = New Rectangle(Start_Left, Start_Top, headerwidth * 0.6, Row_Default_Height)
            r3 = New Rectangle(r2.Left, r2.Top, r2.Width * 0.2, r2.Height)

            Funct_Result = "Name"
            Font_Size = New Font(Font_FaceName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r3, sf)

            ' Customer values come from the first row of Dv_Cust only. When Dv_Cust is empty, only
            ' the labels are drawn.
            If Dv_Cust.Count > 0 Then
                r4 = New Rectangle(r3.Left + r3.Width, r3.Top, r2.Width * 0.8, r3.Height)
                Funct_Result = Dv_Cust.Item(0).Item("Cust_Name").ToString
                Font_Size = New Font(Font_FaceName, 8, FontStyle.Bold)
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r4, sf)
            End If

            r3 = New Rectangle(r3.Left, r3.Top + r3.Height, r3.Width, r3.Height)
            Funct_Result = "Address"
            Font_Size = New Font(Font_FaceName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r3, sf)

            ' r4 advances only when a customer exists, while r3 advances for every label. The two
            ' stay on the same rows only when Dv_Cust has a row.
            If Dv_Cust.Count > 0 Then
                r4 = New Rectangle(r4.Left, r4.Top + r4.Height, r4.Width, r4.Height)
                Funct_Result = Dv_Cust.Item(0).Item("Cust_Address_1").ToString
                Font_Size = New Font(Font_FaceName, 8, FontStyle.Bold)
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r4, sf)

            End If


            ' Second address line with a blank label. It is skipped entirely without a customer,
            ' so Place then follows Address directly.
            If Dv_Cust.Count > 0 Then

                r3 = New Rectangle(r3.Left, r3.Top + r3.Height, r3.Width, r3.Height)
                Funct_Result = ""
                Font_Size = New Font(Font_FaceName, 8, FontStyle.Regular)
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r3, sf)

                r4 = New Rectangle(r4.Left, r4.Top + r4.Height, r4.Width, r4.Height)
                Funct_Result = Dv_Cust.Item(0).Item("Cust_Address_2").ToString
                Font_Size = New Font(Font_FaceName, 8, FontStyle.Bold)
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r4, sf)
            End If

            r3 = New Rectangle(r3.Left, r3.Top + r3.Height, r3.Width, r3.Height)
            Funct_Result = "Place"
            Font_Size = New Font(Font_FaceName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r3, sf)

            If Dv_Cust.Count > 0 Then
                r4 = New Rectangle(r4.Left, r4.Top + r4.Height, r4.Width, r4.Height)
                Funct_Result = Dv_Cust.Item(0).Item("Cust_Place").ToString
                Font_Size = New Font(Font_FaceName, 8, FontStyle.Bold)
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r4, sf)
            End If

            r3 = New Rectangle(r3.Left, r3.Top + r3.Height, r3.Width, r3.Height)
            Funct_Result = "City"
            Font_Size = New Font(Font_FaceName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r3, sf)

            If Dv_Cust.Count > 0 Then
                r4 = New Rectangle(r4.Left, r4.Top + r4.Height, r4.Width, r4.Height)
                Funct_Result = Dv_Cust.Item(0).Item("Cust_City").ToString
                ' A non-empty pin code is appended after a comma, e.g. "Chennai, 600001".
                If Dv_Cust.Item(0).Item("Cust_PinCode").ToString <> String.Empty Then Funct_Result = Funct_Result & ", " & Dv_Cust.Item(0).Item("Cust_PinCode").ToString
                Font_Size = New Font(Font_FaceName, 8, FontStyle.Bold)
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r4, sf)
            End If

            ' The left label and value x positions are saved because the next cells move to the
            ' middle of the page and must come back.
            Dim Xr, Xr1 As Integer
            Xr = r3.Left : Xr1 = r4.Left

            ' Payment goes on the City row, 37% across the width, with its value starting 80 units
            ' further right.
            r3 = New Rectangle(r1.Left + (headerwidth * 0.37), r3.Top, r3.Width, r3.Height)
            Funct_Result = "Payment"
            Font_Size = New Font(Font_FaceName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r3, sf)

            r4 = New Rectangle(r3.Left + 80, r3.Top, r4.Width, r4.Height)
            ' Payment code mapping: CR or DU prints CREDIT, CC prints CARD, CO prints COUPON, and
            ' any other code, including blank, prints CASH.
            If Trim(Dv_Head.Item(0).Item("SalRet_Paym_Type").ToString & "") = "CR" Or Trim(Dv_Head.Item(0).Item("SalRet_Paym_Type").ToString & "") = "DU" Then
                Funct_Result = "CREDIT"
            ElseIf Trim(Dv_Head.Item(0).Item("SalRet_Paym_Type").ToString & "") = "CC" Then
                Funct_Result = "CARD"
            ElseIf Trim(Dv_Head.Item(0).Item("SalRet_Paym_Type").ToString & "") = "CO" Then
                Funct_Result = "COUPON"
            Else
                Funct_Result = "CASH"
            End If
            Font_Size = New Font(Font_FaceName, 8, FontStyle.Bold)
            e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r4, sf)

            ' Back to the saved left columns, so the GSTIN row lands under City.
            r3 = New Rectangle(Xr, r3.Top, r3.Width, r3.Height)
            r4 = New Rectangle(Xr1, r3.Top, r4.Width, r4.Height)

            If Dv_Cust.Count > 0 Then
                r3 = New Rectangle(r3.Left, r3.Top + r3.Height, r3.Width, r3.Height)
                Funct_Result = "GSTIN"
                Font_Size = New Font(Font_FaceName, 8, FontStyle.Regular)
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r3, sf)

                r4 = New Rectangle(r4.Left, r4.Top + r4.Height, r4.Width, r4.Height)
                Funct_Result = Dv_Cust.Item(0).Item("Cust_Gst_Number").ToString
                Font_Size = New Font(Font_FaceName, 8, FontStyle.Bold)
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r4, sf)

                ' State Code shares the GSTIN row, again at 37% of the width with the value 80
                ' units to its right.
                r3 = New Rectangle(r1.Left + (headerwidth * 0.37), r3.Top, r3.Width, r3.Height)
                Funct_Result = "State Code"
                Font_Size = New Font(Font_FaceName, 8, FontStyle.Regular)
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r3, sf)

                r4 = New Rectangle(r3.Left + 80, r3.Top, r4.Width, r4.Height)
                Funct_Result = Dv_Cust.Item(0).Item("Cust_State_Code").ToString
                Font_Size = New Font(Font_FaceName, 8, FontStyle.Bold)
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r4, sf)

            End If

            ' With e-invoice data, an IRN row follows the last left row. Its value spans from the
            ' end of the label cell to the right edge.
            If Dv_EInvoice.Count > 0 Then
                r3 = New Rectangle(r1.Left, r3.Top + r3.Height, r3.Width, r3.Height)
                Funct_Result = "IRN : "
                Font_Size = New Font(Font_FaceName, 8, FontStyle.Regular)
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r3, sf)

                r4 = New Rectangle(r3.Left + r3.Width, r4.Top + r4.Height, headerwidth - r3.Width, r4.Height)
                Funct_Result = Dv_EInvoice.Item(0).Item("IRN").ToString
                Font_Size = New Font(Font_FaceName, 8, FontStyle.Bold)
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r4, sf)

            End If


            ' The item grid starts 3 units below the last left-hand row. The right-hand detail
            ' block below is not part of this calculation.
            Start_Top = r3.Top + r3.Height + 3

            ' Right-hand black band covering the remaining 40% of the width on the same row as the
            ' customer band.
            r1 = New Rectangle(r1.Left + r1.Width, r1.Top, headerwidth - r1.Width, r1.Height)

            Dim pen3 As New Pen(Color.Gray, 1)
            With pen3
                .DashStyle = Drawing2D.DashStyle.Solid
                .Color = Color.Black
                e.Graphics.FillRectangle(pen3.Brush, r1)
            End With

            Funct_Result = "Credit Note Details"

            Font_Size = New Font(Font_FaceName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.White, r1, sf1)

            ' r2 becomes the right part of the first customer row. Labels take 55% of it and
            ' values 45%; landscape cut sheets use 45% and 55% instead.
            r2 = New Rectangle(r2.Left + r2.Width, r2.Top, headerwidth - r2.Width, r2.Height)
            r3 = New Rectangle(r2.Left, r2.Top, r2.Width * 0.55, r2.Height)

            If Is_Landscape = True And Prop_Print_A4Cut_Sheet = True Then r3 = New Rectangle(r2.Left, r2.Top, r2.Width * 0.45, r2.Height)

            Funct_Result = "Date"
            Font_Size = New Font(Font_FaceName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r3, sf1)

            r4 = New Rectangle(r3.Left + r3.Width, r3.Top, r2.Width * 0.45, r3.Height)
            If Is_Landscape = True And Prop_Print_A4Cut_Sheet = True Then r4 = New Rectangle(r3.Left + r3.Width, r3.Top, r2.Width * 0.55, r3.Height)

            ' Return date printed as day/month/year.
            Funct_Result = Format(Dv_Head.Item(0).Item("SalRet_Date"), "dd/MM/yyyy")
            Font_Size = New Font(Font_FaceName, 8, FontStyle.Bold)
            e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r4, sf1)

            r3 = New Rectangle(r3.Left, r3.Top + r3.Height, r3.Width, r3.Height)
            Funct_Result = "Number"
            Font_Size = New Font(Font_FaceName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r3, sf1)

            r4 = New Rectangle(r4.Left, r4.Top + r4.Height, r4.Width, r4.Height)
            ' The default document number is Ctr_Code, a slash, then prefix and reference joined.
            ' For example, C1, SR and 25 give "C1/SR25".
            Funct_Result = Trim(Dv_Head.Item(0).Item("Ctr_Code").ToString) & "/" & Trim(Dv_Head.Item(0).Item("SalRet_Prefix").ToString) & Dv_Head.Item(0).Item("SalRet_Ref_No").ToString
            Font_Size = New Font(Font_FaceName, 8, FontStyle.Bold)

            ' Two optional settings override the number. Print_Head_BillNo changes only the font.
            ' Print_Head_CtrBillNo replaces the text with Ctr_Code/Ref_No without the prefix and
            ' sets its own font. It runs second, so its font wins when both are on.
            With ModPrintVariables.SalesRet_Print_Ini

                BillNo_Font = Font_Size

                If Val(.Print_Head_BillNo(.Print)) = 1 Then
                    Font_Name = .Print_Head_BillNo(.FontName)
                    ' An empty configured font name falls back to Verdana.
                    If Font_Name = String.Empty Then Font_Name = Font_FaceName

                    Font_Size_Value = Val(.Print_Head_BillNo(.FontSize))
                    ' A size that is zero, negative or non-numeric (Val gives 0) falls back to 8.
                    If Font_Size_Value <= 0 Then Font_Size_Value = 8
                    Font_Style = IIf(Val(.Print_Head_BillNo(.FontBold)) = 0, False, True)

                    Dim tmpStyle As FontStyle = FontStyle.Regular
                    If Font_Style = True Then tmpStyle = FontStyle.Bold

                    BillNo_Font = New Font(Font_Name, Font_Size_Value, tmpStyle)
                End If

                If Val(.Print_Head_CtrBillNo(.Print)) = 1 Then
                    Funct_Result = Trim(Dv_Head.Item(0).Item("Ctr_Code").ToString) & "/" & Trim(Dv_Head.Item(0).Item("SalRet_Ref_No").ToString)
                    Font_Name = .Print_Head_CtrBillNo(.FontName)
                    If Font_Name = String.Empty Then Font_Name = Font_FaceName

                    Font_Size_Value = Val(.Print_Head_CtrBillNo(.FontSize))
                    If Font_Size_Value <= 0 Then Font_Size_Value = 8
                    Font_Style = IIf(Val(.Print_Head_CtrBillNo(.FontBold)) = 0, False, True)

                    Dim tmpStyle As FontStyle = FontStyle.Regular
                    If Font_Style = True Then tmpStyle = FontStyle.Bold

                    BillNo_Font = New Font(Font_Name, Font_Size_Value, tmpStyle)
                End If

            End With
            Font_Size = New Font(Font_FaceName, 8, FontStyle.Regular)
            ' The number is drawn with BillNo_Font: the default bold 8 unless one of the overrides
            ' replaced it.
            e.Graphics.DrawString(Funct_Result, BillNo_Font, Brushes.Black, r4, sf1)

            r3 = New Rectangle(r3.Left, r3.Top + r3.Height, r3.Width, r3.Height)
            Funct_Result = "Amount"
            Font_Size = New Font(Font_FaceName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r3, sf1)

            r4 = New Rectangle(r4.Left, r4.Top + r4.Height, r4.Width, r4.Height)
            ' Net amount of the return, formatted with Format_AmtWithPaise.
            Funct_Result = Format(Val(Dv_Head.Item(0).Item("SalRet_Net_Amt").ToString), Format_AmtWithPaise)
            Font_Size = New Font(Font_FaceName, 8, FontStyle.Bold)
            e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r4, sf1)


            r3 = New Rectangle(r3.Left, r3.Top + r3.Height, r3.Width, r3.Height)
            Funct_Result = "State"
            Font_Size = New Font(Font_FaceName, 8, FontStyle.Regular)

            e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r3, sf1)

            r4 = New Rectangle(r4.Left, r4.Top + r4.Height, r4.Width, r4.Height)
            Funct_Result = ""
            ' The state name is found by looking up Cfg_State_code in Dv_State. A negative index
            ' means no match, and the value is then left blank.
            SCount = Dv_State.Find(Cfg_State_code)
            If SCount < 0 Then
                Funct_Result = ""
            Else
                Funct_Result = Dv_State(SCount).Item("State_Name").ToString
            End If
            Font_Size = New Font(Font_FaceName, 8, FontStyle.Bold)
            e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r4, sf1)

            r3 = New Rectangle(r3.Left, r3.Top + r3.Height, r3.Width, r3.Height)
            Funct_Result = "State Code"
            Font_Size = New Font(Font_FaceName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r3, sf1)

            r4 = New Rectangle(r4.Left, r4.Top + r4.Height, r4.Width, r4.Height)
            Funct_Result = Cfg_State_code
            Font_Size = New Font(Font_FaceName, 8, FontStyle.Bold)
            e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r4, sf1)

            r3 = New Rectangle(r3.Left, r3.Top + r3.Height, r3.Width, r3.Height)
            Funct_Result = "PO.No"
            Font_Size = New Font(Font_FaceName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r3, sf1)

            r4 = New Rectangle(r4.Left, r4.Top + r4.Height, r4.Width, r4.Height)
            ' PO.No always prints an empty value, in a 7-point font.
            Funct_Result = ""
            Font_Size = New Font(Font_FaceName, 7, FontStyle.Regular)
            e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r4, sf1)

            ' Column widths in print units. Their names do not match what the columns show. Qty_qt
            ' holds the HSN column, Mrp_tot the quantity, Rate the MRP, Cs1 the rate, Cs2 the
            ' discount and Cs3 the taxable value. Cs4 and Cs5 are the rate/amount widths of each
            ' tax pair, Item_No_Wth the cess rate and Dis_qt the line amount.
            Dim S_No As Double = 0
            Dim Item_Descrip As Double = 0
            Dim Qty_qt As Double = 0
            Dim Mrp_tot As Double = 0
            Dim Rate As Double = 0
            Dim Cs2 As Double = 0
            Dim Cs1 As Double = 0

            Dim Cs3 As Integer = 0
            Dim Cs4 As Integer = 0
            Dim Cs5 As Integer = 0

            Dim Dis_qt As Double = 0

            Dim Item_No_Wth As Integer = 0

            S_No = 30
            Qty_qt = 60
            Mrp_tot = 35
            Rate = 50

            ' When the header has cess, the tax columns narrow and a 40-unit cess rate column is
            ' added.
            If Val(Dv_Head.Item(0).Item("SalRet_cess_Amt")) > 0 Then

                Cs1 = 50
                Cs2 = 35
                Cs3 = 55
                Cs4 = 40
                Cs5 = 40

                Item_No_Wth = 40

                Dis_qt = 60

            Else
                Cs1 = 50
                Cs2 = 50
                Cs3 = 60
                Cs4 = 40
                Cs5 = 50

                Dis_qt = 60

            End If

            ' Description takes whatever width remains, and both branches reserve the same 575
            ' units. For example, headerwidth 750 leaves 175 for the description either way.
            Item_Descrip = headerwidth - S_No - Qty_qt - Mrp_tot - Rate - Cs1 - Cs2 - Cs3 - Item_No_Wth - Dis_qt

            Item_Descrip = Item_Descrip - (Cs4 * 2) - (Cs5 * 2)

            ' The heading row is 2.5 rows tall so two-word headings such as "Tax Value" can wrap.
            Row_Default_Height = Row_Default_Height * 2.5

            e.Graphics.DrawLine(Pens.Gray, Start_Left, Start_Top, headerwidth, Start_Top)

            ' Rectangle roles: r5 serial, r6 description, r7 HSN, r8 quantity, r10 MRP, r9 rate,
            ' r11 discount, r12 taxable value. r13/r14 are the first tax pair, r15/r16 the SGST
            ' pair, r18 the cess rate and r17 the line amount.
            r5 = New Rectangle(Start_Left, Start_Top + 2, S_No, Row_Default_Height)
            r6 = New Rectangle(r5.Left + r5.Width, r5.Top, Item_Descrip, Row_Default_Height)
            r7 = New Rectangle(r6.Left + r6.Width, r6.Top, Qty_qt, Row_Default_Height)
            r8 = New Rectangle(r7.Left + r7.Width, r7.Top, Mrp_tot, Row_Default_Height)
            r10 = New Rectangle(r8.Left + r8.Width, r8.Top, Rate, Row_Default_Height)
            r9 = New Rectangle(r10.Left + r10.Width, r10.Top, Cs1, Row_Default_Height)
            r11 = New Rectangle(r9.Left + r9.Width, r9.Top, Cs2, Row_Default_Height)
            r12 = New Rectangle(r11.Left + r11.Width, r11.Top, Cs3, Row_Default_Height)

            ' Types 2, 5, 6 and 7 use a single IGST pair widened 1.5 times, and the amount column
            ' absorbs the other halves. Both layouts span the same width. Without cess, for
            ' example, 60+75+105 equals 40+50+40+50+60, which is 240.
            If Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 2 Or Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 5 Or Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 6 Or Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 7 Then

                r13 = New Rectangle(r12.Left + r12.Width, r12.Top, Cs4 * 1.5, Row_Default_Height)
                r14 = New Rectangle(r13.Left + r13.Width, r13.Top, Cs5 * 1.5, Row_Default_Height)

                If Val(Dv_Head.Item(0).Item("SalRet_cess_Amt")) > 0 Then
                    r18 = New Rectangle(r14.Left + r14.Width, r14.Top, Item_No_Wth, Row_Default_Height)
                    r17 = New Rectangle(r18.Left + r18.Width, r18.Top, Dis_qt + (Cs4 * 0.5) + (Cs5 * 0.5), Row_Default_Height)
                Else
                    r17 = New Rectangle(r14.Left + r14.Width, r14.Top, Dis_qt + (Cs4 * 0.5) + (Cs5 * 0.5), Row_Default_Height)
                End If

            Else

                r13 = New Rectangle(r12.Left + r12.Width, r12.Top, Cs4, Row_Default_Height)
                r14 = New Rectangle(r13.Left + r13.Width, r13.Top, Cs5, Row_Default_Height)
                r15 = New Rectangle(r14.Left + r14.Width, r14.Top, Cs4, Row_Default_Height)
                r16 = New Rectangle(r15.Left + r15.Width, r15.Top, Cs5, Row_Default_Height)

                If Val(Dv_Head.Item(0).Item("SalRet_cess_Amt")) > 0 Then
                    r18 = New Rectangle(r16.Left + r16.Width, r16.Top, Item_No_Wth, Row_Default_Height)
                    r17 = New Rectangle(r18.Left + r18.Width, r18.Top, Dis_qt, Row_Default_Height)
                Else
                    r17 = New Rectangle(r16.Left + r16.Width, r16.Top, Dis_qt, Row_Default_Height)
                End If

            End If

            ' Heading text is matched to the rectangle roles, so "Hs.No" goes in r7 and "Rate" in
            ' r9, which sits after the MRP column r10.
            Font_Size = New Font(Font_FaceName, 8, FontStyle.Bold)
            e.Graphics.DrawString("Sno", Font_Size, Brushes.Black, r5, sf2)
            e.Graphics.DrawString("Hs.No", Font_Size, Brushes.Black, r7, sf2)
            e.Graphics.DrawString("Description", Font_Size, Brushes.Black, r6, sf2)
            e.Graphics.DrawString("Qty", Font_Size, Brushes.Black, r8, sf2)
            e.Graphics.DrawString("Rate", Font_Size, Brushes.Black, r9, sf2)
            e.Graphics.DrawString("MRP", Font_Size, Brushes.Black, r10, sf2)
            e.Graphics.DrawString("Dis", Font_Size, Brushes.Black, r11, sf2)

            e.Graphics.DrawString("Tax Value", Font_Size, Brushes.Black, r12, sf2)
            If Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 2 Or Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 5 Or Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 6 Or Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 7 Then
                e.Graphics.DrawString("IGST Rate", Font_Size, Brushes.Black, r13, sf2)
                e.Graphics.DrawString("IGST Amt", Font_Size, Brushes.Black, r14, sf2)
            Else
                e.Graphics.DrawString("CGST Rate", Font_Size, Brushes.Black, r13, sf2)
                e.Graphics.DrawString("CGST Amt", Font_Size, Brushes.Black, r14, sf2)
                e.Graphics.DrawString("SGST Rate", Font_Size, Brushes.Black, r15, sf2)
                e.Graphics.DrawString("SGST Amt", Font_Size, Brushes.Black, r16, sf2)
            End If


            If Val(Dv_Head.Item(0).Item("SalRet_cess_Amt")) > 0 Then
                e.Graphics.DrawString("Cess Rate", Font_Size, Brushes.Black, r18, sf2)
            End If

            e.Graphics.DrawString("Amount", Font_Size, Brushes.Black, r17, sf2)

            ' The grid body starts 2 units below the tall heading row.
            Start_Top = Start_Top + (Row_Default_Height + 2)

            e.Graphics.DrawLine(Pens.Gray, Start_Left, Start_Top, headerwidth, Start_Top)

            ' Row height goes back to normal before TempVar is used to size the footer.
            Row_Default_Height = Row_Default_Height / 2.5

            ' TempVar is the number of rows reserved at the page bottom: 11 plus Row_Count, plus
            ' the tax summary rows beyond 3 when the summary prints. For example, Row_Count 7 with
            ' 5 tax rates gives 11+7+2 = 20, or 300 units.
            TempVar = 11 + Row_Count
            If Prop_Print_Tax_Summary = 1 Then TempVar = TempVar + ((Dv_TaxSum.Count) - 3)

            ' Vertical column rules run from the heading top down to the footer boundary. That
            ' boundary is Page_Height minus TempVar rows, on every page.
            e.Graphics.DrawLine(Pens.Black, r6.Left, r6.Top, r6.Left, Page_Height - (Row_Default_Height * TempVar))
            e.Graphics.DrawLine(Pens.Black, r7.Left, r7.Top, r7.Left, Page_Height - (Row_Default_Height * TempVar))
            e.Graphics.DrawLine(Pens.Black, r8.Left, r8.Top, r8.Left, Page_Height - (Row_Default_Height * TempVar))
            e.Graphics.DrawLine(Pens.Black, r10.Left, r10.Top, r10.Left, Page_Height - (Row_Default_Height * TempVar))
            e.Graphics.DrawLine(Pens.Black, r9.Left, r9.Top, r9.Left, Page_Height - (Row_Default_Height * TempVar))
            e.Graphics.DrawLine(Pens.Black, r11.Left, r11.Top, r11.Left, Page_Height - (Row_Default_Height * TempVar))
            e.Graphics.DrawLine(Pens.Black, r12.Left, r12.Top, r12.Left, Page_Height - (Row_Default_Height * TempVar))
            If Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 2 Or Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 5 Or Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 6 Or Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 7 Then

                e.Graphics.DrawLine(Pens.Black, r13.Left, r13.Top, r13.Left, Page_Height - (Row_Default_Height * TempVar))
                e.Graphics.DrawLine(Pens.Black, r14.Left, r14.Top, r14.Left, Page_Height - (Row_Default_Height * TempVar))

            Else

                e.Graphics.DrawLine(Pens.Black, r13.Left, r13.Top, r13.Left, Page_Height - (Row_Default_Height * TempVar))
                e.Graphics.DrawLine(Pens.Black, r14.Left, r14.Top, r14.Left, Page_Height - (Row_Default_Height * TempVar))
                e.Graphics.DrawLine(Pens.Black, r15.Left, r15.Top, r15.Left, Page_Height - (Row_Default_Height * TempVar))
                e.Graphics.DrawLine(Pens.Black, r16.Left, r16.Top, r16.Left, Page_Height - (Row_Default_Height * TempVar))

            End If

            If Val(Dv_Head.Item(0).Item("SalRet_cess_Amt")) > 0 Then
                e.Graphics.DrawLine(Pens.Black, r18.Left, r18.Top, r18.Left, Page_Height - (Row_Default_Height * TempVar))
            End If
            e.Graphics.DrawLine(Pens.Black, r17.Left, r17.Top, r17.Left, Page_Height - (Row_Default_Height * TempVar))


            ' Serial numbering continues from the previous page's last printed number.
            SNo = More_Page_Sno

            ' Header totals are read once here and used only by the footer on the final page.
            Total_Gross_Amount = Val(Dv_Head.Item(0).Item("SalRet_Basic_Amt").ToString & "")
            Total_Bill_Amount = Val(Dv_Head.Item(0).Item("SalRet_Net_Amt").ToString & "")
            Total_Tax_Amount = Val(Dv_Head.Item(0).Item("SalRet_Vat_Amt").ToString & "")

            Total_Discount_Amount = Val(Dv_Head.Item(0).Item("SalRet_Item_Disc_Amt").ToString & "")
            AN1 = Val(Dv_Head.Item(0).Item("SalRet_Cash_Disc1_Perc").ToString & "")
            AN2 = Val(Dv_Head.Item(0).Item("SalRet_Cash_Disc1_Amt").ToString & "")

            AN3 = Val(Dv_Head.Item(0).Item("SalRet_Item_Disc2_Amt").ToString & "")
            AN4 = Val(Dv_Head.Item(0).Item("SalRet_Cash_Disc2_Perc").ToString & "")
            AN4 = Val(Dv_Head.Item(0).Item("SalRet_Cash_Disc2_Amt").ToString & "")

            Tot_Cess_Amt = Val(Dv_Head.Item(0).Item("SalRet_Cess_Amt").ToString & "")
            Tot_AddlCess_Amt = Val(Dv_Head.Item(0).Item("SalRet_AddlCess_Amt").ToString & "")

            Round_Off_Amt = Val(Dv_Head.Item(0).Item("SalRet_Round_Off_Amt").ToString & "")

            Total_Qty = Val(Dv_Head.Item(0).Item("SalRet_Total_Qty").ToString & "")

            ' From here on, item rows and the whole footer use Arial instead of Verdana.
            Font_FaceName = "ARIAL"
            Font_Size = New Font(Font_FaceName, 8, FontStyle.Bold)

            ' Resets the row height to 15 outright, in case the earlier multiply and divide by 2.5
            ' left a rounded value.
            Row_Default_Height = 15

            ' Stays True unless at least one row recomputes its amount from the net. The footer
            ' uses it to decide whether the header gross must also be reduced by tax.
            Temp_B_Series_Yes_No = True
            ' Starts at the row saved by the previous page, or row 0 at the start of a job.
            For J = More_Page_CurRow To Dv_Dtl.Count - 1
                'Item_Code,Qty,Free
                Item_Code = Val(Dv_Dtl.Item(J).Item("SalRet_Item_Code").ToString & "")
                Cur_Pcs = Val(Dv_Dtl.Item(J).Item("SalRet_Qty").ToString & "")
                Free_Pcs = 0
                'price,disc
                Bat_Rate = Val(Dv_Dtl.Item(J).Item("SalRet_taxable_selling").ToString & "")
                Mrp = Val(Dv_Dtl.Item(J).Item("SalRet_Mrp").ToString & "")

                Gross_Amt_Dbl = Val(Dv_Dtl.Item(J).Item("SalRet_Basic_Amt").ToString & "")
                'net amt,taxable amt
                Total_Amt = Val(Dv_Dtl.Item(J).Item("SalRet_Net_Amt").ToString & "")

                Item_Disc_Perc = Val(Dv_Dtl.Item(J).Item("SalRet_Item_Disc_Perc").ToString & "")
                Item_Disc_Amt = Val(Dv_Dtl.Item(J).Item("SalRet_Item_Disc_Amt").ToString & "")

                Item_Disc_Perc2 = Val(Dv_Dtl.Item(J).Item("SalRet_Item_Disc2_Amt").ToString & "")
                Item_Dis_Amt = 0

                VAT_Perc = Val(Dv_Dtl.Item(J).Item("SalRet_Vat_Perc").ToString & "")
                VAT_Amt = Val(Dv_Dtl.Item(J).Item("SalRet_Vat_Amt").ToString & "")

                ' SCount is reused for the batch, variant, item and serial lookups. Each lookup
                ' overwrites it, and a negative value means the key was not found.
                SCount = Dv_Batch.Find(Val(Dv_Dtl.Item(J).Item("SalRet_Batch_Code").ToString & ""))
                Mrp = Val(Dv_Dtl.Item(J).Item("SalRet_MRP").ToString & "")
                Cess_Perc = Val(Dv_Dtl.Item(J).Item("SalRet_Cess_Perc").ToString & "")
                Cess_Amt = Val(Dv_Dtl.Item(J).Item("SalRet_Cess_Amt").ToString & "")
                Cess_Rate = Val(Dv_Dtl.Item(J).Item("SalRet_Cess_Rate").ToString & "")


                ' With basic-amount printing on, rows whose formula id is not 13 show the net
                ' amount minus tax, cess and cess rate as their taxable value. For example, 118 -
                ' (18+0+0) prints 100.00.
                If Prop_Print_A4_BasicAmt = 1 And Not Val(Dv_Dtl.Item(J).Item("SalRet_Formula_Id").ToString & "") = 13 Then
                    Temp_B_Series_Yes_No = False
                    Gross_Amt_Dbl = Total_Amt - (VAT_Amt + Cess_Amt + Cess_Rate)
                End If

                Variant_Id = ""
                If SCount >= 0 Then
                    ' The variant is reached through the batch. A found Var_ID is later placed in
                    ' front of the item name.
                    SCount = Dv_Variant.Find(Val(Dv_Batch.Item(SCount).Item("Batch_Variant_Code").ToString & ""))
                    Variant_Id = ""

                    If SCount >= 0 Then Variant_Id = Dv_Variant.Item(SCount).Item("Var_ID") & ""
                End If

                SCount = Dv_Item.Find(Item_Code)
                Desc = ""
                No_Of_Decimal = 0
                Item_Note = String.Empty
                If SCount >= 0 Then
                    ' Desc holds the HSN code, which is printed in r7; the item name goes into
                    ' Cls_Desc.
                    Cls_Desc = Trim(Dv_Item.Item(SCount).Item("item_name").ToString & "").ToUpper
                    Desc = Trim(Dv_Item.Item(SCount).Item("Item_Gst_HSN").ToString & "").ToUpper
                    No_Of_Decimal = Val(Dv_Item.Item(SCount).Item("item_decimal").ToString & "")

                    ' A regional short name replaces the item name only when three things hold:
                    ' Item_ID is not "0", a regional font name is set, and the short name is not
                    ' empty.
                    If Trim(Dv_Item.Item(SCount).Item("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item.Item(SCount).Item("item_lngShort_Name").ToString & "") <> "" Then Item_Note = Trim(Dv_Item.Item(SCount).Item("item_lngShort_Name").ToString & "")
                End If

                ' Serial details are keyed by the row's SalRet_Sno. Each non-empty value prints as
                ' an extra line under the description.
                SCount = Dv_Serial.Find(Val(Dv_Dtl.Item(J).Item("SalRet_Sno").ToString & ""))
                Serial_Imei = ""
                Serial_Battery = ""
                Serial_Charger = ""
                Serial_Serial = ""
                If SCount >= 0 Then
                    Serial_Imei = Dv_Serial.Item(SCount).Item("Ser_Imei_No").ToString & ""
                    Serial_Battery = Dv_Serial.Item(SCount).Item("Ser_Battery_No").ToString & ""
                    Serial_Charger = Dv_Serial.Item(SCount).Item("Ser_Charger_No").ToString & ""
                    Serial_Serial = Dv_Serial.Item(SCount).Item("Ser_Serial_No").ToString & ""
                End If

                If Variant_Id <> "" Then Cls_Desc = Variant_Id & " " & Cls_Desc

                Note_Str = ""

                SNo = SNo + 1
                ' Quantity uses the item's decimal count, e.g. 3 decimals turn 2.5 into "2.500"
                ' and 0 decimals give a whole number.
                Qty = Format(Cur_Pcs, IIf(No_Of_Decimal = 0, "#0", "#0." & New String("0"c, No_Of_Decimal)))
                If Val(Cur_Pcs) = 0 And Not Val(Free_Pcs) = 0 Then Qty = Format(Free_Pcs, IIf(No_Of_Decimal = 0, "#0", "#0." & New String("0"c, No_Of_Decimal)))

                If No_Of_Decimal > Max_No_Of_Decimal Then
                    Max_No_Of_Decimal = No_Of_Decimal
                End If

                ' The next row starts 2 units below r6. r6 may have been pushed down by note or
                ' serial lines, so multi-line items push later rows down.
                Start_Top = r6.Top + r6.Height + 2

                ' Page break check: the row must start above a line one row higher than the footer
                ' top. For example, Page_Height 1000 and TempVar 18 give a limit of 715, so a row
                ' starting at 715 or lower moves to the next page.
                If (Start_Top >= (Page_Height - (Row_Default_Height * (TempVar + 1)))) Then

                    e.Graphics.DrawLine(Pens.Gray, Start_Left, Page_Height - (Row_Default_Height * TempVar), headerwidth, Page_Height - (Row_Default_Height * TempVar))

                    ' "Continue ..." is right-aligned two rows above the page bottom, under the
                    ' footer line drawn just before it.
                    Start_Top = Page_Height - (Row_Default_Height * 2)
                    r1 = New Rectangle(Start_Left, Start_Top, headerwidth, Row_Default_Height)
                    Funct_Result = "Continue ..."
                    e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r1, sf1)

                    e.HasMorePages = True
                    ' The row that did not fit is saved so the next page starts with it. The
                    ' serial is stepped back because SNo was already incremented for that row.
                    More_Page_CurRow = J
                    More_Page_Sno = SNo - 1
                    Exit Sub
                End If

                ' Body rectangles reuse the heading widths, so cells line up under the heading
                ' columns, with a normal row height.
                r5 = New Rectangle(Start_Left, Start_Top + 2, S_No, Row_Default_Height)
                r6 = New Rectangle(r5.Left + r5.Width, r5.Top, Item_Descrip, Row_Default_Height)
                r7 = New Rectangle(r6.Left + r6.Width, r6.Top, Qty_qt, Row_Default_Height)
                r8 = New Rectangle(r7.Left + r7.Width, r7.Top, Mrp_tot, Row_Default_Height)
                r10 = New Rectangle(r8.Left + r8.Width, r8.Top, Rate, Row_Default_Height)
                r9 = New Rectangle(r10.Left + r10.Width, r10.Top, Cs1, Row_Default_Height)
                r11 = New Rectangle(r9.Left + r9.Width, r9.Top, Cs2, Row_Default_Height)
                r12 = New Rectangle(r11.Left + r11.Width, r11.Top, Cs3, Row_Default_Height)

                If Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 2 Or Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 5 Or Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 6 Or Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 7 Then

                    r13 = New Rectangle(r12.Left + r12.Width, r12.Top, Cs4 * 1.5, Row_Default_Height)
                    r14 = New Rectangle(r13.Left + r13.Width, r13.Top, Cs5 * 1.5, Row_Default_Height)

                    If Val(Dv_Head.Item(0).Item("SalRet_cess_Amt")) > 0 Then

                        ' In the IGST cess layout, r18 keeps its width from the heading, which is
                        ' Item_No_Wth.
                        r18 = New Rectangle(r14.Left + r14.Width, r14.Top, r18.Width, Row_Default_Height)
                        r17 = New Rectangle(r18.Left + r18.Width, r18.Top, Dis_qt + (Cs4 * 0.5) + (Cs5 * 0.5), Row_Default_Height)
                    Else
                        r17 = New Rectangle(r14.Left + r14.Width, r14.Top, Dis_qt + (Cs4 * 0.5) + (Cs5 * 0.5), Row_Default_Height)
                    End If

                Else

                    r13 = New Rectangle(r12.Left + r12.Width, r12.Top, Cs4, Row_Default_Height)
                    r14 = New Rectangle(r13.Left + r13.Width, r13.Top, Cs5, Row_Default_Height)
                    r15 = New Rectangle(r14.Left + r14.Width, r14.Top, Cs4, Row_Default_Height)
                    r16 = New Rectangle(r15.Left + r15.Width, r15.Top, Cs5, Row_Default_Height)

                    If Val(Dv_Head.Item(0).Item("SalRet_cess_Amt")) > 0 Then

                        r18 = New Rectangle(r16.Left + r16.Width, r16.Top, Item_No_Wth, Row_Default_Height)
                        r17 = New Rectangle(r18.Left + r18.Width, r18.Top, Dis_qt, Row_Default_Height)
                    Else

                        r17 = New Rectangle(r16.Left + r16.Width, r16.Top, Dis_qt, Row_Default_Height)
                    End If

                End If

                ' The serial number is drawn left-aligned; Desc, the HSN code, goes into the r7
                ' column.
                e.Graphics.DrawString(SNo, Font_Size, Brushes.Black, r5, sf)
                e.Graphics.DrawString(Desc, Font_Size, Brushes.Black, r7, sf)

                If Item_Note <> "" Then
                    ' The regional short name is drawn in the regional font at the configured
                    ' language size with the current style. The font is disposed after use.
                    Using Note_Font As New Font(Prop_Regional_Langauge, ModPrintVariables.SalesRet_Print_Ini.Language_Font_Size, Font_Size.Style)
                        e.Graphics.DrawString(Item_Note, Note_Font, Brushes.Black, r6, sf)
                    End Using
                Else
                    e.Graphics.DrawString(Cls_Desc, Font_Size, Brushes.Black, r6, sf)
                End If

                e.Graphics.DrawString(Qty, Font_Size, Brushes.Black, r8, sf1)
                e.Graphics.DrawString(Format(Mrp, Format_AmtWithPaise), Font_Size, Brushes.Black, r10, sf1)

                ' "FREE" replaces the money columns only when the charged quantity is zero and the
                ' free quantity is not. Otherwise rate, discount, tax, taxable value, cess rate
                ' and amount all print.
                If Val(Cur_Pcs) = 0 And Not Val(Free_Pcs) = 0 Then

                    e.Graphics.DrawString("FREE", Font_Size, Brushes.Black, r9, sf1)
                Else
                    e.Graphics.DrawString(Bat_Rate, Font_Size, Brushes.Black, r9, sf1)

                    ' The discount cell stays blank when the row has no item discount.
                    If Not Val(Item_Disc_Amt) = 0 Then
                        e.Graphics.DrawString(Format(Item_Disc_Amt, Format_AmtWithPaise), Font_Size, Brushes.Black, r11, sf1)
                    End If

                    If Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 2 Or Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 5 Or Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 6 Or Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 7 Then
                        e.Graphics.DrawString(Format(VAT_Perc, Format_AmtWithPaise), Font_Size, Brushes.Black, r13, sf1)
                        e.Graphics.DrawString(Format(VAT_Amt, Format_AmtWithPaise), Font_Size, Brushes.Black, r14, sf1)
                    Else
                        ' For intra-state types the row rate and tax are split evenly. For
                        ' example, 18% and 36.00 print as 9.00 and 18.00 under both CGST and SGST.
                        e.Graphics.DrawString(Format((VAT_Perc / 2), Format_AmtWithPaise), Font_Size, Brushes.Black, r13, sf1)
                        e.Graphics.DrawString(Format((VAT_Amt / 2), Format_AmtWithPaise), Font_Size, Brushes.Black, r14, sf1)
                        e.Graphics.DrawString(Format((VAT_Perc / 2), Format_AmtWithPaise), Font_Size, Brushes.Black, r15, sf1)
                        e.Graphics.DrawString(Format((VAT_Amt / 2), Format_AmtWithPaise), Font_Size, Brushes.Black, r16, sf1)
                    End If

                    e.Graphics.DrawString(Format(Gross_Amt_Dbl, Format_AmtWithPaise), Font_Size, Brushes.Black, r12, sf1)

                    ' The cess rate is always printed with two decimals.
                    e.Graphics.DrawString(Format(Cess_Perc, "#0.00"), Font_Size, Brushes.Black, r18, sf1)

                    e.Graphics.DrawString(Format(Total_Amt, Format_AmtWithPaise), Font_Size, Brushes.Black, r17, sf1)
                End If

                If Not Note_Str = "" Then
                    ' Each extra line moves r6 one row down, and the next item row starts from
                    ' there.
                    r6 = New Rectangle(r6.Left, r6.Top + Row_Default_Height, r6.Width, Row_Default_Height)
                    Using Line_Font As New Font(Font_Size.Name, Font_Size.Size, FontStyle.Bold)
                        e.Graphics.DrawString("Note : " & Note_Str, Line_Font, Brushes.Black, r6, sf)
                    End Using
                End If

                If Not Serial_Imei = "" Then
                    r6 = New Rectangle(r6.Left, r6.Top + Row_Default_Height, r6.Width, Row_Default_Height)
                    Using Line_Font As New Font(Font_Size.Name, Font_Size.Size, FontStyle.Bold)
                        e.Graphics.DrawString("Imei # " & Serial_Imei, Line_Font, Brushes.Black, r6, sf)
                    End Using
                End If

                If Not Serial_Battery = "" Then
                    r6 = New Rectangle(r6.Left, r6.Top + Row_Default_Height, r6.Width, Row_Default_Height)
                    Using Line_Font As New Font(Font_Size.Name, Font_Size.Size, FontStyle.Bold)
                        e.Graphics.DrawString("Battery # " & Serial_Battery, Line_Font, Brushes.Black, r6, sf)
                    End Using
                End If

                If Not Serial_Charger = "" Then
                    r6 = New Rectangle(r6.Left, r6.Top + Row_Default_Height, r6.Width, Row_Default_Height)
                    Using Line_Font As New Font(Font_Size.Name, Font_Size.Size, FontStyle.Bold)
                        e.Graphics.DrawString("Charger # " & Serial_Charger, Line_Font, Brushes.Black, r6, sf)
                    End Using
                End If

                If Not Serial_Serial = "" Then
                    r6 = New Rectangle(r6.Left, r6.Top + Row_Default_Height, r6.Width, Row_Default_Height)
                    Using Line_Font As New Font(Font_Size.Name, Font_Size.Size, FontStyle.Bold)
                        e.Graphics.DrawString("Serial # " & Serial_Serial, Line_Font, Brushes.Black, r6, sf)
                    End Using
                End If

            Next
            ' When the For loop runs to its end, J is one past the last index, so the saved row is
            ' reset to 0 for the next job and no further page is requested.
            More_Page_CurRow = J
            If J >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If

            ' Footer top line at Page_Height minus TempVar rows, the same boundary where the
            ' column rules end.
            e.Graphics.DrawLine(Pens.Gray, Start_Left, Page_Height - (Row_Default_Height * TempVar), headerwidth, Page_Height - (Row_Default_Height * TempVar))
            Amt_2_Words = New Cls_Amount_2_Words
            ' The amount in words starts one row below the footer line in the left 55%, and the
            ' text box is two rows tall so it can wrap.
            r1 = New Rectangle(Start_Left + 10, Page_Height - (Row_Default_Height * (TempVar - 1)), headerwidth * 0.55, Row_Default_Height)

            e.Graphics.DrawString("Total Invoice Amount in words :", Font_Size, Brushes.Black, r1, sf)
            r1 = New Rectangle(r1.Left, r1.Top + r1.Height, r1.Width, Row_Default_Height * 2)
            ' The net bill amount is passed as text to the words converter, and its result is
            ' prefixed with "sum of".
            e.Graphics.DrawString("sum of " & Amt_2_Words.ConvertNumberToWords(CStr(Total_Bill_Amount), False), Font_Size, Brushes.Black, r1, sf)

            Start_Top = r1.Top + r1.Height

            Dim T_Ori As Integer
            Dim TAmout As Double = 0
            Dim Tsgst As Double = 0
            Dim Tcgst As Double = 0
            Dim Tcess As Double = 0

            ' The optional tax summary table sits under the amount in words in the left half of
            ' the page. Its columns take 15, 22, 21, 21 and 21% of that width.
            If Prop_Print_Tax_Summary = 1 Then
                If Dv_TaxSum.Count > 0 Then

                    r2 = New Rectangle(Start_Left + 10, r1.Top + r1.Height, headerwidth * 0.5, Row_Default_Height)
                    Start_Top = r2.Top
                    ' T_Ori remembers the table top so the vertical rules can be drawn after the
                    ' row count is known.
                    T_Ori = Start_Top
                    r3 = New Rectangle(r2.Left, Start_Top, r2.Width * 0.15, Row_Default_Height)
                    r4 = New Rectangle(r3.Left + r3.Width, Start_Top, r2.Width * 0.22, Row_Default_Height)
                    r5 = New Rectangle(r4.Left + r4.Width, Start_Top, r2.Width * 0.21, Row_Default_Height)
                    r6 = New Rectangle(r5.Left + r5.Width, Start_Top, r2.Width * 0.21, Row_Default_Height)
                    r7 = New Rectangle(r6.Left + r6.Width, Start_Top, r2.Width * 0.21, Row_Default_Height)

                    Font_Size = New Font(Font_FaceName, 8, FontStyle.Bold)
                    e.Graphics.DrawLine(Pens.Black, r3.Left, r3.Top, r7.Left + r7.Width, r3.Top)
                    e.Graphics.DrawLine(Pens.Black, r3.Left, r3.Top + r3.Height, r7.Left + r7.Width, r3.Top + r3.Height)
                    e.Graphics.DrawString("GST%", Font_Size, Brushes.Black, r3, sf)
                    e.Graphics.DrawString("Amount", Font_Size, Brushes.Black, r4, sf1)

                    If Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 2 Or Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 5 Or Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 6 Or Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 7 Then
                        e.Graphics.DrawString("IGst", Font_Size, Brushes.Black, r5, sf1)
                    Else
                        e.Graphics.DrawString("SGST Amt", Font_Size, Brushes.Black, r5, sf1)
                        e.Graphics.DrawString("CGST Amt", Font_Size, Brushes.Black, r6, sf1)
                    End If
                    ' The last column shows the line total when the return has no cess; otherwise
                    ' it shows cess.
                    If Val(Tot_Cess_Amt) = 0 Then
                        e.Graphics.DrawString("Total Amt", Font_Size, Brushes.Black, r7, sf1)
                    Else
                        e.Graphics.DrawString("Cess", Font_Size, Brushes.Black, r7, sf1)
                    End If
                    Font_Size = New Font(Font_FaceName, 8, FontStyle.Regular)
                    Start_Top = Start_Top + Row_Default_Height
                    For J = 0 To Dv_TaxSum.Count - 1
                        r3 = New Rectangle(r2.Left, Start_Top, r2.Width * 0.15, Row_Default_Height)
                        r4 = New Rectangle(r3.Left + r3.Width, Start_Top, r2.Width * 0.22, Row_Default_Height)
                        r5 = New Rectangle(r4.Left + r4.Width, Start_Top, r2.Width * 0.21, Row_Default_Height)
                        r6 = New Rectangle(r5.Left + r5.Width, Start_Top, r2.Width * 0.21, Row_Default_Height)
                        r7 = New Rectangle(r6.Left + r6.Width, Start_Top, r2.Width * 0.21, Row_Default_Height)

                        ' The rate label adds the cess rate after a dash when it is nonzero, e.g.
                        ' "18.00-1.00".
                        Desc = Format(Val(Dv_TaxSum.Item(J).Item("SalRet_Vat_Perc") & ""), "#0.00")

                        If Not Val(Dv_TaxSum.Item(J).Item("SalRet_Cess_Perc") & "") = 0 Then
                            Desc = Desc & "-" & Format(Val(Dv_TaxSum.Item(J).Item("SalRet_Cess_Perc") & ""), "#0.00")
                        End If

                        e.Graphics.DrawString(Desc, Font_Size, Brushes.Black, r3, sf)
                        ' Taxable amount per rate is net minus tax, cess and additional cess, e.g.
                        ' 118 - 18 = "100.00". Totals add up the formatted values, so they match
                        ' the printed figures.
                        Desc = Format(Val(Dv_TaxSum.Item(J).Item("SalRet_Net_Amt") & "") - Val(Dv_TaxSum.Item(J).Item("SalRet_Vat_Amt") & "") - Val(Dv_TaxSum.Item(J).Item("SalRet_Cess_Amt") & "") - Val(Dv_TaxSum.Item(J).Item("SalRet_AddlCess_Amt") & ""), Format_AmtWithPaise)

                        TAmout = TAmout + Val(Desc)
                        e.Graphics.DrawString(Desc, Font_Size, Brushes.Black, r4, sf1)

                        ' For IGST types the IGST amount is added to Tsgst, so the total row shows
                        ' it under the IGst heading and Tcgst stays 0.
                        If Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 2 Or Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 5 Or Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 6 Or Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 7 Then
                            Desc = Format(Val(Dv_TaxSum.Item(J).Item("SalRet_Vat_Amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Desc, Font_Size, Brushes.Black, r5, sf1)
                            Tsgst = Tsgst + Val(Desc)
                        Else
                            Desc = Format(Val(Dv_TaxSum.Item(J).Item("SalRet_sgst_amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Desc, Font_Size, Brushes.Black, r5, sf1)
                            Tsgst = Tsgst + Val(Desc)

                            Desc = Format(Val(Dv_TaxSum.Item(J).Item("SalRet_cgst_amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Desc, Font_Size, Brushes.Black, r6, sf1)
                            Tcgst = Tcgst + Val(Desc)
                        End If

                        If Val(Tot_Cess_Amt) = 0 Then
                            Desc = Format(Val(Dv_TaxSum.Item(J).Item("SalRet_Net_Amt") & "") - Val(Dv_TaxSum.Item(J).Item("SalRet_Cess_Amt") & "") - Val(Dv_TaxSum.Item(J).Item("SalRet_AddlCess_Amt") & ""), Format_AmtWithPaise)
                            Tcess = Tcess + Val(Desc)
                        Else
                            Desc = Format(Val(Dv_TaxSum.Item(J).Item("SalRet_Cess_Amt") & ""), Format_AmtWithPaise)
                            Tcess = Tcess + Val(Desc)
                        End If
                        e.Graphics.DrawString(Desc, Font_Size, Brushes.Black, r7, sf1)

                        Start_Top = Start_Top + Row_Default_Height
                    Next
                    ' One more row after the last rate holds the totals. The table's horizontal
                    ' and vertical rules are drawn from T_Ori down to the bottom of that row.
                    r3 = New Rectangle(r2.Left, Start_Top, r2.Width * 0.15, Row_Default_Height)
                    r4 = New Rectangle(r3.Left + r3.Width, Start_Top, r2.Width * 0.22, Row_Default_Height)
                    r5 = New Rectangle(r4.Left + r4.Width, Start_Top, r2.Width * 0.21, Row_Default_Height)
                    r6 = New Rectangle(r5.Left + r5.Width, Start_Top, r2.Width * 0.21, Row_Default_Height)
                    r7 = New Rectangle(r6.Left + r6.Width, Start_Top, r2.Width * 0.21, Row_Default_Height)

                    e.Graphics.DrawLine(Pens.Black, r3.Left, r3.Top, r7.Left + r7.Width, r3.Top)
                    e.Graphics.DrawLine(Pens.Black, r3.Left, r3.Top + r3.Height, r7.Left + r7.Width, r3.Top + r3.Height)
                    e.Graphics.DrawLine(Pens.Black, r3.Left, T_Ori, r3.Left, r3.Top + r3.Height)
                    e.Graphics.DrawLine(Pens.Black, r4.Left, T_Ori, r4.Left, r3.Top + r3.Height)
                    e.Graphics.DrawLine(Pens.Black, r5.Left, T_Ori, r5.Left, r3.Top + r3.Height)
                    e.Graphics.DrawLine(Pens.Black, r6.Left, T_Ori, r6.Left, r3.Top + r3.Height)
                    e.Graphics.DrawLine(Pens.Black, r7.Left, T_Ori, r7.Left, r3.Top + r3.Height)
                    e.Graphics.DrawLine(Pens.Black, r7.Left + r7.Width, T_Ori, r7.Left + r7.Width, r3.Top + r3.Height)

                    Start_Top = Start_Top + Row_Default_Height

                    Font_Size = New Font(Font_FaceName, 8, FontStyle.Bold)
                    e.Graphics.DrawString("Total", Font_Size, Brushes.Black, r3, sf)

                    e.Graphics.DrawString(Format(TAmout, Format_AmtWithPaise), Font_Size, Brushes.Black, r4, sf1)
                    e.Graphics.DrawString(Format(Tsgst, Format_AmtWithPaise), Font_Size, Brushes.Black, r5, sf1)
                    e.Graphics.DrawString(Format(Tcgst, Format_AmtWithPaise), Font_Size, Brushes.Black, r6, sf1)
                    e.Graphics.DrawString(Format(Tcess, Format_AmtWithPaise), Font_Size, Brushes.Black, r7, sf1)

                    Font_Size = New Font(Font_FaceName, 8, FontStyle.Regular)
                End If
            End If

            ' The certification line goes directly below the amount in words, or below the tax
            ' table when one was drawn.
            r1 = New Rectangle(r1.Left, Start_Top, r1.Width, Row_Default_Height)

            Funct_Result = "Certified that the particulars given above are true and correct"
            e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r1, sf)

            Dim Y_tmp As Integer
            Dim Item_No_Font As Integer
            Dim More_Type_Top As Integer

            ' Y_tmp keeps the certification row so Grand Total can later be drawn on it at the
            ' right. More_Type_Top is the footer top line.
            Y_tmp = r1.Top : Item_No_Font = 8 : More_Type_Top = Page_Height - (Row_Default_Height * TempVar)

            r2 = New Rectangle(Start_Left, More_Type_Top, S_No, Row_Default_Height)
            r3 = New Rectangle(r2.Left + r2.Width, r2.Top, Item_Descrip, Row_Default_Height)
            ' r4 has zero width, so the total-quantity cell starts right after the description
            ' column and spans the HSN and quantity widths (95 units). Being right-aligned, it
            ' ends under the quantity column.
            r4 = New Rectangle(r3.Left + r3.Width, r3.Top, 0, Row_Default_Height)
            r5 = New Rectangle(r4.Left + r4.Width, r4.Top, Qty_qt + Mrp_tot, Row_Default_Height)

            Font_Size = New Font(Font_FaceName, Item_No_Font, FontStyle.Bold)
            e.Graphics.DrawString("Tot Qty : " & Format(Total_Qty, IIf(Max_No_Of_Decimal = 0, "#0", "#0." & New String("0"c, Max_No_Of_Decimal))), Font_Size, Brushes.Black, r5, sf1)

            ' Right-hand totals block: from 60% of the width to the edge, split into a label half
            ' and a value half. Every following summary row repeats this geometry one row lower.
            r1 = New Rectangle(headerwidth * 0.6, Page_Height - (Row_Default_Height * TempVar), headerwidth * 0.4, Row_Default_Height)
            r2 = New Rectangle(r1.Left, r1.Top, r1.Width * 0.5, r1.Height)
            r3 = New Rectangle(r2.Left + r2.Width, r2.Top, r1.Width * 0.5, r2.Height)
            e.Graphics.DrawString("Total :", Font_Size, Brushes.Black, r2, sf1)

            ' If any row recomputed its amount from the net, the header gross is reduced by tax
            ' and cess to match. For example, 1180 - (180+0+0) prints 1000.00.
            If Temp_B_Series_Yes_No = False Then Total_Gross_Amount = Total_Gross_Amount - (Total_Tax_Amount + Tot_Cess_Amt + Tot_AddlCess_Amt)

            e.Graphics.DrawString(Format(Total_Gross_Amount, Format_AmtWithPaise), Font_Size, Brushes.Black, r3, sf1)

            e.Graphics.DrawLine(Pens.Gray, Start_Left, r1.Top + r1.Height, headerwidth, r1.Top + r1.Height)

            ' Row_Count is reused to count the summary rows stacked under "Total :". The count
            ' then decides where the message block starts.
            Row_Count = 0
            If Not Tcs_Amt = 0 Then
                Row_Count = Row_Count + 1
                r1 = New Rectangle(headerwidth * 0.6, r1.Top + r1.Height, headerwidth * 0.4, Row_Default_Height)
                r2 = New Rectangle(r1.Left, r1.Top, r1.Width * 0.5, r1.Height)
                r3 = New Rectangle(r2.Left + r2.Width, r2.Top, r1.Width * 0.5, r2.Height)
                e.Graphics.DrawString("(+) TCS :", Font_Size, Brushes.Black, r2, sf1)
                Font_Size = New Font(Font_FaceName, Item_No_Font, FontStyle.Bold)
                e.Graphics.DrawString(Format(Tcs_Amt, Format_AmtWithPaise), Font_Size, Brushes.Black, r3, sf1)
                Font_Size = New Font(Font_FaceName, Item_No_Font, FontStyle.Regular)
            End If
            If Not Packing_Chrg = 0 Then
                Row_Count = Row_Count + 1
                r1 = New Rectangle(headerwidth * 0.6, r1.Top + r1.Height, headerwidth * 0.4, Row_Default_Height)
                r2 = New Rectangle(r1.Left, r1.Top, r1.Width * 0.5, r1.Height)
                r3 = New Rectangle(r2.Left + r2.Width, r2.Top, r1.Width * 0.5, r2.Height)
                e.Graphics.DrawString("(+) Packing  :", Font_Size, Brushes.Black, r2, sf1)
                Font_Size = New Font(Font_FaceName, Item_No_Font, FontStyle.Bold)
                e.Graphics.DrawString(Format(Packing_Chrg, Format_AmtWithPaise), Font_Size, Brushes.Black, r3, sf1)
                Font_Size = New Font(Font_FaceName, Item_No_Font, FontStyle.Regular)
            End If
            If Not Delivery_Chrg = 0 Then
                Row_Count = Row_Count + 1
                r1 = New Rectangle(headerwidth * 0.6, r1.Top + r1.Height, headerwidth * 0.4, Row_Default_Height)
                r2 = New Rectangle(r1.Left, r1.Top, r1.Width * 0.5, r1.Height)
                r3 = New Rectangle(r2.Left + r2.Width, r2.Top, r1.Width * 0.5, r2.Height)
                e.Graphics.DrawString("(+) Freight  :", Font_Size, Brushes.Black, r2, sf1)
                Font_Size = New Font(Font_FaceName, Item_No_Font, FontStyle.Bold)
                e.Graphics.DrawString(Format(Delivery_Chrg, Format_AmtWithPaise), Font_Size, Brushes.Black, r3, sf1)
                Font_Size = New Font(Font_FaceName, Item_No_Font, FontStyle.Regular)
            End If

            If Not Total_Discount_Amount = 0 Then
                Row_Count = Row_Count + 1
                r1 = New Rectangle(headerwidth * 0.6, r1.Top + r1.Height, headerwidth * 0.4, Row_Default_Height)
                r2 = New Rectangle(r1.Left, r1.Top, r1.Width * 0.5, r1.Height)
                r3 = New Rectangle(r2.Left + r2.Width, r2.Top, r1.Width * 0.5, r2.Height)
                e.Graphics.DrawString("(-) Item Dis :", Font_Size, Brushes.Black, r2, sf1)
                Font_Size = New Font(Font_FaceName, Item_No_Font, FontStyle.Bold)
                e.Graphics.DrawString(Format(Total_Discount_Amount, Format_AmtWithPaise), Font_Size, Brushes.Black, r3, sf1)
                Font_Size = New Font(Font_FaceName, Item_No_Font, FontStyle.Regular)
            End If

            ' AN3 holds the header's second item-discount amount.
            If Not AN3 = 0 Then

                Row_Count = Row_Count + 1
                r1 = New Rectangle(headerwidth * 0.6, r1.Top + r1.Height, headerwidth * 0.4, Row_Default_Height)
                r2 = New Rectangle(r1.Left, r1.Top, r1.Width * 0.5, r1.Height)
                r3 = New Rectangle(r2.Left + r2.Width, r2.Top, r1.Width * 0.5, r2.Height)
                e.Graphics.DrawString("(-) I.Off Dis:", Font_Size, Brushes.Black, r2, sf1)
                Font_Size = New Font(Font_FaceName, Item_No_Font, FontStyle.Bold)
                e.Graphics.DrawString(Format(AN3, Format_AmtWithPaise), Font_Size, Brushes.Black, r3, sf1)
                Font_Size = New Font(Font_FaceName, Item_No_Font, FontStyle.Regular)

            End If
            If Not AN2 = 0 Then
                Row_Count = Row_Count + 1
                r1 = New Rectangle(headerwidth * 0.6, r1.Top + r1.Height, headerwidth * 0.4, Row_Default_Height)
                r2 = New Rectangle(r1.Left, r1.Top, r1.Width * 0.5, r1.Height)
                r3 = New Rectangle(r2.Left + r2.Width, r2.Top, r1.Width * 0.5, r2.Height)
                e.Graphics.DrawString("(-) Cash Dis :", Font_Size, Brushes.Black, r2, sf1)
                Font_Size = New Font(Font_FaceName, Item_No_Font, FontStyle.Bold)
                e.Graphics.DrawString(Format(AN2, Format_AmtWithPaise), Font_Size, Brushes.Black, r3, sf1)
                Font_Size = New Font(Font_FaceName, Item_No_Font, FontStyle.Regular)
            End If

            If Not AN4 = 0 Then
                Row_Count = Row_Count + 1
                r1 = New Rectangle(headerwidth * 0.6, r1.Top + r1.Height, headerwidth * 0.4, Row_Default_Height)
                r2 = New Rectangle(r1.Left, r1.Top, r1.Width * 0.5, r1.Height)
                r3 = New Rectangle(r2.Left + r2.Width, r2.Top, r1.Width * 0.5, r2.Height)
                e.Graphics.DrawString("(-) Offr Dis :", Font_Size, Brushes.Black, r2, sf1)
                Font_Size = New Font(Font_FaceName, Item_No_Font, FontStyle.Bold)
                e.Graphics.DrawString(Format(AN4, Format_AmtWithPaise), Font_Size, Brushes.Black, r3, sf1)
                Font_Size = New Font(Font_FaceName, Item_No_Font, FontStyle.Regular)
            End If

            If Not Loya_Disc_Amt = 0 Then
                Row_Count = Row_Count + 1
                r1 = New Rectangle(headerwidth * 0.6, r1.Top + r1.Height, headerwidth * 0.4, Row_Default_Height)
                r2 = New Rectangle(r1.Left, r1.Top, r1.Width * 0.5, r1.Height)
                r3 = New Rectangle(r2.Left + r2.Width, r2.Top, r1.Width * 0.5, r2.Height)
                e.Graphics.DrawString("(-) Loya Dis :", Font_Size, Brushes.Black, r2, sf1)
                Font_Size = New Font(Font_FaceName, Item_No_Font, FontStyle.Bold)
                e.Graphics.DrawString(Format(Loya_Disc_Amt, Format_AmtWithPaise), Font_Size, Brushes.Black, r3, sf1)
                Font_Size = New Font(Font_FaceName, Item_No_Font, FontStyle.Regular)
            End If

            ' The before-tax section depends on two things only: the basic-amount setting, or the
            ' formula id of the first detail row.
            If Prop_Print_A4_BasicAmt = 1 Or Val(Dv_Dtl.Item(0).Item("SalRet_Formula_Id").ToString & "") = 13 Then

                Row_Count = Row_Count + 1
                r1 = New Rectangle(headerwidth * 0.6, r1.Top + r1.Height, headerwidth * 0.4, Row_Default_Height)
                r2 = New Rectangle(r1.Left, r1.Top, r1.Width * 0.5, r1.Height)
                r3 = New Rectangle(r2.Left + r2.Width, r2.Top, r1.Width * 0.5, r2.Height)
                e.Graphics.DrawString("Total Amount Before Tax :", Font_Size, Brushes.Black, r2, sf1)
                ' Amount before tax is the bill total minus tax, cess and additional cess.
                e.Graphics.DrawString(Format(Total_Bill_Amount - (Total_Tax_Amount + Tot_Cess_Amt + Tot_AddlCess_Amt), Format_AmtWithPaise), Font_Size, Brushes.Black, r3, sf1)

                ' IGST types print nothing more here. Other types add CGST and SGST lines, each
                ' half of the total tax.
                If Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 2 Or Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 5 Or Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 6 Or Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 7 Then
                Else
                    Row_Count = Row_Count + 1
                    r1 = New Rectangle(headerwidth * 0.6, r1.Top + r1.Height, headerwidth * 0.4, Row_Default_Height)
                    r2 = New Rectangle(r1.Left, r1.Top, r1.Width * 0.5, r1.Height)
                    r3 = New Rectangle(r2.Left + r2.Width, r2.Top, r1.Width * 0.5, r2.Height)
                    e.Graphics.DrawString("Add:CGST :", Font_Size, Brushes.Black, r2, sf1)
                    e.Graphics.DrawString(Format(Total_Tax_Amount / 2, Format_AmtWithPaise), Font_Size, Brushes.Black, r3, sf1)

                    Row_Count = Row_Count + 1
                    r1 = New Rectangle(headerwidth * 0.6, r1.Top + r1.Height, headerwidth * 0.4, Row_Default_Height)
                    r2 = New Rectangle(r1.Left, r1.Top, r1.Width * 0.5, r1.Height)
                    r3 = New Rectangle(r2.Left + r2.Width, r2.Top, r1.Width * 0.5, r2.Height)
                    e.Graphics.DrawString("Add:SGST :", Font_Size, Brushes.Black, r2, sf1)
                    e.Graphics.DrawString(Format(Total_Tax_Amount / 2, Format_AmtWithPaise), Font_Size, Brushes.Black, r3, sf1)
                End If
            End If

            ' This tax row, like the round-off row below, is not added to Row_Count.
            r1 = New Rectangle(headerwidth * 0.6, r1.Top + r1.Height, headerwidth * 0.4, Row_Default_Height)
            r2 = New Rectangle(r1.Left, r1.Top, r1.Width * 0.5, r1.Height)
            r3 = New Rectangle(r2.Left + r2.Width, r2.Top, r1.Width * 0.5, r2.Height)

            Desc = ""
            If Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 2 Or Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 5 Or Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 6 Or Val(Dv_Head.Item(0).Item("SalRet_Type") & "") = 7 Then
                Desc = "IGST :"
            Else
                Desc = "GST :"
            End If

            ' The label reads "Tax Amount : ..." when tax is shown separately and "Incl ..." when
            ' amounts include tax.
            If Prop_Print_A4_BasicAmt = 1 Or Val(Dv_Dtl.Item(0).Item("SalRet_Formula_Id").ToString & "") = 13 Then
                Desc = "Tax Amount : " & Desc
            Else
                Desc = "Incl " & Desc
            End If
            e.Graphics.DrawString(Desc, Font_Size, Brushes.Black, r2, sf1)
            e.Graphics.DrawString(Format(Total_Tax_Amount, Format_AmtWithPaise), Font_Size, Brushes.Black, r3, sf1)

            If Not Tot_Cess_Amt = 0 Then
                Row_Count = Row_Count + 1
                r1 = New Rectangle(headerwidth * 0.6, r1.Top + r1.Height, headerwidth * 0.4, Row_Default_Height)
                r2 = New Rectangle(r1.Left, r1.Top, r1.Width * 0.5, r1.Height)
                r3 = New Rectangle(r2.Left + r2.Width, r2.Top, r1.Width * 0.5, r2.Height)
                e.Graphics.DrawString("Cess Amount : ", Font_Size, Brushes.Black, r2, sf1)
                e.Graphics.DrawString(Format(Tot_Cess_Amt, Format_AmtWithPaise), Font_Size, Brushes.Black, r3, sf1)
            End If

            If Not Tot_AddlCess_Amt = 0 Then
                Row_Count = Row_Count + 1
                r1 = New Rectangle(headerwidth * 0.6, r1.Top + r1.Height, headerwidth * 0.4, Row_Default_Height)
                r2 = New Rectangle(r1.Left, r1.Top, r1.Width * 0.5, r1.Height)
                r3 = New Rectangle(r2.Left + r2.Width, r2.Top, r1.Width * 0.5, r2.Height)
                e.Graphics.DrawString("AddlCess Amount : ", Font_Size, Brushes.Black, r2, sf1)
                e.Graphics.DrawString(Format(Tot_AddlCess_Amt, Format_AmtWithPaise), Font_Size, Brushes.Black, r3, sf1)
            End If

            Row_Count = Row_Count + 1
            r1 = New Rectangle(headerwidth * 0.6, r1.Top + r1.Height, headerwidth * 0.4, Row_Default_Height)
            r2 = New Rectangle(r1.Left, r1.Top, r1.Width * 0.5, r1.Height)
            r3 = New Rectangle(r2.Left + r2.Width, r2.Top, r1.Width * 0.5, r2.Height)
            e.Graphics.DrawString("Total Amount After Tax :", Font_Size, Brushes.Black, r2, sf1)
            e.Graphics.DrawString(Format(Total_Bill_Amount, Format_AmtWithPaise), Font_Size, Brushes.Black, r3, sf1)

            r1 = New Rectangle(headerwidth * 0.6, r1.Top + r1.Height, headerwidth * 0.4, Row_Default_Height)
            r2 = New Rectangle(r1.Left, r1.Top, r1.Width * 0.5, r1.Height)
            r3 = New Rectangle(r2.Left + r2.Width, r2.Top, r1.Width * 0.5, r2.Height)
            ' The round-off row keeps its place even when the amount is zero; only its text is
            ' omitted.
            If Not Round_Off_Amt = 0 Then e.Graphics.DrawString("Round Off :", Font_Size, Brushes.Black, r2, sf1)
            If Not Round_Off_Amt = 0 Then e.Graphics.DrawString(Format(Round_Off_Amt, Format_AmtWithPaise), Font_Size, Brushes.Black, r3, sf1)

            ' Grand Total is drawn at 10 points bold on the certification row saved in Y_tmp,
            ' level with the left-hand certification text.
            Font_Size = New Font(Font_FaceName, Item_No_Font + 2, FontStyle.Bold)

            r1 = New Rectangle(headerwidth * 0.6, Y_tmp, headerwidth * 0.4, Row_Default_Height)
            r2 = New Rectangle(r1.Left, r1.Top, r1.Width * 0.5, r1.Height)
            r3 = New Rectangle(r2.Left + r2.Width, r2.Top, r1.Width * 0.5, r2.Height)
            e.Graphics.DrawString("Grand Total :", Font_Size, Brushes.Black, r2, sf1)
            e.Graphics.DrawString(Format(Total_Bill_Amount, Format_AmtWithPaise), Font_Size, Brushes.Black, r3, sf1)


            Font_Size = New Font(Font_FaceName, Item_No_Font, FontStyle.Regular)


            ' Messages start below the counted summary rows. For example, TempVar 18 and Row_Count
            ' 4 give Page_Height minus 14 rows. With a tax summary, they start one row below the
            ' table unless that point is higher than the same limit.
            If Prop_Print_Tax_Summary = 0 Then
                Start_Top = Page_Height - (Row_Default_Height * (TempVar - Row_Count))
            Else
                Start_Top = Start_Top + Row_Default_Height

                If Start_Top < Page_Height - (Row_Default_Height * (TempVar - Row_Count)) Then Start_Top = Page_Height - (Row_Default_Height * (TempVar - Row_Count))
            End If

            Font_Size = New Font(Font_FaceName, 8, FontStyle.Regular)

            e.Graphics.DrawLine(Pens.Gray, Start_Left, Start_Top, headerwidth, Start_Top)
            ' Each non-blank message uses one full-width, left-aligned row, in order from 1 to 10.
            If Not ModPrintVariables.SalesRet_Print_Ini.Message_1.Trim = "" Then
                r1 = New Rectangle(Start_Left, Start_Top, headerwidth, Row_Default_Height)
                Funct_Result = ModPrintVariables.SalesRet_Print_Ini.Message_1
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r1, sf)
                Start_Top = Start_Top + Row_Default_Height
            End If
            If Not ModPrintVariables.SalesRet_Print_Ini.Message_2.Trim = "" Then
                r1 = New Rectangle(Start_Left, Start_Top, headerwidth, Row_Default_Height)
                Funct_Result = ModPrintVariables.SalesRet_Print_Ini.Message_2
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r1, sf)
                Start_Top = Start_Top + Row_Default_Height
            End If
            If Not ModPrintVariables.SalesRet_Print_Ini.Message_3.Trim = "" Then
                r1 = New Rectangle(Start_Left, Start_Top, headerwidth, Row_Default_Height)
                Funct_Result = ModPrintVariables.SalesRet_Print_Ini.Message_3
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r1, sf)
                Start_Top = Start_Top + Row_Default_Height
            End If
            If Not ModPrintVariables.SalesRet_Print_Ini.Message_4.Trim = "" Then
                r1 = New Rectangle(Start_Left, Start_Top, headerwidth, Row_Default_Height)
                Funct_Result = ModPrintVariables.SalesRet_Print_Ini.Message_4
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r1, sf)
                Start_Top = Start_Top + Row_Default_Height
            End If
            If Not ModPrintVariables.SalesRet_Print_Ini.Message_5.Trim = "" Then
                r1 = New Rectangle(Start_Left, Start_Top, headerwidth, Row_Default_Height)
                Funct_Result = ModPrintVariables.SalesRet_Print_Ini.Message_5
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r1, sf)
                Start_Top = Start_Top + Row_Default_Height
            End If
            If Not ModPrintVariables.SalesRet_Print_Ini.Message_6.Trim = "" Then
                r1 = New Rectangle(Start_Left, Start_Top, headerwidth, Row_Default_Height)
                Funct_Result = ModPrintVariables.SalesRet_Print_Ini.Message_6
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r1, sf)
                Start_Top = Start_Top + Row_Default_Height
            End If
            If Not ModPrintVariables.SalesRet_Print_Ini.Message_7.Trim = "" Then
                r1 = New Rectangle(Start_Left, Start_Top, headerwidth, Row_Default_Height)
                Funct_Result = ModPrintVariables.SalesRet_Print_Ini.Message_7
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r1, sf)
                Start_Top = Start_Top + Row_Default_Height
            End If
            If Not ModPrintVariables.SalesRet_Print_Ini.Message_8.Trim = "" Then
                r1 = New Rectangle(Start_Left, Start_Top, headerwidth, Row_Default_Height)
                Funct_Result = ModPrintVariables.SalesRet_Print_Ini.Message_8
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r1, sf)
                Start_Top = Start_Top + Row_Default_Height
            End If
            If Not ModPrintVariables.SalesRet_Print_Ini.Message_9.Trim = "" Then
                r1 = New Rectangle(Start_Left, Start_Top, headerwidth, Row_Default_Height)
                Funct_Result = ModPrintVariables.SalesRet_Print_Ini.Message_9
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r1, sf)
                Start_Top = Start_Top + Row_Default_Height
            End If
            If Not ModPrintVariables.SalesRet_Print_Ini.Message_10.Trim = "" Then
                r1 = New Rectangle(Start_Left, Start_Top, headerwidth, Row_Default_Height)
                Funct_Result = ModPrintVariables.SalesRet_Print_Ini.Message_10
                e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r1, sf)
                Start_Top = Start_Top + Row_Default_Height
            End If

            ' The signature block follows a rule under the last message.
            Font_Size = New Font(Font_FaceName, 10, FontStyle.Bold)
            e.Graphics.DrawLine(Pens.Gray, Start_Left, Start_Top, headerwidth, Start_Top)

            Start_Top = Start_Top + 2
            ' X_s marks the top of the signature block. The QR code size and position are measured
            ' from it.
            Dim X_s As Integer = Start_Top

            r1 = New Rectangle(Start_Left, Start_Top, headerwidth - 10, Row_Default_Height)
            Funct_Result = "For " & Prop_CompName
            e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r1, sf1)

            Font_Size = New Font(Font_FaceName, 8, FontStyle.Regular)
            ' The signatory caption sits five rows below the company line, leaving room for a
            ' signature.
            Start_Top = Start_Top + (Row_Default_Height * 5)

            r1 = New Rectangle(r1.Left, Start_Top, r1.Width, Row_Default_Height)
            Funct_Result = "Authorised Signatory"
            e.Graphics.DrawString(Funct_Result, Font_Size, Brushes.Black, r1, sf1)

            If Dv_EInvoice.Count > 0 Then

                ' The QR side length spans from X_s to the bottom of the signatory row, less 5.
                ' For example, 75 + 15 - 5 gives 85 units.
                Dim Qr_Box_Size As Integer = Start_Top + r1.Height - X_s - 5
                Dim RR3 As New Rectangle
                Dim bit_Qr As Bitmap
                ' The QR box is centred horizontally and placed 3 units below the block top. For
                ' example, headerwidth 750 and size 85 put its left edge near 332.
                RR3 = New Rectangle((headerwidth - Qr_Box_Size) / 2, X_s + 3, Qr_Box_Size, Qr_Box_Size)
                ' The image is built from the signed QR text of the first e-invoice row and drawn
                ' into the square.
                bit_Qr = MyQrCode.Get_QR_Code(Dv_EInvoice.Item(0).Item("SignedQrCode").ToString)

                e.Graphics.DrawImage(bit_Qr, RR3)

            End If

            ' The loop runs Bottom_Skip + 1 times, adding that many blank rows, e.g. Bottom_Skip 2
            ' adds 45 units.
            For i As Integer = 0 To ModPrintVariables.SalesRet_Print_Ini.Bottom_Skip

                Start_Top = Start_Top + Row_Default_Height
            Next
            e.Graphics.DrawString("", Font_Size, Brushes.Black, Start_Left, Start_Top)
            ' PC_Height is set to the bottom of the drawn content plus one row.
            PC_Height = Start_Top + Row_Default_Height

        Catch ex As Exception
            ' Any exception while drawing is reported with a critical message box. The page keeps
            ' whatever was drawn before the failure.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_37", ex, "", MsgBoxStyle.Critical)
        Finally
        End Try
    End Sub

#End Region

End Class
