' Draws one page of a sales tax invoice onto a PrintDocument page, reading the bill views
' (Dv_Head, Dv_Dtl, Dv_Cust, Dv_Ship_Adress, Dv_TaxSum and their lookups) and the Sales_Print_Ini
' layout held by Cls_Print. Each call draws the company header, the invoice and party blocks and
' the column headings, then prints detail rows from More_Page_CurRow until one would enter the
' band kept for totals. A row that doesn't fit saves its index and serial in More_Page_CurRow and
' More_Page_Sno, sets HasMorePages and returns, so the next page resumes there. Only the call that
' finishes all rows draws totals, tax summary, messages and signature, then resets
' More_Page_CurRow to 0.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D

Partial Public Class Cls_Print

    ''' <summary>
    ''' Dv_Head(0) is read without a count check, and Dv_Dtl(0) is read in the totals, so both views
    ''' need at least one row. Any failure inside, such as a missing column or an unreadable logo
    ''' file, goes to the Catch at the end, and the page keeps only what was drawn before it.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_44(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim ll_printer_type_landscape As Boolean
        ' Orientation is read from the document's default page settings rather than from e. It
        ' decides which of width and height is scaled for cut sheets below.
        ll_printer_type_landscape = CType(sender, PrintDocument).DefaultPageSettings.Landscape

        Dim Pd_name As String
        Dim Str_Temp As String

        Dim Inti As Integer, Inti1 As Integer, Inti_1 As Integer
        Dim Inti_sat_Code As Integer

        Dim curr_Line_NO As Integer
        Dim Int_UomDecimal As Integer = 0

        Dim Str_Desc As String
        Dim Pr_Int As Long
        Dim Str_Hsn As String, Str_Decimal As String
        Dim Str_Lang As String = ""
        Dim Str_Value As Double, Str_Mrp As Double, Str_Dis_Amt As Double
        Dim Inti_UOM_Code As Integer
        Dim Str_Uom_Name As String = ""
        Dim Str_Qty As Double, Str_Mfd_Date As Double, Str_qty_free As Double, Str_Amount As Double, Str_Net_Amt As Double
        Dim Str_TaxRate As Double, Str_Tax_Amt As Double, Str_Rate As Double, I_disc As Double, Str_Other As Double
        Dim Str_Cess_Perc As Double, Str_Cess_Amt As Double, Str_Cess_Rate As Double

        Dim Page_Break As Integer

        Dim Inti_NoOf_Dis As Integer = 0
        Dim PageWidth As Integer = e.MarginBounds.Width
        Dim MarginX = 0
        Dim Row_1 As Integer = 0
        Dim FontSize As Integer = 0
        ' Row_Line_Height is the row unit for the whole page. It is 15 for text rows, raised to 38
        ' only while the column headings are drawn, then set back to 15 for the detail rows and
        ' totals.
        Dim Row_Line_Height As Integer = 15

        Dim Str_LI As New System.Drawing.StringFormat
        Dim Str_RI As New System.Drawing.StringFormat
        Dim Str_CI As New System.Drawing.StringFormat

        Dim Pr_Rect As Rectangle
        Dim Pr_Pen As Pen = New Pen(Color.Gray, 1)
        Dim Pr_Rect_Box As Rectangle
        Dim Pr_Rect_Sno As Rectangle
        Dim Pr_Rect_Ent As Rectangle
        Dim HSN_Rect As Rectangle
        Dim Pr_Rect_Val As Rectangle
        Dim Pr_Rect_Rate As Rectangle
        Dim Pr_Rect_MRP As Rectangle
        Dim Pr_Rect_Disc As Rectangle
        Dim Pr_Rect_Tax As Rectangle
        Dim Pr_Rect_Net As Rectangle
        Dim Pr_Rect_UOM As Rectangle

        Dim Printing_Font_Name As String = "Verdana"
        Dim PrFont As System.Drawing.Font
        Dim PrFont_No As System.Drawing.Font

        Dim Cls_Amt_Wrds As Cls_Amount_2_Words
        Dim Basic_Amt_Flag As Boolean
        Dim Str_Tax_Caption As String

        'Define fonts and text formats 
        Dim dbl_pixel_ratio As Double = 1
        ' With Prop_Print_A4Cut_Sheet the usable area is halved: the height in portrait, the width
        ' in landscape. Example: margin bounds 1000 wide by 700 high give PageWidth 1000 and
        ' PageHeight 350 in portrait, or PageWidth 500 and PageHeight 700 in landscape.
        If Prop_Print_A4Cut_Sheet Then dbl_pixel_ratio = 0.5
        Dim PageHeight As Integer
        PageHeight = CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height * dbl_pixel_ratio
        ' The PageHeight used on this page is the margin-bounds height times the ratio. Every
        ' position anchored to the bottom (the column rules, the page-break test, the totals band,
        ' the Continue line) is measured up from it.
        PageHeight = e.MarginBounds.Height * dbl_pixel_ratio

        If ll_printer_type_landscape Then
            PageWidth = e.MarginBounds.Width * dbl_pixel_ratio
            PageHeight = e.MarginBounds.Height
        End If

        Dim str_temp_fontname = Printing_Font_Name

        Dim Str_temp_Font_Size As Integer = 8
        Dim str_temp_font_bold As Boolean = False

        ' The three shared formats are all centred vertically; Str_LI, Str_RI and Str_CI are
        ' picked per string to left-align, right-align or centre text inside its rectangle.
        Str_LI.Alignment = StringAlignment.Near
        Str_LI.LineAlignment = StringAlignment.Center

        Str_RI.Alignment = StringAlignment.Far
        Str_RI.LineAlignment = StringAlignment.Center

        Str_CI.Alignment = StringAlignment.Center
        Str_CI.LineAlignment = StringAlignment.Center

        Dim Font_Style_Temp As System.Drawing.FontStyle
        Try
            ' Inti_NoOf_Dis is a row count: 5 plus one for each non-blank footer message. It feeds
            ' Page_Break, which sets how many rows stay free at the page bottom. Example: three
            ' messages give 8.
            Inti_NoOf_Dis = 5
            If Sales_Print_Ini.Message_1.Trim <> "" Then Inti_NoOf_Dis += 1
            If Sales_Print_Ini.Message_2.Trim <> "" Then Inti_NoOf_Dis += 1
            If Sales_Print_Ini.Message_3.Trim <> "" Then Inti_NoOf_Dis += 1
            If Sales_Print_Ini.Message_4.Trim <> "" Then Inti_NoOf_Dis += 1
            If Sales_Print_Ini.Message_5.Trim <> "" Then Inti_NoOf_Dis += 1
            If Sales_Print_Ini.Message_6.Trim <> "" Then Inti_NoOf_Dis += 1
            If Sales_Print_Ini.Message_7.Trim <> "" Then Inti_NoOf_Dis += 1
            If Sales_Print_Ini.Message_8.Trim <> "" Then Inti_NoOf_Dis += 1
            If Sales_Print_Ini.Message_9.Trim <> "" Then Inti_NoOf_Dis += 1
            If Sales_Print_Ini.Message_10.Trim <> "" Then Inti_NoOf_Dis += 1


            ' Called before any other drawing, so whatever it paints lies under the whole invoice.
            Fill_Printpage_White(sender, e)
            ' The outer border starts 3 units above the company name and runs PageHeight + 2 tall
            ' from there, so its top follows CompName_Top rather than the margin.
            Row_1 = Sales_Print_Ini.CompName_Top - 3

            Pr_Rect = New Rectangle(MarginX, Row_1, PageWidth, PageHeight + 2)
            Pr_Pen.DashStyle = DashStyle.Solid
            Pr_Pen.Color = Color.Black
            ' The pen is set to solid black here; later section bars change nothing but reuse this
            ' pen's colour for their fill.
            e.Graphics.DrawRectangle(Pr_Pen, Pr_Rect)

            'Print Company logo
            If Sales_Print_Ini.Image <> String.Empty Then
                Dim bm As System.Drawing.Image
                ' The logo file is loaded from disk on every page and disposed right after
                ' drawing. A zero Image_Width stretches it from Image_Left to the page edge, and a
                ' zero Image_Height uses 50.
                bm = System.Drawing.Image.FromFile(Sales_Print_Ini.Image)
                Pr_Rect = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, CInt(IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, PageWidth - Sales_Print_Ini.Image_Left)), CInt(IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50)))
                e.Graphics.DrawImage(bm, Pr_Rect)
                bm.Dispose()

            End If

            'Print Company Name
            Pd_name = ""
            Pd_name = Prop_CompName

            ' A CompName_Top of -999 prints an empty company name. The font, the rectangle and the
            ' DrawString call still run, so the layout math below is unchanged.
            If Sales_Print_Ini.CompName_Top = -999 Then Pd_name = ""
            PrFont = New System.Drawing.Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then PrFont = New System.Drawing.Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)

            ' A zero width is replaced by the space from CompName_Left to the page edge and
            ' written back into Sales_Print_Ini, so later reads see the computed width instead of
            ' zero.
            If Sales_Print_Ini.CompName_Width = 0 Then Sales_Print_Ini.CompName_Width = PageWidth - Sales_Print_Ini.CompName_Left
            Pr_Rect = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)
            ' Alignment is chosen by the first letter of CompName_Align, compared
            ' case-insensitively: L is left, R is right, and anything else, including empty,
            ' centres. The two address lines below use the same rule with their own settings.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect, Str_LI)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect, Str_RI)
            Else
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect, Str_CI)
            End If
            'Print Company Mobile no
            Pd_name = "Ph:" & Prop_CompPhone.Trim & Space(1)
            If Prop_CompPhone.Trim = "" Then Pd_name = ""
            PrFont = New System.Drawing.Font(Printing_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect, Str_RI)

            'Print Company Address 
            PrFont = New System.Drawing.Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)

            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then PrFont = New System.Drawing.Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)

            Pd_name = Prop_CompAddr
            ' As with the name, a zero address width is computed from CompAddr1_Left to the page
            ' edge and stored back into the settings.
            If Sales_Print_Ini.CompAddr1_Width = 0 Then Sales_Print_Ini.CompAddr1_Width = PageWidth - Sales_Print_Ini.CompAddr1_Left
            Pr_Rect = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, Sales_Print_Ini.CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect, Str_LI)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect, Str_RI)
            Else
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect, Str_CI)
            End If


            PrFont = New System.Drawing.Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then PrFont = New System.Drawing.Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)

            ' Place, city and pin are trimmed and joined with single spaces. An empty part leaves
            ' a doubled space rather than being skipped.
            Pd_name = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            ' The second address line follows the same zero-width rule, computed from
            ' CompAddr2_Left.
            If Sales_Print_Ini.CompAddr2_Width = 0 Then Sales_Print_Ini.CompAddr2_Width = PageWidth - Sales_Print_Ini.CompAddr2_Left
            Pr_Rect = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, Sales_Print_Ini.CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect, Str_LI)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect, Str_RI)
            Else
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect, Str_CI)
            End If

            ' When present, the email line goes one rectangle height below the second address
            ' line, spans the full width centred, and reuses the address-2 font. Row_1 then takes
            ' the last rectangle's top, so the GSTIN row sits one row below whichever line was
            ' drawn last.
            If Prop_CompEmail.Trim <> "" Then
                Pd_name = Prop_CompEmail.Trim
                Pr_Rect = New Rectangle(MarginX, Pr_Rect.Top + Pr_Rect.Height, PageWidth, Pr_Rect.Height)
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect, Str_CI)
            End If

            MarginX = 0
            Row_1 = Pr_Rect.Y
            'Print Gstin No.
            PrFont = New System.Drawing.Font(Printing_Font_Name, 8, FontStyle.Regular)
            ' The GSTIN text is blanked when the company TIN is empty or Prop_Print_Vat_Details is
            ' off. The row still advances either way, so nothing below moves.
            Pd_name = "GSTIN : " & Prop_CompTin.Trim
            If Prop_CompTin.Trim = "" Then Pd_name = ""
            If Not Prop_Print_Vat_Details Then Pd_name = ""
            Row_1 = Row_1 + Row_Line_Height
            Pr_Rect = New Rectangle(MarginX, Row_1, PageWidth, Row_Line_Height)
            e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect, Str_CI)


            ' Three copy labels sit in the right 30% of the page and stack upward from the GSTIN
            ' row: Triplicate on it, Duplicate one row above, Original two rows above. With
            ' PageWidth 1000 they start at x 700 and are 300 wide.
            Pd_name = ChrW(&H2610) & " Triplicate for Supplier"
            Pr_Rect = New Rectangle(PageWidth - (PageWidth * 0.3), Row_1, PageWidth * 0.3, Row_Line_Height)
            e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect, Str_LI)
            Pd_name = ChrW(&H2610) & " Duplicate for Supplier by Transporter"
            Pr_Rect = New Rectangle(Pr_Rect.Left, Pr_Rect.Top - Pr_Rect.Height, Pr_Rect.Width, Pr_Rect.Height)
            e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect, Str_LI)
            Pd_name = ChrW(&H2610) & " Original for Receipient"
            Pr_Rect = New Rectangle(Pr_Rect.Left, Pr_Rect.Top - Pr_Rect.Height, Pr_Rect.Width, Pr_Rect.Height)
            e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect, Str_LI)


            ' A rule goes under the GSTIN row, then the title is placed a row and a half lower,
            ' and another step of a row and a half leads to the gray rule under the title.
            e.Graphics.DrawLine(Pens.Black, MarginX, Row_1 + Row_Line_Height, PageWidth, Row_1 + Row_Line_Height)
            Row_1 = Row_1 + Row_Line_Height * 1.5
            Pd_name = "Tax Invoice"
            ' The Duplicate suffix needs both Prop_Duplicate and a Prop_Print_A4_Duplicate value
            ' of 1.
            If Prop_Duplicate And Val(Prop_Print_A4_Duplicate) = 1 Then
                Pd_name = Pd_name & " (Duplicate)"
            End If

            Pr_Rect = New Rectangle(MarginX, Row_1, PageWidth, Row_Line_Height)
            e.Graphics.DrawString(Pd_name, New System.Drawing.Font("Verdana", 10, FontStyle.Bold), Brushes.Black, Pr_Rect, Str_CI)
            Row_1 = Row_1 + Row_Line_Height * 1.5
            e.Graphics.DrawLine(Pens.Gray, MarginX, Row_1, PageWidth, Row_1)
            Row_1 = Row_1 + 3
            ' The invoice block is split into two halves of PageWidth. The left half holds date,
            ' invoice number and place of supply; the right half holds the DC number. Both halves
            ' start on this same row.
            Pr_Rect_Box = New Rectangle(MarginX, Row_1, PageWidth * 0.5, Row_Line_Height)

            ' Labels take 40% and values 45% of the half; on a landscape cut sheet they take 60%
            ' and 55%. With a half 500 wide, labels are 200 wide and values 225.
            Pr_Rect_Ent = New Rectangle(Pr_Rect_Box.Left, Pr_Rect_Box.Top, Pr_Rect_Box.Width * 0.4, Pr_Rect_Box.Height)
            If ll_printer_type_landscape And Prop_Print_A4Cut_Sheet Then Pr_Rect_Ent = New Rectangle(Pr_Rect_Box.Left, Pr_Rect_Box.Top, Pr_Rect_Box.Width * 0.6, Pr_Rect_Box.Height)
            Pd_name = "Date"
            PrFont = New Font(Printing_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)

            Pr_Rect_Val = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Pr_Rect_Ent.Top, Pr_Rect_Box.Width * 0.45, Pr_Rect_Ent.Height)
            If ll_printer_type_landscape And Prop_Print_A4Cut_Sheet Then Pr_Rect_Val = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Pr_Rect_Ent.Top, Pr_Rect_Box.Width * 0.55, Pr_Rect_Ent.Height)
            ' The bill date prints as day/month/year with two-digit day and month.
            Pd_name = Format(Dv_Head(0)("Bill_Date"), "dd/MM/yyyy")
            PrFont = New Font(Printing_Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Val, Str_LI)

            ' Each following label and value moves down by its own rectangle height, keeping the
            ' columns fixed.
            Pr_Rect_Ent = New Rectangle(Pr_Rect_Ent.Left, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height, Pr_Rect_Ent.Width, Pr_Rect_Ent.Height)
            Pd_name = "Invoice No"
            PrFont = New Font(Printing_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)

            Pr_Rect_Val = New Rectangle(Pr_Rect_Val.Left, Pr_Rect_Val.Top + Pr_Rect_Val.Height, Pr_Rect_Val.Width, Pr_Rect_Val.Height)
            ' The default invoice number is Ctr_Code, a slash, Bill_Prefix and Bill_Ref_No.
            ' Example: counter 2, prefix A and number 105 give 2/A105.
            Pd_name = Trim(Dv_Head(0)("Ctr_Code").ToString()) & "/" & Trim(Dv_Head(0)("Bill_Prefix").ToString()) & Dv_Head(0)("Bill_Ref_No").ToString()
            PrFont = New Font(Printing_Font_Name, 8, FontStyle.Bold)

            ' PrFont_No starts as the bold 8-point font. When Print_Head_BillNo is enabled, its
            ' font settings replace it. When Print_Head_CtrBillNo is enabled, the text drops the
            ' prefix (2/105) and its font replaces either earlier choice. An empty font name falls
            ' back to Verdana, and a size of 0 or less falls back to 8.
            With Sales_Print_Ini
                PrFont_No = PrFont
                If Val(.Print_Head_BillNo(.Print)) = 1 Then
                    str_temp_fontname = .Print_Head_BillNo(.FontName)
                    If str_temp_fontname = String.Empty Then str_temp_fontname = Printing_Font_Name

                    Str_temp_Font_Size = Val(.Print_Head_BillNo(.FontSize))
                    If Str_temp_Font_Size <= 0 Then Str_temp_Font_Size = 8

                    str_temp_font_bold = IIf(Val(.Print_Head_BillNo(.FontBold)) = 0, False, True)
                    Font_Style_Temp = FontStyle.Regular
                    If str_temp_font_bold = True Then Font_Style_Temp = FontStyle.Bold

                    PrFont_No = New Font(str_temp_fontname, Str_temp_Font_Size, Font_Style_Temp)
                End If

                If Val(.Print_Head_CtrBillNo(.Print)) = 1 Then
                    Pd_name = Trim(Dv_Head(0)("Ctr_Code").ToString()) & "/" & Trim(Dv_Head(0)("Bill_Ref_No").ToString())
                    str_temp_fontname = .Print_Head_CtrBillNo(.FontName)
                    If str_temp_fontname = String.Empty Then str_temp_fontname = Printing_Font_Name

                    Str_temp_Font_Size = Val(.Print_Head_CtrBillNo(.FontSize))
                    If Str_temp_Font_Size <= 0 Then Str_temp_Font_Size = 8

                    str_temp_font_bold = IIf(Val(.Print_Head_CtrBillNo(.FontBold)) = 0, False, True)
                    Font_Style_Temp = FontStyle.Regular
                    If str_temp_font_bold = True Then Font_Style_Temp = FontStyle.Bold

                    PrFont_No = New Font(str_temp_fontname, Str_temp_Font_Size, Font_Style_Temp)
                End If
            End With


            PrFont = New Font(Printing_Font_Name, 8, FontStyle.Regular)
            ' Only the invoice number uses PrFont_No; PrFont is reset to the regular 8-point font
            ' for the rows that follow.
            e.Graphics.DrawString(Pd_name, PrFont_No, Brushes.Black, Pr_Rect_Val, Str_LI)

            Pr_Rect_Ent = New Rectangle(Pr_Rect_Ent.Left, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height, Pr_Rect_Ent.Width, Pr_Rect_Ent.Height)
            Pd_name = "Place of Supply"
            PrFont = New Font(Printing_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)

            Pr_Rect_Val = New Rectangle(Pr_Rect_Val.Left, Pr_Rect_Val.Top + Pr_Rect_Val.Height, Pr_Rect_Val.Width, Pr_Rect_Val.Height)
            Pd_name = ""

            ' The customer's state code is converted to Integer and used directly as a row
            ' position in Dv_State, not looked up with Find. A negative code, or no customer row,
            ' leaves Place of Supply blank. Example: code 7 reads Dv_State(7) and prints its
            ' State_Name followed by (7).
            If Dv_Cust.Count > 0 Then Inti_sat_Code = CType(Dv_Cust(0)("Cust_State_Code").ToString, Integer)
            If Dv_Cust.Count > 0 AndAlso CInt(Inti_sat_Code) >= 0 Then Pd_name = Dv_State(Inti_sat_Code)("State_Name").ToString & "(" & Dv_Cust(0)("Cust_State_Code").ToString & ")"
            PrFont = New System.Drawing.Font(Printing_Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Val, Str_LI)
            ' Row_1 moves below the Place of Supply row. The right half drawn next keeps its own
            ' rectangles on the original top, so it doesn't change Row_1.
            Row_1 = Pr_Rect_Ent.Top + Pr_Rect_Ent.Height

            ' The right half begins where the left half ends and takes the rest of the page. With
            ' PageWidth 1000 it starts at 500 and is 500 wide.
            Pr_Rect_Box = New Rectangle(Pr_Rect_Box.Left + Pr_Rect_Box.Width, Pr_Rect_Box.Top, PageWidth - Pr_Rect_Box.Width, Pr_Rect_Box.Height)
            Pr_Rect_Ent = New Rectangle(Pr_Rect_Box.Left, Pr_Rect_Box.Top, Pr_Rect_Box.Width * 0.4, Pr_Rect_Box.Height)
            If ll_printer_type_landscape And Prop_Print_A4Cut_Sheet Then Pr_Rect_Ent = New Rectangle(Pr_Rect_Box.Left, Pr_Rect_Box.Top, Pr_Rect_Box.Width * 0.45, Pr_Rect_Box.Height)
            Pd_name = "DC Number"
            PrFont = New Font(Printing_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)

            Pr_Rect_Val = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Pr_Rect_Ent.Top, Pr_Rect_Box.Width * 0.6, Pr_Rect_Ent.Height)
            If ll_printer_type_landscape And Prop_Print_A4Cut_Sheet Then Pr_Rect_Val = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Pr_Rect_Ent.Top, Pr_Rect_Box.Width * 0.55, Pr_Rect_Ent.Height)
            Pd_name = ""
            ' Only the first Dv_Note row feeds the DC Number value, and it is drawn in 10-point
            ' bold Verdana. With no note row, or an empty note, the value is blank.
            If Dv_Note.Count > 0 Then
                If Dv_Note.Item(0)("Bill_Note").ToString <> String.Empty Then
                    Pd_name = Dv_Note(0)("Bill_Note").ToString
                End If
            End If
            PrFont = New Font(Printing_Font_Name, 7, FontStyle.Regular)
            e.Graphics.DrawString(Pd_name, New Font(Printing_Font_Name, 10, FontStyle.Bold), Brushes.Black, Pr_Rect_Val, Str_LI)
            Row_1 = Row_1 + 3

            PrFont = New Font(Printing_Font_Name, 8, FontStyle.Regular)

            'Print Customer details
            Pr_Rect = New Rectangle(MarginX, Row_1, PageWidth * 0.5, Row_Line_Height)
            Pr_Pen.DashStyle = DashStyle.Solid
            Pr_Pen.Color = Color.Black
            e.Graphics.FillRectangle(Pr_Pen.Brush, Pr_Rect)
            Pd_name = "Customer Details"
            e.Graphics.DrawString(Pd_name, PrFont, Brushes.White, Pr_Rect, Str_LI)
            Row_1 = Row_1 + (Row_Line_Height + 3)
            'Print Customer Name

            Pr_Rect_Box = New Rectangle(MarginX, Row_1, PageWidth * 0.5, Row_Line_Height)
            ' Customer rows split the left half 20/80 between label and value. Label rectangles
            ' (Pr_Rect_Ent) and value rectangles (Pr_Rect_Val) step down separately, each by its
            ' own height.
            Pr_Rect_Ent = New Rectangle(Pr_Rect_Box.Left, Pr_Rect_Box.Top, Pr_Rect_Box.Width * 0.2, Pr_Rect_Box.Height)
            Pd_name = "Name"
            PrFont = New Font(Printing_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)

            ' Labels are drawn even when there is no customer row, but values only when Dv_Cust
            ' has one. The unlabelled second address line is skipped entirely without a customer.
            If Dv_Cust.Count > 0 Then
                Pr_Rect_Val = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Pr_Rect_Ent.Top, Pr_Rect_Box.Width * 0.8, Pr_Rect_Ent.Height)
                Pd_name = Dv_Cust(0)("Cust_Name").ToString
                PrFont = New Font(Printing_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Val, Str_LI)
            End If

            ''Print Customer Address
            Pr_Rect_Ent = New Rectangle(Pr_Rect_Ent.Left, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height, Pr_Rect_Ent.Width, Pr_Rect_Ent.Height)
            Pd_name = "Address"
            PrFont = New Font(Printing_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)

            If Dv_Cust.Count > 0 Then
                Pr_Rect_Val = New Rectangle(Pr_Rect_Val.Left, Pr_Rect_Val.Top + Pr_Rect_Val.Height, Pr_Rect_Val.Width, Pr_Rect_Val.Height)
                Pd_name = Dv_Cust(0)("Cust_Address_1").ToString
                PrFont = New Font(Printing_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Val, Str_LI)
            End If

            If Dv_Cust.Count > 0 Then
                Pr_Rect_Ent = New Rectangle(Pr_Rect_Ent.Left, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height, Pr_Rect_Ent.Width, Pr_Rect_Ent.Height)
                Pd_name = ""
                PrFont = New Font(Printing_Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)

                Pr_Rect_Val = New Rectangle(Pr_Rect_Val.Left, Pr_Rect_Val.Top + Pr_Rect_Val.Height, Pr_Rect_Val.Width, Pr_Rect_Val.Height)
                Pd_name = Dv_Cust(0)("Cust_Address_2").ToString
                PrFont = New Font(Printing_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Val, Str_LI)
            End If


            'Print Customer Place
            Pr_Rect_Ent = New Rectangle(Pr_Rect_Ent.Left, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height, Pr_Rect_Ent.Width, Pr_Rect_Ent.Height)
            Pd_name = "Place"
            PrFont = New Font(Printing_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)

            If Dv_Cust.Count > 0 Then
                Pr_Rect_Val = New Rectangle(Pr_Rect_Val.Left, Pr_Rect_Val.Top + Pr_Rect_Val.Height, Pr_Rect_Val.Width, Pr_Rect_Val.Height)
                Pd_name = Dv_Cust(0)("Cust_Place").ToString
                PrFont = New Font(Printing_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Val, Str_LI)
            End If


            'Print Customer City
            Pr_Rect_Ent = New Rectangle(Pr_Rect_Ent.Left, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height, Pr_Rect_Ent.Width, Pr_Rect_Ent.Height)
            Pd_name = "City"
            PrFont = New Font(Printing_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)

            If Dv_Cust.Count > 0 Then
                Pr_Rect_Val = New Rectangle(Pr_Rect_Val.Left, Pr_Rect_Val.Top + Pr_Rect_Val.Height, Pr_Rect_Val.Width, Pr_Rect_Val.Height)
                Pd_name = Dv_Cust(0)("Cust_City").ToString
                ' The pin code is added after a comma only when it isn't empty; a city with pin
                ' 12345 prints as the city name, a comma and 12345.
                If Dv_Cust(0)("Cust_PinCode").ToString <> String.Empty Then Pd_name = Pd_name & ", " & Dv_Cust(0)("Cust_PinCode").ToString
                PrFont = New Font(Printing_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Val, Str_LI)
            End If

            'Print Customer Gst Number
            If Dv_Cust.Count > 0 Then
                Pr_Rect_Ent = New Rectangle(Pr_Rect_Ent.Left, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height, Pr_Rect_Ent.Width, Pr_Rect_Ent.Height)
                Pd_name = "GSTIN"
                PrFont = New Font(Printing_Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)

                Pr_Rect_Val = New Rectangle(Pr_Rect_Val.Left, Pr_Rect_Val.Top + Pr_Rect_Val.Height, Pr_Rect_Val.Width, Pr_Rect_Val.Height)
                Pd_name = Dv_Cust(0)("Cust_Gst_Number").ToString
                PrFont = New Font(Printing_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Val, Str_LI)
            End If

            'Print Customer Mobile
            If Dv_Cust.Count > 0 Then
                Pr_Rect_Ent = New Rectangle(Pr_Rect_Ent.Left, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height, Pr_Rect_Ent.Width, Pr_Rect_Ent.Height)
                Pd_name = "Mobile"
                PrFont = New Font(Printing_Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)

                Pr_Rect_Val = New Rectangle(Pr_Rect_Val.Left, Pr_Rect_Val.Top + Pr_Rect_Val.Height, Pr_Rect_Val.Width, Pr_Rect_Val.Height)
                Pd_name = Dv_Cust(0)("Cust_Mobile").ToString
                PrFont = New Font(Printing_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Val, Str_LI)
            End If

            ' With an e-invoice row, an IRN line is added under the customer block. Its label
            ' starts at the left edge of the Customer Details bar, and its value runs PageWidth
            ' minus the label width, so a long IRN can reach into the right half.
            If Dv_EInvoice.Count > 0 Then
                Pr_Rect_Ent = New Rectangle(Pr_Rect.Left, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height, Pr_Rect_Ent.Width, Pr_Rect_Ent.Height)
                Pd_name = "IRN : "
                PrFont = New Font(Printing_Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)

                Pr_Rect_Val = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Pr_Rect_Val.Top + Pr_Rect_Val.Height, PageWidth - Pr_Rect_Ent.Width, Pr_Rect_Val.Height)
                Pd_name = Dv_EInvoice(0)("IRN").ToString
                PrFont = New Font(Printing_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Val, Str_LI)
            End If

            ' Row_1 is set from the last customer-side row plus 3, so the item table starts below
            ' the left block. The shipping rows drawn next start from the same top as the customer
            ' rows and don't move Row_1.
            Row_1 = Pr_Rect_Ent.Top + Pr_Rect_Ent.Height + 3
            ' The Shipping Details bar takes the width to the right of the Customer Details bar,
            ' on the same row.
            Pr_Rect = New Rectangle(Pr_Rect.Left + Pr_Rect.Width, Pr_Rect.Top, PageWidth - Pr_Rect.Width, Pr_Rect.Height)

            Pr_Pen.DashStyle = DashStyle.Solid
            Pr_Pen.Color = Color.Black
            e.Graphics.FillRectangle(Pr_Pen.Brush, Pr_Rect)
            Pd_name = "Shipping Details"
            PrFont = New Font(Printing_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Pd_name, PrFont, Brushes.White, Pr_Rect, Str_LI)


            ' Shipping rows use the right half of the page with the same 20/80 label/value split
            ' and the same top as the customer rows.
            Pr_Rect_Box = New Rectangle(Pr_Rect_Box.Left + Pr_Rect_Box.Width, Pr_Rect_Box.Top, PageWidth - Pr_Rect_Box.Width, Pr_Rect_Box.Height)

            Pr_Rect_Ent = New Rectangle(Pr_Rect_Box.Left, Pr_Rect_Box.Top, Pr_Rect_Box.Width * 0.2, Pr_Rect_Box.Height)
            ' A shipping address prints its own fields; without one, the customer's name, address,
            ' place and city are repeated here.
            If Dv_Ship_Adress.Count > 0 Then
                Pd_name = "Name"
                PrFont = New Font(Printing_Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)

                Pr_Rect_Val = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Pr_Rect_Ent.Top, Pr_Rect_Box.Width * 0.8, Pr_Rect_Ent.Height)
                If Dv_Ship_Adress.Count > 0 Then
                    Pd_name = Dv_Ship_Adress(0)("CustShip_Name").ToString
                    PrFont = New Font(Printing_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Val, Str_LI)
                End If

                ''Print Shipping Address
                Pr_Rect_Ent = New Rectangle(Pr_Rect_Ent.Left, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height, Pr_Rect_Ent.Width, Pr_Rect_Ent.Height)
                Pd_name = "Address"
                PrFont = New Font(Printing_Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)

                ' When ChkOffline returns True, only the shipping Name row and the Address label
                ' print. The address lines, place, city and mobile need ChkOffline to return
                ' False.
                If ChkOffline() = False Then
                    If Dv_Ship_Adress.Count > 0 Then
                        Pr_Rect_Val = New Rectangle(Pr_Rect_Val.Left, Pr_Rect_Val.Top + Pr_Rect_Val.Height, Pr_Rect_Val.Width, Pr_Rect_Val.Height)
                        Pd_name = Dv_Ship_Adress(0)("CustShip_Address_1").ToString
                        PrFont = New Font(Printing_Font_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Val, Str_LI)
                    End If

                    If Dv_Ship_Adress.Count > 0 Then
                        Pr_Rect_Ent = New Rectangle(Pr_Rect_Ent.Left, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height, Pr_Rect_Ent.Width, Pr_Rect_Ent.Height)
                        Pd_name = ""
                        PrFont = New Font(Printing_Font_Name, 8, FontStyle.Regular)
                        e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)

                        Pr_Rect_Val = New Rectangle(Pr_Rect_Val.Left, Pr_Rect_Val.Top + Pr_Rect_Val.Height, Pr_Rect_Val.Width, Pr_Rect_Val.Height)
                        Pd_name = Dv_Ship_Adress(0)("CustShip_Address_2").ToString
                        PrFont = New Font(Printing_Font_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Val, Str_LI)
                    End If

                    'Print Shipping Place
                    Pr_Rect_Ent = New Rectangle(Pr_Rect_Ent.Left, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height, Pr_Rect_Ent.Width, Pr_Rect_Ent.Height)
                    Pd_name = "Place"
                    PrFont = New Font(Printing_Font_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)

                    If Dv_Ship_Adress.Count > 0 Then
                        Pr_Rect_Val = New Rectangle(Pr_Rect_Val.Left, Pr_Rect_Val.Top + Pr_Rect_Val.Height, Pr_Rect_Val.Width, Pr_Rect_Val.Height)
                        Pd_name = Dv_Ship_Adress(0)("CustShip_Place").ToString
                        PrFont = New Font(Printing_Font_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Val, Str_LI)
                    End If

                    'Print Shipping City
                    Pr_Rect_Ent = New Rectangle(Pr_Rect_Ent.Left, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height, Pr_Rect_Ent.Width, Pr_Rect_Ent.Height)
                    Pd_name = "City"
                    PrFont = New Font(Printing_Font_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)

                    If Dv_Ship_Adress.Count > 0 Then
                        Pr_Rect_Val = New Rectangle(Pr_Rect_Val.Left, Pr_Rect_Val.Top + Pr_Rect_Val.Height, Pr_Rect_Val.Width, Pr_Rect_Val.Height)
                        Pd_name = Dv_Ship_Adress(0)("CustShip_City").ToString
                        If Dv_Ship_Adress(0)("CustShip_PinCode").ToString <> String.Empty Then Pd_name = Pd_name & ", " & Dv_Ship_Adress(0)("CustShip_PinCode").ToString
                        PrFont = New Font(Printing_Font_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Val, Str_LI)
                    End If

                    'Print Shipping Mobile
                    Pr_Rect_Ent = New Rectangle(Pr_Rect_Ent.Left, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height, Pr_Rect_Ent.Width, Pr_Rect_Ent.Height)
                    Pd_name = "Mobile"
                    PrFont = New Font(Printing_Font_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)

                    If Dv_Ship_Adress.Count > 0 Then
                        Pr_Rect_Val = New Rectangle(Pr_Rect_Val.Left, Pr_Rect_Val.Top + Pr_Rect_Val.Height, Pr_Rect_Val.Width, Pr_Rect_Val.Height)
                        Pd_name = Dv_Ship_Adress(0)("Custship_Mobile").ToString
                        PrFont = New Font(Printing_Font_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Val, Str_LI)
                    End If
                End If
            Else

                ' This fallback, used when no shipping row exists, copies the customer's name,
                ' address lines, place and city, but not GSTIN or mobile.
                Pd_name = "Name"
                PrFont = New Font(Printing_Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)

                If Dv_Cust.Count > 0 Then
                    Pr_Rect_Val = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Pr_Rect_Ent.Top, Pr_Rect_Box.Width * 0.8, Pr_Rect_Ent.Height)
                    Pd_name = Dv_Cust(0)("Cust_Name").ToString
                    PrFont = New Font(Printing_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Val, Str_LI)
                End If

                Pr_Rect_Ent = New Rectangle(Pr_Rect_Ent.Left, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height, Pr_Rect_Ent.Width, Pr_Rect_Ent.Height)
                Pd_name = "Address"
                PrFont = New Font(Printing_Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)

                If Dv_Cust.Count > 0 Then
                    Pr_Rect_Val = New Rectangle(Pr_Rect_Val.Left, Pr_Rect_Val.Top + Pr_Rect_Val.Height, Pr_Rect_Val.Width, Pr_Rect_Val.Height)
                    Pd_name = Dv_Cust(0)("Cust_Address_1").ToString
                    PrFont = New Font(Printing_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Val, Str_LI)
                End If

                If Dv_Cust.Count > 0 Then
                    Pr_Rect_Ent = New Rectangle(Pr_Rect_Ent.Left, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height, Pr_Rect_Ent.Width, Pr_Rect_Ent.Height)
                    Pd_name = ""
                    PrFont = New Font(Printing_Font_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)

                    Pr_Rect_Val = New Rectangle(Pr_Rect_Val.Left, Pr_Rect_Val.Top + Pr_Rect_Val.Height, Pr_Rect_Val.Width, Pr_Rect_Val.Height)
                    Pd_name = Dv_Cust(0)("Cust_Address_2").ToString
                    PrFont = New Font(Printing_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Val, Str_LI)
                End If

                'Print Customer Place
                Pr_Rect_Ent = New Rectangle(Pr_Rect_Ent.Left, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height, Pr_Rect_Ent.Width, Pr_Rect_Ent.Height)
                Pd_name = "Place"
                PrFont = New Font(Printing_Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)

                If Dv_Cust.Count > 0 Then
                    Pr_Rect_Val = New Rectangle(Pr_Rect_Val.Left, Pr_Rect_Val.Top + Pr_Rect_Val.Height, Pr_Rect_Val.Width, Pr_Rect_Val.Height)
                    Pd_name = Dv_Cust(0)("Cust_Place").ToString
                    PrFont = New Font(Printing_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Val, Str_LI)
                End If


                'Print Customer City
                Pr_Rect_Ent = New Rectangle(Pr_Rect_Ent.Left, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height, Pr_Rect_Ent.Width, Pr_Rect_Ent.Height)
                Pd_name = "City"
                PrFont = New Font(Printing_Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)

                If Dv_Cust.Count > 0 Then
                    Pr_Rect_Val = New Rectangle(Pr_Rect_Val.Left, Pr_Rect_Val.Top + Pr_Rect_Val.Height, Pr_Rect_Val.Width, Pr_Rect_Val.Height)
                    Pd_name = Dv_Cust(0)("Cust_City").ToString
                    If Dv_Cust(0)("Cust_PinCode").ToString <> String.Empty Then Pd_name = Pd_name & ", " & Dv_Cust(0)("Cust_PinCode").ToString
                    PrFont = New Font(Printing_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Val, Str_LI)
                End If
            End If

            Dim S_No_Width As Double = 0
            Dim Item_Width As Double = 0
            Dim Tax_Width As Double = 0
            Dim qty_width As Double = 0
            Dim MRP_width As Double = 0
            Dim disc_width As Double = 0
            Dim rate_width As Double = 0
            Dim Barcode_Width As Integer = 0
            Dim AMT_width As Double = 0

            ' Column widths are fixed, and the description column gets whatever is left. Qty is 70
            ' wide when Print_Gst_Split is 0 and 50 otherwise, while the HSN column (Tax_Width)
            ' stays 60 either way.
            S_No_Width = 30
            If Sales_Print_Ini.Print_Gst_Split = 0 Then
                Tax_Width = 60
                qty_width = 70
            Else
                Tax_Width = 60
                qty_width = 50
            End If

            ' The MRP column exists only when Config_Var_Print_MRP_Bill_Value is 1. Otherwise its
            ' width stays 0 and the rate column follows qty directly.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                MRP_width = 50
            End If
            ' A bill with cess narrows the discount column from 50 to 35, leaving 15 more for the
            ' description; the other widths match in both branches. Barcode_Width is the width of
            ' the GST Rate column.
            If Val(Dv_Head(0)("Bill_cess_Amt")) > 0 Then
                rate_width = 50
                disc_width = 35
                Barcode_Width = 40
                AMT_width = 60
            Else
                rate_width = 50
                disc_width = 50
                Barcode_Width = 40
                AMT_width = 60
            End If

            ' Example: PageWidth 1000, no GST split, MRP shown and no cess leave 1000 - 30 - 60 -
            ' 70 - 50 - 50 - 50 - 60 - 40 = 590 for the description.
            Item_Width = PageWidth - S_No_Width - Tax_Width - qty_width - MRP_width - rate_width - disc_width - AMT_width
            Item_Width = Item_Width - Barcode_Width
            'Print Column Headings
            Row_Line_Height = CInt(Row_Line_Height * 2.5)

            e.Graphics.DrawLine(Pens.Gray, MarginX, Row_1, PageWidth, Row_1)
            ' Columns are laid left to right, each starting at the previous right edge: Sno,
            ' description, HSN, qty, optional MRP, rate, discount, GST rate and amount. The detail
            ' rows rebuild the same chain, so values line up under their headings.
            Pr_Rect_Sno = New Rectangle(MarginX, Row_1 + 2, S_No_Width, Row_Line_Height)
            Pr_Rect_Ent = New Rectangle(Pr_Rect_Sno.Left + Pr_Rect_Sno.Width, Pr_Rect_Sno.Top, Item_Width, Row_Line_Height)
            HSN_Rect = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Pr_Rect_Ent.Top, Tax_Width, Row_Line_Height)
            Pr_Rect_Val = New Rectangle(HSN_Rect.Left + HSN_Rect.Width, HSN_Rect.Top, qty_width, Row_Line_Height)
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                Pr_Rect_MRP = New Rectangle(Pr_Rect_Val.Left + Pr_Rect_Val.Width, Pr_Rect_Val.Top, MRP_width, Row_Line_Height)
                Pr_Rect_Rate = New Rectangle(Pr_Rect_MRP.Left + Pr_Rect_MRP.Width, Pr_Rect_MRP.Top, rate_width, Row_Line_Height)
            Else
                Pr_Rect_Rate = New Rectangle(Pr_Rect_Val.Left + Pr_Rect_Val.Width, Pr_Rect_Val.Top, rate_width, Row_Line_Height)
            End If

            Pr_Rect_Disc = New Rectangle(Pr_Rect_Rate.Left + Pr_Rect_Rate.Width, Pr_Rect_Rate.Top, disc_width, Row_Line_Height)
            Pr_Rect_Tax = New Rectangle(Pr_Rect_Disc.Left + Pr_Rect_Disc.Width, Pr_Rect_Disc.Top, Barcode_Width, Row_Line_Height)
            Pr_Rect_Net = New Rectangle(Pr_Rect_Tax.Left + Pr_Rect_Tax.Width, Pr_Rect_Tax.Top, AMT_width, Row_Line_Height)

            PrFont = New Font(Printing_Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString("Sno", PrFont, Brushes.Black, Pr_Rect_Sno, Str_CI)
            e.Graphics.DrawString("Hsn/Sac", PrFont, Brushes.Black, HSN_Rect, Str_CI)
            e.Graphics.DrawString("Description", PrFont, Brushes.Black, Pr_Rect_Ent, Str_CI)
            e.Graphics.DrawString("Qty", PrFont, Brushes.Black, Pr_Rect_Val, Str_CI)
            e.Graphics.DrawString("Rate", PrFont, Brushes.Black, Pr_Rect_Rate, Str_CI)
            ' UOM occupies the right half of the qty column. With qty 70 wide it starts 35 in and
            ' is 35 wide.
            Pr_Rect_UOM = New Rectangle(CInt(Pr_Rect_Val.Right - (Pr_Rect_Val.Width / 2)), Pr_Rect_Val.Top, CInt(Pr_Rect_Val.Width / 2), Row_Line_Height)
            e.Graphics.DrawString("UOM", PrFont, Brushes.Black, Pr_Rect_UOM, Str_CI)
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString("MRP", PrFont, Brushes.Black, Pr_Rect_MRP, Str_CI)
            e.Graphics.DrawString("Dis", PrFont, Brushes.Black, Pr_Rect_Disc, Str_CI)
            e.Graphics.DrawString("GST Rate", PrFont, Brushes.Black, Pr_Rect_Tax, Str_CI)
            e.Graphics.DrawString("Amount", PrFont, Brushes.Black, Pr_Rect_Net, Str_CI)

            Row_1 = Row_1 + (Row_Line_Height + 2)
            e.Graphics.DrawLine(Pens.Gray, MarginX, Row_1, PageWidth, Row_1)
            Row_Line_Height = CInt(Row_Line_Height / 2.5)

            ' Page_Break is the number of rows kept free at the page bottom for totals and footer.
            ' It is 11 plus Inti_NoOf_Dis, then plus the tax-summary row count minus 3, or just
            ' minus 3 without a summary. Example: 8 from messages and 4 summary rows give 11 + 8 +
            ' 1 = 20.
            Page_Break = 11 + Inti_NoOf_Dis
            If Prop_Print_Tax_Summary = 1 Then
                Page_Break = Page_Break + (Dv_TaxSum.Count - 3)
            Else
                Page_Break = Page_Break + (-3)
            End If
            ' Column rules run from the heading top to the top of that reserved band. With
            ' PageHeight 1000 and Page_Break 20 they end at 1000 - 15 * 20 = 700.
            e.Graphics.DrawLine(Pens.Black, Pr_Rect_Ent.Left, Pr_Rect_Ent.Top, Pr_Rect_Ent.Left, PageHeight - (Row_Line_Height * Page_Break))
            e.Graphics.DrawLine(Pens.Black, HSN_Rect.Left, HSN_Rect.Top, HSN_Rect.Left, PageHeight - (Row_Line_Height * Page_Break))
            e.Graphics.DrawLine(Pens.Black, Pr_Rect_Val.Left, Pr_Rect_Val.Top, Pr_Rect_Val.Left, PageHeight - (Row_Line_Height * Page_Break))
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawLine(Pens.Black, Pr_Rect_MRP.Left, Pr_Rect_MRP.Top, Pr_Rect_MRP.Left, PageHeight - (Row_Line_Height * Page_Break))
            e.Graphics.DrawLine(Pens.Black, Pr_Rect_Rate.Left, Pr_Rect_Rate.Top, Pr_Rect_Rate.Left, PageHeight - (Row_Line_Height * Page_Break))
            e.Graphics.DrawLine(Pens.Black, Pr_Rect_Disc.Left, Pr_Rect_Disc.Top, Pr_Rect_Disc.Left, PageHeight - (Row_Line_Height * Page_Break))
            e.Graphics.DrawLine(Pens.Black, Pr_Rect_Tax.Left, Pr_Rect_Tax.Top, Pr_Rect_Tax.Left, PageHeight - (Row_Line_Height * Page_Break))
            e.Graphics.DrawLine(Pens.Black, Pr_Rect_Net.Left, Pr_Rect_Net.Top, Pr_Rect_Net.Left, PageHeight - (Row_Line_Height * Page_Break))
            'Print Details
            curr_Line_NO = More_Page_Sno

            ' Header amounts are read once here through Val on their text form, so empty or
            ' non-numeric values count as 0. They are only used by the totals section, which only
            ' the last page reaches.
            Dim Bill_Basic_Amt = Val(Dv_Head(0)("Bill_Basic_Amt").ToString & "")
            Dim Bill_Net_Amt = Val(Dv_Head(0)("Bill_Net_Amt").ToString & "")
            Dim Bill_Vat_Amt = Val(Dv_Head(0)("Bill_Vat_Amt").ToString & "")
            Dim BILL_ITEM_DISC_AMT = Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString & "")
            Dim Bill_Cash_Disc1_Perc = Val(Dv_Head(0)("Bill_Cash_Disc1_Perc").ToString & "")
            Dim Bill_Cash_Disc1_Amt = Val(Dv_Head(0)("Bill_Cash_Disc1_Amt").ToString & "")
            Dim Bill_Item_Disc2_Amt = Val(Dv_Head(0)("Bill_Item_Disc2_Amt").ToString & "")
            Dim Bill_Cash_Disc2_Perc = Val(Dv_Head(0)("Bill_Cash_Disc2_Perc").ToString & "")
            Dim Bill_Cash_Disc2_Amt = Val(Dv_Head(0)("Bill_Cash_Disc2_Amt").ToString & "")
            Dim Bill_OldPend_Amt = Val(Dv_Head(0)("Bill_Exchange_amt").ToString & "")
            Dim Bill_Paym_SrvChrg_Amt = Val(Dv_Head(0)("Bill_Paym_SrvChrg_Amt").ToString & "")
            Dim Bill_TCS_Amt = Val(Dv_Head(0)("Bill_TCS_Amt").ToString & "")
            Dim Bill_Packing_Amt = Val(Dv_Head(0)("Bill_Packing_Amt").ToString & "")
            Dim Bill_Freight_Amt = Val(Dv_Head(0)("Bill_Freight_Amt").ToString & "")
            Dim Bill_Cess_Amt = Val(Dv_Head(0)("Bill_Cess_Amt").ToString & "")
            Dim Bill_AddlCess_Amt = Val(Dv_Head(0)("Bill_AddlCess_Amt").ToString & "")
            Dim Bill_Round_Off_Amt = Val(Dv_Head(0)("Bill_Round_Off_Amt").ToString & "")
            Dim Bill_Redeem_Dis_amt = Val(Dv_Head(0)("Bill_Redeem_Dis_amt").ToString & "")
            Dim Bill_Paym_Cash_Tender = Val(Dv_Head(0)("Bill_Paym_Cash_Tender").ToString & "")
            Dim Bill_Paym_Cash_Return = Val(Dv_Head(0)("Bill_Paym_Cash_Return").ToString & "")

            Dim Bill_Total_Qty = Val(Dv_Head(0)("Bill_Total_Qty").ToString & "")
            ' Detail rows and totals switch to 8-point bold Arial, and the row height returns to
            ' 15.
            Printing_Font_Name = "ARIAL"
            PrFont = New Font(Printing_Font_Name, 8, FontStyle.Bold)
            Row_Line_Height = 15

            Basic_Amt_Flag = True
            ' The loop resumes at More_Page_CurRow, the row that didn't fit on the previous page.
            For Inti = More_Page_CurRow To Dv_Dtl.Count - 1
                ' A voided line (non-zero Bill_Void_Qty) is skipped before the serial increments,
                ' so it takes no number and no space.
                If Val(Dv_Dtl(Inti)("Bill_Void_Qty").ToString & "") <> 0 Then Continue For

                Pr_Int = Val(Dv_Dtl(Inti)("Bill_Item_Code").ToString & "")
                Str_Mfd_Date = Val(Dv_Dtl(Inti)("Bill_Meter").ToString & "")
                Str_Qty = Val(Dv_Dtl(Inti)("Bill_Qty").ToString & "")
                Str_qty_free = Val(Dv_Dtl(Inti)("Bill_Free_Qty").ToString & "")
                Str_Value = Val(Dv_Dtl(Inti)("Bill_taxable_selling").ToString & "")
                Str_Mrp = Val(Dv_Dtl(Inti)("Bill_Mrp").ToString & "")

                ' Several locals hold fields other than their names suggest. Str_Value is the
                ' taxable selling price shown as Rate, Str_Rate is the line net amount shown as
                ' Amount, Str_Net_Amt is the item discount amount shown as Dis, and Str_TaxRate is
                ' the rate shown as GST Rate.
                Str_Amount = Val(Dv_Dtl(Inti)("Bill_Basic_Amt").ToString & "")
                Str_Rate = Val(Dv_Dtl(Inti)("Bill_Net_Amt").ToString & "")
                Str_Dis_Amt = Val(Dv_Dtl(Inti)("Bill_Item_Disc_Perc").ToString & "")
                Str_Net_Amt = Val(Dv_Dtl(Inti)("Bill_Item_Disc_Amt").ToString & "")
                I_disc = Val(Dv_Dtl(Inti)("Bill_Item_Disc2_Amt").ToString & "")
                Str_Other = Val(Dv_Dtl(Inti)("Bill_Exchange_amt").ToString & "")
                Str_TaxRate = Val(Dv_Dtl(Inti)("Bill_Vat_Perc").ToString & "")
                Str_Tax_Amt = Val(Dv_Dtl(Inti)("Bill_Vat_Amt").ToString & "")

                Inti1 = Dv_Batch.Find(Val(Dv_Dtl(Inti)("Bill_Batch_Code").ToString & ""))
                Str_Mrp = Val(Dv_Dtl(Inti)("Bill_MRP").ToString & "")
                Str_Cess_Perc = Val(Dv_Dtl(Inti)("Bill_Cess_Perc").ToString & "")
                Str_Cess_Amt = Val(Dv_Dtl(Inti)("Bill_Cess_Amt").ToString & "")
                Str_Cess_Rate = Val(Dv_Dtl(Inti)("Bill_Cess_Rate").ToString & "")
                ' With Prop_Print_A4_BasicAmt set to 1, any line whose Bill_Formula_Id isn't 13
                ' clears Basic_Amt_Flag and gets its basic amount recomputed without tax. Example:
                ' net 1180, tax 180, cess 0 and cess rate 0 give 1000.
                If Prop_Print_A4_BasicAmt = 1 And Not Val(Dv_Dtl(Inti)("Bill_Formula_Id").ToString & "") = 13 Then
                    Basic_Amt_Flag = False
                    Str_Amount = Str_Rate - (Str_Tax_Amt + Str_Cess_Amt + Str_Cess_Rate)
                End If
                ' The item's unit code comes from the item master found by item code. The unit
                ' lookup result is checked before use, and so is this one.
                Inti_1 = Dv_Item.Find(Pr_Int)
                Inti_UOM_Code = If(Inti_1 < 0, 0, Val(Dv_Item(Inti_1)("item_uom").ToString & ""))
                Inti_1 = Dv_Uom.Find(Inti_UOM_Code)
                Str_Uom_Name = ""
                ' The base unit shows only the first two characters of its uom_id. An unknown item
                ' or unit leaves the name blank, and the quantity then prints right-aligned.
                If Not Inti_1 < 0 Then Str_Uom_Name = Mid(Trim(Dv_Uom(Inti_1)("uom_id").ToString & ""), 1, 2)

                ' A positive Bill_Conv_Code that is found in Dv_Uom switches the line to a
                ' converted unit: a three-character unit name, with quantity divided and rate
                ' multiplied by Bill_Conv_Qty. Example: 24 units at 10 with a conversion of 12
                ' print as 2 at 120.
                Inti_UOM_Code = Val(Dv_Dtl(Inti)("Bill_Conv_Code").ToString & "")
                If Inti_UOM_Code > 0 Then
                    Inti_1 = Dv_Uom.Find(Inti_UOM_Code)
                    If Not Inti_1 < 0 Then
                        Str_Uom_Name = Mid(Trim(Dv_Uom(Inti_1)("uom_id").ToString & ""), 1, 3)
                        Str_Qty = Str_Qty / Val(Dv_Dtl(Inti)("Bill_Conv_Qty").ToString & "")
                        Str_Value = Str_Value * Val(Dv_Dtl(Inti)("Bill_Conv_Qty").ToString & "")
                    End If
                End If

                'Variant
                Dim Str_Variant As String = ""
                ' Inti1 still holds the batch position found above. A found batch gives its
                ' variant code, and a found variant's Var_ID is later put in front of the item
                ' name, so RED and SHIRT print as RED SHIRT.
                If Not Inti1 < 0 Then
                    Inti1 = Dv_Variant.Find(Val(Dv_Batch(Inti1)("Batch_Variant_Code").ToString & ""))
                    Str_Variant = ""
                    If Not Inti1 < 0 Then Str_Variant = Dv_Variant(Inti1)("Var_ID") & ""
                End If


                ' Str_Decimal holds the display name. It starts as the bill line's item name in
                ' upper case and is replaced by the item master's name when the item code is
                ' found.
                Inti1 = Dv_Item.Find(Pr_Int)
                Str_Decimal = Trim(Dv_Dtl(Inti)("Bill_Item_Name").ToString & "").ToUpper
                Str_Hsn = ""
                Dim decimal_places = 0
                Str_Lang = String.Empty
                If Not Inti1 < 0 Then
                    Str_Decimal = Trim(Dv_Item(Inti1)("item_name").ToString & "").ToUpper
                    Str_Hsn = Trim(Dv_Item(Inti1)("Item_Gst_HSN").ToString & "").ToUpper
                    decimal_places = Val(Dv_Item(Inti1)("item_decimal").ToString & "")
                    ' Decimal places come from the item, but any Bill_Meter other than 0 or 1
                    ' forces 2, so a quantity of 1.5 then prints as 1.50.
                    If Not Str_Mfd_Date = 0 And Not Str_Mfd_Date = 1 Then decimal_places = 2
                    ' The regional short name replaces the English name only when three things
                    ' hold: the item's Item_ID isn't "0", Prop_Regional_Langauge names a font, and
                    ' the short name isn't empty.
                    If Trim(Dv_Item(Inti1)("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item(Inti1)("item_lngShort_Name").ToString & "") <> "" Then Str_Lang = Trim(Dv_Item(Inti1)("item_lngShort_Name").ToString & "")
                End If

                ' Serial-tracked details (IMEI, battery, charger and serial numbers) are found by
                ' the line's Bill_Sno. Each non-empty one adds a labelled row under the
                ' description.
                Inti1 = Dv_Serial.Find(Val(Dv_Dtl(Inti)("Bill_Sno").ToString & ""))
                Dim Str_Imei As String = ""
                Dim Str_Bat As String = ""
                Dim Str_Chg As String = ""
                Dim Str_Ser As String = ""
                If Not Inti1 < 0 Then
                    Str_Imei = Dv_Serial(Inti1)("Ser_Imei_No").ToString & ""
                    Str_Bat = Dv_Serial(Inti1)("Ser_Battery_No").ToString & ""
                    Str_Chg = Dv_Serial(Inti1)("Ser_Charger_No").ToString & ""
                    Str_Ser = Dv_Serial(Inti1)("Ser_Serial_No").ToString & ""
                End If

                If Str_Variant <> "" Then Str_Decimal = Str_Variant & " " & Str_Decimal

                ' A line note is also found by Bill_Sno. FontSize here is extra height, not a font
                ' size: one row for each line break in the note. Example: a three-line note has
                ' two breaks and adds 30.
                Inti1 = Dv_Dtl_Note.Find(Val(Dv_Dtl(Inti)("Bill_Sno").ToString & ""))
                Str_Desc = ""
                FontSize = 0
                If Not Inti1 < 0 Then
                    Str_Desc = Trim(Dv_Dtl_Note(Inti1)("Bill_Note").ToString & "")
                    FontSize = Split(Str_Desc, vbCrLf).Count - 1
                    If FontSize < 0 Then FontSize = 0
                    FontSize = FontSize * Row_Line_Height
                End If
                ' The serial increments before the fit test, which is why the break path saves
                ' curr_Line_NO - 1.
                curr_Line_NO = curr_Line_NO + 1
                ' Quantity is formatted with the item's decimals: 2 places give the pattern #0.00,
                ' so 3 prints as 3.00. A line with zero quantity but some free quantity shows the
                ' free quantity instead.
                Str_Temp = Format(Str_Qty, IIf(decimal_places = 0, "#0", "#0." & New String("0", decimal_places)))
                If Val(Str_Qty) = 0 And Not Val(Str_qty_free) = 0 Then Str_Temp = Format(Str_qty_free, IIf(decimal_places = 0, "#0", "#0." & New String("0", decimal_places)))
                ' Int_UomDecimal keeps the most decimals seen among the rows printed in this call,
                ' and it later formats the total quantity.
                If decimal_places > Int_UomDecimal Then
                    Int_UomDecimal = decimal_places
                End If


                ' Each row starts 2 below the bottom of the last description-column rectangle.
                ' After a note or serial rows that is the last such row, so those rows push the
                ' next item down.
                Row_1 = Pr_Rect_Ent.Top + Pr_Rect_Ent.Height + 2
                Dim Extra_Rows As Integer = Count_Filled(Str_Desc, Str_Imei, Str_Bat, Str_Chg, Str_Ser)
                ' Breaks when this line plus its note, IMEI, battery, charger and serial rows
                ' (Extra_Rows) and the note's extra height would reach one row above the band
                ' reserved for totals. With PageHeight 1000 and Page_Break 13 the limit is
                ' 1000 - 15 * 14 = 790. A page that breaks here gets no totals, tax summary or
                ' footer; only the last page draws them.
                If Row_1 + FontSize + (Extra_Rows * Row_Line_Height) >= PageHeight - (Row_Line_Height * (Page_Break + 1)) Then
                    e.Graphics.DrawLine(Pens.Gray, MarginX, PageHeight - (Row_Line_Height * (Page_Break)), PageWidth, PageHeight - (Row_Line_Height * (Page_Break)))
                    ' Continue ... prints right-aligned, two rows above the bottom of PageHeight.
                    Row_1 = PageHeight - (Row_Line_Height * 2)
                    Pr_Rect = New Rectangle(MarginX, Row_1, PageWidth, Row_Line_Height)
                    Pd_name = "Continue ..."
                    e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect, Str_RI)
                    e.HasMorePages = True
                    ' Setting More_Page_CurRow to Inti makes the next page start with this undrawn
                    ' row. curr_Line_NO was already incremented for it, so saving one less keeps
                    ' its number. Example: items 1 to 12 fit and 13 doesn't, so 12 is saved and
                    ' the next page numbers that row 13.
                    More_Page_CurRow = Inti
                    More_Page_Sno = curr_Line_NO - 1
                    Exit Sub
                End If
                ' Row rectangles repeat the heading chain at the normal row height, so every value
                ' sits under its heading.
                Pr_Rect_Sno = New Rectangle(MarginX, Row_1 + 2, S_No_Width, Row_Line_Height)
                Pr_Rect_Ent = New Rectangle(Pr_Rect_Sno.Left + Pr_Rect_Sno.Width, Pr_Rect_Sno.Top, Item_Width, Row_Line_Height)
                HSN_Rect = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Pr_Rect_Ent.Top, Tax_Width, Row_Line_Height)
                Pr_Rect_Val = New Rectangle(HSN_Rect.Left + HSN_Rect.Width, HSN_Rect.Top, qty_width, Row_Line_Height)
                If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                    Pr_Rect_MRP = New Rectangle(Pr_Rect_Val.Left + Pr_Rect_Val.Width, Pr_Rect_Val.Top, MRP_width, Row_Line_Height)
                    Pr_Rect_Rate = New Rectangle(Pr_Rect_MRP.Left + Pr_Rect_MRP.Width, Pr_Rect_MRP.Top, rate_width, Row_Line_Height)
                Else
                    Pr_Rect_Rate = New Rectangle(Pr_Rect_Val.Left + Pr_Rect_Val.Width, Pr_Rect_Val.Top, rate_width, Row_Line_Height)

                End If
                Pr_Rect_Disc = New Rectangle(Pr_Rect_Rate.Left + Pr_Rect_Rate.Width, Pr_Rect_Rate.Top, disc_width, Row_Line_Height)
                Pr_Rect_Tax = New Rectangle(Pr_Rect_Disc.Left + Pr_Rect_Disc.Width, Pr_Rect_Disc.Top, Barcode_Width, Row_Line_Height)
                Pr_Rect_Net = New Rectangle(Pr_Rect_Tax.Left + Pr_Rect_Tax.Width, Pr_Rect_Tax.Top, AMT_width, Row_Line_Height)


                ''Print Bill Details

                ''Item Details 
                e.Graphics.DrawString(curr_Line_NO, PrFont, Brushes.Black, Pr_Rect_Sno, Str_LI)
                e.Graphics.DrawString(Str_Hsn, PrFont, Brushes.Black, HSN_Rect, Str_LI)
                If Str_Lang <> "" Then
                    ' Regional text is drawn through Draw_With_Temp_Font, using
                    ' Prop_Regional_Langauge as the font family, Language_Font_Size as the size
                    ' and the current bold style.
                    Draw_With_Temp_Font(e.Graphics, Str_Lang, New System.Drawing.Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, PrFont.Style), Brushes.Black, Pr_Rect_Ent, Str_LI)
                Else
                    e.Graphics.DrawString(Str_Decimal, PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)
                End If

                ''Qty
                If Not Str_Uom_Name = "" Then
                    ' With a unit name, the quantity is left-aligned so the unit fits in the right
                    ' half of the column; without one, it is right-aligned across the whole
                    ' column.
                    e.Graphics.DrawString(Str_Temp, PrFont, Brushes.Black, Pr_Rect_Val, Str_LI)
                Else
                    e.Graphics.DrawString(Str_Temp, PrFont, Brushes.Black, Pr_Rect_Val, Str_RI)
                End If
                Pr_Rect_UOM = New Rectangle(CInt(Pr_Rect_Val.Right - (Pr_Rect_Val.Width / 2)), Pr_Rect_Val.Top, CInt(Pr_Rect_Val.Width / 2), Row_Line_Height)
                If Not Str_Uom_Name = "" Then
                    e.Graphics.DrawString(" " & Str_Uom_Name, PrFont, Brushes.Black, Pr_Rect_UOM, Str_LI)
                End If

                ''MRP
                e.Graphics.DrawString(Format(Str_Mrp, Format_AmtWithPaise), PrFont, Brushes.Black, Pr_Rect_MRP, Str_RI)

                ' A free-only line prints FREE in the Rate column and leaves discount, GST rate
                ' and amount empty.
                If Val(Str_Qty) = 0 And Not Val(Str_qty_free) = 0 Then
                    e.Graphics.DrawString("FREE", PrFont, Brushes.Black, Pr_Rect_Rate, Str_RI)
                Else
                    e.Graphics.DrawString(Format(Str_Value, Format_AmtWithPaise), PrFont, Brushes.Black, Pr_Rect_Rate, Str_RI)
                    ' The discount amount prints only when non-zero, while rate, GST rate and
                    ' amount always print for charged lines.
                    If Not Val(Str_Net_Amt) = 0.0 Then e.Graphics.DrawString(Format(Str_Net_Amt, Format_AmtWithPaise), PrFont, Brushes.Black, Pr_Rect_Disc, Str_RI)
                    e.Graphics.DrawString(Format(Str_TaxRate, Format_AmtWithPaise), PrFont, Brushes.Black, Pr_Rect_Tax, Str_RI)
                    e.Graphics.DrawString(Format(Str_Rate, Format_AmtWithPaise), PrFont, Brushes.Black, Pr_Rect_Net, Str_RI)
                End If
                If Str_Desc <> "" Then
                    ' The note rectangle is one row plus the note's extra height, so DrawString
                    ' can wrap its lines inside it. Any serial-detail rows then stack below it.
                    Pr_Rect_Ent = New Rectangle(Pr_Rect_Ent.Left, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height, Pr_Rect_Ent.Width, Row_Line_Height + FontSize)
                    e.Graphics.DrawString("Note :" & " " & Str_Desc, PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)
                End If
                If Str_Imei <> "" Then
                    Pr_Rect_Ent = New Rectangle(Pr_Rect_Ent.Left, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height, Pr_Rect_Ent.Width, Row_Line_Height)
                    e.Graphics.DrawString("Imei #" & " " & Str_Imei, PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)
                End If
                If Str_Bat <> "" Then
                    Pr_Rect_Ent = New Rectangle(Pr_Rect_Ent.Left, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height, Pr_Rect_Ent.Width, Row_Line_Height)
                    e.Graphics.DrawString("Battery #" & " " & Str_Bat, PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)
                End If
                If Str_Chg <> "" Then
                    Pr_Rect_Ent = New Rectangle(Pr_Rect_Ent.Left, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height, Pr_Rect_Ent.Width, Row_Line_Height)
                    e.Graphics.DrawString("Charger #" & " " & Str_Chg, PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)
                End If
                If Str_Ser <> "" Then
                    Pr_Rect_Ent = New Rectangle(Pr_Rect_Ent.Left, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height, Pr_Rect_Ent.Width, Row_Line_Height)
                    e.Graphics.DrawString("Serial #" & " " & Str_Ser, PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)
                End If
            Next Inti


            ' When the loop runs out, Inti equals Dv_Dtl.Count, so the test holds. The saved row
            ' goes back to 0 and HasMorePages to False, so the next print of this object starts
            ' from the first line.
            More_Page_CurRow = Inti
            If Inti >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If


            'Print Totals
            '--------------------------------------------------------
            'Print Amt in words
            e.Graphics.DrawLine(Pens.Gray, MarginX, PageHeight - (Row_Line_Height * (Page_Break)), PageWidth, PageHeight - (Row_Line_Height * (Page_Break)))

            Cls_Amt_Wrds = New Cls_Amount_2_Words

            ' The amount in words starts one row into the band, in the left 55% of the page. Its
            ' box is two rows tall so the text can wrap, and Cls_Amount_2_Words converts
            ' Bill_Net_Amt passed as text.
            Pr_Rect_Box = New Rectangle(MarginX + 10, PageHeight - (Row_Line_Height * (Page_Break - 1)), CInt(PageWidth * 0.55), Row_Line_Height)
            e.Graphics.DrawString("Total Invoice Amount in words :", PrFont, Brushes.Black, Pr_Rect_Box, Str_LI)
            Pr_Rect_Box = New Rectangle(Pr_Rect_Box.Left, Pr_Rect_Box.Top + Pr_Rect_Box.Height, Pr_Rect_Box.Width, Row_Line_Height * 2)
            e.Graphics.DrawString("sum of " & Cls_Amt_Wrds.ConvertNumberToWords(CStr(Bill_Net_Amt), False), PrFont, Brushes.Black, Pr_Rect_Box, Str_LI)

            Row_1 = Pr_Rect_Box.Top + Pr_Rect_Box.Height
            ' The tax summary appears only when Prop_Print_Tax_Summary is 1 and Dv_TaxSum has
            ' rows. It sits under the words in the left half, with columns at 15, 22, 21, 21 and
            ' 21 percent; a half 500 wide gives 75, 110, 105, 105 and 105.
            If Prop_Print_Tax_Summary = 1 Then
                If Dv_TaxSum.Count > 0 Then
                    Pr_Rect = New Rectangle(MarginX + 10, Pr_Rect_Box.Top + Pr_Rect_Box.Height, CInt(PageWidth * 0.5), Row_Line_Height)
                    Row_1 = Pr_Rect.Top
                    ' Row_a keeps the header row's top so the vertical rules drawn after the loop
                    ' span the header, the rate rows and the total row.
                    Dim Row_a As Integer = Row_1
                    Dim Amt1 As Double = 0
                    Dim Amt3 As Double = 0
                    Dim Amt2 As Double = 0
                    Dim Amt4 As Double = 0
                    Pr_Rect_Ent = New Rectangle(Pr_Rect.Left, Row_1, CInt(Pr_Rect.Width * 0.15), Row_Line_Height)
                    Pr_Rect_Val = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Row_1, CInt(Pr_Rect.Width * 0.22), Row_Line_Height)
                    Pr_Rect_Rate = New Rectangle(Pr_Rect_Val.Left + Pr_Rect_Val.Width, Row_1, CInt(Pr_Rect.Width * 0.21), Row_Line_Height)
                    Pr_Rect_MRP = New Rectangle(Pr_Rect_Rate.Left + Pr_Rect_Rate.Width, Row_1, CInt(Pr_Rect.Width * 0.21), Row_Line_Height)
                    Pr_Rect_Net = New Rectangle(Pr_Rect_MRP.Left + Pr_Rect_MRP.Width, Row_1, CInt(Pr_Rect.Width * 0.21), Row_Line_Height)
                    PrFont = New Font(Printing_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawLine(Pens.Black, Pr_Rect_Ent.Left, Pr_Rect_Ent.Top, Pr_Rect_Net.Left + Pr_Rect_Net.Width, Pr_Rect_Ent.Top)
                    e.Graphics.DrawLine(Pens.Black, Pr_Rect_Ent.Left, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height, Pr_Rect_Net.Left + Pr_Rect_Net.Width, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height)
                    e.Graphics.DrawString("GST%", PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)
                    e.Graphics.DrawString("Amount", PrFont, Brushes.Black, Pr_Rect_Val, Str_RI)
                    ' A Bill_Type of 2, 5, 6 or 7 selects a single IGst column. Any other type
                    ' shows separate SGST and CGST columns.
                    If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Then
                        e.Graphics.DrawString("IGst", PrFont, Brushes.Black, Pr_Rect_Rate, Str_RI)
                    Else
                        e.Graphics.DrawString("SGST Amt", PrFont, Brushes.Black, Pr_Rect_Rate, Str_RI)
                        e.Graphics.DrawString("CGST Amt", PrFont, Brushes.Black, Pr_Rect_MRP, Str_RI)
                    End If
                    ' The last column shows Total Amt when the bill has no cess, and the per-rate
                    ' cess otherwise.
                    If Val(Bill_Cess_Amt) = 0.0 Then
                        e.Graphics.DrawString("Total Amt", PrFont, Brushes.Black, Pr_Rect_Net, Str_RI)
                    Else
                        e.Graphics.DrawString("Cess", PrFont, Brushes.Black, Pr_Rect_Net, Str_RI)
                    End If
                    PrFont = New Font(Printing_Font_Name, 8, FontStyle.Regular)

                    Row_1 = Row_1 + Row_Line_Height
                    For Inti = 0 To Dv_TaxSum.Count - 1
                        Pr_Rect_Ent = New Rectangle(Pr_Rect.Left, Row_1, CInt(Pr_Rect.Width * 0.15), Row_Line_Height)
                        Pr_Rect_Val = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Row_1, CInt(Pr_Rect.Width * 0.22), Row_Line_Height)
                        Pr_Rect_Rate = New Rectangle(Pr_Rect_Val.Left + Pr_Rect_Val.Width, Row_1, CInt(Pr_Rect.Width * 0.21), Row_Line_Height)
                        Pr_Rect_MRP = New Rectangle(Pr_Rect_Rate.Left + Pr_Rect_Rate.Width, Row_1, CInt(Pr_Rect.Width * 0.21), Row_Line_Height)
                        Pr_Rect_Net = New Rectangle(Pr_Rect_MRP.Left + Pr_Rect_MRP.Width, Row_1, CInt(Pr_Rect.Width * 0.21), Row_Line_Height)
                        ' The rate label is the GST percent, with the cess percent added after a
                        ' dash when non-zero, e.g. 18.00-1.00.
                        Pd_name = Format(Val(Dv_TaxSum(Inti)("Bill_Vat_Perc") & ""), "#0.00")
                        If Val(Dv_TaxSum(Inti)("Bill_Cess_Perc") & "") <> 0.0 Then Pd_name = Pd_name & "-" & Format(Val(Dv_TaxSum(Inti)("Bill_Cess_Perc") & ""), "#0.00")
                        e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)
                        ' The taxable value for each rate is net minus TCS, packing, freight, GST,
                        ' cess and additional cess. Example: net 1180 with GST 180 and nothing
                        ' else gives 1000.00.
                        Pd_name = Format(Val(Dv_TaxSum(Inti)("Bill_Net_Amt") & "") - Val(Dv_TaxSum(Inti)("Bill_TCS_Amt") & "") - Val(Dv_TaxSum(Inti)("Bill_Packing_Amt") & "") - Val(Dv_TaxSum(Inti)("Bill_Freight_Amt") & "") - Val(Dv_TaxSum(Inti)("Bill_Vat_Amt") & "") - Val(Dv_TaxSum(Inti)("Bill_Cess_Amt") & "") - Val(Dv_TaxSum(Inti)("Bill_AddlCess_Amt") & ""), Format_AmtWithPaise)
                        ' Each column total adds the formatted text back through Val, so the
                        ' totals sum the figures as printed.
                        Amt1 = Amt1 + Val(Pd_name)
                        e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Val, Str_RI)
                        If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Then
                            Pd_name = Format(Val(Dv_TaxSum(Inti)("Bill_Vat_Amt") & ""), Format_AmtWithPaise)

                            e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Rate, Str_RI)
                            Amt2 = Amt2 + Val(Pd_name)
                        Else
                            Pd_name = Format(Val(Dv_TaxSum(Inti)("bill_sgst_amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Rate, Str_RI)
                            Amt2 = Amt2 + Val(Pd_name)

                            Pd_name = Format(Val(Dv_TaxSum(Inti)("bill_cgst_amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_MRP, Str_RI)
                            Amt3 = Amt3 + Val(Pd_name)
                        End If

                        If Val(Bill_Cess_Amt) = 0.0 Then
                            ' Without cess, the last column is net less the non-tax charges and
                            ' cess, with GST still included. The same 1180 row then prints
                            ' 1180.00.
                            Pd_name = Format(Val(Dv_TaxSum(Inti)("Bill_Net_Amt") & "") - Val(Dv_TaxSum(Inti)("Bill_TCS_Amt") & "") - Val(Dv_TaxSum(Inti)("Bill_Packing_Amt") & "") - Val(Dv_TaxSum(Inti)("Bill_Freight_Amt") & "") - Val(Dv_TaxSum(Inti)("Bill_Cess_Amt") & "") - Val(Dv_TaxSum(Inti)("Bill_AddlCess_Amt") & ""), Format_AmtWithPaise)
                            Amt4 = Amt4 + Val(Pd_name)
                        Else
                            Pd_name = Format(Val(Dv_TaxSum(Inti)("Bill_Cess_Amt") & ""), Format_AmtWithPaise)
                            Amt4 = Amt4 + Val(Pd_name)
                        End If
                        e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Net, Str_RI)

                        Row_1 = Row_1 + Row_Line_Height
                    Next Inti
                    ' After the loop the rectangles are rebuilt on the Total row. Rules close that
                    ' row above and below, and vertical lines run from Row_a down through it.
                    Pr_Rect_Ent = New Rectangle(Pr_Rect.Left, Row_1, CInt(Pr_Rect.Width * 0.15), Row_Line_Height)
                    Pr_Rect_Val = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Row_1, CInt(Pr_Rect.Width * 0.22), Row_Line_Height)
                    Pr_Rect_Rate = New Rectangle(Pr_Rect_Val.Left + Pr_Rect_Val.Width, Row_1, CInt(Pr_Rect.Width * 0.21), Row_Line_Height)
                    Pr_Rect_MRP = New Rectangle(Pr_Rect_Rate.Left + Pr_Rect_Rate.Width, Row_1, CInt(Pr_Rect.Width * 0.21), Row_Line_Height)
                    Pr_Rect_Net = New Rectangle(Pr_Rect_MRP.Left + Pr_Rect_MRP.Width, Row_1, CInt(Pr_Rect.Width * 0.21), Row_Line_Height)
                    e.Graphics.DrawLine(Pens.Black, Pr_Rect_Ent.Left, Pr_Rect_Ent.Top, Pr_Rect_Net.Left + Pr_Rect_Net.Width, Pr_Rect_Ent.Top)
                    e.Graphics.DrawLine(Pens.Black, Pr_Rect_Ent.Left, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height, Pr_Rect_Net.Left + Pr_Rect_Net.Width, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height)
                    e.Graphics.DrawLine(Pens.Black, Pr_Rect_Ent.Left, Row_a, Pr_Rect_Ent.Left, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height)
                    e.Graphics.DrawLine(Pens.Black, Pr_Rect_Val.Left, Row_a, Pr_Rect_Val.Left, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height)
                    e.Graphics.DrawLine(Pens.Black, Pr_Rect_Rate.Left, Row_a, Pr_Rect_Rate.Left, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height)
                    e.Graphics.DrawLine(Pens.Black, Pr_Rect_MRP.Left, Row_a, Pr_Rect_MRP.Left, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height)
                    e.Graphics.DrawLine(Pens.Black, Pr_Rect_Net.Left, Row_a, Pr_Rect_Net.Left, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height)
                    e.Graphics.DrawLine(Pens.Black, Pr_Rect_Net.Left + Pr_Rect_Net.Width, Row_a, Pr_Rect_Net.Left + Pr_Rect_Net.Width, Pr_Rect_Ent.Top + Pr_Rect_Ent.Height)

                    ' Row_1 moves past the Total row, so the certification line lands under the
                    ' summary.
                    Row_1 = Row_1 + Row_Line_Height
                    PrFont = New Font(Printing_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString("Total", PrFont, Brushes.Black, Pr_Rect_Ent, Str_LI)
                    e.Graphics.DrawString(Format(Amt1, Format_AmtWithPaise), PrFont, Brushes.Black, Pr_Rect_Val, Str_RI)
                    e.Graphics.DrawString(Format(Amt2, Format_AmtWithPaise), PrFont, Brushes.Black, Pr_Rect_Rate, Str_RI)
                    e.Graphics.DrawString(Format(Amt3, Format_AmtWithPaise), PrFont, Brushes.Black, Pr_Rect_MRP, Str_RI)
                    e.Graphics.DrawString(Format(Amt4, Format_AmtWithPaise), PrFont, Brushes.Black, Pr_Rect_Net, Str_RI)
                    PrFont = New Font(Printing_Font_Name, 8, FontStyle.Regular)


                End If
            End If

            ' The certification line goes at Row_1: under the summary's Total row when a summary
            ' was drawn, otherwise right under the amount in words.
            Pr_Rect_Box = New Rectangle(Pr_Rect_Box.Left, Row_1, Pr_Rect_Box.Width, Row_Line_Height)
            Pd_name = "Certified that the particulars given above are true and correct"
            e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect_Box, Str_LI)

            ' Row_For_Calc keeps where the left column ended, so Grand Total can be placed no
            ' higher than that.
            Dim Row_For_Calc As Integer = Pr_Rect_Box.Top
            Dim Font_Size As Integer = 8


            ' Total quantity goes on the first band row, right-aligned across the HSN and qty
            ' widths just after the description column. The HSN rectangle is zero wide here, so
            ' the qty box starts at the description's right edge.
            Dim Start_Height As Integer = PageHeight - (Row_Line_Height * Page_Break)

            Pr_Rect_Sno = New Rectangle(MarginX, Start_Height, CInt(S_No_Width), Row_Line_Height)
            Pr_Rect_Ent = New Rectangle(Pr_Rect_Sno.Left + Pr_Rect_Sno.Width, Pr_Rect_Sno.Top, CInt(Item_Width), Row_Line_Height)
            HSN_Rect = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Pr_Rect_Ent.Top, 0, Row_Line_Height)
            Pr_Rect_Val = New Rectangle(HSN_Rect.Left + HSN_Rect.Width, HSN_Rect.Top, CInt(Tax_Width + qty_width), Row_Line_Height)


            PrFont = New Font(Printing_Font_Name, Font_Size, FontStyle.Bold)
            e.Graphics.DrawString("Total : " & Format(Bill_Total_Qty, IIf(Int_UomDecimal = 0, "#0", "#0." & New String("0", Int_UomDecimal))), PrFont, Brushes.Black, Pr_Rect_Val, Str_RI)

            ' The right-hand totals use the right 40% of the page, split evenly between a
            ' right-aligned label and value. With PageWidth 1000 they start at 600, with each half
            ' 200 wide.
            Pr_Rect_Box = New Rectangle(PageWidth * 0.6, PageHeight - (Row_Line_Height * (Page_Break)), PageWidth * 0.4, Row_Line_Height)
            Pr_Rect_Ent = New Rectangle(Pr_Rect_Box.Left, Pr_Rect_Box.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)
            Pr_Rect_Val = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Pr_Rect_Ent.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)

            ' Applies the same tax removal to the bill basic amount whenever any line of the
            ' bill, on this page or an earlier one, is recomputed. Example: 1180 - (180 + 0 + 0)
            ' = 1000.
            For Bs_Row As Integer = 0 To Dv_Dtl.Count - 1
                If Prop_Print_A4_BasicAmt = 1 And Val(Dv_Dtl(Bs_Row)("Bill_Void_Qty").ToString & "") = 0 And Not Val(Dv_Dtl(Bs_Row)("Bill_Formula_Id").ToString & "") = 13 Then Basic_Amt_Flag = False
            Next
            If Basic_Amt_Flag = False Then
                Bill_Basic_Amt = Bill_Basic_Amt - (Bill_Vat_Amt + Bill_Cess_Amt + Bill_AddlCess_Amt)
            End If



            ' The first right-hand row is the basic amount, with no label. Each later row moves
            ' one row down from the previous box.
            e.Graphics.DrawString(Format(Bill_Basic_Amt, Format_AmtWithPaise), PrFont, Brushes.Black, Pr_Rect_Val, Str_RI)
            e.Graphics.DrawLine(Pens.Gray, MarginX, Pr_Rect_Box.Top + Pr_Rect_Box.Height, PageWidth, Pr_Rect_Box.Top + Pr_Rect_Box.Height)
            ' Int_Skip counts the rows added to the right column for charges, discounts, the
            ' before-tax breakdown, cess and After Tax. It later lowers where the footer messages
            ' start.
            Dim Int_Skip As Integer = 0
            ' Each charge and discount row below appears only for a non-zero amount, in this fixed
            ' order: TCS, Packing, Freight, Item Dis, I.Off Dis, Cash Dis, Offr Dis, Loya Dis.
            If Not Val(Bill_TCS_Amt) = 0 Then
                Int_Skip = Int_Skip + 1
                Pr_Rect_Box = New Rectangle(PageWidth * 0.6, Pr_Rect_Box.Top + Pr_Rect_Box.Height, PageWidth * 0.4, Row_Line_Height)
                Pr_Rect_Ent = New Rectangle(Pr_Rect_Box.Left, Pr_Rect_Box.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)
                Pr_Rect_Val = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Pr_Rect_Ent.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)
                e.Graphics.DrawString("(+) TCS :", PrFont, Brushes.Black, Pr_Rect_Ent, Str_RI)
                PrFont = New Font(Printing_Font_Name, Font_Size, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bill_TCS_Amt, Format_AmtWithPaise), PrFont, Brushes.Black, Pr_Rect_Val, Str_RI)
                PrFont = New Font(Printing_Font_Name, Font_Size, FontStyle.Regular)

            End If
            If Not Val(Bill_Packing_Amt) = 0 Then
                Int_Skip = Int_Skip + 1
                Pr_Rect_Box = New Rectangle(PageWidth * 0.6, Pr_Rect_Box.Top + Pr_Rect_Box.Height, PageWidth * 0.4, Row_Line_Height)
                Pr_Rect_Ent = New Rectangle(Pr_Rect_Box.Left, Pr_Rect_Box.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)
                Pr_Rect_Val = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Pr_Rect_Ent.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)
                e.Graphics.DrawString("(+) Packing  :", PrFont, Brushes.Black, Pr_Rect_Ent, Str_RI)
                PrFont = New Font(Printing_Font_Name, Font_Size, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bill_Packing_Amt, Format_AmtWithPaise), PrFont, Brushes.Black, Pr_Rect_Val, Str_RI)
                PrFont = New Font(Printing_Font_Name, Font_Size, FontStyle.Regular)

            End If
            If Not Val(Bill_Freight_Amt) = 0 Then
                Int_Skip = Int_Skip + 1
                Pr_Rect_Box = New Rectangle(PageWidth * 0.6, Pr_Rect_Box.Top + Pr_Rect_Box.Height, PageWidth * 0.4, Row_Line_Height)
                Pr_Rect_Ent = New Rectangle(Pr_Rect_Box.Left, Pr_Rect_Box.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)
                Pr_Rect_Val = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Pr_Rect_Ent.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)

                e.Graphics.DrawString("(+) Freight  :", PrFont, Brushes.Black, Pr_Rect_Ent, Str_RI)
                PrFont = New Font(Printing_Font_Name, Font_Size, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bill_Freight_Amt, Format_AmtWithPaise), PrFont, Brushes.Black, Pr_Rect_Val, Str_RI)
                PrFont = New Font(Printing_Font_Name, Font_Size, FontStyle.Regular)
            End If

            If Not Val(BILL_ITEM_DISC_AMT) = 0 Then
                Int_Skip = Int_Skip + 1
                Pr_Rect_Box = New Rectangle(PageWidth * 0.6, Pr_Rect_Box.Top + Pr_Rect_Box.Height, PageWidth * 0.4, Row_Line_Height)
                Pr_Rect_Ent = New Rectangle(Pr_Rect_Box.Left, Pr_Rect_Box.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)
                Pr_Rect_Val = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Pr_Rect_Ent.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)

                e.Graphics.DrawString("(-) Item Dis :", PrFont, Brushes.Black, Pr_Rect_Ent, Str_RI)
                PrFont = New Font(Printing_Font_Name, Font_Size, FontStyle.Bold)
                e.Graphics.DrawString(Format(BILL_ITEM_DISC_AMT, Format_AmtWithPaise), PrFont, Brushes.Black, Pr_Rect_Val, Str_RI)
                PrFont = New Font(Printing_Font_Name, Font_Size, FontStyle.Regular)
            End If
            If Not Val(Bill_Item_Disc2_Amt) = 0 Then
                Int_Skip = Int_Skip + 1
                Pr_Rect_Box = New Rectangle(PageWidth * 0.6, Pr_Rect_Box.Top + Pr_Rect_Box.Height, PageWidth * 0.4, Row_Line_Height)
                Pr_Rect_Ent = New Rectangle(Pr_Rect_Box.Left, Pr_Rect_Box.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)
                Pr_Rect_Val = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Pr_Rect_Ent.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)
                e.Graphics.DrawString("(-) I.Off Dis:", PrFont, Brushes.Black, Pr_Rect_Ent, Str_RI)
                PrFont = New Font(Printing_Font_Name, Font_Size, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bill_Item_Disc2_Amt, Format_AmtWithPaise), PrFont, Brushes.Black, Pr_Rect_Val, Str_RI)
                PrFont = New Font(Printing_Font_Name, Font_Size, FontStyle.Regular)
            End If

            If Not Val(Bill_Cash_Disc1_Amt) = 0 Then
                Int_Skip = Int_Skip + 1
                Pr_Rect_Box = New Rectangle(PageWidth * 0.6, Pr_Rect_Box.Top + Pr_Rect_Box.Height, PageWidth * 0.4, Row_Line_Height)
                Pr_Rect_Ent = New Rectangle(Pr_Rect_Box.Left, Pr_Rect_Box.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)
                Pr_Rect_Val = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Pr_Rect_Ent.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)

                e.Graphics.DrawString("(-) Cash Dis :", PrFont, Brushes.Black, Pr_Rect_Ent, Str_RI)
                PrFont = New Font(Printing_Font_Name, Font_Size, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bill_Cash_Disc1_Amt, Format_AmtWithPaise), PrFont, Brushes.Black, Pr_Rect_Val, Str_RI)
                PrFont = New Font(Printing_Font_Name, Font_Size, FontStyle.Regular)
            End If

            If Not Val(Bill_Cash_Disc2_Amt) = 0 Then
                Int_Skip = Int_Skip + 1
                Pr_Rect_Box = New Rectangle(PageWidth * 0.6, Pr_Rect_Box.Top + Pr_Rect_Box.Height, PageWidth * 0.4, Row_Line_Height)
                Pr_Rect_Ent = New Rectangle(Pr_Rect_Box.Left, Pr_Rect_Box.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)
                Pr_Rect_Val = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Pr_Rect_Ent.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)
                e.Graphics.DrawString("(-) Offr Dis :", PrFont, Brushes.Black, Pr_Rect_Ent, Str_RI)
                PrFont = New Font(Printing_Font_Name, Font_Size, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bill_Cash_Disc2_Amt, Format_AmtWithPaise), PrFont, Brushes.Black, Pr_Rect_Val, Str_RI)
                PrFont = New Font(Printing_Font_Name, Font_Size, FontStyle.Regular)
            End If


            If Not Val(Bill_Redeem_Dis_amt) = 0.0 Then
                Int_Skip = Int_Skip + 1
                Pr_Rect_Box = New Rectangle(PageWidth * 0.6, Pr_Rect_Box.Top + Pr_Rect_Box.Height, PageWidth * 0.4, Row_Line_Height)
                Pr_Rect_Ent = New Rectangle(Pr_Rect_Box.Left, Pr_Rect_Box.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)
                Pr_Rect_Val = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Pr_Rect_Ent.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)
                e.Graphics.DrawString("(-) Loya Dis :", PrFont, Brushes.Black, Pr_Rect_Ent, Str_RI)
                PrFont = New Font(Printing_Font_Name, Font_Size, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bill_Redeem_Dis_amt, Format_AmtWithPaise), PrFont, Brushes.Black, Pr_Rect_Val, Str_RI)

                PrFont = New Font(Printing_Font_Name, Font_Size, FontStyle.Regular)
            End If

            ' The before-tax breakdown shows when Prop_Print_A4_BasicAmt is 1 or the first detail
            ' line's Bill_Formula_Id is 13. Before tax is net minus GST, cess and additional cess.
            ' For types outside the IGST set, GST is split in halves, e.g. 180 gives CGST 90 and
            ' SGST 90.
            If Prop_Print_A4_BasicAmt = 1 Or Val(Dv_Dtl(0)("Bill_Formula_Id").ToString & "") = 13 Then
                Int_Skip = Int_Skip + 1
                Pr_Rect_Box = New Rectangle(PageWidth * 0.6, Pr_Rect_Box.Top + Pr_Rect_Box.Height, PageWidth * 0.4, Row_Line_Height)
                Pr_Rect_Ent = New Rectangle(Pr_Rect_Box.Left, Pr_Rect_Box.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)
                Pr_Rect_Val = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Pr_Rect_Ent.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)
                e.Graphics.DrawString("Total Amount Before Tax :", PrFont, Brushes.Black, Pr_Rect_Ent, Str_RI)
                e.Graphics.DrawString(Format(Bill_Net_Amt - (Bill_Vat_Amt + Bill_Cess_Amt + Bill_AddlCess_Amt), Format_AmtWithPaise), PrFont, Brushes.Black, Pr_Rect_Val, Str_RI)
                If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Then
                Else
                    Int_Skip = Int_Skip + 1
                    Pr_Rect_Box = New Rectangle(PageWidth * 0.6, Pr_Rect_Box.Top + Pr_Rect_Box.Height, PageWidth * 0.4, Row_Line_Height)
                    Pr_Rect_Ent = New Rectangle(Pr_Rect_Box.Left, Pr_Rect_Box.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)
                    Pr_Rect_Val = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Pr_Rect_Ent.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)
                    e.Graphics.DrawString("Add:CGST :", PrFont, Brushes.Black, Pr_Rect_Ent, Str_RI)
                    e.Graphics.DrawString(Format(Bill_Vat_Amt / 2, Format_AmtWithPaise), PrFont, Brushes.Black, Pr_Rect_Val, Str_RI)

                    Int_Skip = Int_Skip + 1
                    Pr_Rect_Box = New Rectangle(PageWidth * 0.6, Pr_Rect_Box.Top + Pr_Rect_Box.Height, PageWidth * 0.4, Row_Line_Height)
                    Pr_Rect_Ent = New Rectangle(Pr_Rect_Box.Left, Pr_Rect_Box.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)
                    Pr_Rect_Val = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Pr_Rect_Ent.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)
                    e.Graphics.DrawString("Add:SGST :", PrFont, Brushes.Black, Pr_Rect_Ent, Str_RI)
                    e.Graphics.DrawString(Format(Bill_Vat_Amt / 2, Format_AmtWithPaise), PrFont, Brushes.Black, Pr_Rect_Val, Str_RI)
                End If
            End If
            Pr_Rect_Box = New Rectangle(PageWidth * 0.6, Pr_Rect_Box.Top + Pr_Rect_Box.Height, PageWidth * 0.4, Row_Line_Height)
            Pr_Rect_Ent = New Rectangle(Pr_Rect_Box.Left, Pr_Rect_Box.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)
            Pr_Rect_Val = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Pr_Rect_Ent.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)
            Str_Tax_Caption = ""

            ' The same Bill_Type set as the tax summary picks IGST over GST for the caption.
            If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Then
                Str_Tax_Caption = "IGST :"
            Else
                Str_Tax_Caption = "GST :"
            End If
            ' The caption reads Tax Amount : followed by the tax name when the before-tax rows are
            ' shown, and Incl followed by the tax name otherwise.
            If Prop_Print_A4_BasicAmt = 1 Or Val(Dv_Dtl(0)("Bill_Formula_Id").ToString & "") = 13 Then Str_Tax_Caption = "Tax Amount : " & Str_Tax_Caption Else Str_Tax_Caption = "Incl " & Str_Tax_Caption

            e.Graphics.DrawString(Str_Tax_Caption, PrFont, Brushes.Black, Pr_Rect_Ent, Str_RI)
            e.Graphics.DrawString(Format(Bill_Vat_Amt, Format_AmtWithPaise), PrFont, Brushes.Black, Pr_Rect_Val, Str_RI)
            ' Cess and additional cess rows follow the tax row only when their amounts are
            ' non-zero.
            If Not Val(Bill_Cess_Amt) = 0 Then
                Int_Skip = Int_Skip + 1
                Pr_Rect_Box = New Rectangle(PageWidth * 0.6, Pr_Rect_Box.Top + Pr_Rect_Box.Height, PageWidth * 0.4, Row_Line_Height)
                Pr_Rect_Ent = New Rectangle(Pr_Rect_Box.Left, Pr_Rect_Box.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)
                Pr_Rect_Val = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Pr_Rect_Ent.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)

                e.Graphics.DrawString("Cess Amount : ", PrFont, Brushes.Black, Pr_Rect_Ent, Str_RI)
                e.Graphics.DrawString(Format(Bill_Cess_Amt, Format_AmtWithPaise), PrFont, Brushes.Black, Pr_Rect_Val, Str_RI)
            End If
            If Not Val(Bill_AddlCess_Amt) = 0 Then
                Int_Skip = Int_Skip + 1
                Pr_Rect_Box = New Rectangle(PageWidth * 0.6, Pr_Rect_Box.Top + Pr_Rect_Box.Height, PageWidth * 0.4, Row_Line_Height)
                Pr_Rect_Ent = New Rectangle(Pr_Rect_Box.Left, Pr_Rect_Box.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)
                Pr_Rect_Val = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Pr_Rect_Ent.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)

                e.Graphics.DrawString("AddlCess Amount : ", PrFont, Brushes.Black, Pr_Rect_Ent, Str_RI)
                e.Graphics.DrawString(Format(Bill_AddlCess_Amt, Format_AmtWithPaise), PrFont, Brushes.Black, Pr_Rect_Val, Str_RI)
            End If
            ' After Tax always prints Bill_Net_Amt; the Grand Total below repeats it in a larger
            ' font.
            Int_Skip = Int_Skip + 1
            Pr_Rect_Box = New Rectangle(PageWidth * 0.6, Pr_Rect_Box.Top + Pr_Rect_Box.Height, PageWidth * 0.4, Row_Line_Height)
            Pr_Rect_Ent = New Rectangle(Pr_Rect_Box.Left, Pr_Rect_Box.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)
            Pr_Rect_Val = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Pr_Rect_Ent.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)

            e.Graphics.DrawString("Total Amount After Tax :", PrFont, Brushes.Black, Pr_Rect_Ent, Str_RI)
            e.Graphics.DrawString(Format(Bill_Net_Amt, Format_AmtWithPaise), PrFont, Brushes.Black, Pr_Rect_Val, Str_RI)

            ' The Round Off row always takes its position, but its text prints only for a non-zero
            ' round-off.
            Pr_Rect_Box = New Rectangle(PageWidth * 0.6, Pr_Rect_Box.Top + Pr_Rect_Box.Height, PageWidth * 0.4, Row_Line_Height)
            Pr_Rect_Ent = New Rectangle(Pr_Rect_Box.Left, Pr_Rect_Box.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)
            Pr_Rect_Val = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Pr_Rect_Ent.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)
            If Not Bill_Round_Off_Amt = 0 Then e.Graphics.DrawString("Round Off :", PrFont, Brushes.Black, Pr_Rect_Ent, Str_RI)
            If Not Bill_Round_Off_Amt = 0 Then e.Graphics.DrawString(Format(Bill_Round_Off_Amt, Format_AmtWithPaise), PrFont, Brushes.Black, Pr_Rect_Val, Str_RI)

            ' Grand Total goes at whichever is lower: the certification line's top or the row
            ' after Round Off. Example: certification at 820 and a round-off top of 880 put it at
            ' 895; certification at 900 keeps it at 900.
            If Not Row_For_Calc > Pr_Rect_Box.Top Then Row_For_Calc = Pr_Rect_Box.Top + Pr_Rect_Box.Height
            PrFont = New Font(Printing_Font_Name, Font_Size + 2, FontStyle.Bold)
            Pr_Rect_Box = New Rectangle(PageWidth * 0.6, Row_For_Calc, PageWidth * 0.4, Row_Line_Height)
            Pr_Rect_Ent = New Rectangle(Pr_Rect_Box.Left, Pr_Rect_Box.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)
            Pr_Rect_Val = New Rectangle(Pr_Rect_Ent.Left + Pr_Rect_Ent.Width, Pr_Rect_Ent.Top, CInt(Pr_Rect_Box.Width * 0.5), Row_Line_Height)
            e.Graphics.DrawString("Grand Total :", PrFont, Brushes.Black, Pr_Rect_Ent, Str_RI)
            e.Graphics.DrawString(Format(Bill_Net_Amt, Format_AmtWithPaise), PrFont, Brushes.Black, Pr_Rect_Val, Str_RI)
            PrFont = New Font(Printing_Font_Name, Font_Size, FontStyle.Regular)

            ' Footer messages start at PageHeight minus (Page_Break - Int_Skip) rows. With a tax
            ' summary they start one row below the certification line instead, but never above
            ' that point. Example: PageHeight 1000, Page_Break 20 and Int_Skip 3 give 1000 - 15 *
            ' 17 = 745.
            If Prop_Print_Tax_Summary = 0 Then Row_1 = PageHeight - (Row_Line_Height * (Page_Break - Int_Skip)) Else Row_1 = Row_1 + Row_Line_Height : If Row_1 < PageHeight - (Row_Line_Height * (Page_Break - Int_Skip)) Then Row_1 = PageHeight - (Row_Line_Height * (Page_Break - Int_Skip))


            PrFont = New Font(Printing_Font_Name, 8, FontStyle.Bold)

            e.Graphics.DrawLine(Pens.Gray, MarginX, Row_1, PageWidth, Row_1)
            ' Each non-blank message takes one full-width, left-aligned row in 8-point bold. Blank
            ' ones take no space, matching how they were counted into Inti_NoOf_Dis.
            If Not Sales_Print_Ini.Message_1.Trim = "" Then
                Pr_Rect = New Rectangle(MarginX, Row_1, PageWidth, Row_Line_Height)
                Pd_name = Sales_Print_Ini.Message_1
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect, Str_LI)
                Row_1 = Row_1 + Row_Line_Height
            End If


            If Not Sales_Print_Ini.Message_2.Trim = "" Then
                Pr_Rect = New Rectangle(MarginX, Row_1, PageWidth, Row_Line_Height)
                Pd_name = Sales_Print_Ini.Message_2
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect, Str_LI)
                Row_1 = Row_1 + Row_Line_Height

            End If

            If Not Sales_Print_Ini.Message_3.Trim = "" Then
                Pr_Rect = New Rectangle(MarginX, Row_1, PageWidth, Row_Line_Height)
                Pd_name = Sales_Print_Ini.Message_3
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect, Str_LI)
                Row_1 = Row_1 + Row_Line_Height

            End If


            If Not Sales_Print_Ini.Message_4.Trim = "" Then
                Pr_Rect = New Rectangle(MarginX, Row_1, PageWidth, Row_Line_Height)
                Pd_name = Sales_Print_Ini.Message_4
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect, Str_LI)
                Row_1 = Row_1 + Row_Line_Height

            End If
            If Not Sales_Print_Ini.Message_5.Trim = "" Then
                Pr_Rect = New Rectangle(MarginX, Row_1, PageWidth, Row_Line_Height)
                Pd_name = Sales_Print_Ini.Message_5
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect, Str_LI)
                Row_1 = Row_1 + Row_Line_Height

            End If

            If Not Sales_Print_Ini.Message_6.Trim = "" Then
                Pr_Rect = New Rectangle(MarginX, Row_1, PageWidth, Row_Line_Height)
                Pd_name = Sales_Print_Ini.Message_6
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect, Str_LI)
                Row_1 = Row_1 + Row_Line_Height

            End If


            If Not Sales_Print_Ini.Message_7.Trim = "" Then
                Pr_Rect = New Rectangle(MarginX, Row_1, PageWidth, Row_Line_Height)
                Pd_name = Sales_Print_Ini.Message_7
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect, Str_LI)
                Row_1 = Row_1 + Row_Line_Height

            End If

            If Not Sales_Print_Ini.Message_8.Trim = "" Then
                Pr_Rect = New Rectangle(MarginX, Row_1, PageWidth, Row_Line_Height)
                Pd_name = Sales_Print_Ini.Message_8
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect, Str_LI)
                Row_1 = Row_1 + Row_Line_Height

            End If
            If Not Sales_Print_Ini.Message_9.Trim = "" Then
                Pr_Rect = New Rectangle(MarginX, Row_1, PageWidth, Row_Line_Height)
                Pd_name = Sales_Print_Ini.Message_9
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect, Str_LI)
                Row_1 = Row_1 + Row_Line_Height
            End If
            If Not Sales_Print_Ini.Message_10.Trim = "" Then
                Pr_Rect = New Rectangle(MarginX, Row_1, PageWidth, Row_Line_Height)
                Pd_name = Sales_Print_Ini.Message_10
                e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect, Str_LI)
                Row_1 = Row_1 + Row_Line_Height

            End If


            PrFont = New Font(Printing_Font_Name, 10, FontStyle.Bold)


            ' A rule closes the messages. For and the company name then print right-aligned in
            ' 10-point bold, kept 10 units from the right edge.
            e.Graphics.DrawLine(Pens.Gray, MarginX, Row_1, PageWidth, Row_1)
            Row_1 = Row_1 + 2
            Pr_Rect = New Rectangle(MarginX, Row_1, PageWidth - 10, Row_Line_Height)
            Pd_name = "For " & Prop_CompName
            e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect, Str_RI)
            PrFont = New Font(Printing_Font_Name, 8, FontStyle.Regular)

            ' Five rows are left blank above Authorised Signatory for a signature.
            Row_1 = Row_1 + Row_Line_Height * 5
            Pr_Rect = New Rectangle(Pr_Rect.Left, Row_1, Pr_Rect.Width, Row_Line_Height)
            Pd_name = "Authorised Signatory"
            e.Graphics.DrawString(Pd_name, PrFont, Brushes.Black, Pr_Rect, Str_RI)
            ' The loop runs from 0 to Bottom_Skip inclusive, so it adds Bottom_Skip + 1 rows; a
            ' value of 2 adds 45.
            For Inti = 0 To Sales_Print_Ini.Bottom_Skip
                Row_1 = Row_1 + Row_Line_Height
            Next
            e.Graphics.DrawString("", PrFont, Brushes.Black, MarginX, Row_1)
            ' PC_Height records the final extent of the drawn content, one row below the last
            ' position reached.
            PC_Height = Row_1 + Row_Line_Height
        Catch e1 As Exception
            ' Any exception ends drawing for this page and is reported under this method's name;
            ' the page keeps what was drawn before it.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_44", e1, "", MsgBoxStyle.Critical)

        Finally

        End Try

    End Sub

End Class
